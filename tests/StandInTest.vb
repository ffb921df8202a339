Imports System.IO

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: each test gets a fresh stand-in data folder, named by TALSATO_STANDIN.
''' </summary>
Public MustInherit Class StandInTest
    Implements IDisposable

    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "talsato-tests", Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(Root)
        Environment.SetEnvironmentVariable("TALSATO_STANDIN", Root)
    End Sub

    Protected Function DataPath(ByVal relative As String) As String
        Return Path.Combine(Root, relative.Replace("\", Path.DirectorySeparatorChar))
    End Function

    Protected Function WriteData(ByVal relative As String, ByVal text As String) As String
        Dim sPath As String = DataPath(relative)
        Directory.CreateDirectory(Path.GetDirectoryName(sPath))
        File.WriteAllText(sPath, text)
        Return sPath
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("TALSATO_STANDIN", Nothing)
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub

End Class
