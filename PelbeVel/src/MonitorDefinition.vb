' Declares serializable records for monitor templates and definitions, monitor availability,
' notification settings, alert views, Windows event and log-file queue items, and the database
' queue record DbQueueData. Apart from AlertViewCollection, every type here holds fields only, and
' some have none. MonitorDefinitionCollectionHeader groups MonitorDefinition entries under
' device-type and enterprise-OID filters. AlertViewCollection stores AlertViewSettings in a
' private ArrayList and finds, replaces, removes and lists them by ID. DbQueueData pairs a set of
' Boolean flags with the alert, event, traffic, statistics, DNS cache, SNMP, availability and
' device values those flags refer to.
Imports System.Xml.Serialization
Imports System.Threading
Imports System.Net

''' <summary>
''' Each filter is a Boolean switch with its value beside it. Definitions starts as an empty list,
''' while AssignedDevices stays Nothing until assigned.
''' </summary>
<Serializable()> Public Class MonitorDefinitionCollectionHeader
    Public TemplateID As String
    Public Description As String
    Public EnableFilterByDeviceType As Boolean
    Public DeviceType As String
    Public EnableFilterByEnterpriseOID As Boolean
    Public EnterpriseOID As String
    Public Definitions As New List(Of MonitorDefinition)
    Public AssignedDevices As List(Of PelbeVel.DeviceShortGroupData)

End Class
''' <summary>
''' DataBuckets and Notifications start empty, so a new definition can be extended without a null
''' check. Threshold settings come in pairs of numeric and string values, with a separate severity
''' for raising and for clearing.
''' </summary>
<Serializable()> Public Class MonitorDefinition
    Public MondefID As String
    Public MonType As MonitorType
    Public MonAgentType As MonitorAgentType

    'Baremetal Monitors
    Public ObjectOID As String
    'Windows Monitor
    Public WMIAPPType As WMIApplicationType

    'Monitor Data Lists
    Public DataBuckets As New List(Of DataBucket)

    'SNMP Monitors (Obsolote)
    Public OID As String
    'WMI Monitor (Obsolote)
    Public WQL As String
    Public WMIClass As String
    Public WMIInstance As String

    Public Description As String
    Public Interval As Integer
    Public Active As Boolean
    Public Legend As String
    Public DataType As Integer
    Public SNMPMonitorCategory As Integer

    Public EnableThreshold As Boolean
    Public ThresholdValue As Double
    Public ThresholdStrValue As String
    Public ThresholdCheckType As ThresholdCheckType
    Public AlertSeverityLevel As Integer
    ''' <summary>
    ''' ThresholdAlarmCounts is a plain Integer, so nothing here keeps it positive.
    ''' </summary>
    Public ThresholdAlarmCounts As Integer

    Public EnableClearThreshold As Boolean
    Public ClearThresholdValue As Double
    Public ClearThresholdStrValue As String
    Public ClearAlertSeverityLevel As Integer
    Public EnableNotifications As Boolean

    ''' <summary>
    ''' The list is untyped, so the class does not fix what kind of element it holds.
    ''' </summary>
    Public Notifications As New ArrayList

    Public ValueScale As Double
    Public ValueScaleType As ScaleType

End Class
''' <summary>
''' Reports one monitor's current status, its status text and its last value as a string, together
''' with the host and device it belongs to.
''' </summary>
<Serializable()> Public Class MonitorAvailabilityInfo
    Public MonitorID As Integer
    Public MonType As MonitorType
    Public Description As String
    Public Hostname As String
    Public Device As String
    Public DeviceID As String
    Public Status As MonitorStatus
    Public StatusText As String
    Public LastValue As String

End Class
''' <summary>
''' Notification_Settings has no initialiser, so it is Nothing until a caller assigns a list.
''' </summary>
<Serializable()> Public Class NotificationSettings
    Public Enabled As Boolean
    Public NotificationID As String
    Public Description As String

    Public Notification_Type As NotificationType
    Public Notification_Settings As ArrayList

