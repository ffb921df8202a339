' Codes for document lines, hidden from COM. Members built from qwLineType add 1000 (the First
' names) or 2000 (the NotFirst names) to a line-type flag, while the others are plain constants
' below 1000, so no two groups collide.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
<ComVisible(False)> Public Enum lineTypeEnum
    cLinePrinting = 201
    cFirstLine = 502
    ''' <summary>
    ''' The flags are at most 128, so this group spans 1001 to 1128 and subtracting 1000 recovers
    ''' the flag, e.g. 1064 gives PercentDiscount.
    ''' </summary>
    cFirstProductServiceLine = qwLineType.ProductService + 1000                 ' 1001
    cFirstCommentLine = qwLineType.Comment + 1000                               ' 1002
    cFirstSubTotalLine = qwLineType.SubTotal + 1000                             ' 1004
    cFirstGroupHeader = qwLineType.GroupHeader + 1000                           ' 1008
    cFirstRunningSubTotalLine = qwLineType.RunningSubTotal + 1000               ' 1016
    cFirstPercentDiscount = qwLineType.PercentDiscount + 1000                   ' 1064
    cFirstPercentCharge = qwLineType.PercentCharge + 1000                       ' 1128
    cAllLinesNotFirst = 301
    ''' <summary>
    ''' Same scheme with an offset of 2000, spanning 2001 to 2128.
    ''' </summary>
    cProductServiceLinesNotFirst = qwLineType.ProductService + 2000             ' 2001
    cCommentLinesNotFirst = qwLineType.Comment + 2000                           ' 2002
    cSubTotalLinesNotFirst = qwLineType.SubTotal + 2000                         ' 2004
    cRunningSubTotalLinesNotFirst = qwLineType.RunningSubTotal + 2000           ' 2016
    cPercentDiscountLinesNotFirst = qwLineType.PercentDiscount + 2000           ' 2064
    cPercentChargeNotFirst = qwLineType.PercentCharge + 2000                    ' 2128
    cLinesForPrintingNotFirst = 401
End Enum
