' Runs an interactive console job that deletes old time-stamped rows from several database tables,
' given a configuration directory on the command line. Main loads an XML server configuration from
' that directory and opens the database through InitDB. It then prints how far back each table
' reaches and asks for a retention period and a y/n confirmation before deleting anything.
' Deletion walks each table from its oldest record forward in one-day or one-hour slices, reading
' the oldest timestamp again after every slice, until the oldest remaining record is within the
' period. RetentionDays is the state shared between the prompt and the delete loops, so the prompt
' must finish before any deletion starts.
Imports PelbeVel

Module Module1
    ''' <summary>
    ''' Holds the deserialized configuration that Main passes to InitDB. It stays Nothing when
    ''' loading fails, and Main then prints the "Could not load" message instead of touching the
    ''' database.
    ''' </summary>
    Public ServerConf As ServerConfigurationClass
    ''' <summary>
    ''' Set from the first command-line argument. It is the directory where serverconfiguration.cfg
    ''' is looked for, and a backslash and the file name are appended to it to build the path.
    ''' </summary>
    Public AppPath As String = ""
    ''' <summary>
    ''' Kept at module level so the failure message near the end of Main can name the file it tried.
    ''' </summary>
    Public ConfigurationFile As String
    Public ConnectionString As String = ""
    ''' <summary>
    ''' Default period, which selectRetentionPeriod overwrites with an accepted entry. Every delete
    ''' loop compares record ages with this value, measured from the single CurrentDate taken in
    ''' Main.
    ''' </summary>
    Public RetentionDays As Integer = 420 '14 months
    Public Version As String = "1.9 - Build 2020"
    Public RunAutomatic As Boolean

    ''' <summary>
    ''' Works through a fixed order: argument check, configuration load, database init, age report,
    ''' retention prompt, confirmation, then deletion table by table. Any exception from any step
    ''' lands in the one Catch at the end, which prints the message and stops the run. Slices
    ''' already deleted by then stay deleted, and later tables are not processed.
    ''' </summary>
    Sub Main()
        Try
            ' With no arguments only the usage text in the Else branch is printed, and nothing is
            ' loaded or deleted.
            If My.Application.CommandLineArgs.Count > 0 Then

                Console.WriteLine("Evtelin Database Cleanup " & Version)
                Console.WriteLine("")
                ' One or two arguments are accepted, but only the first is read. Three or more end
                ' the run with a message before any file is opened.
                If (My.Application.CommandLineArgs.Count = 1) Then
                    AppPath = My.Application.CommandLineArgs(0)
                ElseIf (My.Application.CommandLineArgs.Count = 2) Then
                    AppPath = My.Application.CommandLineArgs(0)
                Else
                    Console.WriteLine("Missing Commandline args")
                    Exit Sub
                End If

                ConfigurationFile = AppPath & "\serverconfiguration.cfg"
                Console.WriteLine("Configuration File : " & ConfigurationFile)

                ' Checked here so the run stops with a clear message.
                ' LoadServerConfigurationFromDisk checks again and returns Nothing for a missing
                ' file.
                If IO.File.Exists(ConfigurationFile) Then
                    Console.WriteLine("Configuration File Exist")
                Else
                    Console.WriteLine("Configuration File does not Exist, exiting")
                    Exit Sub
                End If

                ServerConf = LoadServerConfigurationFromDisk(AppPath & "\serverconfiguration.cfg")

                ' Both guards must pass before any table is read. A Nothing configuration and a
                ' False from InitDB each lead to their own message in the Else branches below.
                If Not IsNothing(ServerConf) Then
                    If InitDB(ServerConf) Then

                        'Run Data Retention Cleanup Routine
                        Dim CurrentDate As DateTime
                        Dim AvailabilityPerformance_Date As DateTime
                        Dim CpuPerformance_Date As DateTime
                        Dim MemoryPerformance_Date As DateTime
                        Dim VirtualMemoryPerformance_Date As DateTime
                        Dim StoragePerfData_Date As DateTime
                        Dim ProcessPerfData_Date As DateTime
                        Dim ServicePerfData_Date As DateTime
                        Dim NetworkInterfacePerformance_Date As DateTime
                        Dim MonitorPerformance_Date As DateTime
                        Dim SrcDstData_Date As DateTime
                        Dim SrcDstForensicsData_Date As DateTime
                        Dim EventsData_Date As DateTime
                        Dim swb As New Stopwatch

                        ' Taken once and reused in every age check, so the cutoff stays fixed for
                        ' the whole run even if deletion takes hours.
                        CurrentDate = DateTime.Now
                        Console.WriteLine("Checking database tables.")
                        Console.WriteLine("")

                        ' Each reader returns the oldest timestamp in its table. Comparing a
                        ' DateTime with Nothing compares it with the default DateTime, which these
                        ' checks treat as "no rows", so an empty table prints 0 rather than a huge
                        ' day count. The dates captured here also decide later whether each
                        ' table's delete section runs at all.
                        AvailabilityPerformance_Date = getFirstAvailabilityData_Date()
                        If AvailabilityPerformance_Date <> Nothing Then
                            ' The figure is the age in days of the oldest record. For example, a
                            ' table whose oldest row is 430 days before CurrentDate prints 430.
                            Console.WriteLine("Availability Performance Data in database : " & DateDiff(DateInterval.Day, AvailabilityPerformance_Date, CurrentDate))
                        Else
                            Console.WriteLine("Availability Performance Data in database : 0")
                        End If

                        CpuPerformance_Date = getFirstCPUData_Date()
                        If CpuPerformance_Date <> Nothing Then
                            Console.WriteLine("CPU Performance Data in database : " & DateDiff(DateInterval.Day, CpuPerformance_Date, CurrentDate))
                        Else
                            Console.WriteLine("CPU Performance Data in database : 0")
                        End If

                        MemoryPerformance_Date = getFirstMemoryData_Date()
                        If MemoryPerformance_Date <> Nothing Then
                            Console.WriteLine("Memory Performance Data in database : " & DateDiff(DateInterval.Day, MemoryPerformance_Date, CurrentDate))
                        Else
                            Console.WriteLine("Memory Performance Data in database : 0")
                        End If

                        VirtualMemoryPerformance_Date = getFirstVirtualMemoryData_Date()
                        If VirtualMemoryPerformance_Date <> Nothing Then
                            Console.WriteLine("Virtual Memory Performance Data in database : " & DateDiff(DateInterval.Day, VirtualMemoryPerformance_Date, CurrentDate))
                        Else
                            Console.WriteLine("Virtual Memory Performance Data in database : 0")
                        End If

                        StoragePerfData_Date = getFirstStoragePerfData_Date()
                        If StoragePerfData_Date <> Nothing Then
                            Console.WriteLine("Storage Performance Data in database : " & DateDiff(DateInterval.Day, StoragePerfData_Date, CurrentDate))
                        Else
                            Console.WriteLine("Storage Performance Data in database : 0")
                        End If

                        ProcessPerfData_Date = getFirstProcessPerfData_Date()
                        If ProcessPerfData_Date <> Nothing Then
                            Console.WriteLine("Process Performance Data in database : " & DateDiff(DateInterval.Day, ProcessPerfData_Date, CurrentDate))
                        Else
                            Console.WriteLine("Process Performance Data in database : 0")
                        End If

                        ServicePerfData_Date = getFirstServicePerfData_Date()
                        If ServicePerfData_Date <> Nothing Then
                            Console.WriteLine("Service Performance Data in database : " & DateDiff(DateInterval.Day, ServicePerfData_Date, CurrentDate))
                        Else
                            Console.WriteLine("Service Performance Data in database : 0")
                        End If

                        NetworkInterfacePerformance_Date = getFirstNetworkInterfacePerfData_Date()
                        If NetworkInterfacePerformance_Date <> Nothing Then
                            Console.WriteLine("Network Interface Performance Data in database : " & DateDiff(DateInterval.Day, NetworkInterfacePerformance_Date, CurrentDate))
                        Else
                            Console.WriteLine("Network Interface Performance Data in database : 0")
                        End If

                        MonitorPerformance_Date = getFirstMonitorPerfData_Date()
                        If MonitorPerformance_Date <> Nothing Then
                            Console.WriteLine("Monitor Performance Data in database : " & DateDiff(DateInterval.Day, MonitorPerformance_Date, CurrentDate))
                        Else
                            Console.WriteLine("Monitor Performance Data in database : 0")
                        End If

                        SrcDstData_Date = getFirstSrcDstData_Date()
                        If SrcDstData_Date <> Nothing Then
                            Console.WriteLine("SrcDst Performance Data in database : " & DateDiff(DateInterval.Day, SrcDstData_Date, CurrentDate))
                        Else
                            Console.WriteLine("SrcDst Performance Data in database : 0")
                        End If

                        SrcDstForensicsData_Date = getFirstSrcDstForensicsData_Date()
                        If SrcDstForensicsData_Date <> Nothing Then
                            Console.WriteLine("SrcDstforensics Performance Data in database : " & DateDiff(DateInterval.Day, SrcDstForensicsData_Date, CurrentDate))
                        Else
                            Console.WriteLine("SrcDstForensics Performance Data in database : 0")
                        End If

                        EventsData_Date = getFirstEventsData_Date()
                        If EventsData_Date <> Nothing Then
                            Console.WriteLine("Events Data in database : " & DateDiff(DateInterval.Day, EventsData_Date, CurrentDate))
                        Else
                            Console.WriteLine("Events Data in database : 0")
                        End If

                        ' Shows the current period, either the default of 420 days or the module
                        ' value, before the user is asked to change it.
                        Console.WriteLine("Data Retention Period " & RetentionDays & " Days.")
                        Console.WriteLine("")
                        Console.WriteLine("")

                        ' The prompt repeats until selectRetentionPeriod accepts a value, or until
                        ' the input ends, which ends the run.
                        Do While selectRetentionPeriod() = False

                            Console.WriteLine("")
                            Console.WriteLine("Please select a retention period larger than 90 days.")
                        Loop
                        Console.WriteLine("")

                        ' RetentionDays now holds the accepted entry. For example, typing 365
                        ' replaces the default 420, and every delete loop below uses 365.
                        Console.WriteLine("Selected retention period is " & RetentionDays & " days.")

                        ' Only "y" or "Y" lets deletion start, since SelectAndMatch lowercases
                        ' both sides. Any other answer, an empty line or ended input quits with
                        ' nothing deleted.
                        If SelectAndMatch("Are you sure about the selected retention period (y/n): ", "y") = False Then
                            Console.WriteLine("")
                            Console.WriteLine("Your answer was No, quitting nscleanup")
                            Exit Sub
                        End If

                        Console.WriteLine("")
                        Console.WriteLine("Deleting data from tables")
                        Console.WriteLine("")

                        Console.WriteLine("Availability Performance Retention")
                        ' Shared by all delete sections for the log line. It holds the age of the
                        ' oldest record before the slice is deleted, not a count of days
                        ' remaining.
                        Dim days As Integer
                        If AvailabilityPerformance_Date <> Nothing Then
                            ' Reads the oldest timestamp again instead of using the reported
                            ' value. If it is already within the period, this table prints "No
                            ' data for retention"; the other sections skip silently in the same
                            ' case.
                            If DateDiff(DateInterval.Day, getFirstAvailabilityData_Date, CurrentDate) > RetentionDays Then
                                ' The oldest timestamp is read again on every pass, so each pass
                                ' removes only the slice that starts at the current oldest record.
                                ' The loop ends once that record is no more than RetentionDays
                                ' old, or once the table is empty (the reader then answers
                                ' Date.MinValue, the "no data" value checked above). Example: with
                                ' RetentionDays 420 and the oldest record 425 days old, day slices
                                ' need about 5 passes.
                                Do Until DateDiff(DateInterval.Day, getFirstAvailabilityData_Date, CurrentDate) <= RetentionDays
                                    Dim deleted As Task(Of Integer)
                                    AvailabilityPerformance_Date = getFirstAvailabilityData_Date()
                                    ' This Exit Do is what stops the loop on an empty table. The
                                    ' "no data" date is so old that the Until test would never be
                                    ' met, so without it the loop would keep calling the delete.
                                    If AvailabilityPerformance_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, AvailabilityPerformance_Date, CurrentDate)
                                    ' Covers the range from the oldest timestamp to one day later.
                                    ' With continuous data that is one pass per day beyond the
                                    ' period. The call returns a Task(Of Integer) rather than a
                                    ' count.
                                    deleted = DeleteAvailabilityData_ByDatetime(AvailabilityPerformance_Date, AvailabilityPerformance_Date.AddDays(1))
                                    swb.Stop()
                                    ' GetResult blocks until the delete task completes, so the
                                    ' next read of the oldest date happens after this slice is
                                    ' gone. Removing this log line could let the loop test run
                                    ' before the delete finishes. The stopwatch was stopped before
                                    ' this wait, so the printed seconds cover only the call that
                                    ' produced the task.
                                    Console.WriteLine("Deleted availability : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted.GetAwaiter().GetResult())

                                Loop
                            Else
                                Console.WriteLine("No data for retention - Availability Performance")
                            End If

                        End If

                        Console.WriteLine("CPU Performance Retention")
                        If CpuPerformance_Date <> Nothing Then
                            ' Same pattern as the availability section. There is no Else branch,
                            ' so a table already within the period prints only its heading.
                            If DateDiff(DateInterval.Day, getFirstCPUData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstCPUData_Date, CurrentDate) <= RetentionDays
                                    CpuPerformance_Date = getFirstCPUData_Date()
                                    If CpuPerformance_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, CpuPerformance_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    ' This delete returns an Integer directly, so the printed time
                                    ' covers the whole call.
                                    deleted = DeleteCPUData_ByDatetime(CpuPerformance_Date, CpuPerformance_Date.AddDays(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted cpuperf : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)

                                Loop
                            End If
                        End If

                        Console.WriteLine("Memory Performance Retention")
                        If MemoryPerformance_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstMemoryData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstMemoryData_Date, CurrentDate) <= RetentionDays
                                    Dim deleted As Task(Of Integer)
                                    MemoryPerformance_Date = getFirstMemoryData_Date()
                                    If MemoryPerformance_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, MemoryPerformance_Date, CurrentDate)
                                    ' Day-wide slice whose result is a task. It is awaited inside
                                    ' the log line below, after the stopwatch has stopped.
                                    deleted = DeleteMemoryData_ByDatetime(MemoryPerformance_Date, MemoryPerformance_Date.AddDays(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted memperf : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted.GetAwaiter().GetResult())

                                Loop
                            End If
                        End If

                        Console.WriteLine("Virtual Memory Performance Retention")
                        If VirtualMemoryPerformance_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstVirtualMemoryData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstVirtualMemoryData_Date, CurrentDate) <= RetentionDays
                                    VirtualMemoryPerformance_Date = getFirstVirtualMemoryData_Date()
                                    If VirtualMemoryPerformance_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, VirtualMemoryPerformance_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    ' Day-wide slice. The count is returned directly, so the
                                    ' timing includes the full delete.
                                    deleted = DeleteVirtualMemoryData_ByDatetime(VirtualMemoryPerformance_Date, VirtualMemoryPerformance_Date.AddDays(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted virtualmemperf : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)
                                Loop
                            End If
                        End If

                        Console.WriteLine("Storage Performance Retention")
                        If StoragePerfData_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstStoragePerfData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstStoragePerfData_Date, CurrentDate) <= RetentionDays
                                    StoragePerfData_Date = getFirstStoragePerfData_Date()
                                    If StoragePerfData_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, StoragePerfData_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    ' This table uses one-hour slices, which gives 24 times more
                                    ' passes than the day-slice tables. For example, 5 days of
                                    ' hourly data beyond the period takes about 120 passes. Gaps
                                    ' in the data are skipped because each pass starts at the
                                    ' current oldest record. Console.Write keeps the range and the
                                    ' result that follows on one line.
                                    Console.Write("Deleting from " & StoragePerfData_Date & " to " & StoragePerfData_Date.AddHours(1) & " ")

                                    deleted = DeleteStoragePerfData_ByDatetime(StoragePerfData_Date, StoragePerfData_Date.AddHours(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted storageperf : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)

                                Loop
                            End If
                        End If

                        Console.WriteLine("Process Performance Retention")
                        If ProcessPerfData_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstProcessPerfData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstProcessPerfData_Date, CurrentDate) <= RetentionDays
                                    Dim deleted As Task(Of Integer)
                                    ProcessPerfData_Date = getFirstProcessPerfData_Date()
                                    If ProcessPerfData_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, ProcessPerfData_Date, CurrentDate)
                                    Console.Write("Deleting from " & ProcessPerfData_Date & " to " & ProcessPerfData_Date.AddHours(1) & " ")

                                    ' One-hour slice whose result is a task. The GetResult in the
                                    ' log line is what waits for it before the loop test reads the
                                    ' oldest date again.
                                    deleted = DeleteProcessPerfData_ByDatetime(ProcessPerfData_Date, ProcessPerfData_Date.AddHours(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted processperf : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted.GetAwaiter().GetResult())
                                Loop
                            End If
                        End If

                        Console.WriteLine("Service Performance Retention")
                        If ServicePerfData_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstServicePerfData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstServicePerfData_Date, CurrentDate) <= RetentionDays
                                    ServicePerfData_Date = getFirstServicePerfData_Date()
                                    If ServicePerfData_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, ServicePerfData_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    ' Day-wide slice with a directly returned count, the same
                                    ' shape as the CPU section.
                                    deleted = DeleteServicePerfData_ByDatetime(ServicePerfData_Date, ServicePerfData_Date.AddDays(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted serviceperf : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)
                                Loop
                            End If
                        End If

                        Console.WriteLine("Network Interface Performance Retention")
                        If NetworkInterfacePerformance_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstNetworkInterfacePerfData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstNetworkInterfacePerfData_Date, CurrentDate) <= RetentionDays
                                    NetworkInterfacePerformance_Date = getFirstNetworkInterfacePerfData_Date()
                                    If NetworkInterfacePerformance_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, NetworkInterfacePerformance_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    Console.Write("Deleting from " & NetworkInterfacePerformance_Date & " to " & NetworkInterfacePerformance_Date.AddHours(1) & " ")

                                    ' One-hour slice. The log label differs from the section
                                    ' heading but refers to this same delete call.
                                    deleted = DeleteNetworkInterfacePerfData_ByDatetime(NetworkInterfacePerformance_Date, NetworkInterfacePerformance_Date.AddHours(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted snmpinterfacetraffic : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)
                                Loop
                            End If
                        End If


                        Console.WriteLine("Monitor Performance Retention")
                        If MonitorPerformance_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstMonitorPerfData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstMonitorPerfData_Date, CurrentDate) <= RetentionDays
                                    MonitorPerformance_Date = getFirstMonitorPerfData_Date()
                                    If MonitorPerformance_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, MonitorPerformance_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    Console.Write("Deleting from " & MonitorPerformance_Date & " to " & MonitorPerformance_Date.AddHours(1) & " ")
                                    ' One-hour slice. The count is returned directly, so the
                                    ' timing covers the full call.
                                    deleted = DeleteMonitorPerfData_ByDatetime(MonitorPerformance_Date, MonitorPerformance_Date.AddHours(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted snmpdata : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)

                                Loop
                            End If
                        End If

                        ' Events are processed before the two SrcDst tables, which is not the
                        ' order of the report above. The sections do not depend on each other, so
                        ' the order only decides which tables are already done if an exception
                        ' stops the run.
                        Console.WriteLine("Events Data Retention")
                        If EventsData_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstEventsData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstEventsData_Date, CurrentDate) <= RetentionDays
                                    Dim deleted As Task(Of Integer)
                                    EventsData_Date = getFirstEventsData_Date()
                                    If EventsData_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, EventsData_Date, CurrentDate)
                                    Console.Write("Deleting from " & EventsData_Date & " to " & EventsData_Date.AddHours(1) & " ")

                                    ' One-hour slice returning a task, awaited through GetResult
                                    ' in the log line below.
                                    deleted = DeleteEventsData_ByDatetime(EventsData_Date, EventsData_Date.AddHours(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted Events Data : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted.GetAwaiter().GetResult())

                                Loop
                            End If
                        End If

                        Console.WriteLine("SrcDst Performance Retention")
                        If SrcDstData_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstSrcDstData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstSrcDstData_Date, CurrentDate) <= RetentionDays
                                    SrcDstData_Date = getFirstSrcDstData_Date()
                                    If SrcDstData_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, SrcDstData_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    Console.Write("Deleting from " & SrcDstData_Date & " to " & SrcDstData_Date.AddHours(1) & " ")

                                    ' One-hour slice. Deletion continues until the oldest
                                    ' remaining record is at most RetentionDays old.
                                    deleted = DeleteSrcDstPerfData_ByDatetime(SrcDstData_Date, SrcDstData_Date.AddHours(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted SrcDstStats : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)
                                Loop
                            End If
                        End If

                        Console.WriteLine("SrcDstForensics Performance Retention")
                        If SrcDstForensicsData_Date <> Nothing Then
                            If DateDiff(DateInterval.Day, getFirstSrcDstForensicsData_Date, CurrentDate) > RetentionDays Then
                                Do Until DateDiff(DateInterval.Day, getFirstSrcDstForensicsData_Date, CurrentDate) <= RetentionDays
                                    SrcDstForensicsData_Date = getFirstSrcDstForensicsData_Date()
                                    If SrcDstForensicsData_Date = Nothing Then Exit Do
                                    swb = Stopwatch.StartNew
                                    days = DateDiff(DateInterval.Day, SrcDstForensicsData_Date, CurrentDate)
                                    Dim deleted As Integer = 0
                                    Console.Write("Deleting from " & SrcDstForensicsData_Date & " to " & SrcDstForensicsData_Date.AddHours(1) & " ")

                                    ' The last table handled, also in one-hour slices, with the
                                    ' count returned directly.
                                    deleted = DeleteSrcDstForensicsPerfData_ByDatetime(SrcDstForensicsData_Date, SrcDstForensicsData_Date.AddHours(1))
                                    swb.Stop()
                                    Console.WriteLine("Deleted SrcDstForensics : " & days & " left. took " & swb.Elapsed.TotalSeconds & " Deleted Rows " & deleted)
                                Loop
                            End If
                        End If


                        Console.WriteLine("")
                        ' Reached only when every section finished without an exception.
                        Console.WriteLine("Finished Cleanup")

                    Else
                        ' InitDB returned False, so no table was read or changed.
                        Console.WriteLine("Could not connect to the database ")

                    End If
                Else
                    Console.WriteLine("Could not load Configuration file : " & ConfigurationFile)
                End If

            Else
                Console.WriteLine("Evtelin Database Cleanup " & Version)
                Console.WriteLine("Cleans the database for data by retention period.")
                Console.WriteLine("nscleanup <Evtelin Security server configuration path>")

            End If
        Catch ex As Exception
            ' Any failure stops the run here, including one in the middle of a delete loop.
            ' Earlier slices are not rolled back by this code.
            Console.WriteLine("Error in Main - nscleanup " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one line and returns True only when it converts to a whole number of at least 30,
    ''' which is then stored in RetentionDays. A False result leaves RetentionDays unchanged and
    ''' makes Main ask again.
    ''' </summary>
    Public Function selectRetentionPeriod() As Boolean
        Try
            Dim r As String
            Dim accepted As Boolean
            Console.Write("Select retention period, current is period " & RetentionDays & " days. : ")
            r = Console.ReadLine()
            ' A null means the input stream has ended, so no entry can come and the run ends
            ' before anything is deleted.
            If r Is Nothing Then
                Console.WriteLine("")
                Console.WriteLine("No input, quitting nscleanup")
                End
            End If
            ' An empty line counts as a rejected entry rather than keeping the current value.
            If Not String.IsNullOrEmpty(r) Then
                ' CInt throws for text that is not numeric or is too large for an Integer, and the
                ' Catch turns that into False so Main prompts again. CInt rounds decimals: "29.6"
                ' becomes 30 and is accepted, while "29.4" becomes 29 and is rejected. Negative
                ' entries are rejected.
                If CInt(r) >= 30 Then
                    RetentionDays = CInt(r)
                    accepted = True
                Else
                    accepted = False
                End If
            Else
                accepted = False
            End If

            Return accepted
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prints Message, reads one line and compares it case-insensitively with Match. When the
    ''' answer does not match, the function reaches End Function without a Return and so yields
    ''' False, the Boolean default. An ended input stream gives Nothing, which also yields False.
    ''' </summary>
    Public Function SelectAndMatch(ByVal Message As String, ByVal Match As String) As Boolean
        Try
            Console.Write(Message)
            Dim r As String = Console.ReadLine
            If Not String.IsNullOrEmpty(r) Then
                If r.ToLower = Match.ToLower Then
                    Return True
                End If
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserializes the configuration file as XML. It returns Nothing when the file is missing or
    ''' when reading or parsing fails, printing the exception message in the failure case. The path
    ''' is passed ByRef but is not changed.
    ''' </summary>
    Public Function LoadServerConfigurationFromDisk(ByRef mypath As String) As ServerConfigurationClass
        Try
            If IO.File.Exists(mypath) Then
                Dim _XmlSerializer As New Xml.Serialization.XmlSerializer(GetType(ServerConfigurationClass))
                ' FileShare.Read lets other processes read the file while it is open. The Using
                ' block closes the stream even though the Return is inside it.
                Using _Stream As New IO.FileStream(mypath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                    ' Malformed XML or a root element that does not fit ServerConfigurationClass
                    ' makes Deserialize throw. The Catch below then turns that into a printed
                    ' message and Nothing.
                    Return CType(_XmlSerializer.Deserialize(_Stream), ServerConfigurationClass)
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Console.WriteLine("Error in Load ServerConfiguration " & ex.Message)
            Return Nothing
        End Try
    End Function

End Module
