Imports Microsoft.VisualBasic.Constants

''' <summary>
''' Thin wrappers over MsgBox. Every box uses the application product name as its title.
''' </summary>
Module UserMessaging

    ''' <summary>
    ''' Show an Error Message to the user.
    ''' </summary>
    ''' <param name="msg">ByRef string containing the text of the message to be shown.</param>
    Sub ErrorMessage(ByRef msg As String)

        MsgBox(msg, MsgBoxStyle.Critical, My.Application.Info.ProductName)

    End Sub

    ''' <summary>
    ''' Uses the Exclamation icon, whereas ErrorMessage uses Critical.
    ''' </summary>
    Sub FatalErrorMessage(ByRef msg As String)

        MsgBox(msg, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)

    End Sub

    ''' <summary>
    ''' Show an Information Message to the user.
    ''' </summary>
    ''' <param name="msg">ByRef string containing the text of the message to be shown.</param>
    ''' <remarks>Displayed with an Information style and with the application name as the title.</remarks>
    Sub InformationMessage(ByRef msg As String)

        MsgBox(msg, MsgBoxStyle.Information, My.Application.Info.ProductName)

    End Sub

    ''' <summary>
    ''' Displays a message with both the Yes and No buttons.
    ''' </summary>
    ''' <param name="msg">String containing the text of the question.</param>
    ''' <returns>Result as a msgboxresult value, can be compared with MsgBoxResult.Yes or MsgBoxResult.No</returns>
    ''' <remarks>Displayed with a Question style and with the application name as the title.</remarks>
    Function YesNoMessage(ByRef msg As String) As MsgBoxResult

        Return MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Application.Info.ProductName)

    End Function

    ''' <summary>
    ''' defaultButton is added to the style. For example, DefaultButton2 (256) plus Question (32)
    ''' plus YesNo (4) gives 292, which makes No the default. A value that overlaps Question or
    ''' YesNo would change the box.
    ''' </summary>
    Function YesNoMessage(ByRef msg As String, ByRef defaultButton As MsgBoxStyle) As MsgBoxResult

        Return MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + defaultButton, My.Application.Info.ProductName)

    End Function

End Module
