' Serializable pairing of a source IP address with its own initially empty list of event IDs.
Imports System.Xml.Serialization
Imports System.Collections

<Serializable()> _
Public Class SrcIPAddressStatisticsEvent
    Public IPAddress As String
    Public EventIDArray As New ArrayList
End Class
