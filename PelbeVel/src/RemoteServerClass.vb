' Serializable holder for a single DeviceSettingsCollection.
Imports System.Xml.Serialization
Imports System
Imports System.Data.SqlClient


<Serializable()> _
Public Class RemoteServerClass
    Public RemoteDeviceSettingsCollection As DeviceSettingsCollection
End Class
