Namespace [Shared].Registration

    ''' <summary>
    ''' What the registration needs from the running QuoteWerks: its licence key, the logged-in
    ''' user, the number of users, the install folder and its back-end API. Without a running
    ''' QuoteWerks the values are empty.
    ''' </summary>
    Public Class QWlicense

        Private ReadOnly m_app As Object

        Public Sub New()
            Try
                m_app = GetObject(, "QuoteWerks.Application")
            Catch ex As Exception
                m_app = Nothing
            End Try
        End Sub

        Public Function IsRunning() As Boolean
            Return m_app IsNot Nothing
        End Function

        Public Function getLicenseKey() As String
            Return If(IsRunning(), CStr(m_app.LicenseKey), "")
        End Function

        Public Function getLoggedUser() As String
            Return If(IsRunning(), CStr(m_app.Users.LoggedInUser), "")
        End Function

        Public Function getQWUserCount() As Integer
            Return If(IsRunning(), CInt(m_app.Users.Count), 0)
        End Function

        Public Function getInstallPath() As String
            Return If(IsRunning(), CStr(m_app.InstallPath), "")
        End Function

        Public ReadOnly Property BackEndApi As Object
            Get
                Return m_app.BackEndApi
            End Get
        End Property

    End Class

End Namespace
