''' <summary>
''' Checks a server for newer beta and/or full program versions, as set in the shared Updatecheck
''' structure, and shows the change notes. All work runs in the Load handler. Each enabled check
''' calls CheckForUpdate, and on a hit the change file at ChangeURLPath is fetched with ChilKatHTTP.
''' Any failure to load that file writes a message to txtChange and jumps to the Ende label. The
''' fetched text is split into an optional download link for llblDownloadlink and the notes. In
''' silent mode the form closes at once with DialogResult Yes when an update was found, else No;
''' otherwise it is shown to the user.
''' </summary>
Public Class FrmCheckforUpdates
    Private Sub FrmCheckforUpdates_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Textände As String = ""
        Dim FullGefunden As Boolean = False
        Dim betaGefunden As Boolean = False
        Dim DownloadLink As String = ""

        txtChange.Text = ""

        Cursor.Current = Cursors.WaitCursor
        ' Clears the flag before calling the initializer, the same way CheckForUpdate does, so the
        ' HTTP object is set up again before this form uses it.
        ChilKatHTTP_Unlocked = False
        ChilkatHTTP_Unlock_and_initialize()
        ' With neither check enabled there is nothing to ask the server, so the caller gets
        ' DialogResult No and the form closes during Load.
        If Not Updatecheck.CheckforBeta And Not Updatecheck.CheckforFull Then
            Cursor.Current = Cursors.Default
            DialogResult = DialogResult.No
            Me.Close()
            Exit Sub
        End If

        If Updatecheck.CheckforBeta Then
            If StringNOTDBNull(Updatecheck.URL_PHP_BETA, "") <> "" Then
                ' A URL is only queried when it is not DBNull and not empty; otherwise the beta
                ' step is skipped and Textände stays empty.
                If Not CheckForUpdate(Updatecheck.URL_PHP_BETA, Updatecheck.CurrentBETAVersion) Then
                    Textände = "Keine neue " & "BETA" & " Version vorhanden."
                Else
                    Try
                        Textände = ChilKatHTTP.QuickGetStr(Updatecheck.ChangeURLPath)
                    Catch ex As Exception
                        Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                        Meldung = Meldung & ex.Message
                        Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                        txtChange.Text = Meldung
                        GoTo Ende
                    End Try
                    If IsNothing(Textände) Then
                        Meldung = "Fehler beim Versuch die URL abzurufen: " & Updatecheck.ChangeURLPath
                        Protokoll.WriteErrorEntry("frmCheckForUpdates: " & Meldung)
                        txtChange.Text = Meldung
                        GoTo Ende
                    End If
                    ' Setting this flag makes the full-version step below keep the beta change
                    ' text and leave out its own "no new version" line.
                    betaGefunden = True
                End If
            End If
        End If

        If Updatecheck.CheckforFull Then
            If StringNOTDBNull(Updatecheck.URL_PHP_FULL, "") <> "" Then
                If Not CheckForUpdate(Updatecheck.URL_PHP_FULL, Updatecheck.CurrentFullVersion) Then
                    ' If the beta check found nothing, its message is already in Textände, so this
                    ' message is added after a line break and both are shown.
                    If Not betaGefunden Then
                        Meldung = "Keine neue " & "Programm" & "version vorhanden."
                        If Textände.Length > 0 Then Textände = Textände & vbCrLf
                        Textände = Textände & Meldung
                    End If
                Else
                    If Not betaGefunden Then
                        Try
                            Textände = ChilKatHTTP.QuickGetStr(Updatecheck.ChangeURLPath)
                        Catch ex As Exception
                            Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                            Meldung = Meldung & ex.Message
                            Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                            txtChange.Text = Meldung
                            GoTo Ende
                        End Try
                        If IsNothing(Textände) Then
                            Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                            Meldung = Meldung & Updatecheck.ChangeURLPath
                            Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                            txtChange.Text = Meldung
                            GoTo Ende
                        End If
                    End If
                    FullGefunden = True
                End If
            Else
                Try
                    Textände = ChilKatHTTP.QuickGetStr(Updatecheck.ChangeURLPath)
                Catch ex As Exception
                    Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                    Meldung = Meldung & ex.Message
                    Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                    txtChange.Text = Meldung
                    GoTo Ende
                End Try
                If IsNothing(Textände) Then
                    Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                    Meldung = Meldung & Updatecheck.ChangeURLPath
                    Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                    txtChange.Text = Meldung
                    GoTo Ende
                End If
            End If
        End If

        If IsNothing(Textände) Then
            ' Stop breaks into the debugger only when IsIde() returns True; at run time the text
            ' falls back to an empty string.
            If IsIde() Then Stop
            Textände = ""
        End If

        If Textände.Length > 0 Then
            If (Textände.ToUpper.StartsWith("HTTP://") Or Textände.ToUpper.StartsWith("HTTPS://")) AndAlso InStr(Textände, vbCr) > 0 Then
                Try
                    DownloadLink = Strings.Left(Textände, InStr(Textände, vbCr) - 1)
                    If Strings.Left(DownloadLink, 1) <> "h" And Strings.Left(DownloadLink, 1) <> "H" And DownloadLink.Length > 1 Then DownloadLink = Mid(DownloadLink, 2)
                    Textände = Mid(Textände, InStr(Textände, vbCr) + 1)
                    If Textände.StartsWith(vbLf) Then Textände = Mid(Textände, 2)
                Catch ex As Exception
                End Try
            End If

            ' Notes are read as version blocks marked "V:" plus a number. With CurrentFullVersion
            ' 4509 the marker is "V:4509".
            If InStr(Textände, "V:" & Updatecheck.CurrentFullVersion.ToString) > 0 Then
                ' Without a beta check, everything from the current version's marker onward is cut
                ' away, so only the text before it is kept.
                If Not Updatecheck.CheckforBeta Then Textände = Strings.Left(Textände, InStr(Textände, "V:" & Updatecheck.CurrentFullVersion.ToString) - 1)
                Textände = "Eine neue Programmversion wurde gefunden." & vbCrLf & "--------------------------------------" & vbCrLf & Textände
                Try
                    ' After the header is added, a marker that is still present is found at a
                    ' position greater than 2, and the text is then cut one character further
                    ' back, which also drops the character just before the marker.
                    If InStr(Textände, "V:" & Updatecheck.CurrentFullVersion.ToString) > 2 Then Textände = Strings.Left(Textände, InStr(Textände, "V:" & Updatecheck.CurrentFullVersion.ToString) - 2)
                Catch ex As Exception
                End Try
            End If
        End If

Ende:
        Cursor.Current = Cursors.Default

        ' Silent callers only read DialogResult; the form closes before any control is filled or
        ' shown.
        If Updatecheck.Silent Then
            If betaGefunden Or FullGefunden Then
                DialogResult = DialogResult.Yes
            Else
                DialogResult = DialogResult.No
            End If
            Close()
            Exit Sub
        End If

        If DownloadLink.Length > 0 Then
            llblDownloadlink.Text = DownloadLink
            llblDownloadlink.Font = New Font(llblDownloadlink.Font.FontFamily.Name, 9.0!)
        End If

        If IsNothing(Textände) Then
            Textände = "Es gab einen Fehler beim Versuch herauszufinden, ob es neuere Versionen gibt"
        Else
            ' Turns bare LF line ends into CRLF so the text box shows the line breaks.
            Textände = Textände.Replace(vbLf, vbCrLf)
        End If

        ' An error message set earlier has priority over the collected change text.
        If txtChange.Text.Length = 0 Then txtChange.Text = Textände

        ShowInTaskbar = True
        WindowState = FormWindowState.Normal
        Show()
        BringToFront()

    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Pressing OK returns Yes, whatever the check found.
        DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub LlblWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblDownloadlink.LinkClicked
        Try
            ' Process.Start with the label's text opens the link in the default browser; a failure
            ' is logged and shown as a warning box.
            Process.Start(llblDownloadlink.Text)
            BringToFront()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Webadresse im Standard-Browser zu öffnen." & vbCrLf
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("frmCheckForUpdate: " & Meldung, 999)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Nothing, False)
        End Try
    End Sub

    Private Sub FrmCheckforUpdates_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

End Class
