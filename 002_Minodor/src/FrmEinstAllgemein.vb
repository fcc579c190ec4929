''' <summary>
''' Hosts one settings form at a time as an embedded MDI child and swaps it when the user picks
''' another settings button. The child is kept in the shared variable EInstform: Load clears it,
''' Shown opens the parameter page, and each button hands a form name to Open_MDIForm_by_Name. Some
''' pages are gated first, either by a password unlock held in SQLFreischaltung or by the field-list
''' check. Closing this window also closes the child, shows the main form again with its menu and
''' writes a log entry.
''' </summary>
Public Class FrmEinstAllgemein

    ''' <summary>
    ''' Starts False and becomes True only after a confirmed password dialog in PBoxCS_DoubleClick;
    ''' CmdFBDBView_Click refuses to open its page while it is False.
    ''' </summary>
    Dim SQLFreischaltung As Boolean = False

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Close()
    End Sub

    Private Sub FrmEinstAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Any error while closing the child form is swallowed, so the main form is always restored
        ' and the log entry is written.
        Try
            Einstform.Close()
        Catch ex As Exception
        End Try
        My.Forms.FrmHauptform.Visible = True
        My.Forms.FrmHauptform.HauptformMenueDarstellung(True)
        Protokoll.WriteEntry("Einstellungen wurden beendet", 999)
    End Sub

    Private Sub FrmEinst_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Cleared so that the first Open_MDIForm_by_Name call does not compare against, or close,
        ' a form left from an earlier opening of this window.
        EInstform = Nothing
        LblDemo.Visible = CSProgrammLizenz.IST_DEMOVERSION
    End Sub

    Public Sub Open_MDIForm_by_Name(Formularname As String, Optional EinstFormularname As String = "")
        Dim AllForms() As Type = System.Reflection.Assembly.GetExecutingAssembly().GetTypes()

        ' A non-empty EinstFormularname skips this shortcut and forces the form to be rebuilt.
        ' Otherwise, asking for "frmparameter" while FrmParameter is shown just returns.
        If Not IsNothing(EInstform) And EinstFormularname = "" Then
            If Einstform.Name.ToUpper = Formularname.ToUpper Then
                Exit Sub
            End If
        End If
        Try
            ' Closing the previous child first keeps exactly one embedded form at a time.
            If Not IsNothing(EInstform) Then Einstform.Close()
        Catch ex As Exception
        End Try

        Cursor.Current = Cursors.WaitCursor
        Try
            EInstform = ObjectFinder.CreateForm(Formularname)
            ' The child is embedded borderless, filling the parent's client area, and scrolls if
            ' its content is larger.
            EInstform.MdiParent = Me
            EInstform.Dock = DockStyle.Fill
            EInstform.FormBorderStyle = FormBorderStyle.None
            EInstform.AutoScroll = True
            EInstform.Show()
        Catch ex As Exception
            ' Fallback after a failed create: it scans this assembly for types deriving directly
            ' from Form whose name matches case-insensitively, then retries with the exact casing,
            ' e.g. "frmwarenimport" becomes "FrmWarenimport".
            Dim typ As Type
            For Each typ In AllForms
                If Microsoft.VisualBasic.UCase(typ.BaseType.ToString) = "SYSTEM.WINDOWS.FORMS.FORM" Then
                    If typ.Name.ToUpper = Formularname.ToUpper Then
                        Formularname = typ.Name
                        Try
                            EInstform = ObjectFinder.CreateForm(Formularname)
                            EInstform.MdiParent = Me
                            EInstform.Dock = DockStyle.Fill
                            EInstform.FormBorderStyle = FormBorderStyle.None
                            EInstform.AutoScroll = True
                            EInstform.Show()
                            ' A successful retry jumps past the error report.
                            GoTo Fertig
                        Catch ex1 As Exception
                        End Try
                    End If
                End If
            Next
            ' Reached when no type matched or every retry failed. The message carries the first
            ' exception.
            Cursor.Current = Cursors.Default
            Meldung = "Das eingebettete MDI Formular: " & Formularname & " konnte nicht geöffnet werden - stimmt die Schreibweise?" & vbCrLf & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
        End Try

Fertig:
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub CmdStammdaten_Click(sender As Object, e As EventArgs) Handles CmdStammdaten.Click

        Open_MDIForm_by_Name("FrmStammdaten")

    End Sub
    Private Sub CmdFBDBView_Click(sender As Object, e As EventArgs) Handles CmdFBDBView.Click
        If Not SQLFreischaltung Then
            MessageBox.Show("Für diesen Zugriff ist eine Freischaltung notwendig - bitte Allerex kontaktieren!")
            Exit Sub
        End If
        FBDataBaseConnection_for_Reorg = Nothing
        Open_MDIForm_by_Name("FrmEinstReorgFBSql")
    End Sub

    Private Sub PBoxCS_DoubleClick(sender As Object, e As EventArgs) Handles PBoxCS.DoubleClick
        ' The dialog is disposed after each use, so My.Forms supplies a fresh instance on the next
        ' double-click.
        My.Forms.FrmPasswordInputBox.lblKennwortVorgabe.Text = "****"
        If My.Forms.FrmPasswordInputBox.ShowDialog() = DialogResult.OK Then
            SQLFreischaltung = True
            CmdFBDBView.Visible = True
        End If
        My.Forms.FrmPasswordInputBox.Dispose()
    End Sub
    Private Sub CmdParameter_Click(sender As Object, e As EventArgs) Handles CmdParameter.Click
        Open_MDIForm_by_Name("FrmParameter")
    End Sub

    Private Sub FrmEinstAllgemein_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Clears BP_LL_Datensatzfelder_Eingelesen, then shows the parameter page as the default
        ' view.
        BP_LL_Datensatzfelder_Eingelesen = ""
        Open_MDIForm_by_Name("FrmParameter")
    End Sub


    Private Sub CmdWarenImport_Click(sender As Object, e As EventArgs) Handles CmdWarenImport.Click
        ' A non-empty result from the field-list check blocks the import page, and that result is
        ' shown to the user. The shared Meldung is overwritten here.
        Meldung = BPFelder_Plausibelprüfung()
        If Meldung <> "" Then
            MessageBox.Show("Die interne Feldliste der Büro+ Felder ist unvollständig - das Formular kann nicht geöffnet werden." &
                            vbCrLf & "Konfiguration --> Einstellungen --> Büro+ Felder" &
                            vbCrLf & Meldung)
            Exit Sub
        End If

        Open_MDIForm_by_Name("FrmWarenimport")
    End Sub
    Private Sub CmdWarenExport_Click(sender As Object, e As EventArgs) Handles CmdWarenExport.Click
        ' Same guard as the import page, applied before the export page opens.
        Meldung = BPFelder_Plausibelprüfung()
        If Meldung <> "" Then
            MessageBox.Show("Die interne Feldliste der Büro+ Felder ist unvollständig - das Formular kann nicht geöffnet werden." &
                            vbCrLf & "Konfiguration --> Einstellungen --> Büro+ Felder" &
                            vbCrLf & Meldung)
            Exit Sub
        End If

        Open_MDIForm_by_Name("FrmWarenexport")
    End Sub

    Private Sub CmdBPFelder_Click(sender As Object, e As EventArgs) Handles CmdBPFelder.Click

        Open_MDIForm_by_Name("FrmEinstAllgBPFelder")

    End Sub
End Class
