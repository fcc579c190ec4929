' Abfrage eines Zugangscodes: der Aufrufer legt den erwarteten Code in lblKennwortVorgabe ab; OK nur bei Übereinstimmung.
Public Class FrmPasswordInputBox

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If txtKennwort.Text <> "" AndAlso txtKennwort.Text = lblKennwortVorgabe.Text Then
            Me.DialogResult = DialogResult.OK
        Else
            MessageBox.Show("Der Zugangscode ist falsch.", "Zugangscode", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtKennwort.Clear()
            txtKennwort.Focus()
        End If
    End Sub

End Class
