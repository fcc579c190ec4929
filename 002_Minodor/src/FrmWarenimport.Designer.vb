<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWarenimport
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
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
        Me.components = New System.ComponentModel.Container()
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.LblF2Hinweis = New System.Windows.Forms.Label()
        Me.ComboVorschauDemoPosNr = New System.Windows.Forms.ComboBox()
        Me.ComboVorschauDemoBelegNr = New System.Windows.Forms.ComboBox()
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.lblVorschauDemoPosNr = New System.Windows.Forms.Label()
        Me.LblVorschauDemoBelegNr = New System.Windows.Forms.Label()
        Me.LblMeldung = New System.Windows.Forms.Label()
        Me.Timer_VorschauDemoBelegNr = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_VorschauDemoPosNr = New System.Windows.Forms.Timer(Me.components)
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.CmdImport_Vorgangbedingung = New System.Windows.Forms.Button()
        Me.CmdImport_Geschäftsart = New System.Windows.Forms.Button()
        Me.CmdImport_WaehrFakt = New System.Windows.Forms.Button()
        Me.CmdImport_Zielland = New System.Windows.Forms.Button()
        Me.CmdImport_StatWarNr = New System.Windows.Forms.Button()
        Me.CmdImport_Ursprungsland = New System.Windows.Forms.Button()
        Me.CmdImport_Gewicht = New System.Windows.Forms.Button()
        Me.CmdImport_Ursprungsregion = New System.Windows.Forms.Button()
        Me.CmdImport_Masseinheit = New System.Windows.Forms.Button()
        Me.CmdImport_GPreis = New System.Windows.Forms.Button()
        Me.CmdImport_ArtikelNichtMelden = New System.Windows.Forms.Button()
        Me.CmdVorgangarten = New System.Windows.Forms.Button()
        Me.CmdGeschäftsarten = New System.Windows.Forms.Button()
        Me.CMDImport_Magic_Vorgangbedingung = New System.Windows.Forms.Button()
        Me.CmdArtikelarten = New System.Windows.Forms.Button()
        Me.CmdVorgabe = New System.Windows.Forms.Button()
        Me.LblImport_Vorgangbedindung = New System.Windows.Forms.Label()
        Me.LblImport_Geschäftsart = New System.Windows.Forms.Label()
        Me.LblImport_WaehrFakt = New System.Windows.Forms.Label()
        Me.LblImport_Zielland = New System.Windows.Forms.Label()
        Me.lblInWelchemFeldSteht = New System.Windows.Forms.Label()
        Me.LblImport_StatWarNr = New System.Windows.Forms.Label()
        Me.LblImport_Ursprungsland = New System.Windows.Forms.Label()
        Me.LblImport_Gewicht = New System.Windows.Forms.Label()
        Me.LblImport_Ursprungsregion = New System.Windows.Forms.Label()
        Me.LblImport_Masseinheit = New System.Windows.Forms.Label()
        Me.LblImport_GPreis = New System.Windows.Forms.Label()
        Me.lblArtNrNichtMelden = New System.Windows.Forms.Label()
        Me.lblImport_ArtikelNichtMelden = New System.Windows.Forms.Label()
        Me.LBLVorschauLabel = New System.Windows.Forms.Label()
        Me.LBLVorgabeLabel = New System.Windows.Forms.Label()
        Me.LblVorschau = New System.Windows.Forms.Label()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.TxtVorgabe = New System.Windows.Forms.TextBox()
        Me.TxtImport_ArtikelNichtMelden = New System.Windows.Forms.TextBox()
        Me.TxtImport_Vorgangbedingung = New System.Windows.Forms.TextBox()
        Me.TxtImport_Geschäftsart = New System.Windows.Forms.TextBox()
        Me.TxtImport_WaehrFakt = New System.Windows.Forms.TextBox()
        Me.TxtImport_Zielland = New System.Windows.Forms.TextBox()
        Me.TxtImport_StatWarNr = New System.Windows.Forms.TextBox()
        Me.TxtImport_Ursprungsland = New System.Windows.Forms.TextBox()
        Me.TxtImport_Gewicht = New System.Windows.Forms.TextBox()
        Me.TxtImport_Ursprungsregion = New System.Windows.Forms.TextBox()
        Me.TxtImport_Masseinheit = New System.Windows.Forms.TextBox()
        Me.TxtImport_GPreis = New System.Windows.Forms.TextBox()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.PanelOben.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelOben.Controls.Add(Me.LblF2Hinweis)
        Me.PanelOben.Controls.Add(Me.ComboVorschauDemoPosNr)
        Me.PanelOben.Controls.Add(Me.ComboVorschauDemoBelegNr)
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.Controls.Add(Me.lblVorschauDemoPosNr)
        Me.PanelOben.Controls.Add(Me.LblVorschauDemoBelegNr)
        Me.PanelOben.Controls.Add(Me.LblMeldung)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(996, 82)
        Me.PanelOben.TabIndex = 0
        '
        'LblF2Hinweis
        '
        Me.LblF2Hinweis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblF2Hinweis.AutoSize = True
        Me.LblF2Hinweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblF2Hinweis.Location = New System.Drawing.Point(836, 52)
        Me.LblF2Hinweis.Name = "LblF2Hinweis"
        Me.LblF2Hinweis.Size = New System.Drawing.Size(126, 16)
        Me.LblF2Hinweis.TabIndex = 11
        Me.LblF2Hinweis.Text = "F2 Taste = Feldlupe"
        '
        'ComboVorschauDemoPosNr
        '
        Me.ComboVorschauDemoPosNr.FormattingEnabled = True
        Me.ComboVorschauDemoPosNr.Location = New System.Drawing.Point(175, 50)
        Me.ComboVorschauDemoPosNr.Name = "ComboVorschauDemoPosNr"
        Me.ComboVorschauDemoPosNr.Size = New System.Drawing.Size(241, 21)
        Me.ComboVorschauDemoPosNr.TabIndex = 1
        '
        'ComboVorschauDemoBelegNr
        '
        Me.ComboVorschauDemoBelegNr.FormattingEnabled = True
        Me.ComboVorschauDemoBelegNr.Location = New System.Drawing.Point(175, 23)
        Me.ComboVorschauDemoBelegNr.Name = "ComboVorschauDemoBelegNr"
        Me.ComboVorschauDemoBelegNr.Size = New System.Drawing.Size(241, 21)
        Me.ComboVorschauDemoBelegNr.TabIndex = 0
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.Location = New System.Drawing.Point(431, 36)
        Me.LblHeadline.Name = "LblHeadline"
        Me.LblHeadline.Size = New System.Drawing.Size(352, 31)
        Me.LblHeadline.TabIndex = 9
        Me.LblHeadline.Text = "Warenimporteinstellungen"
        '
        'lblVorschauDemoPosNr
        '
        Me.lblVorschauDemoPosNr.AutoSize = True
        Me.lblVorschauDemoPosNr.Location = New System.Drawing.Point(8, 54)
        Me.lblVorschauDemoPosNr.Name = "lblVorschauDemoPosNr"
        Me.lblVorschauDemoPosNr.Size = New System.Drawing.Size(134, 13)
        Me.lblVorschauDemoPosNr.TabIndex = 8
        Me.lblVorschauDemoPosNr.Text = "Position für Vorschaudaten"
        '
        'LblVorschauDemoBelegNr
        '
        Me.LblVorschauDemoBelegNr.AutoSize = True
        Me.LblVorschauDemoBelegNr.Location = New System.Drawing.Point(8, 26)
        Me.LblVorschauDemoBelegNr.Name = "LblVorschauDemoBelegNr"
        Me.LblVorschauDemoBelegNr.Size = New System.Drawing.Size(161, 13)
        Me.LblVorschauDemoBelegNr.TabIndex = 7
        Me.LblVorschauDemoBelegNr.Text = "Belegnummer für Vorschaudaten"
        '
        'LblMeldung
        '
        Me.LblMeldung.BackColor = System.Drawing.Color.Yellow
        Me.LblMeldung.Location = New System.Drawing.Point(0, 0)
        Me.LblMeldung.Name = "LblMeldung"
        Me.LblMeldung.Size = New System.Drawing.Size(785, 20)
        Me.LblMeldung.TabIndex = 6
        Me.LblMeldung.Text = "Meldung"
        Me.LblMeldung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblMeldung.Visible = False
        '
        'Timer_VorschauDemoBelegNr
        '
        Me.Timer_VorschauDemoBelegNr.Interval = 1000
        '
        'Timer_VorschauDemoPosNr
        '
        Me.Timer_VorschauDemoPosNr.Interval = 1000
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(12, 188)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(627, 10)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 37
        Me.Divider1.TabStop = False
        '
        'CmdImport_Vorgangbedingung
        '
        Me.CmdImport_Vorgangbedingung.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_Vorgangbedingung.Location = New System.Drawing.Point(314, 111)
        Me.CmdImport_Vorgangbedingung.Name = "CmdImport_Vorgangbedingung"
        Me.CmdImport_Vorgangbedingung.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_Vorgangbedingung.TabIndex = 1
        Me.CmdImport_Vorgangbedingung.UseVisualStyleBackColor = True
        '
        'CmdImport_Geschäftsart
        '
        Me.CmdImport_Geschäftsart.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_Geschäftsart.Location = New System.Drawing.Point(314, 137)
        Me.CmdImport_Geschäftsart.Name = "CmdImport_Geschäftsart"
        Me.CmdImport_Geschäftsart.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_Geschäftsart.TabIndex = 5
        Me.CmdImport_Geschäftsart.UseVisualStyleBackColor = True
        '
        'CmdImport_WaehrFakt
        '
        Me.CmdImport_WaehrFakt.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_WaehrFakt.Location = New System.Drawing.Point(314, 163)
        Me.CmdImport_WaehrFakt.Name = "CmdImport_WaehrFakt"
        Me.CmdImport_WaehrFakt.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_WaehrFakt.TabIndex = 8
        Me.CmdImport_WaehrFakt.UseVisualStyleBackColor = True
        '
        'CmdImport_Zielland
        '
        Me.CmdImport_Zielland.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_Zielland.Location = New System.Drawing.Point(617, 162)
        Me.CmdImport_Zielland.Name = "CmdImport_Zielland"
        Me.CmdImport_Zielland.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_Zielland.TabIndex = 11
        Me.CmdImport_Zielland.UseVisualStyleBackColor = True
        '
        'CmdImport_StatWarNr
        '
        Me.CmdImport_StatWarNr.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_StatWarNr.Location = New System.Drawing.Point(314, 217)
        Me.CmdImport_StatWarNr.Name = "CmdImport_StatWarNr"
        Me.CmdImport_StatWarNr.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_StatWarNr.TabIndex = 13
        Me.CmdImport_StatWarNr.UseVisualStyleBackColor = True
        '
        'CmdImport_Ursprungsland
        '
        Me.CmdImport_Ursprungsland.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_Ursprungsland.Location = New System.Drawing.Point(617, 216)
        Me.CmdImport_Ursprungsland.Name = "CmdImport_Ursprungsland"
        Me.CmdImport_Ursprungsland.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_Ursprungsland.TabIndex = 15
        Me.CmdImport_Ursprungsland.UseVisualStyleBackColor = True
        '
        'CmdImport_Gewicht
        '
        Me.CmdImport_Gewicht.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_Gewicht.Location = New System.Drawing.Point(314, 243)
        Me.CmdImport_Gewicht.Name = "CmdImport_Gewicht"
        Me.CmdImport_Gewicht.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_Gewicht.TabIndex = 17
        Me.CmdImport_Gewicht.UseVisualStyleBackColor = True
        '
        'CmdImport_Ursprungsregion
        '
        Me.CmdImport_Ursprungsregion.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_Ursprungsregion.Location = New System.Drawing.Point(617, 243)
        Me.CmdImport_Ursprungsregion.Name = "CmdImport_Ursprungsregion"
        Me.CmdImport_Ursprungsregion.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_Ursprungsregion.TabIndex = 19
        Me.CmdImport_Ursprungsregion.UseVisualStyleBackColor = True
        '
        'CmdImport_Masseinheit
        '
        Me.CmdImport_Masseinheit.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_Masseinheit.Location = New System.Drawing.Point(314, 269)
        Me.CmdImport_Masseinheit.Name = "CmdImport_Masseinheit"
        Me.CmdImport_Masseinheit.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_Masseinheit.TabIndex = 21
        Me.CmdImport_Masseinheit.UseVisualStyleBackColor = True
        '
        'CmdImport_GPreis
        '
        Me.CmdImport_GPreis.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_GPreis.Location = New System.Drawing.Point(617, 269)
        Me.CmdImport_GPreis.Name = "CmdImport_GPreis"
        Me.CmdImport_GPreis.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_GPreis.TabIndex = 23
        Me.CmdImport_GPreis.UseVisualStyleBackColor = True
        '
        'CmdImport_ArtikelNichtMelden
        '
        Me.CmdImport_ArtikelNichtMelden.Image = My.Resources.Resources.FunctionHS
        Me.CmdImport_ArtikelNichtMelden.Location = New System.Drawing.Point(617, 324)
        Me.CmdImport_ArtikelNichtMelden.Name = "CmdImport_ArtikelNichtMelden"
        Me.CmdImport_ArtikelNichtMelden.Size = New System.Drawing.Size(24, 20)
        Me.CmdImport_ArtikelNichtMelden.TabIndex = 25
        Me.CmdImport_ArtikelNichtMelden.UseVisualStyleBackColor = True
        '
        'CmdVorgangarten
        '
        Me.CmdVorgangarten.Location = New System.Drawing.Point(344, 110)
        Me.CmdVorgangarten.Name = "CmdVorgangarten"
        Me.CmdVorgangarten.Size = New System.Drawing.Size(91, 21)
        Me.CmdVorgangarten.TabIndex = 2
        Me.CmdVorgangarten.Text = "Vorgangarten"
        Me.CmdVorgangarten.UseVisualStyleBackColor = True
        '
        'CmdGeschäftsarten
        '
        Me.CmdGeschäftsarten.Location = New System.Drawing.Point(344, 137)
        Me.CmdGeschäftsarten.Name = "CmdGeschäftsarten"
        Me.CmdGeschäftsarten.Size = New System.Drawing.Size(91, 20)
        Me.CmdGeschäftsarten.TabIndex = 6
        Me.CmdGeschäftsarten.Text = "Geschäftsarten"
        Me.CmdGeschäftsarten.UseVisualStyleBackColor = True
        '
        'CMDImport_Magic_Vorgangbedingung
        '
        Me.CMDImport_Magic_Vorgangbedingung.Image = My.Resources.Resources.wizard
        Me.CMDImport_Magic_Vorgangbedingung.Location = New System.Drawing.Point(441, 107)
        Me.CMDImport_Magic_Vorgangbedingung.Name = "CMDImport_Magic_Vorgangbedingung"
        Me.CMDImport_Magic_Vorgangbedingung.Size = New System.Drawing.Size(24, 24)
        Me.CMDImport_Magic_Vorgangbedingung.TabIndex = 3
        Me.CMDImport_Magic_Vorgangbedingung.UseVisualStyleBackColor = True
        '
        'CmdArtikelarten
        '
        Me.CmdArtikelarten.Location = New System.Drawing.Point(647, 323)
        Me.CmdArtikelarten.Name = "CmdArtikelarten"
        Me.CmdArtikelarten.Size = New System.Drawing.Size(91, 20)
        Me.CmdArtikelarten.TabIndex = 26
        Me.CmdArtikelarten.Text = "Artikelarten"
        Me.CmdArtikelarten.UseVisualStyleBackColor = True
        '
        'CmdVorgabe
        '
        Me.CmdVorgabe.Image = My.Resources.Resources.arrow_up
        Me.CmdVorgabe.Location = New System.Drawing.Point(64, 394)
        Me.CmdVorgabe.Name = "CmdVorgabe"
        Me.CmdVorgabe.Size = New System.Drawing.Size(24, 38)
        Me.CmdVorgabe.TabIndex = 27
        Me.CmdVorgabe.UseVisualStyleBackColor = True
        '
        'LblImport_Vorgangbedindung
        '
        Me.LblImport_Vorgangbedindung.AutoSize = True
        Me.LblImport_Vorgangbedindung.Location = New System.Drawing.Point(9, 85)
        Me.LblImport_Vorgangbedindung.Name = "LblImport_Vorgangbedindung"
        Me.LblImport_Vorgangbedindung.Size = New System.Drawing.Size(720, 13)
        Me.LblImport_Vorgangbedindung.TabIndex = 68
        Me.LblImport_Vorgangbedindung.Text = "Bedingung, damit der Vorgang ein relevanter Import Vorgang ist. Das Ergebnis muss" & _
    " true oder false sein! (Üblicherweise Prüfung auf Land + Vorgangart)"
        '
        'LblImport_Geschäftsart
        '
        Me.LblImport_Geschäftsart.Location = New System.Drawing.Point(9, 140)
        Me.LblImport_Geschäftsart.Name = "LblImport_Geschäftsart"
        Me.LblImport_Geschäftsart.Size = New System.Drawing.Size(115, 15)
        Me.LblImport_Geschäftsart.TabIndex = 69
        Me.LblImport_Geschäftsart.Text = "IDES Geschäftsart"
        '
        'LblImport_WaehrFakt
        '
        Me.LblImport_WaehrFakt.Location = New System.Drawing.Point(9, 166)
        Me.LblImport_WaehrFakt.Name = "LblImport_WaehrFakt"
        Me.LblImport_WaehrFakt.Size = New System.Drawing.Size(115, 15)
        Me.LblImport_WaehrFakt.TabIndex = 70
        Me.LblImport_WaehrFakt.Text = "Währungsfaktor"
        '
        'LblImport_Zielland
        '
        Me.LblImport_Zielland.Location = New System.Drawing.Point(344, 165)
        Me.LblImport_Zielland.Name = "LblImport_Zielland"
        Me.LblImport_Zielland.Size = New System.Drawing.Size(91, 13)
        Me.LblImport_Zielland.TabIndex = 9
        Me.LblImport_Zielland.Text = "Landnummer"
        '
        'lblInWelchemFeldSteht
        '
        Me.lblInWelchemFeldSteht.AutoSize = True
        Me.lblInWelchemFeldSteht.Location = New System.Drawing.Point(9, 201)
        Me.lblInWelchemFeldSteht.Name = "lblInWelchemFeldSteht"
        Me.lblInWelchemFeldSteht.Size = New System.Drawing.Size(356, 13)
        Me.lblInWelchemFeldSteht.TabIndex = 72
        Me.lblInWelchemFeldSteht.Text = "Betrifft Vorgangposition: In welchem Feld steht... bzw. woraus ergibt sich..."
        '
        'LblImport_StatWarNr
        '
        Me.LblImport_StatWarNr.Location = New System.Drawing.Point(9, 220)
        Me.LblImport_StatWarNr.Name = "LblImport_StatWarNr"
        Me.LblImport_StatWarNr.Size = New System.Drawing.Size(115, 15)
        Me.LblImport_StatWarNr.TabIndex = 73
        Me.LblImport_StatWarNr.Text = "stat. Warennummer"
        '
        'LblImport_Ursprungsland
        '
        Me.LblImport_Ursprungsland.Location = New System.Drawing.Point(344, 220)
        Me.LblImport_Ursprungsland.Name = "LblImport_Ursprungsland"
        Me.LblImport_Ursprungsland.Size = New System.Drawing.Size(91, 13)
        Me.LblImport_Ursprungsland.TabIndex = 74
        Me.LblImport_Ursprungsland.Text = "Ursprungsland"
        '
        'LblImport_Gewicht
        '
        Me.LblImport_Gewicht.Location = New System.Drawing.Point(9, 247)
        Me.LblImport_Gewicht.Name = "LblImport_Gewicht"
        Me.LblImport_Gewicht.Size = New System.Drawing.Size(115, 15)
        Me.LblImport_Gewicht.TabIndex = 75
        Me.LblImport_Gewicht.Text = "GesGewicht der Pos"
        '
        'LblImport_Ursprungsregion
        '
        Me.LblImport_Ursprungsregion.Location = New System.Drawing.Point(344, 246)
        Me.LblImport_Ursprungsregion.Name = "LblImport_Ursprungsregion"
        Me.LblImport_Ursprungsregion.Size = New System.Drawing.Size(91, 13)
        Me.LblImport_Ursprungsregion.TabIndex = 76
        Me.LblImport_Ursprungsregion.Text = "Zielregion"
        '
        'LblImport_Masseinheit
        '
        Me.LblImport_Masseinheit.Location = New System.Drawing.Point(9, 272)
        Me.LblImport_Masseinheit.Name = "LblImport_Masseinheit"
        Me.LblImport_Masseinheit.Size = New System.Drawing.Size(115, 15)
        Me.LblImport_Masseinheit.TabIndex = 77
        Me.LblImport_Masseinheit.Text = "besondere Maßeinheit"
        '
        'LblImport_GPreis
        '
        Me.LblImport_GPreis.Location = New System.Drawing.Point(344, 272)
        Me.LblImport_GPreis.Name = "LblImport_GPreis"
        Me.LblImport_GPreis.Size = New System.Drawing.Size(91, 13)
        Me.LblImport_GPreis.TabIndex = 78
        Me.LblImport_GPreis.Text = "GesPreis der Pos"
        '
        'lblArtNrNichtMelden
        '
        Me.lblArtNrNichtMelden.AutoSize = True
        Me.lblArtNrNichtMelden.Location = New System.Drawing.Point(9, 298)
        Me.lblArtNrNichtMelden.Name = "lblArtNrNichtMelden"
        Me.lblArtNrNichtMelden.Size = New System.Drawing.Size(537, 13)
        Me.lblArtNrNichtMelden.TabIndex = 79
        Me.lblArtNrNichtMelden.Text = "Welches Merkmal hat ein Artikel, der NICHT gemeldet werden soll? (Ist true, wenn " & _
    "der Artikel nicht zu melden ist)"
        '
        'lblImport_ArtikelNichtMelden
        '
        Me.lblImport_ArtikelNichtMelden.AutoSize = True
        Me.lblImport_ArtikelNichtMelden.Location = New System.Drawing.Point(9, 327)
        Me.lblImport_ArtikelNichtMelden.Name = "lblImport_ArtikelNichtMelden"
        Me.lblImport_ArtikelNichtMelden.Size = New System.Drawing.Size(99, 13)
        Me.lblImport_ArtikelNichtMelden.TabIndex = 80
        Me.lblImport_ArtikelNichtMelden.Text = "Artikel nicht melden"
        '
        'LBLVorschauLabel
        '
        Me.LBLVorschauLabel.AutoSize = True
        Me.LBLVorschauLabel.Location = New System.Drawing.Point(7, 373)
        Me.LBLVorschauLabel.Name = "LBLVorschauLabel"
        Me.LBLVorschauLabel.Size = New System.Drawing.Size(52, 13)
        Me.LBLVorschauLabel.TabIndex = 81
        Me.LBLVorschauLabel.Text = "Vorschau"
        '
        'LBLVorgabeLabel
        '
        Me.LBLVorgabeLabel.AutoSize = True
        Me.LBLVorgabeLabel.Location = New System.Drawing.Point(9, 394)
        Me.LBLVorgabeLabel.Name = "LBLVorgabeLabel"
        Me.LBLVorgabeLabel.Size = New System.Drawing.Size(47, 13)
        Me.LBLVorgabeLabel.TabIndex = 82
        Me.LBLVorgabeLabel.Text = "Vorgabe"
        '
        'LblVorschau
        '
        Me.LblVorschau.BackColor = System.Drawing.Color.LightCyan
        Me.LblVorschau.Location = New System.Drawing.Point(68, 367)
        Me.LblVorschau.Name = "LblVorschau"
        Me.LblVorschau.Size = New System.Drawing.Size(720, 24)
        Me.LblVorschau.TabIndex = 83
        Me.LblVorschau.Text = "Vorschau"
        Me.LblVorschau.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblHinweis
        '
        Me.LblHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblHinweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHinweis.Location = New System.Drawing.Point(794, 85)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(170, 417)
        Me.LblHinweis.TabIndex = 84
        Me.LblHinweis.Visible = False
        '
        'TxtVorgabe
        '
        Me.TxtVorgabe.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtVorgabe.Location = New System.Drawing.Point(94, 394)
        Me.TxtVorgabe.Multiline = True
        Me.TxtVorgabe.Name = "TxtVorgabe"
        Me.TxtVorgabe.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtVorgabe.Size = New System.Drawing.Size(694, 108)
        Me.TxtVorgabe.TabIndex = 28
        Me.TxtVorgabe.Tag = "indirekt"
        '
        'TxtImport_ArtikelNichtMelden
        '
        Me.TxtImport_ArtikelNichtMelden.Location = New System.Drawing.Point(138, 324)
        Me.TxtImport_ArtikelNichtMelden.Name = "TxtImport_ArtikelNichtMelden"
        Me.TxtImport_ArtikelNichtMelden.Size = New System.Drawing.Size(473, 20)
        Me.TxtImport_ArtikelNichtMelden.TabIndex = 24
        '
        'TxtImport_Vorgangbedingung
        '
        Me.TxtImport_Vorgangbedingung.Location = New System.Drawing.Point(9, 111)
        Me.TxtImport_Vorgangbedingung.Name = "TxtImport_Vorgangbedingung"
        Me.TxtImport_Vorgangbedingung.Size = New System.Drawing.Size(296, 20)
        Me.TxtImport_Vorgangbedingung.TabIndex = 0
        '
        'TxtImport_Geschäftsart
        '
        Me.TxtImport_Geschäftsart.Location = New System.Drawing.Point(138, 137)
        Me.TxtImport_Geschäftsart.Name = "TxtImport_Geschäftsart"
        Me.TxtImport_Geschäftsart.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_Geschäftsart.TabIndex = 4
        '
        'TxtImport_WaehrFakt
        '
        Me.TxtImport_WaehrFakt.Location = New System.Drawing.Point(138, 163)
        Me.TxtImport_WaehrFakt.Name = "TxtImport_WaehrFakt"
        Me.TxtImport_WaehrFakt.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_WaehrFakt.TabIndex = 7
        '
        'TxtImport_Zielland
        '
        Me.TxtImport_Zielland.Location = New System.Drawing.Point(441, 163)
        Me.TxtImport_Zielland.Name = "TxtImport_Zielland"
        Me.TxtImport_Zielland.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_Zielland.TabIndex = 10
        '
        'TxtImport_StatWarNr
        '
        Me.TxtImport_StatWarNr.Location = New System.Drawing.Point(138, 217)
        Me.TxtImport_StatWarNr.Name = "TxtImport_StatWarNr"
        Me.TxtImport_StatWarNr.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_StatWarNr.TabIndex = 12
        '
        'TxtImport_Ursprungsland
        '
        Me.TxtImport_Ursprungsland.Location = New System.Drawing.Point(441, 217)
        Me.TxtImport_Ursprungsland.Name = "TxtImport_Ursprungsland"
        Me.TxtImport_Ursprungsland.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_Ursprungsland.TabIndex = 14
        '
        'TxtImport_Gewicht
        '
        Me.TxtImport_Gewicht.Location = New System.Drawing.Point(138, 243)
        Me.TxtImport_Gewicht.Name = "TxtImport_Gewicht"
        Me.TxtImport_Gewicht.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_Gewicht.TabIndex = 16
        '
        'TxtImport_Ursprungsregion
        '
        Me.TxtImport_Ursprungsregion.Location = New System.Drawing.Point(441, 243)
        Me.TxtImport_Ursprungsregion.Name = "TxtImport_Ursprungsregion"
        Me.TxtImport_Ursprungsregion.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_Ursprungsregion.TabIndex = 18
        '
        'TxtImport_Masseinheit
        '
        Me.TxtImport_Masseinheit.Location = New System.Drawing.Point(138, 269)
        Me.TxtImport_Masseinheit.Name = "TxtImport_Masseinheit"
        Me.TxtImport_Masseinheit.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_Masseinheit.TabIndex = 20
        '
        'TxtImport_GPreis
        '
        Me.TxtImport_GPreis.Location = New System.Drawing.Point(441, 269)
        Me.TxtImport_GPreis.Name = "TxtImport_GPreis"
        Me.TxtImport_GPreis.Size = New System.Drawing.Size(170, 20)
        Me.TxtImport_GPreis.TabIndex = 22
        '
        'FrmWarenimport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(996, 516)
        Me.Controls.Add(Me.TxtImport_GPreis)
        Me.Controls.Add(Me.TxtImport_Masseinheit)
        Me.Controls.Add(Me.TxtImport_Ursprungsregion)
        Me.Controls.Add(Me.TxtImport_Gewicht)
        Me.Controls.Add(Me.TxtImport_Ursprungsland)
        Me.Controls.Add(Me.TxtImport_StatWarNr)
        Me.Controls.Add(Me.TxtImport_Zielland)
        Me.Controls.Add(Me.TxtImport_WaehrFakt)
        Me.Controls.Add(Me.TxtImport_Geschäftsart)
        Me.Controls.Add(Me.TxtImport_Vorgangbedingung)
        Me.Controls.Add(Me.TxtImport_ArtikelNichtMelden)
        Me.Controls.Add(Me.TxtVorgabe)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.LblVorschau)
        Me.Controls.Add(Me.LBLVorgabeLabel)
        Me.Controls.Add(Me.LBLVorschauLabel)
        Me.Controls.Add(Me.lblImport_ArtikelNichtMelden)
        Me.Controls.Add(Me.lblArtNrNichtMelden)
        Me.Controls.Add(Me.LblImport_GPreis)
        Me.Controls.Add(Me.LblImport_Masseinheit)
        Me.Controls.Add(Me.LblImport_Ursprungsregion)
        Me.Controls.Add(Me.LblImport_Gewicht)
        Me.Controls.Add(Me.LblImport_Ursprungsland)
        Me.Controls.Add(Me.LblImport_StatWarNr)
        Me.Controls.Add(Me.lblInWelchemFeldSteht)
        Me.Controls.Add(Me.LblImport_Zielland)
        Me.Controls.Add(Me.LblImport_WaehrFakt)
        Me.Controls.Add(Me.LblImport_Geschäftsart)
        Me.Controls.Add(Me.LblImport_Vorgangbedindung)
        Me.Controls.Add(Me.CmdVorgabe)
        Me.Controls.Add(Me.CmdArtikelarten)
        Me.Controls.Add(Me.CMDImport_Magic_Vorgangbedingung)
        Me.Controls.Add(Me.CmdGeschäftsarten)
        Me.Controls.Add(Me.CmdVorgangarten)
        Me.Controls.Add(Me.CmdImport_ArtikelNichtMelden)
        Me.Controls.Add(Me.CmdImport_GPreis)
        Me.Controls.Add(Me.CmdImport_Masseinheit)
        Me.Controls.Add(Me.CmdImport_Ursprungsregion)
        Me.Controls.Add(Me.CmdImport_Gewicht)
        Me.Controls.Add(Me.CmdImport_Ursprungsland)
        Me.Controls.Add(Me.CmdImport_StatWarNr)
        Me.Controls.Add(Me.CmdImport_Zielland)
        Me.Controls.Add(Me.CmdImport_WaehrFakt)
        Me.Controls.Add(Me.CmdImport_Geschäftsart)
        Me.Controls.Add(Me.CmdImport_Vorgangbedingung)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmWarenimport"
        Me.Text = "  "
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents Timer_VorschauDemoBelegNr As System.Windows.Forms.Timer
    Friend WithEvents Timer_VorschauDemoPosNr As System.Windows.Forms.Timer
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents CmdImport_Vorgangbedingung As System.Windows.Forms.Button
    Friend WithEvents CmdImport_Geschäftsart As System.Windows.Forms.Button
    Friend WithEvents CmdImport_WaehrFakt As System.Windows.Forms.Button
    Friend WithEvents CmdImport_Zielland As System.Windows.Forms.Button
    Friend WithEvents CmdImport_StatWarNr As System.Windows.Forms.Button
    Friend WithEvents CmdImport_Ursprungsland As System.Windows.Forms.Button
    Friend WithEvents CmdImport_Gewicht As System.Windows.Forms.Button
    Friend WithEvents CmdImport_Ursprungsregion As System.Windows.Forms.Button
    Friend WithEvents CmdImport_Masseinheit As System.Windows.Forms.Button
    Friend WithEvents CmdImport_GPreis As System.Windows.Forms.Button
    Friend WithEvents CmdImport_ArtikelNichtMelden As System.Windows.Forms.Button
    Friend WithEvents CmdVorgangarten As System.Windows.Forms.Button
    Friend WithEvents CmdGeschäftsarten As System.Windows.Forms.Button
    Friend WithEvents CMDImport_Magic_Vorgangbedingung As System.Windows.Forms.Button
    Friend WithEvents CmdArtikelarten As System.Windows.Forms.Button
    Friend WithEvents CmdVorgabe As System.Windows.Forms.Button
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblVorschauDemoPosNr As System.Windows.Forms.Label
    Friend WithEvents LblVorschauDemoBelegNr As System.Windows.Forms.Label
    Friend WithEvents LblMeldung As System.Windows.Forms.Label
    Friend WithEvents ComboVorschauDemoPosNr As System.Windows.Forms.ComboBox
    Friend WithEvents ComboVorschauDemoBelegNr As System.Windows.Forms.ComboBox
    Friend WithEvents LblImport_Vorgangbedindung As System.Windows.Forms.Label
    Friend WithEvents LblImport_Geschäftsart As System.Windows.Forms.Label
    Friend WithEvents LblImport_WaehrFakt As System.Windows.Forms.Label
    Friend WithEvents LblImport_Zielland As System.Windows.Forms.Label
    Friend WithEvents lblInWelchemFeldSteht As System.Windows.Forms.Label
    Friend WithEvents LblImport_StatWarNr As System.Windows.Forms.Label
    Friend WithEvents LblImport_Ursprungsland As System.Windows.Forms.Label
    Friend WithEvents LblImport_Gewicht As System.Windows.Forms.Label
    Friend WithEvents LblImport_Ursprungsregion As System.Windows.Forms.Label
    Friend WithEvents LblImport_Masseinheit As System.Windows.Forms.Label
    Friend WithEvents LblImport_GPreis As System.Windows.Forms.Label
    Friend WithEvents lblArtNrNichtMelden As System.Windows.Forms.Label
    Friend WithEvents lblImport_ArtikelNichtMelden As System.Windows.Forms.Label
    Friend WithEvents LBLVorschauLabel As System.Windows.Forms.Label
    Friend WithEvents LBLVorgabeLabel As System.Windows.Forms.Label
    Friend WithEvents LblVorschau As System.Windows.Forms.Label
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents TxtVorgabe As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_ArtikelNichtMelden As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_Vorgangbedingung As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_Geschäftsart As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_WaehrFakt As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_Zielland As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_StatWarNr As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_Ursprungsland As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_Gewicht As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_Ursprungsregion As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_Masseinheit As System.Windows.Forms.TextBox
    Friend WithEvents TxtImport_GPreis As System.Windows.Forms.TextBox
    Friend WithEvents LblF2Hinweis As System.Windows.Forms.Label
End Class
