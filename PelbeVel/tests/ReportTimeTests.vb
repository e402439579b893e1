Imports Xunit

''' <summary>
''' L3 report time windows and L4 their names and pick lists.
''' </summary>
Public Class ReportTimeTests

    ''' <summary>
    ''' The window each PredefinedReportTime stands for, read from the same clock as the call.
    ''' </summary>
    Private Shared Function ExpectedWindow(kind As PredefinedReportTime, day As Date) As Date()
        ' Now is cut to whole minutes, matching the windows built from it.
        Dim n = Date.Now
        Dim now As New Date(n.Year, n.Month, n.Day, n.Hour, n.Minute, 0)
        Dim today = Date.Today
        ' 86399 = 24 × 3600 - 1, so endOf gives the last second of the same day.
        Dim endOf = Function(d As Date) d.Date.AddSeconds(86399)
        ' monthStart(k) is the first day of the month k months back; monthStart(0) is the first
        ' day of this month.
        Dim monthStart = Function(months As Integer) New Date(today.AddMonths(-months).Year, today.AddMonths(-months).Month, 1)
        Dim minutes = New Dictionary(Of PredefinedReportTime, Integer) From {
            {PredefinedReportTime.Last5Minutes, 5}, {PredefinedReportTime.Last10Minutes, 10}, {PredefinedReportTime.Last15Minutes, 15},
            {PredefinedReportTime.Last30Minutes, 30}, {PredefinedReportTime.Last45Minutes, 45}, {PredefinedReportTime.LastHour, 60},
            {PredefinedReportTime.Last2Hours, 120}, {PredefinedReportTime.Last3Hours, 180}, {PredefinedReportTime.Last6Hours, 360},
            {PredefinedReportTime.Last12Hours, 720}, {PredefinedReportTime.Last18Hours, 1080}, {PredefinedReportTime.Last24Hours, 1440},
            {PredefinedReportTime.Past48Hours, 2880}}
        ' Minute windows end one second before the current whole minute. Example: at 10:07:40,
        ' Last5Minutes runs from 10:02:00 to 10:06:59.
        If minutes.ContainsKey(kind) Then Return {now.AddMinutes(-minutes(kind)), now.AddSeconds(-1)}
        ' (DayOfWeek + 6) Mod 7 counts days since Monday, with Sunday giving 6. Subtracting 7 more
        ' reaches the Monday of the previous week. On a Wednesday, (3 + 6) Mod 7 = 2, so monday is
        ' 9 days back.
        Dim monday = today.AddDays(-((today.DayOfWeek + 6) Mod 7) - 7)
        Select Case kind
            Case PredefinedReportTime.Today : Return {today, endOf(today)}
            Case PredefinedReportTime.Yesterday : Return {today.AddDays(-1), endOf(today.AddDays(-1))}
            ' Last2Days and Last7Days include today, while Last14Days and Last30Days end
            ' yesterday.
            Case PredefinedReportTime.Last2Days : Return {today.AddDays(-2), endOf(today)}
            Case PredefinedReportTime.Last7Days : Return {today.AddDays(-7), endOf(today)}
            ' The sliding window uses now rather than midnight, and it ends at now itself.
            Case PredefinedReportTime.Last7DaysSliding : Return {now.AddDays(-7), now}
            Case PredefinedReportTime.LastWeek : Return {monday, endOf(monday.AddDays(6))}
            Case PredefinedReportTime.Last14Days : Return {today.AddDays(-14), endOf(today.AddDays(-1))}
            Case PredefinedReportTime.Last30Days : Return {today.AddDays(-30), endOf(today.AddDays(-1))}
            Case PredefinedReportTime.LastMonth : Return {monthStart(1), monthStart(0).AddSeconds(-1)}
            Case PredefinedReportTime.ByDateTime_Day : Return {day.Date, endOf(day)}
        End Select
        ' Past2Month to Past6Month: from the first of that month to the end of last month.
        Return {monthStart(kind - PredefinedReportTime.LastMonth + 1), monthStart(0).AddSeconds(-1)}
    End Function

    <Fact>
    Public Sub SetPredefinedReportTimeFillsEveryWindow()
        ' A leap day checks that ByDateTime_Day ends at its own 23:59:59.
        Dim day As New Date(2024, 2, 29, 15, 45, 0)
        ' Near a minute boundary the test waits 3 seconds, so the call and the expected window
        ' read the same minute.
        If Date.Now.Second >= 58 Then Threading.Thread.Sleep(3000)
        For Each kind As PredefinedReportTime In [Enum].GetValues(GetType(PredefinedReportTime))
            Dim rt As ReportTime = SetPredefinedReportTime(kind, day)
            Dim window = ExpectedWindow(kind, day)
            ' Assert.True with a message names the failing kind, which Assert.Equal on the text
            ' would not.
            Assert.True(window(0).ToString = rt.TimeFromText, kind.ToString & " from " & rt.TimeFromText)
            Assert.True(window(1).ToString = rt.TimeToText, kind.ToString & " to " & rt.TimeToText)
            ' DateToUtc reads the short time text, so TimeFrom and TimeTo drop the seconds.
            Assert.Equal(DateTimeToUtc(window(0).AddSeconds(-window(0).Second)), CLng(rt.TimeFrom))
            Assert.Equal(DateTimeToUtc(window(1).AddSeconds(-window(1).Second)), CLng(rt.TimeTo))
        Next
    End Sub

    <Fact>
    Public Sub SetPredefinedTimeRangeRunsFromTheGivenTime()
        Dim start As New Date(2026, 3, 14, 22, 30, 0)
        ' Hour2 adds 7200 seconds from the given time and crosses midnight into the next day.
        Dim rt As ReportTime = SetPredefinedTimeRange(PredefinedTimeRange.Hour2, start)
        Assert.Equal(start, rt.TimeFromDate)
        Assert.Equal(New Date(2026, 3, 15, 0, 30, 0), rt.TimeToDate)
        Assert.Equal(start.ToString, rt.TimeFromText)
        Assert.Equal(rt.TimeToDate.ToString, rt.TimeToText)
        Assert.Equal(DateTimeToUtc(start), CLng(rt.TimeFrom))
        Assert.Equal(CLng(rt.TimeFrom) + 7200, CLng(rt.TimeTo))
    End Sub

    <Fact>
    Public Sub DateRangesAndSpans()
        ' Last month ends on the last second of its final day, here the leap day.
        Dim range As DateTimeRange = getLastMonth(New Date(2024, 3, 15))
        Assert.Equal(New Date(2024, 2, 1), range.StartDatetime)
        Assert.Equal(New Date(2024, 2, 29, 23, 59, 59), range.EndDateTime)
        ' getLast7days starts eight days before the given day and ends at the last second of the
        ' day before it.
        range = getLast7days(New Date(2026, 3, 10))
        Assert.Equal(New Date(2026, 3, 2), range.StartDatetime)
        Assert.Equal(New Date(2026, 3, 9, 23, 59, 59), range.EndDateTime)
        ' getLastdays with 3 starts four days back and crosses into the previous month.
        range = getLastdays(New Date(2026, 3, 1), 3)
        Assert.Equal(New Date(2026, 2, 25), range.StartDatetime)
        Assert.Equal(New Date(2026, 2, 28, 23, 59, 59), range.EndDateTime)
        Dim before = Date.Now
        ' getLast6Month starts at midnight six months back and ends at the moment of the call.
        range = getLast6Month(New Date(2026, 3, 10))
        Assert.Equal(New Date(2025, 9, 10), range.StartDatetime)
        Assert.InRange(range.EndDateTime, before, Date.Now)
        ' 12 × 3600 = 43200 seconds.
        Assert.Equal(43200L, setPredefinedReportTimeAsSeconds(PredefinedReportTime.Last12Hours))
        ' 24 hours are 86400 seconds, times 100 hundredths = 8640000.
        Assert.Equal(8640000L, setPredefinedReportTimeAsSystemUptime(PredefinedReportTime.Last24Hours))
        ' 30 × 86400 × 1000 = 2592000000 milliseconds.
        Assert.Equal(2592000000L, setPredefinedReportTimeAsMilliSeconds(PredefinedReportTime.Last30Days))
    End Sub

    <Fact>
    Public Sub TimeRangeNamesAndPickLists()
        For Each kind As PredefinedReportTime In [Enum].GetValues(GetType(PredefinedReportTime))
            If kind <> PredefinedReportTime.ByDateTime_Day Then
                ' Every kind except ByDateTime_Day maps to a description and back to itself.
                Assert.Equal(kind, getPredefinedReportTimeFromText(getPredefinedReportDescriptionFromPredefinedReportTime(kind)))
            End If
        Next
        ' ByDateTime_Day has no description of its own.
        Assert.Equal("Unknown Time Range", getPredefinedReportDescriptionFromPredefinedReportTime(PredefinedReportTime.ByDateTime_Day))
        For Each text As String In PredefinedDataTimeRangeArray()
            Assert.Equal(text, getPredefinedReportDescriptionFromPredefinedReportTime(getPredefinedReportTimeFromText(text)))
        Next
        Dim ranges = PredefinedTimeRangeArray()
        Assert.Equal(17, ranges.Length)
        For Each text As String In ranges
            Assert.Equal(text, getPredefinedTimeRangeDescriptionFromPredefinedTimeRange(getPredefinedTimeRangeFromPredefinedTimeRangeDescription(text)))
        Next
        ' Text matching no range falls back to Min5.
        Assert.Equal(PredefinedTimeRange.Min5, getPredefinedTimeRangeFromPredefinedTimeRangeDescription("11 Min"))
        Dim halfHours = DateTimeRangesArray()
        ' 48 half-hour slots fill a day. Slot 27 is 27 × 30 minutes, which is 13:30.
        Assert.Equal(48, halfHours.Length)
        Assert.Equal("13:30", halfHours(27))
    End Sub

End Class
