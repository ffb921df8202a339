' Holds one validation rule as seventeen read-only strings and loads a whole set of them from an
' XML file. readRules reads every Rule element, takes the inner text of seventeen named child
' elements and passes it to the full constructor, so each rule's values are fixed once built.
' Nothing is parsed or checked here: levels, flags and event names stay as raw text for callers to
' interpret. Failures surface as general exceptions, one when the file cannot be loaded and one
' giving the 1-based number of the first malformed rule.
Option Strict On
Option Explicit On

Imports System.Xml

Public Class hitRule
    ''' <summary>
    ''' Every field is set only by the full constructor and exposed through a read-only property, so
    ''' a rule cannot change once built; the parameterless constructor leaves all of them Nothing.
    ''' </summary>
    Private m_strName As String
    Private m_strDocumentType As String
    Private m_strDocumentStatus As String
    Private m_strAndDocumentField As String
    Private m_strValidationLevel As String ' Header Level / Line Level
    Private m_strField As String
    Private m_strFieldType As String
    Private m_strMacro As String
    Private m_strArgument As String
    Private m_strArgumentMacro As String
    Private m_strItemLine As String
    ''' <summary>
    ''' Filled from the Event element of the file and exposed as QWEvent.
    ''' </summary>
    Private m_strEvent As String
    Private m_strUserFieldName As String
    Private m_strErrorLevel As String
    ''' <summary>
    ''' Kept as the raw text from the file, like Append below; no conversion to a boolean happens in
    ''' this class.
    ''' </summary>
    Private m_strCaseSensitive As String
    Private m_strAppend As String
    Private m_strCustomMessage As String

    Public ReadOnly Property Name() As String
        Get
            Return m_strName
        End Get
    End Property
    Public ReadOnly Property DocumentType() As String
        Get
            Return m_strDocumentType
        End Get
    End Property
    Public ReadOnly Property DocumentStatus() As String
        Get
            Return m_strDocumentStatus
        End Get
    End Property
    Public ReadOnly Property AndDocumentField() As String
        Get
            Return m_strAndDocumentField
        End Get
    End Property
    Public ReadOnly Property ValidationLevel() As String
        Get
            Return m_strValidationLevel
        End Get
    End Property
    Public ReadOnly Property Field() As String
        Get
            Return m_strField
        End Get
    End Property
    Public ReadOnly Property FieldType() As String
        Get
            Return m_strFieldType
        End Get
    End Property
    Public ReadOnly Property Macro() As String
        Get
            Return m_strMacro
        End Get
    End Property
    Public ReadOnly Property Argument() As String
        Get
            Return m_strArgument
        End Get
    End Property
    Public ReadOnly Property ArgumentMacro() As String
        Get
            Return m_strArgumentMacro
        End Get
    End Property
    Public ReadOnly Property ItemLine() As String
        Get
            Return m_strItemLine
        End Get
    End Property
    Public ReadOnly Property QWEvent() As String
        Get
            Return m_strEvent
        End Get
    End Property
    Public ReadOnly Property UserFieldName() As String
        Get
            Return m_strUserFieldName
        End Get
    End Property
    Public ReadOnly Property ErrorLevel() As String
        Get
            Return m_strErrorLevel
        End Get
    End Property
    Public ReadOnly Property CaseSensitive() As String
        Get
            Return m_strCaseSensitive
        End Get
    End Property
    Public ReadOnly Property Append() As String
        Get
            Return m_strAppend
        End Get
    End Property
    Public ReadOnly Property CustomMessage() As String
        Get
            Return m_strCustomMessage
        End Get
    End Property

    ''' <summary>
    ''' Builds an empty rule with every field Nothing; readRules uses no instance state, so such an
    ''' instance is enough to call it.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies each argument into its field, with QWEvent going to m_strEvent. The parameters are
    ''' ByRef but only read, so the caller's variables are left unchanged.
    ''' </summary>
    Public Sub New(ByRef Name As String, ByRef DocumentType As String, ByRef DocumentStatus As String, _
                   ByRef AndDocumentField As String, ByRef ValidationLevel As String, ByRef Field As String, _
                   ByRef FieldType As String, ByRef Macro As String, ByRef Argument As String, _
                   ByRef ArgumentMacro As String, ByRef ItemLine As String, ByRef QWEvent As String, _
                   ByRef UserFieldName As String, ByRef ErrorLevel As String, ByRef CaseSensitive As String, _
                   ByRef Append As String, ByRef CustomMessage As String)
        m_strName = Name
        m_strDocumentType = DocumentType
        m_strDocumentStatus = DocumentStatus
        m_strAndDocumentField = AndDocumentField
        m_strValidationLevel = ValidationLevel
        m_strField = Field
        m_strFieldType = FieldType
        m_strMacro = Macro
        m_strArgument = Argument
        m_strArgumentMacro = ArgumentMacro
        m_strItemLine = ItemLine
        m_strEvent = QWEvent
        m_strUserFieldName = UserFieldName
        m_strErrorLevel = ErrorLevel
        m_strCaseSensitive = CaseSensitive
        m_strAppend = Append
        m_strCustomMessage = CustomMessage
    End Sub
    ''' <summary>
    ''' Returns a new array with one hitRule per Rule element in document order; the instance it is
    ''' called on is not modified.
    ''' </summary>
    Public Function readRules(ByVal strXMLFile As String) As hitRule()

        Dim xmlDoc As New XmlDocument()
        ' With no resolver the loader fetches no external DTDs or entities referenced by the file.
        xmlDoc.XmlResolver = Nothing

        ' A null or empty path falls back to validation.xml in the application's directory, joined
        ' with a backslash.
        If String.IsNullOrEmpty(strXMLFile) Then
            strXMLFile = My.Application.Info.DirectoryPath & "\validation.xml"
        End If

        ' Any load failure, such as a missing file or malformed XML, is rethrown as a plain
        ' Exception whose message is a fixed heading, a blank line and the loader's own message.
        Try
            xmlDoc.Load(strXMLFile)
        Catch ex As Exception
            Throw New Exception("Rules XML file could not be loaded." & vbNewLine & vbNewLine & _
                                ex.Message())
        End Try

        ' GetElementsByTagName matches Rule elements at any depth, in document order.
        Dim nodes As XmlNodeList = xmlDoc.GetElementsByTagName("Rule")
        ' The upper bound is Count - 1, so a file with no Rule elements gives an empty array
        ' rather than an error and the loop below never runs.
        Dim rules(nodes.Count - 1) As hitRule
        Dim i As Integer

        Try

            ' Each indexer call returns the first child element with that name, or Nothing; a
            ' missing child makes InnerText throw, so all seventeen children are required, while
            ' extra children are ignored.
            For i = 0 To nodes.Count - 1
                Dim nameElement As XmlElement = nodes(i)("Name")
                ' InnerText joins all descendant text, so an empty element yields an empty string
                ' and any nested markup is flattened.
                Dim strNameValue As String = nameElement.InnerText

                Dim documentTypeElement As XmlElement = nodes(i)("DocumentType")
                Dim strDocumentTypeValue As String = documentTypeElement.InnerText

                Dim documentStatusElement As XmlElement = nodes(i)("DocumentStatus")
                Dim strDocumentStatusValue As String = documentStatusElement.InnerText

                Dim andDocFieldElement As XmlElement = nodes(i)("AndDocumentField")
                Dim strAndDocFieldValue As String = andDocFieldElement.InnerText

                Dim validationLevelElement As XmlElement = nodes(i)("ValidationLevel")
                Dim strValidationLevelValue As String = validationLevelElement.InnerText

                Dim fieldElement As XmlElement = nodes(i)("Field")
                Dim strFieldValue As String = fieldElement.InnerText

                Dim fieldTypeElement As XmlElement = nodes(i)("FieldType")
                Dim strFieldTypeValue As String = fieldTypeElement.InnerText

                Dim macroElement As XmlElement = nodes(i)("Macro")
                Dim strMacroValue As String = macroElement.InnerText

                Dim argumentElement As XmlElement = nodes(i)("Argument")
                Dim strArgumentValue As String = argumentElement.InnerText

                Dim argumentMacroElement As XmlElement = nodes(i)("ArgumentMacro")
                Dim strArgumentMacroValue As String = argumentMacroElement.InnerText

                Dim itemLineElement As XmlElement = nodes(i)("ItemLine")
                Dim strItemLineValue As String = itemLineElement.InnerText

                Dim eventElement As XmlElement = nodes(i)("Event")
                Dim strEventValue As String = eventElement.InnerText

                Dim userFieldNameElement As XmlElement = nodes(i)("UserFieldName")
                Dim strUserFieldNameValue As String = userFieldNameElement.InnerText

                Dim errorLevelElement As XmlElement = nodes(i)("ErrorLevel")
                Dim strErrorLevelValue As String = errorLevelElement.InnerText

                Dim caseSensitiveElement As XmlElement = nodes(i)("CaseSensitive")
                Dim strCaseSensitiveValue As String = caseSensitiveElement.InnerText

                Dim appendElement As XmlElement = nodes(i)("Append")
                Dim strAppendValue As String = appendElement.InnerText

                Dim customMessageElement As XmlElement = nodes(i)("CustomMessage")
                Dim strCustomMessageValue As String = customMessageElement.InnerText


                ' Arguments must follow the constructor's parameter order; since every one is a
                ' String, a swap here would compile and silently store values under the wrong
                ' properties.
                Dim curRule As hitRule = New hitRule(strNameValue, _
                                                     strDocumentTypeValue, _
                                                     strDocumentStatusValue, _
                                                     strAndDocFieldValue, _
                                                     strValidationLevelValue, _
                                                     strFieldValue, _
                                                     strFieldTypeValue, _
                                                     strMacroValue, _
                                                     strArgumentValue, _
                                                     strArgumentMacroValue, _
                                                     strItemLineValue, _
                                                     strEventValue, _
                                                     strUserFieldNameValue, _
                                                     strErrorLevelValue, _
                                                     strCaseSensitiveValue, _
                                                     strAppendValue, _
                                                     strCustomMessageValue)


                rules(i) = curRule
            Next
        Catch ex As Exception
            ' i still holds the index of the failing rule, so the message is 1-based: if the third
            ' Rule lacks Macro, i is 2 and the text names rule 3. The partly filled array is
            ' discarded.
            Throw New Exception("Rule XML file format error on rule " & ((i + 1).ToString & "."))
        End Try

        Return rules
    End Function
End Class
