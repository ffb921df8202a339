Namespace [Shared].Registration

    ''' <summary>
    ''' The licence check of a product: it asks the licence server and keeps what it learns in the
    ''' registration file of the QuoteWerks install.
    ''' </summary>
    Public Class Control

        ''' <summary>Statuses from denied up mean the product may not be used.</summary>
        Public Enum SharedRegStatus
            registered = 0
            denied = 10
            notAuthenticated = 11
            userNotRegistered = 12
        End Enum

        Private ReadOnly m_product As String
        Private ReadOnly m_licenceKey As String
        Private ReadOnly m_user As String
        Private ReadOnly m_license As License

        Public Sub New(ByVal product As String, ByVal isTrial As Boolean, ByVal licenceKey As String, ByVal user As String, ByVal userCount As Integer, ByVal installPath As String)
            m_product = product
            m_licenceKey = licenceKey
            m_user = user
            m_license = New License(installPath)
        End Sub

        ''' <summary>
        ''' Registered when the licence server authenticates the key for the product and the
        ''' logged-in user is one of the product's registered users. The licence count the server
        ''' gives is kept in the registration file.
        ''' </summary>
        Public Function getRegistrationStatus() As SharedRegStatus
            Dim ws As New RegistrationWebService.Service1
            If Not ws.isAuthenticated2(m_licenceKey, m_product) Then Return SharedRegStatus.notAuthenticated
            m_license.WriteLicenseCount(m_licenceKey, m_product, ws.getLicenseCount2(m_licenceKey, m_product))
            If m_license.IsLicensedUser(m_user, m_product) Then Return SharedRegStatus.registered
            Return SharedRegStatus.userNotRegistered
        End Function

        ''' <summary>False when the demo of the product has expired.</summary>
        Public Function getDemoVersionStatus(ByVal licenceKey As String, ByVal product As String) As Boolean
            Return New RegistrationWebService.Service1().getDemoVersionStatus2(licenceKey, product)
        End Function

        ''' <summary>
        ''' Fetches the licence information of the key from the licence server and keeps each
        ''' product's licence count in the registration file; not authenticated when the server
        ''' refuses.
        ''' </summary>
        Public Function getLicenseInfo() As SharedRegStatus
            Dim info As DataSet
            Try
                info = New RegistrationWebService.Service1().getLicenseInfo(m_licenceKey)
            Catch ex As System.Web.Services.Protocols.SoapException
                Return SharedRegStatus.notAuthenticated
            End Try
            For Each row As DataRow In info.Tables(0).Rows
                m_license.WriteLicenseCount(m_licenceKey, CStr(row("RegistrationKey")), CInt(row("LicenseCount")))
            Next
            Return SharedRegStatus.registered
        End Function

    End Class

End Namespace
