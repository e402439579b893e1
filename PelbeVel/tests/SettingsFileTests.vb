Imports System.IO
Imports System.Xml.Serialization
Imports Xunit

''' <summary>
''' L16 schedules and L17 settings as XML files.
''' </summary>
Public Class SettingsFileTests

    ''' <summary>
    ''' RoundTrip serializes into memory and reads the same bytes back.
    ''' </summary>
    Private Shared Function RoundTrip(Of T)(value As T) As T
        Dim serializer As New XmlSerializer(GetType(T))
        Using stream As New MemoryStream
            serializer.Serialize(stream, value)
            ' Without rewinding, Deserialize would start reading at the end of the stream.
            stream.Position = 0
            Return CType(serializer.Deserialize(stream), T)
        End Using
    End Function

    <Fact>
    Public Sub ScheduleWithMonthsAndWeekdaySurvivesXml()
        Dim schedule As New ScheduleSettings With {.ScheduleSettingsID = "s1", .Description = "monthly"}
        schedule.AddMonth(ScheduleMonth.January)
        schedule.AddMonth(ScheduleMonth.June)
        ' Adding January again keeps a single entry, and the months keep the order of their first
        ' addition.
        schedule.AddMonth(ScheduleMonth.January)
        schedule.AddWeekday(ScheduleWeekday.Friday)
        Dim schedules As New ScheduleSettingsCollection
        schedules.Add(schedule)

        ' The whole collection is serialized at once. Afterwards both the ID indexer and the
        ' position indexer find the entry.
        Dim back = RoundTrip(schedules)
        Assert.Equal(1, back.Count)
        Assert.Equal("monthly", back("s1").Description)
        Assert.Equal({ScheduleMonth.January, ScheduleMonth.June}, back(0).Months.ToArray)
        Assert.Equal({ScheduleWeekday.Friday}, back(0).Weekdays.ToArray)
    End Sub

    <Fact>
    Public Sub ServerConfigurationReadsBackFromItsFile()
        ' GetTempFileName creates an empty file, and FileMode.Create then overwrites it.
        Dim file As String = Path.GetTempFileName()
        Dim serializer As New XmlSerializer(GetType(ServerConfigurationClass))
        Using target As New FileStream(file, FileMode.Create)
            serializer.Serialize(target, New ServerConfigurationClass With {.DSN_Name = "127.0.0.1,1433", .DSN_Username = "evtelin",
                .DSN_Password = "pw", .DSN_DatabaseName = "evtelin", .DSN_DatabaseType = DatabaseType.MSSQL, .SysTimeStorageMessages = {30L, 90L}})
        End Using
        Dim conf As ServerConfigurationClass
        ' The file is read through a new stream after the writer's Using block has closed it.
        Using source As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read)
            conf = CType(serializer.Deserialize(source), ServerConfigurationClass)
        End Using
        ' The delete runs before the assertions, so a failing assertion does not leave the file
        ' behind.
        IO.File.Delete(file)
        Assert.Equal("127.0.0.1,1433", conf.DSN_Name)
        Assert.Equal("pw", conf.DSN_Password)
        Assert.Equal(DatabaseType.MSSQL, conf.DSN_DatabaseType)
        ' The Long array comes back with both values in order.
        Assert.Equal({30L, 90L}, conf.SysTimeStorageMessages)
    End Sub

    <Fact>
    Public Sub NewDeviceSettingsSurvivesXml()
        Dim back = RoundTrip(New DeviceSettings With {.IPAddress = "10.0.0.1", .HostName = "fw1"})
        Assert.Equal("10.0.0.1", back.IPAddress)
        Assert.Equal("fw1", back.HostName)
        ' State was never set, so it comes back as DeviceState.None.
        Assert.Equal(DeviceState.None, back.State)
    End Sub

End Class
