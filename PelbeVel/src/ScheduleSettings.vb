''' <summary>
''' Holds serializable settings for a scheduled job, covering interval, timing, action, notification
''' lists, months and weekdays. It also holds maintenance-mode and Windows services baseline targets
''' given as device lists and group numbers. AddMonth and AddWeekday append a value only if it is
''' not already present, so each list stays free of duplicates when filled through them.
''' </summary>
<Serializable>
Public Class ScheduleSettings
    Public ScheduleSettingsID As String
    Public Description As String
    Public Interval As ScheduleInterval
    Public Action As ScheduleActions
    Public Every As Int64
    Public ScheduleDatetimeType As ScheduleDateTimeType
    Public StartdateTime As DateTime
    Public EndDateTime As DateTime
    Public LastDatetime As DateTime
    ''' <summary>
    ''' ScheduleData and the recipient and notification lists are untyped ArrayLists created empty
    ''' along with the object.
    ''' </summary>
    Public ScheduleData As New ArrayList
    Public status As ScheduleStatus
    Public MailEnable As Boolean
    Public MailRecipients As New ArrayList
    Public SuccessScheduleNotificationEnabled As Boolean
    Public SuccessScheduleNotificationArray As New ArrayList
    Public FailedScheduleNotificationEnabled As Boolean
    Public FailedScheduleNotificationArray As New ArrayList

    Public Day As Integer
    Public Hour As Integer
    Public Minute As Integer

    Private _Months As New List(Of ScheduleMonth)
    Private _Weekdays As New List(Of ScheduleWeekday)

    ''' <summary>
    ''' Returns the list itself, not a copy, so adding through Months or Weekdays skips the
    ''' duplicate check in AddMonth and AddWeekday.
    ''' </summary>
    Public ReadOnly Property Months() As List(Of ScheduleMonth)
        Get
            Return _Months
        End Get
    End Property

    Public Sub AddMonth(ByVal Month As ScheduleMonth)
        If Not _Months.Contains(Month) Then
            Me.Months.Add(Month)
        End If
    End Sub


    Public ReadOnly Property Weekdays() As List(Of ScheduleWeekday)
        Get
            Return _Weekdays
        End Get

    End Property

    Public Sub AddWeekday(ByVal Weekday As ScheduleWeekday)
        If Not (_Weekdays.Contains(Weekday)) Then
            _Weekdays.Add(Weekday)
        End If
    End Sub

End Class
<Serializable>
Public Class MaintenanceModeSettings
    Public ManualMaintenanceMode As Boolean
    Public MaintenanceTimeRange As PredefinedTimeRange
    Public Devices As New List(Of String)
    Public DeviceGroups As New List(Of Integer)
    Public Description As String
End Class
<Serializable>
Public Class RebootDeviceMaintenanceModeSettings
    Public RebootMaintenanceMode As MaintenanceMode
    Public MaintenanceTimeRange As PredefinedTimeRange
    Public Devices As New List(Of String)
    Public DeviceGroups As New List(Of Integer)
    Public Description As String
End Class
<Serializable>
Public Class SchWindowsServicesBaselineSettings
    Public Devices As New List(Of String)
    Public DeviceGroups As New List(Of Integer)
End Class
