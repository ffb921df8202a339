<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupplierWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupplierWizard))
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.pan2_Mandatory = New System.Windows.Forms.Panel()
        Me.txtAccountRef = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl2_Notes = New System.Windows.Forms.Label()
        Me.lbl2_Title = New System.Windows.Forms.Label()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pan3_Address = New System.Windows.Forms.Panel()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtTelephone = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboCountry = New System.Windows.Forms.ComboBox()
        Me.txtCounty = New System.Windows.Forms.TextBox()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtStreet2 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtTown = New System.Windows.Forms.TextBox()
        Me.txtStreet1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbl3_Notes = New System.Windows.Forms.Label()
        Me.lbl3_Title = New System.Windows.Forms.Label()
        Me.pan5_Additional1 = New System.Windows.Forms.Panel()
        Me.cboDepartment = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtDUNSNumber = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.chkTaxCode = New System.Windows.Forms.CheckBox()
        Me.chkNominalCode = New System.Windows.Forms.CheckBox()
        Me.cboAdditionalDiscount = New System.Windows.Forms.ComboBox()
        Me.cboNominalCode = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDiscount = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCreditLimit = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lbl5_Notes = New System.Windows.Forms.Label()
        Me.lbl5_Title = New System.Windows.Forms.Label()
        Me.pan1_Intro = New System.Windows.Forms.Panel()
        Me.lbl1_Notes = New System.Windows.Forms.Label()
        Me.lbl1_Title = New System.Windows.Forms.Label()
        Me.pan10_Complete = New System.Windows.Forms.Panel()
        Me.lbl10_Notes = New System.Windows.Forms.Label()
        Me.lbl10_Title = New System.Windows.Forms.Label()
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pan4_Contact = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboAccountStatus = New System.Windows.Forms.ComboBox()
        Me.txtTradeContact = New System.Windows.Forms.TextBox()
        Me.txtVATNumber = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtWebsite = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtContact = New System.Windows.Forms.TextBox()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lbl4_Notes = New System.Windows.Forms.Label()
        Me.lbl4_Title = New System.Windows.Forms.Label()
        Me.pan6_Additional2 = New System.Windows.Forms.Panel()
        Me.txtSettlementDiscount = New System.Windows.Forms.TextBox()
        Me.txtTerms = New System.Windows.Forms.TextBox()
        Me.nudPayment = New System.Windows.Forms.NumericUpDown()
        Me.nudSettlement = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lbl6_Notes = New System.Windows.Forms.Label()
        Me.lbl6_Title = New System.Windows.Forms.Label()
        Me.pan7_Additional3 = New System.Windows.Forms.Panel()
        Me.datNextReview = New System.Windows.Forms.DateTimePicker()
        Me.datLastReview = New System.Windows.Forms.DateTimePicker()
        Me.datAccountOpened = New System.Windows.Forms.DateTimePicker()
        Me.lblLastCredit = New System.Windows.Forms.Label()
        Me.lblNextCredit = New System.Windows.Forms.Label()
        Me.chkTermsAgreed = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtCreditRef = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lbl7_Notes = New System.Windows.Forms.Label()
        Me.lbl7_Title = New System.Windows.Forms.Label()
        Me.pan8_BankAddress = New System.Windows.Forms.Panel()
        Me.txtBankName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBankCounty = New System.Windows.Forms.TextBox()
        Me.txtBankPostcode = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtBankStreet2 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtBankTown = New System.Windows.Forms.TextBox()
        Me.txtBankStreet1 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lbl8_Title = New System.Windows.Forms.Label()
        Me.pan9_BankAccount = New System.Windows.Forms.Panel()
        Me.txtBankAccountNumber = New System.Windows.Forms.TextBox()
        Me.txtBankIBAN = New System.Windows.Forms.TextBox()
        Me.txtBankAdditionalRef = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtBankRollNumber = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtBankBIC = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtBankBACS = New System.Windows.Forms.TextBox()
        Me.chkBankOnlinePayments = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtBankSortCode = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtBankAccountName = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.lbl9_Notes = New System.Windows.Forms.Label()
        Me.lbl9_Title = New System.Windows.Forms.Label()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan2_Mandatory.SuspendLayout()
        Me.pan3_Address.SuspendLayout()
        Me.pan5_Additional1.SuspendLayout()
        Me.pan1_Intro.SuspendLayout()
        Me.pan10_Complete.SuspendLayout()
        Me.pan4_Contact.SuspendLayout()
        Me.pan6_Additional2.SuspendLayout()
        CType(Me.nudPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSettlement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan7_Additional3.SuspendLayout()
        Me.pan8_BankAddress.SuspendLayout()
        Me.pan9_BankAccount.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(403, 327)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(84, 25)
        Me.btnFinish.TabIndex = 1
        Me.btnFinish.Text = "&Finish"
        Me.tip.SetToolTip(Me.btnFinish, "Complete the TalsaTo Create Product Wizard")
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(312, 327)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(84, 25)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "&Next >"
        Me.tip.SetToolTip(Me.btnNext, "Next step")
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Enabled = False
        Me.btnBack.Location = New System.Drawing.Point(222, 327)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(84, 25)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "< &Back"
        Me.tip.SetToolTip(Me.btnBack, "Previous step")
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(132, 327)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 25)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.tip.SetToolTip(Me.btnCancel, "Cancel the TalsaTo Create Product Wizard")
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.White
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(-2, -1)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(501, 72)
        Me.picLogo.TabIndex = 37
        Me.picLogo.TabStop = False
        '
        'pan2_Mandatory
        '
        Me.pan2_Mandatory.Controls.Add(Me.txtAccountRef)
        Me.pan2_Mandatory.Controls.Add(Me.txtName)
        Me.pan2_Mandatory.Controls.Add(Me.Label4)
        Me.pan2_Mandatory.Controls.Add(Me.Label3)
        Me.pan2_Mandatory.Controls.Add(Me.lbl2_Notes)
        Me.pan2_Mandatory.Controls.Add(Me.lbl2_Title)
        Me.pan2_Mandatory.Location = New System.Drawing.Point(13, 423)
        Me.pan2_Mandatory.Name = "pan2_Mandatory"
        Me.pan2_Mandatory.Size = New System.Drawing.Size(474, 241)
        Me.pan2_Mandatory.TabIndex = 38
        Me.pan2_Mandatory.Visible = False
        '
        'txtAccountRef
        '
        Me.txtAccountRef.Location = New System.Drawing.Point(185, 138)
        Me.txtAccountRef.MaxLength = 8
        Me.txtAccountRef.Name = "txtAccountRef"
        Me.txtAccountRef.Size = New System.Drawing.Size(100, 20)
        Me.txtAccountRef.TabIndex = 17
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(185, 112)
        Me.txtName.MaxLength = 60
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(238, 20)
        Me.txtName.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(58, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Account Reference"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(58, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Name"
        '
        'lbl2_Notes
        '
        Me.lbl2_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl2_Notes.Name = "lbl2_Notes"
        Me.lbl2_Notes.Size = New System.Drawing.Size(468, 86)
        Me.lbl2_Notes.TabIndex = 13
        Me.lbl2_Notes.Text = resources.GetString("lbl2_Notes.Text")
        '
        'lbl2_Title
        '
        Me.lbl2_Title.AutoSize = True
        Me.lbl2_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl2_Title.Name = "lbl2_Title"
        Me.lbl2_Title.Size = New System.Drawing.Size(459, 16)
        Me.lbl2_Title.TabIndex = 12
        Me.lbl2_Title.Text = "Enter the for mandatory information to create the supplier in Sage."
        '
        'cboTaxCode
        '
        Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCode.DropDownWidth = 100
        Me.cboTaxCode.FormattingEnabled = True
        Me.cboTaxCode.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
        Me.cboTaxCode.Location = New System.Drawing.Point(348, 140)
        Me.cboTaxCode.Name = "cboTaxCode"
        Me.cboTaxCode.Size = New System.Drawing.Size(100, 21)
        Me.cboTaxCode.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(247, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Tax Code"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Discount %"
        '
        'pan3_Address
        '
        Me.pan3_Address.Controls.Add(Me.txtFax)
        Me.pan3_Address.Controls.Add(Me.Label24)
        Me.pan3_Address.Controls.Add(Me.txtTelephone)
        Me.pan3_Address.Controls.Add(Me.Label21)
        Me.pan3_Address.Controls.Add(Me.Label18)
        Me.pan3_Address.Controls.Add(Me.cboCountry)
        Me.pan3_Address.Controls.Add(Me.txtCounty)
        Me.pan3_Address.Controls.Add(Me.txtPostcode)
        Me.pan3_Address.Controls.Add(Me.Label16)
        Me.pan3_Address.Controls.Add(Me.txtStreet2)
        Me.pan3_Address.Controls.Add(Me.Label15)
        Me.pan3_Address.Controls.Add(Me.Label6)
        Me.pan3_Address.Controls.Add(Me.Label8)
        Me.pan3_Address.Controls.Add(Me.txtTown)
        Me.pan3_Address.Controls.Add(Me.txtStreet1)
        Me.pan3_Address.Controls.Add(Me.Label9)
        Me.pan3_Address.Controls.Add(Me.lbl3_Notes)
        Me.pan3_Address.Controls.Add(Me.lbl3_Title)
        Me.pan3_Address.Location = New System.Drawing.Point(18, 670)
        Me.pan3_Address.Name = "pan3_Address"
        Me.pan3_Address.Size = New System.Drawing.Size(474, 241)
        Me.pan3_Address.TabIndex = 40
        Me.pan3_Address.Visible = False
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(186, 216)
        Me.txtFax.MaxLength = 30
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(238, 20)
        Me.txtFax.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(59, 219)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "Fax"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(186, 190)
        Me.txtTelephone.MaxLength = 30
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(238, 20)
        Me.txtTelephone.TabIndex = 6
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(59, 193)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 13)
        Me.Label21.TabIndex = 19
        Me.Label21.Text = "Telephone"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(59, 166)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(43, 13)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "Country"
        '
        'cboCountry
        '
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.FormattingEnabled = True
        Me.cboCountry.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
        Me.cboCountry.Location = New System.Drawing.Point(186, 163)
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Size = New System.Drawing.Size(238, 21)
        Me.cboCountry.TabIndex = 5
        '
        'txtCounty
        '
        Me.txtCounty.Location = New System.Drawing.Point(186, 118)
        Me.txtCounty.MaxLength = 60
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.Size = New System.Drawing.Size(238, 20)
        Me.txtCounty.TabIndex = 3
        '
        'txtPostcode
        '
        Me.txtPostcode.Location = New System.Drawing.Point(186, 137)
        Me.txtPostcode.MaxLength = 60
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(238, 20)
        Me.txtPostcode.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(59, 140)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Postcode"
        '
        'txtStreet2
        '
        Me.txtStreet2.Location = New System.Drawing.Point(186, 80)
        Me.txtStreet2.MaxLength = 60
        Me.txtStreet2.Name = "txtStreet2"
        Me.txtStreet2.Size = New System.Drawing.Size(238, 20)
        Me.txtStreet2.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(59, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Street 1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(59, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Street 2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(59, 121)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "County"
        '
        'txtTown
        '
        Me.txtTown.Location = New System.Drawing.Point(186, 99)
        Me.txtTown.MaxLength = 60
        Me.txtTown.Name = "txtTown"
        Me.txtTown.Size = New System.Drawing.Size(238, 20)
        Me.txtTown.TabIndex = 2
        '
        'txtStreet1
        '
        Me.txtStreet1.Location = New System.Drawing.Point(186, 61)
        Me.txtStreet1.MaxLength = 60
        Me.txtStreet1.Name = "txtStreet1"
        Me.txtStreet1.Size = New System.Drawing.Size(238, 20)
        Me.txtStreet1.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(59, 102)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Town"
        '
        'lbl3_Notes
        '
        Me.lbl3_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl3_Notes.Name = "lbl3_Notes"
        Me.lbl3_Notes.Size = New System.Drawing.Size(468, 18)
        Me.lbl3_Notes.TabIndex = 1
        Me.lbl3_Notes.Text = "Enter the supplier's address, telephone and fax details."
        '
        'lbl3_Title
        '
        Me.lbl3_Title.AutoSize = True
        Me.lbl3_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl3_Title.Name = "lbl3_Title"
        Me.lbl3_Title.Size = New System.Drawing.Size(245, 16)
        Me.lbl3_Title.TabIndex = 0
        Me.lbl3_Title.Text = "Enter the supplier address details."
        '
        'pan5_Additional1
        '
        Me.pan5_Additional1.Controls.Add(Me.cboDepartment)
        Me.pan5_Additional1.Controls.Add(Me.Label44)
        Me.pan5_Additional1.Controls.Add(Me.txtDUNSNumber)
        Me.pan5_Additional1.Controls.Add(Me.Label43)
        Me.pan5_Additional1.Controls.Add(Me.chkTaxCode)
        Me.pan5_Additional1.Controls.Add(Me.chkNominalCode)
        Me.pan5_Additional1.Controls.Add(Me.cboTaxCode)
        Me.pan5_Additional1.Controls.Add(Me.Label5)
        Me.pan5_Additional1.Controls.Add(Me.cboAdditionalDiscount)
        Me.pan5_Additional1.Controls.Add(Me.cboNominalCode)
        Me.pan5_Additional1.Controls.Add(Me.Label7)
        Me.pan5_Additional1.Controls.Add(Me.Label1)
        Me.pan5_Additional1.Controls.Add(Me.txtDiscount)
        Me.pan5_Additional1.Controls.Add(Me.Label10)
        Me.pan5_Additional1.Controls.Add(Me.txtCreditLimit)
        Me.pan5_Additional1.Controls.Add(Me.Label12)
        Me.pan5_Additional1.Controls.Add(Me.lbl5_Notes)
        Me.pan5_Additional1.Controls.Add(Me.lbl5_Title)
        Me.pan5_Additional1.Location = New System.Drawing.Point(517, 246)
        Me.pan5_Additional1.Name = "pan5_Additional1"
        Me.pan5_Additional1.Size = New System.Drawing.Size(474, 241)
        Me.pan5_Additional1.TabIndex = 39
        Me.pan5_Additional1.Visible = False
        '
        'cboDepartment
        '
        Me.cboDepartment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDepartment.DropDownWidth = 150
        Me.cboDepartment.FormattingEnabled = True
        Me.cboDepartment.Location = New System.Drawing.Point(139, 165)
        Me.cboDepartment.Name = "cboDepartment"
        Me.cboDepartment.Size = New System.Drawing.Size(100, 21)
        Me.cboDepartment.TabIndex = 29
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(12, 168)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(62, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Department"
        '
        'txtDUNSNumber
        '
        Me.txtDUNSNumber.Location = New System.Drawing.Point(348, 192)
        Me.txtDUNSNumber.MaxLength = 30
        Me.txtDUNSNumber.Name = "txtDUNSNumber"
        Me.txtDUNSNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtDUNSNumber.TabIndex = 27
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(247, 195)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(78, 13)
        Me.Label43.TabIndex = 26
        Me.Label43.Text = "DUNS Number"
        '
        'chkTaxCode
        '
        Me.chkTaxCode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTaxCode.Location = New System.Drawing.Point(247, 167)
        Me.chkTaxCode.Name = "chkTaxCode"
        Me.chkTaxCode.Size = New System.Drawing.Size(201, 24)
        Me.chkTaxCode.TabIndex = 25
        Me.chkTaxCode.Text = "Use Default Tax Code for Sales"
        Me.chkTaxCode.UseVisualStyleBackColor = True
        '
        'chkNominalCode
        '
        Me.chkNominalCode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNominalCode.Location = New System.Drawing.Point(247, 112)
        Me.chkNominalCode.Name = "chkNominalCode"
        Me.chkNominalCode.Size = New System.Drawing.Size(201, 24)
        Me.chkNominalCode.TabIndex = 24
        Me.chkNominalCode.Text = "Use Default Nominal Code for Sales"
        Me.chkNominalCode.UseVisualStyleBackColor = True
        '
        'cboAdditionalDiscount
        '
        Me.cboAdditionalDiscount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalDiscount.FormattingEnabled = True
        Me.cboAdditionalDiscount.Items.AddRange(New Object() {"No Discount", "Invoice Value", "Banding A", "Banding B", "Banding C", "Banding D", "Banding E"})
        Me.cboAdditionalDiscount.Location = New System.Drawing.Point(139, 138)
        Me.cboAdditionalDiscount.Name = "cboAdditionalDiscount"
        Me.cboAdditionalDiscount.Size = New System.Drawing.Size(100, 21)
        Me.cboAdditionalDiscount.TabIndex = 2
        '
        'cboNominalCode
        '
        Me.cboNominalCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNominalCode.DropDownWidth = 150
        Me.cboNominalCode.FormattingEnabled = True
        Me.cboNominalCode.Location = New System.Drawing.Point(348, 86)
        Me.cboNominalCode.Name = "cboNominalCode"
        Me.cboNominalCode.Size = New System.Drawing.Size(100, 21)
        Me.cboNominalCode.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(247, 89)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Nominal Code"
        '
        'txtDiscount
        '
        Me.txtDiscount.Location = New System.Drawing.Point(139, 112)
        Me.txtDiscount.MaxLength = 8
        Me.txtDiscount.Name = "txtDiscount"
        Me.txtDiscount.Size = New System.Drawing.Size(100, 20)
        Me.txtDiscount.TabIndex = 1
        Me.txtDiscount.Text = "0.00"
        Me.txtDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 142)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Additional Discount"
        '
        'txtCreditLimit
        '
        Me.txtCreditLimit.Location = New System.Drawing.Point(139, 86)
        Me.txtCreditLimit.MaxLength = 8
        Me.txtCreditLimit.Name = "txtCreditLimit"
        Me.txtCreditLimit.Size = New System.Drawing.Size(100, 20)
        Me.txtCreditLimit.TabIndex = 0
        Me.txtCreditLimit.Text = "0.00"
        Me.txtCreditLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Credit Limit"
        '
        'lbl5_Notes
        '
        Me.lbl5_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl5_Notes.Name = "lbl5_Notes"
        Me.lbl5_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl5_Notes.TabIndex = 1
        Me.lbl5_Notes.Text = "Enter the following information for the new supplier's account (where applicable)" &
    "."
        '
        'lbl5_Title
        '
        Me.lbl5_Title.AutoSize = True
        Me.lbl5_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl5_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl5_Title.Name = "lbl5_Title"
        Me.lbl5_Title.Size = New System.Drawing.Size(259, 16)
        Me.lbl5_Title.TabIndex = 0
        Me.lbl5_Title.Text = "Enter additional account information."
        '
        'pan1_Intro
        '
        Me.pan1_Intro.Controls.Add(Me.lbl1_Notes)
        Me.pan1_Intro.Controls.Add(Me.lbl1_Title)
        Me.pan1_Intro.Location = New System.Drawing.Point(10, 80)
        Me.pan1_Intro.Name = "pan1_Intro"
        Me.pan1_Intro.Size = New System.Drawing.Size(489, 241)
        Me.pan1_Intro.TabIndex = 43
        '
        'lbl1_Notes
        '
        Me.lbl1_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl1_Notes.Name = "lbl1_Notes"
        Me.lbl1_Notes.Size = New System.Drawing.Size(468, 209)
        Me.lbl1_Notes.TabIndex = 44
        Me.lbl1_Notes.Text = resources.GetString("lbl1_Notes.Text")
        '
        'lbl1_Title
        '
        Me.lbl1_Title.AutoSize = True
        Me.lbl1_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl1_Title.Name = "lbl1_Title"
        Me.lbl1_Title.Size = New System.Drawing.Size(351, 16)
        Me.lbl1_Title.TabIndex = 43
        Me.lbl1_Title.Text = "Welcome to the TalsaTo Create Supplier Wizard."
        '
        'pan10_Complete
        '
        Me.pan10_Complete.Controls.Add(Me.lbl10_Notes)
        Me.pan10_Complete.Controls.Add(Me.lbl10_Title)
        Me.pan10_Complete.Location = New System.Drawing.Point(1035, 502)
        Me.pan10_Complete.Name = "pan10_Complete"
        Me.pan10_Complete.Size = New System.Drawing.Size(489, 241)
        Me.pan10_Complete.TabIndex = 46
        Me.pan10_Complete.Visible = False
        '
        'lbl10_Notes
        '
        Me.lbl10_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl10_Notes.Name = "lbl10_Notes"
        Me.lbl10_Notes.Size = New System.Drawing.Size(468, 209)
        Me.lbl10_Notes.TabIndex = 44
        Me.lbl10_Notes.Text = resources.GetString("lbl10_Notes.Text")
        '
        'lbl10_Title
        '
        Me.lbl10_Title.AutoSize = True
        Me.lbl10_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl10_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl10_Title.Name = "lbl10_Title"
        Me.lbl10_Title.Size = New System.Drawing.Size(78, 16)
        Me.lbl10_Title.TabIndex = 43
        Me.lbl10_Title.Text = "Complete!"
        '
        'pan4_Contact
        '
        Me.pan4_Contact.Controls.Add(Me.Label14)
        Me.pan4_Contact.Controls.Add(Me.cboAccountStatus)
        Me.pan4_Contact.Controls.Add(Me.txtTradeContact)
        Me.pan4_Contact.Controls.Add(Me.txtVATNumber)
        Me.pan4_Contact.Controls.Add(Me.Label17)
        Me.pan4_Contact.Controls.Add(Me.txtWebsite)
        Me.pan4_Contact.Controls.Add(Me.Label19)
        Me.pan4_Contact.Controls.Add(Me.Label20)
        Me.pan4_Contact.Controls.Add(Me.Label22)
        Me.pan4_Contact.Controls.Add(Me.txtContact)
        Me.pan4_Contact.Controls.Add(Me.txtEMail)
        Me.pan4_Contact.Controls.Add(Me.Label23)
        Me.pan4_Contact.Controls.Add(Me.lbl4_Notes)
        Me.pan4_Contact.Controls.Add(Me.lbl4_Title)
        Me.pan4_Contact.Location = New System.Drawing.Point(517, -1)
        Me.pan4_Contact.Name = "pan4_Contact"
        Me.pan4_Contact.Size = New System.Drawing.Size(474, 241)
        Me.pan4_Contact.TabIndex = 47
        Me.pan4_Contact.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(59, 194)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 13)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Account Status"
        '
        'cboAccountStatus
        '
        Me.cboAccountStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccountStatus.FormattingEnabled = True
        Me.cboAccountStatus.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
        Me.cboAccountStatus.Location = New System.Drawing.Point(186, 191)
        Me.cboAccountStatus.Name = "cboAccountStatus"
        Me.cboAccountStatus.Size = New System.Drawing.Size(238, 21)
        Me.cboAccountStatus.TabIndex = 7
        '
        'txtTradeContact
        '
        Me.txtTradeContact.Location = New System.Drawing.Point(186, 139)
        Me.txtTradeContact.MaxLength = 30
        Me.txtTradeContact.Name = "txtTradeContact"
        Me.txtTradeContact.Size = New System.Drawing.Size(238, 20)
        Me.txtTradeContact.TabIndex = 5
        '
        'txtVATNumber
        '
        Me.txtVATNumber.Location = New System.Drawing.Point(186, 165)
        Me.txtVATNumber.MaxLength = 20
        Me.txtVATNumber.Name = "txtVATNumber"
        Me.txtVATNumber.Size = New System.Drawing.Size(238, 20)
        Me.txtVATNumber.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(59, 168)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 13)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "VAT Number"
        '
        'txtWebsite
        '
        Me.txtWebsite.Location = New System.Drawing.Point(186, 87)
        Me.txtWebsite.MaxLength = 255
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(238, 20)
        Me.txtWebsite.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(59, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 13)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "e-Mail"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(59, 90)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Website"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(59, 142)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(75, 13)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Trade Contact"
        '
        'txtContact
        '
        Me.txtContact.Location = New System.Drawing.Point(186, 113)
        Me.txtContact.MaxLength = 30
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(238, 20)
        Me.txtContact.TabIndex = 4
        '
        'txtEMail
        '
        Me.txtEMail.Location = New System.Drawing.Point(186, 61)
        Me.txtEMail.MaxLength = 255
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(238, 20)
        Me.txtEMail.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(59, 116)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(75, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Contact Name"
        '
        'lbl4_Notes
        '
        Me.lbl4_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl4_Notes.Name = "lbl4_Notes"
        Me.lbl4_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl4_Notes.TabIndex = 1
        Me.lbl4_Notes.Text = "Enter the supplier's contact information and account details."
        '
        'lbl4_Title
        '
        Me.lbl4_Title.AutoSize = True
        Me.lbl4_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl4_Title.Name = "lbl4_Title"
        Me.lbl4_Title.Size = New System.Drawing.Size(267, 16)
        Me.lbl4_Title.TabIndex = 0
        Me.lbl4_Title.Text = "Enter the supplier contact information."
        '
        'pan6_Additional2
        '
        Me.pan6_Additional2.Controls.Add(Me.txtSettlementDiscount)
        Me.pan6_Additional2.Controls.Add(Me.txtTerms)
        Me.pan6_Additional2.Controls.Add(Me.nudPayment)
        Me.pan6_Additional2.Controls.Add(Me.nudSettlement)
        Me.pan6_Additional2.Controls.Add(Me.Label11)
        Me.pan6_Additional2.Controls.Add(Me.Label13)
        Me.pan6_Additional2.Controls.Add(Me.Label25)
        Me.pan6_Additional2.Controls.Add(Me.Label26)
        Me.pan6_Additional2.Controls.Add(Me.lbl6_Notes)
        Me.pan6_Additional2.Controls.Add(Me.lbl6_Title)
        Me.pan6_Additional2.Location = New System.Drawing.Point(514, 493)
        Me.pan6_Additional2.Name = "pan6_Additional2"
        Me.pan6_Additional2.Size = New System.Drawing.Size(474, 241)
        Me.pan6_Additional2.TabIndex = 40
        Me.pan6_Additional2.Visible = False
        '
        'txtSettlementDiscount
        '
        Me.txtSettlementDiscount.Location = New System.Drawing.Point(348, 85)
        Me.txtSettlementDiscount.MaxLength = 16
        Me.txtSettlementDiscount.Name = "txtSettlementDiscount"
        Me.txtSettlementDiscount.Size = New System.Drawing.Size(100, 20)
        Me.txtSettlementDiscount.TabIndex = 24
        Me.txtSettlementDiscount.Text = "0.00"
        Me.txtSettlementDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTerms
        '
        Me.txtTerms.Location = New System.Drawing.Point(139, 139)
        Me.txtTerms.MaxLength = 30
        Me.txtTerms.Name = "txtTerms"
        Me.txtTerms.Size = New System.Drawing.Size(100, 20)
        Me.txtTerms.TabIndex = 23
        '
        'nudPayment
        '
        Me.nudPayment.Location = New System.Drawing.Point(139, 113)
        Me.nudPayment.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudPayment.Name = "nudPayment"
        Me.nudPayment.Size = New System.Drawing.Size(100, 20)
        Me.nudPayment.TabIndex = 20
        Me.nudPayment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudSettlement
        '
        Me.nudSettlement.Location = New System.Drawing.Point(139, 86)
        Me.nudSettlement.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSettlement.Name = "nudSettlement"
        Me.nudSettlement.Size = New System.Drawing.Size(100, 20)
        Me.nudSettlement.TabIndex = 19
        Me.nudSettlement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(247, 89)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Sett. Discount %"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 115)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(98, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Payment Due Days"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(12, 142)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(36, 13)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "Terms"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 89)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(107, 13)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "Settlement Due Days"
        '
        'lbl6_Notes
        '
        Me.lbl6_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl6_Notes.Name = "lbl6_Notes"
        Me.lbl6_Notes.Size = New System.Drawing.Size(468, 17)
        Me.lbl6_Notes.TabIndex = 1
        Me.lbl6_Notes.Text = "Enter the following information for the new supplier's account (where applicable)" &
    "."
        '
        'lbl6_Title
        '
        Me.lbl6_Title.AutoSize = True
        Me.lbl6_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl6_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl6_Title.Name = "lbl6_Title"
        Me.lbl6_Title.Size = New System.Drawing.Size(259, 16)
        Me.lbl6_Title.TabIndex = 0
        Me.lbl6_Title.Text = "Enter additional account information."
        '
        'pan7_Additional3
        '
        Me.pan7_Additional3.Controls.Add(Me.datNextReview)
        Me.pan7_Additional3.Controls.Add(Me.datLastReview)
        Me.pan7_Additional3.Controls.Add(Me.datAccountOpened)
        Me.pan7_Additional3.Controls.Add(Me.lblLastCredit)
        Me.pan7_Additional3.Controls.Add(Me.lblNextCredit)
        Me.pan7_Additional3.Controls.Add(Me.chkTermsAgreed)
        Me.pan7_Additional3.Controls.Add(Me.Label27)
        Me.pan7_Additional3.Controls.Add(Me.txtCreditRef)
        Me.pan7_Additional3.Controls.Add(Me.Label30)
        Me.pan7_Additional3.Controls.Add(Me.lbl7_Notes)
        Me.pan7_Additional3.Controls.Add(Me.lbl7_Title)
        Me.pan7_Additional3.Location = New System.Drawing.Point(514, 753)
        Me.pan7_Additional3.Name = "pan7_Additional3"
        Me.pan7_Additional3.Size = New System.Drawing.Size(474, 241)
        Me.pan7_Additional3.TabIndex = 48
        Me.pan7_Additional3.Visible = False
        '
        'datNextReview
        '
        Me.datNextReview.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datNextReview.Location = New System.Drawing.Point(341, 137)
        Me.datNextReview.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.datNextReview.Name = "datNextReview"
        Me.datNextReview.Size = New System.Drawing.Size(100, 20)
        Me.datNextReview.TabIndex = 31
        '
        'datLastReview
        '
        Me.datLastReview.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datLastReview.Location = New System.Drawing.Point(341, 111)
        Me.datLastReview.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.datLastReview.Name = "datLastReview"
        Me.datLastReview.Size = New System.Drawing.Size(100, 20)
        Me.datLastReview.TabIndex = 30
        '
        'datAccountOpened
        '
        Me.datAccountOpened.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datAccountOpened.Location = New System.Drawing.Point(341, 85)
        Me.datAccountOpened.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.datAccountOpened.Name = "datAccountOpened"
        Me.datAccountOpened.Size = New System.Drawing.Size(100, 20)
        Me.datAccountOpened.TabIndex = 29
        '
        'lblLastCredit
        '
        Me.lblLastCredit.AutoSize = True
        Me.lblLastCredit.Location = New System.Drawing.Point(247, 115)
        Me.lblLastCredit.Name = "lblLastCredit"
        Me.lblLastCredit.Size = New System.Drawing.Size(96, 13)
        Me.lblLastCredit.TabIndex = 28
        Me.lblLastCredit.Text = "Last Credit Review"
        '
        'lblNextCredit
        '
        Me.lblNextCredit.AutoSize = True
        Me.lblNextCredit.Location = New System.Drawing.Point(247, 141)
        Me.lblNextCredit.Name = "lblNextCredit"
        Me.lblNextCredit.Size = New System.Drawing.Size(98, 13)
        Me.lblNextCredit.TabIndex = 26
        Me.lblNextCredit.Text = "Next Credit Review"
        '
        'chkTermsAgreed
        '
        Me.chkTermsAgreed.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTermsAgreed.Location = New System.Drawing.Point(12, 112)
        Me.chkTermsAgreed.Name = "chkTermsAgreed"
        Me.chkTermsAgreed.Size = New System.Drawing.Size(141, 24)
        Me.chkTermsAgreed.TabIndex = 1
        Me.chkTermsAgreed.Text = "Terms Agreed"
        Me.chkTermsAgreed.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(247, 89)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(88, 13)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "Account Opened"
        '
        'txtCreditRef
        '
        Me.txtCreditRef.Location = New System.Drawing.Point(139, 86)
        Me.txtCreditRef.MaxLength = 60
        Me.txtCreditRef.Name = "txtCreditRef"
        Me.txtCreditRef.Size = New System.Drawing.Size(100, 20)
        Me.txtCreditRef.TabIndex = 0
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(12, 89)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(87, 13)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Credit Reference"
        '
        'lbl7_Notes
        '
        Me.lbl7_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl7_Notes.Name = "lbl7_Notes"
        Me.lbl7_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl7_Notes.TabIndex = 1
        Me.lbl7_Notes.Text = "Enter the following information for the new supplier's account (where applicable)" &
    "."
        '
        'lbl7_Title
        '
        Me.lbl7_Title.AutoSize = True
        Me.lbl7_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl7_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl7_Title.Name = "lbl7_Title"
        Me.lbl7_Title.Size = New System.Drawing.Size(259, 16)
        Me.lbl7_Title.TabIndex = 0
        Me.lbl7_Title.Text = "Enter additional account information."
        '
        'pan8_BankAddress
        '
        Me.pan8_BankAddress.Controls.Add(Me.txtBankName)
        Me.pan8_BankAddress.Controls.Add(Me.Label2)
        Me.pan8_BankAddress.Controls.Add(Me.txtBankCounty)
        Me.pan8_BankAddress.Controls.Add(Me.txtBankPostcode)
        Me.pan8_BankAddress.Controls.Add(Me.Label31)
        Me.pan8_BankAddress.Controls.Add(Me.txtBankStreet2)
        Me.pan8_BankAddress.Controls.Add(Me.Label32)
        Me.pan8_BankAddress.Controls.Add(Me.Label33)
        Me.pan8_BankAddress.Controls.Add(Me.Label34)
        Me.pan8_BankAddress.Controls.Add(Me.txtBankTown)
        Me.pan8_BankAddress.Controls.Add(Me.txtBankStreet1)
        Me.pan8_BankAddress.Controls.Add(Me.Label35)
        Me.pan8_BankAddress.Controls.Add(Me.Label36)
        Me.pan8_BankAddress.Controls.Add(Me.lbl8_Title)
        Me.pan8_BankAddress.Location = New System.Drawing.Point(997, 0)
        Me.pan8_BankAddress.Name = "pan8_BankAddress"
        Me.pan8_BankAddress.Size = New System.Drawing.Size(474, 241)
        Me.pan8_BankAddress.TabIndex = 49
        Me.pan8_BankAddress.Visible = False
        '
        'txtBankName
        '
        Me.txtBankName.Location = New System.Drawing.Point(186, 61)
        Me.txtBankName.MaxLength = 60
        Me.txtBankName.Name = "txtBankName"
        Me.txtBankName.Size = New System.Drawing.Size(238, 20)
        Me.txtBankName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(59, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Bank Name"
        '
        'txtBankCounty
        '
        Me.txtBankCounty.Location = New System.Drawing.Point(186, 144)
        Me.txtBankCounty.MaxLength = 60
        Me.txtBankCounty.Name = "txtBankCounty"
        Me.txtBankCounty.Size = New System.Drawing.Size(238, 20)
        Me.txtBankCounty.TabIndex = 4
        '
        'txtBankPostcode
        '
        Me.txtBankPostcode.Location = New System.Drawing.Point(186, 163)
        Me.txtBankPostcode.MaxLength = 60
        Me.txtBankPostcode.Name = "txtBankPostcode"
        Me.txtBankPostcode.Size = New System.Drawing.Size(238, 20)
        Me.txtBankPostcode.TabIndex = 15
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(59, 166)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(52, 13)
        Me.Label31.TabIndex = 14
        Me.Label31.Text = "Postcode"
        '
        'txtBankStreet2
        '
        Me.txtBankStreet2.Location = New System.Drawing.Point(186, 106)
        Me.txtBankStreet2.MaxLength = 60
        Me.txtBankStreet2.Name = "txtBankStreet2"
        Me.txtBankStreet2.Size = New System.Drawing.Size(238, 20)
        Me.txtBankStreet2.TabIndex = 2
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(59, 90)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(44, 13)
        Me.Label32.TabIndex = 12
        Me.Label32.Text = "Street 1"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(59, 109)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(44, 13)
        Me.Label33.TabIndex = 10
        Me.Label33.Text = "Street 2"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(59, 147)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(40, 13)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "County"
        '
        'txtBankTown
        '
        Me.txtBankTown.Location = New System.Drawing.Point(186, 125)
        Me.txtBankTown.MaxLength = 60
        Me.txtBankTown.Name = "txtBankTown"
        Me.txtBankTown.Size = New System.Drawing.Size(238, 20)
        Me.txtBankTown.TabIndex = 3
        '
        'txtBankStreet1
        '
        Me.txtBankStreet1.Location = New System.Drawing.Point(186, 87)
        Me.txtBankStreet1.MaxLength = 60
        Me.txtBankStreet1.Name = "txtBankStreet1"
        Me.txtBankStreet1.Size = New System.Drawing.Size(238, 20)
        Me.txtBankStreet1.TabIndex = 1
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(59, 128)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(34, 13)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Town"
        '
        'Label36
        '
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(3, 29)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(468, 54)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "Enter the supplier's bank name and address."
        '
        'lbl8_Title
        '
        Me.lbl8_Title.AutoSize = True
        Me.lbl8_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl8_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl8_Title.Name = "lbl8_Title"
        Me.lbl8_Title.Size = New System.Drawing.Size(295, 16)
        Me.lbl8_Title.TabIndex = 0
        Me.lbl8_Title.Text = "Enter the supplier's bank address details."
        '
        'pan9_BankAccount
        '
        Me.pan9_BankAccount.Controls.Add(Me.txtBankAccountNumber)
        Me.pan9_BankAccount.Controls.Add(Me.txtBankIBAN)
        Me.pan9_BankAccount.Controls.Add(Me.txtBankAdditionalRef)
        Me.pan9_BankAccount.Controls.Add(Me.Label42)
        Me.pan9_BankAccount.Controls.Add(Me.Label41)
        Me.pan9_BankAccount.Controls.Add(Me.txtBankRollNumber)
        Me.pan9_BankAccount.Controls.Add(Me.Label28)
        Me.pan9_BankAccount.Controls.Add(Me.txtBankBIC)
        Me.pan9_BankAccount.Controls.Add(Me.Label40)
        Me.pan9_BankAccount.Controls.Add(Me.txtBankBACS)
        Me.pan9_BankAccount.Controls.Add(Me.chkBankOnlinePayments)
        Me.pan9_BankAccount.Controls.Add(Me.Label29)
        Me.pan9_BankAccount.Controls.Add(Me.Label37)
        Me.pan9_BankAccount.Controls.Add(Me.txtBankSortCode)
        Me.pan9_BankAccount.Controls.Add(Me.Label38)
        Me.pan9_BankAccount.Controls.Add(Me.txtBankAccountName)
        Me.pan9_BankAccount.Controls.Add(Me.Label39)
        Me.pan9_BankAccount.Controls.Add(Me.lbl9_Notes)
        Me.pan9_BankAccount.Controls.Add(Me.lbl9_Title)
        Me.pan9_BankAccount.Location = New System.Drawing.Point(1003, 247)
        Me.pan9_BankAccount.Name = "pan9_BankAccount"
        Me.pan9_BankAccount.Size = New System.Drawing.Size(474, 241)
        Me.pan9_BankAccount.TabIndex = 40
        Me.pan9_BankAccount.Visible = False
        '
        'txtBankAccountNumber
        '
        Me.txtBankAccountNumber.Location = New System.Drawing.Point(139, 138)
        Me.txtBankAccountNumber.MaxLength = 20
        Me.txtBankAccountNumber.Name = "txtBankAccountNumber"
        Me.txtBankAccountNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtBankAccountNumber.TabIndex = 2
        '
        'txtBankIBAN
        '
        Me.txtBankIBAN.Location = New System.Drawing.Point(348, 84)
        Me.txtBankIBAN.MaxLength = 60
        Me.txtBankIBAN.Name = "txtBankIBAN"
        Me.txtBankIBAN.Size = New System.Drawing.Size(100, 20)
        Me.txtBankIBAN.TabIndex = 4
        '
        'txtBankAdditionalRef
        '
        Me.txtBankAdditionalRef.Location = New System.Drawing.Point(348, 166)
        Me.txtBankAdditionalRef.MaxLength = 60
        Me.txtBankAdditionalRef.Name = "txtBankAdditionalRef"
        Me.txtBankAdditionalRef.Size = New System.Drawing.Size(100, 20)
        Me.txtBankAdditionalRef.TabIndex = 32
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(247, 169)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(106, 13)
        Me.Label42.TabIndex = 33
        Me.Label42.Text = "Additional Reference"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(247, 143)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(65, 13)
        Me.Label41.TabIndex = 31
        Me.Label41.Text = "Roll Number"
        '
        'txtBankRollNumber
        '
        Me.txtBankRollNumber.Location = New System.Drawing.Point(348, 140)
        Me.txtBankRollNumber.MaxLength = 60
        Me.txtBankRollNumber.Name = "txtBankRollNumber"
        Me.txtBankRollNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtBankRollNumber.TabIndex = 30
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(247, 116)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(52, 13)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = "BIC/Swift"
        '
        'txtBankBIC
        '
        Me.txtBankBIC.Location = New System.Drawing.Point(348, 113)
        Me.txtBankBIC.MaxLength = 60
        Me.txtBankBIC.Name = "txtBankBIC"
        Me.txtBankBIC.Size = New System.Drawing.Size(100, 20)
        Me.txtBankBIC.TabIndex = 5
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(12, 168)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(88, 13)
        Me.Label40.TabIndex = 27
        Me.Label40.Text = "BACS Reference"
        '
        'txtBankBACS
        '
        Me.txtBankBACS.Location = New System.Drawing.Point(139, 165)
        Me.txtBankBACS.MaxLength = 60
        Me.txtBankBACS.Name = "txtBankBACS"
        Me.txtBankBACS.Size = New System.Drawing.Size(100, 20)
        Me.txtBankBACS.TabIndex = 3
        '
        'chkBankOnlinePayments
        '
        Me.chkBankOnlinePayments.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBankOnlinePayments.Location = New System.Drawing.Point(12, 191)
        Me.chkBankOnlinePayments.Name = "chkBankOnlinePayments"
        Me.chkBankOnlinePayments.Size = New System.Drawing.Size(141, 24)
        Me.chkBankOnlinePayments.TabIndex = 25
        Me.chkBankOnlinePayments.Text = "Online Payments"
        Me.chkBankOnlinePayments.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(247, 89)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(32, 13)
        Me.Label29.TabIndex = 10
        Me.Label29.Text = "IBAN"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(12, 115)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(54, 13)
        Me.Label37.TabIndex = 18
        Me.Label37.Text = "Sort Code"
        '
        'txtBankSortCode
        '
        Me.txtBankSortCode.Location = New System.Drawing.Point(139, 112)
        Me.txtBankSortCode.MaxLength = 10
        Me.txtBankSortCode.Name = "txtBankSortCode"
        Me.txtBankSortCode.Size = New System.Drawing.Size(100, 20)
        Me.txtBankSortCode.TabIndex = 1
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(12, 142)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(87, 13)
        Me.Label38.TabIndex = 6
        Me.Label38.Text = "Account Number"
        '
        'txtBankAccountName
        '
        Me.txtBankAccountName.Location = New System.Drawing.Point(139, 86)
        Me.txtBankAccountName.MaxLength = 60
        Me.txtBankAccountName.Name = "txtBankAccountName"
        Me.txtBankAccountName.Size = New System.Drawing.Size(100, 20)
        Me.txtBankAccountName.TabIndex = 0
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(12, 89)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(78, 13)
        Me.Label39.TabIndex = 2
        Me.Label39.Text = "Account Name"
        '
        'lbl9_Notes
        '
        Me.lbl9_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl9_Notes.Name = "lbl9_Notes"
        Me.lbl9_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl9_Notes.TabIndex = 1
        Me.lbl9_Notes.Text = "Enter the supplier's bank account details."
        '
        'lbl9_Title
        '
        Me.lbl9_Title.AutoSize = True
        Me.lbl9_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl9_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl9_Title.Name = "lbl9_Title"
        Me.lbl9_Title.Size = New System.Drawing.Size(292, 16)
        Me.lbl9_Title.TabIndex = 0
        Me.lbl9_Title.Text = "Enter the supplier's bank account details."
        '
        'frmSupplierWizard
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(494, 355)
        Me.Controls.Add(Me.pan9_BankAccount)
        Me.Controls.Add(Me.pan8_BankAddress)
        Me.Controls.Add(Me.pan7_Additional3)
        Me.Controls.Add(Me.pan6_Additional2)
        Me.Controls.Add(Me.pan4_Contact)
        Me.Controls.Add(Me.pan10_Complete)
        Me.Controls.Add(Me.pan3_Address)
        Me.Controls.Add(Me.pan1_Intro)
        Me.Controls.Add(Me.pan2_Mandatory)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.pan5_Additional1)
        Me.Controls.Add(Me.btnNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSupplierWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo Create Supplier Wizard v{0}.{1:0}.{2:0}"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan2_Mandatory.ResumeLayout(False)
        Me.pan2_Mandatory.PerformLayout()
        Me.pan3_Address.ResumeLayout(False)
        Me.pan3_Address.PerformLayout()
        Me.pan5_Additional1.ResumeLayout(False)
        Me.pan5_Additional1.PerformLayout()
        Me.pan1_Intro.ResumeLayout(False)
        Me.pan1_Intro.PerformLayout()
        Me.pan10_Complete.ResumeLayout(False)
        Me.pan10_Complete.PerformLayout()
        Me.pan4_Contact.ResumeLayout(False)
        Me.pan4_Contact.PerformLayout()
        Me.pan6_Additional2.ResumeLayout(False)
        Me.pan6_Additional2.PerformLayout()
        CType(Me.nudPayment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSettlement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan7_Additional3.ResumeLayout(False)
        Me.pan7_Additional3.PerformLayout()
        Me.pan8_BankAddress.ResumeLayout(False)
        Me.pan8_BankAddress.PerformLayout()
        Me.pan9_BankAccount.ResumeLayout(False)
        Me.pan9_BankAccount.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pan2_Mandatory As System.Windows.Forms.Panel
    Friend WithEvents pan3_Address As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtTown As System.Windows.Forms.TextBox
    Friend WithEvents txtStreet1 As System.Windows.Forms.TextBox
    Friend WithEvents pan5_Additional1 As System.Windows.Forms.Panel
    Friend WithEvents cboNominalCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDiscount As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCreditLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lbl5_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl5_Title As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lbl3_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl3_Title As System.Windows.Forms.Label
    Friend WithEvents cboTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAccountRef As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl2_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl2_Title As System.Windows.Forms.Label
    Friend WithEvents pan1_Intro As System.Windows.Forms.Panel
    Friend WithEvents lbl1_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl1_Title As System.Windows.Forms.Label
    Friend WithEvents pan10_Complete As System.Windows.Forms.Panel
    Friend WithEvents lbl10_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl10_Title As System.Windows.Forms.Label
    Friend WithEvents cboAdditionalDiscount As System.Windows.Forms.ComboBox
    Friend WithEvents tip As System.Windows.Forms.ToolTip
    Friend WithEvents txtStreet2 As System.Windows.Forms.TextBox
    Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents txtCounty As System.Windows.Forms.TextBox
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents pan4_Contact As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboAccountStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtTradeContact As System.Windows.Forms.TextBox
    Friend WithEvents txtVATNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtWebsite As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtContact As System.Windows.Forms.TextBox
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lbl4_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl4_Title As System.Windows.Forms.Label
    Friend WithEvents chkTaxCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkNominalCode As System.Windows.Forms.CheckBox
    Friend WithEvents pan6_Additional2 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lbl6_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl6_Title As System.Windows.Forms.Label
    Friend WithEvents nudPayment As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSettlement As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtSettlementDiscount As System.Windows.Forms.TextBox
    Friend WithEvents txtTerms As System.Windows.Forms.TextBox
    Friend WithEvents pan7_Additional3 As System.Windows.Forms.Panel
    Friend WithEvents chkTermsAgreed As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtCreditRef As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lbl7_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl7_Title As System.Windows.Forms.Label
    Friend WithEvents lblLastCredit As System.Windows.Forms.Label
    Friend WithEvents lblNextCredit As System.Windows.Forms.Label
    Friend WithEvents pan8_BankAddress As System.Windows.Forms.Panel
    Friend WithEvents txtBankName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBankCounty As System.Windows.Forms.TextBox
    Friend WithEvents txtBankPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtBankStreet2 As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtBankTown As System.Windows.Forms.TextBox
    Friend WithEvents txtBankStreet1 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lbl8_Title As System.Windows.Forms.Label
    Friend WithEvents pan9_BankAccount As System.Windows.Forms.Panel
    Friend WithEvents chkBankOnlinePayments As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtBankSortCode As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtBankAccountName As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents lbl9_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl9_Title As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtBankBACS As System.Windows.Forms.TextBox
    Friend WithEvents txtBankAccountNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtBankIBAN As System.Windows.Forms.TextBox
    Friend WithEvents txtBankAdditionalRef As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtBankRollNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtBankBIC As System.Windows.Forms.TextBox
    Friend WithEvents datAccountOpened As System.Windows.Forms.DateTimePicker
    Friend WithEvents datNextReview As System.Windows.Forms.DateTimePicker
    Friend WithEvents datLastReview As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDUNSNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cboDepartment As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label

End Class
