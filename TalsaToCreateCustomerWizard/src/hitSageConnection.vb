Option Explicit On

''' <summary>
''' The connection to Sage 50 through Sage Data Objects that the Sage classes of the wizards build
''' on: the workspace m_ws of the company, the SDO version m_version, the lists the wizards offer and
''' what the customer and supplier wizards share when they create an account.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class hitSageConnection

    Protected m_ws As Object
    Protected m_version As String
    Protected m_isInstant As Boolean
    Protected m_logon As String = ""
    Protected m_password As String = ""
    Protected m_company As String = ""
    Protected m_account As String = ""
    Private m_engine As Object
    Private m_connected As Boolean = False

#Region "Constructors"

    Public Sub New(ByRef sVersion As String)

        MyBase.New()
        m_version = sVersion

    End Sub

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sVersion As String, ByRef bIsInstant As Boolean)

        Me.New(sVersion)
        m_logon = sLogon
        m_password = sPassword
        m_isInstant = bIsInstant

    End Sub

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sVersion As String, ByRef bIsInstant As Boolean, ByRef sCompany As String, ByRef sAccount As String)

        Me.New(sLogon, sPassword, sVersion, bIsInstant)
        m_company = sCompany
        m_account = sAccount

    End Sub

#End Region

#Region "Connection"

    ''' <summary>
    ''' Opens a workspace, named by the Sage account, on the company's data with the Sage logon.
    ''' An empty company is the company SDO offers by default.
    ''' </summary>
    Public Function Connect() As Boolean

        Connect = False

        Try

            If m_connected Then Disconnect()
            m_engine = CreateObject("SDOEngine." & m_version)
            m_ws = m_engine.Workspaces.Add(m_account)
            m_connected = m_ws.Connect(m_company, m_logon, m_password, m_account)
            Connect = m_connected

        Catch ex As Exception

            ErrorHandler("An error occurred connecting to Sage", ex)

        End Try

    End Function

    Public Function Disconnect() As Boolean

        If m_connected Then m_ws.Disconnect()
        m_ws = Nothing
        m_engine = Nothing
        m_connected = False
        Return True

    End Function

    ''' <summary>
    ''' Raises the error as an ApplicationException with its cause added to the message.
    ''' </summary>
    Public Sub ErrorHandler(ByVal sError As String, ByRef ex As Exception)

        If ex.InnerException Is Nothing Then
            sError = sError & vbCrLf & vbCrLf & ex.Message
        Else
            sError = sError & vbCrLf & vbCrLf & ex.InnerException.Message
        End If
        Throw New ApplicationException(sError)

    End Sub

#End Region

#Region "Listboxes"

    ''' <summary>
    ''' Obtain the list of Account Status codes to display on PnC screen
    ''' </summary>
    ''' <returns>array list of entries</returns>
    Public Function GetAccountStatusData() As String()

        Dim ws As Object
        Dim Index As Integer
        ' iCtr starts at -1 so the first record overwrites the empty placeholder in aData(0); with
        ' no records the list is that single empty string.
        Dim iCtr As Integer = -1
        Dim sStatus As String
        Dim aData(0) As String

        aData(0) = ""

        Try

            ws = m_ws.CreateObject("AccountStatusData")

            For Index = 1 To ws.Count

                ws.Read(Index)

                sStatus = ws.Fields.Item("STATUS").Value

                iCtr += 1
                ReDim Preserve aData(iCtr)

                ' The "00" prefix is the list position, not a stored code; CreateCustomer turns it
                ' back into ACCOUNT_STATUS with CInt(Left$(text, 2)), so the third entry "02 -
                ' ..." becomes status 2.
                aData(iCtr) = Format(iCtr, "00") + " - " & IIf(String.IsNullOrEmpty(sStatus), "", sStatus)

            Next

        Catch oException As Exception

            Call UserMessaging.FatalErrorMessage("Fatal Error getting AccountStatus data." + vbNewLine + vbNewLine + oException.Message)

        Finally

            ' Returning from Finally means a failed read still yields whatever was built so far,
            ' after the error message.
            GetAccountStatusData = aData

        End Try

    End Function

    ''' <summary>
    ''' Obtain the list of Country codes to display on PnC screen
    ''' </summary>
    ''' <returns>array list of entries</returns>
    Public Function GetCountryData() As String()

        Dim ws As Object
        Dim Index As Integer
        Dim iCtr As Integer = -1
        Dim sCodeName As String
        Dim sCodeCode As String
        Dim aData(0) As String

        aData(0) = ""

        Try

            ws = m_ws.CreateObject("CountryCodeData")

            For Index = 1 To ws.Count

                ws.Read(Index)

                ' Each entry reads "name - code", so Right$(text, 2) later recovers the
                ' two-letter code.
                sCodeName = ws.Fields.Item("COUNTRY_NAME").Value
                sCodeCode = ws.Fields.Item("COUNTRY_CODE").Value

                iCtr += 1
                ReDim Preserve aData(iCtr)

                aData(iCtr) = IIf(String.IsNullOrEmpty(sCodeName), "", sCodeName) & " - " & IIf(String.IsNullOrEmpty(sCodeCode), "", sCodeCode)

            Next

        Catch oException As Exception

            Call UserMessaging.FatalErrorMessage("Fatal Error getting Country data." + vbNewLine + vbNewLine + oException.Message)

        Finally

            GetCountryData = aData

        End Try

    End Function

    ''' <summary>
    ''' Obtain the list of Nominal Account Codes to display on PnC screen for the Category Code
    ''' </summary>
    ''' <returns>array list of entries</returns>
    Public Function GetNominalAccountData() As String()

        Dim ws As Object
        Dim Index As Integer
        Dim iCtr As Integer = -1
        Dim aData(0) As String

        aData(0) = ""

        Try

            ws = m_ws.CreateObject("NominalData")

            For Index = 1 To ws.Count

                iCtr += 1
                ReDim Preserve aData(iCtr)

                ws.Read(Index)

                ' Entries are bare account refs, which CreateCustomer writes back as DEF_NOM_CODE
                ' with Left$(text, 8).
                aData(iCtr) = ws.Fields.Item("ACCOUNT_REF").Value

            Next

        Catch oException As Exception

            Call UserMessaging.FatalErrorMessage("Fatal Error getting Nominal Account data." + vbNewLine + vbNewLine + oException.Message)

        Finally

            GetNominalAccountData = aData

        End Try

    End Function

    ''' <summary>
    ''' Obtain the list of Tax Codes to display on PnC screen for the Category Code
    ''' </summary>
    ''' <returns>array list of entries</returns>
    Public Function GetTaxCodeData() As String()

        Dim ws As Object
        Dim Index As Integer
        Dim iCtr As Integer = -1
        Dim sCodeName As String
        Dim sCodeCode As String
        Dim aData(0) As String

        aData(0) = ""

        Try

            ws = m_ws.CreateObject("ControlData")

            ' Tax codes are fields T0 to T99 of one control record, so there is no Read; list
            ' position equals the tax code number, and SelectedIndex is stored directly as a tax
            ' code. Position 9 gives "T9 - description".
            For Index = 0 To 99

                sCodeName = "T" + Index.ToString + "_DESCRIPTION"
                sCodeCode = ws.Fields.Item(sCodeName).Value

                iCtr += 1
                ReDim Preserve aData(iCtr)

                aData(iCtr) = "T" + Index.ToString + " - " & IIf(String.IsNullOrEmpty(sCodeCode), "", sCodeCode)

            Next

        Catch oException As Exception

            Call UserMessaging.FatalErrorMessage("Fatal Error getting Category data." + vbNewLine + vbNewLine + oException.Message)

        Finally

            GetTaxCodeData = aData

        End Try

    End Function

    ''' <summary>
    ''' Obtain the list of Departments: "NNN - name", the three digits being the department number.
    ''' </summary>
    ''' <returns>array list of entries</returns>
    Public Function GetDepartmentData() As String()

        Return GetRecordList("DepartmentData", "Department", Function(ws, Index) Format(CInt(ws.Fields.Item("NUMBER").Value), "000") & " - " & ws.Fields.Item("NAME").Value)

    End Function

    ''' <summary>
    ''' Obtain the list of Currencies: "NN - name - CODE", NN counting from 01; the currency number
    ''' kept on an account is NN less one.
    ''' </summary>
    ''' <returns>array list of entries</returns>
    Public Function GetCurrencyData() As String()

        Return GetRecordList("CurrencyData", "Currency", Function(ws, Index) Format(Index, "00") & " - " & ws.Fields.Item("NAME").Value & " - " & ws.Fields.Item("CODE").Value)

    End Function

    ''' <summary>
    ''' One entry for each record of the SDO object sObject, made by fEntry of the record and its
    ''' position (from 1); a single empty entry without records. A failed read is reported as a
    ''' fatal error in getting sWhat data and yields the entries made so far.
    ''' </summary>
    Protected Function GetRecordList(ByVal sObject As String, ByVal sWhat As String, ByVal fEntry As Func(Of Object, Integer, String)) As String()

        Dim aData() As String = {""}

        Try

            Dim ws As Object = m_ws.CreateObject(sObject)

            For Index As Integer = 1 To ws.Count

                ws.Read(Index)

                ReDim Preserve aData(Index - 1)
                aData(Index - 1) = fEntry(ws, Index)

            Next

        Catch oException As Exception

            Call UserMessaging.FatalErrorMessage("Fatal Error getting " & sWhat & " data." + vbNewLine + vbNewLine + oException.Message)

        End Try

        Return aData

    End Function

    ''' <summary>
    ''' The tax code ("T" and its number) whose rate is dRate; "" when no tax code has that rate.
    ''' </summary>
    Public Function GetTaxCode(ByRef dRate As Double) As String

        Dim ws As Object = m_ws.CreateObject("ControlData")
        Dim Index As Integer

        GetTaxCode = ""

        For Index = 0 To 99

            If Val(ws.Fields.Item("T" + Index.ToString + "_RATE").Value) = dRate Then

                GetTaxCode = "T" + Index.ToString
                Exit For

            End If

        Next

    End Function

#End Region

#Region "Accounts"

    ''' <summary>
    ''' Returns "" when no record matches.
    ''' </summary>
    Protected Function GetAccountByName(ByRef oRecord As Object, ByRef sName As String) As String

        Dim i As Integer
        Dim bFound As Boolean = False

        GetAccountByName = ""

        Try

            ' The record may have been left on another row by an earlier Find, so the scan starts
            ' from the first row.
            oRecord.MoveFirst()

            For i = 1 To oRecord.Count

                ' Names are compared case-insensitively against the first 60 characters, the same
                ' cut used when NAME is written.
                If StrComp(oRecord.Fields.Item("NAME").Value, Left$(sName, 60), CompareMethod.Text) = 0 Then

                    bFound = True

                    Exit For

                End If

                ' MoveNext comes after the check so that, on Exit For, the record is still on the
                ' match and ACCOUNT_REF below belongs to it.
                oRecord.MoveNext()

            Next

            If bFound Then GetAccountByName = oRecord.Fields.Item("ACCOUNT_REF").Value

        Catch e As Exception

            Throw New ApplicationException("Fatal Error getting account." + vbNewLine + vbNewLine + e.Message)

        End Try

    End Function

#End Region

End Class
