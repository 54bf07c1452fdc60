''' <summary>
''' Checks the ssDatesAndTimes helpers against fixed dates whose answers can be worked by hand,
''' against today-relative answers rebuilt from Date.Today inside the test, and against text forms
''' of dates and times. Most fixed cases start from Wednesday 15 February 2023 at 10:30, whose
''' Sunday-based week runs from 12 to 18 February. The today-relative assertions read the clock
''' separately from the helpers, so they rely on both reads falling on the same day. The culture
''' case swaps the thread culture and restores it in a Finally block, so later tests on that thread
''' see the original culture.
''' </summary>
Public Class DatesTests

    <Fact>
    Public Sub DateArithmeticFindsBoundariesAndSteps()
        ' The boundary and month helpers are expected to return midnight, since they are compared
        ' with New Date values, while the week steps keep 10:30 because they are compared with
        ' dt.AddDays.
        Dim dt As New Date(2023, 2, 15, 10, 30, 0)
        ' Weeks start on Sunday by default and 1 January 2023 was a Sunday, so the weeks run 1–7,
        ' 8–14, and so on, and 12–18 February is week 7.
        Assert.Equal(7, ssDatesAndTimes.ssWeekNo(dt))
        Assert.Equal(New Date(2023, 1, 1), ssDatesAndTimes.ssFirstDayOfThisYear(dt))
        Assert.Equal(New Date(2023, 12, 31), ssDatesAndTimes.ssLastDayOfThisYear(dt))
        Assert.Equal(New Date(2023, 1, 1), ssDatesAndTimes.ssFirstOfLastMonth(dt))
        Assert.Equal(New Date(2023, 1, 31), ssDatesAndTimes.ssEndOfLastMonth(dt))
        Assert.Equal(New Date(2023, 2, 1), ssDatesAndTimes.ssFirstOfThisMonth(dt))
        Assert.Equal(New Date(2023, 2, 28), ssDatesAndTimes.ssEndOfThisMonth(dt))
        Assert.Equal(New Date(2023, 3, 1), ssDatesAndTimes.ssFirstOfNextMonth(dt))
        Assert.Equal(New Date(2023, 3, 31), ssDatesAndTimes.ssEndOfNextMonth(dt))
        Assert.Equal(New Date(2023, 4, 1), ssDatesAndTimes.ssFirstOfNextButOneMonth(dt))
        Assert.Equal(New Date(2023, 4, 30), ssDatesAndTimes.ssEndOfNextButOneMonth(dt))
        Assert.Equal(New Date(2023, 5, 1), ssDatesAndTimes.ssFirstOfNextButTwoMonth(dt))
        Assert.Equal(New Date(2023, 5, 31), ssDatesAndTimes.ssEndOfNextButTwoMonth(dt))
        ' Three months on, in May, the day is expected to be 28 rather than May's last day, 31.
        Assert.Equal(New Date(2023, 5, 28), ssDatesAndTimes.ssSafeMonthEnd(dt, 3))
        Assert.Equal(New Date(2023, 1, 1), ssDatesAndTimes.ssFirstDayOfThisQuarter(dt))
        Assert.Equal(New Date(2023, 3, 31), ssDatesAndTimes.ssLastDayOfThisQuarter(dt))
        Assert.Equal(dt.AddDays(-7), ssDatesAndTimes.ssDeductOneWeek(dt))
        Assert.Equal(dt.AddDays(7), ssDatesAndTimes.ssAddOneWeek(dt))
        Assert.Equal(dt.AddDays(21), ssDatesAndTimes.ssAddNoOfWeeks(dt, 3))
        Assert.Equal(New Date(2023, 1, 15), ssDatesAndTimes.ssDeductOneMonth(dt))
        Assert.Equal(New Date(2022, 11, 15), ssDatesAndTimes.ssDeductNoOfMonths(dt, 3))
        Assert.Equal(New Date(2023, 3, 15), ssDatesAndTimes.ssAddOneMonth(dt))
        ' 31 January plus a month overflows February 2023's 28 days by three, so the result rolls
        ' on to 3 March instead of being clamped to 28 February as Date.AddMonths would give.
        Assert.Equal(New Date(2023, 3, 3), ssDatesAndTimes.ssAddOneMonth(New Date(2023, 1, 31)))
        Assert.Equal(New Date(2023, 7, 15), ssDatesAndTimes.ssAddNoOfMonths(dt, 5))
        ' Six months from February is August; True asks for that month's last day (31) and False
        ' for its first.
        Assert.Equal(New Date(2023, 8, 31), ssDatesAndTimes.ssAddHalfYear(dt, True))
        Assert.Equal(New Date(2023, 8, 1), ssDatesAndTimes.ssAddHalfYear(dt, False))
        ' A year on lands in February 2024, a leap year, so the last-day form gives the 29th.
        Assert.Equal(New Date(2024, 2, 29), ssDatesAndTimes.ssAddOneYear(dt, True))
        Assert.Equal(New Date(2024, 2, 1), ssDatesAndTimes.ssAddOneYear(dt, False))
        Assert.Equal(New Date(2023, 2, 12), ssDatesAndTimes.ssThisWeekStart(dt))
        Assert.Equal(New Date(2023, 2, 13), ssDatesAndTimes.ssThisWeekStart(dt, True))
        ' Sunday 19 February maps back to Monday 13, not forward to Monday 20.
        Assert.Equal(New Date(2023, 2, 13), ssDatesAndTimes.ssThisWeekStart(New Date(2023, 2, 19), True))
        Assert.Equal(New Date(2023, 2, 17), ssDatesAndTimes.ssFridayOfThisWeek(dt))
        ' A Saturday gives the Friday six days later (the 24th), not the day before, while a
        ' weekday gives the Friday of its own week.
        Assert.Equal(New Date(2023, 2, 24), ssDatesAndTimes.ssFridayOfThisWeek(New Date(2023, 2, 18)))

        Dim dtToday As Date = Date.Today
        ' DayOfWeek counts Sunday as 0, so subtracting it gives this week's Sunday; for a
        ' Wednesday that is three days back.
        Dim dtSunday As Date = dtToday.AddDays(-CInt(dtToday.DayOfWeek))
        Assert.Equal(dtSunday, ssDatesAndTimes.ssThisWeekStart())
        Assert.Equal(dtSunday.AddDays(-7), ssDatesAndTimes.ssLastWeekStart())
        Assert.Equal(dtSunday.AddDays(7), ssDatesAndTimes.ssNextWeekStart())
        ' Monday-based weeks, which start six days back on a Sunday.
        Dim dtMonday As Date = ssDatesAndTimes.ssThisWeekStart(dtToday, True)
        ' The Monday expectation comes from the helper itself, so these two lines check only the
        ' seven-day steps around it.
        Assert.Equal(dtMonday.AddDays(-7), ssDatesAndTimes.ssLastWeekStart(True))
        Assert.Equal(dtMonday.AddDays(7), ssDatesAndTimes.ssNextWeekStart(True))
        Assert.Equal(ssDatesAndTimes.ssFridayOfThisWeek(dtToday), ssDatesAndTimes.ssThisFriday())
        Assert.Equal(dtToday.AddDays(1), ssDatesAndTimes.ssTomorrow())
        Assert.Equal(dtToday.AddDays(-1), ssDatesAndTimes.ssYesterday())
        Dim dtPrevious As Date = dtToday.AddDays(-1)
        ' Only Saturdays and Sundays are skipped, so a Monday's previous working day is the Friday
        ' three days back.
        While dtPrevious.DayOfWeek = DayOfWeek.Saturday OrElse dtPrevious.DayOfWeek = DayOfWeek.Sunday
            dtPrevious = dtPrevious.AddDays(-1)
        End While
        ' The working-day helpers return day/month/year text, not a Date.
        Assert.Equal(Format(dtPrevious, "dd/MM/yyyy"), ssDatesAndTimes.ssGetPreviousWorkingDay())
        Dim dtNext As Date = dtToday.AddDays(1)
        While dtNext.DayOfWeek = DayOfWeek.Saturday OrElse dtNext.DayOfWeek = DayOfWeek.Sunday
            dtNext = dtNext.AddDays(1)
        End While
        Assert.Equal(Format(dtNext, "dd/MM/yyyy"), ssDatesAndTimes.ssGetNextWorkingDay())
        Assert.True(ssDatesAndTimes.ssDate1IsBeforeDate2(dt, dt.AddSeconds(1)))
        ' The check is strict, so equal moments give False.
        Assert.False(ssDatesAndTimes.ssDate1IsBeforeDate2(dt, dt))
        Assert.True(ssDatesAndTimes.ssDateIsInThePast(dtToday.AddDays(-1)))
        ' Midnight today is earlier than the current moment yet does not count as past, so the
        ' check works on whole days rather than on Date.Now.
        Assert.False(ssDatesAndTimes.ssDateIsInThePast(dtToday))
        Assert.True(ssDatesAndTimes.ssDateIsInTheFuture(dtToday.AddHours(1)))
        ' Anything up to the end of today is not after tonight; the midnight that starts tomorrow
        ' is.
        Assert.False(ssDatesAndTimes.ssDateIsAfterTonight(dtToday.AddHours(23)))
        Assert.True(ssDatesAndTimes.ssDateIsAfterTonight(dtToday.AddDays(1)))
        ' Allows five seconds of drift between the two clock reads.
        Assert.True(Math.Abs((ssDatesAndTimes.ssExactTime() - Date.Now).TotalSeconds) < 5)
    End Sub

    <Fact>
    Public Sub FirstPartialWeekIsWeekOne()
        ' 1 January 2024 was a Monday, so Monday to Saturday is week 1 and Sunday 7 January starts
        ' week 2.
        Assert.Equal(1, ssDatesAndTimes.ssWeekNo(New Date(2024, 1, 1)))
        Assert.Equal(1, ssDatesAndTimes.ssWeekNo(New Date(2024, 1, 6)))
        Assert.Equal(2, ssDatesAndTimes.ssWeekNo(New Date(2024, 1, 7)))
        ' With True, the week holding 1 January is week 1 when four of its days fall in the new
        ' year (2026 begins on a Thursday) and week 0 when only three do (2027 begins on a
        ' Friday).
        Assert.Equal(1, ssDatesAndTimes.ssWeekNo(New Date(2026, 1, 1), True))
        Assert.Equal(0, ssDatesAndTimes.ssWeekNo(New Date(2027, 1, 1), True))
    End Sub

    <Fact>
    Public Sub QuartersFromTheEndOfAMonth()
        ' Starting from a 31st, the quarter's first day still comes out as 1 April.
        Assert.Equal(New Date(2023, 4, 1), ssDatesAndTimes.ssFirstDayOfThisQuarter(New Date(2023, 5, 31)))
        Assert.Equal(New Date(2023, 6, 30), ssDatesAndTimes.ssLastDayOfThisQuarter(New Date(2023, 5, 31)))
        ' The quarter ends on the 30th of a 30-day month, so from 31 August the end is 30
        ' September and not a day in October.
        Assert.Equal(New Date(2023, 9, 30), ssDatesAndTimes.ssLastDayOfThisQuarter(New Date(2023, 8, 31)))
    End Sub

    <Fact>
    Public Sub MonthFirstCultureKeepsDatesWhole()
        Dim ciSaved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-US reads numeric dates month first.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ' Day 15 cannot be a month, so a day/month swap anywhere in these conversions could
            ' not give back the same date.
            Dim dt As New Date(2016, 2, 15, 14, 11, 8)
            Assert.Equal(dt.Date, ssDatesAndTimes.ssDateWithZeroTime(dt))
            Assert.Equal(dt.Date, ssDatesAndTimes.ssDateWithoutTime(dt))
            Assert.False(ssDatesAndTimes.ssDateIsAfterTonight(Date.Today.AddHours(12)))
            Assert.True(ssDatesAndTimes.ssDateIsAfterTonight(Date.Today.AddDays(1)))
        Finally
            ' Restoring the saved culture keeps en-US from reaching other tests that run on this
            ' thread.
            Threading.Thread.CurrentThread.CurrentCulture = ciSaved
        End Try
    End Sub

    <Fact>
    Public Sub DatesAndTimesBecomeText()
        Dim dt As New Date(2016, 2, 5, 14, 11, 8)
        ' Month, day, then a two-digit year, so 5 February 2016 becomes 02/05/16.
        Assert.Equal("02/05/16", ssDatesAndTimes.ssAmericanDateString(dt))
        ' A month-first date literal in # delimiters with a four-digit year; the next two lines
        ' fix the time at 17:00 and 23:59 whatever time the input holds.
        Assert.Equal("#02/05/2016#", ssDatesAndTimes.ssAccessDateString(dt))
        Assert.Equal("#02/05/2016 17:00#", ssDatesAndTimes.ssAccessDateString1700(dt))
        Assert.Equal("#02/05/2016 23:59#", ssDatesAndTimes.ssAccessDateString2359(dt))
        ' Day, month name and year, with the time set to the start of the day or, on the next
        ' line, to its last second.
        Assert.Equal("05 February 2016 00:00:00AM", ssDatesAndTimes.ssSQLDateString(dt))
        Assert.Equal("05 February 2016 11:59:59PM", ssDatesAndTimes.ssSQLDateString2359(dt))
        Assert.Equal("2016-02-05", ssDatesAndTimes.ssDateStringYMD(dt))
        ' Suffixes follow the last digit except for 11 to 13: 21 gives st, 2 gives nd, 3 gives rd,
        ' and 12 and 4 give th.
        Assert.Equal({"st", "nd", "rd", "th", "th"}, {"21", "2", "3", "12", "4"}.Select(Function(s) ssDatesAndTimes.ssDateSuffix(s)))
        ' The input is read day first, so 05/02/2016 is 5 February 2016, a Friday; True gives the
        ' three-letter upper-case form.
        Assert.Equal("Friday", ssDatesAndTimes.ssGetWeekdayFromDate("05/02/2016", False))
        Assert.Equal("FRI", ssDatesAndTimes.ssGetWeekdayFromDate("05/02/2016", True))
        ' Parts are read as hours, minutes and seconds from the right: 1*3600 + 2*60 + 3 = 3723,
        ' 1:30 is 90, and a bare 90 is seconds.
        Assert.Equal(3723.0, ssDatesAndTimes.ssTimeAsSeconds("1:02:03"))
        Assert.Equal(90.0, ssDatesAndTimes.ssTimeAsSeconds("1:30"))
        Assert.Equal(90.0, ssDatesAndTimes.ssTimeAsSeconds("90"))
        ' Non-numeric parts and more than three parts both give 0.
        Assert.Equal(0.0, ssDatesAndTimes.ssTimeAsSeconds("a:b"))
        Assert.Equal(0.0, ssDatesAndTimes.ssTimeAsSeconds("1:2:3:4"))
        ' Fields are not zero-padded and leading zero fields are dropped; the second argument sets
        ' the decimal places of the seconds, so 75.25 with one place gives 1:15.3.
        Assert.Equal("1:2:3.50", ssDatesAndTimes.ssFormatTimeFromSeconds(3723.5, 2))
        Assert.Equal("1:15.3", ssDatesAndTimes.ssFormatTimeFromSeconds(75.25, 1))
        Assert.Equal("9.50", ssDatesAndTimes.ssFormatTimeFromSeconds(9.5, 2))
        Assert.Equal("02/11/2013", ssDatesAndTimes.ssReplaceCharsInDate("02.11.2013"))
        Assert.Equal(dt.Date, ssDatesAndTimes.ssDateWithZeroTime(dt))
        Assert.Equal(dt.Date, ssDatesAndTimes.ssDateWithoutTime(dt))
        Assert.Equal(New Date(2017, 1, 18), ssDatesAndTimes.ssDateTimeFromyyyyMMdd("20170118"))
        ' Input shorter than eight digits gives Date.MinValue rather than an exception.
        Assert.Equal(Date.MinValue, ssDatesAndTimes.ssDateTimeFromyyyyMMdd("2017"))
        ' Fourteen digits are read as yyyyMMddHHmmss, and an empty string gives Date.MinValue.
        Assert.Equal(New Date(2017, 1, 18, 14, 11, 8), ssDatesAndTimes.ssDateTimeFromLineScanner("20170118141108"))
        Assert.Equal(Date.MinValue, ssDatesAndTimes.ssDateTimeFromLineScanner(""))
        ' The reverse direction takes day-first text and returns "" when the text cannot be read
        ' as a date.
        Assert.Equal("20170118141108", ssDatesAndTimes.ssDateTimeToLineScanner("18/01/2017 14:11:08"))
        Assert.Equal("", ssDatesAndTimes.ssDateTimeToLineScanner("not a date"))
        ' True keeps the seconds after the T; False stops at minutes.
        Assert.Equal("20170118T141108", ssDatesAndTimes.ssDateTimeWithT("18/01/2017 14:11:08", True))
        Assert.Equal("20170118T1411", ssDatesAndTimes.ssDateTimeWithT("18/01/2017 14:11:08", False))
        ' Swaps the first two fields of the date text.
        Assert.Equal("10/01/2010", ssDatesAndTimes.ssUnAmericanise("01/10/2010"))
    End Sub

End Class
