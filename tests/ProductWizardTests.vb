Imports System.IO
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit
Imports RalsaLin
Imports Settings = hit.Shared.Config.Settings

''' <summary>003 CITProdWiz: create or update Sage 50 products through the wizard's pages, or from the open QuoteWerks document.</summary>
Public Class ProductWizardTests
    Inherits StandInTest

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own wizard;
    ''' Dispose frees it.
    ''' </summary>
    Private ReadOnly m_form As New frmProductWizard

    Public Sub New()
        ' The sample company is copied first. Its purchase and stock files are then overwritten,
        ' so every test starts from two supplier accounts and the single stock record WID-1.
        UseSampleSageCompany()
        WriteData("Sage50\Demo\Purchase.xml", "<Records><Record ACCOUNT_REF=""SUPP001"" NAME=""Northern Components Ltd""/><Record ACCOUNT_REF=""EAST01"" NAME=""Eastgate Metals Ltd""/></Records>")
        WriteData("Sage50\Demo\Stock.xml", "<Records><Record STOCK_CODE=""WID-1"" DESCRIPTION=""Widget"" LOCATION=""Shelf 1"" SALES_PRICE=""3""/></Records>")
    End Sub

    Public Overrides Sub Dispose()
        ' Start sets this flag to True. It is set back to False before the form is disposed, so
        ' the form closes with the flag as it was before Start ran.
        SetField(m_form, "pblnShowCloseMsg", False)
        m_form.Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>The configuration with these options changed (name, value, name, value ...).</summary>
    Private Function Configure(ParamArray options() As String) As Settings
        ' Each call starts from the main settings file in the build folder, so options from an
        ' earlier call are not carried over. Options come in name and value pairs; an odd count
        ' puts options(i + 1) out of range.
        Dim xml As XElement = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Settings.MainFileName))
        For i As Integer = 0 To options.Length - 1 Step 2
            ' SetElementValue replaces the element's value, or adds the element if the file lacks
            ' it.
            xml.SetElementValue(options(i), options(i + 1))
        Next
        ' The changed file is saved under Root, which is the folder the returned Settings are
        ' built on.
        xml.Save(DataPath(Settings.MainFileName))
        Return New Settings(Root)
    End Function

    ''' <summary>Hands the settings to the wizard, as Initialise does.</summary>
    Private Sub UseSettings(ByVal setup As Settings)
        SetField(m_form, "pobjSetup", setup)
        ' Each list is trimmed and split on the pipe, and entries are matched by position across
        ' fields, values and append flags. For example, "DESCRIPTION|LOCATION" gives two fields.
        ' An empty setting gives a single empty entry.
        SetField(m_form, "pstrUpdateFields", setup.ProductWizardUpdateFields.Trim.Split("|"c))
        SetField(m_form, "pstrUpdateValues", setup.ProductWizardUpdateValues.Trim.Split("|"c))
        SetField(m_form, "pstrUpdateAppend", setup.ProductWizardUpdateAppend.Trim.Split("|"c))
    End Sub

    ''' <summary>Shows the wizard with what Initialise sets up once the licence check has passed.</summary>
    Private Sub Start(ByVal setup As Settings)
        ShowBehindLicenceCheck(m_form)
        Dim sdo As New hitSageProduct(setup.SageLogon, setup.SagePassword, setup.SageVersion, setup.SageIsInstant, setup.SageCompany, setup.SageAccount)
        ' The combo lists below are filled from this connection, so it must succeed before any of
        ' them can be set.
        Assert.True(sdo.Connect())
        SetField(m_form, "pobjSDO", sdo)
        SetField(m_form, "pblnShowCloseMsg", True)
        UseSettings(setup)
        With m_form
            .cboItemType.SelectedItem = setup.ProductDefaultItemType
            .cboCategory.Items.Clear()
            .cboCategory.Items.AddRange(sdo.GetStockCategoryData())
            .cboCategory.SelectedIndex = 0
            .cboDepartment.Items.AddRange(sdo.GetDepartmentData())
            .cboDepartment.SelectedIndex = setup.ProductDefaultDepartment
            .cboPurchaseNominalCode.Items.Clear()
            .cboPurchaseNominalCode.Items.AddRange(sdo.GetNominalAccountData())
            ' Nominal codes are chosen by text, not by index: the defaults are 5000 for purchases
            ' and 4000 for sales.
            .cboPurchaseNominalCode.Text = "5000"
            .cboSalesNominalCode.Items.Clear()
            .cboSalesNominalCode.Items.AddRange(sdo.GetNominalAccountData())
            .cboSalesNominalCode.Text = "4000"
            .cboSupplierAccount.Items.AddRange(sdo.GetSupplierAccountData())
            .cboTaxCode.Items.AddRange(sdo.GetTaxCodeData())
            ' Tax index 1 is the default. The created-product checks later expect TAX_CODE "1"
            ' from it, just as index 5 gives "5".
            .cboTaxCode.SelectedIndex = 1
        End With
    End Sub

    Private Function Product(ByVal code As String) As Dictionary(Of String, String)
        ' Reads the stock file as the wizard left it. It returns the attributes of the record with
        ' this code as a name-to-value dictionary. Single throws when the code is missing or
        ' appears twice, so a duplicate record also fails the test.
        Return XElement.Load(DataPath("Sage50\Demo\Stock.xml")).Elements("Record") _
            .Single(Function(r) r.Attribute("STOCK_CODE").Value = code).Attributes().ToDictionary(Function(a) a.Name.LocalName, Function(a) a.Value)
    End Function

    Private Function ProductCodes() As String()
        ' Codes come in file order, so the tests can check that new products are appended after
        ' WID-1 in the order they were created.
        Return XElement.Load(DataPath("Sage50\Demo\Stock.xml")).Elements("Record").Select(Function(r) r.Attribute("STOCK_CODE").Value).ToArray()
    End Function

    <Fact>
    Public Sub FinishCreatesProductsFromThePages()
        Start(Configure())
        With m_form
            ' The first Next leaves the opening page for the description and code page.
            .btnNext.PerformClick()
            Assert.True(.pan2_DescAndCode.Visible)
            .txtCode.Text = "HUB-8"
            .txtDescription.Text = "8 port network hub"
            .btnNext.PerformClick()
            .cboCategory.SelectedIndex = 2
            .txtLocation.Text = "Bay 4"
            .txtWeight.Text = "0.35"
            .btnNext.PerformClick()
            .cboItemType.SelectedIndex = 1
            .cboSalesNominalCode.Text = "4001"
            .txtSalesPrice.Text = "24.99"
            .txtUnitOfSale.Text = "Each"
            .cboTaxCode.SelectedIndex = 5
            .cboDepartment.SelectedIndex = 2
            .btnNext.PerformClick()
            .cboPurchaseNominalCode.Text = "5001"
            .cboSupplierAccount.Text = "SUPP001"
            .txtPartNumber.Text = "NC-HUB8"
            .txtCostPrice.Text = "12.5"
            .btnNext.PerformClick()
            ' After the last data page the complete page shows, and Next is disabled because there
            ' is nowhere further to go.
            Assert.True(.pan7_Complete.Visible)
            Assert.False(.btnNext.Enabled)
            ' Each Finish shows one box, and its answer is taken from this queue in turn. Yes
            ' returns to the code page with the code cleared but the other fields kept. No closes
            ' the form, which is why the form is not visible at the end.
            Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.No)
                .btnFinish.PerformClick()
                Assert.True(.pan2_DescAndCode.Visible)
                Assert.Equal("", .txtCode.Text)
                .txtCode.Text = "HUB-16"
                .txtDescription.Text = "16 port network hub"
                ' Only code and description are entered again, so HUB-16 reuses the first
                ' product's fields, such as its price of 24.99.
                .btnFinish.PerformClick()
                Assert.Equal(2, boxes.Texts.Count)
                Assert.StartsWith("The new product was successfully created in Sage.", boxes.Texts(1))
            End Using
        End With
        Assert.Equal({"WID-1", "HUB-8", "HUB-16"}, ProductCodes())
        Dim hub As Dictionary(Of String, String) = Product("HUB-8")
        Assert.Equal("8 port network hub", hub("DESCRIPTION"))
        ' List positions map to stored numbers here: category index 2 is stored as "3", while item
        ' type index 1, tax index 5 and department index 2 are stored as 1, 5 and 2.
        Assert.Equal("3", hub("STOCK_CAT"))
        Assert.Equal("1", hub("ITEM_TYPE"))
        Assert.Equal("Bay 4", hub("LOCATION"))
        Assert.Equal("0.35", hub("UNIT_WEIGHT"))
        Assert.Equal("4001", hub("NOMINAL_CODE"))
        Assert.Equal("5001", hub("PURCHASE_NOMINAL_CODE"))
        Assert.Equal("24.99", hub("SALES_PRICE"))
        ' The cost price entered on the supplier page is stored as the last purchase price.
        Assert.Equal("12.5", hub("LAST_PURCHASE_PRICE"))
        Assert.Equal("5", hub("TAX_CODE"))
        Assert.Equal("2", hub("DEPT_NUMBER"))
        Assert.Equal("SUPP001", hub("SUPPLIER_REF"))
        Assert.Equal("NC-HUB8", hub("SUPPLIER_PART_NUMBER"))
        Assert.Equal("16 port network hub", Product("HUB-16")("DESCRIPTION"))
        Assert.Equal("24.99", Product("HUB-16")("SALES_PRICE"))
        Assert.False(m_form.Visible)
    End Sub

    <Fact>
    Public Sub AnExistingCodeIsRefusedOrWithUpdatingOnUpdated()
        Start(Configure())
        m_form.btnNext.PerformClick()
        m_form.txtCode.Text = "WID-1"
        m_form.txtDescription.Text = "Widget, new"
        Using boxes As New MessageBoxes
            m_form.btnFinish.PerformClick()
            ' With updating off, an existing code gives one refusal box and the stock file is not
            ' touched.
            Assert.StartsWith("A product already exists in Sage with the code 'WID-1'.", boxes.Texts.Single())
        End Using
        ' Only the settings fields are swapped; the connection and the entered code and
        ' description stay as they are. DESCRIPTION is marked to append and LOCATION to replace.
        UseSettings(Configure("ProductWizardUpdateEnabled", "True", "ProductWizardUpdateFields", "DESCRIPTION|LOCATION",
                              "ProductWizardUpdateValues", "discontinued|Shelf 9", "ProductWizardUpdateAppend", "True|False"))
        Using boxes As New MessageBoxes(DialogResult.No)
            m_form.btnFinish.PerformClick()
            Assert.StartsWith("The new product was successfully created in Sage.", boxes.Texts.Single())
        End Using
        Assert.Equal({"WID-1"}, ProductCodes())
        Dim widget As Dictionary(Of String, String) = Product("WID-1")
        ' Appending joins the old and new values with " - ": "Widget" and "discontinued" give
        ' "Widget - discontinued". LOCATION is replaced outright, and SALES_PRICE is not in the
        ' field list, so it keeps 3.
        Assert.Equal("Widget - discontinued", widget("DESCRIPTION"))
        Assert.Equal("Shelf 9", widget("LOCATION"))
        Assert.Equal("3", widget("SALES_PRICE"))
    End Sub

    <Fact>
    Public Sub AProductFailingValidationIsRefusedWithItsMessage()
        Start(Configure())
        m_form.btnNext.PerformClick()
        m_form.txtCode.Text = "HUB-8"
        Using boxes As New MessageBoxes
            m_form.btnFinish.PerformClick()
            m_form.txtDescription.Text = "8 port network hub"
            m_form.txtSalesPrice.Text = "24.99 GBP"
            ' Each Finish shows just one message and creates nothing: first the missing
            ' description, then, once a description is entered, the price that is not numeric.
            m_form.btnFinish.PerformClick()
            Assert.Equal({"A Description must be entered for the Product.", "Sale Price must be numeric."}, boxes.Texts)
        End Using
        Assert.Equal({"WID-1"}, ProductCodes())
        Assert.True(m_form.Visible)
    End Sub

    ''' <summary>A line of the QuoteWerks document, with the values QuoteWerks gives every line.</summary>
    Private Shared Function Line(ByVal type As hitLineType, ByVal code As String, ByVal description As String, ByVal vendor As String,
                                 ByVal cost As String, ByVal price As String, ByVal selected As Boolean, Optional ByVal more As String = "") As String
        ' Cost and price fill both the unit and the extended values, since {4} and {5} are each
        ' used twice. The Boolean is formatted as True or False, the line type is written as its
        ' integer, and more is inserted raw as extra attributes.
        Return String.Format("<Line LineType=""{0}"" ManufacturerPartNumber=""{1}"" Description=""{2}"" Vendor=""{3}"" UnitCost=""{4}"" UnitPrice=""{5}"" " &
                             "ExtendedCost=""{4}"" ExtendedPrice=""{5}"" Selected=""{6}"" {7} LineAttributes=""0"" TaxCode=""Y"" QtyTotal=""1"" " &
                             "QtyGroupMultiplier=""1"" UnitList=""0"" UnitOfMeasureFactor=""1"" UnitOfPricingFactor=""1"" UnitWeight=""0"" ShippingAmount=""0""/>",
                             CInt(type), code, description, vendor, cost, price, selected, more)
    End Function

    ''' <summary>
    ''' Opens a document in QuoteWerks: products from a vendor of the vendors database and from one
    ''' only in Sage, a comment and a group header, all selected but the last product; each product
    ''' line names its supplier's part number and its sales nominal code (the overrides).
    ''' </summary>
    Private Sub OpenDocument(ByVal productCode As String)
        Directory.CreateDirectory(QuoteWerksFolder)
        ' The vendors file is copied fresh from the build folder for each call, so a second call
        ' in the same test starts again from the shipped copy.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "standin", "QuoteWerks", "Vendors.mdb"), DataPath("QuoteWerks\Vendors.mdb"), True)
        Using con As New SqliteConnection("Data Source=" & DataPath("QuoteWerks\Vendors.mdb"))
            con.Open()
            ' A single vendor row is left, with a lower-case account number. The created products
            ' are expected to carry SUPPLIER_REF "SUPP001", so that account reaches Sage in upper
            ' case.
            Call New SqliteCommand("DELETE FROM Vendors; INSERT INTO Vendors (Name, AccountNumber) VALUES ('Northern Components', 'supp001')", con).ExecuteNonQuery()
        End Using
        ' The document has six lines. Every product line but the last is selected. The rack line's
        ' vendor is not in the vendors table, and its CustomText01 is empty, which makes it the
        ' blank override case.
        RunQuoteWerks("LicenseKey=""QW-1"" LoggedInUser=""Ann Admin""",
            "<Document DocNo=""Q1042"" DocType=""QUOTE"" DocStatus=""Open"" DocDate=""2026-03-02"" ExchangeRate=""1"" LocalTaxRate=""0.2"" BillToCompany=""Harbour Engineering Ltd"">" &
            Line(hitLineType.ProductService, "CAB-5", "Cat6 cable 5m", "Northern Components", "2.5", "4.99", True, "VendorPartNumber=""NC-C5"" CustomText01=""4001""") &
            Line(hitLineType.Comment, "", "Delivery within 5 days", "", "0", "0", True) &
            Line(hitLineType.GroupHeader, "", "Rack kit", "", "0", "0", True) &
            Line(hitLineType.ProductService, "RACK-12U", "12U wall rack", "Eastgate Metals Ltd", "80", "129", True, "VendorPartNumber=""EM-12"" CustomText01=""""") &
            Line(hitLineType.ProductService, productCode, "650W power supply", "Northern Components", "31", "55.5", True, "VendorPartNumber=""NC-P650"" CustomText01=""4000""") &
            Line(hitLineType.ProductService, "FAN-80", "80mm fan", "Northern Components", "3", "6", False) &
            "</Document>")
    End Sub

    <Fact>
    Public Sub CreateAllCreatesAProductForEachSelectedProductLine()
        ' The '#' in this code is a non-standard character, and it triggers the second warning
        ' box.
        OpenDocument("PSU#650")
        ' The part number and sales nominal code are taken from each line's VendorPartNumber and
        ' CustomText01. Blanks False means an empty value is not written over the field.
        Start(Configure("AdvWizOverProdFields", "txtPartNumber|cboSalesNominalCode", "AdvWizOverProdValues", "&QWDI_VendorPartNumber|&QWDI_CustomText01",
                        "AdvWizOverProdBlanks", "False|False"))
        ' The answers go in turn: confirm, continue past the non-standard codes, continue past the
        ' supplier warning, and finally No to creating more, which closes the form.
        Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.Yes, DialogResult.Yes, DialogResult.No)
            m_form.btnCreateAll.PerformClick()
            Assert.StartsWith("This will create a Product record in Sage for all the selected Product/Service lines", boxes.Texts(0))
            Assert.Equal("Product Codes with non-standard characters exist on the QuoteWerks document:" & vbNewLine & vbTab & "PSU#650" & vbNewLine & vbNewLine & "Do you want to continue?", boxes.Texts(1))
            Assert.StartsWith("The specified Supplier Account Reference '[Blank]' could not be found in the Sage Accounts.", boxes.Texts(2))
            ' There are six lines, but only three selected product lines: the comment and group
            ' header are selected but are not products, and FAN-80 is not selected. So three
            ' products are created.
            Assert.Equal("The new products were successfully created in Sage:" & vbNewLine & vbTab & "6 line items on the document." & vbNewLine &
                         vbTab & "3 line items selected." & vbNewLine & vbTab & "3 Products created." & vbNewLine & vbNewLine &
                         "Would you like to use these details to create more products in Sage?", boxes.Texts(3))
            Assert.Equal(4, boxes.Texts.Count)
        End Using
        Assert.Equal({"WID-1", "CAB-5", "RACK-12U", "PSU#650"}, ProductCodes())
        ' RACK-12U's line names no nominal code and blanks are not written: the one before stays.
        Dim expected = {({"CAB-5", "Cat6 cable 5m", "4.99", "2.5", "SUPP001", "NC-C5", "4001"}),
                        ({"RACK-12U", "12U wall rack", "129", "80", "EAST01", "EM-12", "4001"}),
                        ({"PSU#650", "650W power supply", "55.5", "31", "SUPP001", "NC-P650", "4000"})}
        For Each values As String() In expected
            Dim p As Dictionary(Of String, String) = Product(values(0))
            Assert.Equal(values, {p("STOCK_CODE"), p("DESCRIPTION"), p("SALES_PRICE"), p("LAST_PURCHASE_PRICE"), p("SUPPLIER_REF"), p("SUPPLIER_PART_NUMBER"), p("NOMINAL_CODE")})
            ' Item type and tax code come from the defaults Start sets, because the document gives
            ' none.
            Assert.Equal("0", p("ITEM_TYPE"))
            Assert.Equal("1", p("TAX_CODE"))
        Next
        Assert.False(m_form.Visible)
    End Sub

    <Fact>
    Public Sub CreateAllCreatesNothingWhenTheUserStopsAtAWarningOrASupplierIsNotFound()
        OpenDocument("PSU#650")
        Start(Configure())
        Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.No)
            m_form.btnCreateAll.PerformClick()
            ' Answering No at the second box ends the run with nothing created.
            Assert.Equal(2, boxes.Texts.Count)
        End Using
        ' Without the '#' code there is no non-standard warning. The run then ends at the box
        ' naming the rack line's vendor, which has no supplier account, and still nothing is
        ' created and the form stays open.
        OpenDocument("PSU-650")
        Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.No)
            m_form.btnCreateAll.PerformClick()
            Assert.Equal("A Supplier Account Reference could not be found in Sage for 'Eastgate Metals Ltd'." & vbNewLine & vbNewLine & "Please create an account in Sage and try again.", boxes.Texts(2))
            Assert.Equal(3, boxes.Texts.Count)
        End Using
        Assert.Equal({"WID-1"}, ProductCodes())
        Assert.True(m_form.Visible)
    End Sub

    ''' <summary>Shows the registration information window of the registration and closes it.</summary>
    Private Shared Sub ShowAndCheck(ByVal registration As hitRegistration, ByVal check As Action(Of frmRegistrationInfo))
        registration.Show()
        ' Show returns with the window open, so the window can be found among the open forms.
        ' Single fails unless there is exactly one.
        Dim info As frmRegistrationInfo = Application.OpenForms.OfType(Of frmRegistrationInfo).Single()
        Try
            Assert.Equal(registration.Identifier, info.txtIdentifier.Text)
            Assert.Equal(registration.Seed, info.txtSeed.Text)
            check(info)
        Finally
            ' The window is closed in Finally, so a failed check does not leave it open for the
            ' next test.
            info.btnClose.PerformClick()
        End Try
        Assert.Empty(Application.OpenForms.OfType(Of frmRegistrationInfo))
    End Sub

    <Fact>
    Public Sub ARegistrationShowsTheMachinesIdentifiersWithItsIdentifierAndSeed()
        ' The enclosure's serial and asset tag are too short to identify the machine; the CD drive is no fixed disk.
        WriteData("Wmi\Instances.xml", "<Instances><Win32_SystemEnclosure SerialNumber=""7XK2Q3J"" SMBIOSAssetTag=""ASSET-0042""/>" &
                  "<Win32_BIOS SerialNumber=""CZC2438LQT-B1-7781-0032""/>" &
                  "<Win32_LogicalDisk Name=""C:"" DriveType=""3"" MediaType=""12"" VolumeName=""SYSTEM"" VolumeSerialNumber=""4A1C09F2""/>" &
                  "<Win32_LogicalDisk Name=""D:"" DriveType=""5"" MediaType=""11"" VolumeName=""MANUALS"" VolumeSerialNumber=""1F2E3D4C""/></Instances>")
        Dim bios As New hitRegistration(hitRegistrationType.BIOS)
        ' The BIOS identifier is the BIOS serial cut to 20 characters: "CZC2438LQT-B1-7781-0032"
        ' loses its last three.
        Assert.Equal("CZC2438LQT-B1-7781-0", bios.Identifier)
        Assert.Equal("PPVCEDITBHXVBGHHIBVA", bios.Seed)
        ShowAndCheck(bios, Sub(info)
                               Assert.Equal("BIOS", info.txtType.Text)
                               Assert.Equal({"7XK2Q3J", "ASSET-0042", "CZC2438LQT-B1-7781-0032", ""}, {info.txtSerial.Text, info.txtAssetTag.Text, info.txtSerial2.Text, info.txtHDDSerial.Text})
                           End Sub)
        Dim disk As New hitRegistration(hitRegistrationType.HDD)
        ' Only the C: drive is a fixed disk (DriveType 3). Its volume serial, the user name and
        ' the machine name are joined and cut to 20 characters, so the 8-character serial leaves
        ' 12 characters for the rest.
        Assert.Equal(Left("4A1C09F2" & Environment.UserName & Environment.MachineName, 20), disk.Identifier)
        ShowAndCheck(disk, Sub(info)
                               Assert.Equal("HDD", info.txtType.Text)
                               Assert.Equal({"SYSTEM", "4A1C09F2", ""}, {info.txtHDDName.Text, info.txtHDDSerial.Text, info.txtSerial2.Text})
                           End Sub)
    End Sub

End Class
