' Stand-in for Sage Data Objects (SDO), Sage 50's COM library: the engine that
' CreateObject("SDOEngine.15") makes, its workspace on a company's data and the record objects the
' workspace creates (SalesRecord, PurchaseRecord, StockRecord, NominalData, ControlData ...).
' A company is a folder under Sage50 in the stand-in data folder; each ledger is one plain XML file
' there, named after the object without "Record" or "Data" (SalesRecord and SalesData are both
' Sales.xml), one <Record> element a record and one attribute a field:
'   <Records><Record ACCOUNT_REF="A001" NAME="Acme Ltd"/></Records>
' Users.xml holds the logons (LOGON, PASSWORD) the workspace accepts. Values are kept as text:
' dates as yyyy-MM-dd, numbers in the invariant culture. A stock transaction posted through
' StockTran (StockTran.xml) changes the product's QTY_IN_STOCK in Stock.xml, as Sage does.
Imports System.Globalization
Imports System.IO
Imports System.Xml

Namespace SageDataObjects

    <System.Runtime.InteropServices.ProgId("SDOEngine.15")>
    Public Class SDOEngine

        Public ReadOnly Property Workspaces As New Workspaces

    End Class

    Public Class Workspaces

        Private ReadOnly m_items As New List(Of WorkSpace)

        Public Function Add(ByVal Name As String) As WorkSpace
            Dim ws As New WorkSpace
            m_items.Add(ws)
            Return ws
        End Function

    End Class

    Public Class WorkSpace

        Private m_companyFolder As String

        ''' <summary>
        ''' Opens the company's data: a folder under Sage50 in the data folder (or a full path);
        ''' empty for the first company there. The logon must be one of the company's users.
        ''' </summary>
        Public Function Connect(ByVal DataPath As String, ByVal UserName As String, ByVal Password As String, ByVal UniqueId As String) As Boolean
            Dim root As String = Path.GetDirectoryName(StandIn.DataFolder.PathOf("Sage50", "x"))
            Dim folder As String
            If String.IsNullOrEmpty(DataPath) Then
                folder = Directory.GetDirectories(root).OrderBy(Function(d) d).FirstOrDefault()
            Else
                folder = Path.Combine(root, DataPath.Replace("\"c, Path.DirectorySeparatorChar))
            End If
            If folder Is Nothing OrElse Not Directory.Exists(folder) Then Throw New DirectoryNotFoundException("Sage data not found: '" & DataPath & "'.")
            Dim users As New SdoRecord(folder, "Users")
            If Not users.Rows.Any(Function(u) String.Compare(u("LOGON"), UserName, True) = 0 AndAlso u("PASSWORD") = If(Password, "")) Then
                Throw New UnauthorizedAccessException("Invalid Sage logon name or password.")
            End If
            m_companyFolder = folder
            Return True
        End Function

        Public Sub Disconnect()
            m_companyFolder = Nothing
        End Sub

        Public Function CreateObject(ByVal Name As String) As Object
            If m_companyFolder Is Nothing Then Throw New InvalidOperationException("The workspace is not connected.")
            Dim table As String = Name
            For Each suffix As String In {"Record", "Data"}
                If table.EndsWith(suffix) AndAlso table.Length > suffix.Length Then table = table.Substring(0, table.Length - suffix.Length)
            Next
            Return New SdoRecord(m_companyFolder, table)
        End Function

    End Class

    ''' <summary>
    ''' A record object: the records of one ledger file, a current position (from the first record)
    ''' and the field buffer of the current or new record.
    ''' </summary>
    Public Class SdoRecord

        Private ReadOnly m_file As String
        Friend ReadOnly Rows As New List(Of Dictionary(Of String, String))
        Private m_pos As Integer
        Private m_buffer As Dictionary(Of String, String)
        Private ReadOnly m_assigned As New Dictionary(Of String, String)
        Private m_isNew As Boolean

        Friend Sub New(ByVal companyFolder As String, ByVal table As String)
            m_file = Path.Combine(companyFolder, table & ".xml")
            If File.Exists(m_file) Then
                For Each r As XElement In XElement.Load(m_file).Elements("Record")
                    Rows.Add(r.Attributes().ToDictionary(Function(a) a.Name.LocalName, Function(a) a.Value))
                Next
            End If
            Position(0)
        End Sub

        Private Sub Position(ByVal pos As Integer)
            m_pos = pos
            m_isNew = False
            m_assigned.Clear()
            m_buffer = If(pos >= 0 AndAlso pos < Rows.Count, New Dictionary(Of String, String)(Rows(pos)), New Dictionary(Of String, String))
        End Sub

        Friend Shared Function ToText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then Return If(CBool(value), "1", "0")
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

        Friend Function GetValue(ByVal name As String) As String
            Dim value As String = Nothing
            Return If(m_buffer.TryGetValue(name, value), value, "")
        End Function

        Friend Sub SetValue(ByVal name As String, ByVal value As Object)
            m_buffer(name) = ToText(value)
            m_assigned(name) = m_buffer(name)
        End Sub

        Public ReadOnly Property Fields As New Fields(Me)

        Default Public ReadOnly Property Item(ByVal Name As String) As Field
            Get
                Return New Field(Me, Name)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public ReadOnly Property IsEOF As Boolean
            Get
                Return m_pos >= Rows.Count
            End Get
        End Property

        ''' <summary>Loads record Index, counting from 1.</summary>
        Public Function Read(ByVal Index As Integer) As Boolean
            Position(Index - 1)
            Return Index >= 1 AndAlso Index <= Rows.Count
        End Function

        Public Function MoveFirst() As Boolean
            Position(0)
            Return Rows.Count > 0
        End Function

        Public Function MoveNext() As Boolean
            Position(Math.Min(m_pos + 1, Rows.Count))
            Return Not IsEOF
        End Function

        Public Function MoveLast() As Boolean
            Position(Rows.Count - 1)
            Return Rows.Count > 0
        End Function

        ''' <summary>
        ''' Finds the first record whose fields match the ones set since the last move: exactly, or
        ''' as a prefix when bPartial.
        ''' </summary>
        Public Function Find(ByVal bPartial As Boolean) As Boolean
            Dim keys As New Dictionary(Of String, String)(m_assigned)
            For i As Integer = 0 To Rows.Count - 1
                Dim row As Dictionary(Of String, String) = Rows(i)
                If keys.All(Function(k) row.ContainsKey(k.Key) AndAlso If(bPartial, row(k.Key).StartsWith(k.Value), row(k.Key) = k.Value)) Then
                    Position(i)
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function FindFirst(ByVal FieldName As String, ByVal Value As Object) As Boolean
            Return FindFrom(0, FieldName, Value)
        End Function

        Public Function FindNext(ByVal FieldName As String, ByVal Value As Object) As Boolean
            Return FindFrom(m_pos + 1, FieldName, Value)
        End Function

        Private Function FindFrom(ByVal start As Integer, ByVal fieldName As String, ByVal value As Object) As Boolean
            For i As Integer = start To Rows.Count - 1
                Dim field As String = Nothing
                If Rows(i).TryGetValue(fieldName, field) AndAlso String.Compare(field, ToText(value), True) = 0 Then
                    Position(i)
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function AddNew() As Boolean
            Position(Rows.Count)
            m_isNew = True
            Return True
        End Function

        Public Function Edit() As Boolean
            m_isNew = False
            Return Not IsEOF
        End Function

        ''' <summary>Writes the new record, or the edited current one, to the ledger file.</summary>
        Public Function Update() As Boolean
            If m_isNew Then
                If Path.GetFileNameWithoutExtension(m_file) = "StockTran" AndAlso Not PostStockTran() Then Return False
                Rows.Add(New Dictionary(Of String, String)(m_buffer))
            ElseIf Not IsEOF Then
                Rows(m_pos) = New Dictionary(Of String, String)(m_buffer)
            Else
                Return False
            End If
            Save()
            Position(If(m_isNew, Rows.Count - 1, m_pos))
            Return True
        End Function

        ''' <summary>
        ''' Posts the new stock transaction to its product: an adjustment in (TYPE 1) adds QUANTITY
        ''' to QTY_IN_STOCK. False when the stock ledger has no such product.
        ''' </summary>
        Private Function PostStockTran() As Boolean
            If GetValue("TYPE") <> "1" Then Throw New NotSupportedException("Only adjustments in (TYPE 1) are posted.")
            Dim stock As New SdoRecord(Path.GetDirectoryName(m_file), "Stock")
            If Not stock.FindFirst("STOCK_CODE", GetValue("STOCK_CODE")) Then Return False
            stock.SetValue("QTY_IN_STOCK", Val(stock.GetValue("QTY_IN_STOCK")) + Val(GetValue("QUANTITY")))
            Return stock.Update()
        End Function

        Private Sub Save()
            Dim root As New XElement("Records")
            For Each row As Dictionary(Of String, String) In Rows
                root.Add(New XElement("Record", row.Select(Function(f) New XAttribute(f.Key, f.Value))))
            Next
            root.Save(m_file)
        End Sub

    End Class

    Public Class Fields

        Private ReadOnly m_record As SdoRecord

        Friend Sub New(ByVal record As SdoRecord)
            m_record = record
        End Sub

        Default Public ReadOnly Property Item(ByVal Name As String) As Field
            Get
                Return New Field(m_record, Name)
            End Get
        End Property

    End Class

    Public Class Field

        Private ReadOnly m_record As SdoRecord
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal record As SdoRecord, ByVal sName As String)
            m_record = record
            Name = sName
        End Sub

        Public Property Value As Object
            Get
                Return m_record.GetValue(Name)
            End Get
            Set(ByVal v As Object)
                m_record.SetValue(Name, v)
            End Set
        End Property

    End Class

End Namespace
