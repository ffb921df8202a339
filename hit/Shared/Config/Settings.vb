Imports System.IO
Imports System.Xml.Linq

Namespace [Shared].Config

    ''' <summary>
    ''' The TalsaTo configuration: options read from an XML file, one element an option, its text
    ''' the value. New Settings(file) reads that file (cit_main.xml, cit_doc.xml); New
    ''' Settings(folder) reads the folder's cit_main.xml and offers the options as typed
    ''' properties. cit_doc.xml holds the options of each QuoteWerks document type and status:
    '''   &lt;Document Type="QUOTE" Status="Ordered"&gt;&lt;SageDocumentType&gt;...&lt;/SageDocumentType&gt;&lt;/Document&gt;
    ''' A missing option is empty.
    ''' </summary>
    Public Class Settings

        ''' <summary>
        ''' The constructor appends this name when it is handed a folder, so passing a folder and
        ''' passing the path of this file inside that folder give the same options.
        ''' </summary>
        Public Const MainFileName As String = "cit_main.xml"

        ''' <summary>
        ''' Root element of the loaded file, or an empty element when no file was found. Every
        ''' lookup reads only its direct children and the children of its Document elements. It is
        ''' assigned only in the constructor and nothing here changes it, so repeated reads of a
        ''' property give the same value.
        ''' </summary>
        Private ReadOnly m_options As XElement

        ''' <summary>
        ''' Takes either a folder or a file path. A folder is first turned into the path of its main
        ''' file. If that file exists it is parsed and Initialised is set. Otherwise an empty root
        ''' is used, so every option reads as "", every flag as False and every number as 0. A
        ''' missing file does not throw, but a file that exists and is not well-formed XML makes
        ''' XElement.Load throw out of the constructor.
        ''' </summary>
        Public Sub New(ByVal sPath As String)
            ' The folder test must come first because File.Exists is False for a folder. For
            ' example, a folder "Cfg" becomes "Cfg\cit_main.xml" before the file test.
            If Directory.Exists(sPath) Then sPath = Path.Combine(sPath, MainFileName)
            If File.Exists(sPath) Then
                m_options = XElement.Load(sPath)
                ' Initialised is set only on this branch and stays False otherwise, so callers can
                ' tell an absent file from a file whose options are all empty.
                Initialised = True
            Else
                ' The name of this empty root never matters, because lookups only query its
                ' children.
                m_options = New XElement("TalsaTo")
            End If
        End Sub

        ''' <summary>True when the configuration file was read.</summary>
        Public ReadOnly Property Initialised As Boolean

        ''' <summary>
        ''' Returns the text of the first direct child of the root with this name; if the option is
        ''' repeated, later copies are ignored. XML names are case-sensitive, so "sagelogon" does
        ''' not find SageLogon. A missing element and an empty one both give "", so callers cannot
        ''' tell them apart.
        ''' </summary>
        Public Function GetOption(ByVal sName As String) As String
            ' XElement.Value joins the text of all nested elements, so an option written with
            ' child elements reads as their texts run together.
            Dim element As XElement = m_options.Element(sName)
            Return If(element Is Nothing, "", element.Value)
        End Function

        ''' <summary>
        ''' Reads an option of one document type and status. It finds the first Document child whose
        ''' Type and Status attributes match the arguments ignoring case, then reads that element's
        ''' named child. For example, ("quote", "ORDERED", "SageDocumentType") matches Type="QUOTE"
        ''' Status="Ordered". CStr of an absent attribute gives Nothing, so a Document lacking
        ''' Status matches only when sDocStatus is Nothing too.
        ''' </summary>
        Public Function GetOption(ByVal sDocType As String, ByVal sDocStatus As String, ByVal sName As String) As String
            Dim document As XElement = m_options.Elements("Document").FirstOrDefault(
                Function(d) String.Compare(CStr(d.Attribute("Type")), sDocType, True) = 0 AndAlso String.Compare(CStr(d.Attribute("Status")), sDocStatus, True) = 0)
            ' When no Document matches, element stays Nothing and the result is "". This is the
            ' same as for a matching Document that lacks the option.
            Dim element As XElement = If(document Is Nothing, Nothing, document.Element(sName))
            Return If(element Is Nothing, "", element.Value)
        End Function

        ''' <summary>
        ''' Reads a yes/no option. Only "True" in any case, or exactly "1", gives True. "yes", "2",
        ''' " 1" with a space, an empty value and a missing option all give False.
        ''' </summary>
        Private Function Flag(ByVal sName As String) As Boolean
            Dim sValue As String = GetOption(sName)
            ' String.Compare does not trim, so " true" with a leading space is False. The "1" test
            ' is exact, so "01" is False as well.
            Return String.Compare(sValue, "True", True) = 0 OrElse sValue = "1"
        End Function

        ''' <summary>
        ''' Val reads the leading number and skips spaces, so "12abc" gives 12, "1 2" gives 12, and
        ''' "" or "abc" give 0. CInt rounds halves to even, so "3.7" gives 4 and "2.5" gives 2. A
        ''' value outside the Integer range makes CInt throw OverflowException. A missing option
        ''' reads 0, the same as a written "0".
        ''' </summary>
        Private Function Number(ByVal sName As String) As Integer
            Return CInt(Val(GetOption(sName)))
        End Function

#Region "Sage 50"

        ''' <summary>
        ''' Like every property here, this reads the option again on each get, with no caching.
        ''' Strings come back exactly as written, with no trimming.
        ''' </summary>
        Public ReadOnly Property SageLogon As String
            Get
                Return GetOption("SageLogon")
            End Get
        End Property

        Public ReadOnly Property SagePassword As String
            Get
                Return GetOption("SagePassword")
            End Get
        End Property

        Public ReadOnly Property SageVersion As String
            Get
                Return GetOption("SageVersion")
            End Get
        End Property

        ''' <summary>
        ''' Read through Flag, so the option is True only when written as "True" or "1".
        ''' </summary>
        Public ReadOnly Property SageIsInstant As Boolean
            Get
                Return Flag("SageIsInstant")
            End Get
        End Property

        Public ReadOnly Property SageCompany As String
            Get
                Return GetOption("SageCompany")
            End Get
        End Property

        Public ReadOnly Property SageAccount As String
            Get
                Return GetOption("SageAccount")
            End Get
        End Property

