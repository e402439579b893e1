' Declares the serializable records that carry device query results, monitoring samples, report
' headers and schedule data, plus two ArrayList-backed collections. Nearly every class is a bag of
' public fields with no logic, so each field holds its type's default (0, False, Nothing, an
' enum's zero value, or DateTime.MinValue) until a caller fills it. SNMPWalkCollection and
' ScheduleSettingsCollection each hide a private ArrayList behind ICollection and expose typed
' indexers and Add or Remove methods that return the new item count rather than an index.
' ScheduleSettingsCollection also matches schedules by the string form of ScheduleSettingsID. Its
' Save goes through Find, so a schedule must already be in the collection before Save is called.
Imports System.Net.NetworkInformation

''' <summary>
''' Plain record with no validation: an Integer left at 0 or a Boolean left at False cannot be told
''' apart from a value actually read as 0 or False, so whoever fills it must set every field it
''' cares about.
''' </summary>
<Serializable()> Public Class SNMP_rttMonCtrlAdminTable
    Public rttMonCtrlAdminIndex As Integer
    Public rttMonCtrlAdminOwner As String
    Public rttMonCtrlAdminTag As String
    Public rttMonCtrlAdminRttType As Integer
    Public rttMonCtrlAdminThreshold As Integer
    Public rttMonCtrlAdminFrequency As Integer
    Public rttMonCtrlAdminTimeout As Integer
    Public rttMonCtrlAdminVerifyData As Boolean
    Public rttMonCtrlAdminStatus As Integer
    Public rttMonCtrlAdminNvgen As Boolean
End Class
''' <summary>
''' PhysAddress and IPAddress are stored as text, so no parsing happens here and any comparison
''' against them is an exact string match that differs if two sources format the same address
''' differently.
''' </summary>
<Serializable()> Public Class SNMP_ipnetToMediaTable
    Public ID As String
    Public IfIndex As Integer
    Public PhysAddress As String
    Public IPAddress As String
    Public NetToMediaType As Integer
End Class
''' <summary>
''' IfIndex and BasePort are independent numbers; nothing in this class keeps them consistent, so
''' the code that fills a row must set both.
''' </summary>
<Serializable()> Public Class SNMP_MacAddressTable
    Public IfIndex As Integer
    Public PhysAddress As String
    Public VlanID As Integer
    Public BasePort As Integer
    Public Status As Integer
End Class
<Serializable()> Public Class SNMP_InterfaceTrunkState
    Public IfIndex As Integer
    ''' <summary>
    ''' Until assigned this holds the enum's zero value, whether or not Interface_TrunkState names a
    ''' member for it.
    ''' </summary>
    Public TrunkState As Interface_TrunkState
End Class
<Serializable()> Public Class SNMP_InterfaceAccess
    Public IfIndex As Integer
    Public VlaNId As Integer
End Class
''' <summary>
''' Groups four separate records by reference; each starts as Nothing, so a consumer must check each
''' one before reading its fields.
''' </summary>
<Serializable()> Public Class SNMP_Interface_VLAN_conf
    Public IfInterface As SNMP_Interface
    Public InterfaceAccess As SNMP_InterfaceAccess
    Public InterfaceTrunkState As SNMP_InterfaceTrunkState
    Public VLANS As SNMP_TrunkVLANS
End Class
<Serializable()> Public Class SNMP_NetworkConfigurationStatus
    Public IPAddress As String
    Public Hostname As String
    Public DeviceID As String
    ''' <summary>
    ''' The numeric Uptime and UptimeString are separate fields, and nothing here keeps one derived
    ''' from the other.
    ''' </summary>
    Public Uptime As Long
    Public UptimeString As String
    ''' <summary>
    ''' The DateTime fields default to DateTime.MinValue, which is the only way to see that a time
    ''' was never filled in.
    ''' </summary>
    Public LastBoot As DateTime
    Public LastRunningConfChange As DateTime
    Public LastRunningConfSaved As DateTime
    Public LastStartupConfChange As DateTime
    Public RunningConfigurationSaved As Boolean
    Public Status As Boolean
    Public StatusText As String
End Class
<Serializable()> Public Class SNMP_rttMonitor
    Public rttMonCtrlAdminIndex As Integer
    Public rttMonCtrlAdminStatus As Integer
    ''' <summary>
    ''' RttType and protocol are typed enums here, whereas SNMP_rttMonCtrlAdminTable keeps
    ''' rttMonCtrlAdminRttType as a plain Integer, so moving a value between the two classes needs
    ''' an explicit conversion.
    ''' </summary>
    Public rttMonCtrlAdminRttType As IPSLA_RTT_Monitor_Types
    Public rttMonCtrlAdminTag As String
    Public rttMonEchoAdminProtocol As IPSLA_RTT_Monitor_Protocols
    Public rttMonEchoAdminSourceAddress As String
    Public rttMonEchoAdminTartgetAddress As String
    Public rttMonEchoAdminTartgetAddressString As String
    Public rttMonEchoAdminTargetPort As Integer
    Public rttMonEchoAdminControlEnable As Integer
    Public rttMonEchoAdminNameServer As String
    Public rttMonEchoAdminPktDataRequestSize As Integer
    Public rttMonCtrlAdminNvgen As Boolean
    Public rttMonCtrlAdminTimeout As Integer
    Public rttMonCtrlAdminFrequency As Integer
    Public rttMonCtrlAdminThreshold As Integer
    Public rttMonScheduleAdminRttStartTime As Long
    Public rttMonScheduleAdminRttLife As Integer
    Public rttMonScheduleAdminRowAgeout As Integer
End Class
<Serializable()> Public Class SNMP_SystemCounterStatus
    ''' <summary>
    ''' NodeOID is numeric (Int64), unlike the dotted-text OID fields used by the other records.
    ''' </summary>
    Public NodeOID As Int64
    Public NodeDescr As String
