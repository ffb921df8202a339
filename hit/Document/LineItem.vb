Imports hit.CRM

Namespace Document

    ''' <summary>The line types, with QuoteWerks' LineType values (005's qwLineType).</summary>
    Public Enum hitLineType
        ''' <summary>A QuoteWerks line type that no other member names.</summary>
        hitUnsupported = 0
        hitProduct = qwLineType.ProductService
        hitComment = qwLineType.Comment
        hitSubTotal = qwLineType.SubTotal
        hitGroupHeader = qwLineType.GroupHeader
        hitRunningSubTotal = qwLineType.RunningSubTotal
        hitDiscount = qwLineType.PercentDiscount
        ''' <summary>A percent charge line, or a product line whose sales code the charge filtering lists.</summary>
        hitCharge = qwLineType.PercentCharge
    End Enum

    ''' <summary>One line of the QuoteWerks document, read by Application.LoadDocument.</summary>
    Public Class LineItem

        ''' <summary>Reads line iLine (from 0) of the active document.</summary>
        Friend Sub New(ByVal QWApp As Object, ByVal iLine As Integer, ByVal doc As Document, ByVal fields As LineFields)
            Dim items As Object = QWApp.ItemFunctions
            LineNumber = iLine + 1
            Dim iType As Integer = CInt(Val(items.LineItemGetValue(iLine, "LineType")))
            LineType = If([Enum].IsDefined(GetType(qwLineType), iType), CType(iType, hitLineType), hitLineType.hitUnsupported)
            CodeSales = items.LineItemGetValue(iLine, fields.CodeSales)
            CodePurchase = items.LineItemGetValue(iLine, fields.CodePurchase)
            If fields.TrimCodes Then
                CodeSales = CodeSales.Trim
                CodePurchase = CodePurchase.Trim
            End If
            If LineType = hitLineType.hitProduct AndAlso fields.ChargeCodes.Contains(CodeSales, StringComparer.OrdinalIgnoreCase) Then LineType = hitLineType.hitCharge

            ' The short name is the description's first line, the long name all of it.
            LongNameSales = Macro(QWApp, fields.DescriptionSales, iLine)
            ShortNameSales = LongNameSales.Split({vbCr, vbLf}, StringSplitOptions.None)(0)
            LongNamePurchase = Macro(QWApp, fields.DescriptionPurchase, iLine)
            ShortNamePurchase = LongNamePurchase.Split({vbCr, vbLf}, StringSplitOptions.None)(0)
            VendorName = items.LineItemGetValue(iLine, fields.Vendor)
            SpareText01 = Macro(QWApp, fields.SpareTexts(0), iLine)
            SpareText02 = Macro(QWApp, fields.SpareTexts(1), iLine)
            SpareText03 = Macro(QWApp, fields.SpareTexts(2), iLine)
            SpareText04 = Macro(QWApp, fields.SpareTexts(3), iLine)
            SpareText05 = Macro(QWApp, fields.SpareTexts(4), iLine)

            Dim iAttributes As Integer = CInt(Val(items.LineItemGetValue(iLine, "LineAttributes")))
            Exclude = (iAttributes And qwLineAttribute.Exclude) <> 0
            DontPrint = (iAttributes And qwLineAttribute.DontPrint) <> 0
            PriceModifier = items.LineItemGetValue(iLine, "PriceModifier")

            Quantity = Number(items.LineItemGetValue(iLine, "QtyTotal"))
            UnitCost = Number(items.LineItemGetValue(iLine, fields.PricePrefix & "UnitCost"))
            UnitPrice = Number(items.LineItemGetValue(iLine, fields.PricePrefix & "UnitPrice"))
            NetCost = Number(items.LineItemGetValue(iLine, fields.PricePrefix & "ExtendedCost"))
            NetPrice = Number(items.LineItemGetValue(iLine, fields.PricePrefix & "ExtendedPrice"))
            ShippingCost = Number(items.LineItemGetValue(iLine, fields.PricePrefix & "ShippingAmount"))

            ' A line whose TaxCode is "N" is zero rated (tax ID 0, T0); the others take the document's tax.
            TaxID = If(items.LineItemGetValue(iLine, "TaxCode") = "N", 0, doc.DocTaxID)
            TaxCode = If(TaxID = 0, "T0", doc.DocTaxCode)
            TaxRate = If(TaxID = 0, 0, doc.DocTaxRate)
            TaxCost = NetCost * TaxRate / 100
            TaxPrice = NetPrice * TaxRate / 100
            TotalCost = NetCost + TaxCost
            TotalPrice = NetPrice + TaxPrice
        End Sub

        ''' <summary>The line's number on the document, from 1.</summary>
        Public ReadOnly Property LineNumber As Integer
        Public ReadOnly Property LineType As hitLineType
        ''' <summary>The code; in Sage's form, or its default, once checked against Sage.</summary>
        Public Property CodeSales As String
        Public ReadOnly Property CodePurchase As String
        Public Property ShortNameSales As String
        Public Property LongNameSales As String
        Public Property ShortNamePurchase As String
        Public Property LongNamePurchase As String
        Public Property VendorName As String
        ''' <summary>The supplier found for the vendor.</summary>
        Public Property Vendor As Contact
        Public ReadOnly Property Exclude As Boolean
        Public ReadOnly Property DontPrint As Boolean
        Public ReadOnly Property PriceModifier As String
        Public ReadOnly Property Quantity As Single
        Public ReadOnly Property UnitCost As Single
        Public ReadOnly Property UnitPrice As Single
        Public ReadOnly Property NetCost As Single
        Public ReadOnly Property NetPrice As Single
        Public ReadOnly Property ShippingCost As Single
        Public ReadOnly Property TaxID As Integer
        Public ReadOnly Property TaxCode As String
        ''' <summary>A percentage: 20 for 20%.</summary>
        Public ReadOnly Property TaxRate As Single
        Public ReadOnly Property TaxCost As Single
        Public ReadOnly Property TaxPrice As Single
        Public ReadOnly Property TotalCost As Single
        Public ReadOnly Property TotalPrice As Single
        ''' <summary>Set when the line's item can't be used in Sage (ListProductsWithError).</summary>
        Public Property LineError As Boolean
        Public Property SpareText01 As String
        Public Property SpareText02 As String
        Public Property SpareText03 As String
        Public Property SpareText04 As String
        Public Property SpareText05 As String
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
        Public Property RequestedDate As Date
        Public Property PromisedDate As Date
        Public Property Warehouse As String = ""

        ''' <summary>Line overrides: field, value and whether a blank value is written, by position.</summary>
        Public ReadOnly Property OverrideFieldsSales As New List(Of String)
        Public ReadOnly Property OverrideValuesSales As New List(Of String)
        Public ReadOnly Property OverrideBlanksSales As New List(Of Boolean)
        Public ReadOnly Property OverrideFieldsPurchase As New List(Of String)
        Public ReadOnly Property OverrideValuesPurchase As New List(Of String)
        Public ReadOnly Property OverrideBlanksPurchase As New List(Of Boolean)

        ''' <summary>The first override of a field (names compared without case) stands; later ones are dropped.</summary>
        Public Function AddOverrideSales(ByVal sField As String, ByVal sValue As String, ByVal bBlank As Boolean) As Boolean
            Return AddOverride(OverrideFieldsSales, OverrideValuesSales, OverrideBlanksSales, sField, sValue, bBlank)
        End Function

        Public Function AddOverridePurchase(ByVal sField As String, ByVal sValue As String, ByVal bBlank As Boolean) As Boolean
            Return AddOverride(OverrideFieldsPurchase, OverrideValuesPurchase, OverrideBlanksPurchase, sField, sValue, bBlank)
        End Function

        Private Shared Function Macro(ByVal QWApp As Object, ByVal s As String, ByVal iLine As Integer) As String
            Return If(String.IsNullOrEmpty(s), "", hitQuoteWerks.ParseMacroString(QWApp, s, iLine))
        End Function

        ''' <summary>A QuoteWerks number; 0 for a value that is not one.</summary>
        Friend Shared Function Number(ByVal s As String) As Single
            Return If(IsNumeric(s), CSng(s), 0)
        End Function

        Friend Shared Function AddOverride(ByVal fields As List(Of String), ByVal values As List(Of String), ByVal blanks As List(Of Boolean),
                                           ByVal sField As String, ByVal sValue As String, ByVal bBlank As Boolean) As Boolean
            If Not fields.Contains(sField, StringComparer.OrdinalIgnoreCase) Then
                fields.Add(sField)
                values.Add(sValue)
                blanks.Add(bBlank)
            End If
            Return True
        End Function

    End Class

    ''' <summary>What LoadDocument's arguments say about reading the lines.</summary>
    Friend Class LineFields
        Friend CodeSales, DescriptionSales, CodePurchase, DescriptionPurchase, Vendor As String
        ''' <summary>The macro strings of SpareText01 to 05.</summary>
        Friend SpareTexts() As String
        Friend TrimCodes As Boolean
        ''' <summary>"Alternate" when prices, costs and shipping come from the alternate currency fields.</summary>
        Friend PricePrefix As String
        Friend ChargeCodes() As String
    End Class

End Namespace
