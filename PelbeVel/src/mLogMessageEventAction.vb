Imports System.Xml.Serialization

''' <summary>
''' The event action for one log message, the item of EventActionCollection. When PrefixArray holds
''' prefixes, FindAlertID checks their AlertIDs instead of this one.
''' </summary>
<Serializable()> Public Class mLogMessageEventAction
    Public LogMessageName As String
    Public EventEnabled As Boolean
    Public EventCounts As Integer
    Public EventTimeMinutes As Integer
    Public AlertID As String
    Public PrefixArray As New PrefixCollection
End Class

''' <summary>
''' One prefix of a log message, kept in a PrefixCollection under its Prefix.
''' </summary>
<Serializable()> Public Class PrefixFilter
    Public Prefix As String
    Public AlertID As String
End Class
