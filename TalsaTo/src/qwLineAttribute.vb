' Each attribute owns one bit, so values combine with Or and test with And, e.g. HidePrice Or
' DontPrint = 6, and 6 And SubItem = 0.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
<ComVisible(False)> Public Enum qwLineAttribute
    ' bit flags for the line's attributes
    Exclude = 1 << 0                    '= 1
    HidePrice = 1 << 1                  '= 2
    DontPrint = 1 << 2                  '= 4
    SubItem = 1 << 3                    '= 8
    Option_ = 1 << 4                    '= 16
    AlternatePriceOverridden = 1 << 5   '= 32
    PrintPicture = 1 << 6               '= 64
End Enum
