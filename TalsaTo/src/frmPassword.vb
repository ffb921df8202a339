Public Class frmPassword
    Private strPassword As String = ""
    Private blnPassed As String = False
    Sub New(ByRef strPword As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strPassword = strPword

    End Sub

    Private Sub frmPassword_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BringToFront()
        ' Without a control box the client area can come out smaller than designed: grow to the controls.
        Me.AutoSize = True
        ' Keeps the dialog above the host application's windows.
        Me.TopMost = True
    End Sub

    ''' <summary>
    ''' Case-sensitive, culture-aware comparison; only an exact match sets the flag, so a wrong
    ''' entry just closes the dialog with Passed left False.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If String.Compare(Me.txtPassword.Text, strPassword) = 0 Then blnPassed = True

        ' Closing ends the modal ShowDialog (Mono re-enables the other windows only when the dialog
        ' closes, not when it hides) but keeps the form, so the caller can still read Passed.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub

    ReadOnly Property Passed()

        Get
            Return blnPassed
        End Get

    End Property

End Class
