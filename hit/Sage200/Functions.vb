Imports hit.CRM
Imports hit.Document
Imports hit.Shared.Response
Imports Api = Sage200

Namespace Sage200

    ''' <summary>
    ''' Sage 200 for TalsaTo: the Windows user's logon to a company, its customers, suppliers and
    ''' items, and the sales orders, pro forma invoices, invoices, credit notes and purchase orders
    ''' made from a QuoteWerks document. A document that breaks a rule Sage 200 keeps (an account on
    ''' hold, no free stock, a delivery date past ...) is refused with a message, unless the option
    ''' passed in lets it through, and False is returned; nothing of it is then written.
    ''' </summary>
    Public Class Functions

        Private ReadOnly m_user As String
        Private ReadOnly m_companyName As String
        Private m_app As Api.Application
        Private m_company As Api.Company
        Private m_includeSuspended As Boolean

        ''' <summary>A logon without a company: only CompanyGetAccounts can be used.</summary>
        Public Sub New(ByVal sUser As String)
            m_user = sUser
        End Sub

        Public Sub New(ByVal sUser As String, ByVal sCompany As String)
            Me.New(sUser)
            m_companyName = sCompany
        End Sub

        ''' <summary>
        ''' Logs the user on and opens the company. A suspended company counts only when
        ''' bIncludeSuspended: it is otherwise left out of CompanyGetAccounts and not opened. A
        ''' logon or company that fails throws.
        ''' </summary>
        Public Function Connect(ByVal bIncludeSuspended As Boolean) As Boolean
            m_app = New Api.Application(m_user)
            m_includeSuspended = bIncludeSuspended
            If m_companyName Is Nothing Then Return True
            m_company = Companies().FirstOrDefault(Function(c) String.Compare(c.Name, m_companyName, True) = 0)
            If m_company Is Nothing Then Throw New ApplicationException("The Sage 200 company '" & m_companyName & "' is not available to the user '" & m_user & "'.")
            Return True
        End Function

        Public Sub Disconnect()
            m_app = Nothing
            m_company = Nothing
        End Sub

        Private Function Companies() As IEnumerable(Of Api.Company)
            Return m_app.Companies.Where(Function(c) m_includeSuspended OrElse Not c.Suspended)
        End Function

        ''' <summary>The names of the companies the user may open.</summary>
        Public Sub CompanyGetAccounts(ByRef sCompanies() As String)
            sCompanies = Companies().Select(Function(c) c.Name).ToArray()
        End Sub

        ''' <summary>Whether the user's role may change a stock item's selling price on sales documents.</summary>
        Public ReadOnly Property CanOverrideSOPPrices As Boolean
            Get
                Return m_app.HasFeature("OverrideSOPPrices")
            End Get
        End Property

        ''' <summary>Whether the user's role may change a stock item's cost price on sales documents.</summary>
        Public ReadOnly Property CanOverrideSOPCosts As Boolean
            Get
                Return m_app.HasFeature("OverrideSOPCosts")
            End Get
        End Property

        ''' <summary>The length of a customer's and a supplier's name in Sage 200.</summary>
        Public ReadOnly Property LenCustomerName As Integer = 60
        Public ReadOnly Property LenSupplierName As Integer = 60

#Region "Customers and suppliers"

        Private Function Account(ByVal sTable As String, ByVal sReference As String) As Api.Record
            Return If(String.IsNullOrEmpty(sReference), Nothing, m_company.Table(sTable).Item("Reference", sReference))
        End Function

        ''' <summary>
        ''' The references and names of the accounts whose field compares with the value by the
        ''' operator (Nothing: every account); False when there are none.
        ''' </summary>
        Private Function GetAccounts(ByVal sTable As String, ByRef sReferences() As String, ByRef sNames() As String, ByVal sField As String, ByVal sOperator As String, ByVal sValue As String) As Boolean
            Dim accounts As List(Of Api.Record) = m_company.Table(sTable).Find(sField, sOperator, sValue)
            sReferences = accounts.Select(Function(a) CStr(a("Reference"))).ToArray()
            sNames = accounts.Select(Function(a) CStr(a("Name"))).ToArray()
            Return accounts.Count > 0
        End Function

        Public Function CustomerCheckAccount(ByVal sReference As String) As Boolean
            Return Account("Customers", sReference) IsNot Nothing
        End Function

        Public Function CustomerGetAccounts(ByRef sReferences() As String, ByRef sNames() As String, ByVal sField As String, ByVal sOperator As String, ByVal sValue As String) As Boolean
            Return GetAccounts("Customers", sReferences, sNames, sField, sOperator, sValue)
        End Function

        Public Function CustomerBalanceGet(ByVal sReference As String) As Double
            Return Val(Account("Customers", sReference)?.Item("Balance"))
        End Function

        Public Function CustomerCreditLimitGet(ByVal sReference As String) As Double
            Return Val(Account("Customers", sReference)?.Item("CreditLimit"))
        End Function

        Public Function CustomerOnHoldGet(ByVal sReference As String) As Boolean
            Return Flag(Account("Customers", sReference)?.Item("OnHold"))
        End Function

        ''' <summary>Whether the customer's currency is the one with this code.</summary>
        Public Function CustomerCheckCurrency(ByVal sReference As String, ByVal sCurrencyCode As String) As Boolean
            Dim customer As Api.Record = Account("Customers", sReference)
            Return customer IsNot Nothing AndAlso String.Compare(CStr(customer("CurrencyCode")), sCurrencyCode, True) = 0
        End Function

        Public Function SupplierCheckAccount(ByVal sReference As String) As Boolean
            Return Account("Suppliers", sReference) IsNot Nothing
        End Function

        Public Function SupplierGetAccounts(ByRef sReferences() As String, ByRef sNames() As String, ByVal sField As String, ByVal sOperator As String, ByVal sValue As String) As Boolean
            Return GetAccounts("Suppliers", sReferences, sNames, sField, sOperator, sValue)
        End Function

        ''' <summary>Fills the contact with the details of the supplier whose reference is its CompanyID.</summary>
        Public Function SupplierGetDetails(ByRef oContact As Contact) As Boolean
            Dim supplier As Api.Record = Account("Suppliers", oContact.CompanyID)
            If supplier IsNot Nothing Then Fill(oContact, supplier)
            Return supplier IsNot Nothing
        End Function

        Private Shared Function Fill(ByVal c As Contact, ByVal account As Api.Record) As Contact
            c.CompanyID = CStr(account("Reference"))
            c.CompanyAccount = c.CompanyID
            c.CompanyName = CStr(account("Name"))
            c.ContactName = CStr(account("Contact"))
            c.Address1 = CStr(account("Address1"))
            c.Address2 = CStr(account("Address2"))
            c.Address3 = CStr(account("Address3"))
            c.City = CStr(account("City"))
            c.State = CStr(account("County"))
            c.PostalCode = CStr(account("PostCode"))
            c.Country = CStr(account("Country"))
            c.Phone = CStr(account("Telephone"))
            c.Email = CStr(account("Email"))
            Return c
        End Function

#End Region

#Region "Items"

        ''' <summary>
        ''' Checks each product and charge line's code against the stock items or the additional
        ''' charges and takes Sage's code; a line whose item is missing or (unless bAllowInactive)
        ''' inactive is flagged (LineError). Where missing items are allowed ("True"), such a line
        ''' takes the default code for taxable or non-taxable lines instead: an empty default makes
        ''' it a free text line, any other must itself be found. The progress form's sub-step bar
        ''' counts the lines. False when a line is flagged.
        ''' </summary>
        Public Function DocumentCheckLineItems(ByVal doc As Document.Document, ByVal sProductNotExistAllowed As String, ByVal sProductDefaultCodeTaxable As String, ByVal sProductDefaultCodeNonTaxable As String,
                                               ByVal sChargeNotExistAllowed As String, ByVal sChargeDefaultCodeTaxable As String, ByVal sChargeDefaultCodeNonTaxable As String,
                                               ByVal frm As Object, ByVal bAllowInactive As Boolean) As Boolean
            Dim stock As Api.Table = m_company.Table("StockItems")
            Dim charges As Api.Table = m_company.Table("Charges")
            Dim bAllFound As Boolean = True
            Dim bVisible As Boolean = frm.GetSubProcessVisible
            frm.SetSubProcessMin(0)
            frm.SetSubProcessMax(doc.NumLineItems)
            frm.SetSubProcessValue(0)
            frm.SetSubProcessVisible(True)
            For Each line As LineItem In doc.LineItems
                frm.IncrementSubProcess(1)
                Dim bProduct As Boolean = line.LineType = hitLineType.hitProduct
                If Not bProduct And line.LineType <> hitLineType.hitCharge Then Continue For
                Dim items As Api.Table = If(bProduct, stock, charges)
                Dim item As Api.Record = Find(items, line.CodeSales, bAllowInactive)
                If item Is Nothing AndAlso Flag(If(bProduct, sProductNotExistAllowed, sChargeNotExistAllowed)) Then
                    If line.TaxID <> 0 Then
                        line.CodeSales = If(bProduct, sProductDefaultCodeTaxable, sChargeDefaultCodeTaxable)
                    Else
                        line.CodeSales = If(bProduct, sProductDefaultCodeNonTaxable, sChargeDefaultCodeNonTaxable)
                    End If
                    If line.CodeSales = "" Then Continue For
                    item = Find(items, line.CodeSales, bAllowInactive)
                End If
                If item Is Nothing Then
                    line.LineError = True
                    bAllFound = False
                Else
                    line.CodeSales = CStr(item("Code"))
                End If
            Next
            frm.SetSubProcessVisible(bVisible)
            Return bAllFound
        End Function

        Private Shared Function Find(ByVal items As Api.Table, ByVal sCode As String, Optional ByVal bAllowInactive As Boolean = True) As Api.Record
            Dim item As Api.Record = If(String.IsNullOrEmpty(sCode), Nothing, items.Item("Code", sCode))
            If item IsNot Nothing AndAlso Not bAllowInactive AndAlso CStr(item("Status")) = "Inactive" Then Return Nothing
            Return item
        End Function

#End Region

#Region "Sales documents"

        Public Function SalesOrderCount(ByVal sField As String, ByVal sValue As String, ByVal sOperator As String) As Integer
            Return m_company.Table("SalesOrders").Find(sField, sOperator, sValue).Count
        End Function

        Public Function SalesProformaCount(ByVal sField As String, ByVal sValue As String, ByVal sOperator As String) As Integer
            Return m_company.Table("SalesProformas").Find(sField, sOperator, sValue).Count
        End Function

        ''' <summary>Creates a sales order for the document's customer; see PostSales for the options.</summary>
        Public Function SalesOrderCreate(ByVal doc As Document.Document, ByVal bChangeSign As Boolean,
                                         ByVal bTransferExcludeLines As Boolean, ByVal bTransferDontPrintLines As Boolean, ByVal bTransferComments As Boolean, ByVal bTransferGroupHeaders As Boolean, ByVal bTransferSubTotals As Boolean, ByVal bTransferRunningSubTotals As Boolean,
                                         ByVal bTransferZeroQuantity As Boolean, ByVal bTransferZeroPrice As Boolean, ByVal bOverrideDescription As Boolean, ByVal bOverridePrice As Boolean, ByVal bOverrideCost As Boolean,
                                         ByVal sPreferredWarehouse As String, ByVal bTaxFromCustomer As Boolean, ByVal bSuppressExchangeRateError As Boolean, ByVal bUseAlternatePriceFields As Boolean,
                                         ByVal sPromisedDate As String, ByVal sRequestedDate As String, ByVal bIgnoreCustomerOnHold As Boolean, ByVal bDocumentOnHold As Boolean,
                                         ByVal bOverrideNoFreeStock As Boolean, ByVal bDoNotAllocateStock As Boolean, ByVal bSuppressItemNotAvailable As Boolean,
                                         ByVal bUseSageDeliveryAddress As Boolean, ByVal bTaxFromDocument As Boolean, ByVal bTransferCustomerCountryCode As Boolean, ByVal bSuppressDeliveryDatePast As Boolean,
                                         ByVal bTransferShippingCost As Boolean, ByVal sShippingCostLineType As String, ByVal sShippingCostCode As String, ByVal sShippingCostDescription As String) As Boolean
            Return PostSales("SalesOrders", Nothing, doc, bChangeSign, bTransferExcludeLines, bTransferDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals,
                             bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, bOverridePrice, bOverrideCost, sPreferredWarehouse, bTaxFromCustomer, bSuppressExchangeRateError, bUseAlternatePriceFields,
                             sPromisedDate, sRequestedDate, bIgnoreCustomerOnHold, bDocumentOnHold, bOverrideNoFreeStock, bDoNotAllocateStock, bSuppressItemNotAvailable,
                             bUseSageDeliveryAddress, bTaxFromDocument, bTransferCustomerCountryCode, bSuppressDeliveryDatePast, bTransferShippingCost, sShippingCostLineType, sShippingCostCode, sShippingCostDescription)
        End Function

        ''' <summary>
        ''' Replaces the lines of the sales order sDocumentNo (its customer and header stay, its
        ''' stock allocations are released) with the document's; the options as SalesOrderCreate's.
        ''' </summary>
        Public Function SalesOrderLineUpdate(ByVal sDocumentNo As String, ByVal doc As Document.Document, ByVal bChangeSign As Boolean,
                                             ByVal bTransferExcludeLines As Boolean, ByVal bTransferDontPrintLines As Boolean, ByVal bTransferComments As Boolean, ByVal bTransferGroupHeaders As Boolean, ByVal bTransferSubTotals As Boolean, ByVal bTransferRunningSubTotals As Boolean,
                                             ByVal bTransferZeroQuantity As Boolean, ByVal bTransferZeroPrice As Boolean, ByVal bOverrideDescription As Boolean, ByVal bOverridePrice As Boolean, ByVal bOverrideCost As Boolean,
                                             ByVal sPreferredWarehouse As String, ByVal bTaxFromCustomer As Boolean, ByVal bSuppressExchangeRateError As Boolean, ByVal bUseAlternatePriceFields As Boolean,
                                             ByVal sPromisedDate As String, ByVal sRequestedDate As String, ByVal bIgnoreCustomerOnHold As Boolean, ByVal bDocumentOnHold As Boolean,
                                             ByVal bOverrideNoFreeStock As Boolean, ByVal bDoNotAllocateStock As Boolean, ByVal bSuppressItemNotAvailable As Boolean,
                                             ByVal bUseSageDeliveryAddress As Boolean, ByVal bTaxFromDocument As Boolean, ByVal bTransferCustomerCountryCode As Boolean, ByVal bSuppressDeliveryDatePast As Boolean,
                                             ByVal bTransferShippingCost As Boolean, ByVal sShippingCostLineType As String, ByVal sShippingCostCode As String, ByVal sShippingCostDescription As String) As Boolean
            Return PostSales("SalesOrders", sDocumentNo, doc, bChangeSign, bTransferExcludeLines, bTransferDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals,
                             bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, bOverridePrice, bOverrideCost, sPreferredWarehouse, bTaxFromCustomer, bSuppressExchangeRateError, bUseAlternatePriceFields,
                             sPromisedDate, sRequestedDate, bIgnoreCustomerOnHold, bDocumentOnHold, bOverrideNoFreeStock, bDoNotAllocateStock, bSuppressItemNotAvailable,
                             bUseSageDeliveryAddress, bTaxFromDocument, bTransferCustomerCountryCode, bSuppressDeliveryDatePast, bTransferShippingCost, sShippingCostLineType, sShippingCostCode, sShippingCostDescription)
        End Function

        ''' <summary>Creates a pro forma invoice; the options as SalesOrderCreate's, the customer's hold not checked.</summary>
        Public Function SalesProFormaInvoiceCreate(ByVal doc As Document.Document, ByVal bChangeSign As Boolean,
                                                   ByVal bTransferExcludeLines As Boolean, ByVal bTransferDontPrintLines As Boolean, ByVal bTransferComments As Boolean, ByVal bTransferGroupHeaders As Boolean, ByVal bTransferSubTotals As Boolean, ByVal bTransferRunningSubTotals As Boolean,
                                                   ByVal bTransferZeroQuantity As Boolean, ByVal bTransferZeroPrice As Boolean, ByVal bOverrideDescription As Boolean, ByVal bOverridePrice As Boolean, ByVal bOverrideCost As Boolean,
                                                   ByVal sPreferredWarehouse As String, ByVal bTaxFromCustomer As Boolean, ByVal bSuppressExchangeRateError As Boolean, ByVal bUseAlternatePriceFields As Boolean,
                                                   ByVal sPromisedDate As String, ByVal sRequestedDate As String, ByVal bOverrideNoFreeStock As Boolean, ByVal bDoNotAllocateStock As Boolean,
                                                   ByVal bUseSageDeliveryAddress As Boolean, ByVal bTaxFromDocument As Boolean, ByVal bTransferCustomerCountryCode As Boolean,
                                                   ByVal bTransferShippingCost As Boolean, ByVal sShippingCostLineType As String, ByVal sShippingCostCode As String, ByVal sShippingCostDescription As String) As Boolean
            Return PostSales("SalesProformas", Nothing, doc, bChangeSign, bTransferExcludeLines, bTransferDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals,
                             bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, bOverridePrice, bOverrideCost, sPreferredWarehouse, bTaxFromCustomer, bSuppressExchangeRateError, bUseAlternatePriceFields,
                             sPromisedDate, sRequestedDate, bOverrideNoFreeStock:=bOverrideNoFreeStock, bDoNotAllocateStock:=bDoNotAllocateStock, bSuppressItemNotAvailable:=False,
                             bUseSageDeliveryAddress:=bUseSageDeliveryAddress, bTaxFromDocument:=bTaxFromDocument, bTransferCustomerCountryCode:=bTransferCustomerCountryCode,
                             bTransferShippingCost:=bTransferShippingCost, sShippingCostLineType:=sShippingCostLineType, sShippingCostCode:=sShippingCostCode, sShippingCostDescription:=sShippingCostDescription)
        End Function

        ''' <summary>
        ''' Creates a sales invoice of the lines that make the QuoteWerks totals (product, charge and
        ''' discount lines, not Exclude ones; products of no quantity left out) and of its shipping (a
        ''' free text line at the sales carriage's tax and nominal codes), at their prices and tax
        ''' (converted unless the document holds them in the alternate currency), the stock not allocated.
        ''' </summary>
        Public Function SalesInvoiceCreate(ByVal doc As Document.Document, ByVal bChangeSign As Boolean) As Boolean
            Return PostSales("SalesInvoices", Nothing, doc, bChangeSign, bUseAlternatePriceFields:=doc.PricesInAlternateCurrency, bTransferShippingCost:=True, sShippingCostLineType:="FreeText", sShippingCostDescription:="Carriage")
        End Function

        ''' <summary>Creates a sales credit note as SalesInvoiceCreate does an invoice.</summary>
        Public Function SalesCreditNoteCreate(ByVal doc As Document.Document, ByVal bChangeSign As Boolean) As Boolean
            Return PostSales("SalesCreditNotes", Nothing, doc, bChangeSign, bUseAlternatePriceFields:=doc.PricesInAlternateCurrency, bTransferShippingCost:=True, sShippingCostLineType:="FreeText", sShippingCostDescription:="Carriage")
        End Function

        ''' <summary>
        ''' Posts a sales document to the table (a new one, or the lines of order sDocumentNo) for
        ''' the customer doc.ContactSoldAddress.CompanyAccount and sets doc.SageSalesDocNo. The
        ''' options, their defaults those of an invoice:
        ''' - bChangeSign: prices, net and tax amounts change sign;
        ''' - bTransfer...: the Exclude and Don't Print lines, comments, group headers, subtotals and
        '''   running subtotals (as comment lines), product lines of no quantity or price go;
        ''' - bOverrideDescription, bOverridePrice, bOverrideCost: a stock item line takes the
        '''   QuoteWerks description, price and cost rather than Sage's; prices and costs only where
        '''   the user's role may change them;
        ''' - bTaxFromCustomer: every line takes the customer's tax code, else bTaxFromDocument the
        '''   QuoteWerks line's, else an item's own (free text lines the QuoteWerks line's);
        ''' - the exchange rate of a customer in another currency is the QuoteWerks rate, which must
        '''   be Sage's unless bSuppressExchangeRateError; Sage's prices and costs are converted with
        '''   it, and QuoteWerks' unless bUseAlternatePriceFields (they are then in that currency already);
        ''' - sPromisedDate, sRequestedDate: the document's delivery dates (a product line's own come
        '''   first); a date before today is refused unless bSuppressDeliveryDatePast;
        ''' - a customer on hold is refused unless bIgnoreCustomerOnHold; bDocumentOnHold puts the
        '''   document on hold;
        ''' - stock lines are allocated from the line's, the preferred or the document's warehouse
        '''   (else the first holding the item) unless bDoNotAllocateStock; an item held in no such
        '''   warehouse is refused unless bSuppressItemNotAvailable, too little free stock unless
        '''   bOverrideNoFreeStock (what is free is allocated);
        ''' - the delivery address is the Sage customer's (bUseSageDeliveryAddress) or QuoteWerks';
        '''   bTransferCustomerCountryCode gives it the customer's country code;
        ''' - bTransferShippingCost adds the document's shipping as a line of the type, code and
        '''   description given.
        ''' </summary>
        Private Function PostSales(ByVal sTable As String, ByVal sDocumentNo As String, ByVal doc As Document.Document, ByVal bChangeSign As Boolean,
                                   Optional ByVal bTransferExcludeLines As Boolean = False, Optional ByVal bTransferDontPrintLines As Boolean = True, Optional ByVal bTransferComments As Boolean = False,
                                   Optional ByVal bTransferGroupHeaders As Boolean = False, Optional ByVal bTransferSubTotals As Boolean = False, Optional ByVal bTransferRunningSubTotals As Boolean = False,
                                   Optional ByVal bTransferZeroQuantity As Boolean = False, Optional ByVal bTransferZeroPrice As Boolean = True, Optional ByVal bOverrideDescription As Boolean = True,
                                   Optional ByVal bOverridePrice As Boolean = True, Optional ByVal bOverrideCost As Boolean = True, Optional ByVal sPreferredWarehouse As String = "",
                                   Optional ByVal bTaxFromCustomer As Boolean = False, Optional ByVal bSuppressExchangeRateError As Boolean = False, Optional ByVal bUseAlternatePriceFields As Boolean = False,
                                   Optional ByVal sPromisedDate As String = "", Optional ByVal sRequestedDate As String = "", Optional ByVal bIgnoreCustomerOnHold As Boolean = True, Optional ByVal bDocumentOnHold As Boolean = False,
                                   Optional ByVal bOverrideNoFreeStock As Boolean = False, Optional ByVal bDoNotAllocateStock As Boolean = True, Optional ByVal bSuppressItemNotAvailable As Boolean = True,
                                   Optional ByVal bUseSageDeliveryAddress As Boolean = False, Optional ByVal bTaxFromDocument As Boolean = True, Optional ByVal bTransferCustomerCountryCode As Boolean = False,
                                   Optional ByVal bSuppressDeliveryDatePast As Boolean = True, Optional ByVal bTransferShippingCost As Boolean = False, Optional ByVal sShippingCostLineType As String = "",
                                   Optional ByVal sShippingCostCode As String = "", Optional ByVal sShippingCostDescription As String = "") As Boolean
            Try
                Dim documents As Api.Table = m_company.Table(sTable)
                Dim holdings As Api.Table = m_company.Table("WarehouseItems")
                Dim sale As Api.Record
                Dim customer As Api.Record
                Dim CheckDate = Sub(d As Date)
                                    If d <> Date.MinValue AndAlso d < Today AndAlso Not bSuppressDeliveryDatePast Then Throw New ApplicationException("The delivery date " & d.ToShortDateString & " is in the past.")
                                End Sub
                Dim dRequested As Date = If(IsDate(sRequestedDate), CDate(sRequestedDate), Date.MinValue)
                Dim dPromised As Date = If(IsDate(sPromisedDate), CDate(sPromisedDate), Date.MinValue)
                CheckDate(dRequested)
                CheckDate(dPromised)

                If sDocumentNo Is Nothing Then
                    customer = Account("Customers", doc.ContactSoldAddress.CompanyAccount)
                    If customer Is Nothing Then Throw New ApplicationException("The customer account '" & doc.ContactSoldAddress.CompanyAccount & "' does not exist in Sage 200.")
                    If Flag(customer("OnHold")) AndAlso Not bIgnoreCustomerOnHold Then Throw New ApplicationException("The customer account '" & CStr(customer("Reference")) & "' is on hold.")
                    sale = documents.Add()
                    sale("DocumentNo") = documents.NextNumber()
                    sale("DocumentDate") = If(doc.DocumentDate = Date.MinValue, Today, doc.DocumentDate)
                    sale("CustomerReference") = customer("Reference")
                    sale("CustomerDocumentNo") = doc.CustomerPO
                    sale("TakenBy") = doc.SoldBy
                    sale("OnHold") = bDocumentOnHold
                    sale("CurrencyCode") = customer("CurrencyCode")
                    sale("ExchangeRate") = ExchangeRate(CStr(customer("CurrencyCode")), doc.ExchangeRate, bSuppressExchangeRateError)
                    If dRequested <> Date.MinValue Then sale("RequestedDeliveryDate") = dRequested
                    If dPromised <> Date.MinValue Then sale("PromisedDeliveryDate") = dPromised
                    SetDeliveryAddress(sale, If(bUseSageDeliveryAddress, Fill(New Contact, customer), doc.ContactDelAddress))
                    If bTransferCustomerCountryCode Then sale("DeliveryCountryCode") = customer("CountryCode")
                    sale("SettlementDiscountPercent") = doc.EarlySettlementDiscount
                    sale("SettlementDays") = doc.EarlySettlementDays
                    sale("OrderDiscountPercent") = doc.OrderDiscount
                    sale("OrderPriority") = doc.ContactSoldAddress.OrderPriority
                    SetAnalysis(sale, doc.SalesNotes01, doc.SalesNotes02, doc.SalesNotes03, doc.SalesNotes04, doc.SalesNotes05, doc.SalesNotes06)
                    SetOverrides(sale, doc.OverrideFieldsSales, doc.OverrideValuesSales, doc.OverrideBlanksSales)
                Else
                    sale = documents.Item("DocumentNo", sDocumentNo)
                    If sale Is Nothing Then Throw New ApplicationException("The Sales Order '" & sDocumentNo & "' does not exist in Sage 200.")
                    customer = Account("Customers", CStr(sale("CustomerReference")))
                    For Each old As Api.Record In sale.Lines.Where(Function(l) Val(l("AllocatedQuantity")) <> 0)
                        Dim holding As Api.Record = holdings.Find("Code", "=", old("Code")).First(Function(h) String.Compare(CStr(h("Warehouse")), CStr(old("Warehouse")), True) = 0)
                        holding("QuantityAllocated") = Val(holding("QuantityAllocated")) - Val(old("AllocatedQuantity"))
                    Next
                    sale.RemoveLines()
                End If

                ' Prices are converted to the document's currency (QuoteWerks' alternate ones are in
                ' it); amounts are signed.
                Dim dSign As Double = If(bChangeSign, -1, 1)
                Dim dRate As Double = Val(sale("ExchangeRate")) * dSign
                Dim dDocRate As Double = If(bUseAlternatePriceFields, dSign, dRate)
                Dim stock As Api.Table = m_company.Table("StockItems")
                Dim charges As Api.Table = m_company.Table("Charges")
                Dim filter As New LineFilter With {.Exclude = bTransferExcludeLines, .DontPrint = bTransferDontPrintLines, .Comments = bTransferComments, .GroupHeaders = bTransferGroupHeaders,
                    .SubTotals = bTransferSubTotals, .RunningSubTotals = bTransferRunningSubTotals, .Charges = True, .Discounts = True, .ZeroQuantity = bTransferZeroQuantity, .ZeroPrice = bTransferZeroPrice, .Sales = True}

                For Each line As LineItem In doc.LineItems.Where(AddressOf filter.Passes)
                    Dim row As Api.Record = sale.AddLine()
                    If Not Priced(line) Then
                        row("LineType") = "Comment"
                        row("Description") = line.ShortNameSales
                        Continue For
                    End If
                    Dim item As Api.Record = Nothing
                    If line.LineType = hitLineType.hitProduct Then item = Find(stock, line.CodeSales)
                    If line.LineType = hitLineType.hitCharge Then item = Find(charges, line.CodeSales)
                    Dim bStock As Boolean = item IsNot Nothing AndAlso line.LineType = hitLineType.hitProduct
                    row("LineType") = If(item Is Nothing, "FreeText", If(bStock, "Standard", "Charge"))
                    row("Code") = If(item Is Nothing, "", item("Code"))
                    row("Description") = If(bOverrideDescription OrElse item Is Nothing, line.ShortNameSales, item("Name"))
                    Dim dQuantity As Decimal = If(line.LineType = hitLineType.hitProduct, CDec(line.Quantity), 1)
                    row("Quantity") = dQuantity
                    Dim dNet As Double
                    If bStock AndAlso Not (bOverridePrice AndAlso CanOverrideSOPPrices) Then
                        row("UnitPrice") = Math.Round(Val(item("SellingPrice")) * dRate, 4)
                        dNet = Math.Round(dQuantity * Val(item("SellingPrice")) * dRate, 2)
                    Else
                        row("UnitPrice") = Math.Round(If(line.LineType = hitLineType.hitProduct, line.UnitPrice, line.NetPrice) * dDocRate, 4)
                        dNet = Math.Round(line.NetPrice * dDocRate, 2)
                    End If
                    row("NetValue") = dNet
                    row("UnitCost") = Math.Round(If(bStock AndAlso Not (bOverrideCost AndAlso CanOverrideSOPCosts), Val(item("CostPrice")) * dRate, CDbl(line.UnitCost) * dDocRate), 4)
                    Dim sTaxCode As String = If(bTaxFromCustomer, CStr(customer("TaxCode")), If(bTaxFromDocument OrElse item Is Nothing, line.TaxCode, CStr(item("TaxCode"))))
                    row("TaxCode") = sTaxCode
                    row("TaxValue") = Math.Round(dNet * TaxRate(sTaxCode) / 100, 2)
                    CheckDate(line.RequestedDate)
                    CheckDate(line.PromisedDate)
                    Dim dLineDate As Date = If(line.RequestedDate <> Date.MinValue, line.RequestedDate, dRequested)
                    If dLineDate <> Date.MinValue Then row("RequestedDate") = dLineDate
                    dLineDate = If(line.PromisedDate <> Date.MinValue, line.PromisedDate, dPromised)
                    If dLineDate <> Date.MinValue Then row("PromisedDate") = dLineDate
                    row("PickingListComment") = line.SpareText01
                    row("DespatchNoteComment") = line.SpareText02
                    SetAnalysis(row, line.SalesNotes01, line.SalesNotes02, line.SalesNotes03, line.SalesNotes04, line.SalesNotes05, line.SalesNotes06)
                    If bStock Then
                        Dim sWarehouse As String = WarehouseOf(line, sPreferredWarehouse, doc)
                        Dim holding As Api.Record = HoldingOf(holdings, CStr(item("Code")), sWarehouse)
                        If holding Is Nothing Then
                            If Not bSuppressItemNotAvailable Then Throw New ApplicationException("The item '" & CStr(item("Code")) & "' is not available in the warehouse '" & sWarehouse & "'.")
                        Else
                            row("Warehouse") = holding("Warehouse")
                            If Not bDoNotAllocateStock Then
                                Dim dFree As Decimal = Math.Max(CDec(Val(holding("QuantityInStock")) - Val(holding("QuantityAllocated"))), 0)
                                If dFree < dQuantity AndAlso Not bOverrideNoFreeStock Then Throw New ApplicationException("There is not enough free stock of the item '" & CStr(item("Code")) & "' in the warehouse '" & CStr(holding("Warehouse")) & "'.")
                                row("AllocatedQuantity") = Math.Min(dFree, dQuantity)
                                holding("QuantityAllocated") = CDec(Val(holding("QuantityAllocated"))) + Math.Min(dFree, dQuantity)
                            End If
                        End If
                    End If
                    SetOverrides(row, line.OverrideFieldsSales, line.OverrideValuesSales, line.OverrideBlanksSales)
                Next

                If bTransferShippingCost AndAlso doc.CarriageSales <> 0 Then
                    Dim row As Api.Record = sale.AddLine()
                    row("LineType") = sShippingCostLineType
                    row("Code") = sShippingCostCode
                    row("Description") = sShippingCostDescription
                    row("Quantity") = 1
                    row("UnitPrice") = Math.Round(doc.CarriageSales * dDocRate, 4)
                    row("NetValue") = Math.Round(doc.CarriageSales * dDocRate, 2)
                    row("TaxCode") = doc.CarriageTaxCodeSales
                    row("TaxValue") = Math.Round(doc.CarriageTaxSales * dDocRate, 2)
                    row("NominalCode") = doc.CarriageNominalCodeSales
                End If

                documents.Save()
                holdings.Save()
                doc.SageSalesDocNo = CStr(sale("DocumentNo"))
                Return True
            Catch ex As ApplicationException
                UserMessaging.ErrorMessage("The Sage 200 document could not be created." & vbCrLf & vbCrLf & ex.Message)
                Return False
            End Try
        End Function

#End Region

#Region "Purchase orders"

        ''' <summary>
        ''' Creates a purchase order to the supplier of the vendor's product lines (their Vendor) and
        ''' returns its number in sPONumber. The options as PostSales', for costs; besides:
        ''' - only the vendor's product lines go, and its charge and discount lines (bTransferCharges,
        '''   bTransferDiscounts) or those of no vendor; text lines go on every order; a vendor none of
        '''   whose product lines goes gets no order;
        ''' - the shipping of the vendor's lines goes as one free text carriage line at the purchase
        '''   carriage's tax and nominal codes (untaxed when its tax ID is 0);
        ''' - bTaxFromSupplier: every line takes the supplier's tax code, else the QuoteWerks line's;
        ''' - the order is in the supplier's currency: Sage's costs are converted to it, and the
        '''   document's unless bUseAlternatePriceFields puts them in that currency already (else
        '''   they go back to the base currency at the document's rate first);
        ''' - a stock line goes to the line's, the preferred or the document's warehouse, else to the
        '''   first holding the item;
        ''' - the delivery address is the document's PO delivery address text (bPODeliveryAddress,
        '''   one line a field: name, address 1 to 3, city, county, post code), else its sales
        '''   delivery address (bOverrideDeliveryAddress), else its purchase delivery address;
        ''' - an order taking the supplier over its credit limit is refused unless
        '''   bIgnoreSupplierOverLimit; bDocumentOnHold puts it on hold.
        ''' </summary>
        Public Function PurchaseOrderCreate(ByVal doc As Document.Document, ByVal sVendor As String, ByRef sPONumber As String, ByVal bChangeSign As Boolean,
                                            ByVal bTransferExcludeLines As Boolean, ByVal bTransferDontPrintLines As Boolean, ByVal bTransferComments As Boolean, ByVal bTransferGroupHeaders As Boolean, ByVal bTransferSubTotals As Boolean, ByVal bTransferRunningSubTotals As Boolean,
                                            ByVal bTransferCharges As Boolean, ByVal bTransferDiscounts As Boolean, ByVal bTransferZeroQuantity As Boolean, ByVal bTransferZeroPrice As Boolean,
                                            ByVal bOverrideDeliveryAddress As Boolean, ByVal bOverrideDescription As Boolean, ByVal bOverrideCost As Boolean, ByVal sPreferredWarehouse As String, ByVal bTaxFromSupplier As Boolean,
                                            ByVal bUseAlternatePriceFields As Boolean, ByVal bIgnoreSupplierOverLimit As Boolean, ByVal bDocumentOnHold As Boolean, ByVal bPODeliveryAddress As Boolean) As Boolean
            Try
                Dim filter As New LineFilter With {.Exclude = bTransferExcludeLines, .DontPrint = bTransferDontPrintLines, .Comments = bTransferComments, .GroupHeaders = bTransferGroupHeaders,
                    .SubTotals = bTransferSubTotals, .RunningSubTotals = bTransferRunningSubTotals, .Charges = bTransferCharges, .Discounts = bTransferDiscounts, .ZeroQuantity = bTransferZeroQuantity, .ZeroPrice = bTransferZeroPrice}
                Dim first As LineItem = doc.LineItems.FirstOrDefault(Function(l) l.LineType = hitLineType.hitProduct AndAlso l.Vendor IsNot Nothing AndAlso String.Compare(l.VendorName, sVendor, True) = 0 AndAlso filter.Passes(l))
                If first Is Nothing Then Throw New ApplicationException("No Line Items found on the document for the Supplier '" & sVendor & "'.")
                Dim supplier As Api.Record = Account("Suppliers", first.Vendor.CompanyID)
                If supplier Is Nothing Then Throw New ApplicationException("The supplier account '" & first.Vendor.CompanyID & "' does not exist in Sage 200.")

                Dim orders As Api.Table = m_company.Table("PurchaseOrders")
                Dim order As Api.Record = orders.Add()
                order("DocumentNo") = orders.NextNumber()
                order("DocumentDate") = If(doc.DocumentDate = Date.MinValue, Today, doc.DocumentDate)
                order("SupplierReference") = supplier("Reference")
                order("OnHold") = bDocumentOnHold
                order("CurrencyCode") = supplier("CurrencyCode")
                order("ExchangeRate") = ExchangeRate(CStr(supplier("CurrencyCode")), -1, False)
                If bPODeliveryAddress Then
                    Dim p() As String = (doc.PODeliveryAddress & StrDup(6, vbLf)).Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
                    SetDeliveryAddress(order, New Contact With {.CompanyName = p(0), .Address1 = p(1), .Address2 = p(2), .Address3 = p(3), .City = p(4), .State = p(5), .PostalCode = p(6)})
                Else
                    SetDeliveryAddress(order, If(bOverrideDeliveryAddress, doc.ContactDelAddress, doc.ContactPurchaseDelAddress))
                End If
                SetAnalysis(order, doc.PurchaseNotes01, doc.PurchaseNotes02, doc.PurchaseNotes03, doc.PurchaseNotes04, doc.PurchaseNotes05, doc.PurchaseNotes06)
                SetOverrides(order, doc.OverrideFieldsPurchase, doc.OverrideValuesPurchase, doc.OverrideBlanksPurchase)

                ' Sage's costs are in the base currency, the document's in its own (the alternate one, at
                ' the document's rate); both are converted to the supplier's; amounts are signed.
                Dim dSign As Double = If(bChangeSign, -1, 1)
                Dim dRate As Double = Val(order("ExchangeRate")) * dSign
                Dim dDocRate As Double = If(Not bUseAlternatePriceFields, dRate, If(String.Compare(doc.AlternateCurrency, CStr(order("CurrencyCode")), True) = 0, dSign, dRate / doc.ExchangeRate))
                Dim stock As Api.Table = m_company.Table("StockItems")
                Dim holdings As Api.Table = m_company.Table("WarehouseItems")
                Dim dTotal As Double = 0
                Dim dCarriage As Double = 0

                For Each line As LineItem In doc.LineItems.Where(AddressOf filter.Passes)
                    If Priced(line) AndAlso String.Compare(line.VendorName, sVendor, True) <> 0 AndAlso (line.LineType = hitLineType.hitProduct OrElse line.VendorName <> "") Then Continue For
                    Dim row As Api.Record = order.AddLine()
                    If Not Priced(line) Then
                        row("LineType") = "Comment"
                        row("Description") = line.ShortNamePurchase
                        Continue For
                    End If
                    If String.Compare(line.VendorName, sVendor, True) = 0 Then dCarriage += line.ShippingCost
                    Dim item As Api.Record = If(line.LineType = hitLineType.hitProduct, Find(stock, line.CodeSales), Nothing)
                    row("LineType") = If(item Is Nothing, "FreeText", "Standard")
                    row("Code") = If(item Is Nothing, "", item("Code"))
                    row("SupplierCode") = line.CodePurchase
                    row("Description") = If(bOverrideDescription OrElse item Is Nothing, line.ShortNamePurchase, item("Name"))
                    Dim dQuantity As Decimal = If(line.LineType = hitLineType.hitProduct, CDec(line.Quantity), 1)
                    row("Quantity") = dQuantity
                    Dim dNet As Double
                    If item IsNot Nothing AndAlso Not bOverrideCost Then
                        row("UnitCost") = Math.Round(Val(item("CostPrice")) * dRate, 4)
                        dNet = Math.Round(dQuantity * Val(item("CostPrice")) * dRate, 2)
                    Else
                        row("UnitCost") = Math.Round(If(line.LineType = hitLineType.hitProduct, line.UnitCost, line.NetCost) * dDocRate, 4)
                        dNet = Math.Round(line.NetCost * dDocRate, 2)
                    End If
                    row("NetValue") = dNet
                    Dim sTaxCode As String = If(bTaxFromSupplier, CStr(supplier("TaxCode")), line.TaxCode)
                    row("TaxCode") = sTaxCode
                    Dim dTax As Double = Math.Round(dNet * TaxRate(sTaxCode) / 100, 2)
                    row("TaxValue") = dTax
                    dTotal += dNet + dTax
                    If item IsNot Nothing Then
                        Dim sWarehouse As String = WarehouseOf(line, sPreferredWarehouse, doc)
                        If sWarehouse = "" Then sWarehouse = CStr(HoldingOf(holdings, CStr(item("Code")), "")?.Item("Warehouse"))
                        If sWarehouse <> "" Then row("Warehouse") = sWarehouse
                    End If
                    If line.RequestedDate <> Date.MinValue Then row("RequestedDate") = line.RequestedDate
                    If line.PromisedDate <> Date.MinValue Then row("PromisedDate") = line.PromisedDate
                    row("PickingListComment") = line.SpareText03
                    row("DespatchNoteComment") = line.SpareText04
                    SetAnalysis(row, line.PurchaseNotes01, line.PurchaseNotes02, line.PurchaseNotes03, line.PurchaseNotes04, line.PurchaseNotes05, line.PurchaseNotes06)
                    SetOverrides(row, line.OverrideFieldsPurchase, line.OverrideValuesPurchase, line.OverrideBlanksPurchase)
                Next

                If dCarriage <> 0 Then
                    Dim dNet As Double = Math.Round(dCarriage * dDocRate, 2)
                    Dim sTaxCode As String = If(bTaxFromSupplier AndAlso doc.CarriageTaxIDPurchase <> 0, CStr(supplier("TaxCode")), doc.CarriageTaxCodePurchase)
                    Dim row As Api.Record = order.AddLine()
                    row("LineType") = "FreeText"
                    row("Description") = "Carriage"
                    row("Quantity") = 1
                    row("UnitCost") = dNet
                    row("NetValue") = dNet
                    row("TaxCode") = sTaxCode
                    Dim dTax As Double = Math.Round(dNet * TaxRate(sTaxCode) / 100, 2)
                    row("TaxValue") = dTax
                    row("NominalCode") = doc.CarriageNominalCodePurchase
                    dTotal += dNet + dTax
                End If

                If Val(supplier("CreditLimit")) > 0 AndAlso Val(supplier("Balance")) + dTotal > Val(supplier("CreditLimit")) AndAlso Not bIgnoreSupplierOverLimit Then
                    Throw New ApplicationException("The Purchase Order would take the supplier '" & CStr(supplier("Name")) & "' over its credit limit.")
                End If
                orders.Save()
                sPONumber = CStr(order("DocumentNo"))
                Return True
            Catch ex As ApplicationException
                UserMessaging.ErrorMessage("The Sage 200 Purchase Order could not be created." & vbCrLf & vbCrLf & ex.Message)
                Return False
            End Try
        End Function

#End Region

#Region "Helpers"

        ''' <summary>Which lines of the document go to a Sage document, by the transfer options.</summary>
        Private Class LineFilter
            Public Exclude, DontPrint, Comments, GroupHeaders, SubTotals, RunningSubTotals, Charges, Discounts, ZeroQuantity, ZeroPrice, Sales As Boolean

            ''' <summary>A product line of no quantity, or of no price (Sales) or cost, goes only by ZeroQuantity or ZeroPrice.</summary>
            Public Function Passes(ByVal line As LineItem) As Boolean
                If line.Exclude AndAlso Not Exclude Then Return False
                If line.DontPrint AndAlso Not DontPrint Then Return False
                Select Case line.LineType
                    Case hitLineType.hitProduct
                        If line.Quantity = 0 AndAlso Not ZeroQuantity Then Return False
                        Return ZeroPrice OrElse If(Sales, line.UnitPrice, line.UnitCost) <> 0
                    Case hitLineType.hitCharge : Return Charges
                    Case hitLineType.hitDiscount : Return Discounts
                    Case hitLineType.hitComment : Return Comments
                    Case hitLineType.hitGroupHeader : Return GroupHeaders
                    Case hitLineType.hitSubTotal : Return SubTotals
                    Case hitLineType.hitRunningSubTotal : Return RunningSubTotals
                    Case Else : Return False
                End Select
            End Function
        End Class

        ''' <summary>
        ''' The exchange rate of a document in the currency: 1 for the base currency; else the
        ''' QuoteWerks rate where given (not -1), which must be Sage's unless bSuppressError, or Sage's.
        ''' </summary>
        Private Function ExchangeRate(ByVal sCurrency As String, ByVal dDocumentRate As Double, ByVal bSuppressError As Boolean) As Double
            Dim currency As Api.Record = m_company.Table("Currencies").Item("Code", sCurrency)
            If currency Is Nothing OrElse Flag(currency("Base")) Then Return 1
            Dim dRate As Double = Val(currency("ExchangeRate"))
            If dDocumentRate = -1 OrElse dDocumentRate = dRate Then Return dRate
            If Not bSuppressError Then Throw New ApplicationException("The exchange rate on the QuoteWerks Document (" & dDocumentRate & ") is not the Sage 200 rate for " & sCurrency & " (" & dRate & ").")
            Return dDocumentRate
        End Function

        ''' <summary>The warehouse of a line's stock: its own, the preferred or the document's; "" for any.</summary>
        Private Shared Function WarehouseOf(ByVal line As LineItem, ByVal sPreferredWarehouse As String, ByVal doc As Document.Document) As String
            Return If({line.Warehouse, sPreferredWarehouse, doc.SupplyFromWarehouse}.FirstOrDefault(Function(w) Not String.IsNullOrEmpty(w)), "")
        End Function

        ''' <summary>The item's holding in the warehouse; for "" in the first warehouse that holds it.</summary>
        Private Shared Function HoldingOf(ByVal holdings As Api.Table, ByVal sCode As String, ByVal sWarehouse As String) As Api.Record
            Return holdings.Find("Code", "=", sCode).FirstOrDefault(Function(h) sWarehouse = "" OrElse String.Compare(CStr(h("Warehouse")), sWarehouse, True) = 0)
        End Function

        ''' <summary>The rate of the tax code, a percentage.</summary>
        Private Function TaxRate(ByVal sCode As String) As Double
            Dim tax As Api.Record = Find(m_company.Table("TaxCodes"), sCode)
            If tax Is Nothing Then Throw New ApplicationException("The tax code '" & sCode & "' is not set up in Sage 200.")
            Return Val(tax("Rate"))
        End Function

        Private Shared Sub SetDeliveryAddress(ByVal record As Api.Record, ByVal c As Contact)
            record("DeliveryName") = c.CompanyName
            record("DeliveryContact") = c.ContactName
            record("DeliveryAddress1") = c.Address1
            record("DeliveryAddress2") = c.Address2
            record("DeliveryAddress3") = c.Address3
            record("DeliveryCity") = c.City
            record("DeliveryCounty") = c.State
            record("DeliveryPostCode") = c.PostalCode
            record("DeliveryCountry") = c.Country
        End Sub

        Private Shared Sub SetAnalysis(ByVal record As Api.Record, ParamArray notes() As String)
            For i As Integer = 0 To notes.Length - 1
                If Not String.IsNullOrEmpty(notes(i)) Then record("Analysis" & (i + 1)) = notes(i)
            Next
        End Sub

        ''' <summary>Writes each override field; an empty value only where its blank is allowed.</summary>
        Private Shared Sub SetOverrides(ByVal record As Api.Record, ByVal fields As List(Of String), ByVal values As List(Of String), ByVal blanks As List(Of Boolean))
            For i As Integer = 0 To fields.Count - 1
                If values(i) <> "" OrElse blanks(i) Then record(fields(i)) = values(i)
            Next
        End Sub

        ''' <summary>A product, charge or discount line: one with a price, not text.</summary>
        Private Shared Function Priced(ByVal line As LineItem) As Boolean
            Return line.LineType = hitLineType.hitProduct OrElse line.LineType = hitLineType.hitCharge OrElse line.LineType = hitLineType.hitDiscount
        End Function

        Private Shared Function Flag(ByVal value As Object) As Boolean
            Return String.Compare(CStr(value), "True", True) = 0
        End Function

#End Region

    End Class

End Namespace
