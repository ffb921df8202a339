<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistration))
        Me.tabRegistration = New System.Windows.Forms.TabControl()
        Me.tabpTalsaTo = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblRegDoc = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnClipboard = New System.Windows.Forms.Button()
        Me.lblEmail = New System.Windows.Forms.LinkLabel()
        Me.txtSeed = New System.Windows.Forms.TextBox()
        Me.lblSeed = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCreateMenu = New System.Windows.Forms.Button()
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnUpdateLic = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.tabRegistration.SuspendLayout()
        Me.tabpTalsaTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabRegistration
        '
        Me.tabRegistration.Controls.Add(Me.tabpTalsaTo)
        Me.tabRegistration.Location = New System.Drawing.Point(1, 1)
        Me.tabRegistration.Name = "tabRegistration"
        Me.tabRegistration.SelectedIndex = 0
        Me.tabRegistration.Size = New System.Drawing.Size(580, 317)
        Me.tabRegistration.TabIndex = 0
        '
        'tabpTalsaTo
        '
        Me.tabpTalsaTo.Controls.Add(Me.Label7)
        Me.tabpTalsaTo.Controls.Add(Me.Label4)
        Me.tabpTalsaTo.Controls.Add(Me.Label8)
        Me.tabpTalsaTo.Controls.Add(Me.Label1)
        Me.tabpTalsaTo.Controls.Add(Me.Label2)
        Me.tabpTalsaTo.Controls.Add(Me.Label5)
        Me.tabpTalsaTo.Controls.Add(Me.Label6)
        Me.tabpTalsaTo.Controls.Add(Me.lblRegDoc)
        Me.tabpTalsaTo.Controls.Add(Me.Label3)
        Me.tabpTalsaTo.Controls.Add(Me.btnClipboard)
        Me.tabpTalsaTo.Controls.Add(Me.lblEmail)
        Me.tabpTalsaTo.Controls.Add(Me.txtSeed)
        Me.tabpTalsaTo.Controls.Add(Me.lblSeed)
        Me.tabpTalsaTo.Location = New System.Drawing.Point(4, 22)
        Me.tabpTalsaTo.Name = "tabpTalsaTo"
        Me.tabpTalsaTo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpTalsaTo.Size = New System.Drawing.Size(572, 291)
        Me.tabpTalsaTo.TabIndex = 0
        Me.tabpTalsaTo.Text = "Register TalsaTo"
        Me.tabpTalsaTo.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(46, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Step 4:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(46, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(519, 35)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Connect to the internet and click the Create Menu button below; the appropriate m" &
    "enu items will be added to the Tools menu in QuoteWerks and your TalsaTo softw" &
    "are will be ready to use!"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(46, 235)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Step 5:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(46, 200)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(519, 35)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "We will validate the registration information and send you email notification tha" &
    "t your details have been activated on the TalsaTo License Server (usually with" &
    "in 1 working day)."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(46, 143)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Step 3:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(46, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(251, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Complete the details on the online Registration form."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(46, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Step 2:"
        '
        'lblRegDoc
        '
        Me.lblRegDoc.ActiveLinkColor = System.Drawing.Color.Purple
        Me.lblRegDoc.AutoSize = True
        Me.lblRegDoc.LinkArea = New System.Windows.Forms.LinkArea(66, 4)
        Me.lblRegDoc.Location = New System.Drawing.Point(49, 78)
        Me.lblRegDoc.Name = "lblRegDoc"
        Me.lblRegDoc.Size = New System.Drawing.Size(363, 17)
        Me.lblRegDoc.TabIndex = 30
        Me.lblRegDoc.TabStop = True
        Me.lblRegDoc.Text = "Connect to the internet and go to the TalsaTo Registration page here."
        Me.lblRegDoc.UseCompatibleTextRendering = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(46, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Step 1:"
        '
        'btnClipboard
        '
        Me.btnClipboard.Location = New System.Drawing.Point(352, 30)
        Me.btnClipboard.Name = "btnClipboard"
        Me.btnClipboard.Size = New System.Drawing.Size(119, 23)
        Me.btnClipboard.TabIndex = 25
        Me.btnClipboard.Text = "&Copy to Clipboard"
        Me.tip.SetToolTip(Me.btnClipboard, "Copy the Registration Seed to the Windows clipboard")
        Me.btnClipboard.UseVisualStyleBackColor = True
        '
        'lblEmail
        '
        Me.lblEmail.ActiveLinkColor = System.Drawing.Color.Purple
        Me.lblEmail.LinkArea = New System.Windows.Forms.LinkArea(143, 30)
        Me.lblEmail.Location = New System.Drawing.Point(49, 156)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(516, 33)
        Me.lblEmail.TabIndex = 24
        Me.lblEmail.TabStop = True
        Me.lblEmail.Text = "You will be emailed confirming that the registration process has been completed s" &
    "uccessfully. If you experience any problems then please email support@product-" &
    "vendor.example."
        Me.lblEmail.UseCompatibleTextRendering = True
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(181, 33)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.ReadOnly = True
        Me.txtSeed.Size = New System.Drawing.Size(165, 20)
        Me.txtSeed.TabIndex = 22
        Me.txtSeed.TabStop = False
        '
        'lblSeed
        '
        Me.lblSeed.AutoSize = True
        Me.lblSeed.Location = New System.Drawing.Point(46, 36)
        Me.lblSeed.Name = "lblSeed"
        Me.lblSeed.Size = New System.Drawing.Size(91, 13)
        Me.lblSeed.TabIndex = 20
        Me.lblSeed.Text = "Registration Seed"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(486, 324)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 25)
        Me.btnClose.TabIndex = 32
        Me.btnClose.Text = "C&lose"
        Me.tip.SetToolTip(Me.btnClose, "Close the TalsaTo Registration utility")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnCreateMenu
        '
        Me.btnCreateMenu.Enabled = False
        Me.btnCreateMenu.Location = New System.Drawing.Point(396, 324)
        Me.btnCreateMenu.Name = "btnCreateMenu"
        Me.btnCreateMenu.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateMenu.TabIndex = 31
        Me.btnCreateMenu.Text = "Create &Menu"
        Me.tip.SetToolTip(Me.btnCreateMenu, "Create QuoteWerks Tools menu items")
        Me.btnCreateMenu.UseVisualStyleBackColor = True
        '
        'btnUpdateLic
        '
        Me.btnUpdateLic.Enabled = False
        Me.btnUpdateLic.Location = New System.Drawing.Point(292, 324)
        Me.btnUpdateLic.Name = "btnUpdateLic"
        Me.btnUpdateLic.Size = New System.Drawing.Size(98, 25)
        Me.btnUpdateLic.TabIndex = 36
        Me.btnUpdateLic.Text = "&Get License Info"
        Me.tip.SetToolTip(Me.btnUpdateLic, "Refresh license information from the TalsaTo License Server")
        Me.btnUpdateLic.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Enabled = False
        Me.btnReset.Location = New System.Drawing.Point(211, 324)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 25)
        Me.btnReset.TabIndex = 35
        Me.btnReset.Text = "&Reset"
        Me.tip.SetToolTip(Me.btnReset, "Clear existing TalsaTo License information – please use with caution as this w" &
        "ill stop TalsaTo software working on all users machines")
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'frmRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 361)
        Me.Controls.Add(Me.btnUpdateLic)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCreateMenu)
        Me.Controls.Add(Me.tabRegistration)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmRegistration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo Registration utility v{0}.{1:0}.{2:0}"
        Me.tabRegistration.ResumeLayout(False)
        Me.tabpTalsaTo.ResumeLayout(False)
        Me.tabpTalsaTo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabRegistration As System.Windows.Forms.TabControl
    Friend WithEvents tabpTalsaTo As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblRegDoc As LinkLabel
    Friend WithEvents Label3 As Label
    Friend WithEvents btnClipboard As Button
    Friend WithEvents lblEmail As LinkLabel
    Friend WithEvents txtSeed As TextBox
    Friend WithEvents lblSeed As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents btnCreateMenu As Button
    Friend WithEvents tip As ToolTip
    Friend WithEvents Label4 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents btnReset As Button
    Friend WithEvents btnUpdateLic As Button
End Class
