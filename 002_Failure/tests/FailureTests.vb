Imports System.IO
Imports Xunit

''' <summary>Runs Failure.exe as a service's recovery action does, with the Terminal Services stand-in.</summary>
Public Class FailureTests

    ''' <summary>Runs Failure.exe with the arguments and returns what it sent, as the stand-in prints it.</summary>
    Private Shared Function RunFailure(arguments As String) As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' The library folder is found by climbing five directories up from the test output folder,
        ' so it depends on where the build places the tests.
        Dim stub As String = Path.GetFullPath(Path.Combine(folder, "../../../../../stubs/wtsapi32"))
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(folder, "Failure.exe") & """ " & arguments)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.EnvironmentVariables("LD_LIBRARY_PATH") = stub
        ' LD_PRELOAD loads libwtsapi32.so before other libraries, so the wtsapi32 calls that
        ' Failure.exe makes under mono resolve to it first.
        start.EnvironmentVariables("LD_PRELOAD") = Path.Combine(stub, "libwtsapi32.so")
        Using failure As Process = Process.Start(start)
            ' The output is read to the end before WaitForExit, so the child cannot block on a
            ' full output pipe while the test waits.
            Dim output As String = failure.StandardOutput.ReadToEnd()
            failure.WaitForExit()
            ' A nonzero exit code fails the calling test, even when the output matches.
            Assert.Equal(0, failure.ExitCode)
            Return output
        End Using
    End Function

    <Fact>
    Public Sub TellsTheConsoleUserWhichServiceFailedAndHowOften()
        ' Line ends differ: vbLf after the first line and vbCrLf after the second. The date is
        ' today's, such as 05/03/2024 (Tuesday).
        Dim expected As String = "Session 0: BATTERY Service " & vbLf &
            "The BATTERY Service has failed.  Count = 3 time(s)." & vbCrLf &
            Format(Now, "dd/MM/yyyy") & " (" & Now.DayOfWeek.ToString() & ")"
        Dim output As String = RunFailure("BATTERY /fail=3")
        Assert.StartsWith(expected, output)
        Assert.EndsWith("Computer: " & Net.Dns.GetHostName() & "   User: " & Environment.UserName & vbLf, output)

        ' With no arguments nothing may be printed, and the exit code must still be 0.
        Assert.Equal("", RunFailure(""))
        ' Without "/fail=" only the message up to its line end is checked, so the count text is
        ' not.
        Assert.Contains("The BATTERY Service has failed." & vbCrLf, RunFailure("BATTERY 3"))
    End Sub

End Class
