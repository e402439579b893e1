' Declares serializable data holders for reports, chart series, device groups, monitor samples and
' SNMP interface records, plus ReportDataCollection, a list of reports reached by position or by
' ReportToken. Apart from ReportDataCollection, every type here is a class of public fields with
' no logic, so its state is whatever callers assign and whatever serialization restores.
' ReportData gathers one report's selection, query, chart, legend, mail, schedule and threshold
' settings. ReportDataCollection keeps ReportData objects in a private ArrayList, and its
' token-based members scan that list in order and act on the first match.
Imports System.Xml.Serialization
Imports RedfishClasses.API

''' <summary>
''' XmlInclude lets XmlSerializer recognise ReportInternIPData objects that sit inside object-typed
''' members, such as the ArrayList fields below, which it could not map otherwise. Fields created
''' with New start as empty lists. InternalIPnetRanges, SQLInternalIP, ChartTypes, ChartLegends and
''' ChartDataPointTooltip's neighbours without initialisers stay Nothing until a caller assigns
''' them, so readers must check them first.
''' </summary>
<Serializable(), XmlInclude(GetType(ReportInternIPData))> Public Class ReportData
    ' select data to show
    Public valMonitorGroup As Boolean
    Public valDevice As Boolean
    Public valSNMPInterface As Boolean
    Public valTimerange As Boolean

    Public Data As DataSetData

    Public ReportName As String
    Public ReportDescription As String
    Public ReportGroup As String
    Public ReportToken As String
    Public ReportGuid As String
    Public ReportFolder As String
    Public ConfigurationFile As String

    Public EnableChart As Boolean
    Public EnableTable As Boolean
    Public EnableGauge As Boolean

    ' Device Selection
    Public FromDateTime As String = ""
    Public ToDateTime As String = ""
    Public DeviceSelection As String = ""
    Public DeviceSelectionDescription As String = ""
    ''' <summary>
    ''' Each ArrayList is created with the object, so Count is 0 on a new report instead of raising
    ''' an exception. The elements are untyped, so their type depends only on what callers add.
    ''' </summary>
    Public DeviceArray As New ArrayList
    Public MonitorLists As New ArrayList
    Public DeviceGroups As New ArrayList
    Public DeviceType As String = ""
    Public IPSelection As String = ""
    Public PredefinedTime As PredefinedReportTime
    Public InterfaceType As SNMP_InterfaceType

    Public SNMPInterface As Integer
    Public SNMPDevice As New ArrayList
    ''' <summary>
    ''' The members are numbered 0 to 9 in declaration order, so ByPort is 0 and ByEvent is 9.
    ''' Reordering them changes the meaning of any value kept as a number.
    ''' </summary>
    Public Enum IPSelectionType
        ByPort
        ByTcpPort
        ByUdpPort
        ByIcmpPort
        ByAddress
        ByTcpAddress
        ByUdpAddress
        ByIcmpAddress
        ByAlert
        ByEvent
    End Enum
    ''' <summary>
    ''' A report that never sets this field queries by address.
    ''' </summary>
    Public IPQyerySelectionType As IPSelectionType = IPSelectionType.ByAddress
    Public DatabaseType As DatabaseType
    Public SQLQuery As String
    Public SQLQueryBackup As String
    Public SQLCreateQuery As String
    Public SQLCountQuery As String
    Public SQLPage As Long
    Public SQLPageSize As Long
    Public SQLFromTime As String
    Public SQLToTime As String
    Public SQLInternalIP As String()
    Public InternalIPnetRanges As ArrayList
    Public ChartLimit As Integer
    Public ChartType As String
    Public ChartTypes As String()
    Public Chart3D As Boolean
    Public ChartIndexed As Boolean
    Public ChartInterval As Boolean
    Public ChartValueTypes As Integer
    Public ChartDateTimeValueTypes As Integer
    Public ChartLegends As String()
    Public ChartShowMarker As Boolean
    Public ChartShowBorder As Boolean
    Public ChartShowShadowColor As Boolean
    Public ChartShowAxisXEndLabels As Boolean

    ''' <summary>
    ''' Unlike the ArrayList fields after it, this list is typed, so each element is known to be a
    ''' ChartSeriesData with its own colour, axis, marker and forecast settings.
    ''' </summary>
    Public ChartConfSeries As New List(Of ChartSeriesData)
    Public ChartSeries As New ArrayList
    Public ChartSeriesColor As New ArrayList
    Public ChartSeriesLegend As New ArrayList
    Public ChartSeriesAxisY As New ArrayList
    Public ChartSeriesAxisX As New ArrayList
    Public ChartSeriesLineWidth As New ArrayList

    Public ChartSeriesShowMaxValue As New ArrayList
    Public ChartSeriesShowMinValue As New ArrayList
    Public ChartDataPointTooltip As String = ""
    Public ChartDatabindTooltip As Boolean
    Public chartIntervalAndOffset As Boolean
    Public chartIntervalAndOffset_Interval As Integer
    Public chartIntervalAndOffset_IntervalType As Integer
    Public chartIntervalAndOffset_IntervalOffset As Integer
    Public chartIntervalAndOffset_IntervalOffsetType As Integer

    ' legend
    Public EnableLegend As Boolean
    Public EnableLegendCollumns As Boolean
    Public ShowLegendCollumnMin As Boolean
    Public ShowLegendCollumnMax As Boolean
    Public ShowLegendCollumnAvg As Boolean
    Public ShowLegendCollumnTotal As Boolean

    Public ChartXlabel As String
    Public ChartXFormat As String
    Public ChartXShowMargin As Boolean
    Public ChartXShowSubAxis As Boolean

    Public ChartYlabel As String
    Public ChartYFormat As String
    Public ChartMinYaxe As Long
    Public ChartMaxYaxe As Long

    Public ChartY2label As String
    Public ChartY2Format As String
    Public ChartMinY2axe As Long
    Public ChartMaxY2axe As Long

    Public ChartTitle As String
    Public ChartTitleSecondary As String

    Public ChartYaxeRound As Boolean
    Public ChartY2axeRound As Boolean

    ' Mail Report
    Public EnableMailReport As Boolean
    Public MailRecepienst As New ArrayList
    Public AttachDataFile As Boolean

    ' schedule Report
    Public ScheduleReport As Boolean
    Public SchInterval As ScheduleInterval
    Public SchEvery As Long
    Public SchStartDate As Date
    Public SchStartTime As Date

    ' Scale Break
    Public ScaleBreakEnabled As Boolean
    Public ScaleBreakPercent As Integer

    ' Threshold Settings
    Public EnableThreshold As Boolean
    Public InvertThreshold As Boolean
    Public AlertThreshold As Double
    Public WarningThreshold As Double
    Public AlertThresholdColor As String
    Public WarningThresholdColor As String

    Public multipleyvalues As Boolean

