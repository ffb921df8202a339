Option Strict Off
Option Explicit On

Imports System.Data
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Functions
Inherits hit.MSOutlook.Connection

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Initializes object with connection parameters
    ''' </summary>
    ''' <param name="strVersion">[String] Hierarchical version of MSOutlook object [2000|2003|2007|2010|2011|2012]</param>
    ''' <param name="strNamespace">[String] Namespace of type of Outlook feature (Contatcts, Tasks, Notes, Calendar) (MAPI)</param>
    ''' <param name="strRootFolder">[String] Root Folder of Outlook Namespace</param>
    Public Sub New(ByRef strVersion As String, ByRef strNamespace As String, ByRef strRootFolder As String)
        MyBase.New(strVersion, strNamespace, strRootFolder)
    End Sub

#Region "Utility Functions"

    Private Function FolderGet(ByRef strFolderName As String) As Outlook.Folder
        FolderGet = Nothing
        ' Path segments are separated by "|", and each segment goes one folder level deeper. "A|B"
        ' has two segments, so the array below holds three slots and the last slot receives the
        ' result.
        Dim SFolder() As String = Split(strFolderName, "|")
        Dim lngMin As Integer = SFolder.GetLowerBound(0)
        Dim lngMax As Integer = SFolder.GetUpperBound(0) + 1
        Dim xFolders(lngMax) As Outlook.Folder
        ' The path starts at the root folder of the first store.
        xFolders(lngMin) = m_ns.Folders.GetFirst()
        For lngIdx As Integer = lngMin To lngMax - 1
            xFolders(lngIdx + 1) = xFolders(lngIdx).Folders(SFolder(lngIdx))
        Next
        FolderGet = xFolders(lngMax)
    End Function

#End Region

#Region "Contact Functions"

    ''' <summary>
    ''' Retrieves list of contacts as a dataset(table)
    ''' </summary>
    ''' <param name="strFolderName">[String] Folder path of personal folder (no Root)</param>
    ''' <param name="strFieldID">[String] Field name to populate as ID value [EntryID|UserID]</param>
    ''' <param name="strFieldName">[String] Field name to populate as Name value</param>
    ''' <param name="strFilterField">[String] Filter field</param>
    ''' <param name="strFilterOperator">[String] Filter operator [=|<>|Like|Not Like]</param>
    ''' <param name="strFilterValue">[String] Filter value</param>
    ''' <returns>[DataSet] DataSet containing two relevant fields: 0 ID, 1 Name</returns>
    Public Function ContactGetList(ByRef strFolderName As String, ByRef strFieldID As String, ByRef strFieldName As String, Optional ByRef strFilterField As String = "", Optional ByRef strFilterOperator As String = "", Optional ByRef strFilterValue As String = "") As DataSet
        ContactGetList = Nothing
        Dim objList As DataSet
        Dim dr As DataRow
        Dim col As Object
        Dim oFolder As Outlook.Folder
        Try
            objList = New DataSet("List")
            Dim oTable As New DataTable("List")
            oTable.Columns.Add("ID")
            oTable.Columns.Add("Name")
            objList.Tables.Add(oTable)
            oFolder = FolderGet(strFolderName)
            ' Only the folder's contacts are listed: an item of another type, such as a
            ' distribution list, is skipped.
            For Each c As Object In oFolder.Items
                If Not TypeOf c Is Outlook.ContactItem Then Continue For
                dr = objList.Tables("List").NewRow
                ' A built-in property is tried first, then a user-defined one with the same name.
                ' If both yield Nothing, the column stays DBNull.
                col = c.ItemProperties(strFieldID)
                If IsNothing(col) Then col = c.UserProperties(strFieldID)
                If Not IsNothing(col) Then dr.Item("ID") = col.Value
                col = c.ItemProperties(strFieldName)
                If IsNothing(col) Then col = c.UserProperties(strFieldName)
                If Not IsNothing(col) Then dr.Item("Name") = col.Value
                ' The row is added even when both columns are empty, so there is one row per
                ' contact.
                objList.Tables("List").Rows.Add(dr)
            Next
            ContactGetList = objList
        Catch ex As Exception
            ' ErrorHandler throws unless errors are ignored. The Nothing result only reaches the
            ' caller in that case.
            ErrorHandler("An error occurred retrieving Outlook BCM Contact List", ex)
        Finally
            oFolder = Nothing
        End Try
    End Function

#End Region

#Region "Email Functions"

    ''' <summary>
    '''     EnvioCorreoHTML
    ''' </summary>
    ''' <param name="strSubject">Subject of email</param>
    ''' <param name="strBody">Body of email in HTML format</param>
    ''' <param name="strTo">List of smtp addresses to be add to the recipients list, delimited by ";"</param>
    ''' <param name="strCC">List of smtp addresses to be add to the CC list, delimited by ";"</param>
    ''' <param name="strBCC">List of smtp addresses to be add to the BCC list, delimited by ";"</param>
    ''' <param name="strFilename">Filepath of file to be attached</param>
    ''' <param name="strDisplayname">Name to be viewed in Outlook with the attached file</param>
    ''' <param name="blnDisplaySend">True will display the email for reviewing before being sent 
    '''             False will send the email without viewing first </param>
    ''' <returns>True/False value</returns>
    Public Function EmailSend(ByRef strSubject As String, _
                              ByRef strBody As String, _
                              ByRef strTo As String, _
                              ByRef strCC As String, _
                              ByRef strBCC As String, _
                              ByRef strFilename As String, _
                              ByRef strDisplayname As String, _
                              Optional ByRef blnDisplaySend As Boolean = False, _
                              Optional ByRef blnHTML As Boolean = True) As Boolean
        EmailSend = False
        Dim blnConnected As Boolean = False
        ' blnConnected is True only when this call opened the session itself. A session the caller
        ' already opened is left open at the end.
        If m_connected = False Then blnConnected = Connect()
        Try
            Dim objMail As Object = m_app.CreateItem(Outlook.OlItemType.olMailItem)
            objMail.To = strTo
            objMail.CC = strCC
            objMail.BCC = strBCC
            objMail.Subject = strSubject
            If blnHTML = True Then
                objMail.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                ' strBody is inserted unescaped inside the BODY tags, so it must already be HTML
                ' markup.
                objMail.HTMLBody = "<HTML><BODY>" & strBody & "</BODY></HTML>"
            Else
                objMail.Body = strBody
            End If
            If Not String.IsNullOrEmpty(strFilename) Then
                objMail.Attachments.Add(strFilename, , strBody.Length, strDisplayname)
            End If
            ' True is returned either way, so the result does not confirm that the mail was delivered.
            If blnDisplaySend = True Then
                objMail.Display()
            Else
                objMail.Send()
            End If
            EmailSend = True
            objMail = Nothing
        Finally
            If blnConnected = True Then Disconnect()
        End Try
    End Function

#End Region

End Class
