' Meldungsfenster, das sich nach MessageboxCloseTime Sekunden selbst schließt (0 = bleibt offen).
Public Class FrmMessageboxTimer

    Public Enum BildEnum
        Keines = 0
        Ausrufezeichen = 1
    End Enum

    Public Enum ButtonEnum
        OKButton = 0
    End Enum

    ''' <summary>
    ''' Callers set these public fields before ShowDialog. They are read only when the form becomes
    ''' visible, so changing them while the form is shown has no effect until the next showing.
    ''' </summary>
    Public Messageboxmeldung As String = ""
    Public MessageboxTitel As String = ""
    Public Bild As BildEnum = BildEnum.Keines
    Public MessageboxCloseTime As Integer = 0
    Public Btn As ButtonEnum = ButtonEnum.OKButton

    ''' <summary>
    ''' Countdown of the remaining seconds. It is reset from MessageboxCloseTime on each showing and
    ''' lowered by one on each tick of TimerSchliessen.
    ''' </summary>
    Private Restsekunden As Integer

    ' VisibleChanged statt Load: die Standardinstanz kann mehrmals mit ShowDialog gezeigt werden.
    Private Sub FrmMessageboxTimer_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Stopping the timer on hide keeps a countdown left over from a closed showing from firing
        ' into the next one.
        If Not Me.Visible Then
            TimerSchliessen.Stop()
            Exit Sub
        End If
        Me.Text = MessageboxTitel
        lblMeldung.Text = Messageboxmeldung
        If Bild = BildEnum.Ausrufezeichen Then
            picBild.Image = SystemIcons.Exclamation.ToBitmap()
        Else
            picBild.Image = Nothing
        End If
        cmdOK.Visible = (Btn = ButtonEnum.OKButton)
        Restsekunden = MessageboxCloseTime
        ButtonTextSetzen()
        If Restsekunden > 0 Then TimerSchliessen.Start()
    End Sub

    Private Sub TimerSchliessen_Tick(sender As Object, e As EventArgs) Handles TimerSchliessen.Tick
        Restsekunden -= 1
        ' With MessageboxCloseTime 3 the button shows "OK (3)", then "OK (2)" and "OK (1)", and
        ' the third tick closes the form with DialogResult.OK.
        If Restsekunden <= 0 Then
            TimerSchliessen.Stop()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            ButtonTextSetzen()
        End If
    End Sub

    Private Sub ButtonTextSetzen()
        cmdOK.Text = If(Restsekunden > 0, "OK (" & Restsekunden.ToString & ")", "OK")
    End Sub

End Class
