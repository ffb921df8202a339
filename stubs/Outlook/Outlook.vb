' Stand-in for Microsoft Outlook and its interop types (Microsoft.Office.Interop.Outlook): the
' application that CreateObject("Outlook.Application") makes, its MAPI namespace, folders,
' contact items and mail items. Folders and contacts are read from the plain file
' Outlook\folders.xml under the stand-in data folder:
'   <Outlook><Folder Name="Personal Folders"><Folder Name="Contacts">
'     <Contact EntryID="1" FullName="Ann Lee" CompanyName="Lee Ltd" Email1Address="ann@lee.example"/>
'   </Folder></Folder></Outlook>
' Each contact attribute is a built-in property; a child <UserProperty Name="..." Value="..."/> is
' a user-defined one. A <DistList/> is a distribution list, an item that is no contact. A sent
' mail is written to Outlook\Sent, a displayed one to Outlook\Displayed, one text file each.
Imports System.IO
Imports System.Xml.Linq

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>
    ''' GetNamespace loads the folder file afresh on each call and wraps it in Folders and Folder
    ''' objects, which build their items on each read; CreateItem gives a MailItem whose Send or
    ''' Display writes a text file.
    ''' </summary>
    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
    End Enum

    Public Enum OlBodyFormat
        olFormatUnspecified = 0
        olFormatPlain = 1
        olFormatHTML = 2
    End Enum

    <System.Runtime.InteropServices.ProgId("Outlook.Application")>
    Public Class Application

        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            If String.Compare(Type, "MAPI", True) <> 0 Then Throw New ArgumentException("Only the MAPI namespace is available.")
            Return New [NameSpace](XDocument.Load(StandIn.DataFolder.PathOf("Outlook", "folders.xml")).Root)
        End Function

        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            ' Any item type but mail throws here, whereas Outlook's CreateItem also makes
            ' contacts, appointments, tasks and other items.
            If ItemType <> OlItemType.olMailItem Then Throw New ArgumentException("Only mail items can be created.")
            Return New MailItem
        End Function

    End Class

    Public Class [NameSpace]
        Public ReadOnly Property Folders As Folders

        Friend Sub New(ByVal root As XElement)
            Folders = New Folders(root)
        End Sub
    End Class

    Public Class Folders
        Implements IEnumerable

        Private ReadOnly m_folders As List(Of Folder)

        Friend Sub New(ByVal parent As XElement)
            m_folders = parent.Elements("Folder").Select(Function(x) New Folder(x)).ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_folders.Count
            End Get
        End Property

        ''' <summary>By position from 1, or by name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Folder
            Get
                If TypeOf Index Is String Then
                    Dim found As Folder = m_folders.FirstOrDefault(Function(f) String.Compare(f.Name, CStr(Index), True) = 0)
                    If found Is Nothing Then Throw New ArgumentException("The folder '" & CStr(Index) & "' does not exist.")
                    Return found
                End If
                Return m_folders(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetFirst() As Folder
            Return m_folders.FirstOrDefault()
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_folders.GetEnumerator()
        End Function
    End Class

    Public Class Folder
        Private ReadOnly m_element As XElement

        Friend Sub New(ByVal element As XElement)
            m_element = element
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return CStr(m_element.Attribute("Name"))
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(m_element)
            End Get
        End Property

        Public ReadOnly Property Items As IEnumerable
            Get
                ' A distribution list becomes a DistListItem with no members at all, unlike
                ' Outlook's, which has a name and its list members.
                Return m_element.Elements().Where(Function(x) x.Name <> "Folder").Select(Function(x) If(x.Name = "Contact", New ContactItem(x), CObj(New DistListItem))).ToList()
            End Get
        End Property
    End Class

    Public Class DistListItem
    End Class

    Public Class ContactItem
        Private ReadOnly m_element As XElement

        Friend Sub New(ByVal element As XElement)
            m_element = element
        End Sub

        ''' <summary>A built-in property, or Nothing when the contact has none of that name.</summary>
        Public ReadOnly Property ItemProperties(ByVal Name As String) As ItemProperty
            Get
                Dim attr As XAttribute = m_element.Attribute(Name)
                Return If(attr Is Nothing, Nothing, New ItemProperty(Name, attr.Value))
            End Get
        End Property

        ''' <summary>A user-defined property, or Nothing when the contact has none of that name.</summary>
        Public ReadOnly Property UserProperties(ByVal Name As String) As ItemProperty
            Get
                Dim prop As XElement = m_element.Elements("UserProperty").FirstOrDefault(Function(x) CStr(x.Attribute("Name")) = Name)
                Return If(prop Is Nothing, Nothing, New ItemProperty(Name, CStr(prop.Attribute("Value"))))
            End Get
        End Property
    End Class

    Public Class ItemProperty
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object

        Friend Sub New(ByVal sName As String, ByVal oValue As Object)
            Name = sName
            Value = oValue
        End Sub
    End Class

    Public Class MailItem
        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property HTMLBody As String = ""
        Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatPlain
        Public ReadOnly Property Attachments As New Attachments

        Public Sub Send()
            Write("Sent")
        End Sub

        Public Sub Display()
            Write("Displayed")
        End Sub

        Private Sub Write(ByVal sFolder As String)
            Dim sFile As String = StandIn.DataFolder.PathOf("Outlook", sFolder, Date.Now.ToString("yyyyMMdd-HHmmss-fffffff") & ".txt")
            Using w As New StreamWriter(sFile)
                w.WriteLine("To: " & [To])
                w.WriteLine("CC: " & CC)
                w.WriteLine("BCC: " & BCC)
                w.WriteLine("Subject: " & Subject)
                w.WriteLine("Format: " & BodyFormat.ToString())
                For Each a As Attachment In Attachments
                    w.WriteLine("Attachment: " & a.DisplayName & " (" & a.PathName & ", " & a.Size & " bytes)")
                Next
                w.WriteLine()
                w.WriteLine(If(BodyFormat = OlBodyFormat.olFormatHTML, HTMLBody, Body))
            End Using
        End Sub
    End Class

    Public Class Attachments
        Inherits List(Of Attachment)

        ''' <summary>
        ''' Type and Position are ignored here, whereas Outlook uses Type to choose how the file is
        ''' attached and Position to place it in the body.
        ''' </summary>
        Public Overloads Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As Attachment
            Dim a As New Attachment With {.PathName = CStr(Source), .Size = New FileInfo(CStr(Source)).Length}
            a.DisplayName = If(DisplayName Is Nothing OrElse String.IsNullOrEmpty(CStr(DisplayName)), Path.GetFileName(a.PathName), CStr(DisplayName))
            MyBase.Add(a)
            Return a
        End Function
    End Class

    Public Class Attachment
        Public Property PathName As String
        Public Property DisplayName As String
        Public Property Size As Long
    End Class

End Namespace
