''' <summary>
''' Shows modal message boxes titled with the application's product name, picking the icon by
''' message kind and returning the user's Yes or No answer for questions.
''' </summary>
Module UserMessaging
#Region "User Messaging Methods"
    Public Sub ErrorMessage(ByRef msg As String)
        MsgBox(msg, vbCritical, My.Application.Info.ProductName)
    End Sub
    Public Sub FatalErrorMessage(ByRef msg As String)
        MsgBox(msg, vbExclamation, My.Application.Info.ProductName)
    End Sub
    Public Sub InformationMessage(ByRef msg As String)
        MsgBox(msg, vbInformation, My.Application.Info.ProductName)
    End Sub
    Public Function YesNoMessage(ByRef msg As String) As MsgBoxResult
        Return MsgBox(msg, vbQuestion + vbYesNo, My.Application.Info.ProductName)
    End Function
    ''' <summary>
    ''' The defaultButton flag is added to the style bits, so passing vbDefaultButton2 makes No the
    ''' preselected button.
    ''' </summary>
    Public Function YesNoMessage(ByRef msg As String, ByRef defaultButton As MsgBoxStyle) As MsgBoxResult
        Return MsgBox(msg, vbQuestion + vbYesNo + defaultButton, My.Application.Info.ProductName)
    End Function
#End Region
End Module
