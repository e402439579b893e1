' Holds one public string per named severity level and per event-log entry kind, plus
' LastEventDate, as a serializable record without logic.
Option Explicit On
Option Strict On
<Serializable()> Public Class DeviceSeverity
    Public Emergency As String
    Public Alert As String
    Public Critical As String
    Public [Error] As String
    Public Warning As String
    Public Notification As String
    Public Informational As String
    Public Debug As String
    Public EvtLogError As String
    Public EvtLogWarning As String
    Public EvtLogInformation As String
    Public EvtLogSuccessAudit As String
    Public EvtLogFailureAudit As String
    Public LastEventDate As Date
End Class
