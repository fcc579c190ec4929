' Info-Fenster: Programmname, Version und Copyright.
Public Class FrmInfo

    ''' <summary>
    ''' The window title and labels are refreshed on each Load from the assembly attributes that
    ''' My.Application.Info reads. The version text comes from GetProgrammversion instead.
    ''' </summary>
    Private Sub FrmInfo_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "Info - " & My.Application.Info.ProductName
        lblProgramm.Text = My.Application.Info.ProductName
        lblVersion.Text = GetProgrammversion(True)
        lblCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
