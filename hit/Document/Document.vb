Imports hit.CRM

Namespace Document

    ''' <summary>
    ''' The active QuoteWerks document as loaded by Application.LoadDocument: header, customer and
    ''' delivery contacts, tax, carriage, lines, vendors and totals; what the program then sets
    ''' for Sage (notes, codes, overrides, the Sage document numbers).
    ''' </summary>
    Public Class Document

        Private ReadOnly m_lineItems() As LineItem
        Private ReadOnly m_vendors As New List(Of String)
        Private ReadOnly m_sagePurchaseDocNo As New List(Of Integer)

        Friend Sub New(ByVal QWApp As Object, ByVal fields As LineFields, ByVal sCountryEuroVariants As String, ByVal sCountryUKVariants As String,
                       ByVal sCustomerType As String, ByVal sSalesDeliveryType As String, ByVal sPurchaseDeliveryType As String, ByVal sPODeliveryAddressField As String)
            Dim header As Object = QWApp.DocFunctions
            Code = header.GetDocumentHeaderValue("DocNo")
            Name = header.GetDocumentHeaderValue("DocName")
            Dim sDate As String = header.GetDocumentHeaderValue("DocDate")
            If IsDate(sDate) Then DocumentDate = CDate(sDate)
            sDate = header.GetDocumentHeaderValue("DocDueDate")
            If IsDate(sDate) Then DueDate = CDate(sDate)
            SoldBy = header.GetDocumentHeaderValue("SalesRep")
            CustomerPO = header.GetDocumentHeaderValue("SoldToPONumber")
            Dim sRate As String = header.GetDocumentHeaderValue("ExchangeRate")
            ExchangeRate = If(IsNumeric(sRate), CDbl(sRate), -1)
            AlternateCurrency = header.GetDocumentHeaderValue("&AlternateCurrencyIdentifier")
            CarriageSales = LineItem.Number(header.GetDocumentHeaderValue(fields.PricePrefix & "ShippingAmount"))
            PricesInAlternateCurrency = fields.PricePrefix <> ""

            ContactSoldAddress = New Contact(QWApp, If(String.IsNullOrEmpty(sCustomerType), "SoldTo", sCustomerType))
            ContactDelAddress = New Contact(QWApp, If(String.IsNullOrEmpty(sSalesDeliveryType), "ShipTo", sSalesDeliveryType))
            ContactPurchaseDelAddress = New Contact(QWApp, If(String.IsNullOrEmpty(sPurchaseDeliveryType), "ShipTo", sPurchaseDeliveryType))
            If Not String.IsNullOrEmpty(sPODeliveryAddressField) Then PODeliveryAddress = header.GetDocumentHeaderValue(sPODeliveryAddressField)

            ' The header holds the rate as a fraction: 0.2 is 20%. A customer country in neither
            ' variants list (outside the UK and the EU) is zero rated. A rate gives Sage's
            ' standard tax code T1, none T0.
            Dim sngQWTaxRate As Single = LineItem.Number(header.GetDocumentHeaderValue("LocalTaxRate")) * 100
            DocTaxRate = sngQWTaxRate
            Dim sCountry As String = ContactSoldAddress.Country
            If sCountry <> "" AndAlso (sCountryEuroVariants & sCountryUKVariants) <> "" AndAlso
               Not InList(sCountry, sCountryEuroVariants) AndAlso Not InList(sCountry, sCountryUKVariants) Then DocTaxRate = 0
            DocTaxID = If(DocTaxRate = 0, 0, 1)
            DocTaxCode = "T" & DocTaxID
            CarriageTaxIDSales = DocTaxID
            CarriageTaxCodeSales = DocTaxCode
            CarriageTaxIDPurchase = DocTaxID
            CarriageTaxCodePurchase = DocTaxCode

            Dim lines As New List(Of LineItem)
            For iLine As Integer = 0 To CInt(QWApp.ItemFunctions.LineItemCount) - 1
                Dim line As New LineItem(QWApp, iLine, Me, fields)
                lines.Add(line)
                If line.LineType = hitLineType.hitUnsupported Then UnsupportedLines = True
                If line.Exclude Then ExcludeLines = True
                If line.DontPrint Then DontPrintLines = True
                ' Every product line's vendor, excluded lines' too, once (compared without case).
                If line.LineType = hitLineType.hitProduct AndAlso Not m_vendors.Contains(line.VendorName, StringComparer.OrdinalIgnoreCase) Then
                    m_vendors.Add(line.VendorName)
                    m_sagePurchaseDocNo.Add(-1)
                End If
                ' Product, charge and discount lines that are not excluded make the totals.
                If (line.LineType = hitLineType.hitProduct Or line.LineType = hitLineType.hitCharge Or line.LineType = hitLineType.hitDiscount) And Not line.Exclude Then
                    NetCost += line.NetCost
                    NetPrice += line.NetPrice
                    TaxCost += line.TaxCost
                    TaxPrice += line.TaxPrice
                    TotalCost += line.TotalCost
                    TotalPrice += line.TotalPrice
                    If line.NetPrice < 0 Then NegativeLines = True Else PositiveLines = True
                End If
                ' The lines' shipping is the purchase carriage, taxed at the document's own rate.
                CarriagePurchaseTotal += line.ShippingCost
                CarriageTaxPurchaseTotalFromLineSum += CSng(Math.Round(line.ShippingCost * sngQWTaxRate / 100, 2))
            Next
            CarriageTaxPurchaseTotalFromCarrSum = CSng(Math.Round(CarriagePurchaseTotal * sngQWTaxRate / 100, 2))
            m_lineItems = lines.ToArray()
        End Sub

        ''' <summary>Whether Country is an entry of the "|"-separated list, compared without case.</summary>
        Private Shared Function InList(ByVal sCountry As String, ByVal sList As String) As Boolean
            Return Split(sList, "|").Contains(sCountry, StringComparer.OrdinalIgnoreCase)
        End Function

        Public ReadOnly Property Code As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property DocumentDate As Date
        Public ReadOnly Property DueDate As Date
        Public ReadOnly Property SoldBy As String
        Public ReadOnly Property CustomerPO As String
        ''' <summary>The document's exchange rate; -1 when it gives none.</summary>
        Public Property ExchangeRate As Double
        ''' <summary>The currency of the alternate amounts (the ExchangeRate's); "(none)" for none.</summary>
        Public ReadOnly Property AlternateCurrency As String
        ''' <summary>The prices, costs and shipping were read from the alternate currency fields.</summary>
        Public ReadOnly Property PricesInAlternateCurrency As Boolean
        ''' <summary>The Sage sales document's number; "TBA" until one is created.</summary>
        Public Property SageSalesDocNo As String = "TBA"

        Public ReadOnly Property ContactSoldAddress As Contact
        Public ReadOnly Property ContactDelAddress As Contact
        Public ReadOnly Property ContactPurchaseDelAddress As Contact
        Public ReadOnly Property PODeliveryAddress As String = ""

        ''' <summary>A percentage: 20 for 20%.</summary>
        Public ReadOnly Property DocTaxRate As Single
        Public ReadOnly Property DocTaxID As Integer
        Public ReadOnly Property DocTaxCode As String

        Public ReadOnly Property CarriageSales As Single
        Public Property CarriageTaxSales As Single
        Public Property CarriageTaxIDSales As Integer
        Public Property CarriageTaxCodeSales As String
        Public Property CarriageNominalCodeSales As String = ""
        Public Property CarriageDepartmentIDSales As Integer
        Public Property CarriageDepartmentCodeSales As String = ""
        Public Property TermsDaysSales As Integer
        Public ReadOnly Property CarriagePurchaseTotal As Single
        Public Property CarriageTaxPurchaseTotalFromLineSum As Single
        Public Property CarriageTaxPurchaseTotalFromCarrSum As Single
        Public Property CarriageTaxIDPurchase As Integer
        Public Property CarriageTaxCodePurchase As String
        Public Property CarriageNominalCodePurchase As String = ""
        Public Property CarriageDepartmentIDPurchase As Integer
        Public Property CarriageDepartmentCodePurchase As String = ""
        Public Property TermsDaysPurchase As Integer
        Public Property GlobalNominalCodeSales As String = ""
        Public Property GlobalTaxIDSales As Integer
        Public Property GlobalTaxCodeSales As String = "T0"
        Public Property EarlySettlementDiscount As Single
        Public Property EarlySettlementDays As Short
        Public Property OrderDiscount As Single
        Public Property SupplyFromWarehouse As String = ""

        Public Property SalesNotes01 As String = ""
        Public Property SalesNotes02 As String = ""
        Public Property SalesNotes03 As String = ""
        Public Property SalesNotes04 As String = ""
        Public Property SalesNotes05 As String = ""
        Public Property SalesNotes06 As String = ""
        Public Property PurchaseNotes01 As String = ""
        Public Property PurchaseNotes02 As String = ""
        Public Property PurchaseNotes03 As String = ""
        Public Property PurchaseNotes04 As String = ""
        Public Property PurchaseNotes05 As String = ""
        Public Property PurchaseNotes06 As String = ""

        Public ReadOnly Property LineItems() As LineItem()
            Get
                Return m_lineItems
            End Get
        End Property

        Public ReadOnly Property LineItems(ByVal iLine As Integer) As LineItem
            Get
                Return m_lineItems(iLine)
            End Get
        End Property

        Public ReadOnly Property NumLineItems As Integer
            Get
                Return m_lineItems.Length
            End Get
        End Property

        ''' <summary>The product lines' vendors, each once, in the order of the lines.</summary>
        Public ReadOnly Property Vendors() As String()
            Get
                Return m_vendors.ToArray()
            End Get
        End Property

        Public ReadOnly Property Vendors(ByVal iVendor As Integer) As String
            Get
                Return m_vendors(iVendor)
            End Get
        End Property

        Public ReadOnly Property NumVendors As Integer
            Get
                Return m_vendors.Count
            End Get
        End Property

        ''' <summary>Renames vendor iVendor (to its Sage supplier's name).</summary>
        Public Sub SetVendors(ByVal iVendor As Integer, ByVal sVendor As String)
            m_vendors(iVendor) = sVendor
        End Sub

        ''' <summary>The purchase order number of vendor iVendor; -1 until one is created.</summary>
        Public Property SagePurchaseDocNo(ByVal iVendor As Integer) As Integer
            Get
                Return m_sagePurchaseDocNo(iVendor)
            End Get
            Set(ByVal value As Integer)
                m_sagePurchaseDocNo(iVendor) = value
            End Set
        End Property

        ''' <summary>A line whose QuoteWerks type no hitLineType names.</summary>
        Public ReadOnly Property UnsupportedLines As Boolean
        Public ReadOnly Property ExcludeLines As Boolean
        Public ReadOnly Property DontPrintLines As Boolean
        ''' <summary>A product, charge or discount line, not excluded, with a net price below 0.</summary>
        Public ReadOnly Property NegativeLines As Boolean
        ''' <summary>A product, charge or discount line, not excluded, with a net price of 0 or more.</summary>
        Public ReadOnly Property PositiveLines As Boolean

        Public ReadOnly Property IsPriceModifierOnGroupHeader As Boolean
            Get
                Return m_lineItems.Any(Function(line) line.LineType = hitLineType.hitGroupHeader AndAlso Not String.IsNullOrEmpty(line.PriceModifier))
            End Get
        End Property

        Public ReadOnly Property NetCost As Single
        Public ReadOnly Property NetPrice As Single
        Public ReadOnly Property TaxCost As Single
        Public ReadOnly Property TaxPrice As Single
        Public ReadOnly Property TotalCost As Single
        Public ReadOnly Property TotalPrice As Single

        ''' <summary>Header overrides: field, value and whether a blank value is written, by position.</summary>
        Public ReadOnly Property OverrideFieldsSales As New List(Of String)
        Public ReadOnly Property OverrideValuesSales As New List(Of String)
        Public ReadOnly Property OverrideBlanksSales As New List(Of Boolean)
        Public ReadOnly Property OverrideFieldsPurchase As New List(Of String)
        Public ReadOnly Property OverrideValuesPurchase As New List(Of String)
        Public ReadOnly Property OverrideBlanksPurchase As New List(Of Boolean)

        ''' <summary>The first override of a field (names compared without case) stands; later ones are dropped.</summary>
        Public Function AddOverrideSales(ByVal sField As String, ByVal sValue As String, ByVal bBlank As Boolean) As Boolean
            Return LineItem.AddOverride(OverrideFieldsSales, OverrideValuesSales, OverrideBlanksSales, sField, sValue, bBlank)
        End Function

        Public Function AddOverridePurchase(ByVal sField As String, ByVal sValue As String, ByVal bBlank As Boolean) As Boolean
            Return LineItem.AddOverride(OverrideFieldsPurchase, OverrideValuesPurchase, OverrideBlanksPurchase, sField, sValue, bBlank)
        End Function

        ''' <summary>
        ''' The lines with LineError set, each as sPre, "Line n: ", the code, sSep, the description
        ''' and sSuf; an empty code or description shows as &lt;No Code&gt; or &lt;No Description&gt;.
        ''' </summary>
        Public Function ListProductsWithError(ByVal sPre As String, ByVal sSep As String, ByVal sSuf As String) As String
            Dim sList As String = ""
            For Each line As LineItem In m_lineItems.Where(Function(l) l.LineError)
                sList &= sPre & "Line " & line.LineNumber & ": " & If(line.CodeSales = "", "<No Code>", line.CodeSales) & sSep &
                         If(line.ShortNameSales = "", "<No Description>", line.ShortNameSales) & sSuf
            Next
            Return sList
        End Function

    End Class

End Namespace
