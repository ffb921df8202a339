''' <summary>
''' Dialog whose link opens the default mail client with a prefilled registration subject, and whose
''' button closes it.
''' </summary>
Public Class frmRegistrationInfo

    Private Sub lblEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblEmail.LinkClicked
        ' The mailto URI goes to the shell's registered mail handler, and spaces in the subject
        ' must stay percent-encoded.
        System.Diagnostics.Process.Start("mailto:support@helpdesk.example?subject=TalsaTo%20Registration%20information")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
