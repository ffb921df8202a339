Imports hit.Shared
Imports hit.QW

Module argumentMacro
#Region "argument macro functions"
#Region "CitE"
    ''' <summary>
    ''' Returns today's date as a short date string
    ''' </summary>
    Public Function today() As String
        Return Now.Date.ToShortDateString
    End Function

    ''' <summary>
    ''' Returns the first day of this week as a short date string
    ''' </summary>
    Public Function firstDayOfthisWeek() As String
        Dim dayOffset As Integer
        If Now.DayOfWeek = DayOfWeek.Sunday Then
            dayOffset = 6
        Else
            dayOffset = Now.DayOfWeek - 1
        End If
        ' Weeks start on Monday, so Sunday steps back 6 days. Otherwise the offset is DayOfWeek -
        ' 1. For a Wednesday (3), that is 2 days back to Monday.
        Return DateAdd(DateInterval.Day, dayOffset * -1, Now).ToShortDateString
    End Function

    ''' <summary>
    ''' Returns the first day of next week as a short date string
    ''' </summary>
    Public Function firstDayOfNextWeek() As String
        Dim dayOffset As Integer
        ' Sunday is 1 day before the next Monday. Otherwise 8 - DayOfWeek, so Wednesday (3) moves
        ' 5 days ahead to Monday.
        If Now.DayOfWeek = DayOfWeek.Sunday Then
            dayOffset = 1
        Else
            dayOffset = 8 - Now.DayOfWeek
        End If
        Return DateAdd(DateInterval.Day, dayOffset, Now).ToShortDateString
    End Function

    ''' <summary>
    ''' Returns the first day of this month as a short date string
    ''' </summary>
    Public Function firstDayOfThisMonth() As String
        ' Subtracting Day - 1 reaches day 1. On the 17th, that is 16 days back.
        Return Now.AddDays((Now.Day - 1) * -1).ToShortDateString
    End Function

    ''' <summary>
    ''' Returns the first day of next month as a short date string
    ''' </summary>
    Public Function firstDayOfNextMonth() As String
        ' Stepping back to day 1 before AddMonths keeps the result on day 1. Adding a month to the
        ' 31st first would land on a clamped end of month instead.
        Return Now.AddDays((Now.Day - 1) * -1).AddMonths(1).ToShortDateString
    End Function

    ''' <summary>
    ''' Returns a date (short date string) that is n days from today based on whether arg is positive or negative,
    ''' throws an error if arg is not numeric
    ''' </summary>
    ''' <param name="arg">
    ''' n (Int)
    ''' </param>
    Public Function DaysFromToday(ByVal arg As String) As String
        Dim iDays As Integer
        Try
            ' CInt also accepts fractional text and rounds it. Any failure, including overflow, is
            ' reported with this one message.
            iDays = CInt(arg)
        Catch ex As Exception
            Throw New Exception("mustBeDaysFromToday, Argument not numeric")
        End Try
        Return DateAdd(DateInterval.Day, iDays, Now).ToShortDateString
    End Function

    Public Function DaysBeforeToday(ByVal arg As String) As String
        Dim iDays As Integer
        Try
            iDays = CInt(arg)
        Catch ex As Exception
            Throw New Exception("mustBeDaysBeforeToday, Argument not numeric")
        End Try
        Return DateAdd(DateInterval.Day, iDays * -1, Now).ToShortDateString
    End Function
#End Region

    Function MathEquation(ByVal arg As String, ByRef Row As Integer) As String
        Dim QW As New hit.QW.Application
        ' Each "&CitH_name_H#" token is replaced by the header value for name. Prefix and suffix
        ' are trimmed by their fixed lengths of 6 and 3. Tokens are taken from the end of the
        ' string.
        While arg.LastIndexOf("&CitH_") <> -1
            Dim str = Right(arg, arg.Length - arg.LastIndexOf("&CitH_"))
            str = Left(str, str.LastIndexOf("_H#") + 3)
            Dim temp = Left(str, str.Length - 3)
            temp = Right(temp, temp.Length - 6)
            temp = QW.GetActiveDocValue(temp)
            ' An empty value becomes "0" so the expression can still be computed.
            If String.IsNullOrEmpty(temp) Then
                temp = "0"
            End If
            ' Replace changes every identical token in one pass.
            arg = arg.Replace(str, temp)
        End While
        While arg.LastIndexOf("&CitI_") <> -1
            Dim str = Right(arg, arg.Length - arg.LastIndexOf("&CitI_"))
            str = Left(str, str.LastIndexOf("_I#") + 3)
            Dim temp = Left(str, str.Length - 3)
            temp = Right(temp, temp.Length - 6)
            ' Row selects which line item supplies the values.
            temp = QW.GetActiveLineItemValue(Row, temp)
            If String.IsNullOrEmpty(temp) Then
                temp = "0"
            End If
            arg = arg.Replace(str, temp)
        End While
        Return EquateString(arg)
    End Function

    Function Equation(ByVal arg As String, ByRef Row As Integer) As String
        Dim QW As New hit.QW.Application
        While arg.LastIndexOf("&CitH_") <> -1
            Dim str = Right(arg, arg.Length - arg.LastIndexOf("&CitH_"))
            str = Left(str, str.LastIndexOf("_H#") + 3)
            Dim temp = Left(str, str.Length - 3)
            temp = Right(temp, temp.Length - 6)
            temp = QW.GetActiveDocValue(temp)
            If String.IsNullOrEmpty(temp) Then
                temp = "0"
            End If
            arg = arg.Replace(str, temp)
        End While
        While arg.LastIndexOf("&CitI_") <> -1
            Dim str = Right(arg, arg.Length - arg.LastIndexOf("&CitI_"))
            str = Left(str, str.LastIndexOf("_I#") + 3)
            Dim temp = Left(str, str.Length - 3)
            temp = Right(temp, temp.Length - 6)
            temp = QW.GetActiveLineItemValue(Row, temp)
            If String.IsNullOrEmpty(temp) Then
                temp = "0"
            End If
            arg = arg.Replace(str, temp)
        End While
        ' Tokens are substituted the same way as in MathEquation, but the text is returned
        ' uncomputed.
        Return arg
    End Function
    Function EquateString(ByVal str As String) As Object
        Dim exp As String = "({0})"
        ' The expression is wrapped in parentheses, so "2*3" becomes "(2*3)". DataTable.Compute
        ' then gives "6".
        Dim sExp As String = String.Format(exp, str)
        Dim dt As New DataTable
        Return dt.Compute(sExp, "").ToString
    End Function
#End Region
End Module
