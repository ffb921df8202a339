Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the message boxes that the code under test shows on this thread, in order, and keeps
''' their texts. A box beyond the given answers is answered OK (or Yes).
''' </summary>
Public Class MessageBoxes
    Implements IDisposable

    Private WithEvents m_timer As New Timer With {.Interval = 50}
    Private ReadOnly m_answers As Queue(Of DialogResult)
    Private ReadOnly m_seen As New HashSet(Of Form)
    Public ReadOnly Texts As New List(Of String)

    Public Sub New(ByVal ParamArray answers() As DialogResult)
        m_answers = New Queue(Of DialogResult)(answers)
        m_timer.Start()
    End Sub

    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso m_seen.Add(f) Then
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim answer As DialogResult = If(m_answers.Count > 0, m_answers.Dequeue(), DialogResult.OK)
                Dim hasOk As Boolean = f.Controls.OfType(Of Button).Any(Function(b) b.DialogResult = DialogResult.OK)
                If answer = DialogResult.OK AndAlso Not hasOk Then answer = DialogResult.Yes
                f.DialogResult = answer
            End If
        Next
    End Sub

    ''' <summary>All texts shown, one after another.</summary>
    Public ReadOnly Property All As String
        Get
            Return String.Join(vbLf & "--" & vbLf, Texts)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub

End Class
