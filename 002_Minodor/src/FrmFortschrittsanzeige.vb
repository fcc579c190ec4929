''' <summary>
''' Form whose Load handler does no work when the form loads.
''' </summary>
Public Class FrmFortschrittsanzeige
    Private Sub FrmFortschrittsanzeige_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
