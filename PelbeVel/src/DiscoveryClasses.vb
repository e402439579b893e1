''' <summary>
''' One device found by a discovery scan, the item of DiscoveredDevicesCollection.
''' </summary>
<Serializable()> Public Class DiscoveredDevice
End Class

''' <summary>
''' The credentials DeviceSettings keeps for each way of reaching a device.
''' </summary>
<Serializable()> Public Class DeviceCredential
End Class

''' <summary>
''' One Windows service as the services monitor records it.
''' </summary>
<Serializable()> Public Class WindowsServiceInfo
End Class

''' <summary>
''' Settings of a discovery scan, one of the settings a schedule may carry in its ScheduleData.
''' </summary>
<Serializable()> Public Class DiscoverySettings
End Class
