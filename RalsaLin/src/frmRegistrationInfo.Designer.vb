<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistrationInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistrationInfo))
        Me.txtSerial = New System.Windows.Forms.TextBox
        Me.lblSerial = New System.Windows.Forms.Label
        Me.txtHDDName = New System.Windows.Forms.TextBox
        Me.lblHDDName = New System.Windows.Forms.Label
        Me.txtSerial2 = New System.Windows.Forms.TextBox
        Me.lblSerial2 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtAssetTag = New System.Windows.Forms.TextBox
        Me.lblAssetTag = New System.Windows.Forms.Label
        Me.txtProcessorID = New System.Windows.Forms.TextBox
        Me.lblProcessor = New System.Windows.Forms.Label
        Me.txtProcessorUID = New System.Windows.Forms.TextBox
        Me.lblProcessorUID = New System.Windows.Forms.Label
        Me.txtHDDSerial = New System.Windows.Forms.TextBox
        Me.lblHDDSerial = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.lblSeed = New System.Windows.Forms.Label
        Me.txtIdentifier = New System.Windows.Forms.TextBox
        Me.lblIdentifier = New System.Windows.Forms.Label
        Me.txtType = New System.Windows.Forms.TextBox
        Me.lblType = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblComputerName = New System.Windows.Forms.Label
        Me.txtComputerName = New System.Windows.Forms.TextBox
        Me.lblUsername = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.LinkLabel
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSerial
        '
        Me.txtSerial.Location = New System.Drawing.Point(96, 178)
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.ReadOnly = True
        Me.txtSerial.Size = New System.Drawing.Size(229, 20)
        Me.txtSerial.TabIndex = 5
        Me.txtSerial.TabStop = False
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.Location = New System.Drawing.Point(5, 181)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(61, 13)
        Me.lblSerial.TabIndex = 4
        Me.lblSerial.Text = "BIOS Serial"
        '
        'txtHDDName
        '
        Me.txtHDDName.Location = New System.Drawing.Point(96, 126)
        Me.txtHDDName.Name = "txtHDDName"
        Me.txtHDDName.ReadOnly = True
        Me.txtHDDName.Size = New System.Drawing.Size(229, 20)
        Me.txtHDDName.TabIndex = 7
        Me.txtHDDName.TabStop = False
        '
        'lblHDDName
        '
        Me.lblHDDName.AutoSize = True
        Me.lblHDDName.Location = New System.Drawing.Point(6, 129)
        Me.lblHDDName.Name = "lblHDDName"
        Me.lblHDDName.Size = New System.Drawing.Size(62, 13)
        Me.lblHDDName.TabIndex = 6
        Me.lblHDDName.Text = "HDD Name"
        '
        'txtSerial2
        '
        Me.txtSerial2.Location = New System.Drawing.Point(96, 229)
        Me.txtSerial2.Name = "txtSerial2"
        Me.txtSerial2.ReadOnly = True
        Me.txtSerial2.Size = New System.Drawing.Size(229, 20)
        Me.txtSerial2.TabIndex = 9
        Me.txtSerial2.TabStop = False
        '
        'lblSerial2
        '
        Me.lblSerial2.AutoSize = True
        Me.lblSerial2.Location = New System.Drawing.Point(6, 232)
        Me.lblSerial2.Name = "lblSerial2"
        Me.lblSerial2.Size = New System.Drawing.Size(70, 13)
        Me.lblSerial2.TabIndex = 8
        Me.lblSerial2.Text = "BIOS Serial 2"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(207, 417)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 25)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = " &Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtAssetTag
        '
        Me.txtAssetTag.Location = New System.Drawing.Point(96, 204)
        Me.txtAssetTag.Name = "txtAssetTag"
        Me.txtAssetTag.ReadOnly = True
        Me.txtAssetTag.Size = New System.Drawing.Size(229, 20)
        Me.txtAssetTag.TabIndex = 12
        Me.txtAssetTag.TabStop = False
        '
        'lblAssetTag
        '
        Me.lblAssetTag.AutoSize = True
        Me.lblAssetTag.Location = New System.Drawing.Point(6, 207)
        Me.lblAssetTag.Name = "lblAssetTag"
        Me.lblAssetTag.Size = New System.Drawing.Size(83, 13)
        Me.lblAssetTag.TabIndex = 11
        Me.lblAssetTag.Text = "BIOS Asset Tag"
        '
        'txtProcessorID
        '
        Me.txtProcessorID.Location = New System.Drawing.Point(96, 74)
        Me.txtProcessorID.Name = "txtProcessorID"
        Me.txtProcessorID.ReadOnly = True
        Me.txtProcessorID.Size = New System.Drawing.Size(229, 20)
        Me.txtProcessorID.TabIndex = 16
        Me.txtProcessorID.TabStop = False
        '
        'lblProcessor
        '
        Me.lblProcessor.AutoSize = True
        Me.lblProcessor.Location = New System.Drawing.Point(6, 77)
        Me.lblProcessor.Name = "lblProcessor"
        Me.lblProcessor.Size = New System.Drawing.Size(68, 13)
        Me.lblProcessor.TabIndex = 15
        Me.lblProcessor.Text = "Processor ID"
        '
        'txtProcessorUID
        '
        Me.txtProcessorUID.Location = New System.Drawing.Point(96, 100)
        Me.txtProcessorUID.Name = "txtProcessorUID"
        Me.txtProcessorUID.ReadOnly = True
        Me.txtProcessorUID.Size = New System.Drawing.Size(229, 20)
        Me.txtProcessorUID.TabIndex = 18
        Me.txtProcessorUID.TabStop = False
        '
        'lblProcessorUID
        '
        Me.lblProcessorUID.AutoSize = True
        Me.lblProcessorUID.Location = New System.Drawing.Point(6, 103)
        Me.lblProcessorUID.Name = "lblProcessorUID"
        Me.lblProcessorUID.Size = New System.Drawing.Size(76, 13)
        Me.lblProcessorUID.TabIndex = 17
        Me.lblProcessorUID.Text = "Processor UID"
        '
        'txtHDDSerial
        '
        Me.txtHDDSerial.Location = New System.Drawing.Point(96, 152)
        Me.txtHDDSerial.Name = "txtHDDSerial"
        Me.txtHDDSerial.ReadOnly = True
        Me.txtHDDSerial.Size = New System.Drawing.Size(229, 20)
        Me.txtHDDSerial.TabIndex = 20
        Me.txtHDDSerial.TabStop = False
        '
        'lblHDDSerial
        '
        Me.lblHDDSerial.AutoSize = True
        Me.lblHDDSerial.Location = New System.Drawing.Point(6, 155)
        Me.lblHDDSerial.Name = "lblHDDSerial"
        Me.lblHDDSerial.Size = New System.Drawing.Size(60, 13)
        Me.lblHDDSerial.TabIndex = 19
        Me.lblHDDSerial.Text = "HDD Serial"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtSeed)
        Me.GroupBox1.Controls.Add(Me.lblSeed)
        Me.GroupBox1.Controls.Add(Me.txtIdentifier)
        Me.GroupBox1.Controls.Add(Me.lblIdentifier)
        Me.GroupBox1.Controls.Add(Me.txtType)
        Me.GroupBox1.Controls.Add(Me.lblType)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(334, 102)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Registration Information"
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(96, 74)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.ReadOnly = True
        Me.txtSeed.Size = New System.Drawing.Size(229, 20)
        Me.txtSeed.TabIndex = 9
        Me.txtSeed.TabStop = False
        '
        'lblSeed
        '
        Me.lblSeed.AutoSize = True
        Me.lblSeed.Location = New System.Drawing.Point(6, 77)
        Me.lblSeed.Name = "lblSeed"
        Me.lblSeed.Size = New System.Drawing.Size(32, 13)
        Me.lblSeed.TabIndex = 8
        Me.lblSeed.Text = "Seed"
        '
        'txtIdentifier
        '
        Me.txtIdentifier.Location = New System.Drawing.Point(96, 48)
        Me.txtIdentifier.Name = "txtIdentifier"
        Me.txtIdentifier.ReadOnly = True
        Me.txtIdentifier.Size = New System.Drawing.Size(229, 20)
        Me.txtIdentifier.TabIndex = 7
        Me.txtIdentifier.TabStop = False
        '
        'lblIdentifier
        '
        Me.lblIdentifier.AutoSize = True
        Me.lblIdentifier.Location = New System.Drawing.Point(6, 51)
        Me.lblIdentifier.Name = "lblIdentifier"
        Me.lblIdentifier.Size = New System.Drawing.Size(47, 13)
        Me.lblIdentifier.TabIndex = 6
        Me.lblIdentifier.Text = "Identifier"
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(96, 22)
        Me.txtType.Name = "txtType"
        Me.txtType.ReadOnly = True
        Me.txtType.Size = New System.Drawing.Size(229, 20)
        Me.txtType.TabIndex = 5
        Me.txtType.TabStop = False
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(6, 25)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 13)
        Me.lblType.TabIndex = 4
        Me.lblType.Text = "Type"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblComputerName)
        Me.GroupBox2.Controls.Add(Me.txtComputerName)
        Me.GroupBox2.Controls.Add(Me.lblUsername)
        Me.GroupBox2.Controls.Add(Me.txtUsername)
        Me.GroupBox2.Controls.Add(Me.lblProcessor)
        Me.GroupBox2.Controls.Add(Me.lblSerial)
        Me.GroupBox2.Controls.Add(Me.txtHDDSerial)
        Me.GroupBox2.Controls.Add(Me.txtSerial)
        Me.GroupBox2.Controls.Add(Me.lblHDDSerial)
        Me.GroupBox2.Controls.Add(Me.lblHDDName)
        Me.GroupBox2.Controls.Add(Me.txtProcessorUID)
        Me.GroupBox2.Controls.Add(Me.txtHDDName)
        Me.GroupBox2.Controls.Add(Me.lblProcessorUID)
        Me.GroupBox2.Controls.Add(Me.lblSerial2)
        Me.GroupBox2.Controls.Add(Me.txtProcessorID)
        Me.GroupBox2.Controls.Add(Me.txtSerial2)
        Me.GroupBox2.Controls.Add(Me.lblAssetTag)
        Me.GroupBox2.Controls.Add(Me.txtAssetTag)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 111)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(334, 261)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Computer Information"
        '
        'lblComputerName
        '
        Me.lblComputerName.AutoSize = True
        Me.lblComputerName.Location = New System.Drawing.Point(6, 51)
        Me.lblComputerName.Name = "lblComputerName"
        Me.lblComputerName.Size = New System.Drawing.Size(83, 13)
        Me.lblComputerName.TabIndex = 23
        Me.lblComputerName.Text = "Computer Name"
        '
        'txtComputerName
        '
        Me.txtComputerName.Location = New System.Drawing.Point(96, 48)
        Me.txtComputerName.Name = "txtComputerName"
        Me.txtComputerName.ReadOnly = True
        Me.txtComputerName.Size = New System.Drawing.Size(229, 20)
        Me.txtComputerName.TabIndex = 24
        Me.txtComputerName.TabStop = False
        '
        'lblUsername
        '
        Me.lblUsername.AutoSize = True
        Me.lblUsername.Location = New System.Drawing.Point(6, 25)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(55, 13)
        Me.lblUsername.TabIndex = 21
        Me.lblUsername.Text = "Username"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(96, 22)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.ReadOnly = True
        Me.txtUsername.Size = New System.Drawing.Size(229, 20)
        Me.txtUsername.TabIndex = 22
        Me.txtUsername.TabStop = False
        '
        'lblEmail
        '
        Me.lblEmail.ActiveLinkColor = System.Drawing.Color.Purple
        Me.lblEmail.LinkArea = New System.Windows.Forms.LinkArea(145, 24)
        Me.lblEmail.Location = New System.Drawing.Point(2, 381)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(334, 39)
        Me.lblEmail.TabIndex = 23
        Me.lblEmail.TabStop = True
        Me.lblEmail.Text = "If you have come to this screen because you are having problems registering your " & _
            "copy of TalsaTo then please send a screenshot of this page to support@helpdes" & _
            "k.example."
        Me.lblEmail.UseCompatibleTextRendering = True
        '
        'frmRegistrationInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 452)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistrationInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration Information"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents txtHDDName As System.Windows.Forms.TextBox
    Friend WithEvents lblHDDName As System.Windows.Forms.Label
    Friend WithEvents txtSerial2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSerial2 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtAssetTag As System.Windows.Forms.TextBox
    Friend WithEvents lblAssetTag As System.Windows.Forms.Label
    Friend WithEvents txtProcessorID As System.Windows.Forms.TextBox
    Friend WithEvents lblProcessor As System.Windows.Forms.Label
    Friend WithEvents txtProcessorUID As System.Windows.Forms.TextBox
    Friend WithEvents lblProcessorUID As System.Windows.Forms.Label
    Friend WithEvents txtHDDSerial As System.Windows.Forms.TextBox
    Friend WithEvents lblHDDSerial As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents lblSeed As System.Windows.Forms.Label
    Friend WithEvents txtIdentifier As System.Windows.Forms.TextBox
    Friend WithEvents lblIdentifier As System.Windows.Forms.Label
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblComputerName As System.Windows.Forms.Label
    Friend WithEvents txtComputerName As System.Windows.Forms.TextBox
End Class
