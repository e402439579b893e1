''' <summary>
''' Result of one discovery scan. The DiscoveredDevices and NotDiscoveredetDevices counters are
''' plain stored values, and Add appends to Discoveries without updating them.
''' </summary>
<Serializable>
Public Class DiscoveredDevicesCollection

    Private _ScanID As String
    Private _NotDiscoveretDevices As Int64
    Private _DiscoveredDevices As Int64
    Private _DiscoveryTimeSpan As TimeSpan
    Private _RangeIPStart As Int64
    Private _RangeIPEnd As Int64
    Public Discoveries As New List(Of DiscoveredDevice)

    Property DiscoveredDevices() As Int64
        Get
            Return _DiscoveredDevices
        End Get
        Set(value As Int64)
            _DiscoveredDevices = value
        End Set
    End Property

    Property NotDiscoveredetDevices() As Int64
        Get
            Return _NotDiscoveretDevices
        End Get
        Set(value As Int64)
            _NotDiscoveretDevices = value
        End Set
    End Property
    ''' <summary>
    ''' Get or set the ticks of the DiscoveryTimeSpan. This is use to serialize the timespan.
    ''' </summary>
    Property DiscoveryTimeTicks As Int64
        Get
            Return _DiscoveryTimeSpan.Ticks
        End Get
        Set(value As Int64)
            ' The TimeSpan round-trips through ticks: one second is 10,000,000 ticks, so
            ' setting 25,000,000 gives 2.5 seconds.
            _DiscoveryTimeSpan = New TimeSpan(value)
        End Set
    End Property

    Property ScanID As String
        Get
            Return _ScanID
        End Get
        Set(value As String)
            _ScanID = value
        End Set
    End Property

    Property RangeIPStart As Int64
        Get
            Return _RangeIPStart
        End Get
        Set(value As Int64)
            _RangeIPStart = value
        End Set
    End Property

    Property RangeIPEnd As Int64
        Get
            Return _RangeIPEnd
        End Get
        Set(value As Int64)
            _RangeIPEnd = value
        End Set
    End Property

    Public Sub Add(newDeviceSettings As DiscoveredDevice)
        Discoveries.Add(newDeviceSettings)
    End Sub


End Class
'
' Public Summary of PingReply.
' Represents the objects returned as a result of the ping operation.
'
<Serializable>
Public Class PingReplyStatus
    '
    ' Public Summary of RTT.
    ' Gets the round trip time required to
    ' ping the destination host.
    '
    Public RTT As Long
    '
    ' Public Summary of TTL.
    ' Gets the time to live of the ICMP (Internet Control Message Protocol) reply.
    '
    Public TTL As Integer
    '
    ' Public Summary of Status.
    ' Gets whether the ICMP (Internet Control Message Protocol) echo request
    ' was answered.
    '
    Public Status As Boolean
    Public IPAddress As String

    Public MacAddress As String
    '
    ' Public Summary of Buffer.
    ' Gets the array of bytes sent by the user and received in the
    ' ICMP (Internet Control Message Protocol) echo reply message.
    '
    Public Buffer() As Byte
    Public StatusText As String
End Class
