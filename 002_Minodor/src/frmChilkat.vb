''' <summary>
''' Status form with a cancel button: when shown it turns lime and enables the button, and a click
''' turns it coral and raises a shared abort flag.
''' </summary>
Public Class FrmChilkat
    Public Sub FrmChilkatSetTopMost()
        SetWindowPos(Me.Handle, -1, 0, 0, 0, 0, 1107)
    End Sub


    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        Me.BackColor = Color.Coral
        cmdAbbruch.Enabled = False
        ' The click sets this flag and clears nothing; only the Shown handler re-enables the
        ' button.
        Chilkatftp_AbortButtonPressed = True
    End Sub

    Private Sub FrmChilkat_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.BackColor = Color.Lime
        cmdAbbruch.Enabled = True
        Me.BringToFront()
    End Sub


End Class