End Class
<Serializable()> Public Class AlertViewSettings
    Public ID As Long
    Public Name As String
    Public Description As String
    Public AlertViewSQLString As String
End Class
''' <summary>
''' Stores AlertViewSettings in insertion order in a private ArrayList. Its Save and Find members
''' locate entries by ID.
''' </summary>
<Serializable()> Public Class AlertViewCollection
    Implements System.Collections.ICollection
    Dim AlertViewArray As New System.Collections.ArrayList
    ''' <summary>
    ''' The ArrayList element is Object and is converted to AlertViewSettings on return. The
    ''' property has no setter, so entries are replaced only through Save.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As AlertViewSettings
        Get
            Return AlertViewArray.Item(index)
        End Get
    End Property
    Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        AlertViewArray.CopyTo(a, index)
    End Sub
    ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return AlertViewArray.Count
        End Get
    End Property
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
        Return AlertViewArray.GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the new count, not the new index. For example, the first Add returns 1 for index 0.
    ''' </summary>
    Function Add(ByVal newDeviceSettings As AlertViewSettings) As Integer
        AlertViewArray.Add(newDeviceSettings)
        Return AlertViewArray.Count
    End Function
    ''' <summary>
    ''' If RemoveAt throws, the empty Catch leaves the default result of 0. Otherwise it returns the
    ''' remaining count.
    ''' </summary>
    Function Remove(ByVal Index As Integer) As Integer
        Try
            AlertViewArray.RemoveAt(Index)
            Return AlertViewArray.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' The Long ID is turned into a string. For example, an ID of 42 becomes "42", and Find
    ''' compares each stored ID with "42" numerically. The ID must already exist, or Find returns -1
    ''' and the indexer raises ArgumentOutOfRangeException.
    ''' </summary>
    Sub Save(ByVal inDeviceSettings As AlertViewSettings)
        Dim Device As String = inDeviceSettings.ID
        Dim Index As Integer = Me.Find(Device)
        AlertViewArray.Item(Index) = inDeviceSettings
    End Sub

    ''' <summary>
    ''' Builds four rows per entry (ID, name, description and SQL string) with one column per view.
    ''' An empty collection gives a 1 by 1 array holding Nothing. The late-bound member names match
    ''' without regard to case.
    ''' </summary>
    Function getList() As System.Array
        Dim NewDimension(0, 0) As String

        If AlertViewArray.Count > 0 Then
            ReDim NewDimension(3, AlertViewArray.Count - 1)
            Dim i As Long

            For i = 0 To AlertViewArray.Count - 1

                NewDimension(0, i) = AlertViewArray.Item(i).id
                NewDimension(1, i) = AlertViewArray.Item(i).name
                NewDimension(2, i) = AlertViewArray.Item(i).description
                NewDimension(3, i) = AlertViewArray.Item(i).Alertviewsqlstring
            Next
        Else
            ReDim NewDimension(0, 0)
        End If
        Return NewDimension
    End Function

    ''' <summary>
    ''' Returns the first index whose ID equals the argument after numeric conversion, or -1 when
    ''' nothing matches.
    ''' </summary>
    Function Find(ByVal Device As String) As Integer
        Dim i As Long
        For i = 0 To AlertViewArray.Count - 1
            If CType(AlertViewArray.Item(i), AlertViewSettings).ID = Device Then
                Return i
            End If
        Next
        Return -1
    End Function

End Class
<Serializable()> Public Class SettingsStatus
    Public Status As Boolean
    Public StatusText As String
