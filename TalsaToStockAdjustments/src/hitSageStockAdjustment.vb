Option Explicit On

''' <summary>
''' Stock adjustment operations on top of the hitSageConnection connection, using its m_ws
''' workspace: look a product up in the stock ledger and post a stock transaction for it.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class hitSageStockAdjustment
    Inherits hitSageConnection

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sVersion As String, ByRef bIsInstant As Boolean, ByRef sCompany As String, ByRef sAccount As String)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant, sCompany, sAccount)

    End Sub

    ''' <summary>
    ''' The stock record of the product, found by its code (the first 30 characters); Nothing when
    ''' Sage has no such product.
    ''' </summary>
    Private Function FindProduct(ByRef sCode As String) As Object

        Dim oStockRecord As Object = m_ws.CreateObject("StockRecord")

        oStockRecord.Fields.Item("STOCK_CODE").Value = Left$(sCode, 30)
        FindProduct = IIf(oStockRecord.Find(False), oStockRecord, Nothing)

    End Function

    ''' <summary>True when the product exists in Sage.</summary>
    Public Function GetProduct(ByRef sCode As String) As Boolean

        GetProduct = FindProduct(sCode) IsNot Nothing

    End Function

    ''' <summary>The value of one field of the product's stock record; "" when there is no such product.</summary>
    Public Function GetProductFieldValue(ByRef sCode As String, ByRef sField As String) As String

        Dim oStockRecord As Object = FindProduct(sCode)

        GetProductFieldValue = ""
        If oStockRecord IsNot Nothing Then GetProductFieldValue = CStr(oStockRecord.Fields.Item(sField).Value)

    End Function

    ''' <summary>
    ''' Posts a stock transaction of type iType (1: adjustment in) for the product; Sage changes the
    ''' product's quantity in stock. Returns False when Sage does not post it.
    ''' </summary>
    Public Function CreateStockAdjustment(ByRef sCode As String, ByRef sDetails As String, ByRef sRef As String, ByRef dDate As Date, ByRef sngQuantity As Single, ByRef sngCost As Single, ByRef iType As Integer) As Boolean

        Dim oStockTran As Object = m_ws.CreateObject("StockTran")

        oStockTran.AddNew()
        oStockTran.Fields.Item("STOCK_CODE").Value = Left$(sCode, 30)
        oStockTran.Fields.Item("TYPE").Value = iType
        oStockTran.Fields.Item("DATE").Value = dDate
        oStockTran.Fields.Item("REFERENCE").Value = Left$(sRef, 30)
        oStockTran.Fields.Item("DETAILS").Value = Left$(sDetails, 60)
        oStockTran.Fields.Item("QUANTITY").Value = sngQuantity
        oStockTran.Fields.Item("COST_PRICE").Value = sngCost
        CreateStockAdjustment = oStockTran.Update()

    End Function

End Class
