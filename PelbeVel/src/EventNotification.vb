' Serializable settings for one notification: a name, an on/off flag and an ID kept as text.
Imports System.Xml.Serialization
Imports System
Imports System.Data.SqlClient


<Serializable()> _
Public Class EventNotification
    Public NotificationName As String
    Public NotificationEnabled As Boolean
    Public NotificationID As String

End Class