#End Region

#Region "Supplier wizard"

        ''' <summary>
        ''' A missing option reads False, so the department is not loaded unless the file turns it
        ''' on.
        ''' </summary>
        Public ReadOnly Property SupplierWizardLoadDepartment As Boolean
            Get
                Return Flag("SupplierWizardLoadDepartment")
            End Get
        End Property

        ''' <summary>The position of the default department in the wizard's list.</summary>
        Public ReadOnly Property SupplierDefaultDepartment As Integer
            Get
                ' Read through Number, so an absent option gives 0. The value is not range-checked
                ' here, so callers must check that it fits their list.
                Return Number("SupplierDefaultDepartment")
            End Get
        End Property

#End Region

#Region "Stock adjustments"

        Public ReadOnly Property ProductStockAdjCode As String
            Get
                Return GetOption("ProductStockAdjCode")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjDetails As String
            Get
                Return GetOption("ProductStockAdjDetails")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjRef As String
            Get
                Return GetOption("ProductStockAdjRef")
            End Get
        End Property

        ''' <summary>
        ''' The date is returned as raw text and is not parsed here. Its format is whatever the file
        ''' holds, and callers must parse it.
        ''' </summary>
        Public ReadOnly Property ProductStockAdjDate As String
            Get
                Return GetOption("ProductStockAdjDate")
            End Get
        End Property

        ''' <summary>
        ''' The quantity and cost are kept as text, unlike the decimal-place options below, which go
        ''' through Number.
        ''' </summary>
        Public ReadOnly Property ProductStockAdjQuantity As String
            Get
                Return GetOption("ProductStockAdjQuantity")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjMultiplyGroup As Boolean
            Get
                Return Flag("ProductStockAdjMultiplyGroup")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjMultiplyUoP As Boolean
            Get
                Return Flag("ProductStockAdjMultiplyUoP")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjCost As String
            Get
                Return GetOption("ProductStockAdjCost")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjZeroQuantity As Boolean
            Get
                Return Flag("ProductStockAdjZeroQuantity")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjZeroCost As Boolean
            Get
                Return Flag("ProductStockAdjZeroCost")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjExclude As Boolean
            Get
                Return Flag("ProductStockAdjExclude")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjDontPrint As Boolean
            Get
                Return Flag("ProductStockAdjDontPrint")
            End Get
        End Property

        ''' <summary>
        ''' Read through Number, so "2" gives 2, "2.5" gives 2 after rounding half to even, and "-1"
        ''' gives -1. The value is not clamped to a valid count of places.
        ''' </summary>
        Public ReadOnly Property ProductStockAdjQuantityDPs As Integer
            Get
                Return Number("ProductStockAdjQuantityDPs")
            End Get
        End Property

        Public ReadOnly Property ProductStockAdjCostDPs As Integer
            Get
                Return Number("ProductStockAdjCostDPs")
            End Get
        End Property

#End Region

#Region "Product wizard"

        ' The QuoteWerks line fields and macros a product is read from.
        Public ReadOnly Property ProductCodeField As String
            Get
                ' Returns the configured field name as text. Nothing here checks that such a field
                ' exists.
                Return GetOption("ProductCodeField")
            End Get
        End Property

        Public ReadOnly Property ProductCodeTrim As Boolean
            Get
                Return Flag("ProductCodeTrim")
            End Get
        End Property

        Public ReadOnly Property ProductDescriptionField As String
            Get
                Return GetOption("ProductDescriptionField")
            End Get
        End Property

        Public ReadOnly Property ProductDescriptionWholeWord As Boolean
            Get
                Return Flag("ProductDescriptionWholeWord")
            End Get
        End Property

        Public ReadOnly Property ProductDetailsField As String
            Get
                Return GetOption("ProductDetailsField")
            End Get
        End Property

        Public ReadOnly Property Comment1Field As String
            Get
                Return GetOption("Comment1Field")
            End Get
        End Property

        Public ReadOnly Property Comment2Field As String
            Get
                Return GetOption("Comment2Field")
            End Get
        End Property

        Public ReadOnly Property ProductVendorField As String
            Get
                Return GetOption("ProductVendorField")
            End Get
        End Property

        Public ReadOnly Property ProductCostPriceField As String
            Get
                Return GetOption("ProductCostPriceField")
            End Get
        End Property

        Public ReadOnly Property ProductSellingPriceField As String
            Get
                Return GetOption("ProductSellingPriceField")
            End Get
        End Property

        Public ReadOnly Property ProductSellingPriceExact As Boolean
            Get
                Return Flag("ProductSellingPriceExact")
            End Get
        End Property

        Public ReadOnly Property ProductMultiplyQuantityByUoP As Boolean
            Get
                Return Flag("ProductMultiplyQuantityByUoP")
            End Get
        End Property

        ' The new product's defaults.
        Public ReadOnly Property ProductDefaultItemType As String
            Get
                Return GetOption("ProductDefaultItemType")
            End Get
        End Property

        Public ReadOnly Property ProductDefaultSalesNominalCode As String
            Get
                Return GetOption("ProductDefaultSalesNominalCode")
            End Get
        End Property

        Public ReadOnly Property ProductDefaultPurchaseNominalCode As String
            Get
                Return GetOption("ProductDefaultPurchaseNominalCode")
            End Get
        End Property

        Public ReadOnly Property ProductDefaultDepartment As Integer
            Get
                Return Number("ProductDefaultDepartment")
            End Get
        End Property

        ' The wizard: what it loads, and how it updates an existing product (lists separated by "|").
        Public ReadOnly Property ProductWizardLoadDepartment As Boolean
            Get
                Return Flag("ProductWizardLoadDepartment")
            End Get
        End Property

        Public ReadOnly Property ProductWizardLoadSupplier As Boolean
            Get
                Return Flag("ProductWizardLoadSupplier")
            End Get
        End Property

        Public ReadOnly Property ProductWizardGroupHeader As Boolean
            Get
                Return Flag("ProductWizardGroupHeader")
            End Get
        End Property

        Public ReadOnly Property ProductWizardUpdateEnabled As Boolean
            Get
                Return Flag("ProductWizardUpdateEnabled")
            End Get
        End Property

        ''' <summary>
        ''' This option and the next three return the whole "|"-separated text. Unlike the
        ''' AdvWizOver properties below, splitting is left to the caller.
        ''' </summary>
        Public ReadOnly Property ProductWizardUpdateFields As String
            Get
                Return GetOption("ProductWizardUpdateFields")
            End Get
        End Property

        Public ReadOnly Property ProductWizardUpdateValues As String
            Get
                Return GetOption("ProductWizardUpdateValues")
            End Get
        End Property

        Public ReadOnly Property ProductWizardUpdateAppend As String
            Get
                Return GetOption("ProductWizardUpdateAppend")
            End Get
        End Property

        Public ReadOnly Property ProductWizardUpdateAppendSep As String
            Get
                Return GetOption("ProductWizardUpdateAppendSep")
            End Get
        End Property

        ''' <summary>
        ''' A missing option reads False, the same as an explicit "False" or any value Flag does not
        ''' accept.
        ''' </summary>
        Public ReadOnly Property SageSuppressCodeExists As Boolean
            Get
                Return Flag("SageSuppressCodeExists")
            End Get
        End Property

        ' The product's supplier: in Sage or the QuoteWerks vendors database, by account reference or name; SupplierFind below 60 searches on that many first characters.
        Public ReadOnly Property SupplierInfoIsInSage As Boolean
            Get
                Return Flag("SupplierInfoIsInSage")
            End Get
        End Property

        Public ReadOnly Property SupplierAccRefInQW As Boolean
            Get
                Return Flag("SupplierAccRefInQW")
            End Get
        End Property

        Public ReadOnly Property SupplierAccRefQWField As String
            Get
                Return GetOption("SupplierAccRefQWField")
            End Get
        End Property

        ''' <summary>
        ''' Read through Number, so "20 chars" gives 20 and an absent option gives 0.
        ''' </summary>
        Public ReadOnly Property SupplierFind As Integer
            Get
                Return Number("SupplierFind")
            End Get
        End Property

        ' The QuoteWerks database: an Access file in the QuoteWerks folder, or SQL Server.
        Public ReadOnly Property QWEdition As String
            Get
                Return GetOption("QWEdition")
            End Get
        End Property

        Public ReadOnly Property QWIsOnSQL As Boolean
            Get
                ' Read through Flag. The server, logon, password, name and owner options are read
                ' independently of this flag and return "" when absent.
                Return Flag("QWIsOnSQL")
            End Get
        End Property

        Public ReadOnly Property QWDBServer As String
            Get
                Return GetOption("QWDBServer")
            End Get
        End Property

        Public ReadOnly Property QWDBLogon As String
            Get
                Return GetOption("QWDBLogon")
            End Get
        End Property

        Public ReadOnly Property QWDBPassword As String
            Get
                Return GetOption("QWDBPassword")
            End Get
        End Property

        Public ReadOnly Property QWDBName As String
            Get
                Return GetOption("QWDBName")
            End Get
        End Property

        Public ReadOnly Property QWDBOwner As String
            Get
                Return GetOption("QWDBOwner")
            End Get
        End Property

        ' The document: addresses, tax, carriage, departments, references and notes.
        Public ReadOnly Property SageAddress As String
            Get
                ' The address option is returned as written, with no splitting into lines here.
                Return GetOption("SageAddress")
            End Get
        End Property

        Public ReadOnly Property SageDelAddress As String
            Get
                Return GetOption("SageDelAddress")
            End Get
        End Property

        Public ReadOnly Property CustomerEnableEuroTaxCode As Boolean
            Get
                Return Flag("CustomerEnableEuroTaxCode")
            End Get
        End Property

        ''' <summary>
        ''' Tax codes go through Number, so they must be written as plain numbers. For example, "4"
        ''' gives 4, but "T4" gives 0 because Val stops at the letter.
        ''' </summary>
        Public ReadOnly Property CustomerEUNonTaxCode As Integer
            Get
                Return Number("CustomerEUNonTaxCode")
            End Get
        End Property

        Public ReadOnly Property CustVatNoRef As Boolean
            Get
                Return Flag("CustVatNoRef")
            End Get
        End Property

        Public ReadOnly Property VatNoRefField As String
            Get
                Return GetOption("VatNoRefField")
            End Get
        End Property

        Public ReadOnly Property VATUserPrompt As Boolean
            Get
                Return Flag("VATUserPrompt")
            End Get
        End Property

        Public ReadOnly Property DocumentCarriageTaxCodeSales As Integer
            Get
                Return Number("DocumentCarriageTaxCodeSales")
            End Get
        End Property

        ''' <summary>
        ''' Nominal codes here are strings, so leading zeros survive: "0040" stays "0040". Through
        ''' Number it would become 40.
        ''' </summary>
        Public ReadOnly Property DocumentCarriageNominalCodeSales As String
            Get
                Return GetOption("DocumentCarriageNominalCodeSales")
            End Get
        End Property

        ''' <summary>
        ''' Department codes go through Number, so an absent option gives 0.
        ''' </summary>
        Public ReadOnly Property DocumentCarriageDepartmentCodeSales As Integer
            Get
                Return Number("DocumentCarriageDepartmentCodeSales")
            End Get
        End Property

        Public ReadOnly Property DocumentCarriageTaxCodePurchase As Integer
            Get
                Return Number("DocumentCarriageTaxCodePurchase")
            End Get
        End Property

        Public ReadOnly Property DocumentCarriageNominalCodePurchase As String
            Get
                Return GetOption("DocumentCarriageNominalCodePurchase")
            End Get
        End Property

        Public ReadOnly Property DocumentCarriageDepartmentCodePurchase As Integer
            Get
                Return Number("DocumentCarriageDepartmentCodePurchase")
            End Get
        End Property

        ''' <summary>
        ''' Read through Number, so "30 days" gives 30 and an absent option gives 0.
        ''' </summary>
        Public ReadOnly Property DocumentSettlementDueDaysDefaultSales As Integer
            Get
                Return Number("DocumentSettlementDueDaysDefaultSales")
            End Get
        End Property

        Public ReadOnly Property DocumentSettlementDueDaysDefaultPurchase As Integer
            Get
                Return Number("DocumentSettlementDueDaysDefaultPurchase")
            End Get
        End Property

        Public ReadOnly Property DocumentGlobalTaxCodeDefaultSales As Integer
            Get
                Return Number("DocumentGlobalTaxCodeDefaultSales")
            End Get
        End Property

        Public ReadOnly Property DocumentGlobalNominalCodeDefaultSales As String
            Get
                Return GetOption("DocumentGlobalNominalCodeDefaultSales")
            End Get
        End Property

        ''' <summary>
        ''' Read through Number like the carriage departments, so an absent option gives 0 and text
        ''' after the digits is ignored.
        ''' </summary>
        Public ReadOnly Property GlobalDepartmentCodeSales As Integer
            Get
                Return Number("GlobalDepartmentCodeSales")
            End Get
        End Property

        Public ReadOnly Property GlobalDepartmentCodePurchase As Integer
            Get
                Return Number("GlobalDepartmentCodePurchase")
            End Get
        End Property

        Public ReadOnly Property DocumentItemOrderRefSales As String
            Get
                Return GetOption("DocumentItemOrderRefSales")
            End Get
        End Property

        Public ReadOnly Property DocumentItemOrderLineRefSales As String
            Get
                Return GetOption("DocumentItemOrderLineRefSales")
            End Get
        End Property

        Public ReadOnly Property DocumentItemLineInfoSales As String
            Get
                Return GetOption("DocumentItemLineInfoSales")
            End Get
        End Property

        ''' <summary>
        ''' The reference is returned unexpanded. Any macros in it are left as text by this class.
        ''' </summary>
        Public ReadOnly Property SalesDocRef As String
            Get
                Return GetOption("SalesDocRef")
            End Get
        End Property

        Public ReadOnly Property PurchaseDocRef As String
            Get
                Return GetOption("PurchaseDocRef")
            End Get
        End Property

        Public ReadOnly Property GlobalDetails As String
            Get
                Return GetOption("GlobalDetails")
            End Get
        End Property

        ''' <summary>
        ''' Each notes option is read on its own, and one that is absent gives "". No macros are
        ''' expanded here.
        ''' </summary>
        Public ReadOnly Property MacroSalesNotes01 As String
            Get
                Return GetOption("MacroSalesNotes01")
            End Get
        End Property

        Public ReadOnly Property MacroSalesNotes02 As String
            Get
                Return GetOption("MacroSalesNotes02")
            End Get
        End Property

        Public ReadOnly Property MacroSalesNotes03 As String
            Get
                Return GetOption("MacroSalesNotes03")
            End Get
        End Property

        Public ReadOnly Property MacroPurchaseNotes01 As String
            Get
                Return GetOption("MacroPurchaseNotes01")
            End Get
        End Property

        Public ReadOnly Property MacroPurchaseNotes02 As String
            Get
                Return GetOption("MacroPurchaseNotes02")
            End Get
        End Property

        Public ReadOnly Property MacroPurchaseNotes03 As String
            Get
                Return GetOption("MacroPurchaseNotes03")
            End Get
        End Property

        ' Descriptions longer than a line: the extra lines' code, nominal codes and quantity.
        Public ReadOnly Property MultiLineProdDescriptionsSales As Boolean
            Get
                ' The sales and purchase switches are read separately. Each is False when absent,
                ' so both must be turned on in the file to apply to both kinds of document.
                Return Flag("MultiLineProdDescriptionsSales")
            End Get
        End Property

        Public ReadOnly Property MultiLineProdDescriptionsPurchase As Boolean
            Get
                Return Flag("MultiLineProdDescriptionsPurchase")
            End Get
        End Property

        Public ReadOnly Property MultiLineProdDescriptionsCode As String
            Get
                Return GetOption("MultiLineProdDescriptionsCode")
            End Get
        End Property

        ''' <summary>
        ''' Unlike the carriage nominal codes, this nominal is an Integer, so leading zeros are
        ''' lost: "0040" gives 40.
        ''' </summary>
        Public ReadOnly Property MultiLineProdDescriptionsNominalSales As Integer
            Get
                Return Number("MultiLineProdDescriptionsNominalSales")
            End Get
        End Property

        Public ReadOnly Property MultiLineProdDescriptionsNominalPurchase As Integer
            Get
                Return Number("MultiLineProdDescriptionsNominalPurchase")
            End Get
        End Property

        ''' <summary>
        ''' Read through Flag, so it is False when absent.
        ''' </summary>
        Public ReadOnly Property MultiLineProdDescriptionsQuantityFromLine As Boolean
            Get
                Return Flag("MultiLineProdDescriptionsQuantityFromLine")
            End Get
        End Property

        ''' <summary>
        ''' Read through Number, so "1.5" gives 2 after rounding and an absent option gives 0.
        ''' </summary>
        Public ReadOnly Property MultiLineProdDescriptionsQuantity As Integer
            Get
                Return Number("MultiLineProdDescriptionsQuantity")
            End Get
        End Property

        ' The overrides of the wizard's fields for each line of Create All: the field (a control of the
        ' wizard), its value (QuoteWerks macros) and whether an empty value is written, each a list
        ' separated by "|", entry for entry.
        Public ReadOnly Property NumOverrideFields As Integer
            Get
                ' Counts the entries of the fields list. An empty option gives 0 rather than the
                ' single empty entry Split would return. "A|B|C" gives 3, and "A|" gives 2 with an
                ' empty last entry. Only the fields list is counted. The values and blanks lists
                ' must have at least this many entries, or reading them at a counted index throws.
                Return If(GetOption("AdvWizOverProdFields") = "", 0, GetOption("AdvWizOverProdFields").Split("|"c).Length)
            End Get
        End Property

        Public ReadOnly Property AdvWizOverProdFields(ByVal index As Integer) As String
            Get
                ' The option is split again on every call. Valid indexes run from 0 to
                ' NumOverrideFields - 1, and any other index throws IndexOutOfRangeException.
                Return GetOption("AdvWizOverProdFields").Split("|"c)(index)
            End Get
        End Property

        Public ReadOnly Property AdvWizOverProdValues(ByVal index As Integer) As String
            Get
                ' Matched to the fields list by position. An empty option splits into one empty
                ' entry, so index 0 gives "" and index 1 throws.
                Return GetOption("AdvWizOverProdValues").Split("|"c)(index)
            End Get
        End Property

        Public ReadOnly Property AdvWizOverProdBlanks(ByVal index As Integer) As Boolean
            Get
                ' Unlike Flag, only "True" in any case counts here, so "1" gives False. For
                ' example, "True|1|false" gives True, False and False for indexes 0, 1 and 2.
                Return String.Compare(GetOption("AdvWizOverProdBlanks").Split("|"c)(index), "True", True) = 0
            End Get
        End Property

#End Region

    End Class

End Namespace
