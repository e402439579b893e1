''' <summary>
''' A short example of calling PelbeVel from a program: each line it prints is the result of one
''' of the library's jobs on fixed input.
''' </summary>
Module Module1

    Sub Main()
        ' An IPv4 address as the number the database keeps, and back again.
        Dim Longip As Int64 = INET_ATON("192.168.1.10")
        Console.WriteLine("INET_ATON(192.168.1.10) : " & Longip)
        Console.WriteLine("INET_NTOA(" & Longip & ") : " & INET_NTOA(Longip))

        ' A size in bytes as text.
        Console.WriteLine("CalcBytesToString(1536) : " & CalcBytesToString(1536))

        ' A two hour report window from a fixed start.
        Dim ReportTime As ReportTime = SetPredefinedTimeRange(PredefinedTimeRange.Hour2, #3/14/2026 10:00:00 AM#)
        Console.WriteLine("Hour2 from : " & ReportTime.TimeFromText)
        Console.WriteLine("Hour2 to : " & ReportTime.TimeToText)

        ' Two event actions, one of them found again by its log message name.
        Dim EventActions As New EventActionCollection
        EventActions.Add(New mLogMessageEventAction With {.LogMessageName = "LINK-3-UPDOWN", .EventEnabled = True, .EventCounts = 5, .EventTimeMinutes = 10, .AlertID = "A1"})
        EventActions.Add(New mLogMessageEventAction With {.LogMessageName = "SYS-5-CONFIG_I", .EventEnabled = True, .EventCounts = 1, .EventTimeMinutes = 60, .AlertID = "A2"})
        Console.WriteLine("Find(SYS-5-CONFIG_I) : " & EventActions.Find("SYS-5-CONFIG_I"))
        Dim Action As mLogMessageEventAction = EventActions.FindLogMessage("SYS-5-CONFIG_I")
        Console.WriteLine("FindLogMessage(SYS-5-CONFIG_I) : AlertID " & Action.AlertID & ", " & Action.EventCounts & " event in " & Action.EventTimeMinutes & " minutes")
    End Sub

End Module
