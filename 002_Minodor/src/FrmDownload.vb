Imports System.ComponentModel
Imports System.Net
Public Class FrmDownload
    'Diese Form wird als eigene Form aufgerufen, um den Vorgang nicht zu blockieren. 
    Dim am_laden As Boolean = False
    ''' <summary>
    ''' Result text for the caller. It is "ABBRUCH" after the cancel button, and "OK", "KEIN BILD"
    ''' or "ZU KLEIN" after a finished download; error paths do not set it.
    ''' </summary>
    Friend Rueckgabewert_im_Klartext As String = ""


    ''' <summary>
    ''' Runs for a manual click and also for PerformClick from Shown. The am_laden guard keeps a
    ''' second start from calling RunWorkerAsync on a busy worker, which would throw. The buttons
    ''' are switched either way and are set back in RunWorkerCompleted.
    ''' </summary>
    Private Sub Cmddownload_Click(sender As Object, e As EventArgs) Handles cmdDownload.Click
        'Schaltflächen deaktivieren
        cmdDownload.Enabled = False
        cmdAbbruch.Enabled = True

        If Not am_laden Then
            am_laden = True
            BGWDownload.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and reads source, target and credentials from the labels. HTTP
    ''' downloads go straight to file through ChilKatHTTP and end with Result 100 or 90. FTP opens a
    ''' response and falls into the chunked copy loop below, and anything else is treated as a local
    ''' path and copied. Failures are sent to ProgressChanged as FEHLER reports and end with
    ''' e.Cancel, which RunWorkerCompleted checks before it reads Result.
    ''' </summary>
    Private Sub BGWDownload_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWDownload.DoWork
        Dim gesamtdateigroesse As Long
        Dim bytes_geladen As Integer
        Dim read As Integer
        Dim myProgress As New BGWProgress
        Dim bgWorker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim myFtpResp As System.Net.FtpWebResponse = Nothing
        Dim erfolgreich As Boolean = False
        Dim Protokollierung_HTTP_FTP As String = ""
        Dim Downloadlink As String = lblQuelldatei.Text.Trim
        Dim Zieldatei As String = lblZieldatei.Text.Trim
        Dim StreamZieldatei As System.IO.FileStream = Nothing
        Dim Fehlermeldung_Schreibfehler As String = ""

        ' If GetDirectoryName throws on an invalid path, the empty string stays, Directory.Exists
        ' returns False for it and the error branch below is taken.
        Try
            Fehlermeldung_Schreibfehler = System.IO.Path.GetDirectoryName(Zieldatei)
        Catch ex As Exception

        End Try
        ' The test is on the folder, but the message quotes the full target path.
        If System.IO.Directory.Exists(Fehlermeldung_Schreibfehler) = False Then
            myProgress.Art = BGWProgressArt.FEHLER
            Meldung = "Beim Laden der Datei ist ein Fehler aufgetreten. Der Zielordner: '" & Zieldatei & "' ist nicht vorhanden."
            myProgress.Meldung = Meldung
            bgWorker.ReportProgress(0, myProgress)
            e.Cancel = True
            Exit Sub
        End If
        ' "http" also matches "https". The FTP test needs the colon, so only links starting "ftp:"
        ' count as FTP.
        If Downloadlink.ToLower.Trim.StartsWith("http") Then
            Protokollierung_HTTP_FTP = "HTTP"
        ElseIf Downloadlink.ToLower.Trim.StartsWith("ftp:") Then
            Protokollierung_HTTP_FTP = "FTP"
        Else
            ' There is no Exit here: after this report the link falls to Case Else and is tried as
            ' a local file path.
            Meldung = "Der Downloadlink zeigt nicht auf eine gültige Webseite (fängt weder mit http, https noch mit ftp an) (" & Downloadlink.ToLower.Trim & ")"
            myProgress.Meldung = Meldung
            bgWorker.ReportProgress(0, myProgress)
        End If
        Try
            Select Case Protokollierung_HTTP_FTP
                Case "HTTP"
                    ' Credentials are set only when a user name is given; the password is passed
                    ' untrimmed.
                    If Len(lblBenutzername.Text.Trim) > 0 Then
                        ChilKatHTTP.Login = lblBenutzername.Text
                        ChilKatHTTP.Password = lblKennwort.Text
                    End If
                    ChilKatHTTP.MimicIE = True
                    ' Download writes the target file itself, so for HTTP the progress loop below
                    ' is never reached and no speed or size is shown.
                    If ChilKatHTTP.Download(Downloadlink, Zieldatei) = False Then
                        ' A 404 is recognised only by this text in LastErrorText and is logged as
                        ' a plain entry with code 999. Every other failure goes to the error log,
                        ' and both lead to Result 90.
                        If ChilKatHTTP.LastErrorText.ToLower.Contains("statuscode: 404") Then
                            'Meldung von Windows kommt: Im protokoll wird die sofortige Nachricht ausgegeben
                            Meldung = "Downloaddatei kann nicht gefunden werden: " & Downloadlink
                            Protokoll.WriteEntry(Meldung, 999)
                        Else
                            'ansonsten handelt es sich um einen allgemeinen Fehler
                            Meldung = "Fehler beim Laden des Dokumentes: " & vbCrLf & ChilKatHTTP.LastErrorText & vbCrLf
                            Meldung &= "Quelldatei: " & Downloadlink & vbCrLf
                            Meldung &= "Zieldatei: " & Zieldatei & vbCrLf
                            Protokoll.WriteErrorEntry(Meldung)
                        End If
                        GoTo HATTEN_FEHLER_2
                    Else
                        ' Success is logged with code 10 and jumps past the FTP code straight to
                        ' Result 100.
                        Protokoll.WriteEntry("Bild wurde geladen: " & Downloadlink & " --> & " & Zieldatei, 10)
                        GoTo WEITER_GING_ALLES_GUT
                    End If


                Case "FTP"
                    ' The request keeps FtpWebRequest's default method, a file download. The
                    ' timeout of 30000 ms is 30 seconds.
                    Dim myFtpReq As FtpWebRequest = CType(FtpWebRequest.Create(Downloadlink), FtpWebRequest)
                    If Len(lblBenutzername.Text.Trim) > 0 Then myFtpReq.Credentials = New NetworkCredential(lblBenutzername.Text, lblKennwort.Text)
                    myFtpReq.Timeout = 30000
                    myFtpResp = CType(myFtpReq.GetResponse(), FtpWebResponse)

                Case Else 'lokaler Kontakt zu einer Datei:
                    'Lokale Datei downloaden, also einfach kopieren.
                    If System.IO.File.Exists(Downloadlink) Then
                        ' The jump goes to the cleanup label, which falls through to
                        ' WEITER_GING_ALLES_GUT. A copied file therefore ends with Result 100 and
                        ' is then checked like any other download.
                        FileCopy(Downloadlink, Zieldatei)
                        GoTo HATTEN_FEHLER
                    Else
                        myProgress.Art = BGWProgressArt.FEHLER
                        Meldung = "Der Downloadlink ist kein HTTP(s) oder FTP Link - und die Datei ist nicht als Datei im Quellordner zu finden." + vbCrLf
                        Meldung += Downloadlink
                        myProgress.Meldung = Meldung
                        bgWorker.ReportProgress(0, myProgress)
                        e.Cancel = True
                        Exit Sub
                    End If
            End Select

        Catch ex As Exception

            ' Reached when the HTTP download, the first FTP GetResponse or FileCopy throws.
            Select Case Protokollierung_HTTP_FTP
                Case "FTP"
                    Try

                        ' The FTP request is built again with UsePassive set explicitly and tried
                        ' a second time. Only if this also fails is the download given up.
                        Dim myFtpReq As FtpWebRequest = CType(FtpWebRequest.Create(Downloadlink), FtpWebRequest)
                        If Len(lblBenutzername.Text.Trim) > 0 Then myFtpReq.Credentials = New NetworkCredential(lblBenutzername.Text, lblKennwort.Text)
                        myFtpReq.UsePassive = True
                        myFtpReq.Timeout = 30000
                        myFtpResp = CType(myFtpReq.GetResponse(), FtpWebResponse)

                    Catch ex2 As Exception
                        myProgress.Art = BGWProgressArt.FEHLER
                        Meldung = "Beim Laden der Datei ist ein Fehler aufgetreten. Mögliche Ursachen:" & vbCrLf
                        Meldung &= "1) Datei existiert nicht" & vbCrLf
                        Meldung &= "2) Allgemeiner Fehler" & vbCrLf
                        Meldung &= "3) falscher Benutzername oder falsches Kennwort" & vbCrLf
                        Meldung = Meldung & "Fehlermeldung: " & vbCrLf & ex2.Message & vbCrLf
                        Meldung = Meldung & "Link: " & Downloadlink
                        myProgress.Meldung = Meldung
                        ' myFtpResp is still Nothing when GetResponse threw, so this cleanup then
                        ' throws and is swallowed.
                        Try
                            myFtpResp.GetResponseStream.Close()
                            myFtpResp.Close()
                        Catch exx As Exception

                        End Try
                        bgWorker.ReportProgress(0, myProgress)
                        e.Cancel = True
                        Exit Sub
                    End Try


                Case "HTTP"
                    ' myFtpResp is never assigned on the HTTP path, so the first call in the Try
                    ' below throws, its GoTo is not reached and the error report is sent.
                    myProgress.Art = BGWProgressArt.FEHLER
                    'FEHLER
                    Meldung = "Beim Laden der Datei ist ein Fehler aufgetreten. Mögliche Ursachen:" & vbCrLf
                    Meldung &= "1) Datei existiert nicht" & vbCrLf
                    Meldung &= "2) Allgemeiner Fehler" & vbCrLf
                    Meldung &= "3) falscher Benutzername oder falsches Kennwort" & vbCrLf
                    Meldung = Meldung & "Fehlermeldung: " & vbCrLf & ex.Message & vbCrLf
                    Meldung = Meldung & "Link: " & Downloadlink
                    myProgress.Meldung = Meldung
                    Try
                        myFtpResp.GetResponseStream.Close()
                        myFtpResp.Close()
                        GoTo WEITER_GING_ALLES_GUT
                    Catch exx As Exception

                    End Try
                    bgWorker.ReportProgress(0, myProgress)
                    e.Cancel = True
                    Exit Sub


                Case Else
                    ' Reached when FileCopy fails for a local path.
                    myProgress.Art = BGWProgressArt.FEHLER
                    Meldung = "Der Downloadlink ist kein HTTP(s) oder FTP Link - und beim Kopieren gab es einen Fehler."
                    Meldung = Meldung & "Fehlermeldung: " & vbCrLf & ex.Message & vbCrLf
                    Meldung = Meldung & "Link: " & Downloadlink
                    myProgress.Meldung = Meldung
                    bgWorker.ReportProgress(0, myProgress)
                    e.Cancel = True
                    Exit Sub

            End Select
        End Try
        ' The value 100 doubles as the marker for an unknown size. ProgressChanged switches to a
        ' marquee bar whenever Rekordanzahl is exactly 100.
        Select Case Protokollierung_HTTP_FTP

            Case "HTTP"
                gesamtdateigroesse = 100

            Case "FTP"
                gesamtdateigroesse = myFtpResp.ContentLength
        End Select

        ' A server that sends no size gives ContentLength -1, which becomes 100 here, so the bar
        ' runs as marquee. A file of exactly 100 bytes is shown the same way.
        If gesamtdateigroesse = -1 Then
            gesamtdateigroesse = 100
        End If

        myProgress.Counter = 0
        myProgress.Rekordanzahl = gesamtdateigroesse

        myProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE

        ' This first report sets up the bar before any data arrives.
        bgWorker.ReportProgress(0, myProgress)
        Try

            ' FileMode.Create replaces an existing target file or creates a new one.
            StreamZieldatei = New IO.FileStream(Zieldatei, IO.FileMode.Create)
        Catch ex As Exception

            Meldung = "Ein Schreibfehler ist aufgetreten: " & ex.Message & vbCrLf
            Meldung += Zieldatei
            Try
                Protokoll.WriteEntry(Meldung, 999)
            Catch exx As Exception

            End Try

            myProgress.Art = BGWProgressArt.FEHLER
            myProgress.Meldung = Meldung
            bgWorker.ReportProgress(0, myProgress)
            ' erfolgreich is set True on this failure path. The check below then cancels and jumps
            ' to the cleanup label.
            erfolgreich = True

        End Try
        If erfolgreich Then
            e.Cancel = True
            GoTo HATTEN_FEHLER
        End If
        ' The stopwatch adds up only the time spent in read-and-write steps. After every 10 steps
        ' it is turned into a bytes-per-second value and reset.
        Dim overallTimer As New Stopwatch
        Dim receiveTime As Double = -1
        Dim overallCounter As Integer = 0

        Dim zaehler As Integer = 0
        Try
        ' Each pass reads up to 4096 bytes from the FTP stream and appends them to the target. The
        ' loop ends on a read of 0 bytes, and cancellation is checked before and after each pass.
        Do
            If (bgWorker.CancellationPending) Then
                e.Cancel = True
                GoTo HATTEN_FEHLER
            End If

            overallTimer.Start()

            Dim byteBuffer(4095) As Byte
            read = myFtpResp.GetResponseStream.Read(byteBuffer, 0, 4096)
            bytes_geladen += read
            zaehler += 1

            ' Reports go out on the first chunk and then on every 50th, which keeps
            ' ProgressChanged calls down. With full 4096-byte reads that is one report per 204800
            ' bytes, i.e. 200 KB.
            If zaehler Mod 50 = 0 Or zaehler = 1 Then
                myProgress = New BGWProgress
                myProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                myProgress.Counter = bytes_geladen
                myProgress.Rekordanzahl = gesamtdateigroesse
                ' The speed travels as text in Meldung. It stays -1 until ten reads have been
                ' timed, and the form shows that as "being calculated".
                myProgress.Meldung = CStr(receiveTime)
                bgWorker.ReportProgress(0, myProgress)

            End If

            ' Only a first read of 0 bytes counts as "no data". A later 0-byte read just ends the
            ' loop normally.
            If read = 0 And bytes_geladen = 0 Then
                myProgress = New BGWProgress
                myProgress.Art = BGWProgressArt.FEHLER
                myProgress.Meldung = "Es konnten keine Daten empfangen werden."
                bgWorker.ReportProgress(0, myProgress)
                e.Cancel = True
                GoTo HATTEN_FEHLER
            End If

            If Not (StreamZieldatei Is Nothing) Then
                StreamZieldatei.Write(byteBuffer, 0, read)
            End If

            overallTimer.Stop()
            overallCounter += 1
            If overallCounter >= 10 Then
                ' Assumes each of the 10 reads was a full 4096 bytes, i.e. 40960 bytes over the
                ' elapsed seconds. For example, 10 reads in 500 ms give 40960 / 0.5 = 81920
                ' bytes/s, which the form shows as 80 KB/s.
                receiveTime = 4 * 1024 * 10 / (overallTimer.ElapsedMilliseconds / 1000)
                overallTimer.Reset()
                overallCounter = 0

            End If


            If (bgWorker.CancellationPending) Then
                e.Cancel = True
                GoTo HATTEN_FEHLER
            End If


        Loop While Not read = 0
        Catch
            ' On a read or write exception the response and the file are released and the
            ' exception is rethrown. RunWorkerCompleted then gets it in e.Error and deletes the
            ' target.
            Try
                myFtpResp.Close()
            Catch exx As Exception

            End Try
            If Not StreamZieldatei Is Nothing Then StreamZieldatei.Dispose()
            Throw
        End Try

        Try
            If StreamZieldatei Is Nothing Then StreamZieldatei.Dispose()
        Catch ex As Exception

        End Try


