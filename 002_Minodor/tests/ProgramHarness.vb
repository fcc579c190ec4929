Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading

' Test helper: runs the program's forms on one UI thread (under the Xvfb display of test.sh),
' answers the message boxes and input boxes the program shows, and prepares its database.
Public NotInheritable Class ProgramHarness

    Private Shared ReadOnly Started As New ManualResetEvent(False)
    Private Shared Host As Form
    Private Shared ReadOnly Gate As New Object

    ''' <summary>Texts of the message boxes shown so far (title: text).</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes; OK (Enter) when empty.</summary>
    Public Shared ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>Text typed into the next input box ("" cancels it).</summary>
    Public Shared InputAnswer As String = ""

    Shared Sub New()
        If Environment.GetEnvironmentVariable("MINODOR_ERP_DATA") Is Nothing Then
            Environment.SetEnvironmentVariable("MINODOR_ERP_DATA", Path.Combine(StartTests.RepoRoot, "stubs", "ERP", "erpdata.xml"))
        End If
    End Sub

    ' Started outside the type initializer: the UI thread reads this class's fields.
    Private Shared Sub EnsureUi()
        SyncLock Started
            If Host IsNot Nothing Then Return
            Dim ui As New Thread(AddressOf UiLoop) With {.IsBackground = True}
            ui.SetApartmentState(ApartmentState.STA)
            ui.Start()
            Started.WaitOne()
        End SyncLock
    End Sub

    ' The UI thread runs the program's own application framework (My.Application, main form
    ' FrmSplashScreen, which opens the login form), beside a hidden form that takes the
    ' tests' calls and a timer that answers the dialogs.
    Private Shared Sub UiLoop()
        Dim form As New Form With {.ShowInTaskbar = False}
        Dim handle = form.Handle
        Dim answerer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler answerer.Tick, AddressOf AnswerDialogs
        answerer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Messages.Add("Exception: " & e.Exception.ToString())
        Host = form
        Started.Set()
        Minodor.My.MyProject.Application.Run(New String() {})
    End Sub

    Private Shared Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse Not f.Modal Then Continue For
            Dim text = TryCast(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), String)
            If text IsNot Nothing Then
                SyncLock Gate
                    Messages.Add(f.Text & ": " & text)
                    f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                End SyncLock
            ElseIf f.GetType() Is GetType(Form) AndAlso f.AcceptButton IsNot Nothing AndAlso f.Controls.OfType(Of TextBox)().Any() Then
                ' The input box of the VB runtime: a plain form with a text box, OK and Cancel.
                SyncLock Gate
                    Messages.Add(f.Text & ": (input) " & InputAnswer)
                End SyncLock
                f.Controls.OfType(Of TextBox)().First().Text = InputAnswer
                DirectCast(If(InputAnswer = "", f.CancelButton, f.AcceptButton), Button).PerformClick()
            End If
        Next
    End Sub

    ''' <summary>Runs f on the UI thread and returns its result.</summary>
    Public Shared Function OnUi(Of T)(f As Func(Of T)) As T
        EnsureUi()
        Return DirectCast(Host.Invoke(f), T)
    End Function

    Public Shared Sub OnUi(a As Action)
        EnsureUi()
        Host.Invoke(a)
    End Sub

    ''' <summary>Starts a on the UI thread without waiting (for code that shows a modal form).</summary>
    Public Shared Sub PostUi(a As Action)
        EnsureUi()
        Host.BeginInvoke(a)
    End Sub

    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim until = DateTime.Now.AddSeconds(seconds)
        Do
            If condition() Then Return True
            Thread.Sleep(100)
        Loop While DateTime.Now < until
        Return condition()
    End Function

    Public Shared Function MessagesText() As String
        SyncLock Gate
            Return String.Join(vbLf, Messages)
        End SyncLock
    End Function

    Public Shared Sub ClearMessages()
        SyncLock Gate
            Messages.Clear()
            Answers.Clear()
        End SyncLock
    End Sub

    Public Shared Function OpenForm(Of T As Form)() As T
        Return OnUi(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible))
    End Function

    Public Shared Sub Run(file As String, args As String)
        Dim psi As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException(file & " " & args & ": " & output)
        End Using
    End Sub

    ''' <summary>
    ''' The data folder as the program derives it (Protokolldatei_erstellen), with a new, empty
    ''' embedded database from the shipped schema, no INI file, and the shipped INSTAT schema.
    ''' </summary>
    Public Shared Function FreshDatabase() As String
        Minodor.CSProgrammName = "Minodor"
        If Minodor.Protokoll Is Nothing Then Minodor.MdlLoginAllgemein.Protokolldatei_erstellen()
        Dim folder = Path.Combine(Minodor.CommonAppDataFolder, "Datenbank")
        Directory.CreateDirectory(folder)
        File.Delete(Path.Combine(folder, "Minodor.INI"))
        Run("bash", """" & Path.Combine(StartTests.RepoRoot, "002_Minodor", "createdb.sh") & """ -f """ & Path.Combine(folder, "Minodor.FDB") & """")
        Directory.CreateDirectory(Path.Combine(Minodor.CommonAppDataFolder, "XSD"))
        File.Copy(Path.Combine(StartTests.RepoRoot, "002_Minodor", "src", "XSD", "instat6.2.xsd"), Path.Combine(Minodor.CommonAppDataFolder, "XSD", "instat6.2.xsd"), True)
        Return folder
    End Function

    ''' <summary>Starts as the program does: the splash screen (main form), which opens the login form.</summary>
    Public Shared Function ShowLogin() As Minodor.FrmLogin
        WaitFor(Function() OpenForm(Of Minodor.FrmLogin)() IsNot Nothing)
        Return OpenForm(Of Minodor.FrmLogin)()
    End Function

    ''' <summary>Fills the login form with the stand-in's company, user and Mandant and presses OK.</summary>
    Public Shared Sub Login(password As String, Optional user As String = "admin")
        Dim f = ShowLogin()
        OnUi(Sub()
                 f.TxtBPAnmeldename.Text = user
                 f.TxtBPKennwort.Text = password
                 f.TxtBPFirmenname.Text = "Demo"
                 f.ComboBPMandant.Text = "1"
                 f.CmdOK.PerformClick()
             End Sub)
    End Sub

    ''' <summary>A fresh database, the ERP registered, and a login with the right password (demo).</summary>
    Public Shared Function LoggedIn() As Minodor.FrmHauptform
        ' Logged in already: the main form exists (hidden while the settings window is open).
        Dim main = OnUi(Function() Application.OpenForms.OfType(Of Minodor.FrmHauptform)().FirstOrDefault())
        If main IsNot Nothing Then Return main
        FreshDatabase()
        InstallErp()
        Login("geheim")
        Return OpenForm(Of Minodor.FrmHauptform)()
    End Function

    ''' <summary>Registers the ERP stand-in's program file (or another file) for the version check.</summary>
    Public Shared Sub InstallErp(Optional programFile As String = Nothing)
        Run("sh", """" & Path.Combine(StartTests.RepoRoot, "stubs", "ERP", "install.sh") & """ """ & If(programFile, Path.Combine(StartTests.RepoRoot, "bin", "WelbeVex.dll")) & """")
    End Sub
End Class
