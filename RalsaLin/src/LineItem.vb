''' <summary>
''' Holds one host quote line as a snapshot of the values an export needs: product code, description
''' text, nominal codes, tax, attribute flags, quantities and money totals. The full constructor
''' reads each value through the late-bound QWApp.ItemFunctions, using field names from Settings and
''' tax data from Document, and derives the net, tax and total figures. It also returns, through its
''' ByRef iLongDescription, how many 120-character chunks the description spans. The second
''' constructor builds a zero-priced continuation line that carries the rest of a long description,
''' and it tests that same count to decide whether text remains beyond 240 characters. After
''' construction, callers can attach field overrides in three independent parallel-array sets
''' (sales, purchase, product), each keeping at most one entry per field name.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public MustInherit Class LineItem
	Public Sub New()
		'Empty Constructor
	End Sub
	
	'CallType: Constructor
	'Parameter: Line to be processed
	'Parameters: Reference to setup class
	'Parameters: Reference to selected lines array
	'Parameters: Document Class Information
	'Notes: Builds the Class
	Public Sub New(ByRef QWApp As Object, ByRef myLineNumber As Integer, ByRef setup As Settings, ByRef selected() As String, ByRef doc As Document, Optional ByRef iLongDescription As Integer = Nothing)
		' i is reused twice: first it holds the LineAttributes bit mask, then it serves as the
		' loop index for the selected-lines scan.
		Dim i As Integer
		Dim strField As String
		Dim myItemFunctions As Object
		
		myItemFunctions = QWApp.ItemFunctions
		' The stored line number is one greater than the index passed to every host call below.
		m_lineNumber = myLineNumber + 1
		m_code = myItemFunctions.LineItemGetValue(myLineNumber, setup.ProductCodeField)
		If setup.ProductCodeTrim = True Then m_code = m_code.Trim
		' When multi-line descriptions are enabled for either purchase or sales, the short name is
		' capped at 120 characters and the chunk count is reported back to the caller.
		If setup.MultiLineProdDescriptionsPurchase Or setup.MultiLineProdDescriptionsSales Then
			Dim sDesc As String
			'Set the ShortName to be a MaxLengt of 120 characters
			
			sDesc = hitQuoteWerks.ParseMacroString(QWApp, setup.ProductDescriptionField, myLineNumber)
			' Descriptions of 120 or fewer characters are stored exactly as returned, without
			' StripUnwantedCharacters.
			If sDesc.Length > 120 Then
				' The count is the number of 120-character chunks, rounded up; for example, 250
				' characters gives Ceiling(2.083) = 3.
				iLongDescription = Math.Ceiling(sDesc.Length / 120)
				' In whole-word mode the cut falls at the last space at or before index 120, and
				' that space is excluded; a last space at index 117 keeps the first 117
				' characters. Without a usable space, a hard cut at 120 is used.
				If setup.ProductDescriptionWholeWord And sDesc.LastIndexOf(" ", 120) > 0 Then
					m_shortName = modGeneral.StripUnwantedCharacters(Left(sDesc, sDesc.LastIndexOf(" ", 120)), " ")
				Else
					m_shortName = modGeneral.StripUnwantedCharacters(Left(sDesc, 120), " ")
				End If
			Else
				m_shortName = sDesc
			End If
		Else
			' When multi-line descriptions are off, the whole parsed description is kept with no
			' length cap.
			m_shortName = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.ProductDescriptionField, myLineNumber), " ")
		End If
		m_longName = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.ProductDetailsField, myLineNumber), " ")
		If String.IsNullOrEmpty(setup.Comment1Field) Then
			m_comment1 = ""
		Else
			m_comment1 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.Comment1Field, myLineNumber), " ")
		End If
		If String.IsNullOrEmpty(setup.Comment2Field) Then
			m_comment2 = ""
		Else
			m_comment2 = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.Comment2Field, myLineNumber), " ")
		End If
		m_salesNominalCode = setup.ProductDefaultSalesNominalCode
		m_purchaseNominalCode = setup.ProductDefaultPurchaseNominalCode
		m_departmentNumber = setup.ProductDefaultDepartment
		
		' A line whose TaxCode is "N" becomes zero-rated with ID 0, code "T0" and rate 0. Any
		' other value takes the document's tax ID, code and rate. IIf evaluates both branches, so
		' the Document values are always read.
		m_taxID = CInt(IIf(myItemFunctions.LineItemGetValue(myLineNumber, "TaxCode") = "N", 0, doc.DocTaxID))
		m_taxCode = CStr(IIf(m_taxID = 0, "T0", doc.DocTaxCode))
		m_taxRate = CSng(IIf(m_taxID = 0, 0, doc.DocTaxRate))
		
		' Each optional macro field follows the same pattern: if the setting is empty the result
		' is an empty string, otherwise the macro is parsed for this line and unwanted characters
		' are stripped.
		If String.IsNullOrEmpty(setup.DocumentItemOrderRefSales) Then
			m_orderRefSales = ""
		Else
			m_orderRefSales = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.DocumentItemOrderRefSales, myLineNumber), " ")
		End If
		
		If String.IsNullOrEmpty(setup.DocumentItemOrderLineRefSales) Then
			' Without a configured value the line reference defaults to 1. A configured value is a
			' string that is converted implicitly to Integer.
			m_lineRefSales = 1
		Else
			m_lineRefSales = setup.DocumentItemOrderLineRefSales
		End If
		
		If String.IsNullOrEmpty(setup.DocumentItemLineInfoSales) Then
			m_lineInfoSales = ""
		Else
			m_lineInfoSales = modGeneral.StripUnwantedCharacters(hitQuoteWerks.ParseMacroString(QWApp, setup.DocumentItemLineInfoSales, myLineNumber), " ")
		End If
		
		myItemFunctions = Nothing
		
		m_vendorName = QWApp.ItemFunctions.LineItemGetValue(myLineNumber, setup.ProductVendorField)
		myItemFunctions = QWApp.ItemFunctions
		
		' LineAttributes is a bit mask. Each flag below is set only when all bits of its enum
		' value are present; the flags otherwise keep their False defaults.
		i = CInt(myItemFunctions.LineItemGetValue(myLineNumber, "LineAttributes"))
		If (i And hitLineAttribute.hitLineAttributeNonTaxable) = hitLineAttribute.hitLineAttributeNonTaxable Then m_exclude = True
		If (i And hitLineAttribute.hitLineAttributeHidePrice) = hitLineAttribute.hitLineAttributeHidePrice Then m_hidePrice = True
		If (i And hitLineAttribute.hitLineAttributeDoNotPrint) = hitLineAttribute.hitLineAttributeDoNotPrint Then m_dontPrint = True
		If (i And hitLineAttribute.hitLineAttributeSubItem) = hitLineAttribute.hitLineAttributeSubItem Then m_subItem = True
		If (i And hitLineAttribute.hitLineAttributeOption) = hitLineAttribute.hitLineAttributeOption Then m_option = True
		If (i And hitLineAttribute.hitLineAttributeAlternatePriceOverridden) = hitLineAttribute.hitLineAttributeAlternatePriceOverridden Then m_alternatePriceOverridden = True
		If (i And hitLineAttribute.hitLineAttributeCanPrintPicture) = hitLineAttribute.hitLineAttributeCanPrintPicture Then m_printPicture = True
		
		' The cost field falls back to the host's UnitCost when no field is configured. A
		' non-numeric value leaves m_unitCost at 0.
		strField = setup.ProductCostPriceField
		If String.IsNullOrEmpty(strField) Then strField = "UnitCost"
		strField = myItemFunctions.LineItemGetValue(myLineNumber, strField)
		If IsNumeric(strField) Then m_unitCost = CSng(strField)
		
		' Uses the same fallback for price: an empty setting reads UnitPrice, and a non-numeric
		' value leaves m_unitPrice at 0.
		strField = setup.ProductSellingPriceField
		If String.IsNullOrEmpty(strField) Then strField = "UnitPrice"
		strField = myItemFunctions.LineItemGetValue(myLineNumber, strField)
		If IsNumeric(strField) Then m_unitPrice = CSng(strField)
		
		' These late-bound values are converted implicitly to the Single or String type of each
		' field.
		m_unitlist = myItemFunctions.LineItemGetValue(myLineNumber, "UnitList")
		m_quantity = myItemFunctions.LineItemGetValue(myLineNumber, "QtyTotal")
		m_qtyGroupMultiplier = myItemFunctions.LineItemGetValue(myLineNumber, "QtyGroupMultiplier")
		m_costModifier = myItemFunctions.LineItemGetValue(myLineNumber, "CostModifier")
		m_priceModifier = myItemFunctions.LineItemGetValue(myLineNumber, "PriceModifier")
		m_unitOfMeasure = myItemFunctions.LineItemGetValue(myLineNumber, "UnitOfMeasure")
		m_unitOfMeasureFactor = myItemFunctions.LineItemGetValue(myLineNumber, "UnitOfMeasureFactor")
		m_unitOfPricing = myItemFunctions.LineItemGetValue(myLineNumber, "UnitOfPricing")
		m_unitOfPricingFactor = myItemFunctions.LineItemGetValue(myLineNumber, "UnitOfPricingFactor")
		m_unitWeight = myItemFunctions.LineItemGetValue(myLineNumber, "UnitWeight")
		
		' Scales quantity by the unit-of-pricing factor; for example, 3 units at factor 12 export
		' as 36. This happens before the net figures, so custom-field net values use the scaled
		' quantity.
		If setup.ProductMultiplyQuantityByUoP = True Then
			m_quantity = m_quantity * m_unitOfPricingFactor
		End If
		
		' With the default cost field, the host's ExtendedCost is used as is. With a custom field,
		' net cost is the unit cost times the scaled quantity; for example, 2.50 × 36 = 90.
		m_netCost = CSng(IIf(String.IsNullOrEmpty(setup.ProductCostPriceField) OrElse _
								 setup.ProductCostPriceField.Equals("UnitCost", StringComparison.OrdinalIgnoreCase), _
									 myItemFunctions.LineItemGetValue(myLineNumber, "ExtendedCost"), m_unitCost * m_quantity))
		' Follows the same rule as cost: the default price field uses ExtendedPrice, while a
		' custom field multiplies the unit price by the scaled quantity.
		m_netPrice = CSng(IIf(String.IsNullOrEmpty(setup.ProductSellingPriceField) OrElse _
								 setup.ProductSellingPriceField.Equals("UnitPrice", StringComparison.OrdinalIgnoreCase), _
									 myItemFunctions.LineItemGetValue(myLineNumber, "ExtendedPrice"), m_unitPrice * m_quantity))
		
		' Tax is a percentage of the net figure; for example, net 100 at rate 20 gives tax 20 and
		' total 120. A zero-rated line gives totals equal to net.
		m_taxCost = m_netCost * (m_taxRate / 100)
		m_taxPrice = m_netPrice * (m_taxRate / 100)
		m_totalCost = m_netCost + m_taxCost
		m_totalPrice = m_netPrice + m_taxPrice
		m_ShippingCost = myItemFunctions.LineItemGetValue(myLineNumber, "ShippingAmount")
		' Shipping tax is 0 when DocumentCarriageTaxCodePurchase is 0. Otherwise it applies
		' doc.QWDocTaxRate rather than the line's rate, rounded to 2 decimals; for example, 12.50
		' at 20 gives 2.50.
		m_ShippingCostTax = CSng(IIf(setup.DocumentCarriageTaxCodePurchase = 0, 0, System.Math.Round(m_ShippingCost * (doc.QWDocTaxRate / 100), 2)))
		
		' The line is marked selected if any entry equals its unadjusted index as text. Duplicate
		' entries have no extra effect, and an empty array leaves it unselected.
		For i = selected.GetLowerBound(0) To selected.GetUpperBound(0)
			If selected(i) = myLineNumber.ToString Then m_isSelected = True
		Next
		
		myItemFunctions = Nothing
		
	End Sub
	
	'CallType: Constructor
	'Parameter: Line to be processed
	'Parameters: Reference to setup class
	'Parameters: Document Class Information
	'Notes: Builds the Class
	Public Sub New(ByRef QWApp As Object, ByRef myLineNumber As Integer, ByRef setup As Settings, ByRef doc As Document, Optional ByRef iLongDescription As Integer = Nothing)
		Dim strField As String
		Dim strField240 As String
		Dim lFirstSpace As Integer
		Dim ShortName As String
		Dim lSecondSpace As Integer
		Dim lNumRight As Integer
		Dim myItemFunctions As Object
		
		myItemFunctions = QWApp.ItemFunctions
		m_lineNumber = myLineNumber + 1
		' The continuation line takes its code from the multi-line settings, defaulting to "S1"
		' when that setting is empty.
		m_code = setup.MultiLineProdDescriptionsCode
		If String.IsNullOrEmpty(m_code) Then m_code = "S1"
		
		strField = hitQuoteWerks.ParseMacroString(QWApp, setup.ProductDescriptionField, myLineNumber)
		' Only the first 240 characters are used to build this line's short name; anything beyond
		' them goes to m_splitName.
		strField240 = Left(strField, 240)
		' Whole-word mode finds the same break point as the full constructor: the last space at or
		' before index 120.
		If setup.ProductDescriptionWholeWord And strField240.LastIndexOf(" ", 120) > 0 Then
			lFirstSpace = strField.LastIndexOf(" ", 120)
			
			'Now lets see how much over 120 characters we have;
			ShortName = strField.Remove(0, lFirstSpace)
			' If the remainder fits within 120 characters, it is trimmed and becomes the whole
			' continuation text, with nothing left over.
			If ShortName.Length <= 120 Then
				m_shortName = modGeneral.StripUnwantedCharacters(ShortName.Trim, " ")
				m_splitName = ""
			Else
				' For a longer remainder, a second break is taken. For example, with the first
				' space at 115 and the second at 100 within the remainder, the short name is
				' strField.Substring(116, 99) and the split name starts at index 216, just after
				' the space at 215.
				lSecondSpace = ShortName.LastIndexOf(" ", 120)
				If lSecondSpace > 0 Then
					m_shortName = modGeneral.StripUnwantedCharacters(strField.Substring(lFirstSpace + 1, lSecondSpace - 1), " ")
					m_splitName = modGeneral.StripUnwantedCharacters(strField.Substring(lFirstSpace + lSecondSpace + 1), " ")
				Else
					' With no second space, the remainder is cut at a fixed 120 characters after
					' the first break.
					m_shortName = modGeneral.StripUnwantedCharacters(strField.Substring(lFirstSpace + 1, 120), " ")
					m_splitName = modGeneral.StripUnwantedCharacters(strField.Substring(lFirstSpace + 120 + 1), " ")
				End If
			End If
		Else
			' lNumRight selects the second 120-character chunk from the first 240 characters. For
			' example, 200 characters gives 120 − 40 = 80, which takes characters 121 to 200. A
			' full 240 takes characters 121 to 240.
			If strField240.Length < 240 Then
				lNumRight = 120 - (240 - strField240.Length)
				strField240 = modGeneral.StripUnwantedCharacters(Microsoft.VisualBasic.Right(strField240, lNumRight), " ")
			Else
				strField240 = modGeneral.StripUnwantedCharacters(Microsoft.VisualBasic.Right(strField240, 120), " ")
			End If
			m_shortName = modGeneral.StripUnwantedCharacters(Left(strField240, 120), " ")
			' Text beyond 240 characters is carried in m_splitName only when the reported chunk
			' count exceeds 2. The optional parameter defaults to 0, which gives an empty split
			' name.
			If iLongDescription > 2 Then
				m_splitName = modGeneral.StripUnwantedCharacters(strField.Remove(0, 240), " ")
			Else
				m_splitName = ""
			End If
		End If
		m_comment1 = ""
		m_comment2 = ""
		' Nominal codes come from the multi-line settings, not the product defaults, and the
		' continuation line is always zero-rated.
		m_salesNominalCode = CStr(setup.MultiLineProdDescriptionsNominalSales)
		m_purchaseNominalCode = CStr(setup.MultiLineProdDescriptionsNominalPurchase)
		m_departmentNumber = setup.ProductDefaultDepartment
		m_taxID = 0
		m_taxCode = "T0"
		m_taxRate = 0
		m_vendorName = QWApp.ItemFunctions.LineItemGetValue(myLineNumber, setup.ProductVendorField)
		
		myItemFunctions = QWApp.ItemFunctions
		
		'No attributes can be set for multiline items, so default to visible
		'This needs to be changed if QW will base multiline items on an attribute
		m_exclude = (Not setup.MultiLineProdDescriptionsSales)
		m_dontPrint = (Not setup.MultiLineProdDescriptionsPurchase)
		m_unitCost = 0
		m_unitPrice = 0
		' Quantity is either copied from the parent line's QtyTotal or set to the fixed quantity
		' in the settings; all money values are 0.
		m_quantity = IIf(setup.MultiLineProdDescriptionsQuantityFromLine = True, myItemFunctions.LineItemGetValue(myLineNumber, "QtyTotal"), _
			setup.MultiLineProdDescriptionsQuantity)
		m_qtyGroupMultiplier = 0
		m_netCost = 0
		m_netPrice = 0
		m_taxCost = 0
		m_taxPrice = 0
		m_totalCost = 0
		m_totalPrice = 0
		m_ShippingCost = 0
		m_ShippingCostTax = 0
		m_costModifier = ""
		m_priceModifier = ""
		m_isSelected = False
		
		myItemFunctions = Nothing
	End Sub
	
	'Output beging exported.
	Public ReadOnly Property LineNumber() As Integer
		Get
			' Returns the one-based number fixed at construction.
			LineNumber = m_lineNumber
		End Get
	End Property
	
	Private m_lineNumber As Integer
	
	''' <summary>
	''' Set only through the protected field m_lineType.
	''' </summary>
	Public ReadOnly Property LineType() As hitLineType
		Get
			LineType = m_lineType
		End Get
	End Property
	
	Protected m_lineType As hitLineType
	
	Public ReadOnly Property LineAttribute() As hitLineAttribute
		Get
			LineAttribute = m_lineAttribute
		End Get
	End Property
	
	Private m_lineAttribute As hitLineAttribute
	
	''' <summary>
	''' Code and the other writable properties let callers replace constructor results before
	''' export.
	''' </summary>
	Public Property Code() As String
		Get
			Code = m_code
		End Get
		Set(ByVal Value As String)
			m_code = Value
		End Set
	End Property
	
	Protected m_code As String
	
	Public ReadOnly Property ShortName() As String
		Get
			ShortName = m_shortName
		End Get
	End Property
	
	Private m_shortName As String
	
	''' <summary>
	''' SplitName is filled only by the continuation constructor; the full constructor leaves it
	''' Nothing.
	''' </summary>
	Public ReadOnly Property SplitName() As String
		Get
			SplitName = m_splitName
		End Get
	End Property
	
	Private m_splitName As String
	
	''' <summary>
	''' LongName is filled only by the full constructor.
	''' </summary>
	Public ReadOnly Property LongName() As String
		Get
			LongName = m_longName
		End Get
	End Property
	
	Private m_longName As String
	
	Public ReadOnly Property Comment1() As String
		Get
			Comment1 = m_comment1
		End Get
	End Property
	
	Private m_comment1 As String
	
	Public ReadOnly Property Comment2() As String
		Get
			Comment2 = m_comment2
		End Get
	End Property
	
	Private m_comment2 As String
	
	Public Property SalesNominalCode() As String
		Get
			SalesNominalCode = m_salesNominalCode
		End Get
		Set(ByVal Value As String)
			m_salesNominalCode = Value
		End Set
	End Property
	
	Protected m_salesNominalCode As String
	
	Public Property PurchaseNominalCode() As String
		Get
			PurchaseNominalCode = m_purchaseNominalCode
		End Get
		Set(ByVal Value As String)
			m_purchaseNominalCode = Value
		End Set
	End Property
	
	Protected m_purchaseNominalCode As String
	
	Public Property DepartmentNumber() As Integer
		Get
			DepartmentNumber = m_departmentNumber
		End Get
		Set(ByVal Value As Integer)
			m_departmentNumber = Value
		End Set
	End Property
	
	Private m_departmentNumber As Integer
	
	Public Property TaxID() As Integer
		Get
			TaxID = m_taxID
		End Get
		Set(ByVal Value As Integer)
			m_taxID = Value
		End Set
	End Property
	
	Private m_taxID As Integer
	
	Public ReadOnly Property TaxCode() As String
		Get
			TaxCode = m_taxCode
		End Get
	End Property
	
	Private m_taxCode As String
	
	Public ReadOnly Property TaxRate() As Single
		Get
			TaxRate = m_taxRate
		End Get
	End Property
	
	Private m_taxRate As Single
	
	Public ReadOnly Property VendorName() As String
		Get
			VendorName = m_vendorName
		End Get
	End Property
	
	Private m_vendorName As String
	
	Public Property Vendor() As Contact
		Get
			Vendor = m_vendor
		End Get
		Set(ByVal Value As Contact)
			m_vendor = Value
		End Set
	End Property
	
	Private m_vendor As Contact
	
	Public ReadOnly Property Exclude() As Boolean
		Get
			Exclude = m_exclude
		End Get
	End Property
	
	Private m_exclude As Boolean = False
	
	Public ReadOnly Property HidePrice() As Boolean
		Get
			HidePrice = m_hidePrice
		End Get
	End Property
	
	Private m_hidePrice As Boolean = False
	
	Public ReadOnly Property DontPrint() As Boolean
		Get
			DontPrint = m_dontPrint
		End Get
	End Property
	
	Private m_dontPrint As Boolean = False
	
	Public ReadOnly Property SubItem() As Boolean
		Get
			SubItem = m_subItem
		End Get
	End Property
	
	Private m_subItem As Boolean = False
	
	Public ReadOnly Property Option_() As Boolean
		Get
			Option_ = m_option
		End Get
	End Property
	
	Private m_option As Boolean = False
	
	Public ReadOnly Property AlternatePriceOverridden() As Boolean
		Get
			AlternatePriceOverridden = m_alternatePriceOverridden
		End Get
	End Property
	
	Private m_alternatePriceOverridden As Boolean = False
	
	Public ReadOnly Property PrintPicture() As Boolean
		Get
			PrintPicture = m_printPicture
		End Get
	End Property
	
	Private m_printPicture As Boolean = False
	
	Public ReadOnly Property UnitCost() As Single
		Get
			UnitCost = m_unitCost
		End Get
	End Property
	
	Protected m_unitCost As Single
	
	Public ReadOnly Property UnitList() As Single
		Get
			UnitList = m_unitlist
		End Get
	End Property
	
	Private m_unitlist As Single
	
	Public ReadOnly Property UnitPrice() As Single
		Get
			UnitPrice = m_unitPrice
		End Get
	End Property
	
	Protected m_unitPrice As Single
	
	''' <summary>
	''' Quantity, net and tax figures are writable within the assembly. Setting them does not
	''' recompute TotalCost or TotalPrice, which keep their constructor values.
	''' </summary>
	Friend Property Quantity() As Single
		Get
			Quantity = m_quantity
		End Get
		Set(ByVal Value As Single)
			m_quantity = Value
		End Set
	End Property
	
	Protected m_quantity As Single
	
	Public ReadOnly Property QuantityGroupMultiplier() As Single
		Get
			QuantityGroupMultiplier = m_qtyGroupMultiplier
		End Get
	End Property
	
	Private m_qtyGroupMultiplier As Single
	
	Friend Property NetCost() As Single
		Get
			NetCost = m_netCost
		End Get
		Set(ByVal Value As Single)
			m_netCost = Value
		End Set
	End Property
	
	Protected m_netCost As Single
	
	Friend Property NetPrice() As Single
		Get
			NetPrice = m_netPrice
		End Get
		Set(ByVal Value As Single)
			m_netPrice = Value
		End Set
	End Property
	
	Protected m_netPrice As Single
	
	Friend Property TaxCost() As Single
		Get
			TaxCost = m_taxCost
		End Get
		Set(ByVal Value As Single)
			m_taxCost = Value
		End Set
	End Property
	
	Private m_taxCost As Single
	
	Friend Property TaxPrice() As Single
		Get
			TaxPrice = m_taxPrice
		End Get
		Set(ByVal Value As Single)
			m_taxPrice = Value
		End Set
	End Property
	
	Private m_taxPrice As Single
	
	Public ReadOnly Property TotalCost() As Single
		Get
			TotalCost = m_totalCost
		End Get
	End Property
	
	Private m_totalCost As Single
	
	Public ReadOnly Property TotalPrice() As Single
		Get
			TotalPrice = m_totalPrice
		End Get
	End Property
	
	Private m_totalPrice As Single
	
	Public ReadOnly Property ShippingCost() As Single
		Get
			ShippingCost = m_ShippingCost
		End Get
	End Property
	
	Private m_ShippingCost As Single
	
	Public ReadOnly Property ShippingCostTax() As Single
		Get
			ShippingCostTax = m_ShippingCostTax
		End Get
	End Property
	
	Private m_ShippingCostTax As Single
	
	Public ReadOnly Property CostModifier() As String
		Get
			CostModifier = m_costModifier
		End Get
	End Property
	
	Private m_costModifier As String
	
	Public ReadOnly Property PriceModifier() As String
		Get
			PriceModifier = m_priceModifier
		End Get
	End Property
	
	Private m_priceModifier As String
	
	Public ReadOnly Property UnitOfMeasure() As String
		Get
			UnitOfMeasure = m_unitOfMeasure
		End Get
	End Property
	
	Private m_unitOfMeasure As String
	
	Public ReadOnly Property UnitOfMeasureFactor() As Single
		Get
			UnitOfMeasureFactor = m_unitOfMeasureFactor
		End Get
	End Property
	
	Private m_unitOfMeasureFactor As Single
	
	Public ReadOnly Property UnitOfPricing() As String
		Get
			UnitOfPricing = m_unitOfPricing
		End Get
	End Property
	
	Private m_unitOfPricing As String
	
	Public ReadOnly Property UnitOfPricingFactor() As Single
		Get
			UnitOfPricingFactor = m_unitOfPricingFactor
		End Get
	End Property
	
	Private m_unitOfPricingFactor As Single
	
	Public ReadOnly Property UnitWeight() As Single
		Get
			UnitWeight = m_unitWeight
		End Get
	End Property
	
	Private m_unitWeight As Single
	
	Public Property LineError() As Boolean
		Get
			LineError = m_lineError
		End Get
		Set(ByVal Value As Boolean)
			m_lineError = Value
		End Set
	End Property
	
	Private m_lineError As Boolean = False
	
	Public ReadOnly Property IsSelected() As Boolean
		Get
			IsSelected = m_isSelected
		End Get
	End Property
	
	Private m_isSelected As Boolean = False
	
	Public Property OrderRefSales() As String
		Get
			OrderRefSales = m_orderRefSales
		End Get
		Set(ByVal Value As String)
			m_orderRefSales = Value
		End Set
	End Property
	
	Private m_orderRefSales As String
	
	Public Property LineRefSales() As Integer
		Get
			LineRefSales = m_lineRefSales
		End Get
		Set(ByVal Value As Integer)
			m_lineRefSales = Value
		End Set
	End Property
	
	Private m_lineRefSales As Integer
	
	Public Property LineInfoSales() As String
		Get
			LineInfoSales = m_lineInfoSales
		End Get
		Set(ByVal Value As String)
			m_lineInfoSales = Value
		End Set
	End Property
	
	Private m_lineInfoSales As String
	
	''' <summary>
	''' The array form returns the field's own array, so changes made through it change this item.
	''' Its length always equals NumOverridesSales.
	''' </summary>
	Public ReadOnly Property OverrideFieldsSales() As String()
		Get
			OverrideFieldsSales = m_overrideFieldsSales
		End Get
	End Property
	
	''' <summary>
	''' The indexed form throws IndexOutOfRangeException for an index outside 0 to NumOverridesSales
	''' − 1.
	''' </summary>
	Public ReadOnly Property OverrideFieldsSales(ByVal index As Integer) As String
		Get
			OverrideFieldsSales = m_overrideFieldsSales(index)
		End Get
	End Property
	
	''' <summary>
	''' The Fields, Values and Blanks arrays of each set are kept parallel: entry n of each
	''' describes the same override, and every array starts empty.
	''' </summary>
	Private m_overrideFieldsSales() As String = New String() {}
	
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
	
	Private m_overrideValuesSales() As String = New String() {}
	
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
	
	Private m_overrideBlanksSales() As Boolean = New Boolean() {}
	
	Public ReadOnly Property NumOverridesSales() As Integer
		Get
			NumOverridesSales = m_numOverridesSales
		End Get
	End Property
	
	Private m_numOverridesSales As Integer = 0
	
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
	
	Private m_overrideFieldsPurchase() As String = New String() {}
	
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
	
	Private m_overrideValuesPurchase() As String = New String() {}
	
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
	
	Private m_overrideBlanksPurchase() As Boolean = New Boolean() {}
	
	Public ReadOnly Property NumOverridesPurchase() As Integer
		Get
			NumOverridesPurchase = m_numOverridesPurchase
		End Get
	End Property
	
	Private m_numOverridesPurchase As Integer = 0
	
	Public ReadOnly Property OverrideFieldsProduct() As String()
		Get
			OverrideFieldsProduct = m_overrideFieldsProduct
		End Get
	End Property
	
	Public ReadOnly Property OverrideFieldsProduct(ByVal index As Integer) As String
		Get
			OverrideFieldsProduct = m_overrideFieldsProduct(index)
		End Get
	End Property
	
	Private m_overrideFieldsProduct() As String = New String() {}
	
	Public ReadOnly Property OverrideValuesProduct() As String()
		Get
			OverrideValuesProduct = m_overrideValuesProduct
		End Get
	End Property
	
	Public ReadOnly Property OverrideValuesProduct(ByVal index As Integer) As String
		Get
			OverrideValuesProduct = m_overrideValuesProduct(index)
		End Get
	End Property
	
	Private m_overrideValuesProduct() As String = New String() {}
	
	Public ReadOnly Property OverrideBlanksProduct() As Boolean()
		Get
			OverrideBlanksProduct = m_overrideBlanksProduct
		End Get
	End Property
	
	Public ReadOnly Property OverrideBlanksProduct(ByVal index As Integer) As Boolean
		Get
			OverrideBlanksProduct = m_overrideBlanksProduct(index)
		End Get
	End Property
	
	Private m_overrideBlanksProduct() As Boolean = New Boolean() {}
	
	Public ReadOnly Property NumOverridesProduct() As Integer
		Get
			NumOverridesProduct = m_numOverridesProduct
		End Get
	End Property
	
	Private m_numOverridesProduct As Integer = 0
	
	''' <summary>
	''' RolledUp is only stored here, for assembly callers to set and read.
	''' </summary>
	Friend Property RolledUp() As Boolean
		Get
			RolledUp = m_rolledUp
		End Get
		Set(ByVal Value As Boolean)
			m_rolledUp = Value
		End Set
	End Property
	
	Private m_rolledUp As Boolean = False
	
	''' <summary>
	''' Adds a sales override unless a field with the same name, compared case-insensitively,
	''' already exists. A duplicate keeps the first value and still returns True.
	''' </summary>
	Public Function AddOverrideSales(ByRef sField As String, ByRef sValue As String, ByRef bBlank As Boolean) As Boolean
		Dim i As Integer
		Dim bAdd As Boolean = True
		
		Try
			i = 0
			' This is a linear scan over existing overrides, so adding n overrides costs O(n²)
			' comparisons.
			While i <= m_numOverridesSales - 1
				If String.Compare(m_overrideFieldsSales(i), sField, True) = 0 Then
					bAdd = False
					Exit While
				End If
				i = i + 1
			End While
			
			If bAdd = True Then
				' Each ReDim Preserve grows its array by exactly one slot, keeping all three
				' arrays the same length as the new count.
				ReDim Preserve m_overrideFieldsSales(m_numOverridesSales)
				ReDim Preserve m_overrideValuesSales(m_numOverridesSales)
				ReDim Preserve m_overrideBlanksSales(m_numOverridesSales)
				m_overrideFieldsSales(m_numOverridesSales) = sField
				m_overrideValuesSales(m_numOverridesSales) = sValue
				m_overrideBlanksSales(m_numOverridesSales) = bBlank
				m_numOverridesSales += 1
			End If
			
			AddOverrideSales = True
		Catch Excep As Exception
			' Any failure is rethrown as an ApplicationException that carries the inner message
			' text.
			Throw New ApplicationException("Fatal Error adding a Document Item Override." & vbNewLine & vbNewLine & Excep.Message)
		End Try
	End Function
	
	Public Sub RemoveAllOverridesSales()
		' Resets the sales set to its initial state; ReDim with an upper bound of −1 gives
		' zero-length arrays.
		m_numOverridesSales = 0
		ReDim m_overrideFieldsSales(-1)
		ReDim m_overrideValuesSales(-1)
		ReDim m_overrideBlanksSales(-1)
	End Sub
	
	''' <summary>
	''' Works the same as AddOverrideSales, but on the purchase arrays: case-insensitive dedup,
	''' first entry wins, grow by one.
	''' </summary>
	Public Function AddOverridePurchase(ByRef sField As String, ByRef sValue As String, ByRef bBlank As Boolean) As Boolean
		Dim i As Integer
		Dim bAdd As Boolean = True
		
		Try
			i = 0
			While i <= m_numOverridesPurchase - 1
				If String.Compare(m_overrideFieldsPurchase(i), sField, True) = 0 Then
					bAdd = False
					Exit While
				End If
				i = i + 1
			End While
			
			If bAdd = True Then
				ReDim Preserve m_overrideFieldsPurchase(m_numOverridesPurchase)
				ReDim Preserve m_overrideValuesPurchase(m_numOverridesPurchase)
				ReDim Preserve m_overrideBlanksPurchase(m_numOverridesPurchase)
				m_overrideFieldsPurchase(m_numOverridesPurchase) = sField
				m_overrideValuesPurchase(m_numOverridesPurchase) = sValue
				m_overrideBlanksPurchase(m_numOverridesPurchase) = bBlank
				m_numOverridesPurchase += 1
			End If
			
			AddOverridePurchase = True
		Catch Excep As Exception
			Throw New ApplicationException("Fatal Error adding a Document Item Override." & vbNewLine & vbNewLine & Excep.Message)
		End Try
	End Function
	
	Public Sub RemoveAllOverridesPurchase()
		' Clears only the purchase set; the sales and product overrides are untouched.
		m_numOverridesPurchase = 0
		ReDim m_overrideFieldsPurchase(-1)
		ReDim m_overrideValuesPurchase(-1)
		ReDim m_overrideBlanksPurchase(-1)
	End Sub
	
	''' <summary>
	''' Works the same as the sales and purchase adders, but on the product arrays. Its error
	''' message names a header override.
	''' </summary>
	Public Function AddOverrideProduct(ByRef sField As String, ByRef sValue As String, ByRef bBlank As Boolean) As Boolean
		Dim i As Integer
		Dim bAdd As Boolean = True
		
		Try
			i = 0
			While i <= m_numOverridesProduct - 1
				If String.Compare(m_overrideFieldsProduct(i), sField, True) = 0 Then
					bAdd = False
					Exit While
				End If
				i = i + 1
			End While
			
			If bAdd = True Then
				ReDim Preserve m_overrideFieldsProduct(m_numOverridesProduct)
				ReDim Preserve m_overrideValuesProduct(m_numOverridesProduct)
				ReDim Preserve m_overrideBlanksProduct(m_numOverridesProduct)
				m_overrideFieldsProduct(m_numOverridesProduct) = sField
				m_overrideValuesProduct(m_numOverridesProduct) = sValue
				m_overrideBlanksProduct(m_numOverridesProduct) = bBlank
				m_numOverridesProduct += 1
			End If
			
			AddOverrideProduct = True
		Catch Excep As Exception
			Throw New ApplicationException("Fatal Error adding a Document Header Override." & vbNewLine & vbNewLine & Excep.Message)
		End Try
	End Function
	
	Public Sub RemoveAllOverridesProduct()
		' Clears only the product set, leaving zero-length arrays and a count of 0.
		m_numOverridesProduct = 0
		ReDim m_overrideFieldsProduct(-1)
		ReDim m_overrideValuesProduct(-1)
		ReDim m_overrideBlanksProduct(-1)
	End Sub
End Class
