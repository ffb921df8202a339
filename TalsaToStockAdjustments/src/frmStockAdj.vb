''' <summary>
''' Lets a user review the product/service line items of the open quote document and post them as
''' stock adjustments through hitSageStockAdjustment. On load, Initialise checks registration,
''' builds pobjSetup from Settings, connects with hitQuoteWerks.QWConnect and calls
''' LoadDocumentItems, which filters the line items and binds them to dgvProducts as formatted text,
''' each with a Create flag. The user can edit cells, which dgvProducts_CellEndEdit normalises, and
''' then btnOk_Click connects, runs ValidateStockAdjustment to clear or abort on bad rows, and
''' creates one adjustment for each row still flagged. Every handler that reads pobjSetup relies on
''' Initialise having set it first, and pblnShowCloseMsg decides whether closing asks for
''' confirmation.
''' </summary>
Public Class frmStockAdj

#Region "Constants"
    ''' <summary>
    ''' Display format for dates written into the grid, both on load and after an edit, so every
    ''' date cell reads day first.
    ''' </summary>
    Const pcstrFormatDate As String = "dd/MM/yyyy"
    ''' <summary>
    ''' Base quantity format, ending in the decimal point; LoadDocumentItems and CellEndEdit append
    ''' one "0" per configured decimal place to it.
    ''' </summary>
    Const pcstrFormatQuantity As String = "#,##0."
    ''' <summary>
    ''' Base cost format with a pound sign, extended with decimal places in the same way as the
    ''' quantity format.
    ''' </summary>
    Const pcstrFormatCost As String = "£#,##0."
#End Region

#Region "Private properties"
    ''' <summary>
    ''' True only after Initialise succeeds and until the user finishes from btnOk_Click; while
    ''' True, closing the form asks for confirmation.
    ''' </summary>
    Private pblnShowCloseMsg As Boolean = False
    ''' <summary>
    ''' Settings object created in Initialise and read by every later method for the column names,
    ''' filters and connection details; it stays Nothing if initialisation fails before it is built.
    ''' </summary>
    Private pobjSetup As Settings
#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Startup routine for the TalsaTo Stock Adjustment utility.
    ''' </summary>
    ''' <param name="sender">Standard event handler parameter</param>
    ''' <param name="e">Standard event handler parameter</param>
    Private Sub frmStockAdj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The splash screen is shown and repainted at once so it stays visible while
            ' Initialise does its slow connection work on the same thread.
            Dim objSplash As New TalsaToSplash
            Dim strError As String

            objSplash.Show()
            objSplash.Update()

            ' The designer caption is used as a composite format string, so it must hold
            ' placeholders {0}, {1} and {2} for the major, minor and build version numbers.
            Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

            ' The result of Initialise also arms the close confirmation, so a failed start closes
            ' the form without asking the user.
            pblnShowCloseMsg = Initialise()
            If Not pblnShowCloseMsg Then
                strError = "Initialisation failed. The TalsaTo Stock Adjustment utility will now close."
                UserMessaging.ErrorMessage(strError)
                Me.Close()
            End If

            objSplash.Close()

        Catch ex As Exception
            Dim strError As String = "An error occurred starting the TalsaTo Stock Adjustment utility." & vbCrLf & vbCrLf & ex.Message
            UserMessaging.FatalErrorMessage(strError)
        End Try

    End Sub

    ''' <summary>
    ''' Close event handler for the TalsaTo Stock Adjustment utility.
    ''' </summary>
    ''' <param name="sender">Standard event handler parameter</param>
    ''' <param name="e">Standard event handler parameter</param>
    Private Sub frmStockAdj_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The confirmation is skipped when initialisation failed or when btnOk_Click has already
        ' cleared the flag before closing.
        If pblnShowCloseMsg Then
            Dim strMessage As String = "Are you sure you want to exit the TalsaTo Stock Adjustment utility?" & vbCrLf & vbCrLf & _
             "Any details you have entered will be lost."

            If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.No Then
                ' Cancelling the event keeps the form open with the grid as it stands.
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Performs the initial startup processing.
    ''' </summary>
    ''' <returns>Boolean flag indicating success/failure.</returns>
    Private Function Initialise() As Boolean
        ' Each startup stage runs only if every earlier stage left this flag True, so the first
        ' failure skips all later stages and becomes the return value.
        Dim blnInitialised As Boolean = False
        ' Passed by reference to QWConnect, and the same variable is then handed to
        ' LoadDocumentItems, which makes late-bound calls on it.
        Dim objQWApp As Object = Nothing

        Try
            ' If the TalsaTo setting is empty, the settings are read from the application
            ' folder.
            Dim strSettingsLocation As String = IIf(String.IsNullOrEmpty(My.Settings.conTalsaTo), My.Application.Info.DirectoryPath, My.Settings.conTalsaTo)
            Dim objRegistrationCheck As New hit.Shared.Registration.QWlicense
            Dim objRegistration As hit.Shared.Registration.Control = Nothing

            ' Registration failures are caught here so they report their own message instead of
            ' the generic logon message of the outer handler.
            Try

                ' Setup the registration module
                If objRegistrationCheck.IsRunning() Then
                    Dim strAppName As String = "CITSAGE"
                    Dim blnTrial As Boolean = False
                    Dim strLicenseKey As String = objRegistrationCheck.getLicenseKey
                    Dim strLogonUser As String = objRegistrationCheck.getLoggedUser
                    Dim lngNumUsers As Integer = objRegistrationCheck.getQWUserCount
                    Dim strInstallPath As String = objRegistrationCheck.getInstallPath

                    objRegistration = New hit.Shared.Registration.Control(strAppName, blnTrial, strLicenseKey, strLogonUser, lngNumUsers, strInstallPath)
                    blnInitialised = True
                Else
                    blnInitialised = False
                End If

                If blnInitialised Then
                    ' A registration status below 10 counts as success; any higher status fails
                    ' initialisation.
                    blnInitialised = (objRegistration.getRegistrationStatus < 10)
                End If

            Catch exReg As Exception
                blnInitialised = False

                Dim strError As String = "Registration check failed." & vbCrLf & vbCrLf & exReg.Message()
                UserMessaging.FatalErrorMessage(strError)
            End Try

            If blnInitialised Then
                ' Settings are loaded only after registration passes, and before
                ' LoadDocumentItems, which reads them through pobjSetup.
                pobjSetup = New Settings(strSettingsLocation)
            End If

            If blnInitialised Then
                blnInitialised = hitQuoteWerks.QWConnect(objQWApp)
            End If
            If blnInitialised Then
                ' LoadDocumentItems shows its own error and returns False on failure, so the outer
                ' Catch here only handles errors raised by the earlier stages.
                blnInitialised = LoadDocumentItems(objQWApp)
            End If

        Catch ex As Exception
            blnInitialised = False

            Dim strError As String = "Logon to QuoteWerks failed or an error occurred while collating the QuoteWerks information. " & _
                                     "Please check the QuoteWerks Logon settings using the TalsaTo Configuration utility and try again." & vbCrLf & vbCrLf & _
                                     ex.Message
            UserMessaging.FatalErrorMessage(strError)
        End Try

        Return blnInitialised

    End Function

    ''' <summary>
    ''' Loads the QuoteWerks Document Line Item details into the DataGrid.
    ''' </summary>
    ''' <param name="objQWApp">Reference to the QuoteWerks object</param>
    Private Function LoadDocumentItems(ByRef objQWApp As Object) As Boolean
        ' The result stays False unless the grid is bound; every failure is reported inside this
        ' function and never reaches the caller.
        LoadDocumentItems = False

        Try
            Dim lngQWLine As Integer
            Dim strQWLineValue As String
            Dim strProduct As String = pobjSetup.ProductStockAdjCode
            Dim strDetails As String = pobjSetup.ProductStockAdjDetails
            Dim strRef As String = pobjSetup.ProductStockAdjRef
            Dim strDate As String = pobjSetup.ProductStockAdjDate
            Dim strQuantity As String = pobjSetup.ProductStockAdjQuantity
            Dim blnGroupMultiplier As Boolean = pobjSetup.ProductStockAdjMultiplyGroup
            Dim blnUoPMultiplier As Boolean = pobjSetup.ProductStockAdjMultiplyUoP
            Dim strCost As String = pobjSetup.ProductStockAdjCost
            Dim blnZeroQuantity As Boolean = pobjSetup.ProductStockAdjZeroQuantity
            Dim blnZeroCost As Boolean = pobjSetup.ProductStockAdjZeroCost
            Dim blnExclude As Boolean = pobjSetup.ProductStockAdjExclude
            Dim blnDontPrint As Boolean = pobjSetup.ProductStockAdjDontPrint

            ' Builds the quantity format by left-aligning the base format in a field that is as
            ' many characters wider as there are decimal places, then turning the padding spaces
            ' into zeros. With 2 decimal places the width is 8, giving "#,##0.00", so 1234.5 shows
            ' as "1,234.50".
            Dim strFormatQuantity As String = String.Format("{0," & (-(pcstrFormatQuantity.Length + pobjSetup.ProductStockAdjQuantityDPs)).ToString() & "}", pcstrFormatQuantity)
            ' Cost format built the same way; with 2 decimal places "£#,##0." becomes "£#,##0.00"
            ' and 1234.5 shows as "£1,234.50".
            Dim strFormatCost As String = String.Format("{0," & (-(pcstrFormatCost.Length + pobjSetup.ProductStockAdjCostDPs)).ToString() & "}", pcstrFormatCost)
            strFormatQuantity = Replace(strFormatQuantity, " ", "0")
            strFormatCost = Replace(strFormatCost, " ", "0")

            Dim strProductsvalue As String = String.Empty
            Dim strDetailsvalue As String = String.Empty
            Dim strRefvalue As String = String.Empty
            ' Defaults to the current date and time; it is replaced only when a header date field
            ' is configured and holds a parseable date.
            Dim datDatevalue As Date = Date.Now
            Dim sngQuantityvalue As Single
            ' Both multipliers stay at 1 unless the matching setting is on, so the quantity is
            ' unchanged when neither is enabled.
            Dim sngMultiplierGroup As Single = 1
            Dim sngMultiplierUoP As Single = 1
            Dim sngCostvalue As Single
            Dim blnAddLineItem As Boolean
            Dim blnExcludeLineItem As Boolean
            Dim blnDontPrintLineItem As Boolean

            ' The selection arrives as a comma-separated list of zero-based line indices; an empty
            ' value means nothing is selected, and then every product line is taken.
            Dim strSelectedRowsValue As String = objQWApp.ItemFunctions.LineItemGetSelectedRows()
            Dim strSelectedRows() As String = strSelectedRowsValue.Split(CChar(","))
            ' Checked separately because splitting an empty string still yields one empty element,
            ' which would fail CInt in the selection loop below.
            Dim blnSelectEmpty As Boolean = String.IsNullOrEmpty(strSelectedRowsValue)
            Dim tblLineItems As New DataTable

            ' Setup the DataGridView using the columns from the DataTable from QuoteWerks
            tblLineItems.Columns.Add(strProduct)
            ' Column names come from settings, so these must be distinct; a duplicate name would
            ' make Columns.Add throw and loading fail.
            tblLineItems.Columns.Add(strDetails)
            tblLineItems.Columns.Add(strRef)
            tblLineItems.Columns.Add(strDate)
            tblLineItems.Columns.Add(strQuantity)
            tblLineItems.Columns.Add(strCost)
            ' The only column typed as Boolean, so its grid cells hold True or False for the later
            ' CBool checks.
            tblLineItems.Columns.Add("Create", GetType(Boolean))

            ' Renames the grid's first seven designer columns in order so that their
            ' DataPropertyName matches the DataTable, which makes the binding below fill them; the
            ' grid must therefore already have at least seven columns in this order.
            For lngQWLine = 0 To tblLineItems.Columns.Count - 1
                dgvProducts.Columns(lngQWLine).Name = tblLineItems.Columns(lngQWLine).ColumnName
                dgvProducts.Columns(lngQWLine).DataPropertyName = tblLineItems.Columns(lngQWLine).ColumnName
            Next

            ' Retrieve the Header Reference
            strRefvalue = objQWApp.DocFunctions.GetDocumentHeaderValue(strRef)
            ' The setting "&SYS_Today" (compared case-insensitively) means use the current date
            ' instead of reading a header field.
            If String.Compare(strDate, "&SYS_Today", True) <> 0 Then
                strQWLineValue = objQWApp.DocFunctions.GetDocumentHeaderValue(strDate)
                If IsDate(strQWLineValue) Then
                    datDatevalue = CDate(strQWLineValue)
                End If
            End If

            ' Document Line Items
            For lngQWLine = 0 To (objQWApp.ItemFunctions.LineItemCount - 1)
                ' Only Product/Service lines are considered; all other line types are skipped
                ' without being counted.
                If CInt(objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, "LineType")) = hit.qwLineType.ProductService Then
                    ' Line Item is a Product/Service
                    blnAddLineItem = False
                    sngQuantityvalue = 0
                    sngCostvalue = 0
                    blnExcludeLineItem = False
                    blnDontPrintLineItem = False

                    ' Without a selection every product line is a candidate; otherwise the line is
                    ' taken only if its index appears anywhere in the selected list.
                    If blnSelectEmpty Then
                        blnAddLineItem = True
                    Else
                        For Each strQWLine As String In strSelectedRows
                            If CInt(strQWLine) = lngQWLine Then
                                blnAddLineItem = True
                            End If
                        Next
                    End If

                    If blnAddLineItem Then
                        ' Line Item has been selected so extract the required information
                        strProductsvalue = objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, strProduct)
                        strDetailsvalue = objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, strDetails)

                        ' The multipliers are read fresh for each line when enabled, so a value
                        ' from one line is never carried into the next.
                        If blnGroupMultiplier Then sngMultiplierGroup = objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, "QtyGroupMultiplier")
                        If blnUoPMultiplier Then sngMultiplierUoP = objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, "UnitOfPricingFactor")

                        strQWLineValue = objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, "LineAttributes")
                        ' LineAttributes is a bit mask; each flag is tested by masking, so a line
                        ' can be both excluded and not printed.
                        If (CInt(strQWLineValue) And hit.qwLineAttribute.Exclude) = hit.qwLineAttribute.Exclude Then blnExcludeLineItem = True   ' Exclude Item from Totals
                        If (CInt(strQWLineValue) And hit.qwLineAttribute.DontPrint) = hit.qwLineAttribute.DontPrint Then blnDontPrintLineItem = True ' Don't Print Item

                        strQWLineValue = objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, strQuantity)
                        ' A non-numeric quantity leaves the value at 0. Example: quantity 3 with
                        ' group multiplier 2 and unit-of-pricing factor 5 gives 30.
                        If IsNumeric(strQWLineValue) Then sngQuantityvalue = CSng(strQWLineValue) * sngMultiplierGroup * sngMultiplierUoP

                        strQWLineValue = objQWApp.ItemFunctions.LineItemGetValue(lngQWLine, strCost)
                        If IsNumeric(strQWLineValue) Then sngCostvalue = CSng(strQWLineValue)

                        ' Each filter drops the line only when its setting is on, so a zero
                        ' quantity or cost is kept when the matching setting is off.
                        If sngQuantityvalue = 0 And blnZeroQuantity Then blnAddLineItem = False
                        If sngCostvalue = 0 And blnZeroCost Then blnAddLineItem = False
                        If blnExcludeLineItem And blnExclude Then blnAddLineItem = False
                        If blnDontPrintLineItem And blnDontPrint Then blnAddLineItem = False
                    End If

                    If blnAddLineItem Then
                        ' Add Line Item to DataTable
                        Dim rowLineItem As DataRow = tblLineItems.NewRow()

                        rowLineItem(strProduct) = strProductsvalue
                        rowLineItem(strDetails) = strDetailsvalue
                        rowLineItem(strRef) = strRefvalue
                        ' Date, quantity and cost are stored as formatted text, so the DataTable
                        ' columns are strings and later readers must convert them back.
                        rowLineItem(strDate) = datDatevalue.ToString(pcstrFormatDate)
                        rowLineItem(strQuantity) = sngQuantityvalue.ToString(strFormatQuantity)
                        rowLineItem(strCost) = sngCostvalue.ToString(strFormatCost)
                        ' Every loaded row starts flagged for creation; the user or
                        ' ValidateStockAdjustment may clear it.
                        rowLineItem("Create") = True
                        tblLineItems.Rows.Add(rowLineItem)
                    End If
                End If
            Next

            If tblLineItems.Rows.Count > 0 Then
                dgvProducts.DataSource() = tblLineItems

                LoadDocumentItems = True
            Else
                ' An empty result is raised as an error so the catch below reports it; the message
                ' adds "non-zero" when either zero filter is on, since the filters may be the
                ' reason.
                Throw New ApplicationException("No" & IIf((blnZeroQuantity Or blnZeroCost), " non-zero", String.Empty) & " Product/Service Lines found.")
            End If

        Catch ex As Exception
            Dim strError As String = "Loading the QuoteWerks Document Line Item information failed:" & vbCrLf & vbCrLf & ex.Message()
            UserMessaging.FatalErrorMessage(strError)
        End Try

    End Function

    ''' <summary>
    ''' Saves the record in Sage
    ''' </summary>
    ''' <param name="sender">Standard event handler parameter</param>
    ''' <param name="e">Standard event handler parameter</param>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Creation runs only after this confirmation; answering No leaves the grid and connection
        ' untouched.
        Dim strMessage As String = "This will create a Stock Adjustment record in Sage for all the selected rows on the Stock Adjustment utility grid." & vbCrLf & vbCrLf & _
                                   "Do you want to continue?"

        If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.Yes Then
            Dim blnConnected As Boolean = False
            ' Declared outside the Try so the Finally block can reach it for disconnection.
            Dim objSage As hitSageStockAdjustment = Nothing

            Try
                Dim strLogon As String = pobjSetup.SageLogon
                Dim strPassword As String = pobjSetup.SagePassword
                Dim strSelectedVersion As String = pobjSetup.SageVersion
                Dim blnIsInstant As Boolean = pobjSetup.SageIsInstant
                Dim strCompany As String = pobjSetup.SageCompany
                Dim strAccount As String = pobjSetup.SageAccount

                objSage = New hitSageStockAdjustment(strLogon, strPassword, strSelectedVersion, blnIsInstant, strCompany, strAccount)
                ' The connection result is kept so that Finally disconnects only a connection that
                ' was actually made, including when validation or creation throws.
                blnConnected = objSage.Connect()

                ' Validation may clear Create flags in the grid or throw to cancel; only if it
                ' returns True are rows sent, and the loop below re-reads each flag so cleared
                ' rows are skipped.
                If ValidateStockAdjustment(objSage) Then
                    Dim intLines As Integer = 0
                    Dim intLinesCreated As Integer = 0
                    Dim strProduct As String = pobjSetup.ProductStockAdjCode
                    Dim strDetails As String = pobjSetup.ProductStockAdjDetails
                    Dim strRef As String = pobjSetup.ProductStockAdjRef
                    Dim strDate As String = pobjSetup.ProductStockAdjDate
                    Dim strQuantity As String = pobjSetup.ProductStockAdjQuantity
                    Dim strCost As String = pobjSetup.ProductStockAdjCost

                    Dim strProducts As String
                    Dim strDetailsvalue As String
                    Dim strRefvalue As String
                    Dim datDate As Date
                    Dim sngQuantity As Single
                    Dim sngCost As Single

                    For Each rowLineItem As DataGridViewRow In dgvProducts.Rows
                        ' The Create cell holds True or False from the DataTable.
                        If CBool(rowLineItem.Cells("Create").Value) Then
                            ' intLines counts flagged rows and intLinesCreated counts those the
                            ' creation call accepted, so the summary can show any difference.
                            intLines += 1

                            strProducts = CStr(rowLineItem.Cells(strProduct).Value)
                            strDetailsvalue = CStr(rowLineItem.Cells(strDetails).Value)
                            strRefvalue = CStr(rowLineItem.Cells(strRef).Value)
                            ' Converts the formatted grid text back into typed values; a cell that
                            ' cannot be converted throws and stops processing of the remaining
                            ' rows.
                            datDate = CDate(rowLineItem.Cells(strDate).Value)
                            sngQuantity = CSng(rowLineItem.Cells(strQuantity).Value)
                            sngCost = CSng(rowLineItem.Cells(strCost).Value)

                            If objSage.CreateStockAdjustment(strProducts, strDetailsvalue, strRefvalue, datDate, sngQuantity, sngCost, 1) Then intLinesCreated += 1
                        End If
                    Next

                    ' The summary reports total grid rows, flagged rows and created adjustments,
                    ' so a row that failed to create shows up as a smaller created count.
                    strMessage = "The Stock Adjustment records were successfully created in Sage:" & vbCrLf & _
                                 vbTab & CStr(dgvProducts.Rows.Count) & " rows on grid." & vbCrLf & _
                                 vbTab & intLines.ToString() & " line items selected." & vbCrLf & _
                                 vbTab & intLinesCreated.ToString() & " Stock Adjustments created." & vbCrLf & vbCrLf & _
                                 "Would you like to use these details to create more Stock Adjustments in Sage?"
                    If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.No Then
                        ' Clearing the flag first lets the form close without the exit
                        ' confirmation; answering Yes leaves the grid as it is for another run.
                        pblnShowCloseMsg = False
                        Me.Close()
                    End If
                End If

            Catch exSage As Exception
                strMessage = "Creating Stock Adjustments in Sage failed:" & vbCrLf & vbCrLf & exSage.Message
                ' Any exception, including a cancellation raised by ValidateStockAdjustment, ends
                ' the run here; adjustments created before the failure are not undone.
                UserMessaging.FatalErrorMessage(strMessage)
            Finally
                ' Disconnect from the Sage Accounting Software
                If blnConnected Then objSage.Disconnect()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Validate the data on the grid to ensure that a Stock Adjustment can be created.
    ''' </summary>
    ''' <param name="objSage">Connection to Sage.</param>
    ''' <returns>Boolean to indicate success/failure.</returns>
    Private Function ValidateStockAdjustment(ByRef objSage As hitSageStockAdjustment) As Boolean
        ' The result becomes True only if every flagged row is checked without an exception;
        ' cancelling at any prompt throws instead of returning False.
        ValidateStockAdjustment = False

        Dim strProduct As String = pobjSetup.ProductStockAdjCode
        Dim strDate As String = pobjSetup.ProductStockAdjDate
        Dim strQuantity As String = pobjSetup.ProductStockAdjQuantity
        Dim strCost As String = pobjSetup.ProductStockAdjCost

        Dim strValue As String
        Dim strProducts As String
        Dim strMessage As String

        For Each rowLineItem As DataGridViewRow In dgvProducts.Rows
            ' The Create flag is read once per row, so after a check clears it the remaining
            ' checks still run and one row can raise several prompts.
            If CBool(rowLineItem.Cells("Create").Value) Then
                ' Validate the Product/Service Line
                strProducts = CStr(rowLineItem.Cells(strProduct).Value)
                ' A product that exists is checked further by its ITEM_TYPE field, where 0 marks a
                ' stock item.
                If objSage.GetProduct(strProducts) Then
                    strValue = objSage.GetProductFieldValue(strProducts, "ITEM_TYPE")

                    If IsNumeric(strValue) Then
                        ' A numeric type other than 0 is not a stock item; the user can skip the
                        ' row or cancel the whole operation.
                        If CInt(strValue) <> 0 Then
                            ' Product/Service is not a Stock Item so can be skipped
                            strMessage = "The Product '" & strProducts & "' on row " & (rowLineItem.Index + 1).ToString() & " is not a Stock Item in Sage so a Stock Adjustment cannot be created for this Line Item." & vbCrLf & vbCrLf & _
                                         "Do you want to continue?"
                            If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.No Then
                                Throw New ApplicationException("Operation cancelled by User.")
                            Else
                                strMessage = "The 'Create' flag will be cleared for row " & (rowLineItem.Index + 1).ToString()
                                UserMessaging.InformationMessage(strMessage)

                                ' Writing False back to the cell updates the bound DataTable row,
                                ' so btnOk_Click's loop skips this row.
                                rowLineItem.Cells("Create").Value = False
                            End If
                        End If
                    Else
                        ' No Item Type so throw an exception
                        Throw New ApplicationException("The Product '" & strProducts & "' on row " & (rowLineItem.Index + 1).ToString() & " has an invalid Item Type in Sage: '" & strValue & "'.")
                    End If
                Else
                    ' Product doesn't exist
                    strMessage = "The Product '" & strProducts & "' on row " & (rowLineItem.Index + 1).ToString() & " does not exist in Sage so a Stock Adjustment cannot be created for this Line Item." & vbCrLf & vbCrLf & _
                                 "Do you want to continue?"
                    If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.No Then
                        Throw New ApplicationException("Operation cancelled by User.")
                    Else
                        strMessage = "The 'Create' flag will be cleared for row " & (rowLineItem.Index + 1).ToString()
                        UserMessaging.InformationMessage(strMessage)

                        rowLineItem.Cells("Create").Value = False
                    End If
                End If

                ' Validate the Date
                strValue = CStr(rowLineItem.Cells(strDate).Value)
                ' Date, quantity and cost are rechecked here because the user may have edited the
                ' grid, and dgvProducts_CellEndEdit leaves text it cannot parse unchanged.
                If Not IsDate(strValue) Then
                    ' No Data or not a date
                    strMessage = "The Product '" & strProducts & "' on row " & (rowLineItem.Index + 1).ToString() & " has a Date that is not a date ('" & strValue & "') so a Stock Adjustment cannot be created for this Line Item." & vbCrLf & vbCrLf & _
                                 "Do you want to continue?"
                    If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.No Then
                        Throw New ApplicationException("Operation cancelled by User.")
                    Else
                        strMessage = "The 'Create' flag will be cleared for row " & (rowLineItem.Index + 1).ToString()
                        UserMessaging.InformationMessage(strMessage)

                        rowLineItem.Cells("Create").Value = False
                    End If
                End If

                ' Validate the Quantity
                strValue = CStr(rowLineItem.Cells(strQuantity).Value)
                ' Same skip-or-cancel handling as for the date, applied to the quantity text.
                If Not IsNumeric(strValue) Then
                    ' No Data or not numeric
                    strMessage = "The Product '" & strProducts & "' on row " & (rowLineItem.Index + 1).ToString() & " has a Quantity that is not numeric ('" & strValue & "') so a Stock Adjustment cannot be created for this Line Item." & vbCrLf & vbCrLf & _
                                 "Do you want to continue?"
                    If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.No Then
                        Throw New ApplicationException("Operation cancelled by User.")
                    Else
                        strMessage = "The 'Create' flag will be cleared for row " & (rowLineItem.Index + 1).ToString()
                        UserMessaging.InformationMessage(strMessage)

                        rowLineItem.Cells("Create").Value = False
                    End If
                End If

                ' Validate the Cost
                strValue = CStr(rowLineItem.Cells(strCost).Value)
                ' Same skip-or-cancel handling, applied to the cost text.
                If Not IsNumeric(strValue) Then
                    ' No Data or not numeric
                    strMessage = "The Product '" & strProducts & "' on row " & (rowLineItem.Index + 1).ToString() & " has a Cost that is not numeric ('" & strValue & "') so a Stock Adjustment cannot be created for this Line Item." & vbCrLf & vbCrLf & _
                                 "Do you want to continue?"
                    If UserMessaging.YesNoMessage(strMessage) = MsgBoxResult.No Then
                        Throw New ApplicationException("Operation cancelled by User.")
                    Else
                        strMessage = "The 'Create' flag will be cleared for row " & (rowLineItem.Index + 1).ToString()
                        UserMessaging.InformationMessage(strMessage)

                        rowLineItem.Cells("Create").Value = False
                    End If
                End If
            End If
        Next

        ' Reached only when no row caused an exception; rows cleared along the way remain in the
        ' grid with Create set to False.
        ValidateStockAdjustment = True

    End Function

    ''' <summary>
    ''' Close button event handler. Close the screen without creating any records.
    ''' </summary>
    ''' <param name="sender">Standard event handler parameter</param>
    ''' <param name="e">Standard event handler parameter</param>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing goes through FormClosing, so the exit confirmation still applies while
        ' pblnShowCloseMsg is True.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Grid cell data change event. Reformat the data to maintain consistency.
    ''' Some of this may not be required due to the DataGridView formatting.
    ''' </summary>
    ''' <param name="sender">Standard event handler parameter</param>
    ''' <param name="e">Standard event handler parameter</param>
    Private Sub dgvProducts_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvProducts.CellEndEdit
        With Me.dgvProducts
            ' A DBNull cell is treated as an empty string so that the IsDate and IsNumeric checks
            ' below simply fail.
            Dim strValue As String = IIf(IsDBNull(.CurrentCell.Value), "", .CurrentCell.Value)
            ' The column is found by its DataPropertyName, which LoadDocumentItems set to the
            ' configured field names, and is then matched against those same settings below.
            Dim strColumn As String = .Columns(.CurrentCell.ColumnIndex).DataPropertyName
            Dim datValue As Date

            Select Case strColumn
                Case pobjSetup.ProductStockAdjDate
                    ' Any text the current culture accepts as a date is rewritten as dd/MM/yyyy.
                    If IsDate(strValue) Then
                        ' The entry is in a recognised date format
                        datValue = CDate(strValue)
                        .CurrentCell.Value = datValue.ToString(pcstrFormatDate)
                    Else
                        ' The entry is not in a recognised date format but might be a number
                        If IsNumeric(strValue) Then
                            ' Digits-only entries are split into day and month by position;
                            ' lengths other than 4, 6 or 8 are left as typed for
                            ' ValidateStockAdjustment to catch.
                            Select Case strValue.Length
                                Case 4
                                    ' The entry must be ddmm so try adding the current year
                                    strValue = Strings.Left(strValue, 2) & "/" & Strings.Right(strValue, 2) & "/" & Now.Year.ToString()
                                    If IsDate(strValue) Then
                                        ' The entry is now a valid date
                                        datValue = CDate(strValue)
                                        .CurrentCell.Value = datValue.ToString(pcstrFormatDate)
                                    End If
                                Case 6
                                    ' The entry must be ddmmyy
                                    strValue = Strings.Left(strValue, 2) & "/" & Mid(strValue, 3, 2) & "/" & Strings.Right(strValue, 2)
                                    If IsDate(strValue) Then
                                        ' The entry is now a valid date
                                        datValue = CDate(strValue)
                                        .CurrentCell.Value = datValue.ToString(pcstrFormatDate)
                                    End If
                                Case 8
                                    ' The entry must be ddmmyyyy
                                    strValue = Strings.Left(strValue, 2) & "/" & Mid(strValue, 3, 2) & "/" & Strings.Right(strValue, 4)
                                    If IsDate(strValue) Then
                                        ' The entry is now a valid date
                                        datValue = CDate(strValue)
                                        .CurrentCell.Value = datValue.ToString(pcstrFormatDate)
                                    End If
                                    ' All other values are invalid so leave alone
                            End Select
                        End If
                    End If

                Case pobjSetup.ProductStockAdjQuantity
                    If IsNumeric(strValue) Then
                        Dim sngValue As Single = CSng(strValue)

                        ' Rebuilds the same padded format as LoadDocumentItems, so an edited
                        ' quantity matches loaded ones; both copies must change together.
                        strValue = String.Format("{0," & (-(pcstrFormatQuantity.Length + pobjSetup.ProductStockAdjQuantityDPs)).ToString() & "}", pcstrFormatQuantity)
                        strValue = Replace(strValue, " ", "0")

                        ' Only numeric entries are reformatted; other text stays as typed.
                        .CurrentCell.Value = sngValue.ToString(strValue)
                    End If

                Case pobjSetup.ProductStockAdjCost
                    If IsNumeric(strValue) Then
                        Dim sngValue As Single = CSng(strValue)

                        ' Same construction as the cost format in LoadDocumentItems, including the
                        ' pound sign prefix.
                        strValue = String.Format("{0," & (-(pcstrFormatCost.Length + pobjSetup.ProductStockAdjCostDPs)).ToString() & "}", pcstrFormatCost)
                        strValue = Replace(strValue, " ", "0")

                        .CurrentCell.Value = sngValue.ToString(strValue)
                    End If

            End Select
        End With
    End Sub
#End Region
End Class
