' Builds a Sage sales order from a Document through the late-bound SOPPost object created by m_ws,
' or hands the whole job to CreateProductInvoice when m_isInstant is set. The header is filled
' first: addresses, notes, references, currency and carriage, global defaults and an optional net
' value discount, followed by the per-field overrides, which come last so they replace any fixed
' value set before them. Line items are then added in document order, and each line type chooses
' between CreateProductSalesOrderItem and a plain description line according to the caller's
' flags. Update saves the order, and when the caller gave no number the saved number is derived
' from GetNextNumber and written back to the document and to iDocNo.
Imports hit.Shared

Partial Public Class hitSageFunction
	Inherits TalsaTo.hitSageConnection

#Region "Sage API"

    ''' <summary>
    ''' Returns True only when Update succeeds. Besides the return value, doc.SageSalesDocNo and
    ''' iDocNo can be changed by the numbering step at the end. The flags decide which lines are
    ''' kept and how line amounts are signed and discounted.
    ''' </summary>
    Public Function CreateProductSalesOrder(ByRef doc As Document, _
                                            ByRef bChangeSign As Boolean, _
                                            ByRef bStopExcludeLines As Boolean, _
                                            ByRef bStopDontPrintLines As Boolean, _
                                            ByRef bCommentLines As Boolean, _
                                            ByRef bGroupHeaderLines As Boolean, _
                                            ByRef bHeaderLines As Boolean, _
                                            ByRef bUseCustomerDiscount As Boolean, _
                                            ByRef bHeaderLineTypesOnly As Boolean, _
                                            Optional ByRef iDocNo As Integer = -1) As Boolean
        ' In Instant mode, none of the code below runs, and the result is whatever
        ' CreateProductInvoice returns for the same arguments.
        If m_isInstant Then
            'Use the Instant version
            Return CreateProductInvoice(doc, _
                                        bChangeSign, _
                                        bStopExcludeLines, _
                                        bStopDontPrintLines, _
                                        bCommentLines, _
                                        bGroupHeaderLines, _
                                        bHeaderLines, _
                                        bUseCustomerDiscount, _
                                        bHeaderLineTypesOnly, _
                                        iDocNo)
        End If

        ' Declared as Object so that Header, Items, Update and GetNextNumber are resolved late, at
        ' run time, against the SOPPost component.
        Dim objSalesOrder As Object = Nothing
        Dim lineItem As Object = Nothing
        ' Reset to True at the start of every Case branch that uses it, then cleared by whichever
        ' filters apply to that line.
        Dim bAddItem As Boolean
        Dim iICount As Integer
        ' Stays False for documents in the base currency, so carriage, discount and item amounts
        ' are passed on unconverted.
        Dim bExchangeRateUsed As Boolean = False

        ' Set before the Try so that every path that does not reach a successful Update, including
        ' the Catch below, returns False.
        CreateProductSalesOrder = False

        Try
            'create this SalesOrder using the SOPPost component, not the new SOPOrder one...
            objSalesOrder = m_ws.CreateObject("SOPPost")

            'Set up the header part of the SalesOrder
            objSalesOrder.Header("ORDER_TYPE").Value = m_salesDocumentType
            ' Only a positive number is written. If the caller passes 0 or a negative value other
            ' than -1, Sage picks the number and the read-back at the end is skipped, so
            ' doc.SageSalesDocNo is left as it was.
            If iDocNo > 0 Then
                objSalesOrder.Header("ORDER_NUMBER").Value = iDocNo
            End If
            'set the order date
            objSalesOrder.Header("ORDER_DATE").Value = doc.DocumentDate

            'Set the accountRef
            objSalesOrder.Header("ACCOUNT_REF").Value = doc.ContactAddress.CompanyAccount

            ' On version 13 and later the QUOTE_STATUS field is written, and is always set to 0
            ' here.
            If CInt(m_version) >= 13 Then
                'If the ledgerType is 0 then we do quote. If it is 1 then we do sales order.
                objSalesOrder.Header("QUOTE_STATUS").Value = CType(0, Byte)
            End If

            'Set the Address - billing (use the ID address fields as invoice may not be to the customer account ID
            objSalesOrder.Header("NAME").Value = Left(doc.ContactAddress.CompanyName, 60)
            If doc.ContactAddress.AddressFromSage Then
                objSalesOrder.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                objSalesOrder.Header("ADDRESS_2").Value = Left(doc.ContactAddress.Address2, 60)
                objSalesOrder.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address3, 60)
                objSalesOrder.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address4, 60)
                objSalesOrder.Header("ADDRESS_5").Value = Left(doc.ContactAddress.Address5, 60)
            Else
                'concatenate
                objSalesOrder.Header("ADDRESS_1").Value = Left(doc.ContactAddress.Address1, 60)
                objSalesOrder.Header("ADDRESS_2").Value = Left(ConcatValues(doc.ContactAddress.Address2, doc.ContactAddress.Address3, ", "), 60)
                objSalesOrder.Header("ADDRESS_3").Value = Left(doc.ContactAddress.Address4, 60)
                objSalesOrder.Header("ADDRESS_4").Value = Left(doc.ContactAddress.Address5, 60)
                objSalesOrder.Header("ADDRESS_5").Value = Left(ConcatValues(doc.ContactAddress.Postcode, doc.ContactAddress.Country, ", "), 60)
            End If

            'and Delivery
            objSalesOrder.Header("DELIVERY_NAME").Value = Left(doc.ContactDelAddress.CompanyName, 60)
            ' The delivery address follows the same packing rule as the billing address above.
            If doc.ContactDelAddress.AddressFromSage Then
                objSalesOrder.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                objSalesOrder.Header("DEL_ADDRESS_2").Value = Left(doc.ContactDelAddress.Address2, 60)
                objSalesOrder.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address3, 60)
                objSalesOrder.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address4, 60)
                objSalesOrder.Header("DEL_ADDRESS_5").Value = Left(doc.ContactDelAddress.Address5, 60)
            Else
                'concatenate
                objSalesOrder.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                objSalesOrder.Header("DEL_ADDRESS_2").Value = Left(ConcatValues(doc.ContactDelAddress.Address2, doc.ContactDelAddress.Address3, ", "), 60)
                objSalesOrder.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address4, 60)
                objSalesOrder.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address5, 60)
                objSalesOrder.Header("DEL_ADDRESS_5").Value = Left(ConcatValues(doc.ContactDelAddress.Postcode, doc.ContactDelAddress.Country, ", "), 60)
            End If

            'Set Notes
            objSalesOrder.Header("NOTES_1").Value = Left(doc.SalesNotes01, 60)
            objSalesOrder.Header("NOTES_2").Value = Left(doc.SalesNotes02, 60)
            objSalesOrder.Header("NOTES_3").Value = Left(doc.SalesNotes03, 60)

            'user reference
            objSalesOrder.Header("PAYMENT_REF").Value = Left(doc.SalesDocRef, 8)
            'customer reference
            objSalesOrder.Header("CUST_ORDER_NUMBER").Value = Left(doc.CustomerPO, 30)
            ' Phone and contact name both come from the billing contact, not the delivery one, and
            ' each is cut to 30 characters.
            objSalesOrder.Header("CUST_TEL_NUMBER").Value = Left(doc.ContactAddress.Phone, 30)
            objSalesOrder.Header("CONTACT_NAME").Value = Left(doc.ContactAddress.FullName, 30)
            'other stuff
            objSalesOrder.Header("TAKEN_BY").Value = Left(doc.SoldBy, 60)

            'The above stuff should now match the transaction when copied to a sales so set dependent values now
            If doc.SageCurrencyIndex <> 0 Then
                ' A non-zero SageCurrencyIndex marks a foreign-currency document. Both currency
                ' fields get the index, and the exchange rate is stored with the order.
                objSalesOrder.Header("CURRENCY").Value = doc.SageCurrencyIndex
                objSalesOrder.Header("CURRENCY_USED").Value = doc.SageCurrencyIndex
                objSalesOrder.Header("FOREIGN_RATE").Value = doc.ExchangeRate

                bExchangeRateUsed = True
            End If

            objSalesOrder.Header("CARR_TAX_CODE").Value = doc.CarriageTaxIDSales
            objSalesOrder.Header("CARR_NOM_CODE").Value = doc.CarriageNominalCodeSales
            objSalesOrder.Header("CARR_DEPT_NUMBER").Value = CInt(doc.CarriageDepartmentIDSales)
            ' Carriage is multiplied by the exchange rate only for foreign-currency documents. For
            ' example, CarriageSales 10 with ExchangeRate 1.2 is written as 12; in the base
            ' currency it stays 10. Carriage tax on the next line is converted the same way.
            objSalesOrder.Header("CARR_NET").Value = CDbl(IIf(bExchangeRateUsed, doc.CarriageSales * doc.ExchangeRate, doc.CarriageSales))
            objSalesOrder.Header("CARR_TAX").Value = CDbl(IIf(bExchangeRateUsed, doc.CarriageTaxSales * doc.ExchangeRate, doc.CarriageTaxSales))

            ' A negative global department falls back to the contact's default department. For
            ' example, -1 gives DefaultDepartmentNumber, while 0 or above is used as given.
            objSalesOrder.Header("GLOBAL_DEPT_NUMBER").Value = CInt(IIf(doc.globalDepartmentSales < 0, doc.ContactAddress.DefaultDepartmentNumber, doc.globalDepartmentSales))
            objSalesOrder.header("GLOBAL_DETAILS").value = Left(doc.GlobalDetails, 60)
            objSalesOrder.Header("GLOBAL_NOM_CODE").Value = doc.GlobalNominalCodeSales
            objSalesOrder.Header("GLOBAL_TAX_CODE").Value = doc.GlobalTaxIDSales
            objSalesOrder.Header("SETTLEMENT_DUE_DAYS").Value = doc.TermsDaysSales

            objSalesOrder.Header("PRINTED_CODE").Value = CType(0, Byte) 'don't print at the moment...


            ' Works together with the line loop below: when bUseCustomerDiscount is set, lines
            ' with a negative NetPrice are not added as items, and their total is carried here as
            ' a header discount instead. Nothing is written when SumNegativeLines is 0 or less.
            If bUseCustomerDiscount And doc.SumNegativeLines > 0 Then
                If m_version >= 18 Then
                    'Set the new V18 Net Value Discount field
                    objSalesOrder.Header("NETVALUE_DISCOUNT").Value = CDbl(IIf(bExchangeRateUsed, doc.SumNegativeLines * doc.ExchangeRate, doc.SumNegativeLines))
                    ' The percentage is computed from the unconverted document values, so it is
                    ' the same in any currency. For example, SumNegativeLines 50 against NetPrice
                    ' 500 gives 10.
                    objSalesOrder.Header("NETVALUE_DISCOUNT_PERCENT").Value = CDbl((doc.SumNegativeLines / doc.NetPrice) * 100)
                Else
                    ' Before version 18 the field does not exist. The exception is caught by the
                    ' Catch below, so Update is never called and no order is saved.
                    Throw New ApplicationException("Attempting to use the Net Value Discount field on a version of Sage which does not support use of this field." & ControlChars.CrLf & ControlChars.CrLf & _
                            "Please check the Configuration and try again.")
                End If
            End If

            ' NumOverridesSales only decides whether the loop runs at all. The loop itself walks
            ' the full bounds of OverrideFieldsSales and uses the same index into
            ' OverrideValuesSales and OverrideBlanksSales.
            If doc.NumOverridesSales > 0 Then
                For iICount = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    ' An entry is applied only when it names a field and either has a value or is
                    ' flagged to write blanks. For example, an empty value with
                    ' OverrideBlanksSales True still writes "" to a text field or 0 to a numeric
                    ' one.
                    If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(iICount)) AndAlso _
                        (Not String.IsNullOrEmpty(doc.OverrideValuesSales(iICount)) Or _
                        doc.OverrideBlanksSales(iICount)) Then

                        ' Running after all fixed header assignments means an override of a field
                        ' such as NOTES_1 or TAKEN_BY replaces the value set above.
                        Dim iFieldType As Object = objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Type
                        ' The value is converted by the header field's Type code: -6 is written as
                        ' 1 or 0, 4 and 5 as Integer, 8 as Double, 9 as Date and 12 as text cut to
                        ' the field's Length. Any other type code is skipped. Non-numeric text
                        ' gives 0 and an unreadable date leaves the field unchanged.
                        If iFieldType = -6 Then
                            'boolean
                            If OverrideIsSet(doc.OverrideValuesSales(iICount)) Then
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = 1
                            Else
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = 0
                            End If
                        ElseIf iFieldType = 4 OrElse iFieldType = 5 Then
                            'integer
                            If IsNumeric(doc.OverrideValuesSales(iICount)) Then
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = CInt(doc.OverrideValuesSales(iICount))
                            Else
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = 0
                            End If
                        ElseIf iFieldType = 8 Then
                            'single
                            If IsNumeric(doc.OverrideValuesSales(iICount)) Then
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = CDbl(doc.OverrideValuesSales(iICount))
                            Else
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = 0
                            End If
                        ElseIf iFieldType = 9 Then
                            'date
                            If IsDate(doc.OverrideValuesSales(iICount)) Then
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = CDate(doc.OverrideValuesSales(iICount))
                            End If
                        ElseIf iFieldType = 12 Then
                            'string
                            If String.IsNullOrEmpty(doc.OverrideValuesSales(iICount)) Then
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = ""
                            Else
                                objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Value() = Left(doc.OverrideValuesSales(iICount), objSalesOrder.Header(doc.OverrideFieldsSales(iICount)).Length)
                            End If
                        End If
                    End If
                Next
            End If

            'Add in all the lineItems
            For iICount = 0 To doc.NumLineItems - 1
                ' Line types not listed in this Select are skipped entirely.
                Select Case doc.LineItems(iICount).LineType
                    Case hitLineType.ProductService, hitLineType.PercentDiscount, hitLineType.PercentCharge
                        bAddItem = True
                        ' Each filter below can only clear bAddItem, so a line is added only if no
                        ' filter rejects it.
                        If doc.LineItems(iICount).Exclude And bStopExcludeLines Then
                            bAddItem = False
                        End If
                        If doc.LineItems(iICount).DontPrint And bStopDontPrintLines Then
                            bAddItem = False
                        End If
                        ' Negative lines are dropped here because their total is sent as the
                        ' header discount above.
                        If bUseCustomerDiscount And doc.LineItems(iICount).NetPrice < 0 Then
                            'don't add negative lines if the customer discount is to be used
                            bAddItem = False
                        End If
                        ' Rolled-up lines are never added, whatever the flags.
                        If doc.LineItems(iICount).RolledUp Then
                            bAddItem = False
                        End If
                        If doc.LineItems(iICount).SubItem And bHeaderLineTypesOnly Then
                            'no sub items for HeaderLineTypesOnly
                            bAddItem = False
                        End If
                        If doc.LineItems(iICount).LineType = hitLineType.GroupHeader And Not bHeaderLineTypesOnly Then
                            'no groupheaders for HeaderLineTypesOnly
                            bAddItem = False
                        End If

                        ' Pricing, sign change and currency handling are left to
                        ' CreateProductSalesOrderItem, which receives the same conversion flag and
                        ' rate that were used for carriage.
                        If bAddItem Then
                            Call CreateProductSalesOrderItem(doc.LineItems(iICount), _
                                                             objSalesOrder, _
                                                             lineItem, _
                                                             bChangeSign, _
                                                             bExchangeRateUsed, _
                                                             doc.ExchangeRate)
                        End If

                    ' Comment lines are added only when bCommentLines is set, and then only if
                    ' they pass the Exclude and DontPrint filters.
                    Case hitLineType.Comment
                        'need to put comments in here too
                        If bCommentLines Then
                            bAddItem = True
                            If doc.LineItems(iICount).Exclude And bStopExcludeLines Then
                                bAddItem = False
                            End If
                            If doc.LineItems(iICount).DontPrint And bStopDontPrintLines Then
                                bAddItem = False
                            End If

                            If bAddItem Then
                                'Add in the comment lines for this product here...
                                lineItem = objSalesOrder.Items.Add
                                ' The line gets only a STOCK_CODE of "M" and a description of up
                                ' to 120 characters. No quantity, price or nominal code is set for
                                ' it.
                                lineItem.Fields.Item("STOCK_CODE").Value = "M"
                                lineItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iICount).ShortName, 120)
                            End If

                        End If

                    Case hitLineType.GroupHeader
                        ' With bHeaderLineTypesOnly, a group header goes straight to
                        ' CreateProductSalesOrderItem without the Exclude and DontPrint filters,
                        ' and bGroupHeaderLines is ignored. Otherwise it is added as an "M"
                        ' description line only when bGroupHeaderLines is set.
                        If bHeaderLineTypesOnly Then
                            'if headerLinesOnly then special handling for group headers
                            Call CreateProductSalesOrderItem(doc.LineItems(iICount), _
                                                             objSalesOrder, _
                                                             lineItem, _
                                                             bChangeSign, _
                                                             bExchangeRateUsed, _
                                                             doc.ExchangeRate)
                        ElseIf bGroupHeaderLines Then
                            bAddItem = True
                            If doc.LineItems(iICount).Exclude And bStopExcludeLines Then
                                bAddItem = False
                            End If
                            If doc.LineItems(iICount).DontPrint And bStopDontPrintLines Then
                                bAddItem = False
                            End If

                            If bAddItem Then
                                'Add in the group header lines for this product here...
                                lineItem = objSalesOrder.Items.Add
                                lineItem.Fields.Item("STOCK_CODE").Value = "M"
                                lineItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iICount).ShortName, 120)
                            End If

                        End If

                    Case hitLineType.Header
                        ' Header lines follow the same pattern as comment lines, gated by
                        ' bHeaderLines.
                        If bHeaderLines Then
                            bAddItem = True
                            If doc.LineItems(iICount).Exclude And bStopExcludeLines Then
                                bAddItem = False
                            End If
                            If doc.LineItems(iICount).DontPrint And bStopDontPrintLines Then
                                bAddItem = False
                            End If

                            If bAddItem Then
                                'Add in the Header lines for this product here...
                                lineItem = objSalesOrder.Items.Add
                                lineItem.Fields.Item("STOCK_CODE").Value = "M"
                                lineItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iICount).ShortName, 120)
                            End If

                        End If

                    Case hitLineType.ExtraProductInfo
                        bAddItem = True
                        ' Extra product info is filtered on Exclude only; DontPrint and the
                        ' customer discount do not remove it.
                        If doc.LineItems(iICount).Exclude And bStopExcludeLines Then
                            bAddItem = False
                        End If

                        If bAddItem Then
                            'Add in the Extra Product Info here...
                            lineItem = objSalesOrder.Items.Add
                            lineItem.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(iICount).Code, 30)
                            lineItem.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(iICount).ShortName, 120)

                            ' The line keeps its own stock code and quantity but gets SERVICE_FLAG
                            ' 2, and its split name goes into the item's Text. No price is set
                            ' here.
                            lineItem.Fields.Item("SERVICE_FLAG").Value = CType(2, Byte)
                            lineItem.Text = doc.LineItems(iICount).SplitName
                            lineItem.Fields.Item("QTY_ORDER").Value = CDbl(doc.LineItems(iICount).Quantity)
                            ' A blank or non-numeric code, zero or negative leaves the nominal
                            ' code unset.
                            If Val(doc.LineItems(iICount).SalesNominalCode) > 0 Then
                                lineItem.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(iICount).SalesNominalCode
                            End If
                        End If

                End Select
            Next

            ' A False from Update throws nothing; the numbering step below then does not run.
            If objSalesOrder.Update Then
                ' The result becomes True only at this point, after the order has been stored by
                ' Update.
                CreateProductSalesOrder = True
            End If

            ' Only when the caller passed no number: GetNextNumber is read after Update and the
            ' saved order is taken to hold the number one below it. For example, a next number of
            ' 1043 stores 1042 in SageSalesDocNo, while iDocNo goes back to the caller as 1043.
            If CreateProductSalesOrder AndAlso iDocNo = -1 Then
                'refresh the info
                iDocNo = objSalesOrder.GetNextNumber
                ' The two reads are not consistent: doc.SageSalesDocNo gets GetNextNumber minus
                ' one, while iDocNo is left holding the unadjusted GetNextNumber.
                doc.SageSalesDocNo = iDocNo - 1
            End If

        Catch eX As Exception
            ' Any exception inside the Try lands here, including the version check and errors
            ' raised by the SOPPost object. If the exception comes after Update succeeded, for
            ' example from GetNextNumber, the result has already been set to True, so the call can
            ' report success even though doc.SageSalesDocNo was not updated.
            Call ErrorHandler("Fatal Error creating Product Sales Order in Sage", eX)
        End Try

    End Function

#End Region

End Class
