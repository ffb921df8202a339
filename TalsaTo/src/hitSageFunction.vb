' Extends the base connection with constructors that pass credentials, version and an optional
' company and account to the base class, then call CreateObjects whenever a document type is
' given. The protected ledger and document-type fields are shared with the rest of the partial
' class, and a shared helper reads an override string as a flag.
#Region "Imports"

Imports System.Runtime.InteropServices
Imports System.Web.Services.Protocols

#End Region

<ComVisible(False)> _
Partial Public Class hitSageFunction
    Inherits hitSageConnection

#Region "Common"
    Private m_ProductCheckRequired As Boolean

    Protected m_ledgerType As Object

    Protected m_salesDocumentType As Byte
    Protected m_purchaseDocumentType As Byte


    Public Sub New(ByRef sVersion As String, ByRef sDocType As String)

        MyBase.New(sVersion)
        ' Passes the caller's version string unchanged, while the credential overloads below pass
        ' m_version after the base constructor has run.
        CreateObjects(sVersion, sDocType)

    End Sub

    ''' <summary>
    ''' This overload never calls CreateObjects.
    ''' </summary>
    Public Sub New(ByRef sLogon As String, ByRef sPassword As String,
                   ByRef sVersion As String, ByRef bIsInstant As Boolean)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant)

    End Sub

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String,
                   ByRef sVersion As String, ByRef bIsInstant As Boolean,
                   ByRef sDocType As String)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant)
        CreateObjects(m_version, sDocType)

    End Sub

    Public Sub New(ByRef sLogon As String, ByRef sPassword As String,
                   ByRef sVersion As String, ByRef bIsInstant As Boolean,
                   ByRef sCompany As String, ByRef sAccount As String, ByRef sDocType As String)

        MyBase.New(sLogon, sPassword, sVersion, bIsInstant, sCompany, sAccount)
        CreateObjects(m_version, sDocType)

    End Sub

    Public ReadOnly Property ProductCheckRequired() As Boolean
        Get
            Return m_ProductCheckRequired
        End Get
    End Property

    ''' <summary>
    ''' A Boolean override value: "True" in any case or a non-zero number is set; an empty or any
    ''' other value is not.
    ''' </summary>
    Private Shared Function OverrideIsSet(ByVal sValue As String) As Boolean
        ' Val reads only the leading number, so "2x" gives 2 and counts as set, while "abc" or an
        ' empty string gives 0 and counts only if it equals "True", ignoring case.
        Return Val(sValue) <> 0 OrElse String.Compare(sValue, "True", True) = 0
    End Function
#End Region

End Class
