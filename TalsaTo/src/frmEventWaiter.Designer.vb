<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventWaiter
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEventWaiter))
        Me.Copyright = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.ApplicationTitle = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.Line = New System.Windows.Forms.Label()
        Me.Progress = New System.Windows.Forms.Label()
        Me.www = New System.Windows.Forms.Label()
        Me.TalsaTo_tray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Copyright
        '
        Me.Copyright.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Copyright.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Copyright.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Copyright.Location = New System.Drawing.Point(12, 279)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(472, 15)
        Me.Copyright.TabIndex = 5
        Me.Copyright.Text = "Copyright"
        Me.Copyright.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Version
        '
        Me.Version.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.Location = New System.Drawing.Point(14, 233)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(241, 21)
        Me.Version.TabIndex = 4
        Me.Version.Text = "Version {0}.{1:0}.{2:0}"
        '
        'ApplicationTitle
        '
        Me.ApplicationTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplicationTitle.Location = New System.Drawing.Point(12, 202)
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.Size = New System.Drawing.Size(472, 30)
        Me.ApplicationTitle.TabIndex = 3
        Me.ApplicationTitle.Text = "ApplicationTitle"
        Me.ApplicationTitle.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(12, 12)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(200, 200)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 6
        Me.picLogo.TabStop = False
        '
        'Line
        '
        Me.Line.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Line.Location = New System.Drawing.Point(12, 194)
        Me.Line.Name = "Line"
        Me.Line.Size = New System.Drawing.Size(472, 2)
        Me.Line.TabIndex = 7
        '
        'Progress
        '
        Me.Progress.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Progress.BackColor = System.Drawing.Color.Transparent
        Me.Progress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Progress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Progress.Location = New System.Drawing.Point(14, 258)
        Me.Progress.Name = "Progress"
        Me.Progress.Size = New System.Drawing.Size(472, 15)
        Me.Progress.TabIndex = 8
        Me.Progress.Text = "Progress"
        '
        'www
        '
        Me.www.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.www.BackColor = System.Drawing.Color.Transparent
        Me.www.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.www.ForeColor = System.Drawing.Color.Purple
        Me.www.Location = New System.Drawing.Point(218, 149)
        Me.www.Name = "www"
        Me.www.Size = New System.Drawing.Size(266, 31)
        Me.www.TabIndex = 9
        Me.www.Text = "www"
        Me.www.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TalsaTo_tray
        '
        Me.TalsaTo_tray.Icon = CType(resources.GetObject("TalsaTo_tray.Icon"), System.Drawing.Icon)
        Me.TalsaTo_tray.Text = "initializing..."
        Me.TalsaTo_tray.Visible = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(384, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(102, 23)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Close TalsaTo"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'eventWaiter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(496, 303)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.www)
        Me.Controls.Add(Me.Progress)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.ApplicationTitle)
        Me.Controls.Add(Me.Line)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.Copyright)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "eventWaiter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo-Workflow v{0}.{1:0}.{2:0}"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Line As System.Windows.Forms.Label
    Friend WithEvents Progress As System.Windows.Forms.Label
    Friend WithEvents www As System.Windows.Forms.Label
    Public WithEvents TalsaTo_tray As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnClose As System.Windows.Forms.Button

End Class