End Class
<Serializable()> Public Class SNMP_InterfaceTraffic
    Public InterfaceID As Integer
    Public InterfaceName As String
    Public timelast As Long
    Public RunFirstTime As Boolean
    Public InterfaceType As SNMP_InterfaceType
    Public CollectStats As Boolean
    Public oldIfInOctets As Int64                           'Oid: 1.3.6.1.2.1.2.2.1.10
    Public oldIfInUcastPkts As Int64                        'Oid: 1.3.6.1.2.1.2.2.1.11
    Public oldIfInNUcastPkts As Int64                       'Oid: 1.3.6.1.2.1.2.2.1.12
    Public oldIfInDiscards As Int64                         'Oid: 1.3.6.1.2.1.2.2.1.13
    Public oldIfInErrors As Int64                           'Oid: 1.3.6.1.2.1.2.2.1.14
    Public oldIfInUnknownProtos As Int64                    'Oid: 1.3.6.1.2.1.2.2.1.15
    Public oldIfOutOctets As Int64                          'Oid: 1.3.6.1.2.1.2.2.1.16
    Public oldIfOutUcastPkts As Int64                       'Oid: 1.3.6.1.2.1.2.2.1.17
    Public oldIfOutNUcastPkts As Int64                      'Oid: 1.3.6.1.2.1.2.2.1.18
    Public oldIfOutDiscards As Int64                        'Oid: 1.3.6.1.2.1.2.2.1.19
    Public oldIfOutErrors As Int64                          'Oid: 1.3.6.1.2.1.2.2.1.20
    Public oldIfOutQlen As Int64                            'Oid: 1.3.6.1.2.1.2.2.1.21
    ''' <summary>
    ''' The HC fields are ULong and the rest are Int64; in Visual Basic, arithmetic mixing ULong
    ''' with Long widens to Decimal, so differences between these fields need explicit conversions
    ''' to stay integral.
    ''' </summary>
    Public oldIfHCInOctets As ULong
    Public oldIfHCInUcastPkts As ULong
    Public oldIfHCInNUcastPkts As ULong
    Public oldIfHCOutOctets As ULong
    Public oldIfHCOutUcastPkts As ULong
    Public oldIfHCOutNUcastPkts As ULong
    Public oldifAdminStatus As Integer
    Public oldifOperStatus As Integer
    Public oldifLastChange As String
    Public oldifSpeed As Int64
End Class
<Serializable()> Public Class WMIClassInformation
    Public Name As String
    Public ClassName As String
    ''' <summary>
    ''' Declared without New, so Instances is Nothing on a fresh object and must be created before
    ''' items are added.
    ''' </summary>
    Public Instances As List(Of String)
End Class
<Serializable()> Public Class WMICounterInformation
    Public Name As String
    Public DisplayName As String
    Public Description As String
End Class
<Serializable()> Public Class WMI_ProcessData
    'Diag: EventID 10184
    Public ProcessMonitorID As Long
    Public timelast As Long
    Public RunFirstTime As Boolean
    Public ProcessRunning As Boolean
    Public ProcessName As String
    Public ProcessID As String
    Public ProcesEvent As String
    Public Timestamp_Sys100NS As Double
    Public CPUTime As Double
    Public TotalMemory As Long
    ''' <summary>
    ''' The percentage fields are not one type: CPUPercent and MemUsagePercent are Integer while the
    ''' virtual memory and page file percentages are Long, so copying a Long percentage into an
    ''' Integer field narrows.
    ''' </summary>
    Public CPUPercent As Integer
    Public OldCPUTime As Double
    Public MemUsage As Long
    Public MemUsagePercent As Integer
    Public VirtualMemUsage As Long
    Public VirtualMemUsagePercent As Long
    Public PageFileUsage As Long
    Public PageFileUsagePercent As Long
    Public ResponseTime As Long
    Public Loss As Integer
End Class
<Serializable()> Public Class Custom_CommandLineMonitorData
    'Diag: EventID 10185
    Public ProcessFilename As String
    Public ProcessArguments As String
    Public ProcessStartupPath As String
End Class
<Serializable()> Public Class SNMP_SystemInfo
    Public SysObjectID As String
    Public SysName As String
    Public SysLocation As String
    Public SysDescription As String
    Public SysContact As String
    Public SysUptime As String
    Public SysServices As Integer
    Public SNMPVersion As String
End Class
<Serializable()> Public Class SNMP_Walk_Data
    Public OID As String                                        'Special OID settings
    Public DataType As String                                   'Special DataType
    ''' <summary>
    ''' Value is typed Object, so a reader must cast according to DataType; Raw is Nothing unless a
    ''' caller stores the bytes.
    ''' </summary>
    Public Value As Object                                      '= Value
    Public Raw As Byte()
