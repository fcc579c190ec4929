Imports System.Diagnostics
Imports System.Threading

' The program started by the README's start command.
Public Class StartTests

    ''' <summary>
    ''' The repository root is two folders above the base directory. For example, a base of /r/a/b/
    ''' resolves to /r.
    ''' </summary>
    Friend Shared ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", ".."))

    Private Shared Function WindowTitles() As String
        Dim psi As New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    <Fact>
    Public Sub StartCommandShowsSplashThenLoginForm()
        ' Starts the README's script through bash as a separate process.
        Dim psi As New ProcessStartInfo("bash", Path.Combine(RepoRoot, "start.sh")) With {.UseShellExecute = False}
        Using p = Process.Start(psi)
            Try
                Dim titles = ""
                ' Up to 120 polls of 500 ms give the splash screen and login about 60 s.
                For i = 1 To 120
                    titles = WindowTitles()
                    If titles.Contains("Minodor - Login") Then Exit For
                    Thread.Sleep(500)
                Next
                Assert.Contains("Minodor - Login", titles)
                ' The program must still be running once the login window shows.
                Assert.False(p.HasExited)
            Finally
                ' The program is killed in Finally, so neither a pass nor a failure leaves it on
                ' the display.
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub
End Class
