Imports Xunit
Imports hit.Document

''' <summary>hit.QuoteWerks.Application: the open QuoteWerks document loaded as a hit.Document.Document.</summary>
Public Class DocumentLoadingTests
    Inherits StandInTest

    ''' <summary>
    ''' The tests trace these header values: LocalTaxRate 0.2 becomes DocTaxRate 20, ShippingAmount
    ''' 50 becomes CarriageSales (60 with the alternate switch), and CustomText01 is the field that
    ''' Load names for PODeliveryAddress.
    ''' </summary>
    Private Const Header As String = "DocNo='Q2001' DocName='Office refit' DocDate='03/02/2025' SalesRep='Bob Sales' SoldToPONumber='PO-77' " &
        "LocalTaxRate='0.2' ShippingAmount='50' AlternateShippingAmount='60' ExchangeRate='1.2' CustomText01='Dock 4' " &
        "SoldToCompany='Acme Ltd' SoldToCountry='United Kingdom' ShipToCompany='Acme Depot'"

    ''' <summary>Opens a document with these header attributes and lines (each the attributes of one line).</summary>
    Private Sub OpenDocument(ByVal sHeader As String, ParamArray lines() As String)
        ' The user's EmailAddress setting is what a &QWUS_EmailAddress macro resolves to. The
        ' lines are written as Line elements in the given order, so a line's index in LineItems is
        ' its position in this list.
        RunQuoteWerks("LoggedInUser='Ann Admin'", "<User Name='Ann Admin'><Setting Section='UserEmail' Key='EmailAddress'>ann@x.example</Setting></User>" &
                      "<Document " & sHeader & ">" & String.Concat(lines.Select(Function(l) "<Line " & l & "/>")) & "</Document>")
    End Sub

    ''' <summary>A product line: code, vendor part number, description, vendor, extended cost and price.</summary>
    Private Shared Function Product(ByVal sCode As String, ByVal sPart As String, ByVal sDescription As String, ByVal sVendor As String,
                                    ByVal sCost As String, ByVal sPrice As String, Optional ByVal sMore As String = "") As String
        ' LineType 1 loads as hitProduct; sMore is appended as raw extra attributes.
        Return String.Format("LineType='1' ManufacturerPartNumber='{0}' VendorPartNumber='{1}' Description='{2}' Vendor='{3}' ExtendedCost='{4}' ExtendedPrice='{5}' {6}",
                             sCode, sPart, sDescription, sVendor, sCost, sPrice, sMore)
    End Function

    Private Shared Function Load(ByRef doc As Document, Optional ByVal sChargeFiltering As String = "True", Optional ByVal bAlternate As Boolean = False,
                                 Optional ByVal sEuro As String = "France|Germany", Optional ByVal sUK As String = "United Kingdom|UK") As Boolean
        Return New hit.QuoteWerks.Application().LoadDocument(doc, {"INSTALL", "carriage"}, sChargeFiltering, New hit.Shared.Config.Settings(AppDomain.CurrentDomain.BaseDirectory),
            sEuro, sUK, "SoldTo", "ShipTo", "SoldTo", "ManufacturerPartNumber", "&QWDI_Description", "VendorPartNumber", "&QWDI_Description (&QWDI_VendorPartNumber)",
            "Vendor", "&QWDH_DocNo/&QWDI_VendorPartNumber", "", "", "", "", True, bAlternate, "CustomText01")
    End Function

    Private Sub OpenFullDocument()
        ' The twelve lines include every line type. CHAIR-3's LineAttributes 1 makes it the
        ' excluded line, left out of the totals, while LAMP-4 with value 4 stays in them. RET-5 is
        ' the negative line, and the group header carries a price modifier.
        OpenDocument(Header,
            Product("DESK-1 ", "A-DESK", "Desk&#13;&#10;Oak, 1600 mm", "Alpha Furniture", "200", "300", "QtyTotal='2' UnitCost='100' UnitPrice='150' ShippingAmount='10' VendorSourcing='Drop ship'"),
            "LineType='2' Description='Delivered by Friday'",
            "LineType='8' Description='Storage' PriceModifier='D10'",
            Product("CAB-2", "B-CAB", "Filing cabinet", "Beta Supplies", "50", "80", "ShippingAmount='2.5'"),
            "LineType='4' Description='Subtotal'",
            "LineType='64' Description='Loyalty discount' ExtendedPrice='-30'",
            "LineType='128' Description='Handling' ExtendedPrice='15'",
            Product("CHAIR-3", "A-CHAIR", "Chair", "ALPHA FURNITURE", "500", "999", "LineAttributes='1' ShippingAmount='5'"),
            Product("LAMP-4", "B-LAMP", "Lamp", "Beta Supplies", "12", "20", "LineAttributes='4'"),
            Product("RET-5", "A-RET", "Returned desk", "Alpha Furniture", "-25", "-40"),
            "LineType='32' Description='Unknown'",
            Product("CARRIAGE", "", "Carriage", "Gamma Freight", "0", "25", "TaxCode='N'"))
    End Sub

    <Fact>
    Public Sub LoadDocumentReadsTheLinesFlagsVendorsAndTotals()
        OpenFullDocument()
        Dim doc As Document = Nothing
        Assert.True(Load(doc))

        ' The codes 1, 2, 8, 4, 64 and 128 load as product, comment, group header, subtotal,
        ' discount and charge, and 32 as unsupported. CARRIAGE becomes a charge because it matches
        ' the listed code carriage without regard to case.
        Assert.Equal(New List(Of hitLineType) From {hitLineType.hitProduct, hitLineType.hitComment, hitLineType.hitGroupHeader, hitLineType.hitProduct, hitLineType.hitSubTotal,
                      hitLineType.hitDiscount, hitLineType.hitCharge, hitLineType.hitProduct, hitLineType.hitProduct, hitLineType.hitProduct,
                      hitLineType.hitUnsupported, hitLineType.hitCharge}, doc.LineItems.Select(Function(l) l.LineType))
        Assert.True(doc.UnsupportedLines)
        Assert.True(doc.ExcludeLines)
        Assert.True(doc.DontPrintLines)
        Assert.True(doc.NegativeLines)
        Assert.True(doc.PositiveLines)
        Assert.True(doc.IsPriceModifierOnGroupHeader)
        ' The excluded line's vendor is the first's in other case; the charge's vendor is no supplier.
        Assert.Equal({"Alpha Furniture", "Beta Supplies"}, doc.Vendors)
        Assert.Equal(-1, doc.SagePurchaseDocNo(1))

        ' Products, charges and the discount, the excluded line left out: 300+80-30+15+20-40+25.
        Assert.Equal(370.0F, doc.NetPrice)
        ' The costs, with the excluded line left out, are 200+50+12-25 = 237; the charges and the
        ' discount add no cost.
        Assert.Equal(237.0F, doc.NetCost)
        ' Tax is 20% of the net price less the zero-rated carriage line: (370-25) × 0.2 = 69. The
        ' total is 370+69 = 439, without the header's shipping.
        Assert.Equal(69.0F, doc.TaxPrice, 3)
        Assert.Equal(439.0F, doc.TotalPrice, 3)
        ' The line ShippingAmounts give 10+2.5+5 = 17.5, including the excluded chair's 5; the tax
        ' on that at 20% is 3.5.
        Assert.Equal(17.5F, doc.CarriagePurchaseTotal)
        Assert.Equal(3.5F, doc.CarriageTaxPurchaseTotalFromCarrSum)

        With doc.LineItems(0)
            ' The trailing space of the part number is trimmed, and the short name is the first
            ' line of the description.
            Assert.Equal("DESK-1", .CodeSales)
            Assert.Equal("A-DESK", .CodePurchase)
            Assert.Equal("Desk", .ShortNameSales)
            Assert.Equal("Desk" & vbCrLf & "Oak, 1600 mm", .LongNameSales)
            Assert.Equal("Desk" & vbCrLf & "Oak, 1600 mm (A-DESK)", .LongNamePurchase)
            Assert.Equal("Q2001/A-DESK", .SpareText01)
            Assert.Equal(150.0F, .UnitPrice)
            Assert.Equal("T1", .TaxCode)
        End With
        ' The carriage line's TaxCode N gives T0.
        Assert.Equal("T0", doc.LineItems(11).TaxCode)
        Assert.Equal("Q2001/B-CAB", doc.LineItems(3).SpareText01)

        Assert.Equal("Q2001", doc.Code)
        Assert.Equal("PO-77", doc.CustomerPO)
        Assert.Equal("Acme Ltd", doc.ContactSoldAddress.CompanyName)
        Assert.Equal("Acme Depot", doc.ContactDelAddress.CompanyName)
        Assert.Equal("Dock 4", doc.PODeliveryAddress)
        Assert.Equal(20.0F, doc.DocTaxRate)
        Assert.Equal("T1", doc.DocTaxCode)
        Assert.Equal(50.0F, doc.CarriageSales)
        Assert.Equal(1.2, doc.ExchangeRate)

        doc.LineItems(3).LineError = True
        doc.LineItems(10).LineError = True
        Assert.Equal("*Line 4: CAB-2 - Filing cabinet;*Line 11: <No Code> - Unknown;", doc.ListProductsWithError("*", " - ", ";"))
    End Sub

    <Fact>
    Public Sub ChargeFilteringOffLeavesTheListedCodesProducts()
        OpenFullDocument()
        Dim doc As Document = Nothing
        Assert.True(Load(doc, "False"))
        ' With filtering off, CARRIAGE loads as a product and its vendor joins the list.
        Assert.Equal(hitLineType.hitProduct, doc.LineItems(11).LineType)
        Assert.Equal({"Alpha Furniture", "Beta Supplies", "Gamma Freight"}, doc.Vendors)
    End Sub

    <Fact>
    Public Sub TheAlternateCurrencySwitchReadsTheAlternatePrices()
        ' With the switch on, the alternate unit price, extended price and cost, and the header's
        ' AlternateShippingAmount of 60, replace the standard values.
        OpenDocument(Header, Product("DESK-1", "A-DESK", "Desk", "Alpha Furniture", "200", "300",
                                     "UnitPrice='150' AlternateUnitPrice='180' AlternateExtendedCost='240' AlternateExtendedPrice='360'"))
        Dim doc As Document = Nothing
        Assert.True(Load(doc, bAlternate:=True))
        Assert.Equal(180.0F, doc.LineItems(0).UnitPrice)
        Assert.Equal(360.0F, doc.NetPrice)
        Assert.Equal(240.0F, doc.NetCost)
        Assert.Equal(60.0F, doc.CarriageSales)

        ' The same doc variable is loaded afresh; without ExchangeRate in the header, the rate
        ' reads as -1.
        OpenDocument(Header.Replace("ExchangeRate='1.2'", ""), Product("DESK-1", "A-DESK", "Desk", "Alpha Furniture", "200", "300"))
        Assert.True(Load(doc))
        Assert.Equal(300.0F, doc.NetPrice)
        Assert.Equal(50.0F, doc.CarriageSales)
        Assert.Equal(-1.0, doc.ExchangeRate)
    End Sub

    <Fact>
    Public Sub ACustomerInNeitherCountryListIsZeroRated()
        ' United States is in neither list, so the document is T0 with no tax. Added to the euro
        ' list, it becomes T1 with 20% of 300 = 60.
        OpenDocument(Header.Replace("United Kingdom", "United States"), Product("DESK-1", "A-DESK", "Desk", "Alpha Furniture", "200", "300"))
        Dim doc As Document = Nothing
        Assert.True(Load(doc))
        Assert.Equal("T0", doc.DocTaxCode)
        Assert.Equal(0.0F, doc.TaxPrice)
        Assert.True(Load(doc, sEuro:="France|United States"))
        Assert.Equal("T1", doc.DocTaxCode)
        Assert.Equal(60.0F, doc.TaxPrice)
    End Sub

    <Fact>
    Public Sub ParseMacroStringLeavesTheItemMacrosToParseMacroStringItem()
        OpenFullDocument()
        Dim qw As New hit.QuoteWerks.Application
        ' Header macros are replaced whatever their case, and user macros come from the logged-in
        ' user's settings. &QWDI_ item macros are left for ParseMacroStringItem, which takes a
        ' zero-based line index, so 3 is CAB-2.
        Dim s As String = qw.ParseMacroString("&QWDH_DocNo for &qwdh_SoldToCompany: &QWDI_ManufacturerPartNumber by &QWUS_EmailAddress")
        Assert.Equal("Q2001 for Acme Ltd: &QWDI_ManufacturerPartNumber by ann@x.example", s)
        Assert.Equal("Q2001 for Acme Ltd: CAB-2 by ann@x.example", qw.ParseMacroStringItem(s, 3))
        Assert.Equal("Alpha Furniture: Drop ship", qw.ParseMacroStringItem("&QWDI_Vendor: &QWDI_VendorSourcing", 0))
    End Sub

    <Fact>
    Public Sub TheActiveDocumentIsReadAndWritten()
        OpenFullDocument()
        Dim qw As New hit.QuoteWerks.Application
        Assert.True(qw.IsDocActive)
        Assert.Equal(12, qw.GetActiveLineItemCount)
        Assert.False(qw.IsActiveDocDirty)
        ' Setting a value marks the document dirty, and values read back as strings, with True as
        ' "True".
        Assert.True(qw.SetActiveDocValue("Locked", True))
        Assert.True(qw.SetActiveDocValue("DocStatus", "Ordered"))
        Assert.True(qw.IsActiveDocDirty)
        Assert.Equal("True", qw.GetActiveDocValue("Locked"))
        Assert.Equal("Ordered", qw.GetActiveDocValue("DocStatus"))

        ' With an empty run there is no open document, so Load returns False and doc stays
        ' Nothing.
        RunQuoteWerks("", "")
        Dim doc As Document = Nothing
        Assert.False(qw.IsDocActive)
        Assert.False(Load(doc))
        Assert.Null(doc)
    End Sub

End Class
