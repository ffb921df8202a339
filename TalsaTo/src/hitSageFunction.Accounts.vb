' Reads and creates accounting records through the workspace object m_ws: customers and suppliers
' by account reference, projects by reference, and exchange rates by currency index. Most methods
' build a fresh record object from m_ws, truncate the key (8 characters for accounts, 12 for
' project references), find or load it and read one field. When the lookup fails, or an exception
' is passed to ErrorHandler, they return a fallback value (False, -1 or 0). GetCustomerAccount
' walks every sales record, gathers names that start with a prefix and lets the user pick one in
' frmSelector. CurrencyIndexFromCode yields the index that GetSageExchangeRate expects.
Option Explicit On
Imports hit.Shared

Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports hit.MSOutlook

Partial Public Class hitSageFunction
    Inherits hitSageConnection

    ''' <summary>
    ''' Returns the result of Find for the truncated reference, and False if anything throws,
    ''' because bResult is assigned in Finally.
    ''' </summary>
    Public Function CheckCustomerAccount(ByRef sAcc As String) As Boolean
        Dim bResult As Boolean = False
        Try
            Dim oSalesRec As Object = m_ws.CreateObject("SalesRecord")
            ' sAcc is ByRef, so the caller's variable is shortened too, e.g. "CUSTOMER01" comes
            ' back as "CUSTOMER".
            sAcc = Left(sAcc, 8)
            oSalesRec.Fields.Item("ACCOUNT_REF").Value = sAcc
            bResult = oSalesRec.Find(False)
        Catch ex As Exception
            ErrorHandler("Fatal Error checking customer account.", ex)
        Finally
            CheckCustomerAccount = bResult
        End Try
    End Function

    Public Function GetCustomerDepartment(ByRef sAcc As String) As Single
        ' -1 means the account was not found or an error occurred; otherwise DEPT_NUMBER is
        ' converted to Single.
        Dim fResult As Single = -1
        Try
            Dim oSalesRec As Object = m_ws.CreateObject("SalesRecord")
            sAcc = Left(sAcc, 8)
            oSalesRec.Fields.Item("ACCOUNT_REF").Value = sAcc
            If oSalesRec.Find(False) Then
                fResult = oSalesRec.Fields.Item("DEPT_NUMBER").Value
            End If
        Catch ex As Exception
            ErrorHandler("Fatal Error getting customer account department.", ex)
        Finally
            GetCustomerDepartment = fResult
        End Try
    End Function

    ''' <summary>
    ''' Scans all records in oSalesRecord and collects "REF: NAME" entries whose name starts with
    ''' the first iChars characters of sName. It then shows them in frmSelector and returns the
    ''' reference of the single chosen row. Every failure path returns an empty string after
    ''' reporting through ErrorHandler.
    ''' </summary>
    Public Function GetCustomerAccount(ByRef oSalesRecord As Object, _
                                         ByVal sName As String, _
                                         ByRef iChars As Integer, _
                                         ByRef pro As System.Windows.Forms.ProgressBar) As String

        Dim iNumCustomers As Integer = oSalesRecord.Count
        Dim iCount As Integer
        Dim iNum As Integer = 0
        ' The progress bar's original visibility is saved so Finally can restore it on every path.
        Dim bVis As Boolean = pro.Visible
        GetCustomerAccount = ""

        Try
            ' The loop runs Count times and calls MoveNext on each pass, so it must start from the
            ' first record whatever position the caller left.
            oSalesRecord.MoveFirst()
            pro.Minimum = 0
            pro.Maximum = iNumCustomers
            pro.Value = 0
            pro.Visible = True

            ' sName is ByVal here, so this truncation stays local; with iChars 3, "Smithson"
            ' becomes "Smi" and matches names starting "smi" in any case.
            sName = Left(sName, iChars)
            Dim sHeadings(1) As String
            sHeadings(0) = "Customer Name"
            sHeadings(1) = "Select"

            Dim sItems() As String = Nothing
            For iCount = 1 To iNumCustomers
                If oSalesRecord.Fields.Item("NAME").Value.ToString.StartsWith(sName, StringComparison.OrdinalIgnoreCase) Then
                    ' The array grows by one slot per match; iNum is both the match count and the
                    ' next free index.
                    ReDim Preserve sItems(iNum)
                    ' The text before the first colon is later cut back out as the account
                    ' reference.
                    sItems(iNum) = oSalesRecord.Fields.Item("ACCOUNT_REF").Value & ": " _
                                & oSalesRecord.Fields.Item("NAME").Value
                    iNum = iNum + 1
                End If
                oSalesRecord.MoveNext()
                pro.Increment(1)
            Next

            ' With no matches the array is still Nothing, so this throws before the selector is
            ' built; the catch below reports it and "" is returned.
            If iNum <= 0 Then
                Throw New ApplicationException("No Customers match using the first " & iChars.ToString & " characters.")
            End If

            Dim result As New frmSelector(sItems, _
                              sHeadings, _
                              "Select Customer", _
                              "Please select the customer that you would like to create a Sales Document for", _
                              "&Ok", _
                              "&Cancel", _
                              False)

            result.IgnoreNoSuppliers = False
            result.ShowDialog()

            If result.Cancelled Then
                Throw New ApplicationException("Customer selection cancelled.")
            End If
            If result.NoneSelected Then
                Throw New ApplicationException("No Customer selected.")
            End If

            ' Takes the first selected row: for "SMI001: Smith Ltd", IndexOf(":") is 6 and Left
            ' gives "SMI001"; iCount keeps that row's index after Exit For.
            For iCount = 0 To iNum - 1
                If result(iCount) Then
                    GetCustomerAccount = Left(sItems(iCount), sItems(iCount).IndexOf(":"))
                    Exit For
                End If
            Next
            ' Continues after the first selected row; any further selection clears the result and
            ' throws. NoneSelected has already ruled out an empty selection.
            For iCount = iCount + 1 To iNum - 1
                If result(iCount) Then
                    GetCustomerAccount = String.Empty
                    Throw New ApplicationException("More than one Customer selected.")
                End If
            Next

        Catch oEx As ApplicationException
            ' The user-facing cases (no match, cancel, nothing or several selected) are reported
            ' separately from unexpected exceptions, which are labelled fatal.
            ErrorHandler("Error getting Customer Account.", oEx)
        Catch ex As Exception
            ErrorHandler("Fatal Error getting Customer Account.", ex)
        Finally
            pro.Visible = bVis
        End Try


    End Function
    ''' <summary>
    ''' Creates a new SalesRecord from m_ws and delegates to the overload above.
    ''' </summary>
    Public Function GetCustomerAccount(ByRef sName As String, _
                                       ByRef iChars As Integer, _
                                       ByRef pro As System.Windows.Forms.ProgressBar) As String

        GetCustomerAccount = ""

        Try
            Dim oSalesRecord As Object = m_ws.CreateObject("SalesRecord")
            GetCustomerAccount = GetCustomerAccount(oSalesRecord, sName, iChars, pro)
        Catch ex As Exception
            ErrorHandler("Fatal Error getting customer account.", ex)
        End Try


    End Function

    Public Function GetCustomerBalance(ByRef sAcc As String) As Single

        ' 0 is returned both when the account is missing and on error, so a zero balance cannot be
        ' told apart from a failed lookup.
        GetCustomerBalance = 0
        Try
            Dim oSalesRec As Object = m_ws.CreateObject("SalesRecord")
            sAcc = Left(sAcc, 8)
            oSalesRec.Fields.Item("ACCOUNT_REF").Value = sAcc
            If oSalesRec.Find(False) Then
                GetCustomerBalance = oSalesRec.Fields.Item("BALANCE").Value
            End If
        Catch ex As Exception
            ErrorHandler("Fatal Error getting customer account balance.", ex)
        End Try

    End Function

    ''' <summary>
    ''' sAcc is ByVal here, so unlike the balance lookup the truncation does not reach the caller.
    ''' </summary>
    Public Function GetCustomerCreditLimit(ByVal sAcc As String) As Single

        GetCustomerCreditLimit = 0
        Try
            Dim oSalesRec As Object = m_ws.CreateObject("SalesRecord")
            sAcc = Left(sAcc, 8)
            oSalesRec.Fields.Item("ACCOUNT_REF").Value = sAcc
            If oSalesRec.Find(False) Then
                GetCustomerCreditLimit = oSalesRec.Fields.Item("CREDIT_LIMIT").Value
            End If
        Catch ex As Exception
            ErrorHandler("Fatal Error getting customer account credit limit.", ex)
        End Try

    End Function

    Public Function GetProjectID(ByVal sRef As String) As Integer

        ' -1 is kept when Load returns False for the 12-character reference or when an exception
        ' is reported.
        GetProjectID = -1
        Try
            Dim oProject As Object = m_ws.CreateProject
            sRef = Left(sRef, 12)
            If oProject.Load(sRef) Then
                GetProjectID = oProject.ProjectID
            End If
        Catch ex As Exception
            ErrorHandler("Fatal Error getting Project ID for Reference '" & sRef & "'.", ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the new ProjectID only when Update succeeds, otherwise -1. Name and description are
    ''' cut to 255 characters, and dates that IsDate rejects are left unset without an error.
    ''' </summary>
    Public Function CreateProject(ByRef sRef As String, _
                                   ByRef sName As String, _
                                   ByRef sStatus As String, _
                                   Optional ByRef strDescription As String = "", _
                                   Optional ByRef strStartDate As String = "", _
                                   Optional ByRef strEndDate As String = "" _
                                   ) As Integer

        CreateProject = -1
        Try
            Dim oProject As Object = m_ws.CreateProject
            Dim oStatus As Object = m_ws.CreateProjectStatus

            oProject.Reference = Left(sRef, 12)
            oProject.Name = Left(sName, 255)
            If strDescription.Length > 0 Then
                oProject.Description = Left(strDescription, 255)
            End If
            If IsDate(strStartDate) Then
                oProject.StartDate = CDate(strStartDate)
            End If
            If IsDate(strEndDate) Then
                oProject.EndDate = CDate(strEndDate)
            End If
            ' The status must load by the given value; if not, the exception skips Update, so no
            ' project is saved and -1 is returned.
            If oStatus.Load(sStatus) Then
                oProject.Status = oStatus
            Else
                Throw New ApplicationException("Project Status '" & sStatus & "' could not be found. Pease check the TalsaTo Configuration settings and try again.")
            End If

            If oProject.Update Then
                CreateProject = oProject.ProjectID
            End If

        Catch ex As Exception
            ErrorHandler("Fatal Error creating Project for Reference '" & sRef & "'.", ex)
        End Try

    End Function

    Public Function GetSupplierCurrency(ByVal sAcc As String) As Integer

        ' 0 is returned when the supplier is not found or on error.
        GetSupplierCurrency = 0
        Try
            Dim oPurchRec As Object = m_ws.CreateObject("PurchaseRecord")
            sAcc = Left(sAcc, 8)
            oPurchRec.Fields.Item("ACCOUNT_REF").Value = sAcc
            If oPurchRec.Find(False) Then
                GetSupplierCurrency = oPurchRec.Fields.Item("CURRENCY").Value
            End If
        Catch ex As Exception
            ErrorHandler("Fatal Error getting supplier account currency.", ex)
        End Try

    End Function

    Public Function GetSageExchangeRate(ByRef iIndex As Integer) As Double

        GetSageExchangeRate = 0
        Try
            Dim oCurrData As Object = m_ws.CreateObject("CurrencyData")
            ' The record read is one above the given index, so index 0 reads record 1.
            oCurrData.Read(iIndex + 1)

            GetSageExchangeRate = oCurrData.Fields.Item("EXCHANGE_RATE").Value
        Catch ex As Exception
            ErrorHandler("Fatal Error getting Sage exchange rate.", ex)
        End Try

    End Function


    ''' <summary>
    ''' Returns the position of the first GetCurrencyData entry whose last three characters equal
    ''' sCode, compared case-insensitively. "(none)" in any case, or no match, gives 0, which is
    ''' also the first entry's index.
    ''' </summary>
    Public Function CurrencyIndexFromCode(ByRef sCode As String) As Integer

        Dim nData() As String = GetCurrencyData()

        CurrencyIndexFromCode = 0
        If sCode.ToLower = "(none)" Then Exit Function

        Dim nCount As Integer
        For nCount = 0 To nData.GetUpperBound(0)
            ' Only the trailing three characters are compared, so an entry ending "EUR" matches
            ' the code "eur".
            If String.Compare(Right(nData(nCount).ToString, 3), sCode, True) = 0 Then
                CurrencyIndexFromCode = nCount
                Exit Function
            End If
        Next

    End Function


End Class
