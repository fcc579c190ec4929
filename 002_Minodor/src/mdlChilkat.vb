Imports System.Net
Imports System.IO
Imports System.Threading

Module mdlChilkat
    ''' <summary>
    ''' Global Chilkat object created by ChilkatGLOB_Unlock_and_initialize. It stays Nothing until
    ''' that function runs, unlike the FTP, SFTP and HTTP objects below, which are created when they
    ''' are declared.
    ''' </summary>
    Public ChilkatGlob As Chilkat.Global
    ''' <summary>
    ''' Each *_Unlocked flag records whether the matching object was unlocked successfully. The
    ''' Unlock_and_initialize functions rebuild their object whenever the flag is False or the
    ''' object is Nothing, so clearing a flag forces a fresh instance on the next call.
    ''' </summary>
    Public ChilKatGlob_Unlocked As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below stay attached. When the unlock routine
    ''' assigns a new Ftp2 to this variable, Visual Basic moves every handler from the old instance
    ''' to the new one.
    ''' </summary>
    Public WithEvents ChilkatFTP As Chilkat.Ftp2 = New Chilkat.Ftp2
    Public ChilKatFTP_Unlocked As Boolean = False
    Public WithEvents ChilkatSFTP As Chilkat.SFtp = New Chilkat.SFtp
    Public ChilkatSFTP_Unlocked As Boolean = False
    Public ChilKatHTTP_Unlocked As Boolean = False
    Public WithEvents ChilKatHTTP As Chilkat.Http = New Chilkat.Http
    Public ChilkatHttpResponse As Chilkat.HttpResponse
    Public Chilkat_HTTP_Daten As Chilkat_HTTPDaten_Struktur
    ''' <summary>
    ''' Set and cleared only outside the code shown here. The HTTP code in this module neither reads
    ''' nor writes it.
    ''' </summary>
    Public ChilkatHTTP_Execute As Boolean = False
    Public WithEvents ChilKatSSHTunnel As Chilkat.SshTunnel = New Chilkat.SshTunnel
    ''' <summary>
    ''' Master switch for the FrmChilkat progress window. When False, the begin handlers hide and
    ''' close the form, and the rate and percent handlers do nothing. When True, they position, fill
    ''' and refresh the form.
    ''' </summary>
    Public FTPStatusAnzeigen As Boolean = False
    Public FTPRetryConnectWaitTimeInSeconds As Integer = 1
    ''' <summary>
    ''' Timestamp taken in the begin-transfer handlers. The percent-done handlers compare it against
    ''' Now to estimate the remaining time, so it must be set before any percentage arrives. HTTP
    ''' receives reuse this same field.
    ''' </summary>
    Public ChilkatFTP_Startzeit As Date
    Public ChilkatFTP_FTPDiagnoseprotokollierung As Boolean = False
    ''' <summary>
    ''' One-shot abort request. OnAbortCheck reads it, sets args.Abort and clears it again, so one
    ''' press cancels exactly one running operation. ChilkatFTP_Uploadfile resets it before every
    ''' transfer.
    ''' </summary>
    Public Chilkatftp_AbortButtonPressed As Boolean = False
    ''' <summary>
    ''' Preview image of a JPG, PNG or GIF file being uploaded. ChilkatFTP_Uploadfile loads it just
    ''' before PutFile and sets it back to Nothing afterwards. OnBeginUploadFile shows it only while
    ''' it is set.
    ''' </summary>
    Public ChilkatFTP_FTPIMGStream As Image
    ''' <summary>
    ''' Local size of the file being uploaded, taken with FileLen. The begin handlers show it as the
    ''' total in "0 / total" when the library reports NumBytes as zero.
    ''' </summary>
    Public ChilKatFTP_Filesize As Long = 0
    ''' <summary>
    ''' Busy flag for the shared ChilkatFTP connection. Each function that uses it waits up to 500 ×
    ''' 10 ms (about five seconds) for the flag to clear, then sets it itself. Every exit path of
    ''' such a function must reset it to False, or the next caller will wait out the full five
    ''' seconds.
    ''' </summary>
    Public ChilkatFTP_EXECUTE As Boolean = False
    Public Chilkatftp_SessionLogPath As String
    Public ChilkatZIP_Unlocked As Boolean = False
    Public WithEvents ChilkatZIP As New Chilkat.Zip
    Public ChilkatRest_Unlocked As Boolean = False
    Public WithEvents ChilkatRest As New Chilkat.Rest
    Public ChilkatRest_IMGStream As Image
    Public WithEvents ChilkatJSON As New Chilkat.JsonObject
    Public WithEvents ChilkatIMAP As New Chilkat.Imap

    ''' <summary>
    ''' Remembered screen position of FrmChilkat. -1 means "not yet computed". The first begin
    ''' handler that runs fills both values from the primary screen's working area, and later
    ''' transfers reuse them.
    ''' </summary>
    Public FrmChilkatLocationTop As Integer = -1
    Public FrmChilkatLocationLeft As Integer = -1

    ''' <summary>
    ''' Thin wrappers that pass straight to Ftp2. They neither wait on nor set ChilkatFTP_EXECUTE,
    ''' and their Boolean results are discarded.
    ''' </summary>
    Public Sub ChilkatFTP_Removefile(FTPDateiname As String)
        ChilkatFTP.DeleteRemoteFile(FTPDateiname)
    End Sub
    Public Sub ChilkatFTP_Downloadfile(Quelldateiname As String, Zieldateiname As String)
        ChilkatFTP.GetFile(Quelldateiname, Zieldateiname)
    End Sub
    ''' <summary>
    ''' Closes the FTP connection first and then the SFTP connection. Returns "" on success, or the
    ''' FTP LastErrorText when the FTP disconnect reports failure. In that case it returns early and
    ''' leaves SFTP untouched.
    ''' </summary>
    Public Function ChilkatFTP_Verbindung_Trennen() As String
        'schließt die Verbindung
        Dim success As Boolean
        ChilkatFTP_Verbindung_Trennen = ""
        ' ChilkatFTP and ChilkatSFTP are created when declared, so both are Nothing only after an
        ' unlock routine or other code has set them to Nothing.
        If IsNothing(ChilkatFTP) And IsNothing(ChilkatSFTP) Then
        Else
            If Not IsNothing(ChilkatFTP) Then
                '--Verbindung wird getrennt.
                Try
                    success = ChilkatFTP.Disconnect()
                Catch ex As Exception
                    ' An exception from Disconnect is treated as success, so a connection that was
                    ' never opened produces no error text.
                    success = True
                End Try
                If Not success Then
                    Try
                        ChilkatFTP_Verbindung_Trennen = ChilkatFTP.LastErrorText
                    Catch ex As Exception
                        ChilkatFTP_Verbindung_Trennen = "" 'Es war gar keine Verbindung offen
                    End Try
                    Return ChilkatFTP_Verbindung_Trennen
                Else
                    ChilkatFTP_Verbindung_Trennen = ""
                End If
            End If
            If Not IsNothing(ChilkatSFTP) Then
                Try
                    ChilkatSFTP.Disconnect()
                    ' Clearing the flag makes the next ChilkatSFTP_Unlock_and_initialize call
                    ' dispose this object and build a new one.
                    ChilkatSFTP_Unlocked = False
                Catch ex As Exception
                End Try
                ChilkatFTP_Verbindung_Trennen = ""
            End If
        End If
        Return ChilkatFTP_Verbindung_Trennen
    End Function

    ''' <summary>
    ''' Turns the library's percentage into the progress bar value and a remaining-time label. It
    ''' handles three cases: between 1 and 99 percent, exactly 100 percent, and everything else,
    ''' which covers zero.
    ''' </summary>
    Private Sub Chilkatftp_OnPercentDone(sender As Object, args As Chilkat.PercentDoneEventArgs) Handles ChilkatFTP.OnPercentDone
        Dim dauer As Long = 0, Restdauer As Long
        If FTPStatusAnzeigen = True Then
            If args.PercentDone > 0 And args.PercentDone < 100 Then
                Try
                    FrmChilkat.PBFortschritt.Value = args.PercentDone
                Catch ex As Exception
                End Try
                Try
                    dauer = ZeitdifferenzZweiUhrzeiten(Now, ChilkatFTP_Startzeit)
                Catch ex As Exception
                End Try
                Try
                    ' The total time is extrapolated linearly from the elapsed time. Example: 30
                    ' elapsed units at 25 percent gives CLng(100 × 30 / 25) − 30 = 120 − 30 = 90,
                    ' which the label shows as 90 s remaining. The division cannot be by zero here
                    ' because this branch only runs when PercentDone is above 0.
                    Restdauer = CLng(100 * dauer / args.PercentDone) - dauer
                    If Restdauer = 0 Then
                        FrmChilkat.lblTimeLeft.Text = ""
                    Else
                        FrmChilkat.lblTimeLeft.Text = "verbleibende Zeit: " & Restdauer.ToString & " s"
                    End If
                Catch ex As Exception

                End Try
            ElseIf args.PercentDone = 100 Then
                Try
                    FrmChilkat.PBFortschritt.Value = 100
                    FrmChilkat.lblTimeLeft.Text = "letzter Block wird übertragen..."
                Catch ex As Exception
                End Try
            Else
                Try
                    FrmChilkat.PBFortschritt.Value = 0
                    FrmChilkat.lblTimeLeft.Text = "Dauer wird berechnet..."
                Catch ex As Exception
                End Try
            End If
            Try
                ' Refresh repaints the form while the transfer is running. Each UI access sits in
                ' its own Try, so a closed or disposed form never interrupts the transfer.
                FrmChilkat.Refresh()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' These handlers have empty bodies. The event args are left unchanged, so the library's
    ''' default decision stands for each verified directory or file.
    ''' </summary>
    Private Sub Chilkatftp_OnVerifyDeleteDir(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyDeleteDir

    End Sub

    Private Sub Chilkatftp_OnVerifyDeleteFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyDeleteFile

    End Sub

    Private Sub Chilkatftp_OnVerifyDownloadDir(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyDownloadDir

    End Sub

    Private Sub Chilkatftp_OnVerifyUploadDir(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyUploadDir

    End Sub

    Private Sub Chilkatftp_OnTaskCompleted(sender As Object, args As Chilkat.TaskCompletedEventArgs) Handles ChilkatFTP.OnTaskCompleted

    End Sub
    ''' <summary>
    ''' Reports whether a remote file exists. It changes into the file's directory and asks for the
    ''' file's size; a negative size means the file is not there. Afterwards the remote working
    ''' directory stays in the target folder.
    ''' </summary>
    Public Function ChilkatFTP_ExistsFile(Pfad_mit_Dateiname As String) As Boolean
        'prüft, ob die Datei existiert
        Dim Zielpfad As String = Path.GetDirectoryName(Pfad_mit_Dateiname)
        Dim Dateiname As String = Path.GetFileName(Pfad_mit_Dateiname)
        Dim counter As Integer
        Dim aktPfad As String = ChilkatFTP.GetCurrentRemoteDir

        ' Path.GetDirectoryName returns backslashes on Windows, so both parts are converted back
        ' to FTP-style forward slashes. Example: "docs/a.txt" gives the folder "docs\" converted
        ' to "docs" and the file name "a.txt".
        Zielpfad = Replacestr(Zielpfad, "\", "/")
        Dateiname = Replacestr(Dateiname, "\", "/")

        counter = 0
        Do While ChilkatFTP_EXECUTE = True And counter < 500
            Thread.Sleep(10)
            counter += 1
        Loop
        ChilkatFTP_EXECUTE = True

        ' aktPfad is read before the busy-wait and before the slashes are converted. When it
        ' differs, the code first returns to "/" so that a relative Zielpfad resolves from the
        ' root rather than from whatever folder the last operation left behind.
        If aktPfad <> Zielpfad Then
            ChilkatFTP.ChangeRemoteDir("/")
        End If
        ' A directory that cannot be entered counts as "file does not exist". The busy flag must
        ' still be released before leaving.
        If ChilkatFTP.ChangeRemoteDir(Zielpfad) = False Then
            ChilkatFTP_ExistsFile = False
            ChilkatFTP_EXECUTE = False
            Exit Function
        End If

        If ChilkatFTP.GetSizeByName(Dateiname) < 0 Then
            ChilkatFTP_EXECUTE = False
            Return False
        Else
            ChilkatFTP_EXECUTE = False
            Return True
        End If
    End Function

    ''' <summary>
    ''' Renames a file inside the folder of the new name. Only the file-name part of the old name is
    ''' used, so the old and new files are assumed to live in that same folder.
    ''' </summary>
    Public Function ChilKatFTP_RenameFile(AlterNameMitPfadangabe As String, NeuerNameMitPfadangabe As String) As Boolean
        'benennt eine Datei auf dem FTP Server um
        Dim Zielpfad As String = Path.GetDirectoryName(NeuerNameMitPfadangabe)
        Dim Dateiname As String = Path.GetFileName(NeuerNameMitPfadangabe)
        Dim AlterName As String = Path.GetFileName(AlterNameMitPfadangabe)
        Dim aktPfad As String = ChilkatFTP.GetCurrentRemoteDir
        Dim counter As Integer

        Zielpfad = Replacestr(Zielpfad, "\", "/")
        Dateiname = Replacestr(Dateiname, "\", "/")
        AlterName = Replacestr(AlterName, "\", "/")

        counter = 0
        Do While ChilkatFTP_EXECUTE = True And counter < 500
            Thread.Sleep(10)
            counter += 1
        Loop
        ChilkatFTP_EXECUTE = True

        If aktPfad <> Zielpfad Then
            ChilkatFTP.ChangeRemoteDir("/")
        End If
        If ChilkatFTP.ChangeRemoteDir(Zielpfad) = False Then
            'kein FTP Ordner
            ChilkatFTP_EXECUTE = False
            Return False
        End If
        ' RenameRemoteFile failures normally come back as a False result, which is not checked.
        ' Only an exception is logged through Protokoll and turned into a False return.
        Try
            ChilkatFTP.RenameRemoteFile(AlterName, Dateiname)
        Catch ex As Exception
            If Not IsNothing(mdlAllgemein.Protokoll) Then
                mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
            ChilkatFTP_EXECUTE = False
            Return False
        End Try
        ChilkatFTP_EXECUTE = False
        Return True
    End Function

    ''' <summary>
    ''' Probes a folder by changing into it. On success it logs the hit and returns to "/", so
    ''' callers always find the server at the root afterwards. A failed change leaves the directory
    ''' as the server left it.
    ''' </summary>
    Public Function ChilKatFTP_ExistsDir(Pfadname As String) As Boolean
        'liefert false, wenn es den Ordner auf den FTP nicht gibt
        Dim counter As Integer

        counter = 0
        Do While ChilkatFTP_EXECUTE = True And counter < 500
            Thread.Sleep(10)
            counter += 1
        Loop
        ChilkatFTP_EXECUTE = True

        If ChilkatFTP.ChangeRemoteDir(Pfadname) = True Then
            If Not IsNothing(mdlAllgemein.Protokoll) Then
                mdlAllgemein.Protokoll.WriteEntry("Ordner: " & Pfadname & " existiert", 10)
            End If
            ' If the return to the root fails, the result is still True; the failure is only
            ' written to the error log.
            If ChilkatFTP.ChangeRemoteDir("/") = False Then
                If Not IsNothing(mdlAllgemein.Protokoll) Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("---Der Ordner: " & Pfadname & " existiert - es konnte aber nicht wieder einen Ordner höher gewechselt werden." & vbNewLine & ChilkatFTP.LastErrorText)
                End If
            End If
            ChilKatFTP_ExistsDir = True
        Else
            'Es gibt keinen Ordner
            ChilKatFTP_ExistsDir = False
        End If
        ChilkatFTP_EXECUTE = False
    End Function
    ''' <summary>
    ''' Uploads one local file to a path relative to the server root. Along the way it creates
    ''' missing folders on request, and it can skip the transfer when a file of the same size is
    ''' already there. The result distinguishes a missing source, an error, an existing file and a
    ''' successful upload.
    ''' </summary>
    Public Function ChilkatFTP_Uploadfile(Sourcefile As String, Destinationfile As String, Optional CreateDirs As Boolean = True, Optional checksize As Boolean = False) As Chilkat_Upload_Result
        'Hinweis: man kann auch relative Unterpfade auf dem FTP Server ansteuern. 
        'Hier kann dies sowohl bei der Quelldatei als auch beim Ziel erfolgen.
        'Es ist ratsam, hier die Ausgangssituation vorher wieder herzustellen.
        Dim Result As Boolean = False, Vereinzelt() As String, Dateiname As String = "", Dateigröße As Long, FTPGröße As Long, counter As Integer
        Dim gekürzt As Boolean = False, AktOrdnerFTP As String, zielordnerFTP As String

        ' This check runs before any connection or busy flag is touched, so the early return needs
        ' no cleanup.
        If System.IO.File.Exists(Sourcefile) = False Then
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry("---Die Quelldatei: " & Sourcefile & " existiert nicht!")
            End If
            Return Chilkat_Upload_Result.sourcenotfound
        End If

        Dim successtext As String = ""
        If ChilkatFTP.IsConnected = False Then
            ' An empty string returned by the connect routine counts as success. Any other text
            ' ends the upload with the error result. When already connected, successtext stays ""
            ' and the upload proceeds.
            successtext = ChilkatFtp_Verbindung_Aufbauen(True)
        End If
        If successtext <> "" Then
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry("---Fehler beim Versuch die FTP Verbindung aufzubauen.")
            End If
            Return Chilkat_Upload_Result.error
        End If

        ChilKatFTP_Filesize = FileLen(Sourcefile)
        Chilkatftp_AbortButtonPressed = False

        Destinationfile = Replacestr(Destinationfile, "\", "/")
        ' The last path segment becomes the file name, and that array slot is blanked so the
        ' folder loop skips it. Example: "a/b/c.txt" splits into {"a","b","c.txt"}, giving
        ' Dateiname "c.txt" and the folders {"a","b",""}.
        Vereinzelt = Destinationfile.Split("/")
        If Vereinzelt.Length > 0 Then
            Dateiname = Vereinzelt(Vereinzelt.Length - 1)
            Vereinzelt(Vereinzelt.Length - 1) = ""
        End If
        'Listenpfad abarbeiten und evtl. Ordner neu anlegen
        'jetzt nacheinander das Listenverzeichnis abarbeiten

        counter = 0
        Do While ChilkatFTP_EXECUTE = True And counter < 500
            Thread.Sleep(10)
            counter += 1
        Loop
        ChilkatFTP_EXECUTE = True

        AktOrdnerFTP = ChilkatFTP.GetCurrentRemoteDir()
        zielordnerFTP = Replace(Path.GetDirectoryName(Destinationfile), "\", "/")
        ' The folder walk runs only when the current remote directory differs from the
        ' destination's folder text. When they match, the file goes into the current directory and
        ' no folder is created or checked.
        If Not AktOrdnerFTP = zielordnerFTP Then
            'Versuch im Hauptverzeichnis
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteEntry("---Der aktuelle Ordner: " & AktOrdnerFTP & " unterscheidet sich vom gewünschten Zielordner: " & zielordnerFTP & " - es wird ins Hauptverzeichnis gewechselt.", 10)
            End If
            Result = ChilkatFTP.ChangeRemoteDir("/")
            gekürzt = False
            ' The walk starts at "/" and enters each non-empty segment in turn. Empty segments
            ' come from leading, trailing or doubled slashes and are ignored. After the loop the
            ' working directory is the full destination folder.
            For counter = 0 To Vereinzelt.Length - 1
                If Not Vereinzelt(counter) = "" Then
                    'hier existiert ein Ordnername
                    Result = ChilkatFTP.ChangeRemoteDir(Vereinzelt(counter))
                    If Result = True Then
                        'Den Ordner gibt es bereits auf dem FTPServer
                        If IsNothing(mdlAllgemein.Protokoll) = False Then
                            mdlAllgemein.Protokoll.WriteEntry("---Versuch in Ordner: " & Vereinzelt(counter) & " zu wechseln hat funktioniert.", 10)
                        End If
                    Else
                        'Ordner nicht vorhanden
                        'evtl. anlegen
                        mdlAllgemein.Meldung = "---Versuch in Ordner: " & Vereinzelt(counter) & " zu wechseln hat nicht funktioniert."
                        mdlAllgemein.Meldung = mdlAllgemein.Meldung & vbNewLine & ChilkatFTP.LastErrorText
                        If IsNothing(mdlAllgemein.Protokoll) = False Then
                            mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 10)
                        End If
                        ' With CreateDirs, a missing folder is created and then entered. Without
                        ' it, the upload fails at the first missing segment. Every return from
                        ' this loop resets ChilkatFTP_EXECUTE.
                        If CreateDirs = True Then
                            Result = ChilkatFTP.CreateRemoteDir(Vereinzelt(counter))
                            If Result = False Then
                                mdlAllgemein.Meldung = "---Den Ordner: " & Vereinzelt(counter) & " (vom Pfad: " & Destinationfile & ") gibt es nicht - er konnte aber nicht angelegt werden." & vbNewLine
                                mdlAllgemein.Meldung = mdlAllgemein.Meldung & ChilkatFTP.LastErrorText
                                If IsNothing(mdlAllgemein.Protokoll) = False Then
                                    mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                                End If
                                ChilkatFTP_EXECUTE = False
                                Return Chilkat_Upload_Result.error
                            Else
                                mdlAllgemein.Meldung = "---Der Ordner: " & Vereinzelt(counter) & " (vom Pfad: " & Destinationfile & ") wurde angelegt."
                                If IsNothing(mdlAllgemein.Protokoll) = False Then
                                    mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 10)
                                End If
                                ' gekürzt marks that at least one folder was created on this run.
                                ' A newly made folder cannot already hold the target file, so the
                                ' size comparison below is skipped.
                                gekürzt = True
                                Result = ChilkatFTP.ChangeRemoteDir(Vereinzelt(counter))
                                If Result = False Then
                                    mdlAllgemein.Meldung = "---Den Ordner: " & Vereinzelt(counter) & " (vom Pfad: " & Destinationfile & ") gab es nicht - er sollte angelegt werden, konnte aber nicht angelegt werden."
                                    mdlAllgemein.Meldung = mdlAllgemein.Meldung & ChilkatFTP.LastErrorText
                                    If IsNothing(mdlAllgemein.Protokoll) = False Then
                                        mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                                    End If
                                    ChilkatFTP_EXECUTE = False
                                    Return Chilkat_Upload_Result.error
                                Else
                                    mdlAllgemein.Meldung = "---Nun konnte erfolgreich in den Ordner gewechselt werden."
                                    If IsNothing(mdlAllgemein.Protokoll) = False Then
                                        mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 10)
                                    End If
                                End If
                            End If
                        Else
                            mdlAllgemein.Meldung = "---Den Ordner: " & Vereinzelt(counter) & " (vom Pfad: " & Destinationfile & ") gibt es nicht - er soll aber auch nicht angelegt werden." & vbNewLine
                            mdlAllgemein.Meldung = mdlAllgemein.Meldung & ChilkatFTP.LastErrorText
                            If IsNothing(mdlAllgemein.Protokoll) = False Then
                                mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                            End If
                            ChilkatFTP_EXECUTE = False
                            Return Chilkat_Upload_Result.error
                        End If
                    End If
                End If
            Next
        End If
        'der Zielordner ist immer relativ zu dem aktuellen Startordner
        ChilkatFTP.RestartNext = False
        ' Equal local and remote sizes are taken as "already uploaded" and return existing without
        ' a transfer. GetSizeByName64 gives a negative value when the file is absent, which never
        ' equals a local length. A positive but different size is only logged, and the file is
        ' then overwritten.
        If checksize = True And gekürzt = False Then
            Dateigröße = ChilKatFTP_Filesize
            FTPGröße = ChilkatFTP.GetSizeByName64(Dateiname)
            If Dateigröße = FTPGröße Then
                'Dateien sind gleich - keine Aktualisierung nötig
                mdlAllgemein.Meldung = "---FTPUPload: Datei lokal und auf dem FTP  in gleicher Größe vorhanden: " & Dateigröße.ToString
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
                End If
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteEntry("---FTPUPload: (" & Sourcefile & ") -> (" & ChilkatFTP.GetCurrentRemoteDir() & "/" & Dateiname & ")", 10)
                End If
                ChilkatFTP_EXECUTE = False
                Return Chilkat_Upload_Result.existing
            ElseIf FTPGröße > 0 Then
                mdlAllgemein.Meldung = "---lokale Dateigröße: " & Dateigröße.ToString & " <-> FTP Dateigröße:" & FTPGröße
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 10)
                End If
            End If
        End If
        ' The image is decoded before PutFile because OnBeginUploadFile fires during PutFile and
        ' reads ChilkatFTP_FTPIMGStream to show a preview. A file that cannot be decoded simply
        ' shows no preview.
        If FTPStatusAnzeigen = True And (Sourcefile.ToLower.EndsWith(".jpg") Or Sourcefile.ToLower.EndsWith(".png") Or Sourcefile.ToLower.EndsWith(".gif")) Then
            Try
                Using fs As FileStream = File.Open(Sourcefile, FileMode.Open)
                    ChilkatFTP_FTPIMGStream = Image.FromStream(fs)
                End Using
            Catch ex As Exception
                ChilkatFTP_FTPIMGStream = Nothing
            End Try
        End If
        ' RestartNext is set False again right before PutFile, so this upload starts from the
        ' first byte rather than resuming an earlier partial transfer.
        ChilkatFTP.RestartNext = False
        Try
            ' Dateiname has no folder part, so PutFile writes into the current remote directory
            ' chosen by the walk above.
            Result = ChilkatFTP.PutFile(Sourcefile, Dateiname)
        Catch ex As Exception
            Result = False
            mdlAllgemein.Meldung = "Ein Fehler ist bei FTPPutfile aufgetreten: " & ex.Message & vbNewLine
            mdlAllgemein.Meldung = mdlAllgemein.Meldung & "Quelle: " & Sourcefile & vbNewLine
            mdlAllgemein.Meldung = mdlAllgemein.Meldung & "Ziel: " & Dateiname
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
            End If
        End Try

        ' The preview is released whatever the outcome, so a later upload of a non-image file
        ' never shows a stale picture.
        ChilkatFTP_FTPIMGStream = Nothing
        If Result = False Then
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
            ChilkatFTP_EXECUTE = False
            Return Chilkat_Upload_Result.error
        Else
            mdlAllgemein.Meldung = "---Datei wurde hochgeladen von: " & Sourcefile & vbNewLine & "----- nach: " & ChilkatFTP.GetCurrentRemoteDir() & " - " & Dateiname
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 10)
            End If
            ChilkatFTP_EXECUTE = False
            Return Chilkat_Upload_Result.success
        End If
    End Function
    ''' <summary>
    ''' Called periodically by the library during blocking operations. It logs an abort that is
    ''' already requested, turns a pending button press into args.Abort, and runs
    ''' Application.DoEvents so the form (including its abort button) keeps responding while the
    ''' call blocks.
    ''' </summary>
    Private Sub Chilkatftp_OnAbortCheck(sender As Object, args As Chilkat.AbortCheckEventArgs) Handles ChilkatFTP.OnAbortCheck
        If args.Abort = True Then
            mdlAllgemein.Meldung = "---Die Kommunikation mit dem FTP Server wurde abgebrochen."
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
            End If
        End If
        If Chilkatftp_AbortButtonPressed = True Then
            Chilkatftp_AbortButtonPressed = False
            args.Abort = True
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Prepares the progress window for a download. It logs the path, and then either hides the
    ''' form or shows it on top at the remembered position, with a zeroed byte counter and the file
    ''' extension in the title.
    ''' </summary>
    Private Sub Chilkatftp_OnBeginDownloadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnBeginDownloadFile
        Dim Extension As String
        If IsNothing(mdlAllgemein.Protokoll) = False Then
            mdlAllgemein.Protokoll.WriteEntry("---Chilkat Download: " & args.Path, 10)
        End If
        If FTPStatusAnzeigen = False Then
            Try
                If FrmChilkat.Visible = True Then
                    FrmChilkat.Visible = False
                    FrmChilkat.Hide()
                    FrmChilkat.Close()
                End If
            Catch ex As Exception
            End Try
        Else
            ' Starting the clock here lets the percent handler measure elapsed time from the first
            ' transferred byte.
            ChilkatFTP_Startzeit = Now
            Try
                FrmChilkat.Show()
            Catch ex As Exception
            End Try
            Try
                FrmChilkat.FrmChilkatSetTopMost()
            Catch ex As Exception
            End Try
            ' The position is computed only once per run. Top is half the working-area height
            ' minus 65, and Left aligns the form's right edge with the screen edge. Example: a
            ' 1920×1040 working area and a 300-wide form give Top 455 and Left 1620.
            If FrmChilkatLocationTop < 0 Or FrmChilkatLocationLeft < 0 Then
                Dim bildschirmbreite As Integer = Screen.PrimaryScreen.WorkingArea.Width
                FrmChilkatLocationTop = (Screen.PrimaryScreen.WorkingArea.Height / 2) - 65
                FrmChilkatLocationLeft = bildschirmbreite - FrmChilkat.Width
            End If
            Try
                If FrmChilkatLocationTop >= 0 Then
                    FrmChilkat.Top = FrmChilkatLocationTop
                End If
                If FrmChilkatLocationLeft >= 0 Then
                    FrmChilkat.Left = FrmChilkatLocationLeft
                End If
            Catch ex As Exception

            End Try
            Try
                ' The "0 / total" text doubles as storage. OnDownloadRate and OnUploadRate read
                ' the total back from after the slash, so this format must be kept.
                If args.NumBytes = 0 Then
                    FrmChilkat.lblDateiFortschritt.Text = "0 / " & ChilKatFTP_Filesize.ToString
                Else
                    FrmChilkat.lblDateiFortschritt.Text = "0 / " & args.NumBytes.ToString
                End If
                FrmChilkat.lblSpeed.Text = "0 KByte/s"
                FrmChilkat.lblTimeLeft.Text = ""
                FrmChilkat.Height = 130
            Catch ex As Exception
            End Try
            Try
                ' Turns ".jpg" into "JPG" for the window title. A path without an extension yields
                ' "", which makes the title "() Download...".
                Extension = StringNOTDBNull(Path.GetExtension(args.Path).ToUpper, "")
                If Strings.Left(Extension, 1) = "." Then
                    Extension = Extension.Substring(1)
                End If
                FrmChilkat.Text = "(" & Extension & ") Download..."
                FrmChilkat.cmdAbbruch.Visible = False
            Catch ex As Exception
            End Try
            Try
                FrmChilkat.PBFortschritt.Visible = True
                FrmChilkat.Visible = True
                FrmChilkat.BringToFront()
                FrmChilkat.Refresh()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Upload counterpart of OnBeginDownloadFile. It also chooses the form height: 253 with a
    ''' preview picture for JPG, PNG, GIF and PDF, and 130 without one.
    ''' </summary>
    Private Sub Chilkatftp_OnBeginUploadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnBeginUploadFile
        Dim Extension As String = ""
        If IsNothing(mdlAllgemein.Protokoll) = False Then
            mdlAllgemein.Protokoll.WriteEntry("---Chilkat Upload: " & args.Path, 10)
        End If
        If FTPStatusAnzeigen = False Then
            Try
                If FrmChilkat.Visible = True Then
                    FrmChilkat.Visible = False
                    FrmChilkat.Hide()
                    FrmChilkat.Close()
                End If
            Catch ex As Exception
            End Try
        Else
            ChilkatFTP_Startzeit = Now
            Try
                FrmChilkat.Show()
            Catch ex As Exception
            End Try
            Try
                FrmChilkat.FrmChilkatSetTopMost()
            Catch ex As Exception
            End Try
            If FrmChilkatLocationTop < 0 Or FrmChilkatLocationLeft < 0 Then
                Dim bildschirmbreite As Integer = Screen.PrimaryScreen.WorkingArea.Width
                FrmChilkatLocationTop = (Screen.PrimaryScreen.WorkingArea.Height / 2) - 65
                FrmChilkatLocationLeft = bildschirmbreite - FrmChilkat.Width
            End If
            Try
                If FrmChilkatLocationTop >= 0 Then
                    FrmChilkat.Top = FrmChilkatLocationTop
                End If
                If FrmChilkatLocationLeft >= 0 Then
                    FrmChilkat.Left = FrmChilkatLocationLeft
                End If
            Catch ex As Exception
            End Try
            Try
                If args.NumBytes = 0 Then
                    FrmChilkat.lblDateiFortschritt.Text = "0 / " & ChilKatFTP_Filesize.ToString
                Else
                    FrmChilkat.lblDateiFortschritt.Text = "0 / " & args.NumBytes.ToString
                End If
                FrmChilkat.lblSpeed.Text = "0 KByte/s"
                FrmChilkat.lblTimeLeft.Text = ""
            Catch ex As Exception
            End Try
            Try
                Extension = StringNOTDBNull(Path.GetExtension(args.Path).ToUpper, "")
                If Strings.Left(Extension, 1) = "." Then
                    Extension = Extension.Substring(1)
                End If
                FrmChilkat.Text = "(" & Extension & ") Upload..."
            Catch ex As Exception
            End Try
            ' An image preview appears only when ChilkatFTP_Uploadfile decoded the file
            ' beforehand. Otherwise the compact 130-pixel layout is used.
            If Extension = "JPG" Or Extension = "PNG" Or Extension = "GIF" Then
                'jpg Image einfügen
                Try
                    If Not IsNothing(ChilkatFTP_FTPIMGStream) Then
                        FrmChilkat.Height = 253
                        FrmChilkat.PicBoxUpload.Image = ChilkatFTP_FTPIMGStream
                        FrmChilkat.PicBoxUpload.Refresh()
                    Else
                        FrmChilkat.Height = 130
                    End If
                Catch ex As Exception
                    FrmChilkat.Height = 130
                End Try
            ElseIf Extension = "PDF" Then
                Try
                    FrmChilkat.Height = 253
                    ' PDF files show the first image in the form's ImageList instead of their
                    ' content.
                    FrmChilkat.PicBoxUpload.Image = FrmChilkat.ImageList.Images(0)
                    FrmChilkat.PicBoxUpload.Refresh()
                Catch ex As Exception
                    FrmChilkat.Height = 130
                End Try

            Else
                Try
                    FrmChilkat.Height = 130
                Catch ex As Exception
                End Try
            End If
            Try
                FrmChilkat.PBFortschritt.Visible = True
                FrmChilkat.Visible = True
                FrmChilkat.BringToFront()
                FrmChilkat.Refresh()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' The end handlers close the progress form unconditionally, whatever FTPStatusAnzeigen says,
    ''' so no window stays open after a transfer. The byte count is logged at level 999.
    ''' </summary>
    Private Sub Chilkatftp_OnEndDownloadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnEndDownloadFile
        mdlAllgemein.Meldung = "---Chilkat: " & args.NumBytes.ToString & " Bytes heruntergeladen nach: " & args.Path
        If IsNothing(mdlAllgemein.Protokoll) = False Then
            mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
        End If
        Try
            FrmChilkat.Visible = False
        Catch ex As Exception
        End Try
        Try
            FrmChilkat.Hide()
        Catch ex As Exception
        End Try
        Try
            FrmChilkat.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Chilkatftp_OnEndUploadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnEndUploadFile
        mdlAllgemein.Meldung = "---Chilkat: " & args.NumBytes.ToString & " Bytes hochgeladen."
        If IsNothing(mdlAllgemein.Protokoll) = False Then
            mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
        End If

        Try
            FrmChilkat.Visible = False
        Catch ex As Exception
        End Try
        Try
            FrmChilkat.Hide()
        Catch ex As Exception
        End Try
        Try
            FrmChilkat.Close()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reads the total back from the label's text after "/" and writes "received / total". Example:
    ''' "0 / 2048" gives 2048, then "512 / 2048". If the label does not hold that format, CLng
    ''' throws and the update is skipped silently.
    ''' </summary>
    Private Sub Chilkatftp_OnDownloadRate(sender As Object, args As Chilkat.DataRateEventArgs) Handles ChilkatFTP.OnDownloadRate
        If FTPStatusAnzeigen = True Then
            Try
                Dim Dateigröße As Long = CLng(Mid(FrmChilkat.lblDateiFortschritt.Text, InStr(FrmChilkat.lblDateiFortschritt.Text, "/") + 1))
                FrmChilkat.lblDateiFortschritt.Text = args.ByteCount.ToString & " / " & Dateigröße.ToString
                FrmChilkat.lblSpeed.Text = BytesToKilobytes(args.BytesPerSec).ToString & " KB/s"
                FrmChilkat.Refresh()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same label parsing as OnDownloadRate, but fed by upload progress. BytesToKilobytes converts
    ''' the library's bytes-per-second figure for display.
    ''' </summary>
    Private Sub Chilkatftp_OnUploadRate(sender As Object, args As Chilkat.DataRateEventArgs) Handles ChilkatFTP.OnUploadRate
        If FTPStatusAnzeigen = True Then
            Try
                Dim Dateigröße As Long = CLng(Mid(FrmChilkat.lblDateiFortschritt.Text, InStr(FrmChilkat.lblDateiFortschritt.Text, "/") + 1))
                FrmChilkat.lblDateiFortschritt.Text = args.ByteCount.ToString & " / " & Dateigröße.ToString
                FrmChilkat.lblSpeed.Text = BytesToKilobytes(args.BytesPerSec).ToString & " KB/s"
                FrmChilkat.Refresh()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Lists a folder with FtpWebRequest's LIST command, independent of the Chilkat objects and
    ''' their busy flag. ulp.FTP_Ordneradresse must be a full ftp URI. Any failure is shown in a
    ''' message box, and the reader is always closed in Finally.
    ''' </summary>
    Public Function Net_FTPGetDirectoryList(ulp As Chilkat_FTPZugang_Struktur) As Boolean
        Dim reader As StreamReader = Nothing
        Dim credentials As NetworkCredential = New NetworkCredential(ulp.FTP_Benutzername, ulp.FTP_Kennwort)

        Try
            Dim request = CType(WebRequest.Create(ulp.FTP_Ordneradresse), FtpWebRequest)
            request.Credentials = credentials
            request.Method = "LIST"
            Dim response = CType(request.GetResponse(), FtpWebResponse)

            reader = New StreamReader(response.GetResponseStream())
            While reader.Peek() <> -1
                Dim line As String = reader.ReadLine()
                Dim strFullFilename As String, strFilename As String
                Dim lngFilesize As Long

                ' Unix-style listing lines are assumed. A leading "d" marks a directory; entries
                ' ending in "." (the "." and ".." entries) fall into this empty branch. A leading
                ' "-" marks a regular file.
                If line.ToLower.StartsWith("d", StringComparison.InvariantCulture) And line.EndsWith(".", StringComparison.InvariantCulture) Then
                    'Ordner
                ElseIf line.ToLower.StartsWith("-", StringComparison.InvariantCulture) Then
                    ' The file name starts four characters after the last colon, which belongs to
                    ' the "hh:mm" time column. Example: "... Jan 01 12:34 file.txt": the
                    ' zero-based index of ':' is one less than InStrRev's result, so Substring(pos
                    ' + 3) skips ":34 " and yields "file.txt".
                    strFullFilename = line.Substring(InStrRev(line, ":") + 3).TrimStart
                    strFilename = Mid(line, InStr(line, ulp.FTP_Benutzername) + Len(ulp.FTP_Benutzername) + 1)
                    strFilename = Trim(Mid(strFilename, InStr(strFilename, " ")))
                    lngFilesize = CLng(Left(strFilename, InStr(strFilename, " ") - 1))
                End If
            End While
        Catch ex As UriFormatException
            MsgBox(ex.Message)
        Catch ex As WebException
            MsgBox(ex.Message)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
            End If
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Asks the server for a file's modification time with MDTM and returns response.LastModified.
    ''' On any failure it logs at level 999 and returns the initial sentinel value assigned to
    ''' Ergebnis, which callers can compare against.
    ''' </summary>
    Public Function NET_FTPGetTimeDate(Benutzername As String, Kennwort As String, FTPLink As String) As DateTime
        Dim Ergebnis As DateTime = "01.01.1900 00:00:00"
        Try
            Dim request = CType(WebRequest.Create(FTPLink), FtpWebRequest)
            request.Credentials = New NetworkCredential(Benutzername, Kennwort)
            request.Method = "MDTM" 'WebRequestMethods.Ftp.GetDateTimestamp
            Using response = CType(request.GetResponse(), FtpWebResponse)
                Ergebnis = response.LastModified
            End Using
        Catch ex As Exception
            Meldung = "---Die Uhrzeit der FTP Datei: " & FTPLink & " konnte nicht erkannt werden. " & ex.Message
            Try
                If IsNothing(Protokoll) = False Then
                    Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
                End If
            Catch ex3 As Exception
            End Try
        End Try
        Return Ergebnis
    End Function
    ''' <summary>
    ''' Returns the remote size of a file given with its folder, or -1 when the folder cannot be
    ''' entered. A missing file yields whatever GetSizeByName returns for it, which
    ''' ChilkatFTP_ExistsFile treats as negative. The function leaves the server in the file's
    ''' folder.
    ''' </summary>
    Public Function ChilkatFTP_GetFileSize(FTPDateiname_komplett As String) As Integer
        Dim Ziel_Ordner As String, Ziel_Dateiname As String = ""
        Dim Abbruch As Boolean = False, counter As Integer

        Dim aktFTPPfad As String = ChilkatFTP.GetCurrentRemoteDir

        FTPDateiname_komplett = Replacestr(FTPDateiname_komplett, "\", "/")
        Ziel_Dateiname = Path.GetFileName(FTPDateiname_komplett)
        Ziel_Ordner = Path.GetDirectoryName(FTPDateiname_komplett)
        Ziel_Ordner = Replacestr(Ziel_Ordner, "\", "/")

        counter = 0
        Do While ChilkatFTP_EXECUTE = True And counter < 500
            Thread.Sleep(10)
            counter += 1
        Loop
        ChilkatFTP_EXECUTE = True


        'Verzeichnismanipulieren
        If Not aktFTPPfad = Ziel_Ordner Then
            'Der gewünschte FTPPfad unterscheidet sich vom aktuellen Pfad

            If ChilkatFTP.ChangeRemoteDir("/") = False Then
                Meldung = "---Ein Fehler ist aufgetreten bei GetFileSize und dem Versuch auf den Home-Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                End If
                Abbruch = True

            ElseIf ChilkatFTP.ChangeRemoteDir(Ziel_Ordner) = False Then
                Meldung = "---Ein Fehler ist aufgetreten bei GetFileSize und dem Versuch auf den " & Ziel_Ordner & " Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                Abbruch = True

            End If

        End If

        ' The busy flag is released after both branches, so every path through the function clears
        ' it.
        If Abbruch = True Then
            ChilkatFTP_GetFileSize = -1
        Else
            ChilkatFTP_GetFileSize = ChilkatFTP.GetSizeByName(Ziel_Dateiname)
        End If

        ChilkatFTP_EXECUTE = False

    End Function
    ''' <summary>
    ''' Builds a detailed entry (path, name, directory flag, permissions, time, size) for each
    ''' listing index of a remote folder. An empty path means the root. If the folder cannot be
    ''' entered, or the listing count is negative, it returns an empty list. This function does not
    ''' use the ChilkatFTP_EXECUTE flag.
    ''' </summary>
    Public Function ChilkatFTP_GetDirList(FTPPfadname As String) As List(Of Chilkat_FTPDatei_struktur)
        Dim DirCount As Integer, ndx As Integer
        Dim ListeVorhandenerDateien As New List(Of Chilkat_FTPDatei_struktur)
        ListeVorhandenerDateien.Clear()
        Dim AktDatei As Chilkat_FTPDatei_struktur = Nothing
        Dim Liste_Chilkat_FTPDatei_struktur As New List(Of Chilkat_FTPDatei_struktur)
        Dim Zähler As Integer
        Dim aktFTPPfad As String = ""

        If FTPPfadname.Trim = "" Then
            FTPPfadname = "/"
        End If

        Try
            aktFTPPfad = ChilkatFTP.GetCurrentRemoteDir
        Catch ex As Exception
        End Try

        ' When GetCurrentRemoteDir throws, aktFTPPfad stays "" and differs from any requested
        ' path, so the code always navigates via "/" in that case.
        If Not aktFTPPfad = FTPPfadname Then
            'Der gewünschte FTPPfad unterscheidet sich vom aktuellen Pfad oder das aktuelle Verzeichnis ist unbekannt

            'vom aktuellen Verzeichnis ins  Hauptverzeichnis wechseln
            If ChilkatFTP.ChangeRemoteDir("/") = False Then
                Meldung = "---Ein Fehler ist aufgetreten bei ChilkatFTP_GetDirList und dem Versuch auf den Home-Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                End If
                Return Liste_Chilkat_FTPDatei_struktur
            End If

            'jetzt ins Verzeichnis wechseln
            If ChilkatFTP.ChangeRemoteDir(FTPPfadname) = False Then
                Meldung = "---Ein Fehler ist aufgetreten bei ChilkatFTP_GetDirList und dem Versuch auf den " & FTPPfadname & " Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                End If
                Return Liste_Chilkat_FTPDatei_struktur
            End If

        End If


        ' GetDirCount reads the listing of the current remote directory. A negative count is
        ' treated as an error and logged with LastErrorText.
        DirCount = ChilkatFTP.GetDirCount()

        If IsNothing(DirCount) Then
            Try
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
                End If
            Catch ex As Exception
            End Try
        ElseIf DirCount < 0 Then
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
        Else
            ListeVorhandenerDateien.Clear()
            If DirCount > 0 Then
                For ndx = 0 To DirCount - 1
                    AktDatei.Pathname = FTPPfadname
                    ' FullFileName is the requested path plus "/" plus the entry name. Example:
                    ' "/data" and "x.txt" give "/data/x.txt".
                    AktDatei.FullFileName = FTPPfadname & "/" & ChilkatFTP.GetFilename(ndx)
                    AktDatei.Filename = ChilkatFTP.GetFilename(ndx)
                    If ChilkatFTP.GetIsDirectory(ndx) = True Then
                        AktDatei.IsDirectory = True
                    Else
                        AktDatei.IsDirectory = False
                    End If
                    AktDatei.Permissions = ChilkatFTP.GetPermissions(ndx)
                    AktDatei.LastWriteTime = ChilkatFTP.GetLastModifiedTime(ndx)
                    AktDatei.FileLength = ChilkatFTP.GetSize(ndx)

                    ' Contains compares with the structure's equality, so an entry whose fields
                    ' all match an earlier one is added only once.
                    If ListeVorhandenerDateien.Contains(AktDatei) = False Then
                        ListeVorhandenerDateien.Add(AktDatei)
                    End If
                Next
            End If
            Liste_Chilkat_FTPDatei_struktur = ListeVorhandenerDateien
        End If
        Return Liste_Chilkat_FTPDatei_struktur

    End Function

    ''' <summary>
    ''' Returns "path/name" for each entry of a remote folder and, with Rekursiv, of all its
    ''' subfolders, depth first. The "." and ".." entries appear in the list but are never descended
    ''' into. This function does not use the busy flag.
    ''' </summary>
    Public Function ChilkatFTP_GetFileAndDirList(Pfadname As String, Optional Rekursiv As Boolean = False) As List(Of String)
        Dim DirCount As Integer, ndx As Integer, bIsDirectory As Boolean
        Dim ListeVorhandenerDateien As New List(Of String)
        ListeVorhandenerDateien.Clear()
        If Pfadname.Trim = "" Then
            Pfadname = "/"
        End If

        If Not ChilkatFTP.ChangeRemoteDir(Pfadname) Then
            'Fehler beim Wechseln in das gewünschte Verzeichnis
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry("---ChilkatFTP_GetFileAndDirList:" & ChilkatFTP.LastErrorText)
            End If
            Return ListeVorhandenerDateien
        End If

        DirCount = ChilkatFTP.GetDirCount()

        If IsNothing(DirCount) Then
            Try
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
                End If
            Catch ex As Exception
            End Try
        ElseIf DirCount < 0 Then
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
        ElseIf DirCount > 0 Then
            For ndx = 0 To DirCount - 1
                ' The directory is re-entered on each iteration because a recursive call for the
                ' previous entry leaves the server inside that subfolder. If the change fails, the
                ' loop stops and the entries gathered so far are returned.
                If Not ChilkatFTP.ChangeRemoteDir(Pfadname) Then
                    If IsNothing(mdlAllgemein.Protokoll) = False Then
                        mdlAllgemein.Protokoll.WriteErrorEntry("---ChilkatFTP_GetFileAndDirList:" & ChilkatFTP.LastErrorText)
                    End If
                    Exit For
                Else
                    If ListeVorhandenerDateien.Contains(Pfadname & "/" & ChilkatFTP.GetFilename(ndx)) = False Then
                        ListeVorhandenerDateien.Add(Pfadname & "/" & ChilkatFTP.GetFilename(ndx))
                    End If
                    bIsDirectory = ChilkatFTP.GetIsDirectory(ndx)
                    If bIsDirectory = True Then
                        If Rekursiv = True And ChilkatFTP.GetFilename(ndx) <> "." And ChilkatFTP.GetFilename(ndx) <> ".." Then
                            ' Example: in "/a" with subfolder "b", the entry "/a/b" is added
                            ' first, then everything under "/a/b" is appended after it, before the
                            ' next entry of "/a" follows.
                            ListeVorhandenerDateien.AddRange(ChilkatFTP_GetFileAndDirList(Pfadname & "/" & ChilkatFTP.GetFilename(ndx), True))
                        End If
                    End If
                End If
            Next
        End If

        Return ListeVorhandenerDateien
    End Function
    ''' <summary>
    ''' Returns only the bare names of the subfolders of a remote folder, with no path prefix and no
    ''' duplicates. ".." is excluded but "." is not. The busy flag is held from the directory change
    ''' until the list is built.
    ''' </summary>
    Public Function ChilKatFTP_GetSubDirsList(Pfadname As String) As List(Of String)
        Dim DirCount As Integer, ndx As Integer, counter As Integer
        Dim ListeVorhandenerOrdner As New List(Of String)

        ListeVorhandenerOrdner.Clear()
        If Pfadname.Trim = "" Then
            Pfadname = "/"
        End If

        counter = 0
        Do While ChilkatFTP_EXECUTE = True And counter < 500
            Thread.Sleep(10)
            counter += 1
        Loop
        ChilkatFTP_EXECUTE = True

        'Versuch des Wechsels in das gewünschte Verzeichnis:
        If Not ChilkatFTP.ChangeRemoteDir(Pfadname) Then
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry("---Chilkat_GetDirList:" & ChilkatFTP.LastErrorText)
            End If
            ChilkatFTP_EXECUTE = False
            Return ListeVorhandenerOrdner
        End If

        DirCount = ChilkatFTP.GetDirCount()

        If IsNothing(DirCount) Then
            Try
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
                End If
            Catch ex As Exception
            End Try
        ElseIf DirCount < 0 Then
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
        ElseIf DirCount > 0 Then
            For ndx = 0 To DirCount - 1
                If ChilkatFTP.GetIsDirectory(ndx) = True Then
                    If Not ChilkatFTP.GetFilename(ndx) = ".." Then
                        If Not ListeVorhandenerOrdner.Contains(ChilkatFTP.GetFilename(ndx)) Then
                            ListeVorhandenerOrdner.Add(ChilkatFTP.GetFilename(ndx))
                        End If
                    End If
                End If
            Next
        End If
        ChilkatFTP_EXECUTE = False
        Return ListeVorhandenerOrdner
    End Function
    ''' <summary>
    ''' Creates and unlocks the FTP object only when it is not yet unlocked or is missing; otherwise
    ''' it returns True at once. Any previous instance is disconnected and disposed, and errors from
    ''' that step are ignored. Assigning the new object to the WithEvents field re-attaches all FTP
    ''' handlers in this module.
    ''' </summary>
    Public Function ChilkatFTP_Unlock_and_initialize() As Boolean
        If ChilKatFTP_Unlocked = False Or IsNothing(ChilkatFTP) Then
            ChilKatFTP_Unlocked = False
            Try
                If Not IsNothing(ChilkatFTP) Then
                    ChilkatFTP.Disconnect()
                    ChilkatFTP.Dispose()
                    ChilkatFTP = Nothing
                End If
            Catch ex As Exception
            End Try
            ChilkatFTP = New Chilkat.Ftp2()
            'Unlock the component
            If ChilkatFTP.UnlockComponent("CHILKAT_UNLOCK_CODE") = False Then
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat FTP Moduls: " & ChilkatFTP.LastErrorText)
                End If
                Return False
            Else
                'Module erfolgreich entperrt
                ChilkatFTP.EnableEvents = True
                'send progress event every 100ms
                ChilkatFTP.HeartbeatMs = 100
                ChilKatFTP_Unlocked = True
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Same rebuild pattern as the FTP version, applied to the SFTP object. Events and a 100 ms
    ''' heartbeat are switched on before the unlocked flag is set.
    ''' </summary>
    Public Function ChilkatSFTP_Unlock_and_initialize() As Boolean
        If ChilkatSFTP_Unlocked = False Or IsNothing(ChilkatSFTP) Then
            ChilkatSFTP_Unlocked = False
            Try
                If Not IsNothing(ChilkatSFTP) Then
                    ChilkatSFTP.Disconnect()
                    ChilkatSFTP.Dispose()
                    ChilkatSFTP = Nothing
                End If
            Catch ex As Exception
            End Try
            ChilkatSFTP = New Chilkat.SFtp()
            'Unlock the component
            If ChilkatFTP.UnlockComponent("CHILKAT_UNLOCK_CODE") = False Then
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat SFTP Moduls: " & ChilkatFTP.LastErrorText)
                End If
                Return False
            Else
                'Module erfolgreich entperrt
                ChilkatSFTP.EnableEvents = True
                'send progress event every 100ms
                ChilkatSFTP.HeartbeatMs = 100
                ChilkatSFTP_Unlocked = True
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds and unlocks the HTTP object when needed. Unlike the FTP version it only disposes
    ''' the old instance, without disconnecting. The new object inherits the module's HTTP handlers
    ''' through its WithEvents field.
    ''' </summary>
    Public Function ChilkatHTTP_Unlock_and_initialize() As Boolean
        If ChilKatHTTP_Unlocked = False Or IsNothing(ChilKatHTTP) Then
            ChilKatHTTP_Unlocked = False
            Try
                If Not IsNothing(ChilKatHTTP) Then
                    ChilKatHTTP.Dispose()
                    ChilKatHTTP = Nothing
                End If
            Catch ex As Exception
            End Try
            ChilKatHTTP = New Chilkat.Http()
            'Unlock the component
            If ChilKatHTTP.UnlockComponent("CHILKAT_UNLOCK_CODE") = False Then
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat HTTP Moduls: " & ChilKatHTTP.LastErrorText)
                End If
                Return False
            Else
                'Module erfolgreich entperrt
                ChilKatHTTP.EnableEvents = True
                'send progress event every 100ms
                ChilKatHTTP.HeartbeatMs = 100
                ChilKatHTTP_Unlocked = True
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Creates a new zip at DestinationZipfile that holds the single file or folder Sourcefile,
    ''' without recursing into subfolders. When pass is not empty, the archive is
    ''' password-protected. Returns True only after WriteZipAndClose succeeds; each failing step
    ''' leaves LastErrorText in Meldung, which is logged at level 999.
    ''' </summary>
    Public Function ChilkatZIP_ZipFile(Sourcefile As String, DestinationZipfile As String, Optional pass As String = "") As Boolean
        ' The unlock result is not checked here. A failed unlock shows up as a failing NewZip or a
        ' later step.
        ChilkatZIP_Unlock_and_initialize()
        Dim success As Boolean

        success = ChilkatZIP.NewZip(DestinationZipfile)
        If success = False Then
            Meldung = "Fehler beim Versuch die Zip Datei: " & DestinationZipfile & " zu erstellen:" & vbNewLine
            Meldung = Meldung & ChilkatZIP.LastErrorText
        Else
            If Not pass = "" Then
                ChilkatZIP.SetPassword(pass)
                ChilkatZIP.PasswordProtect = True
            End If
            'Don't recurse into sub-directories.
            Dim bRecurse As Boolean = False

            success = ChilkatZIP.AppendOneFileOrDir(Sourcefile, bRecurse)
            If (success = False) Then
                Meldung = "Fehler beim Versuch die Zip Datei: " & DestinationZipfile & " zu erstellen:" & vbNewLine
                Meldung = Meldung & ChilkatZIP.LastErrorText
            Else
                success = ChilkatZIP.WriteZipAndClose()
                If success = False Then
                    Meldung = "Fehler beim Versuch die Zip Datei: " & DestinationZipfile & " zu erstellen:" & vbNewLine
                    Meldung = Meldung & ChilkatZIP.LastErrorText
                Else
                    'Der zip wurde ohne Probleme erstellt
                    Return True
                End If
            End If
        End If
        If IsNothing(mdlAllgemein.Protokoll) = False Then
            mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Opens the archive, applies an optional decrypt password and extracts everything into
    ''' DestinationDirectory. Unzip returns a count, and a negative value means failure. The archive
    ''' is closed on both paths, but a file that fails to open is never closed.
    ''' </summary>
    Public Function ChilkatZIP_UnzipFile(SourceZipFile As String, DestinationDirectory As String, Optional pass As String = "") As Boolean
        ChilkatZIP_Unlock_and_initialize()
        Dim success As Boolean, Ergeb As Integer
        success = ChilkatZIP.OpenZip(CStr(SourceZipFile))
        If success <> True Then
            Meldung = "Fehler beim Versuch die Zip Datei: " & SourceZipFile & " zu öffnen:" & vbNewLine
            Meldung = Meldung & ChilkatZIP.LastErrorText
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
            End If
        Else
            If Not pass = "" Then
                ChilkatZIP.DecryptPassword = pass
            End If
            Ergeb = ChilkatZIP.Unzip(DestinationDirectory)
            If (Ergeb < 0) Then
                Meldung = "Es hab ein Fehler beim Versuch die Datei: " & SourceZipFile & " in den Ordner: " & DestinationDirectory & " zu entpacken:" & vbNewLine
                Meldung = Meldung & ChilkatZIP.LastErrorText
                ChilkatZIP.CloseZip()
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 999)
                End If
            Else
                ChilkatZIP.CloseZip()
                mdlAllgemein.Meldung = "Daten erfolgreich entpackt"
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same rebuild pattern for the zip object. EnableEvents is set, but no zip event handlers are
    ''' declared in this module.
    ''' </summary>
    Public Function ChilkatZIP_Unlock_and_initialize() As Boolean
        If ChilkatZIP_Unlocked = False Or IsNothing(ChilkatZIP) Then
            ChilkatZIP_Unlocked = False
            Try
                If Not IsNothing(ChilkatZIP) Then
                    ChilkatZIP.Dispose()
                    ChilkatZIP = Nothing
                End If
            Catch ex As Exception

            End Try
            ChilkatZIP = New Chilkat.Zip()
            If ChilkatZIP.UnlockComponent("CHILKAT_UNLOCK_CODE") = True Then
                'Module erfolgreich entperrt
                ChilkatZIP.EnableEvents = True
                ChilkatZIP_Unlocked = True
            Else
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat Zip Moduls: " & ChilkatZIP.LastErrorText)
                End If
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Always refuses: it shows a message box and returns False. REST access depends on the global
    ''' unlock in ChilkatGLOB_Unlock_and_initialize instead.
    ''' </summary>
    Public Function ChilkatREST_Unlock_and_initialize() As Boolean
        MessageBox.Show("ChilkatRest kann nicht unlocked werden - ChilkatGlob_Unlock_and_initialize verwenden!")
        Return False
    End Function
    ''' <summary>
    ''' Forwards REST upload progress to the media-queue form in mdlMinodor, together with the image
    ''' in ChilkatRest_IMGStream. It does nothing while MediaQueueFormular is Nothing.
    ''' </summary>
    Private Sub Chilkatrest_OnPercentDone(sender As Object, args As Chilkat.PercentDoneEventArgs) Handles ChilkatRest.OnPercentDone
        If Not IsNothing(MediaQueueFormular) Then
            mdlMinodor.MediaQueueFormularupdate(ChilkatRest_IMGStream, args.PercentDone)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the error text contains one of four recognised markers, and logs which one
    ''' together with the attempt number. Any other text returns False without logging. The checks
    ''' are case-insensitive and the first matching marker wins.
    ''' </summary>
    Public Function ChilkatRest_CheckLastErrors(LastErrorText As String, Versuchszähler As Integer) As Boolean
        'wenn LastErrorTest error_code im string enthalten ist muss der REST neu angemeldet werden
        If LastErrorText.ToUpper.Contains("WSAECONNABORTED") Then  'Fehler von SOAP
            If Not IsNothing(mdlAllgemein.Protokoll) Then
                mdlAllgemein.Protokoll.WriteEntry("Fehler WSAEConnaborted wurde zum " & Versuchszähler.ToString & ". Mal erkannt...", 10)
            End If
        ElseIf LastErrorText.ToLower.Contains("0x2745") Then  'Fehler von REST
            If Not IsNothing(mdlAllgemein.Protokoll) Then
                mdlAllgemein.Protokoll.WriteEntry("Fehler 0x2745 (Eine bestehende Verbindung wurde softwaregesteuert durch den Hostcomputer abgebrochen.) wurde zum " & Versuchszähler.ToString & ". Mal erkannt...", 10)
            End If
        ElseIf LastErrorText.ToLower.Contains("0x2746") Then  'Fehler von REST
            If Not IsNothing(mdlAllgemein.Protokoll) Then
                mdlAllgemein.Protokoll.WriteEntry("Fehler 0x2746 (Eine vorhandene Verbindung wurde vom Remotehost geschlossen.) wurde zum " & Versuchszähler.ToString & ". Mal erkannt...", 10)
            End If
        ElseIf LastErrorText.ToLower.Contains("responsestatuscode: 403") Then ' Fehler beim Abholen von Code
            If Not IsNothing(mdlAllgemein.Protokoll) Then
                mdlAllgemein.Protokoll.WriteEntry("Fehler 403 - Zugriff verboten wurde zum " & Versuchszähler.ToString & ". Mal erkannt...", 10)
            End If
        Else
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Unlocks the whole library bundle through Chilkat.Global, rebuilding the object only when it
    ''' is not unlocked or missing. A failure is logged with LastErrorText and returns False.
    ''' </summary>
    Public Function ChilkatGLOB_Unlock_and_initialize() As Boolean
        If ChilKatGlob_Unlocked = False Or IsNothing(ChilkatGlob) Then
            ChilKatGlob_Unlocked = False
            Try
                If Not IsNothing(ChilkatGlob) Then
                    ChilkatGlob.Dispose()
                    ChilkatGlob = Nothing
                End If
            Catch ex As Exception

            End Try
            ChilkatGlob = New Chilkat.Global()
            If ChilkatGlob.UnlockBundle("CHILKAT_UNLOCK_CODE") = False Then
                If IsNothing(mdlAllgemein.Protokoll) = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat Global Moduls: " & ChilkatGlob.LastErrorText)
                End If
                Return False
            Else
                'Module erfolgreich entperrt
                ChilKatGlob_Unlocked = True
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shuts the tunnel down in three steps: stop accepting new local connections, drop connected
    ''' clients, then close the SSH connection. It stops at the first failing step and returns that
    ''' LastErrorText. Only a full success disposes the tunnel and sets it to Nothing, so the next
    ''' connect builds a fresh one.
    ''' </summary>
    Public Function ChilkatSSHTunnel_Verbindung_Trennen() As String
        'schließt die Verbindung
        Dim success As Boolean
        ChilkatSSHTunnel_Verbindung_Trennen = ""
        If IsNothing(ChilKatSSHTunnel) Then
            ChilkatSSHTunnel_Verbindung_Trennen = ""
            Exit Function
        End If

        Dim immediate As Boolean = True
        Try
            success = ChilKatSSHTunnel.StopAccepting(immediate)
        Catch ex As Exception
            success = False
        End Try
        If Not success Then
            Try
                ChilkatSSHTunnel_Verbindung_Trennen = ChilKatSSHTunnel.LastErrorText
            Catch ex As Exception
                ChilkatSSHTunnel_Verbindung_Trennen = "" 'Es war gar keine Verbindung offen
            End Try
            Exit Function
        End If

        ' This call is not wrapped in Try like the other two, so an exception here reaches the
        ' caller.
        success = ChilKatSSHTunnel.DisconnectAllClients(False)

        If Not success Then
            Try
                ChilkatSSHTunnel_Verbindung_Trennen = ChilKatSSHTunnel.LastErrorText
            Catch ex As Exception
                ChilkatSSHTunnel_Verbindung_Trennen = "" 'Es war gar keine Verbindung offen
            End Try
            Exit Function
        End If

        Try
            success = ChilKatSSHTunnel.CloseTunnel(immediate)
        Catch ex As Exception
            success = False
        End Try
        If Not success Then
            Try
                ChilkatSSHTunnel_Verbindung_Trennen = ChilKatSSHTunnel.LastErrorText
            Catch ex As Exception
                ChilkatSSHTunnel_Verbindung_Trennen = "" 'Es war gar keine Verbindung offen
            End Try
        Else
            ChilKatSSHTunnel.Dispose()
            ChilKatSSHTunnel = Nothing
        End If

    End Function
    ''' <summary>
    ''' Sets up local port forwarding in four steps: optional reset, create and unlock, connect and
    ''' authenticate, then start listening on the local port. It returns "" when the tunnel is
    ''' running or was already connected. Otherwise it returns LastErrorText, prefixed with a
    ''' readable hint for the failure texts it recognises.
    ''' </summary>
    Public Function ChilkatSSHTunnel_Verbindung_Aufbauen(ResetVerbindung As Boolean, SSHTunneldaten As Chilkat_SSHTunnel_Struktur) As String
        'baut eine SSH Tunnelverbindung nach den übergebenen Daten auf und gibt "" oder einen Fehlertext zurück
        ChilkatSSHTunnel_Verbindung_Aufbauen = ""
        If ResetVerbindung = True Then
            'die Aufbau soll resetet werden, SSHTunnel wird zunächst getrennt
            If Not IsNothing(mdlAllgemein.Protokoll) Then
                mdlAllgemein.Protokoll.WriteEntry("SSH Verbindung wird zunächst getrennt.", 10)
            End If
            ChilkatSSHTunnel_Verbindung_Trennen()
        End If
        'jetzt wird der Chilkat SSH Tunnel geöffnet
        If IsNothing(ChilKatSSHTunnel) Then
            ChilKatSSHTunnel = New Chilkat.SshTunnel()
            'SSH entsperren
            If ChilKatSSHTunnel.UnlockComponent("CHILKAT_UNLOCK_CODE") <> True Then
                ChilkatSSHTunnel_Verbindung_Aufbauen = "Fehler beim Entsperren des Chilkat-Moduls: " & vbNewLine
                ChilkatSSHTunnel_Verbindung_Aufbauen += ChilKatSSHTunnel.LastErrorText
                Exit Function
            Else
                If Not IsNothing(mdlAllgemein.Protokoll) Then
                    mdlAllgemein.Protokoll.WriteEntryProcedure("ChilkatSSH wurde erfolgreich entsperrt.", 10)
                End If
            End If
        End If
        ' An existing SSH connection returns "" before any of the settings below are applied, so
        ' changed tunnel data takes effect only after a call with ResetVerbindung = True.
        If ChilKatSSHTunnel.IsSshConnected = True Then
            'SSH bereits verbunden
            Return ""
        End If
        'SSH Verbindung aufbauen

        Try
            ' 5000 ms caps the wait for the TCP connect at five seconds. The "timeout waiting for
            ' connect" check further down recognises the failure text when this limit is hit.
            ChilKatSSHTunnel.ConnectTimeoutMs = 5000
        Catch ex As Exception
        End Try
        If Not IsNothing(Protokoll) Then
            ' Verbose SSH logging is tied to protocol level 10, the same level used for detailed
            ' entries throughout this module.
            If Protokoll_Protokollierstufe = 10 Then
                ChilKatSSHTunnel.VerboseLogging = True
                Protokoll.WriteEntryProcedure("Verbose Modus beim SSH Zugriff eingeschaltet", 999)
            End If
        End If
        Dim successNoError As Boolean = ChilKatSSHTunnel.Connect(SSHTunneldaten.SSHTunnelHost, SSHTunneldaten.SSHTunnelPort)
        If Not successNoError Then
            'SSH Host timed out  - im Text suchen
            ChilkatSSHTunnel_Verbindung_Aufbauen = ChilKatSSHTunnel.LastErrorText
            If ChilkatSSHTunnel_Verbindung_Aufbauen.Contains("Connection attempt failed") Then
                Meldung = Now.ToString & vbNewLine
                Meldung += "Falsche SSH Tunnel-IP Adresse / falscher Host / falsche SSH Port-Nummer ??" & vbNewLine
                Meldung += "SSH Hostadresse: " & SSHTunneldaten.SSHTunnelHost & vbNewLine
                Meldung += "SSH Tunnelport: " & SSHTunneldaten.SSHTunnelPort & vbNewLine
                Meldung += ChilkatSSHTunnel_Verbindung_Aufbauen
                ChilkatSSHTunnel_Verbindung_Aufbauen = Meldung
            End If
            If ChilkatSSHTunnel_Verbindung_Aufbauen.Contains("timeout waiting for connect") Then
                Meldung = Now.ToString & vbNewLine
                Meldung += "SSH Tunnel Fehler !" & vbNewLine
                Meldung += "Der Zielserver kann offensichtlich gar nicht erreicht werden." & vbNewLine
                Meldung += "Host: " & SSHTunneldaten.SSHTunnelHost & vbNewLine & vbNewLine
                Meldung += ChilkatSSHTunnel_Verbindung_Aufbauen
                ChilkatSSHTunnel_Verbindung_Aufbauen = Meldung
            End If
            Exit Function
        End If

        'SSH Authenticate
        successNoError = ChilKatSSHTunnel.AuthenticatePw(SSHTunneldaten.SSHTunnelUsername, SSHTunneldaten.SSHTunnelPassword)
        If Not successNoError Then
            ChilkatSSHTunnel_Verbindung_Aufbauen = ChilKatSSHTunnel.LastErrorText
            If ChilkatSSHTunnel_Verbindung_Aufbauen.Contains("password error") Then
                Meldung = Now.ToString & vbNewLine
                Meldung += "SSH Tunnel Fehler !" & vbNewLine
                Meldung += "Benutzername oder Kennwort falsch!" & vbNewLine
                Meldung += "Benutzername: " & SSHTunneldaten.SSHTunnelUsername & vbNewLine
                ' Error texts name the user but never include the password.
                Meldung += "Kennwort: <wird hier nicht angezeigt!>" & vbNewLine
                Meldung += ChilkatSSHTunnel_Verbindung_Aufbauen
                ChilkatSSHTunnel_Verbindung_Aufbauen = Meldung
            End If
            Exit Function
        End If
        'SSH Port MApping
        ChilKatSSHTunnel.DestPort = SSHTunneldaten.SSHTunnelRemotePort
        Try
            ChilKatSSHTunnel.DestHostname = SSHTunneldaten.SSHTunnelListenIP
        Catch ex As Exception
        End Try

        successNoError = ChilKatSSHTunnel.BeginAccepting(SSHTunneldaten.SSHTunnelLocalPort)
        If Not successNoError Then
            'SSH Tunnel konnte nicht gestartet werden
            ChilkatSSHTunnel_Verbindung_Aufbauen = Now.ToString & vbNewLine
            ChilkatSSHTunnel_Verbindung_Aufbauen += "Fehler beim Herstellen der SSH Tunnelverbindung." & vbNewLine
            ChilkatSSHTunnel_Verbindung_Aufbauen += "SSH Benutzername und SSH Kennwort - sollten passen - die Authentifizierung hat geklappt. Es scheitert an der ListenIP oder dem RemotePort." & vbNewLine
            ChilkatSSHTunnel_Verbindung_Aufbauen += "SSH Tunnel RemotePort: " & SSHTunneldaten.SSHTunnelRemotePort.ToString & vbNewLine
            ChilkatSSHTunnel_Verbindung_Aufbauen += "SSH Tunnel Listen IP:" & SSHTunneldaten.SSHTunnelListenIP & vbNewLine
            ChilkatSSHTunnel_Verbindung_Aufbauen += "SSH Benutzername: " & SSHTunneldaten.SSHTunnelUsername & vbNewLine
            ChilkatSSHTunnel_Verbindung_Aufbauen += "SSHKennwort: <wird hier nicht angezeigt!>" & vbNewLine
            ' The library's "failed to start the background" text is taken as a sign that the
            ' local port is already in use, and the message says so.
            If ChilKatSSHTunnel.LastErrorText.ToLower.Contains("failed to start the background") Then
                ChilkatSSHTunnel_Verbindung_Aufbauen += "Es scheint so, dass der lokal zu verwendene Port bereits in Verwendung ist!" & vbNewLine
            End If
            Try
                ChilkatSSHTunnel_Verbindung_Aufbauen += ChilKatSSHTunnel.LastErrorText
            Catch ex As Exception
            End Try
            Exit Function
        End If
        'connecting an SSH Tunnel
        Return ""
    End Function

    ''' <summary>
    ''' Same remaining-time logic as the FTP percent handler. Example: 20 elapsed units at 40
    ''' percent give 100 × 20 / 40 − 20 = 30, shown as "30 s". It relies on OnHttpBeginReceive
    ''' having set ChilkatFTP_Startzeit.
    ''' </summary>
    Private Sub ChilKatHTTP_OnPercentDone(sender As Object, args As Chilkat.PercentDoneEventArgs) Handles ChilKatHTTP.OnPercentDone
        Dim dauer As Long = 0, Restdauer As Long
        If FTPStatusAnzeigen = True Then
            If args.PercentDone > 0 And args.PercentDone < 100 Then
                Try
                    FrmChilkat.PBFortschritt.Value = args.PercentDone
                Catch ex As Exception
                End Try
                Try
                    dauer = ZeitdifferenzZweiUhrzeiten(Now, ChilkatFTP_Startzeit)
                Catch ex As Exception
                End Try
                Try
                    Restdauer = CLng(100 * dauer / args.PercentDone) - dauer
                    If Restdauer = 0 Then
                        FrmChilkat.lblTimeLeft.Text = ""
                    Else
                        FrmChilkat.lblTimeLeft.Text = "verbleibende Zeit: " & Restdauer.ToString & " s"
                    End If
                Catch ex As Exception

                End Try
            ElseIf args.PercentDone = 100 Then
                Try
                    FrmChilkat.PBFortschritt.Value = 100
                    FrmChilkat.lblTimeLeft.Text = "letzter Block wird übertragen..."
                Catch ex As Exception
                End Try
            Else
                Try
                    FrmChilkat.PBFortschritt.Value = 0
                    FrmChilkat.lblTimeLeft.Text = "Dauer wird berechnet..."
                Catch ex As Exception
                End Try
            End If
            Try
                FrmChilkat.Refresh()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the progress form for HTTP receives, except when LastErrorText mentions QuickGetStr or
    ''' QuickDeleteStr, or when RedirectVerb is "GET". In those cases nothing is logged or shown.
    ''' </summary>
    Private Sub ChilKatHTTP_OnHttpBeginReceive(sender As Object, args As EventArgs) Handles ChilKatHTTP.OnHttpBeginReceive
        If Not CType(sender, Chilkat.Http).LastErrorText.Contains("QuickGetStr") Then
            If Not CType(sender, Chilkat.Http).LastErrorText.Contains("QuickDeleteStr") Then
                If Not CType(sender, Chilkat.Http).RedirectVerb = "GET" Then
                    If IsNothing(mdlAllgemein.Protokoll) = False Then
                        mdlAllgemein.Protokoll.WriteEntry("---Chilkat HTTP Receive: " & args.ToString, 10)
                    End If
                    If FTPStatusAnzeigen = False Then
                        Try
                            If FrmChilkat.Visible = True Then
                                FrmChilkat.Visible = False
                                FrmChilkat.Hide()
                                FrmChilkat.Close()
                            End If
                        Catch ex As Exception
                        End Try
                    Else
                        ChilkatFTP_Startzeit = Now
                        Try
                            FrmChilkat.Show()
                        Catch ex As Exception
                        End Try
                        Try
                            FrmChilkat.FrmChilkatSetTopMost()
                        Catch ex As Exception
                        End Try
                        If FrmChilkatLocationTop < 0 Or FrmChilkatLocationLeft < 0 Then
                            Dim bildschirmbreite As Integer = Screen.PrimaryScreen.WorkingArea.Width
                            FrmChilkatLocationTop = (Screen.PrimaryScreen.WorkingArea.Height / 2) - 65
                            FrmChilkatLocationLeft = bildschirmbreite - FrmChilkat.Width
                        End If
                        Try
                            If FrmChilkatLocationTop >= 0 Then
                                FrmChilkat.Top = FrmChilkatLocationTop
                            End If
                            If FrmChilkatLocationLeft >= 0 Then
                                FrmChilkat.Left = FrmChilkatLocationLeft
                            End If
                        Catch ex As Exception
                        End Try
                        Try
                            FrmChilkat.lblDateiFortschritt.Text = ""
                            ' The HTTP layout is 160 pixels high and leaves the byte counter
                            ' empty, because only the speed label and the progress bar are updated
                            ' for HTTP.
                            FrmChilkat.Height = 160
                        Catch ex As Exception
                        End Try
                        Try
                            FrmChilkat.Text = "Download..."
                            FrmChilkat.cmdAbbruch.Visible = False
                        Catch ex As Exception
                        End Try
                        Try
                            FrmChilkat.PBFortschritt.Visible = True
                            FrmChilkat.Visible = True
                            FrmChilkat.BringToFront()
                            FrmChilkat.Refresh()
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the FTP end handlers, this one closes the form only when FTPStatusAnzeigen is True,
    ''' which matches the cases in which the begin handler showed it.
    ''' </summary>
    Private Sub ChilKatHTTP_OnHttpEndReceive(sender As Object, args As Chilkat.StatusEventArgs) Handles ChilKatHTTP.OnHttpEndReceive
        If FTPStatusAnzeigen = True Then
            mdlAllgemein.Meldung = "---Chilkat: HTTP Download beendet"
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteEntry(mdlAllgemein.Meldung, 10)
            End If
            Try
                FrmChilkat.Visible = False
            Catch ex As Exception
            End Try
            Try
                FrmChilkat.Hide()
            Catch ex As Exception
            End Try
            Try
                FrmChilkat.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only the speed label is updated. The byte counter is not touched for HTTP.
    ''' </summary>
    Private Sub ChilKatHTTP_OnReceiveRate(sender As Object, args As Chilkat.DataRateEventArgs) Handles ChilKatHTTP.OnReceiveRate
        If FTPStatusAnzeigen = True Then
            Try
                FrmChilkat.lblSpeed.Text = BytesToKilobytes(args.BytesPerSec).ToString & " KB/s"
                FrmChilkat.Refresh()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub ChilKatHTTP_OnProgressInfo(sender As Object, args As Chilkat.ProgressInfoEventArgs) Handles ChilKatHTTP.OnProgressInfo
        If FTPStatusAnzeigen = True Then
        End If
    End Sub
    ''' <summary>
    ''' Reads a file into a Chilkat.BinData buffer and returns its contents base64-encoded. On a
    ''' load failure it logs and returns the literal text "FEHLER", which callers must test for.
    ''' </summary>
    Public Function Chilkat_FileToBase64(Dateiname As String) As String
        'konvertiert den Inhalt einer Textdaei in einen base64 kodierten Text
        Dim Data As New Chilkat.BinData
        Dim base64Str As String
        If Data.LoadFile(Dateiname) = False Then
            'Fehler beim erstellen
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry("Chilkat_FileToBase64: Fehler beim Laden der Datei: " & Dateiname)
            End If
            Return "FEHLER"
        Else
            base64Str = Data.GetEncoded("base64")
            Return base64Str
        End If
    End Function
    ''' <summary>
    ''' Decodes the base64 text into a buffer and writes it to Zieldateiname. Returns True only when
    ''' the write succeeds; the result of the decoding step itself is not checked.
    ''' </summary>
    Public Function Chilkat_Base64ToFile(Base64String As String, Zieldateiname As String) As Boolean
        'konvertiert einen base64 kodierten Text zurück in eine Datei
        Dim Data As New Chilkat.BinData
        Data.AppendEncoded(Base64String, "base64")
        If Data.WriteFile(Zieldateiname) = False Then
            'Fehler beim erstellen
            If IsNothing(mdlAllgemein.Protokoll) = False Then
                mdlAllgemein.Protokoll.WriteErrorEntry("Chilkat_Base64ToFile: Fehler beim Erstellen der Datei: " & Zieldateiname)
            End If
        Else
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the MD5 hash of the given string as hex text. MD5 yields 128 bits, so the result is
    ''' always 32 hex characters long.
    ''' </summary>
    Public Function ChilkatCrypt_GetMD5(Passwordstring As String) As String
        Dim cvr As New Chilkat.Crypt2()
        'Chilkat-Definierter Sicherheitsalgorythmus
        cvr.HashAlgorithm = "md5"
        'Hash als Hex-Text wiedergeben
        cvr.EncodingMode = "hex"
        Return cvr.HashStringENC(Passwordstring)
    End Function

End Module
