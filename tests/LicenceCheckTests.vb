Imports hit.Shared.Registration
Imports Xunit

''' <summary>The licence check every program makes, against the refusing licence server.</summary>
Public Class LicenceCheckTests
    Inherits StandInTest

    <Fact>
    Public Sub ARefusedKeyIsNotLicensedAndItsDemoHasExpired()
        ' The application runs with a key and a user, the user is registered for CITSAGE, and the
        ' licence server is started last; the key is then denied and its demo reported as expired.
        RunQuoteWerks("LicenseKey=""QW-4471-9082"" LoggedInUser=""Ann Admin""", "<User Name=""Ann Admin""/>")
        InstallRegInfo()
        Call New License(QuoteWerksFolder).WriteLicensedUser("Ann Admin", "CITSAGE")
        StartLicenceServer()
        Dim qw As New QWlicense
        Assert.True(qw.IsRunning())
        Dim check As New Control("CITSAGE", False, qw.getLicenseKey, qw.getLoggedUser, qw.getQWUserCount, qw.getInstallPath)
        Assert.True(check.getRegistrationStatus() >= Control.SharedRegStatus.denied)
        Assert.False(check.getDemoVersionStatus(qw.getLicenseKey, "SAGE200"))
    End Sub

    <Fact>
    Public Sub WithoutQuoteWerksRunningThereIsNothingToCheck()
        Dim qw As New QWlicense
        ' With nothing running, the install path is an empty string.
        Assert.False(qw.IsRunning())
        Assert.Equal("", qw.getInstallPath())
    End Sub

End Class