End Class
''' <summary>
''' Unlike most types here, this one has no Serializable attribute. Serializers that need the
''' attribute reject it, while XmlSerializer does not require it.
''' </summary>
Public Class LogMessageEventReturn
    Public UTCTime As Long
    Public Status As Boolean
    Public EventID As String
    Public EventCount As Long
    Public EventText As String
    Public EventDescription As String
    Public FilterDescription As String
    Public FilterEvent As Integer
    Public FilterEventStatus As Boolean
    Public DeviceName As String
    Public DeviceIPAddress As String
    Public CreateEvent As Boolean
    Public CreateAlert As Boolean
    Public CreateEventAlertMapping As Boolean
    Public AlertIDFromEventAlertId As Boolean
    Public HasAlertID As Boolean
    Public AlertID As String
    Public AlertCounts As Integer
    Public TimeFirstEvent As Date
    Public TimeLastEvent As Date
    Public TimeFirstAlert As Date
End Class
''' <summary>
''' RemoteData is typed Object, so readers must cast it. RemoteDataPresent is the flag set beside
''' it.
''' </summary>
<Serializable()> Public Class RemoteFileReturnEvent
    Public Status As Boolean
    Public StatusText As String
    Public RemoteDataPresent As Boolean
    Public RemoteData As Object
End Class
''' <summary>
''' Describes one file by name, path and size in a Long.
''' </summary>
<Serializable> Public Class RemoteFileInfo
    Public Filename As String
    Public FilesPath As String
    Public Size As Long
End Class
Public Class AlertCollection

End Class
''' <summary>
''' Times are kept as Long values rather than Date.
''' </summary>
Public Class AlertProperties
    Public AlertID As Long
    Public Device As String

    Public AlertSeverity As Integer
    Public AlertDescription As String
    Public AlertAction As Integer

    Public AlertResolution As Integer
    Public AlertTime As Long
    Public AlertModifiedTime As Long
