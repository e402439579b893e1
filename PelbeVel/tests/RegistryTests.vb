Imports Xunit

''' <summary>
''' L13 registries, L14 report and dashboard stores, L15 monitor stores.
''' </summary>
Public Class RegistryTests

    <Fact>
    Public Sub DeviceNotificationTypeAndDiscoveryRegistries()
        ' Devices are keyed by IPAddress. Find returns a zero-based position, and Save replaces
        ' the entry with the same address.
        Dim devices As New DeviceSettingsCollection
        devices.Add(New DeviceSettings With {.IPAddress = "10.0.0.1", .DeviceType = "Cisco ASA", .Description = "edge", .ConfigurationFile = "asa.xml"})
        devices.Add(New DeviceSettings With {.IPAddress = "10.0.0.2", .DeviceType = "Linux"})
        Assert.Equal(1, devices.Find("10.0.0.2"))
        devices.Save(New DeviceSettings With {.IPAddress = "10.0.0.2", .DeviceType = "Windows"})
        Assert.Equal("Windows", devices.FindDeviceSettingByIP("10.0.0.2").DeviceType)
        ' getList returns a two-dimensional array: a row per field and a column per entry. Rows 0
        ' to 2 hold type, description and configuration file.
        Dim list = CType(devices.getList(), String(,))
        Assert.Equal({"Cisco ASA", "edge", "asa.xml"}, {list(0, 0), list(1, 0), list(2, 0)})
        ' Remove takes a position here. The expected 1 equals the number of entries left after
        ' removing one of two, and every numeric Remove result in this file fits that reading.
        Assert.Equal(1, devices.Remove(0))

        Dim notifications As New NotificationSettingsCollection
        notifications.Add(New NotificationSettings With {.NotificationID = "n1", .Description = "mail"})
        ' Notification Save matches on NotificationID. Find here returns the entry itself, not a
        ' position.
        notifications.Save(New NotificationSettings With {.NotificationID = "n1", .Description = "sms", .Enabled = True})
        Assert.True(notifications.Find("n1").Enabled)
        Assert.True(notifications.Contains("n1"))
        ' Row 1 of the notification list holds the description.
        Assert.Equal("sms", CType(notifications.getList(), String(,))(1, 0))
        ' Removing by ID answers with a Boolean, unlike the position-based Remove above.
        Assert.True(notifications.Remove("n1"))
        Assert.False(notifications.Contains("n1"))

        Dim types As New mDeviceTypesCollection
        types.Add(New mDeviceTypes With {.DeviceType = "Cisco ASA", .Description = "firewall", .ConfigurationFile = "asa.cfg"})
        ' Device types are matched on DeviceType, so Save replaces the description of the existing
        ' entry.
        types.Save(New mDeviceTypes With {.DeviceType = "Cisco ASA", .Description = "ASA firewall", .ConfigurationFile = "asa.cfg"})
        Dim typeList = CType(types.getList(), String(,))
        Assert.Equal({"Cisco ASA", "ASA firewall", "asa.cfg"}, {typeList(0, 0), typeList(1, 0), typeList(2, 0)})

        ' DiscoveryTimeTicks is set in the initializer and read back unchanged. Add appends to
        ' Discoveries.
        Dim scan As New DiscoveredDevicesCollection With {.DiscoveryTimeTicks = 25000000}
        scan.Add(New DiscoveredDevice)
        Assert.Single(scan.Discoveries)
        Assert.Equal(25000000L, scan.DiscoveryTimeTicks)
    End Sub

    <Fact>
    Public Sub ReportAndDashboardStores()
        ' Reports are keyed by ReportToken, and the default indexer takes that token.
        Dim reports As New ReportDataCollection
        reports.Add(New ReportData With {.ReportToken = "r1", .ReportDescription = "Top talkers", .DeviceType = "Cisco ASA", .ConfigurationFile = "top.xml"})
        reports.Add(New ReportData With {.ReportToken = "r2"})
        Assert.Equal(1, reports.Find("r2"))
        reports.Save(New ReportData With {.ReportToken = "r2", .ReportDescription = "Denied"})
        Assert.Equal("Denied", reports("r2").ReportDescription)
        Dim list = CType(reports.getList(), String(,))
        ' The report list uses the same first three rows as the device list: type, description,
        ' file.
        Assert.Equal({"Cisco ASA", "Top talkers", "top.xml"}, {list(0, 0), list(1, 0), list(2, 0)})
        Assert.Equal(1, reports.Remove("r1"))

        ' Chart cache settings are keyed by ChartCacheID. Removing the only entry returns 0.
        Dim confs As New ChartCacheConfCollection
        confs.Add(New ChartCacheConf With {.ChartCacheID = "c1"})
        confs.Save(New ChartCacheConf With {.ChartCacheID = "c1", .Enabled = True})
        Assert.True(confs("c1").Enabled)
        Assert.True(confs.Contains("c1"))
        Assert.Equal(0, confs.Remove("c1"))

        ' ChartCacheCollection holds mDeviceTypes items and finds them by DeviceType, returning a
        ' position.
        Dim cache As New ChartCacheCollection
        cache.Add(New mDeviceTypes With {.DeviceType = "Linux", .Description = "servers"})
        Assert.Equal(0, cache.Find("Linux"))
        Assert.Equal("servers", CType(cache.getList(), String(,))(1, 0))

        ' Dashboard Find returns a result object with a Status flag, not a position.
        Dim dashboards As New DashBoardCollection
        dashboards.Add(New DashBoardPanelObject With {.ID = "d1", .Caption = "Overview"})
        dashboards.Save(New DashBoardPanelObject With {.ID = "d1", .Caption = "Status"})
        Assert.Equal("Status", dashboards.getDashBoardObject("d1").Caption)
        Assert.True(dashboards.Find("d1").Status)
        Assert.True(dashboards.Remove("d1"))
        ' After removal, Find still returns a result, with Status False, rather than Nothing.
        Assert.False(dashboards.Find("d1").Status)

        ' The alert view ID is an integer, but Find takes its text. Row 0 of getList holds that ID
        ' as text, followed by name, description and SQL.
        Dim views As New AlertViewCollection
        views.Add(New AlertViewSettings With {.ID = 7, .Name = "Critical", .Description = "sev 2", .AlertViewSQLString = "select 1"})
        Assert.Equal(0, views.Find("7"))
        Dim viewList = CType(views.getList(), String(,))
        Assert.Equal({"7", "Critical", "sev 2", "select 1"}, Enumerable.Range(0, 4).Select(Function(r) viewList(r, 0)))
    End Sub

    <Fact>
    Public Sub MonitorStores()
        ' Monitors have two keys. The numeric MonitorID serves the indexer and Remove; the 11L
        ' literal selects the Long overload. The text MonitorUniqueID serves Find, SaveUnique and
        ' getMonitorUnique.
        Dim monitors As New SNMPMonitorCollection
        monitors.Add(New SNMPMonitorConfiguration With {.MonitorID = 11, .MonitorUniqueID = "u11", .Description = "cpu"})
        monitors.Add(New SNMPMonitorConfiguration With {.MonitorID = 12, .MonitorUniqueID = "u12"})
        Assert.Equal("cpu", monitors(11L).Description)
        Assert.Equal(1, monitors.Find("u12"))
        monitors.SaveUnique(New SNMPMonitorConfiguration With {.MonitorID = 12, .MonitorUniqueID = "u12", .Description = "disk"})
        Assert.Equal("disk", monitors.getMonitorUnique("u12").Description)
        ' Cell (0, 1) is row 0, the ID field, of the second entry.
        Assert.Equal("12", CType(monitors.getList(), String(,))(0, 1))
        Assert.Equal(1, monitors.Remove(11L))

        ' IndexOf matches the stored instance. A new object with the same MonitorID is not found
        ' and gives -1.
        Dim list As New SnmpMonitorList
        Dim second As New SNMPMonitorConfiguration With {.MonitorID = 2}
        list.Add(New SNMPMonitorConfiguration With {.MonitorID = 1})
        list.Add(second)
        Assert.Equal(1, list.IndexOf(second))
        Assert.Equal(-1, list.IndexOf(New SNMPMonitorConfiguration With {.MonitorID = 2}))

        ' RTT entries are keyed by rttMonCtrlAdminIndex, and the indexed setters take that same
        ' index.
        Dim rtt As New SNMP_RttAdminCollection
        rtt.Add(New SNMP_rttMonCtrlAdminTable With {.rttMonCtrlAdminIndex = 5, .rttMonCtrlAdminOwner = "noc"})
        rtt.CtrlAdminFrequency(5) = 60
        ' Setting CtrlAdminIndex rekeys the entry. Afterwards index 6 finds it with its owner and
        ' frequency, and index 5 finds nothing.
        rtt.CtrlAdminIndex(5) = 6
        Assert.Equal(6, rtt.CtrlAdminIndex(6))
        Assert.Equal("noc", rtt(6).rttMonCtrlAdminOwner)
        Assert.Equal(60, rtt.CtrlAdminFrequency(6))
        Assert.Null(rtt(5))

        ' Walk entries are indexed by position.
        Dim walk As New SNMPWalkCollection
        walk.Add(New SNMP_Walk_Data With {.OID = "1.3.6.1.2.1.1.5.0", .Value = "fw1"})
        Assert.Equal("fw1", walk(0).Value)
        Assert.Equal(0, walk.Remove(0))
    End Sub

    <Fact>
    Public Sub UnknownKeysAndEmptyLists()
        ' Save needs a known key: the collections that do not catch the error throw.
        Dim actions As New EventActionCollection
        Dim devices As New DeviceSettingsCollection
        Dim reports As New ReportDataCollection
        ' Each call is wrapped in a lambda so that Assert.Throws runs it and catches the
        ' exception.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() actions.Save(New mLogMessageEventAction With {.LogMessageName = "x"}))
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() devices.Save(New DeviceSettings With {.IPAddress = "x"}))
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() reports.Save(New ReportData With {.ReportToken = "x"}))
        ' The others ignore an unknown key.
        Dim confs As New ChartCacheConfCollection
        confs.Save(New ChartCacheConf With {.ChartCacheID = "x"})
        ' An unknown key neither adds an entry nor throws, so the count stays 0.
        Assert.Equal(0, confs.Count)
        Dim dashboards As New DashBoardCollection
        dashboards.Save(New DashBoardPanelObject With {.ID = "x"})
        Assert.Equal(0, dashboards.Count)
        Assert.False(dashboards.Remove("x"))
        ' An unknown alert view is not found, in an empty collection too.
        Dim views As New AlertViewCollection
        ' -1 is returned both on an empty collection and when other entries exist.
        Assert.Equal(-1, views.Find("2"))
        views.Add(New AlertViewSettings With {.ID = 1})
        Assert.Equal(-1, views.Find("2"))
        Assert.Equal(0, views.Find("1"))
        ' Unknown keys and bad positions.
        Dim types As New mDeviceTypesCollection
        Dim monitors As New SNMPMonitorCollection
        Assert.Equal(-1, types.Find("x"))
        Assert.Equal(-1, monitors.Find(9L))
        ' An unknown ID given to the indexer yields Nothing.
        Assert.Null(confs("x"))
        ' A position past the end of an empty collection returns 0 instead of throwing.
        Assert.Equal(0, devices.Remove(3))
        Assert.Equal(0, actions.Remove(3))
        ' A negative position yields Nothing.
        Assert.Null(actions(-1))

        ' getList shapes of an empty collection.
        Assert.Null(actions.getList())
        ' An empty collection gives a 1 × 1 array holding Nothing. EventActionCollection is the
        ' exception: it returns Nothing itself.
        For Each empty As Array In {devices.getList(), types.getList(), New StatisticsActionCollection().getList(), New AlertViewCollection().getList()}
            Assert.Equal(1, empty.Length)
            Assert.Null(empty.GetValue(0, 0))
        Next
        ' getList shapes of a full one: a row per field, a column per entry.
        monitors.Add(New SNMPMonitorConfiguration)
        monitors.Add(New SNMPMonitorConfiguration)
        ' Monitors list two fields, so two entries make a 2 × 2 array.
        Assert.Equal({2, 2}, {monitors.getList().GetLength(0), monitors.getList().GetLength(1)})
        Dim notifications As New NotificationSettingsCollection
        notifications.Add(New NotificationSettings)
        ' Notifications list three fields. Row 2 stays Nothing when its field was never set.
        Assert.Equal({3, 1}, {notifications.getList().GetLength(0), notifications.getList().GetLength(1)})
        Assert.Null(notifications.getList().GetValue(2, 0))
    End Sub

    <Fact>
    Public Sub RttAdminSettersLeaveAnAbsentIndexAlone()
        ' Every setter given index 9, which is absent, changes nothing. The getters answer 0 or
        ' Nothing for that index.
        Dim rtt As New SNMP_RttAdminCollection
        rtt.Add(New SNMP_rttMonCtrlAdminTable With {.rttMonCtrlAdminIndex = 1, .rttMonCtrlAdminOwner = "noc", .rttMonCtrlAdminTimeout = 5})
        rtt.CtrlAdminIndex(9) = 3
        rtt.CtrlAdminOwner(9) = "other"
        rtt.CtrlAdminTimeout(9) = 7
        rtt.CtrlAdminVerifyData(9) = True
        Assert.Equal(1, rtt(1).rttMonCtrlAdminIndex)
        Assert.Equal("noc", rtt.CtrlAdminOwner(1))
        Assert.Equal(5, rtt.CtrlAdminTimeout(1))
        ' VerifyData was never set on entry 1, so the write to index 9 left it False.
        Assert.False(rtt.CtrlAdminVerifyData(1))
        Assert.Equal(0, rtt.CtrlAdminIndex(9))
        Assert.Null(rtt.CtrlAdminOwner(9))
    End Sub

End Class
