' Posts a sales credit to Sage 50 through late-bound workspace objects. The header of an
' InvoicePost is built from the Document's account, contact, carriage, global posting and address
' data. Per-document field overrides are then applied according to each target field's type code,
' and the line items are walked to add detail rows by line type and the caller's flags. Product,
' discount and charge lines, and group headers in header-only mode, go to CreateServiceCreditItem
' with the shared header, detail reference, sign flag and exchange rate, while text-only lines are
' added here. After a successful Update the issued number is written back to the Document; any
' exception goes to ErrorHandler.
Imports System.Data.SqlClient
Imports System.Web.Services.Protocols
Imports TalsaTo.hitSageFunction
Imports TalsaTo.modGeneral
Imports hit.MSOutlook

Partial Public Class hitSageFunction
    Inherits hitSageConnection

#Region "Methods (Sage 50)"

#Region "Methods - Create Service Credit"

    ''' <summary>
    ''' Creates the service credit in Sage 50.
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="bChangeSign"></param>
    ''' <param name="bStopExcludeLines"></param>
    ''' <param name="bStopDontPrintLines"></param>
    ''' <param name="bCommentLines"></param>
    ''' <param name="bGroupHeaderLines"></param>
    ''' <param name="bHeaderLines"></param>
    ''' <param name="bUseCustomerDiscount"></param>
    ''' <param name="bHeaderLineTypesOnly"></param>
    ''' <param name="iDocNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateServiceCredit(ByRef doc As Document, ByRef bChangeSign As Boolean, ByRef bStopExcludeLines As Boolean, ByRef bStopDontPrintLines As Boolean, ByRef bCommentLines As Boolean, ByRef bGroupHeaderLines As Boolean, ByRef bHeaderLines As Boolean, ByRef bUseCustomerDiscount As Boolean, ByRef bHeaderLineTypesOnly As Boolean, Optional ByRef iDocNo As Integer = -1) As Boolean
        ' Both objects are typed as Object, so members such as Header, Items, Update and
        ' GetNextNumber are resolved only at run time, and a misspelt member fails only when that
        ' line executes.
        Dim oSageHeader As Object = Nothing ' Sage 50
        ' Holds the most recently added detail row; it is reassigned for each added line and also
        ' handed to CreateServiceCreditItem.
        Dim oSageDetail As Object = Nothing ' Sage 50
        Dim iIndex As Integer
        ' Reused across lines; every branch that reads it first sets it to True, then lets any
        ' matching filter clear it.
        Dim CreateItem As Boolean = False
        ' Set only when the document carries a non-zero Sage currency index; it drives the
        ' carriage conversion below and is passed on for each item.
        Dim IsForeignCurrency As Boolean = False

        ' The result stays False unless the header's Update reports success.
        CreateServiceCredit = False

        Try


            ' Depends on the m_ws workspace field already being set; if it is Nothing the call
            ' raises and control goes to the Catch, leaving the result False.
            oSageHeader = m_ws.CreateObject("InvoicePost")
            ' The ledger type and the INVOICE_TYPE_CODE below come from the m_ledgerType and
            ' m_salesDocumentType fields rather than from the Document, so these fields decide
            ' what kind of record is posted.
            oSageHeader.Type = m_ledgerType
            ' Only a positive iDocNo forces the number; the default -1 (and 0) leave numbering to
            ' Sage, and only -1 triggers the read-back after posting.
            If iDocNo > 0 Then
                '#114: force the document number
                oSageHeader.Header("INVOICE_NUMBER").Value = iDocNo
            End If

            oSageHeader.Header("ACCOUNT_REF").Value = doc.ContactAddress.CompanyAccount
            oSageHeader.Header("INVOICE_TYPE_CODE").Value = m_salesDocumentType
            oSageHeader.Header("INVOICE_DATE").Value = doc.DocumentDate
            oSageHeader.Header("ORDER_NUMBER").Value = ""
            ' Text is cut to the Sage field widths with Left, so a 45-character contact name keeps
            ' its first 30 characters.
            oSageHeader.Header("CONTACT_NAME").Value = Left(doc.ContactAddress.FullName, 30)
            oSageHeader.Header("CUST_TEL_NUMBER").Value = Left(doc.ContactAddress.Phone, 30)
            oSageHeader.Header("NOTES_1").Value = Left(doc.SalesNotes01, 60)
            oSageHeader.Header("NOTES_2").Value = Left(doc.SalesNotes02, 60)
            oSageHeader.Header("NOTES_3").Value = Left(doc.SalesNotes03, 60)
            oSageHeader.Header("CUST_ORDER_NUMBER").Value = Left(doc.CustomerPO, 30)
            oSageHeader.Header("TAKEN_BY").Value = Left(doc.SoldBy, 60)

            ' An index of 0 is treated as the base currency, and the three currency fields are
            ' then left at their defaults.
            If doc.SageCurrencyIndex <> 0 Then
                oSageHeader.Header("CURRENCY").Value = doc.SageCurrencyIndex
                oSageHeader.Header("CURRENCY_USED").Value = doc.SageCurrencyIndex
                oSageHeader.Header("FOREIGN_RATE").Value = doc.ExchangeRate
                IsForeignCurrency = True
            End If

            '#127 - 24/02/2020
            '- define carriage tax code, nominal code, department
            oSageHeader.Header("CARR_TAX_CODE").Value = doc.CarriageTaxIDSales
            oSageHeader.Header("CARR_NOM_CODE").Value = doc.CarriageNominalCodeSales             '#112
            oSageHeader.Header("CARR_DEPT_NUMBER").Value = CInt(doc.CarriageDepartmentIDSales)   '#112

            ' For a foreign-currency credit, carriage net and tax are multiplied by the document's
            ' exchange rate, e.g. CarriageSales 10 at rate 1.2 gives CARR_NET 12; otherwise the
            ' amounts pass through unchanged.
            oSageHeader.Header("CARR_NET").Value = CDbl(IIf(IsForeignCurrency, doc.CarriageSales * doc.ExchangeRate, doc.CarriageSales))
            oSageHeader.Header("CARR_TAX").Value = CDbl(IIf(IsForeignCurrency, doc.CarriageTaxSales * doc.ExchangeRate, doc.CarriageTaxSales))
            '#127 - 24/02/2020
            '- department, nominal code and tax code for auto-post postings
            '#126 - 20200224
            oSageHeader.Header("GLOBAL_DEPT_NUMBER").Value = CInt(IIf(doc.globalDepartmentSales < 0, doc.ContactAddress.DefaultDepartmentNumber, doc.globalDepartmentSales))
            oSageHeader.Header("GLOBAL_NOM_CODE").Value = doc.GlobalNominalCodeSales
            oSageHeader.Header("GLOBAL_TAX_CODE").Value = doc.GlobalTaxIDSales
            oSageHeader.Header("SETTLEMENT_DUE_DAYS").Value = doc.TermsDaysSales
            oSageHeader.Header("NAME").Value = Left(doc.ContactAddress.CompanyName, 60)

            ' Addresses that came from Sage map one-to-one onto the five fields. Otherwise seven
            ' local values are packed into five: Address2 and Address3 share one field, and
            ' Postcode and Country share the last, each pair joined by ConcatValues with ", ".
            If doc.ContactAddress.AddressFromSage Then
                oSageHeader.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                oSageHeader.Header("ADDRESS_2").Value = Left(doc.ContactAddress.Address2, 60)
                oSageHeader.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address3, 60)
                oSageHeader.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address4, 60)
                oSageHeader.Header("ADDRESS_5").Value = Left(doc.ContactAddress.Address5, 60)
            Else
                oSageHeader.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                oSageHeader.Header("ADDRESS_2").Value = Left(ConcatValues(doc.ContactAddress.Address2, doc.ContactAddress.Address3, ", "), 60)
                oSageHeader.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address4, 60)
                oSageHeader.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address5, 60)
                oSageHeader.Header("ADDRESS_5").Value = Left(ConcatValues(doc.ContactAddress.Postcode, doc.ContactAddress.Country, ", "), 60)
            End If

            oSageHeader.Header("DELIVERY_NAME").Value = Left(doc.ContactDelAddress.CompanyName, 60)

            ' Delivery address uses the same mapping rule as the invoice address, chosen by the
            ' delivery contact's own AddressFromSage flag.
            If doc.ContactDelAddress.AddressFromSage Then
                oSageHeader.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                oSageHeader.Header("DEL_ADDRESS_2").Value = Left(doc.ContactDelAddress.Address2, 60)
                oSageHeader.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address3, 60)
                oSageHeader.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address4, 60)
                oSageHeader.Header("DEL_ADDRESS_5").Value = Left(doc.ContactDelAddress.Address5, 60)
            Else
                oSageHeader.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                oSageHeader.Header("DEL_ADDRESS_2").Value = Left(ConcatValues(doc.ContactDelAddress.Address2, doc.ContactDelAddress.Address3, ", "), 60)
                oSageHeader.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address4, 60)
                oSageHeader.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address5, 60)
                oSageHeader.Header("DEL_ADDRESS_5").Value = Left(ConcatValues(doc.ContactDelAddress.Postcode, doc.ContactDelAddress.Country, ", "), 60)
            End If

            ' Both codes start at zero for the new credit.
            oSageHeader.Header("PRINTED_CODE").Value = CByte(0)
            oSageHeader.Header("POSTED_CODE").Value = CByte(0)

            '.................................................................................
            'Declare overrides
            If doc.NumOverridesSales > 0 Then

                ' OverrideValuesSales and OverrideBlanksSales are indexed in step with
                ' OverrideFieldsSales, so they must cover the same bounds. An entry is applied
                ' only when it names a field and has either a value or its blank flag set, so a
                ' blank value is written only when explicitly allowed.
                For iIndex = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    'Ensure that there is a header and value to populate
                    If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(iIndex)) AndAlso
                                (Not String.IsNullOrEmpty(doc.OverrideValuesSales(iIndex)) Or doc.OverrideBlanksSales(iIndex)) Then

                        'Validate the override value

                        Select Case oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Type

                            ' The case is chosen by the Sage field's own type code; codes not
                            ' listed here are skipped, leaving that field as set above.
                            Case -6 'Boolean
                                'CR for additional logic to check for value or blank
                                If OverrideIsSet(doc.OverrideValuesSales(iIndex)) Then
                                    ' The flag is stored as 1 or 0 according to OverrideIsSet, not
                                    ' by converting the text directly.
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = 1
                                Else
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = 0
                                End If
                                'End of CR
                            Case 4, 5 'Small Integer and Integer
                                ' A non-numeric or blank value writes 0. Numeric text is converted
                                ' with CInt, which rounds halves to even, so "2.5" becomes 2 and
                                ' "3.5" becomes 4.
                                If IsNumeric(doc.OverrideValuesSales(iIndex)) Then
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = CInt(doc.OverrideValuesSales(iIndex))
                                Else
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = 0
                                End If

                            ' Single-typed fields receive a Double via CDbl; non-numeric or blank
                            ' text writes 0.
                            Case 8 'Single
                                If IsNumeric(doc.OverrideValuesSales(iIndex)) Then
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = CDbl(doc.OverrideValuesSales(iIndex))
                                Else
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = 0
                                End If

                            ' Unlike the numeric cases, an invalid or blank date writes nothing,
                            ' so the field keeps its earlier value.
                            Case 9 'Date
                                If IsDate(doc.OverrideValuesSales(iIndex)) Then
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = CDate(doc.OverrideValuesSales(iIndex))
                                End If

                            ' A blank allowed by its blank flag clears the field; otherwise the
                            ' text is cut to the field's reported Length, e.g. 40 characters into
                            ' a field of length 30 keeps the first 30.
                            Case 12 'String
                                'CR added blank check for override string value
                                If String.IsNullOrEmpty(doc.OverrideValuesSales(iIndex)) Then
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = ""
                                Else
                                    oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Value = Left(doc.OverrideValuesSales(iIndex), oSageHeader.Header(doc.OverrideFieldsSales(iIndex)).Length)
                                End If
                                'End of CR

                        End Select

                    End If
                Next iIndex

            End If

            ' Runs over the first NumLineItems entries, so that count must not exceed the
            ' LineItems array; each line type is handled by its own case and any other type adds
            ' nothing.
            For iIndex = 0 To doc.NumLineItems - 1

                Select Case doc.LineItems(iIndex).LineType

                    ' Filters are checked in turn and any one can veto the line. Exclude and
                    ' DontPrint count only when their stop flags are set, while rolled-up lines
                    ' are always dropped.
                    Case hitLineType.ProductService, hitLineType.PercentDiscount, hitLineType.PercentCharge

                        CreateItem = True

                        If doc.LineItems(iIndex).Exclude And bStopExcludeLines Then
                            CreateItem = False
                        End If

                        If doc.LineItems(iIndex).DontPrint And bStopDontPrintLines Then
                            CreateItem = False
                        End If

                        If doc.LineItems(iIndex).RolledUp Then
                            CreateItem = False
                        End If

                        ' In header-only mode sub-items are dropped, because their group header is
                        ' posted instead (see the GroupHeader case).
                        If doc.LineItems(iIndex).SubItem And bHeaderLineTypesOnly Then
                            CreateItem = False
                        End If

                        If doc.LineItems(iIndex).LineType = hitLineType.GroupHeader And Not bHeaderLineTypesOnly Then
                            CreateItem = False
                        End If

                        If CreateItem Then
                            ' Row creation, pricing and the sign change are decided inside
                            ' CreateServiceCreditItem; this loop only chooses which lines reach
                            ' it.
                            CreateServiceCreditItem(doc.LineItems(iIndex), oSageHeader, oSageDetail, bChangeSign, IsForeignCurrency, doc.ExchangeRate)
                        End If

                    ' Comment lines are posted only when bCommentLines is set, as text rows with
                    ' the fixed stock code "M" and up to 120 characters of ShortName.
                    Case hitLineType.Comment

                        If bCommentLines Then
                            CreateItem = True
                            If doc.LineItems(iIndex).Exclude And bStopExcludeLines Then CreateItem = False
                            If doc.LineItems(iIndex).DontPrint And bStopDontPrintLines Then CreateItem = False

                            If CreateItem Then
                                'Add item 
                                oSageDetail = oSageHeader.Items.Add

                                'Stock Code
                                oSageDetail.Fields.Item("STOCK_CODE").Value = "M"

                                'Description
                                oSageDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iIndex).ShortName, 120)

                            End If
                        End If

                    ' In header-only mode a group header goes through full item creation with no
                    ' Exclude or DontPrint check. Otherwise it becomes an "M" text row only when
                    ' bGroupHeaderLines is set and neither stop filter applies.
                    Case hitLineType.GroupHeader

                        If bHeaderLineTypesOnly Then
                            CreateServiceCreditItem(doc.LineItems(iIndex), oSageHeader, oSageDetail, bChangeSign, IsForeignCurrency, doc.ExchangeRate)
                        Else
                            If bGroupHeaderLines Then
                                CreateItem = True
                                If doc.LineItems(iIndex).Exclude And bStopExcludeLines Then CreateItem = False
                                If doc.LineItems(iIndex).DontPrint And bStopDontPrintLines Then CreateItem = False

                                If CreateItem Then
                                    'Add item 
                                    oSageDetail = oSageHeader.Items.Add

                                    'Stock Code
                                    oSageDetail.Fields.Item("STOCK_CODE").Value = "M"

                                    'Description
                                    oSageDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iIndex).ShortName, 120)

                                End If
                            End If
                        End If

                    ' Header lines follow the same text-row pattern as comment lines, gated by
                    ' bHeaderLines.
                    Case hitLineType.Header

                        If bHeaderLines Then
                            CreateItem = True
                            If doc.LineItems(iIndex).Exclude And bStopExcludeLines Then CreateItem = False
                            If doc.LineItems(iIndex).DontPrint And bStopDontPrintLines Then CreateItem = False

                            If CreateItem Then
                                'Add item 
                                oSageDetail = oSageHeader.Items.Add

                                'Stock Code
                                oSageDetail.Fields.Item("STOCK_CODE").Value = "M"

                                'Description
                                oSageDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iIndex).ShortName, 120)

                            End If
                        End If

                    ' Extra product info lines are always considered and only the Exclude filter
                    ' applies; DontPrint is not checked for this type.
                    Case hitLineType.ExtraProductInfo

                        CreateItem = True
                        If doc.LineItems(iIndex).Exclude And bStopExcludeLines Then CreateItem = False

                        If CreateItem Then
                            'Add item 
                            oSageDetail = oSageHeader.Items.Add

                            'Stock Code
                            oSageDetail.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(iIndex).Code, 30)

                            'Description
                            oSageDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iIndex).ShortName, 120)
                            ' SERVICE_FLAG is set as a byte, matching how the header's printed and
                            ' posted codes are written.
                            oSageDetail.Fields.Item("SERVICE_FLAG").Value = CByte(2)
                            ' The row's Text takes SplitName while DESCRIPTION takes the truncated
                            ' ShortName, so the two can differ.
                            oSageDetail.Text = doc.LineItems(iIndex).SplitName

                            ' The quantity is posted as given; this branch applies no sign change
                            ' or currency conversion.
                            oSageDetail.Fields.Item("QTY_ORDER").Value = CDbl(doc.LineItems(iIndex).Quantity)

                            ' Val reads the leading number from the code, so "4000" or "4000abc"
                            ' sets the nominal code, while blank or non-numeric text gives 0 and
                            ' leaves Sage's default.
                            If Val(doc.LineItems(iIndex).SalesNominalCode) > 0 Then
                                oSageDetail.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(iIndex).SalesNominalCode
                            End If

                        End If

                End Select
            Next iIndex

            'Update our sageheader
            If oSageHeader.Update Then
                'We return True
                CreateServiceCredit = True
            End If

            ' The number is read back only for a saved credit whose iDocNo was left at -1. After
            ' the post, iDocNo holds the next number Sage would issue, and SageSalesDocNo is set
            ' one lower. For example, if the next number is 1043, SageSalesDocNo becomes 1042. A
            ' forced number leaves SageSalesDocNo untouched.
            If CreateServiceCredit AndAlso iDocNo = -1 Then
                'Return the document number
                iDocNo = oSageHeader.GetNextNumber

                'It is assumed that the actual number is until the last number generated
                doc.SageSalesDocNo = iDocNo - 1
            End If

        Catch e As Exception
            ' An exception before Update succeeds leaves the result False. One thrown while
            ' reading the number back comes after the result was set True, so True is still
            ' returned even though SageSalesDocNo was not updated.
            ErrorHandler("Fatal Error creating Service Credit in Sage.", e)
        End Try
    End Function

#End Region

#End Region

End Class
