' Validates one field value against rule macros. loadMacroName turns a numeric macro code from a
' rule XML file into the name of one of the public methods below, and each of those methods takes
' the same five ByRef strings: value, argument, field type, direction and case sensitivity. A
' failed check throws ApplicationException with a user-facing message and a passed check simply
' returns, except DocumentEqual, which returns "True" or "". Direction "" means the positive check
' and "False" the inverted one, so isNotBlank, notEqual, greaterThan and greaterThanEqual just
' call their partner with "False". Typed checks convert input through typeNumeric or typeDate,
' which throw on unparseable text, and multi-value arguments are split by getArguments on
' pc_constseparator.
Imports System.Convert

''' <summary>
''' The only member data is the separator constant, so an instance carries no state between checks
''' and can be reused for any sequence of calls.
''' </summary>
Public Class baseValidate
    ''' <summary>
    ''' Separates alternative values in a rule argument, as in "A|B|C"; getArguments splits on it,
    ''' and equal replaces it with ", " when it lists the values in its error message.
    ''' </summary>
    Public Const pc_constseparator As String = "|"

    ''' <summary>
    ''' Maps a macro code string to the name of the method that implements it. Codes 1 to 13 are
    ''' value checks, and 1001 to 1064 and 2001 to 2064 are 1000 or 2000 plus a line-flag bit: 1016
    ''' requires flag 16 to be set and 2016 requires it to be clear. An unknown code throws a plain
    ''' Exception rather than ApplicationException, so a handler that catches only
    ''' ApplicationException will not catch it; "01" or " 1" are unknown codes too.
    ''' </summary>
    Public Function loadMacroName(ByRef Macro As String) As String

        Select Case Macro
            Case "1"
                loadMacroName = "isNotBlank"
            Case "2"
                loadMacroName = "isBlank"
            Case "3"
                loadMacroName = "equal"
            Case "4"
                loadMacroName = "notEqual"
            Case "5"
                loadMacroName = "numeric"
            Case "6"
                loadMacroName = "mustBeDate"
            Case "7"
                loadMacroName = "mustBeginWith"
            Case "8"
                loadMacroName = "mustEndWith"
            Case "9"
                loadMacroName = "lessThan"
            Case "10"
                loadMacroName = "lessThanEqual"
            Case "11"
                loadMacroName = "greaterThan"
            Case "12"
                loadMacroName = "greaterThanEqual"
            Case "13"
                loadMacroName = "DocumentEqual"
            Case "1001"
                loadMacroName = "mustBeExcluded"
            Case "1002"
                loadMacroName = "mustBeHidden"
            Case "1004"
                loadMacroName = "mustBeDontPrint"
            Case "1008"
                loadMacroName = "mustBeSubItem"
            Case "1016"
                loadMacroName = "mustBeOptional"
            Case "1032"
                loadMacroName = "mustBeAlternatePrice"
            Case "1064"
                loadMacroName = "mustBePrintPic"
            Case "2001"
                loadMacroName = "mustNotBeExcluded"
            Case "2002"
                loadMacroName = "mustNotBeHidden"
            Case "2004"
                loadMacroName = "mustNotBeDontPrint"
            Case "2008"
                loadMacroName = "mustNotBeSubItem"
            Case "2016"
                loadMacroName = "mustNotBeOptional"
            Case "2032"
                loadMacroName = "mustNotBeAlternatePrice"
            Case "2064"
                loadMacroName = "mustNotBePrintPic"
            Case Else
                Throw New Exception("Rule XML file error, incorrect macro value")
        End Select

    End Function

    ''' <summary>
    ''' Requires a non-empty value by running isBlank in its inverted mode; its own strDirection is
    ''' ignored, so it cannot be turned back into a blank check.
    ''' </summary>
    Public Sub isNotBlank(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                          ByRef strDirection As String, ByRef strCaseSensitive As String)
        'code to validate if any value was entered.
        'NOTE: This is to be tailored by the implementation team.
        isBlank(strValue, strArg, strFieldType, "False", strCaseSensitive)

    End Sub

    ''' <summary>
    ''' With direction "" any non-empty value fails, and with "False" a Nothing or "" value fails;
    ''' any other direction string passes every value. Whitespace counts as non-empty because only
    ''' IsNullOrEmpty is tested.
    ''' </summary>
    Public Sub isBlank(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                       ByRef strDirection As String, ByRef strCaseSensitive As String)
        'code to validate that no value was entered.
        'NOTE: This is to be tailored by the implementation team.
        If strDirection = "" And Not String.IsNullOrEmpty(strValue) Then
            Throw New ApplicationException("Value must be blank.")
        ElseIf strDirection = "False" And String.IsNullOrEmpty(strValue) Then
            Throw New ApplicationException("Value must not be blank.")
        End If

    End Sub

    ''' <summary>
    ''' Passes when the value equals at least one alternative in strArg (direction "") or none of
    ''' them (direction "False"); any other direction passes regardless. Example: value "b", strArg
    ''' "A|B|C", Text, case "False" counts one match and passes, while the same call with case ""
    ''' counts none and throws "Value does not match accepted (A, B, C) value(s).".
    ''' </summary>
    Public Sub equal(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                     ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Goes through the Argument and compares each value
        ' with the value in the QW fields.

        Dim i As Integer
        Dim varItems() As Object
        Dim varQWValue As Object
        Dim arrArgument() As String

        'Get arguments, validate if argument is null
        If strArg <> "" Then
            ' An empty argument is treated as a rule error rather than a value error, because
            ' there is nothing to compare against.
            arrArgument = Me.getArguments(strArg)
        Else
            Throw New ApplicationException("XML rule error, Argument required for equal macro")
        End If

        ' Allocates one slot per alternative. If strFieldType matches none of the three names, the
        ' slots stay Nothing and no branch below counts a match, so direction "" throws and
        ' "False" passes.
        ReDim varItems(arrArgument.GetUpperBound(0))
        ' Each branch replaces this placeholder with a Double, Date or String, so an unparseable
        ' value or alternative throws the typeNumeric or typeDate message before any matching
        ' starts.
        varQWValue = ""  'Type of variable depends on the field type.
        If strFieldType = "Numeric" Then
            varQWValue = Me.typeNumeric(strValue)
            For i = 0 To arrArgument.GetUpperBound(0)
                varItems(i) = Me.typeNumeric(arrArgument(i))
            Next
        End If
        If strFieldType = "Date" Then
            varQWValue = Me.typeDate(strValue)
            For i = 0 To arrArgument.GetUpperBound(0)
                varItems(i) = Me.typeDate(arrArgument(i))
            Next
        End If
        If strFieldType = "Text" Then
            varQWValue = strValue
            For i = 0 To arrArgument.GetUpperBound(0)
                varItems(i) = arrArgument(i).ToString
            Next
        End If

        'Item "match count" variable
        Dim intEquality As Integer

        intEquality = 0
        If strFieldType = "Numeric" Then
            For i = 0 To varItems.GetUpperBound(0)
                ' This is late-bound equality of two Doubles, so "1.0" and "1" match because both
                ' parse to 1.
                If varQWValue = varItems(i) Then
                    intEquality = intEquality + 1
                End If
            Next
        End If

        If strFieldType = "Text" Then
            For i = 0 To varItems.GetUpperBound(0)
                ' The third argument of String.Compare is ignoreCase. "" or "True" compares
                ' exactly, "False" ignores case, and any other setting counts no Text match at
                ' all.
                If strCaseSensitive = "" Or strCaseSensitive = "True" Then
                    If String.Compare(varQWValue, varItems(i), False) = 0 Then
                        intEquality = intEquality + 1
                    End If
                End If
                If strCaseSensitive = "False" Then
                    If String.Compare(varQWValue, varItems(i), True) = 0 Then
                        intEquality = intEquality + 1
                    End If
                End If
            Next
        End If

        If strFieldType = "Date" Then
            For i = 0 To varItems.GetUpperBound(0)
                ' Dates are matched by DateDiff's day count rather than by Date equality.
                If DateDiff("d", varQWValue, varItems(i)) = 0 Then
                    intEquality = intEquality + 1
                End If
            Next
        End If

        'Checks if any of the values equals the QW value.
        If strDirection = "" And intEquality <= 0 Then
            ' The message lists the raw argument text, for example "A, B, C", rather than the
            ' converted values.
            Throw New ApplicationException("Value does not match accepted (" & _
                                           Replace(strArg, pc_constseparator, ", ") & ") value(s).")
        End If
        If strDirection = "False" And intEquality > 0 Then
            Throw New ApplicationException("Value matches disallowed (" & _
                                           Replace(strArg, pc_constseparator, ", ") & ") value(s).")
        End If

    End Sub

    ''' <summary>
    ''' Runs equal in inverted mode, so it throws when the value matches any alternative; the
    ''' incoming strDirection is ignored.
    ''' </summary>
    Public Sub notEqual(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                        ByRef strDirection As String, ByRef strCaseSensitive As String)

        'code to validate if a value is different from the passed value.
        'NOTE: This is to be tailored by the implementation team.
        equal(strValue, strArg, strFieldType, "False", strCaseSensitive)

    End Sub

    ''' <summary>
    ''' strArg and the case setting are ignored. With "", typeNumeric is called only for its
    ''' exception on unparseable text and its result is discarded; with "False", a parseable value
    ''' throws; any other direction accepts everything.
    ''' </summary>
    Public Sub numeric(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                       ByRef strDirection As String, ByRef strCaseSensitive As String)
        If strDirection = "" Then
            Me.typeNumeric(strValue)
        ElseIf strDirection = "False" Then
            If IsNumeric(strValue) Then
                Throw New ApplicationException("Value must not be numeric.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern as numeric, using typeDate and IsDate; strArg is not read.
    ''' </summary>
    Public Sub mustBeDate(ByRef strQWDate As String, ByRef strArg As String, ByRef strFieldType As String, _
                          ByRef strDirection As String, ByRef strCaseSensitive As String)

        'code to validate if a value is a date.
        'ignore strArg

        If strDirection = "" Then
            Me.typeDate(strQWDate)
        ElseIf strDirection = "False" Then
            If IsDate(strQWDate) Then
                Throw New ApplicationException("Value must not be a date.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Compares the first strBeginsWith.Length characters of the value with the argument, and Left
    ''' returns the whole value when it is shorter, so a short value cannot equal a longer prefix.
    ''' Example: value "ABC123", prefix "abc", case "False" compares "ABC" to "abc" ignoring case
    ''' and passes. An empty prefix compares "" with "", so direction "" always passes and "False"
    ''' always throws.
    ''' </summary>
    Public Sub mustBeginWith(ByRef str As String, ByRef strBeginsWith As String, ByRef strFieldType As String, _
                             ByRef strDirection As String, ByRef strCaseSensitive As String)

        ' This holds the ignoreCase argument for String.Compare, so False here means a
        ' case-sensitive comparison.
        Dim blnCompareCase As Boolean

        ' A missing or "True" case setting gives a case-sensitive check, and every other value,
        ' not only "False", makes it case-insensitive.
        If strCaseSensitive = "" Or strCaseSensitive = "True" Then
            blnCompareCase = False
        Else
            blnCompareCase = True
        End If

        'code to validate if the quoteWerks value begins with the value passed.
        'strBeginsWith refers to the value passed specified in the XML document.
        If strDirection = "" And String.Compare(Left(str, strBeginsWith.Length), strBeginsWith, blnCompareCase) <> 0 Then
            Throw New ApplicationException("Value must begin with '" & strBeginsWith & "'.")
        ElseIf strDirection = "False" And String.Compare(Left(str, strBeginsWith.Length), strBeginsWith, blnCompareCase) = 0 Then
            Throw New ApplicationException("Value must not begin with '" & strBeginsWith & "'.")
        End If

    End Sub

    ''' <summary>
    ''' Mirrors mustBeginWith using the last strEndsWith.Length characters. Example: value "Part-X",
    ''' suffix "-x", case "" compares "-X" to "-x" case-sensitively and throws "Value must end with
    ''' '-x'.".
    ''' </summary>
    Public Sub mustEndWith(ByRef str As String, ByRef strEndsWith As String, ByRef strFieldType As String, _
                           ByRef strDirection As String, ByRef strCaseSensitive As String)
        'Used to compare if QW value ends with a particular value
        Dim blnCompareCase As Boolean

        ' Uses the same case rule as mustBeginWith: only "" and "True" keep the match
        ' case-sensitive.
        If strCaseSensitive = "" Or strCaseSensitive = "True" Then
            blnCompareCase = False
        Else
            blnCompareCase = True
        End If

        If strDirection = "" And String.Compare(Strings.Right(str, strEndsWith.Length), strEndsWith, blnCompareCase) <> 0 Then
            Throw New ApplicationException("Value must end with '" & strEndsWith & "'.")
        ElseIf strDirection = "False" And String.Compare(Strings.Right(str, strEndsWith.Length), strEndsWith, blnCompareCase) = 0 Then
            Throw New ApplicationException("Value must not end with '" & strEndsWith & "'.")
        End If

    End Sub

    ''' <summary>
    ''' Performs a strict less-than check, and with direction "False" (as greaterThan calls it) a
    ''' strict greater-than check, so equal values fail in both modes. strCaseSensitive is never
    ''' read, and directions other than "" and "False" pass everything. Example: value "5", arg
    ''' "10", Numeric passes, but as Text it throws, because the string "5" orders after "10".
    ''' </summary>
    Public Sub lessThan(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                        ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Compares if the strValue is less than the strArg.
        ' The comparison will vary depending on the field type.
        ' If string, the ASCII or unicode values of the characters shall be used.
        ' If numeric, numeric comparison will be used.
        ' If date, date comparison will be used.

        Dim varArg As Object
        Dim varValue As Object

        varValue = "" 'Type of variable depends on the field type.
        varArg = ""
        ' Both sides are converted, so an unparseable value or argument throws the numeric or date
        ' message before any comparison.
        If strFieldType = "Numeric" Then
            varValue = Me.typeNumeric(strValue)
            varArg = Me.typeNumeric(strArg)
        End If
        If strFieldType = "Date" Then
            varValue = Me.typeDate(strValue)
            varArg = Me.typeDate(strArg)
        End If
        If strFieldType = "Text" Then
            varValue = strValue
            varArg = strArg
        End If

        If strDirection = "" Then
            If strFieldType = "Text" Or strFieldType = "Numeric" Then
                If Not varValue < varArg Then
                    Throw New ApplicationException("Value must be less than '" & varArg.ToString & "'.")
                End If
            End If
            If strFieldType = "Date" Then
                ' DateDiff counts days from the value to the argument, so the value passes only
                ' when the argument is at least one day later; a count of zero or less fails.
                If DateDiff("d", varValue, varArg) <= 0 Then
                    ' varArg holds a Date at this point, so the late-bound .Date call gives the
                    ' message the argument's date part.
                    Throw New ApplicationException("Value must be less than '" & varArg.Date.ToString & "'.")
                End If
            End If

        End If

        If strDirection = "False" Then
            If strFieldType = "Text" Or strFieldType = "Numeric" Then
                If Not varValue > varArg Then
                    Throw New ApplicationException("Value must be greater than '" & varArg.ToString & "'.")
                End If
            End If
            If strFieldType = "Date" Then
                ' This is the inverted day test: it fails when the argument falls on the same day
                ' or later, so the value must be at least one day after the argument.
                If DateDiff("d", varValue, varArg) >= 0 Then
                    Throw New ApplicationException("Value must be greater than '" & varArg.Date.ToString & "'.")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inclusive counterpart of lessThan; with direction "False" (as greaterThanEqual calls it) it
    ''' checks greater-than-or-equal, so equal values pass in both modes. The messages quote strArg
    ''' as written rather than the converted argument.
    ''' </summary>
    Public Sub lessThanEqual(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                             ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Compares if the strValue is less than OR EQUAL to the strArg.
        ' The comparison will vary depending on the field type.
        ' If string, the ASCII or unicode values of the characters shall be used.
        ' If numeric, numeric comparison will be used.
        ' If date, date comparison will be used.

        Dim varArg As Object
        Dim varValue As Object

        varValue = "" 'Type of variable depends on the field type.
        varArg = ""
        If strFieldType = "Numeric" Then
            varValue = Me.typeNumeric(strValue)
            varArg = Me.typeNumeric(strArg)
        End If
        If strFieldType = "Date" Then
            varValue = Me.typeDate(strValue)
            ' Only the argument's date part is kept; the value keeps any time it was parsed with.
            varArg = Me.typeDate(strArg).Date
        End If
        If strFieldType = "Text" Then
            varValue = strValue
            varArg = strArg
        End If

        If strDirection = "" Then
            If strFieldType = "Text" Or strFieldType = "Numeric" Then
                If Not varValue <= varArg Then
                    Throw New ApplicationException("Value must be less than or equal to '" & strArg & "'.")
                End If
            End If
            If strFieldType = "Date" Then
                ' Fails only when the argument falls before the value's day, giving a negative
                ' count; the same day passes.
                If DateDiff("d", varValue, varArg) < 0 Then
                    Throw New ApplicationException("Value must be less than or equal to '" & strArg & "'.")
                End If
            End If

        End If

        If strDirection = "False" Then
            If strFieldType = "Text" Or strFieldType = "Numeric" Then
                If Not varValue >= varArg Then
                    Throw New ApplicationException("Value must be greater than or equal to '" & strArg & "'.")
                End If
            End If
            If strFieldType = "Date" Then
                ' Fails only when the argument falls on a later day than the value.
                If DateDiff("d", varValue, varArg) > 0 Then
                    Throw New ApplicationException("Value must be greater than or equal to '" & strArg & "'.")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same conversion and matching as equal, but reports the outcome instead of throwing.
    ''' It returns "True" when the value matches an alternative under direction "", or matches none
    ''' under "False", and returns "" otherwise. It still throws for an empty argument and for text
    ''' that fails numeric or date conversion. Example: value "7", strArg "5|7", Numeric, direction
    ''' "" returns "True".
    ''' </summary>
    Public Function DocumentEqual(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                        ByRef strDirection As String, ByRef strCaseSensitive As String) As String
        ' Goes through the Argument and compares each value
        ' with the value in the QW fields.

        Dim strReturn As String = ""
        Dim i As Integer
        Dim varItems() As Object
        Dim varQWValue As Object
        Dim arrArgument() As String

        'Get arguments, validate if argument is null
        If strArg <> "" Then
            arrArgument = Me.getArguments(strArg)
        Else
            ' Reuses equal's wording for the empty-argument rule error.
            Throw New ApplicationException("XML rule error, Argument required for equal macro")
        End If

        ReDim varItems(arrArgument.GetUpperBound(0))
        varQWValue = ""  'Type of variable depends on the field type.
        If strFieldType = "Numeric" Then
            varQWValue = Me.typeNumeric(strValue)
            For i = 0 To arrArgument.GetUpperBound(0)
                varItems(i) = Me.typeNumeric(arrArgument(i))
            Next
        End If
        If strFieldType = "Date" Then
            varQWValue = Me.typeDate(strValue)
            For i = 0 To arrArgument.GetUpperBound(0)
                varItems(i) = Me.typeDate(arrArgument(i))
            Next
        End If
        If strFieldType = "Text" Then
            varQWValue = strValue
            For i = 0 To arrArgument.GetUpperBound(0)
                varItems(i) = arrArgument(i).ToString
            Next
        End If
        'Item "match count" variable
        Dim intEquality As Integer

        intEquality = 0
        If strFieldType = "Numeric" Then
            For i = 0 To varItems.GetUpperBound(0)
                If varQWValue = varItems(i) Then
                    intEquality = intEquality + 1
                End If
            Next
        End If

        If strFieldType = "Text" Then
            For i = 0 To varItems.GetUpperBound(0)
                If strCaseSensitive = "" Or strCaseSensitive = "True" Then
                    If String.Compare(varQWValue, varItems(i), False) = 0 Then
                        intEquality = intEquality + 1
                    End If
                End If
                If strCaseSensitive = "False" Then
                    If String.Compare(varQWValue, varItems(i), True) = 0 Then
                        intEquality = intEquality + 1
                    End If
                End If
            Next
        End If

        If strFieldType = "Date" Then
            For i = 0 To varItems.GetUpperBound(0)
                If DateDiff("d", varQWValue, varItems(i)) = 0 Then
                    intEquality = intEquality + 1
                End If
            Next
        End If


        'Checks if any of the values equals the QW value.
        If strDirection = "" And intEquality > 0 Then
            strReturn = "True"
        ElseIf strDirection = "False" And intEquality <= 0 Then
            strReturn = "True"
        End If

        ' Any direction other than the two recognised ones returns "", even when a match was
        ' found.
        DocumentEqual = strReturn

    End Function

    ''' <summary>
    ''' Delegates to lessThanEqual with "False", so the value must be greater than or equal to
    ''' strArg; its own strDirection is ignored.
    ''' </summary>
    Public Sub greaterThanEqual(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                ByRef strDirection As String, ByRef strCaseSensitive As String)


        'code for greaterThanEqual and greaterThan actually work thesame way as the lessThanEqual
        'and lessThan respectively. Only difference is the direction attribute, which is passed as "False".

        'code to validate if value is greater than or equal to the value passed.
        'NOTE: This is to be tailored by the implementation team.
        lessThanEqual(strValue, strArg, strFieldType, "False", strCaseSensitive)

    End Sub

    ''' <summary>
    ''' Delegates to lessThan with "False", so equal values fail: value "10", arg "10", Numeric
    ''' throws "Value must be greater than '10'.".
    ''' </summary>
    Public Sub greaterThan(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                           ByRef strDirection As String, ByRef strCaseSensitive As String)
        'code to validate if value is greater than the value passed.
        'NOTE: This is to be tailored by the implementation team.
        lessThan(strValue, strArg, strFieldType, "False", strCaseSensitive)

    End Sub

    'macro for flag = 1
    Public Sub mustBeExcluded(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                              ByRef strDirection As String, ByRef strCaseSensitive As String)

        ' strValue is the line's flag bitmask as text; CLng converts it and And isolates bit 1.
        ' Example: "10" is binary 1010, so bit 1 is clear and this throws, while mustBeHidden (bit
        ' 2) passes. Non-numeric text makes CLng throw InvalidCastException instead of
        ' ApplicationException. strDirection is ignored, because the negated checks are the
        ' separate mustNot methods.
        If (CLng(strValue) And 1L) <> 1L Then
            Throw New ApplicationException("Line must be excluded.")
        End If

    End Sub

    'macro for flag = 2
    Public Sub mustBeHidden(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                            ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Tests bit 2 and ignores the other bits, so "3" (excluded and hidden) also passes.
        If (CLng(strValue) And 2L) <> 2L Then
            Throw New ApplicationException("Line must be hidden.")
        End If

    End Sub

    'macro for flag = 4
    Public Sub mustBeDontPrint(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                               ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Tests bit 4; for example "12" (8 + 4) passes.
        If (CLng(strValue) And 4L) <> 4L Then
            Throw New ApplicationException("Line must be dont print.")
        End If

    End Sub

    'macro for flag = 8
    ' Sub Items flag.
    Public Sub mustBeSubItem(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                             ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Tests bit 8; "7" has only bits 1, 2 and 4 set, so it throws.
        If (CLng(strValue) And 8L) <> 8L Then
            Throw New ApplicationException("Line must be sub item.")
        End If

    End Sub

    'macro for flag = 16
    ' Optional Flag.
    Public Sub mustBeOptional(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                              ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Tests bit 16, which macro code 1016 selects.
        If (CLng(strValue) And 16L) <> 16L Then
            Throw New ApplicationException("Line must be optional.")
        End If

    End Sub

    'macro for flag = 32
    ' Alternate Price Flag.
    Public Sub mustBeAlternatePrice(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                    ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Tests bit 32, which macro code 1032 selects.
        If (CLng(strValue) And 32L) <> 32L Then
            Throw New ApplicationException("Line must be alternate price overridden.")
        End If

    End Sub

    'macro for flag = 64
    Public Sub mustBePrintPic(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                              ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Tests bit 64, which macro code 1064 selects; "63" sets every lower bit but not this one,
        ' so it throws.
        If (CLng(strValue) And 64L) <> 64L Then
            Throw New ApplicationException("Line must be print picture.")
        End If

    End Sub

    'macro for flag = 1
    Public Sub mustNotBeExcluded(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                 ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Inverse of mustBeExcluded: it throws when bit 1 is set, so any odd mask such as "5"
        ' fails.
        If (CLng(strValue) And 1L) = 1L Then
            Throw New ApplicationException("Line must not be excluded.")
        End If

    End Sub

    'macro for flag = 2
    Public Sub mustNotBeHidden(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                               ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Throws when bit 2 is set, so "4" passes and "6" fails.
        If (CLng(strValue) And 2L) = 2L Then
            Throw New ApplicationException("Line must not be hidden.")
        End If

    End Sub

    'macro for flag = 4
    Public Sub mustNotBeDontPrint(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                  ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Bit 4 must be clear; macro code 2004 selects this check.
        If (CLng(strValue) And 4L) = 4L Then
            Throw New ApplicationException("Line must not be dont print.")
        End If

    End Sub

    'macro for flag = 8
    Public Sub mustNotBeSubItem(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Bit 8 must be clear; a mask of "0" passes every mustNot check.
        If (CLng(strValue) And 8L) = 8L Then
            Throw New ApplicationException("Line must not be sub item.")
        End If

    End Sub

    'macro for flag = 16
    Public Sub mustNotBeOptional(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                 ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Bit 16 must be clear; macro code 2016 selects this check.
        If (CLng(strValue) And 16L) = 16L Then
            Throw New ApplicationException("Line must not be optional.")
        End If

    End Sub

    'macro for flag = 32
    Public Sub mustNotBeAlternatePrice(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                       ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Bit 32 must be clear, so "96" (64 + 32) fails.
        If (CLng(strValue) And 32L) = 32L Then
            Throw New ApplicationException("Line must not be alternate price overridden.")
        End If

    End Sub

    'macro for flag = 64
    Public Sub mustNotBePrintPic(ByRef strValue As String, ByRef strArg As String, ByRef strFieldType As String, _
                                 ByRef strDirection As String, ByRef strCaseSensitive As String)
        ' Bit 64 must be clear; macro code 2064 selects this check.
        If (CLng(strValue) And 64L) = 64L Then
            Throw New ApplicationException("Line must not be print picture.")
        End If

    End Sub

    ''' <summary>
    ''' Splitting "A||B" yields three elements with an empty middle one. The Text check compares
    ''' that element as "", and the Numeric and Date checks reject it through typeNumeric or
    ''' typeDate.
    ''' </summary>
    Public Function getArguments(ByVal strArgs As String) As String()
        'This takes care of multiple values in Argument.

         Return Split(strArgs, pc_constseparator)

    End Function

    ''' <summary>
    ''' Both IsDate and CDate read text using the current culture, so the same rule text can parse
    ''' differently under different regional settings.
    ''' </summary>
    Public Function typeDate(ByVal strValueDate As String) As Date

        If (IsDate(strValueDate)) Then
            typeDate = CDate(strValueDate)
        Else
            Throw New ApplicationException("Value must be a date.")
        End If

    End Function

    Public Function typeNumeric(ByVal strValueNum As String) As Double

        If (IsNumeric(strValueNum)) Then
            typeNumeric = ToDouble(strValueNum)
        Else
            Throw New ApplicationException("Value must be numeric.")
        End If

    End Function

End Class
