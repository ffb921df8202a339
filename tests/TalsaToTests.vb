Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports TalsaTo

''' <summary>
''' TalsaTo.exe: Sage 200 documents from the open QuoteWerks document. The refusing licence server
''' stops Main at its check, so each test runs modMain.Transfer, Main's steps behind the check, as
''' Main calls it; the configuration files are the test's own (cit_main.xml and cit_doc.xml from
''' bin, some options changed) and Sage 200 holds the sample company Demo.
''' </summary>
Public Class TalsaToTests
    Inherits StandInTest

    ''' <summary>
    ''' This is the working directory before the constructor moves it to Root; Dispose puts it back.
    ''' </summary>
    Private ReadOnly m_folder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Both configuration files are loaded from bin and changed only in memory by SetOption and
    ''' SetDocOption. TransferDocument writes them into Root before each run, so the bin copies stay
    ''' as they are.
    ''' </summary>
    Private ReadOnly m_main As XElement = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cit_main.xml"))
    Private ReadOnly m_doc As XElement = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cit_doc.xml"))

    ''' <summary>
    ''' Tests build variants with String.Replace on exact substrings of this text, so those
    ''' substrings must keep this spelling. The _x0026_ name is the XmlConvert-encoded form of a
    ''' field name that is not a valid XML name, the form QuoteWerksValue looks up.
    ''' </summary>
    Private Const Header As String = "DocNo='Q100' DocType='ORDER' DocStatus='Accepted' DocDate='2025-03-14' DocDueDate='2030-06-30' SalesRep='Bob Sales' " &
        "SoldToPONumber='PO-5501' LocalTaxRate='0.2' ExchangeRate='1' ShippingAmount='25' _x0026_AlternateCurrencyIdentifier='(none)' Changed='False' " &
        "SoldToCompany='Harbour Engineering Ltd' SoldToCountry='United Kingdom' ShipToCompany='Harbour Engineering Ltd' ShipToAddress1='Dock 7, Quay Street' " &
        "ShipToCity='Bristol' ShipToPostalCode='BS1 4DJ' ShipToCountry='United Kingdom'"

    Public Sub New()
        ' The Sage 200 Demo company files are copied into the test's data area, so each test
        ' writes to its own copy.
        Dim source As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "standin", "Sage200", "Demo")
        For Each sFile As String In Directory.GetFiles(source)
            WriteData("Sage200\Demo\" & Path.GetFileName(sFile), File.ReadAllText(sFile))
        Next
        ' By default the role may override both selling prices and costs; the pricing test narrows
        ' this.
        SetUser("OverrideSOPPrices|OverrideSOPCosts")
        SetOption("SageCompanyUserSelect", "False")
        SetOption("SageCompany", "Demo")
        ' TransferDocument saves cit_main.xml and cit_doc.xml into Root, and the working directory
        ' points there while the program runs.
        Environment.CurrentDirectory = Root
        ' Under Mono a web service client (the licence check's, in other tests) turns the
        ' configuration system to System.Web's, whose appSettings are empty: TalsaTo gets the
        ' client one back, which reads the tests' App.config as TalsaTo.exe reads its own.
        Dim manager As Type = GetType(Configuration.ConfigurationManager)
        ' ChangeConfigurationSystem and ClientConfigurationSystem are both non-public, so the
        ' method is called by reflection and the instance is created with nonPublic set to True.
        manager.GetMethod("ChangeConfigurationSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(
            Nothing, {Activator.CreateInstance(manager.Assembly.GetType("System.Configuration.ClientConfigurationSystem"), True)})
    End Sub

    Public Overrides Sub Dispose()
        Environment.CurrentDirectory = m_folder
        MyBase.Dispose()
    End Sub

    ''' <summary>The Windows user in Sage 200, with the features of its role, and the companies.</summary>
    Private Sub SetUser(ByVal sFeatures As String, Optional ByVal sCompanies As String = "<Company Name='Demo' Suspended='False'/>")
        WriteData("Sage200\System.xml", "<System>" & sCompanies & "<User Name='" & Environment.UserDomainName & "\" & Environment.UserName &
                  "' Companies='Demo|Second|Archive' Features='" & sFeatures & "'/></System>")
    End Sub

    Private Sub SetOption(ByVal sName As String, ByVal sValue As String)
        ' The element must already exist in cit_main.xml, or Element returns Nothing and the
        ' assignment throws.
        m_main.Element(sName).Value = sValue
    End Sub

    ''' <summary>Sets an option of the cit_doc.xml mapping of ORDER/Accepted (the Sales Order).</summary>
    Private Sub SetDocOption(ByVal sName As String, ByVal sValue As String, Optional ByVal sType As String = "ORDER", Optional ByVal sStatus As String = "Accepted")
        ' Single throws unless exactly one Document element has that type and status.
        m_doc.Elements("Document").Single(Function(d) d.@Type = sType AndAlso d.@Status = sStatus).Element(sName).Value = sValue
    End Sub

    ''' <summary>Opens the QuoteWerks document: the header's attributes (replacing Header's) and the lines'.</summary>
    Private Sub OpenDocument(ByVal sHeader As String, ParamArray lines() As String)
        ' The header text replaces Header entirely, and each line string becomes one Line element,
        ' in the order given.
        RunQuoteWerks("LoggedInUser='Ann Admin'", "<User Name='Ann Admin'/><Document " & sHeader & ">" &
                      String.Concat(lines.Select(Function(l) "<Line " & l & "/>")) & "</Document>")
    End Sub

    Private Shared Function Product(ByVal sCode As String, ByVal sVendor As String, ByVal sQuantity As String, ByVal sPrice As String, ByVal sCost As String, Optional ByVal sMore As String = "") As String
        ' The extended values are products of Val results, so the quantity and amounts use a '.'
        ' decimal point. For LAP-100, 2 × 650 gives ExtendedPrice 1300 and 2 × 450 gives
        ' ExtendedCost 900. sMore is appended as raw attributes.
        Return String.Format("LineType='1' ManufacturerPartNumber='{0}' VendorPartNumber='V-{0}' Description='{0} from QuoteWerks' Vendor='{1}' QtyTotal='{2}' UnitPrice='{3}' UnitCost='{4}' ExtendedPrice='{5}' ExtendedCost='{6}' {7}",
                             sCode, sVendor, sQuantity, sPrice, sCost, Val(sQuantity) * Val(sPrice), Val(sQuantity) * Val(sCost), sMore)
    End Function

    ''' <summary>
    ''' The order document: a group header, two Northern Computers products (the laptop shipped for
    ''' 15), a comment, a product of no quantity and an excluded one (Cable World), a Don't Print
    ''' product (Dock Direct) and a percent charge.
    ''' </summary>
    Private Sub OpenOrder(Optional ByVal sHeader As String = Header)
        ' The first CAB-HDMI has quantity 0 and the second is excluded (LineAttributes 1), so
        ' neither reaches a Sage document. The laptop's ShippingAmount of 15 shows up only on
        ' purchase orders.
        OpenDocument(sHeader,
            "LineType='8' Description='Office fit-out'",
            Product("LAP-100", "Northern Computers Ltd", "2", "650", "450", "ShippingAmount='15'"),
            Product("MON-240", "Northern Computers Ltd", "4", "170", "120"),
            "LineType='2' Description='Delivered within five working days'",
            Product("CAB-HDMI", "Cable World Ltd", "0", "9", "3"),
            Product("CAB-HDMI", "Cable World Ltd", "3", "9", "3", "LineAttributes='1'"),
            Product("DOCK-USB", "Dock Direct Ltd", "1", "140", "95", "LineAttributes='4'"),
            "LineType='128' Description='Installation' ExtendedPrice='120'")
    End Sub

    ''' <summary>
    ''' The order document's lines in Sage (see Lines): the group header and comment as comment
    ''' lines; no line of no quantity and no excluded line; the Don't Print line; the charge as free
    ''' text; the shipping line.
    ''' </summary>
    Private Shared ReadOnly OrderLines() As String = {"Comment Office fit-out", "Standard LAP-100 LAP-100 from QuoteWerks 1300 260", "Standard MON-240 MON-240 from QuoteWerks 680 136",
        "Comment Delivered within five working days", "Standard DOCK-USB DOCK-USB from QuoteWerks 140 28", "FreeText Installation 120 24", "Charge CARR Carriage 25 5"}

    ''' <summary>Runs Main's steps behind the licence check, answering the message boxes in turn; their texts.</summary>
    Private Function Transfer(ByVal ParamArray answers() As DialogResult) As String()
        ' "Q100" is Header's DocNo; TransferDocument is called directly only to pass a different
        ' number.
        Return TransferDocument("Q100", answers)
    End Function

    Private Function TransferDocument(ByVal sDocNo As String, ByVal ParamArray answers() As DialogResult) As String()
        ' The files are written before every run, so options changed after an earlier Transfer in
        ' the same test take effect on the next one.
        m_main.Save(Path.Combine(Root, "cit_main.xml"))
        m_doc.Save(Path.Combine(Root, "cit_doc.xml"))
        ' The progress form is shown before the run, and both the progress form and the answering
        ' boxes are released when the run returns.
        Using boxes As New MessageBoxes(answers), progress As New frmProgress("TalsaTo-Sage200")
            progress.Show()
            modMain.Transfer(sDocNo, True, progress)
            ' The texts of every box shown during the run are returned in order, whatever the
            ' outcome.
            Return boxes.Texts.ToArray()
        End Using
    End Function

    ''' <summary>Sets fields ("": none) of the record of the company's table whose field has the value.</summary>
    Private Sub SetRecord(ByVal sTable As String, ByVal sField As String, ByVal sValue As String, ByVal ParamArray fields() As String)
        ' The file is read, changed and written back at once, so the next Transfer sees the
        ' change.
        Dim sFile As String = DataPath("Sage200\Demo\" & sTable & ".xml")
        Dim table As XElement = XElement.Load(sFile)
        ' Single throws unless exactly one record has that value.
        Dim record As XElement = table.Elements("Record").Single(Function(r) r.Attribute(sField).Value = sValue)
        ' fields holds name and value pairs, so its length must be even. For example, "Balance",
        ' "0", "OnHold", "True" sets two attributes, and a value of "" removes the attribute,
        ' because SetAttributeValue with Nothing deletes it.
        For i As Integer = 0 To fields.Length - 1 Step 2
            record.SetAttributeValue(fields(i), If(fields(i + 1) = "", Nothing, fields(i + 1)))
        Next
        table.Save(sFile)
    End Sub

    ''' <summary>The records of a table of the company.</summary>
    Private Function Records(ByVal sTable As String, Optional ByVal sCompany As String = "Demo") As List(Of XElement)
        Dim sFile As String = DataPath("Sage200\" & sCompany & "\" & sTable & ".xml")
        ' A missing table file gives an empty list rather than an error, so a test can assert that
        ' no document of that kind was created.
        Return If(File.Exists(sFile), XElement.Load(sFile).Elements("Record").ToList(), New List(Of XElement))
    End Function

    ''' <summary>A document's lines, each as its type, code and description, net and tax values.</summary>
    Private Shared Function Lines(ByVal document As XElement) As String()
        ' Empty and absent attributes are dropped before joining; in VB, Nothing compares equal to
        ' "". A comment line therefore reads "Comment Office fit-out".
        Return document.Elements("Line").Select(Function(l) String.Join(" ", {l.@LineType, l.@Code, l.@Description, l.@NetValue, l.@TaxValue}.Where(Function(s) s <> ""))).ToArray()
    End Function

    Private Function Holding(ByVal sCode As String) As String
        Return Records("WarehouseItems").Single(Function(h) h.@Code = sCode).@QuantityAllocated
    End Function

    Private Function QuoteWerksValue(ByVal sField As String) As String
        ' The name is encoded as in the file, and a field QuoteWerks never set gives Nothing,
        ' which is how tests see that Locked was not set.
        Return XElement.Load(DataPath("QuoteWerks\QuoteWerks.xml")).Element("Document").Attribute(Xml.XmlConvert.EncodeLocalName(sField))?.Value
    End Function

    <Fact>
    Public Sub ASalesOrderIsCreatedAndTheDocumentCompleted()
        OpenOrder()
        ' The run produces exactly one box, the success message.
        Assert.StartsWith("TalsaTo completed successfully!", Transfer().Single())

        Dim order As XElement = Records("SalesOrders").Single()
        ' This is the first number in the empty SalesOrders table.
        Assert.Equal("0000000001", order.@DocumentNo)
        Assert.Equal("2025-03-14", order.@DocumentDate)
        Assert.Equal("HARB001", order.@CustomerReference)
        Assert.Equal("PO-5501", order.@CustomerDocumentNo)
        Assert.Equal("GBP", order.@CurrencyCode)
        Assert.Equal("2030-06-30", order.@RequestedDeliveryDate)
        Assert.Equal("Dock 7, Quay Street", order.@DeliveryAddress1)
        Assert.Equal("GB", order.@DeliveryCountryCode)
        Assert.Equal("Q100", order.@Analysis1)
        Assert.Equal(OrderLines, Lines(order))
        ' Index 1 is the laptop, because the group header comes first as a comment line.
        Dim laptop As XElement = order.Elements("Line")(1)
        Assert.Equal({"2", "650", "450", "T1", "Main", "2", "2030-06-30"}, {laptop.@Quantity, laptop.@UnitPrice, laptop.@UnitCost, laptop.@TaxCode, laptop.@Warehouse, laptop.@AllocatedQuantity, laptop.@RequestedDate})
        Assert.Equal("6", Holding("MON-240"))

        ' After the transfer, the QuoteWerks document is moved to Ordered, locked, and given the
        ' order number and today's date.
        Assert.Equal("Ordered", QuoteWerksValue("DocStatus"))
        Assert.Equal("True", QuoteWerksValue("Locked"))
        Assert.Equal("0000000001", QuoteWerksValue("CustomText03"))
        Assert.Equal(Today.ToShortDateString, QuoteWerksValue("CustomDate01"))
    End Sub

    <Fact>
    Public Sub AnOrdersLinesAreReplacedOrAMissingOrderRefused()
        ' The existing order 0000000007 has three LAP-100 allocated, matched by the warehouse
        ' holding of 3 set next.
        WriteData("Sage200\Demo\SalesOrders.xml", "<Records><Record DocumentNo='0000000007' CustomerReference='HARB001' CustomerDocumentNo='PO-OLD' CurrencyCode='GBP' ExchangeRate='1'>" &
                  "<Line LineType='Standard' Code='LAP-100' Quantity='3' Warehouse='Main' AllocatedQuantity='3'/></Record></Records>")
        SetRecord("WarehouseItems", "Code", "LAP-100", "QuantityAllocated", "3")
        ' CustomText03 holds 7, and the order is looked up as 0000000007, as the messages below
        ' show.
        Dim sHeader As String = Header.Replace("DocStatus='Accepted'", "DocStatus='Changed' CustomText03='7'")
        OpenDocument(sHeader, Product("LAP-100", "Northern Computers Ltd", "2", "650", "450"), "LineType='2' Description='Two only'")
        ' The single Yes agrees to delete the old lines.
        Dim texts() As String = Transfer(DialogResult.Yes)
        Assert.StartsWith("You are about to delete the Line Items from Sage Sales Order '0000000007'", texts(0))
        Assert.StartsWith("TalsaTo completed successfully!", texts(1))
        Dim order As XElement = Records("SalesOrders").Single()
        ' Only the lines are replaced; the header keeps its old customer PO number.
        Assert.Equal("PO-OLD", order.@CustomerDocumentNo)
        Assert.Equal({"Standard LAP-100 LAP-100 from QuoteWerks 1300 260", "Comment Two only", "Charge CARR Carriage 25 5"}, Lines(order))
        ' The old allocation of 3 is released and 2 taken: 3 − 3 + 2 = 2.
        Assert.Equal("2", Holding("LAP-100"))
        Assert.Equal("0000000007", QuoteWerksValue("CustomText03"))

        ' Declined: the order and the QuoteWerks document stay as they are.
        OpenDocument(sHeader, Product("LAP-100", "Northern Computers Ltd", "5", "650", "450"))
        ' After No, the run shows only that one box.
        Assert.Single(Transfer(DialogResult.No))
        ' The old line's net value of 1300 remains, so the quantity 5 was never written.
        Assert.Equal("1300", Records("SalesOrders").Single().Element("Line").@NetValue)
        Assert.Equal("Changed", QuoteWerksValue("DocStatus"))

        ' Order 9 does not exist, so the run stops before changing the QuoteWerks status.
        OpenDocument(sHeader.Replace("CustomText03='7'", "CustomText03='9'"), Product("LAP-100", "Northern Computers Ltd", "5", "650", "450"))
        Assert.EndsWith("The Sage Sales Order Number on the QuoteWerks Document '0000000009' does not exist in Sage.", Transfer().Single())
        Assert.Equal("Changed", QuoteWerksValue("DocStatus"))
    End Sub

    <Fact>
    Public Sub PurchaseOrdersAreCreatedForTheSelectedVendors()
        OpenOrder(Header.Replace("DocStatus='Accepted'", "DocStatus='Purchase'"))
        ' The vendor list is offered in line order, and indexes 0 and 2 tick the first and third
        ' vendors, leaving Cable World unticked.
        Using selectors As New Selectors({0, 2})
            Assert.StartsWith("TalsaTo completed successfully!", Transfer().Single())
            Assert.Equal({"Northern Computers Ltd", "Cable World Ltd", "Dock Direct Ltd"}, selectors.Entries.Single())
        End Using
        Dim orders As List(Of XElement) = Records("PurchaseOrders")
        Assert.Equal({"NORT001", "DOCK001"}, orders.Select(Function(o) o.@SupplierReference))
        ' Each order carries the shipping of its own lines.
        Assert.Equal({"Standard LAP-100 LAP-100 from QuoteWerks 900 180", "Standard MON-240 MON-240 from QuoteWerks 480 96", "FreeText Carriage 15 3"}, Lines(orders(0)))
        Assert.Equal({"Standard DOCK-USB DOCK-USB from QuoteWerks 95 19"}, Lines(orders(1)))
        ' The supplier code comes from VendorPartNumber, and the carriage line, the last one,
        ' takes nominal 5100.
        Assert.Equal({"V-LAP-100", "Main", "5100"}, {orders(0).Element("Line").@SupplierCode, orders(0).Element("Line").@Warehouse, orders(0).Elements("Line").Last().@NominalCode})
        Assert.Equal("Harbour Engineering Ltd", orders(0).@DeliveryName)
        Assert.Empty(Records("SalesOrders"))
        ' The purchase order numbers are joined with ", " into CustomText04, and no sales order
        ' number is written.
        Assert.Equal("0000000001, 0000000002", QuoteWerksValue("CustomText04"))
        Assert.Null(QuoteWerksValue("CustomText03"))

        ' A vendor whose lines are all left out (no quantity, excluded) gets no order.
        OpenOrder(Header.Replace("DocStatus='Accepted'", "DocStatus='Purchase'"))
        ' Index 1 ticks only Cable World, whose two lines are both left out.
        Using selectors As New Selectors({1})
            ' Only the first text is checked; the count below shows that no third order was added.
            Assert.EndsWith("No Line Items found on the document for the Supplier 'Cable World Ltd'.", Transfer()(0))
        End Using
        Assert.Equal(2, Records("PurchaseOrders").Count)
    End Sub

    <Fact>
    Public Sub ASuppliersAccountComesFromTheQuoteWerksVendorsDatabaseOrItsName()
        SetOption("SageSuppAccountInQW", "True")
        SetOption("VendorSelect", "False")
        Directory.CreateDirectory(QuoteWerksFolder)
        ' The vendors file is opened with the SQLite provider, so rows can be inserted as plain
        ' SQL.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "standin", "QuoteWerks", "Vendors.mdb"), DataPath("QuoteWerks\Vendors.mdb"))
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DataPath("QuoteWerks\Vendors.mdb"))
            con.Open()
            Call New Mono.Data.Sqlite.SqliteCommand("INSERT INTO Vendors (Name, AccountNumber) VALUES ('Dock Direct Ltd', 'DOCK999'), ('Cables', 'CABL001')", con).ExecuteNonQuery()
        End Using
        ' The first vendor's account is not in Sage: found by its name instead.
        OpenDocument(Header.Replace("DocStatus='Accepted'", "DocStatus='Purchase'"), Product("DOCK-USB", "Dock Direct Ltd", "1", "140", "95"), Product("CAB-HDMI", "Cables", "5", "9", "3"))
        ' The single Yes accepts the search by name after DOCK999 is not found.
        Dim texts() As String = Transfer(DialogResult.Yes)
        Assert.StartsWith("The specified Supplier Account Reference 'DOCK999' could not be found in the Sage 200 Accounts.", texts(0))
        Assert.StartsWith("TalsaTo completed successfully!", texts(1))
        Dim orders As List(Of XElement) = Records("PurchaseOrders")
        Assert.Equal({"DOCK001", "CABL001"}, orders.Select(Function(o) o.@SupplierReference))
        ' 5 × 3 = 15 cost with 3 tax at 20%.
        Assert.Equal("Standard CAB-HDMI CAB-HDMI from QuoteWerks 15 3", Lines(orders(1)).Single())
    End Sub

    <Theory>
    <InlineData("QUOTE", "Pro Forma", "SalesProformas", "2")>
    <InlineData("INVOICE", "Ready", "SalesInvoices", "0")>
    <InlineData("INVOICE", "Credit", "SalesCreditNotes", "0")>
    Public Sub AProFormaInvoiceAnInvoiceOrACreditNoteIsCreated(ByVal sType As String, ByVal sStatus As String, ByVal sTable As String, ByVal sAllocated As String)
        ' Only the type and status change; the lines are those of OpenOrder.
        OpenOrder(Header.Replace("DocType='ORDER' DocStatus='Accepted'", "DocType='" & sType & "' DocStatus='" & sStatus & "'"))
        Assert.StartsWith("TalsaTo completed successfully!", Transfer().Single())
        Dim document As XElement = Records(sTable).Single()
        Assert.Equal("HARB001", document.@CustomerReference)
        ' The pro forma takes the lines as an order does; an invoice and a credit note the lines
        ' of the QuoteWerks totals, its shipping as a free text line.
        Assert.Equal(If(sAllocated = "0", OrderLines.Where(Function(l) Not l.StartsWith("Comment") AndAlso Not l.StartsWith("Charge")).Append("FreeText Carriage 25 5"), OrderLines), Lines(document))
        ' The pro forma allocates the laptop's 2, while an invoice and a credit note allocate
        ' nothing.
        Assert.Equal(sAllocated, Holding("LAP-100"))
        Assert.Equal("0000000001", QuoteWerksValue("CustomText03"))
        Assert.Equal("True", QuoteWerksValue("Locked"))
    End Sub

    <Theory>
    <InlineData("ORDER", "Ordered", "SalesOrders")>
    <InlineData("ORDER", "Pro Forma", "SalesProformas")>
    <InlineData("INVOICE", "Purchase", "SalesInvoices")>
    Public Sub PurchaseOrdersAndThenTheSalesDocumentAreCreated(ByVal sType As String, ByVal sStatus As String, ByVal sTable As String)
        ' With vendor selection off, no selector is shown and every vendor with lines gets an
        ' order.
        SetOption("VendorSelect", "False")
        ' Purchase numbers go to CustomText03, the field that also takes the sales number.
        SetOption("SagePurchaseDocNumberDest", "CustomText03")
        OpenDocument(Header.Replace("DocType='ORDER' DocStatus='Accepted'", "DocType='" & sType & "' DocStatus='" & sStatus & "'"),
                     Product("LAP-100", "Northern Computers Ltd", "2", "650", "450"), Product("CAB-HDMI", "Cable World Ltd", "5", "9", "3"))
        Assert.StartsWith("TalsaTo completed successfully!", Transfer().Single())
        Assert.Equal({"NORT001", "CABL001"}, Records("PurchaseOrders").Select(Function(o) o.@SupplierReference))
        ' Only the second vendor's line appears on its order, and the sales document's first line
        ' is still the laptop at its price.
        Assert.Equal({"Standard CAB-HDMI CAB-HDMI from QuoteWerks 15 3"}, Lines(Records("PurchaseOrders")(1)))
        Assert.Equal("Standard LAP-100 LAP-100 from QuoteWerks 1300 260", Lines(Records(sTable).Single())(0))
        ' The sales and purchase numbers share the field.
        Assert.Equal("0000000001, 0000000001, 0000000002", QuoteWerksValue("CustomText03"))
    End Sub

    <Fact>
    Public Sub TheUserPicksOneOfTheCompaniesNotSuspended()
        SetOption("SageCompanyUserSelect", "True")
        ' Archive is suspended, so only Demo and Second are offered.
        SetUser("OverrideSOPPrices|OverrideSOPCosts", "<Company Name='Demo' Suspended='False'/><Company Name='Second' Suspended='False'/><Company Name='Archive' Suspended='True'/>")
        For Each sFile As String In Directory.GetFiles(DataPath("Sage200\Demo"))
            WriteData("Sage200\Second\" & Path.GetFileName(sFile), File.ReadAllText(sFile))
        Next
        OpenOrder()
        ' The first answer ticks two entries and is refused; the second ticks Second.
        Using selectors As New Selectors({0, 1}, {1})
            Dim texts() As String = Transfer()
            Assert.Equal("Only one entry may be selected, please select one.", texts(0))
            Assert.StartsWith("TalsaTo completed successfully!", texts(1))
            Assert.Equal({"Demo", "Second"}, selectors.Entries(0))
        End Using
        Assert.Single(Records("SalesOrders", "Second"))
        ' Demo's table stays empty, so the order went only to the chosen company.
        Assert.Empty(Records("SalesOrders"))

        OpenOrder()
        ' An empty answer clicks Cancel, and no order is added anywhere.
        Using selectors As New Selectors(New Integer() {})
            Assert.StartsWith("No company file selected, please check and try again.", Transfer()(0))
        End Using
        Assert.Single(Records("SalesOrders", "Second"))
        Assert.Empty(Records("SalesOrders"))
    End Sub

    <Fact>
    Public Sub TheCustomerIsFoundByReferenceByNameOrByItsFirstCharacters()
        SetOption("SageCustAccountInQW", "True")
        SetOption("PromptDuplicateCustomerPOSales", "False")
        ' The reference is given in lower case and the name does not match, yet HARB001 is found.
        OpenOrder(Header.Replace("SoldToCompany='Harbour Engineering Ltd'", "SoldToCompany='H. Engineering' CustomText01='harb001'"))
        Assert.StartsWith("TalsaTo completed successfully!", Transfer().Single())
        Assert.Equal("HARB001", Records("SalesOrders")(0).@CustomerReference)

        ' A reference not found: by name, then by the first five characters, the matches offered in turn.
        Dim customers As XElement = XElement.Load(DataPath("Sage200\Demo\Customers.xml"))
        ' A second customer whose name shares its first five characters ("Harbo") with HARB001.
        customers.Add(<Record Reference="HARB002" Name="Harbour Marine Ltd" CurrencyCode="GBP" CreditLimit="0"/>)
        customers.Save(DataPath("Sage200\Demo\Customers.xml"))
        OpenOrder(Header.Replace("SoldToCompany='Harbour Engineering Ltd'", "SoldToCompany='Harbour Mar.' CustomText01='NOPE'"))
        ' Yes agrees to the search. Neither customer's full name is 'Harbour Mar.', but both match
        ' on "Harbo": HARB001 is offered first and declined, and HARB002 is accepted.
        Dim texts() As String = Transfer(DialogResult.Yes, DialogResult.No, DialogResult.Yes)
        Assert.StartsWith("The specified Customer Account Reference 'NOPE' could not be found in the Sage 200 Accounts.", texts(0))
        Assert.Contains("HARB001 - Harbour Engineering Ltd", texts(1))
        Assert.Contains("HARB002 - Harbour Marine Ltd", texts(2))
        Assert.Equal("HARB002", Records("SalesOrders")(1).@CustomerReference)
    End Sub

    <Fact>
    Public Sub TheCreditLimitOnHoldCurrencyAndCustomerPOChecksStopTheTransfer()
        ' A balance of 4000 puts the customer over its credit limit.
        SetRecord("Customers", "Reference", "HARB001", "Balance", "4000")
        OpenOrder()
        ' No declines to go over the limit.
        Dim texts() As String = Transfer(DialogResult.No)
        Assert.StartsWith("Transferring the Document would cause the Customer 'Harbour Engineering Ltd' Account Balance to exceed their Credit Limit.", texts(0))
        Assert.Equal("The QuoteWerks Document will not be transferred because Account checks failed.", texts(1))
        ' Declined over its credit limit, an account on hold is not let through by accepting that.
        SetRecord("Customers", "Reference", "HARB001", "OnHold", "True")
        ' No declines the credit limit again; the Yes for the on-hold box does not rescue the
        ' check.
        texts = Transfer(DialogResult.No, DialogResult.Yes)
        Assert.Equal("The QuoteWerks Document will not be transferred because Account checks failed.", texts(1))

        ' Accepted on hold, but Sage 200 takes no order for an account on hold ...
        SetRecord("Customers", "Reference", "HARB001", "Balance", "0", "OnHold", "True")
        ' The on-hold box is accepted, but the second text shows Sage refusing the order.
        texts = Transfer(DialogResult.Yes)
        Assert.StartsWith("The Customer 'Harbour Engineering Ltd' Account Status is 'On Hold'.", texts(0))
        Assert.EndsWith("The customer account 'HARB001' is on hold.", texts(1))
        Assert.Empty(Records("SalesOrders"))

        ' ... unless that is ignored; the order itself can be put on hold.
        SetOption("IgnoreCustomerOnHoldError", "True")
        SetOption("SalesDocumentOnHold", "True")
        ' The returned texts are not checked; only the order's OnHold flag matters here.
        Transfer(DialogResult.Yes)
        Assert.Equal("True", Records("SalesOrders").Single().@OnHold)

        SetRecord("Customers", "Reference", "HARB001", "OnHold", "False")
        OpenOrder()
        ' The order just created already carries PO-5501, so this is the duplicate, and No stops
        ' the run.
        texts = Transfer(DialogResult.No)
        Assert.StartsWith("There is already a Sales Order with the Customer Purchase Order Reference 'PO-5501' in Sage 200.", texts(0))
        Assert.Equal("The QuoteWerks Document will not be transferred because Customer Purchase Order Number checks failed.", texts(1))

        ' A customer in another currency than the document's.
        SetOption("SageSOQWExchangeRate", "True")
        ' PO-5502 avoids the duplicate check, and EUR differs from the customer's currency.
        OpenOrder(Header.Replace("PO-5501", "PO-5502").Replace("_x0026_AlternateCurrencyIdentifier='(none)'", "_x0026_AlternateCurrencyIdentifier='EUR'"))
        Assert.StartsWith("Sage Customer Currency does not match QuoteWerks Alternate Currency.", Transfer().Single())
        Assert.Single(Records("SalesOrders"))
    End Sub

    <Fact>
    Public Sub TheTransferStopsOnTheWay()
        OpenOrder()
        Using boxes As New MessageBoxes
            ' Main is given no arguments and then "UNSAVED". Both stop with a box before any
            ' transfer.
            modMain.Main({})
            modMain.Main({"UNSAVED"})
            Assert.Equal(2, boxes.Texts.Count)
            Assert.StartsWith("A QuoteWerks Document reference number could not be found.", boxes.Texts(0))
            Assert.StartsWith("The QuoteWerks Document must be saved before it can be created in Sage 200.", boxes.Texts(1))
        End Using
        ' The open document is Q100, so asking for Q099 is refused.
        Assert.StartsWith("The active Document has changed since you clicked the 'Create Document in Sage' menu option.", TransferDocument("Q099").Single())

        OpenOrder(Header.Replace("DocStatus='Accepted'", "DocStatus='Lost'"))
        ' The type and status pair has no mapping in cit_doc.xml.
        Assert.StartsWith("The Document is of type 'ORDER' with a status 'Lost'.", Transfer().Single())
        OpenOrder(Header.Replace("LocalTaxRate='0.2'", "LocalTaxRate='0.175'"))
        ' 17.5 is not in the allowed list 20|5|0; No declines to continue.
        Assert.StartsWith("The Tax Rate on the QuoteWerks Document (17.5) does not match the list of allowed Tax Rates (20|5|0).", Transfer(DialogResult.No).Single())
        OpenOrder(Header.Replace("Changed='False'", "Changed='True'"))
        Assert.StartsWith("The current active Document has been changed since it was last saved.", Transfer(DialogResult.No).Single())
        OpenOrder(Header.Replace("ExchangeRate='1'", "ExchangeRate=''"))
        ' An empty exchange rate cannot be loaded, so the document is not read.
        Assert.StartsWith("Fatal Error loading the Document to memory.", Transfer().Single())
        ' Nothing was created or locked by any of the stopped runs above.
        Assert.Empty(Records("SalesOrders"))
        Assert.Null(QuoteWerksValue("Locked"))
    End Sub

    <Fact>
    Public Sub PricesCostsDescriptionsAndTaxFollowTheOptionsAndTheUsersRole()
        ' The role may not change selling prices: Sage's stands. The customer's tax, Sage's description.
        SetUser("OverrideSOPCosts")
        SetOption("SageSOTaxFromSageCustomer", "True")
        SetOption("ProductOverrideDescriptionSales", "False")
        SetOption("PromptDuplicateCustomerPOSales", "False")
        SetRecord("Customers", "Reference", "HARB001", "TaxCode", "T5")
        OpenDocument(Header, Product("LAP-100", "Northern Computers Ltd", "2", "650", "450"))
        Dim texts() As String = Transfer(DialogResult.Yes)
        ' Without OverrideSOPPrices, Sage's selling price of 699 replaces 650: 2 × 699 = 1398 net,
        ' and 5% of that at T5 gives 69.9 tax. The cost of 450 still passes through because
        ' OverrideSOPCosts is held.
        Assert.StartsWith("The Role and Features assigned to the Sage 200 User set up in TalsaTo Configuration does not have permission to change Stock Item Selling Prices", texts(0))
        Dim line As XElement = Records("SalesOrders")(0).Element("Line")
        Assert.Equal({"Laptop 14 inch", "699", "1398", "450", "T5", "69.9"}, {line.@Description, line.@UnitPrice, line.@NetValue, line.@UnitCost, line.@TaxCode, line.@TaxValue})

        ' The item's own tax code; the signs changed.
        SetUser("OverrideSOPPrices|OverrideSOPCosts")
        SetOption("SageSOTaxFromSageCustomer", "False")
        SetOption("VatRefInQW", "False")
        ' ChangeSign turns the document's −650 and −450 into 650 and 450, and the header's
        ' carriage of 25 into −25.
        SetDocOption("ChangeSign", "True")
        SetRecord("StockItems", "Code", "LAP-100", "TaxCode", "T0")
        OpenDocument(Header, Product("LAP-100", "Northern Computers Ltd", "2", "-650", "-450"))
        Assert.StartsWith("TalsaTo completed successfully!", Transfer().Single())
        line = Records("SalesOrders")(1).Element("Line")
        ' This is the second order (index 1); T0 gives zero tax.
        Assert.Equal({"650", "1300", "450", "T0", "0"}, {line.@UnitPrice, line.@NetValue, line.@UnitCost, line.@TaxCode, line.@TaxValue})
        Assert.Equal("-25", Records("SalesOrders")(1).Elements("Line").Last().@NetValue)
    End Sub

    <Fact>
    Public Sub StockIsAllocatedFromFreeStockOrTheShortageRefused()
        SetOption("OverrideNoFreeStock", "False")
        SetOption("PromptDuplicateCustomerPOSales", "False")
        Dim lines() As String = {Product("MON-240", "Northern Computers Ltd", "8", "170", "120"), Product("CAB-HDMI", "Cable World Ltd", "1", "9", "3")}
        OpenDocument(Header, lines)
        ' MON-240 has 2 allocated and, as the next run shows, 6 free, so 8 is refused and nothing
        ' changes.
        Assert.EndsWith("There is not enough free stock of the item 'MON-240' in the warehouse 'Main'.", Transfer().Single())
        Assert.Empty(Records("SalesOrders"))
        Assert.Equal("2", Holding("MON-240"))

        ' What is free is allocated.
        SetOption("OverrideNoFreeStock", "True")
        ' The same open document is reused, since the refused run did not change it.
        Transfer()
        ' Only the 6 free units are allocated, taking the holding from 2 to 8.
        Assert.Equal("6", Records("SalesOrders")(0).Element("Line").@AllocatedQuantity)
        Assert.Equal("8", Holding("MON-240"))

        ' An item in no warehouse is refused unless that is suppressed; no allocation on request.
        SetRecord("WarehouseItems", "Code", "CAB-HDMI", "Code", "CAB-OLD")
        SetOption("DoNotAllocateStock", "True")
        OpenDocument(Header, lines)
        Assert.EndsWith("The item 'CAB-HDMI' is not available in the warehouse ''.", Transfer().Single())
        SetOption("SuppressItemNotAvailable", "True")
        Transfer()
        Dim order As XElement = Records("SalesOrders")(1)
        ' The MON-240 line keeps warehouse Main, while CAB-HDMI gets none and nothing is
        ' allocated.
        Assert.Equal({"Main", Nothing}, order.Elements("Line").Take(2).Select(Function(l) l.@Warehouse))
        Assert.Null(order.Element("Line").@AllocatedQuantity)
        Assert.Equal("8", Holding("MON-240"))
    End Sub

    <Fact>
    Public Sub AForeignCustomersOrderTakesTheExchangeRateAndPricesInItsCurrency()
        Dim sHeader As String = Header.Replace("SoldToCompany='Harbour Engineering Ltd' SoldToCountry='United Kingdom'", "SoldToCompany='Atelier Lyonnais SARL' SoldToCountry='France'") _
            .Replace("ExchangeRate='1'", "ExchangeRate='1.2'").Replace("_x0026_AlternateCurrencyIdentifier='(none)'", "_x0026_AlternateCurrencyIdentifier='EUR'")
        SetOption("PromptDuplicateCustomerPOSales", "False")
        Dim sLine As String = Product("LAP-100", "Northern Computers Ltd", "2", "650", "450", "AlternateUnitPrice='760' AlternateExtendedPrice='1520' AlternateUnitCost='528'")
        OpenDocument(sHeader, sLine)
        ' The document's 1.2 differs from Sage's 1.17 for EUR, so the run stops.
        Assert.EndsWith("The exchange rate on the QuoteWerks Document (1.2) is not the Sage 200 rate for EUR (1.17).", Transfer().Single())

        ' The document's rate taken, its euro prices and costs as they are, Sage's sterling ones
        ' converted; without them the document's sterling ones converted.
        SetOption("SageSOQWExchangeRate", "True")
        ' This first order takes the document's euro values as they are: 760, 1520 and 528.
        Transfer()
        SetOption("SuppressValidationCheckOverridePrice", "False")
        SetOption("SuppressValidationCheckOverrideCost", "False")
        OpenDocument(sHeader, sLine)
        ' This second order converts Sage's sterling values at the document's rate: 699 × 1.2 =
        ' 838.8, 2 × 838.8 = 1677.6, and cost 450 × 1.2 = 540.
        Transfer()
        SetOption("SuppressValidationCheckOverridePrice", "True")
        SetOption("SuppressValidationCheckOverrideCost", "True")
        SetOption("UseAlternatePriceFields", "False")
        OpenDocument(sHeader, sLine)
        ' This third order ignores the alternate fields and converts the document's sterling
        ' values: 650 × 1.2 = 780 and 2 × 780 = 1560.
        Transfer()
        Dim orders As List(Of XElement) = Records("SalesOrders")
        Assert.Equal({"LYON001", "EUR", "1.2"}, {orders(0).@CustomerReference, orders(0).@CurrencyCode, orders(0).@ExchangeRate})
        Assert.Equal({"760 1520 528", "838.8 1677.6 540", "780 1560 540"}, orders.Select(Function(o) o.Element("Line").@UnitPrice & " " & o.Element("Line").@NetValue & " " & o.Element("Line").@UnitCost))

        ' An invoice keeps the euro prices too.
        SetOption("UseAlternatePriceFields", "True")
        ' The rate is set to Sage's 1.17 so the invoice passes the rate check.
        OpenDocument(sHeader.Replace("DocType='ORDER' DocStatus='Accepted'", "DocType='INVOICE' DocStatus='Ready'").Replace("ExchangeRate='1.2'", "ExchangeRate='1.17'"), sLine)
        Transfer()
        Assert.Equal("760 1520", Records("SalesInvoices").Single().Element("Line").@UnitPrice & " " & Records("SalesInvoices").Single().Element("Line").@NetValue)
    End Sub

    <Fact>
    Public Sub AForeignDocumentsPurchaseOrdersAreInTheirSuppliersCurrencies()
        ' The document's euro costs stay on a euro supplier's order, and are sterling again on a
        ' sterling supplier's; Sage's sterling costs are converted.
        SetOption("VendorSelect", "False")
        ' Only Dock Direct's supplier is made a euro account.
        SetRecord("Suppliers", "Reference", "DOCK001", "CurrencyCode", "EUR")
        Dim sHeader As String = Header.Replace("DocStatus='Accepted'", "DocStatus='Purchase'").Replace("ExchangeRate='1'", "ExchangeRate='1.2'") _
            .Replace("_x0026_AlternateCurrencyIdentifier='(none)'", "_x0026_AlternateCurrencyIdentifier='EUR'")
        Dim lines() As String = {Product("LAP-100", "Northern Computers Ltd", "2", "650", "450", "AlternateUnitCost='540' AlternateExtendedCost='1080'"),
                                 Product("DOCK-USB", "Dock Direct Ltd", "1", "140", "95", "AlternateUnitCost='114' AlternateExtendedCost='114'")}
        OpenDocument(sHeader, lines)
        Transfer()
        SetOption("SuppressValidationCheckOverrideCost", "False")
        OpenDocument(sHeader, lines)
        Transfer()
        ' The sterling supplier gets 540 / 1.2 = 450 in both runs. The euro supplier first gets
        ' the document's 114, then Sage's cost converted at the Sage rate: 95 × 1.17 = 111.15.
        Assert.Equal({"GBP 450 900", "EUR 114 114", "GBP 450 900", "EUR 111.15 111.15"}, Records("PurchaseOrders").Select(Function(o) o.@CurrencyCode & " " & o.Element("Line").@UnitCost & " " & o.Element("Line").@NetValue))
    End Sub

    <Fact>
    Public Sub DeliveryDatesAndAddressesFollowTheOptions()
        OpenDocument(Header.Replace("2030-06-30", "2020-01-31"), Product("LAP-100", "Northern Computers Ltd", "2", "650", "450"))
        ' The expected date is written as a VB date literal and formatted in the current culture,
        ' as the message formats it.
        Assert.EndsWith("The delivery date " & #1/31/2020#.ToShortDateString & " is in the past.", Transfer().Single())

        ' Allowed past; the Sage customer's address chosen; no country code.
        SetOption("SuppressDeliveryDatePast", "True")
        SetOption("SOAddressSelection", "True")
        SetOption("TransferCustomerCountryCode", "False")
        ' Yes accepts the Sage customer's address for delivery.
        Dim texts() As String = Transfer(DialogResult.Yes)
        Assert.StartsWith("Would you like to use the Sage Customer Address for the Delivery Address", texts(0))
        Dim order As XElement = Records("SalesOrders").Single()
        ' The header and line dates both stay 2020-01-31, and no country code is written.
        Assert.Equal({"2020-01-31", "2020-01-31", "4 Quay Street", Nothing}, {order.@RequestedDeliveryDate, order.Element("Line").@RequestedDate, order.@DeliveryAddress1, order.@DeliveryCountryCode})
    End Sub

    <Fact>
    Public Sub APurchaseOrderOverTheSuppliersLimitIsRefusedUnlessIgnored()
        SetOption("VendorSelect", "False")
        SetOption("PromptCreditLimitSales", "False")
        ' The memo lines are separated by encoded line feeds, with empty lines between the address
        ' parts.
        Dim sHeader As String = Header.Replace("DocStatus='Accepted'", "DocStatus='Purchase' CustomMemo01='Site office&#10;1 Dock Road&#10;&#10;&#10;Bristol&#10;&#10;BS2 0XX'")
        ' 20 × 450 = 9000 cost, which goes over the supplier's limit.
        Dim sLine As String = Product("LAP-100", "Northern Computers Ltd", "20", "650", "450", "ShippingAmount='40'")
        OpenDocument(sHeader, sLine)
        Dim texts() As String = Transfer()
        Assert.EndsWith("The Purchase Order would take the supplier 'Northern Computers Ltd' over its credit limit.", texts(0))
        Assert.StartsWith("Creating the Product Purchase Order for Northern Computers Ltd failed. No Documents have been created in Sage 200", texts(1))
        ' Exactly two boxes appear, and neither the purchase order nor the lock is written.
        Assert.Equal(2, texts.Length)
        Assert.Empty(Records("PurchaseOrders"))
        Assert.Null(QuoteWerksValue("Locked"))

        ' Ignored; on hold, to the document's PO delivery address, at the supplier's tax, its
        ' carriage too.
        SetOption("IgnoreSupplierOverLimit", "True")
        SetOption("PurchaseDocumentOnHold", "True")
        SetOption("SagePODeliveryAddress", "True")
        SetOption("SagePOTaxFromSageSupplier", "True")
        SetRecord("Suppliers", "Reference", "NORT001", "TaxCode", "T5")
        ' The document is still open and unchanged from the refused run, so it is transferred
        ' again.
        Assert.StartsWith("TalsaTo completed successfully!", Transfer().Single())
        Dim order As XElement = Records("PurchaseOrders").Single()
        Assert.Equal({"True", "Site office", "1 Dock Road", "Bristol", "BS2 0XX"}, {order.@OnHold, order.@DeliveryName, order.@DeliveryAddress1, order.@DeliveryCity, order.@DeliveryPostCode})
        ' T5 gives 5%: 450 on 9000 and 2 on the carriage of 40.
        Assert.Equal({"Standard LAP-100 LAP-100 from QuoteWerks 9000 450", "FreeText Carriage 40 2"}, Lines(order))

        ' No carriage tax set up: the carriage is not taxed, whatever the supplier's.
        SetOption("SagePurchaseCarriageTaxCode", "0")
        OpenDocument(sHeader, sLine)
        Transfer()
        Assert.Equal("FreeText Carriage 40 0", Lines(Records("PurchaseOrders")(1)).Last())
    End Sub


    ''' <summary>
    ''' Answers the selectors (frmSelector) shown, one answer each in turn: the entries to tick,
    ''' the others unticked, and OK; no entries: Cancel. Keeps the entries each listed.
    ''' </summary>
    Private Class Selectors
        Implements IDisposable

        ''' <summary>
        ''' The timer is a Windows Forms timer, so Tick runs on the UI thread, where the modal
        ''' selector's message loop keeps it firing.
        ''' </summary>
        Private WithEvents m_timer As New Timer With {.Interval = 50}
        ''' <summary>
        ''' One answer is used for each selector, in the order the selectors appear.
        ''' </summary>
        Private ReadOnly m_answers As Queue(Of Integer())
        ''' <summary>
        ''' This flag stops a Tick that fires while PerformClick is still running from answering the
        ''' same selector twice.
        ''' </summary>
        Private m_busy As Boolean
        Public ReadOnly Entries As New List(Of String())

        Public Sub New(ByVal ParamArray answers As Integer()())
            m_answers = New Queue(Of Integer())(answers)
            m_timer.Start()
        End Sub

        Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
            Dim selector As frmSelector = Application.OpenForms.OfType(Of frmSelector).FirstOrDefault(Function(f) f.Visible)
            ' With no answers left, a visible selector is left open.
            If selector Is Nothing OrElse m_busy OrElse m_answers.Count = 0 Then Return
            m_busy = True
            ' The entries are recorded before they are ticked; column 0 holds each entry's text.
            Entries.Add(selector.dgvSelector.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray())
            Dim ticks() As Integer = m_answers.Dequeue()
            If ticks.Length = 0 Then
                selector.btnCancel.PerformClick()
            Else
                For i As Integer = 0 To selector.dgvSelector.Rows.Count - 1
                    ' Column 1 is the tick: listed indexes are set True and every other row is set
                    ' False.
                    selector.dgvSelector.Rows(i).Cells(1).Value = ticks.Contains(i)
                Next
                selector.btnOk.PerformClick()
            End If
            m_busy = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops further ticks once the Using block ends.
            m_timer.Dispose()
        End Sub

    End Class


End Class
