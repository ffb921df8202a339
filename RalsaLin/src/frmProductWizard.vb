''' <summary>
''' A Windows Forms wizard that creates stock products in Sage through hitSageProduct. It works
''' either one product at a time from the panel fields (Finish) or in bulk from the selected lines
''' of the active QuoteWerks document (Create All). Load runs Initialise, which checks registration,
''' loads Settings into pobjSetup, connects pobjSDO to Sage, fills the combo boxes and splits the
''' update settings into three parallel arrays; every later handler relies on those fields. Next and
''' Back move between seven panels by toggling their visibility, and the VisibleChanged handlers
''' enable or disable the navigation buttons to match. pblnShowCloseMsg decides whether closing the
''' form asks for confirmation.
''' </summary>
Public Class frmProductWizard

  ''' <summary>
  ''' Separator used by Initialise to split the update field, value and append settings into the
  ''' three parallel arrays below.
  ''' </summary>
  Private Const pcstrSplitCharacter As String = "|"
  ''' <summary>
  ''' Left position given to each panel by btnNext when it shows that panel; together with the top
  ''' offset below, it stacks every step in the same place.
  ''' </summary>
  Private Const pcintPanelLeft As Integer = 10
  Private Const pcintPanelTop As Integer = 80

  ''' <summary>
  ''' Closing asks for confirmation only while this is True. It takes Initialise's result, so a
  ''' failed start closes without a prompt, and it is cleared just before the form closes itself
  ''' after a successful create.
  ''' </summary>
  Private pblnShowCloseMsg As Boolean = False

  ''' <summary>
  ''' Both objects are created only inside Initialise and stay Nothing if registration fails or an
  ''' earlier step throws.
  ''' </summary>
  Private pobjSetup As Settings
  Private pobjSDO As hitSageProduct

  ''' <summary>
  ''' Parallel arrays: index i pairs update field i with value template i and append flag i. They
  ''' start as one-element arrays and are replaced in Initialise, where a setting "A|B" becomes
  ''' {"A", "B"}; an empty setting still yields one empty element.
  ''' </summary>
  Private pstrUpdateFields() As String = New String(0) {}
  Private pstrUpdateValues() As String = New String(0) {}
  Private pstrUpdateAppend() As String = New String(0) {}

  ''' <summary>
  ''' Shows a splash, runs Initialise, and closes the form when initialisation fails.
  ''' </summary>
  Private Sub frmProductWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim strMessage As String

    Try
      'Display splash screen form
      Dim frmSplash As New TalsaToSplash
      frmSplash.Show()
      ' Update paints the splash immediately, because Initialise blocks the UI thread while it
      ' talks to the licence check and Sage.
      frmSplash.Update()

      ' The designer caption is used as a format string, so it needs {0}, {1} and {2} placeholders
      ' for major, minor and build; without them the caption stays unchanged.
      Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

      pblnShowCloseMsg = Initialise()
      If Not pblnShowCloseMsg Then
        strMessage = "Initialisation failed. The TalsaTo Create Product Wizard will now close."
        ErrorMessage(strMessage)
        ' pblnShowCloseMsg is False here, so FormClosing lets this close through without asking.
        Me.Close()
      End If

      'Close the splash screen form
      frmSplash.Close()

    Catch ex As Exception
      strMessage = "An error occurred starting the TalsaTo Create Product Wizard." & vbNewLine & vbNewLine & ex.Message
      FatalErrorMessage(strMessage)
    End Try
  End Sub


  ''' <summary>
  ''' Asks before any close while pblnShowCloseMsg is set, and cancels the close on No.
  ''' </summary>
  Private Sub frmProductWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    Dim blnDataWillBeLost As Boolean
    Dim strMessage As String

    If pblnShowCloseMsg Then
      ' Entered details count as at risk only once the user is past the intro and code panels; for
      ' example, closing on pan3_Details adds the "will be lost" warning.
      blnDataWillBeLost = Not (pan1_Intro.Visible Or pan2_DescAndCode.Visible)

      strMessage = "Are you sure you want to exit the Create Product in Sage wizard?" & _
          IIf(blnDataWillBeLost, vbNewLine & vbNewLine & "Any details you have entered will be lost.", "")
      If YesNoMessage(strMessage) = MsgBoxResult.No Then
        e.Cancel = True
      End If
    End If
  End Sub


  ''' <summary>
  ''' Creates a single product from the current panel values. CreateProduct receives the whole form
  ''' plus the update arrays, and here the value templates are passed unexpanded.
  ''' </summary>
  Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
    Dim strMessage As String

    Try
      If pobjSDO.CreateProduct(Me, pobjSetup.ProductWizardUpdateEnabled, pstrUpdateFields, pstrUpdateValues, pstrUpdateAppend, pobjSetup.ProductWizardUpdateAppendSep) Then
        strMessage = "The new product was successfully created in Sage." & vbNewLine & _
            vbNewLine & "Would you like to use these details and create another product in Sage?"
        If YesNoMessage(strMessage) = MsgBoxResult.Yes Then
          ' On Yes only the code is cleared and the wizard returns to the code panel, so every
          ' other field carries over into the next product.
          txtCode.Text = ""
          pan1_Intro.Visible = False
          pan3_Details.Visible = False
          pan4_SalesDetails.Visible = False
          pan5_PurchaseDetails.Visible = False
          pan6_OpeningBal.Visible = False
          pan7_Complete.Visible = False
          pan2_DescAndCode.Visible = True
        Else
          ' Cleared first so the Close below skips the confirmation prompt.
          pblnShowCloseMsg = False
          Me.Close()
        End If
      Else
        strMessage = "Creating the new product in Sage failed."
        ErrorMessage(strMessage)
      End If

    Catch ex As ApplicationException
      strMessage = ex.Message
      ErrorMessage(strMessage)

    Catch ex As Exception
      strMessage = "Error occurred creating the Product in Sage." & vbNewLine & vbNewLine & ex.Message
      FatalErrorMessage(strMessage)
    End Try
  End Sub


  ''' <summary>
  ''' Bulk create, wired to both Create All buttons. The steps run in order and each one is gated on
  ''' blnProceed: load the QuoteWerks document, check codes and lengths, resolve suppliers, find the
  ''' first selected line and validate the form with it, then create one product per selected line.
  ''' </summary>
  Private Sub btnCreateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateAll.Click, btnCreateAll2.Click
    Dim oLoadStatus As New frmProgress
    Dim strMessage As String
    Dim intProductQuotedCount As Integer
    Dim intProductMatched As Integer
    Dim intProductCreatedCount As Integer

    strMessage = "This will create a Product record in Sage for all the selected " & _
        "Product/Service " & IIf(pobjSetup.ProductWizardGroupHeader, "and Group Header ", "") & _
        "lines on the current active document in QuoteWerks using the settings " & _
        "on the steps of this wizard." & _
        " You should check that all settings are correct for the selected " & _
        "Product/Service " & IIf(pobjSetup.ProductWizardGroupHeader, "and Group Header ", "") & _
        "lines before continuing." & _
        vbNewLine & vbNewLine & "Do you want to continue?"
    If YesNoMessage(strMessage) = MsgBoxResult.Yes Then
      Try
        Dim intProductLoop As Integer
        Dim intOverrideLoop As Integer
        Dim strSageField As String
        Dim strParsedValue As String
        Dim strSageFormName As String
        Dim blnProceed As Boolean = True
        Dim blnHasNonStd As Boolean = False
        Dim blnHasString As Boolean = False
        Dim strIOString As String = ""
        Dim oQWApp As Object = Nothing
        Dim objDocument As Document = Nothing
        ' Working copy of the same size as pstrUpdateValues. It receives each line's expanded
        ' values, so the templates in pstrUpdateValues are never overwritten and can be expanded
        ' again for the next line.
        Dim strUpdateValues() As String = New String(pstrUpdateValues.GetUpperBound(0)) {}

        intProductQuotedCount = 0
        intProductMatched = 0
        intProductCreatedCount = 0

        oLoadStatus.lblTalsaTo.Text = "Initialising..."
        oLoadStatus.Show()
        oLoadStatus.lblTalsaTo.Refresh()
        ' The code and description are cleared so nothing from a previous run reaches validation
        ' when no line is selected.
        Me.txtCode.Text = ""
        Me.txtDescription.Text = ""

        ' The connection result gates the document load; oQWApp is also handed to Document and
        ' ParseMacroString later.
        blnProceed = QWConnect(oQWApp)

        If blnProceed Then
          Try
            'Load Document
            objDocument = New Document(oQWApp, pobjSetup, oLoadStatus.proSubProcess, pobjSDO)
          Catch ex As Exception
            blnProceed = False
            strMessage = "Fatal Error loading the document to memory." & vbNewLine & vbNewLine & ex.Message
            FatalErrorMessage(strMessage)
          End Try
        End If
        If blnProceed Then
          oLoadStatus.lblTalsaTo.Text = "Validating Product details..."
          oLoadStatus.lblTalsaTo.Refresh()

          If Not My.Settings.SageSuppressNonStdChar Then
            ' Offending lines are appended to strIOString, with a tab between fields and a newline
            ' between lines, for display in the prompt.
            blnHasNonStd = hitSageGeneral.SageHasNonStdChars(objDocument.LineItems, strIOString, vbTab, vbNewLine)
          End If
          If blnHasNonStd Then
            strMessage = "Product Codes with non-standard characters exist on the QuoteWerks document:" & vbNewLine & strIOString & vbNewLine & "Do you want to continue?"
            If YesNoMessage(strMessage) = MsgBoxResult.No Then blnProceed = False
          End If
          ' Reset so that the long-string list does not include the non-standard-character list.
          strIOString = ""
          If Not My.Settings.SageSuppressCharCount Then
            blnHasString = hitSageGeneral.SageHasStringTooLong(objDocument.LineItems, strIOString, vbTab, vbNewLine)
          End If
          If blnHasString Then
            strIOString = "Products with long Codes and/or Descriptions exist on the QuoteWerks document:" & vbNewLine & strIOString
            ' If the user has already declined, the long-string list is still shown, but only as
            ' information, since there is nothing left to confirm.
            If blnProceed Then
              strMessage = strIOString & vbNewLine & "Do you want to continue?"
              If YesNoMessage(strMessage) = MsgBoxResult.No Then blnProceed = False
            Else
              InformationMessage(strIOString)
            End If
          End If
        End If

        Dim objSupplier As Contact
        Dim blnVendorSearchOK As Boolean
        Dim blnSearchByName As Boolean
        Dim blnVendorsOK As Boolean = True

        ' Resolves a Sage supplier account for each vendor on the document and attaches it to the
        ' matching lines. A vendor that cannot be resolved stops the run after the loop, but the
        ' loop still goes on, so every missing vendor gets reported.
        If blnProceed AndAlso pobjSetup.ProductWizardLoadSupplier Then
          For intVendorLoop As Integer = 0 To objDocument.NumVendors - 1
            objSupplier = New Contact
            blnSearchByName = True
            oLoadStatus.lblTalsaTo.Text = "Product Suppliers Info from QuoteWerks..."
            oLoadStatus.lblTalsaTo.Refresh()

            ' A new database helper is built for each vendor from the QuoteWerks connection
            ' settings.
            Dim oQWDBFunc As New hitQWDBFunction(pobjSetup.QWEdition, _
                                                 pobjSetup.QWIsOnSQL, _
                                                 pobjSetup.QWDBServer, _
                                                 pobjSetup.QWDBLogon, _
                                                 pobjSetup.QWDBPassword, _
                                                 pobjSetup.QWDBName, _
                                                 pobjSetup.QWDBOwner)

            ' Two modes follow. When supplier info lives in Sage, only an account reference is
            ' read from QuoteWerks and the full record is fetched from Sage later. Otherwise the
            ' supplier details themselves come from the QuoteWerks database.
            If pobjSetup.SupplierInfoIsInSage Then
              If pobjSetup.SupplierAccRefInQW Then
                'Try finding account number using QuoteWerks account reference
                oLoadStatus.lblTalsaTo.Text = "Products Suppliers Acc Ref in QuoteWerks..."
                oLoadStatus.lblTalsaTo.Refresh()

                objSupplier.CompanyAccount = oQWDBFunc.GetSupplierAccount(objDocument.Vendors(intVendorLoop), pobjSetup.SupplierAccRefQWField)
                'Sequencial search using QuoteWerks account reference
                If objSupplier.CompanyAccount = "" AndAlso pobjSetup.SupplierFind < 60 Then
                  oLoadStatus.lblTalsaTo.Text = "Product Suppliers Acc Ref sequential 'n' character search in QuoteWerks..."
                  oLoadStatus.lblTalsaTo.Refresh()

                  objSupplier.CompanyAccount = oQWDBFunc.GetSupplierAccount(objDocument.Vendors(intVendorLoop), pobjSetup.SupplierAccRefQWField, pobjSetup.SupplierFind)
                End If
              End If
            Else
              oLoadStatus.lblTalsaTo.Text = "Products Suppliers Info from QuoteWerks..."
              oLoadStatus.lblTalsaTo.Refresh()
              If pobjSetup.SupplierAccRefInQW Then
                'Using the QuoteWerks account Reference when available
                blnVendorsOK = oQWDBFunc.GetSupplierInfo(objSupplier, objDocument.Vendors(intVendorLoop), pobjSetup.SupplierAccRefQWField)
              Else
                'Using the name
                blnVendorsOK = oQWDBFunc.GetSupplierInfo(objSupplier, objDocument.Vendors(intVendorLoop), "AccountNumber")
                ' Clearing the account makes the Sage reference check fail, which leaves
                ' blnSearchByName True and forces a name search in Sage.
                objSupplier.CompanyAccount = ""
              End If

              'Sequencial search when not found on previous attempt
              If Not blnVendorsOK AndAlso pobjSetup.SupplierFind < 60 Then
                oLoadStatus.lblTalsaTo.Text = "Product Suppliers Info sequential 'n' character search in QuoteWerks..."
                oLoadStatus.lblTalsaTo.Refresh()

                If pobjSetup.SupplierAccRefInQW Then
                  blnVendorsOK = oQWDBFunc.GetSupplierInfo(objSupplier, objDocument.Vendors(intVendorLoop), pobjSetup.SupplierFind, pobjSetup.SupplierAccRefQWField)
                Else
                  blnVendorsOK = oQWDBFunc.GetSupplierInfo(objSupplier, objDocument.Vendors(intVendorLoop), pobjSetup.SupplierFind, "AccountNumber")
                  objSupplier.CompanyAccount = ""
                End If
              End If
            End If

            If blnVendorsOK Then
              'Using the QW account reference to find if exists
              If Not pobjSetup.SupplierInfoIsInSage Or pobjSetup.SupplierAccRefInQW Then
                oLoadStatus.lblTalsaTo.Text = "Products Suppliers QW account reference check..."
                oLoadStatus.lblTalsaTo.Refresh()

                blnVendorSearchOK = pobjSDO.CheckSupplierAccount(objSupplier.CompanyAccount)
                If blnVendorSearchOK Then
                  blnSearchByName = False
                ElseIf Not String.IsNullOrEmpty(objSupplier.CompanyAccount) Then
                  objSupplier.CompanyAccount = objSupplier.CompanyAccount.ToUpper
                  blnVendorSearchOK = pobjSDO.CheckSupplierAccount(objSupplier.CompanyAccount)
                  blnSearchByName = Not blnVendorSearchOK
                End If
                If Not blnVendorSearchOK And pobjSetup.SupplierAccRefInQW Then
                  strMessage = "The specified Supplier Account Reference '" & IIf(String.IsNullOrEmpty(objSupplier.CompanyAccount), "[Blank]", objSupplier.CompanyAccount) & "' could not be found in the Sage Accounts." & vbNewLine & _
                               vbNewLine & "Would you like TalsaTo to search for the Account Reference using the Company Name?"
                  blnSearchByName = (YesNoMessage(strMessage) = MsgBoxResult.Yes)
                  ' The reference is cleared whatever the answer. If the answer is No,
                  ' blnSearchByName is False, so no account is set and the vendor is reported as
                  ' missing in Sage.
                  objSupplier.CompanyAccount = ""
                End If
              End If
              ' Name search in three tiers, each used only if the previous one returns "": a fast
              ' search on NAME, then a full sequential pass with progress, then an n-character
              ' search.
              If blnSearchByName Then
                'Fast Search Sage Account Code using the Company name
                oLoadStatus.lblTalsaTo.Text = "Product Suppliers fast search in Sage..."
                oLoadStatus.lblTalsaTo.Refresh()

                objSupplier.CompanyAccount = pobjSDO.GetSupplierAccount("NAME", objDocument.Vendors(intVendorLoop))
                'If sage account not found a search is done on all Suppliers
                If objSupplier.CompanyAccount = "" Then
                  oLoadStatus.lblTalsaTo.Text = "Product Suppliers sequential search in Sage..."
                  oLoadStatus.lblTalsaTo.Refresh()

                  objSupplier.CompanyAccount = pobjSDO.GetSupplierAccount(objDocument.Vendors(intVendorLoop), oLoadStatus.proSubProcess)
                End If
                'If sage account note found a search with up to 'n' characters starting from the first
                If objSupplier.CompanyAccount = "" AndAlso pobjSetup.SupplierFind < 60 Then
                  oLoadStatus.lblTalsaTo.Text = "Product Suppliers sequential 'n' character search in Sage..."
                  oLoadStatus.lblTalsaTo.Refresh()

                  objSupplier.CompanyAccount = pobjSDO.GetSupplierAccount(objDocument.Vendors(intVendorLoop), pobjSetup.SupplierFind, oLoadStatus.proSubProcess)
                End If
              End If
              ' This replaces the whole Contact with Sage's record for the resolved account, so
              ' nothing read from QuoteWerks survives on objSupplier.
              If pobjSetup.SupplierInfoIsInSage And objSupplier.CompanyAccount <> "" Then
                oLoadStatus.lblTalsaTo.Text = "Products Suppliers Info from Sage..."
                oLoadStatus.lblTalsaTo.Refresh()

                objSupplier = pobjSDO.GetSupplierInfo(objSupplier.CompanyAccount, False)
              End If
            End If
            If objSupplier.CompanyAccount <> "" Then
              'Supplier found in Sage
              'Need to update the Vendor for each line item
              For intLineLoop As Integer = 0 To objDocument.NumLineItems - 1
                ' VB's And binds tighter than Or, so this means ProductService, or GroupHeader
                ' when the group-header setting is on; the same test recurs in the later loops.
                If objDocument.LineItems(intLineLoop).LineType = hitLineType.ProductService Or _
                   objDocument.LineItems(intLineLoop).LineType = hitLineType.GroupHeader And pobjSetup.ProductWizardGroupHeader Then
                  ' Vendor names are compared case-insensitively, so every line whose vendor
                  ' matches this one gets the same Contact instance.
                  If String.Compare(objDocument.LineItems(intLineLoop).VendorName, objDocument.Vendors(intVendorLoop), True) = 0 Then

                    'CompanyAccount = vendor code (AP Code) in SAGE as AccountCode
                    objDocument.LineItems(intLineLoop).Vendor = objSupplier

                  End If
                End If
              Next
            Else
              'Supplier Not Located in error
              If blnVendorsOK Then
                strMessage = "A Supplier Account Reference could not be found in Sage for '" & IIf(String.IsNullOrEmpty(objDocument.Vendors(intVendorLoop)), "[Blank]", objDocument.Vendors(intVendorLoop)) & "'." & vbNewLine & _
                              vbNewLine & "Please create an account in Sage and try again."
                ' blnProceed is cleared but the loop goes on, so every unresolved vendor raises
                ' its own message before the run stops.
                blnProceed = False
              Else
                strMessage = "A Supplier Account Reference could not be found in QuoteWerks for '" & IIf(String.IsNullOrEmpty(objDocument.Vendors(intVendorLoop)), "[Blank]", objDocument.Vendors(intVendorLoop)) & "'." & vbNewLine & _
                              vbNewLine & "Please create a vendor in QuoteWerks and try again."
                blnProceed = False
              End If
              ErrorMessage(strMessage)

            End If

          Next intVendorLoop
        End If

        ' Stops at the first selected eligible line and leaves intProductLoop on its index.
        ' intProductQuotedCount counts the lines before it; for example, a first selection at
        ' index 2 leaves the count at 2.
        If blnProceed Then
          'Search to find an appropraite line
          For intProductLoop = objDocument.LineItems.GetLowerBound(0) To objDocument.LineItems.GetUpperBound(0)
            If objDocument.LineItems(intProductLoop).LineType = hitLineType.ProductService Or _
               objDocument.LineItems(intProductLoop).LineType = hitLineType.GroupHeader And pobjSetup.ProductWizardGroupHeader Then
              If objDocument.LineItems(intProductLoop).IsSelected Then
                'This will be the first one used by the Validate routine
                Me.txtCode.Text = objDocument.LineItems(intProductLoop).Code
                Me.txtDescription.Text = objDocument.LineItems(intProductLoop).ShortName
                If pobjSetup.ProductWizardLoadSupplier Then
                  cboSupplierAccount.SelectedIndex = cboSupplierAccount.FindStringExact(objDocument.LineItems(intProductLoop).Vendor.CompanyAccount)
                  cboSupplierAccount.Refresh()
                End If
                Exit For
              End If
            End If
            intProductQuotedCount = intProductQuotedCount + 1
          Next intProductLoop

          ' This is true only when the loop finished without Exit For. With 5 lines (indices 0 to
          ' 4) and none selected the count reaches 5, which is greater than 4; an empty array
          ' gives 0 against -1.
          If intProductQuotedCount > objDocument.LineItems.GetUpperBound(0) Then
            blnProceed = False
            strMessage = "No products are selected on the current QuoteWerks document." & vbNewLine & _
                    "The Wizard has not created any products in Sage."
            InformationMessage(strMessage)
          Else
            ' Override values are applied for the first selected line before validation, so
            ' ValidateProduct sees the form exactly as the first product will be created.
            For intOverrideLoop = 0 To pobjSetup.NumOverrideFields - 1
              strSageField = pobjSetup.AdvWizOverProdFields(intOverrideLoop)
              If Not String.IsNullOrEmpty(strSageField) Then
                ' LineNumber is reduced by one to give ParseMacroString a zero-based line index.
                strParsedValue = ParseMacroString(oQWApp, pobjSetup.AdvWizOverProdValues(intOverrideLoop), objDocument.LineItems(intProductLoop).LineNumber - 1)

                ' An empty expanded value is written only when the blanks flag for that override
                ' is set; otherwise the current field value is kept.
                If Not String.IsNullOrEmpty(strParsedValue) Or pobjSetup.AdvWizOverProdBlanks(intOverrideLoop) Then
                  strSageFormName = ""
                  ' The search goes one level deep: it looks for a child of a top-level control
                  ' (in practice a panel) whose name matches the configured field, ignoring case,
                  ' and records the container's name for the indexed lookup below.
                  For Each oSageControl As Control In Me.Controls
                    For Each oSageField As Control In oSageControl.Controls
                      If String.Compare(strSageField, oSageField.Name, True) = 0 Then
                        strSageFormName = oSageControl.Name
                        Exit For
                      End If
                    Next
                    If Not String.IsNullOrEmpty(strSageFormName) Then Exit For
                  Next
                  If Not String.IsNullOrEmpty(strSageFormName) Then
                    ' Only names starting with txt, cbo or dat are set, and all three through
                    ' Text; a matching control with any other prefix is left untouched.
                    Select Case Strings.Left(strSageField, 3).ToLower
                      Case "txt", "cbo"
                        Me.Controls(strSageFormName).Controls(strSageField).Text = strParsedValue
                      Case "dat"
                        Me.Controls(strSageFormName).Controls(strSageField).Text = strParsedValue
                    End Select
                  End If
                End If
              End If
            Next

            Try
              ' Validation runs once, on the first selected line's values only; the later lines
              ' are not validated before they are created.
              pobjSDO.ValidateProduct(Me)
            Catch ex As ApplicationException
              blnProceed = False
              strMessage = ex.Message & vbNewLine & vbNewLine & "The wizard will now stop without creating any of the selected products."
              ErrorMessage(strMessage)

            Catch ex As Exception
              blnProceed = False
              strMessage = "Validating the product settings failed with a fatal error." & vbNewLine & _
                  "The wizard will now stop without creating any of the selected products." & vbNewLine & vbNewLine & _
                  ex.Message

              FatalErrorMessage(strMessage)
            End Try
          End If
        End If

        If blnProceed Then
          oLoadStatus.lblTalsaTo.Text = "Initialising..."
          oLoadStatus.lblTalsaTo.Refresh()

          ' The progress bar spans the array bounds and starts at the first selected index, so its
          ' position follows intProductLoop.
          oLoadStatus.proTalsaTo.Minimum = objDocument.LineItems.GetLowerBound(0)
          oLoadStatus.proTalsaTo.Maximum = objDocument.LineItems.GetUpperBound(0)
          oLoadStatus.proTalsaTo.Value = intProductLoop

          'Cycle through the products and write to Sage
          For intProductLoop = intProductLoop To objDocument.LineItems.GetUpperBound(0)
            If objDocument.LineItems(intProductLoop).LineType = hitLineType.ProductService Or _
               objDocument.LineItems(intProductLoop).LineType = hitLineType.GroupHeader And pobjSetup.ProductWizardGroupHeader Then
              If objDocument.LineItems(intProductLoop).IsSelected Then
                Me.txtCode.Text = objDocument.LineItems(intProductLoop).Code
                Me.txtDescription.Text = objDocument.LineItems(intProductLoop).ShortName

                ' Cost and sale price are set from the line first, so any override targeting these
                ' fields replaces them below.
                Me.txtCostPrice.Text = objDocument.LineItems(intProductLoop).UnitCost.ToString
                Me.txtSalesPrice.Text = objDocument.LineItems(intProductLoop).UnitPrice.ToString

                If pobjSetup.ProductWizardLoadSupplier Then
                  cboSupplierAccount.SelectedIndex = cboSupplierAccount.FindStringExact(objDocument.LineItems(intProductLoop).Vendor.CompanyAccount)
                  cboSupplierAccount.Refresh()
                End If

                'Perform over ride checks here
                For intOverrideLoop = 0 To pobjSetup.NumOverrideFields - 1
                  strSageField = pobjSetup.AdvWizOverProdFields(intOverrideLoop)
                  If Not String.IsNullOrEmpty(strSageField) Then
                    strParsedValue = ParseMacroString(oQWApp, pobjSetup.AdvWizOverProdValues(intOverrideLoop), objDocument.LineItems(intProductLoop).LineNumber - 1)

                    If Not String.IsNullOrEmpty(strParsedValue) Or pobjSetup.AdvWizOverProdBlanks(intOverrideLoop) Then
                      strSageFormName = ""
                      For Each oSageControl As Control In Me.Controls
                        For Each oSageField As Control In oSageControl.Controls
                          If String.Compare(strSageField, oSageField.Name, True) = 0 Then
                            strSageFormName = oSageControl.Name
                            Exit For
                          End If
                        Next
                        If Not String.IsNullOrEmpty(strSageFormName) Then Exit For
                      Next
                      If Not String.IsNullOrEmpty(strSageFormName) Then
                        Select Case Strings.Left(strSageField, 3).ToLower
                          Case "txt", "cbo"
                            Me.Controls(strSageFormName).Controls(strSageField).Text = strParsedValue
                          Case "dat"
                            Me.Controls(strSageFormName).Controls(strSageField).Text = strParsedValue
                        End Select
                      End If
                    End If
                  End If
                Next intOverrideLoop

                'Perform macro expansion to update fields
                If pobjSetup.ProductWizardUpdateEnabled Then
                  ' Each line expands the untouched templates into strUpdateValues, so macros
                  ' resolve against this line's number.
                  For intUpdateLoop As Integer = pstrUpdateValues.GetLowerBound(0) To pstrUpdateValues.GetUpperBound(0)
                    strUpdateValues(intUpdateLoop) = ParseMacroString(oQWApp, pstrUpdateValues(intUpdateLoop), objDocument.LineItems(intProductLoop).LineNumber - 1)
                  Next intUpdateLoop
                End If

                Try
                  pobjSDO.CreateProduct(Me, pobjSetup.ProductWizardUpdateEnabled, pstrUpdateFields, strUpdateValues, pstrUpdateAppend, pobjSetup.ProductWizardUpdateAppendSep)
                  ' The count goes up whenever CreateProduct returns without throwing; its Boolean
                  ' result is not checked here.
                  intProductCreatedCount = intProductCreatedCount + 1
                Catch ex As ApplicationException
                  ' With SageSuppressCodeExists set, an ApplicationException is skipped silently
                  ' and the run continues with the next line.
                  If Not pobjSetup.SageSuppressCodeExists Then
                    strMessage = "An error occurred creating the product '" & objDocument.LineItems(intProductLoop).Code & "' - '" & objDocument.LineItems(intProductLoop).ShortName & "':" & vbNewLine & _
                        ex.Message & vbNewLine & vbNewLine & _
                        "Do you want to continue?"
                    If YesNoMessage(strMessage) = MsgBoxResult.No Then
                      ' An exception thrown inside a Catch block is not handled by the other Catch
                      ' clauses of the same Try, so this goes to the outer handler, which reports
                      ' it and ends the run.
                      Throw New Exception("User selected to exit.")
                    End If
                  End If
                Catch ex As Exception
                  strMessage = "An error occurred creating the product '" & objDocument.LineItems(intProductLoop).Code & "' - '" & objDocument.LineItems(intProductLoop).ShortName & "':" & vbNewLine & _
                      ex.Message & vbNewLine & vbNewLine & _
                      "Do you want to continue?"
                  If YesNoMessage(strMessage) = MsgBoxResult.No Then
                    Throw New Exception("User selected to exit.")
                  End If
                End Try
                ' Counts every selected eligible line, whether its creation succeeded, failed, or
                ' was skipped.
                intProductMatched = intProductMatched + 1
              End If
            End If

            oLoadStatus.proTalsaTo.Value = intProductLoop
            intProductQuotedCount = intProductQuotedCount + 1
          Next intProductLoop

          ' The three counts are total document lines, selected lines, and products created
          ' without an exception.
          strMessage = "The new products were successfully created in Sage:" & vbNewLine & _
              vbTab & intProductQuotedCount.ToString & " line items on the document." & vbNewLine & _
              vbTab & intProductMatched.ToString & " line items selected." & vbNewLine & _
              vbTab & intProductCreatedCount.ToString & " Products created" & _
              IIf(pobjSetup.ProductWizardUpdateEnabled, " or updated", "") & _
              "." & vbNewLine & _
              vbNewLine & "Would you like to use these details to create more products in Sage?"
          If YesNoMessage(strMessage) = MsgBoxResult.No Then
            pblnShowCloseMsg = False
            Me.Close()
          Else
            ' Keeps the form open for another run and clears only the code; the rest of the panel
            ' values stay.
            Me.txtCode.Text = ""
          End If
        End If

      Catch ex As Exception
        strMessage = "An error occurred creating Products in Sage." & vbNewLine & vbNewLine & ex.Message
        ErrorMessage(strMessage)
      Finally
        ' Closes the progress form on every path once the user has confirmed the run, including
        ' the user-exit exception.
        oLoadStatus.Close()
      End Try
    End If
  End Sub


  ''' <summary>
  ''' The panels are checked from last to first, so each click moves exactly one step. Checking
  ''' forwards would cascade: hiding pan1 shows pan2, and the pan2 check would then move straight on
  ''' to pan3. Each panel is positioned at the shared offset when shown.
  ''' </summary>
  Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
    If pan6_OpeningBal.Visible Then
      pan6_OpeningBal.Visible = False
      pan7_Complete.Left = pcintPanelLeft
      pan7_Complete.Top = pcintPanelTop
      pan7_Complete.Visible = True
    End If

    ' The purchase step goes straight to the complete panel, so the opening balance panel is not
    ' reached through Next.
    If pan5_PurchaseDetails.Visible Then
      pan5_PurchaseDetails.Visible = False
      pan7_Complete.Left = pcintPanelLeft
      pan7_Complete.Top = pcintPanelTop
      pan7_Complete.Visible = True
    End If

    If pan4_SalesDetails.Visible Then
      pan4_SalesDetails.Visible = False
      pan5_PurchaseDetails.Left = pcintPanelLeft
      pan5_PurchaseDetails.Top = pcintPanelTop
      pan5_PurchaseDetails.Visible = True
    End If

    If pan3_Details.Visible Then
      pan3_Details.Visible = False
      pan4_SalesDetails.Left = pcintPanelLeft
      pan4_SalesDetails.Top = pcintPanelTop
      pan4_SalesDetails.Visible = True
    End If

    If pan2_DescAndCode.Visible Then
      pan2_DescAndCode.Visible = False
      pan3_Details.Left = pcintPanelLeft
      pan3_Details.Top = pcintPanelTop
      pan3_Details.Visible = True
    End If

    If pan1_Intro.Visible Then
      pan1_Intro.Visible = False
      pan2_DescAndCode.Left = pcintPanelLeft
      pan2_DescAndCode.Top = pcintPanelTop
      pan2_DescAndCode.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' The panels are checked first to last so each click moves exactly one step back. No
  ''' repositioning is needed because Next placed each panel when it was shown.
  ''' </summary>
  Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
    If pan2_DescAndCode.Visible Then
      pan2_DescAndCode.Visible = False
      pan1_Intro.Visible = True
      btnBack.Enabled = False
    End If

    If pan3_Details.Visible Then
      pan3_Details.Visible = False
      pan2_DescAndCode.Visible = True
    End If

    If pan4_SalesDetails.Visible Then
      pan4_SalesDetails.Visible = False
      pan3_Details.Visible = True
    End If

    If pan5_PurchaseDetails.Visible Then
      pan5_PurchaseDetails.Visible = False
      pan4_SalesDetails.Visible = True
    End If

    If pan6_OpeningBal.Visible Then
      pan6_OpeningBal.Visible = False
      pan5_PurchaseDetails.Visible = True
    End If

    ' Back from the complete panel returns to purchase details, mirroring Next.
    If pan7_Complete.Visible Then
      pan7_Complete.Visible = False
      pan5_PurchaseDetails.Visible = True
    End If
  End Sub


  ''' <summary>
  ''' The intro step disables Back and Finish; leaving it enables both, so Finish works from any
  ''' later step.
  ''' </summary>
  Private Sub pan1_Intro_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan1_Intro.VisibleChanged
    If sender.Visible Then
      btnBack.Enabled = False
      btnFinish.Enabled = False
    Else
      btnBack.Enabled = True
      btnFinish.Enabled = True
    End If
  End Sub

  ''' <summary>
  ''' Back ends up enabled whether this panel is shown or hidden; the intro panel's handler is the
  ''' one that disables it.
  ''' </summary>
  Private Sub pan2_DescAndCode_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan2_DescAndCode.VisibleChanged
    If sender.Visible Then
      btnBack.Enabled = True
    Else
      btnBack.Enabled = True
    End If
  End Sub

  ''' <summary>
  ''' The complete panel is the last step, so Next is disabled while it shows and enabled again when
  ''' it hides.
  ''' </summary>
  Private Sub pan7_Complete_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan7_Complete.VisibleChanged
    If sender.Visible Then
      btnNext.Enabled = False
    Else
      btnNext.Enabled = True
    End If
  End Sub


  ''' <summary>
  ''' Goes through FormClosing, so the confirmation prompt applies here too.
  ''' </summary>
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub


  Private Sub txtCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.Leave
    ' sender is late-bound here; the code is uppercased whenever focus leaves the box.
    sender.Text = UCase(sender.Text)
  End Sub


  Private Sub cboItemType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboItemType.SelectedIndexChanged
    ' The reorder level and quantity fields are enabled only for the first item type in the list.
    ' Initialise's default selection also fires this handler when it changes the index.
    If cboItemType.SelectedIndex = 0 Then
      txtReOrderLevel.Enabled = True
      txtReOrderQuantity.Enabled = True
      lblReOrderLevel.Enabled = True
      lblReOrderQuantity.Enabled = True
    Else
      txtReOrderLevel.Enabled = False
      txtReOrderQuantity.Enabled = False
      lblReOrderLevel.Enabled = False
      lblReOrderQuantity.Enabled = False
    End If
  End Sub


  ''' <summary>
  ''' Returns True only when registration, settings, the Sage connection, the list loading and the
  ''' update-array split all succeed. The Finally block assigns the result, so an exception on any
  ''' path returns False.
  ''' </summary>
  Private Function Initialise() As Boolean
    Dim strMessage As String
    Dim strTalsaToPath As String
    Dim blnOK As Boolean = False

    Try
      ' An empty conTalsaTo setting falls back to the application's own folder.
      strTalsaToPath = IIf(String.IsNullOrEmpty(My.Settings.conTalsaTo), My.Application.Info.DirectoryPath, My.Settings.conTalsaTo)

      '*******************************************
      '**         Check Product ID              **
      '*******************************************
      Dim objQWLicense As New hit.Shared.Registration.QWlicense
      Dim objCITLicense As hit.Shared.Registration.Control = Nothing

      Try
        ' The licence object must report IsRunning before the registration control is even built;
        ' otherwise blnOK stays False and no settings are loaded.
        If objQWLicense.IsRunning Then
          objCITLicense = New hit.Shared.Registration.Control("CITSAGE", False, objQWLicense.getLicenseKey, objQWLicense.getLoggedUser, objQWLicense.getQWUserCount, objQWLicense.getInstallPath)
          blnOK = True
        Else
          blnOK = False
        End If

        If blnOK Then
          ' A registration status of 10 or more fails the check; anything below it passes.
          If objCITLicense.getRegistrationStatus >= 10 Then
            blnOK = False
          Else
            blnOK = True
          End If
        End If

      Catch ex As Exception
        blnOK = False
        strMessage = "Registration check failed." & vbNewLine & vbNewLine & ex.Message
        FatalErrorMessage(strMessage)
      End Try

      If blnOK Then
        'Load settings
        pobjSetup = New Settings(strTalsaToPath)
        ' Selecting the default by value fires cboItemType_SelectedIndexChanged when the index
        ' changes, so the reorder fields are set to match.
        Me.cboItemType.SelectedItem = pobjSetup.ProductDefaultItemType

        'Connect to Sage
        pobjSDO = New hitSageProduct(pobjSetup.SageLogon, pobjSetup.SagePassword, pobjSetup.SageVersion, pobjSetup.SageIsInstant, pobjSetup.SageCompany, pobjSetup.SageAccount)
        ' From here on blnOK reflects the Sage connection, and a failed connect skips filling the
        ' lists.
        blnOK = pobjSDO.Connect
      End If

      If blnOK Then
        'Category
        Dim strCatList() As String = pobjSDO.GetStockCategoryData
        Me.cboCategory.Items.Clear()
        Me.cboCategory.Items.AddRange(strCatList)
        'Set usefull defaults
        Me.cboCategory.SelectedIndex = 0

        'Department
        strCatList = pobjSDO.GetDepartmentData
        Me.cboDepartment.Items.Clear()
        Me.cboDepartment.Items.AddRange(strCatList)
        'Set usefull defaults
        Me.cboDepartment.SelectedIndex = 0

        If pobjSetup.ProductWizardLoadDepartment Then
          Try
            ' A stored department index outside the list throws and falls back to the first
            ' department.
            Me.cboDepartment.SelectedIndex = pobjSetup.ProductDefaultDepartment
          Catch ex As Exception
            Me.cboDepartment.SelectedIndex = 0
          End Try
        End If

        'Purchase Nominal Codes
        strCatList = pobjSDO.GetNominalAccountData
        Me.cboPurchaseNominalCode.Items.Clear()
        Me.cboPurchaseNominalCode.Items.AddRange(strCatList)

        'Set usefull defaults
        Me.cboPurchaseNominalCode.Text = "5000"
        If Me.cboPurchaseNominalCode.SelectedIndex < 0 Then Me.cboPurchaseNominalCode.SelectedIndex = 0

        'Sales Nominal Codes
        Me.cboSalesNominalCode.Items.Clear()
        ' The sales list reuses the nominal account array already loaded for purchases.
        Me.cboSalesNominalCode.Items.AddRange(strCatList)

        'Set usefull defaults
        Me.cboSalesNominalCode.Text = "4000"
        If Me.cboSalesNominalCode.SelectedIndex < 0 Then Me.cboSalesNominalCode.SelectedIndex = 0

        'Purchase Account Codes
        strCatList = pobjSDO.GetSupplierAccountData
        Me.cboSupplierAccount.Items.Clear()
        Me.cboSupplierAccount.Items.AddRange(strCatList)
        'Tax Codes
        strCatList = pobjSDO.GetTaxCodeData
        Me.cboTaxCode.Items.Clear()
        Me.cboTaxCode.Items.AddRange(strCatList)
        'Set usefull defaults
        Me.cboTaxCode.SelectedIndex = 1
      End If

      If blnOK Then
        ' Only the whole setting is trimmed, not each piece, so spaces around a separator stay in
        ' the element; for example, "A | B" splits into "A " and " B".
        pstrUpdateFields = pobjSetup.ProductWizardUpdateFields.Trim.Split(pcstrSplitCharacter)
        pstrUpdateValues = pobjSetup.ProductWizardUpdateValues.Trim.Split(pcstrSplitCharacter)
        pstrUpdateAppend = pobjSetup.ProductWizardUpdateAppend.Trim.Split(pcstrSplitCharacter)
      End If

    Catch ex As Exception
      blnOK = False
      strMessage = "Logon to Sage failed or an error occurred while collating the Sage information. Please check the Sage Logon settings using the TalsaTo Configuration utility and try again." & _
                   vbNewLine & vbNewLine & ex.Message
      FatalErrorMessage(strMessage)
    Finally
      Initialise = blnOK
    End Try
  End Function
End Class
