Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

''' <summary>
''' Starts the SQL Server stand-in on a free port with an empty data folder, and makes databases
''' and configuration folders for nscleanup to run against it.
''' </summary>
Public Class StandInFixture
    Implements IDisposable

    Public Shared ReadOnly Tables As String() = {"availability", "cpuperf", "memperf", "virtualmemperf", "storageperf", "processperf", "serviceperf", "snmpinterfacetraffic", "snmpdata", "srcdststats", "srcdstforensics", "events"}
    Public ReadOnly DataFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Public ReadOnly Port As Integer
    Private ReadOnly StandIn As Process

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        StandIn = Process.Start(New ProcessStartInfo("mono", String.Join(" ", Quote(Bin("SqlServerStandIn.exe")), Port, "evtelin", "cleanup", Quote(DataFolder))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        StandIn.StandardOutput.ReadLine()
    End Sub

    Public Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(DataFolder, Path.GetRandomFileName())).FullName
    End Function

    Public Shared Function Bin(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name)
    End Function

    Private Shared Function Quote(text As String) As String
        Return """" & text & """"
    End Function

    ''' <summary>
    ''' Creates a database from the shipped schema; each row is a timecollected stamp so many days old.
    ''' </summary>
    Public Function CreateDatabase(name As String, rows As Dictionary(Of String, Integer())) As String
        Using db As New SqliteConnection("Data Source=" & Path.Combine(DataFolder, name & ".db"))
            db.Open()
            Using schema As New SqliteCommand(File.ReadAllText(Bin("schema.sql")), db)
                schema.ExecuteNonQuery()
            End Using
            For Each table In rows
                For Each age In table.Value
                    Using insert As New SqliteCommand("insert into " & table.Key & " (timecollected) values (@t)", db)
                        insert.Parameters.AddWithValue("@t", PelbeVel.DateTimeToUtc(Date.Now.AddDays(-age)))
                        insert.ExecuteNonQuery()
                    End Using
                Next
            Next
        End Using
        Return name
    End Function

    ''' <summary>
    ''' The ages in days of the rows left in a table, oldest first.
    ''' </summary>
    Public Function Ages(database As String, table As String) As Integer()
        Dim result As New List(Of Integer)
        Using db As New SqliteConnection("Data Source=" & Path.Combine(DataFolder, database & ".db"))
            db.Open()
            Using query As New SqliteCommand("select timecollected from " & table & " order by timecollected", db)
                Using reader = query.ExecuteReader()
                    While reader.Read()
                        result.Add(CInt(DateDiff(DateInterval.Day, PelbeVel.UTCtoDateTime(reader.GetInt64(0)), Date.Now)))
                    End While
                End Using
            End Using
        End Using
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' A folder holding the shipped sample serverconfiguration.cfg, pointed at this stand-in.
    ''' </summary>
    Public Function ConfigurationFolder(database As String, Optional password As String = "cleanup") As String
        Dim serializer As New Xml.Serialization.XmlSerializer(GetType(PelbeVel.ServerConfigurationClass))
        Dim conf As PelbeVel.ServerConfigurationClass
        Using sample = File.OpenRead(Bin("serverconfiguration.cfg"))
            conf = CType(serializer.Deserialize(sample), PelbeVel.ServerConfigurationClass)
        End Using
        conf.DSN_Name = "127.0.0.1," & Port
        conf.DSN_DatabaseName = database
        conf.DSN_Password = password
        Dim folder = NewFolder()
        Using target = File.Create(Path.Combine(folder, "serverconfiguration.cfg"))
            serializer.Serialize(target, conf)
        End Using
        Return folder
    End Function

    ''' <summary>
    ''' Runs nscleanup.exe under Mono as a user does, answering its prompts with input.
    ''' </summary>
    Public Shared Function RunCleanup(input As String, ParamArray args As String()) As String
        Dim info As New ProcessStartInfo("mono", String.Join(" ", {Bin("nscleanup.exe")}.Concat(args).Select(AddressOf Quote))) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            p.StandardInput.Write(input)
            p.StandardInput.Close()
            Dim output = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then
                p.Kill()
                Throw New TimeoutException("nscleanup did not end")
            End If
            Return output.Result
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        StandIn.Kill()
        StandIn.WaitForExit()
        StandIn.Dispose()
        Directory.Delete(DataFolder, True)
    End Sub
End Class
