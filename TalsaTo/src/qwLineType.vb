' One bit per line type; bit 5 (32) is unused. lineTypeEnum adds offsets to these values, so
' changing them changes its codes too.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
<ComVisible(False)> Public Enum qwLineType
    ' bit flags for the line's type
    ProductService = 1 << 0     ' = 1
    Comment = 1 << 1            ' = 2
    SubTotal = 1 << 2           ' = 4
    GroupHeader = 1 << 3        ' = 8
    RunningSubTotal = 1 << 4    ' = 16
    PercentDiscount = 1 << 6    ' = 64
    PercentCharge = 1 << 7      ' = 128
End Enum
