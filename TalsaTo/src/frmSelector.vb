''' <summary>
''' Shows a checklist of option strings and reports which ones the user ticked. The constructor
''' stores the options and sizes m_arySelected to match, and Load builds a DataTable with one row
''' per option, ticked with m_blnDefault, and binds it to the grid. OK copies the ticks back into
''' m_arySelected by row index and then either hides the form or keeps it open, depending on
''' AllowMultiSelect and IgnoreNoSuppliers. Cancel and the window close both only hide the form, so
''' the caller reads isSelected, Cancelled and NoneSelected from the still-living instance.
''' </summary>
Public Class frmSelector

    Private m_aryOptions() As String
    Private m_arySelected() As Boolean
    Private m_aryGridTitles() As String = {"Item", "Select"}
    Private m_strTitle As String = "Selector"
    Private m_strCaption As String = "Please select the items you require below"
    Private m_strOk As String = "&Ok"
    Private m_strCancel As String = "&Cancel"
    Private m_blnDefault As Boolean = True
    ''' <summary>
    ''' Starts True, and only the OK paths set it False, so every other way out reports the dialog
    ''' as cancelled.
    ''' </summary>
    Private m_blnCancelled As Boolean = True
    ''' <summary>
    ''' Set only when IgnoreNoSuppliers is on and the user agrees to go on with nothing ticked.
    ''' </summary>
    Private m_bNoneSelected As Boolean = False
    Private m_bIgnoreNoSuppliers As Boolean = False
    ''' <summary>
    ''' Valid positions match the option indexes: with three options, 0 to 2 return a flag and 3
    ''' throws ApplicationException.
    ''' </summary>
    ReadOnly Property isSelected(ByVal pos As Integer) As Boolean
        Get
            If pos >= m_arySelected.GetLowerBound(0) And pos <= m_arySelected.GetUpperBound(0) Then
                Return m_arySelected(pos)
            Else
                Throw New ApplicationException("isSelected array out of bounds error")
            End If
        End Get
    End Property

    Public ReadOnly Property isSelected() As Boolean()
        Get
            Return m_arySelected
        End Get
    End Property
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return m_blnCancelled
        End Get
    End Property

    Public ReadOnly Property NoneSelected() As Boolean
        Get
            Return m_bNoneSelected
        End Get
    End Property

    Public Property IgnoreNoSuppliers() As Boolean
        Get
            Return m_bIgnoreNoSuppliers
        End Get
        Set(value As Boolean)
            m_bIgnoreNoSuppliers = value
        End Set
    End Property


    ''' <summary>The entries are suppliers, as the messages say; False for other entries.</summary>
    Public Property IsSupplierSelect As Boolean = True

    ''' <summary>False when OK may take one ticked entry only.</summary>
    Public Property AllowMultiSelect As Boolean = True

    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim objDataTable As DataTable
        Dim objDataRow As DataRow
        Dim objColumn As DataColumn

        objDataTable = New DataTable("Documents")

        ' The titles name the columns and are reused below as row keys. Column 0 is read-only, so
        ' only the Boolean column can be edited.
        objColumn = objDataTable.Columns.Add(m_aryGridTitles(0), System.Type.GetType("System.String"))
        objColumn.ReadOnly = True
        objColumn = objDataTable.Columns.Add(m_aryGridTitles(1), System.Type.GetType("System.Boolean"))

        Dim strOption As String

        For Each strOption In m_aryOptions
            objDataRow = objDataTable.NewRow
            objDataRow(m_aryGridTitles(0)) = strOption
            objDataRow(m_aryGridTitles(1)) = m_blnDefault

            objDataTable.Rows.Add(objDataRow)
        Next

        dgvSelector.DataSource = objDataTable

        dgvSelector.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        For iColumn As Integer = 0 To dgvSelector.Columns.Count - 1
            dgvSelector.Columns(iColumn).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' The width is read while AllCells autosizing is on. If the check column comes out under
        ' 30 pixels, autosizing is turned off, the item column keeps that width and the check
        ' column is fixed at 50.
        Dim iCol1Width As Integer = dgvSelector.Columns(0).Width

        If dgvSelector.Columns(1).Width < 30 Then
            dgvSelector.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            dgvSelector.Columns(0).Width = iCol1Width
            dgvSelector.Columns(1).Width = 50
        End If

    End Sub

    Public Sub New(ByVal ops() As String, _
                   ByVal gridtitle() As String, _
                   ByVal title As String, _
                   ByVal caption As String, _
                   ByVal ok As String, _
                   ByVal cancel As String, _
                   ByVal yesno As Boolean)

        MyBase.New()

        InitializeComponent()

        m_aryOptions = ops
        ' A title array with fewer than two entries is ignored and "Item"/"Select" are kept. Only
        ' the first two entries are used.
        If gridtitle.Length >= 2 Then
            m_aryGridTitles = gridtitle
        End If
        ' This gives one flag per option. An empty option array gives an upper bound of -1, so the
        ' loops over it do not run.
        ReDim m_arySelected(m_aryOptions.Length - 1)

        For i As Integer = m_arySelected.GetLowerBound(0) To m_arySelected.GetUpperBound(0)
            m_arySelected(i) = yesno
        Next

        Me.Text = title
        TxtCaption.Text = caption
        btnOk.Text = ok
        btnCancel.Text = cancel
        m_blnDefault = yesno
        m_blnCancelled = True

    End Sub

    Public Sub New(ByVal ops() As String)

        MyBase.New()

        InitializeComponent()

        m_aryOptions = ops

        ' No yesno is taken here, so m_blnDefault stays True and every row starts ticked, while
        ' m_arySelected stays all False until OK.
        ReDim m_arySelected(m_aryOptions.Length - 1)

        Me.Text = m_strTitle
        TxtCaption.Text = m_strCaption
        btnOk.Text = m_strOk
        btnCancel.Text = m_strCancel
        m_blnCancelled = True


    End Sub

    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click

        For item As Integer = 0 To dgvSelector.Rows.Count - 1
            dgvSelector.Rows(item).Cells(1).Value = True
        Next

    End Sub


    Private Sub btnDeselectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnDeselectAll.Click

        For item As Integer = 0 To dgvSelector.Rows.Count - 1
            dgvSelector.Rows(item).Cells(1).Value = False
        Next

    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click

        Dim item As Integer
        Dim bAnySelected As Boolean = False
        Dim strMessage As String

        ' Grid rows are matched to flags by index. This relies on Load having disabled sorting, so
        ' that row order keeps the option order.
        For item = 0 To m_arySelected.Length - 1
            If CBool(dgvSelector.Rows(item).Cells(1).Value) Then
                m_arySelected(item) = CBool(dgvSelector.Rows(item).Cells(1).Value)
                bAnySelected = True
            Else
                m_arySelected(item) = CBool(dgvSelector.Rows(item).Cells(1).Value)
            End If

        Next

        ' Example: with AllowMultiSelect False and two rows ticked, Count is 2 > 1, so the error
        ' is shown and the form stays open. m_arySelected has still been updated.
        If bAnySelected And Not AllowMultiSelect And m_arySelected.Count(Function(b) b) > 1 Then
            ErrorMessage("Only one entry may be selected, please select one.")
        ElseIf bAnySelected Then
            m_blnCancelled = False
            Hide()
        Else
            ' With nothing ticked, answering Yes accepts an empty selection. Answering No leaves
            ' the form open and Cancelled unchanged.
            If m_bIgnoreNoSuppliers Then
                strMessage = "No suppliers have been selected, No Purchase Orders will be created in sage. Would you like to continue?"
                If YesNoMessage(strMessage) = MsgBoxResult.Yes Then
                    m_blnCancelled = False
                    m_bNoneSelected = True
                    Hide()
                End If
            Else
                strMessage = If(IsSupplierSelect, "No suppliers have been selected, please select the relevant supplier(s)", "Nothing has been selected, please select an entry.")
                ErrorMessage(strMessage)
            End If
        End If

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        m_blnCancelled = True
        Hide()

    End Sub

    Private Sub FormSelector_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Cancelling the close keeps the instance and its results alive. Cancelled keeps whatever
        ' value it already has.
        e.Cancel = True
        Hide()

    End Sub


End Class
