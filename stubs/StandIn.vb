' Stand-in support: the data folder under which every stand-in in this project keeps its plain
' files. It is the folder named by the environment variable TALSATO_STANDIN, else the folder
' "standin" beside the programs.
Imports System.IO

Namespace StandIn

    Public Module DataFolder

        Public Function Root() As String
            Dim sFolder As String = Environment.GetEnvironmentVariable("TALSATO_STANDIN")
            If String.IsNullOrEmpty(sFolder) Then sFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "standin")
            Return sFolder
        End Function

        ''' <summary>A path under the data folder; the folder that holds it is created.</summary>
        Public Function PathOf(ParamArray parts() As String) As String
            Dim sPath As String = Root()
            For Each sPart As String In parts
                sPath = Path.Combine(sPath, sPart)
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(sPath))
            Return sPath
        End Function

    End Module

End Namespace
