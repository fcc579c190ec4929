Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' The "?" menu of the main form (update check, change log, Fernwartung, feedback) against
' servers on this machine, and the error mail.
Public Class HelpMenuTests

    ''' <summary>
    ''' These are the paths the update dialog asks the local HTTP server for. Tests register answers
    ''' under them and look for them in LocalHttpServer.Requests, which records the path together
    ''' with its query.
    ''' </summary>
    Private Const ChangeUrl As String = "/Dateien/V5/Minodor/MinodorChange.txt"
    Private Const PhpUrl As String = "/Dateien/V5/Minodor/Minodor.php"

    ' Test helper: a tiny SMTP server on 127.0.0.1 (EHLO/HELO, MAIL FROM, RCPT TO, DATA, QUIT)
    ' that keeps each received message with its envelope.
    Private NotInheritable Class LocalSmtpServer
        Implements IDisposable
        ''' <summary>
        ''' Port 0 lets the system choose a free loopback port. The constructor reads the chosen
        ''' port back into Port, so the feedback form and the mail parameters can point at it.
        ''' </summary>
        Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
        ''' <summary>
        ''' Holds one string per DATA command: the MAIL and RCPT lines of the connection, then the
        ''' message lines without the closing dot. The server thread writes to it, so readers take
        ''' the lock, as MailsText does.
        ''' </summary>
        Public ReadOnly Mails As New List(Of String)
        Public ReadOnly Port As Integer

        Public Sub New()
            Listener.Start()
            Port = CType(Listener.LocalEndpoint, IPEndPoint).Port
            ' A background thread never keeps the test process alive. Serve handles one connection
            ' at a time, one after another.
            Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
            t.Start()
        End Sub

        Private Sub Serve()
            Do
                Dim client As TcpClient
                Try
                    ' AcceptTcpClient throws once Dispose has stopped the listener, and the catch
                    ' then ends the thread.
                    client = Listener.AcceptTcpClient()
                Catch
                    Return
                End Try
                ' The reader and writer share the client's stream. AutoFlush sends each reply at
                ' once, and the CRLF line ends match SMTP. Disposing the connection at the end of
                ' the block closes the socket before the next client is accepted.
                Using connection = client, reader As New StreamReader(client.GetStream()), writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                    ' Collects the MAIL and RCPT lines of this connection. Every stored message
                    ' begins with them, which is how tests can assert on "RCPT TO:<...>".
                    Dim envelope As New Text.StringBuilder
                    writer.WriteLine("220 localhost SMTP")
                    Do
                        Dim line = reader.ReadLine()
                        If line Is Nothing Then Exit Do
                        ' Only the first space-separated word chooses the reply, and it is
                        ' upper-cased so lowercase commands match too. For example, "MAIL
                        ' FROM:<a@b>" gives "MAIL".
                        Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                        If verb = "EHLO" OrElse verb = "HELO" Then
                            writer.WriteLine("250 localhost")
                        ElseIf verb = "MAIL" OrElse verb = "RCPT" Then
                            envelope.Append(line).Append(vbCrLf)
                            writer.WriteLine("250 OK")
                        ElseIf verb = "DATA" Then
                            writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                            Dim data As New Text.StringBuilder(envelope.ToString())
                            Do
                                line = reader.ReadLine()
                                ' A lone "." ends the message as in SMTP. A connection closed
                                ' mid-message also ends it, and the partial text is still stored.
                                If line Is Nothing OrElse line = "." Then Exit Do
                                data.Append(line).Append(vbCrLf)
                            Loop
                            ' This lock is shared with MailsText, because tests read the list from
                            ' their own thread.
                            SyncLock Mails
                                Mails.Add(data.ToString())
                            End SyncLock
                            writer.WriteLine("250 OK")
                        ElseIf verb = "QUIT" Then
                            writer.WriteLine("221 Bye")
                            Exit Do
                        Else
                            ' Any other command gets a plain 250, so the client carries on without
                            ' an error.
                            writer.WriteLine("250 OK")
                        End If
                    Loop
                End Using
            Loop
        End Sub

        Public Function MailsText() As String
            SyncLock Mails
                ' Joins all mails with LF into one string, so a test can search every received
                ' message with a single Assert.Contains. The result is empty when nothing arrived.
                Return String.Join(vbLf, Mails)
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stopping the listener makes the blocked AcceptTcpClient throw, which ends Serve.
            Listener.Stop()
        End Sub
    End Class

    ' Opens a dialog through a menu item (without waiting for it) and returns it once it is shown.
    Private Shared Function OpenByMenu(Of T As Form)(item As Func(Of Minodor.FrmHauptform, ToolStripMenuItem)) As T
        Dim main = ProgramHarness.LoggedIn()
        ' The click is queued rather than awaited, so this thread stays free to poll for the form
        ' while the menu action is still running.
        ProgramHarness.PostUi(Sub() item(main).PerformClick())
        ' If the form never appears, WaitFor's False fails the test here instead of letting the
        ' method return Nothing.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OpenForm(Of T)() IsNot Nothing))
        Return ProgramHarness.OpenForm(Of T)()
    End Function

    Private Shared Function CloseUpdateDialog(f As Minodor.FrmCheckforUpdates) As String()
        ' Both texts are read on the UI thread before the dialog closes. Index 0 is the change
        ' text and index 1 is the download link.
        Dim shown = ProgramHarness.OnUi(Function() {f.txtChange.Text, f.llblDownloadlink.Text})
        ProgramHarness.OnUi(Sub() f.cmdOK.PerformClick())
        Return shown
    End Function

    <Fact>
    Public Sub UpdateCheckWithoutNewVersionSaysSo()
        Using http As New LocalHttpServer
            ' This answer is not a version number. The dialog must then report no new version and
            ' never request the change log.
            http.Add(PhpUrl, "Kein Update vorhanden")
            Dim shown = CloseUpdateDialog(OpenByMenu(Of Minodor.FrmCheckforUpdates)(Function(m) m.ToolStripMenuItemAufNeueProgrammversionPrüfen))
            Assert.Equal("Keine neue Programmversion vorhanden.", shown(0))
            ' The update check adds a prgversion query to the PHP path, and the test pins the
            ' exact request string.
            Assert.Contains(PhpUrl & "?prgversion=4509", http.Requests)
            Assert.DoesNotContain(ChangeUrl, http.Requests)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckWithNewVersionShowsItsChangesAndDownloadLink()
        Using http As New LocalHttpServer
            http.Add(PhpUrl, "4510")
            ' The first line of the change file, ended by CRLF, is the download link. The "V:"
            ' entries follow, and only the entry for the newer version may appear in the dialog.
            http.Add(ChangeUrl, "https://www.updates.example/Minodor4510.exe" & vbCrLf & "V:4510 Neue Auswertung" & vbLf & "V:4509 Alte Auswertung")
            Dim shown = CloseUpdateDialog(OpenByMenu(Of Minodor.FrmCheckforUpdates)(Function(m) m.ToolStripMenuItemAufNeueProgrammversionPrüfen))
            Assert.StartsWith("Eine neue Programmversion wurde gefunden.", shown(0))
            Assert.Contains("V:4510 Neue Auswertung", shown(0))
            Assert.DoesNotContain("V:4509", shown(0))
            Assert.Equal("https://www.updates.example/Minodor4510.exe", shown(1))
        End Using
        ' Without the change log on the server the dialog says that it cannot be loaded.
        Using http As New LocalHttpServer
            ' The same newer-version answer, but no change file is registered, so the server
            ' answers 404 for it.
            http.Add(PhpUrl, "4510")
            Dim shown = CloseUpdateDialog(OpenByMenu(Of Minodor.FrmCheckforUpdates)(Function(m) m.ToolStripMenuItemAufNeueProgrammversionPrüfen))
            Assert.StartsWith("Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden.", shown(0))
        End Using
    End Sub

    <Fact>
    Public Sub ChangeLogShowsTheWholeChangeText()
        Using http As New LocalHttpServer
            ' The entries are separated by LF here, but the dialog must show them with CRLF, as
            ' the next assertion expects.
            http.Add(ChangeUrl, "V:4510 Neue Auswertung" & vbLf & "V:4509 Alte Auswertung")
            Dim shown = CloseUpdateDialog(OpenByMenu(Of Minodor.FrmCheckforUpdates)(Function(m) m.ToolStripMenuItemChangeLogNeuerungenAnsehen))
            Assert.Equal("V:4510 Neue Auswertung" & vbCrLf & "V:4509 Alte Auswertung", shown(0))
            ' Assert.Single also proves that the change-log item does not contact the PHP script.
            Assert.Equal(ChangeUrl, Assert.Single(http.Requests))
        End Using
    End Sub

    <Fact>
    Public Sub FernwartungReportsAMissingDownload()
        Dim main = ProgramHarness.LoggedIn()
        ' Cleared after login, so the messages checked below come only from the Fernwartung
        ' action.
        ProgramHarness.ClearMessages()
        ' No download page is registered, so the request gets 404. The hosts entry lets the ping
        ' succeed, which is why no "Ping" message may appear.
        Using http As New LocalHttpServer, ping As New PingTargetHere
            ProgramHarness.PostUi(Sub() main.ToolStripMenuItemFernwartungStarten.PerformClick())
            ' The message appears while the posted menu action is still running, so the test waits
            ' for the text rather than for the action to finish.
            Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.MessagesText().Contains("Kann Fernwartungsdatei")))
            Assert.Contains("/Dateien/AllerexFernwartung.exe", http.Requests)
        End Using
        Dim messages = ProgramHarness.MessagesText()
        Assert.Contains("Die Datei https://www.allerex.example/Dateien/AllerexFernwartung.exe konnte nicht geladen werden.", messages)
        Assert.DoesNotContain("Ping", messages)
        ' A failed download must leave no file behind in the shared data folder.
        Assert.False(File.Exists(Path.Combine(Minodor.CommonAppDataFolder, "AllerexFernwartung.exe")))
        Assert.Contains("Downloaddatei kann nicht gefunden werden: https://www.allerex.example/Dateien/AllerexFernwartung.exe", CurrentLog())
    End Sub

    <Fact>
    Public Sub FernwartungThatCannotStartLeavesTheProgramUsable()
        Dim main = ProgramHarness.LoggedIn()
        Dim target = Path.Combine(Minodor.CommonAppDataFolder, "AllerexFernwartung.exe")
        Using http As New LocalHttpServer, ping As New PingTargetHere
            ' The body is a few text bytes. The download therefore succeeds, but starting the file
            ' fails, which is the case under test.
            http.Add("/Dateien/AllerexFernwartung.exe", "Fernwartung")
            http.Add(ChangeUrl, "V:4509 Alte Auswertung")
            ' Waits for the menu action: the download dialog starts and closes itself.
            ProgramHarness.OnUi(Sub() main.ToolStripMenuItemFernwartungStarten.PerformClick())
            Assert.Contains("Die Fernwartung konnte nicht gestartet werden", CurrentLog())
            Assert.True(File.Exists(target))
            ' The program still answers its menu.
            Assert.Equal("V:4509 Alte Auswertung", CloseUpdateDialog(OpenByMenu(Of Minodor.FrmCheckforUpdates)(Function(m) m.ToolStripMenuItemChangeLogNeuerungenAnsehen))(0))
        End Using
        ' After the failed start the main form must still be visible and still show the logged-in
        ' status.
        Assert.True(ProgramHarness.OnUi(Function() main.Visible))
        Assert.Equal("ANGEMELDET,SUPER", ProgramHarness.OnUi(Function() main.lblToolStripStatusAnmeldestatus.Text))
    End Sub

    ' Test helper: Fernwartung first pings www.google.de; while this lives, that name is this
    ' machine (a line in /etc/hosts), as MINODOR_HTTP_HOST makes the downloads go here.
    Private NotInheritable Class PingTargetHere
        Implements IDisposable
        ''' <summary>
        ''' The trailing marker makes the line unique, so Dispose can remove exactly the line it
        ''' added.
        ''' </summary>
        Private Const Line As String = "127.0.0.1 www.google.de # HelpMenuTests"
        Public Sub New()
            ' The constructor needs write access to the hosts file. If the write fails it throws
            ' before the test's Using block runs.
            File.AppendAllText("/etc/hosts", Line & vbLf)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Rewrites the file without any line equal to the marker line and keeps all other
            ' lines in their order.
            File.WriteAllLines("/etc/hosts", File.ReadAllLines("/etc/hosts").Where(Function(l) l <> Line))
        End Sub
    End Class

    Private Shared Function CurrentLog() As String
        ' Reads the log file currently in use. Tests search it for the errors they expect to be
        ' logged.
        Return Minodor.ReadTextFiletoString(Minodor.Protokoll_AktuellerProtokollDateiname)
    End Function

    ' Opens the feedback form from its menu item and fills in the local mail server.
    Private Shared Function FeedbackForm(smtp As LocalSmtpServer) As Minodor.FrmFeedback
        Dim main = ProgramHarness.LoggedIn()
        ' Here OnUi waits for the click, and the form is looked up directly afterwards, so the
        ' test relies on the menu action returning with the form already open.
        ProgramHarness.OnUi(Sub() main.AnrToolStripMenuItem.PerformClick())
        Dim f = ProgramHarness.OpenForm(Of Minodor.FrmFeedback)()
        ProgramHarness.OnUi(Sub()
                                ' The SMTP fields are pointed at the local server. The recipient
                                ' field keeps the value the form fills in itself.
                                f.txtsmtpserver.Text = "127.0.0.1"
                                f.txtsmtpport.Text = smtp.Port.ToString()
                                f.txtsmtpAbsender.Text = "kunde@example.org"
                                f.txtFehlerbeschreibung.Text = "Die Auswertung bricht ab."
                            End Sub)
        Return f
    End Function

    ' Ticks the logs' check boxes as a click does (the grid edits and commits the cell).
    Private Shared Sub CheckLogs(f As Minodor.FrmFeedback, names As IEnumerable(Of String))
        ProgramHarness.OnUi(Sub()
                                For Each row As DataGridViewRow In f.DGVProtokolle.Rows
                                    ' Column 1 holds the log name without its extension, and
                                    ' column 0 holds the check box. Rows whose names are not
                                    ' listed stay unchanged.
                                    If Not names.Contains(CStr(row.Cells(1).Value)) Then Continue For
                                    ' Making the cell current, editing it and committing the edit
                                    ' follows the path of a mouse click, rather than setting the
                                    ' cell value directly.
                                    f.DGVProtokolle.CurrentCell = row.Cells(0)
                                    f.DGVProtokolle.BeginEdit(True)
                                    DirectCast(row.Cells(0), IDataGridViewEditingCell).EditingCellFormattedValue = True
                                    f.DGVProtokolle.NotifyCurrentCellDirty(True)
                                    f.DGVProtokolle.EndEdit()
                                Next
                            End Sub)
    End Sub

    <Fact>
    Public Sub FeedbackMailsTheChosenLogZippedWithPassword()
        ProgramHarness.ClearMessages()
        ' Turning backslashes into slashes lets Path find the file name on this system. For
        ' example, "Protokoll\X.txt" gives "X".
        Dim logName = Path.GetFileNameWithoutExtension(Minodor.Protokoll_AktuellerProtokollDateiname.Replace("\", "/"))
        ' This is the file name the attachment is expected to carry. The test first checks that
        ' sending left no zip here, then reuses the path to write the attachment back out.
        Dim zip = Path.Combine(Minodor.CommonAppDataFolder, "Protokoll", logName & ".zip")
        Using smtp As New LocalSmtpServer
            Dim f = FeedbackForm(smtp)
            Assert.Equal("info@vendor.example", ProgramHarness.OnUi(Function() f.txtSmtpEmpfaenger.Text))
            CheckLogs(f, {logName})
            ProgramHarness.OnUi(Sub() f.cmdsenden.PerformClick())
            ' The form is closed before the checks so it is not left open for the following tests.
            ProgramHarness.OnUi(Sub() f.Close())
            Assert.Contains("Mailversand...: Mail wurde verschickt.", ProgramHarness.MessagesText())
            Dim mail = smtp.MailsText()
            Assert.Contains("RCPT TO:<info@vendor.example>", mail)
            Assert.Contains("Die Auswertung bricht ab.", mail)
            Assert.Contains("filename=""" & logName & ".zip""", mail)
            Assert.False(File.Exists(zip))

            ' The attachment is an encrypted zip of the log, opened with the form's password.
            Dim start = mail.IndexOf(vbCrLf & vbCrLf, mail.IndexOf("filename=")) + 4
            Dim bytes = Convert.FromBase64String(mail.Substring(start, mail.IndexOf("--", start) - start))
            ' Offset 6 of a zip local file header holds the general purpose flags. Bit 0 set means
            ' the entry is encrypted.
            Assert.Equal(1, bytes(6) And 1)
            File.WriteAllBytes(zip, bytes)
            ' A GUID makes the folder name unique, so repeated runs never unpack into an old
            ' folder.
            Dim folder = Path.Combine(Path.GetTempPath(), "feedback-" & Guid.NewGuid().ToString("N"))
            Try
                Assert.True(Minodor.ChilkatZIP_UnzipFile(zip, folder, "Allerex"))
                ' StartsWith is used because the log may have grown since it was zipped. The
                ' zipped copy must be a prefix of the current log.
                Assert.StartsWith(File.ReadAllText(Path.Combine(folder, logName & ".txt")), CurrentLog())
            Finally
                ' The written zip and the unpacked folder are removed even when an assertion
                ' fails.
                File.Delete(zip)
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FeedbackNeedsADescriptionAndAtMostThreeLogs()
        ProgramHarness.ClearMessages()
        Dim folder = Path.Combine(Minodor.CommonAppDataFolder, "Protokoll")
        ' Creates four extra logs, Alt1 to Alt4, one more than the three the form allows.
        Dim extra = Enumerable.Range(1, 4).Select(Function(i) "Alt" & i).ToList()
        For Each name In extra
            File.WriteAllText(Path.Combine(folder, name & ".txt"), "alt")
        Next
        Try
            Using smtp As New LocalSmtpServer
                Dim f = FeedbackForm(smtp)
                ' With an empty description, sending must be refused with the description message.
                ProgramHarness.OnUi(Sub() f.txtFehlerbeschreibung.Text = "")
                ProgramHarness.OnUi(Sub() f.cmdsenden.PerformClick())
                Assert.Contains(": Bitte eine kleine Fehlerbeschreibung hinzufügen.", ProgramHarness.MessagesText())

                ProgramHarness.OnUi(Sub() f.txtFehlerbeschreibung.Text = "Fehler")
                ' Marks all four extra logs, so the three-log limit is exceeded.
                CheckLogs(f, extra)
                ProgramHarness.OnUi(Sub() f.cmdsenden.PerformClick())
                ProgramHarness.OnUi(Sub() f.Close())
                Assert.Contains("max. 3 Protokolle!: Mehr als 3 Protokolle dürfen nicht markiert sein.", ProgramHarness.MessagesText())
                ' Neither refused send may produce a mail or leave a zip in the log folder.
                Assert.Empty(smtp.Mails)
                Assert.Empty(Directory.GetFiles(folder, "*.zip"))
            End Using
        Finally
            ' The extra log files are deleted even on failure, so other feedback tests see the
            ' usual list of logs.
            For Each name In extra
                File.Delete(Path.Combine(folder, name & ".txt"))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub HardErrorIsMailedWhenSwitchedOn()
        ProgramHarness.LoggedIn()
        ' An HTTP server with no pages answers every request with 404, which is how the update
        ' check is made to fail.
        Using smtp As New LocalSmtpServer, http As New LocalHttpServer
            ' Switches error mails on. The Finally block switches them off again, so later tests
            ' send no error mail.
            SetMailParameters(True, smtp.Port)
            Try
                Minodor.SMTPProtokollParameter_EmailNoticeCounter = 0
                ' The update server has no answer: CheckForUpdate logs an error.
                CloseUpdateDialog(OpenByMenu(Of Minodor.FrmCheckforUpdates)(Function(m) m.ToolStripMenuItemAufNeueProgrammversionPrüfen))
            Finally
                SetMailParameters(False, 0)
            End Try
            Dim mail = smtp.MailsText()
            ' The recipient and sender come from SetMailParameters. The body must contain the
            ' error that the failed update check logged.
            Assert.Contains("RCPT TO:<admin@example.org>", mail)
            Assert.Contains(". Ausnahmefehler im Minodor", mail)
            Assert.Contains("CheckForUpdate: Fehler beim Versuch die aktuelle Version rauszufinden", mail)
        End Using
    End Sub

    ' The mail settings in APPPARAMETER, read as the login reads them.
    Private Shared Sub SetMailParameters(switchedOn As Boolean, port As Integer)
        ' Each setting is stored as a boolean or string program parameter in the APPPARAMETER
        ' section.
        Minodor.FBSetProgrammParameter("EmailNotice_Hard_Error", Minodor.FBProgramParameterType.BOOLEAN, switchedOn, "APPPARAMETER", Nothing)
        Minodor.FBSetProgrammParameter("smtpserver", Minodor.FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        Minodor.FBSetProgrammParameter("SMTPport", Minodor.FBProgramParameterType.STRING, port.ToString(), "APPPARAMETER", Nothing)
        Minodor.FBSetProgrammParameter("SMTPAbsender", Minodor.FBProgramParameterType.STRING, "minodor@example.org", "APPPARAMETER", Nothing)
        Minodor.FBSetProgrammParameter("SMTPEmpfaenger", Minodor.FBProgramParameterType.STRING, "admin@example.org", "APPPARAMETER", Nothing)
        ' Runs only after all five values have been written, so it reads a complete and consistent
        ' set.
        Minodor.Email_ProtokollParameter_Zusammenstellen()
    End Sub
End Class
