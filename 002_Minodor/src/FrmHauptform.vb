''' <summary>
''' The main window: its menu opens a settings form or an evaluation form, the help PDF, feedback,
''' update and changelog checks, remote maintenance and the log folder, and its status bar shows
''' licence state, program version and a clock. Opening either sub-form first disables the main menu
''' items through HauptformMenueDarstellung and stores the form in Anzeigeformular. The evaluation
''' form is embedded as a child that ResizeFormular keeps fitted below the menu bar on every resize,
''' while the settings form is a separate window placed over this one, which is then hidden. Both
''' the exit item and closing the window call Programm_beenden.
''' </summary>
Public Class FrmHauptform
    'Wird, sobald ein Formular in den Hautsprozessor geladen worden ist überschrieben
    Public Anzeigeformular As Form

    Private Sub ToolStripMenuItem_Beenden_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_Beenden.Click
        Programm_beenden()
    End Sub

    Private Sub ToolStripMenuItemInfo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemInfo.Click
        FrmInfo.Show()
    End Sub

    Public Sub HauptformMenueDarstellung(Darstellen As Boolean)
        'Arbeitsblätter nicht anzeigen, falls wir uns nicht mehr im Hauptformular befinden
        ToolStripMenuItem_Beenden.Enabled = Darstellen
        ToolStripMenuItemInfo.Enabled = Darstellen
        ToolStripMenuItemAuswertung.Enabled = Darstellen
        ToolStripMenuItemKonfigurationEinstellungen.Enabled = Darstellen
        Refresh()
    End Sub

    Private Sub FrmHauptform_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Window closing and the exit menu item share Programm_beenden.
        Programm_beenden()
    End Sub

    Private Sub FrmHauptform_Load(sender As Object, e As EventArgs) Handles Me.Load
        Statusbar_Eintragen()
        ' The debug button stays visible only when IsIde returns True.
        If IsIde() = False Then
            cmdDebug.Visible = False
        End If
    End Sub

    Private Sub FernwartungStartenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemFernwartungStarten.Click
        FrmDownload.Fernwartung_starten()
    End Sub

    Private Sub ToolStripMenuItemHilfedateiÖffnen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemHilfedateiÖffnen.Click
        Dim Ziel As String
        Ziel = Application.StartupPath & "\Minodor Anleitung.pdf"
        ' A missing file is logged with event id 999 and shown to the user before any attempt to
        ' open it.
        If IO.File.Exists(Ziel) = False Then
            Meldung = "Kann Hilfedatei: " & Ziel & " nicht finden."
            Protokoll.WriteEntry("ToolStripMenuItemHilfedateiAufrufen: " & Meldung, 999)
            MsgBox(Meldung)
            Exit Sub
        End If

        Try
            ' Any exception from Process.Start is logged with the same id and shown in a message
            ' box.
            System.Diagnostics.Process.Start(Ziel)
        Catch ex As Exception
            ' If the PDF cannot be opened, the error is shown and logged.
            Meldung = "Kann Hilfedatei: " & Ziel & " nicht öffnen. " & ex.Message
            Protokoll.WriteEntry("ToolStripMenuItemHilfedateiAufrufen: " & Meldung, 999)
            MsgBox(Meldung)
            Exit Sub
        End Try
    End Sub

    Private Sub AnrToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnrToolStripMenuItem.Click
        ' The recipient is set before the feedback form is shown.
        FeedbackReceiver.SMTPEmpfaenger = "info@vendor.example"
        FrmFeedback.Show()
        FrmFeedback.BringToFront()
    End Sub

    Private Sub ToolStripMenuItemKonfigurationEinstellungen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemKonfigurationEinstellungen.Click
        HauptformMenueDarstellung(False)
        Anzeigeformular = New FrmEinstAllgemein
        ' Unlike the evaluation form, this one stays a top-level sizable window; after Show it
        ' takes this window's position and size, and then this window is hidden.
        Anzeigeformular.FormBorderStyle = FormBorderStyle.Sizable
        Anzeigeformular.Show()
        Anzeigeformular.Left = Left
        Anzeigeformular.Width = Width
        Anzeigeformular.Top = Top
        Anzeigeformular.Height = Height
        Visible = False
    End Sub

    Private Sub FrmHauptform_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeFormular()
    End Sub

    Public Sub ResizeFormular()
        Try
            If (Not IsNothing(Anzeigeformular)) Then
                ' Example: with a client height of 600 and a menu bar 24 high, the embedded form
                ' sits at top 24 with height 576; its width comes from the outer window width, and
                ' any exception is swallowed.
                Anzeigeformular.Left = 0
                Anzeigeformular.Top = MenuLeiste.Height
                Anzeigeformular.Height = ClientSize.Height - MenuLeiste.Height
                Anzeigeformular.Width = Width
                Anzeigeformular.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolStripMenuItemAufNeueProgrammversionPrüfen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAufNeueProgrammversionPrüfen.Click
        UpdatesSuchen()
    End Sub

    Private Sub ToolStripMenuItemChangeLogNeuerungenAnsehen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemChangeLogNeuerungenAnsehen.Click
        ' For the changelog only full releases are checked: beta and PHP URLs are blanked,
        ' versions are zeroed, the change file URL is built from CSProgrammName, and the dialog is
        ' shown modally and non-silently.
        Updatecheck.CheckforBeta = False
        Updatecheck.CheckforFull = True
        Updatecheck.URL_PHP_BETA = ""
        Updatecheck.URL_PHP_FULL = ""
        Updatecheck.CurrentBETAVersion = 0
        Updatecheck.CurrentFullVersion = 0
        Updatecheck.ChangeURLPath = "https://www.vendor.example/Dateien/V5/" & CSProgrammName & "/" & CSProgrammName & "Change.txt"

        Updatecheck.Silent = False
        Dim FrmCheckforUpdates = New FrmCheckforUpdates
        FrmCheckforUpdates.ShowDialog()
    End Sub

    Private Sub Timer_Uhrzeit_Tick(sender As Object, e As EventArgs) Handles Timer_Uhrzeit.Tick
        ' Each tick writes the current time as HH:mm.
        ToolStripStatusLabelUhrzeit.Text = Format(Now(), "HH:mm")
    End Sub

    Public Sub Statusbar_Eintragen()
        'Anmeldedaten bzgl Lizenz eintragen
        If CSProgrammLizenz.IST_DEMOVERSION = False Then
            'keine DEMOVERSION
            lblToolStripStatusLizenzende.Text = "Lizenz bis: " & Trim(CSProgrammLizenz.LizenzEndeDatum.ToShortDateString)
            Try
                ' The absolute day difference marks the label pink within 10 days on either side
                ' of the end date: 5 days ahead gives 5 and turns pink, 20 days past gives 20 and
                ' does not.
                If Math.Abs(DateDiff(DateInterval.Day, CSProgrammLizenz.LizenzEndeDatum, Now())) < 10 Then  'ab CSProgrammLizenz.LizenzEndeDatumder letzten 10 Tagen vor Ablauf Lizenz

                    lblToolStripStatusLizenzende.BackColor = Color.Pink


                End If
            Catch ex As Exception
            End Try

        Else 'DEMOVERSION
            ' In a demo, the text depends on whether a valid licence exists, and the label is pink
            ' in both cases.
            If CSProgrammLizenz.LizenzIstGueltig = False Then
                lblToolStripStatusLizenzende.Text = "Keine Lizenz gefunden - DEMOVERSION"
            Else
                lblToolStripStatusLizenzende.Text = "DEMO-Lizenz bis: " & Trim(CSProgrammLizenz.LizenzEndeDatum.ToShortDateString)
            End If
            lblToolStripStatusLizenzende.BackColor = Color.Pink
        End If

        'Die Anzeige der Programmversion
        LblStatusleiste_Programmversion.Text = "Sahne " & GetProgrammversion(False)
    End Sub

    Private Sub ToolStripMenuItemAuswertung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAuswertung.Click
        HauptformMenueDarstellung(False)
        ' TopLevel False lets the form become a borderless child of this window; ResizeFormular
        ' then fits it below the menu bar.
        Anzeigeformular = New FrmAuswertung With {
            .TopLevel = False,
            .Parent = Me,
            .FormBorderStyle = FormBorderStyle.None,
            .WindowState = FormWindowState.Normal
        }
        Anzeigeformular.Show()
        ResizeFormular()

    End Sub

    Private Sub ToolStripMenuItemProtokollordnerÖffnen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemProtokollordnerÖffnen.Click
        Protokollordneröffnen()
    End Sub

    Private Sub CmdDebug_Click(sender As Object, e As EventArgs) Handles cmdDebug.Click
    End Sub

    Private Sub CmdDebug_DoubleClick(sender As Object, e As EventArgs) Handles cmdDebug.DoubleClick
        ' Double-clicking hides the debug button.
        cmdDebug.Visible = False
    End Sub

    Private Sub FrmHauptform_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Once this window is first shown, the login form is hidden.
        FrmLogin.Hide()
    End Sub
End Class
