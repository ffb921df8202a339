' Runs a registration form for an add-on to a host application. On load it reads the host's
' install path and license key, and a key is needed before the menu, reset and update buttons are
' enabled. The menu button rewrites the host's menuopts.add file so the add-on's entries appear
' once at its end, keeping a .old backup. Reset asks License to delete and restore its
' registration info file, and update builds a Registration.Control from the host's key, user, user
' count and install path. Most handlers report exceptions through UserMessaging instead of letting
' them escape.
Imports hit.Shared

Public Class frmRegistration

    ''' <summary>
    ''' Built in Load from the host install path; only the reset handler uses it.
    ''' </summary>
    Dim lic As Registration.License
    ''' <summary>
    ''' Built in Load and read by the menu writer and the update handler for the install path,
    ''' license key, logged user and user count; License needs its install path, so it is created
    ''' first.
    ''' </summary>
    Dim QWLic As Registration.QWlicense
    Dim ws As New RegistrationWebService.Service1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The designer's form Text is a format string; for version 3.1.42 the title becomes "TalsaTo
    ''' Registration utility v3.1.42".
    ''' </summary>
    Private Sub frmRegistration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Splash, title, license reads and button enabling share one Try, so a failure in any step
        ' skips the rest and the three license buttons keep their designer state.
        Try
            'show the splash screen while loading
            Dim splash1 As New TalsaToSplash

            'set the title of the form
            Me.Text = String.Format(Text, My.Application.Info.Version.Major, _
            My.Application.Info.Version.Minor, _
            My.Application.Info.Version.Build _
            )

            splash1.Show()
            ' Update forces the splash to paint now, because the license reads below block the UI
            ' thread before any message loop pass.
            splash1.Update()

            'read license info and populate form
            QWLic = New Registration.QWlicense()
            lic = New Registration.License(QWLic.getInstallPath())

            txtSeed.Text = QWLic.getLicenseKey()
            ' The buttons are enabled only when a license key was found; an empty or Nothing key
            ' leaves them untouched.
            If Not String.IsNullOrEmpty(txtSeed.Text) Then
                btnCreateMenu.Enabled = True
                btnReset.Enabled = True
                btnUpdateLic.Enabled = True
            End If

            'close splash screen
            splash1.Close()

        Catch ex As Exception
            Dim errMsg As String = String.Format("An error occurred starting the {0} utility." & vbCrLf _
            & vbCrLf & "{1}", _
            My.Application.Info.ProductName, ex.Message _
            )
            UserMessaging.FatalErrorMessage(errMsg)

        End Try
    End Sub


    Private Sub lblEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblEmail.LinkClicked
        'start an email to the support email address
        Try
            lblEmail.LinkVisited = True
            ' Process.Start hands the mailto URI to the shell's default mail handler; if none is
            ' registered it throws and the catch reports it.
            System.Diagnostics.Process.Start("mailto:support@software-vendor.example?subject=TalsaTo%20Registration")

        Catch ex As Exception
            Dim errMsg As String = "Starting your email failed." & vbCrLf _
            & vbCrLf & ex.Message
            UserMessaging.ErrorMessage(errMsg)

        End Try
    End Sub

    Private Sub btnClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard.Click
        'copy the Registration Seed to the Windows clipboard
        Try
            ' Clipboard.SetText throws on an empty string, and every error here is ignored without
            ' a message, so with no seed the click does nothing.
            System.Windows.Forms.Clipboard.SetText(txtSeed.Text)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnCreateMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateMenu.Click
        ' The success message needs a True result; failures inside WriteQWToolsMenu show their own
        ' error, and an empty install path returns False with no message.
        If WriteQWToolsMenu() Then
            Dim msg As String = "TalsaTo menu options successfully added!" & vbCrLf _
            & "Next time users start QuoteWerks, the new TalsaTo menu options will appear on the Tools menu." _
            & vbCrLf & vbCrLf
            UserMessaging.InformationMessage(msg)
        End If
    End Sub

    ''' <summary>
    ''' Reads the menu file, drops every line that is empty, starts with "-=" or starts with one of
    ''' the add-on's own entry names, then writes the rest back with those entries appended. The
    ''' names are matched case-insensitively against the same names that are written (for example
    ''' "Create document" against "Create Document"), so running it again replaces the entries
    ''' instead of duplicating them.
    ''' </summary>
    Private Function WriteQWToolsMenu() As Boolean
        'write to QuoteWerks menuopts.add file
        Dim quoteWerksMenuFileName As String
        Dim myString As String
        Dim TheString As String

        Dim lines As Integer
        Dim y As Integer = 0
        Dim Numlines As Integer
        Dim ResultArray() As String = Nothing
        Dim result As Boolean = False


        quoteWerksMenuFileName = QWLic.getInstallPath()
        ' Without an install path there is no file to edit, so False is returned and no message is
        ' shown.
        If quoteWerksMenuFileName = String.Empty Then
            Return result
        End If

        'append the menu options file name
        quoteWerksMenuFileName = quoteWerksMenuFileName & "\menuopts.add"

        Try
            'try and create the menu file
            'if it doesn't already exist
            If Not System.IO.File.Exists(quoteWerksMenuFileName) Then
                ' Create returns an open FileStream; closing it at once frees the handle so the
                ' StreamReader below can open the new empty file.
                System.IO.File.Create(quoteWerksMenuFileName).Close()
            End If
            'get the data from the file

            Using MenuItemFile As New IO.StreamReader(quoteWerksMenuFileName)
                Do
                    ' ReadLine returns Nothing at end of file; the IsNullOrEmpty test keeps that
                    ' Nothing out of the array, and the loop condition then stops reading.
                    myString = MenuItemFile.ReadLine 'Read each line in the file
                    ' Strings.Left returns the whole line when it is shorter than the prefix, so a
                    ' short line matches only when it equals the prefix. All separators are
                    ' dropped here and rebuilt when writing.
                    If Not String.IsNullOrEmpty(myString) And _
                    (String.Compare(Strings.Left(myString, "Create document in Sage".Length), "Create document in Sage", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "Create Stock Adjustment(s) in Sage".Length), "Create Stock Adjustment(s) in Sage", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "Create product(s) in Sage".Length), "Create product(s) in Sage", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "Create customer(s) in Sage".Length), "Create customer(s) in Sage", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "Create supplier(s) in Sage".Length), "Create supplier(s) in Sage", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "TalsaTo-Sage50 Configuration".Length), "TalsaTo-Sage50 Configuration", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "TalsaTo Offline Help".Length), "TalsaTo Offline Help", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "TalsaTo Online Help".Length), "TalsaTo Online Help", True) <> 0) And _
                    (String.Compare(Strings.Left(myString, "-=".Length), "-=", True) <> 0) Then

                        ' The array grows by one slot per kept line, so y is always the count of
                        ' kept lines.
                        ReDim Preserve ResultArray(y)
                        ResultArray(y) = myString
                        y = y + 1
                    End If
                Loop Until myString Is Nothing

                MenuItemFile.Close()
            End Using

            ' An empty file, or one whose lines were all dropped, gets a "[Menu]" header line so
            ' the rewritten file begins with it.
            If y = 0 Then
                ReDim Preserve ResultArray(y)
                ResultArray(y) = "[Menu]"
                y = y + 1
            End If

            ' Numlines indexes the last kept line.
            Numlines = y - 1

            'remove trailing empty lines and separators
            While (Numlines >= 1)
                ' Trims from the end but never index 0, so the first line survives; y drops with
                ' the array so the writer's loop count stays correct.
                If String.IsNullOrEmpty(ResultArray(Numlines)) Or _
                    (String.Compare(ResultArray(Numlines), "-=") = 0) _
                Then
                    ReDim Preserve ResultArray(Numlines - 1)
                    y = y - 1
                Else
                    Exit While
                End If
                Numlines = Numlines - 1
            End While

            ' The new content goes to a sibling ".new" file, so the original is untouched until
            ' writing finishes.
            Using sw As IO.StreamWriter = IO.File.CreateText(quoteWerksMenuFileName & ".new")
                For lines = 0 To y - 1
                    sw.WriteLine(ResultArray(lines))
                Next  'Write each line in Array
                'added Separator logic
                If (String.Compare(ResultArray(y - 1), "-=", False) = 0) Or (String.Compare(ResultArray(y - 1), "[Menu]", False) = 0) Then
                Else
                    ' A separator goes before the appended block unless the last kept line is
                    ' exactly "-=" or "[Menu]". Example: an empty file gives "[Menu]" followed
                    ' directly by the first entry; a file with "[Menu]" and one other line gives
                    ' both lines, "-=", then the entries.
                    sw.WriteLine("-=")
                End If
                ' Each entry is "Name=command", where the command is an executable in this
                ' program's folder followed by the literal argument &DH_DocNo.
                TheString = "Create Document in Sage="
                TheString = TheString & My.Application.Info.DirectoryPath & "\" & "TalsaTo.exe"
                TheString = TheString & " " & "&DH_DocNo"
                sw.WriteLine(TheString)
                TheString = "Create Stock Adjustment(s) in Sage="
                TheString = TheString & My.Application.Info.DirectoryPath & "\" & "CITStockAdj.exe"
                TheString = TheString & " " & "&DH_DocNo"
                sw.WriteLine(TheString)
                TheString = "Create Product(s) in Sage="
                TheString = TheString & My.Application.Info.DirectoryPath & "\" & "CITProdWiz.exe"
                TheString = TheString & " " & "&DH_DocNo"
                sw.WriteLine(TheString)
                TheString = "Create Customer(s) in Sage="
                TheString = TheString & My.Application.Info.DirectoryPath & "\" & "CITCustWiz.exe"
                TheString = TheString & " " & "&DH_DocNo"
                sw.WriteLine(TheString)
                TheString = "Create Supplier(s) in Sage="
                TheString = TheString & My.Application.Info.DirectoryPath & "\" & "CITSuppWiz.exe"
                TheString = TheString & " " & "&DH_DocNo"
                sw.WriteLine(TheString)
                ' This separator splits the five document actions from the configuration and help
                ' entries.
                sw.WriteLine("-=")
                TheString = "TalsaTo-Sage50 Configuration="
                TheString = TheString & My.Application.Info.DirectoryPath & "\" & "TalsaTo Configuration.exe"
                sw.WriteLine(TheString)
                TheString = "TalsaTo Offline Help="
                ' Offline help points at a Documentation folder, not at an executable.
                TheString = TheString & My.Application.Info.DirectoryPath & "\" & "Documentation\"
                sw.WriteLine(TheString)
                sw.WriteLine("TalsaTo Online Help=http://www.software-vendor.example/support/")
                sw.WriteLine("-=")
                sw.Flush()
                sw.Close()
            End Using

            ' Any earlier backup is deleted first, because File.Move throws when the destination
            ' exists.
            If IO.File.Exists(quoteWerksMenuFileName & ".old") Then
                IO.File.Delete(quoteWerksMenuFileName & ".old")
            End If
            ' The original becomes .old before .new takes its name; if the second move fails, the
            ' previous content is still in .old and the catch reports the error.
            System.IO.File.Move(quoteWerksMenuFileName, quoteWerksMenuFileName & ".old")
            System.IO.File.Move(quoteWerksMenuFileName & ".new", quoteWerksMenuFileName)
            result = True

        Catch ex As Exception
            ' The catch covers reading, writing and both renames, so result stays False for a
            ' failure in any of them.
            Dim errMsg As String = "An error occurred reading from or writing to the QuoteWerks menu file '" & quoteWerksMenuFileName & "'." & vbCrLf _
            & "Please check that this file exists and that it is not in use and try again." & vbCrLf _
            & vbCrLf & ex.Message
            UserMessaging.ErrorMessage(errMsg)

        End Try
        Return result
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub lblRegDoc_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRegDoc.LinkClicked
        'start internet browser and navigate to registration page
        Try
            lblRegDoc.LinkVisited = True
            ' The follow-up message is shown even when the launch succeeds, because Process.Start
            ' returns without waiting for the page to load.
            System.Diagnostics.Process.Start("http://www.software-vendor.example/registration/register.aspx?p=CITSAGE50")

            Dim msg As String = "If your download does not open within the next few seconds then a pop-up blocker or firewall may be stopping it." & vbCrLf _
            & "Please go to http://www.software-vendor.example/ and click 'Register Product' to complete the online registration form."
            UserMessaging.InformationMessage(msg)

        Catch ex As Exception
            Dim errMsg As String = _
            "Starting your internet browser failed." & vbCrLf _
            & vbCrLf & "Please go to http://www.software-vendor.example/ and click 'Register Product' to complete the online registration form."
            UserMessaging.ErrorMessage(errMsg)

        End Try
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        'delete the registration info file and restore the base copy - this will force new license details to be fetched
        Try
            ' A message appears only when both the delete and the copy return True; if either
            ' returns False nothing is shown.
            If lic.deleteRegInfoFile() Then
                If lic.copyRegInfoFile() Then
                    Dim msg As String = _
                    String.Format("{0} license details successfully reset!" & vbCrLf _
                     & vbCrLf _
                     & "Please now click the Get License Info button to refresh the license information from the TalsaTo License Server.", _
                     My.Application.Info.ProductName)
                    UserMessaging.InformationMessage(msg)
                End If
            End If

        Catch ex As Exception
            Dim errMsg As String = "Reseting the license information failed." & vbCrLf _
             & vbCrLf & ex.Message
            UserMessaging.FatalErrorMessage(errMsg)
        End Try
    End Sub

    Private Sub btnUpdateLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateLic.Click
        'get updated license information from the license server
        Try
            Dim strModule As String
            Dim ctl As Registration.Control

            ' The module code goes to Registration.Control along with the host's key, user, user
            ' count and install path.
            strModule = "CITSAGE"

            If Not String.IsNullOrEmpty(strModule) Then
                Dim isTrial As Boolean
                Dim LicenseKey As String
                Dim UserName As String
                Dim UserCount As Integer
                Dim InstallPath As String
                Dim errMsg As String

                isTrial = False
                LicenseKey = QWLic.getLicenseKey()
                UserName = QWLic.getLoggedUser()
                UserCount = QWLic.getQWUserCount()
                InstallPath = QWLic.getInstallPath()
                ' Control is built even on the Ctrl+Shift path, but the server query runs only in
                ' the ElseIf, so holding both keys shows the key without contacting the server.
                ctl = New Registration.Control(strModule, isTrial, LicenseKey, UserName, UserCount, InstallPath)

                If My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown Then
                    ' show the user their primary License Key, then ask if they want to copy it to the clipboard.
                    errMsg = "The primary License Key for this instance of QuoteWerks is '" & QWLic.getLicenseKey() & "'." & vbCrLf & vbCrLf _
                    & "Would you like to copy this information to Windows to clipboard?"
                    If UserMessaging.YesNoMessage(errMsg) = MsgBoxResult.Yes Then
                        System.Windows.Forms.Clipboard.SetText(QWLic.getLicenseKey())
                    End If

                ElseIf ctl.getLicenseInfo() < 10 Then
                    ' getLicenseInfo results below 10 count as success and 10 or more as failure;
                    ' for example 9 shows this message and 10 shows the error below.
                    errMsg = "TalsaTo was registered successfully!" & vbCrLf & vbCrLf _
                    & "Click the Create Menu button to add the TalsaTo menu items to the QuoteWerks Tools menu or the Close button to end."
                    UserMessaging.InformationMessage(errMsg)

                Else
                    'The Registration failed
                    errMsg = "TalsaTo failed to register correctly." & vbCrLf & vbCrLf _
                    & "Please contact your software reseller or see the TalsaTo Knowledgebase at http://www.software-vendor.example/support/ for help on how to correct this problem."
                    UserMessaging.ErrorMessage(errMsg)

                End If
            Else
                Throw New Exception("Please select a Module")
            End If

        Catch ex As Exception
            Dim errMsg As String

            errMsg = "Updating the license information failed." & vbCrLf _
             & vbCrLf & ex.Message
            ' Any exception, whether from the host reads, building Control or the server query,
            ' ends up here and is shown as fatal.
            UserMessaging.FatalErrorMessage(errMsg)
        End Try
    End Sub

End Class
