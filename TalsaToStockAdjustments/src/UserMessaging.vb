''' <summary>
''' Wraps MsgBox so each dialog carries the application's product name as its title, choosing the
''' icon per call (Critical, Exclamation or Information), or asking a Yes/No question and returning
''' which button was clicked.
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

''' <summary>
''' Returns MsgBoxResult.Yes or MsgBoxResult.No; with no DefaultButton flag set, Yes is focused
''' first.
''' </summary>
Public Function YesNoMessage(ByRef msg As String) As MsgBoxResult
     YesNoMessage = MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Application.Info.ProductName)
End Function

Public Function YesNoMessage(ByRef msg As String, ByRef defaultButton As MsgBoxStyle) As MsgBoxResult
     ' Addition matches Or only while bits don't overlap, so pass just a DefaultButton value.
     ' Question (32) + YesNo (4) + DefaultButton2 (256) gives 292.
     YesNoMessage = MsgBox(msg, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + defaultButton, MsgBoxStyle), My.Application.Info.ProductName)
End Function
End Module
