Namespace [Shared].General

    ''' <summary>General text functions; the work is 003's modGeneral, compiled into hit.</summary>
    Public Class Functions

        ''' <summary>Replaces line breaks and tabs by rep and narrows runs of spaces.</summary>
        Public Function StripUnwantedCharacters(ByVal s As String, Optional ByVal rep As String = " ") As String
            Return modGeneral.StripUnwantedCharacters(s, rep)
        End Function

    End Class

End Namespace
