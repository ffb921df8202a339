Option Explicit On

''' <summary>
''' Product operations on top of the hitSageConnection connection, using its m_ws workspace: the
''' wizard's lists, the product's supplier looked up in the purchase ledger, and CreateProduct,
''' which writes the new product to the stock records or updates an existing one.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class hitSageProduct
    Inherits hitSageConnection

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sVersion As String, ByRef bIsInstant As Boolean, ByRef sCompany As String, ByRef sAccount As String)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant, sCompany, sAccount)

    End Sub

#Region "Listboxes"

    ''' <summary>
    ''' The stock categories: "NNN - name", the three digits being the category number.
    ''' </summary>
    Public Function GetStockCategoryData() As String()

        Return GetRecordList("StockCategoryData", "Stock Category", Function(ws, Index) Format(Index, "000") & " - " & ws.Fields.Item("NAME").Value)

    End Function

    ''' <summary>
    ''' The supplier account references, which the wizard finds a product's supplier by.
    ''' </summary>
    Public Function GetSupplierAccountData() As String()

        Return GetRecordList("PurchaseRecord", "Supplier Account", Function(ws, Index) ws.Fields.Item("ACCOUNT_REF").Value)

    End Function

#End Region

#Region "Sage Suppliers"

    Public Function CheckSupplierAccount(ByRef sAcc As String) As Boolean

        CheckSupplierAccount = False

        Try

            Dim oPurchaseRecord As Object = m_ws.CreateObject("PurchaseRecord")
            oPurchaseRecord.Fields.Item("ACCOUNT_REF").Value = Left(sAcc, 8)
            CheckSupplierAccount = oPurchaseRecord.Find(False)

        Catch ex As Exception

            ErrorHandler("Fatal Error checking supplier account.", ex)

        End Try

    End Function

    ''' <summary>
    ''' Fast search: the account of the first supplier whose field sField holds sValue.
    ''' </summary>
    Public Function GetSupplierAccount(ByRef sField As String, ByRef sValue As String) As String

        GetSupplierAccount = ""

        Try

            Dim oPurchaseRecord As Object = m_ws.CreateObject("PurchaseRecord")
            If oPurchaseRecord.FindFirst(sField, Left(sValue, 60)) Then GetSupplierAccount = oPurchaseRecord.Fields.Item("ACCOUNT_REF").Value

        Catch ex As Exception

            ErrorHandler("Fatal Error getting supplier account.", ex)

        End Try

    End Function

    ''' <summary>
    ''' Sequential search of all suppliers for the name, the bar shown meanwhile.
    ''' </summary>
    Public Function GetSupplierAccount(ByRef sName As String, ByRef pro As ProgressBar) As String

        Dim bVis As Boolean = pro.Visible

        Try

            pro.Visible = True
            GetSupplierAccount = GetAccountByName(m_ws.CreateObject("PurchaseRecord"), sName)

        Finally

            pro.Visible = bVis

        End Try

    End Function

    ''' <summary>
    ''' Search on the first iChars characters of the name: each supplier found is offered in turn
    ''' and the first one accepted is returned; "" when none is.
    ''' </summary>
    Public Function GetSupplierAccount(ByRef sName As String, ByRef iChars As Integer, ByRef pro As ProgressBar) As String

        Dim oPurchaseRecord As Object = m_ws.CreateObject("PurchaseRecord")
        Dim bVis As Boolean = pro.Visible
        Dim i As Integer
        Dim sMessage As String

        GetSupplierAccount = ""

        Try

            pro.Minimum = 0
            pro.Maximum = oPurchaseRecord.Count
            pro.Value = 0
            pro.Visible = True
            oPurchaseRecord.MoveFirst()

            For i = 1 To oPurchaseRecord.Count

                If CStr(oPurchaseRecord.Fields.Item("NAME").Value).StartsWith(Left(sName, iChars), StringComparison.OrdinalIgnoreCase) Then

                    sMessage = "An exact match for the supplier '" & sName & "' could not be found, but the first 'n' character supplier account search found the following:" & vbCrLf & vbCrLf & _
                        "    Account Reference: " & oPurchaseRecord.Fields.Item("ACCOUNT_REF").Value & vbCrLf & _
                        "    Company Name: " & oPurchaseRecord.Fields.Item("NAME").Value & vbCrLf & vbCrLf & _
                        "Do you want to create the products against this Account?"

                    If UserMessaging.YesNoMessage(sMessage) = MsgBoxResult.Yes Then

                        GetSupplierAccount = oPurchaseRecord.Fields.Item("ACCOUNT_REF").Value
                        Exit For

                    End If

                End If

                oPurchaseRecord.MoveNext()
                pro.Increment(1)

            Next

        Catch ex As Exception

            ErrorHandler("Fatal Error getting supplier account.", ex)

        Finally

            pro.Visible = bVis

        End Try

    End Function

    ''' <summary>
    ''' The supplier's details from the purchase ledger. A missing account raises an error when
    ''' bErrorIfMissing, else gives a contact with no account.
    ''' </summary>
    Public Function GetSupplierInfo(ByRef sAcc As String, ByRef bErrorIfMissing As Boolean) As Contact

        Dim oPurchaseRecord As Object = m_ws.CreateObject("PurchaseRecord")

        GetSupplierInfo = New Contact

        oPurchaseRecord.Fields.Item("ACCOUNT_REF").Value = Left(sAcc, 8)

        If oPurchaseRecord.Find(False) Then

            With GetSupplierInfo
                .CompanyID = oPurchaseRecord.Fields.Item("ACCOUNT_REF").Value
                .CompanyAccount = .CompanyID
                .CompanyName = oPurchaseRecord.Fields.Item("NAME").Value
                .ContactName = oPurchaseRecord.Fields.Item("CONTACT_NAME").Value
                .Address1 = oPurchaseRecord.Fields.Item("ADDRESS_1").Value
                .Address2 = oPurchaseRecord.Fields.Item("ADDRESS_2").Value
                .City = oPurchaseRecord.Fields.Item("ADDRESS_3").Value
                .State = oPurchaseRecord.Fields.Item("ADDRESS_4").Value
                .PostalCode = oPurchaseRecord.Fields.Item("ADDRESS_5").Value
                .Country = oPurchaseRecord.Fields.Item("COUNTRY_CODE").Value
                .Phone = oPurchaseRecord.Fields.Item("TELEPHONE").Value
                .Fax = oPurchaseRecord.Fields.Item("FAX").Value
                .Email = oPurchaseRecord.Fields.Item("E_MAIL").Value
            End With

        ElseIf bErrorIfMissing Then

            Throw New ApplicationException("The supplier account '" & sAcc & "' could not be found in Sage.")

        End If

    End Function