End Class
<Serializable()> Public Class SNMPWalkCollection
    Implements ICollection
    ''' <summary>
    ''' The list is untyped, but Add is the only way in and it accepts only SNMP_Walk_Data, so the
    ''' cast in Item succeeds for every stored entry.
    ''' </summary>
    Dim SNMPWalkArray As New ArrayList


    Public Sub New()

    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As SNMP_Walk_Data
        Get
            ' An index outside 0 to Count - 1 raises ArgumentOutOfRangeException from the
            ' ArrayList.
            Return CType(SNMPWalkArray(index), SNMP_Walk_Data)
        End Get
    End Property
    Public Sub CopyTo(ByVal a As Array, ByVal index As Integer) Implements ICollection.CopyTo
        'Copy To from arraylist
        SNMPWalkArray.CopyTo(a, index)
    End Sub
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return SNMPWalkArray.Count
        End Get
    End Property
    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' Returns the collection itself, so callers that need thread safety must lock on this
            ' object around every access.
            Return Me
        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            ' No internal locking is done; concurrent Add or Remove while another thread
            ' enumerates is unprotected.
            Return False
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Changing the list while a For Each is using this enumerator makes the enumerator throw
        ' InvalidOperationException on its next step.
        Return SNMPWalkArray.GetEnumerator
    End Function
    ''' <summary>
    ''' Returns the count after adding, not the new item's index: adding to an empty collection
    ''' returns 1 while the item sits at index 0. Nothing is also accepted and stored.
    ''' </summary>
    Public Function Add(ByVal snmpwalkdata As SNMP_Walk_Data) As Integer
        SNMPWalkArray.Add(snmpwalkdata)
        Return SNMPWalkArray.Count
    End Function
    ''' <summary>
    ''' On a valid index returns the new count. When RemoveAt throws, the exception is swallowed and
    ''' the function falls through, returning the default 0, so 0 can mean either a failed removal
    ''' or that the last item was removed.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            SNMPWalkArray.RemoveAt(Index)
            Return SNMPWalkArray.Count
        Catch ex As Exception
        End Try
    End Function
End Class
<Serializable()> Public Class SNMP_LLDP_Interface
    Public DeviceID As String
    Public LocalIfIndex As Integer                          'OID lldpRemLocalPortNum
    Public RemoteLocalPortNum As Integer                    'OID: lldpRemLocalPortNum
    Public RemotePortDescription As String                  'OID lldpRemPortDesc
    Public RemoteChassisID As String                        'lldpRemChassisId
    ''' <summary>
    ''' Created with New, so every fresh instance starts with an empty list rather than Nothing, and
    ''' callers can Add without checking.
    ''' </summary>
    Public RemoteManagementAddress As New List(Of String)   'Array IpAddressess
    Public RemoteHostname As String                         'lldpRemSysName
    Public RemoteSystem As String                           'lldpRemSysdesc
    ''' <summary>
    ''' Left at DateTime.MinValue when the time of discovery was never set.
    ''' </summary>
    Public discoverTime As DateTime                         'Time of discovery
End Class
<Serializable()> Public Class SNMP_lldpRemTable
    Public lldpRemtimeMark As Long
    Public lldpRemLocalPortNum As Integer
    Public lldpRemIndex As Integer
    Public lldpRemChassisIdSubtype As LldpChassisIdSubtype
    Public lldpRemChassisId As String
    Public lldpRemPortIdSubtype As LldpPortIdSubtype
    Public lldpRemPortId As String
    Public lldpRemPortDesc As String
    Public lldpRemSysName As String
    Public lldpRemSysdesc As String
    ''' <summary>
    ''' Capabilities are typed as LldpSystemCapabilitiesMap here but stored as Integer in
    ''' SNMP_lldpLocalSystemData, so comparing local and remote capabilities needs a conversion.
    ''' </summary>
    Public lldpRemSysCapSupported As LldpSystemCapabilitiesMap
    Public lldpRemSysCapEnabled As LldpSystemCapabilitiesMap
End Class
<Serializable()> Public Class SNMP_lldpRemManAddr
    Public lldpRemLocalPortNum As Integer
    Public lldpRemManAddrSubType As Integer
    Public lldpRemManAddr As String
    Public lldpRemManAddrIfSubtype As LldpManAddrIfSubtype
    Public lldpRemManAddrIfId As Integer
    Public lldpRemManAddrOID As String
    Public IpVersion As Integer                             '4 = IPv4 / 6 = IPv6
End Class
'Local LLDP Data
<Serializable()> Public Class SNMP_lldpLocalSystemData
    Public lldpLocChassisIdSubtype As LldpChassisIdSubtype
    Public lldpLocChassisID As String
    Public lldpLocSysName As String
    Public lldpLocSysDesc As String
    Public lldpLocSysCapSupported As Integer
    Public lldpLocSysCapEnabled As Integer
    ''' <summary>
    ''' These two members are Strings, not collections of SNMP_lldpLocPortTable rows; the rows are
    ''' carried separately.
    ''' </summary>
    Public lldpLocPortTable As String
    Public lldpLocManAddrTable As String
End Class
<Serializable()> Public Class SNMP_lldpLocPortTable
    Public lldpLocPortNum As Integer
    Public lldpLocPortIdSubtype As LldpPortIdSubtype
    Public lldpLocPortId As String
    Public lldpLocPortDesc As String
End Class

<Serializable()> Public Class SNMP_dot1dBasePortTable
    ''' <summary>
    ''' Holds the same five columns as SNMP_Base_PortTable under different names, minus VlanID; the
    ''' two types are unrelated, so converting between them is field-by-field copying.
    ''' </summary>
    Public dot1dBasePort As Integer
    Public dot1dBasePortIfIndex As Integer
    Public dot1dBasePortCircuit As String
    Public dot1dBasePortDelayExceededDiscards As Integer
    Public dot1dBasePortMtuExceededDiscards As Integer
End Class
<Serializable()> Public Class SNMP_cdpCacheTable
    ''' <summary>
    ''' SNMP_CiscoCDPCacheEntry holds these same columns plus more; the classes share no base type,
    ''' and cdpCacheDeviceID here is spelled cdpCacheDeviceId there, which matters to anything
    ''' matching members by exact case.
    ''' </summary>
    Public cdpCacheIfIndex As Integer
    Public cdpCacheDeviceIndex As Integer
    Public cdpCacheAddressType As Integer
    Public cdpCacheAddress As String
    Public cdpCacheVersion As String
    Public cdpCacheDeviceID As String                   'Note: Should add serialnumber. E.g. PSU with entPhysicalSerialNum
    Public cdpCacheDevicePort As String
    Public cdpCachePlatform As String
    Public cdpCacheCapabilities As String
    Public cdpCacheVTPMgmtDomain As String
