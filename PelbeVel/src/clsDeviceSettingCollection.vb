' Keeps device and notification settings in two ArrayList-backed collections that implement
' ICollection, along with the DeviceSettings record that the device collection stores. Entries can
' be reached by position through the default Item property or by key: DeviceSettings by IPAddress
' and NotificationSettings by NotificationID. Each key lookup is a linear scan that stops at the
' first match. Add appends an entry and returns the new count. Device Save replaces the entry that
' Find locates, so a device with that IPAddress must already be stored, while notification Save
' copies four fields onto matching entries in place. Neither collection locks anything, so callers
' that share one across threads have to synchronize on SyncRoot themselves.
Imports RedfishApiStandardClasses
<Serializable()> Public Class DeviceSettingsCollection
    Implements ICollection

    ''' <summary>
    ''' Created together with the collection, so Count is 0 rather than failing on a new instance.
    ''' The list is untyped, and type safety rests only on Add accepting DeviceSettings.
    ''' </summary>
    Private DeviceSettingsArray As New ArrayList

    Default Public ReadOnly Property Item(ByVal index As Integer) As DeviceSettings
        Get
            ' The ArrayList indexer throws ArgumentOutOfRangeException for an index below 0 or at
            ' or above Count. The element is then cast back from Object.
            Return CType((DeviceSettingsArray(index)), DeviceSettings)
        End Get
    End Property

    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        ' Copies the stored DeviceSettings references into the target array starting at index; the
        ' target must be large enough and of a compatible element type.
        DeviceSettingsArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = (DeviceSettingsArray.Count)
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            ' Returns the collection itself, so code that locks SyncRoot locks this object.
            ' IsSynchronized below is False because no member here takes a lock.
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return (False)
        End Get
    End Property

    Function GetEnumerator() As System.Collections.IEnumerator Implements ICollection.GetEnumerator
        Return (DeviceSettingsArray.GetEnumerator)
    End Function

    Public Function Add(ByVal newDeviceSettings As DeviceSettings) As Integer

        DeviceSettingsArray.Add(newDeviceSettings)
        ' The return value is the count after appending, which is one more than the new item's
        ' index. For example, the first Add on an empty collection returns 1, and the item is then
        ' Item(0).
        Add = DeviceSettingsArray.Count
    End Function
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            ' RemoveAt shifts every later entry down by one, so indices a caller held for those
            ' entries now point one place too far.
            DeviceSettingsArray.RemoveAt(Index)
            ' For an out-of-range index the exception is swallowed and the function returns its
            ' default 0. That is the same value returned after removing the only remaining entry.
            Remove = DeviceSettingsArray.Count
        Catch ex As Exception

        End Try

    End Function
    Public Sub Save(ByVal inDeviceSettings As DeviceSettings)
        Dim FindIndex As Integer
        Dim strFind As String
        strFind = inDeviceSettings.IPAddress
        ' Find returns -1 when no stored entry has this IPAddress. Assigning at -1 then raises
        ' ArgumentOutOfRangeException, so a device has to be added before it can be saved.
        FindIndex = Find(strFind)
        ' Replaces the stored object as a whole, so fields are not merged with the previous entry.
        DeviceSettingsArray(FindIndex) = inDeviceSettings
    End Sub
    Public Function getList() As Array
        Dim i As Long
        Dim Index(0, 0) As String
        If DeviceSettingsArray.Count > 0 Then
            ' Resizes to 3 rows by Count columns, one column per device in list order. Row 0 holds
            ' the device type, row 1 the description and row 2 the configuration file. For
            ' example, two devices give bounds Index(2,1).
            ReDim Index(2, DeviceSettingsArray.Count - 1)

            For i = 0 To DeviceSettingsArray.Count - 1

                ' The members are read late-bound because the ArrayList yields Object.
                Index(0, i) = DeviceSettingsArray(i).devicetype
                Index(1, i) = DeviceSettingsArray(i).description
                Index(2, i) = DeviceSettingsArray(i).configurationfile

            Next
        Else
            ' An empty collection yields a 1x1 array whose only element is Nothing.
            ' GetUpperBound(0) is then 0, against 2 when at least one device is stored.
            ReDim Index(0, 0)

        End If
        getList = Index
    End Function
    'function finds the device index number with an IP address string
    Public Function Find(ByVal Device As String) As Integer
        Dim i As Long

        For i = 0 To DeviceSettingsArray.Count - 1
            ' Exact string equality on IPAddress, and with duplicates the lowest index wins. For
            ' example, with IPs a and b, Find("b") returns 1 and Find("c") falls through to -1.
            If CType(DeviceSettingsArray.Item(i), DeviceSettings).IPAddress = Device Then

                Find = i
                Exit Function
            End If
        Next
        Find = -1
    End Function
    Public Function FindDeviceSettingByIP(ByVal Device As String) As DeviceSettings

        ' Runs the same scan as Find but returns the stored object itself. Because DeviceSettings
        ' is a class, changes made through the result alter the entry held in the collection.
        For Each NotificationSetting As DeviceSettings In DeviceSettingsArray
            If NotificationSetting.IPAddress = Device Then
                Return NotificationSetting
            End If
        Next
        Return Nothing
    End Function

