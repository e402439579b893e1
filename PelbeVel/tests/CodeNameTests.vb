Imports Xunit

''' <summary>
''' L8 codes to names.
''' </summary>
Public Class CodeNameTests

    <Fact>
    Public Sub SeverityTypeToStringNamesEveryMember()
        ' Syslog and event-log members can share the same text, such as "Error" and "Warning". The
        ' keys stay distinct, so the dictionary still holds one expected name per member.
        Dim expected As New Dictionary(Of SeverityTypes, String) From {
            {SeverityTypes.SyslogEmergency, "Emergency"}, {SeverityTypes.SyslogAlert, "Alert"},
            {SeverityTypes.SyslogCritical, "Critical"}, {SeverityTypes.SyslogError, "Error"},
            {SeverityTypes.SyslogWarning, "Warning"}, {SeverityTypes.SyslogNotice, "Notification"},
            {SeverityTypes.SyslogInformational, "Informational"}, {SeverityTypes.SyslogDebug, "Debug"},
            {SeverityTypes.EvtLogError, "Error"}, {SeverityTypes.EvtLogFailureAudit, "Failure Audit"},
            {SeverityTypes.EvtLogInformation, "Information"}, {SeverityTypes.EvtLogSuccessAudit, "Success Audit"},
            {SeverityTypes.EvtLogWarning, "Warning"}}
        ' The member count guards the dictionary. A new member changes 13 and fails here, even
        ' though the loop would never check its name.
        Assert.Equal(13, [Enum].GetValues(GetType(SeverityTypes)).Length)
        For Each pair In expected
            Assert.Equal(pair.Value, SeverityTypeToString(pair.Key))
        Next
        ' The syslog members keep the standard syslog severity numbers, from 0 for emergency to 7
        ' for debug.
        Assert.Equal(0, CInt(SeverityTypes.SyslogEmergency))
        Assert.Equal(7, CInt(SeverityTypes.SyslogDebug))
    End Sub

    <Fact>
    Public Sub CodesToNames()
        ' The expected tags are not plain upper-cased member names. SMTPMon becomes SMTPMONITOR,
        ' while the Redfish member drops its Mon suffix.
        Assert.Equal("CPUMONITOR", MonTypeToEventTag(MonitorType.CPU))
        Assert.Equal("SMTPMONITOR", MonTypeToEventTag(MonitorType.SMTPMon))
        Assert.Equal("REDFISHSYSTEMSSTORAGEDRIVEHEALTHSTATUS", MonTypeToEventTag(MonitorType.RedfishSystemStorageDriveHealthStatusMon))
        Assert.Equal(MonitorType.HTTPMon, MonitorTypeFromInt(CInt(MonitorType.HTTPMon)))
        Assert.Equal(MonitorAgentType.None, MonitorAgentTypeFromInt(0))
        Assert.Equal("Access(Denied)", WMIWindowsServiceReturnCode(2))
        ' A code missing from the table gives Nothing here. The SNMP converters on the next lines
        ' answer with fallback text instead.
        Assert.Null(WMIWindowsServiceReturnCode(25))
        Assert.Equal("fiberShortWave", SNMP_ifFibreType_TpStr(5))
        Assert.Equal("Unknown Type", SNMP_ifFibreType_TpStr(7))
        Assert.Equal("down", SNMP_IfAdminStatus_ToStr(2))
        Assert.Equal("No status", SNMP_IfAdminStatus_ToStr(4))
        Assert.Equal("lowerLayerDown", SNMP_IfOperStatus_ToStr(7))
    End Sub

End Class
