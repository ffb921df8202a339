' Stand-in for QuoteWerks, the quoting program the suite plugs into: its COM server
' QuoteWerks.Application with the open (active) document's header and line values, the selected
' rows, the users and their settings, the install path and the licence key. Everything is held in
' the plain file QuoteWerks\QuoteWerks.xml under the stand-in data folder; QuoteWerks is "running"
' while that file exists. Each call reads the file and each change writes it back at once.
'   <QuoteWerks LicenseKey="QW-1234" LoggedInUser="Ann Admin">
'     <User Name="Ann Admin"><Setting Section="UserEmail" Key="EmailAddress">ann@x.example</Setting></User>
'     <Document DocNo="Q1001" DocType="QUOTE" Changed="False">
'       <Line Selected="True" LineType="1" ManufacturerPartNumber="P1" QtyTotal="2" UnitCost="5"/>
'     </Document>
'   </QuoteWerks>
' Header and line field names are attribute names, written with XmlConvert.EncodeLocalName where
' a name is not a valid XML name ("&Field" is "_x0026_Field"). The install path is the attribute
' InstallPath, else the QuoteWerks folder of the data folder. Without a Document element no
' document is open.
' QuoteWerks' events are raised when the stand-in does what raises them (Perform below): Save
' (DocumentSave, DoAction "CallMenuFileSave"), Print (a copy of the document in
' QuoteWerks\Printed\<DocNo>.xml), Preview, Convert <DocType>, Delete, Rename <DocName>, New,
' Open <file holding a Document element>, Contact <SoldToCompany>, Shipping <ShipVia> and Exit
' (AfterAppExit; the file stays). A Before event's handler can cancel the action. From outside
' the program, "mono stubs.exe QuoteWerks <action> [value]" leaves the request in
' QuoteWerks\Request.txt (one at a time); the instance that GetObject handed to a running program
' takes it within a second and performs it on that program's thread.
Imports System.IO
Imports System.Xml

