Imports RedfishApiStandardClasses
''' <summary>
''' XmlInclude names the types XmlSerializer must accept inside the untyped TemplateObjects field
''' and the AssignedDevices ArrayList.
''' </summary>
<Serializable()>
<Xml.Serialization.XmlInclude(GetType(EventActionCollection))>
<Xml.Serialization.XmlInclude(GetType(mLogMessageEventAction))>
<Xml.Serialization.XmlInclude(GetType(DeviceSettings))>
<Xml.Serialization.XmlInclude(GetType(DeviceShortGroupData))>
Public Class PolicyTemplates
    Public Name As String 'Filename in policy folder
    Public Description As String
    Public DeviceType As String 'device type subfolder name in policy folder
    Public PolicyType As TemplateType 'cisco or juniper
    Public TemplateObjects ' templates of objects supported ( syslog policy)
    ''' <summary>
    ''' Not created here, so it is Nothing until assigned.
    ''' </summary>
    Public AssignedDevices As ArrayList
End Class
