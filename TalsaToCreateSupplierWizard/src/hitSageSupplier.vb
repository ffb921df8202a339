' Creates a supplier in the Sage purchase ledger from the wizard's form, through the workspace
' m_ws that the inherited Connect opens, so Connect must succeed before CreateSupplier is called.
' CreateSupplier first runs ValidateSupplier. It then uses one PurchaseRecord object to reject a
' duplicate account reference and a duplicate name. Finally it adds a new record, fills it from
' the form's controls cut to field lengths, and writes it with Update. Some fields are written
' only when the numeric SDO version in m_version is high enough.
Option Explicit On

''' <summary>
''' Supplier operations on top of the hitSageConnection connection, using its m_ws workspace and
''' m_version: the wizard's lists come from the connection, and CreateSupplier writes the new
''' supplier to the purchase ledger.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class hitSageSupplier
    Inherits hitSageConnection

    ''' <summary>
    ''' Every argument is stored by the base constructors. Connect later builds the "SDOEngine."
    ''' &amp; version object name from sVersion, and CreateSupplier passes it through CInt, so it
    ''' must be numeric text such as "13".
    ''' </summary>
    Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sVersion As String, ByRef bIsInstant As Boolean, ByRef sCompany As String, ByRef sAccount As String)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant, sCompany, sAccount)

    End Sub

    ''' <summary>
    ''' The result is the value returned by the record's Update. Errors from SDO, CInt, CDbl or
    ''' CByte are not caught here and reach the caller unchanged.
    ''' </summary>
    Public Function CreateSupplier(ByRef frm As frmSupplierWizard) As Boolean

        CreateSupplier = False

        ' ValidateSupplier either returns True or throws ApplicationException, so bad input
        ' reaches the caller as an exception, not as False.
        If ValidateSupplier(frm) Then

            ' This single record object serves the reference lookup, the name scan and then the
            ' new row.
            Dim oPDataRecord As Object = m_ws.CreateObject("PurchaseRecord")

            'check that a supplier with the same supplier code doesn't already exist
            oPDataRecord.Fields.Item("ACCOUNT_REF").Value = UCase(Left$(frm.txtAccountRef.Text, 8))

            ' The key is the reference upper-cased and cut to 8 characters, the same value written
            ' as ACCOUNT_REF below. So "supplier01" clashes with an existing "SUPPLIER". The
            ' message still quotes the text as typed.
            If oPDataRecord.Find(False) Then

                Throw New ApplicationException("A supplier already exists in Sage with the code '" + frm.txtAccountRef.Text + "'." + vbNewLine + "This supplier will not be created in Sage.")

            End If

            'check that a supplier with the same supplier name doesn't already exist
            Dim sAccount As String

            ' This reuses the same record object; GetAccountByName rewinds it, and AddNew
            ' afterwards starts a new row.
            sAccount = GetAccountByName(oPDataRecord, frm.txtName.Text)

            ' GetAccountByName compares names as text against the first 60 characters, so case is
            ' ignored. It yields "" when no record matches, and raises ApplicationException if the
            ' scan fails.
            If Not String.IsNullOrEmpty(sAccount) Then

                Throw New ApplicationException("A supplier already exists in Sage with the name '" + frm.txtName.Text + "'." + vbNewLine + "This supplier will not be created in Sage.")

            End If

            ' Nothing has been written to Sage before this point, so every rejection above leaves
            ' the ledger unchanged.
            oPDataRecord.AddNew()
            '@ACCOUNT REF
            oPDataRecord.Fields.Item("ACCOUNT_REF").Value = UCase(Left$(frm.txtAccountRef.Text, 8))
            '@NAME
            oPDataRecord.Fields.Item("NAME").Value = Left$(frm.txtName.Text, 60)
            '@ADDRESS_1
            oPDataRecord.Fields.Item("ADDRESS_1").Value = Left$(frm.txtStreet1.Text, 60)
            '@ADDRESS_2
            oPDataRecord.Fields.Item("ADDRESS_2").Value = Left$(frm.txtStreet2.Text, 60)
            '@ADDRESS_3
            oPDataRecord.Fields.Item("ADDRESS_3").Value = Left$(frm.txtTown.Text, 60)
            '@ADDRESS_4
            oPDataRecord.Fields.Item("ADDRESS_4").Value = Left$(frm.txtCounty.Text, 60)
            '@ADDRESS_5
            oPDataRecord.Fields.Item("ADDRESS_5").Value = Left$(frm.txtPostcode.Text, 60)
            '@COUNTRY_CODE
            oPDataRecord.Fields.Item("COUNTRY_CODE").Value = Right$(frm.cboCountry.Text, 2)
            '@TELEPHONE
            oPDataRecord.Fields.Item("TELEPHONE").Value = Left$(frm.txtTelephone.Text, 30)
            '@FAX
            oPDataRecord.Fields.Item("FAX").Value = Left$(frm.txtFax.Text, 30)
            '@E_MAIL
            oPDataRecord.Fields.Item("E_MAIL").Value = Left$(frm.txtEMail.Text, 255)
            '@WWW
            oPDataRecord.Fields.Item("WWW").Value = Left$(frm.txtWebsite.Text, 255)
            '@CONTACT_NAME
            oPDataRecord.Fields.Item("CONTACT_NAME").Value = Left$(frm.txtContact.Text, 30)
            '@TRADE_CONTACT
            oPDataRecord.Fields.Item("TRADE_CONTACT").Value = Left$(frm.txtTradeContact.Text, 30)
            '@VAT_NUMBER
            oPDataRecord.Fields.Item("VAT_REG_NUMBER").Value = Left$(frm.txtVATNumber.Text, 20)
            '@ACCOUNT_STATUS
            oPDataRecord.Fields.Item("ACCOUNT_STATUS").Value = CInt(Left$(frm.cboAccountStatus.Text, 2))
            '@CREDIT_LIMIT
            oPDataRecord.Fields.Item("CREDIT_LIMIT").Value = If(String.IsNullOrEmpty(frm.txtCreditLimit.Text), 0, CDbl(frm.txtCreditLimit.Text))
            '@DISCOUNT_RATE
            oPDataRecord.Fields.Item("DISCOUNT_RATE").Value = If(String.IsNullOrEmpty(frm.txtDiscount.Text), 0, CDbl(frm.txtDiscount.Text))
            '@DISCOUNT_TYPE
            oPDataRecord.Fields.Item("DISCOUNT_TYPE").Value = CByte(frm.cboAdditionalDiscount.SelectedIndex)
            '@DEPT_NUMBER
            oPDataRecord.Fields.Item("DEPT_NUMBER").Value = CInt(Left$(frm.cboDepartment.Text, 3))

            '@DEF_NOM_CODE
            oPDataRecord.Fields.Item("DEF_NOM_CODE").Value = Left$(frm.cboNominalCode.Text, 8)

            ' For m_version "11" this field is skipped. From "12" on, the check box's Boolean goes
            ' through CByte, where True becomes 255 and False becomes 0.
            If CInt(m_version) >= 12 Then oPDataRecord.Fields.Item("OVERRIDE_PRODUCT_NOMINAL").Value = CByte(frm.chkNominalCode.Checked)

            '@DEF_TAX_CODE
            oPDataRecord.Fields.Item("DEF_TAX_CODE").Value = frm.cboTaxCode.SelectedIndex

            ' DEF_TAX_CODE above uses the list position, which GetTaxCodeData makes the tax code.
            oPDataRecord.Fields.Item("OVERRIDE_PRODUCT_TAX").Value = CByte(frm.chkTaxCode.Checked)
            '@SETTLEMENT_DUE_DAYS
            oPDataRecord.Fields.Item("SETTLEMENT_DUE_DAYS").Value = CInt(frm.nudSettlement.Text)
            '@PAYMENT_DUE_DAYS
            oPDataRecord.Fields.Item("PAYMENT_DUE_DAYS").Value = CInt(frm.nudPayment.Text)
            '@TERMS
            oPDataRecord.Fields.Item("TERMS").Value = Left$(frm.txtTerms.Text, 30)
            '@SETTLEMENT_DISC_RATE
            oPDataRecord.Fields.Item("SETTLEMENT_DISC_RATE").Value = If(String.IsNullOrEmpty(frm.txtSettlementDiscount.Text), 0, CDbl(frm.txtSettlementDiscount.Text))
            '@CREDIT_REFERENCE
            oPDataRecord.Fields.Item("CREDIT_REFERENCE").Value = Left$(frm.txtCreditRef.Text, 60)
            '@TERMS_AGREED_FLAG
            oPDataRecord.Fields.Item("TERMS_AGREED_FLAG").Value = CInt(frm.chkTermsAgreed.Checked)
            '@ACCOUNT_OPENED
            oPDataRecord.Fields.Item("ACCOUNT_OPENED").Value = frm.datAccountOpened.Value
            '@LAST_CREDIT_REV
            oPDataRecord.Fields.Item("LAST_CREDIT_REV").Value = frm.datLastReview.Value
            '@NEXT_CREDIT_REV
            oPDataRecord.Fields.Item("NEXT_CREDIT_REV").Value = frm.datNextReview.Value
            '@DUNS_NUMBER
            oPDataRecord.Fields.Item("DUNS_NUMBER").Value = Left$(frm.txtDUNSNumber.Text, 30)
            '@BACS_REFERENCE
            oPDataRecord.Fields.Item("BACS_REFERENCE").Value = Left$(frm.txtBankBACS.Text, 60)

            ' The bank fields are written only from version 13 on. With an older version they are
            ' left at whatever AddNew gives a new record, even if the user filled them in.
            If CInt(m_version) >= 13 Then

                '@BANK_NAME
                oPDataRecord.Fields.Item("BANK_NAME").Value = Left$(frm.txtBankName.Text, 60)
                '@BANK_ADDRESS_1
                oPDataRecord.Fields.Item("BANK_ADDRESS_1").Value = Left$(frm.txtBankStreet1.Text, 60)
                '@BANK_ADDRESS_2
                oPDataRecord.Fields.Item("BANK_ADDRESS_2").Value = Left$(frm.txtBankStreet2.Text, 60)
                '@BANK_ADDRESS_3
                oPDataRecord.Fields.Item("BANK_ADDRESS_3").Value = Left$(frm.txtBankTown.Text, 60)
                '@BANK_ADDRESS_4
                oPDataRecord.Fields.Item("BANK_ADDRESS_4").Value = Left$(frm.txtBankCounty.Text, 60)
                '@BANK_ADDRESS_5
                oPDataRecord.Fields.Item("BANK_ADDRESS_5").Value = Left$(frm.txtBankPostcode.Text, 60)
                '@BANK_ACCOUNT_NAME
                oPDataRecord.Fields.Item("BANK_ACCOUNT_NAME").Value = Left$(frm.txtBankAccountName.Text, 60)
                '@BANK_SORT_CODE
                oPDataRecord.Fields.Item("BANK_SORT_CODE").Value = Left$(frm.txtBankSortCode.Text, 10)
                '@BANK_ACCOUNT_NUMBER
                oPDataRecord.Fields.Item("BANK_ACCOUNT_NUMBER").Value = Left$(frm.txtBankAccountNumber.Text, 60)
                '@BACS
                oPDataRecord.Fields.Item("BACS").Value = CInt(frm.chkBankOnlinePayments.Checked)
                '@BANK_IBAN
                oPDataRecord.Fields.Item("BANK_IBAN").Value = Left$(frm.txtBankIBAN.Text, 60)
                '@BANK_BICSWIFT
                oPDataRecord.Fields.Item("BANK_BICSWIFT").Value = Left$(frm.txtBankBIC.Text, 60)
                '@BANK_ROLL_NUMBER
                oPDataRecord.Fields.Item("BANK_ROLL_NUMBER").Value = Left$(frm.txtBankRollNumber.Text, 60)
                '@BANK_ADDITIONAL_REF1
                oPDataRecord.Fields.Item("BANK_ADDITIONAL_REF1").Value = Left$(frm.txtBankAdditionalRef.Text, 60)

            End If

            ' Update commits the row built since AddNew. Its Boolean becomes CreateSupplier's
            ' result, so False here means Sage refused the record rather than that validation
            ' failed.
            Return oPDataRecord.Update()

        End If

    End Function

    ''' <summary>
    ''' Numeric and date checks skip empty fields, which CreateSupplier then treats as 0 or takes
    ''' from the picker value.
    ''' </summary>
    Public Function ValidateSupplier(ByRef frm As frmSupplierWizard) As Boolean

        ' This initial False is never returned, because every path below either throws or reaches
        ' Return True.
        ValidateSupplier = False

        ' The name is checked before the account reference, so a form with both empty reports only
        ' the name. Text made only of spaces passes, because IsNullOrEmpty treats it as filled.
        If String.IsNullOrEmpty(frm.txtName.Text) Then

            Throw New ApplicationException("A Name must be entered for the Supplier.")

        End If

        ' Only emptiness is tested here. Length and letter case are handled when CreateSupplier
        ' cuts the text to 8 characters and upper-cases it.
        If String.IsNullOrEmpty(frm.txtAccountRef.Text) Then

            Throw New ApplicationException("An Account Reference must be entered for the Supplier.")

        End If

        ' An empty credit limit skips the check and is written as 0. Text that IsNumeric accepts
        ' is later converted with CDbl.
        If Not String.IsNullOrEmpty(frm.txtCreditLimit.Text) Then

            If Not IsNumeric(frm.txtCreditLimit.Text) Then

                Throw New ApplicationException("Credit Limit must be numeric.")

            End If

        End If

        ' The discount uses the same rule as the credit limit: empty becomes 0, otherwise it must
        ' pass IsNumeric.
        If Not String.IsNullOrEmpty(frm.txtDiscount.Text) Then

            If Not IsNumeric(frm.txtDiscount.Text) Then

                Throw New ApplicationException("Discount % must be numeric.")

            End If

        End If

        ' The settlement discount also follows that rule. An empty field is stored as a rate of 0.
        If Not String.IsNullOrEmpty(frm.txtSettlementDiscount.Text) Then

            If Not IsNumeric(frm.txtSettlementDiscount.Text) Then

                Throw New ApplicationException("Settlement Discount % must be numeric.")

            End If

        End If

        ' These checks read the controls' Text, while CreateSupplier stores their Value property
        ' in the ACCOUNT_OPENED and review-date fields.
        If Not String.IsNullOrEmpty(frm.datAccountOpened.Text) Then

            If Not IsDate(frm.datAccountOpened.Text) Then

                ' The message names "Date" generically, although it refers to the account-opened
                ' control.
                Throw New ApplicationException("Date must be in date format.")

            End If

        End If

        ' Each of the three date checks is independent, and the first failing one, in form order,
        ' is the error reported.
        If Not String.IsNullOrEmpty(frm.datLastReview.Text) Then

            If Not IsDate(frm.datLastReview.Text) Then

                Throw New ApplicationException("Last Credit Review must be in date format.")

            End If

        End If

        ' The next-review date is only checked for date format. It is not compared against the
        ' last-review date, so any order is accepted.
        If Not String.IsNullOrEmpty(frm.datNextReview.Text) Then

            If Not IsDate(frm.datNextReview.Text) Then

                Throw New ApplicationException("Next Credit Review must be in date format.")

            End If

        End If

        ' Reaching this line means every check above passed. The form is only read, never changed,
        ' and the Sage ledger has not been touched.
        Return True

    End Function

End Class