End Class
''' <summary>
''' Holds one chart series' display options. The chart type, colours and axes are kept as strings,
''' so nothing here checks that they name valid values.
''' </summary>
<Serializable()> Public Class ChartSeriesData
    Public SeriesChartType As String
    Public SeriesChartColor As String
    Public SeriesChartLegend As String
    Public SeriesAxisY As String
    Public SeriesAxisX As String
    Public SeriesLineWidth As Integer

    Public ShowMaxValue As Boolean
    Public ShowMaxValueColor As String
    Public ShowMinValue As Boolean
    Public ShowMinValueColor As String

    ''' <summary>
    ''' ForecastDays is an Integer count with no range enforced here, so zero or negative values
    ''' pass through unchanged.
    ''' </summary>
    Public ShowForecast As Boolean
    Public ForecastType As String
    Public ForecastDays As Integer
    Public ForecastColor As String

End Class
<Serializable()> Public Class ReportLocationData
    Public LocationName As String
    Public IPLocationNet As String
End Class
''' <summary>
''' Describes one internal address range by start and end strings. Both are free text, so the class
''' neither checks their format nor enforces that the start comes before the end.
''' </summary>
<Serializable()> Public Class ReportInternIPData
    Public IPnetID As Integer
    Public Device As String
    Public Desctription As String
    Public IPnetStart As String
    Public IPnetEnd As String
End Class
''' <summary>
''' Wraps a list of ranges that is created with the object, so a new collection is empty rather than
''' Nothing.
''' </summary>
<Serializable()> Public Class ReportIPnetCollection
    Public IPnetRanges As New ArrayList
End Class
<Serializable()> Public Class DeviceGroupCollection
    Public DeviceGroups As New ArrayList
End Class

<Serializable()> Public Class DeviceGroupData
    Public DeviceGroupID As Integer
    Public DeviceGroupDescription As String
    Public DeviceType As Integer
    Public BindToDeviceType As Boolean
