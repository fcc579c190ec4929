<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWarenexport
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.CmdExport_Vorgangbedingung = New System.Windows.Forms.Button()
        Me.CmdExport_Geschäftsart = New System.Windows.Forms.Button()
        Me.CmdExport_WaehrFakt = New System.Windows.Forms.Button()
        Me.CmdExport_Zielland = New System.Windows.Forms.Button()
        Me.CmdExport_StatWarNr = New System.Windows.Forms.Button()
        Me.CmdExport_Ursprungsland = New System.Windows.Forms.Button()
        Me.CmdExport_Gewicht = New System.Windows.Forms.Button()
        Me.CmdExport_Ursprungsregion = New System.Windows.Forms.Button()
        Me.CmdExport_Masseinheit = New System.Windows.Forms.Button()
        Me.CmdExport_GPreis = New System.Windows.Forms.Button()
        Me.cmdExport_ArtikelNichtMelden = New System.Windows.Forms.Button()
        Me.CmdVorgangarten = New System.Windows.Forms.Button()
        Me.CmdGeschäftsarten = New System.Windows.Forms.Button()
        Me.CMDExport_Magic_Vorgangbedingung = New System.Windows.Forms.Button()
        Me.CmdArtikelarten = New System.Windows.Forms.Button()
        Me.CmdVorgabe = New System.Windows.Forms.Button()
        Me.LblExport_Vorgangbedindung = New System.Windows.Forms.Label()
        Me.LblExport_Geschäftsart = New System.Windows.Forms.Label()
        Me.LblExport_WaehrFakt = New System.Windows.Forms.Label()
        Me.LblExport_Zielland = New System.Windows.Forms.Label()
        Me.lblInWelchemFeldSteht = New System.Windows.Forms.Label()
        Me.LblExport_StatWarNr = New System.Windows.Forms.Label()
        Me.LblExport_Ursprungsland = New System.Windows.Forms.Label()
        Me.LblExport_Gewicht = New System.Windows.Forms.Label()
        Me.LblExport_Ursprungsregion = New System.Windows.Forms.Label()
        Me.LblExport_Masseinheit = New System.Windows.Forms.Label()
        Me.LblExport_GPreis = New System.Windows.Forms.Label()
        Me.lblArtNrNichtMelden = New System.Windows.Forms.Label()
        Me.lblExport_ArtikelNichtMelden = New System.Windows.Forms.Label()
        Me.LBLVorschauLabel = New System.Windows.Forms.Label()
        Me.LBLVorgabeLabel = New System.Windows.Forms.Label()
        Me.LblVorschau = New System.Windows.Forms.Label()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.TxtVorgabe = New System.Windows.Forms.TextBox()
        Me.TxtExport_ArtikelNichtMelden = New System.Windows.Forms.TextBox()
        Me.TxtExport_Vorgangbedingung = New System.Windows.Forms.TextBox()
        Me.TxtExport_Geschäftsart = New System.Windows.Forms.TextBox()
        Me.TXTExport_WaehrFakt = New System.Windows.Forms.TextBox()
        Me.TXTExport_Zielland = New System.Windows.Forms.TextBox()
        Me.TxtExport_StatWarNr = New System.Windows.Forms.TextBox()
        Me.TxtExport_Ursprungsland = New System.Windows.Forms.TextBox()
        Me.TxtExport_Gewicht = New System.Windows.Forms.TextBox()
        Me.TxtExport_Ursprungsregion = New System.Windows.Forms.TextBox()
        Me.TxtExport_Masseinheit = New System.Windows.Forms.TextBox()
        Me.TXTExport_GPreis = New System.Windows.Forms.TextBox()
        Me.CmdExport_UStIdNr = New System.Windows.Forms.Button()
        Me.LblExport_UStIdNr = New System.Windows.Forms.Label()
        Me.TxtExport_UStIdNr = New System.Windows.Forms.TextBox()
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
        Me.LblF2Hinweis.Location = New System.Drawing.Point(841, 51)
        Me.LblF2Hinweis.Name = "LblF2Hinweis"
        Me.LblF2Hinweis.Size = New System.Drawing.Size(126, 16)
        Me.LblF2Hinweis.TabIndex = 10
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
        Me.LblHeadline.Text = "Warenexporteinstellungen"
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
        Me.Divider1.Location = New System.Drawing.Point(12, 215)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(627, 10)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 37
        Me.Divider1.TabStop = False
        '
        'CmdExport_Vorgangbedingung
        '
        Me.CmdExport_Vorgangbedingung.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_Vorgangbedingung.Location = New System.Drawing.Point(314, 111)
        Me.CmdExport_Vorgangbedingung.Name = "CmdExport_Vorgangbedingung"
        Me.CmdExport_Vorgangbedingung.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_Vorgangbedingung.TabIndex = 1
        Me.CmdExport_Vorgangbedingung.UseVisualStyleBackColor = True
        '
        'CmdExport_Geschäftsart
        '
        Me.CmdExport_Geschäftsart.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_Geschäftsart.Location = New System.Drawing.Point(314, 137)
        Me.CmdExport_Geschäftsart.Name = "CmdExport_Geschäftsart"
        Me.CmdExport_Geschäftsart.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_Geschäftsart.TabIndex = 5
        Me.CmdExport_Geschäftsart.UseVisualStyleBackColor = True
        '
        'CmdExport_WaehrFakt
        '
        Me.CmdExport_WaehrFakt.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_WaehrFakt.Location = New System.Drawing.Point(314, 163)
        Me.CmdExport_WaehrFakt.Name = "CmdExport_WaehrFakt"
        Me.CmdExport_WaehrFakt.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_WaehrFakt.TabIndex = 8
        Me.CmdExport_WaehrFakt.UseVisualStyleBackColor = True
        '
        'CmdExport_Zielland
        '
        Me.CmdExport_Zielland.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_Zielland.Location = New System.Drawing.Point(617, 162)
        Me.CmdExport_Zielland.Name = "CmdExport_Zielland"
        Me.CmdExport_Zielland.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_Zielland.TabIndex = 10
        Me.CmdExport_Zielland.UseVisualStyleBackColor = True
        '
        'CmdExport_StatWarNr
        '
        Me.CmdExport_StatWarNr.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_StatWarNr.Location = New System.Drawing.Point(314, 244)
        Me.CmdExport_StatWarNr.Name = "CmdExport_StatWarNr"
        Me.CmdExport_StatWarNr.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_StatWarNr.TabIndex = 14
        Me.CmdExport_StatWarNr.UseVisualStyleBackColor = True
        '
        'CmdExport_Ursprungsland
        '
        Me.CmdExport_Ursprungsland.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_Ursprungsland.Location = New System.Drawing.Point(617, 243)
        Me.CmdExport_Ursprungsland.Name = "CmdExport_Ursprungsland"
        Me.CmdExport_Ursprungsland.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_Ursprungsland.TabIndex = 16
        Me.CmdExport_Ursprungsland.UseVisualStyleBackColor = True
        '
        'CmdExport_Gewicht
        '
        Me.CmdExport_Gewicht.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_Gewicht.Location = New System.Drawing.Point(314, 270)
        Me.CmdExport_Gewicht.Name = "CmdExport_Gewicht"
        Me.CmdExport_Gewicht.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_Gewicht.TabIndex = 18
        Me.CmdExport_Gewicht.UseVisualStyleBackColor = True
        '
        'CmdExport_Ursprungsregion
        '
        Me.CmdExport_Ursprungsregion.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_Ursprungsregion.Location = New System.Drawing.Point(617, 270)
        Me.CmdExport_Ursprungsregion.Name = "CmdExport_Ursprungsregion"
        Me.CmdExport_Ursprungsregion.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_Ursprungsregion.TabIndex = 20
        Me.CmdExport_Ursprungsregion.UseVisualStyleBackColor = True
        '
        'CmdExport_Masseinheit
        '
        Me.CmdExport_Masseinheit.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_Masseinheit.Location = New System.Drawing.Point(314, 296)
        Me.CmdExport_Masseinheit.Name = "CmdExport_Masseinheit"
        Me.CmdExport_Masseinheit.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_Masseinheit.TabIndex = 22
        Me.CmdExport_Masseinheit.UseVisualStyleBackColor = True
        '
        'CmdExport_GPreis
        '
        Me.CmdExport_GPreis.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_GPreis.Location = New System.Drawing.Point(617, 296)
        Me.CmdExport_GPreis.Name = "CmdExport_GPreis"
        Me.CmdExport_GPreis.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_GPreis.TabIndex = 24
        Me.CmdExport_GPreis.UseVisualStyleBackColor = True
        '
        'cmdExport_ArtikelNichtMelden
        '
        Me.cmdExport_ArtikelNichtMelden.Image = My.Resources.Resources.FunctionHS
        Me.cmdExport_ArtikelNichtMelden.Location = New System.Drawing.Point(614, 354)
        Me.cmdExport_ArtikelNichtMelden.Name = "cmdExport_ArtikelNichtMelden"
        Me.cmdExport_ArtikelNichtMelden.Size = New System.Drawing.Size(24, 20)
        Me.cmdExport_ArtikelNichtMelden.TabIndex = 26
        Me.cmdExport_ArtikelNichtMelden.UseVisualStyleBackColor = True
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
        'CMDExport_Magic_Vorgangbedingung
        '
        Me.CMDExport_Magic_Vorgangbedingung.Image = My.Resources.Resources.wizard
        Me.CMDExport_Magic_Vorgangbedingung.Location = New System.Drawing.Point(441, 107)
        Me.CMDExport_Magic_Vorgangbedingung.Name = "CMDExport_Magic_Vorgangbedingung"
        Me.CMDExport_Magic_Vorgangbedingung.Size = New System.Drawing.Size(24, 24)
        Me.CMDExport_Magic_Vorgangbedingung.TabIndex = 3
        Me.CMDExport_Magic_Vorgangbedingung.UseVisualStyleBackColor = True
        '
        'CmdArtikelarten
        '
        Me.CmdArtikelarten.Location = New System.Drawing.Point(644, 353)
        Me.CmdArtikelarten.Name = "CmdArtikelarten"
        Me.CmdArtikelarten.Size = New System.Drawing.Size(91, 20)
        Me.CmdArtikelarten.TabIndex = 27
        Me.CmdArtikelarten.Text = "Artikelarten"
        Me.CmdArtikelarten.UseVisualStyleBackColor = True
        '
        'CmdVorgabe
        '
        Me.CmdVorgabe.Image = My.Resources.Resources.arrow_up
        Me.CmdVorgabe.Location = New System.Drawing.Point(65, 424)
        Me.CmdVorgabe.Name = "CmdVorgabe"
        Me.CmdVorgabe.Size = New System.Drawing.Size(24, 38)
        Me.CmdVorgabe.TabIndex = 28
        Me.CmdVorgabe.UseVisualStyleBackColor = True
        '
        'LblExport_Vorgangbedindung
        '
        Me.LblExport_Vorgangbedindung.AutoSize = True
        Me.LblExport_Vorgangbedindung.Location = New System.Drawing.Point(9, 85)
        Me.LblExport_Vorgangbedindung.Name = "LblExport_Vorgangbedindung"
        Me.LblExport_Vorgangbedindung.Size = New System.Drawing.Size(721, 13)
        Me.LblExport_Vorgangbedindung.TabIndex = 68
        Me.LblExport_Vorgangbedindung.Text = "Bedingung, damit der Vorgang ein relevanter Export Vorgang ist. Das Ergebnis muss" & _
            " true oder false sein! (Üblicherweise Prüfung auf Land + Vorgangart)"
        '
        'LblExport_Geschäftsart
        '
        Me.LblExport_Geschäftsart.Location = New System.Drawing.Point(9, 140)
        Me.LblExport_Geschäftsart.Name = "LblExport_Geschäftsart"
        Me.LblExport_Geschäftsart.Size = New System.Drawing.Size(115, 15)
        Me.LblExport_Geschäftsart.TabIndex = 69
        Me.LblExport_Geschäftsart.Text = "IDES Geschäftsart"
        '
        'LblExport_WaehrFakt
        '
        Me.LblExport_WaehrFakt.Location = New System.Drawing.Point(9, 166)
        Me.LblExport_WaehrFakt.Name = "LblExport_WaehrFakt"
        Me.LblExport_WaehrFakt.Size = New System.Drawing.Size(115, 15)
        Me.LblExport_WaehrFakt.TabIndex = 70
        Me.LblExport_WaehrFakt.Text = "Währungsfaktor"
        '
        'LblExport_Zielland
        '
        Me.LblExport_Zielland.Location = New System.Drawing.Point(344, 165)
        Me.LblExport_Zielland.Name = "LblExport_Zielland"
        Me.LblExport_Zielland.Size = New System.Drawing.Size(91, 13)
        Me.LblExport_Zielland.TabIndex = 71
        Me.LblExport_Zielland.Text = "Landnummer"
        '
        'lblInWelchemFeldSteht
        '
        Me.lblInWelchemFeldSteht.AutoSize = True
        Me.lblInWelchemFeldSteht.Location = New System.Drawing.Point(9, 228)
        Me.lblInWelchemFeldSteht.Name = "lblInWelchemFeldSteht"
        Me.lblInWelchemFeldSteht.Size = New System.Drawing.Size(356, 13)
        Me.lblInWelchemFeldSteht.TabIndex = 72
        Me.lblInWelchemFeldSteht.Text = "Betrifft Vorgangposition: In welchem Feld steht... bzw. woraus ergibt sich..."
        '
        'LblExport_StatWarNr
        '
        Me.LblExport_StatWarNr.Location = New System.Drawing.Point(9, 247)
        Me.LblExport_StatWarNr.Name = "LblExport_StatWarNr"
        Me.LblExport_StatWarNr.Size = New System.Drawing.Size(115, 15)
        Me.LblExport_StatWarNr.TabIndex = 73
        Me.LblExport_StatWarNr.Text = "stat. Warennummer"
        '
        'LblExport_Ursprungsland
        '
        Me.LblExport_Ursprungsland.Location = New System.Drawing.Point(344, 247)
        Me.LblExport_Ursprungsland.Name = "LblExport_Ursprungsland"
        Me.LblExport_Ursprungsland.Size = New System.Drawing.Size(91, 13)
        Me.LblExport_Ursprungsland.TabIndex = 74
        Me.LblExport_Ursprungsland.Text = "Ursprungsland"
        '
        'LblExport_Gewicht
        '
        Me.LblExport_Gewicht.Location = New System.Drawing.Point(9, 274)
        Me.LblExport_Gewicht.Name = "LblExport_Gewicht"
        Me.LblExport_Gewicht.Size = New System.Drawing.Size(115, 15)
        Me.LblExport_Gewicht.TabIndex = 75
        Me.LblExport_Gewicht.Text = "GesGewicht der Pos"
        '
        'LblExport_Ursprungsregion
        '
        Me.LblExport_Ursprungsregion.Location = New System.Drawing.Point(344, 273)
        Me.LblExport_Ursprungsregion.Name = "LblExport_Ursprungsregion"
        Me.LblExport_Ursprungsregion.Size = New System.Drawing.Size(91, 13)
        Me.LblExport_Ursprungsregion.TabIndex = 76
        Me.LblExport_Ursprungsregion.Text = "Ursprungsregion"
        '
        'LblExport_Masseinheit
        '
        Me.LblExport_Masseinheit.Location = New System.Drawing.Point(9, 299)
        Me.LblExport_Masseinheit.Name = "LblExport_Masseinheit"
        Me.LblExport_Masseinheit.Size = New System.Drawing.Size(115, 15)
        Me.LblExport_Masseinheit.TabIndex = 77
        Me.LblExport_Masseinheit.Text = "besondere Maßeinheit"
        '
        'LblExport_GPreis
        '
        Me.LblExport_GPreis.Location = New System.Drawing.Point(344, 299)
        Me.LblExport_GPreis.Name = "LblExport_GPreis"
        Me.LblExport_GPreis.Size = New System.Drawing.Size(91, 13)
        Me.LblExport_GPreis.TabIndex = 20
        Me.LblExport_GPreis.Text = "GesPreis der Pos"
        '
        'lblArtNrNichtMelden
        '
        Me.lblArtNrNichtMelden.AutoSize = True
        Me.lblArtNrNichtMelden.Location = New System.Drawing.Point(6, 328)
        Me.lblArtNrNichtMelden.Name = "lblArtNrNichtMelden"
        Me.lblArtNrNichtMelden.Size = New System.Drawing.Size(537, 13)
        Me.lblArtNrNichtMelden.TabIndex = 79
        Me.lblArtNrNichtMelden.Text = "Welches Merkmal hat ein Artikel, der NICHT gemeldet werden soll? (Ist true, wenn " & _
            "der Artikel nicht zu melden ist)"
        '
        'lblExport_ArtikelNichtMelden
        '
        Me.lblExport_ArtikelNichtMelden.AutoSize = True
        Me.lblExport_ArtikelNichtMelden.Location = New System.Drawing.Point(6, 357)
        Me.lblExport_ArtikelNichtMelden.Name = "lblExport_ArtikelNichtMelden"
        Me.lblExport_ArtikelNichtMelden.Size = New System.Drawing.Size(99, 13)
        Me.lblExport_ArtikelNichtMelden.TabIndex = 80
        Me.lblExport_ArtikelNichtMelden.Text = "Artikel nicht melden"
        '
        'LBLVorschauLabel
        '
        Me.LBLVorschauLabel.AutoSize = True
        Me.LBLVorschauLabel.Location = New System.Drawing.Point(6, 403)
        Me.LBLVorschauLabel.Name = "LBLVorschauLabel"
        Me.LBLVorschauLabel.Size = New System.Drawing.Size(52, 13)
        Me.LBLVorschauLabel.TabIndex = 81
        Me.LBLVorschauLabel.Text = "Vorschau"
        '
        'LBLVorgabeLabel
        '
        Me.LBLVorgabeLabel.AutoSize = True
        Me.LBLVorgabeLabel.Location = New System.Drawing.Point(6, 424)
        Me.LBLVorgabeLabel.Name = "LBLVorgabeLabel"
        Me.LBLVorgabeLabel.Size = New System.Drawing.Size(47, 13)
        Me.LBLVorgabeLabel.TabIndex = 82
        Me.LBLVorgabeLabel.Text = "Vorgabe"
        '
        'LblVorschau
        '
        Me.LblVorschau.BackColor = System.Drawing.Color.LightCyan
        Me.LblVorschau.Location = New System.Drawing.Point(67, 397)
        Me.LblVorschau.Name = "LblVorschau"
        Me.LblVorschau.Size = New System.Drawing.Size(720, 24)
        Me.LblVorschau.TabIndex = 28
        Me.LblVorschau.Text = "Vorschau"
        Me.LblVorschau.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblHinweis
        '
        Me.LblHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblHinweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHinweis.Location = New System.Drawing.Point(794, 85)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(175, 417)
        Me.LblHinweis.TabIndex = 84
        Me.LblHinweis.Visible = False
        '
        'TxtVorgabe
        '
        Me.TxtVorgabe.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtVorgabe.Location = New System.Drawing.Point(93, 424)
        Me.TxtVorgabe.Multiline = True
        Me.TxtVorgabe.Name = "TxtVorgabe"
        Me.TxtVorgabe.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtVorgabe.Size = New System.Drawing.Size(694, 108)
        Me.TxtVorgabe.TabIndex = 30
        Me.TxtVorgabe.Tag = "indirekt"
        '
        'TxtExport_ArtikelNichtMelden
        '
        Me.TxtExport_ArtikelNichtMelden.Location = New System.Drawing.Point(135, 354)
        Me.TxtExport_ArtikelNichtMelden.Name = "TxtExport_ArtikelNichtMelden"
        Me.TxtExport_ArtikelNichtMelden.Size = New System.Drawing.Size(473, 20)
        Me.TxtExport_ArtikelNichtMelden.TabIndex = 25
        '
        'TxtExport_Vorgangbedingung
        '
        Me.TxtExport_Vorgangbedingung.Location = New System.Drawing.Point(9, 111)
        Me.TxtExport_Vorgangbedingung.Name = "TxtExport_Vorgangbedingung"
        Me.TxtExport_Vorgangbedingung.Size = New System.Drawing.Size(296, 20)
        Me.TxtExport_Vorgangbedingung.TabIndex = 0
        '
        'TxtExport_Geschäftsart
        '
        Me.TxtExport_Geschäftsart.Location = New System.Drawing.Point(138, 137)
        Me.TxtExport_Geschäftsart.Name = "TxtExport_Geschäftsart"
        Me.TxtExport_Geschäftsart.Size = New System.Drawing.Size(170, 20)
        Me.TxtExport_Geschäftsart.TabIndex = 4
        '
        'TXTExport_WaehrFakt
        '
        Me.TXTExport_WaehrFakt.Location = New System.Drawing.Point(138, 163)
        Me.TXTExport_WaehrFakt.Name = "TXTExport_WaehrFakt"
        Me.TXTExport_WaehrFakt.Size = New System.Drawing.Size(170, 20)
        Me.TXTExport_WaehrFakt.TabIndex = 7
        '
        'TXTExport_Zielland
        '
        Me.TXTExport_Zielland.Location = New System.Drawing.Point(441, 163)
        Me.TXTExport_Zielland.Name = "TXTExport_Zielland"
        Me.TXTExport_Zielland.Size = New System.Drawing.Size(170, 20)
        Me.TXTExport_Zielland.TabIndex = 9
        '
        'TxtExport_StatWarNr
        '
        Me.TxtExport_StatWarNr.Location = New System.Drawing.Point(138, 244)
        Me.TxtExport_StatWarNr.Name = "TxtExport_StatWarNr"
        Me.TxtExport_StatWarNr.Size = New System.Drawing.Size(170, 20)
        Me.TxtExport_StatWarNr.TabIndex = 13
        '
        'TxtExport_Ursprungsland
        '
        Me.TxtExport_Ursprungsland.Location = New System.Drawing.Point(441, 244)
        Me.TxtExport_Ursprungsland.Name = "TxtExport_Ursprungsland"
        Me.TxtExport_Ursprungsland.Size = New System.Drawing.Size(170, 20)
        Me.TxtExport_Ursprungsland.TabIndex = 15
        '
        'TxtExport_Gewicht
        '
        Me.TxtExport_Gewicht.Location = New System.Drawing.Point(138, 270)
        Me.TxtExport_Gewicht.Name = "TxtExport_Gewicht"
        Me.TxtExport_Gewicht.Size = New System.Drawing.Size(170, 20)
        Me.TxtExport_Gewicht.TabIndex = 17
        '
        'TxtExport_Ursprungsregion
        '
        Me.TxtExport_Ursprungsregion.Location = New System.Drawing.Point(441, 270)
        Me.TxtExport_Ursprungsregion.Name = "TxtExport_Ursprungsregion"
        Me.TxtExport_Ursprungsregion.Size = New System.Drawing.Size(170, 20)
        Me.TxtExport_Ursprungsregion.TabIndex = 19
        '
        'TxtExport_Masseinheit
        '
        Me.TxtExport_Masseinheit.Location = New System.Drawing.Point(138, 296)
        Me.TxtExport_Masseinheit.Name = "TxtExport_Masseinheit"
        Me.TxtExport_Masseinheit.Size = New System.Drawing.Size(170, 20)
        Me.TxtExport_Masseinheit.TabIndex = 21
        '
        'TXTExport_GPreis
        '
        Me.TXTExport_GPreis.Location = New System.Drawing.Point(441, 296)
        Me.TXTExport_GPreis.Name = "TXTExport_GPreis"
        Me.TXTExport_GPreis.Size = New System.Drawing.Size(170, 20)
        Me.TXTExport_GPreis.TabIndex = 23
        '
        'CmdExport_UStIdNr
        '
        Me.CmdExport_UStIdNr.Image = My.Resources.Resources.FunctionHS
        Me.CmdExport_UStIdNr.Location = New System.Drawing.Point(314, 189)
        Me.CmdExport_UStIdNr.Name = "CmdExport_UStIdNr"
        Me.CmdExport_UStIdNr.Size = New System.Drawing.Size(24, 20)
        Me.CmdExport_UStIdNr.TabIndex = 12
        Me.CmdExport_UStIdNr.UseVisualStyleBackColor = True
        '
        'LblExport_UStIdNr
        '
        Me.LblExport_UStIdNr.Location = New System.Drawing.Point(9, 192)
        Me.LblExport_UStIdNr.Name = "LblExport_UStIdNr"
        Me.LblExport_UStIdNr.Size = New System.Drawing.Size(115, 15)
        Me.LblExport_UStIdNr.TabIndex = 77
        Me.LblExport_UStIdNr.Text = "USt-IdNr."
        '
        'TxtExport_UStIdNr
        '
        Me.TxtExport_UStIdNr.Location = New System.Drawing.Point(138, 189)
        Me.TxtExport_UStIdNr.Name = "TxtExport_UStIdNr"
        Me.TxtExport_UStIdNr.Size = New System.Drawing.Size(170, 20)
        Me.TxtExport_UStIdNr.TabIndex = 11
        '
        'FrmWarenexport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(996, 579)
        Me.Controls.Add(Me.TXTExport_GPreis)
        Me.Controls.Add(Me.TxtExport_UStIdNr)
        Me.Controls.Add(Me.TxtExport_Masseinheit)
        Me.Controls.Add(Me.TxtExport_Ursprungsregion)
        Me.Controls.Add(Me.TxtExport_Gewicht)
        Me.Controls.Add(Me.TxtExport_Ursprungsland)
        Me.Controls.Add(Me.TxtExport_StatWarNr)
        Me.Controls.Add(Me.TXTExport_Zielland)
        Me.Controls.Add(Me.TXTExport_WaehrFakt)
        Me.Controls.Add(Me.TxtExport_Geschäftsart)
        Me.Controls.Add(Me.TxtExport_Vorgangbedingung)
        Me.Controls.Add(Me.TxtExport_ArtikelNichtMelden)
        Me.Controls.Add(Me.TxtVorgabe)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.LblVorschau)
        Me.Controls.Add(Me.LBLVorgabeLabel)
        Me.Controls.Add(Me.LBLVorschauLabel)
        Me.Controls.Add(Me.lblExport_ArtikelNichtMelden)
        Me.Controls.Add(Me.lblArtNrNichtMelden)
        Me.Controls.Add(Me.LblExport_UStIdNr)
        Me.Controls.Add(Me.LblExport_GPreis)
        Me.Controls.Add(Me.LblExport_Masseinheit)
        Me.Controls.Add(Me.LblExport_Ursprungsregion)
        Me.Controls.Add(Me.LblExport_Gewicht)
        Me.Controls.Add(Me.LblExport_Ursprungsland)
        Me.Controls.Add(Me.LblExport_StatWarNr)
        Me.Controls.Add(Me.lblInWelchemFeldSteht)
        Me.Controls.Add(Me.LblExport_Zielland)
        Me.Controls.Add(Me.LblExport_WaehrFakt)
        Me.Controls.Add(Me.LblExport_Geschäftsart)
        Me.Controls.Add(Me.LblExport_Vorgangbedindung)
        Me.Controls.Add(Me.CmdVorgabe)
        Me.Controls.Add(Me.CmdArtikelarten)
        Me.Controls.Add(Me.CMDExport_Magic_Vorgangbedingung)
        Me.Controls.Add(Me.CmdGeschäftsarten)
        Me.Controls.Add(Me.CmdVorgangarten)
        Me.Controls.Add(Me.cmdExport_ArtikelNichtMelden)
        Me.Controls.Add(Me.CmdExport_UStIdNr)
        Me.Controls.Add(Me.CmdExport_GPreis)
        Me.Controls.Add(Me.CmdExport_Masseinheit)
        Me.Controls.Add(Me.CmdExport_Ursprungsregion)
        Me.Controls.Add(Me.CmdExport_Gewicht)
        Me.Controls.Add(Me.CmdExport_Ursprungsland)
        Me.Controls.Add(Me.CmdExport_StatWarNr)
        Me.Controls.Add(Me.CmdExport_Zielland)
        Me.Controls.Add(Me.CmdExport_WaehrFakt)
        Me.Controls.Add(Me.CmdExport_Geschäftsart)
        Me.Controls.Add(Me.CmdExport_Vorgangbedingung)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmWarenexport"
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
    Friend WithEvents CmdExport_Vorgangbedingung As System.Windows.Forms.Button
    Friend WithEvents CmdExport_Geschäftsart As System.Windows.Forms.Button
    Friend WithEvents CmdExport_WaehrFakt As System.Windows.Forms.Button
    Friend WithEvents CmdExport_Zielland As System.Windows.Forms.Button
    Friend WithEvents CmdExport_StatWarNr As System.Windows.Forms.Button
    Friend WithEvents CmdExport_Ursprungsland As System.Windows.Forms.Button
    Friend WithEvents CmdExport_Gewicht As System.Windows.Forms.Button
    Friend WithEvents CmdExport_Ursprungsregion As System.Windows.Forms.Button
    Friend WithEvents CmdExport_Masseinheit As System.Windows.Forms.Button
    Friend WithEvents CmdExport_GPreis As System.Windows.Forms.Button
    Friend WithEvents cmdExport_ArtikelNichtMelden As System.Windows.Forms.Button
    Friend WithEvents CmdVorgangarten As System.Windows.Forms.Button
    Friend WithEvents CmdGeschäftsarten As System.Windows.Forms.Button
    Friend WithEvents CMDExport_Magic_Vorgangbedingung As System.Windows.Forms.Button
    Friend WithEvents CmdArtikelarten As System.Windows.Forms.Button
    Friend WithEvents CmdVorgabe As System.Windows.Forms.Button
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblVorschauDemoPosNr As System.Windows.Forms.Label
    Friend WithEvents LblVorschauDemoBelegNr As System.Windows.Forms.Label
    Friend WithEvents LblMeldung As System.Windows.Forms.Label
    Friend WithEvents ComboVorschauDemoPosNr As System.Windows.Forms.ComboBox
    Friend WithEvents ComboVorschauDemoBelegNr As System.Windows.Forms.ComboBox
    Friend WithEvents LblExport_Vorgangbedindung As System.Windows.Forms.Label
    Friend WithEvents LblExport_Geschäftsart As System.Windows.Forms.Label
    Friend WithEvents LblExport_WaehrFakt As System.Windows.Forms.Label
    Friend WithEvents LblExport_Zielland As System.Windows.Forms.Label
    Friend WithEvents lblInWelchemFeldSteht As System.Windows.Forms.Label
    Friend WithEvents LblExport_StatWarNr As System.Windows.Forms.Label
    Friend WithEvents LblExport_Ursprungsland As System.Windows.Forms.Label
    Friend WithEvents LblExport_Gewicht As System.Windows.Forms.Label
    Friend WithEvents LblExport_Ursprungsregion As System.Windows.Forms.Label
    Friend WithEvents LblExport_Masseinheit As System.Windows.Forms.Label
    Friend WithEvents LblExport_GPreis As System.Windows.Forms.Label
    Friend WithEvents lblArtNrNichtMelden As System.Windows.Forms.Label
    Friend WithEvents lblExport_ArtikelNichtMelden As System.Windows.Forms.Label
    Friend WithEvents LBLVorschauLabel As System.Windows.Forms.Label
    Friend WithEvents LBLVorgabeLabel As System.Windows.Forms.Label
    Friend WithEvents LblVorschau As System.Windows.Forms.Label
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents TxtVorgabe As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_ArtikelNichtMelden As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_Vorgangbedingung As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_Geschäftsart As System.Windows.Forms.TextBox
    Friend WithEvents TXTExport_WaehrFakt As System.Windows.Forms.TextBox
    Friend WithEvents TXTExport_Zielland As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_StatWarNr As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_Ursprungsland As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_Gewicht As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_Ursprungsregion As System.Windows.Forms.TextBox
    Friend WithEvents TxtExport_Masseinheit As System.Windows.Forms.TextBox
    Friend WithEvents TXTExport_GPreis As System.Windows.Forms.TextBox
    Friend WithEvents LblF2Hinweis As System.Windows.Forms.Label
    Friend WithEvents CmdExport_UStIdNr As System.Windows.Forms.Button
    Friend WithEvents LblExport_UStIdNr As System.Windows.Forms.Label
    Friend WithEvents TxtExport_UStIdNr As System.Windows.Forms.TextBox
End Class
