' Moves the active QuoteWerks document into Sage 200. The result can be a sales order, a pro
' forma, an invoice, a credit note, one purchase order per chosen supplier, a sales-plus-purchase
' combination, or new lines for an existing sales order. Main checks the command-line document
' number and the licence, then Transfer gates its steps on one Boolean flag, so the first failed
' check or No answer skips the remaining work. Transfer loads two XML settings files, builds an
' in-memory hit.Document.Document through LoadDocument and UpdateDocValues, fills it with Sage
' account and item data in GetSageInfo, creates the Sage document(s) and lets Complete write
' status and references back. The three module fields are set from the active document in Transfer
' before ValidateQuoteWerksDoc runs, and ValidateQuoteWerksDoc, LoadDocument, GetSageInfo and
' Complete read them, so none of those may be called earlier.
Option Explicit On
Imports System.Configuration
Imports hit.QuoteWerks
Imports hit.Shared.Registration
Imports hit.Shared.Config
Imports hit.Shared.Response
Imports hit.Shared.General
Imports hit.Sage200
Imports hit.Document
Imports yaSDO = hit.Sage200.Functions


Module modMain

    ''' <summary>
    ''' With psQWDocumentStatus this forms the key pair given to confDoc.GetOption for every
    ''' per-type setting: addresses, analysis text, transfer options and ending status. When the
    ''' pair yields an empty Sage type, ValidateQuoteWerksDoc stops the run.
    ''' </summary>
    Private psQWDocumentType As String             'DocType from QW Setting/Document Type
    ''' <summary>
    ''' Holds the status read at the start. Complete later replaces the status in QuoteWerks with
    ''' QWEndingStatus, but this field keeps the starting value, and every settings lookup uses that
    ''' starting value.
    ''' </summary>
    Private psQWDocumentStatus As String           'QW Status for DocType
    ''' <summary>
    ''' Holds the configured Sage type text. Transfer's Select Case branches on it, and so do the
    ''' checks in Transfer and GetSageInfo on whether its last six characters are "Update". A new
    ''' type therefore needs its own Case and must respect that suffix rule.
    ''' </summary>
    Private psSageDocumentType As String
    Private um As New hit.Shared.Response.UserMessaging


    ''' <summary>
    ''' cmdArgs(0) must hold the QuoteWerks document number that was active when the program was
    ''' launched. It is carried into Transfer and Complete and compared with the live active
    ''' document three times, to catch the user switching documents mid-run. Transfer is called even
    ''' after a failed check here, and its closing lines still hide the progress form.
    ''' </summary>
    Sub Main(ByVal cmdArgs() As String)

        Dim prgbar As frmProgress
        Dim sCheckDocNo As String
        Dim oRego As QWlicense
        Dim oAppReg As hit.Shared.Registration.Control

        Try

            'Set the Global variable to the QW session
            oRego = New QWlicense
            oAppReg = Nothing
            prgbar = Nothing
            Dim blnStartUpOK As Boolean = True
            sCheckDocNo = ""

            'Show the progress bar
            Dim sMyProcess As String = "TalsaTo-Sage200"

            prgbar = New frmProgress(sMyProcess)

            prgbar.SetMessageText("Initialising...")
            prgbar.SetMainProcessMin(0)
            ' The bar runs from 0 to 9. The increment below plus the seven IncrementMainProcess
            ' calls in Transfer take it to 8 on a full run, and Transfer sets it to the maximum
            ' when it finishes. Adding a step means raising this maximum.
            prgbar.SetMainProcessMax(9)
            prgbar.SetMainProcessValue(prgbar.GetMainProcessMin)
            prgbar.Show()
            prgbar.IncrementMainProcess(1)

            'Check for valid command line arguments
            If blnStartUpOK Then blnStartUpOK = ValidateCmdArgs(cmdArgs)
            ' cmdArgs(0) is read only after ValidateCmdArgs has accepted the array. On failure
            ' sCheckDocNo stays empty and the flag is already False, so Transfer does nothing with
            ' it.
            If blnStartUpOK Then sCheckDocNo = cmdArgs(0)

            ' This registration branch runs whatever the flag holds. When IsRunning is False, the
            ' thrown exception goes straight to the Catch below, so Transfer is never called in
            ' that case.
            If oRego.IsRunning Then
                oAppReg = New hit.Shared.Registration.Control("SAGE200", False, oRego.getLicenseKey, oRego.getLoggedUser, oRego.getQWUserCount, oRego.getInstallPath)
            Else
                blnStartUpOK = False
                Throw New Exception("Registration check failed, could not connect to QuoteWerks.")
            End If

            'See if we need a valid license/and check we are licensed
            If blnStartUpOK Then
                ' Any status at or after denied in the SharedRegStatus ordering counts as
                ' unlicensed. The flag turns False without a message from this method, and
                ' Transfer then skips all its work.
                If oAppReg.getRegistrationStatus >= hit.Shared.Registration.Control.SharedRegStatus.denied Then blnStartUpOK = False
            End If

            'Ok if we are licensed, but are we a demo and our demo has expired..
            If blnStartUpOK Then
                ' A False demo status is raised as an exception, so the Catch below shows the
                ' expiry text as a fatal message and Transfer is skipped. The version in the text
                ' uses only the major and minor parts, for example 2.5.
                If oAppReg.getDemoVersionStatus(oRego.getLicenseKey, "SAGE200") = False Then
                    Throw New Exception("Your license for " & My.Application.Info.ProductName & " has expired." & vbCrLf & vbCrLf &
                                        "Please contact your software reseller to renew your licence(s) for " & My.Application.Info.ProductName & " v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & ".")
                End If
            End If

            Transfer(sCheckDocNo, blnStartUpOK, prgbar)

        Catch ex As Exception
            ' Transfer catches its own exceptions, so this handler sees only failures from the
            ' argument, registration and licence steps above, including the two exceptions thrown
            ' on purpose.
            um.FatalErrorMessage("An error occurred running the " & My.Application.Info.ProductName & " utility:" & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Main's steps behind the licence check, in order, each only while blnStartUpOK is still True:
    ''' the document's checks, the Sage 200 logon, loading the document and the Sage information, the
    ''' prompts, creating the Sage 200 document(s) and Complete.
    ''' </summary>
    Friend Sub Transfer(ByVal sCheckDocNo As String, ByVal blnStartUpOK As Boolean, ByVal prgbar As frmProgress)

        ' sTmp is reused for the settings file paths, the active document number and prompt texts.
        ' Each use overwrites the previous value, so it must not be read across steps.
        Dim sTmp As String
        Dim QWapp As Application
        Dim SDO As yaSDO
        Dim DocInt As hit.Document.Document
        Dim confMain As Settings
        Dim confDoc As Settings
        Dim blnUseAlternatePriceFields As Boolean
        Dim sRequestedDeliveryDate, sPromisedDeliveryDate As String
        Dim bSageLoggedOn As Boolean

        'Sales Document transfer options
        Dim bStopExcludeLines, bStopDontPrintLines, bTransferComments As Boolean
        Dim bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals As Boolean
        Dim bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, bOverrideCost As Boolean

        'Purchase Document transfer options
        Dim bPOStopExcludeLines, bPOStopDontPrintLines As Boolean
        Dim bPOTransferCharges, bPOTransferDiscounts, bPOTransferComments As Boolean
        Dim bPOTransferGroupHeaders, bPOTransferSubTotals, bPOTransferRunningSubTotals As Boolean
        Dim bPOTransferZeroQuantity, bPOTransferZeroPrice As Boolean

        Dim blnSuppressValidationCheckOverridePrice, blnSuppressValidationCheckOverrideCost As Boolean

        Try

            ' Every object starts as Nothing and every flag as False. Later steps, and the closing
            ' Disconnect test on bSageLoggedOn, therefore see a known state even when an earlier
            ' step was skipped.
            QWapp = Nothing
            SDO = Nothing
            DocInt = Nothing
            confMain = Nothing
            confDoc = Nothing
            bSageLoggedOn = False
            sTmp = ""
            sPromisedDeliveryDate = ""
            sRequestedDeliveryDate = ""
            blnUseAlternatePriceFields = False

            'Set the pointer to the active QuoteWerks Application
            If blnStartUpOK Then
                prgbar.IncrementMainProcess(1)
                ' All later QuoteWerks reads and writes go through QWapp. The steps below assume
                ' it exists, which holds only because each of them is guarded by the same flag.
                QWapp = New Application
            End If


            'Check for existence of the Configuration file and load it
            If blnStartUpOK Then
                prgbar.IncrementMainProcess(1)

                ' Each settings path comes from the application config key when that key is
                ' non-empty, otherwise from a file beside the executable. With no
                ' ConfigFileNameMain key, the main file becomes the program directory plus
                ' \cit_main.xml; the document settings fall back to cit_doc.xml in the same way.
                Try
                    'Setup the xml file for the QW options
                    sTmp = IIf(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ConfigFileNameMain")), My.Application.Info.DirectoryPath & "\cit_main.xml", ConfigurationManager.AppSettings("ConfigFileNameMain")).ToString
                    confMain = New Settings(sTmp)

                    'Setup the xml file for the Document options
                    sTmp = IIf(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ConfigFileNameDoc")), My.Application.Info.DirectoryPath & "\cit_doc.xml", ConfigurationManager.AppSettings("ConfigFileNameDoc")).ToString
                    confDoc = New Settings(sTmp)

                    ' Both files must report Initialised. If either does not, the flag drops
                    ' without a message from this method; an exception from a constructor is
                    ' instead reported by the Catch below.
                    blnStartUpOK = confMain.Initialised And confDoc.Initialised

                Catch ex As Exception
                    blnStartUpOK = False
                    um.ErrorMessage("Retrieving the configuration settings failed." & vbCrLf & vbCrLf & ex.Message)
                End Try
            End If


            If blnStartUpOK Then

                prgbar.SetMessageText("Validating QuoteWerks Document...")
                prgbar.IncrementMainProcess(1)
                'Get the QuoteWerks reference number of the Document..
                sTmp = QWapp.GetActiveDocValue("DocNo")

                ' The comparison is by text, so numbers differing only in letter case count as the
                ' same document. A difference means another document became active after the menu
                ' option was clicked; nothing has been written yet at this point.
                If StrComp(sCheckDocNo, sTmp, CompareMethod.Text) <> 0 Then
                    blnStartUpOK = False
                    um.ErrorMessage("The active Document has changed since you clicked the 'Create Document in Sage' menu option." & vbCrLf & vbCrLf &
                                  "TalsaTo will now exit. Please click the 'Create Document in Sage' menu option and wait for TalsaTo to complete before switching to a different Document in QuoteWerks.")
                Else
                    ' The type, the status and the Sage type looked up from them fill the module
                    ' fields. ValidateQuoteWerksDoc, called next, reads psSageDocumentType, so
                    ' these assignments must come first. Its dirty-check argument is converted
                    ' with CBool, so that option's text must convert to Boolean.
                    psQWDocumentType = QWapp.GetActiveDocValue("DocType")
                    psQWDocumentStatus = QWapp.GetActiveDocValue("DocStatus")
                    psSageDocumentType = confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SageDocumentType")

                    'Check the QuoteWerks Doc is valid for transferring to the Sage Document type
                    blnStartUpOK = ValidateQuoteWerksDoc(QWapp, CBool(confMain.GetOption("SuppressValidationCheckDirty")), confMain.GetOption("AllowedTaxRates"))
                End If
            End If

            'Check we have a valid Sage Connection
            If blnStartUpOK Then

                prgbar.SetMessageText("Validating connection to Sage 200...")
                prgbar.IncrementMainProcess(1)

                'Check whether a different SageCompany is to be used
                Dim sAlternateCompany As String = ""
                Dim bMultipleCompanies As Boolean = False
                ' A case-insensitive "True" lets the user pick the company through LoadCompanyFile
                ' before logon. sAlternateCompany is filled by reference and keeps its empty
                ' starting value when no company is chosen.
                If String.Compare(confMain.GetOption("SageCompanyUserSelect"), "True", True) = 0 Then
                    LoadCompanyFile(confMain, sAlternateCompany)
                    bMultipleCompanies = True
                End If

                If blnStartUpOK Then
                    Try
                        If bMultipleCompanies Then
                            'Create the Sage 200 Connection
                            SDO = New yaSDO(Environment.UserDomainName & "\" & Environment.UserName, sAlternateCompany)
                        Else
                            'Create the Sage 200 Connection
                            SDO = New yaSDO(Environment.UserDomainName & "\" & Environment.UserName, confMain.GetOption("SageCompany"))
                        End If

                        ' bSageLoggedOn becomes True whenever the connection object was built and
                        ' Connect returned without throwing, even when Connect returned False. It
                        ' only controls whether Disconnect is called at the end.
                        blnStartUpOK = SDO.Connect(True)
                        bSageLoggedOn = True

                    Catch ex As Exception
                        blnStartUpOK = False
                        um.ErrorMessage("Logon to Sage 200 failed." & vbCrLf &
                                     "Please check the Sage 200 Logon details in TalsaTo Configuration and try again." & vbCrLf & vbCrLf & ex.Message)
                    End Try
                End If
            End If

            'Detect a difference between the alternate currency on the QW Document and the default currency
            If blnStartUpOK Then
                'Identify the QW ALT currency that was used to create the original DOC
                Dim bUseAltCurrency, bIsCurrencyDiff As Boolean

                ' Alternate price fields need two conditions. The alternate currency identifier
                ' must be other than "(none)", compared without case, and it must also differ,
                ' case-sensitively, from DefaultCurrencyCode. Example: identifier EUR with default
                ' GBP makes the UseAlternatePriceFields option apply; GBP with default GBP, or
                ' (none), keeps the base price fields.
                bUseAltCurrency = (String.Compare(QWapp.GetActiveDocValue("&AlternateCurrencyIdentifier"), "(none)", True) <> 0)
                bIsCurrencyDiff = (String.Compare(QWapp.GetActiveDocValue("&AlternateCurrencyIdentifier"), confMain.GetOption("DefaultCurrencyCode")) <> 0)
                If bUseAltCurrency And bIsCurrencyDiff Then
                    blnUseAlternatePriceFields = CBool(confMain.GetOption("UseAlternatePriceFields"))
                End If

                'Check the Doc status has not changed since the menu option was clicked
                prgbar.SetMessageText("Loading information from Document...")
                prgbar.IncrementMainProcess(1)
                'Get the QuoteWerks reference number of the Document..
                sTmp = QWapp.GetActiveDocValue("DocNo")

                ' The document-number check is repeated because the lines below write DocDate to
                ' whatever document is active and read the whole document in LoadDocument.
                ' LoadDocument receives DocInt by reference and shows its own message when it
                ' returns False.
                If StrComp(sCheckDocNo, sTmp, CompareMethod.Text) <> 0 Then
                    blnStartUpOK = False
                    um.ErrorMessage("The active Document has changed since you clicked the 'Create Document in Sage' menu option." & vbCrLf & vbCrLf &
                                  "TalsaTo will now exit. Please click the 'Create Document in Sage' menu option and wait for TalsaTo to complete before switching to a different Document in QuoteWerks.")
                Else

                    ' The If converts the option text to Boolean implicitly. When set, DocDate is
                    ' overwritten with today's date in the current culture's short format before
                    ' loading, so the loaded document carries the new date.
                    If confMain.GetOption("UpdateQWDocDate") Then QWapp.SetActiveDocValue("DocDate", Now.Date.ToShortDateString)
                    sPromisedDeliveryDate = QWapp.ParseMacroString(confMain.GetOption("PromisedDeliveryMacro"))
                    ' These two hold the parsed delivery date macros.
                    ' LoadDocument receives sRequestedDeliveryDate as the requested date and
                    ' sPromisedDeliveryDate as the promised date.
                    sRequestedDeliveryDate = QWapp.ParseMacroString(confMain.GetOption("RequestedDeliveryMacro"))

                    'Get document information from QuoteWerks
                    blnStartUpOK = LoadDocument(QWapp, DocInt, confMain, confDoc, blnUseAlternatePriceFields, sRequestedDeliveryDate, sPromisedDeliveryDate)
                End If
            End If

            'Update the DocInt Doc to reflect any changes made and referenced in the TalsaTo Configuration
            If blnStartUpOK Then
                'Comments and Notes
                blnStartUpOK = UpdateDocValues(DocInt, QWapp, SDO, confMain, confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocPickingListComment"), confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocDespatchNoteComment"), confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocPickingListComment"), confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocDespatchNoteComment"), "")
            End If

            'Filter Supplier transfer options if multiple vendors are not allowed
            Dim bSupplier As Boolean = False
            If blnStartUpOK Then
                ' bSupplier marks the four Sage types that include purchase orders. It decides the
                ' single-vendor check, the supplier selector and the supplier lookups in
                ' GetSageInfo, so a new purchase type must be added here as well as to the Select
                ' Case below.
                If psSageDocumentType = "Purchase Order" Or
                   psSageDocumentType = "Sales Order & Purchase Order" Or
                   psSageDocumentType = "Pro Forma Invoice & Purchase Order" Or
                   psSageDocumentType = "Invoice & Purchase Order" Then bSupplier = True
                ' Boolean.Parse accepts only True or False, ignoring case and surrounding spaces;
                ' anything else throws, and Transfer's Catch reports it as fatal. The vendor count
                ' is checked only when multiple vendors are disallowed and purchase orders are
                ' involved; a single vendor passes.
                If Not Boolean.Parse(confMain.GetOption("MultiVendorAllowed")) And bSupplier Then
                    If DocInt.NumVendors > 1 Then
                        blnStartUpOK = False
                        um.ErrorMessage("The Vendor Names on the Product/Service Line Items of this QuoteWerks Document do not match each other. TalsaTo is " &
                                        "set up to allow single Supplier Documents only and is unable to create the Sage 200 " & psSageDocumentType & " Document(s)." & vbCrLf & vbCrLf &
                                      "TalsaTo will now exit without creating the Document in Sage 200. Please check the QuoteWerks Document details and/or TalsaTo Configuration and try again.")
                    End If
                End If
            End If


            'Checks before proceeding to create the Document in Sage 200

            'Check for any unsupported line types on the Document
            If blnStartUpOK Then
                ' DefaultButton2 makes No the default button, so pressing Enter on this prompt,
                ' and on the later ones that use it, stops the transfer.
                If Not Boolean.Parse(confMain.GetOption("SuppressValidationCheckUnsupported")) Then
                    If DocInt.UnsupportedLines Then
                        sTmp = "Unsupported line types appear on the QuoteWerks Document." & vbCrLf &
                               "These lines WILL NOT be added to the Document when it is created in Sage 200." & vbCrLf & vbCrLf &
                               "Do you want to continue?"
                        blnStartUpOK = (um.YesNoMessage(sTmp, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                End If
            End If


            'Check for 'Exclude lines' and 'Don't Print' lines
            If blnStartUpOK Then
                ' Convert.ToBoolean returns False for a Nothing string and throws for any text
                ' other than True or False. A missing option therefore reads as off, while a
                ' mistyped one ends the run through the Catch. These sales options come from the
                ' document settings for this type and status; the product options below come from
                ' the main settings.
                bStopExcludeLines = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocExclude"))
                bStopDontPrintLines = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocDontPrint"))
                bTransferComments = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocComment"))

                Dim bTransferCharges As Boolean = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocCharge"))
                Dim bTransferDiscounts As Boolean = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocDiscount"))

                'Check the Document Options for transferring GroupHeaders, and Sub/RunningTotals
                bTransferGroupHeaders = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocGroupHeader"))
                bTransferSubTotals = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocSubTotal"))
                bTransferRunningSubTotals = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesDocRunningSubTotal"))

                bTransferZeroQuantity = Convert.ToBoolean(confMain.GetOption("ProductZeroQuantitySales"))
                bTransferZeroPrice = Convert.ToBoolean(confMain.GetOption("ProductZeroPriceSales"))
                bOverrideDescription = Convert.ToBoolean(confMain.GetOption("ProductOverrideDescriptionSales"))
                bOverrideCost = Convert.ToBoolean(confMain.GetOption("ProductOverrideDescriptionPurchase"))

                ' The purchase options mirror the sales ones and are passed only to CreatePPOs.
                bPOStopExcludeLines = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocExclude"))
                bPOStopDontPrintLines = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocDontPrint"))

                bPOTransferCharges = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocCharge"))
                bPOTransferDiscounts = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocDiscount"))
                bPOTransferComments = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocComment"))

                bPOTransferGroupHeaders = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocGroupHeader"))
                bPOTransferSubTotals = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocSubTotal"))
                bPOTransferRunningSubTotals = Convert.ToBoolean(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseDocRunningSubTotal"))

                bPOTransferZeroQuantity = Convert.ToBoolean(confMain.GetOption("ProductZeroQuantityPurchase"))
                bPOTransferZeroPrice = Convert.ToBoolean(confMain.GetOption("ProductZeroPricePurchase"))

                blnSuppressValidationCheckOverridePrice = Convert.ToBoolean(confMain.GetOption("SuppressValidationCheckOverridePrice"))
                blnSuppressValidationCheckOverrideCost = Convert.ToBoolean(confMain.GetOption("SuppressValidationCheckOverrideCost"))



                ' These values are stored on DocInt rather than passed to the create calls.
                ' Convert.ToSingle and Convert.ToInt16 give 0 for Nothing and throw on empty or
                ' non-numeric text. A days value above 32767 overflows Int16 and also ends in the
                ' Catch.
                DocInt.EarlySettlementDiscount = Convert.ToSingle(confMain.GetOption("SageSalesEarlySettlementDiscount"))
                DocInt.EarlySettlementDays = Convert.ToInt16(confMain.GetOption("SageSalesEarlySettlementDays"))
                DocInt.OrderDiscount = Convert.ToSingle(confMain.GetOption("SageSalesOrderDiscount"))

                'Check to see whether we need to suppress the Validation Check
                If Not Convert.ToBoolean(confMain.GetOption("SuppressValidationCheckHidden")) Then
                    ' The Exclude prompt appears only when the document has Exclude lines and at
                    ' least one of the sales or purchase Exclude options is True. Example:
                    ' SalesDocExclude True and PurchaseDocExclude False, with Exclude lines
                    ' present, shows it; both False shows nothing.
                    If DocInt.ExcludeLines AndAlso (bStopExcludeLines Or bPOStopExcludeLines) Then
                        sTmp = "'Exclude' lines appear on the QuoteWerks Document." & vbCrLf &
                               "These lines WILL be added to the Document when it is created in Sage 200." & vbCrLf & vbCrLf &
                               "Note that if these lines have cost or price values associated to them, then could result in differences between the totals on the QuoteWerks and Sage 200 Document(s)." & vbCrLf & vbCrLf &
                               "Do you want to continue?"
                        blnStartUpOK = (um.YesNoMessage(sTmp, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                    If blnStartUpOK Then
                        ' The Don't Print prompt needs Don't Print lines and at least one of the
                        ' two Don't Print options set to False. Example: both True shows nothing;
                        ' SalesDocDontPrint False shows the prompt whatever the purchase option
                        ' holds.
                        If DocInt.DontPrintLines AndAlso (Not bStopDontPrintLines Or Not bPOStopDontPrintLines) Then
                            sTmp = "'Don't Print' lines appear on the QuoteWerks Document." & vbCrLf &
                                   "These lines WILL NOT be added to the Document when it is created in Sage 200." & vbCrLf & vbCrLf &
                                   "Note that if these lines have cost or price values associated to them, then could result in differences between the totals on the QuoteWerks and Sage 200 Document(s)." & vbCrLf & vbCrLf &
                                   "Do you want to continue?"
                            blnStartUpOK = (um.YesNoMessage(sTmp, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                        End If
                    End If
                End If
            End If


            'Check for negative amounts on the document
            If blnStartUpOK Then
                If Not Convert.ToBoolean(confMain.GetOption("SuppressValidationCheckNegative")) Then
                    ' ChangeSign selects which lines trigger the prompt: with it False, negative
                    ' lines do; with it True, positive lines do. The option is read with
                    ' Boolean.Parse, so it must be True or False.
                    If (Not Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "ChangeSign")) And DocInt.NegativeLines) Or
                        (Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "ChangeSign")) And DocInt.PositiveLines) Then
                        sTmp = "Line items with negative values appear on the QuoteWerks Document." &
                               "These lines will be added to the Document when it is created in Sage 200." & vbCrLf & vbCrLf &
                               "Do you want to continue?"
                        blnStartUpOK = (um.YesNoMessage(sTmp, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                End If
            End If


            'Check if there are Group Header lines with a price modifier - these are not transferred
            If blnStartUpOK Then
                ' This check has no suppress option and runs for every document type.
                If DocInt.IsPriceModifierOnGroupHeader Then
                    blnStartUpOK = (um.YesNoMessage("Group Header line(s) with a Price Modifer appear on the QuoteWerks Document." & vbCrLf & vbCrLf &
                                                  "These lines WILL NOT be added to the Document when it is created in Sage 200 and so may cause differences between the total on the QuoteWerks Document and the Sage 200 Document." & vbCrLf & vbCrLf &
                                                  "Do you want to continue?", MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                End If
            End If


            'Check if the Sage USER has Permissions to override Price at the time of Document Translation
            If blnStartUpOK Then
                If Not Convert.ToBoolean(confMain.GetOption("SuppressValidationCheckUpdatePrice")) Then
                    ' The permission is read from the live connection, which exists here because
                    ' the flag survived the logon step. The suppress option skips the query
                    ' entirely; the cost check below follows the same pattern.
                    If Not SDO.CanOverrideSOPPrices Then
                        blnStartUpOK = (um.YesNoMessage("The Role and Features assigned to the Sage 200 User set up in TalsaTo Configuration does not have permission to change Stock Item Selling Prices from the default set up in Sage." & vbCrLf & vbCrLf &
                                      "This may mean that the Sage 200 Document does not exactly match the QuoteWerks Document when it is created in Sage 200 - the totals on the QuoteWerks and Sage 200 Document may be different." & vbCrLf & vbCrLf &
                                      "Do you want to continue?", MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                End If
            End If

            'Check if the Sage USER has Permissions to override Cost at the time of Document Translation
            If blnStartUpOK Then
                If Not Convert.ToBoolean(confMain.GetOption("SuppressValidationCheckUpdateCost")) Then
                    If Not SDO.CanOverrideSOPCosts Then
                        blnStartUpOK = (um.YesNoMessage("The Role and Features assigned to the Sage 200 User set up in TalsaTo Configuration does not have permission to change Stock Item Cost Prices from the default set up in Sage." & vbCrLf & vbCrLf &
                                      "This may mean that the Sage 200 Document does not exactly match the QuoteWerks Document when it is created in Sage 200." & vbCrLf & vbCrLf &
                                      "Do you want to continue?", MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                End If
            End If


            'Check for number of vendors to see whether to pop up selection prompt
            Dim bCreatePO(0) As Boolean
            ' bCreatePO starts with one False entry. When no purchase order is involved it is
            ' passed on but never indexed, because GetSageInfo and CreatePPOs read it only on
            ' purchase paths.
            If bSupplier And blnStartUpOK Then
                Dim sVendorArgs(1) As String
                sVendorArgs(0) = "Supplier Name"
                sVendorArgs(1) = "Create PO"

                ' Each row of the selector is one entry of DocInt.Vendors, under the two column
                ' names set above.
                Dim frmChoose As New frmSelector(DocInt.Vendors, sVendorArgs, "Select Suppliers",
                "Please select the suppliers that you would like to create Purchase Orders for",
                "&Ok", "&Cancel", True)
                frmChoose.IsSupplierSelect = True
                frmChoose.IgnoreNoSuppliers = True

                ' Unless VendorSelect is True, the dialog is never shown and bCreatePO takes
                ' whatever selection the form holds when created. When the dialog is shown, Cancel
                ' stops the run.
                If String.Compare(confMain.GetOption("VendorSelect"), "True", True) = 0 Then
                    frmChoose.ShowDialog()
                    blnStartUpOK = Not (frmChoose.Cancelled)
                End If

                ' Entry i of this array is read against DocInt.Vendors(i) in GetSageInfo and
                ' CreatePPOs, so it needs one entry per vendor, in that order.
                bCreatePO = frmChoose.isSelected

            End If


            'We should now have a good QW Doc which we can create the Sage Doc against
            'Get the information from Sage and store it in the Document
            If blnStartUpOK Then

                prgbar.SetMessageText("Collating information from Sage 200:")
                prgbar.IncrementMainProcess(1)
                ' GetSageInfo writes the Sage customer reference and the supplier contacts into
                ' DocInt, and the create calls below rely on them. It therefore has to run after
                ' every prompt above and before any creation.
                blnStartUpOK = GetSageInfo(SDO, DocInt, confMain, prgbar, bSupplier, QWapp, bCreatePO)
            End If

            'Create the Document/s in Sage 200
            Dim sPO As String = ""
            If blnStartUpOK Then
                prgbar.SetMessageText("Creating Document(s) in Sage 200...")
                prgbar.IncrementMainProcess(1)

                ' ChangeSign is parsed again here for the create calls. The flags below start
                ' False, and each becomes True only when its option equals True, ignoring case.
                Dim bChangeSign As Boolean = Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "ChangeSign"))
                Dim bSuppressExchangeRateError As Boolean = False
                Dim bSuppressItemNotAvailable As Boolean = False
                Dim bUseSOAddressSelection As Boolean = False
                Dim bOverideTaxes As Boolean = False
                Dim bTransferCustomerCountryCode As Boolean = False

                If String.Compare(confMain.GetOption("TransferCustomerCountryCode"), "True", True) = 0 Then
                    bTransferCustomerCountryCode = True
                End If


                If String.Compare(confMain.GetOption("SuppressItemNotAvailable"), "True", True) = 0 Then
                    bSuppressItemNotAvailable = True
                End If
                If String.Compare(confMain.GetOption("VatRefInQW"), "True", True) = 0 Then
                    bOverideTaxes = True
                End If


                If String.Compare(confMain.GetOption("SageSOQWExchangeRate"), "True", True) = 0 Then
                    ' The exchange-rate error is suppressed only when the SageSOQWExchangeRate
                    ' option is True and DocInt.ExchangeRate, read in LoadDocument, is not -1.
                    If DocInt.ExchangeRate <> -1 Then
                        bSuppressExchangeRateError = True
                    End If
                End If

                'Check if the user gets to choose between the Customer Delivery address from the QW Doc or from Sage
                If String.Compare(Right(psSageDocumentType, 6), "Update", True) <> 0 Then

                    ' This point is reached only for Sage types whose last six characters are not
                    ' Update. For example, the last six characters of "Sales Order Line Update"
                    ' are "Update", so the line-update path never asks about addresses.
                    ' DefaultButton2 makes No, and so the QuoteWerks address, the default.
                    If String.Compare(confMain.GetOption("SOAddressSelection"), "True", True) = 0 Then
                        Dim sDeliveryQuery As String = "Would you like to use the Sage Customer Address for the Delivery Address on the Sales document in Sage 200? Selecting No will result in the QuoteWerks address being used."
                        If um.YesNoMessage(sDeliveryQuery, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                            bUseSOAddressSelection = True
                        End If
                    End If

                End If

                ' These options are shared by the sales calls below; the invoice and credit note
                ' calls receive none of them.
                Dim bSuppressDeliveryDatePast As Boolean = (String.Compare(confMain.GetOption("SuppressDeliveryDatePast"), "True", True) = 0)
                Dim bTransferShippingCostSales As Boolean = (String.Compare(confMain.GetOption("TransferShippingCostSales"), "True", True) = 0)
                Dim sShippingCostLineTypeSales As String = confMain.GetOption("ShippingCostLineTypeSales")
                Dim sShippingCostCodeSales As String = confMain.GetOption("ShippingCostCodeSales")
                Dim sShippingCostDescriptionSales As String = confMain.GetOption("ShippingCostDescriptionSales")
                Dim bShippingCostTaxableSales As Boolean = (String.Compare(confMain.GetOption("ShippingCostTaxableSales"), "True", True) = 0)

                Dim bDocumentSalesOnHold As Boolean = (String.Compare(confMain.GetOption("SalesDocumentOnHold"), "True", True) = 0)
                Dim bPOSOverSupplierLimit As Boolean = (String.Compare(confMain.GetOption("IgnoreSupplierOverLimit"), "True", True) = 0)
                Dim bDocumentPurchaseOnHold As Boolean = (String.Compare(confMain.GetOption("PurchaseDocumentOnHold"), "True", True) = 0)

                Dim blnPODeliveryAddress As Boolean = confMain.GetOption("SagePODeliveryAddress").Equals("True", StringComparison.OrdinalIgnoreCase)

                ' The configured Sage type must match one Case text exactly; any other value,
                ' including an empty one, reaches Case Else.
                Select Case psSageDocumentType
                    Case "Sales Order"
                        blnStartUpOK = SDO.SalesOrderCreate(DocInt, bChangeSign,
                                            bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals, bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, blnSuppressValidationCheckOverridePrice, blnSuppressValidationCheckOverrideCost,
                                            "",
                                            confMain.GetOption("SageSOTaxFromSageCustomer"),
                                            bSuppressExchangeRateError,
                                            blnUseAlternatePriceFields,
                                            sPromisedDeliveryDate, sRequestedDeliveryDate,
                                            confMain.GetOption("IgnoreCustomerOnHoldError"),
                                            bDocumentSalesOnHold,
                                            confMain.GetOption("OverrideNoFreeStock"), confMain.GetOption("DoNotAllocateStock"),
                                            bSuppressItemNotAvailable,
                                            bUseSOAddressSelection,
                                            bOverideTaxes,
                                            bTransferCustomerCountryCode,
                                            bSuppressDeliveryDatePast,
                                            bTransferShippingCostSales, sShippingCostLineTypeSales, sShippingCostCodeSales, sShippingCostDescriptionSales)

                    Case "Sales Order Line Update"
                        Dim sSalesDocNumberDest As String = confMain.GetOption("SageSalesDocNumberDest")
                        ' The target order number is read from the QuoteWerks field named by
                        ' SageSalesDocNumberDest, the same field Complete writes after a normal
                        ' transfer. Numeric values are padded to ten digits: 1234 becomes
                        ' 0000001234, and 12.5 is rounded by CInt to 12, giving 0000000012.
                        ' Non-numeric text is used unchanged.
                        Dim sCheckSaleDoc As String = QWapp.GetActiveDocValue(sSalesDocNumberDest)
                        If IsNumeric(sCheckSaleDoc) Then
                            sCheckSaleDoc = CInt(sCheckSaleDoc).ToString("0000000000")
                        End If
                        ' A missing order raises an ApplicationException that Transfer's Catch
                        ' shows as fatal, so nothing changes in Sage and Complete does not run.
                        If SDO.SalesOrderCount("DocumentNo", sCheckSaleDoc, "=") = 0 Then
                            Throw New ApplicationException(String.Format("The Sage Sales Order Number on the QuoteWerks Document '{0}' does not exist in Sage.", sCheckSaleDoc))
                        End If

                        ' {0} is the line break and {1} is the padded order number.
                        sTmp = String.Format("You are about to delete the Line Items from Sage Sales Order '{1}' and replace them with the Line Items from the current QuoteWerks Document{0}{0}Do you want to continue?", vbCrLf, sCheckSaleDoc)
                        ' Any answer other than Yes stops the run without calling
                        ' SalesOrderLineUpdate, so the QuoteWerks document is not completed.
                        If um.YesNoMessage(sTmp) <> MsgBoxResult.Yes Then blnStartUpOK = False : Exit Select

                        ' This call takes the same options as SalesOrderCreate plus the existing
                        ' order number. For this type, GetSageInfo skipped the customer lookups
                        ' and the duplicate customer PO check.
                        blnStartUpOK = SDO.SalesOrderLineUpdate(sCheckSaleDoc, DocInt, bChangeSign,
                                            bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals, bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, blnSuppressValidationCheckOverridePrice, blnSuppressValidationCheckOverrideCost,
                                            "",
                                            confMain.GetOption("SageSOTaxFromSageCustomer"),
                                            bSuppressExchangeRateError,
                                            blnUseAlternatePriceFields,
                                            sPromisedDeliveryDate, sRequestedDeliveryDate,
                                            confMain.GetOption("IgnoreCustomerOnHoldError"),
                                            bDocumentSalesOnHold,
                                            confMain.GetOption("OverrideNoFreeStock"), confMain.GetOption("DoNotAllocateStock"),
                                            bSuppressItemNotAvailable,
                                            bUseSOAddressSelection,
                                            bOverideTaxes,
                                            bTransferCustomerCountryCode,
                                            bSuppressDeliveryDatePast,
                                            bTransferShippingCostSales, sShippingCostLineTypeSales, sShippingCostCodeSales, sShippingCostDescriptionSales)


                    ' sPO receives the comma-separated purchase order numbers, which Complete
                    ' later writes back.
                    Case "Purchase Order"
                        'Create a Purchase Order
                        blnStartUpOK = CreatePPOs(DocInt, SDO, sPO, bChangeSign, bPOStopExcludeLines, bPOStopDontPrintLines, bPOTransferComments, bPOTransferGroupHeaders, bPOTransferSubTotals, bPOTransferRunningSubTotals, bPOTransferZeroQuantity, bPOTransferZeroPrice, bPOTransferCharges, bPOTransferDiscounts, False, bOverrideCost, blnSuppressValidationCheckOverrideCost, "", confMain.GetOption("SagePOTaxFromSageSupplier"), bCreatePO, blnUseAlternatePriceFields, bPOSOverSupplierLimit, bDocumentPurchaseOnHold, blnPODeliveryAddress)

                    Case "Pro Forma Invoice"
                        'Create a Pro Forma Invoice
                        blnStartUpOK = SDO.SalesProFormaInvoiceCreate(DocInt, bChangeSign,
                                                      bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals, bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, blnSuppressValidationCheckOverridePrice, blnSuppressValidationCheckOverrideCost,
                                                      "",
                                                      confMain.GetOption("SageSOTaxFromSageCustomer"),
                                                      bSuppressExchangeRateError,
                                                      blnUseAlternatePriceFields,
                                                      sPromisedDeliveryDate, sRequestedDeliveryDate,
                                                      confMain.GetOption("OverrideNoFreeStock"), confMain.GetOption("DoNotAllocateStock"),
                                                      bUseSOAddressSelection,
                                                      bOverideTaxes,
                                                      bTransferCustomerCountryCode,
                                                      bTransferShippingCostSales, sShippingCostLineTypeSales, sShippingCostCodeSales, sShippingCostDescriptionSales)

                    ' Invoices and credit notes are created from DocInt and the sign option alone;
                    ' the transfer options, dates and flags read above are not passed.
                    Case "Invoice"
                        'Create a Sage Sales Invoice
                        blnStartUpOK = SDO.SalesInvoiceCreate(DocInt, bChangeSign)

                    Case "Credit Note"
                        'Create a Sage Sales Credit Note
                        blnStartUpOK = SDO.SalesCreditNoteCreate(DocInt, bChangeSign)

                    ' Purchase orders are created first, and Exit Select keeps the sales document
                    ' from being created when CreatePPOs returns False. The two combined cases
                    ' below follow the same order.
                    Case "Sales Order & Purchase Order"
                        'First create a Purchase Order and then create a Sales Order
                        blnStartUpOK = CreatePPOs(DocInt, SDO, sPO, bChangeSign, bPOStopExcludeLines, bPOStopDontPrintLines, bPOTransferComments, bPOTransferGroupHeaders, bPOTransferSubTotals, bPOTransferRunningSubTotals, bPOTransferZeroQuantity, bPOTransferZeroPrice, bPOTransferCharges, bPOTransferDiscounts, False, bOverrideCost, blnSuppressValidationCheckOverrideCost, "", confMain.GetOption("SagePOTaxFromSageSupplier"), bCreatePO, blnUseAlternatePriceFields, bPOSOverSupplierLimit, bDocumentPurchaseOnHold, blnPODeliveryAddress)
                        If Not blnStartUpOK Then Exit Select
                        blnStartUpOK = SDO.SalesOrderCreate(DocInt, bChangeSign,
                                            bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals, bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, blnSuppressValidationCheckOverridePrice, blnSuppressValidationCheckOverrideCost,
                                            "",
                                            confMain.GetOption("SageSOTaxFromSageCustomer"),
                                            bSuppressExchangeRateError,
                                            blnUseAlternatePriceFields,
                                            sPromisedDeliveryDate, sRequestedDeliveryDate,
                                            confMain.GetOption("IgnoreCustomerOnHoldError"),
                                            bDocumentSalesOnHold,
                                            confMain.GetOption("OverrideNoFreeStock"), confMain.GetOption("DoNotAllocateStock"),
                                            bSuppressItemNotAvailable,
                                            bUseSOAddressSelection,
                                            bOverideTaxes,
                                            bTransferCustomerCountryCode,
                                            bSuppressDeliveryDatePast,
                                            bTransferShippingCostSales, sShippingCostLineTypeSales, sShippingCostCodeSales, sShippingCostDescriptionSales)

                    Case "Pro Forma Invoice & Purchase Order"
                        'First create a Purchase Order and then create a Pro Forma Invoice
                        blnStartUpOK = CreatePPOs(DocInt, SDO, sPO, bChangeSign, bPOStopExcludeLines, bPOStopDontPrintLines, bPOTransferComments, bPOTransferGroupHeaders, bPOTransferSubTotals, bPOTransferRunningSubTotals, bPOTransferZeroQuantity, bPOTransferZeroPrice, bPOTransferCharges, bPOTransferDiscounts, False, bOverrideCost, blnSuppressValidationCheckOverrideCost, "", confMain.GetOption("SagePOTaxFromSageSupplier"), bCreatePO, blnUseAlternatePriceFields, bPOSOverSupplierLimit, bDocumentPurchaseOnHold, blnPODeliveryAddress)
                        If Not blnStartUpOK Then Exit Select
                        blnStartUpOK = SDO.SalesProFormaInvoiceCreate(DocInt, bChangeSign,
                                            bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals, bTransferZeroQuantity, bTransferZeroPrice, bOverrideDescription, blnSuppressValidationCheckOverridePrice, blnSuppressValidationCheckOverrideCost,
                                            "",
                                            confMain.GetOption("SageSOTaxFromSageCustomer"),
                                            bSuppressExchangeRateError,
                                            blnUseAlternatePriceFields,
                                            sPromisedDeliveryDate, sRequestedDeliveryDate,
                                            confMain.GetOption("OverrideNoFreeStock"), confMain.GetOption("DoNotAllocateStock"),
                                            bUseSOAddressSelection,
                                            bOverideTaxes,
                                            bTransferCustomerCountryCode,
                                            bTransferShippingCostSales, sShippingCostLineTypeSales, sShippingCostCodeSales, sShippingCostDescriptionSales)

                    Case "Invoice & Purchase Order"
                        'First create a Purchase Order and then create a Sage Sales Invoice
                        blnStartUpOK = CreatePPOs(DocInt, SDO, sPO, bChangeSign, bPOStopExcludeLines, bPOStopDontPrintLines, bPOTransferComments, bPOTransferGroupHeaders, bPOTransferSubTotals, bPOTransferRunningSubTotals, bPOTransferZeroQuantity, bPOTransferZeroPrice, bPOTransferCharges, bPOTransferDiscounts, False, bOverrideCost, blnSuppressValidationCheckOverrideCost, "", confMain.GetOption("SagePOTaxFromSageSupplier"), bCreatePO, blnUseAlternatePriceFields, bPOSOverSupplierLimit, bDocumentPurchaseOnHold, blnPODeliveryAddress)
                        If Not blnStartUpOK Then Exit Select
                        blnStartUpOK = SDO.SalesInvoiceCreate(DocInt, bChangeSign)

                    ' ValidateQuoteWerksDoc rejects only an empty type, so a configured type with
                    ' no matching Case is first caught here.
                    Case Else
                        blnStartUpOK = False
                        um.FatalErrorMessage("Document Type not found '" & psSageDocumentType & "'." & vbCrLf & vbCrLf &
                                    "TalsaTo will now exit without creating the Document in Sage 200. Please check TalsaTo Configuration Document Transfer Details settings and try again. TalsaTo will now exit without creating the Document in Sage 200.")
                End Select

            End If

            ' These closing steps run whether or not the transfer succeeded, and they move the bar
            ' to its maximum.
            prgbar.SetMessageText("Exiting...")
            prgbar.SetMainProcessValue(prgbar.GetMainProcessMax)
            ' Complete runs only after a successful creation. It receives the sales number as text
            ' and sPO, which is empty when no purchase order was created.
            If blnStartUpOK Then Call Complete(QWapp, sCheckDocNo, DocInt.SageSalesDocNo.ToString, sPO, confMain, confDoc, DocInt)

            ' This Disconnect and the Hide below sit inside the Try, so they run only when no
            ' exception reached the Catch.
            If bSageLoggedOn Then SDO.Disconnect()
            prgbar.Hide()

        Catch ex As Exception
            um.FatalErrorMessage("An error occurred running the " & My.Application.Info.ProductName & " utility:" & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only for a first argument that is present, non-empty and not the literal
    ''' UNSAVED. Every failure shows its own message here, so Main needs none.
    ''' </summary>
    Private Function ValidateCmdArgs(ByRef cmdArgs() As String) As Boolean
        Dim bRet As Boolean

        ' UBound of an empty argument array is -1, so running with no arguments fails here before
        ' cmdArgs(0) is touched.
        bRet = UBound(cmdArgs) >= 0
        If bRet Then
            'Check we have a Document argument
            bRet = (cmdArgs(0) <> "" And cmdArgs(0) <> Nothing)
        End If

        If Not bRet Then
            'There is a problem with the command line arguments
            um.ErrorMessage("A QuoteWerks Document reference number could not be found." & vbCrLf & vbCrLf &
                            "TalsaTo will now exit.")
        Else
            ' The literal UNSAVED is checked only after the empty check has passed, and it gets
            ' its own message asking for the document to be saved.
            If cmdArgs(0) = "UNSAVED" Then
                'Check for an unsaved Document
                bRet = False
                um.ErrorMessage("The QuoteWerks Document must be saved before it can be created in Sage 200." & vbCrLf & vbCrLf &
                                "TalsaTo will now exit.")
            End If
        End If

        ValidateCmdArgs = bRet
    End Function

    ''' <summary>
    ''' Runs four checks in order: Sage type configured, dates valid, document not dirty, tax rate
    ''' allowed. The first two fail outright; the last two ask and continue on Yes. The ByRef
    ''' arguments are only read.
    ''' </summary>
    Private Function ValidateQuoteWerksDoc(ByRef QWApp As Application, ByRef blnSuppressValidationCheckDirty As Boolean, ByRef strAllowedTaxRates As String) As Boolean
        'Check the Document is in a suitable format to transfer to Sage 200

        Dim blnStartUpOK As Boolean = True
        Dim blnDocOK As Boolean = False
        Dim msg As String
        Dim blnInvalidDate As Boolean
        Dim sDateValue As String
        Dim i As Integer


        ' With no active document, only the message is shown and False is returned, since blnDocOK
        ' keeps its initial value.
        If QWApp.IsDocActive Then

            'Check the Document Type and Status combination is set up
            If String.IsNullOrEmpty(psSageDocumentType) Then
                ' An empty Sage type means the document settings hold no entry for this type and
                ' status pair.
                msg = "The Document is of type '" & psQWDocumentType & "' with a status '" & psQWDocumentStatus & "'." & vbCrLf &
                      "This does not match any of the Document Settings set up in TalsaTo Configuration." & vbCrLf &
                      "Please check the details and try again." & vbCrLf & vbCrLf &
                      "TalsaTo will now exit without creating the Document in Sage 200."
                um.ErrorMessage(msg)
                blnStartUpOK = False
            End If

            'Check dates are valid
            If blnStartUpOK Then
                blnInvalidDate = False
                sDateValue = QWApp.GetActiveDocValue("DocDate")
                ' Blank dates pass; only non-blank text that IsDate rejects under the current
                ' culture fails, for example a due date of abc. The due date is checked only when
                ' the document date passed.
                If Not String.IsNullOrEmpty(sDateValue) Then blnInvalidDate = Not (IsDate(sDateValue))
                If Not blnInvalidDate Then
                    sDateValue = QWApp.GetActiveDocValue("DocDueDate")
                    If Not String.IsNullOrEmpty(sDateValue) Then blnInvalidDate = Not (IsDate(sDateValue))
                End If
                If blnInvalidDate Then
                    msg = "The Date and/or Due Date on the Sale Info tab appear to be invalid." & vbCrLf &
                          "Please check the details and try again." & vbCrLf & vbCrLf &
                          "TalsaTo will now exit without creating the Document in Sage 200."
                    um.ErrorMessage(msg)
                    blnStartUpOK = False
                End If
            End If

            'Check whether the Doc is dirty
            If blnStartUpOK Then
                ' The prompt is skipped entirely when SuppressValidationCheckDirty is set, even
                ' for a changed document.
                If Not blnSuppressValidationCheckDirty Then
                    If QWApp.IsActiveDocDirty Then
                        msg = "The current active Document has been changed since it was last saved." & vbCrLf & vbCrLf &
                              "Do you want to continue?"
                        blnStartUpOK = (um.YesNoMessage(msg, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                End If
            End If

            'Check tax rate
            If blnStartUpOK Then
                ' An empty AllowedTaxRates turns the check off. Otherwise the flag is cleared and
                ' set back only by a match, so a rate that matches no entry leads to the prompt
                ' below.
                If Not String.IsNullOrEmpty(strAllowedTaxRates) Then
                    blnStartUpOK = False
                    ' LocalTaxRate is multiplied by 100 and compared, by exact Single equality,
                    ' with each pipe-separated entry: 0.2 gives 20, which matches a list of
                    ' 0|5|20. An entry that is not a number makes Single.Parse throw, which ends
                    ' in Transfer's Catch.
                    Dim docTaxRate As Single = CSng(QWApp.GetActiveDocValue("LocalTaxRate")) * 100
                    Dim aryTaxRates As String() = strAllowedTaxRates.Split("|"c)
                    For i = aryTaxRates.GetLowerBound(0) To aryTaxRates.GetUpperBound(0)
                        If Single.Parse(aryTaxRates(i)) = docTaxRate Then
                            blnStartUpOK = True
                            Exit For
                        End If
                    Next i

                    ' A mismatch is not fatal: answering Yes continues with the document's rate.
                    If blnStartUpOK = False Then
                        msg = "The Tax Rate on the QuoteWerks Document (" & docTaxRate.ToString & ") does not match the list of allowed Tax Rates (" & strAllowedTaxRates & ")." & vbCrLf & vbCrLf &
                               "Do you want to continue?"
                        blnStartUpOK = (um.YesNoMessage(msg, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                End If
            End If

            'Set the return response depending on outcome of checks
            blnDocOK = blnStartUpOK
        Else
            um.ErrorMessage("No Documents are open." & vbCrLf & vbCrLf &
                            "TalsaTo will now exit.")
        End If

        ValidateQuoteWerksDoc = blnDocOK
    End Function

    ''' <summary>
    ''' Resolves the Sage customer account and checks credit, on-hold status and currency, then
    ''' checks the line items through DocumentCheckLineItems. It also resolves each selected
    ''' supplier and looks for duplicate customer PO numbers, writing results into doc. Each check
    ''' records its outcome in its own flag, and the error messages are shown together at the end,
    ''' so one call can show several.
    ''' </summary>
    Private Function GetSageInfo(ByRef oSage As yaSDO, ByRef doc As hit.Document.Document, ByRef confMain As Settings, ByRef frm As frmProgress,
                                 ByRef bSupplier As Boolean, ByRef QWApp As Application, ByRef aryFindVendor() As Boolean) As Boolean
        Dim bRet As Boolean

        Dim arySageAccRef() As String = Nothing
        Dim arySageName() As String = Nothing
        Dim bValidAccount As Boolean = False
        Dim bSupplierFound As Boolean = False
        Dim bValidItems As Boolean = True
        Dim bValidCustomerCurrency As Boolean = True
        Dim bValidSupplier As Boolean = True
        Dim bValidSuppliers As Boolean = True
        Dim bCreditApproved As Boolean = True
        Dim bDuplicateCustomerPO As Boolean = False
        Dim bSearchOnName As Boolean = True
        Dim bValid As Boolean = True


        bRet = False
        Dim sError As String = ""
        Dim sIncProgText As String = frm.GetMessageText
        Dim msg As String
        Dim sTmp As String
        Dim iNumChars As Integer

        Dim i, j, iLine As Integer


        'Check if we are updating a Sage Document here
        If String.Compare(Right(psSageDocumentType, 6), "Update", True) = 0 Then
            ' Line-update types keep the account already on the Sage order, so all customer
            ' lookups and checks are skipped and the account counts as valid.
            bValidAccount = True
        Else

            'Get the customer account
            frm.SetMessageText(sIncProgText & vbCrLf & "    - Customers...")

            ' This option is compared case-sensitively, unlike most others here, so only the exact
            ' text True enables the account reference search. When the option holds True,
            ' LoadDocument filled CompanyID from the configured field.
            If String.Compare(confMain.GetOption("SageCustAccountInQW"), "True") = 0 Then
                'Find by Customer Account Ref

                frm.SetMessageText(sIncProgText & vbCrLf & "    - Customers account reference search...")
                bValidAccount = oSage.CustomerCheckAccount(doc.ContactSoldAddress.CompanyID)
                If bValidAccount Then
                    bSearchOnName = False
                ElseIf Not String.IsNullOrEmpty(doc.ContactSoldAddress.CompanyID) Then
                    ' A failed lookup is retried once in upper case, so abc001 becomes ABC001; an
                    ' empty reference is not retried.
                    doc.ContactSoldAddress.CompanyID = doc.ContactSoldAddress.CompanyID.ToUpper()           'Force Upper case
                    bValidAccount = oSage.CustomerCheckAccount(doc.ContactSoldAddress.CompanyID)
                End If
                ' After a successful check, the accounts with that reference are fetched into two
                ' parallel arrays, references and names, which j later indexes.
                If bValidAccount Then
                    'Find by Account REF
                    bValidAccount = oSage.CustomerGetAccounts(arySageAccRef, arySageName, "Reference", "=", doc.ContactSoldAddress.CompanyID)
                    If arySageAccRef.Length = 1 Then
                        j = 0
                    Else
                        bValidAccount = False

                        'Find the best match
                        For i = arySageAccRef.GetLowerBound(0) To arySageAccRef.GetUpperBound(0)
                            ' With several results, the first reference equal, ignoring case, to
                            ' CompanyID with all hyphens removed wins: ABC-001 matches ABC001.
                            If StrComp(arySageAccRef(i), Replace(doc.ContactSoldAddress.CompanyID, "-", "", 1, -1, CompareMethod.Binary), CompareMethod.Text) = 0 Then
                                bValidAccount = True
                                j = i
                                Exit For
                            End If
                        Next
                        If Not bValidAccount Then
                            ' The arrays are passed the other way round from the name searches:
                            ' names serve as codes and references as descriptions. With bInString
                            ' True, SearchArray asks about each reference that contains CompanyID.
                            j = SearchArray(arySageName, arySageAccRef, frm, "Searching for the Customer Account returned more than 1 record:", doc.ContactSoldAddress.CompanyID, -1, True)
                            bValidAccount = j >= 0
                        End If
                    End If
                Else
                    ' On a miss, the user decides whether to fall back to the name search.
                    ' CompanyID is cleared whatever the answer.
                    msg = "The specified Customer Account Reference '" & doc.ContactSoldAddress.CompanyID & "' could not be found in the Sage 200 Accounts." & vbCrLf & vbCrLf &
                          "Would you like TalsaTo to search for the Account Reference using the Company Name?"
                    bSearchOnName = (um.YesNoMessage(msg) = MsgBoxResult.Yes)
                    doc.ContactSoldAddress.CompanyID = ""       'Clear the customer acc in QW just in case its thrown away and new acct is created
                End If
            End If

            ' bSearchOnName is still True here when the reference option is off, so the name
            ' search is the default route.
            If bSearchOnName Then

                frm.SetMessageText(sIncProgText & vbCrLf & "    - Customers fast search in Sage 200...")
                ' The exact-name search comes first. A single result is taken without asking;
                ' several are offered one by one through SearchArray.
                bValidAccount = oSage.CustomerGetAccounts(arySageAccRef, arySageName, "Name", "=", doc.ContactSoldAddress.CompanyName)
                If bValidAccount Then
                    If arySageAccRef.Length = 1 Then
                        j = 0
                    Else
                        j = SearchArray(arySageAccRef, arySageName, frm, "Searching for the Customer Name returned more than 1 record:", doc.ContactSoldAddress.CompanyName, -1, False)
                        bValidAccount = j >= 0
                    End If
                Else
                    ' With no exact match, and when CustNCharacterFind is below the Sage name
                    ' length, accounts are fetched with no name value and compared on their first
                    ' n characters. Example: with n = 5, a name of Abcde Ltd matches any Sage name
                    ' starting with Abcde, ignoring case. A value of 0 or less makes SearchArray
                    ' compare whole names.
                    iNumChars = CInt(confMain.GetOption("CustNCharacterFind"))
                    If iNumChars < oSage.LenCustomerName Then
                        frm.SetMessageText(sIncProgText & vbCrLf & "    - Customers sequential 'n' character search in Sage 200...")
                        bValidAccount = oSage.CustomerGetAccounts(arySageAccRef, arySageName, "Name", "=", Nothing)
                        If bValidAccount Then
                            j = SearchArray(arySageAccRef, arySageName, frm, "An exact match for the Customer could not be found, but the first 'n' character Customer Account search found the following:", doc.ContactSoldAddress.CompanyName, iNumChars, False)
                            bValidAccount = (j >= 0)
                        End If
                    End If
                End If
            End If


            'Push back the Sage Account Ref against the customer for use later on
            If bValidAccount Then
                ' The chosen reference replaces both CompanyID and CompanyAccount. The check that
                ' follows tests only CompanyAccount, so an account already held there counts as
                ' found even when every search above failed.
                doc.ContactSoldAddress.CompanyID = arySageAccRef(j)
                doc.ContactSoldAddress.CompanyAccount = arySageAccRef(j)
            End If

            'Check whether we have found the Customer ID
            bValidAccount = (doc.ContactSoldAddress.CompanyAccount <> "")
            If bValidAccount Then

                ' Balance, credit limit and on-hold state are stored on the contact for the
                ' prompts below and for the credit note in Complete.
                doc.ContactSoldAddress.Balance = oSage.CustomerBalanceGet(doc.ContactSoldAddress.CompanyID)
                doc.ContactSoldAddress.CreditLimit = oSage.CustomerCreditLimitGet(doc.ContactSoldAddress.CompanyID)
                doc.ContactSoldAddress.OnHold = oSage.CustomerOnHoldGet(doc.ContactSoldAddress.CompanyID)

                If String.Compare(confMain.GetOption("PromptCreditLimitSales"), "True", True) = 0 Then
                    ' A credit limit of 0 disables this check. Example: a balance of 800 plus a
                    ' document total of 300 gives 1100, which is above a limit of 1000, so the
                    ' prompt appears.
                    If doc.ContactSoldAddress.CreditLimit <> 0 Then
                        If doc.ContactSoldAddress.Balance + doc.TotalPrice > doc.ContactSoldAddress.CreditLimit Then
                            msg = "Transferring the Document would cause the Customer '" & IIf(String.IsNullOrEmpty(doc.ContactSoldAddress.CompanyName), "[Blank]", doc.ContactSoldAddress.CompanyName).ToString() & "' Account Balance to exceed their Credit Limit." & vbCrLf &
                                  vbCrLf & "Do you want to continue?"
                            bCreditApproved = (um.YesNoMessage(msg) = MsgBoxResult.Yes)
                        End If
                    End If
                End If

                If String.Compare(confMain.GetOption("PromptCustomerOnHoldSales"), "True", True) = 0 Then
                    If doc.ContactSoldAddress.OnHold Then
                        msg = "The Customer '" & IIf(String.IsNullOrEmpty(doc.ContactSoldAddress.CompanyName), "[Blank]", doc.ContactSoldAddress.CompanyName).ToString() & "' Account Status is 'On Hold'." & vbCrLf &
                        vbCrLf & "Do you want to continue?"
                        ' AndAlso skips the on-hold prompt once the credit prompt has been
                        ' answered No.
                        bCreditApproved = bCreditApproved AndAlso (um.YesNoMessage(msg) = MsgBoxResult.Yes)
                    End If
                End If

            End If

            'Check customer exists and currency codes match
            If bValidAccount Then
                If String.Compare(confMain.GetOption("SageSOQWExchangeRate"), "True", True) = 0 Then
                    sTmp = QWApp.GetActiveDocValue("&AlternateCurrencyIdentifier")
                    ' A document with no alternate currency is checked against DefaultCurrencyCode
                    ' instead; here "(none)" is matched case-sensitively.
                    If sTmp = "(none)" Then sTmp = confMain.GetOption("DefaultCurrencyCode")
                    bValidCustomerCurrency = oSage.CustomerCheckCurrency(doc.ContactSoldAddress.CompanyID, sTmp)
                End If
            End If

        End If

        frm.SetMessageText(sIncProgText & vbCrLf & "    - Products Info from Sage 200...")
        ' Line items are checked for every Sage type, including line updates. The product and
        ' charge options decide how codes missing from Sage are handled.
        bValidItems = oSage.DocumentCheckLineItems(doc, confMain.GetOption("ProductNotExistAllowed"), confMain.GetOption("ProductDefaultCodeTaxable"), confMain.GetOption("ProductDefaultCodeNonTaxable"), confMain.GetOption("ChargeNotExistAllowed"), confMain.GetOption("ChargeDefaultCodeTaxable"), confMain.GetOption("ChargeDefaultCodeNonTaxable"), frm, False)

        If bSupplier Then

            ' Makes one pass per vendor position. Only positions flagged in aryFindVendor are
            ' resolved; unflagged vendors keep their QuoteWerks names and are not validated.
            For i = 0 To doc.NumVendors - 1

                'Check the boolean array that says if we need to do this
                If aryFindVendor(i) = True Then
                    Dim oContact As New hit.CRM.Contact
                    bSearchOnName = True
                    bSupplierFound = False

                    frm.SetMessageText(sIncProgText & vbCrLf & "    - Product Suppliers Info from QuoteWerks...")

                    ' A new QuoteWerks database accessor is built for each selected vendor from
                    ' the connection options in the main settings.
                    Dim oQWDB As New hitQWDBFunction(confMain.GetOption("QWEdition"), CBool(confMain.GetOption("QWRehosted")), confMain.GetOption("QWServerName"), confMain.GetOption("QWLogon"), confMain.GetOption("QWPassword"), confMain.GetOption("QWDatabaseName"), confMain.GetOption("QWDatabaseOwner"))
                    ' These If tests convert option text to Boolean implicitly. When the supplier
                    ' address comes from Sage, QuoteWerks supplies only the account reference;
                    ' otherwise the whole contact comes from the QuoteWerks vendor record.
                    If confMain.GetOption("SageSuppAddressInSage") Then
                        If confMain.GetOption("SageSuppAccountInQW") Then
                            'Get the supplier account ref from QW
                            frm.SetMessageText(sIncProgText & vbCrLf & "    - Products Suppliers Acc Ref in QuoteWerks...")
                            ' The account is read from the vendor field named by
                            ' SageSuppAccountQWField. On an empty result, a prefix lookup follows
                            ' when SuppNCharacterFind is below 30. CompanyName is set to the
                            ' vendor name only when this first lookup succeeds.
                            oContact.CompanyID = oQWDB.GetSupplierAccount(doc.Vendors(i), confMain.GetOption("SageSuppAccountQWField"))
                            If oContact.CompanyID = "" Then
                                'Continue to look for the Account using the first 'n' characters
                                If CInt(confMain.GetOption("SuppNCharacterFind")) < 30 Then
                                    frm.SetMessageText(sIncProgText & vbCrLf & "    - Product Suppliers Acc Ref sequential 'n' character search in QuoteWerks...")
                                    oContact.CompanyID = oQWDB.GetSupplierAccount(doc.Vendors(i), confMain.GetOption("SageSuppAccountQWField"), confMain.GetOption("SuppNCharacterFind"))
                                End If
                            Else
                                oContact.CompanyName = doc.Vendors(i)
                            End If
                        End If
                    Else
                        'Search for the records using the Supplier name
                        frm.SetMessageText(sIncProgText & vbCrLf & "    - Products Suppliers Info from QuoteWerks...")
                        ' The vendor record is searched by the configured account field or by
                        ' AccountNumber. A hit keeps the QuoteWerks vendor name as the company
                        ' name.
                        If confMain.GetOption("SageSuppAccountInQW") Then
                            bValid = oQWDB.GetSupplierInfo(oContact, doc.Vendors(i), confMain.GetOption("SageSuppAccountQWField"))
                        Else
                            bValid = oQWDB.GetSupplierInfo(oContact, doc.Vendors(i), "AccountNumber")
                        End If

                        If bValid Then
                            oContact.CompanyName = doc.Vendors(i)
                        Else
                            ' The prefix retry runs only when SuppNCharacterFind is below 30.
                            If CInt(confMain.GetOption("SuppNCharacterFind")) < 30 Then
                                frm.SetMessageText(sIncProgText & vbCrLf & "    - Product Suppliers Info sequential 'n' character search in QuoteWerks...")
                                If confMain.GetOption("SageSuppAccountInQW") Then
                                    bValid = oQWDB.GetSupplierInfo(oContact, doc.Vendors(i), confMain.GetOption("SuppNCharacterFind"), confMain.GetOption("SageSuppAccountQWField"))
                                Else
                                    bValid = oQWDB.GetSupplierInfo(oContact, doc.Vendors(i), confMain.GetOption("SageSuppAccountQWField"))
                                End If
                            End If
                        End If
                    End If

                    'Get the Account Reference from Sage if applicable
                    If bValid Then

                        'Search for the supplier
                        If (Not CBool(confMain.GetOption("SageSuppAddressInSage"))) Or CBool(confMain.GetOption("SageSuppAccountInQW")) Then
                            'Search using the Supplier Account Ref
                            frm.SetMessageText(sIncProgText & vbCrLf & "    - Products Suppliers QW account reference check...")
                            ' This account check runs when the address does not come from Sage, or
                            ' when the account is held in QuoteWerks, with the same upper-case
                            ' retry as for customers. If it still fails and the account is held in
                            ' QuoteWerks, the user is asked whether to search by name, and
                            ' CompanyID is cleared.
                            bValidSupplier = oSage.SupplierCheckAccount(oContact.CompanyID)
                            If bValidSupplier Then
                                bSearchOnName = False
                            ElseIf Not String.IsNullOrEmpty(oContact.CompanyID) Then
                                oContact.CompanyID = oContact.CompanyID.ToUpper()           'Force Upper case
                                bValidSupplier = oSage.SupplierCheckAccount(oContact.CompanyID)
                            End If
                            If (Not bValidSupplier) And CBool(confMain.GetOption("SageSuppAccountInQW")) Then
                                msg = "The specified Supplier Account Reference '" & oContact.CompanyID & "' could not be found in the Sage 200 Accounts." & vbCrLf & vbCrLf &
                                "Would you like TalsaTo to search for the Account Reference using the Company Name?"
                                bSearchOnName = (um.YesNoMessage(msg) = MsgBoxResult.Yes)
                                oContact.CompanyID = ""       'Clear the supplier acc in QW just in case its thrown away and new acct is created
                            End If
                        End If

                        ' The name search first matches the QuoteWerks vendor name exactly. It
                        ' then falls back to a prefix search of SuppNCharacterFind characters when
                        ' that is shorter than the Sage supplier name length.
                        If bSearchOnName Then
                            frm.SetMessageText(sIncProgText & vbCrLf & "    - Product Suppliers fast search in Sage 200...")
                            bSupplierFound = oSage.SupplierGetAccounts(arySageAccRef, arySageName, "Name", "=", doc.Vendors(i))
                            If bSupplierFound Then
                                If arySageAccRef.Length = 1 Then
                                    j = 0
                                Else
                                    j = SearchArray(arySageAccRef, arySageName, frm, "Searching for the Customer Name returned more than 1 record:", doc.Vendors(i), -1, False)
                                    bSupplierFound = j >= 0
                                End If
                            Else
                                If CInt(confMain.GetOption("SuppNCharacterFind")) < oSage.LenSupplierName Then
                                    frm.SetMessageText(sIncProgText & vbCrLf & "    - Product Suppliers sequential 'n' character search in Sage 200...")
                                    bSupplierFound = oSage.SupplierGetAccounts(arySageAccRef, arySageName, "Name", "=", Nothing)
                                    j = SearchArray(arySageAccRef, arySageName, frm, "An exact match for the Supplier could not be found, but the first 'n' character Supplier Account search found the following:", doc.Vendors(i), CInt(confMain.GetOption("SuppNCharacterFind")), False)
                                    bSupplierFound = (j >= 0)
                                End If
                            End If
                        End If

                        'Transfer the account ref from Sage 200 to chosen Supplier field
                        If bSupplierFound Then
                            ' A found supplier's reference, account and name replace the contact's
                            ' values, so the product lines get Sage's spelling of the name.
                            oContact.CompanyID = arySageAccRef(j)
                            oContact.CompanyAccount = arySageAccRef(j)
                            oContact.CompanyName = arySageName(j)
                        End If


                        'Retrieve the supplier address details from Sage
                        If CBool(confMain.GetOption("SageSuppAddressInSage")) And oContact.CompanyID <> "" Then
                            ' Address details come from Sage only for a contact that has a
                            ' reference. A failure clears CompanyID, so the supplier counts as not
                            ' found below.
                            frm.SetMessageText(sIncProgText & vbCrLf & "    - Products Suppliers Info from Sage 200...")
                            bSupplierFound = oSage.SupplierGetDetails(oContact)
                            If Not bSupplierFound Then
                                oContact.CompanyID = ""
                            End If
                        End If

                    End If

                    ' A supplier counts as resolved only when CompanyID is non-empty after all the
                    ' steps above.
                    bValidSupplier = (oContact.CompanyID <> "")

                    If bValidSupplier Then

                        'Pass the results back to the document
                        For iLine = 0 To doc.NumLineItems - 1
                            ' Product lines are matched to the vendor by exact name before
                            ' SetVendors renames the vendor entry. Swapping these two steps could
                            ' stop lines from matching once the Sage name differs.
                            If doc.LineItems(iLine).LineType = hitLineType.hitProduct Then
                                If doc.LineItems(iLine).VendorName = doc.Vendors(i) Then
                                    'Transfer vendor info to this line ready for sage processing
                                    doc.LineItems(iLine).VendorName = oContact.CompanyName
                                    doc.LineItems(iLine).Vendor = oContact
                                End If
                            End If
                        Next iLine
                        doc.SetVendors(i, oContact.CompanyName)

                    Else
                        ' One unresolved supplier fails the whole check. The message names
                        ' QuoteWerks when the vendor record lookup itself failed, and Sage
                        ' otherwise.
                        bValidSuppliers = False
                        If bValid Then
                            sError = "A Supplier Account Reference could not be found in Sage 200 for '" & doc.Vendors(i) & "'." & vbCrLf & vbCrLf &
                                   "Please create an account in Sage 200 and try again."
                        Else
                            sError = "A Supplier Account Reference could not be found in QuoteWerks for '" & doc.Vendors(i) & "'." & vbCrLf & vbCrLf &
                                      "Please create a Vendor in QuoteWerks and try again."
                        End If
                        um.ErrorMessage(sError)
                    End If

                End If

            Next
        End If

        'Check for duplicate Purchase Order numbers
        If String.Compare(Right(psSageDocumentType, 6), "Update", True) <> 0 Then

            ' This option is compared case-sensitively, and line-update types skip this whole
            ' block.
            If String.Compare(confMain.GetOption("PromptDuplicateCustomerPOSales"), "True") = 0 Then
                If String.IsNullOrEmpty(doc.CustomerPO) Then
                    msg = "The QuoteWerks Document has a blank Customer Purchase Order Reference." & vbCrLf &
                        vbCrLf & "Do you want to continue?"
                    ' A blank customer PO counts as a failed check when the answer is No; Yes
                    ' continues without any duplicate search.
                    bDuplicateCustomerPO = (um.YesNoMessage(msg) = MsgBoxResult.No)
                Else
                    ' Only the sales order and pro forma types look for an existing customer PO;
                    ' invoices, credit notes and purchase-only types are not checked.
                    Select Case psSageDocumentType
                        Case "Sales Order", "Sales Order & Purchase Order"

                            If oSage.SalesOrderCount("CustomerDocumentNo", doc.CustomerPO, "=") > 0 Then
                                msg = "There is already a Sales Order with the Customer Purchase Order Reference '" & doc.CustomerPO & "' in Sage 200." & vbCrLf &
                                    vbCrLf &
                                    "Do you want to continue?"
                                bDuplicateCustomerPO = (um.YesNoMessage(msg) = MsgBoxResult.No)
                            End If

                        Case "Pro Forma Invoice", "Pro Forma Invoice & Purchase Order"
                            If oSage.SalesProformaCount("CustomerDocumentNo", doc.CustomerPO, "=") > 0 Then
                                msg = "There is already a Proforma Invoice with the Customer Purchase Order Reference '" & doc.CustomerPO & "' in Sage 200." & vbCrLf &
                                    vbCrLf &
                                    "Do you want to continue?"
                                bDuplicateCustomerPO = (um.YesNoMessage(msg) = MsgBoxResult.No)
                            End If
                    End Select
                End If
            End If
        End If

        'Return False if any errors are encountered
        bRet = bValidAccount And bValidItems And bValidSuppliers And bCreditApproved And Not bDuplicateCustomerPO

        ' The overall result above ANDs the account, item, supplier, credit and duplicate
        ' outcomes. Currency is handled here separately, with its own message, and forces False.
        If Not bValidCustomerCurrency Then
            sError = "Sage Customer Currency does not match QuoteWerks Alternate Currency." & vbCrLf & vbCrLf &
                     "Please check and try again."
            um.ErrorMessage(sError)
            bRet = False
        End If

        ' Every failed part shows its own message, in this order, so a document failing several
        ' checks produces several messages.
        If Not bRet Then
            If Not bValidAccount Then
                sError = "A Customer Account Reference could not be found in Sage 200 for '" & doc.ContactSoldAddress.CompanyName & "'." & vbCrLf & vbCrLf &
                        "Please create an account in Sage 200 and try again."
                um.ErrorMessage(sError)
            End If
            If Not bValidItems Then
                sError = "The following Stock and/or Charge Item(s) could not be found in Sage 200 or are flagged as being inactive:" & vbCrLf &
                         doc.ListProductsWithError(vbTab, " - ", vbCrLf) & vbCrLf &
                         "Please create or update the Stock and/or Charge Item(s) in Sage 200 and try again."
                um.ErrorMessage(sError)
            End If
            If Not bValidSuppliers Then
                sError = "Supplier Account Reference(s) could not be found." & vbCrLf & vbCrLf &
                        "Please create the account(s) in QuoteWerks and/or Sage 200 and try again."
                um.ErrorMessage(sError)
            End If
            If Not bCreditApproved Then
                um.ErrorMessage("The QuoteWerks Document will not be transferred because Account checks failed.")
            End If
            If bDuplicateCustomerPO Then
                um.ErrorMessage("The QuoteWerks Document will not be transferred because Customer Purchase Order Number checks failed.")
            End If
        End If

        GetSageInfo = bRet
    End Function

    ''' <summary>
    ''' Writes back only when the active document number still matches, ignoring case; otherwise it
    ''' just tells the user to finish by hand and changes nothing. It sets the ending status and the
    ''' Locked flag but does not save the document, which the final message asks the user to do.
    ''' </summary>
    Private Sub Complete(ByRef QWApp As Application, ByRef sCheckDocNo As String, ByRef sSageSalesDocRef As String, ByRef sSagePurchaseDocRef As String, ByRef confMain As Settings, ByRef confDoc As Settings, ByRef doc As hit.Document.Document)
        'Update the QuoteWerks Document Status and Save the changes onto the order.

        'Check the Doc status has not changed since the menu option was clicked
        If StrComp(QWApp.GetActiveDocValue("DocNo"), sCheckDocNo, CompareMethod.Text) = 0 Then

            'Change the status of the Document to that set in the Config file..
            QWApp.SetActiveDocValue("DocStatus", confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "QWEndingStatus"))

            'Set the Locked flag
            QWApp.SetActiveDocValue("Locked", True)

            'Check if we need to save the Sage 200 Document Reference
            If Boolean.Parse(confMain.GetOption("SageDocNumberTransferred")) Then
                ' sCurValue starts with the sales reference and may gain the purchase numbers
                ' below.
                Dim sCurValue As String = sSageSalesDocRef                     'Previous value
                Dim sSalesDocParam As String = confMain.GetOption("SageSalesDocNumberDest")
                Dim sPurchaseDocParam As String = confMain.GetOption("SagePurchaseDocNumberDest")
                ' Both references are written together only when the sales reference is not TBA
                ' and a purchase list exists.
                If (sSageSalesDocRef <> "TBA") And Not String.IsNullOrEmpty(sSagePurchaseDocRef) Then
                    ' When both destinations name the same field, ignoring case, the values are
                    ' joined: sales 1234 with purchases 501, 502 gives 1234, 501, 502. Otherwise
                    ' each goes to its own field.
                    If StrComp(sSalesDocParam, sPurchaseDocParam, CompareMethod.Text) = 0 Then
                        'Sales Doc Value = Sales1, Sales2
                        sCurValue = sCurValue & ", " & sSagePurchaseDocRef
                        QWApp.SetActiveDocValue(sSalesDocParam, sCurValue)
                    Else
                        'Put the PO Info into the QW Doc's Purchase field
                        QWApp.SetActiveDocValue(sPurchaseDocParam, sSagePurchaseDocRef)
                        'Put the SO Info into the QW Doc's Sales field
                        QWApp.SetActiveDocValue(sSalesDocParam, sCurValue)
                    End If
                Else
                    ' When only one of the two is available, each is written on its own; a TBA
                    ' sales reference is never written.
                    If (sSageSalesDocRef <> "TBA") Then
                        QWApp.SetActiveDocValue(sSalesDocParam, sCurValue)
                    End If
                    If Not String.IsNullOrEmpty(sSagePurchaseDocRef) Then
                        QWApp.SetActiveDocValue(sPurchaseDocParam, sSagePurchaseDocRef)
                    End If
                End If
            End If

            'Check if we need to save the Sage 200 Document Creation date in the QuoteWerks
            If Boolean.Parse(confMain.GetOption("SageCreationDateTransferred")) Then
                ' The creation date stored is today's date in the current culture's short format.
                QWApp.SetActiveDocValue(confMain.GetOption("SageCreationDateDest"), Now.Date.ToShortDateString)
            End If

            ' The credit warning reappears when the limit is above 0 and balance plus document
            ' total exceeds it, whatever was answered in GetSageInfo.
            um.InformationMessage("TalsaTo completed successfully!" & vbCrLf & vbCrLf &
                  "The Document Status has been updated and it has been locked." & vbCrLf & vbCrLf & IIf((doc.ContactSoldAddress.CreditLimit > 0 And doc.ContactSoldAddress.Balance + doc.TotalPrice > doc.ContactSoldAddress.CreditLimit), "Please note that transferring this Document may cause the Customer to exceed their Credit Limit in Sage." & vbCrLf & vbCrLf, "").ToString() &
                  "PLEASE NOW SAVE THE QUOTEWERKS DOCUMENT to ensure that these changes are not lost.")
        Else
            um.InformationMessage("TalsaTo Completed Successfully!" & vbCrLf & vbCrLf &
                  "You should now update the Document Status, lock and save the QuoteWerks Document '" & sCheckDocNo & "'.")
        End If
    End Sub

    ''' <summary>
    ''' Creates one purchase order per vendor whose aryCreate flag is set, appending each number to
    ''' sPOs. It returns False when an exception is raised or the first order fails, so that nothing
    ''' else is created; a later failed supplier is reported here and the function still returns True.
    ''' </summary>
    Private Function CreatePPOs(ByRef doc As hit.Document.Document, ByRef oSage As yaSDO, ByRef sPOs As String, ByRef bChangeSign As Boolean, ByRef bStopExcludeLines As Boolean, ByRef bStopDontPrintLines As Boolean, ByRef bTransferComments As Boolean, ByRef bTransferGroupHeaders As Boolean, ByRef bTransferSubTotals As Boolean, ByRef bTransferRunningSubTotals As Boolean, ByRef bTransferZeroQuantity As Boolean, ByRef bTransferZeroPrice As Boolean, ByRef bTransferCharges As Boolean, ByRef bTransferDiscounts As Boolean, ByRef bOverrideDeliveryAddress As Boolean, ByRef bOverrideDescription As Boolean, ByRef bOverrideCost As Boolean, ByRef sPreferredWarehouse As String, ByRef bOverideTax As Boolean, ByRef aryCreate() As Boolean, ByRef blnUseAlternatePriceFields As Boolean, ByRef blnIgnoreSupplierOverLimit As Boolean, ByRef blnDocumentOnHold As Boolean, ByRef blnPODeliveryAddress As Boolean) As Boolean
        Dim bRet As Boolean

        Dim bCreatedPO As Boolean = False
        Dim i As Integer
        Dim SagePurchaseOrder As String

        Try
            ' SagePurchaseOrder is filled by reference on each call and reused for every vendor.
            SagePurchaseOrder = String.Empty
            'Only create orders for the selected vendors
            For i = 0 To doc.NumVendors - 1
                ' aryCreate(i) must line up with doc.Vendors(i); vendors that are not selected get
                ' no order.
                If aryCreate(i) Then
                    If oSage.PurchaseOrderCreate(doc, doc.Vendors(i), SagePurchaseOrder, bChangeSign, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferGroupHeaders, bTransferSubTotals, bTransferRunningSubTotals, bTransferCharges, bTransferDiscounts, bTransferZeroQuantity, bTransferZeroPrice, bOverrideDeliveryAddress, bOverrideDescription, bOverrideCost, sPreferredWarehouse, bOverideTax, blnUseAlternatePriceFields, blnIgnoreSupplierOverLimit, blnDocumentOnHold, blnPODeliveryAddress) Then
                        bCreatedPO = True
                        ' The returned number is stored per vendor as an integer. Non-numeric text
                        ' makes CInt throw, and the Catch then returns False even though orders
                        ' may already exist.
                        doc.SagePurchaseDocNo(i) = CInt(SagePurchaseOrder)
                        ' Each number is appended followed by ", ", giving for example 501, 502,
                        ' which is trimmed after the loop.
                        sPOs = sPOs & SagePurchaseOrder & ", "
                    Else
                        ' After at least one success, a failure only shows a message and the loop
                        ' moves on to the next vendor.
                        If (bCreatedPO) Then
                            um.ErrorMessage("Creating the Product Purchase Order for " & doc.Vendors(i) & " failed." & vbCrLf & vbCrLf & "Other Product Purchase Order Documents have already been created using the QuoteWerks Document. Please manually create the Purchase Order for " & doc.Vendors(i) & ".")
                        Else
                            um.ErrorMessage("Creating the Product Purchase Order for " & doc.Vendors(i) & " failed. No Documents have been created in Sage 200 using this QuoteWerks Document. Exiting process without creating Documents in Sage 200." & vbCrLf & vbCrLf & "Please check the QuoteWerks Document and try again.")
                            'Abort the process if a fail occurred but no order was created
                            Exit Try
                        End If
                    End If
                End If
            Next

            ' Drops the trailing comma and space, so "501, 502, " becomes "501, 502". With no
            ' vendor selected, nothing is created, sPOs is unchanged and the result is still True.
            If bCreatedPO Then sPOs = Left(sPOs, Len(sPOs) - 2)

            bRet = True

        Catch ex As Exception
            um.FatalErrorMessage("Fatal Error creating Product Purchase Order Documents in Sage 200." & vbCrLf & vbCrLf & ex.Message)
        End Try

        CreatePPOs = bRet
    End Function

    ''' <summary>
    ''' Transfer passes the sales and purchase picking-list and despatch-note comments as sNotes01
    ''' to sNotes04 and an empty sNotes05, so SpareText05 is left as loaded. Header and line
    ''' overrides each come from three parallel pipe-separated option lists. The function itself
    ''' always returns True; errors surface as exceptions in Transfer's Catch.
    ''' </summary>
    Private Function UpdateDocValues(ByRef doc As hit.Document.Document, ByRef QWApp As Application, ByRef SDO As yaSDO, ByRef confMain As Settings, Optional ByRef sNotes01 As String = "", Optional ByRef sNotes02 As String = "", Optional ByRef sNotes03 As String = "", Optional ByRef sNotes04 As String = "", Optional ByRef sNotes05 As String = "") As Boolean
        Dim bRet As Boolean = False
        Dim intCount As Integer = 0
        Dim intCount2 As Integer = 0
        Dim lngCnt As Integer
        Dim sValue As String
        Dim bBlank As Boolean

        Dim sNoteFields, sNoteValues, sNoteBlanks As String
        Dim aryNoteFields, aryNoteValues, aryNoteBlanks As String()
        Dim sNoteField As String

        ' The loop bound comes from the active QuoteWerks line count but indexes doc.LineItems, so
        ' both must hold the same number of lines.
        Dim lngEnd As Integer = QWApp.GetActiveLineItemCount - 1
        Dim hGen As New hit.Shared.General.Functions

        'Update Sales Header overrides
        'Split into 3 arrays of strings
        sNoteFields = confMain.GetOption("SalesOverrideHeaderFields")
        ' Fields, values and blank flags are parallel lists: position k of each belongs together.
        ' Example: fields A|B, values x|y and blanks True|False give A the value x with its blank
        ' flag set, and B the value y without it. A values or blanks list shorter than the fields
        ' list throws IndexOutOfRangeException.
        aryNoteFields = sNoteFields.Split("|"c)
        sNoteValues = confMain.GetOption("SalesOverrideHeaderValues")
        aryNoteValues = sNoteValues.Split("|"c)
        sNoteBlanks = confMain.GetOption("SalesOverrideHeaderBlanks")
        aryNoteBlanks = sNoteBlanks.Split("|"c)

        ' The counter advances even for empty field entries, which keeps the three lists aligned:
        ' fields A||C with values 1|2|3 give C the value 3.
        intCount = 0
        For Each sNoteField In aryNoteFields
            'Check we got an entry
            If Not String.IsNullOrEmpty(sNoteField) Then
                'Trim the note Field so there is no preceding or trailing spaces
                sNoteField = sNoteField.Trim
                ' Each value passes through ParseMacroString before it is stored.
                sValue = QWApp.ParseMacroString(aryNoteValues(intCount).Trim)
                ' The blank flag is True only for True, ignoring case and spaces; anything else,
                ' including an empty entry, gives False.
                bBlank = String.Compare(aryNoteBlanks(intCount).Trim, "True", True) = 0
                'Add new Document Override value to the collection
                doc.AddOverrideSales(sNoteField, sValue, bBlank)
            End If
            'Iterate the field number
            intCount += 1
        Next

        'Update Purchase Header overrides
        'Split into 3 arrays of strings
        sNoteFields = confMain.GetOption("PurchaseOverrideHeaderFields")
        aryNoteFields = sNoteFields.Split("|"c)
        sNoteValues = confMain.GetOption("PurchaseOverrideHeaderValues")
        aryNoteValues = sNoteValues.Split("|"c)
        sNoteBlanks = confMain.GetOption("PurchaseOverrideHeaderBlanks")
        aryNoteBlanks = sNoteBlanks.Split("|"c)

        ' The purchase header lists follow the same pairing and alignment rules as the sales
        ' lists.
        intCount = 0
        For Each sNoteField In aryNoteFields
            'Check we got an entry
            If Not String.IsNullOrEmpty(sNoteField) Then
                'Trim the note Field so there is no preceding or trailing spaces
                sNoteField = sNoteField.Trim
                sValue = QWApp.ParseMacroString(aryNoteValues(intCount).Trim)
                bBlank = String.Compare(aryNoteBlanks(intCount).Trim, "True", True) = 0
                'Add new Document Override value to the collection
                doc.AddOverridePurchase(sNoteField, sValue, bBlank)
            End If
            'Iterate the field number
            intCount += 1
        Next


        'Defaults for all Line Items
        For lngCnt = 0 To lngEnd

            'Sage does not like hypens or slashes in the names
            doc.LineItems(lngCnt).ShortNameSales = hGen.StripUnwantedCharacters(doc.LineItems(lngCnt).ShortNameSales, " ")
            doc.LineItems(lngCnt).LongNameSales = hGen.StripUnwantedCharacters(doc.LineItems(lngCnt).LongNameSales, " ")
            doc.LineItems(lngCnt).ShortNamePurchase = hGen.StripUnwantedCharacters(doc.LineItems(lngCnt).ShortNamePurchase, " ")
            doc.LineItems(lngCnt).LongNamePurchase = hGen.StripUnwantedCharacters(doc.LineItems(lngCnt).LongNamePurchase, " ")

            'Update UDF fields etc in sale document
            If Not String.IsNullOrEmpty(sNotes01) Then
                ' Each comment goes through two passes: document macros first, then
                ' ParseMacroStringItem with this line's index, so each line can get different
                ' text. An empty comment leaves its field untouched.
                doc.LineItems(lngCnt).SpareText01 = QWApp.ParseMacroString(sNotes01)
                doc.LineItems(lngCnt).SpareText01 = QWApp.ParseMacroStringItem(doc.LineItems(lngCnt).SpareText01, lngCnt)
            End If
            If Not String.IsNullOrEmpty(sNotes02) Then
                doc.LineItems(lngCnt).SpareText02 = QWApp.ParseMacroString(sNotes02)
                doc.LineItems(lngCnt).SpareText02 = QWApp.ParseMacroStringItem(doc.LineItems(lngCnt).SpareText02, lngCnt)
            End If
            If Not String.IsNullOrEmpty(sNotes03) Then
                doc.LineItems(lngCnt).SpareText03 = QWApp.ParseMacroString(sNotes03)
                doc.LineItems(lngCnt).SpareText03 = QWApp.ParseMacroStringItem(doc.LineItems(lngCnt).SpareText03, lngCnt)
            End If
            If Not String.IsNullOrEmpty(sNotes04) Then
                doc.LineItems(lngCnt).SpareText04 = QWApp.ParseMacroString(sNotes04)
                doc.LineItems(lngCnt).SpareText04 = QWApp.ParseMacroStringItem(doc.LineItems(lngCnt).SpareText04, lngCnt)
            End If
            If Not String.IsNullOrEmpty(sNotes05) Then
                doc.LineItems(lngCnt).SpareText05 = QWApp.ParseMacroString(sNotes05)
                doc.LineItems(lngCnt).SpareText05 = QWApp.ParseMacroStringItem(doc.LineItems(lngCnt).SpareText05, lngCnt)
            End If

            'Update Sales Line Item overrides
            sNoteFields = confMain.GetOption("SalesOverrideItemFields")
            ' The item override lists are re-read and re-split on every line. Values go through
            ' both parse passes, so each line receives its own expansion under the same alignment
            ' rules as the header lists.
            aryNoteFields = sNoteFields.Split("|"c)
            sNoteValues = confMain.GetOption("SalesOverrideItemValues")
            aryNoteValues = sNoteValues.Split("|"c)
            sNoteBlanks = confMain.GetOption("SalesOverrideItemBlanks")
            aryNoteBlanks = sNoteBlanks.Split("|"c)

            intCount2 = 0
            For Each sNoteField In aryNoteFields
                If Not String.IsNullOrEmpty(sNoteField) Then
                    sNoteField = sNoteField.Trim
                    sValue = QWApp.ParseMacroString(aryNoteValues(intCount2).Trim)
                    sValue = QWApp.ParseMacroStringItem(sValue, lngCnt)
                    bBlank = String.Compare(aryNoteBlanks(intCount2).Trim, "True", True) = 0
                    doc.LineItems(lngCnt).AddOverrideSales(sNoteField, sValue, bBlank)
                End If
                intCount2 += 1
            Next

            'Update Purchase Line Item overrides
            sNoteFields = confMain.GetOption("PurchaseOverrideItemFields")
            aryNoteFields = sNoteFields.Split("|"c)
            sNoteValues = confMain.GetOption("PurchaseOverrideItemValues")
            aryNoteValues = sNoteValues.Split("|"c)
            sNoteBlanks = confMain.GetOption("PurchaseOverrideItemBlanks")
            aryNoteBlanks = sNoteBlanks.Split("|"c)

            intCount2 = 0
            For Each sNoteField In aryNoteFields
                If Not String.IsNullOrEmpty(sNoteField) Then
                    sNoteField = sNoteField.Trim
                    sValue = QWApp.ParseMacroString(aryNoteValues(intCount2).Trim)
                    sValue = QWApp.ParseMacroStringItem(sValue, lngCnt)
                    bBlank = String.Compare(aryNoteBlanks(intCount2).Trim, "True", True) = 0
                    doc.LineItems(lngCnt).AddOverridePurchase(sNoteField, sValue, bBlank)
                End If
                intCount2 += 1
            Next
        Next lngCnt

        bRet = True

        UpdateDocValues = bRet
    End Function

    ''' <summary>
    ''' Walks sDesc looking for sFind and asks for confirmation on each match. It returns the index
    ''' of the first confirmed record, or -1 when none is confirmed, the arrays are empty or an
    ''' exception occurs. sCode and sDesc must be parallel arrays, and callers choose which array
    ''' plays which role.
    ''' </summary>
    Private Function SearchArray(ByRef sCode() As String, ByRef sDesc() As String, ByRef pbar As frmProgress,
                                 ByRef sCaption As String, ByVal sFind As String, Optional ByRef iNumChars As Integer = -1, Optional ByRef bInString As Boolean = False) As Integer
        Dim bFound, bSelected As Boolean
        Dim i, intUpper As Integer
        Dim sVal As String

        ' -1 is the function's value unless a confirmed index is assigned at the end.
        SearchArray = -1
        ' The sub-bar visibility is saved here and restored in Finally, so the progress form looks
        ' the same afterwards even when an exception occurred.
        Dim bVisible As Boolean = pbar.GetSubProcessVisible

        Try
            ' An empty array has an upper bound of -1, so the loop does not run and the result
            ' stays -1.
            intUpper = sCode.GetUpperBound(0)
            bSelected = False

            pbar.SetSubProcessMin(0)
            pbar.SetSubProcessMax(intUpper)
            pbar.SetSubProcessValue(0)
            pbar.SetSubProcessVisible(True)

            ' A positive iNumChars truncates the search text before comparing, and in exact mode
            ' each candidate too. With 4, Abcd Ltd becomes Abcd and matches ABCD Traders, ignoring
            ' case.
            If iNumChars > 0 Then
                'Only compare the first 'n' characters
                sFind = Left(sFind, iNumChars)
            End If
            For i = sCode.GetLowerBound(0) To intUpper
                bFound = False
                sVal = sDesc(i)

                'Check if we are looking for the name in a larger string
                If bInString Then
                    ' In contains mode, each candidate is tested for sFind anywhere in its text,
                    ' ignoring case, and candidates are not truncated.
                    bFound = InStr(sVal, sFind, CompareMethod.Text) > 0
                Else
                    'Try a normal string match, normal for variable number of characters matched
                    If iNumChars > 0 Then sVal = Left(sVal, iNumChars)
                    bFound = StrComp(sVal, sFind, CompareMethod.Text) = 0
                End If

                If bFound Then
                    ' Every match asks separately and No continues the scan, so several prompts
                    ' can appear; only the first Yes is kept.
                    If um.YesNoMessage(sCaption & vbCrLf & vbCrLf & vbTab & sCode(i) & " - " & sDesc(i) & vbCrLf & vbCrLf & "Do you want to create the Document using this record?") = MsgBoxResult.Yes Then
                        bSelected = True
                        Exit For
                    End If
                End If

                pbar.IncrementSubProcess(1)
            Next i

            ' After Exit For, i still holds the confirmed index; a full scan without a Yes leaves
            ' the result at -1.
            If bSelected Then SearchArray = i

        Catch ex As Exception
            um.FatalErrorMessage("Fatal Error searching for records in Sage 200: " & sCaption & vbCrLf & vbCrLf & ex.Message)
        Finally
            pbar.SetSubProcessVisible(bVisible)
        End Try

    End Function

    ''' <summary>
    ''' Transfer passes the parsed requested and promised date macros, which fill line dates only
    ''' when the matching per-line options are True. Returns False, without a message from this
    ''' function, when QWApp.LoadDocument fails. It also returns False when any step throws; an
    ''' ApplicationException is shown as an error and anything else as a fatal error.
    ''' </summary>
    Private Function LoadDocument(ByRef QWApp As Application, ByRef doc As hit.Document.Document, ByRef confMain As Settings, ByRef confDoc As Settings, ByRef blnUseAlternateCurrency As Boolean, ByRef sDocRequestedDate As String, ByRef sDocPromisedDate As String) As Boolean
        Dim blnRetVal As Boolean = False
        Dim customerType, salesDeliveryType, productCodeSales, productDescriptionSales, productCodePurchase, productDescriptionPurchase, productVendorField As String
        Dim cGeneralFunctions As hit.Shared.General.Functions
        Dim astrChargeFilteringList() As String
        Dim strDeliveryAddressField, strUDFValue As String

        Try
            'From the document we can now get the type of QW DOCTYPE used
            customerType = confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "Address")
            salesDeliveryType = confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "DeliveryAddress")
            productCodeSales = confMain.GetOption("ProductCodeSales")
            productDescriptionSales = confMain.GetOption("ProductDescriptionSales")
            productCodePurchase = confMain.GetOption("ProductCodePurchase")
            productDescriptionPurchase = confMain.GetOption("ProductDescriptionPurchase")
            productVendorField = confMain.GetOption("ProductVendorField")
            cGeneralFunctions = New hit.Shared.General.Functions

            ' VB's Split returns the whole option as a single element when the separator option is
            ' empty.
            astrChargeFilteringList = Split(confMain.GetOption("ChargeFilteringList"), confMain.GetOption("ChargeFilteringListSeparator"))

            strDeliveryAddressField = confMain.GetOption("SagePODeliveryAddressField")

            'Load the document data, overwrites the class variables with the values in the Document
            If QWApp.LoadDocument(doc, astrChargeFilteringList, confMain.GetOption("ChargeFiltering"), confMain, ConfigurationManager.AppSettings("CountryEuroVariants"), ConfigurationManager.AppSettings("CountryUKVariants"), customerType, salesDeliveryType, customerType, productCodeSales, productDescriptionSales, productCodePurchase, productDescriptionPurchase, productVendorField, "", "", "", "", "", True, blnUseAlternateCurrency, strDeliveryAddressField) Then

                ' Reached only when QWApp.LoadDocument has filled doc. The settings below
                ' overwrite loaded values, so they must run after it.
                Dim strCarriageTaxID As String = confMain.GetOption("SageSalesCarriageTaxID")
                If Not String.IsNullOrEmpty(strCarriageTaxID) Then doc.CarriageTaxIDSales = CInt(strCarriageTaxID)
                ' A sales carriage tax ID of 0 means untaxed carriage with code T0. Any other
                ' value makes the carriage tax follow the document's rate, ID and code, so a
                ' configured non-zero ID only acts as a switch. Example: carriage of 50 at a
                ' document rate of 20 gives 10.
                If doc.CarriageTaxIDSales = 0 Then
                    doc.CarriageTaxSales = 0.0F
                    doc.CarriageTaxCodeSales = "T0"
                Else
                    doc.CarriageTaxSales = doc.CarriageSales * (doc.DocTaxRate / 100.0F)
                    doc.CarriageTaxIDSales = doc.DocTaxID
                    doc.CarriageTaxCodeSales = doc.DocTaxCode
                End If

                Dim strCarriageNominalCode As String = confMain.GetOption("SageSalesCarriageNominalCode")
                If Not String.IsNullOrEmpty(strCarriageNominalCode) Then doc.CarriageNominalCodeSales = strCarriageNominalCode

                Dim strCarriageDepartmentID As String = confMain.GetOption("SageSalesCarriageDepartmentID")
                If Not String.IsNullOrEmpty(strCarriageDepartmentID) Then doc.CarriageDepartmentIDSales = strCarriageDepartmentID
                ' The format pads a numeric ID to three digits, so 7 becomes 007.
                doc.CarriageDepartmentCodeSales = String.Format("{0:000}", doc.CarriageDepartmentIDSales)

                ' strCarriageNominalCode is reused for unrelated options, here the settlement
                ' days. CInt of non-numeric text throws and ends in the general Catch.
                strCarriageNominalCode = confMain.GetOption("SageSalesSettlementDueDaysDefault")
                If Not String.IsNullOrEmpty(strCarriageNominalCode) Then doc.TermsDaysSales = CInt(strCarriageNominalCode)

                strCarriageTaxID = confMain.GetOption("SagePurchaseCarriageTaxCode")
                If Not String.IsNullOrEmpty(strCarriageTaxID) Then doc.CarriageTaxIDPurchase = CInt(strCarriageTaxID)
                ' Purchase carriage uses the same 0 switch. A value of 0 zeroes both purchase
                ' carriage tax totals and sets T0; any other value takes the document's tax ID and
                ' code, with no amount computed here.
                If doc.CarriageTaxIDPurchase = 0 Then
                    doc.CarriageTaxPurchaseTotalFromLineSum = 0.0F
                    doc.CarriageTaxPurchaseTotalFromCarrSum = 0.0F
                    doc.CarriageTaxCodePurchase = "T0"
                Else
                    doc.CarriageTaxIDPurchase = doc.DocTaxID
                    doc.CarriageTaxCodePurchase = doc.DocTaxCode
                End If

                strCarriageNominalCode = confMain.GetOption("SagePurchaseCarriageNominalCode")
                If Not String.IsNullOrEmpty(strCarriageNominalCode) Then doc.CarriageNominalCodePurchase = strCarriageNominalCode

                Dim strCarriageDepartmentCode As String = confMain.GetOption("SagePurchaseCarriageDepartmentCode")
                If Not String.IsNullOrEmpty(strCarriageDepartmentCode) Then doc.CarriageDepartmentIDPurchase = strCarriageDepartmentCode
                ' The purchase department gets the same three-digit padding.
                doc.CarriageDepartmentCodePurchase = String.Format("{0:000}", doc.CarriageDepartmentIDPurchase)

                strCarriageNominalCode = confMain.GetOption("SagePurchaseSettlementDueDaysDefault")
                If Not String.IsNullOrEmpty(strCarriageNominalCode) Then doc.TermsDaysPurchase = CInt(strCarriageNominalCode)


                strCarriageNominalCode = confMain.GetOption("SageSalesGlobalNominalCode")
                If Not String.IsNullOrEmpty(strCarriageNominalCode) Then doc.GlobalNominalCodeSales = strCarriageNominalCode

                Dim strGlobalTaxID As String = confMain.GetOption("SageSalesGlobalTaxCode")
                ' The global sales tax code is T followed by the ID: 1 gives T1 and 0 gives T0.
                If Not String.IsNullOrEmpty(strGlobalTaxID) Then doc.GlobalTaxIDSales = CInt(strGlobalTaxID)

                'Check we have a TaxCode value of at least T0
                doc.GlobalTaxCodeSales = "T" & doc.GlobalTaxIDSales.ToString

                'Transfer the Order Priority from the UDF
                If String.Compare(confMain.GetOption("SagePriorityFromQuoteWerks"), "True", True) = 0 Then
                    ' Empty or Nothing UDF text is stored as String.Empty.
                    strUDFValue = QWApp.GetActiveDocValue(confMain.GetOption("SagePriorityFromQuoteWerksField"))
                    doc.ContactSoldAddress.OrderPriority = IIf(String.IsNullOrEmpty(strUDFValue), String.Empty, strUDFValue).ToString()
                End If

                'Transfer the Stock Location from the UDF
                If String.Compare(confMain.GetOption("DefaultSupplyFromQuoteWerks"), "True", True) = 0 Then
                    strUDFValue = QWApp.GetActiveDocValue(confMain.GetOption("DefaultSupplyFromQuoteWerksField"))
                    doc.SupplyFromWarehouse = IIf(String.IsNullOrEmpty(strUDFValue), String.Empty, strUDFValue).ToString()
                End If

                'Document Sales Analysis1-6
                doc.SalesNotes01 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesAnalysis1")), " ")
                doc.SalesNotes02 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesAnalysis2")), " ")
                doc.SalesNotes03 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesAnalysis3")), " ")
                doc.SalesNotes04 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesAnalysis4")), " ")
                doc.SalesNotes05 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesAnalysis5")), " ")
                doc.SalesNotes06 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SalesAnalysis6")), " ")

                'Document Purchase Analysis1-6
                doc.PurchaseNotes01 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseAnalysis1")), " ")
                ' The purchase analysis fields are built the same way from the PurchaseAnalysis
                ' options.
                doc.PurchaseNotes02 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseAnalysis2")), " ")
                doc.PurchaseNotes03 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseAnalysis3")), " ")
                doc.PurchaseNotes04 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseAnalysis4")), " ")
                doc.PurchaseNotes05 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseAnalysis5")), " ")
                doc.PurchaseNotes06 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "PurchaseAnalysis6")), " ")


                'Line item Edit
                Dim intCount As Integer = 0
                ' Only product lines receive analysis text, delivery dates and a warehouse; other
                ' line types keep what was loaded.
                For intCount = doc.LineItems.GetLowerBound(0) To doc.LineItems.GetUpperBound(0)
                    If doc.LineItems(intCount).LineType = hitLineType.hitProduct Then

                        ' Line analysis comes from the main settings. Each value is expanded
                        ' twice, first against the document and then against this line's index,
                        ' with stripping after each pass.
                        doc.LineItems(intCount).SalesNotes01 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("SalesLineItemAnalysis1")), " ")
                        doc.LineItems(intCount).SalesNotes02 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("SalesLineItemAnalysis2")), " ")
                        doc.LineItems(intCount).SalesNotes03 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("SalesLineItemAnalysis3")), " ")
                        doc.LineItems(intCount).SalesNotes04 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("SalesLineItemAnalysis4")), " ")
                        doc.LineItems(intCount).SalesNotes05 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("SalesLineItemAnalysis5")), " ")
                        doc.LineItems(intCount).SalesNotes06 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("SalesLineItemAnalysis6")), " ")

                        doc.LineItems(intCount).SalesNotes01 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).SalesNotes01, intCount), " ")
                        doc.LineItems(intCount).SalesNotes02 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).SalesNotes02, intCount), " ")
                        doc.LineItems(intCount).SalesNotes03 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).SalesNotes03, intCount), " ")
                        doc.LineItems(intCount).SalesNotes04 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).SalesNotes04, intCount), " ")
                        doc.LineItems(intCount).SalesNotes05 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).SalesNotes05, intCount), " ")
                        doc.LineItems(intCount).SalesNotes06 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).SalesNotes06, intCount), " ")


                        'Purchase Line Item
                        doc.LineItems(intCount).PurchaseNotes01 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("PurchaseLineItemAnalysis1")), " ")
                        doc.LineItems(intCount).PurchaseNotes02 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("PurchaseLineItemAnalysis2")), " ")
                        doc.LineItems(intCount).PurchaseNotes03 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("PurchaseLineItemAnalysis3")), " ")
                        doc.LineItems(intCount).PurchaseNotes04 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("PurchaseLineItemAnalysis4")), " ")
                        doc.LineItems(intCount).PurchaseNotes05 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("PurchaseLineItemAnalysis5")), " ")
                        doc.LineItems(intCount).PurchaseNotes06 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroString(confMain.GetOption("PurchaseLineItemAnalysis6")), " ")

                        doc.LineItems(intCount).PurchaseNotes01 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).PurchaseNotes01, intCount), " ")
                        doc.LineItems(intCount).PurchaseNotes02 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).PurchaseNotes02, intCount), " ")
                        doc.LineItems(intCount).PurchaseNotes03 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).PurchaseNotes03, intCount), " ")
                        doc.LineItems(intCount).PurchaseNotes04 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).PurchaseNotes04, intCount), " ")
                        doc.LineItems(intCount).PurchaseNotes05 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).PurchaseNotes05, intCount), " ")
                        doc.LineItems(intCount).PurchaseNotes06 = cGeneralFunctions.StripUnwantedCharacters(QWApp.ParseMacroStringItem(doc.LineItems(intCount).PurchaseNotes06, intCount), " ")

                        '****************************************DELIVERY DATE BASED ON LINE ITEM DATE SELECTION************************************************************
                        'Requested Date Delivery
                        Dim sValue, sValue2 As String
                        ' With RequestedDeliveryLineItem True, every product line takes the
                        ' document's requested date when it parses and is otherwise left alone.
                        ' With it False, the per-line macro LineItemRequestedDate is used.
                        If String.Compare(confMain.GetOption("RequestedDeliveryLineItem"), "True", True) = 0 Then

                            If IsDate(sDocRequestedDate) Then
                                doc.LineItems(intCount).RequestedDate = CDate(sDocRequestedDate)
                            End If

                        Else

                            'Does the document contain shipping dates
                            sValue = confMain.GetOption("LineItemRequestedDate")
                            If Not String.IsNullOrEmpty(sValue) Then
                                sValue2 = QWApp.ParseMacroString(sValue)
                                sValue2 = QWApp.ParseMacroStringItem(sValue2, intCount)
                                If IsDate(sValue2) Then
                                    doc.LineItems(intCount).RequestedDate = CDate(sValue2)
                                Else
                                    ' An invalid per-line date is handled according to
                                    ' LineItemRequestedDateBlank. Display Warning asks and throws
                                    ' on No; Fail Transfer always throws; any other value leaves
                                    ' the date unset without a message. The thrown
                                    ' ApplicationException ends the load through the first Catch.
                                    Select Case confMain.GetOption("LineItemRequestedDateBlank")
                                        Case "Display Warning"
                                            If um.YesNoMessage("The Item '" & doc.LineItems(intCount).CodeSales & "' on line " & (intCount + 1).ToString & " of the Document has a blank or otherwise invalid value entered in the Requested Delivery Date field (" & sValue & ") in QuoteWerks." & vbCrLf & vbCrLf &
                                                               "Do you want to continue?", MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                                                Throw New ApplicationException("Transfer cancelled by user - a blank or invalid value entered in the Requested Delivery Date field in QuoteWerks.")
                                            End If
                                        Case "Fail Transfer"
                                            Throw New ApplicationException("The Item '" & doc.LineItems(intCount).CodeSales & "' on line " & (intCount + 1).ToString & " of the Document has a blank or otherwise invalid value entered in the Requested Delivery Date field (" & sValue & ") in QuoteWerks. Requested Delivery Date is a mandatory field. Please check the Requested Delivery Date in QuoteWerks and try again.")
                                    End Select
                                End If
                            End If
                        End If

                        'Promised Date Delivery
                        If String.Compare(confMain.GetOption("PromisedDeliveryLineItem"), "True", True) = 0 Then
                            ' The promised date follows the same rules, using the
                            ' PromisedDeliveryLineItem, LineItemPromisedDate and
                            ' LineItemPromisedDateBlank options.
                            If IsDate(sDocPromisedDate) Then doc.LineItems(intCount).PromisedDate = CDate(sDocPromisedDate)
                        Else

                            sValue = confMain.GetOption("LineItemPromisedDate")
                            If Not String.IsNullOrEmpty(sValue) Then
                                sValue2 = QWApp.ParseMacroString(sValue)
                                sValue2 = QWApp.ParseMacroStringItem(sValue2, intCount)
                                If IsDate(sValue2) Then
                                    doc.LineItems(intCount).PromisedDate = CDate(sValue2)
                                Else
                                    Select Case confMain.GetOption("LineItemPromisedDateBlank")
                                        Case "Display Warning"
                                            If um.YesNoMessage("The Item '" & doc.LineItems(intCount).CodeSales & "' on line " & (intCount + 1).ToString & " of the Document has a blank or otherwise invalid value entered in the Promised Delivery Date field (" & sValue & ") in QuoteWerks." & vbCrLf & vbCrLf &
                                                               "Do you want to continue?", MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                                                Throw New ApplicationException("Transfer cancelled by user - a blank or invalid value entered in the Promised Delivery Date field in QuoteWerks.")
                                            End If
                                        Case "Fail Transfer"
                                            Throw New ApplicationException("The Item '" & doc.LineItems(intCount).CodeSales & "' on line " & (intCount + 1).ToString & " of the Document has a blank or otherwise invalid value entered in the Promised Delivery Date field (" & sValue & ") in QuoteWerks. Promised Delivery Date is a mandatory field. Please check the Promised Delivery Date in QuoteWerks and try again.")
                                    End Select
                                End If
                            End If
                        End If

                        'Stock Location
                        sValue = confMain.GetOption("LineItemWarehouse")
                        ' An empty LineItemWarehouse option leaves the warehouse as loaded.
                        ' Otherwise the per-line expansion is stored, even when it is empty.
                        If Not String.IsNullOrEmpty(sValue) Then
                            sValue2 = QWApp.ParseMacroString(sValue)
                            sValue2 = QWApp.ParseMacroStringItem(sValue2, intCount)
                            doc.LineItems(intCount).Warehouse = sValue2
                        End If

                    End If
                Next

                'Transfer the Customer Account Reference from the UDF into the Account Reference ID CompanyID field
                If CBool(confMain.GetOption("SageCustAccountInQW")) Then
                    ' CBool needs convertible text; a value that cannot be converted throws and
                    ' ends in the general Catch. The reference read here is what GetSageInfo
                    ' searches for when SageCustAccountInQW is True.
                    doc.ContactSoldAddress.CompanyID = QWApp.GetActiveDocValue(confMain.GetOption("SageCustAccountQWField"))
                End If

                ' CDbl of non-numeric text throws. Transfer later compares this value with -1.
                doc.ExchangeRate = CDbl(QWApp.GetActiveDocValue("ExchangeRate"))
                blnRetVal = True
            End If

        Catch hex As ApplicationException
            ' This handler has to stay before the general one: the first matching Catch wins, so
            ' an Exception handler placed first would take everything.
            um.FatalErrorMessage("Error loading the Document to memory." & vbCrLf & vbCrLf & hex.Message)
        Catch ex As Exception
            um.FatalErrorMessage("Fatal Error loading the Document to memory." & vbCrLf & vbCrLf & ex.Message)
        End Try

        LoadDocument = blnRetVal
    End Function


    ''' <summary>
    ''' Lists the Sage companies through a connection with no company, lets the user pick one and
    ''' returns it in sAlternateCompany. That argument is left unchanged on cancel, when nothing is
    ''' selected, or when the listing connection fails.
    ''' </summary>
    Private Function LoadCompanyFile(ByRef confMain As Settings, ByRef sAlternateCompany As String) As Boolean
        Dim bRet As Boolean
        Dim sAccountList() As String
        Dim oSageCompanies As hit.Sage200.Functions = New hit.Sage200.Functions(Environment.UserDomainName & "\" & Environment.UserName)


        bRet = oSageCompanies.Connect(False)                                    'Ignore Suspended Companies here
        If bRet Then
            ' The list is sized to one element before CompanyGetAccounts fills it by reference.
            ReDim sAccountList(0)
            oSageCompanies.CompanyGetAccounts(sAccountList)

            Dim aryCI() As String = {"Company File", " "}
            ' A single-choice selector whose second column heading is a blank.
            Dim CI As New frmSelector(sAccountList, aryCI, "Select Company File", "Please select the company file.", "&Ok", "&Cancel", False)
            CI.IsSupplierSelect = False
            CI.AllowMultiSelect = False
            CI.ShowDialog()

            'Check the outcome of the selection prompt
            bRet = Not (CI.Cancelled)

            'Get the outcome from the selection screen
            If CI.NoneSelected Or Not bRet Then
                ' Cancelling and confirming with nothing chosen are treated alike.
                um.ErrorMessage("No company file selected, please check and try again.")
                bRet = False
            Else
                Dim aryFound As Boolean() = CI.isSelected
                ' The selection flags are read in the order of sAccountList, and the first flagged
                ' company wins.
                For i As Integer = 0 To sAccountList.GetUpperBound(0)
                    If aryFound(i) Then
                        sAlternateCompany = sAccountList(i)
                        Exit For
                    End If
                Next
            End If

        End If

        ' Disconnect is called whether or not Connect succeeded.
        oSageCompanies.Disconnect()

        oSageCompanies = Nothing
        LoadCompanyFile = bRet
    End Function

End Module
