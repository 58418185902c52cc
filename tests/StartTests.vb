Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Starts the program through the repository's start.sh under sh, waits six seconds, then requires
''' the process to be still running and xdotool to find a window titled exactly Form1, killing the
''' process afterwards.
''' </summary>
Public Class StartTests

    Private Shared ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))

    ' Started as the README starts it, the program opens Form1's window and keeps running.
    <Fact>
    Public Sub StartOpensTheWindowAndKeepsRunning()
        Using program As Process = Process.Start(New ProcessStartInfo("sh", Path.Combine(RepoRoot, "start.sh")) With {.UseShellExecute = False})
            Try
                Threading.Thread.Sleep(6000)
                Assert.False(program.HasExited, "the program ended at once")
                ' The ^ and $ anchors match only the exact title Form1, and xdotool exits nonzero
                ' when no window matches.
                Using search As Process = Process.Start(New ProcessStartInfo("xdotool", "search --name ^Form1$") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    search.WaitForExit()
                    Assert.Equal(0, search.ExitCode)
                End Using
            Finally
                ' Runs in Finally, so a failed assertion still leaves no started program running.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

End Class
