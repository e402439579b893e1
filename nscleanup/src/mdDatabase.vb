' This module contains all database specific code.

Module mdDatabase

    ''' <summary>
    ''' Builds the SQL Server connection string that every other function in this module passes to a
    ''' new SqlConnection, so it has to run before any of them. Nothing is opened or checked against
    ''' the server here. True only means the string was put together; a wrong password, host or
    ''' catalog shows up later as a failed conn.Open inside whichever function runs first. False is
    ''' returned only when building the string throws, for example when Conf is Nothing.
    ''' </summary>
    Public Function InitDB(Conf As PelbeVel.ServerConfigurationClass) As Boolean

        ' Connect Timeout is in seconds, so each conn.Open below waits up to 120 seconds before
        ' failing. Every function uses this same string, so they all draw from one pool, which
        ' keeps at least 10 connections and hands out at most 100.
        Try
            ' set connectionstring for global use
            ConnectionString = "user id=" & Conf.DSN_Username & ";password=" & Conf.DSN_Password & ";initial catalog=" & Conf.DSN_DatabaseName & ";data source=" & Conf.DSN_Name & ";Connect Timeout=120;min pool size=10;max pool size=100"
            ' The only outcome checked is that the assignment finished; the four DSN values are
            ' copied as they are, with no validation.
            Return True
        Catch ex As Exception
            ' Every failure collapses into False without logging, so the caller cannot tell which
            ' configuration value caused it.
            Return False
        End Try
    End Function

    ' ===============================================================
    ' ======================== Update Objects =======================
    ' ===============================================================

    Public Function UpdateDeviceIP(Device As Long, NewDeviceIP As Long) As Boolean
        ' Rewrites the device key of every devices row that currently holds Device, using a
        ' short-lived connection of its own. Both arguments are Long, so they go into the
        ' statement as plain digits. For example, Device 17 and NewDeviceIP 42 produce "Update
        ' devices set device = 42 where device = 17".
        Dim SQLString As String = ""

        SQLString = "Update devices set device = " & NewDeviceIP & " where device = " & Device

        Try
            Using conn = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using command = New SqlClient.SqlCommand
                    command.Connection = conn
                    command.CommandText = SQLString
                    ' The affected-row count is thrown away, so the function returns True both
                    ' when rows changed and when no row held Device. The command keeps the default
                    ' 30-second timeout, unlike the deletes further down, which run without a
                    ' limit.
                    command.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' The exception text and the full statement go to the console, so both the old and the
            ' new value can be read from the log.
            Console.WriteLine("UpdateDeviceIP : Writing data failed " & ex.ToString & " SQLString " & SQLString)
            Return False
        Finally
            ' Finally runs after the Return value is already fixed, so clearing the local here
            ' changes neither result.
            SQLString = Nothing
        End Try
    End Function

    ' ===============================================================
    ' ========================= Read Object Data ====================
    ' ===============================================================

    Public Function getLatestCPUData_Date() As DateTime

        ' Finds the newest timecollected value in cpuperf and turns it into a DateTime through
        ' PelbeVel.mdSyslogFunctions.UTCtoDateTime. Date.MinValue stands for every case without a
        ' usable answer: an empty table, a NULL, a value of 0 or less, and any exception. Callers
        ' must therefore compare with Date.MinValue before using the result.
        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        ' TOP 1 with ORDER BY ... DESC returns only the largest timecollected. WITH (NOLOCK) reads
        ' without taking shared locks, so the query does not wait on the row-locking deletes
        ' further down, but it may see rows that are not yet committed.
        SQLString = "SELECT top 1 timecollected FROM cpuperf with (NOLOCK) order by timecollected desc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    ' 0 removes the command time limit, so a slow sort over a large table waits as
                    ' long as it needs instead of failing after the default 30 seconds.
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ' conn is already open, so Fill uses it and leaves it open for the Using
                        ' block to close. The single result column ends up in table 0 of Data.
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            ' When the table has no rows, Rows.Item(0) throws. The Catch below
                            ' then returns Date.MinValue, the same value given for a missing date.
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                ' The column value is converted to Long implicitly. A value that
                                ' cannot be converted raises an exception and ends in the Catch.
                                LastUpdate = LastRow.Item(0)
                                ' A stored value of 0 or below counts as no data. For example, a
                                ' newest timecollected of 0 falls through to the Date.MinValue
                                ' return below.
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            ' Errors are not logged here, unlike in getFirstAvailabilityData_Date, so a lost
            ' connection looks the same as an empty table.
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Same steps as getLatestCPUData_Date but over memperf. It returns the newest timecollected
    ''' converted through UTCtoDateTime, or Date.MinValue when the table is empty, the value is NULL
    ''' or not positive, or anything throws.
    ''' </summary>
    Public Function getLatestMemoryData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        ' The descending order picks the most recent sample. The getFirst functions below run the
        ' same query with ASC to get the oldest one instead.
        SQLString = "SELECT top 1 timecollected FROM memperf with (NOLOCK) order by timecollected desc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    ' Only this return yields a real date; every other path
                                    ' reaches one of the Date.MinValue returns.
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            ' The exception is swallowed without any console output.
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Returns the newest cpuperf time for one device, identified by the Device text. The filter is
    ''' evaluated on the server: dbo.INET_ATON converts the string parameter into the stored device
    ''' value. This differs from the device deletes further down, which convert on the client.
    ''' </summary>
    Public Function getLatestCPUData_Device_Date(Device As String) As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        ' Device travels as the @Device parameter rather than being joined into the text, so its
        ' content is never parsed as part of the statement.
        SQLString = "SELECT top 1 timecollected FROM cpuperf with (NOLOCK) where device = dbo.INET_ATON(@Device) order by timecollected desc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    ' If(Device, "") swaps Nothing for an empty string, so the parameter always
                    ' carries a string value into dbo.INET_ATON.
                    DCOM.Parameters.AddWithValue("@Device", If(Device, ""))
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                ' A device with no rows gives an empty table. Through the
                                ' exception on Rows.Item(0), that case also comes back as
                                ' Date.MinValue, just like a failed query.
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Memory counterpart of getLatestCPUData_Device_Date. It returns the newest memperf
    ''' timecollected for the device whose text dbo.INET_ATON converts on the server, or
    ''' Date.MinValue when none is found or anything fails.
    ''' </summary>
    Public Function getLatestMemoryData_Device_Date(Device As String) As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM memperf with (NOLOCK) where device = dbo.INET_ATON(@Device) order by timecollected desc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    ' Same Nothing-to-empty-string guard as in the CPU variant, so both device
                    ' readers send identical parameter values for the same input.
                    DCOM.Parameters.AddWithValue("@Device", If(Device, ""))
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Finds the oldest timecollected in availability, ordering ascending so that TOP 1 picks the
    ''' smallest value. Unlike the other readers, it writes a failure to the console before
    ''' returning Date.MinValue. An empty table throws on Rows.Item(0), so that case is logged as
    ''' well.
    ''' </summary>
    Public Function getFirstAvailabilityData_Date() As DateTime
        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        ' ASC makes TOP 1 return the smallest timecollected. For stored values 500, 900 and 700 it
        ' returns 500.
        SQLString = "SELECT top 1 timecollected FROM availability with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    ' Values of 0 or less sort first in ascending order. If any
                                    ' row holds one, this test fails and the function returns
                                    ' Date.MinValue even when later rows carry real times.
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            ' The log line holds the exception and the complete statement. The statement has no
            ' parameters, so it can be run again exactly as shown.
            Console.WriteLine("getFirstAvailabilityData_Date : Reading data failed " & ex.ToString & " SQLString " & SQLString)
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest cpuperf timecollected as a DateTime, or Date.MinValue when the table is empty, the
    ''' value is NULL or not above 0, or the query fails. Nothing is logged.
    ''' </summary>
    Public Function getFirstCPUData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        ' Same query as getLatestCPUData_Date apart from ASC, which turns the newest sample into
        ' the oldest.
        SQLString = "SELECT top 1 timecollected FROM cpuperf with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest memperf timecollected converted through UTCtoDateTime. Every failure, empty result or
    ''' non-positive value comes back as Date.MinValue without logging.
    ''' </summary>
    Public Function getFirstMemoryData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM memperf with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    ' No time limit, as in every reader except getFirstEventsData_Date, whose
                    ' adapter later overrides it.
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest timecollected in virtualmemperf, the table that DeleteVirtualMemoryData_ByDatetime
    ''' clears by range. Date.MinValue means nothing usable was found or the query failed.
    ''' </summary>
    Public Function getFirstVirtualMemoryData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM virtualmemperf with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest timecollected in storageperf, the table that DeleteStoragePerfData_ByDatetime clears
    ''' by range. It follows the same Date.MinValue rules as the other readers.
    ''' </summary>
    Public Function getFirstStoragePerfData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM storageperf with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest timecollected in processperf, the table that DeleteProcessPerfData_ByDatetime clears
    ''' asynchronously. Failures and empty results give Date.MinValue.
    ''' </summary>
    Public Function getFirstProcessPerfData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM processperf with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest timecollected in serviceperf, the table that DeleteServicePerfData_ByDatetime clears
    ''' by range. Failures and empty results give Date.MinValue.
    ''' </summary>
    Public Function getFirstServicePerfData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM serviceperf with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest network-interface sample. The figures are read from snmpinterfacetraffic, the same
    ''' table DeleteNetworkInterfacePerfData_ByDatetime deletes from.
    ''' </summary>
    Public Function getFirstNetworkInterfacePerfData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        ' The table name does not follow the function name, so a change to either side must keep
        ' the reader and the matching delete on snmpinterfacetraffic.
        SQLString = "SELECT top 1 timecollected FROM snmpinterfacetraffic with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest monitor sample, read from snmpdata. That table is shared with
    ''' DeleteMonitorPerfData_ByDatetime and checkMonitorPerfDataforNull.
    ''' </summary>
    Public Function getFirstMonitorPerfData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM snmpdata with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                ' Rows whose timecollected is 0 sort ahead of real times in
                                ' ascending order. While such a row exists, this test fails and
                                ' the function returns Date.MinValue. Those rows are the ones
                                ' checkMonitorPerfDataforNull counts.
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Counts the snmpdata rows whose timecollected is exactly 0 and returns that count, or 0 when
    ''' there are none or the query fails. COUNT always yields one row, so the empty-table path of
    ''' the date readers cannot happen here.
    ''' </summary>
    Public Function checkMonitorPerfDataforNull() As Int64

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        ' COUNT(timecollected) leaves out NULL values, so only rows that hold 0 are counted.
        SQLString = "SELECT count(timecollected) FROM snmpdata with (NOLOCK) where timecollected = 0"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                ' A count of 0 fails this test and falls through to Return 0,
                                ' which is the same result. A result of 0 can therefore mean
                                ' either no such rows or a failed query.
                                If LastUpdate > 0 Then
                                    ' The count is returned unchanged; for example, 12 rows
                                    ' holding 0 give 12.
                                    Return LastUpdate
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return 0
        Catch ex As Exception
            ' Exceptions are not logged, so a connection error is indistinguishable from a clean
            ' table.
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Oldest timecollected in srcdststats, the table that DeleteSrcDstPerfData_ByDatetime clears
    ''' by range. It returns Date.MinValue when nothing usable is found or anything fails.
    ''' </summary>
    Public Function getFirstSrcDstData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM srcdststats with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest timecollected in srcdstforensics, the table that
    ''' DeleteSrcDstForensicsPerfData_ByDatetime clears by range. It follows the same Date.MinValue
    ''' rules as the other readers.
    ''' </summary>
    Public Function getFirstSrcDstForensicsData_Date() As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM srcdstforensics with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest timecollected in events. The function is declared As Date, which in Visual Basic is
    ''' the same type as DateTime, so callers treat its result exactly like the other readers'
    ''' results.
    ''' </summary>
    Public Function getFirstEventsData_Date() As Date

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM events with (NOLOCK) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ' ADAP.SelectCommand is the same object as DCOM, so this replaces the 0
                        ' set above. The events query is therefore limited to 600 seconds, and a
                        ' slower run throws and ends in Date.MinValue.
                        ADAP.SelectCommand.CommandTimeout = 600
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest cpuperf time for one device. The server turns the Device text into the stored device
    ''' value through dbo.INET_ATON, and ASC with TOP 1 picks the earliest matching row.
    ''' </summary>
    Public Function getFirstCPU_Data_Device_Date(Device As String) As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM cpuperf with (NOLOCK) where device = dbo.INET_ATON(@Device) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    ' The empty-string substitute means a Nothing device is still queried rather
                    ' than rejected. Whatever dbo.INET_ATON makes of it decides which rows match.
                    DCOM.Parameters.AddWithValue("@Device", If(Device, ""))
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Oldest memperf time for one device, filtered on the server through dbo.INET_ATON. It returns
    ''' Date.MinValue when the device has no rows, the value is not above 0, or the query fails.
    ''' </summary>
    Public Function getFirstMemory_Data_Device_Date(Device As String) As DateTime

        Dim SQLString As String = ""
        Dim ADAP As SqlClient.SqlDataAdapter = Nothing
        Dim Data As DataSet = New DataSet
        Dim LastUpdate As Long
        Dim LastRow As DataRow

        SQLString = "SELECT top 1 timecollected FROM memperf with (NOLOCK) where device = dbo.INET_ATON(@Device) order by timecollected asc"

        Try
            ' Open the datafactory
            Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                conn.Open()
                Using DCOM As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                    DCOM.CommandTimeout = 0
                    DCOM.Parameters.AddWithValue("@Device", If(Device, ""))
                    Using ADAP
                        ADAP = New SqlClient.SqlDataAdapter
                        ADAP.SelectCommand = DCOM
                        ADAP.Fill(Data)
                        If Not IsNothing(Data.Tables.Item(0).Rows.Count) Then
                            LastRow = Data.Tables.Item(0).Rows.Item(0)
                            If Not IsDBNull(LastRow.Item(0)) Then
                                LastUpdate = LastRow.Item(0)
                                If LastUpdate > 0 Then
                                    ' Only a positive stored value reaches the conversion; every
                                    ' other outcome ends in Date.MinValue.
                                    Return PelbeVel.mdSyslogFunctions.UTCtoDateTime(LastUpdate)
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Nothing found
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try

    End Function

    ' ===============================================================
    ' ======================== Delete Object Data ===================
    ' ===============================================================

    Public Function DeleteCPUData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        ' Removes every cpuperf row whose timecollected lies between the two converted bounds and
        ' returns how many rows went. BETWEEN includes both ends, and the first argument must be
        ' the lower bound: if Datetime1 converts to 2000 and Datetime2 to 1000, the condition
        ' matches nothing and 0 comes back.
        Try
            ' Both bounds pass through PelbeVel.mdSyslogFunctions.DateTimeToUtc for the MSSQL
            ' database type and are joined into the text as returned. This line sits inside the
            ' outer Try, so a failing conversion returns -1 without a log line.
            Dim SQLString As String = "Delete from cpuperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                ' The Using blocks close the connection and return it to the pool even when
                ' ExecuteNonQuery throws, so a failed delete holds no connection.
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        ' 0 means no time limit, as for the other range deletes in this module. The
                        ' result is the number of rows removed: 0 when nothing matched, -1 on any
                        ' failure.
                        command.CommandTimeout = 0
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                ' Database errors are logged with the full statement, whose numeric bounds show
                ' the exact range that was attempted.
                Console.WriteLine("DeleteCPUData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same range delete as DeleteCPUData_ByDatetime but on virtualmemperf. It returns the deleted
    ''' row count, 0 when nothing matched, and -1 on any failure; only database errors are logged.
    ''' </summary>
    Public Function DeleteVirtualMemoryData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        Try
            ' WITH (ROWLOCK) asks SQL Server for row-level locks rather than page or table locks,
            ' which keeps the readers' rows outside the range less affected while a large delete
            ' runs.
            Dim SQLString As String = "Delete from virtualmemperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteVirtualMemoryData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Range delete on storageperf with the same inclusive bounds and the same return codes as the
    ''' other synchronous deletes: a row count, 0, or -1.
    ''' </summary>
    Public Function DeleteStoragePerfData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        Try
            Dim SQLString As String = "Delete from storageperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        ' ExecuteNonQuery is synchronous and has no timeout, so the caller stays
                        ' blocked until the whole range is gone.
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteStoragePerfData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Range delete on serviceperf. It returns the number of rows removed, 0 for an empty range, or
    ''' -1 when building or running the statement fails.
    ''' </summary>
    Public Function DeleteServicePerfData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        Try
            Dim SQLString As String = "Delete from serviceperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteServicePerfData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Range delete on snmpinterfacetraffic, the table behind the network-interface figures. It
    ''' returns a row count, 0, or -1 like the other synchronous deletes.
    ''' </summary>
    Public Function DeleteNetworkInterfacePerfData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        Try
            Dim SQLString As String = "Delete from snmpinterfacetraffic with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteNetworkInterfacePerfData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Range delete on snmpdata. Rows with timecollected 0 are removed only when the converted
    ''' lower bound is 0 or below, so they can outlive ordinary ranges; checkMonitorPerfDataforNull
    ''' counts them.
    ''' </summary>
    Public Function DeleteMonitorPerfData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        Try
            Dim SQLString As String = "Delete from snmpdata with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteMonitorPerfData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Range delete on srcdststats. It returns the deleted row count, 0 for no match, or -1 on
    ''' failure, with database errors logged to the console.
    ''' </summary>
    Public Function DeleteSrcDstPerfData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        Try
            Dim SQLString As String = "Delete from srcdststats with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteSrcDstPerfData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Range delete on srcdstforensics. The return codes match the other synchronous range deletes.
    ''' </summary>
    Public Function DeleteSrcDstForensicsPerfData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Integer
        Try
            Dim SQLString As String = "Delete from srcdstforensics with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        Rows_Deleted = command.ExecuteNonQuery()
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteSrcDstForensicsPerfData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Deletes the cpuperf rows of one device inside the time range. It is declared without a
    ''' return type, so the Boolean comes back as Object. True means the statement ran; False means
    ''' Device was Nothing or empty, or that something failed.
    ''' </summary>
    Public Function DeleteCPUData_Device_ByDatetime(Device As String, Datetime1 As DateTime, Datetime2 As DateTime)
        Try
            ' The device filter is converted on the client by PelbeVel's INET_ATON and written
            ' into the statement as text. The readers instead convert it on the server with
            ' dbo.INET_ATON. This conversion also runs before the empty check below.
            Dim SQLString As String = "Delete from cpuperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL) & " and device = " & PelbeVel.mdSyslogFunctions.INET_ATON(Device)
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    ' The empty check comes after the connection is opened. An empty Device
                    ' therefore still opens a pooled connection, and a failing Open is logged and
                    ' returns False before the check is reached.
                    If Not String.IsNullOrEmpty(Device) Then
                        Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                            ' The affected-row count is ignored, so True means only that the
                            ' statement ran, even if it matched no rows. It runs without a time
                            ' limit, as the range deletes do.
                            command.CommandTimeout = 0
                            command.ExecuteNonQuery()
                        End Using
                    Else
                        ' Returning inside the Using still disposes conn, so the connection goes
                        ' back to the pool.
                        Return False
                    End If
                End Using
                Return True
            Catch ex As Exception
                ' The logged statement already contains the converted device value, so the log
                ' shows exactly which key was used.
                Console.WriteLine("DeleteCPUData_Device_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return False
            End Try
        Catch ex As Exception
            ' Reached when building the statement throws, including inside the client-side
            ' INET_ATON, and returns False without logging.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Memory counterpart of DeleteCPUData_Device_ByDatetime, working on memperf. It has the same
    ''' Object-typed Boolean result and the same rule that an empty Device deletes nothing.
    ''' </summary>
    Public Function DeleteMemoryData_Device_ByDatetime(Device As String, Datetime1 As DateTime, Datetime2 As DateTime)
        Try
            ' As in the CPU variant, the range bounds and the client-side INET_ATON result are all
            ' written into the text, and the conversion runs before Device is checked.
            Dim SQLString As String = "Delete from memperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL) & " and device = " & PelbeVel.mdSyslogFunctions.INET_ATON(Device)
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    ' Only a non-empty Device reaches the delete, so no call here can remove every
                    ' device's rows in the range.
                    If Not String.IsNullOrEmpty(Device) Then
                        Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                            command.CommandTimeout = 0
                            command.ExecuteNonQuery()
                        End Using
                    Else
                        Return False
                    End If
                End Using
                Return True
            Catch ex As Exception
                Console.WriteLine("DeleteMemoryData_Device_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return False
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asynchronous range delete on availability. It returns a Task whose value is the deleted row
    ''' count, 0 when the range matched nothing, or -1 on failure.
    ''' </summary>
    Public Async Function DeleteAvailabilityData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Task(Of Integer)
        ' Declared outside the Try so that the inner Catch can include the statement in its log
        ' line.
        Dim SQLString As String
        Try
            SQLString = "Delete from availability with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    ' Open is synchronous, so the caller's thread is held while the connection is
                    ' made; only the delete itself is awaited.
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        ' 0 means no time limit, as for the other asynchronous deletes.
                        command.CommandTimeout = 0
                        ' An exception raised during the awaited delete is rethrown at the Await
                        ' and caught by the inner Catch, so the Task completes with -1 instead of
                        ' faulting.
                        Rows_Deleted = Await command.ExecuteNonQueryAsync
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteAvailabilityData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Asynchronous range delete on memperf, covering every device.
    ''' DeleteMemoryData_Device_ByDatetime does the single-device delete on the same table.
    ''' </summary>
    Public Async Function DeleteMemoryData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Task(Of Integer)
        Dim SQLString As String
        Try
            SQLString = "Delete from memperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        ' The connection and command stay alive across the Await because the Using
                        ' blocks end only after the delete completes.
                        Rows_Deleted = Await command.ExecuteNonQueryAsync
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteMemoryData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Asynchronous range delete on processperf. It uses the same inclusive bounds and the same -1
    ''' on failure as the other deletes, and the Task carries the row count.
    ''' </summary>
    Public Async Function DeleteProcessPerfData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Task(Of Integer)
        Dim SQLString As String
        Try
            SQLString = "Delete from processperf with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        Rows_Deleted = Await command.ExecuteNonQueryAsync
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteProcessPerfData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Asynchronous range delete on events, the table that getFirstEventsData_Date reads. It
    ''' returns the number of rows removed, 0 when none matched, or -1 on failure.
    ''' </summary>
    Public Async Function DeleteEventsData_ByDatetime(Datetime1 As DateTime, Datetime2 As DateTime) As Task(Of Integer)
        Dim SQLString As String
        Try
            SQLString = "Delete from Events with (ROWLOCK) where timecollected between " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime1, PelbeVel.DatabaseType.MSSQL) & " and " & PelbeVel.mdSyslogFunctions.DateTimeToUtc(Datetime2, PelbeVel.DatabaseType.MSSQL)
            Dim Rows_Deleted As Integer
            Try
                Using conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(ConnectionString)
                    conn.Open()
                    Using command As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLString, conn)
                        command.CommandTimeout = 0
                        ' Unlike the events reader, which stops after 600 seconds, this delete has
                        ' no time limit and may run as long as the range requires.
                        Rows_Deleted = Await command.ExecuteNonQueryAsync
                    End Using
                End Using
                Return Rows_Deleted
            Catch ex As Exception
                Console.WriteLine("DeleteEventsData_ByDatetime : Deleting data failed " & ex.ToString & " SQLString " & SQLString)
                Return -1
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Module