' Shared cleanup for cancellation, a failed target open, the local copy and the end of a normal
' FTP download. For HTTP and local copies myFtpResp is Nothing, so the first Try throws and is
' swallowed. Execution then falls into WEITER_GING_ALLES_GUT; on cancelled paths
' RunWorkerCompleted checks e.Cancelled first and never reads Result.
HATTEN_FEHLER:
        Try
            myFtpResp.GetResponseStream.Close()
            myFtpResp.Close()
        Catch ex As Exception

        End Try
        Try
            If Not StreamZieldatei Is Nothing Then StreamZieldatei.Dispose()
        Catch ex As Exception

        End Try
WEITER_GING_ALLES_GUT:
        ' 100 marks success; RunWorkerCompleted tests for exactly this value.
        e.Result = 100
        Exit Sub
HATTEN_FEHLER_2:
        ' 90 comes only from a failed ChilKatHTTP download and is handled as an error by
        ' RunWorkerCompleted.
        e.Result = 90
        Exit Sub
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted is delivered on the UI thread, so DoEvents must keep pumping messages for
    ''' it to set am_laden to False; without it this loop would never end. The worker checks
    ''' CancellationPending only in the FTP copy loop, so during an HTTP download the form waits
    ''' until the download ends.
    ''' </summary>
    Private Sub FrmDownload_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If am_laden Then
            BGWDownload.CancelAsync()
            While am_laden = True
                ' Doevents erlauben
                Application.DoEvents()
            End While
        End If
    End Sub

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMeldung.Text = ""
        lblGeschwindigkeit.Text = ""
        lblDateigroesse.Text = ""

        PBFortschritt.Value = 0
        ' The label is shrunk to nothing. Only its Text is used, as the minimum file size in bytes
        ' checked in RunWorkerCompleted.
        lblMindestgröße.Size = New System.Drawing.Size(0, 0)
        Rueckgabewert_im_Klartext = ""
        am_laden = False

        ' Load runs before Shown, so this call happens before an autostart download begins.
        ChilkatHTTP_Unlock_and_initialize()
    End Sub


    ''' <summary>
    ''' CancelAsync only sets CancellationPending, and the worker reacts to it only inside the FTP
    ''' copy loop. Rueckgabewert_im_Klartext is set even when no download is running.
    ''' </summary>
    Private Sub Cmdabbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        Rueckgabewert_im_Klartext = "ABBRUCH"
        BGWDownload.CancelAsync()
        Exit Sub
    End Sub

    Private Sub FrmDownload_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Autostart takes the same path as a manual click through PerformClick. The same checkbox
        ' also suppresses the error message boxes later on.
        If chkAutostartDownload.Checked = True Then
            cmdDownload.PerformClick()
        End If
    End Sub

    Private Sub BGWDownload_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWDownload.ProgressChanged
        ' Every ReportProgress call in DoWork passes a BGWProgress, so this cast holds. The
        ' handler then branches on Art.
        Dim myProgress = CType(e.UserState, BGWProgress)


        If myProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE Then
            Me.lblGeschwindigkeit.Visible = True
            ' Val gives -1 for the initial speed text, which shows the "being calculated" text.
            If Val(myProgress.Meldung) < 0 Then
                lblGeschwindigkeit.Text = "Geschwindigkeit wird berechnet..."
            Else
                lblGeschwindigkeit.Text = CStr(Math.Round((Val(myProgress.Meldung) / 1024), 2)) & " KB/s"
            End If

            ' Example: Rekordanzahl 100 gives a marquee bar whose value is stepped by 1 and
            ' wrapped from 99 back to 1; only the loaded kilobytes are shown.
            If myProgress.Rekordanzahl = 100 Then
                'Dann ist es ein Marquee-Fortschrittbalken
                PBFortschritt.Value += 1
                lblDateigroesse.Visible = False
                lblDateigroesse_Text.Visible = True
                lblDateigroesse_Text.Text = "Bereits geladen: " & CStr(Math.Round(myProgress.Counter / 1024, 2)) & " KB"
                PBFortschritt.Style = ProgressBarStyle.Marquee
                If PBFortschritt.Value = 99 Then
                    PBFortschritt.Value = 1
                End If
            Else
                'Der Fortschrittsbalken wird mal wieder auf die Standartsituation gesetzt. :-)
                If myProgress.Rekordanzahl > 0 Then
                    ' Example: Counter 102400 of Rekordanzahl 204800 gives 50. The guard keeps a
                    ' size of 0 from dividing by zero.
                    PBFortschritt.Value = CInt(myProgress.Counter * 100 / myProgress.Rekordanzahl)
                Else
                    PBFortschritt.Value = 0
                End If
                lblDateigroesse.Visible = True
                lblDateigroesse_Text.Visible = True

                lblDateigroesse.Text = CStr(Math.Round(myProgress.Rekordanzahl / 1024, 2)) & " KB"
            End If

            Exit Sub
        End If
        ' An error report shows a box only without autostart, is always logged, and tells the
        ' worker to cancel. Most error paths in DoWork have already set e.Cancel and left.
        If myProgress.Art = BGWProgressArt.FEHLER Then
            If chkAutostartDownload.Checked = False Then
                MessageBox.Show(myProgress.Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            End If

            Try
                Protokoll.WriteErrorEntry(myProgress.Meldung)
            Catch ex As Exception

            End Try
            BGWDownload.CancelAsync()
            Exit Sub
        End If
        ' MELDUNG reports are only logged, with no box.
        If myProgress.Art = BGWProgressArt.MELDUNG Then
            Protokoll.WriteErrorEntry(myProgress.Meldung)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The order matters: e.Error first, then e.Cancelled, and only then Result, because reading
    ''' Result after an error or a cancel throws.
    ''' </summary>
    Private Sub BGWDownload_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWDownload.RunWorkerCompleted
        Dim stream As IO.FileStream = Nothing

        cmdDownload.Enabled = True
        cmdAbbruch.Enabled = False
        ' Clearing am_laden here ends the wait loop in FrmDownload_Closing.
        am_laden = False
        Me.lblGeschwindigkeit.Visible = False

        If Not (e.Error Is Nothing) Then
            If chkAutostartDownload.Checked = False Then
                Meldung = "Ein Fehler ist beim Download aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbCrLf
                Meldung &= e.Error.Message
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            End If

            Try
                ' Meldung is reassigned above only when the box is shown. With autostart, the log
                ' gets whatever Meldung last held.
                Protokoll.WriteErrorEntry("frmDownload: " & Meldung)
            Catch ex As Exception

            End Try
            Try
                ' The partial file is deleted, so a failed download leaves no target behind.
                System.IO.File.Delete(lblZieldatei.Text.Trim)
            Catch ex As Exception

            End Try

            lblMeldung.Text = "Fehler..."
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Return
        ElseIf e.Cancelled Then
            ' next, handle the case where the user canceled 
            ' the operation.
            ' Note that due to a race condition in 
            ' the DoWork event handler, the Cancelled
            ' flag may not have been set, even though
            ' CancelAsync was called.
            Try
                System.IO.File.Delete(lblZieldatei.Text.Trim)
            Catch ex As Exception

            End Try
            Try
                Protokoll.WriteEntry("frmDownload: ABBRUCH", 999)
            Catch ex As Exception

            End Try
            lblMeldung.Text = "Abbruch..."
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Return
        End If
        ' 100 means the worker finished without error or cancel.
        If CInt(e.Result) = 100 Then
            Protokoll.WriteEntry("frmDownload: FERTIG", 999)
            If chkAutostartDownload.Checked = True Then

                ' An empty or zero minimum becomes 1, so a zero-byte file always fails the size
                ' check below.
                If CLng(Val(lblMindestgröße.Text)) = 0 Then lblMindestgröße.Text = "1" 'immer mindestens 1 Byte denn das Bild darf nicht LEER sein

                If System.IO.File.Exists(lblZieldatei.Text.Trim) = False Then
                    Rueckgabewert_im_Klartext = "KEIN BILD"
                    Me.DialogResult = Windows.Forms.DialogResult.Ignore
                    Me.Close()
                    Exit Sub
                End If

                ' Example: minimum "1" and a 0-byte target give 0 < 1. The file is removed, "ZU
                ' KLEIN" is returned and DialogResult is Ignore.
                If (FileLen(lblZieldatei.Text.Trim)) < CLng(Val(lblMindestgröße.Text)) Then
                    Try
                        Kill(lblZieldatei.Text.Trim)
                    Catch ex As Exception

                    End Try
                    Rueckgabewert_im_Klartext = "ZU KLEIN"
                    Me.DialogResult = Windows.Forms.DialogResult.Ignore
                    Me.Close()
                    Exit Sub
                End If
                If chkDownload_ist_Bilddatei.Checked = True Then


                    Try
                        ' Decoding the file with Image.FromStream is the image test, and the image
                        ' is disposed right away. A decode failure deletes the file and returns
                        ' "KEIN BILD".
                        stream = New IO.FileStream(lblZieldatei.Text.Trim, IO.FileMode.Open, IO.FileAccess.Read)
                        PBIstBilddatei.Image = System.Drawing.Image.FromStream(stream)
                        PBIstBilddatei.Image.Dispose()
                        PBIstBilddatei.Image = Nothing
                        Rueckgabewert_im_Klartext = "OK"
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Catch ex As Exception
                        Rueckgabewert_im_Klartext = "KEIN BILD"
                        Me.DialogResult = Windows.Forms.DialogResult.Ignore
                        Try
                            Kill(lblZieldatei.Text.Trim)
                        Catch exx As Exception

                        End Try
                        Try
                            PBIstBilddatei.Image = Nothing
                        Catch exxx As Exception

                        End Try

                    End Try
                    Try
                        stream.Close()
                        stream.Dispose()
                    Catch ex As Exception

                    End Try
                Else
                    'Es ist ein Skriptfile. Also hier wird nichts weiter geprüft, ob es ein Bild ist, also Fehlermeldung gut, dann weiter
                    PBFortschritt.Value = PBFortschritt.Maximum
                    Rueckgabewert_im_Klartext = "OK"
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
                Me.Close()
                Exit Sub
            End If
            ' Without autostart the form is not closed here; the result is confirmed with a
            ' message box instead.
            PBFortschritt.Value = PBFortschritt.Maximum
            Rueckgabewert_im_Klartext = "OK"
            Me.DialogResult = Windows.Forms.DialogResult.OK
            lblMeldung.Text = "Datei erfolgreich geladen..."
            MessageBox.Show("Datei erfolgreich geladen!", "Alles in Ordnung", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
        ' Covers Result 90, the failed HTTP download.
        If CInt(e.Result) <> 100 Then

            If chkAutostartDownload.Checked = False Then
                Meldung = "Ein Fehler ist beim Download aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbCrLf
                If e.Error IsNot Nothing Then Meldung &= e.Error.Message
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            End If

            Try
                Protokoll.WriteErrorEntry("frmDownload: " & Meldung)
            Catch ex As Exception

            End Try
            Try
                System.IO.File.Delete(lblZieldatei.Text.Trim)
            Catch ex As Exception

            End Try
            lblMeldung.Text = "Fehler..."
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub

    ''' <summary>
    ''' Downloads an executable into CommonAppDataFolder through this form and starts it. Any old
    ''' copy is deleted first, and a ping checks the connection. The form is then set up for an
    ''' autostart, non-image download and shown modally. Afterwards the form is disposed, so it
    ''' cannot be shown again. The program is started only if the file exists; if starting fails,
    ''' its folder is opened instead.
    ''' </summary>
    Sub Fernwartung_starten()
        'Jetzt soll aber die Fernwartung ausgeführt werden.
        Dim Dateiname_fernwartung As String = Application.StartupPath & "\AllerexFernwartung.exe"
        Dim Zieldateiname_fernwartung As String = CommonAppDataFolder & "\AllerexFernwartung.exe"
        Dim Ordner_der_Ausführungsdatei As String = ""
        Dim ProgrammDateiname As String = "https://www.allerex.example/Dateien/AllerexFernwartung.exe"
        Dim myProcess As New Process
        Dim kann_pingen As Boolean = False
        Dim Ergebnis_fernwartung As DialogResult = Windows.Forms.DialogResult.None

        If System.IO.File.Exists(Zieldateiname_fernwartung.Trim) Then
            Try
                System.IO.File.Delete(Zieldateiname_fernwartung.Trim)
            Catch ex As Exception

            End Try
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        'Zunächst prüfen, ob wirklich alle Daten da sind..., also erst einmal... ob alles leer ist

        If Ordner_der_Ausführungsdatei = "" Then

            ' Ordner_der_Ausführungsdatei is still empty at this point, so this branch is the one
            ' that runs.
            Try
                ' Ping waits up to 100 ms. Any exception, such as a failed name lookup, also
                ' counts as no connection.
                If My.Computer.Network.Ping("www.google.de", 100) Then kann_pingen = True
            Catch ex As Exception
                kann_pingen = False
            End Try

            If kann_pingen = False Then
                Meldung = "Kann die notwendige Fernwartungsdatei nicht laden - ein Ping auf www.google.de hat nicht funktioniert - möglicherweise besteht keine Internetverbindung." & vbCrLf
                Meldung &= "Bitte laden Sie die Datei über die Homepage: https://www.allerex.example" & vbCrLf
                Try
                    Protokoll.WriteErrorEntry(Meldung)
                Catch ex As Exception

                End Try
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MsgBox(Meldung)
                ' The target was already deleted at the start, so this normally finds nothing.
                If System.IO.File.Exists(Zieldateiname_fernwartung) Then
                    System.IO.File.Delete(Zieldateiname_fernwartung)
                End If
                Exit Sub
            End If
            Me.lblBenutzername.Text = ""
            Me.lblKennwort.Text = ""
            Me.lblQuelldatei.Text = ProgrammDateiname.Trim
            Me.lblZieldatei.Text = Zieldateiname_fernwartung.Trim
            ' With these settings the download is not checked as an image, shows no message boxes,
            ' and RunWorkerCompleted closes the form with OK, Ignore or Abort.
            Me.chkDownload_ist_Bilddatei.Checked = False
            Me.chkAutostartDownload.Checked = True
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Text = "AllerexFernwartung wird geladen."
            Me.BringToFront()
            Try
                ' ShowDialog returns the DialogResult set in RunWorkerCompleted.
                Ergebnis_fernwartung = Me.ShowDialog
            Catch ex As Exception

            End Try

            If Ergebnis_fernwartung = Windows.Forms.DialogResult.Ignore Then
                ' Ignore stands for "KEIN BILD" or "ZU KLEIN". Clearing the name makes the
                ' File.Exists check below fail, so a zero-byte download ends with the cannot-find
                ' message.
                Zieldateiname_fernwartung = ""
            ElseIf Ergebnis_fernwartung = Windows.Forms.DialogResult.Abort Then

                Meldung = "Die Datei " & ProgrammDateiname & " konnte nicht geladen werden." & vbCrLf
                Meldung &= "Prüfen Sie das Protokoll und / oder kontaktieren Sie Allerex, falls das Programm nicht starten sollte." & vbCrLf
                Meldung &= "Bitte laden Sie die Datei über die Homepage: www.allerex.example"
                Try
                    Protokoll.WriteEntry(Meldung, 999)
                Catch ex As Exception

                End Try
                MessageBox.Show(Meldung)

            End If
            ' After Dispose only local variables are used.
            Me.Dispose()
            If System.IO.File.Exists(Zieldateiname_fernwartung) = False Then
                Meldung = "Kann Fernwartungsdatei: " & Zieldateiname_fernwartung & " nicht finden." & vbCrLf
                Meldung &= "Bitte laden Sie die Datei über die Homepage: www.allerex.example"
                Try
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                Catch ex As Exception

                End Try
                System.Windows.Forms.Cursor.Current = Cursors.Default
                MsgBox(Meldung)
                Exit Sub
            Else
                ' From here on the variable holds the full file path, not a folder.
                Ordner_der_Ausführungsdatei = Zieldateiname_fernwartung
            End If
        Else
            Try
                Protokoll.WriteEntry("Fernwartung wird gestartet aus diesem Ordner: " & Ordner_der_Ausführungsdatei, 999)
            Catch ex As Exception

            End Try
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

        If Ordner_der_Ausführungsdatei <> "" Then

            Try
                myProcess.StartInfo.FileName = Ordner_der_Ausführungsdatei
                myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                myProcess.Start()

            Catch ex As Exception
                Meldung = "Die Fernwartung konnte nicht gestartet werden. Der Ordner, in dem die Datei liegt wird nun geöffnet."
                Try
                    Protokoll.WriteErrorEntry(Meldung & vbCrLf & ex.Message)
                Catch exx As Exception

                End Try
                Try
                    ' The fallback starts the file's containing directory instead of the file.
                    myProcess.StartInfo.FileName = System.IO.Path.GetDirectoryName(Ordner_der_Ausführungsdatei)
                    myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    myProcess.Start()
                Catch ex2 As Exception

                End Try
            End Try
        End If

    End Sub

End Class