End Class
<Serializable()> Public Class SNMP_BridgeTable
    Public ID As String
    ''' <summary>
    ''' The address is text, and dot1dTpFdbPort is a port number kept independently of any interface
    ''' index.
    ''' </summary>
    Public dot1dTpFdbAddress As String
    Public dot1dTpFdbPort As Integer
    Public dot1dTpFdbStatus As Integer
End Class
<Serializable()> Public Class SNMP_Base_PortTable
    Public BasePort As Integer
    Public BaseIfPortIndex As Integer
    Public BasePortCircuit As String                        'Note: is there a need for port ID (Octet string)
    Public BasePortDelayExceededDiscards As Integer
    Public BasePortMtuExceededDiscards As Integer
    Public VlanID As Integer
End Class
<Serializable()> Public Class SNMP_Dot1dSTP
    ''' <summary>
    ''' Timer and priority values are plain Integers copied as read; no unit conversion or range
    ''' checking happens in this class.
    ''' </summary>
    Public ProtocolSpecification As StpProtocolSpecification
    Public STPPriority As Integer                           'Bridge priority
    Public TimeSinceTopologyChange As Long
    Public TopChanges As Integer
    Public DesignatedRoot As String
    Public RootCost As Integer
    Public RootPort As Integer
    Public MaxAge As Integer
    Public HelloTime As Integer
    Public HoldTime As Integer
    Public ForwardDely As Integer
    Public BridgeMaxAge As Integer
    Public BridgeHelloTime As Integer
    Public BridgeForwardDelay As Integer
End Class
<Serializable()> Public Class SNMP_STP_PortTable
    Public Port As Integer
    Public PortPriority As Integer
    Public PortState As StpPortState
    Public PortEnable As StpPortEnable
    ''' <summary>
    ''' PortPathCost and PortPathCost32 are both Integer, so this class alone does not limit either
    ''' one to a smaller range.
    ''' </summary>
    Public PortPathCost As Integer
    Public PortDesignatedRoot As String
    Public PortDesignatedCost As Integer
    Public PortDesignatedBridge As String
    Public PortDesignatedPort As String
    Public PortForwardTransitions As Integer
    Public PortPathCost32 As Integer
End Class
<Serializable()> Public Class SNMP_vtpVLAN
    Public VLANIndex As Integer
    Public VLANState As vtpVlanState
    Public VLANType As vtpVlanType
    Public VLANName As String
    Public VLANMTU As Integer
End Class
<Serializable()> Public Class SNMP_TrunkVLANS
    ''' <summary>
    ''' Each array is Nothing until assigned; a consumer must check every one, because any of the
    ''' four can be filled while the others stay Nothing.
    ''' </summary>
    Public VLANS As Byte()
    Public VLANS2K As Byte()
    Public VLANS3K As Byte()
    Public VLANS4K As Byte()
End Class
<Serializable()> Public Class SNMP_CiscoStackSwitchInfo
    Public Index As Integer
    Public SwitchNumCurrent As Integer
    Public SwitchNextReload As Integer
    'esfStackSwitchDesiredStackNumber
    'esfStackSwitchLastReloadReason
    Public SwitchRole As Integer
    'esfStackSwitchLastChangeReason
    Public SwitchSwPriority As Integer
    Public SwitchHwPriority As Integer
    Public SwitchState As Integer
    Public SwitchMacAddress As String
    Public SwitchSoftwareImage As String
    'cswStackSwitchPlatformType
    'cswStackSwitchHardwareVersion
    'cswStackSwitchSoftwareVersion
    Public SwitchPowerBudget As Int64
    Public SwitchPowerCommitted As Int64
    'cswStackSwitchPoeDeviceCount
    Public SwitchSystemPowerPriority As Int64
    Public SwitchPoeDeviceLowPriority As Int64
    Public SwitchPoeDeviceHighPriority As Int64
End Class
<Serializable()> Public Class SNMP_CiscoStackPortInfo
    Public Index As Integer
    ''' <summary>
    ''' Status is a raw Integer code and the neighbour is free text; nothing here maps one to the
    ''' other.
    ''' </summary>
    Public StackPortOperStatus As Integer
    Public StackPortNeighbor As String
End Class
<Serializable()> Public Class SNMP_CiscoEntityPhysical
    Public DeviceID As String                       'Network Device from SNMP Enterprisewide.
    ''' <summary>
    ''' Index and entPhysicalIndex are separate fields, and nothing here requires them to hold the
    ''' same number.
    ''' </summary>
    Public Index As Integer
    Public entPhysicalIndex As Integer
    Public entPhysicalDescr As String
    Public entPhysicalVendorType As String
    Public entPhysicalContainedIn As Integer
    Public entPhysicalClass As Integer           '3:chassis|4:backplane|5:container|6:powerSupply|7:fan|8:sensor|9:module|10:port|11:stack|12:cpu
    Public entPhysicalParentRelPos As Integer
    Public entPhysicalName As String
    Public entPhysicalHardwareRev As String
    Public entPhysicalFirmwareRev As String
    Public entPhysicalSoftwareRev As String
    Public entPhysicalSerialNum As String
    Public entPhysicalMfgName As String
    Public entPhysicalModelName As String
    Public entPhysicalAlias As String
    Public entPhysicalAssetID As String
    Public entPhysicalFRU As Integer
