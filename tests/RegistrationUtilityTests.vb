Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>008, the registration utility, on the QuoteWerks stand-in and the refusing licence server.</summary>
Public Class RegistrationUtilityTests
    Inherits StandInTest

    ''' <summary>
    ''' The form is shown in the constructor, so each test starts with it open and loaded.
    ''' </summary>
    Private ReadOnly m_form As LansaNix.frmRegistration

    Public Sub New()
        RunQuoteWerks("LicenseKey=""QW-4471-9082"" LoggedInUser=""Ann Admin""", "<User Name=""Ann Admin""/><User Name=""Bob Sales""/>")
        InstallRegInfo()
        m_form = New LansaNix.frmRegistration
        m_form.Show()
        Application.DoEvents()
    End Sub

    Public Overrides Sub Dispose()
        m_form.Dispose()
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub ShowsTheSeedAndCopiesItToTheClipboard()
        ' The seed shown is the licence key from the QuoteWerks state.
        Assert.Equal("QW-4471-9082", m_form.txtSeed.Text)
        Assert.True(m_form.btnCreateMenu.Enabled)
        m_form.btnClipboard.PerformClick()
        Assert.Equal("QW-4471-9082", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub CreateMenuWritesTheToolsMenuOnceAndKeepsOtherEntries()
        Dim menuFile As String = WriteData("QuoteWerks\menuopts.add", "[Menu]" & vbCrLf & "Other tool=other.exe" & vbCrLf & "-=" & vbCrLf)
        ' What an earlier run that failed left of the new file is not kept.
        WriteData("QuoteWerks\menuopts.add.new", "[Menu]" & vbCrLf & "Other tool=other.exe" & vbCrLf)
        Using boxes As New MessageBoxes
            m_form.btnCreateMenu.PerformClick()
            ' Two clicks test that the entries are written only once. Only the second box's text
            ' is checked.
            m_form.btnCreateMenu.PerformClick()
            Assert.Equal(2, boxes.Texts.Count)
            Assert.StartsWith("TalsaTo menu options successfully added!", boxes.Texts(1))
        End Using
        Dim lines() As String = File.ReadAllLines(menuFile)
        Assert.Equal("[Menu]", lines(0))
        Assert.Equal("Other tool=other.exe", lines(1))
        Assert.Equal("-=", lines(2))
        ' Each entry runs a program by path, with the document number as its argument.
        Assert.Single(lines, Function(l) l.StartsWith("Create Document in Sage=") AndAlso l.EndsWith("\TalsaTo.exe &DH_DocNo"))
        Assert.Single(lines, Function(l) l.StartsWith("Create Stock Adjustment(s) in Sage=") AndAlso l.EndsWith("\CITStockAdj.exe &DH_DocNo"))
        Assert.Single(lines, Function(l) l.StartsWith("TalsaTo Online Help="))
        ' The three existing lines plus ten written lines make 13, so nothing from the leftover
        ' .new file was copied in.
        Assert.Equal(13, lines.Length)
        ' The previous menu file is kept beside the new one with .old added to its name.
        Assert.True(File.Exists(menuFile & ".old"))
    End Sub

    <Fact>
    Public Sub ResetRestoresTheBaseRegistrationFile()
        Dim regInfo As New hit.Shared.Registration.License(QuoteWerksFolder)
        regInfo.WriteLicensedUser("Bob Sales", "CITSAGE")
        Assert.Equal(1, regInfo.getUsedLicenseCount("CITSAGE"))
        Using boxes As New MessageBoxes
            m_form.btnReset.PerformClick()
            Assert.StartsWith("TalsaTo license details successfully reset!", boxes.All)
        End Using
        ' Reset brings the used licence count for CITSAGE back to 0.
        Assert.Equal(0, regInfo.getUsedLicenseCount("CITSAGE"))
    End Sub

    <Fact>
    Public Sub GetLicenseInfoIsRefusedByTheLicenceServer()
        ' The licence server is started only in this test, because only this button contacts it.
        StartLicenceServer()
        Using boxes As New MessageBoxes
            m_form.btnUpdateLic.PerformClick()
            Assert.StartsWith("TalsaTo failed to register correctly.", boxes.All)
        End Using
    End Sub

    <Fact>
    Public Sub TheRegistrationLinkNamesTheRegistrationPage()
        Using boxes As New MessageBoxes
            ' OnLinkClicked is protected, so it is called through reflection with the label's
            ' first link, as a mouse click would.
            Dim clicked = GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            clicked.Invoke(m_form.lblRegDoc, {New LinkLabelLinkClickedEventArgs(m_form.lblRegDoc.Links(0))})
            Assert.Contains("http://www.software-vendor.example/", boxes.All)
        End Using
        ' Clicking marks the link as visited.
        Assert.True(m_form.lblRegDoc.LinkVisited)
    End Sub

End Class
