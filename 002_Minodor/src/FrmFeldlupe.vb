''' <summary>
''' Dialog that replaces each Chr(164) in txtFeld's text with a CR+LF break once shown and lets
''' Ctrl+A select everything; the OK and Cancel buttons set DialogResult.
''' </summary>
Public Class FrmFeldlupe
    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub FrmFeldLupe_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Runs on Shown, so text assigned before display is split into lines.
        txtFeld.Text = txtFeld.Text.Replace(Chr(164), vbCrLf)
        ' Leaves the caret at the start with nothing selected.
        txtFeld.SelectionStart = 0
        txtFeld.SelectionLength = 0

    End Sub

    Private Sub TxtFeld_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFeld.KeyDown
        If e.Control = True And e.KeyCode = Keys.A Then
            txtFeld.SelectAll()
        End If
    End Sub
End Class
