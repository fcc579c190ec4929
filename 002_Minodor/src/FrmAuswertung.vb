Imports System.Management
Imports System.Security.Permissions
Imports PureComponents.EntrySet

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAuswertung
    Inherits System.Windows.Forms.Form

#Region "Variablen"

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' Like any Boolean field, this flag reads False until something assigns it.
    ''' </summary>
    Private Abbruch_geklickt As Boolean

#End Region

#Region "Methoden"
    ''' <summary>
    ''' All controls stay Nothing until InitializeComponent has run, so any code that touches them
    ''' must come after that call.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

#End Region

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The component list can be Nothing, so it is checked first; when disposing is False,
            ' managed members are not touched.
            If disposing AndAlso components IsNot Nothing Then
                ' InitializeComponent never assigns components, so with only that setup the guard
                ' above skips this call.
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is always disposed, even when disposing the
            ' component list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.LblAuswertungStarten = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.PBoxLogo = New System.Windows.Forms.PictureBox()
        Me.BGWAuswertung = New System.ComponentModel.BackgroundWorker()
        Me.CmdStartAuswertung = New System.Windows.Forms.Button()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.CmdAusgabeordner = New System.Windows.Forms.Button()
        Me.CmdAusgabeordnerOeffnen = New System.Windows.Forms.Button()
        Me.LblAuswertzeitraum1 = New System.Windows.Forms.Label()
        Me.LbLAuswertMonat = New System.Windows.Forms.Label()
        Me.LblAuswertJahr = New System.Windows.Forms.Label()
        Me.LblFortschritt = New System.Windows.Forms.Label()
        Me.chkWarenexport = New System.Windows.Forms.CheckBox()
        Me.ChkWarenimport = New System.Windows.Forms.CheckBox()
        Me.TxtProtokoll = New System.Windows.Forms.TextBox()
        Me.ComboAuswertMonat = New System.Windows.Forms.ComboBox()
        Me.ComboAuswertJahr = New System.Windows.Forms.ComboBox()
        Me.TxtAusgabeordner = New System.Windows.Forms.TextBox()
        Me.ChkMaxDebug = New System.Windows.Forms.CheckBox()
        Me.Divider1 = New System.Windows.Forms.Label()
        Me.CmdXMLAusgabeordner = New System.Windows.Forms.Button()
        Me.CmdXMLAusgabeordnerOeffnen = New System.Windows.Forms.Button()
        Me.TxtXMLAusgabeordner = New System.Windows.Forms.TextBox()
        Me.ChkXMLerzeugen = New System.Windows.Forms.CheckBox()
        Me.ChkIDESerzeugen = New System.Windows.Forms.CheckBox()
        Me.PanelOben.SuspendLayout()
        CType(Me.PBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBarFortschritt.Location = New System.Drawing.Point(424, 154)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(307, 14)
        Me.PBarFortschritt.TabIndex = 16
        Me.PBarFortschritt.Visible = False
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.LblAuswertungStarten)
        Me.PanelOben.Controls.Add(Me.CmdExit)
        Me.PanelOben.Controls.Add(Me.PBoxLogo)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(796, 48)
        Me.PanelOben.TabIndex = 18
        '
        'LblAuswertungStarten
        '
        Me.LblAuswertungStarten.AutoSize = True
        Me.LblAuswertungStarten.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAuswertungStarten.ForeColor = System.Drawing.Color.White
        Me.LblAuswertungStarten.Location = New System.Drawing.Point(72, 10)
        Me.LblAuswertungStarten.Name = "LblAuswertungStarten"
        Me.LblAuswertungStarten.Size = New System.Drawing.Size(197, 25)
        Me.LblAuswertungStarten.TabIndex = 23
        Me.LblAuswertungStarten.Text = "Auswertung starten"
        '
        'CmdExit
        '
        Me.CmdExit.Image = My.Resources.Resources.door_out
        Me.CmdExit.Location = New System.Drawing.Point(12, 5)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(40, 40)
        Me.CmdExit.TabIndex = 0
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'PBoxLogo
        '
        Me.PBoxLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxLogo.Image = My.Resources.Resources.SahneTitel4xml
        Me.PBoxLogo.Location = New System.Drawing.Point(712, 5)
        Me.PBoxLogo.Name = "PBoxLogo"
        Me.PBoxLogo.Size = New System.Drawing.Size(42, 36)
        Me.PBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBoxLogo.TabIndex = 2
        Me.PBoxLogo.TabStop = False
        '
        'BGWAuswertung
        '
        Me.BGWAuswertung.WorkerReportsProgress = True
        Me.BGWAuswertung.WorkerSupportsCancellation = True
        '
        'CmdStartAuswertung
        '
        Me.CmdStartAuswertung.Image = My.Resources.Resources.accept
        Me.CmdStartAuswertung.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdStartAuswertung.Location = New System.Drawing.Point(424, 54)
        Me.CmdStartAuswertung.Name = "CmdStartAuswertung"
        Me.CmdStartAuswertung.Size = New System.Drawing.Size(149, 28)
        Me.CmdStartAuswertung.TabIndex = 13
        Me.CmdStartAuswertung.Text = "Auswertung starten"
        Me.CmdStartAuswertung.UseVisualStyleBackColor = True
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Image = My.Resources.Resources._stop
        Me.CmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAbbruch.Location = New System.Drawing.Point(671, 54)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(117, 28)
        Me.CmdAbbruch.TabIndex = 14
        Me.CmdAbbruch.Text = "Abbruch"
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        '
        'CmdAusgabeordner
        '
        Me.CmdAusgabeordner.Location = New System.Drawing.Point(347, 213)
        Me.CmdAusgabeordner.Name = "CmdAusgabeordner"
        Me.CmdAusgabeordner.Size = New System.Drawing.Size(24, 20)
        Me.CmdAusgabeordner.TabIndex = 7
        Me.CmdAusgabeordner.Text = "..."
        Me.CmdAusgabeordner.UseVisualStyleBackColor = True
        '
        'CmdAusgabeordnerOeffnen
        '
        Me.CmdAusgabeordnerOeffnen.Image = My.Resources.Resources.folder
        Me.CmdAusgabeordnerOeffnen.Location = New System.Drawing.Point(377, 213)
        Me.CmdAusgabeordnerOeffnen.Name = "CmdAusgabeordnerOeffnen"
        Me.CmdAusgabeordnerOeffnen.Size = New System.Drawing.Size(24, 20)
        Me.CmdAusgabeordnerOeffnen.TabIndex = 8
        Me.CmdAusgabeordnerOeffnen.UseVisualStyleBackColor = True
        '
        'LblAuswertzeitraum1
        '
        Me.LblAuswertzeitraum1.AutoSize = True
        Me.LblAuswertzeitraum1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAuswertzeitraum1.Location = New System.Drawing.Point(8, 57)
        Me.LblAuswertzeitraum1.Name = "LblAuswertzeitraum1"
        Me.LblAuswertzeitraum1.Size = New System.Drawing.Size(143, 20)
        Me.LblAuswertzeitraum1.TabIndex = 25
        Me.LblAuswertzeitraum1.Text = "Auswertzeitraum"
        '
        'LbLAuswertMonat
        '
        Me.LbLAuswertMonat.AutoSize = True
        Me.LbLAuswertMonat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLAuswertMonat.Location = New System.Drawing.Point(14, 110)
        Me.LbLAuswertMonat.Name = "LbLAuswertMonat"
        Me.LbLAuswertMonat.Size = New System.Drawing.Size(37, 13)
        Me.LbLAuswertMonat.TabIndex = 26
        Me.LbLAuswertMonat.Text = "Monat"
        '
        'LblAuswertJahr
        '
        Me.LblAuswertJahr.AutoSize = True
        Me.LblAuswertJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAuswertJahr.Location = New System.Drawing.Point(191, 110)
        Me.LblAuswertJahr.Name = "LblAuswertJahr"
        Me.LblAuswertJahr.Size = New System.Drawing.Size(27, 13)
        Me.LblAuswertJahr.TabIndex = 1
        Me.LblAuswertJahr.Text = "Jahr"
        '
        'LblFortschritt
        '
        Me.LblFortschritt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFortschritt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFortschritt.Location = New System.Drawing.Point(424, 110)
        Me.LblFortschritt.Name = "LblFortschritt"
        Me.LblFortschritt.Size = New System.Drawing.Size(364, 35)
        Me.LblFortschritt.TabIndex = 29
        Me.LblFortschritt.Text = "Fortschritt"
        Me.LblFortschritt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkWarenexport
        '
        Me.chkWarenexport.AutoSize = True
        Me.chkWarenexport.Location = New System.Drawing.Point(77, 138)
        Me.chkWarenexport.Name = "chkWarenexport"
        Me.chkWarenexport.Size = New System.Drawing.Size(120, 17)
        Me.chkWarenexport.TabIndex = 3
        Me.chkWarenexport.Text = "Warenexport prüfen"
        Me.chkWarenexport.UseVisualStyleBackColor = True
        '
        'ChkWarenimport
        '
        Me.ChkWarenimport.AutoSize = True
        Me.ChkWarenimport.Location = New System.Drawing.Point(77, 161)
        Me.ChkWarenimport.Name = "ChkWarenimport"
        Me.ChkWarenimport.Size = New System.Drawing.Size(119, 17)
        Me.ChkWarenimport.TabIndex = 4
        Me.ChkWarenimport.Text = "Warenimport prüfen"
        Me.ChkWarenimport.UseVisualStyleBackColor = True
        '
        'TxtProtokoll
        '
        Me.TxtProtokoll.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtProtokoll.Location = New System.Drawing.Point(424, 174)
        Me.TxtProtokoll.Multiline = True
        Me.TxtProtokoll.Name = "TxtProtokoll"
        Me.TxtProtokoll.Size = New System.Drawing.Size(307, 54)
        Me.TxtProtokoll.TabIndex = 16
        Me.TxtProtokoll.Tag = "indirekt"
        Me.TxtProtokoll.Visible = False
        '
        'ComboAuswertMonat
        '
        Me.ComboAuswertMonat.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboAuswertMonat.FormattingEnabled = True
        Me.ComboAuswertMonat.Items.AddRange(New Object() {"01 Januar", "02 Februar", "03 März", "04 April", "05 Mai", "06 Juni", "07 Juli", "08 August", "09 September", "10 Oktober", "11 November", "12 Dezember"})
        Me.ComboAuswertMonat.Location = New System.Drawing.Point(77, 107)
        Me.ComboAuswertMonat.Name = "ComboAuswertMonat"
        Me.ComboAuswertMonat.Size = New System.Drawing.Size(105, 21)
        Me.ComboAuswertMonat.TabIndex = 0
        '
        'ComboAuswertJahr
        '
        Me.ComboAuswertJahr.FormattingEnabled = True
        Me.ComboAuswertJahr.Location = New System.Drawing.Point(224, 107)
        Me.ComboAuswertJahr.Name = "ComboAuswertJahr"
        Me.ComboAuswertJahr.Size = New System.Drawing.Size(61, 21)
        Me.ComboAuswertJahr.TabIndex = 2
        '
        'TxtAusgabeordner
        '
        Me.TxtAusgabeordner.Location = New System.Drawing.Point(12, 213)
        Me.TxtAusgabeordner.Name = "TxtAusgabeordner"
        Me.TxtAusgabeordner.Size = New System.Drawing.Size(329, 20)
        Me.TxtAusgabeordner.TabIndex = 6
        '
        'ChkMaxDebug
        '
        Me.ChkMaxDebug.AutoSize = True
        Me.ChkMaxDebug.Location = New System.Drawing.Point(424, 88)
        Me.ChkMaxDebug.Name = "ChkMaxDebug"
        Me.ChkMaxDebug.Size = New System.Drawing.Size(142, 17)
        Me.ChkMaxDebug.TabIndex = 15
        Me.ChkMaxDebug.Tag = "indirekt"
        Me.ChkMaxDebug.Text = "maximale Protokollierung"
        Me.ChkMaxDebug.UseVisualStyleBackColor = True
        '
        'Divider1
        '
        Me.Divider1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Divider1.Location = New System.Drawing.Point(416, 50)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(2, 270)
        Me.Divider1.TabIndex = 34
        '
        'CmdXMLAusgabeordner
        '
        Me.CmdXMLAusgabeordner.Location = New System.Drawing.Point(347, 287)
        Me.CmdXMLAusgabeordner.Name = "CmdXMLAusgabeordner"
        Me.CmdXMLAusgabeordner.Size = New System.Drawing.Size(24, 20)
        Me.CmdXMLAusgabeordner.TabIndex = 11
        Me.CmdXMLAusgabeordner.Text = "..."
        Me.CmdXMLAusgabeordner.UseVisualStyleBackColor = True
        '
        'CmdXMLAusgabeordnerOeffnen
        '
        Me.CmdXMLAusgabeordnerOeffnen.Image = My.Resources.Resources.folder
        Me.CmdXMLAusgabeordnerOeffnen.Location = New System.Drawing.Point(377, 287)
        Me.CmdXMLAusgabeordnerOeffnen.Name = "CmdXMLAusgabeordnerOeffnen"
        Me.CmdXMLAusgabeordnerOeffnen.Size = New System.Drawing.Size(24, 20)
        Me.CmdXMLAusgabeordnerOeffnen.TabIndex = 12
        Me.CmdXMLAusgabeordnerOeffnen.UseVisualStyleBackColor = True
        '
        'TxtXMLAusgabeordner
        '
        Me.TxtXMLAusgabeordner.Location = New System.Drawing.Point(12, 287)
        Me.TxtXMLAusgabeordner.Name = "TxtXMLAusgabeordner"
        Me.TxtXMLAusgabeordner.Size = New System.Drawing.Size(329, 20)
        Me.TxtXMLAusgabeordner.TabIndex = 10
        '
        'ChkXMLerzeugen
        '
        Me.ChkXMLerzeugen.AutoSize = True
        Me.ChkXMLerzeugen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkXMLerzeugen.Location = New System.Drawing.Point(12, 264)
        Me.ChkXMLerzeugen.Name = "ChkXMLerzeugen"
        Me.ChkXMLerzeugen.Size = New System.Drawing.Size(357, 20)
        Me.ChkXMLerzeugen.TabIndex = 9
        Me.ChkXMLerzeugen.Text = "XML erzeugen: Ausgabeordner für generierte XML Datei"
        Me.ChkXMLerzeugen.UseVisualStyleBackColor = True
        '
        'ChkIDESerzeugen
        '
        Me.ChkIDESerzeugen.AutoSize = True
        Me.ChkIDESerzeugen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkIDESerzeugen.Location = New System.Drawing.Point(12, 187)
        Me.ChkIDESerzeugen.Name = "ChkIDESerzeugen"
        Me.ChkIDESerzeugen.Size = New System.Drawing.Size(367, 20)
        Me.ChkIDESerzeugen.TabIndex = 5
        Me.ChkIDESerzeugen.Text = "IDES erzeugen: Ausgabeordner für generierte IDES Datei"
        Me.ChkIDESerzeugen.UseVisualStyleBackColor = True
        '
        'FrmAuswertung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(796, 360)
        Me.Controls.Add(Me.ChkIDESerzeugen)
        Me.Controls.Add(Me.ChkXMLerzeugen)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.ChkMaxDebug)
        Me.Controls.Add(Me.TxtXMLAusgabeordner)
        Me.Controls.Add(Me.TxtAusgabeordner)
        Me.Controls.Add(Me.ComboAuswertJahr)
        Me.Controls.Add(Me.ComboAuswertMonat)
        Me.Controls.Add(Me.TxtProtokoll)
        Me.Controls.Add(Me.ChkWarenimport)
        Me.Controls.Add(Me.chkWarenexport)
        Me.Controls.Add(Me.LblFortschritt)
        Me.Controls.Add(Me.LblAuswertJahr)
        Me.Controls.Add(Me.LbLAuswertMonat)
        Me.Controls.Add(Me.LblAuswertzeitraum1)
        Me.Controls.Add(Me.CmdXMLAusgabeordnerOeffnen)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.CmdAusgabeordnerOeffnen)
        Me.Controls.Add(Me.CmdXMLAusgabeordner)
        Me.Controls.Add(Me.CmdStartAuswertung)
        Me.Controls.Add(Me.CmdAusgabeordner)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmAuswertung"
        Me.Text = "Auswertung"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.PBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Starts hidden and stretches with the form's width; Minimum and Maximum keep the ProgressBar
    ''' defaults of 0 and 100, so percentages map directly.
    ''' </summary>
    Friend WithEvents PBarFortschritt As ProgressBar
    ''' <summary>
    ''' Docked to the top at 48 pixels high, it holds the title label, the exit button and the logo.
    ''' </summary>
    Friend WithEvents PanelOben As Panel
    ''' <summary>
    ''' Anchored top-right, so it keeps its distance from the right edge on resize; StretchImage
    ''' scales the picture to 42 by 36.
    ''' </summary>
    Friend WithEvents PBoxLogo As PictureBox
    ''' <summary>
    ''' Both progress reporting and cancellation are switched on in InitializeComponent; without
    ''' them ReportProgress or CancelAsync throw InvalidOperationException.
    ''' </summary>
    Friend WithEvents BGWAuswertung As System.ComponentModel.BackgroundWorker
    Friend WithEvents LblAuswertungStarten As Label
    Friend WithEvents CmdExit As Button
    Friend WithEvents CmdStartAuswertung As Button
    ''' <summary>
    ''' CancelAsync only sets CancellationPending; the running work has to check that flag itself to
    ''' stop.
    ''' </summary>
    Friend WithEvents CmdAbbruch As Button
    ''' <summary>
    ''' This "..." button sits beside TxtAusgabeordner at the same height.
    ''' </summary>
    Friend WithEvents CmdAusgabeordner As Button
End Class