End Class

<Serializable()> Public Class DeviceGroupStatus
    Public DeviceGroupID As Integer
    Public DeviceGroupName As String
    Public DeviceUpStatus As Integer
    Public DeviceDownStatus As Integer
    Public DeviceMaintenanceStatus As Integer
    Public DeviceNoManagementStatus As Integer
End Class
<Serializable()> Public Class DeviceShortGroupData
    Public Hostname As String
    Public IPAddress As String
    Public DeviceType As String
End Class
<Serializable()> Public Class MonitorListCollection
    Public MonitorLists As New ArrayList
End Class
<Serializable()> Public Class MonitorListInfo
    Public ID As Integer
    Public Name As String
    Public Description As String
    Public SLAPeriod As String
    Public SLAGoal As Double
End Class
<Serializable()> Public Class MonitorListItem
    Public MonitorID As Integer
    Public MonitorType As Integer
    Public Device As String
    Public MonitorDescription As String
End Class
''' <summary>
''' Holds one monitor sample: average, minimum and maximum as Double, a string form for non-numeric
''' results, and loss and response counts.
''' </summary>
<Serializable()> Public Class MonitorData
    Public ID As Long
    Public avgval As Double
    Public minval As Double
    Public maxval As Double
    Public strVal As String
    Public Loss As Integer
    Public response As Integer
    Public LastCheck As Long
End Class
<Serializable()> Public Class StorageData
    Public ID As Long
    Public totalstorage As Double
    Public usedstorage As Double
    Public freestorage As Double
    Public Loss As Integer
    Public response As Integer
    Public LastCheck As Long
End Class
<Serializable()> Public Class CPUData
    Public ID As Long
    Public avgval As Double
    Public minval As Double
    Public maxval As Double
    Public strVal As String
    Public Loss As Integer
    Public response As Integer
    Public LastCheck As Long
