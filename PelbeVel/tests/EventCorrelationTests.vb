Imports Xunit

''' <summary>
''' L11 event correlation: mStatisticsEventAction.CheckEvent.
''' </summary>
Public Class EventCorrelationTests

    ''' <summary>
    ''' A fixed start instant makes every time-window check repeatable.
    ''' </summary>
    Private Shared ReadOnly First As New Date(2026, 3, 14, 10, 0, 0)

    <Fact>
    Public Sub RepeatedEventsRaiseAnAlertAndThenReuseIt()
        ' With EventCounts 3 inside 60 minutes, the first two events return Nothing and the third
        ' returns a reply.
        Dim action As New mStatisticsEventAction With {.LogMessageName = "LINK-DOWN", .EventCounts = 3, .EventTimeMinutes = 60, .AlertEnabled = True}
        Assert.Null(action.CheckEvent(First, "link down"))
        Assert.Null(action.CheckEvent(First.AddSeconds(10), "link down"))
        Dim reply = action.CheckEvent(First.AddSeconds(20), "link down")
        Assert.True(reply.Status)
        Assert.Equal(3L, reply.EventCount)
        Assert.Equal("LINK-DOWN", reply.EventText)
        Assert.True(reply.CreateAlert)
        ' AlertCounts is 1 on the first report that asks for an alert.
        Assert.Equal(1, reply.AlertCounts)

        ' Once AlertID is set, the next report carries that ID instead of asking for a new alert.
        ' AlertCounts then rises to 2.
        action.AlertID = "A1"
        ' The count restarts after each report, so three more events are needed before the next
        ' reply.
        action.CheckEvent(First.AddSeconds(30), "link down")
        action.CheckEvent(First.AddSeconds(40), "link down")
        reply = action.CheckEvent(First.AddSeconds(50), "link down")
        Assert.True(reply.HasAlertID)
        Assert.Equal("A1", reply.AlertID)
        Assert.Equal(2, reply.AlertCounts)

        ' After a reset the next report asks for a new alert again.
        action.ResetAlertIDAndCounter()
        ' After the reset, the next report asks for a new alert again, with no ID, and AlertCounts
        ' back at 1.
        action.CheckEvent(First.AddSeconds(60), "link down")
        action.CheckEvent(First.AddSeconds(70), "link down")
        reply = action.CheckEvent(First.AddSeconds(80), "link down")
        Assert.True(reply.CreateAlert)
        Assert.False(reply.HasAlertID)
        Assert.Equal(1, reply.AlertCounts)
    End Sub

    <Fact>
    Public Sub FiltersDecideWhenTheyAreEnabled()
        ' EventCounts 1 makes each matching event report at once.
        Dim action As New mStatisticsEventAction With {.EventFilterEnabled = True, .EventCounts = 1, .AlertEnabled = True}
        ' The disabled filter is stored but never matches. AddFilter returns the filter count, so
        ' the second add gives 2.
        action.AddFilter(New FilterEvent With {.FilterName = "off", .FilterEnabled = False, .FilterExpression = "denied"})
        Assert.Equal(2, action.AddFilter(New FilterEvent With {.FilterName = "deny", .FilterEnabled = True, .FilterExpression = "denied"}))
        Dim reply = action.CheckEvent(First, "access denied for bob")
        Assert.True(reply.Status)
        Assert.True(reply.FilterEventStatus)
        ' FilterEvent is 1, the zero-based position of the enabled filter, which was added second.
        Assert.Equal(1, reply.FilterEvent)
        Assert.Equal("deny", reply.FilterDescription)
        Assert.True(reply.CreateAlert)
        ' With filters on, an event no filter matches is not reported, whatever the count.
        Assert.False(action.CheckEvent(First, "access granted").Status)
        ' DelFilter works by position and answers False for a position past the end. Only the
        ' disabled filter is left afterwards, so a matching text is no longer reported.
        Assert.True(action.DelFilter(1))
        Assert.False(action.DelFilter(5))
        Assert.False(action.CheckEvent(First, "access denied").Status)
    End Sub

    <Fact>
    Public Sub ThresholdOutsideTheWindowIsNotReported()
        Dim action As New mStatisticsEventAction With {.EventCounts = 2, .EventTimeMinutes = 60}
        ' A single event is below the count of 2 and returns Nothing.
        Assert.Null(action.CheckEvent(First, "x"))
        ' The second event comes 61 minutes after the first, outside EventTimeMinutes.
        Assert.False(action.CheckEvent(First.AddMinutes(61), "x").Status)
        ' The count and the window start again, so two events close together are reported.
        Assert.Null(action.CheckEvent(First.AddMinutes(62), "x"))
        ' Events at 62 and 63 minutes fall inside one 60-minute window, so the count of 2 is
        ' reached.
        Assert.True(action.CheckEvent(First.AddMinutes(63), "x").Status)
    End Sub

End Class
