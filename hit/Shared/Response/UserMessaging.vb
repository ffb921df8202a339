Namespace [Shared].Response

    ''' <summary>
    ''' The message boxes the parts show, titled with the program's product name. The members are
    ''' Shared, so both UserMessaging.ErrorMessage(...) and an instance (New UserMessaging) serve.
    ''' </summary>
    Public Class UserMessaging

        Public Shared Sub ErrorMessage(ByVal msg As String)
            MsgBox(msg, MsgBoxStyle.Critical, My.Application.Info.ProductName)
        End Sub

        Public Shared Sub FatalErrorMessage(ByVal msg As String)
            MsgBox(msg, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
        End Sub

        Public Shared Sub InformationMessage(ByVal msg As String)
            MsgBox(msg, MsgBoxStyle.Information, My.Application.Info.ProductName)
        End Sub

        ''' <summary>defaultButton is one of the DefaultButton styles; DefaultButton2 makes No the default.</summary>
        Public Shared Function YesNoMessage(ByVal msg As String, Optional ByVal defaultButton As MsgBoxStyle = MsgBoxStyle.DefaultButton1) As MsgBoxResult
            Return MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or defaultButton, My.Application.Info.ProductName)
        End Function

    End Class

End Namespace