#End Region

#Region "Sage Products"

    ''' <summary>
    ''' Creates the product of the wizard's pages. When a product with its code exists, bUpdate
    ''' updates it instead: each of sFields gets the value at the same position of sValues, added
    ''' after the old value and sSep where sAppend holds True there.
    ''' </summary>
    Public Function CreateProduct(ByRef frm As frmProductWizard, ByRef bUpdate As Boolean, ByRef sFields() As String, ByRef sValues() As String, ByRef sAppend() As String, ByRef sSep As String) As Boolean

        Dim i As Integer

        CreateProduct = False

        ' ValidateProduct either returns True or throws ApplicationException.
        If ValidateProduct(frm) Then

            Dim oStockRecord As Object = m_ws.CreateObject("StockRecord")

            oStockRecord.Fields.Item("STOCK_CODE").Value = UCase(Left$(frm.txtCode.Text, 30))

            If oStockRecord.Find(False) Then

                If Not bUpdate Then

                    Throw New ApplicationException("A product already exists in Sage with the code '" + frm.txtCode.Text + "'." + vbNewLine + "This product will not be created in Sage.")

                End If

                oStockRecord.Edit()

                For i = sFields.GetLowerBound(0) To sFields.GetUpperBound(0)

                    If Not String.IsNullOrEmpty(sFields(i)) Then

                        If i <= sAppend.GetUpperBound(0) AndAlso String.Compare(sAppend(i), "True", True) = 0 Then
                            oStockRecord.Fields.Item(sFields(i)).Value = modGeneral.ConcatValues(CStr(oStockRecord.Fields.Item(sFields(i)).Value), sValues(i), sSep)
                        Else
                            oStockRecord.Fields.Item(sFields(i)).Value = sValues(i)
                        End If

                    End If

                Next

                Return oStockRecord.Update()

            End If

            ' Fields below are cut to the lengths shown; empty numbers become 0.
            oStockRecord.AddNew()
            '@STOCK_CODE
            oStockRecord.Fields.Item("STOCK_CODE").Value = UCase(Left$(frm.txtCode.Text, 30))
            '@DESCRIPTION
            oStockRecord.Fields.Item("DESCRIPTION").Value = Left$(frm.txtDescription.Text, 60)
            '@ITEM_TYPE: the list position, 0 for a stock item
            oStockRecord.Fields.Item("ITEM_TYPE").Value = frm.cboItemType.SelectedIndex
            '@STOCK_CAT
            oStockRecord.Fields.Item("STOCK_CAT").Value = CInt(Left$(frm.cboCategory.Text, 3))
            '@LOCATION
            oStockRecord.Fields.Item("LOCATION").Value = Left$(frm.txtLocation.Text, 16)
            '@COMMODITY_CODE
            oStockRecord.Fields.Item("COMMODITY_CODE").Value = Left$(frm.txtCommodityCode.Text, 30)
            '@UNIT_WEIGHT
            oStockRecord.Fields.Item("UNIT_WEIGHT").Value = If(String.IsNullOrEmpty(frm.txtWeight.Text), 0, CDbl(frm.txtWeight.Text))
            '@NOMINAL_CODE
            oStockRecord.Fields.Item("NOMINAL_CODE").Value = Left$(frm.cboSalesNominalCode.Text, 8)
            '@PURCHASE_NOMINAL_CODE
            oStockRecord.Fields.Item("PURCHASE_NOMINAL_CODE").Value = Left$(frm.cboPurchaseNominalCode.Text, 8)
            '@SALES_PRICE
            oStockRecord.Fields.Item("SALES_PRICE").Value = If(String.IsNullOrEmpty(frm.txtSalesPrice.Text), 0, CDbl(frm.txtSalesPrice.Text))
            '@UNIT_OF_SALE
            oStockRecord.Fields.Item("UNIT_OF_SALE").Value = Left$(frm.txtUnitOfSale.Text, 8)
            '@TAX_CODE: the list position, which GetTaxCodeData makes the tax code
            oStockRecord.Fields.Item("TAX_CODE").Value = frm.cboTaxCode.SelectedIndex
            '@DEPT_NUMBER
            oStockRecord.Fields.Item("DEPT_NUMBER").Value = CInt(Left$(frm.cboDepartment.Text, 3))
            '@SUPPLIER_REF
            oStockRecord.Fields.Item("SUPPLIER_REF").Value = UCase(Left$(frm.cboSupplierAccount.Text, 8))
            '@SUPPLIER_PART_NUMBER
            oStockRecord.Fields.Item("SUPPLIER_PART_NUMBER").Value = Left$(frm.txtPartNumber.Text, 16)
            '@LAST_PURCHASE_PRICE
            oStockRecord.Fields.Item("LAST_PURCHASE_PRICE").Value = If(String.IsNullOrEmpty(frm.txtCostPrice.Text), 0, CDbl(frm.txtCostPrice.Text))
            '@REORDER_LEVEL
            oStockRecord.Fields.Item("REORDER_LEVEL").Value = If(String.IsNullOrEmpty(frm.txtReOrderLevel.Text), 0, CDbl(frm.txtReOrderLevel.Text))
            '@REORDER_QTY
            oStockRecord.Fields.Item("REORDER_QTY").Value = If(String.IsNullOrEmpty(frm.txtReOrderQuantity.Text), 0, CDbl(frm.txtReOrderQuantity.Text))

            Return oStockRecord.Update()

        End If

    End Function

    ''' <summary>
    ''' Numeric checks skip empty fields, which CreateProduct then treats as 0.
    ''' </summary>
    Public Function ValidateProduct(ByRef frm As frmProductWizard) As Boolean

        ValidateProduct = False

        If String.IsNullOrEmpty(frm.txtCode.Text) Then Throw New ApplicationException("A Code must be entered for the Product.")

        If String.IsNullOrEmpty(frm.txtDescription.Text) Then Throw New ApplicationException("A Description must be entered for the Product.")

        If Not String.IsNullOrEmpty(frm.txtWeight.Text) AndAlso Not IsNumeric(frm.txtWeight.Text) Then Throw New ApplicationException("Weight must be numeric.")

        If Not String.IsNullOrEmpty(frm.txtSalesPrice.Text) AndAlso Not IsNumeric(frm.txtSalesPrice.Text) Then Throw New ApplicationException("Sale Price must be numeric.")

        If Not String.IsNullOrEmpty(frm.txtCostPrice.Text) AndAlso Not IsNumeric(frm.txtCostPrice.Text) Then Throw New ApplicationException("Cost Price must be numeric.")

        If Not String.IsNullOrEmpty(frm.txtReOrderLevel.Text) AndAlso Not IsNumeric(frm.txtReOrderLevel.Text) Then Throw New ApplicationException("Re-Order Level must be numeric.")

        If Not String.IsNullOrEmpty(frm.txtReOrderQuantity.Text) AndAlso Not IsNumeric(frm.txtReOrderQuantity.Text) Then Throw New ApplicationException("Re-Order Quantity must be numeric.")

        Return True

    End Function

#End Region

End Class
