''' <summary>
''' A report window as SetPredefinedReportTime and SetPredefinedTimeRange fill it: TimeFrom and
''' TimeTo are the seconds DateToUtc returns, the texts are the same instants as strings.
''' </summary>
<Serializable()> Public Class ReportTime
    Public TimeFrom As Integer
    Public TimeTo As Integer
    Public TimeFromText As String
    Public TimeToText As String
    Public TimeFromDate As Date
    Public TimeToDate As Date
End Class

''' <summary>
''' Start and end of a date range, as getLastMonth, getLast7days, getLastdays and getLast6Month
''' return it.
''' </summary>
<Serializable()> Public Class DateTimeRange
    Public StartDatetime As DateTime
    Public EndDateTime As DateTime
End Class

<Serializable()> Public Enum PredefinedReportTime
    Today
    Yesterday
    Last2Days
    Last7Days
    Last7DaysSliding
    LastWeek
    Last14Days
    Last30Days
    LastMonth
    Past2Month
    Past3Month
    Past4Month
    Past5Month
    Past6Month
    LastHour
    Last2Hours
    Last3Hours
    Last6Hours
    Last12Hours
    Last18Hours
    Last24Hours
    Past48Hours
    Last5Minutes
    Last10Minutes
    Last15Minutes
    Last30Minutes
    Last45Minutes
    ByDateTime_Day
End Enum

<Serializable()> Public Enum PredefinedTimeRange
    Min5
    Min10
    Min15
    Min20
    Min25
    Min30
    Min45
    Min60
    Hour2
    Hour3
    Hour4
    Hour5
    Hour6
    Hour7
    Hour8
    Hour9
    Hour10
End Enum
