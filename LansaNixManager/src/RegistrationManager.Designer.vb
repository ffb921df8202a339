<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationManager))
        Me.tabRegistrationManager = New System.Windows.Forms.TabControl()
        Me.tabpRegistrationManager = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnLeft = New System.Windows.Forms.Button()
        Me.btnRight = New System.Windows.Forms.Button()
        Me.lstQWUsers = New System.Windows.Forms.ListBox()
        Me.lstUsers = New System.Windows.Forms.ListBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabRegistrationManager.SuspendLayout()
        Me.tabpRegistrationManager.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabRegistrationManager
        '
        Me.tabRegistrationManager.Controls.Add(Me.tabpRegistrationManager)
        Me.tabRegistrationManager.Location = New System.Drawing.Point(3, 3)
        Me.tabRegistrationManager.Name = "tabRegistrationManager"
        Me.tabRegistrationManager.SelectedIndex = 0
        Me.tabRegistrationManager.Size = New System.Drawing.Size(496, 302)
        Me.tabRegistrationManager.TabIndex = 0
        '
        'tabpRegistrationManager
        '
        Me.tabpRegistrationManager.Controls.Add(Me.Label2)
        Me.tabpRegistrationManager.Controls.Add(Me.Label1)
        Me.tabpRegistrationManager.Controls.Add(Me.btnLeft)
        Me.tabpRegistrationManager.Controls.Add(Me.btnRight)
        Me.tabpRegistrationManager.Controls.Add(Me.lstQWUsers)
        Me.tabpRegistrationManager.Controls.Add(Me.lstUsers)
        Me.tabpRegistrationManager.Location = New System.Drawing.Point(4, 22)
        Me.tabpRegistrationManager.Name = "tabpRegistrationManager"
        Me.tabpRegistrationManager.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpRegistrationManager.Size = New System.Drawing.Size(488, 276)
        Me.tabpRegistrationManager.TabIndex = 1
        Me.tabpRegistrationManager.Text = "Register TalsaTo Users"
        Me.tabpRegistrationManager.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(283, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Registered Users"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "QuoteWerks Users"
        '
        'btnLeft
        '
        Me.btnLeft.Enabled = False
        Me.btnLeft.Location = New System.Drawing.Point(228, 139)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(29, 23)
        Me.btnLeft.TabIndex = 16
        Me.btnLeft.Text = "<"
        Me.btnLeft.UseVisualStyleBackColor = True
        '
        'btnRight
        '
        Me.btnRight.Enabled = False
        Me.btnRight.Location = New System.Drawing.Point(228, 111)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(29, 23)
        Me.btnRight.TabIndex = 15
        Me.btnRight.Text = ">"
        Me.btnRight.UseVisualStyleBackColor = True
        '
        'lstQWUsers
        '
        Me.lstQWUsers.FormattingEnabled = True
        Me.lstQWUsers.Location = New System.Drawing.Point(24, 51)
        Me.lstQWUsers.Name = "lstQWUsers"
        Me.lstQWUsers.Size = New System.Drawing.Size(174, 186)
        Me.lstQWUsers.TabIndex = 14
        Me.tip.SetToolTip(Me.lstQWUsers, "List of QuoteWerks users that have not been registered")
        '
        'lstUsers
        '
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.Location = New System.Drawing.Point(286, 51)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Size = New System.Drawing.Size(175, 186)
        Me.lstUsers.TabIndex = 13
        Me.tip.SetToolTip(Me.lstUsers, "List of registered users")
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(404, 311)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 25)
        Me.btnClose.TabIndex = 33
        Me.btnClose.Text = "&Close"
        Me.tip.SetToolTip(Me.btnClose, "Close the TalsaTo Registration Manager utility")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'RegistrationManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 349)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tabRegistrationManager)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "RegistrationManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo Registration Manager utility v{0}.{1:0}.{2:0}"
        Me.tabRegistrationManager.ResumeLayout(False)
        Me.tabpRegistrationManager.ResumeLayout(False)
        Me.tabpRegistrationManager.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabRegistrationManager As System.Windows.Forms.TabControl
    Friend WithEvents tabpRegistrationManager As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents lstQWUsers As System.Windows.Forms.ListBox
    Friend WithEvents lstUsers As System.Windows.Forms.ListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tip As System.Windows.Forms.ToolTip

End Class
