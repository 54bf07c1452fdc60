''' <summary>
''' Weekday() is used with its default here, so in every Select Case below 1 is Sunday and 7 is
''' Saturday. Text built with Format follows the current culture: "/" becomes its date separator and
''' MMMM its month name.
''' </summary>
Public Class ssDatesAndTimes
    'version 2
    Public Shared Function ssWeekNo(ByVal dtIn As Date, Optional ByVal blnMonday As Boolean = False) As Integer
        ' Week number of dtIn, counted from the week that holds 1 January. Weeks start on Sunday,
        ' or on Monday when blnMonday is True.
        Dim dtStart As Date, dtYearStart As Date, dtYearWeekStart As Date
        Dim dtYearFourth As Date
        Dim intOffset As Integer
        Dim intResult As Integer
        'start from the first day of the week:
        dtStart = ssThisWeekStart(dtIn, blnMonday)
        'get the 1st of the year of the input date
        dtYearStart = ssFirstDayOfThisYear(dtIn)
        'get the start (first day) of  the first week of the year of the input date:
        dtYearWeekStart = ssThisWeekStart(dtYearStart, blnMonday)
        'the fourth day of the input date's year to get the year right:
        dtYearFourth = DateAdd(DateInterval.Day, 3, dtYearWeekStart)

        'see if the week start years match:
        If DatePart(DateInterval.Year, dtYearFourth) = DatePart(DateInterval.Year, dtIn) Then
            intOffset = 0
        Else
            ' One is subtracted when the year of the first week's fourth day differs from dtIn's
            ' year. A first week with three or fewer days in the new year then
            ' does not count as week 1.
            intOffset = -1
        End If
        'now calculate the week number:
        intResult = DateDiff(DateInterval.Day, dtYearWeekStart, dtStart) / 7 + 1 + intOffset
        Return intResult
    End Function

    'Converts the time as retrieved by Now()
    'and adds the time from the system stopwatch to last millisecond accuracy
    Public Shared Function ssExactTime() As DateTime
        Dim dtNow As DateTime = DateTime.Now
        Dim stpwchCurrentTime As Stopwatch = New Stopwatch
        Dim dtResult As DateTime
        'the .Elapsed method of stpwchCurrentTime returns a TimeSpan value 
        'that can be added to the DateTime value as retrieved by Now():
        stpwchCurrentTime.Start()
        dtResult = dtNow.Add(stpwchCurrentTime.Elapsed)
        stpwchCurrentTime.Stop()
        Return dtResult
    End Function

    Public Shared Function ssTomorrow() As Date
        ssTomorrow = DateAdd(DateInterval.Day, 1, Date.Today)
    End Function

    Public Shared Function ssYesterday() As Date
        ssYesterday = DateAdd(DateInterval.Day, -1, Date.Today)
    End Function

    Public Shared Function ssSafeMonthEnd(ByVal dtIn As Date, ByVal intMonthsAhead As Integer) As Date

        ' Day 28 exists in every month, and DateSerial carries a month past 12 into the next year.
        ' Example: 15 Nov 2020 with 3 months ahead gives month 14, which is 28 Feb 2021.
        ssSafeMonthEnd = DateSerial(Year(dtIn), Month(dtIn) + intMonthsAhead, 28)

    End Function

    Public Shared Function ssDate1IsBeforeDate2(ByVal dtIn1 As Date, ByVal dtIn2 As Date) As Boolean

        ssDate1IsBeforeDate2 = False
        ' Strict comparison: equal dates give False.
        If Date.Compare(dtIn2, dtIn1) > 0 Then
            ssDate1IsBeforeDate2 = True
        End If

    End Function
    Public Shared Function ssDateIsInThePast(ByVal dtIn As Date) As Boolean
        ssDateIsInThePast = False
        ' Compared with midnight today, so any time today, even one earlier than now, is not in
        ' the past.
        If Date.Compare(Date.Today(), dtIn) > 0 Then
            ssDateIsInThePast = True
        End If

    End Function
    Public Shared Function ssDateIsInTheFuture(ByVal dtIn As Date) As Boolean

        ssDateIsInTheFuture = False
        ' Any time later than midnight today counts as future, even one that has already passed.
        If Date.Compare(dtIn, Date.Today()) > 0 Then
            ssDateIsInTheFuture = True
        End If

    End Function
    Public Shared Function ssDateIsAfterTonight(ByVal dtIn As Date) As Boolean

        Dim dtAfterTonight As Date
        ' A value in the last second of today, such as 23:59:59.5, already counts as after tonight.
        dtAfterTonight = Date.Today().Add(New TimeSpan(23, 59, 59))

        ssDateIsAfterTonight = False
        If Date.Compare(dtIn, dtAfterTonight) > 0 Then
            ssDateIsAfterTonight = True
        End If

    End Function


    Public Shared Function ssDateSuffix(ByVal strDate As String) As String

        ' 11, 12 and 13 end in 1, 2 and 3 but take th, so they are caught first. Example: 21 gives
        ' st and 12 gives th.
        Select Case strDate
            Case "11", "12", "13"
                ssDateSuffix = "th"
                Exit Function
        End Select

        Select Case Right(strDate, 1)
            Case "1"
                ssDateSuffix = "st"
            Case "2"
                ssDateSuffix = "nd"
            Case "3"
                ssDateSuffix = "rd"
            Case Else
                ssDateSuffix = "th"
        End Select

    End Function
    Public Shared Function ssFirstDayOfThisYear(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 1 January 2006 (any time)
        ssFirstDayOfThisYear = DateSerial(Year(dtIn), 1, 1)

    End Function
    Public Shared Function ssLastDayOfThisYear(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 31 December 2006 (any time)
        ssLastDayOfThisYear = DateSerial(Year(dtIn), 12, 31)

    End Function
    ''' <summary>
    ''' For January, month 0 rolls back to December of the previous year, so 15 Jan 2007 gives 1 Dec
    ''' 2006.
    ''' </summary>
    Public Shared Function ssFirstOfLastMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 1 January (any year)
        ssFirstOfLastMonth = DateSerial(Year(dtIn), Month(dtIn) - 1, 1)

    End Function

    ''' <summary>
    ''' Day 0 of a month is the last day of the month before, so leap years need no check. Any day
    ''' in March 2024 gives 29 Feb 2024. The other month-end functions below use the same rule.
    ''' </summary>
    Public Shared Function ssEndOfLastMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 31 January (any year)
        ssEndOfLastMonth = DateSerial(Year(dtIn), Month(dtIn), 0)

    End Function

    Public Shared Function ssFirstOfThisMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 1 February (any year)
        ssFirstOfThisMonth = DateSerial(Year(dtIn), Month(dtIn), 1)

    End Function

    ''' <summary>
    ''' The example holds for 2006. In a leap year such as 2024 the result is 29 February.
    ''' </summary>
    Public Shared Function ssEndOfThisMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 28 February (any year)

        ssEndOfThisMonth = DateSerial(Year(dtIn), Month(dtIn) + 1, 0)

    End Function

    Public Shared Function ssFirstOfNextMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 1 March (any year)
        ssFirstOfNextMonth = DateSerial(Year(dtIn), Month(dtIn) + 1, 1)

    End Function

    Public Shared Function ssEndOfNextMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 31 March (any year)
        ssEndOfNextMonth = DateSerial(Year(dtIn), Month(dtIn) + 2, 0)

    End Function


    Public Shared Function ssFirstOfNextButOneMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 1 April (any year)
        ssFirstOfNextButOneMonth = DateSerial(Year(dtIn), Month(dtIn) + 2, 1)

    End Function

    Public Shared Function ssEndOfNextButOneMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 30 April (any year)

        ssEndOfNextButOneMonth = DateSerial(Year(dtIn), Month(dtIn) + 3, 0)

    End Function

    Public Shared Function ssFirstOfNextButTwoMonth(ByRef dtIn As Date) As Date

        'For example, for dtIn 02-Feb-2006 (any time) the function will return 1 May (any year)
        ssFirstOfNextButTwoMonth = DateSerial(Year(dtIn), Month(dtIn) + 3, 1)

    End Function


    Public Shared Function ssEndOfNextButTwoMonth(ByRef dtIn As Date) As Date


        'For example, for dtIn 02-Feb-2006 (any time) the function will return 31 May (any year)

        ssEndOfNextButTwoMonth = DateSerial(Year(dtIn), Month(dtIn) + 4, 0)


    End Function

    Public Shared Function ssDeductOneWeek(ByRef dtIn As Object) As Date

        ssDeductOneWeek = DateAdd(DateInterval.Day, -7, CDate(dtIn))

    End Function


    Public Shared Function ssAddOneWeek(ByRef dtIn As Date) As Date


        ssAddOneWeek = DateAdd(DateInterval.Day, 7, dtIn)


    End Function

    Public Shared Function ssDeductOneMonth(ByRef dtIn As Object) As Date

        ' DateSerial rolls a day past the month's end into the next month. 31 Mar 2023 asks for
        ' day 31 of February, which is 3 Mar 2023.
        ssDeductOneMonth = DateSerial(Year(CDate(dtIn)), Month(CDate(dtIn)) - 1, DateAndTime.Day(CDate(dtIn)))

    End Function

    Public Shared Function ssDeductNoOfMonths(ByRef dtIn As Object, ByVal intMonths As Short) As Date

        ' A negative intMonths moves forward instead. The day rolls over as in ssDeductOneMonth.
        ssDeductNoOfMonths = DateSerial(Year(CDate(dtIn)), Month(CDate(dtIn)) - intMonths, DateAndTime.Day(CDate(dtIn)))

    End Function

    Public Shared Function ssAddOneMonth(ByRef dtIn As Date) As Date

        ssAddOneMonth = dtIn

        If IsDate(dtIn) Then
            ' 31 Jan 2023 asks for day 31 of February, which gives 3 Mar 2023.
            ssAddOneMonth = DateSerial(Year(dtIn), Month(dtIn) + 1, DateAndTime.Day(dtIn))
        End If

    End Function

    Public Shared Function ssAddNoOfWeeks(ByRef dtIn As Object, ByVal intWeeks As Short) As Date

        ssAddNoOfWeeks = DateAdd(DateInterval.Day, 7 * intWeeks, CDate(dtIn))

    End Function

    Public Shared Function ssAddNoOfMonths(ByRef dtIn As Object, ByVal intMonths As Short) As Date

        ssAddNoOfMonths = DateSerial(Year(CDate(dtIn)), Month(CDate(dtIn)) + intMonths, DateAndTime.Day(CDate(dtIn)))

    End Function

    Public Shared Function ssFirstDayOfThisQuarter(ByVal dtIn As Object) As Date

        ' The months to go back are (month - 1) mod 3, for example 2 for March and 1 for August.
        Dim intMonthsToDeduct As Integer = 0

        'How many months to go back to reach the first month of the quarter:
        Select Case Format(dtIn, "MM")
            Case "01"
                intMonthsToDeduct = 0
            Case "02"
                intMonthsToDeduct = 1
            Case "03"
                intMonthsToDeduct = 2
            Case "04"
                intMonthsToDeduct = 0
            Case "05"
                intMonthsToDeduct = 1
            Case "06"
                intMonthsToDeduct = 2
            Case "07"
                intMonthsToDeduct = 0
            Case "08"
                intMonthsToDeduct = 1
            Case "09"
                intMonthsToDeduct = 2
            Case "10"
                intMonthsToDeduct = 0
            Case "11"
                intMonthsToDeduct = 1
            Case "12"
                intMonthsToDeduct = 2
        End Select

        'First day of dtIn's month, moved to the first month of the quarter:
        ssFirstDayOfThisQuarter = ssDeductNoOfMonths(ssFirstOfThisMonth(dtIn), intMonthsToDeduct)

        'First of that month:
        ssFirstDayOfThisQuarter = ssFirstOfThisMonth(ssFirstDayOfThisQuarter)

    End Function

    Public Shared Function ssLastDayOfThisQuarter(ByVal dtIn As Object) As Date
        ' The months to go forward are 2 - (month - 1) mod 3, for example 2 for January and 0 for
        ' June.
        Dim intMonthsToAdd As Integer = 0

        'How many months to go forward to reach the last month of the quarter:
        Select Case Format(dtIn, "MM")
            Case "01"
                intMonthsToAdd = 2
            Case "02"
                intMonthsToAdd = 1
            Case "03"
                intMonthsToAdd = 0
            Case "04"
                intMonthsToAdd = 2
            Case "05"
                intMonthsToAdd = 1
            Case "06"
                intMonthsToAdd = 0
            Case "07"
                intMonthsToAdd = 2
            Case "08"
                intMonthsToAdd = 1
            Case "09"
                intMonthsToAdd = 0
            Case "10"
                intMonthsToAdd = 2
            Case "11"
                intMonthsToAdd = 1
            Case "12"
                intMonthsToAdd = 0
        End Select

        'First day of dtIn's month, moved to the last month of the quarter:
        ssLastDayOfThisQuarter = ssAddNoOfMonths(ssFirstOfThisMonth(dtIn), intMonthsToAdd)

        'End of that month:
        ssLastDayOfThisQuarter = ssEndOfThisMonth(ssLastDayOfThisQuarter)


    End Function

    Public Shared Function ssAddHalfYear(ByRef dtIn As Date, ByVal blnLastOfMonth As Boolean) As Date


        ssAddHalfYear = dtIn

        If IsDate(dtIn) Then

            If blnLastOfMonth Then
                ' Day 0 of month + 7 is the last day of the month six ahead: 15 Feb 2023 gives 31
                ' Aug 2023. Both branches drop the day of the month.
                ssAddHalfYear = DateSerial(Year(dtIn), Month(dtIn) + 7, 0)
            Else
                ' 15 Feb 2023 gives 1 Aug 2023.
                ssAddHalfYear = DateSerial(Year(dtIn), Month(dtIn) + 6, 1)
            End If

        End If

    End Function

    Public Shared Function ssAddOneYear(ByRef dtIn As Date, ByVal blnLastOfMonth As Boolean) As Date

        ssAddOneYear = dtIn

        If IsDate(dtIn) Then

            If blnLastOfMonth Then
                ' Last day of the same month a year on, so any day in February 2023 gives 29 Feb
                ' 2024.
                ssAddOneYear = DateSerial(Year(dtIn) + 1, Month(dtIn) + 1, 0)
            Else
                ssAddOneYear = DateSerial(Year(dtIn) + 1, Month(dtIn), 1)
            End If

        End If

    End Function

    Public Shared Function ssLastWeekStart(Optional ByVal blnMonday As Boolean = False) As DateTime

        Dim dtNow As DateTime = DateTime.Now
        Dim intOffset As Integer

        ' Each offset reaches the Sunday before this week's Sunday. blnMonday moves the result one
        ' day later.
        Select Case Weekday(Date.Today())
            Case 1 'sunday
                ' On a Sunday the previous Monday-based week began thirteen days ago: -14 becomes
                ' -13 after the +1 below.
                If blnMonday Then
                    intOffset = -14
                Else
                    intOffset = -7
                End If
            Case 2 'monday
                intOffset = -8
            Case 3 'tuesday
                intOffset = -9
            Case 4 'wednesday
                intOffset = -10
            Case 5 'thursday
                intOffset = -11
            Case 6 'friday
                intOffset = -12
            Case 7 'saturday
                intOffset = -13
        End Select

        If blnMonday Then
            intOffset = intOffset + 1
        End If

        Return dtNow.AddDays(intOffset).Date

    End Function

    Public Shared Function ssThisWeekStart(Optional ByVal blnMonday As Boolean = False) As DateTime

        Dim dtNow As DateTime = DateTime.Now
        Dim intOffset As Integer

        Select Case Weekday(Date.Today())
            Case 1 'sunday
                ' On a Sunday a Monday-based week began six days ago: -7 becomes -6 after the +1
                ' below.
                If blnMonday Then
                    intOffset = -7
                Else
                    intOffset = 0
                End If
            Case 2 'monday
                intOffset = -1
            Case 3 'tuesday
                intOffset = -2
            Case 4 'wednesday
                intOffset = -3
            Case 5 'thursday
                intOffset = -4
            Case 6 'friday
                intOffset = -5
            Case 7 'saturday
                intOffset = -6
        End Select

        ' A Monday-based week starts one day after the Sunday reached above. For Monday itself, -1
        ' + 1 gives today.
        If blnMonday Then
            intOffset = intOffset + 1
        End If

        Return dtNow.AddDays(intOffset).Date

    End Function

    Public Shared Function ssThisWeekStart(ByVal dtIn As Date, Optional ByVal blnMonday As Boolean = False) As DateTime

        Dim intOffset As Integer

        Select Case Weekday(dtIn)
            Case 1 'sunday
                ' On a Sunday a Monday-based week began six days ago: -7 becomes -6 after the +1
                ' below.
                If blnMonday Then
                    intOffset = -7
                Else
                    intOffset = 0
                End If
            Case 2 'monday
                intOffset = -1
            Case 3 'tuesday
                intOffset = -2
            Case 4 'wednesday
                intOffset = -3
            Case 5 'thursday
                intOffset = -4
            Case 6 'friday
                intOffset = -5
            Case 7 'saturday
                intOffset = -6
        End Select

        If blnMonday Then
            intOffset = intOffset + 1
        End If


        Return dtIn.AddDays(intOffset).Date


    End Function

    Public Shared Function ssThisFriday() As DateTime
        ssThisFriday = ssFridayOfThisWeek(Date.Today())
    End Function

    Public Shared Function ssFridayOfThisWeek(ByVal dtIn As Date) As Date

        Dim intOffset As Integer

        ' Saturday goes forward six days to the next Friday, never back a day. Saturday and the
        ' Sunday after it both give the same Friday.
        Select Case Weekday(dtIn)
            Case 1 'sunday
                intOffset = 5
            Case 2 'monday
                intOffset = 4
            Case 3 'tuesday
                intOffset = 3
            Case 4 'wednesday
                intOffset = 2
            Case 5 'thursday
                intOffset = 1
            Case 6 'friday
                intOffset = 0
            Case 7 'saturday
                intOffset = 6
        End Select

        Return dtIn.AddDays(intOffset).Date

    End Function

    Public Shared Function ssNextWeekStart(Optional ByVal blnMonday As Boolean = False) As DateTime

        Dim dtNow As DateTime = DateTime.Now
        Dim intOffset As Integer

        ' Offsets reach the first Sunday strictly after today, a full week ahead when today is
        ' Sunday. blnMonday adds one day to that.
        Select Case Weekday(Date.Today())
            Case 1 'sunday
                ' On a Sunday the next Monday-based week begins tomorrow: 0 becomes 1 after the +1
                ' below.
                If blnMonday Then
                    intOffset = 0
                Else
                    intOffset = 7
                End If
            Case 2 'monday
                intOffset = 6
            Case 3 'tuesday
                intOffset = 5
            Case 4 'wednesday
                intOffset = 4
            Case 5 'thursday
                intOffset = 3
            Case 6 'friday
                intOffset = 2
            Case 7 'saturday
                intOffset = 1
        End Select

        If blnMonday Then
            intOffset = intOffset + 1
        End If

        Return dtNow.AddDays(intOffset).Date

    End Function

    Public Shared Function ssGetWeekdayFromDate(ByVal strDate As String, ByVal blnShort As Boolean) As String

        ssGetWeekdayFromDate = ""

        ' Convert.ToDateTime reads strDate by the current culture and throws when it cannot parse
        ' it.
        Select Case Weekday(Convert.ToDateTime(strDate))
            Case 1 'sunday
                ssGetWeekdayFromDate = "Sunday"
            Case 2 'monday
                ssGetWeekdayFromDate = "Monday"
            Case 3 'tuesday
                ssGetWeekdayFromDate = "Tuesday"
            Case 4 'wednesday
                ssGetWeekdayFromDate = "Wednesday"
            Case 5 'thursday
                ssGetWeekdayFromDate = "Thursday"
            Case 6 'friday
                ssGetWeekdayFromDate = "Friday"
            Case 7 'saturday
                ssGetWeekdayFromDate = "Saturday"
        End Select

        If blnShort Then
            ' The short form is three capitals, such as WED.
            ssGetWeekdayFromDate = UCase(Left(ssGetWeekdayFromDate, 3))
        End If

    End Function

    Public Shared Function ssGetPreviousWorkingDay() As String

        'Returns the previous Friday on a Saturday, Sunday or Monday,
        'otherwise yesterday, as dd/MM/yyyy

        Dim dtNow As DateTime = DateTime.Now
        Dim intOffset As Integer

        ' Monday and Sunday go back to Friday. Saturday falls to Case Else and also gets Friday.
        Select Case Weekday(Date.Today())
            Case 2 'monday
                intOffset = -3
            Case 1 'sunday
                intOffset = -2
            Case Else
                intOffset = -1
        End Select

        ' The "/" is the current culture's date separator, so the text has slashes only where that
        ' separator is a slash.
        Return Format(dtNow.AddDays(intOffset).Date, "dd/MM/yyyy")

    End Function


    Public Shared Function ssGetNextWorkingDay() As String

        'Returns the next Monday on a Friday, Saturday or Sunday,
        'otherwise tomorrow, as dd/MM/yyyy

        Dim dtNow As DateTime = DateTime.Now
        Dim intOffset As Integer

        ' Friday and Saturday jump to Monday. Sunday falls to Case Else, and tomorrow is then
        ' Monday.
        Select Case Weekday(Date.Today())
            Case 6 'friday
                intOffset = 3
            Case 7 'saturday
                intOffset = 2
            Case Else
                intOffset = 1
        End Select

        Return Format(dtNow.AddDays(intOffset).Date, "dd/MM/yyyy")

    End Function

    Public Shared Function ssAmericanDateString(ByRef dtIn As Date) As String

        'Switches from UK date (dd/MM/yy) to American (MM/dd/yy)
        Dim strOut As String, strDay As String, strMonth As String, strYear As String
        ' Day, month and year sit at fixed positions 1-2, 4-5 and 7 onward for any
        ' single-character separator. The output always uses a literal slash. Example: 5 Feb 2016
        ' gives 05/02/16, then 02/05/16.
        strOut = Format(dtIn, "dd/MM/yy")
        strDay = Left(strOut, 2)
        strMonth = Mid(strOut, 4, 2)
        strYear = Mid(strOut, 7)
        'Now rebuild and return as a string:
        Return strMonth & "/" & strDay & "/" & strYear

    End Function

    Public Shared Function ssAccessDateString(ByRef dtIn As Date) As String

        'This function returns a month-first date string with # markers
        'which is the correct format for Access date fields
        Dim strOut As String, strDay As String, strMonth As String, strYear As String
        ' Example: 5 Feb 2016 gives #02/05/2016#, month first.
        strOut = Format(dtIn, "dd/MM/yyyy")
        strDay = Left(strOut, 2)
        strMonth = Mid(strOut, 4, 2)
        strYear = Mid(strOut, 7)
        'Now rebuild and return as a string, with the #:
        Return "#" & strMonth & "/" & strDay & "/" & strYear & "#"

    End Function

    ''' <summary>
    ''' Same text with a 17:00 time of day added, such as #02/05/2016 17:00#.
    ''' </summary>
    Public Shared Function ssAccessDateString1700(dtIn As Date) As String

        'This function returns a month-first date string with # markers
        'which is the correct format for Access date fields
        Dim strOut As String, strDay As String, strMonth As String, strYear As String
        strOut = Format(dtIn, "dd/MM/yyyy")
        strDay = Left(strOut, 2)
        strMonth = Mid(strOut, 4, 2)
        strYear = Mid(strOut, 7)
        'Now rebuild and return as a string, with the #:
        Return "#" & strMonth & "/" & strDay & "/" & strYear & " 17:00#"

    End Function

    ''' <summary>
    ''' Same text at 23:59, so a value such as 23:59:30 on that day lies after it.
    ''' </summary>
    Public Shared Function ssAccessDateString2359(dtIn As Date) As String

        'This function returns a month-first date string with # markers
        'which is the correct format for Access date fields
        Dim strOut As String, strDay As String, strMonth As String, strYear As String
        strOut = Format(dtIn, "dd/MM/yyyy")
        strDay = Left(strOut, 2)
        strMonth = Mid(strOut, 4, 2)
        strYear = Mid(strOut, 7)
        'Now rebuild and return as a string, with the #:
        Return "#" & strMonth & "/" & strDay & "/" & strYear & " 23:59#"

    End Function

    Public Shared Function ssSQLDateString(ByRef dtIn As Date) As String

        'This function returns a #-less date string which is the 
        'correct format for SQL date fields. For example:
        '                 01 October 2016 00:00:00AM

        ssSQLDateString = ""
        Try

            ' MMMM writes the month name in the current culture's language. If Format throws, the
            ' empty string set above is returned.
            ssSQLDateString = Format(dtIn, "dd MMMM yyyy") & " 00:00:00AM"

        Catch ex As Exception

        End Try

    End Function

    Public Shared Function ssSQLDateString2359(ByRef dtIn As Date) As String

        'This function returns a #-less date string which is the 
        'correct format for SQL date fields. For example:
        '                 01 October 2016 11:59:59PM
        'Designed to be used as the end of a From To cutoff date range

        ssSQLDateString2359 = ""
        Try

            ' MMMM writes the month name in the current culture's language. If Format throws, the
            ' empty string set above is returned.
            ssSQLDateString2359 = Format(dtIn, "dd MMMM yyyy") & " 11:59:59PM"

        Catch ex As Exception

        End Try

    End Function


    Public Shared Function ssDateStringYMD(ByVal dtIn As Date) As String

        Dim strOut As String

        strOut = Format(dtIn, "yyyy")
        ' Gives text such as 2016-10-01, which sorts as text in date order.
        strOut = strOut & "-" & Format(dtIn, "MM")
        strOut = strOut & "-" & Format(dtIn, "dd")

        Return strOut

    End Function

    ''' <summary>
    ''' Examples: "90" gives 90, "1:30" gives 90 and "1:02:03" gives 3723. Blank text, any
    ''' non-numeric part and more than three parts all give 0, the same as a real zero time.
    ''' </summary>
    Public Shared Function ssTimeAsSeconds(ByVal strTime As String) As Double

        'Accepts a time in the format hh:mm:ss, mm:ss or just ss
        'Returns the given time as a number of seconds.

        Dim arrStrings() As String

        'If zero length, bail out anticipating error:
        If Trim(strTime) = "" Then
            Return 0
        End If

        'Split the hh:mm:ss according to the colon:
        arrStrings = Split(strTime, ":")

        If UBound(arrStrings) = 0 Then 'only one part found
            If IsNumeric(strTime) Then
                'consider it to be a number of seconds:
                ssTimeAsSeconds = Convert.ToDouble(strTime)
            Else
                ssTimeAsSeconds = 0
            End If
        ElseIf UBound(arrStrings) = 1 Then 'two parts found, like mm:ss
            If IsNumeric(arrStrings(0)) And IsNumeric(arrStrings(1)) Then
                'arrStrings(1) is the seconds and arrStrings(0) is the minutes, so
                'multiply the minutes by 60 and add the seconds:
                ssTimeAsSeconds = (CDbl(arrStrings(0)) * 60) + Convert.ToDouble(arrStrings(1))
            Else
                ssTimeAsSeconds = 0
            End If
        ElseIf UBound(arrStrings) = 2 Then  'three parts found, like hh:mm:ss
            'method is the same as above:
            If IsNumeric(arrStrings(0)) And IsNumeric(arrStrings(1)) And IsNumeric(arrStrings(2)) Then
                ssTimeAsSeconds = (CDbl(arrStrings(0)) * 3600) + (CDbl(arrStrings(1)) * 60) + Convert.ToDouble(arrStrings(2))
            Else
                ssTimeAsSeconds = 0
            End If
        Else
            ssTimeAsSeconds = 0
        End If


    End Function

    ''' <summary>
    ''' Minutes and seconds are not zero-padded: 3723.5 gives 1:2:3.50, and 75.25 gives 1:15.25.
    ''' intDPs 1 gives one decimal and any other value gives two.
    ''' </summary>
    Public Shared Function ssFormatTimeFromSeconds(ByVal dblTime As Double, intDPs As Integer) As String

        'This will accept a time (in seconds) as a Double and return the time in pretty :format
        Dim strHrs As String
        Dim strMins As String

        If dblTime < 60 Then
            If intDPs = 1 Then
                Return Format(dblTime, "0.0")
            Else
                Return Format(dblTime, "0.00")
            End If

        ElseIf dblTime < 3600 Then
            strMins = Convert.ToString(Math.Floor(dblTime / 60))
            dblTime = dblTime - (Math.Floor(dblTime / 60) * 60)

            If intDPs = 1 Then
                Return strMins & ":" & Format(dblTime, "0.0")
            Else
                Return strMins & ":" & Format(dblTime, "0.00")
            End If
        Else
            strHrs = Convert.ToString(Math.Floor(dblTime / 3600))
            dblTime = dblTime - (Math.Floor(dblTime / 3600) * 3600)
            strMins = Convert.ToString(Math.Floor(dblTime / 60))
            dblTime = dblTime - (Math.Floor(dblTime / 60) * 60)

            If intDPs = 1 Then
                Return strHrs & ":" & strMins & ":" & Format(dblTime, "0.0")
            Else
                Return strHrs & ":" & strMins & ":" & Format(dblTime, "0.00")
            End If
        End If

    End Function


    Public Shared Function ssReplaceCharsInDate(ByVal strIn As String) As String

        'Corrects dates such as 02.11.2013 to 02/11/2013
        'by replacing . with /

        Dim strOut As String = strIn
        ' Every dot is replaced, including any in a time part, so 10.30 becomes 10/30.
        strOut = Replace(strOut, ".", "/")

        ssReplaceCharsInDate = strOut

    End Function

    Public Shared Function ssDateWithZeroTime(dtIn As Date) As Date

        'Returns 01/01/2017 12:00:00AM from a value such as 01/01/2017 11:08:02PM
        ssDateWithZeroTime = dtIn
        Try
            ssDateWithZeroTime = dtIn.Date
        Catch ex As Exception

        End Try


    End Function

    Public Shared Function ssDateWithoutTime(dtIn As Date) As Date

        'Returns 01/01/2017 & 00:00:00 from a (storable) value such as 01/01/2017 11:08:02PM
        ssDateWithoutTime = dtIn
        Try
            ssDateWithoutTime = dtIn.Date
        Catch ex As Exception

        End Try


    End Function

    Public Shared Function ssDateTimeFromyyyyMMdd(ByVal strIn As String) As DateTime

        'Return a Date object from an 8-character date source
        Dim strDate As String

        ' A Nothing string compares equal to "" in Visual Basic, so it also returns
        ' DateTime.MinValue, which stands for no date.
        If strIn = "" Then Return DateTime.MinValue

        ' Only the length is checked, so eight characters that are not a valid date make
        ' Convert.ToDateTime throw. Example: 20170118 becomes 2017-01-18.
        If strIn.Length = 8 Then
            strDate = Mid(strIn, 1, 4) & "-"
            strDate = strDate & Mid(strIn, 5, 2) & "-"
            strDate = strDate & Mid(strIn, 7, 2)

            Return Convert.ToDateTime(strDate)
        Else
            Return DateTime.MinValue
        End If

    End Function

    Public Shared Function ssDateTimeFromLineScanner(ByVal strIn As String) As DateTime

        'Return a Date object from a 14-character date and time string source
        'accepts
        '       20170118141108 (= 18 January 2017 14:11:08)

        Dim strDateTime As String

        If strIn = "" Then Return DateTime.MinValue

        ' Only the length is checked, so non-digit or out-of-range parts make Convert.ToDateTime
        ' throw. Any other length gives DateTime.MinValue.
        If strIn.Length = 14 Then
            strDateTime = Mid(strIn, 1, 4) & "-"
            strDateTime = strDateTime & Mid(strIn, 5, 2) & "-"
            strDateTime = strDateTime & Mid(strIn, 7, 2) & " "
            strDateTime = strDateTime & Mid(strIn, 9, 2) & ":"
            strDateTime = strDateTime & Mid(strIn, 11, 2) & ":"
            strDateTime = strDateTime & Mid(strIn, 13, 2)

            Return Convert.ToDateTime(strDateTime)
        Else
            Return DateTime.MinValue
        End If

    End Function

    Public Shared Function ssDateTimeToLineScanner(ByVal strIn As String) As String

        'Return a string from a date object, like yyyyMMddHHmmss
        Dim strDateTime As String = ""

        ' IsDate and Convert.ToDateTime both read strIn by the current culture, and text they
        ' cannot read gives the empty string. HH is the 24-hour clock: 2:11:08 PM on 18 Jan 2017
        ' gives 20170118141108.
        If IsDate(strIn) Then
            strDateTime = Format(Convert.ToDateTime(strIn), "yyyyMMddHHmmss")
        End If

        Return strDateTime

    End Function

    Public Shared Function ssDateTimeWithT(ByVal strIn As String, ByVal blnIncludeSeconds As Boolean) As String

        'Return a string from a date object, like yyyyMMddTHHmmss
        Dim strDateTime As String = ""

        ' T is no date format specifier and is copied as it stands. 18 Jan 2017 14:11:08 gives
        ' 20170118T141108, or 20170118T1411 without seconds.
        If IsDate(strIn) Then
            If blnIncludeSeconds Then
                strDateTime = Format(Convert.ToDateTime(strIn), "yyyyMMddTHHmmss")
            Else
                strDateTime = Format(Convert.ToDateTime(strIn), "yyyyMMddTHHmm")
            End If

        End If

        Return strDateTime

    End Function

    Public Shared Function ssUnAmericanise(strIn As String) As String

        'version 2: more error handling

        'convert from a format such as 01/10/2010 in American format 
        'to 10/01/2010 in UK format
        'Version 2: more robust handling for rogue inputs

        ssUnAmericanise = strIn
        ' If any step throws, strIn is returned unchanged.
        Try
            Dim strDay As String = ssStrings.ssLeftOfChar(strIn, "/")
            Dim strMonth As String = ssStrings.ssBetweenTwoChars(strIn, "/")
            Dim strYear As String = ssStrings.ssRightOfChar(ssStrings.ssRightOfChar(strIn, "/"), "/")

            ssUnAmericanise = strMonth & "/" & strDay & "/" & strYear

        Catch ex As Exception

        End Try

    End Function

End Class