End Class
<Serializable()> Public Class SNMP_CiscoCDPCacheEntry
    Public Index As Integer
    Public cdpCacheIfIndex As Integer
    Public cdpCacheDeviceIndex As Integer
    Public cdpCacheAddressType As Integer
    Public cdpCacheAddress As String
    Public cdpCacheVersion As String
    Public cdpCacheDeviceId As String
    Public cdpCacheDevicePort As String
    Public cdpCachePlatform As String
    Public cdpCacheCapabilities As String
    Public cdpCacheVTPMgmtDomain As String
    ''' <summary>
    ''' Numeric CDP attributes beyond the basic table default to 0 when the device did not supply
    ''' them, indistinguishable from a real zero.
    ''' </summary>
    Public cdpCacheNativeVLAN As Integer
    Public cdpCacheDuplex As Integer
    Public cdpCacheApplianceID As Integer
    Public cdpCacheVlanID As Integer
    Public cdpCachePowerConsumption As Integer
    Public cdpCacheMTU As Integer
    Public cdpCacheSysName As String
    Public cdpCacheSysObjectID As String
    Public cdpCachePrimaryMgmtAddrType As Integer
    Public cdpCachePrimaryMgmtAddr As String
    Public cdpCacheSecondaryMgmtAddrType As Integer
    Public cdpCacheSecondaryMgmtAddr As String
    Public cdpCachePhysLocation As String
    Public cdpCacheLastChange As Int64
End Class
'iSNMP Data
<Serializable()> Public Class SNMP_Data
    ''' <summary>
    ''' StatusText carries either the value or an error message, so Status must be checked before
    ''' StatusText is treated as data.
    ''' </summary>
    Public OID As String                                        'Special OID settings
    Public DataType As String                                   'Special DataType
    Public Value As Object                                      '= Value
    Public Status As Boolean                                    'True false
    Public MonitorStatus As Boolean                             'true/false
    Public StatusText As String                                 'Either Value or msg if error
    Public ResponseTime As Integer                              'in time
    Public DataLoss As Integer                                  'Loss in %
End Class
<Serializable()> Public Class iSNMP_Data
    Implements IDisposable
    ''' <summary>
    ''' Declares the same eight fields as SNMP_Data but shares no base type with it, so values must
    ''' be copied member by member between the two.
    ''' </summary>
    Public OID As String                                        'Special OID settings
    Public DataType As String                                   'Special DataType
    Public Value As Object                                      '= Value
    Public Status As Boolean                                    'True false
    Public MonitorStatus As Boolean                             'true/false
    Public StatusText As String                                 'Either Value or msg if error
    Public ResponseTime As Integer                              'in time
    Public DataLoss As Integer                                  'Loss in %
    ' IDisposable
    Private disposedValue As Boolean
    ''' <summary>
    ''' Standard disposable pattern: the instance owns no unmanaged resources, so this only records
    ''' that disposal happened.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Guards so that any future cleanup inside runs once; a second Dispose finds the flag
        ' already set.
        If Not Me.disposedValue Then
            If disposing Then

            End If
        End If
        ' Set on every call whether disposing is True or False, so repeat calls are harmless.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
End Class
'IPSLASNMPData
<Serializable()> Public Class SNMP_IPSLAData
    Public OID As String                                        'Special OID settings
    Public IPSLAIndex As Integer                                'In case of MultiOIDs is it Index number for OIDs
    Public DataType As String                                   'Special DataType
    Public Value As Object                                      '= Value
    Public Status As Boolean                                    'True false
    Public StatusText As String                                 'Either Value or msg if error
    ''' <summary>
    ''' ResponseTime is Long here but Integer in SNMP_Data and iSNMP_Data, so copying into those
    ''' classes narrows and can overflow for large values.
    ''' </summary>
    Public ResponseTime As Long                              'in time
    Public DataLoss As Integer                                  'Loss in %
End Class
<Serializable()> Public Class IPSEC_PeerTable
    ''' <summary>
    ''' OIDIndex is text while Index is an Integer; nothing here keeps them in step, so both must be
    ''' set when a row is built.
    ''' </summary>
    Public OIDIndex As String
    Public OID As String              'Contains the base OID for this Tunnels IntIO, RemoteAddress
    Public Index As Integer           'Contains the index specific for this Tunnels IntIO, RemoteAddress
    Public PeerLocalType As Integer
    Public PeerLocalValue As String
    Public PeerRemoteType As Integer
    Public PeerRemoteValue As String
    Public PeerIntIndex As Integer
    Public PeerLocalAddr As String
    Public PeerRemoteAddr As String
    Public PeerActiveTime As Long
    Public PeerActiveTunnelIndex As Integer
End Class
<Serializable()> Public Class IPSEC_Tunnel
    Public TunnelIndex As Integer
    Public TunLocalType As Integer
    Public TunLocalValue As String
    Public TunLocalAddr As String
    Public TunLocalName As String
    Public TunRemoteType As Integer
    Public TunRemoteValue As String
    Public TunRemoteAddr As String
    Public TunRemoteName As String
    Public TunNegoMode As Integer
    Public TunDiffHellmanGrp As Integer
    Public TunEncryptAlgo As Integer
    Public TunHashAlgo As Integer
    Public TunAuthMethod As Integer
    Public TunLifeTime As Long
    Public TunActiveTime As Long
    Public TunSaRefreshThreshold As Integer
    Public TunTotalRefreshes As Integer
    ''' <summary>
    ''' Traffic counters are signed Long, so a counter above Long.MaxValue cannot be stored here
    ''' without overflow.
    ''' </summary>
    Public TunInOctets As Long
    Public TunInPkts As Long
    Public TunInDropPkts As Long
    Public TunInNotiFys As Long
    Public TunInP2Exchg As Integer
    Public TunInP2ExchgInvalids As Integer
    Public TunInP2ExchgRejects As Integer
    Public TunInP2SaDelRequests As Integer
    Public TunOutOctets As Long
    Public TunOutPkts As Long
    Public TunOutDropPkts As Long
    Public TunOutNotiFys As Long
    Public TunOutP2Exchg As Integer
    Public TunOutP2ExchgInvalids As Integer
    Public TunOutP2ExchgRejects As Integer
    Public TunOutP2SaDelRequests As Integer
    Public TunStatus As Integer 'from Interface
End Class
<Serializable()> Public Class IPSEC_IkePhaseOneRemotePeer
    ''' <summary>
    ''' Minimal pairing of a tunnel index with the remote address text, with no other tunnel
    ''' details.
    ''' </summary>
    Public TunnelIndex As Integer
    Public TunRemoteAddr As String
End Class
<Serializable()> Public Class secTunnelEntryPhaseOne
    ''' <summary>
    ''' Addresses are kept in their hex text form; this class does no conversion to dotted notation.
    ''' </summary>
    Public HexLocalAddress As String
    Public HexRemoteAddress As String

    Public ActiveTime As Long
    Public LocalName As String
    Public remoteName As String

