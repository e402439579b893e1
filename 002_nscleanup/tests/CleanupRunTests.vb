Imports System.Diagnostics
Imports System.IO
Imports Xunit

''' <summary>
''' Runs the built nscleanup.exe under Mono as a user does, and reads what it prints.
''' </summary>
Public Class CleanupRunTests

    Private Shared Function RunCleanup(input As String, ParamArray args As String()) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "nscleanup.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            p.StandardInput.Write(input)
            p.StandardInput.Close()
            Dim output As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(120000), "nscleanup did not end: " & output)
            Return output
        End Using
    End Function

    <Fact>
    Public Sub NoArgumentsPrintsTheUsage()
        Dim output = RunCleanup("")
        Assert.Contains("Evtelin Database Cleanup 1.9", output)
        Assert.Contains("nscleanup <Evtelin Security server configuration path>", output)
        Assert.DoesNotContain("Configuration File", output)
    End Sub

    <Fact>
    Public Sub AFolderWithoutTheFileEndsTheRun()
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Assert.Contains("Configuration File does not Exist, exiting", RunCleanup("", folder))
    End Sub

End Class
