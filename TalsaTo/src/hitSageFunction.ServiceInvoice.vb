Option Strict Off
Option Explicit On

Partial Public Class hitSageFunction
	Inherits hitSageConnection


	'''''''''''''''''''''''
	'SERVICE INVOICE TO SAGE

    Public Function CreateServiceInvoice(ByRef doc As Document, ByRef bChangeSign As Boolean, ByRef bStopExcludeLines As Boolean, ByRef bStopDontPrintLines As Boolean, ByRef bCommentLines As Boolean, ByRef bGroupHeaderLines As Boolean, ByRef bHeaderLines As Boolean, ByRef bUseCustomerDiscount As Boolean, _
                                ByRef bHeaderLineTypesOnly As Boolean, Optional ByRef iDocNo As Integer = -1) As Boolean

        Dim lRow As Integer
        Dim oInvoice, oItem As Object
        Dim lAddRow As Boolean
        Dim bCurrencyUsed As Boolean
        Dim UpdateOK As Boolean

        oInvoice = Nothing
        oItem = Nothing
        ' Initialize success flag.
        UpdateOK = False
        bCurrencyUsed = False

        ' Put the lines into Sage now.
        Try
            ' Setup a Sales Invoice Post object.
            oInvoice = m_ws.CreateObject("InvoicePost")

            oInvoice.Type = m_ledgerType

            ' Set the invoice number
            If iDocNo > 0 Then
                ' A positive number forces the invoice number. Otherwise the number is chosen on
                ' save and the next one is read back afterwards.
                oInvoice.Header("INVOICE_NUMBER").Value = iDocNo
            End If

            'Set the account ref
            oInvoice.Header("ACCOUNT_REF").Value = doc.ContactAddress.CompanyAccount

            'Save the doctype on the invoice
            oInvoice.Header("INVOICE_TYPE_CODE").Value = m_salesDocumentType

            'Save the Date on the invoice
            oInvoice.Header("INVOICE_DATE").Value = doc.DocumentDate
            'Reference fields
            oInvoice.Header("ORDER_NUMBER").Value = vbNullString
            ' Each Left cuts text to the stated width, so longer names, phone numbers and notes
            ' lose their tail.
            oInvoice.Header("CONTACT_NAME").Value = Left(doc.ContactAddress.FullName, 30)
            oInvoice.Header("CUST_TEL_NUMBER").Value = Left(doc.ContactAddress.Phone, 30)

            'Save notes details
            oInvoice.Header("NOTES_1").Value = Left(doc.SalesNotes01, 60)
            oInvoice.Header("NOTES_2").Value = Left(doc.SalesNotes02, 60)
            oInvoice.Header("NOTES_3").Value = Left(doc.SalesNotes03, 60)
            oInvoice.Header("CUST_ORDER_NUMBER").Value = Left(doc.CustomerPO, 30)
            oInvoice.Header("TAKEN_BY").Value = Left(doc.SoldBy, 60)

            'Save Currency details
            If doc.SageCurrencyIndex <> 0 Then
                ' A non-zero currency index marks a foreign currency. bCurrencyUsed then drives
                ' the conversion of the carriage and discount amounts below.
                oInvoice.Header("CURRENCY").Value = doc.SageCurrencyIndex
                oInvoice.Header("CURRENCY_USED").Value = doc.SageCurrencyIndex
                oInvoice.Header("FOREIGN_RATE").Value = doc.ExchangeRate
                bCurrencyUsed = True
            End If

            'Save Global Carriage Charges
            oInvoice.Header("CARR_TAX_CODE").Value = doc.CarriageTaxIDSales
            oInvoice.Header("CARR_NOM_CODE").Value = doc.CarriageNominalCodeSales
            oInvoice.Header("CARR_DEPT_NUMBER").Value = CInt(doc.CarriageDepartmentIDSales)
            ' Carriage is converted only when a currency index was set, and with index 0 the
            ' amounts pass through unchanged. Carriage 10 at rate 1.2 posts 12.
            oInvoice.Header("CARR_NET").Value = CDbl(IIf(bCurrencyUsed, doc.CarriageSales * doc.ExchangeRate, doc.CarriageSales))
            oInvoice.Header("CARR_TAX").Value = CDbl(IIf(bCurrencyUsed, doc.CarriageTaxSales * doc.ExchangeRate, doc.CarriageTaxSales))

            'Save Global Values
            'if cn, na and te are the same if we reach this point then flag as default is standard and we can set them all to the same anyway
            oInvoice.Header("GLOBAL_DEPT_NUMBER").Value = CInt(IIf(doc.globalDepartmentSales < 0, doc.ContactAddress.DefaultDepartmentNumber, doc.globalDepartmentSales)) 'GLOBAL_DEPT_NUMBER
            oInvoice.header("GLOBAL_DETAILS").value = Left(doc.GlobalDetails, 60)
            oInvoice.Header("GLOBAL_NOM_CODE").Value = doc.globalNominalCodeSales
            oInvoice.Header("GLOBAL_TAX_CODE").Value = doc.globalTaxIDSales

            'Check in case the terms has been changed
            oInvoice.Header("SETTLEMENT_DUE_DAYS").Value = doc.TermsDaysSales

            'Save the address details
            oInvoice.Header("NAME").Value = Left(doc.ContactAddress.CompanyName, 60)
            If doc.ContactAddress.AddressFromSage Then
                'As the address was already from Sage, just save it back the way it was
                oInvoice.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                oInvoice.Header("ADDRESS_2").Value = Left(doc.ContactAddress.Address2, 60)
                oInvoice.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address3, 60)
                oInvoice.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address4, 60)
                oInvoice.Header("ADDRESS_5").Value = Left(doc.ContactAddress.Address5, 60)
            Else
                'The address has come from elsewhere, so put the fields into Sage in the likeliest manner
                oInvoice.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                ' An address from elsewhere is fitted into five fields: Address2 and Address3
                ' share ADDRESS_2, and Postcode and Country share ADDRESS_5. Each pair is passed
                ' to ConcatValues with ", " and then cut to 60 characters.
                oInvoice.Header("ADDRESS_2").Value = Left(ConcatValues(doc.ContactAddress.Address2, doc.ContactAddress.Address3, ", "), 60)
                oInvoice.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address4, 60)
                oInvoice.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address5, 60)
                oInvoice.Header("ADDRESS_5").Value = Left(ConcatValues(doc.ContactAddress.Postcode, doc.ContactAddress.Country, ", "), 60)
            End If

            'And delivery address
            oInvoice.Header("DELIVERY_NAME").Value = Left(doc.ContactDelAddress.CompanyName, 60)
            If doc.ContactDelAddress.AddressFromSage Then
                'As the address was already from Sage, just save it back the way it was
                oInvoice.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                oInvoice.Header("DEL_ADDRESS_2").Value = Left(doc.ContactDelAddress.Address2, 60)
                oInvoice.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address3, 60)
                oInvoice.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address4, 60)
                oInvoice.Header("DEL_ADDRESS_5").Value = Left(doc.ContactDelAddress.Address5, 60)
            Else
                'The address has come from elsewhere, so put the fields into Sage in the likeliest manner
                oInvoice.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                ' Same fitting as the invoice address: Address2 and Address3 share DEL_ADDRESS_2,
                ' and Postcode and Country share DEL_ADDRESS_5.
                oInvoice.Header("DEL_ADDRESS_2").Value = Left(ConcatValues(doc.ContactDelAddress.Address2, doc.ContactDelAddress.Address3, ", "), 60)
                oInvoice.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address4, 60)
                oInvoice.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address5, 60)
                oInvoice.Header("DEL_ADDRESS_5").Value = Left(ConcatValues(doc.ContactDelAddress.Postcode, doc.ContactDelAddress.Country, ", "), 60)
            End If

            ' Both codes start at zero for the new invoice.
            oInvoice.Header("PRINTED_CODE").Value = CByte(0)
            oInvoice.Header("POSTED_CODE").Value = CByte(0)

            'NEW check for Net Value Discount field override
            'we do this here because it must be present before the line items are added
            If bUseCustomerDiscount And doc.SumNegativeLines > 0 Then
                'we are going to save the customer discount into the Net Value Discount field of the order in Sage
                If CDbl(m_version) >= 18 Then
                    ' With a foreign currency the discount total is multiplied by the exchange
                    ' rate, like carriage, but the percent is not, since it is a ratio.
                    ' SumNegativeLines 50 on NetPrice 500 at rate 1.2 gives 60 and 10 percent.
                    oInvoice.Header("NETVALUE_DISCOUNT").Value = CDbl(IIf(bCurrencyUsed, doc.SumNegativeLines * doc.ExchangeRate, doc.SumNegativeLines))
                    oInvoice.Header("NETVALUE_DISCOUNT_PERCENT").Value = CDbl((doc.SumNegativeLines / doc.NetPrice) * 100)
                Else
                    ' This throw lands in the Catch below, so the error goes through ErrorHandler
                    ' and the function returns False with nothing saved.
                    Throw New ApplicationException("Attempting to use the Net Value Discount field on a version of Sage which does not support use of this field." & vbCrLf & vbCrLf & _
                                                    "Please check the Configuration and try again.")
                End If
            End If

            'NEW check for any overrides in the defaults
            Dim sedType As Object
            If doc.NumOverridesSales > 0 Then
                ' The loop walks the whole override array, not just NumOverridesSales entries.
                ' That count only decides whether to look at all.
                For lRow = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    ' A field is set only when it has a name and either a value or its blank flag.
                    If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(lRow)) AndAlso _
                    (Not String.IsNullOrEmpty(doc.OverrideValuesSales(lRow)) Or doc.OverrideBlanksSales(lRow) = True) Then
                        ' Only the type codes handled below are written, and a field of any other
                        ' type is left untouched. Non-numeric text for a number or currency field
                        ' writes 0. An unparseable date leaves the field as it was. List text is
                        ' cut to the field's own Length.
                        sedType = oInvoice.Header(doc.OverrideFieldsSales(lRow)).Type
                        ' Specific formatting depending on the type of the UserDefinedField
                        If sedType = -6 Then
                            ' Checkbox
                            If OverrideIsSet(doc.OverrideValuesSales(lRow)) Then
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = 1
                            Else
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = 0
                            End If
                        ElseIf sedType = 4 OrElse sedType = 5 Then
                            ' Integer or autonumber
                            If IsNumeric(doc.OverrideValuesSales(lRow)) Then
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = CInt(doc.OverrideValuesSales(lRow))
                            Else
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = 0
                            End If
                        ElseIf sedType = 8 Then
                            'Currency
                            If IsNumeric(doc.OverrideValuesSales(lRow)) Then
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = CDbl(doc.OverrideValuesSales(lRow))
                            Else
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = 0
                            End If
                        ElseIf sedType = 9 Then
                            'Date
                            If IsDate(doc.OverrideValuesSales(lRow)) Then
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = CDate(doc.OverrideValuesSales(lRow))
                            End If
                        ElseIf sedType = 12 Then
                            'List
                            If String.IsNullOrEmpty(doc.OverrideValuesSales(lRow)) Then
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = vbNullString
                            Else
                                oInvoice.Header(doc.OverrideFieldsSales(lRow)).Value = Left(doc.OverrideValuesSales(lRow), oInvoice.Header(doc.OverrideFieldsSales(lRow)).Length)
                            End If
                        End If
                    End If
                Next
            End If

            'Cycle for each document line in turn
            For lRow = 0 To doc.NumLineItems - 1
                'Determine what type of element the line is first and then take
                'appropriate action
                Select Case doc.LineItems(lRow).LineType
                    Case hitLineType.ProductService, hitLineType.PercentCharge, hitLineType.PercentDiscount
                        'check for exclusion
                        lAddRow = True
                        ' Each check can only clear lAddRow, so a line is posted only when none of
                        ' the skip conditions hold, whatever their order.
                        If doc.LineItems(lRow).Exclude And bStopExcludeLines Then lAddRow = False
                        'Check for don't print option
                        If doc.LineItems(lRow).DontPrint And bStopDontPrintLines Then lAddRow = False
                        'Check for customer discount
                        If bUseCustomerDiscount And doc.LineItems(lRow).NetPrice < 0 Then lAddRow = False
                        'If it's a serial subitem and it's been rolled up then skip
                        If doc.LineItems(lRow).RolledUp = True Then lAddRow = False
                        'if it's a line type Only then don't actually put Product/Percent lines in at all
                        If doc.LineItems(lRow).SubItem And bHeaderLineTypesOnly Then lAddRow = False
                        'check for group headers
                        If doc.LineItems(lRow).LineType = hitLineType.GroupHeader And Not bHeaderLineTypesOnly Then lAddRow = False
                        If lAddRow = True Then
                            'And then we can add it
                            CreateServiceInvoiceItem(doc.LineItems(lRow), oInvoice, oItem, bChangeSign, bCurrencyUsed, doc.ExchangeRate)
                        End If
                    Case hitLineType.Comment
                        'Solely depends on whether bCommentLines is true or false
                        If bCommentLines Then
                            'check for exclusion
                            lAddRow = True
                            If doc.LineItems(lRow).Exclude And bStopExcludeLines Then lAddRow = False
                            'Check for don't print option
                            If doc.LineItems(lRow).DontPrint And bStopDontPrintLines Then lAddRow = False
                            If lAddRow = True Then
                                'And then we can add it
                                oItem = oInvoice.Items.Add
                                ' Comment lines become text-only items with stock code "M" and a
                                ' description of up to 120 characters. No price, quantity or
                                ' nominal code is set.
                                oItem.Fields.Item("STOCK_CODE").Value = "M"
                                oItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(lRow).ShortName, 120)
                            End If
                        End If
                    Case hitLineType.GroupHeader
                        If bHeaderLineTypesOnly Then
                            ' In this mode group headers go through CreateServiceInvoiceItem like
                            ' products and skip the exclude and don't-print checks used below.
                            CreateServiceInvoiceItem(doc.LineItems(lRow), oInvoice, oItem, bChangeSign, bCurrencyUsed, doc.ExchangeRate)
                        ElseIf bGroupHeaderLines Then
                            'check for exclusion
                            lAddRow = True
                            If doc.LineItems(lRow).Exclude And bStopExcludeLines Then lAddRow = False
                            'Check for don't print option
                            If doc.LineItems(lRow).DontPrint And bStopDontPrintLines Then lAddRow = False
                            If lAddRow = True Then
                                'And then we can add it
                                oItem = oInvoice.Items.Add
                                oItem.Fields.Item("STOCK_CODE").Value = "M"
                                oItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(lRow).ShortName, 120)
                            End If
                        End If
                    Case hitLineType.Header
                        'Solely depends on whether bHeaderLines is true or false
                        If bHeaderLines Then
                            'check for exclusion
                            lAddRow = True
                            If doc.LineItems(lRow).Exclude And bStopExcludeLines Then lAddRow = False
                            'Check for don't print option
                            If doc.LineItems(lRow).DontPrint And bStopDontPrintLines Then lAddRow = False
                            If lAddRow = True Then
                                'And then we can add it
                                oItem = oInvoice.Items.Add
                                oItem.Fields.Item("STOCK_CODE").Value = "M"
                                oItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(lRow).ShortName, 120)
                            End If
                        End If
                    Case hitLineType.ExtraProductInfo
                        'check for exclusion
                        lAddRow = True
                        If doc.LineItems(lRow).Exclude And bStopExcludeLines Then lAddRow = False
                        If lAddRow = True Then
                            'And then we can add it
                            oItem = oInvoice.Items.Add
                            oItem.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(lRow).Code, 30)
                            oItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(lRow).ShortName, 120)
                            ' Extra product info lines are posted with service flag 2, the
                            ' quantity, and SplitName as the item text.
                            oItem.Fields.Item("SERVICE_FLAG").Value = CByte(2)
                            oItem.Text = doc.LineItems(lRow).SplitName
                            oItem.Fields.Item("QTY_ORDER").Value = CDbl(doc.LineItems(lRow).Quantity)
                            ' The nominal code is written only when it is above zero. Otherwise it
                            ' is not set here.
                            If Val(doc.LineItems(lRow).SalesNominalCode) > 0 Then
                                oItem.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(lRow).SalesNominalCode
                            End If
                        End If
                End Select
            Next

            ' Save the Sales Invoice
            If CBool(oInvoice.Update) Then
                ' Saved OK
                UpdateOK = True
            End If

            'check iDocNo was passed over.
            'If so, this is partially a stock transfer process which must get an invoice no from Oasis to link into stock records
            If UpdateOK AndAlso iDocNo = -1 Then
                iDocNo = oInvoice.GetNextNumber
                ' GetNextNumber gives the number that will be issued next, so the invoice just
                ' saved is taken as one below it. A return of 1043 stores 1042 on the document.
                ' This runs only for a saved invoice whose iDocNo the caller left at -1, and the
                ' caller then gets back the next number, not the saved one.
                doc.SageSalesDocNo = iDocNo - 1
            End If

        Catch ex As Exception
            ' Every failure ends here, including the version check above. iDocNo is changed only
            ' if the failure came after the next number was read.
            ErrorHandler("Fatal Error creating Service Invoice in Sage", ex)
        End Try

        ' True only when Update reported success. An exception raised after that still leaves it
        ' True, and any earlier failure returns False.
        CreateServiceInvoice = UpdateOK
    End Function

End Class
