' Posts a credit note built from a Document into Sage through an "InvoicePost" object created from
' m_ws. The header is filled first from the document's account, notes, currency, carriage and
' addresses. Per-field sales overrides are then written over it, each converted according to the
' Sage field's reported type. Each line item is filtered by its line type and the caller's flags:
' priced lines go through CreateProductCreditItem, while comment and header text are added
' directly as "M" lines. Update commits the post, and when no number was requested the document
' number is read back onto the document.
Partial Public Class hitSageFunction
    Inherits hitSageConnection

    Public Function CreateProductCredit(ByRef doc As Document, ByRef bChangeSign As Boolean, ByRef bStopExcludeLines As Boolean, ByRef bStopDontPrintLines As Boolean, ByRef bCommentLines As Boolean, ByRef bGroupHeaderLines As Boolean, ByRef bHeaderLines As Boolean, ByRef bUseCustomerDiscount As Boolean, ByRef bHeaderLineTypesOnly As Boolean, Optional ByRef iDocNo As Integer = -1) As Boolean
        Dim oSage As Object = Nothing
        Dim oLine As Object = Nothing
        Dim i As Integer
        Dim bIncludeLine As Boolean = False
        Dim bUseForiegnCurrency As Boolean = False
        ' The result stays False unless Update succeeds; the Catch below leaves it as it was at
        ' the point of failure.
        CreateProductCredit = False

        Try

            ' The post object's ledger type comes from the shared m_ledgerType, so the same
            ' builder serves whichever ledger the connection was set up for.
            oSage = m_ws.CreateObject("InvoicePost")
            oSage.Type = m_ledgerType

            'allocate a specific cn?

            If iDocNo > 0 Then
                ' Only a positive iDocNo forces the number. The default of -1 leaves numbering to
                ' Sage and enables the read-back after Update. Zero or other negatives do neither.
                oSage.Header("INVOICE_NUMBER").Value = iDocNo
            End If

            oSage.Header("ACCOUNT_REF").Value = doc.ContactAddress.CompanyAccount
            oSage.Header("INVOICE_TYPE_CODE").Value = m_salesDocumentType
            oSage.Header("INVOICE_DATE").Value = doc.DocumentDate

            ' The order number is blanked rather than carried from the document.
            oSage.Header("ORDER_NUMBER").Value = ""

            ' Each text field is cut with Left to a fixed width, 30 or 60 characters here. Longer
            ' values lose their tail instead of being rejected.
            oSage.Header("CONTACT_NAME").Value = Left(doc.ContactAddress.FullName, 30)
            oSage.Header("CUST_TEL_NUMBER").Value = Left(doc.ContactAddress.Phone, 30)

            oSage.Header("NOTES_1").Value = Left(doc.SalesNotes01, 60)
            oSage.Header("NOTES_2").Value = Left(doc.SalesNotes02, 60)
            oSage.Header("NOTES_3").Value = Left(doc.SalesNotes03, 60)

            oSage.Header("CUST_ORDER_NUMBER").Value = Left(doc.CustomerPO, 30)

            oSage.Header("TAKEN_BY").Value = Left(doc.SoldBy, 60)

            ' A currency index of 0 leaves the header in the base currency. Any other index sets
            ' currency and rate, and turns on the flag that scales carriage and priced lines by
            ' ExchangeRate.
            If Not doc.SageCurrencyIndex = 0 Then

                oSage.Header("CURRENCY").Value = doc.SageCurrencyIndex
                oSage.Header("CURRENCY_USED").Value = doc.SageCurrencyIndex
                oSage.Header("FOREIGN_RATE").Value = doc.ExchangeRate
                bUseForiegnCurrency = True


            End If

            oSage.Header("CARR_TAX_CODE").Value = doc.CarriageTaxIDSales
            oSage.Header("CARR_NOM_CODE").Value = doc.CarriageNominalCodeSales
            oSage.Header("CARR_DEPT_NUMBER").Value = CInt(doc.CarriageDepartmentIDSales)

            ' IIf evaluates both arms, and only the flag picks one. With carriage 10 and rate 1.2
            ' in foreign mode, 12 is written; otherwise 10.
            oSage.Header("CARR_NET").Value = CDbl(IIf(bUseForiegnCurrency, doc.CarriageSales * doc.ExchangeRate, doc.CarriageSales))
            oSage.Header("CARR_TAX").Value = CDbl(IIf(bUseForiegnCurrency, doc.CarriageTaxSales * doc.ExchangeRate, doc.CarriageTaxSales))

            ' A negative sales department falls back to the contact's default. For example, -1
            ' becomes DefaultDepartmentNumber, while 0 is kept as 0.
            oSage.Header("GLOBAL_DEPT_NUMBER").Value = CInt(IIf(doc.globalDepartmentSales < 0, doc.ContactAddress.DefaultDepartmentNumber, doc.globalDepartmentSales))
            oSage.Header("GLOBAL_NOM_CODE").Value = doc.GlobalNominalCodeSales
            oSage.Header("GLOBAL_TAX_CODE").Value = doc.GlobalTaxIDSales

            oSage.Header("SETTLEMENT_DUE_DAYS").Value = doc.TermsDaysSales

            oSage.Header("NAME").Value = Left(doc.ContactAddress.CompanyName, 60)

            ' Sage-sourced addresses map one-to-one. Other addresses are packed into five lines by
            ' pairing Address2 with Address3 and Postcode with Country through ConcatValues.
            If doc.ContactAddress.AddressFromSage Then
                oSage.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                oSage.Header("ADDRESS_2").Value = Left(doc.ContactAddress.Address2, 60)
                oSage.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address3, 60)
                oSage.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address4, 60)
                oSage.Header("ADDRESS_5").Value = Left(doc.ContactAddress.Address5, 60)
            Else
                oSage.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                oSage.Header("ADDRESS_2").Value = Left(ConcatValues(doc.ContactAddress.Address2, doc.ContactAddress.Address3, ", "), 60)
                oSage.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address4, 60)
                oSage.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address5, 60)
                oSage.Header("ADDRESS_5").Value = Left(ConcatValues(doc.ContactAddress.Postcode, doc.ContactAddress.Country, ", "), 60)
            End If

            ' The delivery address follows the same two mappings as the invoice address above.
            oSage.Header("DELIVERY_NAME").Value = Left(doc.ContactDelAddress.CompanyName, 60)

            If doc.ContactDelAddress.AddressFromSage Then
                oSage.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                oSage.Header("DEL_ADDRESS_2").Value = Left(doc.ContactDelAddress.Address2, 60)
                oSage.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address3, 60)
                oSage.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address4, 60)
                oSage.Header("DEL_ADDRESS_5").Value = Left(doc.ContactDelAddress.Address5, 60)
            Else
                oSage.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                oSage.Header("DEL_ADDRESS_2").Value = Left(ConcatValues(doc.ContactDelAddress.Address2, doc.ContactDelAddress.Address3, ", "), 60)
                oSage.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address4, 60)
                oSage.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address5, 60)
                oSage.Header("DEL_ADDRESS_5").Value = Left(ConcatValues(doc.ContactDelAddress.Postcode, doc.ContactDelAddress.Country, ", "), 60)
            End If

            oSage.Header("PRINTED_CODE").Value = CByte(0)
            oSage.Header("POSTED_CODE").Value = CByte(0)

            ' The type is held as Object, so the comparisons below are late-bound against whatever
            ' the header field reports.
            Dim iFieldType As Object

            ' Overrides run after every standard header field, so a matching override replaces the
            ' value set above.
            If doc.NumOverridesSales > 0 Then
                For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    ' An entry is applied only when it names a field and either carries a value or
                    ' is flagged to write blanks. Entries that fail this test are skipped.
                    If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i)) AndAlso (Not String.IsNullOrEmpty(doc.OverrideValuesSales(i)) Or doc.OverrideBlanksSales(i)) Then
                        iFieldType = oSage.Header(doc.OverrideFieldsSales(i)).Type
                        If iFieldType = -6 Then
                            ' An empty or non-boolean value writes 0, as non-numeric text does
                            ' for the number types.
                            If OverrideIsSet(doc.OverrideValuesSales(i)) Then
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = 1
                            Else
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = 0
                            End If
                        ElseIf iFieldType = 4 OrElse iFieldType = 5 Then
                            ' IsNumeric guards CInt; text such as "abc" writes 0 instead of
                            ' throwing. CInt rounds, so "2.5" becomes 2.
                            If IsNumeric(doc.OverrideValuesSales(i)) Then
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = CInt(doc.OverrideValuesSales(i))
                            Else
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = 0
                            End If
                        ElseIf iFieldType = 8 Then
                            If IsNumeric(doc.OverrideValuesSales(i)) Then
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = CDbl(doc.OverrideValuesSales(i))
                            Else
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = 0
                            End If
                        ElseIf iFieldType = 9 Then
                            ' Unlike the number cases, a value that is not a date leaves the field
                            ' untouched rather than writing a default.
                            If IsDate(doc.OverrideValuesSales(i)) Then
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = CDate(doc.OverrideValuesSales(i))
                            End If
                        ElseIf iFieldType = 12 Then
                            If String.IsNullOrEmpty(doc.OverrideValuesSales(i)) Then
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = ""
                            Else
                                ' The text is cut to the field's own Length, so a 40-character
                                ' value in a 30-long field keeps its first 30 characters.
                                oSage.Header(doc.OverrideFieldsSales(i)).Value = Left(doc.OverrideValuesSales(i), CInt(oSage.Header(doc.OverrideFieldsSales(i)).Length))
                            End If
                        End If
                    End If
                Next
            End If

            ' Lines are posted in document order, and each Items.Add appends after the previous
            ' one.
            For i = 0 To (doc.NumLineItems - 1)

                Select Case doc.LineItems(i).LineType

                    ' Every priced line starts included. A later check drops it when it is
                    ' excluded, hidden from print, rolled up, or a sub-item while header-only mode
                    ' is on, with the first two tests depending on their caller flags.
                    Case hitLineType.ProductService, hitLineType.PercentDiscount, hitLineType.PercentCharge

                        bIncludeLine = True

                        If doc.LineItems(i).Exclude And bStopExcludeLines Then
                            bIncludeLine = False
                        End If

                        If doc.LineItems(i).DontPrint And bStopDontPrintLines Then
                            bIncludeLine = False
                        End If

                        ' Rolled-up lines are always dropped, whatever the caller's flags.
                        If doc.LineItems(i).RolledUp Then
                            bIncludeLine = False
                        End If

                        If doc.LineItems(i).SubItem And bHeaderLineTypesOnly Then
                            bIncludeLine = False
                        End If

                        If doc.LineItems(i).LineType = hitLineType.GroupHeader And Not bHeaderLineTypesOnly Then
                            bIncludeLine = False
                        End If

                        If bIncludeLine Then

                            ' Sign change and currency scaling are left to
                            ' CreateProductCreditItem, which receives the flags and the document
                            ' rate.
                            CreateProductCreditItem(doc.LineItems(i), oSage, oLine, bChangeSign, bUseForiegnCurrency, doc.ExchangeRate)

                        End If

                    ' Comment lines appear only when bCommentLines is on. They become "M" lines
                    ' with no stock code and a description cut to 120 characters.
                    Case hitLineType.Comment

                        If bCommentLines Then

                            bIncludeLine = True

                            If doc.LineItems(i).Exclude And bStopExcludeLines Then
                                bIncludeLine = False
                            End If

                            If doc.LineItems(i).DontPrint And bStopDontPrintLines Then
                                bIncludeLine = False
                            End If

                            If bIncludeLine Then

                                oLine = oSage.Items.Add
                                oLine.Fields.Item("STOCK_CODE").Value = "M"
                                oLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)

                            End If

                        End If

                    Case hitLineType.GroupHeader

                        ' In header-only mode a group header is posted as a priced item, and the
                        ' Exclude and DontPrint checks are skipped. Otherwise it can only appear
                        ' as an "M" text line.
                        If bHeaderLineTypesOnly Then

                            CreateProductCreditItem(doc.LineItems(i), oSage, oLine, bChangeSign, bUseForiegnCurrency, doc.ExchangeRate)

                        Else

                            If bGroupHeaderLines Then

                                bIncludeLine = True

                                If doc.LineItems(i).Exclude And bStopExcludeLines Then
                                    bIncludeLine = False
                                End If

                                If doc.LineItems(i).DontPrint And bStopDontPrintLines Then
                                    bIncludeLine = False
                                End If

                                If bIncludeLine Then

                                    oLine = oSage.Items.Add
                                    oLine.Fields.Item("STOCK_CODE").Value = "M"
                                    oLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)

                                End If

                            End If

                        End If

                    ' Header lines need bHeaderLines and then pass the same Exclude and DontPrint
                    ' checks as comments.
                    Case hitLineType.Header

                        If bHeaderLines Then

                            bIncludeLine = True

                            If doc.LineItems(i).Exclude And bStopExcludeLines Then
                                bIncludeLine = False
                            End If

                            If doc.LineItems(i).DontPrint And bStopDontPrintLines Then
                                bIncludeLine = False
                            End If

                            If bIncludeLine Then

                                oLine = oSage.Items.Add
                                oLine.Fields.Item("STOCK_CODE").Value = "M"
                                oLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)

                            End If

                        End If

                    ' Extra product info is filtered on Exclude only, so DontPrint lines are still
                    ' posted.
                    Case hitLineType.ExtraProductInfo

                        bIncludeLine = True

                        If doc.LineItems(i).Exclude And bStopExcludeLines Then
                            bIncludeLine = False
                        End If

                        If bIncludeLine Then

                            oLine = oSage.Items.Add
                            oLine.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(i).Code, 30)
                            oLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                            ' Besides code and description, these lines carry quantity and the
                            ' item's split text.
                            oLine.Fields.Item("SERVICE_FLAG").Value = CByte(2)
                            oLine.Text = doc.LineItems(i).SplitName
                            oLine.Fields.Item("QTY_ORDER").Value = doc.LineItems(i).Quantity

                            ' Val of a blank or non-numeric code is 0, so "4000" is written while
                            ' "" or "abc" leaves the line's nominal code as Sage sets it.
                            If Val(doc.LineItems(i).SalesNominalCode) > 0 Then oLine.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(i).SalesNominalCode

                        End If

                End Select

            Next

            ' A failed update leaves the result False, and the next-number step below is skipped.
            If oSage.Update Then CreateProductCredit = True

            ' With iDocNo = -1 the number is read back into the ByRef iDocNo. The document gets
            ' one less than the returned value, so a return of 1045 stores 1044.
            If CreateProductCredit AndAlso iDocNo = -1 Then
                iDocNo = oSage.GetNextNumber
                doc.SageSalesDocNo = iDocNo - 1
            End If

        Catch ex As Exception
            ' An exception after a successful Update, such as in GetNextNumber, still returns True
            ' but leaves the document number unset.
            ErrorHandler("Fatal Error creating Product Credit in Sage.", ex)
        End Try

    End Function


End Class
