<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomerWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomerWizard))
        Me.tabCustomer = New System.Windows.Forms.TabControl()
        Me.tabDetails = New System.Windows.Forms.TabPage()
        Me.txtAccountRef = New System.Windows.Forms.TextBox()
        Me.lblAccountRef = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtStreet1 = New System.Windows.Forms.TextBox()
        Me.lblStreet1 = New System.Windows.Forms.Label()
        Me.txtStreet2 = New System.Windows.Forms.TextBox()
        Me.lblStreet2 = New System.Windows.Forms.Label()
        Me.txtTown = New System.Windows.Forms.TextBox()
        Me.lblTown = New System.Windows.Forms.Label()
        Me.txtCounty = New System.Windows.Forms.TextBox()
        Me.lblCounty = New System.Windows.Forms.Label()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.lblPostcode = New System.Windows.Forms.Label()
        Me.cboCountry = New System.Windows.Forms.ComboBox()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.ddAltAddressField = New System.Windows.Forms.ComboBox()
        Me.lblAltAddressField = New System.Windows.Forms.Label()
        Me.tabContact = New System.Windows.Forms.TabPage()
        Me.txtContact = New System.Windows.Forms.TextBox()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.txtTradeContact = New System.Windows.Forms.TextBox()
        Me.lblTradeContact = New System.Windows.Forms.Label()
        Me.txtTelephone = New System.Windows.Forms.TextBox()
        Me.lblTelephone = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.txtWebsite = New System.Windows.Forms.TextBox()
        Me.lblWebsite = New System.Windows.Forms.Label()
        Me.txtVATNumber = New System.Windows.Forms.TextBox()
        Me.lblVATNumber = New System.Windows.Forms.Label()
        Me.tabCredit = New System.Windows.Forms.TabPage()
        Me.cboAccountStatus = New System.Windows.Forms.ComboBox()
        Me.lblAccountStatus = New System.Windows.Forms.Label()
        Me.txtCreditLimit = New System.Windows.Forms.TextBox()
        Me.lblCreditLimit = New System.Windows.Forms.Label()
        Me.txtDiscount = New System.Windows.Forms.TextBox()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.cboAdditionalDiscount = New System.Windows.Forms.ComboBox()
        Me.lblAdditionalDiscount = New System.Windows.Forms.Label()
        Me.txtSettlementDiscount = New System.Windows.Forms.TextBox()
        Me.lblSettlementDiscount = New System.Windows.Forms.Label()
        Me.nudSettlement = New System.Windows.Forms.NumericUpDown()
        Me.lblSettlement = New System.Windows.Forms.Label()
        Me.nudPayment = New System.Windows.Forms.NumericUpDown()
        Me.lblPayment = New System.Windows.Forms.Label()
        Me.txtTerms = New System.Windows.Forms.TextBox()
        Me.lblTerms = New System.Windows.Forms.Label()
        Me.txtCreditRef = New System.Windows.Forms.TextBox()
        Me.lblCreditRef = New System.Windows.Forms.Label()
        Me.datAccountOpened = New System.Windows.Forms.DateTimePicker()
        Me.lblAccountOpened = New System.Windows.Forms.Label()
        Me.datLastReview = New System.Windows.Forms.DateTimePicker()
        Me.lblLastReview = New System.Windows.Forms.Label()
        Me.datNextReview = New System.Windows.Forms.DateTimePicker()
        Me.lblNextReview = New System.Windows.Forms.Label()
        Me.chkTermsAgreed = New System.Windows.Forms.CheckBox()
        Me.tabDefaults = New System.Windows.Forms.TabPage()
        Me.cboNominalCode = New System.Windows.Forms.ComboBox()
        Me.lblNominalCode = New System.Windows.Forms.Label()
        Me.chkNominalCode = New System.Windows.Forms.CheckBox()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.lblTaxCode = New System.Windows.Forms.Label()
        Me.chkTaxCode = New System.Windows.Forms.CheckBox()
        Me.cboDepartment = New System.Windows.Forms.ComboBox()
        Me.lblDepartment = New System.Windows.Forms.Label()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me.tabBankAddress = New System.Windows.Forms.TabPage()
        Me.txtBankName = New System.Windows.Forms.TextBox()
        Me.lblBankName = New System.Windows.Forms.Label()
        Me.txtBankStreet1 = New System.Windows.Forms.TextBox()
        Me.lblBankStreet1 = New System.Windows.Forms.Label()
        Me.txtBankStreet2 = New System.Windows.Forms.TextBox()
        Me.lblBankStreet2 = New System.Windows.Forms.Label()
        Me.txtBankTown = New System.Windows.Forms.TextBox()
        Me.lblBankTown = New System.Windows.Forms.Label()
        Me.txtBankCounty = New System.Windows.Forms.TextBox()
        Me.lblBankCounty = New System.Windows.Forms.Label()
        Me.txtBankPostcode = New System.Windows.Forms.TextBox()
        Me.lblBankPostcode = New System.Windows.Forms.Label()
        Me.tabBankAccount = New System.Windows.Forms.TabPage()
        Me.txtBankAccountName = New System.Windows.Forms.TextBox()
        Me.lblBankAccountName = New System.Windows.Forms.Label()
        Me.txtBankSortCode = New System.Windows.Forms.TextBox()
        Me.lblBankSortCode = New System.Windows.Forms.Label()
        Me.txtBankAccountNumber = New System.Windows.Forms.TextBox()
        Me.lblBankAccountNumber = New System.Windows.Forms.Label()
        Me.txtBankBACS = New System.Windows.Forms.TextBox()
        Me.lblBankBACS = New System.Windows.Forms.Label()
        Me.txtBankIBAN = New System.Windows.Forms.TextBox()
        Me.lblBankIBAN = New System.Windows.Forms.Label()
        Me.txtBankBIC = New System.Windows.Forms.TextBox()
        Me.lblBankBIC = New System.Windows.Forms.Label()
        Me.txtBankRollNumber = New System.Windows.Forms.TextBox()
        Me.lblBankRollNumber = New System.Windows.Forms.Label()
        Me.txtBankAdditionalRef = New System.Windows.Forms.TextBox()
        Me.lblBankAdditionalRef = New System.Windows.Forms.Label()
        Me.chkBankOnlineReceipts = New System.Windows.Forms.CheckBox()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tabCustomer.SuspendLayout()
        Me.tabDetails.SuspendLayout()
        Me.tabContact.SuspendLayout()
        Me.tabCredit.SuspendLayout()
        Me.tabDefaults.SuspendLayout()
        Me.tabBankAddress.SuspendLayout()
        Me.tabBankAccount.SuspendLayout()
        CType(Me.nudSettlement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabCustomer
        '
        Me.tabCustomer.Controls.Add(Me.tabDetails)
        Me.tabCustomer.Controls.Add(Me.tabContact)
        Me.tabCustomer.Controls.Add(Me.tabCredit)
        Me.tabCustomer.Controls.Add(Me.tabDefaults)
        Me.tabCustomer.Controls.Add(Me.tabBankAddress)
        Me.tabCustomer.Controls.Add(Me.tabBankAccount)
        Me.tabCustomer.Location = New System.Drawing.Point(8, 8)
        Me.tabCustomer.Name = "tabCustomer"
        Me.tabCustomer.SelectedIndex = 0
        Me.tabCustomer.Size = New System.Drawing.Size(464, 380)
        Me.tabCustomer.TabIndex = 0
        '
        'tabDetails
        '
        Me.tabDetails.Controls.Add(Me.txtAccountRef)
        Me.tabDetails.Controls.Add(Me.lblAccountRef)
        Me.tabDetails.Controls.Add(Me.txtName)
        Me.tabDetails.Controls.Add(Me.lblName)
        Me.tabDetails.Controls.Add(Me.txtStreet1)
        Me.tabDetails.Controls.Add(Me.lblStreet1)
        Me.tabDetails.Controls.Add(Me.txtStreet2)
        Me.tabDetails.Controls.Add(Me.lblStreet2)
        Me.tabDetails.Controls.Add(Me.txtTown)
        Me.tabDetails.Controls.Add(Me.lblTown)
        Me.tabDetails.Controls.Add(Me.txtCounty)
        Me.tabDetails.Controls.Add(Me.lblCounty)
        Me.tabDetails.Controls.Add(Me.txtPostcode)
        Me.tabDetails.Controls.Add(Me.lblPostcode)
        Me.tabDetails.Controls.Add(Me.cboCountry)
        Me.tabDetails.Controls.Add(Me.lblCountry)
        Me.tabDetails.Controls.Add(Me.ddAltAddressField)
        Me.tabDetails.Controls.Add(Me.lblAltAddressField)
        Me.tabDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabDetails.Name = "tabDetails"
        Me.tabDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDetails.Size = New System.Drawing.Size(456, 354)
        Me.tabDetails.TabIndex = 0
        Me.tabDetails.Text = "Details"
        Me.tabDetails.UseVisualStyleBackColor = True
        '
        'lblAccountRef
        '
        Me.lblAccountRef.AutoSize = True
        Me.lblAccountRef.Location = New System.Drawing.Point(8, 15)
        Me.lblAccountRef.Name = "lblAccountRef"
        Me.lblAccountRef.Text = "Account reference:"
        '
        'txtAccountRef
        '
        Me.txtAccountRef.MaxLength = 8
        Me.txtAccountRef.Location = New System.Drawing.Point(160, 12)
        Me.txtAccountRef.Name = "txtAccountRef"
        Me.txtAccountRef.Size = New System.Drawing.Size(100, 20)
        Me.txtAccountRef.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(8, 41)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.MaxLength = 60
        Me.txtName.Location = New System.Drawing.Point(160, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(280, 20)
        Me.txtName.TabIndex = 1
        '
        'lblStreet1
        '
        Me.lblStreet1.AutoSize = True
        Me.lblStreet1.Location = New System.Drawing.Point(8, 67)
        Me.lblStreet1.Name = "lblStreet1"
        Me.lblStreet1.Text = "Street 1:"
        '
        'txtStreet1
        '
        Me.txtStreet1.MaxLength = 60
        Me.txtStreet1.Location = New System.Drawing.Point(160, 64)
        Me.txtStreet1.Name = "txtStreet1"
        Me.txtStreet1.Size = New System.Drawing.Size(280, 20)
        Me.txtStreet1.TabIndex = 2
        '
        'lblStreet2
        '
        Me.lblStreet2.AutoSize = True
        Me.lblStreet2.Location = New System.Drawing.Point(8, 93)
        Me.lblStreet2.Name = "lblStreet2"
        Me.lblStreet2.Text = "Street 2:"
        '
        'txtStreet2
        '
        Me.txtStreet2.MaxLength = 60
        Me.txtStreet2.Location = New System.Drawing.Point(160, 90)
        Me.txtStreet2.Name = "txtStreet2"
        Me.txtStreet2.Size = New System.Drawing.Size(280, 20)
        Me.txtStreet2.TabIndex = 3
        '
        'lblTown
        '
        Me.lblTown.AutoSize = True
        Me.lblTown.Location = New System.Drawing.Point(8, 119)
        Me.lblTown.Name = "lblTown"
        Me.lblTown.Text = "Town:"
        '
        'txtTown
        '
        Me.txtTown.MaxLength = 60
        Me.txtTown.Location = New System.Drawing.Point(160, 116)
        Me.txtTown.Name = "txtTown"
        Me.txtTown.Size = New System.Drawing.Size(280, 20)
        Me.txtTown.TabIndex = 4
        '
        'lblCounty
        '
        Me.lblCounty.AutoSize = True
        Me.lblCounty.Location = New System.Drawing.Point(8, 145)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.Text = "County:"
        '
        'txtCounty
        '
        Me.txtCounty.MaxLength = 60
        Me.txtCounty.Location = New System.Drawing.Point(160, 142)
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.Size = New System.Drawing.Size(280, 20)
        Me.txtCounty.TabIndex = 5
        '
        'lblPostcode
        '
        Me.lblPostcode.AutoSize = True
        Me.lblPostcode.Location = New System.Drawing.Point(8, 171)
        Me.lblPostcode.Name = "lblPostcode"
        Me.lblPostcode.Text = "Postcode:"
        '
        'txtPostcode
        '
        Me.txtPostcode.MaxLength = 60
        Me.txtPostcode.Location = New System.Drawing.Point(160, 168)
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(100, 20)
        Me.txtPostcode.TabIndex = 6
        '
        'lblCountry
        '
        Me.lblCountry.AutoSize = True
        Me.lblCountry.Location = New System.Drawing.Point(8, 197)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Text = "Country:"
        '
        'cboCountry
        '
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.Location = New System.Drawing.Point(160, 194)
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Size = New System.Drawing.Size(280, 20)
        Me.cboCountry.TabIndex = 7
        '
        'lblAltAddressField
        '
        Me.lblAltAddressField.AutoSize = True
        Me.lblAltAddressField.Location = New System.Drawing.Point(8, 223)
        Me.lblAltAddressField.Name = "lblAltAddressField"
        Me.lblAltAddressField.Text = "Delivery address from:"
        '
        'ddAltAddressField
        '
        Me.ddAltAddressField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddAltAddressField.Items.AddRange(New Object() {"", "SoldTo", "ShipTo", "BillTo"})
        Me.ddAltAddressField.Location = New System.Drawing.Point(160, 220)
        Me.ddAltAddressField.Name = "ddAltAddressField"
        Me.ddAltAddressField.Size = New System.Drawing.Size(100, 20)
        Me.ddAltAddressField.TabIndex = 8
        '
        'tabContact
        '
        Me.tabContact.Controls.Add(Me.txtContact)
        Me.tabContact.Controls.Add(Me.lblContact)
        Me.tabContact.Controls.Add(Me.txtTradeContact)
        Me.tabContact.Controls.Add(Me.lblTradeContact)
        Me.tabContact.Controls.Add(Me.txtTelephone)
        Me.tabContact.Controls.Add(Me.lblTelephone)
        Me.tabContact.Controls.Add(Me.txtFax)
        Me.tabContact.Controls.Add(Me.lblFax)
        Me.tabContact.Controls.Add(Me.txtEMail)
        Me.tabContact.Controls.Add(Me.lblEMail)
        Me.tabContact.Controls.Add(Me.txtWebsite)
        Me.tabContact.Controls.Add(Me.lblWebsite)
        Me.tabContact.Controls.Add(Me.txtVATNumber)
        Me.tabContact.Controls.Add(Me.lblVATNumber)
        Me.tabContact.Location = New System.Drawing.Point(4, 22)
        Me.tabContact.Name = "tabContact"
        Me.tabContact.Padding = New System.Windows.Forms.Padding(3)
        Me.tabContact.Size = New System.Drawing.Size(456, 354)
        Me.tabContact.TabIndex = 1
        Me.tabContact.Text = "Contact"
        Me.tabContact.UseVisualStyleBackColor = True
        '
        'lblContact
        '
        Me.lblContact.AutoSize = True
        Me.lblContact.Location = New System.Drawing.Point(8, 15)
        Me.lblContact.Name = "lblContact"
        Me.lblContact.Text = "Contact name:"
        '
        'txtContact
        '
        Me.txtContact.MaxLength = 30
        Me.txtContact.Location = New System.Drawing.Point(160, 12)
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(280, 20)
        Me.txtContact.TabIndex = 0
        '
        'lblTradeContact
        '
        Me.lblTradeContact.AutoSize = True
        Me.lblTradeContact.Location = New System.Drawing.Point(8, 41)
        Me.lblTradeContact.Name = "lblTradeContact"
        Me.lblTradeContact.Text = "Trade contact:"
        '
        'txtTradeContact
        '
        Me.txtTradeContact.MaxLength = 30
        Me.txtTradeContact.Location = New System.Drawing.Point(160, 38)
        Me.txtTradeContact.Name = "txtTradeContact"
        Me.txtTradeContact.Size = New System.Drawing.Size(280, 20)
        Me.txtTradeContact.TabIndex = 1
        '
        'lblTelephone
        '
        Me.lblTelephone.AutoSize = True
        Me.lblTelephone.Location = New System.Drawing.Point(8, 67)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Text = "Telephone:"
        '
        'txtTelephone
        '
        Me.txtTelephone.MaxLength = 30
        Me.txtTelephone.Location = New System.Drawing.Point(160, 64)
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(280, 20)
        Me.txtTelephone.TabIndex = 2
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(8, 93)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Text = "Fax:"
        '
        'txtFax
        '
        Me.txtFax.MaxLength = 30
        Me.txtFax.Location = New System.Drawing.Point(160, 90)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(280, 20)
        Me.txtFax.TabIndex = 3
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.Location = New System.Drawing.Point(8, 119)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.Text = "E-mail:"
        '
        'txtEMail
        '
        Me.txtEMail.MaxLength = 255
        Me.txtEMail.Location = New System.Drawing.Point(160, 116)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(280, 20)
        Me.txtEMail.TabIndex = 4
        '
        'lblWebsite
        '
        Me.lblWebsite.AutoSize = True
        Me.lblWebsite.Location = New System.Drawing.Point(8, 145)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Text = "Website:"
        '
        'txtWebsite
        '
        Me.txtWebsite.MaxLength = 255
        Me.txtWebsite.Location = New System.Drawing.Point(160, 142)
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(280, 20)
        Me.txtWebsite.TabIndex = 5
        '
        'lblVATNumber
        '
        Me.lblVATNumber.AutoSize = True
        Me.lblVATNumber.Location = New System.Drawing.Point(8, 171)
        Me.lblVATNumber.Name = "lblVATNumber"
        Me.lblVATNumber.Text = "VAT number:"
        '
        'txtVATNumber
        '
        Me.txtVATNumber.MaxLength = 20
        Me.txtVATNumber.Location = New System.Drawing.Point(160, 168)
        Me.txtVATNumber.Name = "txtVATNumber"
        Me.txtVATNumber.Size = New System.Drawing.Size(280, 20)
        Me.txtVATNumber.TabIndex = 6
        '
        'tabCredit
        '
        Me.tabCredit.Controls.Add(Me.cboAccountStatus)
        Me.tabCredit.Controls.Add(Me.lblAccountStatus)
        Me.tabCredit.Controls.Add(Me.txtCreditLimit)
        Me.tabCredit.Controls.Add(Me.lblCreditLimit)
        Me.tabCredit.Controls.Add(Me.txtDiscount)
        Me.tabCredit.Controls.Add(Me.lblDiscount)
        Me.tabCredit.Controls.Add(Me.cboAdditionalDiscount)
        Me.tabCredit.Controls.Add(Me.lblAdditionalDiscount)
        Me.tabCredit.Controls.Add(Me.txtSettlementDiscount)
        Me.tabCredit.Controls.Add(Me.lblSettlementDiscount)
        Me.tabCredit.Controls.Add(Me.nudSettlement)
        Me.tabCredit.Controls.Add(Me.lblSettlement)
        Me.tabCredit.Controls.Add(Me.nudPayment)
        Me.tabCredit.Controls.Add(Me.lblPayment)
        Me.tabCredit.Controls.Add(Me.txtTerms)
        Me.tabCredit.Controls.Add(Me.lblTerms)
        Me.tabCredit.Controls.Add(Me.txtCreditRef)
        Me.tabCredit.Controls.Add(Me.lblCreditRef)
        Me.tabCredit.Controls.Add(Me.datAccountOpened)
        Me.tabCredit.Controls.Add(Me.lblAccountOpened)
        Me.tabCredit.Controls.Add(Me.datLastReview)
        Me.tabCredit.Controls.Add(Me.lblLastReview)
        Me.tabCredit.Controls.Add(Me.datNextReview)
        Me.tabCredit.Controls.Add(Me.lblNextReview)
        Me.tabCredit.Controls.Add(Me.chkTermsAgreed)
        Me.tabCredit.Location = New System.Drawing.Point(4, 22)
        Me.tabCredit.Name = "tabCredit"
        Me.tabCredit.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCredit.Size = New System.Drawing.Size(456, 354)
        Me.tabCredit.TabIndex = 2
        Me.tabCredit.Text = "Credit"
        Me.tabCredit.UseVisualStyleBackColor = True
        '
        'lblAccountStatus
        '
        Me.lblAccountStatus.AutoSize = True
        Me.lblAccountStatus.Location = New System.Drawing.Point(8, 15)
        Me.lblAccountStatus.Name = "lblAccountStatus"
        Me.lblAccountStatus.Text = "Account status:"
        '
        'cboAccountStatus
        '
        Me.cboAccountStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccountStatus.Location = New System.Drawing.Point(160, 12)
        Me.cboAccountStatus.Name = "cboAccountStatus"
        Me.cboAccountStatus.Size = New System.Drawing.Size(280, 20)
        Me.cboAccountStatus.TabIndex = 0
        '
        'lblCreditLimit
        '
        Me.lblCreditLimit.AutoSize = True
        Me.lblCreditLimit.Location = New System.Drawing.Point(8, 41)
        Me.lblCreditLimit.Name = "lblCreditLimit"
        Me.lblCreditLimit.Text = "Credit limit:"
        '
        'txtCreditLimit
        '
        Me.txtCreditLimit.MaxLength = 8
        Me.txtCreditLimit.Location = New System.Drawing.Point(160, 38)
        Me.txtCreditLimit.Name = "txtCreditLimit"
        Me.txtCreditLimit.Size = New System.Drawing.Size(100, 20)
        Me.txtCreditLimit.TabIndex = 1
        '
        'lblDiscount
        '
        Me.lblDiscount.AutoSize = True
        Me.lblDiscount.Location = New System.Drawing.Point(8, 67)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Text = "Discount %:"
        '
        'txtDiscount
        '
        Me.txtDiscount.MaxLength = 8
        Me.txtDiscount.Location = New System.Drawing.Point(160, 64)
        Me.txtDiscount.Name = "txtDiscount"
        Me.txtDiscount.Size = New System.Drawing.Size(100, 20)
        Me.txtDiscount.TabIndex = 2
        '
        'lblAdditionalDiscount
        '
        Me.lblAdditionalDiscount.AutoSize = True
        Me.lblAdditionalDiscount.Location = New System.Drawing.Point(8, 93)
        Me.lblAdditionalDiscount.Name = "lblAdditionalDiscount"
        Me.lblAdditionalDiscount.Text = "Additional discount:"
        '
        'cboAdditionalDiscount
        '
        Me.cboAdditionalDiscount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalDiscount.Items.AddRange(New Object() {"No Discount", "Invoice Value", "Banding A", "Banding B", "Banding C", "Banding D", "Banding E"})
        Me.cboAdditionalDiscount.Location = New System.Drawing.Point(160, 90)
        Me.cboAdditionalDiscount.Name = "cboAdditionalDiscount"
        Me.cboAdditionalDiscount.Size = New System.Drawing.Size(280, 20)
        Me.cboAdditionalDiscount.TabIndex = 3
        '
        'lblSettlementDiscount
        '
        Me.lblSettlementDiscount.AutoSize = True
        Me.lblSettlementDiscount.Location = New System.Drawing.Point(8, 119)
        Me.lblSettlementDiscount.Name = "lblSettlementDiscount"
        Me.lblSettlementDiscount.Text = "Settlement discount %:"
        '
        'txtSettlementDiscount
        '
        Me.txtSettlementDiscount.MaxLength = 16
        Me.txtSettlementDiscount.Location = New System.Drawing.Point(160, 116)
        Me.txtSettlementDiscount.Name = "txtSettlementDiscount"
        Me.txtSettlementDiscount.Size = New System.Drawing.Size(100, 20)
        Me.txtSettlementDiscount.TabIndex = 4
        '
        'lblSettlement
        '
        Me.lblSettlement.AutoSize = True
        Me.lblSettlement.Location = New System.Drawing.Point(8, 145)
        Me.lblSettlement.Name = "lblSettlement"
        Me.lblSettlement.Text = "Settlement due days:"
        '
        'nudSettlement
        '
        Me.nudSettlement.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSettlement.Location = New System.Drawing.Point(160, 142)
        Me.nudSettlement.Name = "nudSettlement"
        Me.nudSettlement.Size = New System.Drawing.Size(60, 20)
        Me.nudSettlement.TabIndex = 5
        '
        'lblPayment
        '
        Me.lblPayment.AutoSize = True
        Me.lblPayment.Location = New System.Drawing.Point(8, 171)
        Me.lblPayment.Name = "lblPayment"
        Me.lblPayment.Text = "Payment due days:"
        '
        'nudPayment
        '
        Me.nudPayment.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudPayment.Location = New System.Drawing.Point(160, 168)
        Me.nudPayment.Name = "nudPayment"
        Me.nudPayment.Size = New System.Drawing.Size(60, 20)
        Me.nudPayment.TabIndex = 6
        '
        'lblTerms
        '
        Me.lblTerms.AutoSize = True
        Me.lblTerms.Location = New System.Drawing.Point(8, 197)
        Me.lblTerms.Name = "lblTerms"
        Me.lblTerms.Text = "Terms:"
        '
        'txtTerms
        '
        Me.txtTerms.MaxLength = 30
        Me.txtTerms.Location = New System.Drawing.Point(160, 194)
        Me.txtTerms.Name = "txtTerms"
        Me.txtTerms.Size = New System.Drawing.Size(280, 20)
        Me.txtTerms.TabIndex = 7
        '
        'lblCreditRef
        '
        Me.lblCreditRef.AutoSize = True
        Me.lblCreditRef.Location = New System.Drawing.Point(8, 223)
        Me.lblCreditRef.Name = "lblCreditRef"
        Me.lblCreditRef.Text = "Credit reference:"
        '
        'txtCreditRef
        '
        Me.txtCreditRef.MaxLength = 60
        Me.txtCreditRef.Location = New System.Drawing.Point(160, 220)
        Me.txtCreditRef.Name = "txtCreditRef"
        Me.txtCreditRef.Size = New System.Drawing.Size(280, 20)
        Me.txtCreditRef.TabIndex = 8
        '
        'lblAccountOpened
        '
        Me.lblAccountOpened.AutoSize = True
        Me.lblAccountOpened.Location = New System.Drawing.Point(8, 249)
        Me.lblAccountOpened.Name = "lblAccountOpened"
        Me.lblAccountOpened.Text = "Account opened:"
        '
        'datAccountOpened
        '
        Me.datAccountOpened.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datAccountOpened.Location = New System.Drawing.Point(160, 246)
        Me.datAccountOpened.Name = "datAccountOpened"
        Me.datAccountOpened.Size = New System.Drawing.Size(100, 20)
        Me.datAccountOpened.TabIndex = 9
        '
        'lblLastReview
        '
        Me.lblLastReview.AutoSize = True
        Me.lblLastReview.Location = New System.Drawing.Point(8, 275)
        Me.lblLastReview.Name = "lblLastReview"
        Me.lblLastReview.Text = "Last credit review:"
        '
        'datLastReview
        '
        Me.datLastReview.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datLastReview.Location = New System.Drawing.Point(160, 272)
        Me.datLastReview.Name = "datLastReview"
        Me.datLastReview.Size = New System.Drawing.Size(100, 20)
        Me.datLastReview.TabIndex = 10
        '
        'lblNextReview
        '
        Me.lblNextReview.AutoSize = True
        Me.lblNextReview.Location = New System.Drawing.Point(8, 301)
        Me.lblNextReview.Name = "lblNextReview"
        Me.lblNextReview.Text = "Next credit review:"
        '
        'datNextReview
        '
        Me.datNextReview.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.datNextReview.Location = New System.Drawing.Point(160, 298)
        Me.datNextReview.Name = "datNextReview"
        Me.datNextReview.Size = New System.Drawing.Size(100, 20)
        Me.datNextReview.TabIndex = 11
        '
        'chkTermsAgreed
        '
        Me.chkTermsAgreed.AutoSize = True
        Me.chkTermsAgreed.Text = "Terms agreed"
        Me.chkTermsAgreed.Location = New System.Drawing.Point(160, 324)
        Me.chkTermsAgreed.Name = "chkTermsAgreed"
        Me.chkTermsAgreed.TabIndex = 12
        '
        'tabDefaults
        '
        Me.tabDefaults.Controls.Add(Me.cboNominalCode)
        Me.tabDefaults.Controls.Add(Me.lblNominalCode)
        Me.tabDefaults.Controls.Add(Me.chkNominalCode)
        Me.tabDefaults.Controls.Add(Me.cboTaxCode)
        Me.tabDefaults.Controls.Add(Me.lblTaxCode)
        Me.tabDefaults.Controls.Add(Me.chkTaxCode)
        Me.tabDefaults.Controls.Add(Me.cboDepartment)
        Me.tabDefaults.Controls.Add(Me.lblDepartment)
        Me.tabDefaults.Controls.Add(Me.cboCurrency)
        Me.tabDefaults.Controls.Add(Me.lblCurrency)
        Me.tabDefaults.Location = New System.Drawing.Point(4, 22)
        Me.tabDefaults.Name = "tabDefaults"
        Me.tabDefaults.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDefaults.Size = New System.Drawing.Size(456, 354)
        Me.tabDefaults.TabIndex = 3
        Me.tabDefaults.Text = "Defaults"
        Me.tabDefaults.UseVisualStyleBackColor = True
        '
        'lblNominalCode
        '
        Me.lblNominalCode.AutoSize = True
        Me.lblNominalCode.Location = New System.Drawing.Point(8, 15)
        Me.lblNominalCode.Name = "lblNominalCode"
        Me.lblNominalCode.Text = "Nominal code:"
        '
        'cboNominalCode
        '
        Me.cboNominalCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNominalCode.Location = New System.Drawing.Point(160, 12)
        Me.cboNominalCode.Name = "cboNominalCode"
        Me.cboNominalCode.Size = New System.Drawing.Size(100, 20)
        Me.cboNominalCode.TabIndex = 0
        '
        'chkNominalCode
        '
        Me.chkNominalCode.AutoSize = True
        Me.chkNominalCode.Text = "Use this nominal code for all products"
        Me.chkNominalCode.Location = New System.Drawing.Point(160, 38)
        Me.chkNominalCode.Name = "chkNominalCode"
        Me.chkNominalCode.TabIndex = 1
        '
        'lblTaxCode
        '
        Me.lblTaxCode.AutoSize = True
        Me.lblTaxCode.Location = New System.Drawing.Point(8, 67)
        Me.lblTaxCode.Name = "lblTaxCode"
        Me.lblTaxCode.Text = "Tax code:"
        '
        'cboTaxCode
        '
        Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCode.Location = New System.Drawing.Point(160, 64)
        Me.cboTaxCode.Name = "cboTaxCode"
        Me.cboTaxCode.Size = New System.Drawing.Size(280, 20)
        Me.cboTaxCode.TabIndex = 2
        '
        'chkTaxCode
        '
        Me.chkTaxCode.AutoSize = True
        Me.chkTaxCode.Text = "Use this tax code for all products"
        Me.chkTaxCode.Location = New System.Drawing.Point(160, 90)
        Me.chkTaxCode.Name = "chkTaxCode"
        Me.chkTaxCode.TabIndex = 3
        '
        'lblDepartment
        '
        Me.lblDepartment.AutoSize = True
        Me.lblDepartment.Location = New System.Drawing.Point(8, 119)
        Me.lblDepartment.Name = "lblDepartment"
        Me.lblDepartment.Text = "Department:"
        '
        'cboDepartment
        '
        Me.cboDepartment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDepartment.Location = New System.Drawing.Point(160, 116)
        Me.cboDepartment.Name = "cboDepartment"
        Me.cboDepartment.Size = New System.Drawing.Size(280, 20)
        Me.cboDepartment.TabIndex = 4
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.Location = New System.Drawing.Point(8, 145)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Text = "Currency:"
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.Location = New System.Drawing.Point(160, 142)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(280, 20)
        Me.cboCurrency.TabIndex = 5
        '
        'tabBankAddress
        '
        Me.tabBankAddress.Controls.Add(Me.txtBankName)
        Me.tabBankAddress.Controls.Add(Me.lblBankName)
        Me.tabBankAddress.Controls.Add(Me.txtBankStreet1)
        Me.tabBankAddress.Controls.Add(Me.lblBankStreet1)
        Me.tabBankAddress.Controls.Add(Me.txtBankStreet2)
        Me.tabBankAddress.Controls.Add(Me.lblBankStreet2)
        Me.tabBankAddress.Controls.Add(Me.txtBankTown)
        Me.tabBankAddress.Controls.Add(Me.lblBankTown)
        Me.tabBankAddress.Controls.Add(Me.txtBankCounty)
        Me.tabBankAddress.Controls.Add(Me.lblBankCounty)
        Me.tabBankAddress.Controls.Add(Me.txtBankPostcode)
        Me.tabBankAddress.Controls.Add(Me.lblBankPostcode)
        Me.tabBankAddress.Location = New System.Drawing.Point(4, 22)
        Me.tabBankAddress.Name = "tabBankAddress"
        Me.tabBankAddress.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBankAddress.Size = New System.Drawing.Size(456, 354)
        Me.tabBankAddress.TabIndex = 4
        Me.tabBankAddress.Text = "Bank Address"
        Me.tabBankAddress.UseVisualStyleBackColor = True
        '
        'lblBankName
        '
        Me.lblBankName.AutoSize = True
        Me.lblBankName.Location = New System.Drawing.Point(8, 15)
        Me.lblBankName.Name = "lblBankName"
        Me.lblBankName.Text = "Bank name:"
        '
        'txtBankName
        '
        Me.txtBankName.MaxLength = 60
        Me.txtBankName.Location = New System.Drawing.Point(160, 12)
        Me.txtBankName.Name = "txtBankName"
        Me.txtBankName.Size = New System.Drawing.Size(280, 20)
        Me.txtBankName.TabIndex = 0
        '
        'lblBankStreet1
        '
        Me.lblBankStreet1.AutoSize = True
        Me.lblBankStreet1.Location = New System.Drawing.Point(8, 41)
        Me.lblBankStreet1.Name = "lblBankStreet1"
        Me.lblBankStreet1.Text = "Street 1:"
        '
        'txtBankStreet1
        '
        Me.txtBankStreet1.MaxLength = 60
        Me.txtBankStreet1.Location = New System.Drawing.Point(160, 38)
        Me.txtBankStreet1.Name = "txtBankStreet1"
        Me.txtBankStreet1.Size = New System.Drawing.Size(280, 20)
        Me.txtBankStreet1.TabIndex = 1
        '
        'lblBankStreet2
        '
        Me.lblBankStreet2.AutoSize = True
        Me.lblBankStreet2.Location = New System.Drawing.Point(8, 67)
        Me.lblBankStreet2.Name = "lblBankStreet2"
        Me.lblBankStreet2.Text = "Street 2:"
        '
        'txtBankStreet2
        '
        Me.txtBankStreet2.MaxLength = 60
        Me.txtBankStreet2.Location = New System.Drawing.Point(160, 64)
        Me.txtBankStreet2.Name = "txtBankStreet2"
        Me.txtBankStreet2.Size = New System.Drawing.Size(280, 20)
        Me.txtBankStreet2.TabIndex = 2
        '
        'lblBankTown
        '
        Me.lblBankTown.AutoSize = True
        Me.lblBankTown.Location = New System.Drawing.Point(8, 93)
        Me.lblBankTown.Name = "lblBankTown"
        Me.lblBankTown.Text = "Town:"
        '
        'txtBankTown
        '
        Me.txtBankTown.MaxLength = 60
        Me.txtBankTown.Location = New System.Drawing.Point(160, 90)
        Me.txtBankTown.Name = "txtBankTown"
        Me.txtBankTown.Size = New System.Drawing.Size(280, 20)
        Me.txtBankTown.TabIndex = 3
        '
        'lblBankCounty
        '
        Me.lblBankCounty.AutoSize = True
        Me.lblBankCounty.Location = New System.Drawing.Point(8, 119)
        Me.lblBankCounty.Name = "lblBankCounty"
        Me.lblBankCounty.Text = "County:"
        '
        'txtBankCounty
        '
        Me.txtBankCounty.MaxLength = 60
        Me.txtBankCounty.Location = New System.Drawing.Point(160, 116)
        Me.txtBankCounty.Name = "txtBankCounty"
        Me.txtBankCounty.Size = New System.Drawing.Size(280, 20)
        Me.txtBankCounty.TabIndex = 4
        '
        'lblBankPostcode
        '
        Me.lblBankPostcode.AutoSize = True
        Me.lblBankPostcode.Location = New System.Drawing.Point(8, 145)
        Me.lblBankPostcode.Name = "lblBankPostcode"
        Me.lblBankPostcode.Text = "Postcode:"
        '
        'txtBankPostcode
        '
        Me.txtBankPostcode.MaxLength = 60
        Me.txtBankPostcode.Location = New System.Drawing.Point(160, 142)
        Me.txtBankPostcode.Name = "txtBankPostcode"
        Me.txtBankPostcode.Size = New System.Drawing.Size(100, 20)
        Me.txtBankPostcode.TabIndex = 5
        '
        'tabBankAccount
        '
        Me.tabBankAccount.Controls.Add(Me.txtBankAccountName)
        Me.tabBankAccount.Controls.Add(Me.lblBankAccountName)
        Me.tabBankAccount.Controls.Add(Me.txtBankSortCode)
        Me.tabBankAccount.Controls.Add(Me.lblBankSortCode)
        Me.tabBankAccount.Controls.Add(Me.txtBankAccountNumber)
        Me.tabBankAccount.Controls.Add(Me.lblBankAccountNumber)
        Me.tabBankAccount.Controls.Add(Me.txtBankBACS)
        Me.tabBankAccount.Controls.Add(Me.lblBankBACS)
        Me.tabBankAccount.Controls.Add(Me.txtBankIBAN)
        Me.tabBankAccount.Controls.Add(Me.lblBankIBAN)
        Me.tabBankAccount.Controls.Add(Me.txtBankBIC)
        Me.tabBankAccount.Controls.Add(Me.lblBankBIC)
        Me.tabBankAccount.Controls.Add(Me.txtBankRollNumber)
        Me.tabBankAccount.Controls.Add(Me.lblBankRollNumber)
        Me.tabBankAccount.Controls.Add(Me.txtBankAdditionalRef)
        Me.tabBankAccount.Controls.Add(Me.lblBankAdditionalRef)
        Me.tabBankAccount.Controls.Add(Me.chkBankOnlineReceipts)
        Me.tabBankAccount.Location = New System.Drawing.Point(4, 22)
        Me.tabBankAccount.Name = "tabBankAccount"
        Me.tabBankAccount.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBankAccount.Size = New System.Drawing.Size(456, 354)
        Me.tabBankAccount.TabIndex = 5
        Me.tabBankAccount.Text = "Bank Account"
        Me.tabBankAccount.UseVisualStyleBackColor = True
        '
        'lblBankAccountName
        '
        Me.lblBankAccountName.AutoSize = True
        Me.lblBankAccountName.Location = New System.Drawing.Point(8, 15)
        Me.lblBankAccountName.Name = "lblBankAccountName"
        Me.lblBankAccountName.Text = "Account name:"
        '
        'txtBankAccountName
        '
        Me.txtBankAccountName.MaxLength = 60
        Me.txtBankAccountName.Location = New System.Drawing.Point(160, 12)
        Me.txtBankAccountName.Name = "txtBankAccountName"
        Me.txtBankAccountName.Size = New System.Drawing.Size(280, 20)
        Me.txtBankAccountName.TabIndex = 0
        '
        'lblBankSortCode
        '
        Me.lblBankSortCode.AutoSize = True
        Me.lblBankSortCode.Location = New System.Drawing.Point(8, 41)
        Me.lblBankSortCode.Name = "lblBankSortCode"
        Me.lblBankSortCode.Text = "Sort code:"
        '
        'txtBankSortCode
        '
        Me.txtBankSortCode.MaxLength = 10
        Me.txtBankSortCode.Location = New System.Drawing.Point(160, 38)
        Me.txtBankSortCode.Name = "txtBankSortCode"
        Me.txtBankSortCode.Size = New System.Drawing.Size(100, 20)
        Me.txtBankSortCode.TabIndex = 1
        '
        'lblBankAccountNumber
        '
        Me.lblBankAccountNumber.AutoSize = True
        Me.lblBankAccountNumber.Location = New System.Drawing.Point(8, 67)
        Me.lblBankAccountNumber.Name = "lblBankAccountNumber"
        Me.lblBankAccountNumber.Text = "Account number:"
        '
        'txtBankAccountNumber
        '
        Me.txtBankAccountNumber.MaxLength = 20
        Me.txtBankAccountNumber.Location = New System.Drawing.Point(160, 64)
        Me.txtBankAccountNumber.Name = "txtBankAccountNumber"
        Me.txtBankAccountNumber.Size = New System.Drawing.Size(280, 20)
        Me.txtBankAccountNumber.TabIndex = 2
        '
        'lblBankBACS
        '
        Me.lblBankBACS.AutoSize = True
        Me.lblBankBACS.Location = New System.Drawing.Point(8, 93)
        Me.lblBankBACS.Name = "lblBankBACS"
        Me.lblBankBACS.Text = "BACS reference:"
        '
        'txtBankBACS
        '
        Me.txtBankBACS.MaxLength = 60
        Me.txtBankBACS.Location = New System.Drawing.Point(160, 90)
        Me.txtBankBACS.Name = "txtBankBACS"
        Me.txtBankBACS.Size = New System.Drawing.Size(280, 20)
        Me.txtBankBACS.TabIndex = 3
        '
        'lblBankIBAN
        '
        Me.lblBankIBAN.AutoSize = True
        Me.lblBankIBAN.Location = New System.Drawing.Point(8, 119)
        Me.lblBankIBAN.Name = "lblBankIBAN"
        Me.lblBankIBAN.Text = "IBAN:"
        '
        'txtBankIBAN
        '
        Me.txtBankIBAN.MaxLength = 60
        Me.txtBankIBAN.Location = New System.Drawing.Point(160, 116)
        Me.txtBankIBAN.Name = "txtBankIBAN"
        Me.txtBankIBAN.Size = New System.Drawing.Size(280, 20)
        Me.txtBankIBAN.TabIndex = 4
        '
        'lblBankBIC
        '
        Me.lblBankBIC.AutoSize = True
        Me.lblBankBIC.Location = New System.Drawing.Point(8, 145)
        Me.lblBankBIC.Name = "lblBankBIC"
        Me.lblBankBIC.Text = "BIC/SWIFT:"
        '
        'txtBankBIC
        '
        Me.txtBankBIC.MaxLength = 60
        Me.txtBankBIC.Location = New System.Drawing.Point(160, 142)
        Me.txtBankBIC.Name = "txtBankBIC"
        Me.txtBankBIC.Size = New System.Drawing.Size(280, 20)
        Me.txtBankBIC.TabIndex = 5
        '
        'lblBankRollNumber
        '
        Me.lblBankRollNumber.AutoSize = True
        Me.lblBankRollNumber.Location = New System.Drawing.Point(8, 171)
        Me.lblBankRollNumber.Name = "lblBankRollNumber"
        Me.lblBankRollNumber.Text = "Roll number:"
        '
        'txtBankRollNumber
        '
        Me.txtBankRollNumber.MaxLength = 60
        Me.txtBankRollNumber.Location = New System.Drawing.Point(160, 168)
        Me.txtBankRollNumber.Name = "txtBankRollNumber"
        Me.txtBankRollNumber.Size = New System.Drawing.Size(280, 20)
        Me.txtBankRollNumber.TabIndex = 6
        '
        'lblBankAdditionalRef
        '
        Me.lblBankAdditionalRef.AutoSize = True
        Me.lblBankAdditionalRef.Location = New System.Drawing.Point(8, 197)
        Me.lblBankAdditionalRef.Name = "lblBankAdditionalRef"
        Me.lblBankAdditionalRef.Text = "Additional reference:"
        '
        'txtBankAdditionalRef
        '
        Me.txtBankAdditionalRef.MaxLength = 60
        Me.txtBankAdditionalRef.Location = New System.Drawing.Point(160, 194)
        Me.txtBankAdditionalRef.Name = "txtBankAdditionalRef"
        Me.txtBankAdditionalRef.Size = New System.Drawing.Size(280, 20)
        Me.txtBankAdditionalRef.TabIndex = 7
        '
        'chkBankOnlineReceipts
        '
        Me.chkBankOnlineReceipts.AutoSize = True
        Me.chkBankOnlineReceipts.Text = "Online receipts"
        Me.chkBankOnlineReceipts.Location = New System.Drawing.Point(160, 220)
        Me.chkBankOnlineReceipts.Name = "chkBankOnlineReceipts"
        Me.chkBankOnlineReceipts.TabIndex = 8
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(316, 396)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 23)
        Me.btnFinish.TabIndex = 1
        Me.btnFinish.Text = "&Finish"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(397, 396)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'frmCustomerWizard
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(480, 428)
        Me.Controls.Add(Me.tabCustomer)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmCustomerWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo Create Customer Wizard v{0}.{1:0}.{2:0}"
        Me.tabDetails.ResumeLayout(False)
        Me.tabDetails.PerformLayout()
        Me.tabContact.ResumeLayout(False)
        Me.tabContact.PerformLayout()
        Me.tabCredit.ResumeLayout(False)
        Me.tabCredit.PerformLayout()
        Me.tabDefaults.ResumeLayout(False)
        Me.tabDefaults.PerformLayout()
        Me.tabBankAddress.ResumeLayout(False)
        Me.tabBankAddress.PerformLayout()
        Me.tabBankAccount.ResumeLayout(False)
        Me.tabBankAccount.PerformLayout()
        Me.tabCustomer.ResumeLayout(False)
        CType(Me.nudSettlement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabCustomer As System.Windows.Forms.TabControl
    Friend WithEvents tabDetails As System.Windows.Forms.TabPage
    Friend WithEvents txtAccountRef As System.Windows.Forms.TextBox
    Friend WithEvents lblAccountRef As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtStreet1 As System.Windows.Forms.TextBox
    Friend WithEvents lblStreet1 As System.Windows.Forms.Label
    Friend WithEvents txtStreet2 As System.Windows.Forms.TextBox
    Friend WithEvents lblStreet2 As System.Windows.Forms.Label
    Friend WithEvents txtTown As System.Windows.Forms.TextBox
    Friend WithEvents lblTown As System.Windows.Forms.Label
    Friend WithEvents txtCounty As System.Windows.Forms.TextBox
    Friend WithEvents lblCounty As System.Windows.Forms.Label
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents lblPostcode As System.Windows.Forms.Label
    Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents ddAltAddressField As System.Windows.Forms.ComboBox
    Friend WithEvents lblAltAddressField As System.Windows.Forms.Label
    Friend WithEvents tabContact As System.Windows.Forms.TabPage
    Friend WithEvents txtContact As System.Windows.Forms.TextBox
    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents txtTradeContact As System.Windows.Forms.TextBox
    Friend WithEvents lblTradeContact As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents lblTelephone As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents txtWebsite As System.Windows.Forms.TextBox
    Friend WithEvents lblWebsite As System.Windows.Forms.Label
    Friend WithEvents txtVATNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblVATNumber As System.Windows.Forms.Label
    Friend WithEvents tabCredit As System.Windows.Forms.TabPage
    Friend WithEvents cboAccountStatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblAccountStatus As System.Windows.Forms.Label
    Friend WithEvents txtCreditLimit As System.Windows.Forms.TextBox
    Friend WithEvents lblCreditLimit As System.Windows.Forms.Label
    Friend WithEvents txtDiscount As System.Windows.Forms.TextBox
    Friend WithEvents lblDiscount As System.Windows.Forms.Label
    Friend WithEvents cboAdditionalDiscount As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdditionalDiscount As System.Windows.Forms.Label
    Friend WithEvents txtSettlementDiscount As System.Windows.Forms.TextBox
    Friend WithEvents lblSettlementDiscount As System.Windows.Forms.Label
    Friend WithEvents nudSettlement As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSettlement As System.Windows.Forms.Label
    Friend WithEvents nudPayment As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPayment As System.Windows.Forms.Label
    Friend WithEvents txtTerms As System.Windows.Forms.TextBox
    Friend WithEvents lblTerms As System.Windows.Forms.Label
    Friend WithEvents txtCreditRef As System.Windows.Forms.TextBox
    Friend WithEvents lblCreditRef As System.Windows.Forms.Label
    Friend WithEvents datAccountOpened As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblAccountOpened As System.Windows.Forms.Label
    Friend WithEvents datLastReview As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblLastReview As System.Windows.Forms.Label
    Friend WithEvents datNextReview As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblNextReview As System.Windows.Forms.Label
    Friend WithEvents chkTermsAgreed As System.Windows.Forms.CheckBox
    Friend WithEvents tabDefaults As System.Windows.Forms.TabPage
    Friend WithEvents cboNominalCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblNominalCode As System.Windows.Forms.Label
    Friend WithEvents chkNominalCode As System.Windows.Forms.CheckBox
    Friend WithEvents cboTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblTaxCode As System.Windows.Forms.Label
    Friend WithEvents chkTaxCode As System.Windows.Forms.CheckBox
    Friend WithEvents cboDepartment As System.Windows.Forms.ComboBox
    Friend WithEvents lblDepartment As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents tabBankAddress As System.Windows.Forms.TabPage
    Friend WithEvents txtBankName As System.Windows.Forms.TextBox
    Friend WithEvents lblBankName As System.Windows.Forms.Label
    Friend WithEvents txtBankStreet1 As System.Windows.Forms.TextBox
    Friend WithEvents lblBankStreet1 As System.Windows.Forms.Label
    Friend WithEvents txtBankStreet2 As System.Windows.Forms.TextBox
    Friend WithEvents lblBankStreet2 As System.Windows.Forms.Label
    Friend WithEvents txtBankTown As System.Windows.Forms.TextBox
    Friend WithEvents lblBankTown As System.Windows.Forms.Label
    Friend WithEvents txtBankCounty As System.Windows.Forms.TextBox
    Friend WithEvents lblBankCounty As System.Windows.Forms.Label
    Friend WithEvents txtBankPostcode As System.Windows.Forms.TextBox
    Friend WithEvents lblBankPostcode As System.Windows.Forms.Label
    Friend WithEvents tabBankAccount As System.Windows.Forms.TabPage
    Friend WithEvents txtBankAccountName As System.Windows.Forms.TextBox
    Friend WithEvents lblBankAccountName As System.Windows.Forms.Label
    Friend WithEvents txtBankSortCode As System.Windows.Forms.TextBox
    Friend WithEvents lblBankSortCode As System.Windows.Forms.Label
    Friend WithEvents txtBankAccountNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblBankAccountNumber As System.Windows.Forms.Label
    Friend WithEvents txtBankBACS As System.Windows.Forms.TextBox
    Friend WithEvents lblBankBACS As System.Windows.Forms.Label
    Friend WithEvents txtBankIBAN As System.Windows.Forms.TextBox
    Friend WithEvents lblBankIBAN As System.Windows.Forms.Label
    Friend WithEvents txtBankBIC As System.Windows.Forms.TextBox
    Friend WithEvents lblBankBIC As System.Windows.Forms.Label
    Friend WithEvents txtBankRollNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblBankRollNumber As System.Windows.Forms.Label
    Friend WithEvents txtBankAdditionalRef As System.Windows.Forms.TextBox
    Friend WithEvents lblBankAdditionalRef As System.Windows.Forms.Label
    Friend WithEvents chkBankOnlineReceipts As System.Windows.Forms.CheckBox
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
