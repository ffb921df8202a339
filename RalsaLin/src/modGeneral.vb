''' <summary>
''' Joins two values with a separator only when both are present, and flattens text onto one line
''' with space runs shortened.
''' </summary>
Module modGeneral

    ''' <summary>
    ''' For example ConcatValues("A", "B", ", ") gives "A, B", while an empty or Nothing s1 returns
    ''' s2 unchanged, with no separator.
    ''' </summary>
    Public Function ConcatValues(ByRef s1 As String, ByRef s2 As String, ByRef sSep As String) As String

        Dim s As String = ""

        If String.IsNullOrEmpty(s1) Then
            s = s2
        ElseIf String.IsNullOrEmpty(s2) Then
            s = s1
        Else
            s = s1 & sSep & s2
        End If

        ConcatValues = s

    End Function

#Region " String cleaning Functions "
    Public Function StripUnwantedCharacters(ByVal s As String, Optional ByRef rep As String = " ") As String

        If String.IsNullOrEmpty(s) Then
            s = ""
        Else
            'Replace these strings by a "space"
            s = Replace(s, vbCrLf, rep) 'New Line
            s = Replace(s, vbTab, rep)  'Tab
            ' Shrinking four, then three, then two spaces in turn reduces a run of nine spaces to
            ' three, and then to one.
            s = Replace(s, "    ", " ") '4 Spaces
            s = Replace(s, "   ", " ")  '3 Spaces
            s = Replace(s, "  ", " ")   '2 Spaces
        End If

        StripUnwantedCharacters = s

    End Function
#End Region

End Module
