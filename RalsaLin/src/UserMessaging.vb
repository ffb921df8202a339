''' <summary>
''' Wraps MsgBox so every dialog is titled with the application's product name, with one routine per
''' icon style and two Yes/No prompts that return the user's choice.
''' </summary>
Module UserMessaging

#Region "  UserMessaging Module :: ErrorMessage "
' --------------------------------------------------------------------------------
' ' Purpose:	Displays a Critical Error message box.
' --------------------------------------------------------------------------------
 Sub ErrorMessage(ByRef msg As String)

        ' Critical style shows the stop icon with a single OK button, and the modal box blocks the
        ' caller until dismissed.
        MsgBox(msg, MsgBoxStyle.Critical, My.Application.Info.ProductName)

    End Sub
#End Region

#Region "  UserMessaging Module :: FatalErrorMessage "
' --------------------------------------------------------------------------------
' ' Purpose:	Displays a Exclamation message box.
' --------------------------------------------------------------------------------
 Sub FatalErrorMessage(ByRef msg As String)

        ' Exclamation shows the warning icon with an OK button only.
        MsgBox(msg, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)

    End Sub
#End Region

#Region "  UserMessaging Module :: InformationMessage "
' --------------------------------------------------------------------------------
' ' Purpose:	Displays a Feedback message box.
' --------------------------------------------------------------------------------
 Sub InformationMessage(ByRef msg As String)

        MsgBox(msg, MsgBoxStyle.Information, My.Application.Info.ProductName)

    End Sub
#End Region

#Region "  UserMessaging Module :: YesNoMessage "
' --------------------------------------------------------------------------------
' ' Purpose:	Displays a YesNo message box.
' --------------------------------------------------------------------------------
 Function YesNoMessage(ByRef msg As String) As MsgBoxResult

        ' MsgBoxStyle values are bit flags, so YesNo (4) plus Question (32) gives 36, a question
        ' icon with Yes and No buttons. Yes is preselected because no default-button flag is
        ' added.
        Return MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Application.Info.ProductName)

    End Function
#End Region

#Region "  UserMessaging Module :: YesNoMessage With DefaultButton "
' --------------------------------------------------------------------------------
' ' Purpose:	Displays a YesNo message box.
' --------------------------------------------------------------------------------
 Function YesNoMessage(ByRef msg As String, ByRef defaultButton As MsgBoxStyle) As MsgBoxResult

        ' Pass DefaultButton2 (256) to get 4+32+256=292, which preselects No. Summing works only
        ' for values whose bits do not overlap YesNo or Question.
        Return MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question + defaultButton, My.Application.Info.ProductName)

    End Function
#End Region

End Module
