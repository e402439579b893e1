' Serializable record of one collected event, with device, severity, facility, raw data, counts,
' status, acknowledgement and user details held as public fields.
Imports System
<Serializable()> Public Class EventMessage
    Public EventID As String
    Public ParentID As Integer
    Public ChildID As Integer
    Public TimeCollected As DateTime
    Public Device As Long
    Public Name As String
    Public Severity As Integer
    Public Facility As Integer
    Public Eventdata As String
    Public LogMessage As String
    Public DeviceType As String
    Public Eventcount As Integer
    Public Status As Integer
    Public MsgID As Integer
    Public AcckTime As DateTime
    Public AckUser As String
    Public LogSource As String
    Public Source As String
    Public Category As String
    Public EventUser As String
    Public EventCode As Integer
    Public User As String
End Class