End Class

<Serializable()> Public Class secTunnelEntryPhaseTwo
    ''' <summary>
    ''' Index is a String while ipsecTunIkeTunnelIndex is an Integer, so matching these rows against
    ''' IPSEC_Tunnel.TunnelIndex needs a conversion on one side.
    ''' </summary>
    Public Index As String
    Public ipsecTunIkeTunnelIndex As Integer               '(Int)
    Public TunnelAllive As Integer               '(Int) Status
    Public ipsecLocalAddr As String               '(Hex)
    Public ipsecRemoteAddr As String               '(Hex)
    Public ipsecTunKeyType As Integer
    Public ipsecTunEncapMode As Integer
    Public ipsecTunLifeSize As Integer
    Public ipsecTunLifeTime As Integer
    Public ipsecTunActiveTime As Integer
    Public ipsecTunSaLifeSizeThreshold As Integer
    Public ipsecTunSaLifeTimeThreshold As Integer
    Public ipsecTunTotalRefreshes As Integer
    Public ipsecTunExpiredSaInstances As Integer
    Public ipsecTunCurrentSaInstances As Integer
    Public ipsecTunInSaDiffHellmanGrp As Integer
    Public InSaEncryptAlgorithm As Integer
    Public ipsecTunInSaAhAuthAlgorithm As Integer
    Public ipsecTunInSaEspAuthAlgorithm As Integer
    Public ipsecTunInSaDecompAlgorithm As Integer
    Public ipsecTunOutSaDiffHellmanGrp As Integer
    Public ipsecTunOutSaEncryptAlgorithm As Integer
    Public ipsecTunOutSaAhAuthAlgorithm As Integer
    Public ipsecTunOutSaEspAuthAlgorithm As Integer
    Public ipsecTunOutSaCompAlgorithm As Integer
    ''' <summary>
    ''' Both a plain and an Hc variant of each octet count sit side by side as Long; nothing here
    ''' combines them.
    ''' </summary>
    Public ipsecTunInOctets As Long                 'Sum
    Public ipsecTunHcInOctets As Long
    Public ipsecTunInOutWraps As Long
    Public ipsecTunInDecompOctets As Long
    Public ipsecTunHcInDecompOctets As Long
    Public ipsecTunHcInDecompOctWraps As Long
    Public ipsecTunInPkts As Long
    Public ipsecTunInDropPkts As Long
    Public ipsecTunInReplayDropPkts As Long
    Public ipsecTunInAuths As Long
    Public ipsecTunInAuthFails As Long
    Public ipsecTunInDecrypts As Long
    Public ipsecTunInDecryptsFails As Long
    Public ipsecTunOutOctets As Long
    Public ipsecTunHcOutOctets As Long
    Public ipsecTunOutOctsWraps As Long
    Public ipsecTunOutUncompOctets As Long
    Public ipsecTunHcOutUncompOctets As Long
    Public ipsecTunOutUncompOctWraps As Long
    Public ipsecTunOutPkts As Long
    Public ipsecTunOutDropPkts As Long
    Public ipsecTunOutAuths As Long
    Public ipsecTunOutAuthFails As Long
    Public ipsecTunOutEncrypts As Long
    Public ipsecTunOutEncryptFails As Long
    Public ipsecTunStatus As Long
End Class

<Serializable()> Public Class ipsecEndPtTable
    ''' <summary>
    ''' Local and remote endpoints carry the same set of members; each address pair is text and
    ''' ports and protocols are raw Integers.
    ''' </summary>
    Public EndPtIndex As Integer
    Public ipSecEndPtLocalName As String
    Public ipsecEndPtLocalType As Integer
    Public ipsecEndPtLocalAddr1 As String
    Public ipsecEndPtLocalAddr2 As String
    Public ipsecEndPtLocalProtocol As Integer
    Public ipsecEndPtLocalPort As Integer

    Public ipsecEndPtRemoteName As String
    Public ipsecEndPtRemoteType As Integer
    Public ipsecEndPtRemoteAddr1 As String
    Public ipsecEndPtRemoteAddr2 As String
    Public ipsecEndPtRemoteProtocol As Integer
    Public ipsecEndPtRemotePort As Integer
