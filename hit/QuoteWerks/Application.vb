Imports hit.Document
Imports hit.Shared.Config

Namespace QuoteWerks

    ''' <summary>
    ''' The running QuoteWerks and its active document. The QuoteWerks calls and the macro
    ''' expansion are 004's hitQuoteWerks module, compiled into hit.
    ''' </summary>
    Public Class Application

        Protected m_qwApp As Object

        ''' <summary>Connects to the running QuoteWerks; a failure is shown to the user.</summary>
        Public Sub New()
            hitQuoteWerks.QWConnect(m_qwApp)
        End Sub

        Public Function IsDocActive() As Boolean
            Return hitQuoteWerks.QWIsDocActive(m_qwApp)
        End Function

        Public Function IsActiveDocDirty() As Boolean
            Return CBool(hitQuoteWerks.QWIsDocDirty(m_qwApp))
        End Function

        ''' <summary>A header field of the active document; "" when no document is open.</summary>
        Public Function GetActiveDocValue(ByVal sField As String) As String
            Return hitQuoteWerks.QWGetActiveDocValue(m_qwApp, sField)
        End Function

        Public Function SetActiveDocValue(ByVal sField As String, ByVal sValue As String) As Boolean
            Return hitQuoteWerks.QWSetActiveDocValue(m_qwApp, sField, sValue)
        End Function

        Public Function SetActiveDocValue(ByVal sField As String, ByVal bValue As Boolean) As Boolean
            Return hitQuoteWerks.QWSetActiveDocValue(m_qwApp, sField, bValue)
        End Function

        Public Function GetActiveLineItemCount() As Integer
            Return CInt(m_qwApp.ItemFunctions.LineItemCount)
        End Function

        ''' <summary>
        ''' Expands the document's header (&amp;QWDH_) and user macros; line item (&amp;QWDI_) macros
        ''' are left for ParseMacroStringItem.
        ''' </summary>
        Public Function ParseMacroString(ByVal s As String) As String
            Const sHidden As String = ChrW(0) & "QWDI_"
            Return Replace(hitQuoteWerks.ParseMacroString(m_qwApp, Replace(s, "&QWDI_", sHidden, , , CompareMethod.Text)), sHidden, "&QWDI_")
        End Function

        ''' <summary>Expands the macros of line iLine (from 0) and those of the header.</summary>
        Public Function ParseMacroStringItem(ByVal s As String, ByVal iLine As Integer) As String
            Return hitQuoteWerks.ParseMacroString(m_qwApp, s, iLine)
        End Function

        ''' <summary>
        ''' Creates doc from the active document; False when no document is open. The fields are
        ''' QuoteWerks line fields (codes, vendor) or macro strings (descriptions, spare texts,
        ''' parsed for each line). The address types are the prefixes of the header's address
        ''' fields (SoldTo, ShipTo, BillTo) of the customer, the sales delivery and the purchase
        ''' delivery. The country variants are the names of the EU and the UK countries, separated
        ''' by "|". The settings are not read: the arguments carry what loading needs.
        ''' </summary>
        ''' <param name="astrChargeFilteringList">Sales codes of the product lines that are charges.</param>
        ''' <param name="sChargeFiltering">"True" turns the charge filtering on.</param>
        ''' <param name="bTrimCodes">The codes are trimmed of spaces.</param>
        ''' <param name="bUseAlternateCurrency">Prices, costs and shipping are read from the alternate currency fields.</param>
        ''' <param name="sPODeliveryAddressField">The header field holding the purchase orders' delivery address.</param>
        Public Function LoadDocument(ByRef doc As Document.Document, ByVal astrChargeFilteringList() As String, ByVal sChargeFiltering As String,
                                     ByVal setup As Settings, ByVal sCountryEuroVariants As String, ByVal sCountryUKVariants As String,
                                     ByVal sCustomerType As String, ByVal sSalesDeliveryType As String, ByVal sPurchaseDeliveryType As String,
                                     ByVal sProductCodeSales As String, ByVal sProductDescriptionSales As String,
                                     ByVal sProductCodePurchase As String, ByVal sProductDescriptionPurchase As String, ByVal sProductVendorField As String,
                                     ByVal sSpareText01 As String, ByVal sSpareText02 As String, ByVal sSpareText03 As String, ByVal sSpareText04 As String, ByVal sSpareText05 As String,
                                     ByVal bTrimCodes As Boolean, ByVal bUseAlternateCurrency As Boolean, ByVal sPODeliveryAddressField As String) As Boolean
            If Not IsDocActive() Then Return False
            Dim fields As New LineFields With {
                .ChargeCodes = If(String.Compare(sChargeFiltering, "True", True) = 0, astrChargeFilteringList, New String() {}),
                .CodeSales = sProductCodeSales, .DescriptionSales = sProductDescriptionSales,
                .CodePurchase = sProductCodePurchase, .DescriptionPurchase = sProductDescriptionPurchase, .Vendor = sProductVendorField,
                .SpareTexts = {sSpareText01, sSpareText02, sSpareText03, sSpareText04, sSpareText05},
                .TrimCodes = bTrimCodes, .PricePrefix = If(bUseAlternateCurrency, "Alternate", "")}
            doc = New Document.Document(m_qwApp, fields, sCountryEuroVariants, sCountryUKVariants, sCustomerType, sSalesDeliveryType, sPurchaseDeliveryType, sPODeliveryAddressField)
            Return True
        End Function

    End Class

End Namespace
