' Flags selected product/service line items whose codes break format limits, appending each
' offending code, wrapped in the given prefix and suffix, to a caller-owned report string. The
' array overload reuses the single-code character test, while the length check applies its own
' limits. Both array checks keep scanning after a match, so every offender is listed.
Option Strict On
Option Explicit On

Imports hit.Shared
Friend Module hitSageGeneral

    Public Function SageHasNonStdChars(ByRef sCode As String) As Boolean

        Dim iTmp As Integer

        SageHasNonStdChars = False

        For iTmp = 0 To sCode.Length - 1
            If Not Char.IsLetterOrDigit(sCode.Chars(iTmp)) Then
                ' Letters, digits, underscore, hyphen, dot and slash pass; any other character,
                ' such as a space, sets the result, and an empty code yields False.
                If sCode.Chars(iTmp) <> "_" And sCode.Chars(iTmp) <> "-" And sCode.Chars(iTmp) <> "." And sCode.Chars(iTmp) <> "/" Then
                    SageHasNonStdChars = True
                End If
            End If
        Next iTmp

    End Function

    Public Function SageHasNonStdChars(ByRef line() As LineItem, ByRef sReturn As String, ByRef sPre As String, ByRef sSuf As String) As Boolean

        Dim iTmp As Integer
        Dim bSageHasNonStdChars As Boolean

        bSageHasNonStdChars = False

        For iTmp = line.GetLowerBound(0) To line.GetUpperBound(0)
            If line(iTmp).IsSelected AndAlso line(iTmp).LineType = hitLineType.ProductService Then
                If SageHasNonStdChars(line(iTmp).Code) Then
                    ' sReturn is appended to, never reset, so findings accumulate across calls.
                    sReturn = sReturn & sPre & line(iTmp).Code & sSuf
                    bSageHasNonStdChars = True
                End If
            End If
        Next
        Return bSageHasNonStdChars
    End Function

    Public Function SageHasStringTooLong(ByRef line() As LineItem, ByRef sReturn As String, ByRef sPre As String, ByRef sSuf As String) As Boolean

        Dim iTmp As Integer
        Dim bSageHasStringTooLong As Boolean

        bSageHasStringTooLong = False

        For iTmp = line.GetLowerBound(0) To line.GetUpperBound(0)
            If line(iTmp).IsSelected AndAlso line(iTmp).LineType = hitLineType.ProductService _
                AndAlso (line(iTmp).Code.Length > 30 Or line(iTmp).ShortName.Length > 60) Then
                sReturn = sReturn & sPre & line(iTmp).Code & sSuf
                bSageHasStringTooLong = True
            End If
        Next
        Return bSageHasStringTooLong
    End Function

End Module