End Class


<Serializable()> Public Class secTunnelErrorsPhaseOne
    'OID: TunnelIndex
    Public FailReason As Integer
    Public TimeOfOccurrence As Long
    Public HexLocalAddress As String
    Public HexRemoteAddress As String
End Class
<Serializable()> Public Class secTunnelErrorsPhaseTwo
    'OID: TunnelIndex
    Public FailReason As Integer
    Public TimeOfOccurrence As Long
    Public HexLocalAddress As String
    Public HexRemoteAddress As String
End Class
<Serializable()> Public Class SNMP_Data_Value
    'Need a reference to Return the correct value from the SNMP_Data_Value Class.
    Public Property OID As String
        Get
            Return _OID
        End Get
        Set(ByVal value As String)
            _OID = value
        End Set
    End Property
    Public Property Datatype As SNMP_DataType
        Get
            Return _DataType
        End Get
        Set(ByVal value As SNMP_DataType)
            _DataType = value
        End Set
    End Property
    Public Property Value As Object
        Get
            Return _SNMPValue
        End Get
        Set(ByVal value As Object)
            _SNMPValue = value
        End Set
    End Property
    Public _OID As String
    Public _DataType As SNMP_DataType
    Public _SNMPValue As Object
    ''' <summary>
    ''' The only constructor requires all three values; there is no parameterless one, so every
    ''' instance is created with OID, type and value supplied together.
    ''' </summary>
    Public Sub New(ByVal OID As String, ByVal DataType As SNMP_DataType, ByVal SNMPValue As Object)
        _OID = OID
        _DataType = DataType
        _SNMPValue = SNMPValue
    End Sub
End Class
<Serializable()> Public Class ReportDataCollectionHeader
    Public ReportCollectionName As String
    Public ReportCollectionDescription As String
    Public ReportGuid As String
    Public ReportToken As String          ' Id name from the schedule which creates the report. Need to match a specific collection with schedule.
    ''' <summary>
    ''' Created with New, so a fresh header always has an empty report collection and mail list
    ''' rather than Nothing.
    ''' </summary>
    Public ReportCollection As New ReportDataCollection
    Public EnableMailReport As Boolean
    ''' <summary>
    ''' Untyped ArrayList, so any object can be added; whatever reads the recipients must cast each
    ''' entry.
    ''' </summary>
    Public MailRecepienst As New ArrayList
    ''' <summary>
    ''' QueryTime and QuertDateTime are separate fields; nothing here derives one from the other.
    ''' </summary>
    Public QueryTime As Long
    Public QuertDateTime As DateTime
    Public ScheduleReport As Boolean
    Public PredefinedTime As PredefinedReportTime
    Public AttachDataFile As Boolean
    Public Sub New()

    End Sub
End Class
''' <summary>
''' FileLogProperties contains a logfile information, used when you want to use the
''' log files for something else.
''' </summary>
<Serializable()> Public Class FileLogProperties
    Public Device As String
    Public EventCount As Long
    Public FileSize As Long
    Public LastWrite As DateTime
    Public FilePath As String
    Public Filename As String
    ''' <summary>
    ''' Hashes and paths are stored as plain strings with no checks on format or length.
    ''' </summary>
    Public LogFileMD5 As String
    Public LogFileSHA256 As String
    Public ZipFileMD5 As String
    Public ZipFileSHA256 As String
    Public ArchivePath As String
    Public ArchiveFilename As String
