Namespace QW

    ''' <summary>
    ''' The running QuoteWerks as the workflow's rules read it: hit.QuoteWerks.Application's calls,
    ''' and the line items by row (from 0).
    ''' </summary>
    Public Class Application
        Inherits Global.hit.QuoteWerks.Application

        Public Function ItemRowCount() As Integer
            Return GetActiveLineItemCount()
        End Function

        Public Function GetActiveLineItemValue(ByVal iRow As Integer, ByVal sField As String) As String
            Return m_qwApp.ItemFunctions.LineItemGetValue(iRow, sField)
        End Function

    End Class

End Namespace
