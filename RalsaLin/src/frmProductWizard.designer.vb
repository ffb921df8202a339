<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductWizard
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
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductWizard))
    Me.btnFinish = New System.Windows.Forms.Button
    Me.btnNext = New System.Windows.Forms.Button
    Me.btnBack = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.picLogo = New System.Windows.Forms.PictureBox
    Me.pan2_DescAndCode = New System.Windows.Forms.Panel
    Me.txtCode = New System.Windows.Forms.TextBox
    Me.txtDescription = New System.Windows.Forms.TextBox
    Me.lblCode = New System.Windows.Forms.Label
    Me.lblDescription = New System.Windows.Forms.Label
    Me.lbl2_Notes = New System.Windows.Forms.Label
    Me.lbl2_Title = New System.Windows.Forms.Label
    Me.cboItemType = New System.Windows.Forms.ComboBox
    Me.Label5 = New System.Windows.Forms.Label
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.pan3_Details = New System.Windows.Forms.Panel
    Me.Label15 = New System.Windows.Forms.Label
    Me.cboCategory = New System.Windows.Forms.ComboBox
    Me.Label6 = New System.Windows.Forms.Label
    Me.txtWeight = New System.Windows.Forms.TextBox
    Me.Label8 = New System.Windows.Forms.Label
    Me.txtCommodityCode = New System.Windows.Forms.TextBox
    Me.txtLocation = New System.Windows.Forms.TextBox
    Me.Label9 = New System.Windows.Forms.Label
    Me.lbl3_Notes = New System.Windows.Forms.Label
    Me.lbl3_Title = New System.Windows.Forms.Label
    Me.pan4_SalesDetails = New System.Windows.Forms.Panel
    Me.cboDepartment = New System.Windows.Forms.ComboBox
    Me.cboSalesNominalCode = New System.Windows.Forms.ComboBox
    Me.Label11 = New System.Windows.Forms.Label
    Me.cboTaxCode = New System.Windows.Forms.ComboBox
    Me.Label7 = New System.Windows.Forms.Label
    Me.txtUnitOfSale = New System.Windows.Forms.TextBox
    Me.Label10 = New System.Windows.Forms.Label
    Me.txtSalesPrice = New System.Windows.Forms.TextBox
    Me.lblSalesPrice = New System.Windows.Forms.Label
    Me.lbl4_Notes = New System.Windows.Forms.Label
    Me.lbl4_Title = New System.Windows.Forms.Label
    Me.pan1_Intro = New System.Windows.Forms.Panel
    Me.btnCreateAll = New System.Windows.Forms.Button
    Me.lbl1_Notes = New System.Windows.Forms.Label
    Me.lbl1_Title = New System.Windows.Forms.Label
    Me.pan5_PurchaseDetails = New System.Windows.Forms.Panel
    Me.cboPurchaseNominalCode = New System.Windows.Forms.ComboBox
    Me.txtCostPrice = New System.Windows.Forms.TextBox
    Me.lblCostPrice = New System.Windows.Forms.Label
    Me.txtReOrderQuantity = New System.Windows.Forms.TextBox
    Me.lblReOrderQuantity = New System.Windows.Forms.Label
    Me.cboSupplierAccount = New System.Windows.Forms.ComboBox
    Me.Label17 = New System.Windows.Forms.Label
    Me.txtReOrderLevel = New System.Windows.Forms.TextBox
    Me.lblReOrderLevel = New System.Windows.Forms.Label
    Me.txtPartNumber = New System.Windows.Forms.TextBox
    Me.Label19 = New System.Windows.Forms.Label
    Me.lbl5_Notes = New System.Windows.Forms.Label
    Me.lbl5_Title = New System.Windows.Forms.Label
    Me.pan6_OpeningBal = New System.Windows.Forms.Panel
    Me.datDate = New System.Windows.Forms.DateTimePicker
    Me.txtOpeningCostPrice = New System.Windows.Forms.TextBox
    Me.Label13 = New System.Windows.Forms.Label
    Me.Label14 = New System.Windows.Forms.Label
    Me.txtQuantityInStock = New System.Windows.Forms.TextBox
    Me.Label22 = New System.Windows.Forms.Label
    Me.txtPurchaseReference = New System.Windows.Forms.TextBox
    Me.Label23 = New System.Windows.Forms.Label
    Me.lbl6_Notes = New System.Windows.Forms.Label
    Me.lbl6_Title = New System.Windows.Forms.Label
    Me.pan7_Complete = New System.Windows.Forms.Panel
    Me.btnCreateAll2 = New System.Windows.Forms.Button
    Me.lbl7_Notes = New System.Windows.Forms.Label
    Me.lbl7_Title = New System.Windows.Forms.Label
    Me.tip = New System.Windows.Forms.ToolTip(Me.components)
    CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pan2_DescAndCode.SuspendLayout()
    Me.pan3_Details.SuspendLayout()
    Me.pan4_SalesDetails.SuspendLayout()
    Me.pan1_Intro.SuspendLayout()
    Me.pan5_PurchaseDetails.SuspendLayout()
    Me.pan6_OpeningBal.SuspendLayout()
    Me.pan7_Complete.SuspendLayout()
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
    'pan2_DescAndCode
    '
    Me.pan2_DescAndCode.Controls.Add(Me.txtCode)
    Me.pan2_DescAndCode.Controls.Add(Me.txtDescription)
    Me.pan2_DescAndCode.Controls.Add(Me.lblCode)
    Me.pan2_DescAndCode.Controls.Add(Me.lblDescription)
    Me.pan2_DescAndCode.Controls.Add(Me.lbl2_Notes)
    Me.pan2_DescAndCode.Controls.Add(Me.lbl2_Title)
    Me.pan2_DescAndCode.Location = New System.Drawing.Point(517, 12)
    Me.pan2_DescAndCode.Name = "pan2_DescAndCode"
    Me.pan2_DescAndCode.Size = New System.Drawing.Size(474, 241)
    Me.pan2_DescAndCode.TabIndex = 38
    Me.pan2_DescAndCode.Visible = False
    '
    'txtCode
    '
    Me.txtCode.Location = New System.Drawing.Point(185, 138)
    Me.txtCode.MaxLength = 30
    Me.txtCode.Name = "txtCode"
    Me.txtCode.Size = New System.Drawing.Size(100, 20)
    Me.txtCode.TabIndex = 17
    '
    'txtDescription
    '
    Me.txtDescription.Location = New System.Drawing.Point(185, 112)
    Me.txtDescription.MaxLength = 120
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Size = New System.Drawing.Size(238, 20)
    Me.txtDescription.TabIndex = 16
    '
    'lblCode
    '
    Me.lblCode.AutoSize = True
    Me.lblCode.ForeColor = System.Drawing.SystemColors.Highlight
    Me.lblCode.Location = New System.Drawing.Point(58, 141)
    Me.lblCode.Name = "lblCode"
    Me.lblCode.Size = New System.Drawing.Size(32, 13)
    Me.lblCode.TabIndex = 15
    Me.lblCode.Text = "Code"
    '
    'lblDescription
    '
    Me.lblDescription.AutoSize = True
    Me.lblDescription.ForeColor = System.Drawing.SystemColors.Highlight
    Me.lblDescription.Location = New System.Drawing.Point(58, 115)
    Me.lblDescription.Name = "lblDescription"
    Me.lblDescription.Size = New System.Drawing.Size(60, 13)
    Me.lblDescription.TabIndex = 14
    Me.lblDescription.Text = "Description"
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
    Me.lbl2_Title.Size = New System.Drawing.Size(455, 16)
    Me.lbl2_Title.TabIndex = 12
    Me.lbl2_Title.Text = "Enter the for mandatory information to create the product in Sage."
    '
    'cboItemType
    '
    Me.cboItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboItemType.DropDownWidth = 100
    Me.cboItemType.FormattingEnabled = True
    Me.cboItemType.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
    Me.cboItemType.Location = New System.Drawing.Point(348, 140)
    Me.cboItemType.Name = "cboItemType"
    Me.cboItemType.Size = New System.Drawing.Size(100, 21)
    Me.cboItemType.TabIndex = 23
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(247, 142)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(54, 13)
    Me.Label5.TabIndex = 22
    Me.Label5.Text = "Item Type"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(12, 142)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(121, 13)
    Me.Label2.TabIndex = 20
    Me.Label2.Text = "Purchase Nominal Code"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(12, 115)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(102, 13)
    Me.Label1.TabIndex = 18
    Me.Label1.Text = "Sales Nominal Code"
    '
    'pan3_Details
    '
    Me.pan3_Details.Controls.Add(Me.Label15)
    Me.pan3_Details.Controls.Add(Me.cboCategory)
    Me.pan3_Details.Controls.Add(Me.Label6)
    Me.pan3_Details.Controls.Add(Me.txtWeight)
    Me.pan3_Details.Controls.Add(Me.Label8)
    Me.pan3_Details.Controls.Add(Me.txtCommodityCode)
    Me.pan3_Details.Controls.Add(Me.txtLocation)
    Me.pan3_Details.Controls.Add(Me.Label9)
    Me.pan3_Details.Controls.Add(Me.lbl3_Notes)
    Me.pan3_Details.Controls.Add(Me.lbl3_Title)
    Me.pan3_Details.Location = New System.Drawing.Point(517, 259)
    Me.pan3_Details.Name = "pan3_Details"
    Me.pan3_Details.Size = New System.Drawing.Size(474, 241)
    Me.pan3_Details.TabIndex = 40
    Me.pan3_Details.Visible = False
    '
    'Label15
    '
    Me.Label15.AutoSize = True
    Me.Label15.Location = New System.Drawing.Point(58, 89)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(48, 13)
    Me.Label15.TabIndex = 12
    Me.Label15.Text = "Location"
    '
    'cboCategory
    '
    Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboCategory.FormattingEnabled = True
    Me.cboCategory.Items.AddRange(New Object() {"Stock Item", "Non-stock Item"})
    Me.cboCategory.Location = New System.Drawing.Point(185, 112)
    Me.cboCategory.Name = "cboCategory"
    Me.cboCategory.Size = New System.Drawing.Size(238, 21)
    Me.cboCategory.TabIndex = 1
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(58, 115)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(49, 13)
    Me.Label6.TabIndex = 10
    Me.Label6.Text = "Category"
    '
    'txtWeight
    '
    Me.txtWeight.Location = New System.Drawing.Point(185, 165)
    Me.txtWeight.Name = "txtWeight"
    Me.txtWeight.Size = New System.Drawing.Size(100, 20)
    Me.txtWeight.TabIndex = 7
    Me.txtWeight.Text = "0.00"
    Me.txtWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(58, 168)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(41, 13)
    Me.Label8.TabIndex = 6
    Me.Label8.Text = "Weight"
    '
    'txtCommodityCode
    '
    Me.txtCommodityCode.Location = New System.Drawing.Point(185, 139)
    Me.txtCommodityCode.MaxLength = 30
    Me.txtCommodityCode.Name = "txtCommodityCode"
    Me.txtCommodityCode.Size = New System.Drawing.Size(238, 20)
    Me.txtCommodityCode.TabIndex = 5
    '
    'txtLocation
    '
    Me.txtLocation.Location = New System.Drawing.Point(185, 86)
    Me.txtLocation.MaxLength = 16
    Me.txtLocation.Name = "txtLocation"
    Me.txtLocation.Size = New System.Drawing.Size(238, 20)
    Me.txtLocation.TabIndex = 0
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(58, 142)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(86, 13)
    Me.Label9.TabIndex = 3
    Me.Label9.Text = "Commodity Code"
    '
    'lbl3_Notes
    '
    Me.lbl3_Notes.Location = New System.Drawing.Point(3, 29)
    Me.lbl3_Notes.Name = "lbl3_Notes"
    Me.lbl3_Notes.Size = New System.Drawing.Size(468, 54)
    Me.lbl3_Notes.TabIndex = 1
    Me.lbl3_Notes.Text = "Enter details about the product's category, location, commodity code and unit weig" & _
        "ht (where applicable)."
    '
    'lbl3_Title
    '
    Me.lbl3_Title.AutoSize = True
    Me.lbl3_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl3_Title.Location = New System.Drawing.Point(3, 1)
    Me.lbl3_Title.Name = "lbl3_Title"
    Me.lbl3_Title.Size = New System.Drawing.Size(180, 16)
    Me.lbl3_Title.TabIndex = 0
    Me.lbl3_Title.Text = "Enter the product details."
    '
    'pan4_SalesDetails
    '
    Me.pan4_SalesDetails.Controls.Add(Me.cboDepartment)
    Me.pan4_SalesDetails.Controls.Add(Me.cboItemType)
    Me.pan4_SalesDetails.Controls.Add(Me.Label5)
    Me.pan4_SalesDetails.Controls.Add(Me.cboSalesNominalCode)
    Me.pan4_SalesDetails.Controls.Add(Me.Label11)
    Me.pan4_SalesDetails.Controls.Add(Me.cboTaxCode)
    Me.pan4_SalesDetails.Controls.Add(Me.Label7)
    Me.pan4_SalesDetails.Controls.Add(Me.Label1)
    Me.pan4_SalesDetails.Controls.Add(Me.txtUnitOfSale)
    Me.pan4_SalesDetails.Controls.Add(Me.Label10)
    Me.pan4_SalesDetails.Controls.Add(Me.txtSalesPrice)
    Me.pan4_SalesDetails.Controls.Add(Me.lblSalesPrice)
    Me.pan4_SalesDetails.Controls.Add(Me.lbl4_Notes)
    Me.pan4_SalesDetails.Controls.Add(Me.lbl4_Title)
    Me.pan4_SalesDetails.Location = New System.Drawing.Point(21, 380)
    Me.pan4_SalesDetails.Name = "pan4_SalesDetails"
    Me.pan4_SalesDetails.Size = New System.Drawing.Size(474, 241)
    Me.pan4_SalesDetails.TabIndex = 39
    Me.pan4_SalesDetails.Visible = False
    '
    'cboDepartment
    '
    Me.cboDepartment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDepartment.DropDownWidth = 150
    Me.cboDepartment.FormattingEnabled = True
    Me.cboDepartment.Location = New System.Drawing.Point(348, 113)
    Me.cboDepartment.Name = "cboDepartment"
    Me.cboDepartment.Size = New System.Drawing.Size(100, 21)
    Me.cboDepartment.TabIndex = 13
    '
    'cboSalesNominalCode
    '
    Me.cboSalesNominalCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSalesNominalCode.FormattingEnabled = True
    Me.cboSalesNominalCode.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
    Me.cboSalesNominalCode.Location = New System.Drawing.Point(139, 112)
    Me.cboSalesNominalCode.Name = "cboSalesNominalCode"
    Me.cboSalesNominalCode.Size = New System.Drawing.Size(100, 21)
    Me.cboSalesNominalCode.TabIndex = 1
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(247, 116)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(62, 13)
    Me.Label11.TabIndex = 12
    Me.Label11.Text = "Department"
    '
    'cboTaxCode
    '
    Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTaxCode.DropDownWidth = 150
    Me.cboTaxCode.FormattingEnabled = True
    Me.cboTaxCode.Location = New System.Drawing.Point(348, 86)
    Me.cboTaxCode.Name = "cboTaxCode"
    Me.cboTaxCode.Size = New System.Drawing.Size(100, 21)
    Me.cboTaxCode.TabIndex = 11
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(247, 89)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(53, 13)
    Me.Label7.TabIndex = 10
    Me.Label7.Text = "Tax Code"
    '
    'txtUnitOfSale
    '
    Me.txtUnitOfSale.Location = New System.Drawing.Point(139, 139)
    Me.txtUnitOfSale.MaxLength = 8
    Me.txtUnitOfSale.Name = "txtUnitOfSale"
    Me.txtUnitOfSale.Size = New System.Drawing.Size(100, 20)
    Me.txtUnitOfSale.TabIndex = 2
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(12, 142)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(62, 13)
    Me.Label10.TabIndex = 6
    Me.Label10.Text = "Unit of Sale"
    '
    'txtSalesPrice
    '
    Me.txtSalesPrice.Location = New System.Drawing.Point(139, 86)
    Me.txtSalesPrice.MaxLength = 8
    Me.txtSalesPrice.Name = "txtSalesPrice"
    Me.txtSalesPrice.Size = New System.Drawing.Size(100, 20)
    Me.txtSalesPrice.TabIndex = 0
    Me.txtSalesPrice.Text = "0.00"
    Me.txtSalesPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblSalesPrice
    '
    Me.lblSalesPrice.AutoSize = True
    Me.lblSalesPrice.ForeColor = System.Drawing.SystemColors.Highlight
    Me.lblSalesPrice.Location = New System.Drawing.Point(12, 89)
    Me.lblSalesPrice.Name = "lblSalesPrice"
    Me.lblSalesPrice.Size = New System.Drawing.Size(55, 13)
    Me.lblSalesPrice.TabIndex = 2
    Me.lblSalesPrice.Text = "Sale Price"
    '
    'lbl4_Notes
    '
    Me.lbl4_Notes.Location = New System.Drawing.Point(3, 29)
    Me.lbl4_Notes.Name = "lbl4_Notes"
    Me.lbl4_Notes.Size = New System.Drawing.Size(468, 54)
    Me.lbl4_Notes.TabIndex = 1
    Me.lbl4_Notes.Text = "Enter sales details about the product's sale price, unit of sale, tax code and dep" & _
        "artment (where applicable)."
    '
    'lbl4_Title
    '
    Me.lbl4_Title.AutoSize = True
    Me.lbl4_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl4_Title.Location = New System.Drawing.Point(3, 1)
    Me.lbl4_Title.Name = "lbl4_Title"
    Me.lbl4_Title.Size = New System.Drawing.Size(222, 16)
    Me.lbl4_Title.TabIndex = 0
    Me.lbl4_Title.Text = "Enter the product sales details."
    '
    'pan1_Intro
    '
    Me.pan1_Intro.Controls.Add(Me.btnCreateAll)
    Me.pan1_Intro.Controls.Add(Me.lbl1_Notes)
    Me.pan1_Intro.Controls.Add(Me.lbl1_Title)
    Me.pan1_Intro.Location = New System.Drawing.Point(10, 80)
    Me.pan1_Intro.Name = "pan1_Intro"
    Me.pan1_Intro.Size = New System.Drawing.Size(489, 241)
    Me.pan1_Intro.TabIndex = 43
    '
    'btnCreateAll
    '
    Me.btnCreateAll.Location = New System.Drawing.Point(393, 208)
    Me.btnCreateAll.Name = "btnCreateAll"
    Me.btnCreateAll.Size = New System.Drawing.Size(84, 25)
    Me.btnCreateAll.TabIndex = 47
    Me.btnCreateAll.Text = "Create &All"
    Me.tip.SetToolTip(Me.btnCreateAll, "Click here to create all the selected Product/Services on the current active Quo" & _
            "teWerks document in Sage")
    Me.btnCreateAll.UseVisualStyleBackColor = True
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
    Me.lbl1_Title.Size = New System.Drawing.Size(346, 16)
    Me.lbl1_Title.TabIndex = 43
    Me.lbl1_Title.Text = "Welcome to the TalsaTo Create Product Wizard."
    '
    'pan5_PurchaseDetails
    '
    Me.pan5_PurchaseDetails.Controls.Add(Me.cboPurchaseNominalCode)
    Me.pan5_PurchaseDetails.Controls.Add(Me.Label2)
    Me.pan5_PurchaseDetails.Controls.Add(Me.txtCostPrice)
    Me.pan5_PurchaseDetails.Controls.Add(Me.lblCostPrice)
    Me.pan5_PurchaseDetails.Controls.Add(Me.txtReOrderQuantity)
    Me.pan5_PurchaseDetails.Controls.Add(Me.lblReOrderQuantity)
    Me.pan5_PurchaseDetails.Controls.Add(Me.cboSupplierAccount)
    Me.pan5_PurchaseDetails.Controls.Add(Me.Label17)
    Me.pan5_PurchaseDetails.Controls.Add(Me.txtReOrderLevel)
    Me.pan5_PurchaseDetails.Controls.Add(Me.lblReOrderLevel)
    Me.pan5_PurchaseDetails.Controls.Add(Me.txtPartNumber)
    Me.pan5_PurchaseDetails.Controls.Add(Me.Label19)
    Me.pan5_PurchaseDetails.Controls.Add(Me.lbl5_Notes)
    Me.pan5_PurchaseDetails.Controls.Add(Me.lbl5_Title)
    Me.pan5_PurchaseDetails.Location = New System.Drawing.Point(1012, 12)
    Me.pan5_PurchaseDetails.Name = "pan5_PurchaseDetails"
    Me.pan5_PurchaseDetails.Size = New System.Drawing.Size(474, 241)
    Me.pan5_PurchaseDetails.TabIndex = 44
    Me.pan5_PurchaseDetails.Visible = False
    '
    'cboPurchaseNominalCode
    '
    Me.cboPurchaseNominalCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPurchaseNominalCode.FormattingEnabled = True
    Me.cboPurchaseNominalCode.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
    Me.cboPurchaseNominalCode.Location = New System.Drawing.Point(139, 139)
    Me.cboPurchaseNominalCode.Name = "cboPurchaseNominalCode"
    Me.cboPurchaseNominalCode.Size = New System.Drawing.Size(100, 21)
    Me.cboPurchaseNominalCode.TabIndex = 2
    '
    'txtCostPrice
    '
    Me.txtCostPrice.Location = New System.Drawing.Point(348, 138)
    Me.txtCostPrice.MaxLength = 8
    Me.txtCostPrice.Name = "txtCostPrice"
    Me.txtCostPrice.Size = New System.Drawing.Size(100, 20)
    Me.txtCostPrice.TabIndex = 15
    Me.txtCostPrice.Text = "0.00"
    Me.txtCostPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblCostPrice
    '
    Me.lblCostPrice.AutoSize = True
    Me.lblCostPrice.ForeColor = System.Drawing.SystemColors.Highlight
    Me.lblCostPrice.Location = New System.Drawing.Point(247, 141)
    Me.lblCostPrice.Name = "lblCostPrice"
    Me.lblCostPrice.Size = New System.Drawing.Size(55, 13)
    Me.lblCostPrice.TabIndex = 14
    Me.lblCostPrice.Text = "Cost Price"
    '
    'txtReOrderQuantity
    '
    Me.txtReOrderQuantity.Location = New System.Drawing.Point(348, 112)
    Me.txtReOrderQuantity.MaxLength = 8
    Me.txtReOrderQuantity.Name = "txtReOrderQuantity"
    Me.txtReOrderQuantity.Size = New System.Drawing.Size(100, 20)
    Me.txtReOrderQuantity.TabIndex = 13
    Me.txtReOrderQuantity.Text = "0.00"
    Me.txtReOrderQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblReOrderQuantity
    '
    Me.lblReOrderQuantity.AutoSize = True
    Me.lblReOrderQuantity.Location = New System.Drawing.Point(247, 115)
    Me.lblReOrderQuantity.Name = "lblReOrderQuantity"
    Me.lblReOrderQuantity.Size = New System.Drawing.Size(92, 13)
    Me.lblReOrderQuantity.TabIndex = 12
    Me.lblReOrderQuantity.Text = "Re-Order Quantity"
    '
    'cboSupplierAccount
    '
    Me.cboSupplierAccount.FormattingEnabled = True
    Me.cboSupplierAccount.Location = New System.Drawing.Point(139, 86)
    Me.cboSupplierAccount.Name = "cboSupplierAccount"
    Me.cboSupplierAccount.Size = New System.Drawing.Size(100, 21)
    Me.cboSupplierAccount.TabIndex = 0
    '
    'Label17
    '
    Me.Label17.AutoSize = True
    Me.Label17.Location = New System.Drawing.Point(12, 89)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(88, 13)
    Me.Label17.TabIndex = 10
    Me.Label17.Text = "Supplier Account"
    '
    'txtReOrderLevel
    '
    Me.txtReOrderLevel.Location = New System.Drawing.Point(348, 86)
    Me.txtReOrderLevel.MaxLength = 8
    Me.txtReOrderLevel.Name = "txtReOrderLevel"
    Me.txtReOrderLevel.Size = New System.Drawing.Size(100, 20)
    Me.txtReOrderLevel.TabIndex = 3
    Me.txtReOrderLevel.Text = "0.00"
    Me.txtReOrderLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblReOrderLevel
    '
    Me.lblReOrderLevel.AutoSize = True
    Me.lblReOrderLevel.Location = New System.Drawing.Point(247, 89)
    Me.lblReOrderLevel.Name = "lblReOrderLevel"
    Me.lblReOrderLevel.Size = New System.Drawing.Size(79, 13)
    Me.lblReOrderLevel.TabIndex = 6
    Me.lblReOrderLevel.Text = "Re-Order Level"
    '
    'txtPartNumber
    '
    Me.txtPartNumber.Location = New System.Drawing.Point(139, 113)
    Me.txtPartNumber.MaxLength = 60
    Me.txtPartNumber.Name = "txtPartNumber"
    Me.txtPartNumber.Size = New System.Drawing.Size(100, 20)
    Me.txtPartNumber.TabIndex = 1
    '
    'Label19
    '
    Me.Label19.AutoSize = True
    Me.Label19.Location = New System.Drawing.Point(12, 116)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(66, 13)
    Me.Label19.TabIndex = 2
    Me.Label19.Text = "Part Number"
    '
    'lbl5_Notes
    '
    Me.lbl5_Notes.Location = New System.Drawing.Point(3, 29)
    Me.lbl5_Notes.Name = "lbl5_Notes"
    Me.lbl5_Notes.Size = New System.Drawing.Size(468, 54)
    Me.lbl5_Notes.TabIndex = 1
    Me.lbl5_Notes.Text = "Enter purchase details about the product's supplier account, part number, re-order" & _
        " level, re-order quantity and cost price (where applicable)."
    '
    'lbl5_Title
    '
    Me.lbl5_Title.AutoSize = True
    Me.lbl5_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl5_Title.Location = New System.Drawing.Point(3, 1)
    Me.lbl5_Title.Name = "lbl5_Title"
    Me.lbl5_Title.Size = New System.Drawing.Size(248, 16)
    Me.lbl5_Title.TabIndex = 0
    Me.lbl5_Title.Text = "Enter the product purchase details."
    '
    'pan6_OpeningBal
    '
    Me.pan6_OpeningBal.Controls.Add(Me.datDate)
    Me.pan6_OpeningBal.Controls.Add(Me.txtOpeningCostPrice)
    Me.pan6_OpeningBal.Controls.Add(Me.Label13)
    Me.pan6_OpeningBal.Controls.Add(Me.Label14)
    Me.pan6_OpeningBal.Controls.Add(Me.txtQuantityInStock)
    Me.pan6_OpeningBal.Controls.Add(Me.Label22)
    Me.pan6_OpeningBal.Controls.Add(Me.txtPurchaseReference)
    Me.pan6_OpeningBal.Controls.Add(Me.Label23)
    Me.pan6_OpeningBal.Controls.Add(Me.lbl6_Notes)
    Me.pan6_OpeningBal.Controls.Add(Me.lbl6_Title)
    Me.pan6_OpeningBal.Location = New System.Drawing.Point(517, 520)
    Me.pan6_OpeningBal.Name = "pan6_OpeningBal"
    Me.pan6_OpeningBal.Size = New System.Drawing.Size(474, 241)
    Me.pan6_OpeningBal.TabIndex = 45
    Me.pan6_OpeningBal.Visible = False
    '
    'datDate
    '
    Me.datDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.datDate.Location = New System.Drawing.Point(348, 86)
    Me.datDate.Name = "datDate"
    Me.datDate.Size = New System.Drawing.Size(100, 20)
    Me.datDate.TabIndex = 2
    '
    'txtOpeningCostPrice
    '
    Me.txtOpeningCostPrice.Location = New System.Drawing.Point(348, 112)
    Me.txtOpeningCostPrice.MaxLength = 8
    Me.txtOpeningCostPrice.Name = "txtOpeningCostPrice"
    Me.txtOpeningCostPrice.Size = New System.Drawing.Size(100, 20)
    Me.txtOpeningCostPrice.TabIndex = 3
    Me.txtOpeningCostPrice.Text = "0.00"
    Me.txtOpeningCostPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(247, 115)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(98, 13)
    Me.Label13.TabIndex = 14
    Me.Label13.Text = "Opening Cost Price"
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.Location = New System.Drawing.Point(247, 89)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(30, 13)
    Me.Label14.TabIndex = 12
    Me.Label14.Text = "Date"
    '
    'txtQuantityInStock
    '
    Me.txtQuantityInStock.Location = New System.Drawing.Point(139, 112)
    Me.txtQuantityInStock.MaxLength = 8
    Me.txtQuantityInStock.Name = "txtQuantityInStock"
    Me.txtQuantityInStock.Size = New System.Drawing.Size(100, 20)
    Me.txtQuantityInStock.TabIndex = 1
    Me.txtQuantityInStock.Text = "0.00"
    Me.txtQuantityInStock.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'Label22
    '
    Me.Label22.AutoSize = True
    Me.Label22.Location = New System.Drawing.Point(12, 115)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(89, 13)
    Me.Label22.TabIndex = 6
    Me.Label22.Text = "Quantity In Stock"
    '
    'txtPurchaseReference
    '
    Me.txtPurchaseReference.Location = New System.Drawing.Point(139, 86)
    Me.txtPurchaseReference.MaxLength = 8
    Me.txtPurchaseReference.Name = "txtPurchaseReference"
    Me.txtPurchaseReference.Size = New System.Drawing.Size(100, 20)
    Me.txtPurchaseReference.TabIndex = 0
    Me.txtPurchaseReference.Text = "O/bal"
    '
    'Label23
    '
    Me.Label23.AutoSize = True
    Me.Label23.Location = New System.Drawing.Point(12, 89)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(105, 13)
    Me.Label23.TabIndex = 2
    Me.Label23.Text = "Purchase Reference"
    '
    'lbl6_Notes
    '
    Me.lbl6_Notes.Location = New System.Drawing.Point(3, 29)
    Me.lbl6_Notes.Name = "lbl6_Notes"
    Me.lbl6_Notes.Size = New System.Drawing.Size(468, 54)
    Me.lbl6_Notes.TabIndex = 1
    Me.lbl6_Notes.Text = "Enter the details of the opening balance (where applicable)." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "***NOT USED!***"
    '
    'lbl6_Title
    '
    Me.lbl6_Title.AutoSize = True
    Me.lbl6_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl6_Title.Location = New System.Drawing.Point(3, 1)
    Me.lbl6_Title.Name = "lbl6_Title"
    Me.lbl6_Title.Size = New System.Drawing.Size(249, 16)
    Me.lbl6_Title.TabIndex = 0
    Me.lbl6_Title.Text = "Enter the product opening balance."
    '
    'pan7_Complete
    '
    Me.pan7_Complete.Controls.Add(Me.btnCreateAll2)
    Me.pan7_Complete.Controls.Add(Me.lbl7_Notes)
    Me.pan7_Complete.Controls.Add(Me.lbl7_Title)
    Me.pan7_Complete.Location = New System.Drawing.Point(1012, 267)
    Me.pan7_Complete.Name = "pan7_Complete"
    Me.pan7_Complete.Size = New System.Drawing.Size(489, 241)
    Me.pan7_Complete.TabIndex = 46
    Me.pan7_Complete.Visible = False
    '
    'btnCreateAll2
    '
    Me.btnCreateAll2.Location = New System.Drawing.Point(393, 208)
    Me.btnCreateAll2.Name = "btnCreateAll2"
    Me.btnCreateAll2.Size = New System.Drawing.Size(84, 25)
    Me.btnCreateAll2.TabIndex = 48
    Me.btnCreateAll2.Text = "Create &All"
    Me.tip.SetToolTip(Me.btnCreateAll2, "Click here to create all the selected Product/Services on the current active Quo" & _
            "teWerks document in Sage")
    Me.btnCreateAll2.UseVisualStyleBackColor = True
    '
    'lbl7_Notes
    '
    Me.lbl7_Notes.Location = New System.Drawing.Point(3, 29)
    Me.lbl7_Notes.Name = "lbl7_Notes"
    Me.lbl7_Notes.Size = New System.Drawing.Size(468, 209)
    Me.lbl7_Notes.TabIndex = 44
    Me.lbl7_Notes.Text = resources.GetString("lbl7_Notes.Text")
    '
    'lbl7_Title
    '
    Me.lbl7_Title.AutoSize = True
    Me.lbl7_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl7_Title.Location = New System.Drawing.Point(3, 1)
    Me.lbl7_Title.Name = "lbl7_Title"
    Me.lbl7_Title.Size = New System.Drawing.Size(78, 16)
    Me.lbl7_Title.TabIndex = 43
    Me.lbl7_Title.Text = "Complete!"
    '
    'frmProductWizard
    '
    Me.AcceptButton = Me.btnNext
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(509, 363)
    Me.Controls.Add(Me.pan7_Complete)
    Me.Controls.Add(Me.pan6_OpeningBal)
    Me.Controls.Add(Me.pan1_Intro)
    Me.Controls.Add(Me.pan5_PurchaseDetails)
    Me.Controls.Add(Me.pan3_Details)
    Me.Controls.Add(Me.pan2_DescAndCode)
    Me.Controls.Add(Me.picLogo)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnBack)
    Me.Controls.Add(Me.btnFinish)
    Me.Controls.Add(Me.pan4_SalesDetails)
    Me.Controls.Add(Me.btnNext)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "frmProductWizard"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "TalsaTo Create Product Wizard v{0}.{1:0}.{2:0}"
    CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pan2_DescAndCode.ResumeLayout(False)
    Me.pan2_DescAndCode.PerformLayout()
    Me.pan3_Details.ResumeLayout(False)
    Me.pan3_Details.PerformLayout()
    Me.pan4_SalesDetails.ResumeLayout(False)
    Me.pan4_SalesDetails.PerformLayout()
    Me.pan1_Intro.ResumeLayout(False)
    Me.pan1_Intro.PerformLayout()
    Me.pan5_PurchaseDetails.ResumeLayout(False)
    Me.pan5_PurchaseDetails.PerformLayout()
    Me.pan6_OpeningBal.ResumeLayout(False)
    Me.pan6_OpeningBal.PerformLayout()
    Me.pan7_Complete.ResumeLayout(False)
    Me.pan7_Complete.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents btnFinish As System.Windows.Forms.Button
  Friend WithEvents btnNext As System.Windows.Forms.Button
  Friend WithEvents btnBack As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents picLogo As System.Windows.Forms.PictureBox
  Friend WithEvents pan2_DescAndCode As System.Windows.Forms.Panel
  Friend WithEvents pan3_Details As System.Windows.Forms.Panel
  Friend WithEvents Label15 As System.Windows.Forms.Label
  Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txtWeight As System.Windows.Forms.TextBox
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents txtCommodityCode As System.Windows.Forms.TextBox
  Friend WithEvents txtLocation As System.Windows.Forms.TextBox
  Friend WithEvents pan4_SalesDetails As System.Windows.Forms.Panel
  Friend WithEvents cboDepartment As System.Windows.Forms.ComboBox
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents cboTaxCode As System.Windows.Forms.ComboBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents txtUnitOfSale As System.Windows.Forms.TextBox
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents txtSalesPrice As System.Windows.Forms.TextBox
  Friend WithEvents lblSalesPrice As System.Windows.Forms.Label
  Friend WithEvents lbl4_Notes As System.Windows.Forms.Label
  Friend WithEvents lbl4_Title As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents lbl3_Notes As System.Windows.Forms.Label
  Friend WithEvents lbl3_Title As System.Windows.Forms.Label
  Friend WithEvents cboItemType As System.Windows.Forms.ComboBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtCode As System.Windows.Forms.TextBox
  Friend WithEvents txtDescription As System.Windows.Forms.TextBox
  Friend WithEvents lblCode As System.Windows.Forms.Label
  Friend WithEvents lblDescription As System.Windows.Forms.Label
  Friend WithEvents lbl2_Notes As System.Windows.Forms.Label
  Friend WithEvents lbl2_Title As System.Windows.Forms.Label
  Friend WithEvents pan1_Intro As System.Windows.Forms.Panel
  Friend WithEvents lbl1_Notes As System.Windows.Forms.Label
  Friend WithEvents lbl1_Title As System.Windows.Forms.Label
  Friend WithEvents pan5_PurchaseDetails As System.Windows.Forms.Panel
  Friend WithEvents txtCostPrice As System.Windows.Forms.TextBox
  Friend WithEvents lblCostPrice As System.Windows.Forms.Label
  Friend WithEvents txtReOrderQuantity As System.Windows.Forms.TextBox
  Friend WithEvents lblReOrderQuantity As System.Windows.Forms.Label
  Friend WithEvents cboSupplierAccount As System.Windows.Forms.ComboBox
  Friend WithEvents Label17 As System.Windows.Forms.Label
  Friend WithEvents txtReOrderLevel As System.Windows.Forms.TextBox
  Friend WithEvents lblReOrderLevel As System.Windows.Forms.Label
  Friend WithEvents txtPartNumber As System.Windows.Forms.TextBox
  Friend WithEvents Label19 As System.Windows.Forms.Label
  Friend WithEvents lbl5_Notes As System.Windows.Forms.Label
  Friend WithEvents lbl5_Title As System.Windows.Forms.Label
  Friend WithEvents pan6_OpeningBal As System.Windows.Forms.Panel
  Friend WithEvents txtOpeningCostPrice As System.Windows.Forms.TextBox
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents Label14 As System.Windows.Forms.Label
  Friend WithEvents txtQuantityInStock As System.Windows.Forms.TextBox
  Friend WithEvents Label22 As System.Windows.Forms.Label
  Friend WithEvents txtPurchaseReference As System.Windows.Forms.TextBox
  Friend WithEvents Label23 As System.Windows.Forms.Label
  Friend WithEvents lbl6_Notes As System.Windows.Forms.Label
  Friend WithEvents lbl6_Title As System.Windows.Forms.Label
  Friend WithEvents pan7_Complete As System.Windows.Forms.Panel
  Friend WithEvents lbl7_Notes As System.Windows.Forms.Label
  Friend WithEvents lbl7_Title As System.Windows.Forms.Label
  Friend WithEvents datDate As System.Windows.Forms.DateTimePicker
  Friend WithEvents cboPurchaseNominalCode As System.Windows.Forms.ComboBox
  Friend WithEvents cboSalesNominalCode As System.Windows.Forms.ComboBox
  Friend WithEvents tip As System.Windows.Forms.ToolTip
  Friend WithEvents btnCreateAll As System.Windows.Forms.Button
  Friend WithEvents btnCreateAll2 As System.Windows.Forms.Button

End Class