Namespace QuoteWerks

    <System.Runtime.InteropServices.ProgId("QuoteWerks.Application")>
    Public Class Application

        Public Shared Function StateFile() As String
            Return StandIn.DataFolder.PathOf("QuoteWerks", "QuoteWerks.xml")
        End Function

        ''' <summary>The instance that GetObject attaches to.</summary>
        Public Shared ReadOnly Property Running As New Application

        Public Shared ReadOnly Property IsRunning As Boolean
            Get
                Return File.Exists(StateFile())
            End Get
        End Property

        Friend Function Load() As XElement
            Return XElement.Load(StateFile())
        End Function

        Friend Sub Save(ByVal root As XElement)
            root.Save(StateFile())
        End Sub

        Friend Shared Function Value(ByVal element As XElement, ByVal sName As String) As String
            Dim attr As XAttribute = element.Attribute(XmlConvert.EncodeLocalName(sName))
            Return If(attr Is Nothing, "", attr.Value)
        End Function

        Friend Shared Sub SetValue(ByVal element As XElement, ByVal sName As String, ByVal oValue As Object)
            element.SetAttributeValue(XmlConvert.EncodeLocalName(sName), CStr(oValue))
        End Sub

        Public Event AfterContactSelection(ByVal iType As Short)
        Public Event AfterConvertDocument(ByRef iResult As Short)
        Public Event AfterDeleteDocument(ByVal DocID As Integer, ByVal iResult As Short)
        Public Event AfterNewDocument(ByVal iSource As Short)
        Public Event AfterOpenDocument()
        Public Event AfterRenameDocument(ByRef iResult As Short)
        Public Event AfterSaveDocument(ByVal iResult As Short)
        Public Event AfterShippingSelection(ByVal iResult As Short)
        Public Event BeforeContactSelection(ByVal iType As Short, ByRef iSource As Short)
        Public Event BeforeConvertDocument(ByRef iDestinationType As Short, ByRef bCancel As Boolean)
        Public Event BeforeDeleteDocument(ByVal iSource As Short, ByVal lDocID As Integer, ByRef bCancel As Boolean)
        Public Event BeforePreviewAction(ByVal iAction As Short, ByVal sReference As String, ByVal iSource As Short, ByVal iLayoutType As Short, ByVal sLayoutFileName As String, ByRef bCancel As Boolean)
        Public Event BeforePrint(ByRef bCancel As Boolean)
        Public Event BeforePrintDocument(ByVal iPrintMethod As Short, ByVal iLayoutType As Short, ByVal sLayoutFileName As String, ByRef bCancel As Boolean)
        Public Event BeforeRenameDocument(ByVal sNewDocName As String, ByRef bCancel As Boolean)
        Public Event BeforeSaveDocument(ByVal iSaveAction As Short, ByRef bCancel As Boolean)
        Public Event BeforeShippingSelection(ByRef bCancel As Boolean)
        Public Event AfterAppExit()

        ''' <summary>The document types, numbered as BeforeConvertDocument's destination type.</summary>
        Private Shared ReadOnly DocTypes() As String = {"QUOTE", "ORDER", "INVOICE"}

        ''' <summary>
        ''' Performs an action (see the top of the file) between its Before and After events. Returns
        ''' 0 when done, -1 when cancelled, unknown or needing a document when none is open.
        ''' </summary>
        Friend Function Perform(ByVal sRequest As String) As Integer
            Dim parts() As String = sRequest.Trim().Split(New Char() {" "c}, 2)
            Dim sValue As String = If(parts.Length > 1, parts(1).Trim(), "")
            Dim iDocID As Integer = CInt(Val(DocFunctions.GetDocumentHeaderValue("DocID")))
            Dim iType As Short = CShort(Array.IndexOf(DocTypes, sValue.ToUpper()))
            Dim bCancel As Boolean, iSource As Short = 0, iResult As Short = 0
            If DocFunctions.GetActiveDocumentIndex() = -1 AndAlso Array.IndexOf({"New", "Open", "Exit"}, parts(0)) = -1 Then Return -1
            Select Case parts(0)
                Case "Save" : RaiseEvent BeforeSaveDocument(0, bCancel)
                Case "Print"
                    RaiseEvent BeforePrint(bCancel)
                    If Not bCancel Then RaiseEvent BeforePrintDocument(0, 0, "", bCancel)
                Case "Preview" : RaiseEvent BeforePreviewAction(0, DocFunctions.GetDocumentHeaderValue("DocNo"), 0, 0, "", bCancel)
                Case "Convert" : RaiseEvent BeforeConvertDocument(iType, bCancel)
                Case "Delete" : RaiseEvent BeforeDeleteDocument(0, iDocID, bCancel)
                Case "Rename" : RaiseEvent BeforeRenameDocument(sValue, bCancel)
                Case "Contact" : RaiseEvent BeforeContactSelection(0, iSource)
                Case "Shipping" : RaiseEvent BeforeShippingSelection(bCancel)
                Case "New", "Open", "Exit"
                Case Else : Return -1
            End Select
            If bCancel Then Return -1
            ' Read after the Before events, whose handlers may have changed the document.
            Dim root As XElement = Load()
            Dim doc As XElement = root.Element("Document")
            Select Case parts(0)
                Case "Save" : SetValue(doc, "Changed", False)
                Case "Print" : doc.Save(StandIn.DataFolder.PathOf("QuoteWerks", "Printed", Value(doc, "DocNo") & ".xml"))
                Case "Convert" : SetValue(doc, "DocType", sValue.ToUpper())
                Case "Rename" : SetValue(doc, "DocName", sValue)
                Case "Contact" : SetValue(doc, "SoldToCompany", sValue)
                Case "Shipping" : SetValue(doc, "ShipVia", sValue)
                Case "Delete", "New", "Open" : If doc IsNot Nothing Then doc.Remove()
            End Select
            If parts(0) = "New" Then root.Add(New XElement("Document", New XAttribute("DocType", "QUOTE"), New XAttribute("Changed", "False")))
            If parts(0) = "Open" Then root.Add(XElement.Load(sValue))
            Save(root)
            Select Case parts(0)
                Case "Save" : RaiseEvent AfterSaveDocument(0)
                Case "Convert" : RaiseEvent AfterConvertDocument(iResult)
                Case "Delete" : RaiseEvent AfterDeleteDocument(iDocID, 0)
                Case "Rename" : RaiseEvent AfterRenameDocument(iResult)
                Case "Contact" : RaiseEvent AfterContactSelection(0)
                Case "Shipping" : RaiseEvent AfterShippingSelection(0)
                Case "New" : RaiseEvent AfterNewDocument(0)
                Case "Open" : RaiseEvent AfterOpenDocument()
                Case "Exit" : RaiseEvent AfterAppExit()
            End Select
            Return 0
        End Function

        Public Shared Function RequestFile() As String
            Return StandIn.DataFolder.PathOf("QuoteWerks", "Request.txt")
        End Function

        Private m_requests As Threading.Timer
        Private m_context As Threading.SynchronizationContext

        ''' <summary>From now on takes the requests left in RequestFile, on the calling thread.</summary>
        Friend Sub TakeRequests()
            If m_requests IsNot Nothing OrElse Threading.SynchronizationContext.Current Is Nothing Then Return
            m_context = Threading.SynchronizationContext.Current
            m_requests = New Threading.Timer(AddressOf TakeRequest, Nothing, 500, 500)
        End Sub

        Private Sub TakeRequest(ByVal state As Object)
            If Not File.Exists(RequestFile()) Then Return
            Dim sRequest As String = File.ReadAllText(RequestFile())
            File.Delete(RequestFile())
            m_context.Post(Sub(r) Perform(CStr(r)), sRequest)
        End Sub

        Public ReadOnly Property DocFunctions As New DocFunctions(Me)
        Public ReadOnly Property ItemFunctions As New ItemFunctions(Me)

        Public ReadOnly Property Users As Users
            Get
                Return New Users(Load())
            End Get
        End Property

        ''' <summary>The back-end API objects; item 1 holds the security (users) of this install.</summary>
        Public ReadOnly Property BackEndApi As Collection
            Get
                Dim apis As New Collection
                apis.Add(New BackEndApi(Users))
                Return apis
            End Get
        End Property

        Public ReadOnly Property LicenseKey As String
            Get
                Return Value(Load(), "LicenseKey")
            End Get
        End Property

        Public ReadOnly Property InstallPath As String
            Get
                Dim sPath As String = Value(Load(), "InstallPath")
                If String.IsNullOrEmpty(sPath) Then sPath = Path.GetDirectoryName(StateFile())
                Return sPath
            End Get
        End Property

        Public Function UserSettingRead(ByVal sUsername As String, ByVal sSection As String, ByVal sKey As String) As String
            Dim setting As XElement = Load().Elements("User").Where(Function(u) Value(u, "Name") = sUsername) _
                .Elements("Setting").FirstOrDefault(Function(s) Value(s, "Section") = sSection AndAlso Value(s, "Key") = sKey)
            Return If(setting Is Nothing, "", setting.Value)
        End Function

        ''' <summary>Runs a menu action; "CallMenuFileSave" saves the active document. Returns "0" when done.</summary>
        Public Function DoAction(ByVal sAction As String) As String
            Select Case sAction
                Case "CallMenuFileSave"
                    Return CStr(DocFunctions.DocumentSave())
                Case Else
                    Return "-1"
            End Select
        End Function

    End Class

    Public Class DocFunctions
        Private ReadOnly m_app As Application

        Friend Sub New(ByVal app As Application)
            m_app = app
        End Sub

        Public Function GetActiveDocumentIndex() As Integer
            Return If(m_app.Load().Element("Document") Is Nothing, -1, 1)
        End Function

        Public Function GetDocumentHeaderValue(ByVal sField As String) As String
            Dim doc As XElement = m_app.Load().Element("Document")
            Return If(doc Is Nothing, "", Application.Value(doc, sField))
        End Function

        ''' <summary>Returns 0 when the value was set, -1 when no document is open.</summary>
        Public Function SetDocumentHeaderValue(ByVal sField As String, ByVal oValue As Object, Optional ByVal bRefresh As Boolean = True) As Integer
            Dim root As XElement = m_app.Load()
            Dim doc As XElement = root.Element("Document")
            If doc Is Nothing Then Return -1
            Application.SetValue(doc, sField, oValue)
            Application.SetValue(doc, "Changed", True)
            m_app.Save(root)
            Return 0
        End Function

        Public ReadOnly Property DocumentChanged As Boolean
            Get
                Return GetDocumentHeaderValue("Changed") = "True"
            End Get
        End Property

        ''' <summary>Returns 0 when saved, -1 when no document is open or the save was cancelled.</summary>
        Public Function DocumentSave() As Integer
            Return m_app.Perform("Save")
        End Function
    End Class

    Public Class ItemFunctions
        Private ReadOnly m_app As Application

        Friend Sub New(ByVal app As Application)
            m_app = app
        End Sub

        Private Function Lines(ByVal root As XElement) As List(Of XElement)
            Dim doc As XElement = root.Element("Document")
            Return If(doc Is Nothing, New List(Of XElement), doc.Elements("Line").ToList())
        End Function

        Public Function LineItemCount() As Integer
            Return Lines(m_app.Load()).Count
        End Function

        ''' <summary>The selected lines' indexes, from 0, separated by commas; "" when none is selected.</summary>
        Public Function LineItemGetSelectedRows() As String
            Dim all As List(Of XElement) = Lines(m_app.Load())
            Return String.Join(",", Enumerable.Range(0, all.Count).Where(Function(i) Application.Value(all(i), "Selected") = "True"))
        End Function

        Public Function LineItemGetValue(ByVal iLine As Integer, ByVal sField As String) As String
            Return Application.Value(Lines(m_app.Load())(iLine), sField)
        End Function

        Public Function LineItemSetValue(ByVal iLine As Integer, ByVal sField As String, ByVal oValue As Object) As Integer
            Dim root As XElement = m_app.Load()
            Application.SetValue(Lines(root)(iLine), sField, oValue)
            Application.SetValue(root.Element("Document"), "Changed", True)
            m_app.Save(root)
            Return 0
        End Function
    End Class

    Public Class Users
        Implements IEnumerable

        Private ReadOnly m_root As XElement

        Friend Sub New(ByVal root As XElement)
            m_root = root
        End Sub

        Public ReadOnly Property LoggedInUser As String
            Get
                Return Application.Value(m_root, "LoggedInUser")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_root.Elements("User").Count
            End Get
        End Property

        ''' <summary>The users from 1.</summary>
        Default Public ReadOnly Property Item(ByVal iIndex As Integer) As User
            Get
                Return New User(Application.Value(m_root.Elements("User")(iIndex - 1), "Name"))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_root.Elements("User").Select(Function(u) New User(Application.Value(u, "Name"))).GetEnumerator()
        End Function
    End Class

    Public Class User
        Public ReadOnly Property UserName As String

        Friend Sub New(ByVal sName As String)
            UserName = sName
        End Sub
    End Class

    Public Class BackEndApi
        Public ReadOnly Property Security As Security

        Friend Sub New(ByVal users As Users)
            Security = New Security(users)
        End Sub
    End Class

    Public Class Security
        Public ReadOnly Property Users As Users

        Friend Sub New(ByVal oUsers As Users)
            Users = oUsers
        End Sub
    End Class

End Namespace
