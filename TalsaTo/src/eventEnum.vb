' Names seventeen application events, the After members then the Before members, each group
' alphabetical; values are implicit from 0 by position, so inserting a member renumbers every
' later one.
Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices

<ComVisible(False)> _
Public Enum eventEnum
    'These values must match the QuoteWerks's Application object event names
    AfterContactSelection
    AfterConvertDocument
    AfterDeleteDocument
    AfterNewDocument
    AfterOpenDocument
    AfterRenameDocument
    AfterSaveDocument
    AfterShippingSelection
    BeforeContactSelection
    BeforeConvertDocument
    BeforeDeleteDocument
    BeforePreviewAction
    BeforePrint
    BeforePrintDocument
    BeforeRenameDocument
    BeforeSaveDocument
    BeforeShippingSelection
End Enum
