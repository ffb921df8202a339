' Builds one supplier's purchase order in Sage through a late-bound "POPPost" object and posts it
' with Update. The first product line whose VendorName equals sVendor supplies the account, name,
' address, currency and exchange rate for the header. The document supplies the delivery address,
' notes, department, terms and carriage codes. Header overrides are applied after the standard
' header fields, so an override replaces a value set above. Lines are then filtered by type and by
' the stop flags and written as items, with per-line overrides applied last, while shipping cost
' is summed for the carriage fields set after the loop. On success with autonumbering, the number
' Sage assigned is passed back through iDocNo; failures are reported through ErrorHandler and the
' function returns False.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Exception
Imports System.Math
Imports System.Net.Mail
Imports TalsaTo.clsImportMaintenance
Imports TalsaTo.frmSage3SuppliesCopy
Imports TalsaTo.frmSageMultiCurrency
Imports TalsaTo.modGeneral
Imports TalsaTo.modImport
Imports TalsaTo.modSTUXfer
Imports hit.MSOutlook
Imports hit.Shared


Partial Public Class hitSageFunction
    Inherits hitSageConnection


#Region " Document Creation "


    ''' <summary>Creates a Product Purchase Documemnt.</summary>
    ''' <param name="doc">Document object to create.</param>
    ''' <param name="bChangeSign">Change sign on column.</param>
    ''' <param name="bStopDontPrintLines">Stop Dont Print lines.</param>
    ''' <param name="bStopExcludeLines">Stop Exclude lines.</param>
    ''' <param name="bCommentLines">Comment lines</param>
    ''' <param name="bGroupHeaderLines">Grouped Header Lines</param>
    ''' <param name="bHeaderLines">Header Lines</param>
    ''' <param name="sVendor">Vendor</param>
    ''' <param name="bOverWriteCarriage">Overwrite Carriage</param>
    ''' <param name="bCostPriceFromCostModifier"></param>
    ''' <param name="bSupplierTaxCodePOOverwrite"></param>
    Public Function CreateProductPurchaseOrder(ByRef doc As Document,
                                               ByRef bChangeSign As Boolean,
                                               ByRef bStopExcludeLines As Boolean,
                                               ByRef bStopDontPrintLines As Boolean,
                                               ByRef bCommentLines As Boolean,
                                               ByRef bGroupHeaderLines As Boolean,
                                               ByRef bHeaderLines As Boolean,
                                               ByRef sVendor As String,
                                               ByRef bOverWriteCarriage As Boolean,
                                               ByRef bCostPriceFromCostModifier As Boolean,
                                               ByRef bSupplierTaxCodePOOverwrite As Boolean,
                                               Optional ByRef iDocNo As Integer = -1) As Boolean


        ' Starts False and becomes True only when Update succeeds. It is returned even after the
        ' Catch has run, so a caller sees only True or False and never an exception.
        Dim bOK As Boolean
        ' Reused for every line and reset to True at the start of each filtered case, so one
        ' line's result never carries over to the next.
        Dim bOkToWrite As Boolean
        Dim i As Integer, j As Integer

        ' Declared as Object, so every Header, Items and Fields access is resolved at run time
        ' (late binding). A misspelt field name fails only when this line runs, and the outer
        ' Catch handles it.
        Dim objDocument As Object
        Dim objDetail As Object
        ' Index into doc.LineItems of the first product line for sVendor. The value -1 means none
        ' was found. This line's Vendor also supplies the exchange rate used for every item and
        ' for carriage.
        Dim iFirstSupplier As Integer

        Dim bMCAccount As Boolean = False

        Dim lCarriageTotal As Single = 0

        bOK = False
        Try

            ' most times first line item is the one to get supplier data
            ' but, sometimes not, because the first line items could have been set to, and excluded
            iFirstSupplier = -1
            ' Option Compare Text makes this vendor match case-insensitive. The same applies to
            ' the vendor checks in the line loop below.
            For i = 0 To doc.NumLineItems - 1
                ' Only ProductService lines are searched. Comment, header and extra-info lines can
                ' never supply the supplier's account data.
                If doc.LineItems(i).LineType = hitLineType.ProductService Then
                    If doc.LineItems(i).VendorName = sVendor Then
                        iFirstSupplier = i
                        Exit For
                    End If
                End If
            Next i
            ' The throw is caught by this function's own Catch. The caller therefore gets False
            ' plus an ErrorHandler report, and no POPPost object is created.
            If iFirstSupplier = -1 Then
                Throw New ApplicationException("No Line Items found on the document for the requested Supplier")
            End If

            ' The posting object is created only after a matching supplier line exists, so nothing
            ' is started in Sage for a supplier with no lines.
            objDocument = m_ws.CreateObject("POPPost")

            ' m_purchaseDocumentType is a class field, so the same order type is used for every
            ' order this object creates until the field is changed.
            objDocument.Header("ORDER_TYPE").Value = m_purchaseDocumentType


            ' A positive iDocNo forces the order number. The default -1 leaves numbering to Sage
            ' and is also the value that triggers the number read-back after Update. A value of 0
            ' gets neither, so no number is set and none is read back.
            If iDocNo > 0 Then
                objDocument.Header("ORDER_NUMBER").Value = iDocNo
            End If


            objDocument.Header("ORDER_DATE").Value = doc.DocumentDate

            ' Next line checks if item is on stop hold; if so it will abort the post
            objDocument.Header("ACCOUNT_REF").Value = doc.LineItems(iFirstSupplier).Vendor.CompanyAccount
            ' Left clips each value to the width used for that Sage field. Strings.Left returns an
            ' empty string for Nothing, so a missing vendor value writes "" here.
            objDocument.Header("NAME").Value = Left(doc.LineItems(iFirstSupplier).Vendor.CompanyName, 60)
            objDocument.Header("SUPP_TEL_NUMBER").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Phone, 30)
            objDocument.Header("CONTACT_NAME").Value = Left(doc.LineItems(iFirstSupplier).Vendor.FullName, 30)
            If doc.LineItems(iFirstSupplier).Vendor.AddressFromSage Then
                'apply the structured address lines as they are in SAGE
                objDocument.Header("ADDRESS_1").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address1, 60)
                objDocument.Header("ADDRESS_2").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address2, 60)
                objDocument.Header("ADDRESS_3").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address3, 60)
                objDocument.Header("ADDRESS_4").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address4, 60)
                objDocument.Header("ADDRESS_5").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address5, 60)
            Else
                objDocument.Header("ADDRESS_1").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address1, 60)
                objDocument.Header("ADDRESS_2").Value = Left(ConcatValues(doc.LineItems(iFirstSupplier).Vendor.Address2, doc.LineItems(iFirstSupplier).Vendor.Address3, ", "), 60)
                objDocument.Header("ADDRESS_3").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address4, 60)
                objDocument.Header("ADDRESS_4").Value = Left(doc.LineItems(iFirstSupplier).Vendor.Address5, 60)
                objDocument.Header("ADDRESS_5").Value = Left(ConcatValues(doc.LineItems(iFirstSupplier).Vendor.Postcode, doc.LineItems(iFirstSupplier).Vendor.Country, ", "), 60)
            End If

            'supplier delivery addresses
            objDocument.Header("DELIVERY_NAME").Value = Left(doc.ContactDelAddress.CompanyName, 60)
            ' The delivery address comes from the document, not from the supplier, but it uses the
            ' same rule: a one-to-one copy when AddressFromSage is True, and the same repacking
            ' into five lines otherwise.
            If doc.ContactDelAddress.AddressFromSage Then
                'apply the structured address lines as they are in SAGE
                objDocument.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                objDocument.Header("DEL_ADDRESS_2").Value = Left(doc.ContactDelAddress.Address2, 60)
                objDocument.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address3, 60)
                objDocument.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address4, 60)
                objDocument.Header("DEL_ADDRESS_5").Value = Left(doc.ContactDelAddress.Address5, 60)
            Else
                objDocument.Header("DEL_ADDRESS_1").Value = Left(doc.ContactDelAddress.Address1, 60)
                objDocument.Header("DEL_ADDRESS_2").Value = Left(ConcatValues(doc.ContactDelAddress.Address2, doc.ContactDelAddress.Address3, ", "), 60)
                objDocument.Header("DEL_ADDRESS_3").Value = Left(doc.ContactDelAddress.Address4, 60)
                objDocument.Header("DEL_ADDRESS_4").Value = Left(doc.ContactDelAddress.Address5, 60)
                objDocument.Header("DEL_ADDRESS_5").Value = Left(ConcatValues(doc.ContactDelAddress.Postcode, doc.ContactDelAddress.Country, ", "), 60)
            End If


            'lines can't be more than 60 chars long - trim the header notes.
            objDocument.Header("NOTES_1").Value = Left(doc.PurchaseNotes01, 60)
            objDocument.Header("NOTES_2").Value = Left(doc.PurchaseNotes02, 60)
            objDocument.Header("NOTES_3").Value = Left(doc.PurchaseNotes03, 60)

            ' The supplier document reference is clipped to 7 characters, so "PO-123456" is stored
            ' as "PO-1234".
            objDocument.Header("INVOICE_NUMBER").Value = Left(doc.PurchaseDocRef, 7)
            objDocument.Header("TAKEN_BY").Value = Left(doc.SoldBy, 60)

            ' A negative globalDepartmentPurchase means no document department was chosen, so the
            ' supplier's default department is used instead. Zero is kept as zero. IIf evaluates
            ' both arguments before choosing, so both properties are read either way.
            objDocument.Header("GLOBAL_DEPT_NUMBER").Value = CInt(IIf(doc.globalDepartmentPurchase < 0, doc.LineItems(iFirstSupplier).Vendor.DefaultDepartmentNumber, doc.globalDepartmentPurchase))


            objDocument.Header("SETTLEMENT_DUE_DAYS").Value = doc.TermsDaysPurchase

            ' A nonzero Currency marks the supplier as multi-currency. bMCAccount then makes every
            ' unit price, amount and carriage value below be multiplied by this supplier's
            ' ExchangeRate. With Currency 0 these three header fields stay unset and no amount is
            ' converted.
            If doc.LineItems(iFirstSupplier).Vendor.Currency <> 0 Then
                objDocument.Header("CURRENCY").Value = doc.LineItems(iFirstSupplier).Vendor.Currency
                objDocument.Header("CURRENCY_USED").Value = doc.LineItems(iFirstSupplier).Vendor.Currency
                objDocument.Header("FOREIGN_RATE").Value = CDbl(doc.LineItems(iFirstSupplier).Vendor.ExchangeRate)
                bMCAccount = True
            End If

            ' This flag picks the source of the carriage tax code: the supplier's default when
            ' True, the document's carriage tax ID when False. It also picks which tax rate is
            ' used for carriage tax after the line loop. The nominal code and department are the
            ' same in both branches.
            If bSupplierTaxCodePOOverwrite Then
                objDocument.Header("CARR_TAX_CODE").Value = doc.LineItems(iFirstSupplier).Vendor.DefaultTaxCode
                objDocument.Header("CARR_NOM_CODE").Value = doc.CarriageNominalCodePurchase
                objDocument.Header("CARR_DEPT_NUMBER").Value = CInt(doc.CarriageDepartmentIDPurchase)
            Else
                objDocument.Header("CARR_TAX_CODE").Value = doc.CarriageTaxIDPurchase
                objDocument.Header("CARR_NOM_CODE").Value = doc.CarriageNominalCodePurchase
                objDocument.Header("CARR_DEPT_NUMBER").Value = CInt(doc.CarriageDepartmentIDPurchase)
            End If

            ' Both status bytes are set before the override loop, so a header override can still
            ' change them.
            objDocument.Header("POSTED_CODE").Value = CByte(0)
            objDocument.Header("PRINTED_CODE").Value = CByte(0)

            ' Overrides
            If doc.NumOverridesPurchase > 0 Then
                For j = doc.OverrideFieldsPurchase.GetLowerBound(0) To doc.OverrideFieldsPurchase.GetUpperBound(0)
                    If Not String.IsNullOrEmpty(doc.OverrideFieldsPurchase(j)) AndAlso (Not String.IsNullOrEmpty(doc.OverrideValuesPurchase(j)) Or doc.OverrideBlanksPurchase(j) = True) Then
                        ' The field's own Type, read from Sage, chooses the conversion. A Type not
                        ' listed here has no Case, so its override is ignored without any error.
                        Select Case objDocument.Header(doc.OverrideFieldsPurchase(j)).Type
                            Case -6
                                If OverrideIsSet(doc.OverrideValuesPurchase(j)) Then
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = 1
                                Else
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = 0
                                End If
                            Case 4, 5
                                ' A non-numeric value writes 0 instead of leaving the field alone.
                                ' CInt rounds half to even, so "2.5" becomes 2. A value outside
                                ' Integer range throws OverflowException, and the outer Catch
                                ' turns the whole order into False.
                                If IsNumeric(doc.OverrideValuesPurchase(j)) Then
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = CInt(doc.OverrideValuesPurchase(j))
                                Else
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = 0
                                End If
                            Case 8
                                If IsNumeric(doc.OverrideValuesPurchase(j)) Then
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = CDbl(doc.OverrideValuesPurchase(j))
                                Else
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = 0
                                End If
                            Case 9
                                ' Unlike the numeric cases, an unparseable date leaves the field
                                ' with whatever value it already had.
                                If IsDate(doc.OverrideValuesPurchase(j)) Then
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = CDate(doc.OverrideValuesPurchase(j))
                                End If
                            Case 12
                                ' An empty value reaches this point only when its blank flag is
                                ' set, and then clears the field. Other values are clipped to the
                                ' field's Length, so a 40-character value for a 30-character field
                                ' keeps its first 30 characters.
                                If String.IsNullOrEmpty(doc.OverrideValuesPurchase(j)) Then
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = ""
                                Else
                                    objDocument.Header(doc.OverrideFieldsPurchase(j)).Value = Left(doc.OverrideValuesPurchase(j), objDocument.Header(doc.OverrideFieldsPurchase(j)).Length)
                                End If
                        End Select
                    End If
                Next
            End If
            ' Overrides

            For i = 0 To doc.NumLineItems - 1

                ' Each line type has its own write rule. Types without a Case produce no item.
                Select Case doc.LineItems(i).LineType

                    Case hitLineType.ProductService
                        ' A product line is blocked by Exclude or DontPrint only when the matching
                        ' stop flag is set. RolledUp blocks it unconditionally.
                        bOkToWrite = True
                        If doc.LineItems(i).Exclude AndAlso bStopExcludeLines Then
                            bOkToWrite = False
                        End If

                        If doc.LineItems(i).DontPrint AndAlso bStopDontPrintLines Then
                            bOkToWrite = False
                        End If

                        If doc.LineItems(i).RolledUp Then
                            bOkToWrite = False
                        End If

                        ' The vendor test comes after the flag checks. Product lines for other
                        ' suppliers are skipped whatever their flags are, so each supplier's order
                        ' holds only its own lines.
                        If bOkToWrite AndAlso (doc.LineItems(i).VendorName = sVendor) Then
                            ' Items.Add creates the new order item, and every field written after
                            ' this belongs to that item until the next Add.
                            objDetail = objDocument.Items.Add
                            objDetail.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(i).Code, 30)
                            'place arbitrary charge text where wanted
                            If doc.LineItems(i).Code = "S3" Then
                                objDetail.Text = doc.LineItems(i).LongName
                            End If
                            objDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                            objDetail.Fields.Item("COMMENT_1").Value = Left(doc.LineItems(i).Comment1, 60)
                            objDetail.Fields.Item("COMMENT_2").Value = Left(doc.LineItems(i).Comment2, 60)

                            'Nominal Code
                            If doc.LineItems(i).Vendor.OverrideNominalCode Then
                                objDetail.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(i).Vendor.DefaultNominalCode
                                objDetail.Fields.Item("DEPT_NUMBER").Value = CInt(doc.LineItems(i).Vendor.DefaultDepartmentNumber)
                            Else
                                objDetail.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(i).PurchaseNominalCode
                                objDetail.Fields.Item("DEPT_NUMBER").Value = CInt(doc.LineItems(i).DepartmentNumber)

                            End If

                            ' Tax codes
                            If doc.LineItems(i).Vendor.OverrideTaxCode Then

                                ' With a tax override, the supplier's default code and rate
                                ' replace the line's own tax code and rate.
                                objDetail.Fields.Item("TAX_CODE").Value = doc.LineItems(i).Vendor.DefaultTaxCode
                                objDetail.Fields.Item("TAX_RATE").Value = CDbl(doc.LineItems(i).Vendor.DefaultTaxRate)
                                ' Rates are compared after rounding to one decimal, so 20.04 and
                                ' 20.0 count as equal and TaxCost is kept. If they differ, TaxCost
                                ' is recomputed and written back into the caller's document:
                                ' NetCost 100 at a default rate of 20 gives TaxCost 20, which then
                                ' feeds TAX_AMOUNT below.
                                If Round(doc.LineItems(i).Vendor.DefaultTaxRate, 1) <> Round(doc.LineItems(i).TaxRate, 1) Then
                                    doc.LineItems(i).TaxCost = doc.LineItems(i).NetCost * (doc.LineItems(i).Vendor.DefaultTaxRate / 100)
                                End If
                            Else
                                ' Without the override, the line's tax code and rate are used as
                                ' they are and TaxCost is not touched.
                                objDetail.Fields.Item("TAX_CODE").Value = doc.LineItems(i).TaxID
                                objDetail.Fields.Item("TAX_RATE").Value = CDbl(doc.LineItems(i).TaxRate)
                            End If
                            ' Tax codes

                            objDetail.Fields.Item("QTY_ORDER").Value = CDbl(doc.LineItems(i).Quantity * doc.LineItems(i).QuantityGroupMultiplier)

                            If bMCAccount Then
                                ' Carriage is summed from the ShippingCost of written lines for
                                ' this supplier only, in the document's currency: the carriage
                                ' fields below convert it once. The sum is used only when
                                ' bOverWriteCarriage is False, and it is held in a Single, so it
                                ' keeps about seven significant digits.
                                lCarriageTotal += doc.LineItems(i).ShippingCost
                            Else
                                lCarriageTotal += doc.LineItems(i).ShippingCost
                            End If

                            ' In this path the discount rate is read from the last two characters
                            ' of CostModifier. "ABC15" gives 15 and "5" gives 5. "" or "x5" makes
                            ' CDbl throw; the empty Catch swallows that and the rate stays 0.
                            If bCostPriceFromCostModifier Then
                                Dim dDisRa As Double = 0
                                Try
                                    dDisRa = CDbl(Right(doc.LineItems(i).CostModifier, 2))
                                Catch ex As Exception
                                End Try
                                If bChangeSign Then
                                    ' Multiply by -1 makes this a credit note
                                    objDetail.Fields.Item("UNIT_PRICE").Value = -CDbl(IIf(bMCAccount, doc.LineItems(i).UnitCost * (doc.LineItems(iFirstSupplier).Vendor.ExchangeRate), doc.LineItems(i).UnitCost))
                                    ' The net amount is NetCost times QuantityGroupMultiplier,
                                    ' with no further Quantity factor, rounded to 2 decimals after
                                    ' conversion. Math.Round rounds half to even, so 2.125 becomes
                                    ' 2.12.
                                    objDetail.Fields.Item("NET_AMOUNT").Value = -CDbl(Round(IIf(bMCAccount, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier), 2))
                                    ' FULL_NET_AMOUNT is built from UnitCost × Quantity ×
                                    ' multiplier rather than from NetCost, and it is not rounded.
                                    ' In this path it can therefore differ from NET_AMOUNT by the
                                    ' discount.
                                    objDetail.Fields.Item("FULL_NET_AMOUNT").Value = -CDbl(IIf(bMCAccount, doc.LineItems(i).UnitCost * doc.LineItems(i).Quantity * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).UnitCost * doc.LineItems(i).Quantity * doc.LineItems(i).QuantityGroupMultiplier))
                                    ' Tax is rounded to 3 and then to 2 decimals before
                                    ' conversion, so the converted value is not rounded again.
                                    ' TaxCost 1.2345 with multiplier 2 gives 2.469, which becomes
                                    ' 2.47; at rate 1.1 that is 2.717.
                                    objDetail.Fields.Item("TAX_AMOUNT").Value = -CDbl(IIf(bMCAccount, Round((Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3)), 2) * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, Round((Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3)), 2)))
                                Else
                                    objDetail.Fields.Item("UNIT_PRICE").Value = CDbl(IIf(bMCAccount, doc.LineItems(i).UnitCost * (doc.LineItems(iFirstSupplier).Vendor.ExchangeRate), doc.LineItems(i).UnitCost))
                                    objDetail.Fields.Item("NET_AMOUNT").Value = CDbl(Round(IIf(bMCAccount, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier), 2))
                                    objDetail.Fields.Item("FULL_NET_AMOUNT").Value = CDbl(IIf(bMCAccount, doc.LineItems(i).UnitCost * doc.LineItems(i).Quantity * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).UnitCost * doc.LineItems(i).Quantity * doc.LineItems(i).QuantityGroupMultiplier))
                                    objDetail.Fields.Item("TAX_AMOUNT").Value = CDbl(IIf(bMCAccount, Round(Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3), 2) * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, Round(Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3), 2)))
                                End If
                                ' The parsed discount rate is written only in the cost-modifier
                                ' path. The other path leaves DISCOUNT_RATE unset.
                                objDetail.Fields.Item("DISCOUNT_RATE").Value = CDbl(dDisRa)
                            Else
                                ' Without the cost modifier, NET_AMOUNT is not rounded and
                                ' FULL_NET_AMOUNT uses the same NetCost × multiplier formula, so
                                ' the two fields always match.
                                If bChangeSign Then
                                    ' Multiply by -1 makes this a credit note
                                    objDetail.Fields.Item("UNIT_PRICE").Value = -CDbl(IIf(bMCAccount, doc.LineItems(i).UnitCost * (doc.LineItems(iFirstSupplier).Vendor.ExchangeRate), doc.LineItems(i).UnitCost))
                                    objDetail.Fields.Item("NET_AMOUNT").Value = -CDbl(IIf(bMCAccount, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier))
                                    objDetail.Fields.Item("FULL_NET_AMOUNT").Value = -CDbl(IIf(bMCAccount, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier))
                                    objDetail.Fields.Item("TAX_AMOUNT").Value = -CDbl(IIf(bMCAccount, Round((Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3)), 2) * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, Round((Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3)), 2)))
                                Else
                                    objDetail.Fields.Item("UNIT_PRICE").Value = CDbl(IIf(bMCAccount, doc.LineItems(i).UnitCost * (doc.LineItems(iFirstSupplier).Vendor.ExchangeRate), doc.LineItems(i).UnitCost))
                                    objDetail.Fields.Item("NET_AMOUNT").Value = CDbl(IIf(bMCAccount, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier))
                                    objDetail.Fields.Item("FULL_NET_AMOUNT").Value = CDbl(IIf(bMCAccount, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.LineItems(i).NetCost * doc.LineItems(i).QuantityGroupMultiplier))
                                    objDetail.Fields.Item("TAX_AMOUNT").Value = CDbl(IIf(bMCAccount, Round(Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3), 2) * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, Round(Round(doc.LineItems(i).TaxCost * doc.LineItems(i).QuantityGroupMultiplier, 3), 2)))
                                End If
                            End If
                            ' Line overrides use the same skip and type-conversion rules as header
                            ' overrides. They run after the prices and tax codes above, so they
                            ' can replace any computed value on this item.
                            If doc.LineItems(i).NumOverridesPurchase > 0 Then
                                For j = doc.LineItems(i).OverrideFieldsPurchase.GetLowerBound(0) To doc.LineItems(i).OverrideFieldsPurchase.GetUpperBound(0)
                                    If Not String.IsNullOrEmpty(doc.LineItems(i).OverrideFieldsPurchase(j)) AndAlso (Not String.IsNullOrEmpty(doc.LineItems(i).OverrideValuesPurchase(j)) Or doc.LineItems(i).OverrideBlanksPurchase(j) = True) Then
                                        Select Case objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Type
                                            Case -6
                                                If OverrideIsSet(doc.LineItems(i).OverrideValuesPurchase(j)) Then
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = 1
                                                Else
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = 0
                                                End If
                                            Case 4, 5
                                                If IsNumeric(doc.LineItems(i).OverrideValuesPurchase(j)) Then
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = CInt(doc.LineItems(i).OverrideValuesPurchase(j))
                                                Else
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = 0
                                                End If
                                            Case 8
                                                If IsNumeric(doc.LineItems(i).OverrideValuesPurchase(j)) Then
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = CDbl(doc.LineItems(i).OverrideValuesPurchase(j))
                                                Else
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = 0
                                                End If
                                            Case 9
                                                If IsDate(doc.LineItems(i).OverrideValuesPurchase(j)) Then
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = CDate(doc.LineItems(i).OverrideValuesPurchase(j))
                                                End If
                                            Case 12
                                                If String.IsNullOrEmpty(doc.LineItems(i).OverrideValuesPurchase(j)) Then
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = ""
                                                Else
                                                    objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Value = Left(doc.LineItems(i).OverrideValuesPurchase(j), objDetail.Fields.Item(doc.LineItems(i).OverrideFieldsPurchase(j)).Length)
                                                End If
                                        End Select
                                    End If
                                Next
                            End If
                        End If
                    ' Comment lines have no vendor test, so when bCommentLines is set they appear
                    ' on every supplier's order built from this document. They carry only the
                    ' stock code "M" and a description, with no quantity or price.
                    Case hitLineType.Comment
                        If bCommentLines Then
                            bOkToWrite = True
                            If doc.LineItems(i).Exclude AndAlso bStopExcludeLines Then
                                bOkToWrite = False
                            End If

                            If doc.LineItems(i).DontPrint AndAlso bStopDontPrintLines Then
                                bOkToWrite = False
                            End If

                            If bOkToWrite Then
                                objDetail = objDocument.Items.Add
                                objDetail.Fields.Item("STOCK_CODE").Value = "M"
                                objDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                            End If
                        End If

                    ' Group headers follow the same rules as comment lines, gated by
                    ' bGroupHeaderLines.
                    Case hitLineType.GroupHeader
                        If bGroupHeaderLines Then
                            bOkToWrite = True
                            If doc.LineItems(i).Exclude AndAlso bStopExcludeLines Then
                                bOkToWrite = False
                            End If

                            If doc.LineItems(i).DontPrint AndAlso bStopDontPrintLines Then
                                bOkToWrite = False
                            End If

                            If bOkToWrite Then
                                objDetail = objDocument.Items.Add
                                objDetail.Fields.Item("STOCK_CODE").Value = "M"
                                objDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                            End If
                        End If

                    ' Header lines follow the same rules again, gated by bHeaderLines.
                    Case hitLineType.Header
                        If bHeaderLines Then
                            bOkToWrite = True
                            If doc.LineItems(i).Exclude AndAlso bStopExcludeLines Then
                                bOkToWrite = False
                            End If

                            If doc.LineItems(i).DontPrint AndAlso bStopDontPrintLines Then
                                bOkToWrite = False
                            End If

                            If bOkToWrite Then
                                objDetail = objDocument.Items.Add
                                objDetail.Fields.Item("STOCK_CODE").Value = "M"
                                objDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                            End If
                        End If

                    ' Extra-info lines are tied to a supplier like product lines. DontPrint blocks
                    ' them even when bStopDontPrintLines is False, and Exclude and RolledUp are
                    ' not checked.
                    Case hitLineType.ExtraProductInfo
                        If doc.LineItems(i).VendorName = sVendor Then
                            bOkToWrite = True
                            If doc.LineItems(i).DontPrint Then
                                bOkToWrite = False
                            End If

                            If bOkToWrite Then
                                objDetail = objDocument.Items.Add

                                objDetail.Fields.Item("STOCK_CODE").Value = Left(doc.LineItems(i).Code, 30)
                                objDetail.Fields.Item("DESCRIPTION").Value = Left(doc.LineItems(i).ShortName, 120)
                                objDetail.Fields.Item("SERVICE_FLAG").Value = CByte(2)
                                objDetail.Text = doc.LineItems(i).SplitName
                                ' The quantity is taken without QuantityGroupMultiplier, and no
                                ' price or tax fields are written for this item.
                                objDetail.Fields.Item("QTY_ORDER").Value = CDbl(doc.LineItems(i).Quantity)
                                ' Val reads leading digits, so "5000" and "5000abc" both set the
                                ' nominal code. "" or "abc" give 0 and leave NOMINAL_CODE unset.
                                If Val(doc.LineItems(i).PurchaseNominalCode) > 0 Then
                                    objDetail.Fields.Item("NOMINAL_CODE").Value = doc.LineItems(i).PurchaseNominalCode
                                End If
                            End If
                        End If

                    Case Else

                End Select
            Next i

            ' Carriage is set after the loop because lCarriageTotal is complete only once every
            ' line has been seen. The two flags give four combinations.
            If bSupplierTaxCodePOOverwrite Then

                If bOverWriteCarriage Then
                    ' With the overwrite flag set, the document's carriage total replaces the
                    ' summed line shipping, and its tax uses the supplier's default rate without
                    ' rounding. A total of 50 at 20% gives CARR_TAX 10; at exchange rate 1.2 the
                    ' values are 60 and 12.
                    objDocument.Header("CARR_NET").Value = CDbl(IIf(bMCAccount, doc.CarriagePurchaseTotal * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.CarriagePurchaseTotal))
                    objDocument.Header("CARR_TAX").Value = (CDbl(IIf(bMCAccount, doc.CarriagePurchaseTotal * (doc.LineItems(iFirstSupplier).Vendor.DefaultTaxRate / 100) * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.CarriagePurchaseTotal * (doc.LineItems(iFirstSupplier).Vendor.DefaultTaxRate / 100))))
                Else
                    objDocument.Header("CARR_NET").Value = CDbl(IIf(bMCAccount, lCarriageTotal * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, lCarriageTotal))
                    ' Tax is 0 whenever the document's carriage tax ID is 0, even though
                    ' CARR_TAX_CODE in this branch came from the supplier. Otherwise it is rounded
                    ' to 2 decimals before conversion: a total of 12.5 at 20% gives 2.5.
                    objDocument.Header("CARR_TAX").Value = IIf(bMCAccount, CDbl(IIf(doc.CarriageTaxIDPurchase = 0, 0, (Round(lCarriageTotal * (doc.LineItems(iFirstSupplier).Vendor.DefaultTaxRate / 100), 2)))) * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, CDbl(IIf(doc.CarriageTaxIDPurchase = 0, 0, (Round(lCarriageTotal * (doc.LineItems(iFirstSupplier).Vendor.DefaultTaxRate / 100), 2)))))
                End If

            Else

                If bOverWriteCarriage Then
                    objDocument.Header("CARR_NET").Value = CDbl(IIf(bMCAccount, doc.CarriagePurchaseTotal * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.CarriagePurchaseTotal))
                    ' In this branch the document's precomputed carriage tax total is used as it
                    ' is, converted only in foreign currency.
                    objDocument.Header("CARR_TAX").Value = CDbl(IIf(bMCAccount, doc.CarriageTaxPurchaseTotalFromCarrSum * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, doc.CarriageTaxPurchaseTotalFromCarrSum))
                Else
                    objDocument.Header("CARR_NET").Value = CDbl(IIf(bMCAccount, lCarriageTotal * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, lCarriageTotal))
                    ' The same rule as in the supplier tax code branch above, but using the
                    ' document tax rate instead of the supplier's default rate.
                    objDocument.Header("CARR_TAX").Value = IIf(bMCAccount, CDbl(IIf(doc.CarriageTaxIDPurchase = 0, 0, (Round(lCarriageTotal * (CDbl(doc.DocTaxRate) / 100), 2)))) * doc.LineItems(iFirstSupplier).Vendor.ExchangeRate, CDbl(IIf(doc.CarriageTaxIDPurchase = 0, 0, (Round(lCarriageTotal * (CDbl(doc.DocTaxRate) / 100), 2)))))
                End If

            End If

            ' A False result from Update leaves bOK False without raising anything, so
            ' ErrorHandler is not called for it.
            If objDocument.Update Then
                bOK = True

            End If

            'the POP doc opens in Sage so get the doc number if it was autonumber - for eg emailing
            If bOK AndAlso iDocNo = -1 Then
                ' The number just used is taken as one less than Sage's next number: a next number
                ' of 1043 gives 1042. It reaches the caller through the ByRef iDocNo.
                iDocNo = objDocument.GetNextNumber - 1
            End If


        Catch ex As Exception
            ' This catches the no-supplier throw, conversion failures and late-binding errors
            ' alike. If GetNextNumber throws after a successful Update, bOK is already True and
            ' the function still returns True.
            ErrorHandler("Fatal Error creating Product Purchase Order in Sage", ex)
        End Try

        Return bOK

    End Function

#End Region

End Class
