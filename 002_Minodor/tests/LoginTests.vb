Imports System.Diagnostics
Imports System.Threading

' Login form load, login, licence question, main form, switches.
Public Class LoginTests

    ''' <summary>
    ''' Resolved from the test assembly's base directory, not the working directory, so the started
    ''' program is the copy built beside the tests.
    ''' </summary>
    Private Shared ReadOnly ProgramInTests As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Minodor.exe")

    ' Starts Minodor.exe of the test folder (same data folder and database as the tests) and
    ' waits for a window whose title holds expected.
    Private Shared Function StartAndWaitForWindow(args As String, expected As String) As Process
        ' The program runs under mono. Its path is wrapped in double quotes so a folder with
        ' spaces stays one argument, and args follows after a space; an empty args leaves only a
        ' trailing space.
        Dim psi As New ProcessStartInfo("mono", """" & ProgramInTests & """ " & args) With {.UseShellExecute = False}
        Dim p = Process.Start(psi)
        ' Polls the X window tree every 100 ms for up to 60 s. The match is a substring test on
        ' the whole tree text, so a window of any process whose title contains expected is enough.
        Dim found = ProgramHarness.WaitFor(Function() WindowTitles().Contains(expected), 60)
        ' The process is killed before the assertion, so a failed start leaves no stray program on
        ' the display for later tests.
        If Not found Then p.Kill()
        Assert.True(found, "no window " & expected)
        ' The caller owns the returned process and must end it.
        Return p
    End Function

    Private Shared Function WindowTitles() As String
        ' xwininfo lists every window below the root together with its title, and the raw text is
        ' returned for substring tests.
        Dim psi As New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            ' The output is read to its end before WaitForExit, so a full pipe cannot block the
            ' child while the test waits for it to exit.
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    Private Shared Sub PressEnter(title As String)
        ' xdotool finds the window by its title, and --sync waits until that window has focus
        ' before Return is sent. WaitForExit makes sure the key has arrived before the caller goes
        ' on.
        Process.Start(New ProcessStartInfo("xdotool", "search --name """ & title & """ windowfocus --sync key Return") With {.UseShellExecute = False}).WaitForExit()
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedRightPasswordOpensMainFormAsDemo()
        ' The message log is cleared, a new database is created and the ERP is registered, so the
        ' login starts from a first-run state.
        ProgramHarness.ClearMessages()
        ProgramHarness.FreshDatabase()
        ProgramHarness.InstallErp()
        Dim login As Minodor.FrmLogin
        ' The local server answers the program's update request while the login form loads.
        Using http As New LocalHttpServer
            http.Add("/Dateien/V5/Minodor/Minodor.php", "Kein Update vorhanden")
            login = ProgramHarness.ShowLogin()
            ' Loading the login form has already requested the update page, passing the program's
            ' build number as prgversion.
            Assert.Contains("/Dateien/V5/Minodor/Minodor.php?prgversion=4509", http.Requests)
            ' The company button fills in Demo, which is the name the login below uses.
            ProgramHarness.OnUi(Sub() login.CmdBPFirmenname.PerformClick())
            Assert.Equal("Demo", ProgramHarness.OnUi(Function() login.TxtBPFirmenname.Text))

            ' A wrong password shows an error box, which the harness answers. No main form opens,
            ' and the login form stays usable with its password box emptied.
            ProgramHarness.Login("falsch")
            Assert.Contains("Fehler", ProgramHarness.MessagesText())
            Assert.Null(ProgramHarness.OpenForm(Of Minodor.FrmHauptform)())
            Assert.True(ProgramHarness.OnUi(Function() login.Visible AndAlso login.CmdOK.Enabled AndAlso login.TxtBPKennwort.Text = ""))

            ProgramHarness.Login("geheim")
        End Using
        ' Login's click runs to its end inside Invoke, and the harness timer answers the boxes it
        ' shows, so the main form is already open here without polling.
        Dim main = ProgramHarness.OpenForm(Of Minodor.FrmHauptform)()
        Assert.NotNull(main)
        ' Without a licence the program warns and runs as a demo, which the status labels below
        ' show.
        Assert.Contains("Ungültige Lizenz", ProgramHarness.MessagesText())
        Assert.Equal("Minodor - Mandant: 1", ProgramHarness.OnUi(Function() main.Text))
        Assert.Equal("Keine Lizenz gefunden - DEMOVERSION", ProgramHarness.OnUi(Function() main.lblToolStripStatusLizenzende.Text))
        Assert.Equal("RD 7.0.7000", ProgramHarness.OnUi(Function() main.lblToolStripStatusBPversion.Text))
        Assert.Equal("ANGEMELDET,SUPER", ProgramHarness.OnUi(Function() main.lblToolStripStatusAnmeldestatus.Text))
        ' A successful login has set the shared archive object.
        Assert.NotNull(Minodor.mdlBPKonstVorgangArchiv.BPVorgangArchiv)
        Assert.False(ProgramHarness.OnUi(Function() login.Visible))
    End Sub

    <Fact>
    Public Sub UpdateCheckAnnouncesOnlyWhenServerOffersOne()
        Using http As New LocalHttpServer
            http.Add("/Dateien/V5/Minodor/Minodor.php", "Kein Update vorhanden")
            ' The text Kein Update vorhanden counts as no update, and a number above the current
            ' build (4510 against 4509) counts as one.
            Assert.False(Minodor.CheckForUpdate("https://www.allerex-fn.example/Dateien/V5/Minodor/Minodor.php", 4509))
            http.Add("/Dateien/V5/Minodor/Minodor.php", "4510")
            Assert.True(Minodor.CheckForUpdate("https://www.allerex-fn.example/Dateien/V5/Minodor/Minodor.php", 4509))
            ' With the page removed the request fails, and that is treated as no update too.
            http.Pages.Clear()
            Assert.False(Minodor.CheckForUpdate("https://www.allerex-fn.example/Dateien/V5/Minodor/Minodor.php", 4509))
        End Using
    End Sub

    <Fact>
    Public Sub MissingDatabaseAsksForServerAndIniServerModeConnects()
        ProgramHarness.LoggedIn()
        ' pgrep -x looks for the Firebird guard process by its exact name. The service is started
        ' only when pgrep finds none.
        ProgramHarness.Run("bash", "-c ""pgrep -x fbguard >/dev/null || service firebird3.0 start""")
        ' Run throws, with the script's output, when the script exits with a non-zero code.
        ProgramHarness.Run("bash", """" & Path.Combine(StartTests.RepoRoot, "002_Minodor", "createdb.sh") & """ -s -f")
        Dim folder = Path.Combine(Minodor.CommonAppDataFolder, "Datenbank")
        Dim ini = Path.Combine(folder, "Minodor.INI")
        ' The embedded connection is closed before its file is moved away.
        Minodor.FB_Tabellen.Close()
        ' Any old backup is deleted first, because File.Move throws when the target exists. With
        ' the file gone, the connection setup has to ask for a server.
        File.Delete(Path.Combine(folder, "Minodor.FDB.bak"))
        File.Move(Path.Combine(folder, "Minodor.FDB"), Path.Combine(folder, "Minodor.FDB.bak"))
        Try
            ' An empty answer cancels the input box. The program then explains that it needs an IP
            ' address and writes no INI file.
            ProgramHarness.InputAnswer = ""
            ProgramHarness.OnUi(Sub() Minodor.FB_Database_Connectionstring())
            Assert.Contains("Ohne die Eingabe einer IP Adresse", ProgramHarness.MessagesText())
            Assert.False(File.Exists(ini))

            ProgramHarness.InputAnswer = "localhost"
            ProgramHarness.OnUi(Sub() Minodor.FB_Database_Connectionstring())
            Assert.Contains("FBSERVER=localhost", File.ReadAllText(ini))
            Assert.Equal("localhost", Minodor.FBcsb.DataSource)
            Assert.Equal("Minodor", Minodor.FBcsb.Database)
            Minodor.FB_Tabellen = Nothing
            Assert.True(Minodor.FBConnectToDatabase(Minodor.FBcsb.ToString))
            Assert.Equal(ConnectionState.Open, Minodor.FB_Tabellen.State)
        Finally
            ' Runs even after a failed assertion. It removes the INI, puts the file back, rebuilds
            ' the connection string without a server and reconnects, so later tests find an open
            ' connection.
            ProgramHarness.InputAnswer = ""
            File.Delete(ini)
            File.Move(Path.Combine(folder, "Minodor.FDB.bak"), Path.Combine(folder, "Minodor.FDB"))
            ProgramHarness.OnUi(Sub() Minodor.FB_Database_Connectionstring())
            Minodor.FB_Tabellen.Close()
            Minodor.FB_Tabellen = Nothing
            Minodor.FBConnectToDatabase(Minodor.FBcsb.ToString)
        End Try
    End Sub

    <Fact>
    Public Sub ErpBuildTooOldStopsTheProgram()
        ' The test build's own executable is registered as the ERP program file. The version check
        ' rejects it with the too-old message.
        ProgramHarness.InstallErp(ProgramInTests)
        Try
            Using p = StartAndWaitForWindow("", "Programmversion zu alt!")
                PressEnter("Programmversion zu alt!")
                ' After Enter confirms the box, the program must exit within 30 s.
                Assert.True(p.WaitForExit(30000))
            End Using
        Finally
            ' Restores the default registration for the tests that follow.
            ProgramHarness.InstallErp()
        End Try
    End Sub

    <Fact>
    Public Sub AutologonOpensMainFormUnlessStartedWithNoauto()
        ProgramHarness.LoggedIn()
        ' With AUTOLOGON set, a start without arguments goes straight to the main form.
        Minodor.FBSetProgrammParameter("AUTOLOGON", Minodor.FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        ' The connection stays closed while the separate program processes run, and Finally
        ' reopens it.
        Minodor.FB_Tabellen.Close()
        Try
            Using p = StartAndWaitForWindow("", "Minodor - Mandant: 1")
                p.Kill()
                p.WaitForExit()
            End Using
            Using p = StartAndWaitForWindow("/noauto", "Minodor - Login")
                Thread.Sleep(3000) ' the title is set before the load resets AUTOLOGON
                p.Kill()
                p.WaitForExit()
            End Using
        Finally
            Minodor.FB_Tabellen.Open()
        End Try
        ' The /noauto start's login load has set AUTOLOGON back to false. The pause before the
        ' kill gives it time to do so.
        Assert.False(CBool(Minodor.FBGetProgrammParameter("AUTOLOGON", Minodor.FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
    End Sub
End Class
