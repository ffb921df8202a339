''' <summary>
''' Layout is set in the designer; the sub-step bar starts hidden until shown.
''' </summary>
Public Class frmProgress

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>The progress window of the named process.</summary>
    Public Sub New(ByVal sProcess As String)
        ' Chains to the parameterless constructor so InitializeComponent runs first and the
        ' caption set here wins over any designer value.
        Me.New()
        Me.Text = sProcess
    End Sub

    Public Sub SetMessageText(ByVal sText As String)
        lblTalsaTo.Text = sText
        ' Refresh repaints at once, so the text shows even while the calling thread is busy.
        Refresh()
    End Sub

    Public Function GetMessageText() As String
        Return lblTalsaTo.Text
    End Function

    Public Sub SetMainProcessMin(ByVal iValue As Integer)
        ' Raising Minimum above Maximum also raises Maximum to match, so call order matters when
        ' moving a range.
        proTalsaTo.Minimum = iValue
    End Sub

    Public Function GetMainProcessMin() As Integer
        Return proTalsaTo.Minimum
    End Function

    Public Sub SetMainProcessMax(ByVal iValue As Integer)
        proTalsaTo.Maximum = iValue
    End Sub

    Public Function GetMainProcessMax() As Integer
        Return proTalsaTo.Maximum
    End Function

    Public Sub SetMainProcessValue(ByVal iValue As Integer)
        ' Unlike Increment, a Value outside Minimum..Maximum throws, and no repaint is forced.
        proTalsaTo.Value = iValue
    End Sub

    Public Sub IncrementMainProcess(ByVal iStep As Integer)
        ' Increment clamps to the range; value 95 of maximum 100 plus step 10 gives 100.
        proTalsaTo.Increment(iStep)
        Refresh()
    End Sub

    Public Sub SetSubProcessMin(ByVal iValue As Integer)
        proSubProcess.Minimum = iValue
    End Sub

    Public Sub SetSubProcessMax(ByVal iValue As Integer)
        proSubProcess.Maximum = iValue
    End Sub

    Public Sub SetSubProcessValue(ByVal iValue As Integer)
        proSubProcess.Value = iValue
    End Sub

    Public Sub SetSubProcessVisible(ByVal bVisible As Boolean)
        ' The sub bar stays hidden until this is called with True.
        proSubProcess.Visible = bVisible
    End Sub

    Public Function GetSubProcessVisible() As Boolean
        Return proSubProcess.Visible
    End Function

    Public Sub IncrementSubProcess(ByVal iStep As Integer)
        proSubProcess.Increment(iStep)
        Refresh()
    End Sub

End Class
