' Builds and saves one sales invoice in the workspace `m_ws` from a `Document`, using class state
' (`m_ledgerType`, `m_salesDocumentType`, `m_version`, `m_isInstant`) set up elsewhere in the
' class. An `InvoicePost` object is created and its header is filled from the document's contact,
' delivery address, carriage, global, currency and discount fields. Per-field overrides are then
' applied, and the line items are walked to add item lines. Product, discount and charge lines go
' through `CreateProductInvoiceItem`, while comment and header lines are written inline. `Update`
' saves the invoice; in auto-number mode the number is then read back into `iDocNo` and the
' document.
Imports hit.Shared

Partial Public Class hitSageFunction
    Inherits hitSageConnection

    ''' <summary>
    ''' Only `doc` (its `SageSalesDocNo`) and `iDocNo` are written back despite every parameter
    ''' being `ByRef`. An `iDocNo` above 0 forces that invoice number. -1 leaves numbering to the
    ''' system and reads the number back afterwards. Zero or another negative does neither. The
    ''' Boolean flags decide which line types are posted and whether `Exclude` or `DontPrint` lines
    ''' are dropped.
    ''' </summary>
    Public Function CreateProductInvoice(ByRef doc As Document, ByRef bChangeSign As Boolean, ByRef bStopExcludeLines As Boolean, ByRef bStopDontPrintLines As Boolean, ByRef bCommentLines As Boolean, ByRef bGroupHeaderLines As Boolean, ByRef bHeaderLines As Boolean, ByRef bUseCustomerDiscount As Boolean, ByRef bHeaderLineTypesOnly As Boolean, Optional ByRef iDocNo As Integer = -1) As Boolean
        Dim objInvoicePost As Object = Nothing
        Dim objLine As Object = Nothing
        Dim i As Integer
        Dim bPrintThisLine As Boolean = False
        Dim bDataChanged As Boolean = False
        Dim bMultiCurrency As Boolean = False

        CreateProductInvoice = False

        Try

            ' Every later step writes into this object, so it must exist before any header or item
            ' is set.
            objInvoicePost = m_ws.CreateObject("InvoicePost")

            objInvoicePost.Type = m_ledgerType

            If iDocNo > 0 Then
                objInvoicePost.Header("INVOICE_NUMBER").Value = iDocNo
            End If

            objInvoicePost.Header("ACCOUNT_REF").Value = doc.ContactAddress.CompanyAccount

            objInvoicePost.Header("INVOICE_TYPE_CODE").Value = m_salesDocumentType

            objInvoicePost.Header("INVOICE_DATE").Value = doc.DocumentDate
            objInvoicePost.Header("ORDER_NUMBER").Value = ""

            ' `QUOTE_STATUS` is only written when both conditions hold; `And` evaluates both
            ' sides, so `m_version` must convert to an integer even when `m_isInstant` is false.
            If CInt(m_version) >= 15 And m_isInstant Then
                objInvoicePost.Header("QUOTE_STATUS").Value = CByte(1)
            End If

            'Header fields
            objInvoicePost.Header("CONTACT_NAME").Value = Left(doc.ContactAddress.FullName, 30)
            objInvoicePost.Header("CUST_TEL_NUMBER").Value = Left(doc.ContactAddress.Phone, 30)

            objInvoicePost.Header("NOTES_1").Value = Left(doc.SalesNotes01, 60)
            objInvoicePost.Header("NOTES_2").Value = Left(doc.SalesNotes02, 60)
            objInvoicePost.Header("NOTES_3").Value = Left(doc.SalesNotes03, 60)

            objInvoicePost.Header("CUST_ORDER_NUMBER").Value = Left(doc.CustomerPO, 30)
            objInvoicePost.Header("TAKEN_BY").Value = Left(doc.SoldBy, 60)

            ' A currency index of 0 is treated as no foreign currency. Any other index sets
            ' `bMultiCurrency`, which makes the carriage and discount amounts below be multiplied
            ' by `ExchangeRate` and is also passed to each item line.
            If doc.SageCurrencyIndex <> 0 Then
                objInvoicePost.Header("CURRENCY").Value = doc.SageCurrencyIndex
                objInvoicePost.Header("CURRENCY_USED").Value = doc.SageCurrencyIndex
                objInvoicePost.Header("FOREIGN_RATE").Value = doc.ExchangeRate
                bMultiCurrency = True
            End If

            objInvoicePost.Header("CARR_TAX_CODE").Value = doc.CarriageTaxIDSales
            objInvoicePost.Header("CARR_NOM_CODE").Value = doc.CarriageNominalCodeSales
            objInvoicePost.Header("CARR_DEPT_NUMBER").Value = CInt(doc.CarriageDepartmentIDSales)
            ' Example: carriage 10 with exchange rate 1.2 on a foreign-currency document posts
            ' `CARR_NET` 12; with index 0 it posts 10.
            objInvoicePost.Header("CARR_NET").Value = CDbl(IIf(bMultiCurrency, doc.CarriageSales * doc.ExchangeRate, doc.CarriageSales))
            objInvoicePost.Header("CARR_TAX").Value = CDbl(IIf(bMultiCurrency, doc.CarriageTaxSales * doc.ExchangeRate, doc.CarriageTaxSales))

            ' A negative sales department means none was chosen, so the contact's default
            ' department is used. For example, -1 falls back to `DefaultDepartmentNumber`, while 3
            ' posts 3.
            objInvoicePost.Header("GLOBAL_DEPT_NUMBER").Value = CInt(IIf(doc.globalDepartmentSales < 0, doc.ContactAddress.DefaultDepartmentNumber, doc.globalDepartmentSales))
            objInvoicePost.header("GLOBAL_DETAILS").value = Left(doc.GlobalDetails, 60)
            objInvoicePost.Header("GLOBAL_NOM_CODE").Value = doc.GlobalNominalCodeSales
            objInvoicePost.Header("GLOBAL_TAX_CODE").Value = doc.GlobalTaxIDSales

            objInvoicePost.Header("SETTLEMENT_DUE_DAYS").Value = doc.TermsDaysSales

            objInvoicePost.Header("NAME").Value = Left(doc.ContactAddress.CompanyName, 60)

            If doc.ContactAddress.AddressFromSage = True Then
                objInvoicePost.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                objInvoicePost.Header("ADDRESS_2").Value = Left(doc.ContactAddress.Address2, 60)
                objInvoicePost.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address3, 60)
                objInvoicePost.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address4, 60)
                objInvoicePost.Header("ADDRESS_5").Value = Left(doc.ContactAddress.Address5, 60)
            Else
                objInvoicePost.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                objInvoicePost.Header("ADDRESS_2").Value = Left(ConcatValues(doc.ContactAddress.Address2, doc.ContactAddress.Address3, ", "), 60)
                objInvoicePost.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address4, 60)
                objInvoicePost.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address5, 60)
                objInvoicePost.Header("ADDRESS_5").Value = Left(ConcatValues(doc.ContactAddress.Postcode, doc.ContactAddress.Country, ", "), 60)
            End If

            objInvoicePost.Header("DELIVERY_NAME").Value = Left(doc.ContactDelAddress.CompanyName, 60)

            ' The delivery address follows the same two layouts as the invoice address above,
            ' driven by its own `AddressFromSage` flag.
            If doc.ContactDelAddress.AddressFromSage = True Then
                objInvoicePost.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                objInvoicePost.Header("DEL_ADDRESS_2").Value = Left(doc.ContactDelAddress.Address2, 60)
                objInvoicePost.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address3, 60)
                objInvoicePost.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address4, 60)
                objInvoicePost.Header("DEL_ADDRESS_5").Value = Left(doc.ContactDelAddress.Address5, 60)
            Else
                objInvoicePost.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                objInvoicePost.Header("DEL_ADDRESS_2").Value = Left(ConcatValues(doc.ContactDelAddress.Address2, doc.ContactDelAddress.Address3, ", "), 60)
                objInvoicePost.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address4, 60)
                objInvoicePost.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address5, 60)
                objInvoicePost.Header("DEL_ADDRESS_5").Value = Left(ConcatValues(doc.ContactDelAddress.Postcode, doc.ContactDelAddress.Country, ", "), 60)
            End If

            objInvoicePost.Header("PRINTED_CODE").Value = CByte(0)
            objInvoicePost.Header("POSTED_CODE").Value = CByte(0)

            ' With customer discount on, the total of the negative lines moves into the header
            ' net-value discount, and the item loop skips those lines so they are not counted
            ' twice. The percentage uses the unconverted amounts, e.g. 50 off a net of 500 gives
            ' 10. Below version 18 the exception is caught at the end of the method, and `False`
            ' is returned.
            If bUseCustomerDiscount And doc.SumNegativeLines > 0 Then
                If m_version >= 18 Then
                    objInvoicePost.Header("NETVALUE_DISCOUNT").Value = CDbl(IIf(bMultiCurrency, doc.SumNegativeLines * doc.ExchangeRate, doc.SumNegativeLines))
                    objInvoicePost.Header("NETVALUE_DISCOUNT_PERCENT").Value = CDbl(doc.SumNegativeLines / doc.NetPrice * CDbl(100))
                Else
                    Throw New ApplicationException("Attempting to use the Net Value Discount field on a version of Sage which does not support use of this field." & vbNewLine & vbNewLine & "Please check the Configuration and try again.")
                End If
            End If

            ' `OverrideFieldsSales`, `OverrideValuesSales` and `OverrideBlanksSales` are read as
            ' parallel arrays over the first array's bounds. An entry applies when it names a
            ' field and either has a value or is flagged to write blanks. The header field's own
            ' type code picks the conversion, and type codes not listed are left untouched.
            If doc.NumOverridesSales > 0 Then
                For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i)) AndAlso (Not String.IsNullOrEmpty(doc.OverrideValuesSales(i)) Or doc.OverrideBlanksSales(i) = True) Then
                        Select Case objInvoicePost.Header(doc.OverrideFieldsSales(i)).Type

                            Case Is = -6
                                ' An empty or non-boolean value writes 0, as non-numeric text does
                                ' for the number types.
                                If OverrideIsSet(doc.OverrideValuesSales(i)) Then
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = 1
                                Else
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = 0
                                End If

                            ' `CInt` rounds to the nearest even integer on halves, so "2.5" writes
                            ' 2 and "3.5" writes 4.
                            Case Is = 4, Is = 5
                                If IsNumeric(doc.OverrideValuesSales(i)) Then
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = CInt(doc.OverrideValuesSales(i))
                                Else
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = 0
                                End If

                            Case Is = 8
                                If IsNumeric(doc.OverrideValuesSales(i)) Then
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = CDbl(doc.OverrideValuesSales(i))
                                Else
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = 0
                                End If

                            Case Is = 9
                                ' An unparsable date, or a blank written because of the blank
                                ' flag, leaves the field as it was rather than writing a zero
                                ' value.
                                If IsDate(doc.OverrideValuesSales(i)) Then
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = CDate(doc.OverrideValuesSales(i))
                                End If

                            Case Is = 12
                                If String.IsNullOrEmpty(doc.OverrideValuesSales(i)) Then
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = ""
                                Else
                                    ' Text is cut to the field's own reported `Length`, so an
                                    ' override can never overflow the header column.
                                    objInvoicePost.Header(doc.OverrideFieldsSales(i)).Value = Left(doc.OverrideValuesSales(i), CInt(objInvoicePost.Header(doc.OverrideFieldsSales(i)).Length))
                                End If

                        End Select
                    End If
                Next i
            End If

            'loop round and add details
            For i = 0 To doc.NumLineItems - 1
                ' `bPrintThisLine` is reset to `True` at the start of each branch, so one line's
                ' outcome never carries over to the next.
                Select Case doc.LineItems(i).LineType
                    Case hitLineType.ProductService, hitLineType.PercentDiscount, hitLineType.PercentCharge
                        bPrintThisLine = True
                        If doc.LineItems(i).Exclude And bStopExcludeLines Then bPrintThisLine = False
                        If doc.LineItems(i).DontPrint And bStopDontPrintLines Then bPrintThisLine = False
                        ' Negative lines were already summed into the header discount when
                        ' customer discount is on, so posting them again would double the
                        ' reduction.
                        If bUseCustomerDiscount And doc.LineItems(i).NetPrice < 0 Then bPrintThisLine = False
                        If doc.LineItems(i).RolledUp Then bPrintThisLine = False
                        ' In header-line-types-only mode, sub-items are dropped because their
                        ' group header is posted as the item instead.
                        If doc.LineItems(i).SubItem And bHeaderLineTypesOnly Then bPrintThisLine = False
                        If doc.LineItems(i).LineType = hitLineType.GroupHeader And bHeaderLineTypesOnly = False Then bPrintThisLine = False
                        If bPrintThisLine Then CreateProductInvoiceItem(doc.LineItems(i), objInvoicePost, objLine, bChangeSign, bMultiCurrency, doc.ExchangeRate)
                    Case hitLineType.Comment
                        ' Comment lines are posted only when `bCommentLines` is set. Each becomes
                        ' a line with stock code "M" and a description of up to 120 characters,
                        ' with no quantity or price.
                        If Not bCommentLines Then Continue For
                        bPrintThisLine = True
                        If doc.LineItems(i).Exclude And bStopExcludeLines Then bPrintThisLine = False
                        If doc.LineItems(i).DontPrint And bStopDontPrintLines Then bPrintThisLine = False
                        If bPrintThisLine Then
                            'Add blank comment line
                            objLine = objInvoicePost.Items.Add
                            objLine.Fields.Item("STOCK_CODE").Value = "M"
                            objLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                        End If
                    Case hitLineType.GroupHeader
                        ' In header-line-types-only mode, group headers skip the
                        ' `bGroupHeaderLines`, `Exclude` and `DontPrint` checks and are posted as
                        ' full items.
                        If bHeaderLineTypesOnly Then
                            CreateProductInvoiceItem(doc.LineItems(i), objInvoicePost, objLine, bChangeSign, bMultiCurrency, doc.ExchangeRate)
                            Continue For
                        End If
                        If Not bGroupHeaderLines Then Continue For
                        bPrintThisLine = True
                        If doc.LineItems(i).Exclude And bStopExcludeLines Then bPrintThisLine = False
                        If doc.LineItems(i).DontPrint And bStopDontPrintLines Then bPrintThisLine = False
                        If bPrintThisLine Then
                            'Add blank group header line
                            objLine = objInvoicePost.Items.Add
                            objLine.Fields.Item("STOCK_CODE").Value = "M"
                            objLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                        End If
                    Case hitLineType.Header
                        If Not bHeaderLines Then Continue For
                        bPrintThisLine = True
                        If doc.LineItems(i).Exclude And bStopExcludeLines Then bPrintThisLine = False
                        If doc.LineItems(i).DontPrint And bStopDontPrintLines Then bPrintThisLine = False
                        If bPrintThisLine Then
                            'Add blank header line
                            objLine = objInvoicePost.Items.Add
                            objLine.Fields.Item("STOCK_CODE").Value = "M"
                            objLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                        End If
                    ' Extra-info lines are always considered. Only the `Exclude` check applies to
                    ' them, and `DontPrint` has no effect.
                    Case hitLineType.ExtraProductInfo
                        bPrintThisLine = True
                        If doc.LineItems(i).Exclude And bStopExcludeLines Then bPrintThisLine = False
                        If bPrintThisLine Then
                            objLine = objInvoicePost.Items.Add
                            objLine.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(i).Code, 30)
                            objLine.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                            objLine.Fields.Item("SERVICE_FLAG").Value = CByte(2)
                            ' The full name goes into the line's text, while the description keeps
                            ' only the first 120 characters of `ShortName`.
                            objLine.Text = doc.LineItems(i).SplitName
                            objLine.Fields.Item("QTY_ORDER").Value = CDbl(doc.LineItems(i).Quantity)
                            ' The nominal code is set only when it parses as a number above zero;
                            ' otherwise, blank or non-numeric, the line keeps its default.
                            If Val(doc.LineItems(i).SalesNominalCode) > 0 Then objLine.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(i).SalesNominalCode
                        End If
                End Select
            Next i

            ' A false result from `Update` leaves `bDataChanged` false, so no number is read back
            ' and the method returns `False`.
            If objInvoicePost.Update Then bDataChanged = True

            ' Only in auto-number mode, and only once Update succeeded. The saved invoice is
            ' taken as one below the next number, e.g. GetNextNumber 1043 records SageSalesDocNo
            ' 1042, while iDocNo comes back as 1043.
            If bDataChanged AndAlso iDocNo = -1 Then
                iDocNo = objInvoicePost.GetNextNumber
                doc.SageSalesDocNo = iDocNo - 1
            End If

        Catch ex As Exception
            ' Any exception, including the version check above, is reported through `ErrorHandler`
            ' instead of being rethrown to the caller.
            Call ErrorHandler("Fatal Error creating Product Invoice in Sage", ex)
        End Try

        ' The result reflects only whether `Update` succeeded. If `Update` succeeded but
        ' `GetNextNumber` then threw, the method still returns `True`, and `iDocNo` stays at -1.
        Return bDataChanged

    End Function

End Class
