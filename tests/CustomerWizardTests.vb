Imports System.Windows.Forms
Imports Xunit
Imports TalsaTo_Create_Customer_Wizard

''' <summary>002 CITCustWiz: create a customer and its delivery address in Sage 50.</summary>
Public Class CustomerWizardTests
    Inherits StandInTest

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test gets its own form, which Dispose
    ''' below disposes.
    ''' </summary>
    Private ReadOnly m_form As New frmCustomerWizard

    Public Sub New()
        ' UseSampleSageCompany has to come first, because the connection below opens that company.
        ' The form is then shown with its Load handlers removed, so nothing the licence check
        ' would hand on is set until the lines that follow.
        UseSampleSageCompany()
        ShowBehindLicenceCheck(m_form)
        ' What Initialise sets up once the licence check has passed.
        Dim setup As New hit.Shared.Config.Settings(AppDomain.CurrentDomain.BaseDirectory)
        Dim sdo As New hitSageCustomer(setup.SageLogon, setup.SagePassword, setup.SageVersion, setup.SageIsInstant, setup.SageCompany, setup.SageAccount)
        ' Connect must succeed, because the combo lists below and both Finish clicks go through
        ' this object.
        Assert.True(sdo.Connect())
        ' The names must match the form's private fields exactly: for an unknown name GetField
        ' returns Nothing and the SetValue call throws.
        SetField(m_form, "setup", setup)
        SetField(m_form, "SDO", sdo)
        With m_form
            .cboCountry.Items.AddRange(sdo.GetCountryData())
            ' The first test expects this text to give COUNTRY_CODE GB, and 4000 below to give
            ' DEF_NOM_CODE 4000.
            .cboCountry.Text = "United Kingdom - GB"
            .cboAccountStatus.Items.AddRange(sdo.GetAccountStatusData())
            .cboAccountStatus.SelectedIndex = 0
            .cboNominalCode.Items.AddRange(sdo.GetNominalAccountData())
            .cboNominalCode.Text = "4000"
            .cboTaxCode.Items.AddRange(sdo.GetTaxCodeData())
            .cboTaxCode.SelectedIndex = 1
            .cboDepartment.Items.AddRange(sdo.GetDepartmentData())
            .cboDepartment.SelectedIndex = 0
            .cboCurrency.Items.AddRange(sdo.GetCurrencyData())
            .cboAdditionalDiscount.SelectedIndex = 0
        End With
    End Sub

    Public Overrides Sub Dispose()
        m_form.Dispose()
        MyBase.Dispose()
    End Sub

    Private Function Records(ByVal ledger As String) As List(Of XElement)
        Return XElement.Load(DataPath("Sage50\Demo\" & ledger & ".xml")).Elements("Record").ToList()
    End Function

    <Fact>
    Public Sub FinishCreatesTwoCustomersWithTheirDeliveryAddresses()
        ' A delivery address already held under the second reference: its next one is number 3.
        WriteData("Sage50\Demo\SalesDelivery.xml", "<Records><Record REFERENCE=""EAST01  0002"" ACCOUNT_REF=""EAST01"" ADDRESS_REF=""2"" /></Records>")
        With m_form
            .txtName.Text = "Westfield Stores"
            .txtAccountRef.Text = "WEST01"
            .txtStreet1.Text = "12 High Street"
            .txtTown.Text = "York"
            .txtPostcode.Text = "YO1 7HH"
            .ddAltAddressField.Text = "ShipTo"
            .cboCurrency.SelectedIndex = 1
            .chkTaxCode.Checked = True
            .txtCreditLimit.Text = "2500"
            .txtVATNumber.Text = "GB123456789"
            .chkBankOnlineReceipts.Checked = True
            ' Yes answers the first box and No the second; any further box would be answered OK.
            ' The asserts expect Yes to leave the form open with the name cleared for another
            ' customer, and No to leave it hidden.
            Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.No)
                .btnFinish.PerformClick()
                Assert.Equal("", .txtName.Text)
                .txtName.Text = "Eastgate Hotels"
                .txtAccountRef.Text = "EAST01"
                .btnFinish.PerformClick()
                Assert.Equal(2, boxes.Texts.Count)
                Assert.StartsWith("The new Customer was successfully created in Sage.", boxes.Texts(0))
            End Using
        End With
        Dim created = Records("Sales")
        ' The Demo ledger starts with the single record CUST001, and the new customers follow in
        ' the order they were created.
        Assert.Equal({"CUST001", "WEST01", "EAST01"}, created.Select(Function(r) r.Attribute("ACCOUNT_REF").Value))
        Dim west = created(1)
        Assert.Equal("Westfield Stores", west.Attribute("NAME").Value)
        Assert.Equal("GB", west.Attribute("COUNTRY_CODE").Value)
        Assert.Equal("4000", west.Attribute("DEF_NOM_CODE").Value)
        Assert.Equal("1", west.Attribute("CURRENCY").Value)
        Assert.Equal("0", west.Attribute("OVERRIDE_PRODUCT_NOMINAL").Value)
        Assert.NotEqual("0", west.Attribute("OVERRIDE_PRODUCT_TAX").Value)
        Assert.Equal("2500", west.Attribute("CREDIT_LIMIT").Value)
        Assert.Equal("GB123456789", west.Attribute("VAT_REG_NUMBER").Value)
        ' BACS holds -1, the value Visual Basic gives True as a number, for the ticked
        ' chkBankOnlineReceipts.
        Assert.Equal("-1", west.Attribute("BACS").Value)
        Assert.Equal("Eastgate Hotels", created(2).Attribute("NAME").Value)
        Dim delivery = Records("SalesDelivery")
        ' A reference is the account padded to eight characters followed by a four-digit number.
        ' WEST01 has no address yet, so it gets WEST01, two spaces, then 0001. The record written
        ' before the clicks keeps its place first.
        Assert.Equal({"EAST01  0002", "WEST01  0001", "EAST01  0003"}, delivery.Select(Function(r) r.Attribute("REFERENCE").Value))
        Assert.Equal("WEST01", delivery(1).Attribute("ACCOUNT_REF").Value)
        Assert.Equal("QuoteWerks ShipTo Address", delivery(1).Attribute("DESCRIPTION").Value)
        Assert.Equal("Westfield Stores", delivery(1).Attribute("NAME").Value)
        Assert.Equal("12 High Street", delivery(1).Attribute("ADDRESS_1").Value)
        Assert.Equal("1", delivery(1).Attribute("TAX_CODE").Value)
        Assert.Equal("3", delivery(2).Attribute("ADDRESS_REF").Value)
        Assert.False(m_form.Visible)
    End Sub

    <Fact>
    Public Sub AKnownReferenceOrAnEmptyNameIsRefused()
        m_form.txtName.Text = "Harbour Marine"
        ' The lower-case cust001 is refused against the sample CUST001, so the comparison ignores
        ' case; the message quotes the text as it was typed.
        m_form.txtAccountRef.Text = "cust001"
        m_form.ddAltAddressField.Text = "ShipTo"
        ' No answers are queued, so both refusal boxes are answered OK.
        Using boxes As New MessageBoxes
            m_form.btnFinish.PerformClick()
            m_form.txtName.Text = ""
            m_form.txtAccountRef.Text = "HARB02"
            m_form.btnFinish.PerformClick()
            Assert.Equal("A customer already exists in Sage with the code 'cust001'." & vbNewLine & "This customer will not be created in Sage.", boxes.Texts(0))
            Assert.Equal("A Name must be entered for the Customer.", boxes.Texts(1))
        End Using
        ' Neither click wrote anything: the Sales ledger still holds only the sample record, no
        ' delivery file exists and the form stays open.
        Assert.Single(Records("Sales"))
        Assert.False(IO.File.Exists(DataPath("Sage50\Demo\SalesDelivery.xml")))
        Assert.True(m_form.Visible)
    End Sub

End Class
