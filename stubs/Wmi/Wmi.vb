' Stand-in for WMI (System.Management), whose searcher Mono does not implement: the searcher and
' the instances it finds, for the WQL queries "SELECT ... FROM <class> [WHERE <property> = <value>
' [AND ...]]" (values quoted or not, conditions in brackets or not). The machine's instances are
' read from the plain file Wmi\Instances.xml under the stand-in data folder, an element an
' instance, named by its class, its properties as attributes:
'   <Instances><Win32_LogicalDisk Name="C:" DriveType="3" VolumeSerialNumber="9C2E41A7"/></Instances>
' Class and property names and values compare without regard to case, as in WMI; a property the
' instance lacks is Nothing. In place of the framework's System.Management in the programs.
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly m_query As String

        Public Sub New(ByVal queryString As String)
            m_query = queryString
        End Sub

        ''' <summary>The instances of the query's class that meet its conditions.</summary>
        Public Function [Get]() As List(Of ManagementObject)
            Dim m As Match = Regex.Match(m_query, "^\s*SELECT\s+.+?\s+FROM\s+(\w+)(?:\s+WHERE\s+(.+?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New ArgumentException("Invalid query: " & m_query)
            Dim conditions As New List(Of KeyValuePair(Of String, String))
            If m.Groups(2).Success Then
                For Each sCondition As String In Regex.Split(m.Groups(2).Value, "\s+AND\s+", RegexOptions.IgnoreCase)
                    Dim c As Match = Regex.Match(sCondition, "^\s*\(?\s*(\w+)\s*=\s*(?:'([^']*)'|""([^""]*)""|([^\s()'""]+))\s*\)?\s*$")
                    If Not c.Success Then Throw New ArgumentException("Invalid query: " & m_query)
                    conditions.Add(New KeyValuePair(Of String, String)(c.Groups(1).Value, c.Groups(2).Value & c.Groups(3).Value & c.Groups(4).Value))
                Next
            End If
            Return XDocument.Load(StandIn.DataFolder.PathOf("Wmi", "Instances.xml")).Root.Elements() _
                .Where(Function(x) String.Equals(x.Name.LocalName, m.Groups(1).Value, StringComparison.OrdinalIgnoreCase) AndAlso
                           conditions.All(Function(c) String.Equals(ManagementObject.ValueOf(x, c.Key), c.Value, StringComparison.OrdinalIgnoreCase))) _
                .Select(Function(x) New ManagementObject(x)).ToList()
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly m_instance As XElement

        Public Sub New()
        End Sub

        Friend Sub New(ByVal instance As XElement)
            m_instance = instance
        End Sub

        ''' <summary>The value of the instance's property; Nothing where it lacks it.</summary>
        Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return ValueOf(m_instance, propertyName)
            End Get
        End Property

        Friend Shared Function ValueOf(ByVal instance As XElement, ByVal propertyName As String) As String
            If instance Is Nothing Then Return Nothing
            Return instance.Attributes().Where(Function(a) String.Equals(a.Name.LocalName, propertyName, StringComparison.OrdinalIgnoreCase)).Select(Function(a) a.Value).FirstOrDefault()
        End Function
    End Class

End Namespace
