''' <summary>
''' The splash screen the programs show while they start: the product name and version on a plain
''' borderless window in the middle of the screen.
''' </summary>
Public Class TalsaToSplash
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.ClientSize = New System.Drawing.Size(360, 120)
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(New System.Windows.Forms.Label With {
            .Dock = System.Windows.Forms.DockStyle.Fill,
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
            .Font = New System.Drawing.Font(Me.Font.FontFamily, 12),
            .Text = String.Format("{0} v{1}.{2}.{3}", My.Application.Info.ProductName, My.Application.Info.Version.Major,
                                  My.Application.Info.Version.Minor, My.Application.Info.Version.Build) & vbCrLf & "Loading..."})
    End Sub

End Class
