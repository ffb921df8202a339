Imports hit.Shared.Registration

''' <summary>
''' The customer's details on six tabs. The form checks the licence, connects to Sage, and hands
''' itself to hitSageCustomer when Finish is pressed: CreateCustomer, then CreateAlternateAddress
''' when a QuoteWerks address is chosen in ddAltAddressField for the delivery address.
''' </summary>
Public Class frmCustomerWizard

    ''' <summary>
    ''' setup and SDO are both created in Initialise, and only after the registration check passes;
    ''' the Finish handler relies on SDO.
    ''' </summary>
    Private setup As Settings
    Private SDO As hitSageCustomer

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' A failed customer creation leaves every field as typed, so the user can correct it and press
    ''' Finish again.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click

        Try
            Dim sMsg As String

            ' AndAlso tries the alternate address only after the customer exists; OrElse skips
            ' CreateAlternateAddress entirely when no QuoteWerks address field is chosen.
            If SDO.CreateCustomer(Me) AndAlso (ddAltAddressField.Text = "" OrElse SDO.CreateAlternateAddress(Me)) Then
                sMsg = "The new Customer was successfully created in Sage." & vbCrLf & vbCrLf & _
                       "Would you like to use these details and create another Customer in Sage?"
                ' On Yes only the account reference and name are cleared, so the next customer
                ' reuses every other field, and the user returns to the first tab.
                If UserMessaging.YesNoMessage(sMsg) = MsgBoxResult.Yes Then
                    txtAccountRef.Text = ""
                    txtName.Text = ""
                    tabCustomer.SelectedIndex = 0
                Else
                    Me.Close()
                End If
            Else
                UserMessaging.ErrorMessage("Creating the new Customer in Sage failed.")
            End If

        Catch ex1 As System.ApplicationException
            UserMessaging.ErrorMessage(ex1.Message)
        Catch ex As Exception
            Dim sMsg As String

            sMsg = "Error occurred creating the Customer in Sage." & vbCrLf & vbCrLf & _
                    ex.Message
            UserMessaging.FatalErrorMessage(sMsg)
        End Try

    End Sub

    Private Sub frmCustomerWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' The form caption is a format string whose placeholders {0}, {1} and {2} take the
            ' major, minor and build numbers.
            Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

            ' Closing the form here also ends the application, because it is the main form.
            If Not Initialise() Then
                UserMessaging.ErrorMessage("Initialisation failed. The TalsaTo Create Customer Wizard will now close.")
                Me.Close()
            End If

        Catch ex As Exception
            Dim sMsg As String

            sMsg = "An error occurred starting the TalsaTo Create Customer Wizard." & vbCrLf & vbCrLf & _
                   ex.Message
            UserMessaging.FatalErrorMessage(sMsg)
        End Try

    End Sub

    Private Sub txtAccountRef_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountRef.Leave
        ' Account references are stored in upper case; CreateAlternateAddress takes the box as it is.
        sender.Text = UCase(sender.Text)
    End Sub

    ''' <summary>
    ''' Checks the licence, opens the Sage connection from the stored settings and fills the
    ''' drop-down lists, returning True only when both the check and the connection succeed.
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
            ' A failed registration check is reported here and leaves bIsRegistered False, so Sage
            ' is never opened.
            Try

                ' When QWReg is not running, no check is made and the result stays unregistered.
                If QWReg.IsRunning Then
                    Dim objQWC As New hit.Shared.Registration.Control("CITSAGE", False, QWReg.getLicenseKey, QWReg.getLoggedUser, QWReg.getQWUserCount, QWReg.getInstallPath)
                    bIsRegistered = objQWC.getRegistrationStatus < 10
                End If

            Catch ex As Exception
                bIsRegistered = False
                Dim sMsg As String = "Registration check failed." & vbCrLf & vbCrLf & _
                                     ex.Message
                UserMessaging.FatalErrorMessage(sMsg)
            End Try

            If bIsRegistered Then
                setup = New Settings(sConfig)
                SDO = New hitSageCustomer(setup.SageLogon, setup.SagePassword, setup.SageVersion, setup.SageIsInstant, setup.SageCompany, setup.SageAccount)
                ' The connect result replaces the flag, so the lists are filled only from a live
                ' connection.
                bIsRegistered = SDO.Connect()                ' Connect to Sage...
            End If

            If bIsRegistered Then
                cboCountry.Items.AddRange(SDO.GetCountryData())
                cboCountry.Text = My.Settings.CountryUKCaption
                cboAccountStatus.Items.AddRange(SDO.GetAccountStatusData())
                ' Each list holds at least one entry, even with no records, so index 0 always
                ' exists; here it is status 0 ("00 - ...").
                cboAccountStatus.SelectedIndex = 0
                cboNominalCode.Items.AddRange(SDO.GetNominalAccountData())
                cboNominalCode.Text = "4000"
                cboTaxCode.Items.AddRange(SDO.GetTaxCodeData())
                ' List position equals tax code number, so index 1 selects T1.
                cboTaxCode.SelectedIndex = 1
                cboDepartment.Items.AddRange(SDO.GetDepartmentData())
                cboDepartment.SelectedIndex = 0
                cboCurrency.Items.AddRange(SDO.GetCurrencyData())
            End If

            ' These defaults are set even when registration or connection failed.
            cboAdditionalDiscount.SelectedIndex = 0
            datAccountOpened.Text = DateTime.Now.ToShortDateString

        Catch ex As Exception
            bIsRegistered = False
            Dim sMsg As String = "Logon to Sage failed or an error occurred while collating the Sage information. Please check the Sage Logon settings using the TalsaTo Configuration utility and try again." & vbCrLf & vbCrLf & _
                                 ex.Message
            UserMessaging.FatalErrorMessage(sMsg)
        Finally
            ' Set in Finally so every path, including an exception, returns the flag, which any
            ' failure above has made False.
            Initialise = bIsRegistered
        End Try

    End Function

End Class
