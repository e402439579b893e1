Imports Xunit

''' <summary>
''' L8 codes to names.
''' </summary>
Public Class CodeNameTests

    <Fact>
    Public Sub SeverityTypeToStringNamesEveryMember()
        Dim expected As New Dictionary(Of SeverityTypes, String) From {
            {SeverityTypes.SyslogEmergency, "Emergency"}, {SeverityTypes.SyslogAlert, "Alert"},
            {SeverityTypes.SyslogCritical, "Critical"}, {SeverityTypes.SyslogError, "Error"},
            {SeverityTypes.SyslogWarning, "Warning"}, {SeverityTypes.SyslogNotice, "Notification"},
            {SeverityTypes.SyslogInformational, "Informational"}, {SeverityTypes.SyslogDebug, "Debug"},
            {SeverityTypes.EvtLogError, "Error"}, {SeverityTypes.EvtLogFailureAudit, "Failure Audit"},
            {SeverityTypes.EvtLogInformation, "Information"}, {SeverityTypes.EvtLogSuccessAudit, "Success Audit"},
            {SeverityTypes.EvtLogWarning, "Warning"}}
        Assert.Equal(13, [Enum].GetValues(GetType(SeverityTypes)).Length)
        For Each pair In expected
            Assert.Equal(pair.Value, SeverityTypeToString(pair.Key))
        Next
        Assert.Equal(0, CInt(SeverityTypes.SyslogEmergency))
        Assert.Equal(7, CInt(SeverityTypes.SyslogDebug))
    End Sub

End Class
