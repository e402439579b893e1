<Serializable()> Public Enum ScheduleMonth
    January
    February
    March
    April
    May
    June
    July
    August
    September
    October
    November
    December
End Enum

<Serializable()> Public Enum ScheduleWeekday
    Monday
    Tuesday
    Wednesday
    Thursday
    Friday
    Saturday
    Sunday
End Enum

' Each enum below has one member, the unset value a new object's field holds.
<Serializable()> Public Enum ScheduleInterval
    None
End Enum

<Serializable()> Public Enum ScheduleStatus
    None
End Enum

<Serializable()> Public Enum ScheduleDateTimeType
    None
End Enum

<Serializable()> Public Enum ScheduleActions
    None
End Enum
