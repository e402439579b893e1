' Serializable description of a device type: numeric ID, name, description and configuration file
' name.
Imports System.Xml.Serialization
<Serializable()> Public Class mDeviceTypes


    Public DeviceTypeID As Integer
    Public DeviceType As String
    Public [Description] As String
    Public ConfigurationFile As String

End Class
