' Builds an in-memory snapshot of the open quote document, ready to be posted as a sales document
' and as purchase documents on the accounts side. The constructor reads header values through the
' late-bound QWApp.DocFunctions and resolves tax codes through sdo. It then walks every source
' line, wraps each one in a LineItem subclass chosen by its line type, and accumulates net, tax,
' vendor and carriage totals. After construction, callers read the properties, record created
' document numbers through SageSalesDocNo and SagePurchaseDocNo, add header overrides, and may
' call RollupProductQuantities or DocParseMacroString. Option Strict Off lets the late-bound QWApp
' calls and the untyped SagePurchaseDocNo property compile.
Option Strict Off
Imports System.Diagnostics
Imports System.Windows.Forms
Imports RalsaLin.MessageDB
Imports System.text
Imports Microsoft.Win32

''' <summary>
''' Holds one source document for the life of a transfer. The line, vendor and override collections
''' are plain arrays that grow one slot at a time with ReDim Preserve, and each array has a count
''' field that must be kept equal to its length.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class Document

    'QuoteWerks Document Special Document Header Fields
    Private m_code As String
    ''' <summary>
    ''' Stays -1 until a caller stores the created sales document number through SageSalesDocNo;
    ''' DocParseMacroString substitutes whatever value is here.
    ''' </summary>
    Private m_sageSalesDocNo As Integer
    Private m_name As String
    Private m_documentDate As Date
    Private m_dueDate As Date
    Private m_type As String
    Private m_status As String
    Private m_carriageSales As Single
    Private m_carriageTaxSales As Single
    Private m_carriageTaxIDSales As Integer
    Private m_carriageTaxCodeSales As String
    Private m_carriageNominalCodeSales As String
    Private m_carriageDepartmentIDSales As Integer
    Private m_carriageDepartmentCodeSales As String
    Private m_termsDaysSales As Integer
    Private m_globalNominalCodeSales As String
    Private m_globalTaxIDSales As Integer
    Private m_globalTaxCodeSales As String
    ''' <summary>
    ''' The purchase carriage total starts at zero and is summed from each line's ShippingCost in
    ''' the constructor loop, not read from the header.
    ''' </summary>
    Private m_carriagePurchaseTotal As Single = 0
    Private m_carriageTaxPurchaseTotalFromLineSum As Single = 0
    Private m_carriageTaxPurchaseTotalFromCarrSum As Single = 0
    Private m_carriageTaxIDPurchase As Integer
    Private m_carriageTaxCodePurchase As String
    Private m_carriageNominalCodePurchase As String
    Private m_carriageDepartmentIDPurchase As Integer
    Private m_carriageDepartmentCodePurchase As String
    Private m_termsDaysPurchase As Integer
    ''' <summary>
    ''' Default departments come from setup near the end of the header block, so these zero
    ''' initialisers only matter if that assignment is skipped.
    ''' </summary>
    Private m_globalDepartmentSales As Integer = 0
    Private m_globalDepartmentPurchase As Integer = 0


    'QuoteWerks Document calculated fields
    Private m_docTaxID As Integer
    Private m_docTaxCode As String
    Private m_docTaxRate As Single
    Private m_contactAddress As Contact
    Private m_contactDelAddress As Contact
    Private m_CustomerPO As String
    Private m_SoldBy As String
    ''' <summary>
    ''' Starts as a zero-length array, so GetUpperBound(0) is -1 and loops over it run zero times
    ''' until AddLine grows it; m_numLineItems mirrors its length.
    ''' </summary>
    Private m_lineItems(-1) As LineItem
    Private m_numLineItems As Integer = 0
    ''' <summary>
    ''' m_vendors and m_sagePurchaseDocNo are parallel arrays: AddVendor grows both together, so
    ''' index i of each refers to the same vendor.
    ''' </summary>
    Private m_vendors(-1) As String
    Private m_numVendors As Integer = 0
    Private m_sagePurchaseDocNo(-1) As Integer
    ''' <summary>
    ''' True only when the source reported at least one selected row; the selected row list itself
    ''' is handed to every line constructor.
    ''' </summary>
    Private m_selectedLineItems As Boolean
    Private m_numSelectedLineItems As Integer = 0
    Private m_selectedLineItemsList() As String
    Private m_unsupportedLines As Boolean = False
    Private m_excludeLines As Boolean = False
    Private m_numExcludeLines As Integer = 0
    Private m_dontPrintLines As Boolean = False
    Private m_numDontPrintLines As Integer = 0
    Private m_negativeLines As Boolean = False
    Private m_numNegativeLines As Integer = 0
    ''' <summary>
    ''' Holds the magnitude of negative net prices: a line at -15 adds +15 here, so this value is
    ''' never below zero.
    ''' </summary>
    Private m_sumNegativeLines As Single = 0
    Private m_positiveLines As Boolean = False
    Private m_numPositiveLines As Integer = 0
    Private m_sumPositiveLines As Single = 0
    Private m_netCost As Single = 0
    Private m_netPrice As Single = 0
    Private m_taxCost As Single = 0
    Private m_taxPrice As Single = 0
    Private m_totalCost As Single = 0
    Private m_totalPrice As Single = 0
    Private m_salesNotes01 As String
    Private m_salesNotes02 As String
    Private m_salesNotes03 As String
    Private m_globalDetails As String
    Private m_purchaseNotes01 As String
    Private m_purchaseNotes02 As String
    Private m_purchaseNotes03 As String
    Private m_PurchaseDocRef As String
    Private m_salesDocRef As String
    Private m_alternateCurrency As String
    ''' <summary>
    ''' Zero until a caller sets SageCurrencyIndex; nothing in this class derives it.
    ''' </summary>
    Private m_sageCurrencyIndex As Integer = 0
    ''' <summary>
    ''' Defaults to 1 and keeps that value when setup.ProductSellingPriceExact is True, because the
    ''' header exchange rate is then never read.
    ''' </summary>
    Dim m_exchangeRate As Double = 1
    ''' <summary>
    ''' Keeps the header tax rate as a percentage before the EU and zero-rate branches can change
    ''' m_docTaxRate; the purchase carriage tax after the loop uses this value.
    ''' </summary>
    Private m_qwDocTaxRate As Single

    'Document Header Overrides
    Private m_overrideFieldsSales(-1) As String
    ''' <summary>
    ''' The three sales override arrays are parallel to m_overrideFieldsSales and sized by
    ''' m_numOverridesSales; the purchase set below follows the same rule.
    ''' </summary>
    Private m_overrideValuesSales(-1) As String
    Private m_overrideBlanksSales(-1) As Boolean
    Private m_numOverridesSales As Integer = 0
    Private m_overrideFieldsPurchase(-1) As String
    Private m_overrideValuesPurchase(-1) As String
    Private m_overrideBlanksPurchase(-1) As Boolean
    Private m_numOverridesPurchase As Integer = 0

    ''' <summary>
    ''' Reads the header first, because the tax code, carriage and contact values it sets are read
    ''' back by the line item constructors through Me; then it builds the line items in source
    ''' order. It throws ApplicationException for unparsable dates or a tax rate with no matching
    ''' code, and a plain Exception if the user declines the tax-rate prompt.
    ''' </summary>
    Public Sub New(ByRef QWApp As Object, ByRef setup As Settings, ByRef pro As ProgressBar, ByRef sdo As hitSageConnection)

        'This method builds the Document from the QuoteWerks Document

        Dim intLineType As Integer
        Dim intLineID As Integer
        Dim strTemp As String
        ' The progress bar is forced visible while lines are read and set back to this saved state
        ' after the loop.
        Dim blnProgressVisible As Boolean = pro.Visible
        Dim blnNeedCustomerRecord As Boolean
        Dim blnNeedVendorRecords As Boolean

        pro.Visible = True

        'Spin through the Header section of the currently selected QW Quote and Create the document
        With QWApp.DocFunctions
            ' Document number and name pass through StripUnwantedCharacters; type, status and PO
            ' number do not.
            m_code = modGeneral.StripUnwantedCharacters(.GetDocumentHeaderValue("DocNo"))
            ' -1 marks that no sales document number has been recorded yet.
            m_sageSalesDocNo = -1
            strTemp = modGeneral.StripUnwantedCharacters(.GetDocumentHeaderValue("DocName"))
            m_name = CStr(IIf(String.IsNullOrEmpty(strTemp), "", strTemp))

            ' An empty date leaves the field at the Date default; a non-empty value that IsDate
            ' rejects aborts the whole build.
            strTemp = .GetDocumentHeaderValue("DocDate")
            If Not String.IsNullOrEmpty(strTemp) Then
                If IsDate(strTemp) Then
                    m_documentDate = CDate(strTemp)
                Else
                    Throw New ApplicationException("The Document Date value must be in a date format.")
                End If
            End If

            strTemp = .GetDocumentHeaderValue("DocDueDate")
            If Not String.IsNullOrEmpty(strTemp) Then
                If IsDate(strTemp) Then
                    m_dueDate = CDate(strTemp)
                Else
                    Throw New ApplicationException("The Document Due Date value must be in a date format.")
                End If
            End If

            strTemp = .GetDocumentHeaderValue("DocType")
            m_type = CStr(IIf(String.IsNullOrEmpty(strTemp), "", strTemp))

            strTemp = .GetDocumentHeaderValue("DocStatus")
            m_status = CStr(IIf(String.IsNullOrEmpty(strTemp), "", strTemp))

            'Get the Document's Exchange Rate
            If Not setup.ProductSellingPriceExact Then
                ' CDbl converts the header text, so this read happens only when exact selling
                ' prices are not required.
                m_exchangeRate = CDbl(.GetDocumentHeaderValue("ExchangeRate"))
            End If

            'Get the Document's Transaction Currency (i.e. Euro)
            m_alternateCurrency = .GetDocumentHeaderValue("&AlternateCurrencyIdentifier")

            'Get the Document's Overall Tax Rate
            strTemp = .GetDocumentHeaderValue("LocalTaxRate")
            ' The header holds the rate as a fraction, so it is scaled to a percentage: "0.2"
            ' becomes 20, and an empty value becomes 0.
            If String.IsNullOrEmpty(strTemp) Then
                m_docTaxRate = 0
            Else
                m_docTaxRate = CDbl(strTemp) * 100
            End If
            ' The header rate is captured here, before any override below can change m_docTaxRate.
            m_qwDocTaxRate = m_docTaxRate

            ' The first lookup must succeed even if the EU logic later replaces the code, because
            ' m_docTaxID is taken from it for the carriage settings that follow.
            m_docTaxCode = sdo.GetTaxCode(m_docTaxRate)
            If String.IsNullOrEmpty(m_docTaxCode) Then
                Throw New ApplicationException("A Tax Code for a Tax Rate of " & m_docTaxRate.ToString & "% could not be found in Sage. " & _
                                                "Please check the QuoteWerks document Tax Rate is correct or add this Tax Rate to Sage " & _
                                                "Configuration Settings and try again.")
            End If
            ' The ID is the tax code without its first character, so a code of "T1" gives 1; this
            ' is the inverse of the "T" & ID form built below.
            m_docTaxID = CInt(Right(m_docTaxCode, m_docTaxCode.Length - 1))

            'Get Quote Shipping charge from QuoteWerks and add as a new Line Item
            strTemp = .GetDocumentHeaderValue("ShippingAmount")
            ' A missing shipping amount counts as zero carriage.
            m_carriageSales = CDbl(IIf(String.IsNullOrEmpty(strTemp), 0, strTemp))
            ' The setup carriage tax code works only as a switch: 0 forces carriage to "T0" with
            ' no tax, and any other value is replaced by the document's own tax ID and code. For
            ' example, carriage of 50 at a 20% rate gives a carriage tax of 10.
            m_carriageTaxIDSales = setup.DocumentCarriageTaxCodeSales
            If m_carriageTaxIDSales = 0 Then
                m_carriageTaxSales = 0
                m_carriageTaxCodeSales = "T0"
            Else
                m_carriageTaxSales = m_carriageSales * (m_docTaxRate / 100)
                m_carriageTaxIDSales = m_docTaxID
                m_carriageTaxCodeSales = m_docTaxCode
            End If
            m_carriageNominalCodeSales = setup.DocumentCarriageNominalCodeSales
            m_carriageDepartmentIDSales = setup.DocumentCarriageDepartmentCodeSales
            ' The department ID is zero-padded to three digits for the code form, so 5 becomes
            ' "005".
            m_carriageDepartmentCodeSales = m_carriageDepartmentIDSales.ToString("000")
            m_termsDaysSales = setup.DocumentSettlementDueDaysDefaultSales

            ' Purchase carriage tax amounts are not set here; the line loop and the calculation
            ' after it fill them. Only the tax ID and code are chosen, using the same
            ' zero-or-document rule as sales.
            m_carriageTaxIDPurchase = setup.DocumentCarriageTaxCodePurchase
            If m_carriageTaxIDPurchase = 0 Then
                m_carriageTaxPurchaseTotalFromLineSum = 0
                m_carriageTaxPurchaseTotalFromCarrSum = 0
                m_carriageTaxCodePurchase = "T0"
            Else
                m_carriageTaxIDPurchase = m_docTaxID
                m_carriageTaxCodePurchase = m_docTaxCode
            End If
            m_carriageNominalCodePurchase = setup.DocumentCarriageNominalCodePurchase
            m_carriageDepartmentIDPurchase = setup.DocumentCarriageDepartmentCodePurchase
            m_carriageDepartmentCodePurchase = m_carriageDepartmentIDPurchase.ToString("000")
            m_termsDaysPurchase = setup.DocumentSettlementDueDaysDefaultPurchase


            ' The global sales tax code is built as "T" followed by the ID, so a setup value of 1
            ' gives "T1".
            m_globalTaxIDSales = setup.DocumentGlobalTaxCodeDefaultSales
            m_globalTaxCodeSales = "T" & m_globalTaxIDSales.ToString

            'EU Tax specific
            blnNeedCustomerRecord = False
            blnNeedVendorRecords = False

            ' Both flags stay False unless EU tax handling is enabled. The country header field
            ' named by setup.SageAddress & "Country" is looked up in each of the two "|"-separated
            ' lists from My.Settings.
            If setup.CustomerEnableEuroTaxCode Then
                blnNeedCustomerRecord = ListCheck(.GetDocumentHeaderValue(setup.SageAddress & "Country"), My.Settings.EUList)
                blnNeedVendorRecords = ListCheck(.GetDocumentHeaderValue(setup.SageAddress & "Country"), My.Settings.UKList)
            End If

            Dim VATNo As String = ""
            ' A VAT number is read only when setup.CustVatNoRef is on, so the EU zero-rate branch
            ' below can fire only in that case.
            If setup.CustVatNoRef = True Then
                VATNo = CStr(.GetDocumentHeaderValue(setup.VatNoRefField))
            End If

            ' The EU non-tax code replaces the document tax only when the country is in the first
            ' list, is not in the second, and a VAT number is present; otherwise the code is
            ' looked up again from the unchanged rate.
            If blnNeedCustomerRecord And Not String.IsNullOrEmpty(VATNo) And Not blnNeedVendorRecords Then
                m_docTaxCode = ("T" & CStr(setup.CustomerEUNonTaxCode))
                m_docTaxRate = 0
                m_globalTaxIDSales = setup.CustomerEUNonTaxCode
                m_globalTaxCodeSales = "T" & CStr(setup.CustomerEUNonTaxCode)
            Else
                m_docTaxCode = sdo.GetTaxCode(m_docTaxRate)
            End If

            'Countries in neither list are zero rated
            If setup.CustomerEnableEuroTaxCode Then
                ' With EU handling on, a country found in neither list forces everything to "T0"
                ' at a 0% rate, even when the branch above set the EU non-tax code.
                If Not blnNeedCustomerRecord And Not blnNeedVendorRecords Then
                    m_docTaxCode = "T0"
                    m_docTaxRate = 0
                    m_globalTaxIDSales = 0
                    m_globalTaxCodeSales = "T0"
                End If
            End If
            ' The second check covers a failed re-lookup at 225; the hard-coded codes set above
            ' are never empty.
            If String.IsNullOrEmpty(m_docTaxCode) Then
                Throw New ApplicationException("A Tax Code for a Tax Rate of " & m_docTaxRate.ToString & "% could not be found in Sage. " & _
                                                "Please check the QuoteWerks document Tax Rate is correct or add this Tax Rate to Sage " & _
                                                "Configuration Settings and try again.")
            End If
            ' The ID is derived again because the code may have changed since the first
            ' derivation; for example, "T0" gives 0.
            m_docTaxID = CInt(Right(m_docTaxCode, m_docTaxCode.Length - 1))

            ' The prompt compares the final rate with the header rate, so it appears only when an
            ' override above changed the rate. For example, a header of 0.2 (20%) that was
            ' zero-rated to 0 triggers the question.
            If setup.VATUserPrompt Then
                strTemp = .GetDocumentHeaderValue("LocalTaxRate")
                Dim sngTaxRate As Single
                If String.IsNullOrEmpty(strTemp) Then
                    sngTaxRate = 0
                Else
                    sngTaxRate = CSng(strTemp) * 100
                End If
                ' The header rate is converted again here with CSng, separately from the earlier
                ' CDbl conversion, before the two values are compared.
                If m_docTaxRate <> sngTaxRate Then
                    strTemp = "The QuoteWerks document Tax Rate does not match the expected value of: " & m_docTaxRate.ToString & "%" & vbCrLf &
                        "Would you like to continue and create document(s) in Sage?"
                    If UserMessaging.YesNoMessage(strTemp) = MsgBoxResult.No Then
                        ' Declining aborts construction, so the caller gets no Document.
                        Throw New Exception("User chose not to transfer document(s).")
                    End If
                End If
            End If


            ' With EU handling on, sales carriage is re-derived from the final document tax ID,
            ' overriding the decision made from the setup carriage code above. A zero-rated
            ' document therefore always gets "T0" carriage.
            If setup.CustomerEnableEuroTaxCode Then
                m_carriageTaxIDSales = m_docTaxID

                If m_carriageTaxIDSales = 0 Then
                    m_carriageTaxSales = 0
                    m_carriageTaxCodeSales = "T0"

                Else
                    m_carriageTaxSales = m_carriageSales * (m_docTaxRate / 100)
                    m_carriageTaxIDSales = m_docTaxID
                    m_carriageTaxCodeSales = m_docTaxCode
                End If
            End If

            'Get the Document ContactAddress (may want to add support for additional Addresses later)
            m_contactAddress = New Contact(QWApp, IIf(String.IsNullOrEmpty(setup.SageAddress), "BillTo", Left(setup.SageAddress, 6)).ToString)
            ' When setup.SageDelAddress starts with "Sage" (ignoring case), no delivery contact is
            ' built and ContactDelAddress stays Nothing, so callers must allow for that.
            If Not setup.SageDelAddress.StartsWith("Sage", StringComparison.OrdinalIgnoreCase) Then
                ' An empty delivery setting falls back to the "ShipTo" prefix, just as the main
                ' contact falls back to "BillTo" or else takes the first six characters of
                ' setup.SageAddress.
                m_contactDelAddress = New Contact(QWApp, IIf(String.IsNullOrEmpty(setup.SageDelAddress), "ShipTo", setup.SageDelAddress).ToString)
            End If

            'Get the Customer PO from the SoldToPONumber Doc Header field
            strTemp = .GetDocumentHeaderValue("SoldToPONumber")
            m_CustomerPO = CStr(IIf(String.IsNullOrEmpty(strTemp), "", strTemp))

            'Get the Sold By from the SalesRep field
            strTemp = modGeneral.StripUnwantedCharacters(.GetDocumentHeaderValue("SalesRep"))
            m_SoldBy = CStr(IIf(String.IsNullOrEmpty(strTemp), "", strTemp))

            'Modify Global Department to Sales ID: this is the Sales Department ID from Sage that appears after the Document Detail ID		
            m_globalDepartmentSales = setup.GlobalDepartmentCodeSales
            m_globalDepartmentPurchase = setup.GlobalDepartmentCodePurchase
            m_globalNominalCodeSales = setup.DocumentGlobalNominalCodeDefaultSales
        End With

        ' Each notes and reference template is expanded through ParseMacroString against the open
        ' document and then stripped; GlobalDetails below is expanded but not stripped.
        m_salesNotes01 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.MacroSalesNotes01))
        m_salesNotes02 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.MacroSalesNotes02))
        m_salesNotes03 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.MacroSalesNotes03))
        m_salesDocRef = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.SalesDocRef))
        m_purchaseNotes01 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.MacroPurchaseNotes01))
        m_purchaseNotes02 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.MacroPurchaseNotes02))
        m_purchaseNotes03 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.MacroPurchaseNotes03))
        m_PurchaseDocRef = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.PurchaseDocRef))

        'Process Global Details - We may not need this as it will be cleared when manually updating the Detail 1 fieldb 
        m_globalDetails = hitQuoteWerks.ParseMacroString(QWApp, setup.GlobalDetails)

        'Get the selected Line Items
        m_selectedLineItemsList = QWApp.ItemFunctions.LineItemGetSelectedRows().Split(",")
        ' Split of an empty string returns one empty element, so the first element is checked
        ' instead of the length. "0,3,4" gives 3 selected rows, and "" gives 0.
        If Not String.IsNullOrEmpty(m_selectedLineItemsList(0)) Then
            m_numSelectedLineItems = m_selectedLineItemsList.GetUpperBound(0) + 1
        End If
        m_selectedLineItems = (m_numSelectedLineItems > 0)

        'Spin through the Line Items of the currently selected QW quote and Create the document Line Items
        intLineID = QWApp.ItemFunctions.LineItemCount - 1
        'Reset the pro bar
        pro.Minimum = 0
        ' LineItemCount is reduced by one to the last index, so an empty document makes intLineID
        ' -1, the loop below runs zero times, and the bar maximum is clamped to 0.
        pro.Maximum = Math.Max(intLineID, 0)
        pro.Value = 0

        Dim intActualQWLineNo As Integer
        Dim intSageLineCount As Integer
        Dim intMultiLine As Integer


        intActualQWLineNo = 0
        intSageLineCount = 0

        ' intActualQWLineNo indexes the source lines, while intSageLineCount indexes m_lineItems.
        ' Each AddLine call adds one slot and each pass adds one to intSageLineCount, which keeps
        ' the two in step; an extra info line advances both once more.
        For intActualQWLineNo = 0 To intLineID
            ' intMultiLine is cleared before every source line, so a value above 1 seen after the
            ' Select can only come from the product line just built.
            intMultiLine = Nothing
            ' The line type from the source is converted to an Integer and matched against
            ' hitLineType; any value not listed falls to Case Else and is treated as unsupported.
            intLineType = CInt(QWApp.ItemFunctions.LineItemGetValue(intActualQWLineNo, "LineType"))
            ' AddLine has already grown the array by one empty slot; each branch below fills
            ' exactly that slot.
            If AddLine() Then

                Select Case intLineType
                    Case hitLineType.ProductService
                        ' A product line receives intMultiLine; the check after the Select reads
                        ' it back to decide whether an extra description line follows.
                        m_lineItems(intSageLineCount) = New ProductLineItem(QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me, intMultiLine)

                    Case hitLineType.Comment
                        m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.Comment, QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me)

                    Case hitLineType.SubTotal
                        m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.SubTotal, QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me)
                        ' Subtotal, running subtotal and unsupported lines are still stored, but
                        ' they set the UnsupportedLines flag so callers can report them.
                        m_unsupportedLines = True

                    Case hitLineType.GroupHeader
                        m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.GroupHeader, QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me)

                    Case hitLineType.RunningSubTotal
                        m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.RunningSubTotal, QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me)
                        m_unsupportedLines = True

                    Case hitLineType.PercentDiscount
                        m_lineItems(intSageLineCount) = New DiscountLineItem(QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me)

                    Case hitLineType.PercentCharge
                        m_lineItems(intSageLineCount) = New ChargeLineItem(QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me)

                    Case hitLineType.Header
                        m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.Header, QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me)

                    Case hitLineType.Unsupported
                        ' Unsupported lines are built from the type alone and carry no source
                        ' data.
                        m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.Unsupported)
                        m_unsupportedLines = True

                    Case Else
                        m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.Unsupported)
                        m_unsupportedLines = True
                End Select

                ' The exclude and don't-print counts cover every line type, including comments and
                ' headers.
                If m_lineItems(intSageLineCount).Exclude Then
                    m_excludeLines = True
                    m_numExcludeLines += 1
                End If

                If m_lineItems(intSageLineCount).DontPrint Then
                    m_dontPrintLines = True
                    m_numDontPrintLines += 1
                End If

                'Add a new Vendor from the Item being processed
                If m_lineItems(intSageLineCount).LineType = hitLineType.ProductService Then
                    ' Only product lines register vendors, and AddVendor ignores duplicates, so
                    ' NumVendors counts distinct vendor names.
                    AddVendor(m_lineItems(intSageLineCount).VendorName)
                End If

                'Add the Cost and Price of each Product Line (and subject Percentage Discount lines) to the Document Net and Tax totals
                If (m_lineItems(intSageLineCount).LineType = hitLineType.ProductService Or m_lineItems(intSageLineCount).LineType = hitLineType.PercentCharge Or m_lineItems(intSageLineCount).LineType = hitLineType.PercentDiscount) And Not m_lineItems(intSageLineCount).Exclude Then
                    ' Only product, percent charge and percent discount lines that are not
                    ' excluded add to the document totals. A zero net price counts as positive,
                    ' while a net price of -15 adds 1 to the negative count and 15 to
                    ' SumNegativeLines.
                    m_netCost += m_lineItems(intSageLineCount).NetCost
                    m_netPrice += m_lineItems(intSageLineCount).NetPrice
                    m_taxCost += m_lineItems(intSageLineCount).TaxCost
                    m_taxPrice += m_lineItems(intSageLineCount).TaxPrice
                    m_totalCost += m_lineItems(intSageLineCount).TotalCost
                    m_totalPrice += m_lineItems(intSageLineCount).TotalPrice
                    If m_lineItems(intSageLineCount).NetPrice < 0 Then
                        m_negativeLines = True
                        m_numNegativeLines += 1
                        m_sumNegativeLines -= m_lineItems(intSageLineCount).NetPrice
                    Else
                        m_positiveLines = True
                        m_numPositiveLines += 1
                        m_sumPositiveLines += m_lineItems(intSageLineCount).NetPrice
                    End If
                End If

                ' Shipping cost and its tax are summed from every line, including excluded and
                ' non-product lines. After the loop the summed cost is also taxed at the header
                ' rate m_qwDocTaxRate, rounded to 2 places (12.50 at 20% gives 2.5), or set to 0
                ' when the setup purchase carriage code is 0.
                m_carriagePurchaseTotal += m_lineItems(intSageLineCount).ShippingCost
                m_carriageTaxPurchaseTotalFromLineSum += m_lineItems(intSageLineCount).ShippingCostTax
                'Excluded lines get no extra line, so that no purchase only line shows when an order
                'was cancelled.
                If Not m_lineItems(intSageLineCount).Exclude AndAlso ((setup.MultiLineProdDescriptionsPurchase Or setup.MultiLineProdDescriptionsSales) And CInt(setup.SageVersion) >= 29) Then
                    ' The extra info line is added only for lines that are not excluded, when
                    ' multi-line descriptions are enabled for sales or purchase, setup.SageVersion
                    ' is at least 29, and the product reported more than one description line.
                    If intMultiLine > 1 Then
                        If AddLine() Then
                            intSageLineCount += 1
                            ' The extra line points at the same source line number and takes the
                            ' same intMultiLine, so it follows the product it extends.
                            m_lineItems(intSageLineCount) = New OtherLineItem(hitLineType.ExtraProductInfo, QWApp, intActualQWLineNo, setup, m_selectedLineItemsList, Me, intMultiLine)
                        End If
                    End If
                End If

            End If

            ' Progress moves once per source line, not once per stored line, matching the maximum
            ' set above.
            pro.Increment(1)
            ' This runs even when AddLine failed, so the index keeps moving past the slot it would
            ' have filled.
            intSageLineCount += 1
        Next

        'Bug 5012
        m_carriageTaxPurchaseTotalFromCarrSum = CSng(IIf(setup.DocumentCarriageTaxCodePurchase = 0, 0, Math.Round(m_carriagePurchaseTotal * (m_qwDocTaxRate / 100), 2)))
        ' Restores the visibility the bar had before construction started.
        pro.Visible = blnProgressVisible
    End Sub

    Public ReadOnly Property Code() As String
        Get
            Code = m_code
        End Get
    End Property

    Public Property SageSalesDocNo() As Integer
        Get
            SageSalesDocNo = m_sageSalesDocNo
        End Get
        Set(ByVal Data As Integer)
            m_sageSalesDocNo = Data
        End Set
    End Property

    ''' <summary>
    ''' Returns the whole purchase document number array, index-aligned with Vendors; it has no
    ''' declared type, which compiles only because Option Strict is Off.
    ''' </summary>
    Public ReadOnly Property SagePurchaseDocNo
        Get
            SagePurchaseDocNo = m_sagePurchaseDocNo
        End Get
    End Property

    ''' <summary>
    ''' The index is a vendor index, as in Vendors(index). An entry still at -1 means no number has
    ''' been stored for that vendor yet.
    ''' </summary>
    Public Property SagePurchaseDocNo(ByVal index As Integer) As Integer
        Get
            SagePurchaseDocNo = m_sagePurchaseDocNo(index)
        End Get
        Set(ByVal Data As Integer)
            m_sagePurchaseDocNo(index) = Data
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            Name = m_name
        End Get
    End Property

    Public ReadOnly Property DocumentDate() As Date
        Get
            DocumentDate = m_documentDate
        End Get
    End Property

    Public ReadOnly Property DueDate() As Date
        Get
            DueDate = m_dueDate
        End Get
    End Property

    Public ReadOnly Property Type() As String
        Get
            Type = m_type
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            Status = m_status
        End Get
    End Property

    Public ReadOnly Property CarriageSales() As Single
        Get
            CarriageSales = m_carriageSales
        End Get
    End Property

    Public ReadOnly Property CarriageTaxSales() As Single
        Get
            CarriageTaxSales = m_carriageTaxSales
        End Get
    End Property

    Public Property CarriageTaxIDSales() As Integer
        Get
            CarriageTaxIDSales = m_carriageTaxIDSales
        End Get
        Set(ByVal Data As Integer)
            m_carriageTaxIDSales = Data
        End Set
    End Property

    Public Property CarriageTaxCodeSales() As String
        Get
            CarriageTaxCodeSales = m_carriageTaxCodeSales
        End Get
        Set(ByVal Data As String)
            m_carriageTaxCodeSales = Data
        End Set
    End Property

    Public Property CarriageNominalCodeSales() As String
        Get
            CarriageNominalCodeSales = m_carriageNominalCodeSales
        End Get
        Set(ByVal Data As String)
            m_carriageNominalCodeSales = Data
        End Set
    End Property

    ''' <summary>
    ''' The ID is stored as an Integer but exposed as a String; the setter uses CInt, so a
    ''' non-numeric value throws.
    ''' </summary>
    Public Property CarriageDepartmentIDSales() As String
        Get
            CarriageDepartmentIDSales = m_carriageDepartmentIDSales
        End Get
        Set(ByVal Data As String)
            m_carriageDepartmentIDSales = CInt(Data)
        End Set
    End Property

    Public Property CarriageDepartmentCodeSales() As String
        Get
            CarriageDepartmentCodeSales = m_carriageDepartmentCodeSales
        End Get
        Set(ByVal Data As String)
            m_carriageDepartmentCodeSales = Data
        End Set
    End Property

    Public Property GlobalNominalCodeSales() As String
        Get
            GlobalNominalCodeSales = m_globalNominalCodeSales
        End Get
        Set(ByVal Data As String)
            m_globalNominalCodeSales = Data
        End Set
    End Property

    Public Property GlobalTaxIDSales() As Integer
        Get
            GlobalTaxIDSales = m_globalTaxIDSales
        End Get
        Set(ByVal Data As Integer)
            m_globalTaxIDSales = Data
        End Set
    End Property

    Public Property GlobalTaxCodeSales() As String
        Get
            GlobalTaxCodeSales = m_globalTaxCodeSales
        End Get
        Set(ByVal Data As String)
            m_globalTaxCodeSales = Data
        End Set
    End Property

    Public Property TermsDaysSales() As Integer
        Get
            TermsDaysSales = m_termsDaysSales
        End Get
        Set(ByVal Data As Integer)
            m_termsDaysSales = Data
        End Set
    End Property

    Public Property CarriagePurchaseTotal() As Single
        Get
            CarriagePurchaseTotal = m_carriagePurchaseTotal
        End Get
        Set(ByVal Data As Single)
            m_carriagePurchaseTotal = Data
        End Set
    End Property

    Public ReadOnly Property CarriageTaxPurchaseTotalFromLineSum() As Single
        Get
            CarriageTaxPurchaseTotalFromLineSum = m_carriageTaxPurchaseTotalFromLineSum
        End Get
    End Property

    Public Property CarriageTaxPurchaseTotalFromCarrSum() As Single
        Get
            CarriageTaxPurchaseTotalFromCarrSum = m_carriageTaxPurchaseTotalFromCarrSum
        End Get
        Set(ByVal Data As Single)
            m_carriageTaxPurchaseTotalFromCarrSum = Data
        End Set
    End Property

    Public ReadOnly Property CarriageTaxIDPurchase() As Integer
        Get
            CarriageTaxIDPurchase = m_carriageTaxIDPurchase
        End Get
    End Property

    Public ReadOnly Property CarriageTaxCodePurchase() As String
        Get
            CarriageTaxCodePurchase = m_carriageTaxCodePurchase
        End Get
    End Property

    Public ReadOnly Property CarriageNominalCodePurchase() As String
        Get
            CarriageNominalCodePurchase = m_carriageNominalCodePurchase
        End Get
    End Property

    ''' <summary>
    ''' The purchase department ID is likewise an Integer exposed as a String; the padded
    ''' three-digit form is in CarriageDepartmentCodePurchase.
    ''' </summary>
    Public ReadOnly Property CarriageDepartmentIDPurchase() As String
        Get
            CarriageDepartmentIDPurchase = m_carriageDepartmentIDPurchase
        End Get
    End Property

    Public ReadOnly Property CarriageDepartmentCodePurchase() As String
        Get
            CarriageDepartmentCodePurchase = m_carriageDepartmentCodePurchase
        End Get
    End Property

    Public ReadOnly Property TermsDaysPurchase() As Integer
        Get
            TermsDaysPurchase = m_termsDaysPurchase
        End Get
    End Property

    Public Property globalDepartmentSales() As Integer
        Get
            globalDepartmentSales = m_globalDepartmentSales
        End Get
        Set(ByVal Data As Integer)
            m_globalDepartmentSales = Data
        End Set
    End Property

    Public Property globalDepartmentPurchase() As Integer
        Get
            globalDepartmentPurchase = m_globalDepartmentPurchase
        End Get
        Set(ByVal Data As Integer)
            m_globalDepartmentPurchase = Data
        End Set
    End Property

    Public ReadOnly Property DocTaxID() As Integer
        Get
            DocTaxID = m_docTaxID
        End Get
    End Property

    Public ReadOnly Property DocTaxCode() As String
        Get
            DocTaxCode = m_docTaxCode
        End Get
    End Property

    ''' <summary>
    ''' The Single rate is returned as a String through implicit conversion, so 20 reads as "20".
    ''' This is the final rate after any EU or zero-rate override, unlike QWDocTaxRate.
    ''' </summary>
    Public ReadOnly Property DocTaxRate() As String
        Get
            DocTaxRate = m_docTaxRate
        End Get
    End Property

    ''' <summary>
    ''' Returns the live array, so changes made through its elements, as RollupProductQuantities
    ''' makes, are visible to every caller; its length equals NumLineItems.
    ''' </summary>
    Public ReadOnly Property LineItems() As LineItem()
        Get
            LineItems = m_lineItems
        End Get
    End Property

    Public ReadOnly Property LineItems(ByVal myLineNumber As Integer) As LineItem
        Get
            LineItems = m_lineItems(myLineNumber)
        End Get
    End Property

    Public ReadOnly Property NumLineItems() As Integer
        Get
            NumLineItems = m_numLineItems
        End Get
    End Property

    Public ReadOnly Property Vendors() As String()
        Get
            Vendors = m_vendors
        End Get
    End Property

    Public ReadOnly Property Vendors(ByVal myLineNumber As Integer) As String
        Get
            Vendors = m_vendors(myLineNumber)
        End Get
    End Property

    Public ReadOnly Property NumVendors() As Integer
        Get
            NumVendors = m_numVendors
        End Get
    End Property


    Public ReadOnly Property UnsupportedLines() As Boolean
        Get
            UnsupportedLines = m_unsupportedLines
        End Get
    End Property

    Public ReadOnly Property ExcludeLines() As Boolean
        Get
            ExcludeLines = m_excludeLines
        End Get
    End Property

    ''' <summary>
    ''' Despite the name, this returns True when at least one excluded line was counted, not the
    ''' count itself; NumDontPrintLines does the same.
    ''' </summary>
    Public ReadOnly Property NumExcludeLines() As Boolean
        Get
            NumExcludeLines = (m_numExcludeLines <> 0)
        End Get
    End Property

    Public ReadOnly Property DontPrintLines() As Boolean
        Get
            DontPrintLines = m_dontPrintLines
        End Get
    End Property

    Public ReadOnly Property NumDontPrintLines() As Boolean
        Get
            NumDontPrintLines = (m_numDontPrintLines <> 0)
        End Get
    End Property

    Public ReadOnly Property NegativeLines() As Boolean
        Get
            NegativeLines = m_negativeLines
        End Get
    End Property

    Public ReadOnly Property NumNegativeLines() As Integer
        Get
            NumNegativeLines = m_numNegativeLines
        End Get
    End Property

    Public ReadOnly Property SumNegativeLines() As Single
        Get
            SumNegativeLines = m_sumNegativeLines
        End Get
    End Property

    Public ReadOnly Property PositiveLines() As Boolean
        Get
            PositiveLines = m_positiveLines
        End Get
    End Property

    Public ReadOnly Property NumPositiveLines() As Integer
        Get
            NumPositiveLines = m_numPositiveLines
        End Get
    End Property

    Public ReadOnly Property SumPositiveLines() As Single
        Get
            SumPositiveLines = m_sumPositiveLines
        End Get
    End Property

    Public Property ContactAddress() As Contact
        Get
            ContactAddress = m_contactAddress
        End Get
        Set(ByVal Data As Contact)
            m_contactAddress = Data
        End Set
    End Property

    Public Property ContactDelAddress() As Contact
        Get
            ContactDelAddress = m_contactDelAddress
        End Get
        Set(ByVal Data As Contact)
            m_contactDelAddress = Data
        End Set
    End Property

    Public ReadOnly Property CustomerPO() As String
        Get
            CustomerPO = m_CustomerPO
        End Get
    End Property

    Public ReadOnly Property SoldBy() As String
        Get
            SoldBy = m_SoldBy
        End Get
    End Property

    Public ReadOnly Property NetCost() As Single
        Get
            NetCost = m_netCost
        End Get
    End Property

    Public ReadOnly Property NetPrice() As Single
        Get
            NetPrice = m_netPrice
        End Get
    End Property

    Public ReadOnly Property TaxCost() As Single
        Get
            TaxCost = m_taxCost
        End Get
    End Property

    Public ReadOnly Property TaxPrice() As Single
        Get
            TaxPrice = m_taxPrice
        End Get
    End Property

    Public ReadOnly Property TotalCost() As Single
        Get
            TotalCost = m_totalCost
        End Get
    End Property

    Public ReadOnly Property TotalPrice() As Single
        Get
            TotalPrice = m_totalPrice
        End Get
    End Property

    Public Property SalesNotes01() As String
        Get
            SalesNotes01 = m_salesNotes01
        End Get
        Set(ByVal Data As String)
            m_salesNotes01 = Data
        End Set
    End Property

    Public Property SalesNotes02() As String
        Get
            SalesNotes02 = m_salesNotes02
        End Get
        Set(ByVal Data As String)
            m_salesNotes02 = Data
        End Set
    End Property

    Public Property SalesNotes03() As String
        Get
            SalesNotes03 = m_salesNotes03
        End Get
        Set(ByVal Data As String)
            m_salesNotes03 = Data
        End Set
    End Property

    Public Property GlobalDetails() As String
        Get
            GlobalDetails = m_globalDetails
        End Get
        Set(ByVal Data As String)
            m_globalDetails = Data
        End Set
    End Property

    Public Property PurchaseNotes01() As String
        Get
            PurchaseNotes01 = m_purchaseNotes01
        End Get
        Set(ByVal Data As String)
            m_purchaseNotes01 = Data
        End Set
    End Property

    Public Property PurchaseNotes02() As String
        Get
            PurchaseNotes02 = m_purchaseNotes02
        End Get
        Set(ByVal Data As String)
            m_purchaseNotes02 = Data
        End Set
    End Property

    Public Property PurchaseNotes03() As String
        Get
            PurchaseNotes03 = m_purchaseNotes03
        End Get
        Set(ByVal Data As String)
            m_purchaseNotes03 = Data
        End Set
    End Property

    Public Property PurchaseDocRef() As String
        Get
            PurchaseDocRef = m_PurchaseDocRef
        End Get
        Set(ByVal Data As String)
            m_PurchaseDocRef = Data
        End Set
    End Property

    Public Property SalesDocRef() As String
        Get
            SalesDocRef = m_salesDocRef
        End Get
        Set(ByVal Data As String)
            m_salesDocRef = Data
        End Set
    End Property

    Public Property ExchangeRate() As Double
        Get
            ExchangeRate = m_exchangeRate
        End Get
        Set(ByVal value As Double)
            m_exchangeRate = value
        End Set
    End Property

    Public ReadOnly Property AlternateCurrency() As String
        Get
            AlternateCurrency = m_alternateCurrency
        End Get
    End Property

    Public Property SageCurrencyIndex() As Integer
        Get
            SageCurrencyIndex = m_sageCurrencyIndex
        End Get
        Set(ByVal Data As Integer)
            m_sageCurrencyIndex = Data
        End Set
    End Property

    Public ReadOnly Property QWDocTaxRate() As Single
        Get
            QWDocTaxRate = m_qwDocTaxRate
        End Get
    End Property

    Public ReadOnly Property OverrideFieldsSales() As String()
        Get
            OverrideFieldsSales = m_overrideFieldsSales
        End Get
    End Property

    Public ReadOnly Property OverrideFieldsSales(ByVal index As Integer) As String
        Get
            OverrideFieldsSales = m_overrideFieldsSales(index)
        End Get
    End Property

    Public ReadOnly Property OverrideValuesSales() As String()
        Get
            OverrideValuesSales = m_overrideValuesSales
        End Get
    End Property

    Public ReadOnly Property OverrideValuesSales(ByVal index As Integer) As String
        Get
            OverrideValuesSales = m_overrideValuesSales(index)
        End Get
    End Property

    Public ReadOnly Property OverrideBlanksSales() As Boolean()
        Get
            OverrideBlanksSales = m_overrideBlanksSales
        End Get
    End Property

    Public ReadOnly Property OverrideBlanksSales(ByVal index As Integer) As Boolean
        Get
            OverrideBlanksSales = m_overrideBlanksSales(index)
        End Get
    End Property

    Public ReadOnly Property NumOverridesSales() As Integer
        Get
            NumOverridesSales = m_numOverridesSales
        End Get
    End Property

    Public ReadOnly Property OverrideFieldsPurchase() As String()
        Get
            OverrideFieldsPurchase = m_overrideFieldsPurchase
        End Get
    End Property

    Public ReadOnly Property OverrideFieldsPurchase(ByVal index As Integer) As String
        Get
            OverrideFieldsPurchase = m_overrideFieldsPurchase(index)
        End Get
    End Property

    Public ReadOnly Property OverrideValuesPurchase() As String()
        Get
            OverrideValuesPurchase = m_overrideValuesPurchase
        End Get
    End Property

    Public ReadOnly Property OverrideValuesPurchase(ByVal index As Integer) As String
        Get
            OverrideValuesPurchase = m_overrideValuesPurchase(index)
        End Get
    End Property

    Public ReadOnly Property OverrideBlanksPurchase() As Boolean()
        Get
            OverrideBlanksPurchase = m_overrideBlanksPurchase
        End Get
    End Property

    Public ReadOnly Property OverrideBlanksPurchase(ByVal index As Integer) As Boolean
        Get
            OverrideBlanksPurchase = m_overrideBlanksPurchase(index)
        End Get
    End Property

    Public ReadOnly Property NumOverridesPurchase() As Integer
        Get
            NumOverridesPurchase = m_numOverridesPurchase
        End Get
    End Property

    ''' <summary>
    ''' Scans the lines and stops at the first group header whose PriceModifier is non-empty; with
    ''' no lines it returns False.
    ''' </summary>
    Public ReadOnly Property IsPriceModifierOnGroupHeader() As Boolean
        Get
            IsPriceModifierOnGroupHeader = False
            Dim intIndex As Integer

            For intIndex = 0 To m_numLineItems - 1
                If m_lineItems(intIndex).LineType = hitLineType.GroupHeader AndAlso Not String.IsNullOrEmpty(m_lineItems(intIndex).PriceModifier) Then
                    IsPriceModifierOnGroupHeader = True
                    Exit For
                End If
            Next intIndex
        End Get
    End Property

    ''' <summary>
    ''' Matches case-insensitively against each "|"-separated entry. "france" finds "France|Spain",
    ''' and an empty or Nothing country matches only an empty entry such as the one in "A||B".
    ''' </summary>
    Public Function ListCheck(ByRef Country As String, ByRef CheckList As String) As Boolean
        'Checks whether the Country is in the "|" delimited list of countries

        Dim TempList() As String
        Dim intCount As Integer

        ListCheck = False
        ' Country is ByRef, so a Nothing value is replaced with "" in the caller's variable too.
        If String.IsNullOrEmpty(Country) Then
            Country = ""
        End If
        TempList = Split(CheckList, "|")
        For intCount = TempList.GetLowerBound(0) To TempList.GetUpperBound(0)
            If String.Compare(Country, TempList(intCount), True) = 0 Then
                ListCheck = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Grows m_lineItems by one slot and leaves it Nothing for the caller to fill. The count rises
    ''' only after the ReDim succeeds, so on failure both stay unchanged, a message is shown, and
    ''' False is returned.
    ''' </summary>
    Private Function AddLine() As Boolean

        'This method adds a line item (upper bound of the API array + 1) to the m_lineItems array

        Dim sTemp As String

        AddLine = False
        Try
            ReDim Preserve m_lineItems(m_numLineItems)
            m_numLineItems += 1
            AddLine = True
        Catch ex As Exception
            sTemp = "Fatal Error adding a line item." & vbCrLf & vbCrLf & ex.Message
            UserMessaging.FatalErrorMessage(sTemp)
        End Try
    End Function

    ''' <summary>
    ''' Adds a vendor only if no existing name matches case-insensitively, so "ACME" and "acme"
    ''' count as one. Returns True even when the name was already present, and False only if growing
    ''' the arrays failed.
    ''' </summary>
    Private Function AddVendor(ByRef sVendor As String) As Boolean

        'This method adds a vendor to the m_vendors array

        Dim sTemp As String
        Dim intCount As Integer
        Dim blnAddVendor As Boolean

        AddVendor = False
        Try
            blnAddVendor = True
            For intCount = 0 To m_numVendors - 1
                If String.Compare(m_vendors(intCount), sVendor, True) = 0 Then
                    blnAddVendor = False
                    Exit For
                End If
            Next
            If blnAddVendor Then
                ' Both parallel arrays must grow together, or the Vendors and SagePurchaseDocNo
                ' indexes would drift apart.
                ReDim Preserve m_vendors(m_numVendors)
                ReDim Preserve m_sagePurchaseDocNo(m_numVendors)
                m_vendors(m_numVendors) = sVendor
                ' A new vendor starts at -1, the same "not yet created" value as the sales
                ' document number.
                m_sagePurchaseDocNo(m_numVendors) = -1
                m_numVendors += 1
            End If
            AddVendor = True
        Catch ex As Exception
            sTemp = "Fatal Error adding a vendor." & vbCrLf & vbCrLf & ex.Message
            UserMessaging.FatalErrorMessage(sTemp)
        End Try
    End Function

    ''' <summary>
    ''' Appends an already built item in one step, unlike the parameterless AddLine, which leaves
    ''' the new slot empty.
    ''' </summary>
    Private Function AddLine(ByRef myLine As LineItem) As Boolean
        Dim sTemp As String
        Try
            ReDim Preserve m_lineItems(m_numLineItems)
            m_lineItems(m_numLineItems) = myLine
            m_numLineItems += 1
        Catch ex As Exception
            sTemp = "Fatal Error adding a line item." & vbCrLf & vbCrLf & ex.Message
            UserMessaging.FatalErrorMessage(sTemp)
        End Try
    End Function

    Public Function RemoveLine(ByRef myLineNumber As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Clears only the line array and its count; vendors, flags and the totals gathered during
    ''' construction keep their values.
    ''' </summary>
    Public Sub RemoveAllLines()

        'This method removes all line items from the API array

        m_numLineItems = 0
        ' ReDim without Preserve discards the old contents and leaves a zero-length array,
        ' restoring the state the class starts in.
        ReDim m_lineItems(-1)
    End Sub

    ''' <summary>
    ''' The first override for a field wins: a later call with the same field name, compared
    ''' case-insensitively, is ignored but still returns True. Any failure is raised again as an
    ''' ApplicationException, not shown as a message.
    ''' </summary>
    Public Function AddOverrideSales(ByRef sField As String, ByRef sValue As String, ByRef bBlank As Boolean) As Boolean

        'This method adds a Document Header Override ot the Sales Doc

        Dim sTemp As String
        Dim intCount As Integer
        Dim blnAddOverride As Boolean

        AddOverrideSales = False
        Try
            blnAddOverride = True
            For intCount = 0 To m_numOverridesSales - 1
                If String.Compare(m_overrideFieldsSales(intCount), sField, True) = 0 Then
                    blnAddOverride = False
                    Exit For
                End If
            Next
            ' All three parallel arrays grow together so that index i holds the field, value and
            ' blank flag of the same override.
            If blnAddOverride Then
                ReDim Preserve m_overrideFieldsSales(m_numOverridesSales)
                ReDim Preserve m_overrideValuesSales(m_numOverridesSales)
                ReDim Preserve m_overrideBlanksSales(m_numOverridesSales)
                m_overrideFieldsSales(m_numOverridesSales) = sField
                m_overrideValuesSales(m_numOverridesSales) = sValue
                m_overrideBlanksSales(m_numOverridesSales) = bBlank
                m_numOverridesSales += 1
            End If
            AddOverrideSales = True
        Catch ex As Exception
            sTemp = "Fatal Error adding a Document Header Override." & vbCrLf & vbCrLf & ex.Message
            Throw New ApplicationException(sTemp)
        End Try
    End Function

    ''' <summary>
    ''' Empties all three sales override arrays and zeroes the count, so they stay consistent with
    ''' each other.
    ''' </summary>
    Public Sub RemoveAllOverridesSales()

        'This method removes all document header override from the document

        m_numOverridesSales = 0
        ReDim m_overrideFieldsSales(-1)
        ReDim m_overrideValuesSales(-1)
        ReDim m_overrideBlanksSales(-1)
    End Sub

    ''' <summary>
    ''' Works the same way as AddOverrideSales, on the separate purchase override arrays.
    ''' </summary>
    Public Function AddOverridePurchase(ByRef sField As String, ByRef sValue As String, ByRef bBlank As Boolean) As Boolean

        'This method adds a Document Header Override ot the Purchase Doc

        Dim sTemp As String
        Dim intCount As Integer
        Dim blnAddOverride As Boolean

        AddOverridePurchase = False
        Try
            blnAddOverride = True
            For intCount = 0 To m_numOverridesPurchase - 1
                If String.Compare(m_overrideFieldsPurchase(intCount), sField, True) = 0 Then
                    blnAddOverride = False
                    Exit For
                End If
            Next
            If blnAddOverride Then
                ReDim Preserve m_overrideFieldsPurchase(m_numOverridesPurchase)
                ReDim Preserve m_overrideValuesPurchase(m_numOverridesPurchase)
                ReDim Preserve m_overrideBlanksPurchase(m_numOverridesPurchase)
                m_overrideFieldsPurchase(m_numOverridesPurchase) = sField
                m_overrideValuesPurchase(m_numOverridesPurchase) = sValue
                m_overrideBlanksPurchase(m_numOverridesPurchase) = bBlank
                m_numOverridesPurchase += 1
            End If
            AddOverridePurchase = True
        Catch ex As Exception
            sTemp = "Fatal Error adding a Document Header Override." & vbCrLf & vbCrLf & ex.Message
            Throw New ApplicationException(sTemp)
        End Try
    End Function

    Public Sub RemoveAllOverridesPurchase()

        'This method removes all document header override from the document

        m_numOverridesPurchase = 0
        ReDim m_overrideFieldsPurchase(-1)
        ReDim m_overrideValuesPurchase(-1)
        ReDim m_overrideBlanksPurchase(-1)
    End Sub

    ''' <summary>
    ''' Builds the text by wrapping each product line that has an empty SalesNominalCode as sPre
    ''' &amp; Code &amp; sSep &amp; ShortName &amp; sSuf. For example, "- ", ": " and a line break
    ''' give "- P1: Widget" followed by a line break; with no matches the result is "".
    ''' </summary>
    Public Function ListProductsWithoutNC(ByRef sPre As String, ByRef sSep As String, ByRef sSuf As String) As String

        'This method returns a string containing a delimeted list of Product Line Items without Nominal Codes

        Dim intCount As Integer

        ListProductsWithoutNC = ""
        For intCount = 0 To m_numLineItems - 1
            If m_lineItems(intCount).LineType = hitLineType.ProductService Then
                If m_lineItems(intCount).SalesNominalCode = "" Then
                    ListProductsWithoutNC = ListProductsWithoutNC & _
                        sPre & m_lineItems(intCount).Code & sSep & m_lineItems(intCount).ShortName & sSuf
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Each line with LineError set produces sPre &amp; "Line n: " &amp; code &amp; sSep &amp; name
    ''' &amp; sSuf, using the item's own LineNumber; an empty code or name is shown as "&lt;No
    ''' Code&gt;" or "&lt;No Description&gt;".
    ''' </summary>
    Public Function ListProductsWithError(ByRef sPre As String, ByRef sSep As String, ByRef sSuf As String) As String

        'This method returns a string containing a delimeted list of Line Items with LineError = True

        Dim intCount As Integer

        ListProductsWithError = ""
        For intCount = 0 To m_numLineItems - 1
            If m_lineItems(intCount).LineError Then
                ListProductsWithError += sPre & "Line " & CStr(m_lineItems(intCount).LineNumber) & ": " & _
                    IIf(m_lineItems(intCount).Code = "", "<No Code>", m_lineItems(intCount).Code) & _
                    sSep & _
                    IIf(m_lineItems(intCount).ShortName = "", "<No Description>", m_lineItems(intCount).ShortName) & sSuf
            End If
        Next
    End Function

    ''' <summary>
    ''' Compares every product line's vendor, case-insensitively, with the first product line's
    ''' vendor, including excluded lines. With no product lines it returns True and leaves
    ''' sReturnVendor unchanged.
    ''' </summary>
    Public Function VendorsDoProductServiceLinesMatch(Optional ByRef sReturnVendor As String = "") As Boolean

        'Ensure all Product Items have Same Vendor

        Dim intLBound As Integer
        Dim intUBound As Integer
        Dim blnFirstItem As Boolean
        Dim allOneVendor As Boolean
        Dim intCount As Integer
        Dim strVendor As String

        ' Bounds come from the array itself, so an empty line array gives 0 to -1 and the loop
        ' does not run.
        intLBound = m_lineItems.GetLowerBound(0)
        intUBound = m_lineItems.GetUpperBound(0)
        blnFirstItem = True
        allOneVendor = True
        strVendor = ""
        VendorsDoProductServiceLinesMatch = False
        For intCount = intLBound To intUBound
            If m_lineItems(intCount).LineType = hitLineType.ProductService Then
                If blnFirstItem Then
                    blnFirstItem = False
                    strVendor = m_lineItems(intCount).VendorName
                    sReturnVendor = strVendor
                Else
                    ' Stops at the first vendor that differs; by then sReturnVendor already holds
                    ' the first product's vendor.
                    If String.Compare(strVendor, m_lineItems(intCount).VendorName, True) <> 0 Then
                        allOneVendor = False
                        Exit For
                    End If
                End If
            End If
        Next
        VendorsDoProductServiceLinesMatch = allOneVendor
    End Function

    ''' <summary>
    ''' Replaces the document-number macros case-insensitively: the sales macro with
    ''' m_sageSalesDocNo, and the purchase macro with all purchase numbers joined by ", ". For
    ''' example, {101, -1} gives "101, -1", and text without the macros is returned unchanged.
    ''' </summary>
    Public Function DocParseMacroString(ByRef s As String, ByRef b_Sales As Boolean, ByRef b_Purchase As Boolean) As String

        'Sub-Function to populate selective QW Document Number Macros

        Dim intCount As Integer
        Dim sField As String
        Dim sValue As String

        DocParseMacroString = s

        If b_Sales Then
            sField = "&Sage_SalesDocNo"
            sValue = m_sageSalesDocNo.ToString
            DocParseMacroString = Replace(DocParseMacroString, sField, sValue, , , CompareMethod.Text)
        End If

        If b_Purchase Then
            sField = "&Sage_PurchaseDocNo"
            sValue = ""
            ' Every vendor's entry is included, even those still at -1.
            For intCount = m_sagePurchaseDocNo.GetLowerBound(0) To m_sagePurchaseDocNo.GetUpperBound(0)
                sValue = sValue & m_sagePurchaseDocNo(intCount).ToString & ", "
            Next
            ' Drops the trailing ", " left by the loop; with no vendors the value stays "" and the
            ' macro is replaced with nothing.
            If Not String.IsNullOrEmpty(sValue) Then sValue = Left(sValue, Len(sValue) - 2)
            DocParseMacroString = Replace(DocParseMacroString, sField, sValue, , , CompareMethod.Text)
        End If
    End Function

    ''' <summary>
    ''' Merges later product lines that share a code, compared case-insensitively, into the first
    ''' such line. Each merged line's quantity and net and tax amounts are scaled by the ratio of
    ''' the two QuantityGroupMultiplier values, then the merged line is zeroed and marked RolledUp.
    ''' Returns True when finished, or throws when the pricing of two lines with the same code
    ''' differs.
    ''' </summary>
    Public Function RollupProductQuantities() As Boolean

        'This method rolls up the quantities and totals for duplicates of the same product

        Dim blnNoMatch As Boolean
        Dim intLineCount As Integer
        Dim intSpinCount As Integer
        Dim sngRatio As Single
        Dim intUBound As Integer
        Dim strSytheticProductArray() As String
        Dim intSythenticProductArraycounter As Integer = 0

        RollupProductQuantities = False
        intUBound = m_lineItems.GetUpperBound(0)
        ReDim strSytheticProductArray(-1)

        For intLineCount = m_lineItems.GetLowerBound(0) To intUBound
            ' A line can act as the base of a merge only if it is a product line, has a positive
            ' group multiplier, and has not already been merged into an earlier line.
            If m_lineItems(intLineCount).QuantityGroupMultiplier > 0 AndAlso Not m_lineItems(intLineCount).RolledUp AndAlso m_lineItems(intLineCount).LineType = hitLineType.ProductService Then
                blnNoMatch = True
                ' Codes already used as a merge base are recorded in strSytheticProductArray, so a
                ' later line with the same code is not treated as a second base.
                For intSpinCount = 0 To intSythenticProductArraycounter - 1
                    If String.Compare(m_lineItems(intLineCount).Code, strSytheticProductArray(intSpinCount), True) = 0 Then
                        blnNoMatch = False
                    End If
                Next
                If blnNoMatch Then
                    ' Later lines are matched on code alone, so a line of another type or with any
                    ' multiplier that shares the code is merged too.
                    For intSpinCount = intLineCount + 1 To intUBound
                        If String.Compare(m_lineItems(intLineCount).Code, m_lineItems(intSpinCount).Code, True) = 0 Then

                            'Verify pricing is same. If not, throw an error.

                            If (m_lineItems(intLineCount).UnitCost <> m_lineItems(intSpinCount).UnitCost) Or (m_lineItems(intLineCount).UnitPrice <> m_lineItems(intSpinCount).UnitPrice) Then
                                ' The 1-based positions in the message come from array indexes
                                ' plus one, which equal source line numbers only when no extra
                                ' info lines were inserted before them.
                                Throw New ApplicationException("Rollup Product Quantities: the Unit Cost and/or Selling Price of Product Code '" & m_lineItems(intLineCount).Code & "' on Lines " & (intLineCount + 1).ToString & " and " & (intSpinCount + 1).ToString & " of the QuoteWerks Document do not match.")
                            End If

                            'Do the Rollup
                            sngRatio = m_lineItems(intSpinCount).QuantityGroupMultiplier / m_lineItems(intLineCount).QuantityGroupMultiplier
                            ' For a base with multiplier 2 and quantity 3, and a match with
                            ' multiplier 4 and quantity 1, the ratio is 4/2 = 2 and the base
                            ' quantity becomes 3 + 1×2 = 5; net and tax amounts scale the same
                            ' way.
                            With m_lineItems(intLineCount)
                                .Quantity += (m_lineItems(intSpinCount).Quantity * sngRatio)
                                .NetCost += (m_lineItems(intSpinCount).NetCost * sngRatio)
                                .NetPrice += (m_lineItems(intSpinCount).NetPrice * sngRatio)
                                .TaxCost += (m_lineItems(intSpinCount).TaxCost * sngRatio)
                                .TaxPrice += (m_lineItems(intSpinCount).TaxPrice * sngRatio)
                            End With

                            ' The merged line keeps its amounts but gets quantity 0 and RolledUp,
                            ' which keeps it from becoming a base later in the outer loop.
                            m_lineItems(intSpinCount).Quantity = 0
                            m_lineItems(intSpinCount).RolledUp = True
                            ' The code is appended once per merged match, so it can appear more
                            ' than once; the membership check above only needs one occurrence.
                            ReDim Preserve strSytheticProductArray(intSythenticProductArraycounter)
                            strSytheticProductArray(intSythenticProductArraycounter) = m_lineItems(intLineCount).Code
                            intSythenticProductArraycounter += 1

                        End If
                    Next
                End If
            End If
        Next
        RollupProductQuantities = True
    End Function

End Class
