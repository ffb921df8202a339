''' <summary>
''' The connection to a QuoteWerks database (such as Vendors.mdb): an Access file in the QuoteWerks
''' folder, or the QuoteWerks database on SQL Server when bIsOnSQL, with its logon, name and owner.
''' </summary>
Public Class hitQWDBConnection

    Protected m_con As OleDb.OleDbConnection
    Protected m_isOnSQL As Boolean
    Private m_server As String
    Private m_login As String
    Private m_password As String
    Private m_dbName As String
    Protected m_dbOwner As String

    Public Sub New(ByRef sEdition As String, Optional ByVal bIsOnSQL As Boolean = False, Optional ByRef sServer As String = "", Optional ByRef sLogin As String = "", Optional ByRef sPassword As String = "", Optional ByRef sDBName As String = "", Optional ByRef sDBOwner As String = "")
        MyBase.New()
        m_isOnSQL = bIsOnSQL
        m_server = sServer
        m_login = sLogin
        m_password = sPassword
        m_dbName = sDBName
        m_dbOwner = sDBOwner
    End Sub

    ''' <summary>
    ''' Opens the database sDB: the file of that name in the folder of the running QuoteWerks, or
    ''' the SQL Server database, which holds all of QuoteWerks' tables.
    ''' </summary>
    Public Function Connect(ByRef sDB As String) As Boolean
        If m_isOnSQL Then
            m_con = New OleDb.OleDbConnection("Provider=SQLOLEDB;Data Source=" & m_server & ";Initial Catalog=" & m_dbName & ";User ID=" & m_login & ";Password=" & m_password)
        Else
            m_con = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & New hit.Shared.Registration.QWlicense().getInstallPath & "\" & sDB & "'")
        End If
        m_con.Open()
        Connect = True
    End Function

    Public Sub Disconnect()
        m_con.Close()
        m_con = Nothing
    End Sub

End Class
