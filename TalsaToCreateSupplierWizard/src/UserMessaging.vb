''' <summary>
''' Shows modal message boxes titled with the application's product name, choosing the icon by
''' message kind; the yes/no variants return which button the user pressed.
''' </summary>
Module UserMessaging
    Public Sub ErrorMessage(ByRef msg As String)
        MsgBox(msg, MsgBoxStyle.Critical, My.Application.Info.ProductName)
    End Sub

    Public Sub FatalErrorMessage(ByRef msg As String)
        MsgBox(msg, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
    End Sub

    Public Sub InformationMessage(ByRef msg As String)
        MsgBox(msg, MsgBoxStyle.Information, My.Application.Info.ProductName)
    End Sub

    Public Function YesNoMessage(ByRef msg As String) As MsgBoxResult
        ' No default-button flag is added, so the first button, Yes, is the default.
        Return MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Application.Info.ProductName)
    End Function

    Public Function YesNoMessage(ByRef msg As String, ByRef defaultButton As MsgBoxStyle) As MsgBoxResult
        ' Style flags are summed, so passing MsgBoxStyle.DefaultButton2 makes No the default
        ' button.
        Return MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + defaultButton, My.Application.Info.ProductName)
    End Function
End Module
