Imports System.IO
Imports Xunit

''' <summary>
''' The jobs of nscleanup, run as a user runs them: N1 usage, N2 refusals, N3 the cleanup.
''' </summary>
Public Class CleanupRunTests
    Implements IClassFixture(Of StandInFixture)

    Private ReadOnly Server As StandInFixture

    Public Sub New(server As StandInFixture)
        Me.Server = server
    End Sub

    ''' <summary>
    ''' Every table holds rows 60, 50, 40 and 1 days old, but events holds only the old two.
    ''' </summary>
    Private Function SeededDatabase(name As String) As String
        Dim rows = StandInFixture.Tables.ToDictionary(Function(t) t, Function(t) New Integer() {60, 50, 40, 1})
        rows("events") = {60, 50}
        Return Server.CreateDatabase(name, rows)
    End Function

    <Fact>
    Public Sub NoArgumentsPrintsTheUsage()
        Dim output = StandInFixture.RunCleanup("")
        Assert.Contains("Evtelin Database Cleanup 1.9", output)
        Assert.Contains("nscleanup <Evtelin Security server configuration path>", output)
        Assert.DoesNotContain("Configuration File", output)
    End Sub

    <Fact>
    Public Sub BadArgumentsOrConfigurationEndTheRun()
        Dim folder = Server.NewFolder()
        Assert.Contains("Missing Commandline args", StandInFixture.RunCleanup("", folder, "b", "c"))
        Assert.Contains("Configuration File does not Exist, exiting", StandInFixture.RunCleanup("", folder))
        File.WriteAllText(Path.Combine(folder, "serverconfiguration.cfg"), "not xml")
        Assert.Contains("Could not load Configuration file", StandInFixture.RunCleanup("", folder))
    End Sub

    <Fact>
    Public Sub CleanupDeletesRowsOlderThanTheRetention()
        Dim db = SeededDatabase("cleanup")
        Dim output = StandInFixture.RunCleanup("45" & vbLf & "y" & vbLf, Server.ConfigurationFolder(db))
        Assert.Contains("Availability Performance Data in database : 60", output)
        Assert.Contains("Events Data in database : 60", output)
        Assert.Contains("Selected retention period is 45 days.", output)
        Assert.EndsWith("Finished Cleanup", output.TrimEnd())
        For Each table In StandInFixture.Tables
            Assert.Equal(If(table = "events", New Integer() {}, {40, 1}), Server.Ages(db, table))
        Next
    End Sub

    <Fact>
    Public Sub RefusedRetentionIsAskedAgainAndNoQuits()
        Dim db = SeededDatabase("refused")
        Dim output = StandInFixture.RunCleanup(String.Join(vbLf, "29", "abc", "", "45", "n", ""), Server.ConfigurationFolder(db))
        Assert.Equal(3, output.Split({"Please select a retention period"}, StringSplitOptions.None).Length - 1)
        Assert.Contains("Selected retention period is 45 days.", output)
        Assert.Contains("Your answer was No, quitting nscleanup", output)
        Assert.Equal({60, 50, 40, 1}, Server.Ages(db, "cpuperf"))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedAndNothingIsDeleted()
        Dim db = SeededDatabase("refusedlogin")
        Dim output = StandInFixture.RunCleanup("45" & vbLf & "y" & vbLf, Server.ConfigurationFolder(db, "wrong"))
        Assert.Contains("getFirstAvailabilityData_Date : Reading data failed", output)
        Assert.Contains("Login failed for user 'evtelin'.", output)
        Assert.Equal({60, 50, 40, 1}, Server.Ages(db, "availability"))
    End Sub

End Class
