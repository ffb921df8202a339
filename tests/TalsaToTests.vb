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

    Private ReadOnly m_folder As String = Environment.CurrentDirectory
    Private ReadOnly m_main As XElement = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cit_main.xml"))
    Private ReadOnly m_doc As XElement = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cit_doc.xml"))

    Private Const Header As String = "DocNo='Q100' DocType='ORDER' DocStatus='Accepted' DocDate='2025-03-14' DocDueDate='2030-06-30' SalesRep='Bob Sales' " &
        "SoldToPONumber='PO-5501' LocalTaxRate='0.2' ExchangeRate='1' ShippingAmount='25' _x0026_AlternateCurrencyIdentifier='(none)' Changed='False' " &
        "SoldToCompany='Harbour Engineering Ltd' SoldToCountry='United Kingdom' ShipToCompany='Harbour Engineering Ltd' ShipToAddress1='Dock 7, Quay Street' " &
        "ShipToCity='Bristol' ShipToPostalCode='BS1 4DJ' ShipToCountry='United Kingdom'"

    Public Sub New()
        Dim source As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "standin", "Sage200", "Demo")
        For Each sFile As String In Directory.GetFiles(source)
            WriteData("Sage200\Demo\" & Path.GetFileName(sFile), File.ReadAllText(sFile))
        Next
        SetUser("OverrideSOPPrices|OverrideSOPCosts")
        SetOption("SageCompanyUserSelect", "False")
        SetOption("SageCompany", "Demo")
        Environment.CurrentDirectory = Root
        ' Under Mono a web service client (the licence check's, in other tests) turns the
        ' configuration system to System.Web's, whose appSettings are empty: TalsaTo gets the
        ' client one back, which reads the tests' App.config as TalsaTo.exe reads its own.
        Dim manager As Type = GetType(Configuration.ConfigurationManager)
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
        m_main.Element(sName).Value = sValue
    End Sub

    ''' <summary>Sets an option of the cit_doc.xml mapping of ORDER/Accepted (the Sales Order).</summary>
    Private Sub SetDocOption(ByVal sName As String, ByVal sValue As String, Optional ByVal sType As String = "ORDER", Optional ByVal sStatus As String = "Accepted")
        m_doc.Elements("Document").Single(Function(d) d.@Type = sType AndAlso d.@Status = sStatus).Element(sName).Value = sValue
    End Sub

    ''' <summary>Opens the QuoteWerks document: the header's attributes (replacing Header's) and the lines'.</summary>
    Private Sub OpenDocument(ByVal sHeader As String, ParamArray lines() As String)
        RunQuoteWerks("LoggedInUser='Ann Admin'", "<User Name='Ann Admin'/><Document " & sHeader & ">" &
                      String.Concat(lines.Select(Function(l) "<Line " & l & "/>")) & "</Document>")
    End Sub

    Private Shared Function Product(ByVal sCode As String, ByVal sVendor As String, ByVal sQuantity As String, ByVal sPrice As String, ByVal sCost As String, Optional ByVal sMore As String = "") As String
        Return String.Format("LineType='1' ManufacturerPartNumber='{0}' VendorPartNumber='V-{0}' Description='{0} from QuoteWerks' Vendor='{1}' QtyTotal='{2}' UnitPrice='{3}' UnitCost='{4}' ExtendedPrice='{5}' ExtendedCost='{6}' {7}",
                             sCode, sVendor, sQuantity, sPrice, sCost, Val(sQuantity) * Val(sPrice), Val(sQuantity) * Val(sCost), sMore)
    End Function

    ''' <summary>
    ''' The order document: a group header, two Northern Computers products, a comment, a product of
    ''' no quantity and an excluded one (Cable World), a Don't Print product (Dock Direct) and a
    ''' percent charge.
    ''' </summary>
    Private Sub OpenOrder(Optional ByVal sHeader As String = Header)
        OpenDocument(sHeader,
            "LineType='8' Description='Office fit-out'",
            Product("LAP-100", "Northern Computers Ltd", "2", "650", "450"),
            Product("MON-240", "Northern Computers Ltd", "4", "170", "120"),
            "LineType='2' Description='Delivered within five working days'",
            Product("CAB-HDMI", "Cable World Ltd", "0", "9", "3"),
            Product("CAB-HDMI", "Cable World Ltd", "3", "9", "3", "LineAttributes='1'"),
            Product("DOCK-USB", "Dock Direct Ltd", "1", "140", "95", "LineAttributes='4'"),
            "LineType='128' Description='Installation' ExtendedPrice='120'")
    End Sub

    ''' <summary>Runs Main's steps behind the licence check, answering the message boxes in turn; their texts.</summary>
    Private Function Transfer(ByVal ParamArray answers() As DialogResult) As String
        Return TransferDocument("Q100", answers)
    End Function

    Private Function TransferDocument(ByVal sDocNo As String, ByVal ParamArray answers() As DialogResult) As String
        m_main.Save(Path.Combine(Root, "cit_main.xml"))
        m_doc.Save(Path.Combine(Root, "cit_doc.xml"))
        Using boxes As New MessageBoxes(answers), progress As New frmProgress("TalsaTo-Sage200")
            progress.Show()
            modMain.Transfer(sDocNo, True, progress)
            Return boxes.All
        End Using
    End Function

    ''' <summary>The records of a table of the company.</summary>
    Private Function Records(ByVal sTable As String, Optional ByVal sCompany As String = "Demo") As List(Of XElement)
        Dim sFile As String = DataPath("Sage200\" & sCompany & "\" & sTable & ".xml")
        Return If(File.Exists(sFile), XElement.Load(sFile).Elements("Record").ToList(), New List(Of XElement))
    End Function

    ''' <summary>A document's lines, each as its type, code and description, net and tax values.</summary>
    Private Shared Function Lines(ByVal document As XElement) As String()
        Return document.Elements("Line").Select(Function(l) String.Join(" ", {l.@LineType, l.@Code, l.@Description, l.@NetValue, l.@TaxValue}.Where(Function(s) s <> ""))).ToArray()
    End Function

    Private Function Holding(ByVal sCode As String) As String
        Return Records("WarehouseItems").Single(Function(h) h.@Code = sCode).@QuantityAllocated
    End Function

    Private Function QuoteWerksValue(ByVal sField As String) As String
        Return XElement.Load(DataPath("QuoteWerks\QuoteWerks.xml")).Element("Document").Attribute(Xml.XmlConvert.EncodeLocalName(sField))?.Value
    End Function

    <Fact>
    Public Sub ASalesOrderIsCreatedAndTheDocumentCompleted()
        OpenOrder()
        Dim sMessages As String = Transfer()
        Assert.StartsWith("TalsaTo completed successfully!", sMessages)

        Dim order As XElement = Records("SalesOrders").Single()
        Assert.Equal("0000000001", order.@DocumentNo)
        Assert.Equal("2025-03-14", order.@DocumentDate)
        Assert.Equal("HARB001", order.@CustomerReference)
        Assert.Equal("PO-5501", order.@CustomerDocumentNo)
        Assert.Equal("GBP", order.@CurrencyCode)
        Assert.Equal("2030-06-30", order.@RequestedDeliveryDate)
        Assert.Equal("Dock 7, Quay Street", order.@DeliveryAddress1)
        Assert.Equal("GB", order.@DeliveryCountryCode)
        Assert.Equal("Q100", order.@Analysis1)
        ' The group header and comment as comment lines; no line of no quantity and no excluded
        ' line; the Don't Print line; the charge as free text; the shipping line.
        Assert.Equal({"Comment Office fit-out", "Standard LAP-100 LAP-100 from QuoteWerks 1300 260", "Standard MON-240 MON-240 from QuoteWerks 680 136",
                      "Comment Delivered within five working days", "Standard DOCK-USB DOCK-USB from QuoteWerks 140 28", "FreeText Installation 120 24",
                      "Charge CARR Carriage 25 5"}, Lines(order))
        Dim laptop As XElement = order.Elements("Line")(1)
        Assert.Equal({"2", "650", "450", "T1", "Main", "2", "2030-06-30"}, {laptop.@Quantity, laptop.@UnitPrice, laptop.@UnitCost, laptop.@TaxCode, laptop.@Warehouse, laptop.@AllocatedQuantity, laptop.@RequestedDate})
        Assert.Equal("6", Holding("MON-240"))

        Assert.Equal("Ordered", QuoteWerksValue("DocStatus"))
        Assert.Equal("True", QuoteWerksValue("Locked"))
        Assert.Equal("0000000001", QuoteWerksValue("CustomText03"))
        Assert.Equal(Today.ToShortDateString, QuoteWerksValue("CustomDate01"))
    End Sub

End Class
