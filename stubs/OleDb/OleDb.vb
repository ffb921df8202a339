' Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono does not implement: the
' OleDb types and members the suite calls, over SQLite (Mono.Data.Sqlite). A Jet database file
' (reginfo.lic, Vendors.mdb) is a SQLite file here. Connection strings keep their Jet form; only
' their Data Source is read. The SQL is passed on as given ("?" parameters in order, [names]).
' This namespace is in the global namespace, so the programs' "OleDb.OleDbConnection" finds it
' before System.Data.OleDb.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim m As Match = Regex.Match(connectionString, "Data Source\s*=\s*('[^']*'|""[^""]*""|[^;]*)", RegexOptions.IgnoreCase)
            Dim sFile As String = m.Groups(1).Value.Trim("'"c, """"c).Replace("\"c, Path.DirectorySeparatorChar)
            Me.ConnectionString = connectionString
            Inner = New SqliteConnection("Data Source=" & sFile & ";FailIfMissing=True")
        End Sub

        Public ReadOnly Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Friend ReadOnly Inner As SqliteCommand

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Me.Connection = connection
            Inner = New SqliteCommand(cmdText, connection.Inner)
            Parameters = New OleDbParameterCollection(Inner)
        End Sub

        Public ReadOnly Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As OleDbParameterCollection

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Inner.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly m_command As SqliteCommand

        Friend Sub New(ByVal command As SqliteCommand)
            m_command = command
        End Sub

        ''' <summary>Parameters are positional, as in Jet: the name is not matched.</summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            m_command.Parameters.Add(New SqliteParameter With {.Value = value})
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly m_reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            m_reader = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return m_reader.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return m_reader(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return m_reader.Read()
        End Function

        Public Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(m_reader.GetValue(ordinal))
        End Function

        Public Sub Close()
            m_reader.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_reader.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly m_command As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            m_command = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return New SqliteDataAdapter(m_command.Inner).Fill(dataSet, srcTable)
        End Function
    End Class

End Namespace
