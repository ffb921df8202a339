' Stand-in for the one member of Visual Basic's run-time that fails under Mono here:
' GetObject(, "QuoteWerks.Application") attaches to the running QuoteWerks, which is the
' QuoteWerks stand-in while its file exists; otherwise it fails with error 429, as GetObject does
' when no such program is running; the program's thread takes the stand-in's requests (see
' QuoteWerks.vb). Any other call goes to Interaction.GetObject. This module is in
' the global namespace, so the programs' own code finds it before the imported one.
Public Module StandInGetObject

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.Compare([Class], "QuoteWerks.Application", True) = 0 AndAlso String.IsNullOrEmpty(PathName) Then
            If Not QuoteWerks.Application.IsRunning Then Err.Raise(429)
            QuoteWerks.Application.Running.TakeRequests()
            Return QuoteWerks.Application.Running
        End If
        Return Interaction.GetObject(PathName, [Class])
    End Function

End Module
