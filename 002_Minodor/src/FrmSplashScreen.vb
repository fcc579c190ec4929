' Splash form that starts the application. Its constructor sets the component licence key and
' swaps the report engine's variable help handler. Its Load handler shows version data, checks
' start parameters, refuses a second running instance and creates the log file. A one-shot timer
' then opens the login form.
Option Strict On
Option Explicit On

Imports System.IO

Public NotInheritable Class FrmSplashScreen

    Public Sub New()

        PureComponents.EntrySet.Licensing.RunTimeLicenseKey = "YOUR-ENTRYSET-LICENSE-KEY"

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        LL19.LL_Initialisieren()
        'Addin - Ereignishandler entfernen und durch Minodor-Ereignishandler ersetzen 
        RemoveHandler LL19.LL.VariableHelpText, AddressOf LL19.LL_VariableHelpText
        AddHandler LL19.LL.VariableHelpText, AddressOf mdlBP_LL_Felder.LL_VariableHelpText_BP


    End Sub

    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Version.Text = GetProgrammversion(False)
        Copyright.Text = My.Application.Info.Copyright


        Refresh()

        Me.TransparencyKey = Color.White

        CSProgrammName = "Minodor"
        CSProgrammLizenz.LizenzMindestDatum = CDate("01.12.2022")
        StartParameterCheck()

        ' Counts processes with this executable's name; the current process is included, so more
        ' than one means another copy is already running.
        If Process.GetProcessesByName(Path.GetFileNameWithoutExtension(Application.ExecutablePath)).Length > 1 Then
            Meldung = "Das Programm ist bereits gestartet. Es kann nur einmal gestartet sein."
            MessageBox.Show(Meldung, CSProgrammName & " läuft bereits.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_beenden()
        End If
        Protokolldatei_erstellen()


        Starttimer.Enabled = True
        If IsIde() Then
            Starttimer.Interval = 1
        Else
            Starttimer.Interval = 500
        End If

    End Sub

    Private Sub Starttimer_Tick(sender As Object, e As EventArgs) Handles Starttimer.Tick
        ' The timer is disabled first so the login form is shown only once.
        Starttimer.Enabled = False
        FrmLogin.Show()
    End Sub
End Class
