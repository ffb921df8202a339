Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports TalsaTo_Create_Supplier_Wizard

''' <summary>001 CITSuppWiz: create a supplier in Sage 50 through the wizard.</summary>
Public Class SupplierWizardTests
    Inherits StandInTest

    ''' <summary>
    ''' A fresh form is built for each test and released in Dispose.
    ''' </summary>
    Private ReadOnly m_form As New frmSupplierWizard

    Public Sub New()
        UseSampleSageCompany()
        ShowBehindLicenceCheck(m_form)
        ' What Initialise sets up once the licence check has passed.
        Dim setup As New hit.Shared.Config.Settings(AppDomain.CurrentDomain.BaseDirectory)
        ' The Sage connection is built from the same settings the form receives, and it is then
        ' handed to the form's SDO field.
        Dim sdo As New hitSageSupplier(setup.SageLogon, setup.SagePassword, setup.SageVersion, setup.SageIsInstant, setup.SageCompany, setup.SageAccount)
        ' The test stops here if the sample Sage company cannot be reached.
        Assert.True(sdo.Connect())
        SetField(m_form, "setup", setup)
        SetField(m_form, "SDO", sdo)
        SetField(m_form, "bShowCloseMsg", True)
        With m_form
            ' Each combo is filled from Sage's own lists, so the values saved later come from
            ' those lists.
            .cboCountry.Items.AddRange(sdo.GetCountryData())
            .cboCountry.Text = "United Kingdom - GB"
            ' Only this combo is cleared first, so index 0 below is the first Sage status.
            .cboAccountStatus.Items.Clear()
            .cboAccountStatus.Items.AddRange(sdo.GetAccountStatusData())
            .cboAccountStatus.SelectedIndex = 0
            .cboNominalCode.Items.AddRange(sdo.GetNominalAccountData())
            ' The text "5000" is stored on the supplier as DEF_NOM_CODE.
            .cboNominalCode.Text = "5000"
            .cboTaxCode.Items.AddRange(sdo.GetTaxCodeData())
            ' Index 1 is stored as DEF_TAX_CODE "1" in the first test.
            .cboTaxCode.SelectedIndex = 1
            .cboDepartment.Items.AddRange(sdo.GetDepartmentData())
            .cboDepartment.SelectedIndex = setup.SupplierDefaultDepartment
            .cboAdditionalDiscount.SelectedIndex = 0
        End With
    End Sub

    Public Overrides Sub Dispose()
        ' The close flag is cleared before the form is disposed, reversing what the constructor
        ' set.
        SetField(m_form, "bShowCloseMsg", False)
        m_form.Dispose()
        MyBase.Dispose()
    End Sub

    Private Function Suppliers() As List(Of XElement)
        ' These are the Purchase ledger records of the sample company, which starts with one
        ' supplier, SUPP001.
        Return XElement.Load(DataPath("Sage50\Demo\Purchase.xml")).Elements("Record").ToList()
    End Function

    <Fact>
    Public Sub FinishCreatesTwoSuppliersThroughThePages()
        With m_form
            Assert.True(.pan1_Intro.Visible)
            ' Next moves from the intro to page 2, where the mandatory fields are.
            .btnNext.PerformClick()
            Assert.True(.pan2_Mandatory.Visible)
            .txtName.Text = "Westfield Supplies"
            .txtAccountRef.Text = "WEST01"
            ' This click reaches page 3; the loop's seven clicks then run from page 3 to page 10.
            .btnNext.PerformClick()
            .txtStreet1.Text = "12 High Street"
            .txtTown.Text = "York"
            .txtPostcode.Text = "YO1 7HH"
            For page As Integer = 3 To 9
                .btnNext.PerformClick()
            Next
            Assert.True(.pan10_Complete.Visible)
            Assert.False(.btnNext.Enabled)
            ' Back moves from the last page to page 9, where the bank details are.
            .btnBack.PerformClick()
            Assert.True(.pan9_BankAccount.Visible)
            .txtBankSortCode.Text = "40-11-22"
            .chkBankOnlinePayments.Checked = True
            .txtCreditLimit.Text = "2500"
            .txtVATNumber.Text = "GB123456789"
            ' Each credit review date has its own label beside it.
            Assert.Equal({.datLastReview.Top + 4, .datNextReview.Top + 4}, {.lblLastCredit.Top, .lblNextCredit.Top})
            ' The first box, answered Yes, leads back to page 2 for another supplier, with the
            ' name cleared but the address kept. The second box, answered No, closes the form.
            Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.No)
                .btnFinish.PerformClick()
                Assert.True(.pan2_Mandatory.Visible)
                Assert.Equal("", .txtName.Text)
                .txtName.Text = "Eastgate Metals"
                .txtAccountRef.Text = "EAST01"
                .btnFinish.PerformClick()
                Assert.Equal(2, boxes.Texts.Count)
                Assert.StartsWith("The new Supplier was successfully created in Sage.", boxes.Texts(0))
            End Using
        End With
        Dim created = Suppliers()
        Assert.Equal({"SUPP001", "WEST01", "EAST01"}, created.Select(Function(r) r.Attribute("ACCOUNT_REF").Value))
        Dim west = created(1)
        Assert.Equal("Westfield Supplies", west.Attribute("NAME").Value)
        Assert.Equal("12 High Street", west.Attribute("ADDRESS_1").Value)
        Assert.Equal("GB", west.Attribute("COUNTRY_CODE").Value)
        Assert.Equal("5000", west.Attribute("DEF_NOM_CODE").Value)
        Assert.Equal("1", west.Attribute("DEF_TAX_CODE").Value)
        Assert.Equal("1", west.Attribute("DEPT_NUMBER").Value)
        Assert.Equal("2500", west.Attribute("CREDIT_LIMIT").Value)
        Assert.Equal("GB123456789", west.Attribute("VAT_REG_NUMBER").Value)
        Assert.Equal("40-11-22", west.Attribute("BANK_SORT_CODE").Value)
        ' The ticked online-payments box is stored as -1, VB's True.
        Assert.Equal("-1", west.Attribute("BACS").Value)
        ' The second supplier gets the first one's street, so the wizard keeps the address between
        ' suppliers.
        Assert.Equal("Eastgate Metals", created(2).Attribute("NAME").Value)
        Assert.Equal("12 High Street", created(2).Attribute("ADDRESS_1").Value)
        Assert.False(m_form.Visible)
    End Sub

    <Fact>
    Public Sub AnEmptyReferenceOrAKnownNameIsRefused()
        ' One Next reaches page 2, so Finish is pressed with a name but no account reference.
        m_form.btnNext.PerformClick()
        m_form.txtName.Text = "Westfield Supplies"
        Using boxes As New MessageBoxes
            m_form.btnFinish.PerformClick()
            ' The second attempt has a reference but a name Sage already holds.
            m_form.txtName.Text = "northern components ltd"
            m_form.txtAccountRef.Text = "NORTH2"
            m_form.btnFinish.PerformClick()
            Assert.Equal("An Account Reference must be entered for the Supplier.", boxes.Texts(0))
            Assert.StartsWith("A supplier already exists in Sage with the name 'northern components ltd'.", boxes.Texts(1))
        End Using
        ' Only the sample supplier remains, so neither refused attempt wrote a record.
        Assert.Single(Suppliers())
        Assert.True(m_form.Visible)
    End Sub

    <Fact>
    Public Sub CancelAsksFirst()
        m_form.btnNext.PerformClick()
        ' Two Next clicks reach page 3 before Cancel is pressed.
        m_form.btnNext.PerformClick()
        Using boxes As New MessageBoxes(DialogResult.No)
            m_form.btnCancel.PerformClick()
            Assert.Contains("Any details you have entered will be lost.", boxes.All)
        End Using
        ' Answering No to the prompt keeps the wizard open.
        Assert.True(m_form.Visible)
    End Sub

End Class
