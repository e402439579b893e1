' Each enum below has one member, the unset value a new object's field holds.
<Serializable()> Public Enum DashboardTableStyle
    None
End Enum

<Serializable()> Public Enum DashboardReportQueryInterval
    None
End Enum

<Serializable()> Public Enum DashboardObjectStyle
    None
End Enum

<Serializable()> Public Enum DashboardGaugeStyle
    None
End Enum

<Serializable()> Public Enum ScaleType
    None
End Enum

<Serializable()> Public Enum ScaleFormat
    None
End Enum
