' Reports from the background worker arrive in the progress handler, which shows counters and
' status text on the progress bar and label, or prepends log lines to the log box and passes them
' to Protokoll. Closing the form saves its field values, closes any open Einstform and restores
' the main form's menu.
Imports System.ComponentModel
Imports System.Data.odbc
Imports ChilkatDotNet47
Imports System.Management

Partial Public Class FrmAuswertung
    Inherits System.Windows.Forms.Form

    Private Sub BGWAuswertung_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) _
        Handles BGWAuswertung.ProgressChanged

        ' Each progress report must carry a BGWProgress object as its UserState.
        Dim BGWProgress As BGWProgress = CType(e.UserState, BGWProgress)

        If BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE Then
            ' Maximum is set before Value so Value stays in range; e.g. Counter 5, Rekordanzahl 20
            ' and label "Import" show "Import - 5/20".
            PBarFortschritt.Maximum = CInt(BGWProgress.Rekordanzahl)
            If BGWProgress.Labeltext <> "" Then
                LblFortschritt.Text = BGWProgress.Labeltext & " - " & BGWProgress.Counter & "/" & BGWProgress.Rekordanzahl

            Else
                LblFortschritt.Text = BGWProgress.Counter & "/" & BGWProgress.Rekordanzahl
            End If
            PBarFortschritt.Value = CInt(BGWProgress.Counter)

        ElseIf BGWProgress.Art = BGWProgressArt.FEHLER Then
            LblFortschritt.Text = BGWProgress.Meldung

        ElseIf BGWProgress.Art = BGWProgressArt.TEXTMELDUNG Then
            LblFortschritt.Text = BGWProgress.Meldung

        ElseIf BGWProgress.Art = BGWProgressArt.PROTOKOLLMELDUNG Then
            ' The new message goes in front, so the log box reads newest first.
            TxtProtokoll.Text = BGWProgress.Meldung & vbCrLf & TxtProtokoll.Text
            Protokoll.WriteEntry(BGWProgress.Meldung, 999)

        End If

    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CmdExit.Click

        Me.Close()

    End Sub

    Private Sub FrmAuswertung_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles Me.Closing

        ' Field values are saved under "APPPARAMETER" while the controls still exist.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        ' Any error closing Einstform is ignored, so the menu is still restored.
        Try
            If Not IsNothing(Einstform) Then
                Einstform.Close()
            End If
        Catch ex As Exception

        End Try

        FrmHauptform.HauptformMenueDarstellung(True)

    End Sub

End Class
