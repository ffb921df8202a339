' Loads the user names held by the QWLic back end and sorts them into a registered list and an
' unregistered list, then lets the operator move names between the two within the license limit.
' On load, each name is hashed by the License object and compared with the UserID rows of the
' reginfo.lic database, which decides its list. Adding or removing a user first calls the web
' service and then updates the local file. If Ctrl and Shift are held, only the local file
' changes. Selecting in either list enables only the button for that list, and each completed move
' disables both buttons until the next selection.
Imports hit.Shared.Registration

Public Class RegistrationManager

    ''' <summary>
    ''' Opened from the install path that QWLic reports, so it exists only after QWLic.IsRunning
    ''' succeeds on load.
    ''' </summary>
    Private lic As License
    Private QWLic As QWlicense
    ''' <summary>
    ''' Web service proxy, created with the form and called only on the add and remove paths that
    ''' run without Ctrl and Shift held.
    ''' </summary>
    Private ws As New LansaNix_Manager.RegistrationWebService.Service1
    ''' <summary>
    ''' Product key used as the RegistrationKey filter in the load query and passed to each license
    ''' count, write, remove and web service call in this form.
    ''' </summary>
    Private StrProductName As String = "CITSAGE"

    'Splash screen for startup
    Private Sub RegistrationManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            Dim frmSplash As TalsaToSplash
            ' The splash is shown and repainted by hand because Load blocks the message loop until
            ' it returns, and without Update the splash would not draw.
            frmSplash = New TalsaToSplash
            frmSplash.Show()
            frmSplash.Update()

            'Set the version label on the form
            Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

            'Create QuoteWerks Licensing objects.
            QWLic = New QWlicense
            ' A failed connection throws into the outer handler, which shows a fatal message and
            ' closes the form, so lic is never left half set up.
            If QWLic.IsRunning = True Then
                lic = New License(QWLic.getInstallPath)
            Else 'Initialisation failed
                Throw New System.Exception("Initialisation failed, could not connect to QuoteWerks")
            End If

            If lic.getDBExists = True Then
                Try
                    Dim dacUsers As OleDb.OleDbConnection
                    dacUsers = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & QWLic.getInstallPath() & "\reginfo.lic';" & "User ID=;Jet OLEDB:Database Password=<DATABASE_PASSWORD>;Persist Security Info=True")

                    ' Only rows for this product key are read, so registrations for other keys in
                    ' the same file never count as matches.
                    Dim strSQL As String = "SELECT UserID FROM tblUserInfo WHERE RegistrationKey='" & StrProductName & "' ORDER BY UserID"
                    dacUsers.Open()

                    Dim daUsers As OleDb.OleDbDataAdapter
                    daUsers = New OleDb.OleDbDataAdapter(strSQL, dacUsers)
                    Dim ds As DataSet = New DataSet

                    ' The data is copied into the DataSet here, so the matching loops below work
                    ' from memory and not from the open connection.
                    daUsers.Fill(ds, "tblUsers")

                    'Get the number of QuoteWerks users
                    Dim QWUserCount As Integer = QWLic.BackEndApi.Item(1).Security.Users.Count

                    'Get a count of the registration table
                    Dim TableCount As Integer = ds.Tables(0).Rows.Count

                    'Add QuoteWerks users to the users list
                    For i As Integer = 1 To QWUserCount
                        'Add this user to the QW User list
                        Dim found As Boolean = False
                        ' The back end's user collection is indexed from 1, which is why the outer
                        ' loop runs from 1 to QWUserCount.
                        Dim QWUserName As String = QWLic.BackEndApi.Item(1).Security.Users.Item(i).UserName

                        'Get the hash of the QW User Name
                        Dim QWUserHash As String = lic.GetEncryptedIdentifier(QWUserName)

                        'Loop through the list of users in the DB to find a match
                        For j As Integer = 0 To TableCount - 1
                            ' UserID stores the encrypted identifier rather than the plain name,
                            ' so the match compares the name's hash and not the name itself.
                            Dim DBUser As String = ds.Tables(0).Rows(j).Item("UserID")

                            ' The comparison ignores case. For example, with 3 back-end users and
                            ' 2 table rows, a user whose hash equals either row in any letter case
                            ' goes to lstUsers, and the other users go to lstQWUsers.
                            If String.Compare(QWUserHash, DBUser, True) = 0 Then
                                found = True
                            End If
                        Next

                        'Check if this user matched one of the table users
                        If found = True Then
                            'Current QW User is already registerd, add it to the registered list
                            lstUsers.Items.Add(QWUserName)
                        Else
                            'Current QW User is not yet registered, add it to the unregistered list
                            lstQWUsers.Items.Add(QWUserName)
                        End If
                    Next

                    dacUsers.Close()
                    dacUsers.Dispose()
                Catch ex As Exception
                    Dim StrMessage As String = "Error occurred while retrieving user data from the License Database." & ControlChars.NewLine & ControlChars.NewLine & ex.Message
                    UserMessaging.ErrorMessage(StrMessage)
                    ' On a database error the form closes, but execution still continues to close
                    ' the splash below.
                    Me.Close()
                End Try
            Else
                ' No registration database was found, so the user is pointed to the registration
                ' utility and the form closes.
                Dim StrMessage As String = "Error occurred connecting to the License Database." & ControlChars.NewLine & ControlChars.NewLine & "Please run the " & My.Application.Info.ProductName & " Registration utility."
                UserMessaging.ErrorMessage(StrMessage)
                Me.Close()
            End If

            'Close the splash screen
            frmSplash.Close()
        Catch ex As Exception
            ' Any other load failure, including the failed connection thrown above, ends the form.
            Dim StrMessage As String = "An error occurred starting the " & My.Application.Info.ProductName & "." & ControlChars.NewLine & ControlChars.NewLine & ex.Message
            UserMessaging.FatalErrorMessage(StrMessage)
            Me.Close()
        End Try

    End Sub

    'Add a registered user
    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        ' If nothing is selected in the unregistered list, the click does nothing.
        If Not String.IsNullOrEmpty(lstQWUsers.SelectedItem) Then
            ' Holding Ctrl and Shift skips the web service and writes only to the local
            ' reginfo.lic.
            If My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown Then
                Try
                    ' A user is added only while licensed seats exceed used seats. For example, 5
                    ' licenses with 4 used allows the add, but 5 with 5 used shows the message
                    ' below.
                    If lic.getLicenseCount(QWLic.getLicenseKey, StrProductName) > lic.getUsedLicenseCount(StrProductName) Then
                        'Add user to local reginfo.lic
                        lic.WriteLicensedUser(CType(lstQWUsers.SelectedItem, String), StrProductName)

                        'Add user to list of registered users
                        lstUsers.Items.Add(lstQWUsers.SelectedItem)
                        ' The name is added to the other list before it is removed here, because
                        ' after Remove the SelectedItem no longer refers to that name.
                        lstQWUsers.Items.Remove(lstQWUsers.SelectedItem)

                        ' Both buttons are disabled because the moved item is no longer selected;
                        ' a new selection enables the matching button again.
                        btnLeft.Enabled = False
                        btnRight.Enabled = False
                    Else
                        Dim StrMessage As String = "No more licenses are available." & ControlChars.NewLine & ControlChars.NewLine & "Please contact your software reseller to purchase additional licenses or remove users from the user list."
                        UserMessaging.InformationMessage(StrMessage)
                    End If
                Catch ex As Exception
                    Dim StrMessage As String = ex.Message
                    UserMessaging.FatalErrorMessage(StrMessage)
                End Try
            Else
                Try
                    ' The web service is called before the local write, so if the call throws,
                    ' neither the file nor the lists change.
                    If lic.getLicenseCount(QWLic.getLicenseKey, StrProductName) > lic.getUsedLicenseCount(StrProductName) Then
                        'Add user to web service
                        ws.addUser2(QWLic.getLicenseKey, CType(lstQWUsers.SelectedItem, String), StrProductName)

                        'Add user to local reginfo.lic
                        lic.WriteLicensedUser(CType(lstQWUsers.SelectedItem, String), StrProductName)

                        'Add user to list of registered users
                        lstUsers.Items.Add(lstQWUsers.SelectedItem)
                        lstQWUsers.Items.Remove(lstQWUsers.SelectedItem)

                        btnLeft.Enabled = False
                        btnRight.Enabled = False
                    Else
                        Dim StrMessage As String = "No more licenses are available." & ControlChars.NewLine & ControlChars.NewLine & "Please contact your software reseller to purchase additional licenses or remove users from the user list."
                        UserMessaging.InformationMessage(StrMessage)
                    End If
                Catch ex As Exception When Err.Number = 5
                    Dim StrMessage As String = My.Application.Info.ProductName & " failed to connect to the Internet. An Internet connection is required for " & My.Application.Info.ProductName & " to  modify the list of registered users." & ControlChars.NewLine & ControlChars.NewLine & "Please check your internet connection or firewall and try again."
                    UserMessaging.FatalErrorMessage(StrMessage)
                Catch ex As Exception
                    Dim StrMessage As String = My.Application.Info.ProductName & " failed to connect to the Internet." & ControlChars.NewLine & ControlChars.NewLine & ex.Message
                    UserMessaging.FatalErrorMessage(StrMessage)
                End Try
            End If
        End If
    End Sub

    'Remove a registered user
    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        ' If nothing is selected in the registered list, the click does nothing.
        If Not String.IsNullOrEmpty(lstUsers.SelectedItem) Then
            Dim StrMessage As String

            If My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown Then
                'Remove the user from the local registration only
                StrMessage = "The user " & lstUsers.SelectedItem & " is about to be removed from the list of registered users." & ControlChars.NewLine & ControlChars.NewLine & "Do you want to continue?"

                ' Removal asks for confirmation first; answering No leaves both the file and the
                ' lists unchanged.
                If UserMessaging.YesNoMessage(StrMessage) = MsgBoxResult.Yes Then
                    Try
                        'Remove user from local reginfo.lic
                        lic.RemoveLicensedUser(CType(lstUsers.SelectedItem, String), StrProductName)

                        'Add user to the list of unregistered users and remove from the list of registered users
                        lstQWUsers.Items.Add(lstUsers.SelectedItem)
                        ' As when adding, the name goes into the unregistered list before it is
                        ' removed from this one, while SelectedItem still refers to it.
                        lstUsers.Items.Remove(lstUsers.SelectedItem)

                        btnLeft.Enabled = False
                        btnRight.Enabled = False
                    Catch ex As Exception When Err.Number = 5
                        StrMessage = My.Application.Info.ProductName & " failed to connect to the Internet. An Internet connection is required for " & My.Application.Info.ProductName & " to  modify the list of registered users." & ControlChars.NewLine & ControlChars.NewLine & "Please check your internet connection or firewall and try again."
                        UserMessaging.FatalErrorMessage(StrMessage)
                    Catch ex As Exception
                        StrMessage = My.Application.Info.ProductName & " failed to connect to the Internet." & ControlChars.NewLine & ControlChars.NewLine & ex.Message
                        UserMessaging.FatalErrorMessage(StrMessage)
                    End Try
                End If
            Else
                StrMessage = "The user " & lstUsers.SelectedItem & " is about to be removed from the list of registered users." & ControlChars.NewLine & ControlChars.NewLine & "Do you want to continue?"

                If UserMessaging.YesNoMessage(StrMessage) = MsgBoxResult.Yes Then
                    Try
                        'Remove user from web service
                        ws.removeUser2(QWLic.getLicenseKey, lstUsers.SelectedItem.ToString.Replace("'", "''"), StrProductName)

                        'Remove user from local reginfo.lic
                        lic.RemoveLicensedUser(CType(lstUsers.SelectedItem, String), StrProductName)

                        'Add user to the list of unregistered users and remove from the list of registered users
                        lstQWUsers.Items.Add(lstUsers.SelectedItem)
                        ' The lists are updated only after both the service call and the local
                        ' removal succeed.
                        lstUsers.Items.Remove(lstUsers.SelectedItem)

                        btnLeft.Enabled = False
                        btnRight.Enabled = False
                    Catch ex As Exception When Err.Number = 5
                        StrMessage = My.Application.Info.ProductName & " failed to connect to the Internet. An Internet connection is required for " & My.Application.Info.ProductName & " to modify the list of registered users." & ControlChars.NewLine & ControlChars.NewLine & "Please check your internet connection or firewall and try again."
                        UserMessaging.FatalErrorMessage(StrMessage)
                    Catch ex As Exception
                        StrMessage = My.Application.Info.ProductName & " failed to connect to the Internet." & ControlChars.NewLine & ControlChars.NewLine & ex.Message
                        UserMessaging.FatalErrorMessage(StrMessage)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    'Only one of the registered or unregistered lists can be used at one time
    Private Sub lstUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUsers.SelectedIndexChanged
        ' A selection in the registered list enables only the remove button, so the two lists
        ' cannot drive one move together.
        btnLeft.Enabled = True
        btnRight.Enabled = False
    End Sub

    Private Sub lstQWUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstQWUsers.SelectedIndexChanged
        ' A selection in the unregistered list enables only the add button, which is the mirror of
        ' the handler above.
        btnLeft.Enabled = False
        btnRight.Enabled = True
    End Sub
End Class