End Class

''' <summary>
''' Same ArrayList-backed ICollection pattern as the device collection, keyed by NotificationID
''' instead of an IP address.
''' </summary>
<Serializable()> Public Class NotificationSettingsCollection
    Implements ICollection

    Private NotificationSettingsArray As New ArrayList

    Default Public ReadOnly Property Item(ByVal index As Integer) As NotificationSettings
        Get
            Return CType((NotificationSettingsArray(index)), NotificationSettings)
        End Get
    End Property

    Public Sub CopyTo(ByVal a As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        NotificationSettingsArray.CopyTo(a, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = (NotificationSettingsArray.Count)
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return (False)
        End Get
    End Property

    Function GetEnumerator() As System.Collections.IEnumerator Implements ICollection.GetEnumerator
        Return (NotificationSettingsArray.GetEnumerator)
    End Function

    Public Function Contains(ByVal NotificationID As String) As Boolean
        Try
            ' A Nothing entry makes the member access throw. The catch turns that, and any other
            ' exception, into False even when a later entry would have matched.
            For Each NotificationSetting As NotificationSettings In NotificationSettingsArray
                If NotificationSetting.NotificationID = NotificationID Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Add(ByVal newNotificationSettings As NotificationSettings) As Integer

        NotificationSettingsArray.Add(newNotificationSettings)
        ' Returns the count after appending, one more than the new entry's index.
        Add = NotificationSettingsArray.Count
    End Function
    Public Function Remove(ByVal Index As Integer) As Integer
        Try
            ' An out-of-range index is swallowed, and the function then returns 0.
            NotificationSettingsArray.RemoveAt(Index)
            Remove = NotificationSettingsArray.Count
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' The overload is chosen by argument type: an Integer removes by position and a String removes
    ''' by NotificationID.
    ''' </summary>
    Public Function Remove(ByVal NotificationID As String) As Boolean
        Try
            For i As Integer = 0 To NotificationSettingsArray.Count - 1
                Dim NotificationSetting As NotificationSettings = CType(NotificationSettingsArray(i), NotificationSettings)
                ' Nothing entries are skipped through IsNothing, whereas Contains and Find depend
                ' on their catch blocks instead.
                If Not IsNothing(NotificationSetting) AndAlso NotificationSetting.NotificationID = NotificationID Then
                    ' Returns right after RemoveAt, so the loop never walks the shifted list. Only
                    ' the first matching entry is removed, and any duplicates stay.
                    NotificationSettingsArray.RemoveAt(i)
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub Save(ByVal inNotificationSettings As NotificationSettings)
        ' Updates fields in place on every stored entry with the same NotificationID instead of
        ' replacing the object. References already returned by Find therefore see the change, and
        ' fields not copied here keep their old values. When nothing matches, the call does
        ' nothing.
        For Each NotificationSetting As NotificationSettings In NotificationSettingsArray
            If NotificationSetting.NotificationID = inNotificationSettings.NotificationID Then
                NotificationSetting.Enabled = inNotificationSettings.Enabled
                NotificationSetting.Description = inNotificationSettings.Description
                NotificationSetting.Notification_Settings = inNotificationSettings.Notification_Settings
                NotificationSetting.Notification_Type = inNotificationSettings.Notification_Type
            End If
        Next
    End Sub
    Public Function getList() As Array
        Dim i As Long
        Dim Index(0, 0) As String
        If NotificationSettingsArray.Count > 0 Then
            ' Uses the same 3-row shape as the device list, but only row 0 (notification type) and
            ' row 1 (description) are filled, so row 2 stays Nothing.
            ReDim Index(2, NotificationSettingsArray.Count - 1)

            For i = 0 To NotificationSettingsArray.Count - 1

                Index(0, i) = NotificationSettingsArray(i).notification_type
                Index(1, i) = NotificationSettingsArray(i).description

            Next
        Else
            ' With no entries, the result is a single Nothing element at Index(0,0).
            ReDim Index(0, 0)

        End If
        getList = Index
    End Function
    Public Function Find(ByVal Notification As String) As NotificationSettings
        Try
            ' Returns the first stored entry with this NotificationID. An exception, for example
            ' from a Nothing entry, also yields Nothing, so a failure looks the same as no match.
            For Each NotificationSetting As NotificationSettings In NotificationSettingsArray
                If NotificationSetting.NotificationID = Notification Then
                    Return NotificationSetting
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class

''' <summary>
''' Serializable record for one device. XmlInclude registers SNMP_InterfaceTraffic so that
''' XmlSerializer recognizes objects of that type inside untyped members such as the ArrayLists.
''' </summary>
<Serializable()> <Xml.Serialization.XmlInclude(GetType(SNMP_InterfaceTraffic))> Public Class DeviceSettings
    Public DeviceLocked As Boolean
    Public Active As Boolean
    Public State As DeviceState
    Public AgentEnabled As Boolean
    Public AgentVersion As String
    Public isManagementServer As Boolean
    Public HostName As String
    ''' <summary>
    ''' Serves as the key for DeviceSettingsCollection.Find, FindDeviceSettingByIP and Save, so
    ''' changing it on a stored entry changes how that entry is found.
    ''' </summary>
    Public IPAddress As String
    Public Location As String
    Public DeviceType As String
    Public DeviceID As String
    Public DeviceGroup As Integer
    Public NetworkAgentID As String
    Public Description As String
    Public ConfigurationFile As String
    Public Note As String
    Public Status As Integer
    Public isFirewall As Boolean
    Public isIDS As Boolean
    Public isUnix As Boolean
    Public isWindows As Boolean
    Public isCustom As Boolean
    'logsources
    Public SupportStatistics As Boolean
    Public SupportLogFile As Boolean
    Public SupportRemoteSNMP As Boolean
    Public SupportRemoteTelnet As Boolean
    Public SupportRemoteWeb As Boolean
    Public SupportRemoteSSH As Boolean
    'collect statistics for realtime dashboard
    Public StatisticsEnable As Boolean
    Public StatisticsSaveSourceEventData As Boolean
    Public ForensicsSaveSourceEventData As Boolean
    Public LostTCPConnections As Long ''these values are used to count sources that disconnect from the syslog server

    Public LostUDPConnections As Long
    Public LostICMPConnections As Long
    '''CONTROL PROPERTIES

    'Telnet/SSH
    Public TelnetSSHEnable As Boolean
    Public ManaulShellUsernamePassword As Boolean 'when enabled then username/password will be used from detaildevice setting file instead of global device type settings
    Public ConsoleUsername As String
    Public ConsolePassword As String
    Public EnablePassword As String
    Public ShellProtocol As String
    Public ShellPort As String
    'Web (WBEM)
    Public WebManagementEnable As Boolean
    Public ManualWebUsernamePassword As Boolean 'when enabled then username/password will be used from detaildevice setting file instead of global device type settings
    Public WebManagementBrowser As String
    Public WebManagementURL As String
    Public WebManagementProtocol As String
    Public WebManagementPort As Integer
    Public HttpsUsername As String
    Public HttpsPassword As String
    Public SNMPMonitoringEnable As Boolean
    Public SNMPMonitorInterval As Long
    Public SNMPDiscoveryEnable As Boolean
    Public SNMPDiscoveryInterval As Long
    Public StatisticsEnableSNMP As Boolean
    Public SNMPStatisticsInterval As Long
    Public SNMPReadCommunity As String
    Public SNMPWriteCommunity As String

    ''' <summary>
    ''' Initialized with the object, so it is not Nothing after construction. Being an ArrayList,
    ''' its element type is not checked.
    ''' </summary>
    Public SNMPInterfaces As New ArrayList
    Public SNMPTotalInterfaceCount As Integer
    Public SNMPInterfacesSupport64bit As Boolean

    ''SNMPAvailability Monitoring
    Public AvailabilityStartMonitorDateTime As DateTime
    Public AvailabilityLastSuccesFullMonitorDateTime As DateTime
    Public AvailabilityLastMonitorDateTime As DateTime
    Public AvailabilityDownTime As Long

    Public AvailabilityMonitorEnable As Boolean
    Public AvailabilityMonitorInterval As Long
    Public AvailabilityType As AvailabilityMonitor
    Public Availability As Double
    Public AvailabilityCount As Long
    Public LostAvailabilityCount As Long
    Public AvailabilityAvgRTT As Integer
    Public AvailablityMaxRTT As Integer
    Public AvailabilityTimeout As Integer
    Public AvailabilityRetryCount As Integer
    Public AvailabilitySysUptime As Long
    Public PacketLoss As Integer

    Public SNMPLastStatisticsDatetime As String
    Public SNMPMonitorTimeoutInterval As Integer
    Public SNMPMonitorTimeoutRetryCount As Integer
    Public SNMPStatisticsTimeoutInterval As Integer
    Public SNMPStatisticsTimeoutRetryCount As Integer
    Public SNMPGenerelTimeoutInterval As Integer ' introduced because other devices do not allow different retry intervals for monitoring and statistics
    Public SNMPGenerelTimeoutRetryCount As Integer
    Public SNMPVersion As Integer
    Public SNMP_Location As String
    Public SNMP_SysUPTime As String
    Public SNMP_SysDescr As String
    Public SNMP_SysObjectID As String
    Public SNMP_SysContact As String
    Public SNMP_SysName As String
    Public SNMP_SysServices As String

    Public DSN_Name As String
    Public DSN_Username As String
    Public DSN_Password As String
    Public DSN_DatabaseName As String

    Public LogFileType As LogFileType
    Public LogFileFolder As String
    Public LogRemoteFileFolder As String
    Public ErrorFileFolder As String
    Public TransferFolder As String
    Public LogAddSyslogPriority As Boolean
    Public OverrideDefLogFileFolder As Boolean
    Public OverrideDefErrorFileFolder As Boolean
    Public OverrideDefTransferFolder As Boolean
    'for syslog servers
    Public SaveSyslogToFile As Boolean
    Public SaveSyslogToDB As Boolean
    Public SaveSyslogToRemoteFile As Boolean
    ''' <summary>
    ''' Also created empty with each DeviceSettings, so code can add to it without a Nothing check
    ''' after construction.
    ''' </summary>
    Public InternalIPAddressArray As New ArrayList
    'for firewall policy synchronisation
    Public TFTPServerIP As String
    Public TFTPServer As Integer ' kind of server 0 = internal
    Public TFTPServerPath As String
    'allways saved in Database


    Public TotalSyslogCounts As Long
    Public LogFileQueueCounts As Long
    Public LogFileQueueTimerState As Boolean
    Public LogFileSize As Long
    Public ArchiveLogfile As Boolean
    Public Archivefolder As String
    Public OverrideDefarchiveFolder As Boolean


    'to log spefific information about syslog servers
    Public DeviceModel As String
    Public DeviceVendor As String ' could be special manufacturers, but also UNIX/LINUX/Windows
    Public SerialNumber As String
    Public HardwareVersion As String
    Public FirmwareVersion As String
    Public SoftwareVersion As String
    Public AssetID As String

    'used for unix/solaris and wmi dasboard
    Public LastmemUsedVal As Long
    Public LastmemFreeVal As Long
    Public LastCPUUsedVal As Integer


    Public WMIUsername As String
    Public WMIPassword As String
    Public WMIDomain As String
    Public WMIAgentLessEventLog As Boolean
    Public WMIEnable As Boolean


    ' maintenance issues
    Public MaintenanceScheduled As Boolean
    Public MaintenanceScheduledDate As DateTime
    Public MaintenanceDescription As String
    Public MaintenanceStartDateTime As DateTime
    Public MonitorsOk As Integer
    Public MonitorsDown As Integer
    Public MonitorsExceeded As Integer
    Public AvailabilityToday As Integer
    Public AvailabilityYesterday As Integer

    Public CredentialWMI_ID As String
    Public CredentialSNMP_ID As String
    Public CredentialVMware_ID As String
    Public CredentialTelnetSSH_ID As String
    Public CredentialWeb_ID As String
    Public CredentialRedfish_ID As String
    ''' <summary>
    ''' The credential objects and the *_ID strings above are independent fields, and assigning one
    ''' does not update the other.
    ''' </summary>
    Public CredentialWMI As DeviceCredential
    Public CredentialSNMP As DeviceCredential
    Public CredentialVMware As DeviceCredential
    Public CredentialTelnetSSH As DeviceCredential
    Public CredentialWeb As DeviceCredential
    Public CredentialRedfish As DeviceCredential
End Class
