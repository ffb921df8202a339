Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports TalsaTo_Stock_Adjustments

''' <summary>004 CITStockAdj: Sage 50 stock adjustments from the lines of the open QuoteWerks document.</summary>
Public Class StockAdjustmentTests
    Inherits StandInTest

    ''' <summary>
    ''' The form is built by this field initializer, before the constructor switches the culture,
    ''' and stays open for the whole test until Dispose releases it.
    ''' </summary>
    Private ReadOnly m_form As New frmStockAdj
    ''' <summary>
    ''' Captured when the test object is created, before the constructor sets en-GB, so Dispose can
    ''' give the thread back the culture it had.
    ''' </summary>
    Private ReadOnly m_culture As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        ' The program works in the UK formats of its users (dd/MM/yyyy, £).
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        UseSampleSageCompany()
        ShowBehindLicenceCheck(m_form)
    End Sub

    Public Overrides Sub Dispose()
        ' Initialise sets this flag from the load result; clearing it first means the form is
        ' disposed with the flag off.
        SetField(m_form, "pblnShowCloseMsg", False)
        m_form.Dispose()
        ' The culture is restored only after the form is gone, so the form never runs under the
        ' previous culture during the test.
        Thread.CurrentThread.CurrentCulture = m_culture
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the document Q1001 in QuoteWerks: a group header, six product lines (one of zero
    ''' quantity, one excluded from the totals, one in a group of two) and a comment. The lines of
    ''' the codes given are selected.
    ''' </summary>
    Private Sub OpenDocument(ByVal ParamArray selected() As String)
        ' The group header (LineType 8) comes first. Each row below holds code, description,
        ' QtyBase, QtyGroupMultiplier, LineAttributes and UnitCost. The grid quantity is QtyBase
        ' times the multiplier: MON-240 gives 2 × 2 = 4.00.
        Dim lines As String = "<Line LineType=""8"" Description=""Office fit-out"" LineAttributes=""0""/>"
        For Each line As Object() In {New Object() {"LAP-100", "Laptop 14in", 2, 1, 0, "450"}, New Object() {"MON-240", "Monitor 24in", 2, 2, 0, "120.5"},
                                      New Object() {"CAB-HDMI", "HDMI cable", 0, 1, 0, "3.2"}, New Object() {"DEMO-KIT", "Demonstration kit", 1, 1, 1, "80"},
                                      New Object() {"DOCK-USB", "USB dock", 1, 1, 0, "95"}, New Object() {"INSTALL", "Installation", 3, 1, 0, "0"}}
            ' Selected is True only for the codes passed in. With none passed, every line is
            ' False, yet the first test loads all four product lines, so an empty selection takes
            ' the whole document.
            lines &= String.Format("<Line LineType=""1"" ManufacturerPartNumber=""{0}"" Description=""{1}"" QtyBase=""{2}"" QtyGroupMultiplier=""{3}"" LineAttributes=""{4}"" UnitCost=""{5}"" Selected=""{6}""/>",
                                   line(0), line(1), line(2), line(3), line(4), line(5), selected.Contains(line(0)))
            ' The comment line (LineType 2) sits between products; the grid never shows it.
            If line(0) = "MON-240" Then lines &= "<Line LineType=""2"" Description=""Delivered within five days"" LineAttributes=""0""/>"
        Next
        ' The document date is given as dd/MM/yyyy, and the grid shows it unchanged as 14/03/2025.
        RunQuoteWerks("LicenseKey=""QW-4471-9082"" LoggedInUser=""Ann Admin""", "<User Name=""Ann Admin""/><Document DocNo=""Q1001"" DocDate=""14/03/2025"">" & lines & "</Document>")
    End Sub

    ''' <summary>What Initialise does once the licence check has passed.</summary>
    Private Function Initialise() As Boolean
        Dim qw As Object = Nothing
        ' The settings are read from the test's bin folder, as the form's own start-up would read
        ' them from its folder.
        SetField(m_form, "pobjSetup", New hit.Shared.Config.Settings(AppDomain.CurrentDomain.BaseDirectory))
        ' QWConnect fills qw by reference; the test fails at once if no connection is made.
        Assert.True(hitQuoteWerks.QWConnect(qw))
        ' LoadDocumentItems is private, so it is invoked by reflection. It returns False when the
        ' document has no loadable line, as the second test shows.
        Dim loaded As Boolean = CBool(m_form.GetType().GetMethod("LoadDocumentItems", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_form, {qw}))
        ' The close prompt is armed only when something was loaded.
        SetField(m_form, "pblnShowCloseMsg", loaded)
        Return loaded
    End Function

    Private Function Grid() As String()()
        ' Each row becomes an array of its cell values as strings, in column order: code,
        ' description, document number, date, quantity, cost, tick.
        Return m_form.dgvProducts.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()).ToArray()
    End Function

    ''' <summary>Types the text into the cell, as a user does.</summary>
    Private Sub Edit(ByVal iRow As Integer, ByVal sColumn As String, ByVal sText As String)
        With m_form.dgvProducts
            .CurrentCell = .Rows(iRow).Cells(sColumn)
            ' BeginEdit(True) selects the cell's text, so the new text replaces it rather than
            ' being appended.
            .BeginEdit(True)
            .EditingControl.Text = sText
            ' EndEdit commits through the grid's own parsing. In the first test, "1503" arrives as
            ' 15/03 of the current year.
            .EndEdit()
        End With
    End Sub

    ''' <summary>Clicks the middle of the cell with the mouse.</summary>
    Private Sub Click(ByVal iRow As Integer, ByVal sColumn As String)
        With m_form.dgvProducts
            Dim cell As Drawing.Rectangle = .GetCellDisplayRectangle(.Columns(sColumn).Index, iRow, False)
            ' This is the centre of the cell in screen coordinates; integer division keeps it on a
            ' whole pixel.
            Dim p As Drawing.Point = .PointToScreen(New Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
            ' A real pointer click is sent through the xdotool command, which needs a display; the
            ' test waits for the command to exit.
            Process.Start("xdotool", String.Format("mousemove {0} {1} click 1", p.X, p.Y)).WaitForExit()
        End With
        ' The message queue is pumped for about 200 ms (20 × 10 ms) so the form handles the click
        ' before the test reads the grid.
        For i As Integer = 1 To 20
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    Private Function Records(ByVal sLedger As String) As List(Of XElement)
        ' XElement.Load throws when the ledger file does not exist. For that reason the cancel
        ' test checks File.Exists instead of calling this.
        Return XElement.Load(DataPath("Sage50\Demo\" & sLedger & ".xml")).Elements("Record").ToList()
    End Function

    <Fact>
    Public Sub SaveCreatesOneAdjustmentPerTickedRowOfTheEditedGrid()
        OpenDocument()
        Assert.True(Initialise())
        Assert.Equal({New String() {"LAP-100", "Laptop 14in", "Q1001", "14/03/2025", "2.00", "£450.00", "True"},
                      New String() {"MON-240", "Monitor 24in", "Q1001", "14/03/2025", "4.00", "£120.50", "True"},
                      New String() {"DOCK-USB", "USB dock", "Q1001", "14/03/2025", "1.00", "£95.00", "True"},
                      New String() {"INSTALL", "Installation", "Q1001", "14/03/2025", "3.00", "£0.00", "True"}}, Grid())
        ' "1503" is typed as day and month only; the assert below expects the current year to be
        ' added.
        Edit(0, "DocDate", "1503")
        Edit(0, "QtyBase", "7")
        Edit(1, "UnitCost", "118.4")
        ' Unticks INSTALL's row. The next click moves the current cell off it, so the checkbox
        ' change is committed before Grid reads it.
        Click(3, "Create")
        Click(1, "ManufacturerPartNumber")
        Assert.Equal({"LAP-100", "Laptop 14in", "Q1001", "15/03/" & Now.Year, "7.00", "£450.00", "True"}, Grid()(0))
        Assert.Equal("£118.40", Grid()(1)(5))
        Assert.Equal("False", Grid()(3)(6))

        ' The answers are used in the order the boxes appear. The second box concerns DOCK-USB and
        ' the fourth is the summary.
        Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.Yes, DialogResult.OK, DialogResult.No)
            m_form.btnOk.PerformClick()
            Assert.Equal(4, boxes.Texts.Count)
            Assert.StartsWith("The Product 'DOCK-USB' on row 3 does not exist in Sage", boxes.Texts(1))
            Assert.Contains("4 rows on grid." & vbCrLf & vbTab & "2 line items selected." & vbCrLf & vbTab & "2 Stock Adjustments created.", boxes.Texts(3))
        End Using
        Assert.False(m_form.Visible)

        ' Only LAP-100 and MON-240 are written. LAP-100 has the edited date and quantity 7;
        ' MON-240 keeps the document date and takes the edited cost, 118.4.
        Assert.Equal({"LAP-100|1|" & Now.Year & "-03-15|Q1001|Laptop 14in|7|450", "MON-240|1|2025-03-14|Q1001|Monitor 24in|4|118.4"},
                     Records("StockTran").Select(Function(r) String.Join("|", {"STOCK_CODE", "TYPE", "DATE", "REFERENCE", "DETAILS", "QUANTITY", "COST_PRICE"}.Select(Function(f) r.Attribute(f).Value))))
        Assert.Equal({"12", "16", "40", "0"}, Records("Stock").Select(Function(r) r.Attribute("QTY_IN_STOCK").Value))
    End Sub

    <Fact>
    Public Sub OnlyTheSelectedProductLinesAreLoadedAndWithoutAnyTheStartStops()
        OpenDocument("LAP-100", "CAB-HDMI")
        Assert.True(Initialise())
        ' CAB-HDMI was selected too, but its quantity is zero, so only LAP-100 reaches the grid.
        Assert.Equal({"LAP-100"}, Grid().Select(Function(r) r(0)))
        OpenDocument("CAB-HDMI", "DEMO-KIT")
        Using boxes As New MessageBoxes
            ' CAB-HDMI has quantity zero and DEMO-KIT is excluded (LineAttributes 1), so nothing
            ' is left. Initialise returns False with one message.
            Assert.False(Initialise())
            Assert.EndsWith("No non-zero Product/Service Lines found.", boxes.Texts.Single())
        End Using
    End Sub

    <Fact>
    Public Sub RefusingToSkipAProductThatIsNoStockItemCancelsTheSave()
        OpenDocument()
        Assert.True(Initialise())
        Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.Yes, DialogResult.OK, DialogResult.No)
            m_form.btnOk.PerformClick()
            ' DOCK-USB is skipped as in the first test; answering No to INSTALL's box cancels the
            ' whole save.
            Assert.StartsWith("The Product 'INSTALL' on row 4 is not a Stock Item in Sage", boxes.Texts(3))
            Assert.Equal("Creating Stock Adjustments in Sage failed:" & vbCrLf & vbCrLf & "Operation cancelled by User.", boxes.Texts(4))
        End Using
        ' No StockTran file exists at all, so even LAP-100 and MON-240, which come before INSTALL,
        ' were not written.
        Assert.False(IO.File.Exists(DataPath("Sage50\Demo\StockTran.xml")))
        ' DOCK-USB's row was unticked when its skip was accepted; INSTALL's tick remains because
        ' the save stopped there.
        Assert.Equal({"True", "True", "False", "True"}, Grid().Select(Function(r) r(6)))
        Assert.True(m_form.Visible)
    End Sub

    <Fact>
    Public Sub CancelAsksFirst()
        OpenDocument()
        Assert.True(Initialise())
        ' A single answer, No, is given to the confirmation.
        Using boxes As New MessageBoxes(DialogResult.No)
            m_form.btnCancel.PerformClick()
            Assert.Contains("Any details you have entered will be lost.", boxes.All)
        End Using
        ' Answering No keeps the form open.
        Assert.True(m_form.Visible)
    End Sub

End Class
