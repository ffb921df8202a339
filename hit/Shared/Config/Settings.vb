Imports System.IO
Imports System.Xml.Linq

Namespace [Shared].Config

    ''' <summary>
    ''' The TalsaTo configuration: options read from an XML file, one element an option, its text
    ''' the value. New Settings(file) reads that file (cit_main.xml, cit_doc.xml); New
    ''' Settings(folder) reads the folder's cit_main.xml and offers the options as typed
    ''' properties. cit_doc.xml holds the options of each QuoteWerks document type and status:
    '''   &lt;Document Type="QUOTE" Status="Ordered"&gt;&lt;SageDocumentType&gt;...&lt;/SageDocumentType&gt;&lt;/Document&gt;
    ''' A missing option is empty.
    ''' </summary>
    Public Class Settings

        Public Const MainFileName As String = "cit_main.xml"

        Private ReadOnly m_options As XElement

        Public Sub New(ByVal sPath As String)
            If Directory.Exists(sPath) Then sPath = Path.Combine(sPath, MainFileName)
            If File.Exists(sPath) Then
                m_options = XElement.Load(sPath)
                Initialised = True
            Else
                m_options = New XElement("TalsaTo")
            End If
        End Sub

        ''' <summary>True when the configuration file was read.</summary>
        Public ReadOnly Property Initialised As Boolean

        Public Function GetOption(ByVal sName As String) As String
            Dim element As XElement = m_options.Element(sName)
            Return If(element Is Nothing, "", element.Value)
        End Function

        Public Function GetOption(ByVal sDocType As String, ByVal sDocStatus As String, ByVal sName As String) As String
            Dim document As XElement = m_options.Elements("Document").FirstOrDefault(
                Function(d) String.Compare(CStr(d.Attribute("Type")), sDocType, True) = 0 AndAlso String.Compare(CStr(d.Attribute("Status")), sDocStatus, True) = 0)
            Dim element As XElement = If(document Is Nothing, Nothing, document.Element(sName))
            Return If(element Is Nothing, "", element.Value)
        End Function

        Private Function Flag(ByVal sName As String) As Boolean
            Dim sValue As String = GetOption(sName)
            Return String.Compare(sValue, "True", True) = 0 OrElse sValue = "1"
        End Function

        Private Function Number(ByVal sName As String) As Integer
            Return CInt(Val(GetOption(sName)))
        End Function

#Region "Sage 50"

        Public ReadOnly Property SageLogon As String
            Get
                Return GetOption("SageLogon")
            End Get
        End Property

        Public ReadOnly Property SagePassword As String
            Get
                Return GetOption("SagePassword")
            End Get
        End Property

        Public ReadOnly Property SageVersion As String
            Get
                Return GetOption("SageVersion")
            End Get
        End Property

        Public ReadOnly Property SageIsInstant As Boolean
            Get
                Return Flag("SageIsInstant")
            End Get
        End Property

        Public ReadOnly Property SageCompany As String
            Get
                Return GetOption("SageCompany")
            End Get
        End Property

        Public ReadOnly Property SageAccount As String
            Get
                Return GetOption("SageAccount")
            End Get
        End Property

#End Region

#Region "Supplier wizard"

        Public ReadOnly Property SupplierWizardLoadDepartment As Boolean
            Get
                Return Flag("SupplierWizardLoadDepartment")
            End Get
        End Property

        ''' <summary>The position of the default department in the wizard's list.</summary>
        Public ReadOnly Property SupplierDefaultDepartment As Integer
            Get
                Return Number("SupplierDefaultDepartment")
            End Get
        End Property

#End Region

#Region "Stock adjustments"

#End Region

#Region "Product wizard"

#End Region

    End Class

End Namespace
