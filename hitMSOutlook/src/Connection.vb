' Holds a late-bound Outlook application object and one of its namespaces, and tracks in
' m_connected whether that pair is live. Connect creates the application through COM and opens the
' namespace named in m_nsName. Disconnect drops both references. ErrorHandler turns a caught
' exception into an ApplicationException unless m_ignoreErrors is set.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic

Public Class Connection
    Protected m_version As String = "2012"
    Protected m_app As Object
    Protected m_nsName As String = "MAPI"
    Protected m_ns As Object
    Protected m_connected As Boolean = False
    Protected m_ignoreErrors As Boolean = False

#Region " Constructors "
    '   **************************************************
    '   Name:           Constructors
    '   Inputs:         n/a
    '   Returns:        n/a
    '   Description:    Default constructors for new instances
    '   **************************************************
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' strRootFolder is accepted but not stored; only the version and namespace name replace their
    ''' defaults.
    ''' </summary>
    Public Sub New(ByRef strVersion As String, ByRef strNamespace As String, ByRef strRootFolder As String)

        MyBase.New()
        m_version = strVersion
        m_nsName = strNamespace

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property Version() As String
        Get
            Version = m_version
        End Get
    End Property

#End Region

#Region " Public Functions "

    Public Function Connect() As Boolean
        Connect = False
        Try
            ' An existing connection is released first, so a repeated Connect leaves a single live
            ' pair.
            If m_connected = True Then Disconnect()
            m_app = CreateObject("Outlook.Application")
            m_ns = m_app.GetNamespace(m_nsName)
            m_connected = True
            Connect = True
        Catch ex As Exception
            ErrorHandler("An error occurred connecting to Outlook BCM", ex)
            m_ignoreErrors = True
            Disconnect()
            m_ignoreErrors = False
        End Try
    End Function

    Public Function Connect(ByRef strNamespace As String, ByRef strRootFolder As String) As Boolean
        Connect = False
        m_nsName = strNamespace
        ' With empty parentheses this calls the parameterless overload, which connects using the
        ' namespace name just set.
        Connect = Connect()
    End Function

    Public Function Connect(ByRef strRootFolder As String) As Boolean
        Connect = False
        ' strRootFolder is not used; this connects with the current namespace name.
        Connect = Connect()
    End Function

    Public Function Disconnect() As Boolean
        Disconnect = False
        Try
            m_ns = Nothing
            m_app = Nothing
            m_connected = False
            Disconnect = True
        Catch ex As Exception
            ErrorHandler("An error occurred disconnecting from Outlook BCM", ex)
        Finally
            ' The flag is cleared even if releasing the references raised an error.
            m_connected = False
        End Try
    End Function

    Public Sub ErrorHandler(ByVal sError As String, ByRef ex As Exception)
        If m_ignoreErrors = True Then Exit Sub
        ' While connected, the tab-indented namespace name is put before the message.
        If m_connected = True Then sError = vbTab & "Namespace: '" & m_nsName & "'" & vbCrLf & vbCrLf & sError
        If ex.InnerException Is Nothing Then
            sError = sError & vbCrLf & vbCrLf & ex.Message
        Else
            ' The inner exception's full text is used instead of the outer message.
            sError = sError & vbCrLf & vbCrLf & ex.InnerException.ToString
        End If
        ' Unless errors are ignored, this always throws, so the caller's catch block ends here.
        Throw New ApplicationException(sError)
    End Sub

#End Region

End Class
