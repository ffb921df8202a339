Imports QuoteWerks
Imports hit.QW
Imports hit.Shared.Response
Imports hit.Shared.Config
Imports System
Imports System.IO
Imports System.ApplicationException
Imports System.Runtime.InteropServices

Partial Public Class frmEventWaiter

#Region "Constants & Variable Declarations"
#Region "constants"
    Private Const pcintNumEvents As Integer = 16
    ''' <summary>
    ''' Ends every logged message and separates the results joined in ValidateDocumentMultiLine.
    ''' ShowSummary splits on it.
    ''' </summary>
    Private Const pcstrSeparator As String = "|"
#End Region
#Region "Variables"
    Private pobjQWApp As QuoteWerks.Application
    Private pobjHITQW As hit.QW.Application
    Private pobjUM As New hit.Shared.Response.UserMessaging
    Private pobjConfMain As hit.Shared.Config.Settings
    Private pblnSuppressOkayMessage As Boolean = False
    Private pblnSuppressWarningMessage As Boolean = False
    Private pstrWarningErrors As String = ""
    Private pstrCriticalErrors As String = ""
    Private pobjRules As hitRule()
    ''' <summary>
    ''' Holds pcintNumEvents + 1 entries, indexed 0 to 16. Each index is the number passed to
    ''' RunValidation by one QWApp_ handler, and each entry holds the pobjRules indexes for that
    ''' event.
    ''' </summary>
    Private pobjQWEvents(pcintNumEvents) As Object
    Private pobjValidator As New baseValidate
    Private pintNumProductService As Integer = 0
    Private pintNumComment As Integer = 0
    Private pintNumSubTotal As Integer = 0
    Private pintNumRunningSubTotal As Integer = 0
    Private pintNumPrintLines As Integer = 0
    Private pintNumGroupHeader As Integer = 0
    Private pintNumPercentDiscount As Integer = 0
    Private pintNumPercentCharge As Integer = 0
#End Region
#End Region

#Region "Main"
    <STAThread()> _
    Public Shared Sub Main()
        ' Runs the form's default instance. The designer starts it minimized, so Resize hides it
        ' at once.
        System.Windows.Forms.Application.Run(frmEventWaiter)
    End Sub
#End Region

#Region "Form level Methods/functions"

    Private Sub eventWaiter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'sort out the form caption

        Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ' Falls back to the assembly name when the assembly has no title.
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' Format the version information using the text set into the Version control at design time as the
        '  formatting string.  This allows for effective localization if desired.
        '  Build and revision information could be included by using the major, minor, 
        '  build and revision properties.
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
        Progress.Text = "Click minimise or double click the TalsaTo tray icon to hide this window"
        Copyright.Text = My.Application.Info.Copyright
        www.Text = "http://www.vendor.example"

        ' Needs a created window handle, which Load has. This leaves btnClose, with its optional
        ' password, as the way to close from the form.
        DisableCloseButton(Me.Handle)
        'Setup everything
        Initialise()

        TalsaTo_tray.Text = "TalsaTo-Workflow (double click)"


    End Sub

    Private Sub eventWaiter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Disposing the tray icon removes it from the notification area when the form closes.
        TalsaTo_tray.Dispose()

    End Sub
    Private Sub TalsaTo_tray_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TalsaTo_tray.MouseDoubleClick
        'on double-click, restore the window (a hidden window reads back Normal under Mono)
        If Me.WindowState = FormWindowState.Minimized OrElse Not Me.Visible Then
            ' Show comes before restoring the state because the Resize handler hides the form
            ' whenever it is minimized.
            Me.Show()
            Me.WindowState = FormWindowState.Normal
        Else
            Me.Hide()
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub eventWaiter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'if the form is minimized  
        'hide it from the task bar  
        'and show the system tray icon (represented by the NotifyIcon control)  
        If Me.WindowState = FormWindowState.Minimized Then
            ' With ShowInTaskbar False, a minimized form is reachable only through the tray icon.
            Me.Hide()
        End If
    End Sub

    Private Sub picLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLogo.Click
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

    Private Sub www_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles www.Click
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The option is compared as "True" ignoring case. Any other value, or a missing one,
        ' closes without a prompt.
        If String.Compare(pobjConfMain.GetOption("PasswordProtectValidation"), "True", True) = 0 Then
            Dim passwordForm As New frmPassword(pobjConfMain.GetOption("PasswordProtectValidationPassword"))
            passwordForm.ShowDialog()

            ' The form stays open unless the password form reports Passed.
            If passwordForm.Passed Then
                Me.Close()
            Else
                pobjUM.ErrorMessage("ConnecIT-Workflow could not be closed as password verification failed")
            End If
        Else
            Me.Close()
        End If
    End Sub

#End Region

#Region "class functions / methods"

    ''' <summary>
    ''' Connects to the running QuoteWerks, reads the settings and the rules, lists in pobjQWEvents
    ''' the rules of each event (a rule's Event holds eventEnum names separated by "|") and handles
    ''' the events that have rules with the QWApp_ handler of the same name, and QuoteWerks' exit.
    ''' A failure is shown and closes the program.
    ''' </summary>
    Private Sub Initialise()
        Dim intEvent As Integer
        Dim strEvent As String
        Dim objEvent As System.Reflection.EventInfo

        Try
            pobjQWApp = GetObject(, "QuoteWerks.Application")
            pobjHITQW = New hit.QW.Application
            pobjConfMain = New hit.Shared.Config.Settings(IIf(String.IsNullOrEmpty(ConfigurationManager.AppSettings("ConfigFileNameMain")), My.Application.Info.DirectoryPath & "\cit_main.xml", ConfigurationManager.AppSettings("ConfigFileNameMain")).ToString)
            pblnSuppressOkayMessage = (String.Compare(pobjConfMain.GetOption("SuppressOkayMessage"), "True", True) = 0)
            pblnSuppressWarningMessage = (String.Compare(pobjConfMain.GetOption("SuppressWarningMessage"), "True", True) = 0)
            pobjRules = New hitRule().readRules(ConfigurationManager.AppSettings("ConfigFileNameValidation"))

            For intEvent = 0 To pcintNumEvents
                strEvent = [Enum].GetName(GetType(eventEnum), intEvent)
                pobjQWEvents(intEvent) = Enumerable.Range(0, pobjRules.Length).Where(Function(i) Split(pobjRules(i).QWEvent, "|").Contains(strEvent)).ToArray()
                If pobjQWEvents(intEvent).Length > 0 Then
                    objEvent = pobjQWApp.GetType().GetEvent(strEvent)
                    objEvent.AddEventHandler(pobjQWApp, [Delegate].CreateDelegate(objEvent.EventHandlerType, Me, "QWApp_" & strEvent))
                End If
            Next
            AddHandler pobjQWApp.AfterAppExit, AddressOf QWApp_AfterAppExit
        Catch ex As Exception
            pobjUM.FatalErrorMessage("TalsaTo-Workflow could not start:" & vbCrLf & ex.Message & vbCrLf & vbCrLf & "TalsaTo-Workflow will now exit.")
            ' Closes once Load is over.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when ShowSummary asks to cancel the QuoteWerks action. On an exception the
    ''' function returns False, so the action goes ahead. ShowSummary is skipped in that case, so
    ''' messages logged before the exception stay in the accumulators and appear in the next
    ''' summary.
    ''' </summary>
    Private Function RunValidation(ByVal qwEvent As Integer) As Boolean
        ' Get new pbar
        Dim pbar As New frmProgress
        ' TopMost keeps the progress window above the QuoteWerks window while validation runs.
        pbar.TopMost = True

        Try
            Dim [continue] As Boolean = True
            pbar.SetMessageText("Initialising...")
            pbar.Show()
            pbar.Activate()
            pbar.BringToFront()
            If [continue] Then
                ' Do Document level validation
                [continue] = ValidateDocument(pbar, qwEvent)
            End If
            ' Show summary
            Return ShowSummary()
        Catch ex As Exception
            pobjUM.FatalErrorMessage("A fatal error occurred while trying to process the information on the current QuoteWerks document:" & vbCrLf & ex.Message & vbCrLf & vbCrLf & "TalsaTo-Workflow will now exit.")
        Finally
            'cleanup!
            pbar.Hide()
            pbar.Dispose()
            pbar = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the rules listed for one event in their listed order, so a DocHeader rule that writes a
    ''' corrected header value runs before any later rule that reads it. The entry for the event
    ''' must hold an Integer() of indexes into pobjRules. An empty array runs nothing. An entry left
    ''' as Nothing fails at GetUpperBound and ends in RunValidation's fatal-error message.
    ''' </summary>
    Private Function ValidateDocument(ByRef pbar As frmProgress, ByRef intEvent As Integer) As Boolean
        Dim intRulesForEvent() As Integer = CType(pobjQWEvents(intEvent), Integer())
        Dim intCurrentCounter As Integer
        ' Initialise Process bar on main form
        pbar.SetMessageText("Validating QuoteWerks Document...")
        pbar.SetMainProcessMin(0)
        pbar.SetMainProcessMax(intRulesForEvent.GetUpperBound(0))
        ' Show Process bar
        pbar.Show()

        For intCurrentCounter = 0 To intRulesForEvent.GetUpperBound(0)
            ' Only validate if the document type and status match the rule
            If ValidateQuoteWerksDocType(intRulesForEvent(intCurrentCounter)) Then

                ' Doc header validations


                Select Case pobjRules(intRulesForEvent(intCurrentCounter)).ValidationLevel
                    Case "DocHeader"
                        ValidateDocumentHeader(intRulesForEvent(intCurrentCounter))
                    Case "DocItem"
                        ' DocItem rules whose Macro is "13" are judged across all filtered lines
                        ' together, not line by line.
                        If pobjRules(intRulesForEvent(intCurrentCounter)).Macro = "13" Then
                            ValidateDocumentMultiLine(intRulesForEvent(intCurrentCounter))
                        Else
                            ' Do Document Item level rule
                            ValidateDocumentItem(intRulesForEvent(intCurrentCounter))
                        End If

                    ' A rule with any other ValidationLevel stops the whole run, and RunValidation
                    ' shows it as a fatal error.
                    Case Else
                        ' Unknown Validation level
                        Throw New Exception("Invalid validation level: " & pobjRules(intRulesForEvent(intCurrentCounter)).ValidationLevel & ".")
                End Select
            End If
            ' Increment process bar
            pbar.IncrementMainProcess(1)
        Next
    End Function

    Private Function ValidateQuoteWerksDocType(ByRef intCurrentRuleLocation As Integer) As Boolean
        'Hopefully does the quickest check on active Document Type & status to see if
        'we may need to continue.
        'returns True if ok to validate further
        'returns False if no possible validations required for this document type
        Dim intCurrentCounter As Integer
        Dim intCurrentCounterStat As Integer
        Dim strCurrentDocType As String
        Dim strCurrentDocTypeStatus As String
        'Load the Document Types
        Dim strDocType() As String
        'Load the Document Statuses

        'Split the Doc Types into an array
        Dim strStatuses() As String
        ' DocumentType and DocumentStatus are parallel "|" lists, and each status group uses ","
        ' between statuses. For DocumentType "Quote|Order" with DocumentStatus "Open,Pending|All",
        ' a Quote passes when its status is Open or Pending, and an Order passes at any status.
        ' There must be at least as many status groups as types. Here intCurrentRuleLocation is an
        ' index into pobjRules.
        strDocType = Split(pobjRules(intCurrentRuleLocation).DocumentType, "|")
        strStatuses = Split(pobjRules(intCurrentRuleLocation).DocumentStatus, "|")

        Dim strDocStatuses() As String
        Dim DocProcess As Boolean = False

        ' If there is an active document in QuoteWerks
        If pobjHITQW.IsDocActive Then
            ' Collect the current Doc Type and Status
            strCurrentDocType = pobjHITQW.GetActiveDocValue("DocType")
            strCurrentDocTypeStatus = pobjHITQW.GetActiveDocValue("DocStatus")

            ' check whether the current document type is one of the trigger types defined
            For intCurrentCounter = strDocType.GetLowerBound(0) To strDocType.GetUpperBound(0)
                If (String.Compare(strDocType(intCurrentCounter), strCurrentDocType, True) = 0 Or _
                String.Compare(strDocType(intCurrentCounter), "All", True) = 0) Then
                    ' Doc type is identified so now check whether statuses are valid
                    strDocStatuses = Split(strStatuses(intCurrentCounter), ",")

                    'search for the current docstatus in list of docstatuses
                    For intCurrentCounterStat = strDocStatuses.GetLowerBound(0) To strDocStatuses.GetUpperBound(0)
                        ' A status group matches any status only when the whole group is "All".
                        ' "All" inside a longer list such as "Open,All" is compared like any other
                        ' status name. Exit For leaves only the status loop. Once DocProcess is
                        ' True, no later type can reset it.
                        If String.Compare(strDocStatuses(intCurrentCounterStat), strCurrentDocTypeStatus, True) = 0 Or _
                            String.Compare(strStatuses(intCurrentCounter), "All", True) = 0 Then
                            DocProcess = True
                            Exit For
                        End If

                    Next intCurrentCounterStat

                End If

            Next intCurrentCounter

        End If

        'DocProcess - Does Current Doc need processing?
        If DocProcess Then
            ' Test for an additional document field to test for.
            ' If this field is not empty then run its macro against the value of that
            ' document field.
            If Not String.IsNullOrEmpty(pobjRules(intCurrentRuleLocation).AndDocumentField) Then
                ' Test to see whether QuoteWerks field is equal to the value in the document level field
                Dim strAndField() As String = pobjRules(intCurrentRuleLocation).AndDocumentField.Split("|")

                Dim macro As String = pobjValidator.loadMacroName(strAndField(1))

                Dim params() As Object = New Object(4) {}
                params(0) = pobjHITQW.GetActiveDocValue(strAndField(0))
                params(1) = strAndField(2)
                params(2) = "Text"
                params(3) = ""
                params(4) = False

                Try
                    CallByName(pobjValidator, macro, CallType.Method, params)

                Catch ex As ApplicationException
                    'If there is a problem assume that the AND is false.
                    DocProcess = False
                End Try
            End If
            ' ends AND section 
        End If

        'Return whether document needs processing
        Return DocProcess

    End Function


    ''' <summary>
    ''' Failure is signalled only by the macro throwing an ApplicationException. Its return value is
    ''' ignored.
    ''' </summary>
    Private Function ValidateDocumentHeader(ByVal intCurrentRuleLocation As Integer) As Boolean
        Dim objCurrentRule As hitRule
        Dim strArgument As String
        Dim strCurrentFieldValue As String = ""
        Dim params() As Object
        Dim strCurrentMacro As String = ""
        Dim strMessage As String

        Dim returnedAppString() As String

        params = New Object(4) {}

        ' set up rules object
        objCurrentRule = pobjRules(intCurrentRuleLocation)


        ' Get the current value of the QuoteWerks document header field
        If Not String.IsNullOrEmpty(objCurrentRule.Field) Then
            strCurrentFieldValue = pobjHITQW.GetActiveDocValue(objCurrentRule.Field)
        End If

        ' Get an argument value
        If String.IsNullOrEmpty(objCurrentRule.ArgumentMacro) Then
            strArgument = objCurrentRule.Argument
        Else
            ' Header rules have no row, so -1 is passed as the row for argument macros.
            strArgument = GetArgumentMacro(objCurrentRule.Argument, objCurrentRule.ArgumentMacro, -1)
        End If

        'get the macro name that the validation is going to run
        If Not String.IsNullOrEmpty(objCurrentRule.Macro) Then
            strCurrentMacro = pobjValidator.loadMacroName(objCurrentRule.Macro)
        Else
            Throw New Exception("No macro name available")
        End If

        params(0) = strCurrentFieldValue
        params(1) = strArgument
        params(2) = objCurrentRule.FieldType
        params(3) = ""
        params(4) = objCurrentRule.CaseSensitive

        'now run the validation check
        Try
            CallByName(pobjValidator, strCurrentMacro, CallType.Method, params)

        Catch ex As ApplicationException
            'checks have failed so handle the errors appropriately
            If String.IsNullOrEmpty(objCurrentRule.Append) OrElse String.Compare(objCurrentRule.Append, "False", True) = 0 Then
                'take action for validation check failing and the action required is not append

                ' Set message to the user field name if passed in rule file, otherwise use the
                '  QuoteWerks header field name
                If String.Compare(objCurrentRule.CustomMessage, "True", True) = 0 Then
                    strMessage = objCurrentRule.UserFieldName
                Else
                    strMessage = "Validation failed on Document Header field '" & IIf(String.IsNullOrEmpty(objCurrentRule.UserFieldName), objCurrentRule.Field, objCurrentRule.UserFieldName) & "': " & ex.Message
                End If

                ValidationLog(strMessage, objCurrentRule.ErrorLevel)
            Else
                'if the append option is not empty then take the valid
                'value from either the QuoteWerks field or the argument specificed
                ' above. Then set this to the header field
                If objCurrentRule.Append = "True" Then
                    ' Discard trailing comments
                    returnedAppString = Split(strArgument, "|")
                    ' Just use first splitted value
                    pobjQWApp.DocFunctions.SetDocumentHeaderValue(objCurrentRule.Field, returnedAppString(0), True)
                Else
                    ' Set the header field to the constant value rather than the argument
                    ' specified, which is usually empty when this option is being used.
                    pobjQWApp.DocFunctions.SetDocumentHeaderValue(objCurrentRule.Field, objCurrentRule.Append, True)

                End If
            End If

        End Try

    End Function

    Private Function ValidateDocumentMultiLine(ByVal intCurrentRuleLocation As Integer) As Boolean
        Dim intItemLine As Integer
        Dim intLineType As Integer
        Dim intCounter As Integer
        Dim blnReturn As Boolean
        Dim strArgument As String = ""
        Dim strCurrentValue As String
        Dim params() As Object
        Dim strCurrentMacro As String = ""
        Dim strMessage As String = ""
        Dim strReturn As String = ""

        ' The per-type counters used by ValidateLineType are reset once per rule, so "first line"
        ' and "all but first" codes start fresh for each rule.
        pintNumProductService = 0
        pintNumComment = 0
        pintNumSubTotal = 0
        pintNumRunningSubTotal = 0
        pintNumPrintLines = 0
        pintNumGroupHeader = 0
        pintNumPercentDiscount = 0
        pintNumPercentCharge = 0

        params = New Object(4) {}
        blnReturn = True

        intLineType = 0

        ' Get an argument value
        strArgument = pobjRules(intCurrentRuleLocation).Argument

        'get the macro name that the validation is going to run
        If pobjRules(intCurrentRuleLocation).Macro <> "" Then
            strCurrentMacro = pobjValidator.loadMacroName(pobjRules(intCurrentRuleLocation).Macro)
        Else
            Throw New Exception("No macro name available")
        End If

        'filtering for loops
        For intCounter = 0 To pobjHITQW.ItemRowCount - 1
            'initial filter
            blnReturn = False
            'second filter - product line type
            intLineType = pobjHITQW.GetActiveLineItemValue(intCounter, "LineType")

            'third filter - based on requested item line
            Try
                ' Any failure reading ItemLine is reported as a rule-file error, which stops the
                ' run.
                intItemLine = pobjRules(intCurrentRuleLocation).ItemLine
            Catch ex As Exception
                Throw New Exception("XML Rules Error: Invalid Item Line")
            End Try

            'all filters are carried out by this routine and returns true if filtering is successful
            blnReturn = ValidateLineType(intLineType, intItemLine, intCounter)

            'if all filters are passed continue to carry out the validation checks
            If blnReturn Then

                If pobjRules(intCurrentRuleLocation).Field <> "" Then
                    strCurrentValue = pobjHITQW.GetActiveLineItemValue(intCounter, pobjRules(intCurrentRuleLocation).Field)
                End If

                params(0) = strCurrentValue ' the current value of the quote field
                params(1) = strArgument ' the argument value
                params(2) = pobjRules(intCurrentRuleLocation).FieldType
                params(3) = ""
                params(4) = pobjRules(intCurrentRuleLocation).CaseSensitive

                'a value is returned TRUE if pass, False if fail
                strReturn = strReturn & CallByName(pobjValidator, strCurrentMacro, CallType.Method, params).ToString & pcstrSeparator

            End If

        Next intCounter

        ' InStr with a text compare finds "True" anywhere in the joined results. Example:
        ' "False|True|False|" passes. When no line passed the type filter, strReturn is empty and
        ' this counts as no accepted line.
        If InStr(strReturn, "True", CompareMethod.Text) = 0 Then
            'take the appropriate action as no valid lines could be found
            If String.Compare(pobjRules(intCurrentRuleLocation).ArgumentMacro, "True") <> 0 Then
                strMessage = ""
                ' Set message to the user field name if passed in rule file, otherwise use the
                '   default message
                If String.Compare(pobjRules(intCurrentRuleLocation).CustomMessage, "True", True) = 0 Then
                    strMessage = pobjRules(intCurrentRuleLocation).UserFieldName
                Else
                    strMessage = "Validation failed on Document Items: No line contained accepted (" & strArgument & ") value(s)for field '" & IIf(String.IsNullOrEmpty(pobjRules(intCurrentRuleLocation).UserFieldName), pobjRules(intCurrentRuleLocation).Field, pobjRules(intCurrentRuleLocation).UserFieldName) & "'"
                End If
                ValidationLog(strMessage, pobjRules(intCurrentRuleLocation).ErrorLevel)
            End If

        ElseIf String.Compare(pobjRules(intCurrentRuleLocation).ArgumentMacro, "True") = 0 Then
            'the more complex part - the loops to check for multiple box values
            Dim subarr() As String
            Dim s As Integer
            subarr = Split(pobjRules(intCurrentRuleLocation).Append, pcstrSeparator)

            For s = 0 To subarr.GetUpperBound(0)

                'Re-initialise the return string
                strReturn = ""
                strArgument = subarr(s)

                For intCounter = 0 To pobjHITQW.ItemRowCount - 1
                    'initial filter
                    blnReturn = False
                    'second filter - product line type
                    intLineType = pobjHITQW.GetActiveLineItemValue(intCounter, "LineType")

                    'third filter - based on requested item line
                    Try
                        intItemLine = pobjRules(intCurrentRuleLocation).ItemLine
                    Catch ex As Exception
                        Throw New Exception("XML Rules Error: Invalid Item Line")
                    End Try

                    'all filters are carried out by this routine and returns true if filtering is successful
                    blnReturn = ValidateLineType(intLineType, intItemLine, intCounter)

                    'if all filters are passed continue to carry out the validation checks
                    If blnReturn Then

                        If pobjRules(intCurrentRuleLocation).Field <> "" Then
                            strCurrentValue = pobjHITQW.GetActiveLineItemValue(intCounter, pobjRules(intCurrentRuleLocation).Field)
                        End If

                        params(0) = strCurrentValue ' the current value of the quote field
                        params(1) = strArgument ' the argument value
                        params(2) = pobjRules(intCurrentRuleLocation).FieldType
                        params(3) = ""
                        params(4) = pobjRules(intCurrentRuleLocation).CaseSensitive

                        strReturn = strReturn & CallByName(pobjValidator, strCurrentMacro, CallType.Method, params).ToString & pcstrSeparator

                    End If

                Next intCounter

                If InStr(strReturn, "True", CompareMethod.Text) = 0 Then
                    'take the appropriate action as no valid lines could be found
                    strMessage = ""
                    ' Set message to the user field name if passed in rule file, otherwise use the
                    '   default message
                    If String.Compare(pobjRules(intCurrentRuleLocation).CustomMessage, "True", True) = 0 Then
                        strMessage = pobjRules(intCurrentRuleLocation).UserFieldName & "(" & strArgument & ")"
                    Else
                        strMessage = "Validation failed on Document Items: No line contained accepted (" & strArgument & ") value(s)for field '" & IIf(String.IsNullOrEmpty(pobjRules(intCurrentRuleLocation).UserFieldName), pobjRules(intCurrentRuleLocation).Field, pobjRules(intCurrentRuleLocation).UserFieldName) & "'"
                    End If
                    ValidationLog(strMessage, pobjRules(intCurrentRuleLocation).ErrorLevel)
                End If
            Next
        End If


    End Function

    Private Function ValidateDocumentItem(ByVal intCurrentRuleLocation As Integer) As Boolean

        Dim intItemLine As Integer
        Dim intLineType As Integer
        Dim intCounter As Integer
        Dim blnReturn As Boolean
        Dim strArgument As String = ""
        Dim strCurrentValue As String
        Dim params() As Object
        Dim strCurrentMacro As String = ""
        Dim strMessage As String = ""

        ' The per-type counters are reset here for the same reason, before the row loop of this
        ' rule.
        pintNumProductService = 0
        pintNumComment = 0
        pintNumSubTotal = 0
        pintNumRunningSubTotal = 0
        pintNumPrintLines = 0
        pintNumGroupHeader = 0
        pintNumPercentDiscount = 0
        pintNumPercentCharge = 0

        params = New Object(4) {}
        blnReturn = True

        intLineType = 0

        'filtering for loops
        For intCounter = 0 To pobjHITQW.ItemRowCount - 1
            'initial filter
            blnReturn = False
            'second filter - product line type
            intLineType = pobjHITQW.GetActiveLineItemValue(intCounter, "LineType")

            'third filter - based on requested item line
            Try
                intItemLine = pobjRules(intCurrentRuleLocation).ItemLine
            Catch ex As Exception
                Throw New Exception("XML Rules Error: Invalid Item Line")
            End Try

            'all filters are carried out by this routine and returns true if filtering is successful
            blnReturn = ValidateLineType(intLineType, intItemLine, intCounter)

            'if all filters are passed continue to carry out the validation checks
            If blnReturn Then

                'Collect the current item value from QuoteWerks - will hold the information 
                'that the argument is to be compared with

                If pobjRules(intCurrentRuleLocation).Field <> "" Then
                    strCurrentValue = pobjHITQW.GetActiveLineItemValue(intCounter, pobjRules(intCurrentRuleLocation).Field)
                End If

                'get the argument information to be able to do the correct validation
                If pobjRules(intCurrentRuleLocation).ArgumentMacro <> "" Then
                    ' Evaluated per row because &MathEquation and &Equation take the row index.
                    strArgument = GetArgumentMacro(pobjRules(intCurrentRuleLocation).Argument, pobjRules(intCurrentRuleLocation).ArgumentMacro, intCounter)
                Else
                    strArgument = pobjRules(intCurrentRuleLocation).Argument
                End If

                'get the macro name that the validation is going to run
                If pobjRules(intCurrentRuleLocation).Macro <> "" Then
                    strCurrentMacro = pobjValidator.loadMacroName(pobjRules(intCurrentRuleLocation).Macro)
                Else
                    Throw New Exception("No macro name available")
                End If

                params(0) = strCurrentValue ' the current value of the quote field
                params(1) = strArgument ' the argument value
                params(2) = pobjRules(intCurrentRuleLocation).FieldType
                params(3) = ""
                params(4) = pobjRules(intCurrentRuleLocation).CaseSensitive

                'now run the validation check
                Try
                    ' Call the validation check dynamically by name
                    CallByName(pobjValidator, strCurrentMacro, CallType.Method, params)

                Catch ex As ApplicationException
                    'checks have failed so handle the errors appropriately
                    If String.IsNullOrEmpty(pobjRules(intCurrentRuleLocation).Append) OrElse String.Compare(pobjRules(intCurrentRuleLocation).Append, "False", True) = 0 Then

                        ' Set message to the user field name if passed in rule file,
                        '  otherwise use the Quote Werks item file field name
                        If String.Compare(pobjRules(intCurrentRuleLocation).CustomMessage, "True", True) = 0 Then
                            ' Rows are shown 1-based: row 0 is reported as "Row 1".
                            strMessage = pobjRules(intCurrentRuleLocation).UserFieldName & "(Row " & (intCounter + 1).ToString & ")"
                        Else
                            strMessage = "Validation failed on Document Items row " & (intCounter + 1).ToString & ", field '" & IIf(String.IsNullOrEmpty(pobjRules(intCurrentRuleLocation).UserFieldName), pobjRules(intCurrentRuleLocation).Field, pobjRules(intCurrentRuleLocation).UserFieldName) & "': " & ex.Message
                        End If

                        ValidationLog(strMessage, pobjRules(intCurrentRuleLocation).ErrorLevel)
                    Else
                        'if the append option is not empty then take the valid
                        'value from either the QuoteWerks field or the argument specificed
                        ' above. Then set this to the item file field
                        If pobjRules(intCurrentRuleLocation).Append = "True" Then
                            ' Discard trailing comments
                            Dim returnedAppString() As String = Split(strArgument, "|")
                            ' Just use first splitted value
                            pobjQWApp.ItemFunctions.LineItemSetValue(CShort(intCounter), pobjRules(intCurrentRuleLocation).Field, returnedAppString(0))

                        Else

                            ' Set the value in the item line to the constant value rather than the argument
                            ' value specified, which is usually empty when this option is being used.
                            pobjQWApp.ItemFunctions.LineItemSetValue(CShort(intCounter), pobjRules(intCurrentRuleLocation).Field, pobjRules(intCurrentRuleLocation).Append)

                        End If
                    End If

                End Try


            End If

        Next intCounter

    End Function

    ''' <summary>
    ''' Plain codes 1, 2, 4, 8, 16, 64 and 128 match the QuoteWerks line type exactly. 1000 plus a
    ''' type passes only the first line of that type, and 2000 plus a type passes every line of that
    ''' type except the first. Example: lines of types 1, 2, 1, 1 with code 2001 pass rows 2 and 3.
    ''' Any unlisted code returns False, so the rule never applies. The counters are shared between
    ''' the 1xxx and 2xxx codes of the same type and by 401. They persist across calls until the
    ''' caller resets them.
    ''' </summary>
    Private Function ValidateLineType(ByRef intQWLineType As Integer, ByRef intItemLineType As Integer, ByRef intRow As Integer) As Boolean
        ValidateLineType = False
        Select Case intItemLineType
            ' 0 - Any Line Type (0)
            Case 0
                ValidateLineType = True
                ' 1 - Product or Service (1)
            Case qwLineType.ProductService
                If (intQWLineType = qwLineType.ProductService) Then
                    ValidateLineType = True
                End If
                ' 2 - Comment Line (2)
            Case qwLineType.Comment
                If (intQWLineType = qwLineType.Comment) Then
                    ValidateLineType = True
                End If
                ' 4 - Subtotal Line (4)
            Case qwLineType.SubTotal
                If (intQWLineType = qwLineType.SubTotal) Then
                    ValidateLineType = True
                End If
                ' 8 - Group Header (8)
            Case qwLineType.GroupHeader
                If (intQWLineType = qwLineType.GroupHeader) Then
                    ValidateLineType = True
                End If
                ' 16 - Running Subtotal (16)
            Case qwLineType.RunningSubTotal
                If (intQWLineType = qwLineType.RunningSubTotal) Then
                    ValidateLineType = True
                End If
                ' 64 - % Discount Line (64)
            Case qwLineType.PercentDiscount
                If (intQWLineType = qwLineType.PercentDiscount) Then
                    ValidateLineType = True
                End If
                ' 128 - % Charge Line (128)
            Case qwLineType.PercentCharge
                If (intQWLineType = qwLineType.PercentCharge) Then
                    ValidateLineType = True
                End If
                ' 201 - All items that are printed
            Case lineTypeEnum.cLinePrinting
                ' If the item is not marked Don't Print (4) then return true
                If ((pobjHITQW.GetActiveLineItemValue(intRow, "LineAttributes") And qwLineAttribute.DontPrint) = 0) Then
                    ValidateLineType = True
                End If
                ' 502 - First line only (row 0)
            Case lineTypeEnum.cFirstLine
                If intRow = 0 Then
                    ValidateLineType = True
                End If
                ' 1001 - Product Or Service Line (1)
            Case lineTypeEnum.cFirstProductServiceLine
                If (intQWLineType = qwLineType.ProductService) Then
                    If pintNumProductService = 0 Then
                        ValidateLineType = True
                        pintNumProductService += 1
                    End If
                End If
                ' 1002 - Comment Line (2)
            Case lineTypeEnum.cFirstCommentLine
                If (intQWLineType = qwLineType.Comment) Then
                    If pintNumComment = 0 Then
                        ValidateLineType = True
                        pintNumComment += 1
                    End If
                End If
                ' 1004 - Subtotal Line (4)
            Case lineTypeEnum.cFirstSubTotalLine
                If (intQWLineType = qwLineType.SubTotal) Then
                    If pintNumSubTotal = 0 Then
                        ValidateLineType = True
                        pintNumSubTotal += 1
                    End If
                End If
                ' 1008 - Group Header (8)
            Case lineTypeEnum.cFirstGroupHeader
                If (intQWLineType = qwLineType.GroupHeader) Then
                    If pintNumGroupHeader = 0 Then
                        ValidateLineType = True
                        pintNumGroupHeader += 1
                    End If
                End If
                ' 1016 - Running Subtotal (16)
            Case lineTypeEnum.cFirstRunningSubTotalLine
                If (intQWLineType = qwLineType.RunningSubTotal) Then
                    If (pintNumRunningSubTotal = 0) Then
                        ValidateLineType = True
                        pintNumRunningSubTotal += 1
                    End If
                End If
                ' 1064 - % Discount Line
            Case lineTypeEnum.cFirstPercentDiscount
                If (intQWLineType = qwLineType.PercentDiscount) Then
                    If pintNumPercentDiscount = 0 Then
                        ValidateLineType = True
                        pintNumPercentDiscount += 1
                    End If
                End If
                ' 1128 - % Charge Line
            Case lineTypeEnum.cFirstPercentCharge
                If (intQWLineType = qwLineType.PercentCharge) Then
                    If (pintNumPercentCharge = 0) Then
                        ValidateLineType = True
                        pintNumPercentCharge += 1
                    End If
                End If
                ' 301 - Not Doc Header (0)
            Case lineTypeEnum.cAllLinesNotFirst
                If intRow <> 0 Then
                    ValidateLineType = True
                End If
                ' Occurance of type 1 - Product or Service (1)
            Case lineTypeEnum.cProductServiceLinesNotFirst
                If (intQWLineType = qwLineType.ProductService) Then
                    If pintNumProductService = 0 Then
                        pintNumProductService += 1
                    Else
                        ValidateLineType = True
                        pintNumProductService += 1
                    End If
                End If
                ' Occurance of type 2 - Comment Line (2)
            Case lineTypeEnum.cCommentLinesNotFirst
                If (intQWLineType = qwLineType.Comment) Then
                    If pintNumComment = 0 Then
                        pintNumComment += 1
                    Else
                        ValidateLineType = True
                        pintNumComment += 1
                    End If
                End If
                ' Occurance of type 4 - Subtotal Line (4)
            Case lineTypeEnum.cSubTotalLinesNotFirst
                If (intQWLineType = qwLineType.SubTotal) Then
                    If pintNumSubTotal = 0 Then
                        pintNumSubTotal += 1
                    Else
                        ValidateLineType = True
                        pintNumSubTotal += 1
                    End If
                End If
                ' 2016 - Occurance of type 16 - Running Subtotal (16)
            Case lineTypeEnum.cRunningSubTotalLinesNotFirst
                If (intQWLineType = qwLineType.RunningSubTotal) Then
                    If pintNumRunningSubTotal = 0 Then
                        pintNumRunningSubTotal += 1
                    Else
                        ValidateLineType = True
                        pintNumRunningSubTotal += 1
                    End If
                End If
                ' 2064 - Occurance of type 64 - % Discount Line (64)
            Case lineTypeEnum.cPercentDiscountLinesNotFirst
                If (intQWLineType = qwLineType.PercentDiscount) Then
                    If pintNumPercentDiscount = 0 Then
                        pintNumPercentDiscount += 1
                    Else
                        ValidateLineType = True
                        pintNumPercentDiscount += 1
                    End If
                End If
                ' 2128 - Occurance of type 128 - % Charge Line (128)
            Case lineTypeEnum.cPercentChargeNotFirst
                If (intQWLineType = qwLineType.PercentCharge) Then
                    If pintNumPercentCharge = 0 Then
                        pintNumPercentCharge += 1
                    Else
                        ValidateLineType = True
                        pintNumPercentCharge += 1
                    End If
                End If
                ' 401 - Items that are printed, apart from the first one
            Case lineTypeEnum.cLinesForPrintingNotFirst
                ' If the item is not marked Don't Print (4) and not the first such item return true
                If (pobjHITQW.GetActiveLineItemValue(intRow, "LineAttributes") And qwLineAttribute.DontPrint) = 0 Then
                    If (Me.pintNumPrintLines = 0) Then
                        Me.pintNumPrintLines += 1
                    Else
                        ValidateLineType = True
                        Me.pintNumPrintLines += 1
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Only ErrorLevel "1" is critical; every other value, including empty, is a warning. Each
    ''' message ends with pcstrSeparator, so a message that itself contains "|" shows as two entries
    ''' in ShowSummary.
    ''' </summary>
    Private Sub ValidationLog(ByRef errorMessage As String, ByRef ErrorLevel As String)
        '1=Critical, otherwise Warning
        If ErrorLevel = "1" Then
            pstrCriticalErrors = pstrCriticalErrors + errorMessage + pcstrSeparator
        Else
            pstrWarningErrors = pstrWarningErrors + errorMessage + pcstrSeparator
        End If
    End Sub

    ''' <summary>
    ''' ArgMacro must equal one of these names exactly. Anything else, including empty, throws a
    ''' rule-file error. Row is -1 for header rules.
    ''' </summary>
    Private Function GetArgumentMacro(ByVal arg As String, ByVal ArgMacro As String, ByVal Row As Integer) As String
        'Created this as a switch to allow us to return the
        'relevant argument before we actually validate it
        Dim strReturn As String

        Select Case ArgMacro
            Case "&Today"
                strReturn = argumentMacro.today()
            Case "&FirstDayOfThisWeek"
                strReturn = argumentMacro.firstDayOfthisWeek()
            Case "&FirstDayOfNextWeek"
                strReturn = argumentMacro.firstDayOfNextWeek()
            Case "&FirstDayOfThisMonth"
                strReturn = argumentMacro.firstDayOfThisMonth()
            Case "&FirstDayOfNextMonth"
                strReturn = argumentMacro.firstDayOfNextMonth()
            Case "&NoDaysFromToday"
                strReturn = argumentMacro.DaysFromToday(arg)
            Case "&NoDaysBeforeToday"
                strReturn = argumentMacro.DaysBeforeToday(arg)
            Case "&MathEquation"
                strReturn = argumentMacro.MathEquation(arg, Row)
            Case "&Equation"
                strReturn = argumentMacro.Equation(arg, Row)
            Case Else
                Throw New Exception("Rule XML file error, invalid argument macro")
        End Select

        Return strReturn

    End Function
    Private Function ShowSummary() As Boolean
        'Works through the arrays for Critical & Warning Errors and, depending on the options,
        'sets in place the response to make in the Event Router
        'Return True means too many errors found
        Dim intCount As Integer
        Dim strWarningErrors() As String
        Dim strCriticalErrors() As String
        Dim strWarnMessage As String
        Dim strCritMessage As String
        ShowSummary = False

        strWarningErrors = Split(pstrWarningErrors, pcstrSeparator)
        strCriticalErrors = Split(pstrCriticalErrors, pcstrSeparator)

        strWarnMessage = "The following warning level errors were found:" & vbCrLf & vbCrLf
        strCritMessage = "The following critical errors were found:" & vbCrLf & vbCrLf

        'Empty the arrays for next use
        pstrWarningErrors = String.Empty
        pstrCriticalErrors = String.Empty

        ' Split of an empty string gives one element with upper bound 0, and each logged message
        ' adds one more. The upper bound therefore equals the message count. Example: "a|b|" has
        ' upper bound 2, and the loops show elements 0 and 1.
        If (strWarningErrors.GetUpperBound(0) = 0) And (strCriticalErrors.GetUpperBound(0) = 0) And Not (pblnSuppressOkayMessage) Then
            strWarnMessage = "No errors were found! Click Ok to continue in QuoteWerks."
            pobjUM.InformationMessage(strWarnMessage)
        End If

        ' When warnings are suppressed, they are neither shown nor able to cancel the action.
        ' Because the upper bound is above 0, the "no errors" message is still skipped.
        If (strWarningErrors.GetUpperBound(0) > 0) And Not (pblnSuppressWarningMessage) Then
            For intCount = 0 To strWarningErrors.GetUpperBound(0) - 1
                strWarnMessage = strWarnMessage & "- " & strWarningErrors(intCount) & vbCrLf
            Next intCount
            strWarnMessage = strWarnMessage & vbCrLf & "Would you like to continue?"
            If (pobjUM.YesNoMessage(strWarnMessage) = MsgBoxResult.No) Then
                ShowSummary = True
            End If
        End If

        ' Any critical error returns True, which cancels a Before event whatever the user answered
        ' about warnings. The warning dialog, if any, appears first.
        If strCriticalErrors.GetUpperBound(0) > 0 Then
            For intCount = 0 To strCriticalErrors.GetUpperBound(0) - 1
                strCritMessage = strCritMessage & "- " & strCriticalErrors(intCount) & vbCrLf
            Next intCount
            strCritMessage = strCritMessage & vbCrLf & "Please correct these errors and try again. Click Ok to continue in QuoteWerks."
            pobjUM.FatalErrorMessage(strCritMessage)

            ShowSummary = True
        End If


    End Function
    
#End Region

#Region "QuoteWerks Events"
#Region "Start of events"
    ''' <summary>
    ''' After events only report. Their number selects the rule list in pobjQWEvents.
    ''' </summary>
    Private Sub QWApp_AfterContactSelection(ByVal iType As Short)
        RunValidation(0)
    End Sub

    Private Sub QWApp_AfterConvertDocument(ByRef iResult As Short)
        RunValidation(1)
    End Sub

    Private Sub QWApp_AfterDeleteDocument(ByVal DocID As Integer, ByVal iResult As Short)
        RunValidation(2)
    End Sub

    Private Sub QWApp_AfterNewDocument(ByVal iSource As Short)
        RunValidation(3)
    End Sub

    Private Sub QWApp_AfterOpenDocument()
        RunValidation(4)
    End Sub

    Private Sub QWApp_AfterRenameDocument(ByRef iResult As Short)
        RunValidation(5)
    End Sub

    Private Sub QWApp_AfterSaveDocument(ByVal iResult As Short)
        RunValidation(6)
    End Sub

    Private Sub QWApp_AfterShippingSelection(ByVal iResult As Short)
        RunValidation(7)
    End Sub

#End Region
#Region "Before Events"
    Private Sub QWApp_BeforeContactSelection(ByVal iType As Short, ByRef iSource As Short)
        RunValidation(8)
    End Sub

    ''' <summary>
    ''' Before events with bCancel take the summary result, so answering No to warnings or having
    ''' any critical error cancels the action. After events and BeforeContactSelection ignore the
    ''' result.
    ''' </summary>
    Private Sub QWApp_BeforeConvertDocument(ByRef iDestinationType As Short, ByRef bCancel As Boolean)
        bCancel = RunValidation(9)
    End Sub

    Private Sub QWApp_BeforeDeleteDocument(ByVal iSource As Short, ByVal lDocID As Integer, ByRef bCancel As Boolean)
        bCancel = RunValidation(10)
    End Sub

    Private Sub QWApp_BeforePreviewAction(ByVal iAction As Short, ByVal sReference As String, ByVal iSource As Short, ByVal iLayoutType As Short, ByVal sLayoutFileName As String, ByRef bCancel As Boolean)
        bCancel = RunValidation(11)
    End Sub

    Private Sub QWApp_BeforePrint(ByRef bCancel As Boolean)
        bCancel = RunValidation(12)
    End Sub

    Private Sub QWApp_BeforePrintDocument(ByVal iPrintMethod As Short, ByVal iLayoutType As Short, ByVal sLayoutFileName As String, ByRef bCancel As Boolean)
        bCancel = RunValidation(13)
    End Sub

    Private Sub QWApp_BeforeRenameDocument(ByVal sNewDocName As String, ByRef bCancel As Boolean)
        bCancel = RunValidation(14)
    End Sub

    Private Sub QWApp_BeforeSaveDocument(ByVal iSaveAction As Short, ByRef bCancel As Boolean)
        bCancel = RunValidation(15)
    End Sub

    Private Sub QWApp_BeforeShippingSelection(ByRef bCancel As Boolean)
        bCancel = RunValidation(16)
    End Sub

#End Region
#End Region

#Region "QuoteWerks Application events"


    Private Sub QWApp_AfterAppExit()
        ' The tray icon is disposed before closing so it does not stay in the tray after
        ' QuoteWerks exits.
        TalsaTo_tray.Dispose()
        Me.Close()
    End Sub
#End Region

#Region "Imports"

    Private Const MF_BYPOSITION As Integer = 1024&
    Private Const MF_REMOVE As Integer = 4096&
    Private Const MF_DISABLED As Integer = 2

    Private Declare Function RemoveMenu Lib "user32" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As Integer) As IntPtr
    Private Declare Function GetSystemMenu Lib "user32" (ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    Private Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As IntPtr) As Integer
    Private Declare Function DrawMenuBar Lib "user32" (ByVal hwnd As IntPtr) As Boolean

    Private Sub DisableCloseButton(ByVal handle As IntPtr)
        Dim hMenu As IntPtr = GetSystemMenu(handle, False)
        Dim n As Integer = GetMenuItemCount(hMenu)
        ' Removes the last item first so that position n - 2 still names the same item for the
        ' second call. DrawMenuBar redraws the title bar so the change shows at once.
        RemoveMenu(hMenu, n - 1, MF_BYPOSITION Or MF_DISABLED)
        RemoveMenu(hMenu, n - 2, MF_BYPOSITION Or MF_DISABLED)
        DrawMenuBar(handle)
    End Sub

#End Region

End Class
