Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Opens the programs' forms for the tests, which begin just behind the licence check: the
''' refusing licence server stops every program there, so a form is shown without its Load
''' handler (the check) and the test sets what the check hands on.
''' </summary>
Public Module Forms

    ''' <summary>Shows the form without running its Load handlers.</summary>
    Public Sub ShowBehindLicenceCheck(ByVal form As Form)
        Dim key As Object = GetType(Form).GetField("LoadEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim events As System.ComponentModel.EventHandlerList = CType(GetType(System.ComponentModel.Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), System.ComponentModel.EventHandlerList)
        events.RemoveHandler(key, events(key))
        form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Sets a private field of the form, as its start-up does.</summary>
    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

End Module
