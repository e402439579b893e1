''' <summary>
''' All settings are public fields so serialization carries every one of them. Nothing here checks
''' paths, ports or timeouts.
''' </summary>
<Serializable()> Public Class ServerConfigurationClass
    Public ServerID As String 'ID to identify servers in a cluster environment, allso used to resolve which server fires within a cluster the archiving and other timer events
    Public AppPath As String
    Public UserProfilePath As String
    Public ProfilePath As String
    Public PolicyPath As String
    Public DefReportPath As String
    Public DefLogFileFolder As String 'syslog file folder
    Public DefRemoteLogFileFolder As String 'syslog remote  output file folder
    Public DefErrorFileFolder As String 'Sql query  output file folder
    Public DefTransferFolder As String
    Public DefDBFileQueueFolder As String
    Public DefArchiveFolder As String
    Public DefMonitorDefinitionFolder As String
    Public DefWindowsServicesBaselineFolder As String
    Public DefWindowsAgentFolder As String 'agent im/export folder
    Public DefNetworkAgentFolder As String 'agent im/export folder
    Public DefNetworkScanFolder As String

    Public SysTimeStorageMessages() As Long
    Public LocalServername As String

    Public SMTPServer As String
    Public defFromReporterEmailAddress As String
    Public defFromNotificationEmailAddress As String
    Public defFromAdministratorEmailAddress As String

    Public DefaultWebSite As String

    Public SMSServerIP As String
    Public SMSServerPort As Integer
    Public SMSServerType As String ' websms or buisnesssms

    Public DSN_Name As String
    Public DSN_Username As String
    Public DSN_Password As String
    Public DSN_DatabaseName As String
    Public DSN_CommandTimeout As Integer
    Public DSN_ConnectionTimeout As Integer
    Public DSN_DatabaseType As DatabaseType
    Public DebugDB As Boolean
    Public DebugDBToFile As Boolean
    Public DebugDBFilePath As String

    Public DeviceAutoDiscovery As Boolean
    Public DeviceNameLookup As Boolean
    Public GrantDiscoveredDevices As Boolean
    Public GlobalSNMPReadCommunity As String
    Public GlobalSNMPWriteCommunity As String
    ''' <summary>
    ''' The syslog ports are strings, unlike the integer ports below, so they have to be parsed
    ''' before a listener can use them.
    ''' </summary>
    Public TCPSyslogPort As String
    Public UDPSyslogPort As String

    Public RemoteChannelPort As Integer
    Public ReomteCommandPort As Integer
    Public LastEventID As Long
    Public RegistrationNr As String
    Public getLocalIPDNS As Boolean

    Public SyslogInputQueueWaittime As Integer ' time to wait before saving queued syslogs, in seconds
    Public LogfileTimerInterval As Integer
    Public DatabaseTimerInterval As Integer

    Public DebugAgentCommunication As Boolean 'enables to store network agent communication debug messages
    Public DebugAgentWindowsEventLogCommunication As Boolean 'enables to store network agent windows eventlog communication debug messages 
    Public DebugChartCache As Boolean

    ''' <summary>
    ''' Leaves every field at its type default: Nothing for strings and the array, 0 for numbers,
    ''' False for flags, and 0 for DSN_DatabaseType.
    ''' </summary>
    Public Sub New() 'warning: this constructor must not be used it simply creates an empty entry for the management server
    End Sub 'NEW
End Class
    ''' <summary>
    ''' Members start at 1, so a DSN_DatabaseType that was never assigned keeps the value 0, which
    ''' matches no member.
    ''' </summary>
    <Serializable()> Public Enum DatabaseType
        SQLLite = 1
        MySQL = 2
        MSSQL = 3
        Access = 4
        Oracle = 5
    End Enum
