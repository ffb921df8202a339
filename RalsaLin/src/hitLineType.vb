Imports System.Runtime.InteropServices

''' <summary>
''' The type of a document line: QuoteWerks' LineType values (005's qwLineType, compiled into
''' hit), and the kinds of line the document makes itself (Header, ExtraProductInfo) or does not
''' support.
''' </summary>
<ComVisible(False)> Public Enum hitLineType
    Unsupported = 0
    ProductService = hit.qwLineType.ProductService
    Comment = hit.qwLineType.Comment
    SubTotal = hit.qwLineType.SubTotal
    GroupHeader = hit.qwLineType.GroupHeader
    RunningSubTotal = hit.qwLineType.RunningSubTotal
    PercentDiscount = hit.qwLineType.PercentDiscount
    PercentCharge = hit.qwLineType.PercentCharge
    Header = 1 << 8
    ExtraProductInfo = 1 << 9
End Enum

''' <summary>
''' The bits of QuoteWerks' LineAttributes value (005's qwLineAttribute, compiled into hit).
''' </summary>
<ComVisible(False)> Public Enum hitLineAttribute
    hitLineAttributeNonTaxable = hit.qwLineAttribute.Exclude
    hitLineAttributeHidePrice = hit.qwLineAttribute.HidePrice
    hitLineAttributeDoNotPrint = hit.qwLineAttribute.DontPrint
    hitLineAttributeSubItem = hit.qwLineAttribute.SubItem
    hitLineAttributeOption = hit.qwLineAttribute.Option_
    hitLineAttributeAlternatePriceOverridden = hit.qwLineAttribute.AlternatePriceOverridden
    hitLineAttributeCanPrintPicture = hit.qwLineAttribute.PrintPicture
End Enum