End Class
''' <summary>
''' One flat record serves every kind of queue item. The Boolean flags at the top name what to
''' create, and the field groups below carry the values for those kinds, as their trailing comments
''' show.
''' </summary>
<Serializable()> Public Class DbQueueData
    'All
    Public CreateAlert As Boolean           'All
    Public CreateEvent As Boolean           'not Wineventlog
    Public CreateAlertEventMapping As Boolean
    Public CreateUpdateAlert As Boolean     'Windows
    Public CreateSrcDstForensics As Boolean     'Firewall
    Public CreateSrcDstStatistics As Boolean    'Firewall
    Public CreateSNMPStatistics As Boolean      'SNMP
    Public CreateServerStatistics As Boolean      'Serverstats
    Public CreateIPfromDNSCache As Boolean      'DNS Cache
    Public UpdateIPfromDNSCache As Boolean      'DNS Cache
    Public CreateAvailability As Boolean        'Availability Monitoring
    Public CreateIPSecurityEvent As Boolean     'EventId 
    Public IPSecurityEventSrcIP As Boolean      'EventId 
    Public IPSecurityEventDstIP As Boolean      'EventId 

    'AlertData
    Public AlertID As String
    Public Alerdescription As String
    Public AlertSeverity As Integer
    Public AlertTimeCreatedUtcTime As Long
    Public TimeFirstEventUtcTime As Long
    Public TimeLastEventUtcTime As Long
    Public AlertCount As Long
    Public AlertResolution As Integer
    'EventData
    Public ServerTimeCollected As Long
    Public ServerID As String
    Public Serverdata As Long
    Public ServerStatType As ServerStatisticsType
    Public EventID As String
    Public UTCTime As Long
    Public Device As String
    Public EventType As Integer
    Public Severity As Integer
    Public Facility As Integer
    Public EventTag As String
    Public EventMessage As String
    Public DeviceType As String
    Public EventCount As Long               'eventcount from device
    Public EventSource As String
    Public EventCategory As String
    Public EventUser As String
    Public EventChildID As Integer
    Public LogSource As String          'LogType der SRC-Logdatei
    Public EventCode As String      'EventCode der losgetriggerten Windowsttaetigkeit
    'AlertEventMappingData

    Public SrcDstID As String

    'Eventdaten SRC/DST
    Public srcIP As String
    Public srcPort As Integer
    Public DstIP As String
    Public DstPort As Integer
    Public Protocol As String
    Public Ack As String

    'Statsdaten
    'Statsdaten

    Public StatStartTime As Integer

    Public StatSrcIP As String
    Public StatsrcPort As Integer
    Public StatDstIP As String
    Public StatDstPort As Integer
    Public StatGblIP As String
    Public StatGblPort As Integer

    ''' <summary>
    ''' The byte counts are Long, and StatTotalBytes is a separate field, so nothing here keeps it
    ''' equal to the received and sent bytes combined.
    ''' </summary>
    Public StatRecvBytes As Long
    Public StatSendBytes As Long
    Public StatTotalBytes As Long
    Public StatTimeSec As Integer
    Public StatProtocol As String
    Public StatReason As String
    Public StatUser As String

    'DNS Cache Data
    Public DNSNames As String
    Public DNSCacheIPAddress As Long
    Public DNSCacheMacAddress As String
    Public DNSCacheInitTime As Long
    'SNMP Gputstats

    Public SNMPDevice As Long
    Public SNMPInterfaceID As Integer
    Public SNMPTimeCollected As Long
    Public SNMPIfInbps As Long
    ''' <summary>
    ''' The byte and packet counters are ULong because 64-bit SNMP counters are unsigned. Rates,
    ''' discards and errors stay Long.
    ''' </summary>
    Public SNMPIfInBytes As ULong
    Public SNMPIfOutbps As Long
    Public SNMPIfOutBytes As ULong
    Public SNMPIfInUcastPkts As ULong
    Public SNMPIfInNUcastPkts As ULong
    Public SNMPIfInDiscards As Long
    Public SNMPIfInErrors As Long
    Public SNMPIfInUnknownProtos As Long
    Public SNMPIfOutUcastPkts As ULong
    Public SNMPIfOutNUcastPkts As ULong
    Public SNMPIfOutDiscards As Long
    Public SNMPIfOutErrors As Long
    Public SNMPIfOutQlen As Long
    Public SNMPIfLoss As Integer
    Public SNMPInterfaceType As Integer

    'Availability Data

    Public AvailMin As Integer
    Public AvailAvg As Integer
    Public AvailMax As Integer
    Public AvailPacketLoss As Integer
    Public AvailabilityPercent As Integer

    ' Device Data for create new Device
    Public SiteType As String
    Public Site As String
    Public Category As String
    Public ThreatLevel As String

    ''' <summary>
    ''' Carries the state that a newly created device is given, next to its site, category and
    ''' threat-level strings.
    ''' </summary>
    Public DevState As DeviceState

End Class
''' <summary>
''' Holds one Windows event log record, with the time generated as a Date and the target computer
''' and user kept apart from the event's own user.
''' </summary>
<Serializable> Public Class WindowsEventlogData
    Public TimeGenerated As Date
    Public Logfile As String
    Public SourceName As String
    Public EventMessage As String
    Public EventID As Integer
    Public EventType As Integer
    Public EventUser As String
    Public TargetComputer As String
    Public TargetUser As String
    Public EventCategory As String
    Public Device As String
End Class
' Event Objekte
Public Class Win32EventQueueData
    ''' <summary>
    ''' Each queued event can carry its own Guid. EventData keeps the event's raw bytes, while the
    ''' other values are stored as text.
    ''' </summary>
    Public UniqeID As Guid
    Public MachineName As String
    Public EventTime As String
    Public EventSource As String
    Public EventID As String
    Public EventEntryType As String
    Public EventMessage As String
    Public EventData As Byte()
End Class
Public Class Win32StatsQueueData
End Class
Public Class Win32AlertQueueData
End Class
''' <summary>
''' PutToArchive works together with ArchiveFolder, which names where the file goes. LogDate and the
''' severity stay as text.
''' </summary>
Public Class LogFileQueueData
    Public LogDate As String
    Public LogSeverityText As String

    Public Device As String
    Public EventData As String
    Public LogFilePath As String
    Public LogfileName As String
    Public FileType As LogFileType

    Public PutToArchive As Boolean
    Public ArchiveFolder As String
End Class
