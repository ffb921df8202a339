' Stand-in for Sage 200, the accounts program, as a program logs on to it and reads and posts
' through its API: the system (the companies and the users with the features their roles allow)
' and each company's data: customers, suppliers, stock items, additional charges, warehouse
' holdings, tax codes, currencies and the posted sales and purchase documents with their lines.
' Everything is plain XML under Sage200 in the stand-in data folder, read at each call and written
' back by Save:
'   Sage200\System.xml           <System><Company Name="Demo" Suspended="False"/>
'                                  <User Name="WS\ann" Companies="Demo" Features="OverrideSOPPrices"/></System>
'   Sage200\<company>\<table>.xml <Records><Record Reference="C001" Name="Acme Ltd"/></Records>
' One attribute a field, values as text (numbers in the invariant culture, dates yyyy-MM-dd). A
' document record holds its lines as <Line> elements. Comparisons of text ignore case, as the
' database does.
Imports System.Globalization
Imports System.IO

Namespace Sage200

    ''' <summary>A logon to Sage 200 as a user of its system.</summary>
    Public Class Application

        Private ReadOnly m_system As XElement
        Private ReadOnly m_user As XElement

        ''' <summary>Logs on as the Windows user (DOMAIN\name); one not set up in Sage 200 is refused.</summary>
        Public Sub New(ByVal sUser As String)
            m_system = XElement.Load(StandIn.DataFolder.PathOf("Sage200", "System.xml"))
            m_user = m_system.Elements("User").FirstOrDefault(Function(u) String.Compare(u.@Name, sUser, True) = 0)
            If m_user Is Nothing Then Throw New UnauthorizedAccessException("The user '" & sUser & "' is not set up in Sage 200.")
        End Sub

        ''' <summary>The companies the user may open.</summary>
        Public ReadOnly Property Companies As List(Of Company)
            Get
                Dim names() As String = Split(m_user.@Companies, "|")
                Return m_system.Elements("Company").Where(Function(c) names.Contains(c.@Name, StringComparer.OrdinalIgnoreCase)) _
                    .Select(Function(c) New Company(c.@Name, c.@Suspended = "True")).ToList()
            End Get
        End Property

        ''' <summary>Whether the user's role allows the feature (OverrideSOPPrices, OverrideSOPCosts).</summary>
        Public Function HasFeature(ByVal sFeature As String) As Boolean
            Return Split(m_user.@Features, "|").Contains(sFeature, StringComparer.OrdinalIgnoreCase)
        End Function

    End Class

    Public Class Company

        Public ReadOnly Property Name As String
        Public ReadOnly Property Suspended As Boolean

        Friend Sub New(ByVal sName As String, ByVal bSuspended As Boolean)
            Name = sName
            Suspended = bSuspended
        End Sub

        ''' <summary>A table of the company: Customers, Suppliers, StockItems, SalesOrders ...</summary>
        Public Function Table(ByVal sName As String) As Table
            Return New Table(StandIn.DataFolder.PathOf("Sage200", Name, sName & ".xml"))
        End Function

    End Class

    Public Class Table

        Private ReadOnly m_file As String
        Private ReadOnly m_root As XElement

        Friend Sub New(ByVal sFile As String)
            m_file = sFile
            m_root = If(File.Exists(sFile), XElement.Load(sFile), New XElement("Records"))
        End Sub

        ''' <summary>
        ''' The records whose field compares with the value by the operator (=, &lt;&gt;, &lt;, &gt;,
        ''' &lt;=, &gt;=, LIKE with % and _); a value of Nothing gives every record.
        ''' </summary>
        Public Function Find(ByVal sField As String, ByVal sOperator As String, ByVal oValue As Object) As List(Of Record)
            Dim records As IEnumerable(Of Record) = m_root.Elements("Record").Select(Function(r) New Record(r))
            If oValue Is Nothing Then Return records.ToList()
            Dim sValue As String = Record.ToText(oValue)
            Return records.Where(Function(r) Compares(CStr(r(sField)), sOperator, sValue)).ToList()
        End Function

        Private Shared Function Compares(ByVal a As String, ByVal sOperator As String, ByVal b As String) As Boolean
            Dim n As Integer = If(IsNumeric(a) AndAlso IsNumeric(b), Val(a).CompareTo(Val(b)), String.Compare(a, b, True))
            Select Case sOperator.ToUpperInvariant()
                Case "=" : Return n = 0
                Case "<>" : Return n <> 0
                Case "<" : Return n < 0
                Case ">" : Return n > 0
                Case "<=" : Return n <= 0
                Case ">=" : Return n >= 0
                Case "LIKE" : Return a.ToUpperInvariant() Like b.ToUpperInvariant().Replace("%", "*").Replace("_", "?")
                Case Else : Throw New ArgumentException("Unknown operator '" & sOperator & "'.")
            End Select
        End Function

        ''' <summary>The first record whose field equals the value, or Nothing.</summary>
        Public Function Item(ByVal sField As String, ByVal oValue As Object) As Record
            Return Find(sField, "=", oValue).FirstOrDefault()
        End Function

        Public Function Add() As Record
            Dim element As New XElement("Record")
            m_root.Add(element)
            Return New Record(element)
        End Function

        ''' <summary>The document number after the highest in the table, ten digits: 0000000001 first.</summary>
        Public Function NextNumber() As String
            Return (m_root.Elements("Record").Select(Function(r) CLng(Val(r.@DocumentNo))).DefaultIfEmpty(0).Max() + 1).ToString("0000000000")
        End Function

        Public Sub Save()
            m_root.Save(m_file)
        End Sub

    End Class

    Public Class Record

        Private ReadOnly m_element As XElement

        Friend Sub New(ByVal element As XElement)
            m_element = element
        End Sub

        Friend Shared Function ToText(ByVal value As Object) As String
            If value Is Nothing Then Return ""
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A field's value as text; "" when the record has none.</summary>
        Default Public Property Item(ByVal sField As String) As Object
            Get
                Return If(m_element.Attribute(sField)?.Value, "")
            End Get
            Set(ByVal value As Object)
                m_element.SetAttributeValue(sField, ToText(value))
            End Set
        End Property

        ''' <summary>A document's lines, in order.</summary>
        Public ReadOnly Property Lines As List(Of Record)
            Get
                Return m_element.Elements("Line").Select(Function(l) New Record(l)).ToList()
            End Get
        End Property

        Public Function AddLine() As Record
            Dim element As New XElement("Line")
            m_element.Add(element)
            Return New Record(element)
        End Function

        Public Sub RemoveLines()
            m_element.Elements("Line").Remove()
        End Sub

    End Class

End Namespace
