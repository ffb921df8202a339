<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgress))
        Me.proTalsaTo = New System.Windows.Forms.ProgressBar()
        Me.lblTalsaTo = New System.Windows.Forms.Label()
        Me.proSubProcess = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'proTalsaTo
        '
        Me.proTalsaTo.Location = New System.Drawing.Point(10, 66)
        Me.proTalsaTo.Name = "proTalsaTo"
        Me.proTalsaTo.Size = New System.Drawing.Size(250, 15)
        Me.proTalsaTo.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.proTalsaTo.TabIndex = 0
        '
        'lblTalsaTo
        '
        Me.lblTalsaTo.AutoSize = True
        Me.lblTalsaTo.Location = New System.Drawing.Point(10, 10)
        Me.lblTalsaTo.MinimumSize = New System.Drawing.Size(250, 50)
        Me.lblTalsaTo.Name = "lblTalsaTo"
        Me.lblTalsaTo.Size = New System.Drawing.Size(250, 50)
        Me.lblTalsaTo.TabIndex = 1
        Me.lblTalsaTo.Text = "Message"
        '
        'proSubProcess
        '
        Me.proSubProcess.Location = New System.Drawing.Point(10, 47)
        Me.proSubProcess.Name = "proSubProcess"
        Me.proSubProcess.Size = New System.Drawing.Size(250, 15)
        Me.proSubProcess.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.proSubProcess.TabIndex = 2
        Me.proSubProcess.Visible = False
        '
        'frmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(269, 88)
        Me.ControlBox = False
        Me.Controls.Add(Me.proSubProcess)
        Me.Controls.Add(Me.lblTalsaTo)
        Me.Controls.Add(Me.proTalsaTo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgress"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents proTalsaTo As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTalsaTo As System.Windows.Forms.Label
    Friend WithEvents proSubProcess As System.Windows.Forms.ProgressBar
End Class
