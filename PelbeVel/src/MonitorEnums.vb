''' <summary>
''' The kinds of monitor, in the order MonTypeToEventTag lists them.
''' </summary>
<Serializable()> Public Enum MonitorType
    ''' <summary>
    ''' Members have no explicit values, so each one's number is its position counting from 0. For
    ''' example, CPU is 0, HTTPMon is 8, HWHArrayMon is 34 and
    ''' RedfishSystemStorageDriveHealthStatusMon is 62. Inserting or reordering a member shifts the
    ''' number of every member after it, so any stored number would then name a different monitor
    ''' type.
    ''' </summary>
    CPU
    Custom
    Memory
    VirtualMemory
    Process
    Storage
    ProcessCount
    ServiceMonitor
    HTTPMon
    HTTPSMon
    TCPMon
    ICMPMon
    LDAPMon
    FTPMon
    FileCountMon
    DHCPScopeMon
    DHCPFailoverStatusMon
    CustomCommandLine
    FileExistMon
    FileLastModified
    GlobalServiceMonitor
    IMAP4Mon
    ODBCMon
    POP3Mon
    SMTPMon
    UDPMon
    PagefileMemory
    HTTPSCertMon
    LDAPSCertMon
    SMTPSCertMon
    VMClusterStatusMon
    VMDatacenterStatusMon
    VMHostHardwareHealthStatusMon
    HTTPJSONMon
    HWHArrayMon
    HWHChassisMon
    HWHCPUMon
    HWHDiskMon
    HWHFanMon
    HWHMemMon
    HWHPSUMon
    HWHTempMon
    HWHVoltageMon
    RedfishChassisHealthStatusMon
    RedfishChassisHealthRollupStatusMon
    RedfishTempHealthStatusMon
    RedfishThermalSubsystemTempReadingMon
    RedfishThermalSubsystemTempHealthStatusMon
    RedfishFanHealthStateMon
    RedfishFanReadingMon
    RedfishThermalSubsystemFanHealthStatusMon
    RedfishThermalSubsystemFanHealthReadingMon
    RedfishSystemHealthStatusMon
    RedfishSystemHealthRollupStatusMon
    RedfishChassisPowerSupplyHealthStatusMon
    RedfishChassisPowerSubsystemPowerSupplyHealthStatusMon
    RedfishPowerDistributionPDUPowerSensorReading
    RedfishSystemMemoryHealthStatusMon
    RedfishSystemMemoryHealthRollupStatusMon
    RedfishSystemMemoryInstanceHealthStatusMon
    RedfishSystemStorageHealthStatusMon
    RedfishSystemStorageHealthRollupStatusMon
    RedfishSystemStorageDriveHealthStatusMon
End Enum

''' <summary>
''' Syslog severities 0 to 7 as RFC 5424 numbers them, then the Windows event log entry types.
''' </summary>
<Serializable()> Public Enum SeverityTypes
    ''' <summary>
    ''' For the syslog members the number is the severity itself, so a lower number means a more
    ''' severe message, with 0 the most severe.
    ''' </summary>
    SyslogEmergency = 0
    SyslogAlert = 1
    SyslogCritical = 2
    SyslogError = 3
    SyslogWarning = 4
    SyslogNotice = 5
    SyslogInformational = 6
    SyslogDebug = 7
    ''' <summary>
    ''' Event log types continue at 8, so a value of 7 or less is always a syslog severity. A plain
    ''' numeric comparison does not rank these entry types against the syslog levels: EvtLogError
    ''' (8) is greater than SyslogDebug (7).
    ''' </summary>
    EvtLogError = 8
    EvtLogWarning = 9
    EvtLogInformation = 10
    EvtLogSuccessAudit = 11
    EvtLogFailureAudit = 12
End Enum

' Each enum below has one member, the unset value a new object's field holds.
<Serializable()> Public Enum MonitorAgentType
    ''' <summary>
    ''' None is 0, the default of any unassigned enum field. Any other integer cast to these types
    ''' is still accepted but matches no name, so ToString gives it back as digits.
    ''' </summary>
    None
End Enum

<Serializable()> Public Enum MonitorStatus
    None
End Enum

<Serializable()> Public Enum MonitorDataType
    None
End Enum

<Serializable()> Public Enum ThresholdCheckType
    None
End Enum

<Serializable()> Public Enum WMIApplicationType
    None
End Enum

<Serializable()> Public Enum AvailabilityMonitor
    None
End Enum

<Serializable()> Public Enum NotificationType
    None
End Enum

<Serializable()> Public Enum ServerStatisticsType
    None
End Enum

<Serializable()> Public Enum DeviceState
    None
End Enum

<Serializable()> Public Enum LogFileType
    None
End Enum

<Serializable()> Public Enum TemplateType
    None
End Enum

<Serializable()> Public Enum MaintenanceMode
    None
End Enum
