Imports System.Windows.Forms
Imports Xunit

''' <summary>007, the registration manager, on the QuoteWerks stand-in and the refusing licence server.</summary>
Public Class RegistrationManagerTests
    Inherits StandInTest

    ''' <summary>
    ''' The form is created only in Open, so it stays Nothing in a test that never opens it; Dispose
    ''' allows for that.
    ''' </summary>
    Private m_form As LansaNix_Manager.RegistrationManager
    Private ReadOnly m_regInfo As hit.Shared.Registration.License

    Public Sub New()
        RunQuoteWerks("LicenseKey=""QW-4471-9082"" LoggedInUser=""Ann Admin""",
                      "<User Name=""Ann Admin""/><User Name=""Bob Sales""/><User Name=""Cara Buyer""/>")
        ' A fresh registration file is copied in, then one user is licensed for CITSAGE and
        ' another for a different product. The user lists split on the CITSAGE licence alone.
        InstallRegInfo()
        m_regInfo = New hit.Shared.Registration.License(QuoteWerksFolder)
        m_regInfo.WriteLicensedUser("Bob Sales", "CITSAGE")
        m_regInfo.WriteLicensedUser("Ann Admin", "OTHER")
        ' The licence server thread is shared by all tests, and only the first call starts it.
        StartLicenceServer()
    End Sub

    Private Sub Open()
        m_form = New LansaNix_Manager.RegistrationManager
        m_form.Show()
        ' DoEvents lets the form's load run and fill its lists before the tests read them.
        Application.DoEvents()
    End Sub

    ''' <summary>Holds Ctrl+Shift down on the form while the action runs, as a user does.</summary>
    Private Sub WithCtrlShift(ByVal action As Action)
        m_form.Activate()
        Dim p = m_form.PointToScreen(New Drawing.Point(m_form.ClientSize.Width \ 2, 10))
        ' The pointer is moved over the form so the key presses go to it.
        Process.Start("xdotool", String.Format("mousemove {0} {1} keydown ctrl keydown shift", p.X, p.Y)).WaitForExit()
        Try
            ' Pumping messages for about 200 ms gives the key state time to arrive before it is
            ' checked.
            For i As Integer = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Next
            Assert.True(My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown)
            action()
        Finally
            ' The keys are released in Finally, so a failed action does not leave Ctrl and Shift
            ' held down for later tests.
            Process.Start("xdotool", "keyup shift keyup ctrl").WaitForExit()
            For i As Integer = 1 To 20
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Next
        End Try
    End Sub

    Public Overrides Sub Dispose()
        m_form?.Dispose()
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub ListsTheUsersRegisteredForTheProductApart()
        Open()
        Assert.Equal({"Bob Sales"}, m_form.lstUsers.Items.Cast(Of String).ToArray())
        Assert.Equal({"Ann Admin", "Cara Buyer"}, m_form.lstQWUsers.Items.Cast(Of String).ToArray())
    End Sub

    <Fact>
    Public Sub WithoutARegistrationFileItSaysToRunTheUtility()
        ' The file is deleted after the constructor has written users to it, so the form opens
        ' with no registration file at all.
        IO.File.Delete(IO.Path.Combine(QuoteWerksFolder, "reginfo.lic"))
        Using boxes As New MessageBoxes
            Open()
            Assert.Contains("Error occurred connecting to the License Database.", boxes.All)
        End Using
    End Sub

    <Fact>
    Public Sub RegisteringWithoutAFreeLicenceIsRefused()
        Open()
        m_form.lstQWUsers.SelectedItem = "Cara Buyer"
        Using boxes As New MessageBoxes
            m_form.btnRight.PerformClick()
            ' No licence rows were given, so the one registered user already takes every licence,
            ' and the count stays at 1.
            Assert.StartsWith("No more licenses are available.", boxes.All)
        End Using
        Assert.Equal(1, m_regInfo.getUsedLicenseCount("CITSAGE"))
    End Sub

    <Fact>
    Public Sub TheLicenceServerRefusesToRegisterOrUnregister()
        ' With five licences free, the request gets past the local check and reaches the licence
        ' server, which refuses it.
        GiveLicences(5)
        Open()
        m_form.lstQWUsers.SelectedItem = "Cara Buyer"
        Using boxes As New MessageBoxes(DialogResult.OK, DialogResult.Yes)
            m_form.btnRight.PerformClick()
            m_form.lstUsers.SelectedItem = "Bob Sales"
            m_form.btnLeft.PerformClick()
            ' Three boxes appear: the register failure, the removal confirmation answered Yes, and
            ' the unregister failure. The list and the file are left as they were.
            Assert.Equal(3, boxes.Texts.Count)
            Assert.Contains("failed to connect to the Internet", boxes.Texts(0))
            Assert.StartsWith("The user Bob Sales is about to be removed", boxes.Texts(1))
            Assert.Contains("failed to connect to the Internet", boxes.Texts(2))
        End Using
        Assert.Equal({"Bob Sales"}, m_form.lstUsers.Items.Cast(Of String).ToArray())
        Assert.Equal(1, m_regInfo.getUsedLicenseCount("CITSAGE"))
    End Sub

    <Fact>
    Public Sub CtrlShiftRegistersAndUnregistersInTheRegistrationFileOnly()
        ' Two licences leave room for exactly one more user.
        GiveLicences(2)
        Open()
        m_form.lstQWUsers.SelectedItem = "Cara Buyer"
        WithCtrlShift(Sub() m_form.btnRight.PerformClick())
        Assert.Equal({"Bob Sales", "Cara Buyer"}, m_form.lstUsers.Items.Cast(Of String).ToArray())
        Assert.Equal(2, m_regInfo.getUsedLicenseCount("CITSAGE"))

        m_form.lstUsers.SelectedItem = "Bob Sales"
        Using boxes As New MessageBoxes(DialogResult.Yes)
            ' Yes answers the removal confirmation.
            WithCtrlShift(Sub() m_form.btnLeft.PerformClick())
        End Using
        Assert.Equal({"Cara Buyer"}, m_form.lstUsers.Items.Cast(Of String).ToArray())
        Assert.Equal(1, m_regInfo.getUsedLicenseCount("CITSAGE"))
    End Sub

    ''' <summary>The licences the licence server gave the key earlier, as the registration file keeps them.</summary>
    Private Sub GiveLicences(ByVal count As Integer)
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & IO.Path.Combine(QuoteWerksFolder, "reginfo.lic"))
            con.Open()
            ' The count is passed as a parameter; the key and product code are fixed to the values
            ' the constructor set up.
            Dim cmd As New Mono.Data.Sqlite.SqliteCommand("INSERT INTO tblLicenseInfo (LicenseKey, RegistrationKey, LicenseCount) VALUES ('QW-4471-9082', 'CITSAGE', @count)", con)
            cmd.Parameters.AddWithValue("@count", count)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
