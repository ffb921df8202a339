Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' TalsaTo-Workflow: the open QuoteWerks document checked against validation.xml's rules on
''' QuoteWerks' events, with the settings of cit_main.xml (both as shipped, in bin). The program
''' is loaded when the tests run: its classes share their names with TalsaTo.exe's.
''' </summary>
Public Class WorkflowTests
    Inherits StandInTest

    ''' <summary>TalsaTo-Workflow's frmEventWaiter.</summary>
    Private m_form As Object

    ''' <summary>
    ''' The form is created by its assembly-qualified name because TalsaTo.exe has classes of the
    ''' same names; passing True makes GetType throw instead of returning Nothing. m_form is typed
    ''' Object, so Show, IsDisposed, TalsaTo_tray and the other members are bound late at run time.
    ''' DoEvents lets the messages queued by showing the form be handled before the test goes on.
    ''' </summary>
    Private Sub Start()
        m_form = Activator.CreateInstance(Type.GetType("TalsaTo.frmEventWaiter, TalsaTo-Workflow", True))
        m_form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Starts QuoteWerks with this document, then the program beside it.</summary>
    Private Sub StartBeside(ByVal docType As String, ByVal header As String, ByVal ParamArray lines() As String)
        ' Builds the document that QuoteWerks opens. For example, StartBeside("QUOTE", "",
        ' Product) gives a Document element with DocNo Q1001, DocType QUOTE and Changed True that
        ' holds one Line element with LineAttributes 0 followed by Product's attributes. Changed
        ' starts as True, so Saved() reports False until a save rewrites the file.
        RunQuoteWerks("LoggedInUser=""Ann Admin""", "<Document DocNo=""Q1001"" DocType=""" & docType & """ DocStatus=""Open"" Changed=""True"" " & header & ">" &
                      String.Join("", lines.Select(Function(l) "<Line LineAttributes=""0"" " & l & "/>")) & "</Document>")
        ' QuoteWerks must already be running when the program starts;
        ' WithoutQuoteWerksTheProgramSaysSoAndCloses shows what happens otherwise.
        Start()
    End Sub

    ''' <summary>
    ''' Product has both a part number and a unit of measure, so no item rule in these tests flags
    ''' it.
    ''' </summary>
    Private Const Product As String = "LineType=""1"" ManufacturerPartNumber=""P1"" UnitOfMeasure=""Box"""
    Private Const Comment As String = "LineType=""2"" Description=""Delivery next week"""

    Private Function QW() As QuoteWerks.Application
        Return QuoteWerks.Application.Running
    End Function

    ''' <summary>
    ''' Reads QuoteWerks.xml again on each call, so assertions see the file as it was last written,
    ''' not any unsaved state.
    ''' </summary>
    Private Function Document() As XElement
        Return XElement.Load(DataPath("QuoteWerks\QuoteWerks.xml")).Element("Document")
    End Function

    Private Function Saved() As Boolean
        ' A missing Changed attribute would make .Value throw a NullReferenceException rather than
        ' return False.
        Return Document().Attribute("Changed").Value = "False"
    End Function

    Public Overrides Sub Dispose()
        ' QuoteWerks outlives the program: it forgets the program's handlers.
        For Each field As FieldInfo In GetType(QuoteWerks.Application).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(f) f.Name.EndsWith("Event"))
            field.SetValue(QW(), Nothing)
        Next
        ' Several tests close the form themselves, so Close is called only on a form that is still
        ' open.
        If m_form IsNot Nothing AndAlso Not m_form.IsDisposed Then m_form.Close()
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub BeforeSaveFindsTheHeaderAndItemFaultsAndTheCriticalErrorCancelsTheSave()
        ' The first line lacks a part number, the second is the comment and the third is a clean
        ' product. The ORDER header has a blank customer PO number.
        StartBeside("ORDER", "SoldToPONumber=""""", "LineType=""1"" UnitOfMeasure=""Box""", Comment, Product)
        ' The first box is answered Yes to go past the warning, but the critical error that
        ' follows still cancels the save, so DocumentSave returns -1.
        Using boxes As New MessageBoxes(DialogResult.Yes)
            Assert.Equal(-1, QW().DocFunctions.DocumentSave())
            Assert.Equal(2, boxes.Texts.Count)
            Assert.Contains("- Validation failed on Document Header field 'Customer PO number': Value must not be blank.", boxes.Texts(0))
            Assert.EndsWith("Would you like to continue?", boxes.Texts(0))
            ' The comment line has no part number either, but the rule is for product lines.
            Assert.StartsWith("The following critical errors were found:" & vbCrLf & vbCrLf & "- Validation failed on Document Items row 1, field 'Part number': Value must not be blank." & vbCrLf & vbCrLf, boxes.Texts(1))
        End Using
        ' The cancelled save leaves Changed as True in the file.
        Assert.False(Saved())
    End Sub

    <Fact>
    Public Sub AWarningAsksWhetherToGoOn()
        StartBeside("ORDER", "", Product)
        ' The answers are used in order: No to the first warning, which cancels the save, then Yes
        ' to the second, which lets the menu save finish and return "0".
        Using boxes As New MessageBoxes(DialogResult.No, DialogResult.Yes)
            Assert.Equal(-1, QW().DocFunctions.DocumentSave())
            Assert.False(Saved())
            Assert.Equal("0", QW().DoAction("CallMenuFileSave"))
            Assert.True(Saved())
            Assert.Equal(2, boxes.Texts.Count)
            Assert.StartsWith("The following warning level errors were found:", boxes.Texts(1))
        End Using
    End Sub

    <Fact>
    Public Sub ACleanDocumentPassesQuietly()
        ' A quote needs no customer PO number.
        StartBeside("QUOTE", "", Product, Comment)
        ' No answers are given, so the test expects no message box to be shown.
        Using boxes As New MessageBoxes()
            Assert.Equal(0, QW().DocFunctions.DocumentSave())
            Assert.Empty(boxes.Texts)
            Assert.True(Saved())
            ' Unless the message of a clean check is wanted.
            SetField(m_form, "pblnSuppressOkayMessage", False)
            Assert.Equal(0, QW().DocFunctions.DocumentSave())
            ' Texts collects the boxes from both saves, so a single entry also shows that the
            ' first save showed none.
            Assert.Equal({"No errors were found! Click Ok to continue in QuoteWerks."}, boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub AnAppendRuleWritesTheCorrectedValueIntoTheDocument()
        ' The second line has a blank unit of measure. Its append rule fills in "Each" during the
        ' save without showing a box.
        StartBeside("ORDER", "SoldToPONumber=""PO-1""", Product, "LineType=""1"" ManufacturerPartNumber=""P2"" UnitOfMeasure=""""")
        Using boxes As New MessageBoxes()
            Assert.Equal(0, QW().DocFunctions.DocumentSave())
            Assert.Empty(boxes.Texts)
        End Using
        Assert.Equal({"Box", "Each"}, Document().Elements("Line").Select(Function(l) l.Attribute("UnitOfMeasure").Value))
        Assert.True(Saved())

        ' An empty Append reports the fault as False does; other text than True is written as it stands.
        Dim rules As XElement = XElement.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "validation.xml"))
        rules.Elements("Rule")(0).Element("Append").Value = ""
        rules.Elements("Rule")(2).Element("Append").Value = "Piece"
        Dim ruleType As Type = Type.GetType("TalsaTo.hitRule, TalsaTo-Workflow", True)
        SetField(m_form, "pobjRules", ruleType.GetMethod("readRules").Invoke(Activator.CreateInstance(ruleType), {WriteData("validation.xml", rules.ToString())}))
        QW().DocFunctions.SetDocumentHeaderValue("SoldToPONumber", "")
        ' Index 1 is the second line here, as the final assertion shows.
        QW().ItemFunctions.LineItemSetValue(1, "UnitOfMeasure", "")
        Using boxes As New MessageBoxes(DialogResult.Yes)
            ' The save returns 0 because the one box, about the blank PO number, is answered Yes.
            ' The unit rule writes "Piece" without showing a box.
            Assert.Equal(0, QW().DocFunctions.DocumentSave())
            Assert.Contains("field 'Customer PO number'", Assert.Single(boxes.Texts))
        End Using
        Assert.Equal({"Box", "Piece"}, Document().Elements("Line").Select(Function(l) l.Attribute("UnitOfMeasure").Value))
    End Sub

    <Fact>
    Public Sub RulesRunOnTheEventsTheyName()
        StartBeside("QUOTE", "", "LineType=""1"" UnitOfMeasure=""Box""")
        Using boxes As New MessageBoxes()
            ' No rule names printing: the program leaves it alone.
            Assert.Equal(0, QW().Perform("Print"))
            Assert.Empty(boxes.Texts)
            ' The conversion is cancelled by the part-number fault, so the saved document keeps
            ' DocType QUOTE.
            Assert.Equal(-1, QW().Perform("Convert ORDER"))
            Assert.Contains("field 'Part number'", boxes.All)
        End Using
        Assert.Equal("QUOTE", Document().Attribute("DocType").Value)
    End Sub

    <Fact>
    Public Sub TheTrayIconShowsAndHidesTheWindow()
        StartBeside("QUOTE", "", Product)
        ' The form starts hidden. Each double click on the tray icon toggles whether it is
        ' visible, and showing it restores the Normal window state.
        Assert.False(m_form.Visible)
        DoubleClickTrayIcon()
        Assert.True(m_form.Visible)
        Assert.Equal(FormWindowState.Normal, m_form.WindowState)
        DoubleClickTrayIcon()
        Assert.False(m_form.Visible)
        DoubleClickTrayIcon()
        Assert.True(m_form.Visible)
    End Sub

    Private Sub DoubleClickTrayIcon()
        Dim tray As NotifyIcon = m_form.TalsaTo_tray
        ' NotifyIcon does not raise a double click publicly, so its protected OnMouseDoubleClick
        ' is invoked with a left-button, two-click event.
        GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tray, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
    End Sub

    ''' <summary>Whether the password window last answered showed its Ok and Cancel buttons whole.</summary>
    Private m_passwordButtonsShown As Boolean

    ''' <summary>Answers the password window with this password once it shows.</summary>
    Private Sub AnswerPassword(ByVal password As String)
        ' A Windows Forms timer ticks only while a message loop runs. The modal password window
        ' runs its own loop, so the tick answers it while PerformClick on btnClose is still
        ' waiting.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim passwordForm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "frmPassword" AndAlso f.Visible)
                                   If passwordForm IsNot Nothing Then
                                       ' The timer is disposed first so that a later tick cannot
                                       ' answer the window a second time.
                                       timer.Dispose()
                                       ' A button counts as shown only if its bounds lie wholly
                                       ' inside the window's client area.
                                       m_passwordButtonsShown = {"btnOK", "btnCancel"}.All(Function(b) passwordForm.ClientRectangle.Contains(passwordForm.Controls(b).Bounds))
                                       passwordForm.Controls("txtPassword").Text = password
                                       CType(passwordForm.Controls("btnOK"), Button).PerformClick()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub ClosingNeedsThePassword()
        StartBeside("QUOTE", "", Product)
        DoubleClickTrayIcon()
        Using boxes As New MessageBoxes()
            ' "Workflow" differs from the accepted password only in case, so it is rejected and
            ' the form stays open.
            AnswerPassword("Workflow")
            CType(m_form.Controls("btnClose"), Button).PerformClick()
            Assert.False(m_form.IsDisposed)
            Assert.True(m_passwordButtonsShown)
            Assert.EndsWith("could not be closed as password verification failed", Assert.Single(boxes.Texts))
            AnswerPassword("workflow")
            Application.DoEvents()
            CType(m_form.Controls("btnClose"), Button).PerformClick()
            Assert.True(m_form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub QuoteWerksExitingClosesTheProgram()
        StartBeside("QUOTE", "", Product)
        ' Performing Exit returns 0, and the program closes its own form along with QuoteWerks.
        Assert.Equal(0, QW().Perform("Exit"))
        Assert.True(m_form.IsDisposed)
    End Sub

    <Fact>
    Public Sub WithoutQuoteWerksTheProgramSaysSoAndCloses()
        Using boxes As New MessageBoxes()
            ' StartBeside is not used, so QuoteWerks is not running. The program shows one message
            ' and then disposes its form.
            Start()
            Assert.StartsWith("TalsaTo-Workflow could not start:", boxes.All)
        End Using
        Assert.True(m_form.IsDisposed)
    End Sub

End Class
