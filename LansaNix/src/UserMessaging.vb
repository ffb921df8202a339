''' <summary>
''' Shows message boxes titled with the application's product name, picking an icon for each kind of
''' message and, for yes/no questions, returning the button the user chose.
''' </summary>
Module UserMessaging

    ' displays error messages
    Public Sub ErrorMessage(ByRef msg As String)
        MsgBox(msg, MsgBoxStyle.Critical, My.Application.Info.ProductName)
    End Sub

    ' displays fatal error messages
    Public Sub FatalErrorMessage(ByRef msg As String)
        ' Fatal errors show the Exclamation icon, while ordinary errors show Critical.
        MsgBox(msg, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
    End Sub

    ' displays general information messages
    Public Sub InformationMessage(ByRef msg As String)
        MsgBox(msg, MsgBoxStyle.Information, My.Application.Info.ProductName)
    End Sub

    'displays a yes/no messagebox
    Public Function YesNoMessage(ByRef msg As String) As MsgBoxResult
        Return MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName)
    End Function

    Public Function YesNoMessage(ByRef msg As String, ByRef defaultButton As MsgBoxStyle) As MsgBoxResult
        ' The flags are summed, so passing MsgBoxStyle.DefaultButton2 makes No the button that
        ' starts focused.
        Return MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question + defaultButton, My.Application.Info.ProductName)
    End Function

End Module
