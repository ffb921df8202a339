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

    ''' <summary>The QuoteWerks install folder of the stand-in, as QuoteWerks reports it.</summary>
    Protected ReadOnly Property QuoteWerksFolder As String
        Get
            Return DataPath("QuoteWerks")
        End Get
    End Property

    ''' <summary>Starts the stand-in QuoteWerks with this state (the inside of its root element).</summary>
    Protected Sub RunQuoteWerks(ByVal attributes As String, ByVal content As String)
        WriteData("QuoteWerks\QuoteWerks.xml", "<QuoteWerks " & attributes & ">" & content & "</QuoteWerks>")
    End Sub

    ''' <summary>The base copy of the registration file, in the QuoteWerks install folder.</summary>
    Protected Sub InstallRegInfo()
        Directory.CreateDirectory(QuoteWerksFolder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "reginfo.lic"), Path.Combine(QuoteWerksFolder, "reginfo.lic"), True)
    End Sub

    ''' <summary>The sample Sage 50 company of the stand-ins (as in stubs/standin), as Sage50\Demo.</summary>
    Protected Sub UseSampleSageCompany()
        Dim source As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "stubs", "standin", "Sage50", "Demo")
        Directory.CreateDirectory(DataPath("Sage50\Demo"))
        For Each sFile As String In Directory.GetFiles(source)
            File.Copy(sFile, Path.Combine(DataPath("Sage50\Demo"), Path.GetFileName(sFile)))
        Next
    End Sub

    Private Shared s_licenceServer As Threading.Thread

    ''' <summary>Starts the licence server stand-in in this process, once.</summary>
    Protected Shared Sub StartLicenceServer()
        If s_licenceServer Is Nothing Then
            ' Where one already listens on the port, that one answers.
            s_licenceServer = New Threading.Thread(Sub()
                                                       Try
                                                           StandIn.LicenceServer.Main({})
                                                       Catch ex As Net.Sockets.SocketException
                                                       End Try
                                                   End Sub) With {.IsBackground = True}
            s_licenceServer.Start()
            Threading.Thread.Sleep(300)
        End If
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("TALSATO_STANDIN", Nothing)
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub

End Class
