Imports Xunit

''' <summary>
''' L3 report time windows and L4 their names, through the library's own calls.
''' </summary>
Public Class ReportTimeTests

    <Fact>
    Public Sub SetPredefinedReportTimeTodaySpansToday()
        Dim rt As ReportTime = SetPredefinedReportTime(PredefinedReportTime.Today)
        Assert.Equal(Today.ToString, rt.TimeFromText)
        Assert.Equal(Today.AddSeconds(86399).ToString, rt.TimeToText)
        Assert.Equal(DateTimeToUtc(Today), CLng(rt.TimeFrom))
        ' DateToUtc reads the short time text, so the seconds of 23:59:59 are not counted.
        Assert.Equal(DateTimeToUtc(Today.AddMinutes(1439)), CLng(rt.TimeTo))
    End Sub

    <Fact>
    Public Sub SetPredefinedTimeRangeRunsFromTheGivenTime()
        Dim start As New Date(2026, 3, 14, 22, 30, 0)
        Dim rt As ReportTime = SetPredefinedTimeRange(PredefinedTimeRange.Hour2, start)
        Assert.Equal(start, rt.TimeFromDate)
        Assert.Equal(New Date(2026, 3, 15, 0, 30, 0), rt.TimeToDate)
        Assert.Equal(start.ToString, rt.TimeFromText)
        Assert.Equal(rt.TimeToDate.ToString, rt.TimeToText)
        Assert.Equal(DateTimeToUtc(start), CLng(rt.TimeFrom))
        Assert.Equal(CLng(rt.TimeFrom) + 7200, CLng(rt.TimeTo))
    End Sub

    <Fact>
    Public Sub GetLastMonthSpansThePreviousMonth()
        Dim range As DateTimeRange = getLastMonth(New Date(2024, 3, 15))
        Assert.Equal(New Date(2024, 2, 1), range.StartDatetime)
        Assert.Equal(New Date(2024, 2, 29, 23, 59, 59), range.EndDateTime)
    End Sub

End Class
