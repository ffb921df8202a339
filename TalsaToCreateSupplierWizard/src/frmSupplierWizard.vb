' A ten-panel wizard form that collects a supplier's details and creates the supplier in Sage.
' Load shows a splash screen, puts the version into the caption and calls Initialise, which checks
' the licence, builds the settings and the Sage supplier object, connects, and fills the
' drop-downs. Initialise's result sets whether closing asks for confirmation. Next and Back move
' one panel per click by testing Visible flags in a careful order, and three VisibleChanged
' handlers enable or disable the buttons. Finish hands the whole form to SDO.CreateSupplier, then
' either resets for another supplier or closes without a prompt.
Imports hit.Shared.Registration

Public Class frmSupplierWizard

    ''' <summary>
    ''' Holds Initialise's result. When True, FormClosing asks for confirmation. It stays False
    ''' after a failed start, so the Close in Load skips the prompt, and Finish clears it before
    ''' closing after a successful create.
    ''' </summary>
    Private bShowCloseMsg As Boolean = False
    ''' <summary>
    ''' Built only in Initialise and only when the licence check passes, so it stays Nothing if that
    ''' check fails.
    ''' </summary>
    Private setup As Settings
    ''' <summary>
    ''' Created and connected in Initialise. It supplies the drop-down lists and does the actual
    ''' create in btnFinish_Click.
    ''' </summary>
    Private SDO As hitSageSupplier

    'Position of the wizard panels in the window
    Const pcPanelLeft = 10
    ''' <summary>
    ''' btnNext_Click moves each panel it shows to this position. Back does not move panels, so it
    ''' relies on the position each panel got on the way forward.
    ''' </summary>
    Const pcPanelTop = 80

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click

        Try
            Dim sMsg As String

            ' The form itself is passed in, so CreateSupplier reads the values straight from the
            ' controls. On failure nothing is cleared, so the user can correct the fields and
            ' press Finish again.
            If SDO.CreateSupplier(Me) Then
                sMsg = "The new Supplier was successfully created in Sage." & vbCrLf & vbCrLf & _
                       "Would you like to use these details and create another Supplier in Sage?"
                If UserMessaging.YesNoMessage(sMsg) = MsgBoxResult.Yes Then
                    'Reset panels for editing
                    txtAccountRef.Text = ""
                    ' Only the account reference and name are cleared. Every other field keeps its
                    ' value so it can be reused for the next supplier.
                    txtName.Text = ""

                    pan1_Intro.Visible = False
                    pan3_Address.Visible = False
                    pan4_Contact.Visible = False
                    pan5_Additional1.Visible = False
                    pan6_Additional2.Visible = False
                    pan7_Additional3.Visible = False
                    pan8_BankAddress.Visible = False
                    pan9_BankAccount.Visible = False
                    pan10_Complete.Visible = False
                    ' Hiding pan10_Complete re-enables Next through its VisibleChanged handler,
                    ' which leaves the user on the mandatory panel ready to enter the next
                    ' supplier.
                    pan2_Mandatory.Visible = True

                Else
                    ' Cleared so the FormClosing confirmation is not shown after the user has
                    ' chosen to finish.
                    bShowCloseMsg = False
                    Me.Close()
                End If
            Else
                sMsg = "Creating the new Supplier in Sage failed."
                UserMessaging.ErrorMessage(sMsg)          ' Don't close the form or reset the variables...
            End If

        Catch ex1 As System.ApplicationException
            Dim sMsg As String

            ' An ApplicationException's message is shown as it stands as an ordinary error. Any
            ' other exception gets a prefix and is shown as a fatal message. The form stays open
            ' in both cases.
            sMsg = ex1.Message
            UserMessaging.ErrorMessage(sMsg)
        Catch ex As Exception
            Dim sMsg As String

            sMsg = "Error occurred creating the Supplier in Sage." & vbCrLf & vbCrLf & _
                    ex.Message
            UserMessaging.FatalErrorMessage(sMsg)
        End Try

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        ' The panels are tested from lowest to highest, so the panel a test makes visible has
        ' already been tested. For example, if pan3 is visible it is hidden and pan2 is shown, and
        ' pan2's test has already run, so only one step back is taken.
        If pan2_Mandatory.Visible Then
            pan2_Mandatory.Visible = False
            pan1_Intro.Visible = True
            btnBack.Enabled = False
        End If
        If pan3_Address.Visible Then
            pan3_Address.Visible = False
            pan2_Mandatory.Visible = True
        End If
        If pan4_Contact.Visible Then
            pan4_Contact.Visible = False
            pan3_Address.Visible = True
        End If
        If pan5_Additional1.Visible Then
            pan5_Additional1.Visible = False
            pan4_Contact.Visible = True
        End If
        If pan6_Additional2.Visible Then
            pan6_Additional2.Visible = False
            pan5_Additional1.Visible = True
        End If
        If pan7_Additional3.Visible Then
            pan7_Additional3.Visible = False
            pan6_Additional2.Visible = True
        End If
        If pan8_BankAddress.Visible Then
            pan8_BankAddress.Visible = False
            pan7_Additional3.Visible = True
        End If
        If pan9_BankAccount.Visible Then
            pan9_BankAccount.Visible = False
            pan8_BankAddress.Visible = True
        End If
        If pan10_Complete.Visible Then
            pan10_Complete.Visible = False
            pan9_BankAccount.Visible = True
        End If

    End Sub

    Private Sub frmSupplierWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If bShowCloseMsg Then
            Dim bIfEnteredDetails As Boolean
            Dim sMsg As String

            ' Details count as entered only once the user is past the intro and mandatory panels.
            ' On those two panels the warning sentence is left out.
            bIfEnteredDetails = Not (pan1_Intro.Visible Or pan2_Mandatory.Visible)
            sMsg = "Are you sure you want to exit the Create Supplier in Sage wizard?" & IIf(bIfEnteredDetails, vbCrLf & vbCrLf & "Any details you have entered will be lost.", "")

            If UserMessaging.YesNoMessage(sMsg) = MsgBoxResult.No Then
                ' Answering No cancels the close and keeps the wizard open.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub frmSupplierWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Dim NewSplash As New TalsaToSplash
            NewSplash.Show()
            ' Update forces the splash to paint before the slow licence and Sage work runs on this
            ' thread.
            NewSplash.Update()

            ' The designer caption is used as a composite format string, so any {0}, {1} and {2}
            ' placeholders receive the major, minor and build numbers.
            Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

            bShowCloseMsg = Initialise()
            If Not bShowCloseMsg Then
                Dim sMsg As String

                sMsg = "Initialisation failed. The TalsaTo Create Supplier Wizard will now close."
                UserMessaging.ErrorMessage(sMsg)
                ' bShowCloseMsg is False here, so the close runs without the confirmation
                ' question.
                Me.Close()
            End If

            NewSplash.Close()

        Catch ex As Exception
            Dim sMsg As String

            sMsg = "An error occurred starting the TalsaTo Create Supplier Wizard." & vbCrLf & vbCrLf & _
                   ex.Message
            UserMessaging.FatalErrorMessage(sMsg)
        End Try


    End Sub

    ''' <summary>
    ''' The panels are tested from highest to lowest, the reverse of Back, so a panel shown by one
    ''' test has already been passed and each click moves exactly one step. pan10_Complete has no
    ''' branch, which is why Next is disabled while it is visible.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        If pan9_BankAccount.Visible Then
            pan9_BankAccount.Visible = False
            pan10_Complete.Left = pcPanelLeft
            pan10_Complete.Top = pcPanelTop
            pan10_Complete.Visible = True
        End If
        If pan8_BankAddress.Visible Then
            pan8_BankAddress.Visible = False
            pan9_BankAccount.Left = pcPanelLeft
            pan9_BankAccount.Top = pcPanelTop
            pan9_BankAccount.Visible = True
        End If
        If pan7_Additional3.Visible Then
            pan7_Additional3.Visible = False
            pan8_BankAddress.Left = pcPanelLeft
            pan8_BankAddress.Top = pcPanelTop
            pan8_BankAddress.Visible = True
        End If
        If pan6_Additional2.Visible Then
            pan6_Additional2.Visible = False
            pan7_Additional3.Left = pcPanelLeft
            pan7_Additional3.Top = pcPanelTop
            pan7_Additional3.Visible = True
        End If
        If pan5_Additional1.Visible Then
            pan5_Additional1.Visible = False
            pan6_Additional2.Left = pcPanelLeft
            pan6_Additional2.Top = pcPanelTop
            pan6_Additional2.Visible = True
        End If
        If pan4_Contact.Visible Then
            pan4_Contact.Visible = False
            pan5_Additional1.Left = pcPanelLeft
            pan5_Additional1.Top = pcPanelTop
            pan5_Additional1.Visible = True
        End If
        If pan3_Address.Visible Then
            pan3_Address.Visible = False
            pan4_Contact.Left = pcPanelLeft
            pan4_Contact.Top = pcPanelTop
            pan4_Contact.Visible = True
        End If
        If pan2_Mandatory.Visible Then
            pan2_Mandatory.Visible = False
            pan3_Address.Left = pcPanelLeft
            pan3_Address.Top = pcPanelTop
            pan3_Address.Visible = True
        End If
        If pan1_Intro.Visible Then
            pan1_Intro.Visible = False
            pan2_Mandatory.Left = pcPanelLeft
            pan2_Mandatory.Top = pcPanelTop
            pan2_Mandatory.Visible = True
        End If

    End Sub

    Private Sub pan1_Intro_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan1_Intro.VisibleChanged
        ' sender is late-bound here. While the intro is shown, Back and Finish are disabled.
        ' Leaving the intro enables both, so Finish is available from the mandatory panel onward.
        If sender.Visible Then
            btnBack.Enabled = False
            btnFinish.Enabled = False
        Else
            btnBack.Enabled = True
            btnFinish.Enabled = True
        End If
    End Sub

    Private Sub pan2_Mandatory_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan2_Mandatory.VisibleChanged
        If sender.Visible Then
            btnBack.Enabled = True
        Else
            btnBack.Enabled = True
        End If
    End Sub

    Private Sub pan10_Complete_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan10_Complete.VisibleChanged
        If sender.Visible Then
            ' Next is disabled on the final panel, because btnNext_Click has no step beyond it.
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Sub

    Private Sub txtAccountRef_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountRef.Leave
        ' Account references are upper-cased when focus leaves the box, for example "abc01"
        ' becomes "ABC01".
        sender.Text = UCase(sender.Text)
    End Sub

    ''' <summary>
    ''' Returns True only if the licence check passes, Sage connects, and every drop-down loads
    ''' without throwing. The Finally block assigns the result, so an exception in any step makes it
    ''' False.
    ''' </summary>
    Private Function Initialise() As Boolean

        Initialise = False
        Dim bIsRegistered As Boolean = False

        Try
            'Work out the settings location from the configuration or the application path
            Dim sConfig As String = IIf(String.IsNullOrEmpty(My.Settings.conTalsaTo), _
                                            My.Application.Info.DirectoryPath, _
                                            My.Settings.conTalsaTo)


            ' Check the registration for the software before continuing
            Dim QWReg As New QWlicense
            ' Stays Nothing unless QWReg reports it is running. It is only read while
            ' bIsRegistered is True.
            Dim objQWC As hit.Shared.Registration.Control = Nothing
            Try

                If QWReg.IsRunning Then
                    Dim regProductCode As String = "CITSAGE"
                    Dim regIsTrialLicense As Boolean = False
                    Dim regLicenseKey As String = QWReg.getLicenseKey
                    Dim regOperatorUsername As String = QWReg.getLoggedUser
                    Dim regNumClientUsers As Integer = QWReg.getQWUserCount
                    Dim regInstallPath As String = QWReg.getInstallPath
                    objQWC = New hit.Shared.Registration.Control(regProductCode, regIsTrialLicense, regLicenseKey, regOperatorUsername, regNumClientUsers, regInstallPath)

                    bIsRegistered = True

                Else
                    bIsRegistered = False

                End If

                If bIsRegistered Then
                    ' A status of 10 or more counts as not registered, and anything below 10
                    ' counts as registered.
                    If objQWC.getRegistrationStatus >= 10 Then
                        bIsRegistered = False
                    Else
                        bIsRegistered = True
                    End If

                End If

            Catch ex As Exception
                ' The fatal message is shown, but execution goes on. With the flag False, the Sage
                ' steps are skipped and Initialise returns False.
                bIsRegistered = False
                Dim sMsg As String = "Registration check failed." & vbCrLf & vbCrLf & _
                                     ex.Message
                UserMessaging.FatalErrorMessage(sMsg)
            End Try


            If bIsRegistered Then
                ' sConfig is the conTalsaTo setting when it is not empty, otherwise the
                ' application's own directory.
                setup = New Settings(sConfig)
                SDO = New hitSageSupplier(setup.SageLogon, setup.SagePassword, setup.SageVersion, setup.SageIsInstant, setup.SageCompany, setup.SageAccount)
                ' A failed connection becomes a failed start, so the drop-downs are not filled.
                bIsRegistered = SDO.Connect()                ' Connect to Sage...
            End If

            If bIsRegistered Then
                Dim dropDown() As String

                dropDown = SDO.GetCountryData()
                cboCountry.Items.Clear()
                cboCountry.Items.AddRange(dropDown)
                ' Setting Text, rather than choosing an item, shows the configured caption even if
                ' it is not in the list.
                cboCountry.Text = My.Settings.CountryUKCaption
                dropDown = SDO.GetAccountStatusData()
                cboAccountStatus.Items.Clear()
                cboAccountStatus.Items.AddRange(dropDown)
                ' SelectedIndex 0 needs at least one item, and the tax code's index 1 below needs
                ' at least two. An empty list throws, which the outer Catch turns into a failed
                ' start.
                cboAccountStatus.SelectedIndex = 0

                dropDown = SDO.GetNominalAccountData()
                cboNominalCode.Items.Clear()
                cboNominalCode.Items.AddRange(dropDown)
                ' The integer 4000 is converted to the text "4000". It is set through Text, so no
                ' matching item is required.
                cboNominalCode.Text = 4000

                dropDown = SDO.GetTaxCodeData()
                cboTaxCode.Items.Clear()
                cboTaxCode.Items.AddRange(dropDown)
                cboTaxCode.SelectedIndex = 1

                dropDown = SDO.GetDepartmentData()
                cboDepartment.Items.Clear()
                cboDepartment.Items.AddRange(dropDown)
                cboDepartment.SelectedIndex = 0
                If setup.SupplierWizardLoadDepartment Then
                    Try
                        ' The configured default is treated as a list index. An index outside the
                        ' list throws and falls back to the first department.
                        cboDepartment.SelectedIndex = setup.SupplierDefaultDepartment
                    Catch ex1 As Exception
                        cboDepartment.SelectedIndex = 0
                    End Try
                End If

            End If

            ' Runs whether or not Sage connected, since these two controls do not depend on Sage
            ' data.
            cboAdditionalDiscount.SelectedIndex = 0
            datAccountOpened.Text = DateTime.Now.ToShortDateString

        Catch ex As Exception
            bIsRegistered = False
            Dim sMsg As String = "Logon to Sage failed or an error occurred while collating the Sage information. Please check the Sage Logon settings using the TalsaTo Configuration utility and try again." & vbCrLf & vbCrLf & _
                                 ex.Message
            UserMessaging.FatalErrorMessage(sMsg)
        Finally
            ' Runs after the Catch as well, where the flag has already been set to False.
            Initialise = bIsRegistered
        End Try

    End Function

End Class
