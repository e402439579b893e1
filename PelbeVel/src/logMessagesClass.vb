' Plain record describing one log message type: the message text, short and long descriptions, and
' log type, category, source, severity, tag, user and code, all as strings.
Imports System.Xml.Serialization


Public Class logMessagesClass
    Public message As String
    Public shortdescription As String
    Public longdescription As String
    Public LogType As String
    Public EventCategory As String
    Public EventSource As String
    Public LogSource As String
    Public EventSeverity As String
    Public EventTag As String
    Public EventUser As String
    Public EventCode As String

End Class
