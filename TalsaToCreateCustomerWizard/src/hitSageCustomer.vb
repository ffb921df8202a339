' Creates customer records and alternate delivery addresses in the accounts system from the values
' on a customer wizard form, using record objects obtained through the inherited m_ws.
' CreateCustomer first runs ValidateCustomer, which throws an ApplicationException on the first
' bad entry. It then checks for an existing account reference and an existing name before filling
' and saving a new sales record. CreateAlternateAddress separately scans the delivery records of
' the form's account to pick the next address number and saves a new delivery record under it.
' Which fields are written depends on the numeric value of m_version, and each text value is cut
' to a fixed length before it is stored.
Option Explicit On

''' <summary>
''' ComVisible(False) keeps this class out of the COM type information exported for the assembly,
''' even when the assembly as a whole is COM-visible.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class hitSageCustomer
    Inherits hitSageConnection

#Region "Constructors"

    ''' <summary>
    ''' Each of the three constructors passes its arguments unchanged to the matching
    ''' hitSageConnection constructor and adds no state of its own.
    ''' </summary>
    Public Sub New(ByRef sVersion As String)

        MyBase.New(sVersion)

    End Sub

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sVersion As String, ByRef bIsInstant As Boolean)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant)

    End Sub

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sVersion As String, ByRef bIsInstant As Boolean, ByRef sCompany As String, ByRef sAccount As String)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant, sCompany, sAccount)

    End Sub

#End Region

#Region "Sage Customers"

    ''' <summary>
    ''' Does not call ValidateCustomer, so it relies on the caller having already checked the form;
    ''' it returns whatever Update reports for the new delivery record.
    ''' </summary>
    Public Function CreateAlternateAddress(ByRef frm As frmCustomerWizard) As Boolean

        Dim oSDRecord As Object = m_ws.CreateObject("SalesDeliveryData")
        Dim oSDRecordNew As Object

        Dim bFound As Boolean = False
        Dim iAddressRef As Integer
        Dim sActDelRef As String
        Dim sAddCode As String
        Dim bFindResult As Boolean = True

        ' Walks every delivery record whose ACCOUNT_REF equals the form's account reference and
        ' keeps the highest ADDRESS_REF seen, starting from the first match.
        bFindResult = oSDRecord.FindFirst("ACCOUNT_REF", frm.txtAccountRef.Text)

        If bFindResult Then

            iAddressRef = oSDRecord.Fields.Item("ADDRESS_REF").Value

            bFound = True

            Do While bFindResult

                ' The loop ends on the first FindNext that returns False; a False from FindFirst
                ' skips the scan and leaves bFound False.
                bFindResult = oSDRecord.FindNext("ACCOUNT_REF", frm.txtAccountRef.Text)

                If bFindResult Then

                    If oSDRecord.Fields.Item("ADDRESS_REF").Value > iAddressRef Then
                        iAddressRef = oSDRecord.Fields.Item("ADDRESS_REF").Value
                    End If

                End If

            Loop

        End If

        ' Pads the account reference with spaces to eight characters so that the four-digit
        ' address number always starts at the same position in REFERENCE.
        sActDelRef = frm.txtAccountRef.Text + Space(8 - Len(frm.txtAccountRef.Text))

        If bFound Then

            ' Example: existing ADDRESS_REF values 1, 3 and 2 give a maximum of 3, so the new
            ' number is 4. "000" + "4" trimmed to the last four characters gives "0004", and
            ' account "ABC" yields the reference "ABC     0004".
            iAddressRef = iAddressRef + 1
            sAddCode = CStr(iAddressRef)
            sAddCode = Right$("000" + sAddCode, 4)
            sActDelRef = sActDelRef + sAddCode

        Else

            ' With no earlier delivery record for the account, numbering starts at 1, which
            ' matches the "0001" suffix.
            sActDelRef = sActDelRef + "0001"
            iAddressRef = 1

        End If

        oSDRecordNew = m_ws.CreateObject("SalesDeliveryRecord")

        oSDRecordNew.AddNew()
        oSDRecordNew("REFERENCE").Value = sActDelRef
        oSDRecordNew("ACCOUNT_REF").Value = frm.txtAccountRef.Text
        oSDRecordNew("DESCRIPTION").Value = Left$("QuoteWerks " + frm.ddAltAddressField.Text + " Address", 60)
        oSDRecordNew("ADDRESS_REF").Value = iAddressRef
        oSDRecordNew("NAME").Value = Left$(frm.txtName.Text, 60)
        oSDRecordNew("ADDRESS_1").Value = Left$(frm.txtStreet1.Text, 30)
        oSDRecordNew("ADDRESS_2").Value = Left$(frm.txtStreet2.Text, 30)
        oSDRecordNew("ADDRESS_3").Value = Left$(frm.txtTown.Text, 30)
        oSDRecordNew("ADDRESS_4").Value = Left$(frm.txtCounty.Text, 30)
        oSDRecordNew("ADDRESS_5").Value = Left$(frm.txtPostcode.Text, 30)
        ' Only the last two characters of the country combo text are stored, so the list entries
        ' are expected to end in the two-letter code.
        oSDRecordNew("COUNTRY_CODE").Value = Right$(frm.cboCountry.Text, 2)
        oSDRecordNew("TELEPHONE").Value = Left$(frm.txtTelephone.Text, 30)
        oSDRecordNew("FAX").Value = Left$(frm.txtFax.Text, 30)
        oSDRecordNew("CONTACT_NAME").Value = Left$(frm.txtContact.Text, 30)
        oSDRecordNew("EMAIL").Value = Left$(frm.txtEMail.Text, 255)
        ' The tax code is the combo's selected index, so list position 0 maps to code 0; with
        ' nothing selected the index is -1.
        oSDRecordNew("TAX_CODE").Value = frm.cboTaxCode.SelectedIndex
        oSDRecordNew("VAT_NUMBER").Value = Left$(frm.txtVATNumber.Text, 20)

        Return oSDRecordNew.Update()

    End Function

    ''' <summary>
    ''' Returns False only if Update does. ValidateCustomer either throws or returns True, and each
    ''' duplicate check throws, so a failed check never produces a plain False.
    ''' </summary>
    Public Function CreateCustomer(ByRef frm As frmCustomerWizard) As Boolean

        CreateCustomer = False

        If ValidateCustomer(frm) Then

            Dim oSDataRecord As Object = m_ws.CreateObject("SalesRecord")

            'check that a customer with the same customer code doesn't already exist
            oSDataRecord.Fields.Item("ACCOUNT_REF").Value = UCase(Left$(frm.txtAccountRef.Text, 8))

            ' The account reference is upper-cased and cut to eight characters before the lookup,
            ' so "abc" and "ABC" are treated as the same account.
            If oSDataRecord.Find(False) Then

                Throw New ApplicationException("A customer already exists in Sage with the code '" + frm.txtAccountRef.Text + "'." + vbNewLine + "This customer will not be created in Sage.")

            End If

            'check that a customer with the same customer name doesn't already exist
            Dim sAccount As String

            ' This reuses the same record object; GetAccountByName rewinds it, and AddNew
            ' afterwards starts a new row.
            sAccount = GetAccountByName(oSDataRecord, frm.txtName.Text)

            ' An empty or Nothing result from the name lookup means no other account has this
            ' name.
            If Not String.IsNullOrEmpty(sAccount) Then

                Throw New ApplicationException("A customer already exists in Sage with the name '" + frm.txtName.Text + "'." + vbNewLine + "This customer will not be created in Sage.")

            End If

            ' AddNew starts the new row; the key set for the Find above is written again because
            ' the new row starts from fresh field values.
            oSDataRecord.AddNew()
            '@ACCOUNT REF
            oSDataRecord.Fields.Item("ACCOUNT_REF").Value = UCase(Left$(frm.txtAccountRef.Text, 8))
            '@NAME
            oSDataRecord.Fields.Item("NAME").Value = Left$(frm.txtName.Text, 60)
            '@ADDRESS_1
            oSDataRecord.Fields.Item("ADDRESS_1").Value = Left$(frm.txtStreet1.Text, 60)
            '@ADDRESS_2
            oSDataRecord.Fields.Item("ADDRESS_2").Value = Left$(frm.txtStreet2.Text, 60)
            '@ADDRESS_3
            oSDataRecord.Fields.Item("ADDRESS_3").Value = Left$(frm.txtTown.Text, 60)
            '@ADDRESS_4
            oSDataRecord.Fields.Item("ADDRESS_4").Value = Left$(frm.txtCounty.Text, 60)
            '@ADDRESS_5
            oSDataRecord.Fields.Item("ADDRESS_5").Value = Left$(frm.txtPostcode.Text, 60)
            '@COUNTRY_CODE
            oSDataRecord.Fields.Item("COUNTRY_CODE").Value = Right$(frm.cboCountry.Text, 2)
            '@TELEPHONE
            oSDataRecord.Fields.Item("TELEPHONE").Value = Left$(frm.txtTelephone.Text, 30)
            '@FAX
            oSDataRecord.Fields.Item("FAX").Value = Left$(frm.txtFax.Text, 30)
            '@E_MAIL
            oSDataRecord.Fields.Item("E_MAIL").Value = Left$(frm.txtEMail.Text, 255)
            '@WWW
            oSDataRecord.Fields.Item("WWW").Value = Left$(frm.txtWebsite.Text, 255)
            '@CONTACT_NAME
            oSDataRecord.Fields.Item("CONTACT_NAME").Value = Left$(frm.txtContact.Text, 30)
            '@TRADE_CONTACT
            oSDataRecord.Fields.Item("TRADE_CONTACT").Value = Left$(frm.txtTradeContact.Text, 30)
            '@VAT_NUMBER
            oSDataRecord.Fields.Item("VAT_REG_NUMBER").Value = Left$(frm.txtVATNumber.Text, 20)
            '@ACCOUNT_STATUS
            oSDataRecord.Fields.Item("ACCOUNT_STATUS").Value = CInt(Left$(frm.cboAccountStatus.Text, 2))
            '@CREDIT_LIMIT
            oSDataRecord.Fields.Item("CREDIT_LIMIT").Value = If(String.IsNullOrEmpty(frm.txtCreditLimit.Text), 0, CDbl(frm.txtCreditLimit.Text))
            '@DISCOUNT_RATE
            oSDataRecord.Fields.Item("DISCOUNT_RATE").Value = If(String.IsNullOrEmpty(frm.txtDiscount.Text), 0, CDbl(frm.txtDiscount.Text))
            '@DISCOUNT_TYPE
            oSDataRecord.Fields.Item("DISCOUNT_TYPE").Value = CByte(frm.cboAdditionalDiscount.SelectedIndex)
            '@DEPT_NUMBER
            oSDataRecord.Fields.Item("DEPT_NUMBER").Value = CInt(Left$(frm.cboDepartment.Text, 3))

            ' Stores the first two characters of the currency text as a number minus one, so text
            ' beginning "02" is saved as 1; when no currency is selected the field is left at its
            ' default.
            If frm.cboCurrency.SelectedIndex <> -1 Then oSDataRecord.Fields.Item("CURRENCY").Value = CInt(Left$(frm.cboCurrency.Text, 2)) - 1
            '@DEF_NOM_CODE
            oSDataRecord.Fields.Item("DEF_NOM_CODE").Value = Left$(frm.cboNominalCode.Text, 8)

            ' CByte(True) is 255 and CByte(False) is 0 in Visual Basic, so a ticked box is stored
            ' as 255. This field is written only when m_version parses to 12 or more.
            If CInt(m_version) >= 12 Then oSDataRecord.Fields.Item("OVERRIDE_PRODUCT_NOMINAL").Value = CByte(frm.chkNominalCode.Checked)

            '@DEF_TAX_CODE
            oSDataRecord.Fields.Item("DEF_TAX_CODE").Value = frm.cboTaxCode.SelectedIndex

            ' Written regardless of version, using the same 255/0 mapping as the nominal override
            ' flag.
            oSDataRecord.Fields.Item("OVERRIDE_PRODUCT_TAX").Value = CByte(frm.chkTaxCode.Checked)
            '@SETTLEMENT_DUE_DAYS
            oSDataRecord.Fields.Item("SETTLEMENT_DUE_DAYS").Value = CInt(frm.nudSettlement.Text)
            '@PAYMENT_DUE_DAYS
            oSDataRecord.Fields.Item("PAYMENT_DUE_DAYS").Value = CInt(frm.nudPayment.Text)
            '@TERMS
            oSDataRecord.Fields.Item("TERMS").Value = Left$(frm.txtTerms.Text, 30)
            '@SETTLEMENT_DISC_RATE
            oSDataRecord.Fields.Item("SETTLEMENT_DISC_RATE").Value = If(String.IsNullOrEmpty(frm.txtSettlementDiscount.Text), 0, CDbl(frm.txtSettlementDiscount.Text))
            '@CREDIT_REFERENCE
            oSDataRecord.Fields.Item("CREDIT_REFERENCE").Value = Left$(frm.txtCreditRef.Text, 60)
            '@TERMS_AGREED_FLAG
            oSDataRecord.Fields.Item("TERMS_AGREED_FLAG").Value = CInt(frm.chkTermsAgreed.Checked)
            '@ACCOUNT_OPENED
            oSDataRecord.Fields.Item("ACCOUNT_OPENED").Value = frm.datAccountOpened.Value
            '@LAST_CREDIT_REV
            oSDataRecord.Fields.Item("LAST_CREDIT_REV").Value = frm.datLastReview.Value
            '@NEXT_CREDIT_REV
            oSDataRecord.Fields.Item("NEXT_CREDIT_REV").Value = frm.datNextReview.Value
            '@BACS_REFERENCE
            oSDataRecord.Fields.Item("BACS_REFERENCE").Value = Left$(frm.txtBankBACS.Text, 60)

            ' The bank detail fields are set only when m_version is 13 or above; for lower
            ' versions they keep whatever defaults the new record has.
            If CInt(m_version) >= 13 Then

                '@BANK_NAME
                oSDataRecord.Fields.Item("BANK_NAME").Value = Left$(frm.txtBankName.Text, 60)
                '@BANK_ADDRESS_1
                oSDataRecord.Fields.Item("BANK_ADDRESS_1").Value = Left$(frm.txtBankStreet1.Text, 60)
                '@BANK_ADDRESS_2
                oSDataRecord.Fields.Item("BANK_ADDRESS_2").Value = Left$(frm.txtBankStreet2.Text, 60)
                '@BANK_ADDRESS_3
                oSDataRecord.Fields.Item("BANK_ADDRESS_3").Value = Left$(frm.txtBankTown.Text, 60)
                '@BANK_ADDRESS_4
                oSDataRecord.Fields.Item("BANK_ADDRESS_4").Value = Left$(frm.txtBankCounty.Text, 60)
                '@BANK_ADDRESS_5
                oSDataRecord.Fields.Item("BANK_ADDRESS_5").Value = Left$(frm.txtBankPostcode.Text, 60)
                '@BANK_ACCOUNT_NAME
                oSDataRecord.Fields.Item("BANK_ACCOUNT_NAME").Value = Left$(frm.txtBankAccountName.Text, 60)
                '@BANK_SORT_CODE
                oSDataRecord.Fields.Item("BANK_SORT_CODE").Value = Left$(frm.txtBankSortCode.Text, 10)
                '@BANK_ACCOUNT_NUMBER
                oSDataRecord.Fields.Item("BANK_ACCOUNT_NUMBER").Value = Left$(frm.txtBankAccountNumber.Text, 60)
                '@BACS
                oSDataRecord.Fields.Item("BACS").Value = CInt(frm.chkBankOnlineReceipts.Checked)
                '@BANK_IBAN
                oSDataRecord.Fields.Item("BANK_IBAN").Value = Left$(frm.txtBankIBAN.Text, 60)
                '@BANK_BICSWIFT
                oSDataRecord.Fields.Item("BANK_BICSWIFT").Value = Left$(frm.txtBankBIC.Text, 60)
                '@BANK_ROLL_NUMBER
                oSDataRecord.Fields.Item("BANK_ROLL_NUMBER").Value = Left$(frm.txtBankRollNumber.Text, 60)
                '@BANK_ADDITIONAL_REF1
                oSDataRecord.Fields.Item("BANK_ADDITIONAL_REF1").Value = Left$(frm.txtBankAdditionalRef.Text, 60)

            End If

            ' Reached only after both duplicate checks have passed; any exception from a
            ' conversion above, such as CInt on the status or department text, propagates before
            ' Update is called.
            Return oSDataRecord.Update()

        End If

    End Function

    ''' <summary>
    ''' Never returns False: it either throws an ApplicationException naming the first failing
    ''' field, in the order shown, or returns True. Empty optional fields pass, and CreateCustomer
    ''' turns those into zero.
    ''' </summary>
    Public Function ValidateCustomer(ByRef frm As frmCustomerWizard) As Boolean

        ValidateCustomer = False

        If String.IsNullOrEmpty(frm.txtName.Text) Then

            Throw New ApplicationException("A Name must be entered for the Customer.")

        End If

        If String.IsNullOrEmpty(frm.txtAccountRef.Text) Then

            Throw New ApplicationException("An Account Reference must be entered for the Customer.")

        End If

        ' Numeric checks here guarantee that the later CDbl calls in CreateCustomer get either an
        ' empty string, which becomes zero, or a value IsNumeric accepts.
        If Not String.IsNullOrEmpty(frm.txtCreditLimit.Text) Then

            If Not IsNumeric(frm.txtCreditLimit.Text) Then

                Throw New ApplicationException("Credit Limit must be numeric.")

            End If

        End If

        If Not String.IsNullOrEmpty(frm.txtDiscount.Text) Then

            If Not IsNumeric(frm.txtDiscount.Text) Then

                Throw New ApplicationException("Discount % must be numeric.")

            End If

        End If

        If Not String.IsNullOrEmpty(frm.txtSettlementDiscount.Text) Then

            If Not IsNumeric(frm.txtSettlementDiscount.Text) Then

                Throw New ApplicationException("Settlement Discount % must be numeric.")

            End If

        End If

        ' The date checks test each picker's Text, while CreateCustomer stores each picker's
        ' Value.
        If Not String.IsNullOrEmpty(frm.datAccountOpened.Text) Then

            If Not IsDate(frm.datAccountOpened.Text) Then

                Throw New ApplicationException("Date must be in date format.")

            End If

        End If

        If Not String.IsNullOrEmpty(frm.datLastReview.Text) Then

            If Not IsDate(frm.datLastReview.Text) Then

                Throw New ApplicationException("Last Credit Review must be in date format.")

            End If

        End If

        If Not String.IsNullOrEmpty(frm.datNextReview.Text) Then

            If Not IsDate(frm.datNextReview.Text) Then

                Throw New ApplicationException("Next Credit Review must be in date format.")

            End If

        End If

        Return True

    End Function

#End Region

End Class