End Class
''' <summary>
''' A collection containing the ScheduleSettings for each Schedule.
''' The Collection is intended to be saved to a plain file inside the ./data folder.
''' </summary>
<Serializable(),
System.Xml.Serialization.XmlIncludeAttribute(GetType(ReportData)),
System.Xml.Serialization.XmlIncludeAttribute(GetType(ReportDataCollectionHeader)),
System.Xml.Serialization.XmlIncludeAttribute(GetType(ReportDataCollection)),
System.Xml.Serialization.XmlIncludeAttribute(GetType(MaintenanceModeSettings)),
System.Xml.Serialization.XmlIncludeAttribute(GetType(SchWindowsServicesBaselineSettings)),
System.Xml.Serialization.XmlIncludeAttribute(GetType(DiscoverySettings)),
System.Xml.Serialization.XmlIncludeAttribute(GetType(RebootDeviceMaintenanceModeSettings))>
Public Class ScheduleSettingsCollection
    Implements ICollection
    ''' <summary>
    ''' A plain string with no set format enforced, so whatever parses it back depends on how it was
    ''' written.
    ''' </summary>
    Public CreationDate As String                       'Date for Creation of Schedule Collection file.
    ''' <summary>
    ''' Untyped ArrayList; the typed indexers cast each entry to ScheduleSettings, so only
    ''' ScheduleSettings objects should ever be stored.
    ''' </summary>
    Private ScheduleArray As New ArrayList
    Public Sub New()

    End Sub
    ''' <summary>
    ''' XmlSerializer requires a collection class to have an Integer indexer and a public Add
    ''' method, which this indexer and Add provide; the setter replaces the object at that position
    ''' and throws for an index outside 0 to Count - 1.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As ScheduleSettings
        Get
            Return CType(ScheduleArray(index), ScheduleSettings)
        End Get
        Set(ByVal value As ScheduleSettings)
            ScheduleArray(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Linear scan comparing the ID's ToString with the given text; it returns the first match, or
    ''' Nothing when none is found. A schedule whose ScheduleSettingsID is Nothing throws
    ''' NullReferenceException here.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal ScheduleID As String) As ScheduleSettings
        Get
            For Each Schedule As ScheduleSettings In ScheduleArray
                If Schedule.ScheduleSettingsID.ToString = ScheduleID Then
                    Return Schedule
                End If
            Next
            Return Nothing
        End Get
    End Property
    Public Sub CopyTo(ByVal a As Array, ByVal index As Integer) Implements ICollection.CopyTo
        'Copy To from arraylist
        ScheduleArray.CopyTo(a, index)
    End Sub
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return ScheduleArray.Count
        End Get
    End Property
    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' Returns the collection itself; callers that share it across threads must lock on
            ' this object.
            Return Me
        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' For Each over the collection fails with InvalidOperationException if an item is added,
        ' removed or replaced during the loop.
        Return ScheduleArray.GetEnumerator
    End Function
    ''' <summary>
    ''' Returns the new count, not the index: the new schedule is at the returned value minus 1.
    ''' Duplicate IDs are not rejected, and later ID lookups then see only the first.
    ''' </summary>
    Public Function Add(ByVal Schedule As ScheduleSettings) As Integer
        'Add Device Information object
        ScheduleArray.Add(Schedule)
        Return ScheduleArray.Count
    End Function
    ''' <summary>
    ''' Any exception, such as an index out of range, is swallowed and the function returns the
    ''' default 0, the same value as removing the last item.
    ''' </summary>
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            ScheduleArray.RemoveAt(Index)
            Return ScheduleArray.Count
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Removes only the first schedule whose ID text matches and returns at once, so modifying the
    ''' list does not disturb the loop. If no schedule matches, the count is returned unchanged, so
    ''' the caller must compare it with the previous count to see whether anything was removed.
    ''' </summary>
    Public Function Remove(ByVal ScheduleID As String) As Integer
        Try
            For Index As Integer = 0 To ScheduleArray.Count - 1
                If CType(ScheduleArray(Index), ScheduleSettings).ScheduleSettingsID.ToString = ScheduleID Then
                    ScheduleArray.RemoveAt(Index)
                    Return ScheduleArray.Count
                End If
            Next
            Return ScheduleArray.Count
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Same effect as Remove(Index) but returns 0 explicitly on failure.
    ''' </summary>
    Public Function RemoveAt(ByVal Index As Integer) As Integer
        Try
            'Removes collection item based on index position
            ScheduleArray.RemoveAt(Index)
            Return ScheduleArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Item is typed Object, so a non-ScheduleSettings value is stored without complaint and later
    ''' makes the typed indexers, Find and Save fail with InvalidCastException; Index may equal
    ''' Count to append.
    ''' </summary>
    Public Function Insert(ByVal Index As Integer, ByVal Item As Object) As Integer
        Try
            'Inserts collection item
            ScheduleArray.Insert(Index, Item)
            Return ScheduleArray.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Replaces the stored object that has the same ID with the passed one, so the caller's
    ''' instance becomes the one kept in the collection.
    ''' </summary>
    Public Sub Save(ByVal Schedule As ScheduleSettings)
        'Saves the changes to Schedule settings to collection.
        'Should be called after a change have been done to the schedule to save data to the collection.
        Dim ScheduleID As String = Schedule.ScheduleSettingsID.ToString
        ' Find returns -1 when the ID is absent, and indexing the ArrayList with -1 throws
        ' ArgumentOutOfRangeException, so the schedule must have been added first.
        Dim ScheduleIndex As Integer = Find(ScheduleID)

        ScheduleArray(ScheduleIndex) = Schedule
    End Sub
    ''' <summary>
    ''' Builds a two-row table of ID and description per schedule. For three schedules the result is
    ''' dimensioned (1, 2): row 0 holds the three IDs and row 1 the three descriptions, in
    ''' collection order.
    ''' </summary>
    Public Function getList() As Array
        'Creates and returns an array with Device ScheduleID and Discription used as data source for lists.
        Dim array(0, 0) As String
        Dim i As Int64
        If ScheduleArray.Count > 0 Then
            ' Two rows, one column per schedule.
            ReDim array(1, ScheduleArray.Count - 1)
            For i = 0 To ScheduleArray.Count - 1

                ' The elements are read as Object, so these member accesses are late-bound and
                ' resolved case-insensitively at run time, which requires Option Strict Off; the
                ' results are converted to String when assigned.
                array(0, i) = ScheduleArray(i).schedulesettingsid
                array(1, i) = ScheduleArray(i).description
            Next
        Else
            ' An empty collection yields a 1-by-1 array whose only element is Nothing; callers
            ' must check Count rather than assume one column per schedule.
            ReDim array(0, 0)
        End If
        Return array
    End Function
    ''' <summary>
    ''' Linear scan that returns the position of the first schedule whose ID text matches, or -1
    ''' when none does.
    ''' </summary>
    Public Function Find(ByVal ScheduleID As String) As Integer
        'Used to find and return a collection, based on Schedule ID
        Dim i As Int64
        For i = 0 To ScheduleArray.Count - 1
            If CType(ScheduleArray(i), ScheduleSettings).ScheduleSettingsID.ToString = ScheduleID Then
                ' The Int64 loop counter narrows implicitly into the Integer result; it always
                ' fits because ArrayList counts are Integer.
                Find = i
                Exit Function
            End If
        Next
        Return -1
    End Function
End Class
''' <summary>
''' Pairs a success flag with a message; Status defaults to False, so an instance that is never
''' filled reads as a failure.
''' </summary>
<Serializable()> Public Class ScheduleActionResult
    Public Status As Boolean
    Public StatusText As String
End Class