End Class
''' <summary>
''' The Double totals sit beside Integer percentages, so a percent value carries no fractional part.
''' </summary>
<Serializable()> Public Class MemoryData
    Public ID As Long
    Public totalmemory As Double
    Public usedmemory As Double
    Public freememory As Double
    Public usedmemoryPercent As Integer
    Public freememoryPercent As Integer
    Public Loss As Integer
    Public response As Integer
    Public LastCheck As Long

End Class
''' <summary>
''' Pairs the per-second rates with byte totals, the admin and operational state as text, and the
''' time of collection as a Long.
''' </summary>
<Serializable()> Public Class NetworkInterfaceData
    Public ID As Long
    Public inbps As Double
    Public outbps As Double
    Public inbytes As Double
    Public outbytes As Double
    Public interfaceState As String
    Public interfaceAdminState As String
    Public timeCollected As Long
    Public Loss As Integer
    Public response As Integer
    Public LastCheck As Long

End Class
''' <summary>
''' If this class is written with XmlSerializer, it is treated as a collection. That works because
''' it has an Add method and an Integer default indexer, but only the items are written, and public
''' fields such as CreationDate are left out.
''' </summary>
<Serializable()> Public Class ReportDataCollection
    Implements System.Collections.ICollection

    Public CreationDate As String


    ''' <summary>
    ''' Holds the reports in insertion order. Only the members of this class change it, and
    ''' insertion order is what the index-based members and the first-match searches depend on.
    ''' </summary>
    Dim ReportArray As New System.Collections.ArrayList
    ''' <summary>
    ''' The getter casts the stored element. An index outside 0 to Count-1 raises
    ''' ArgumentOutOfRangeException, and an element added through Insert that is not a ReportData
    ''' raises InvalidCastException.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As ReportData
        Get
            Return CType(ReportArray.Item(index), ReportData)
        End Get
        Set(ByVal value As ReportData)
            ReportArray.Item(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Scans the reports in order and returns the first whose ReportToken equals the argument. It
    ''' returns Nothing when there is no match, including on an empty collection.
    ''' </summary>
    Default ReadOnly Property Item(ByVal reporttoken As String) As ReportData
        Get
            For Each r As ReportData In ReportArray
                If r.ReportToken = reporttoken Then
                    Return r
                End If
            Next
            Return Nothing
        End Get
    End Property
    Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        ReportArray.CopyTo(a, index)
    End Sub
    ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return ReportArray.Count
        End Get
    End Property
    ''' <summary>
    ''' Returns the collection itself, so callers that lock SyncRoot are locking this instance.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.ICollection.GetEnumerator
        Return ReportArray.GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the new Count, not the new index. For example, adding to an empty collection returns
    ''' 1, while the item sits at index 0.
    ''' </summary>
    Function Add(ByVal newDeviceType As ReportData) As Integer
        ReportArray.Add(newDeviceType)
        Return ReportArray.Count
    End Function
    ''' <summary>
    ''' On success it returns the remaining count. If RemoveAt throws, for example on an
    ''' out-of-range index, the empty Catch leaves the function's default result of 0.
    ''' </summary>
    Function Remove(ByVal Index As Integer) As Integer
        Try
            ReportArray.RemoveAt(Index)
            Return ReportArray.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Removes only the first report whose token matches and then returns the new count. With no
    ''' match, the list is unchanged and the current count is returned.
    ''' </summary>
    Function Remove(ByVal Reporttoken As String) As Integer
        Try
            ' The method returns right after RemoveAt, so the loop never reaches an index past the
            ' end of the shortened list.
            For i = 0 To ReportArray.Count - 1
                If CType(ReportArray.Item(i), ReportData).ReportToken = Reporttoken Then
                    ReportArray.RemoveAt(i)
                    Return ReportArray.Count
                End If
            Next

            Return ReportArray.Count
        Catch ex As Exception

        Finally

        End Try
    End Function
    ''' <summary>
    ''' Behaves like Remove(Index), but the 0 returned on failure is explicit.
    ''' </summary>
    Function RemoveAt(ByVal Index As Integer) As Integer
        Try
            ReportArray.RemoveAt(Index)
            Return ReportArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Item is typed Object, so any value can be stored. The typed indexer and the token searches
    ''' cast every element they visit. On failure, such as an index greater than Count, it returns
    ''' 0.
    ''' </summary>
    Function Insert(ByVal Index As Integer, Item As Object) As Integer
        Try
            ReportArray.Insert(Index, Item)
            Return ReportArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' The report's token must already be in the collection. Otherwise Find returns -1, and setting
    ''' Item(-1) raises ArgumentOutOfRangeException. When it is found, the stored entry is replaced
    ''' by the passed object.
    ''' </summary>
    Sub Save(ByVal Report As ReportData)
        Dim Device As String = Report.ReportToken

        Dim Index As Integer = Me.Find(Device)
        ReportArray.Item(Index) = Report
    End Sub

    ''' <summary>
    ''' Builds a string table with three rows and one column per report: device type, description
    ''' and configuration file. For example, two reports give NewDimension(2, 1). An empty
    ''' collection gives a 1 by 1 array whose only cell is Nothing.
    ''' </summary>
    Function getList() As System.Array
        Dim NewDimension(0, 0) As String

        If ReportArray.Count > 0 Then
            ReDim NewDimension(2, ReportArray.Count - 1)
            Dim i As Long

            For i = 0 To ReportArray.Count - 1

                ' These calls are late-bound on Object, and member names are matched without
                ' regard to case. As a result, devicetype and configurationfile reach
                ' ReportData.DeviceType and ConfigurationFile at run time.
                NewDimension(0, i) = ReportArray.Item(i).devicetype
                NewDimension(1, i) = ReportArray.Item(i).ReportDescription
                NewDimension(2, i) = ReportArray.Item(i).configurationfile
            Next
        Else
            ReDim NewDimension(0, 0)
        End If
        Return NewDimension
    End Function

    ''' <summary>
    ''' Returns the index of the first report with a matching token, or -1 when there is none or an
    ''' element cannot be cast. The Long counter is converted to the Integer result.
    ''' </summary>
    Function Find(ByVal ReportToken As String) As Integer
        Try
            Dim i As Long
            For i = 0 To ReportArray.Count - 1
                If CType(ReportArray.Item(i), ReportData).ReportToken = ReportToken Then
                    Return i
                End If

            Next
            Return -1
        Catch ex As Exception
            Return -1
        Finally

        End Try
    End Function
    Sub Clear()
        ReportArray.Clear()

    End Sub
End Class
''' <summary>
''' Pairs a report token with its data set, chart type and data-type label.
''' </summary>
<Serializable()> Public Class LocalReportData
    Public ReportToken As String
    Public Data As DataSetData
    Public ChartType As String
    Public ReportDataType As String
End Class
''' <summary>
''' Keeps the table colours as System.Drawing.Color values, together with the report data type they
''' apply to.
''' </summary>
<Serializable()> Public Class DataTableColorScheme
    Public TableBackground As Drawing.Color
    Public TableCell As Drawing.Color
    Public TableHeadlineText As Drawing.Color
    Public ReportDataType As String
End Class
<Serializable()> Public Class ChartCacheListData
    Public ChartCacheToken As String
    Public ChartCacheEnabled As Boolean
    Public ChartCacheTimerInterval As Integer
End Class
''' <summary>
''' The HC counters are ULong because SNMP 64-bit counters are unsigned and can exceed
''' Long.MaxValue. The older 32-bit counters fit in Long.
''' </summary>
<Serializable()> Public Class SNMP_IfIndexOperationalStatus
    Public NodeIndex As Long
    Public NodeDescr As String
    Public NodeType As Integer
    Public NodeMTU As Integer
    Public NodeSpeed As Long
    Public NodePhysAddress As String
    Public NodeAdminStatus As Integer
    Public NodeOperStatus As Integer
    Public NodeLastChange As String
    Public NodeIfInOctets As Long
    Public NodeIfInUcastPkts As Long
    Public NodeIfInNUcastPkts As Long
    Public NodeIfInDiscards As Long
    Public NodeIfInErrors As Long
    Public NodeIfInUnknownProtos As Long
    Public NodeIfOutOctets As Long
    Public NodeIfOutUcastPkts As Long
    Public NodeIfOutNUcastPkts As Long
    Public NodeIfOutDiscards As Long
    Public NodeIfOutErrors As Long
    Public NodeIfOutQlen As Long
    Public NodeIfSpecific As Long
    Public NodeIfHCInOctets As ULong
    Public NodeIfHCInUcastPkts As ULong
    Public NodeIfHCInNUcastPkts As ULong
    Public NodeIfHCOutOctets As ULong
    Public NodeIfHCOutUcastPkts As ULong
    Public NodeIfHCOutNUcastPkts As ULong
    Public NodeIfAlias As String
    Public NodeIfName As String
    Public InterfaceType As SNMP_InterfaceType
End Class
''' <summary>
''' This class and the two after it repeat the same interface fields without a shared base class.
''' SNMP_Interface_with_stats adds the in and out rates, and SNMP_Interface_status also adds
''' Device_Id and Device. A field changed in one is not reflected in the others.
''' </summary>
<Serializable()> Public Class SNMP_Interface
    Public IfIndex As Long
    Public IfDescr As String
    Public IfType As Integer
    Public IfMTU As Integer
    Public IfSpeed As Long
    Public IfPhysAddress As String
    Public IfAdminStatus As Integer
    Public IfOperStatus As Integer
    Public IfLastChange As String
    Public NodeIfAlias As String
    Public NodeIfName As String
    Public InterfaceType As SNMP_InterfaceType
    Public CollectStats As Boolean
    Public Severity As Integer
    Public StatusText As String
End Class
<Serializable()> Public Class SNMP_Interface_with_stats
    Public IfIndex As Long
    Public IfDescr As String
    Public IfType As Integer
    Public IfMTU As Integer
    Public IfSpeed As Long
    Public IfPhysAddress As String
    Public IfAdminStatus As Integer
    Public IfOperStatus As Integer
    Public IfLastChange As String
    Public NodeIfAlias As String
    Public NodeIfName As String
    Public InterfaceType As SNMP_InterfaceType
    Public CollectStats As Boolean
    Public Severity As Integer
    Public StatusText As String
    Public ifInbps As Long
    Public ifOutbps As Long
End Class
<Serializable()> Public Class SNMP_Interface_status
    Public Device_Id As String
    Public Device As Long
    Public IfIndex As Long
    Public IfDescr As String
    Public IfType As Integer
    Public IfMTU As Integer
    Public IfSpeed As Long
    Public IfPhysAddress As String
    Public IfAdminStatus As Integer
    Public IfOperStatus As Integer
    Public IfLastChange As String
    Public NodeIfAlias As String
    Public NodeIfName As String
    Public InterfaceType As SNMP_InterfaceType
    Public CollectStats As Boolean
    Public Severity As Integer
    Public StatusText As String
    Public ifInbps As Long
    Public ifOutbps As Long
End Class
