Imports Xunit

''' <summary>
''' L12 event-action catalogs: EventActionCollection, StatisticsActionCollection,
''' LogMessageCollection and PrefixCollection.
''' </summary>
Public Class CatalogTests

    ''' <summary>
    ''' EventEnabled is left False and PrefixArray starts empty, so each action built here has no
    ''' prefixes.
    ''' </summary>
    Private Shared Function Action(name As String, alertId As String) As mLogMessageEventAction
        Return New mLogMessageEventAction With {.LogMessageName = name, .EventCounts = 5, .EventTimeMinutes = 10, .AlertID = alertId}
    End Function

    <Fact>
    Public Sub EventActionCatalog()
        Dim actions As New EventActionCollection
        actions.Add(Action("LINK-DOWN", "A1"))
        Dim prefixed = Action("DENY", "A2")
        ' The key 0 is a boxed Integer, not the prefix text, and the result is the new count of 1.
        Assert.Equal(1, prefixed.PrefixArray.Add(0, New PrefixFilter With {.Prefix = "%ASA", .AlertID = "P1"}))
        ' The test expects Add to return the new count, 2.
        Assert.Equal(2, actions.Add(prefixed))

        Assert.Equal(1, actions.Find("DENY"))
        Assert.Same(prefixed, actions.FindLogMessage("DENY"))
        Assert.True(actions.Exist("LINK-DOWN"))
        ' The result is a list position: LINK-DOWN, the first action added, is at 0.
        Assert.Equal(0, actions.FindAlertID("A1"))
        ' An action with prefixes is found by its prefixes' alert IDs, not its own.
        Assert.Equal(1, actions.FindAlertID("P1"))
        Assert.Equal(-1, actions.FindAlertID("A2"))

        actions.Enabled("DENY") = True
        Assert.True(actions.Enabled("DENY"))
        ' LINK-DOWN came from Action, which never sets EventEnabled, so it is still False.
        Assert.False(actions.Enabled("LINK-DOWN"))

        ' The test expects Save to replace the entry with the same LogMessageName: A9 later
        ' appears in column 0 of the list.
        actions.Save(Action("LINK-DOWN", "A9"))
        Dim list = CType(actions.getList(), String(,))
        ' getList puts one action in each column and one field in each row: name, enabled as "0"
        ' or "1", counts, minutes and alert ID. Column 0 gives LINK-DOWN, 0, 5, 10, A9.
        Assert.Equal({"LINK-DOWN", "0", "5", "10", "A9"}, Enumerable.Range(0, 5).Select(Function(r) list(r, 0)))
        ' Row 1 of column 1 is DENY's enabled flag, which became "1" when it was set above.
        Assert.Equal("1", list(1, 1))
        ' Remove(0) returns the remaining count, 1, and DENY shifts to position 0.
        Assert.Equal(1, actions.Remove(0))
        Assert.Equal("DENY", actions(0).LogMessageName)
    End Sub

    <Fact>
    Public Sub StatisticsLogMessageAndPrefixCatalogs()
        Dim stats As New StatisticsActionCollection
        stats.Add(New mStatisticsEventAction With {.LogMessageName = "SCAN", .EventEnabled = True, .EventCounts = 20, .AlertID = "S1"})
        Dim list = CType(stats.getList(), String(,))
        ' EventTimeMinutes was never set, so its row holds "0".
        Assert.Equal({"SCAN", "1", "20", "0", "S1"}, Enumerable.Range(0, 5).Select(Function(r) list(r, 0)))
        Assert.Equal("SCAN", stats(0).LogMessageName)
        ' Here the position is passed as the string "0", and the result is the remaining count.
        Assert.Equal(0, stats.Remove("0"))
        Assert.Equal(0, stats.Count)

        Dim messages As New LogMessageCollection
        messages.Add(New logMessagesClass With {.message = "%ASA-4-106023", .shortdescription = "deny"})
        messages.Add(New logMessagesClass With {.message = "%PIX-6-302013", .shortdescription = "built"})
        messages.Add(New logMessagesClass With {.message = "%ASA-6-302014", .shortdescription = "teardown"})
        Dim asa = CType(messages.GetLogMessagesByDeviceType("ASA"), SortedList)
        ' The test expects only the two %ASA messages, in sorted key order; the %PIX message is
        ' left out.
        Assert.Equal({"%ASA-4-106023", "%ASA-6-302014"}, asa.Keys.Cast(Of String))
        Assert.Equal("teardown", CType(asa("%ASA-6-302014"), logMessagesClass).shortdescription)
        messages.Save(New logMessagesClass With {.message = "%PIX-6-302013", .shortdescription = "built outbound"})
        ' Save replaces the entry with the same message text, and Find gives the position used for
        ' indexing.
        Assert.Equal("built outbound", messages(messages.Find("%PIX-6-302013")).shortdescription)

        Dim prefixes As New PrefixCollection
        prefixes.Add(New PrefixFilter With {.Prefix = "%ASA", .AlertID = "P1"})
        ' The repeated prefix leaves the count at 1, and the next line shows that the first
        ' filter, P1, is kept.
        Assert.Equal(1, prefixes.Add(New PrefixFilter With {.Prefix = "%ASA", .AlertID = "P2"}))
        Assert.Equal("P1", prefixes("%ASA").AlertID)
        Assert.True(prefixes.ContainsKey("%ASA"))
        ' A result of 0 differs from the stored count of 1, so the return value alone shows that
        ' the add failed.
        Assert.Equal(0, prefixes.Add(Nothing))
    End Sub

End Class
