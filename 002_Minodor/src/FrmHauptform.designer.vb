<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHauptform
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHauptform))
        Me.MenuLeiste = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem_Beenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemKonfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemKonfigurationEinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAuswertung = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFragezeichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFernwartungStarten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHilfedateiÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemProtokollordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAufNeueProgrammversionPrüfen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnrToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelUhrzeit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusAnmeldestatuslabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusAmpelGrün = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusAmpelGelb = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusAmpelRot = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusAnmeldestatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusBPversion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusLizenzende = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblStatusleiste_Programmversion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer_Uhrzeit = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDebug = New System.Windows.Forms.Button()
        Me.MenuLeiste.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuLeiste
        '
        Me.MenuLeiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Beenden, Me.ToolStripMenuItemKonfiguration, Me.ToolStripMenuItemAuswertung, Me.ToolStripMenuItemFragezeichen})
        Me.MenuLeiste.Location = New System.Drawing.Point(0, 0)
        Me.MenuLeiste.Name = "MenuLeiste"
        Me.MenuLeiste.Size = New System.Drawing.Size(1184, 24)
        Me.MenuLeiste.TabIndex = 0
        Me.MenuLeiste.Text = "MenuStrip1"
        '
        'ToolStripMenuItem_Beenden
        '
        Me.ToolStripMenuItem_Beenden.Image = My.Resources.Resources.door_out
        Me.ToolStripMenuItem_Beenden.Name = "ToolStripMenuItem_Beenden"
        Me.ToolStripMenuItem_Beenden.Size = New System.Drawing.Size(81, 20)
        Me.ToolStripMenuItem_Beenden.Text = "&Beenden"
        '
        'ToolStripMenuItemKonfiguration
        '
        Me.ToolStripMenuItemKonfiguration.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemKonfigurationEinstellungen})
        Me.ToolStripMenuItemKonfiguration.Image = My.Resources.Resources.wrench
        Me.ToolStripMenuItemKonfiguration.Name = "ToolStripMenuItemKonfiguration"
        Me.ToolStripMenuItemKonfiguration.Size = New System.Drawing.Size(108, 20)
        Me.ToolStripMenuItemKonfiguration.Text = "&Konfiguration"
        '
        'ToolStripMenuItemKonfigurationEinstellungen
        '
        Me.ToolStripMenuItemKonfigurationEinstellungen.Image = My.Resources.Resources.wrench_orange
        Me.ToolStripMenuItemKonfigurationEinstellungen.Name = "ToolStripMenuItemKonfigurationEinstellungen"
        Me.ToolStripMenuItemKonfigurationEinstellungen.Size = New System.Drawing.Size(145, 22)
        Me.ToolStripMenuItemKonfigurationEinstellungen.Text = "&Einstellungen"
        '
        'ToolStripMenuItemAuswertung
        '
        Me.ToolStripMenuItemAuswertung.Image = My.Resources.Resources.accept
        Me.ToolStripMenuItemAuswertung.Name = "ToolStripMenuItemAuswertung"
        Me.ToolStripMenuItemAuswertung.Size = New System.Drawing.Size(99, 20)
        Me.ToolStripMenuItemAuswertung.Text = "&Auswertung"
        '
        'ToolStripMenuItemFragezeichen
        '
        Me.ToolStripMenuItemFragezeichen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFernwartungStarten, Me.ToolStripMenuItemHilfedateiÖffnen, Me.ToolStripMenuItemProtokollordnerÖffnen, Me.ToolStripMenuItemAufNeueProgrammversionPrüfen, Me.ToolStripMenuItemChangeLogNeuerungenAnsehen, Me.AnrToolStripMenuItem, Me.ToolStripMenuItemInfo})
        Me.ToolStripMenuItemFragezeichen.Name = "ToolStripMenuItemFragezeichen"
        Me.ToolStripMenuItemFragezeichen.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItemFragezeichen.Text = "?"
        '
        'ToolStripMenuItemFernwartungStarten
        '
        Me.ToolStripMenuItemFernwartungStarten.Image = My.Resources.Resources.TeamviewerIcon
        Me.ToolStripMenuItemFernwartungStarten.Name = "ToolStripMenuItemFernwartungStarten"
        Me.ToolStripMenuItemFernwartungStarten.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemFernwartungStarten.Text = "Fernwartung starten"
        '
        'ToolStripMenuItemHilfedateiÖffnen
        '
        Me.ToolStripMenuItemHilfedateiÖffnen.Image = My.Resources.Resources.help
        Me.ToolStripMenuItemHilfedateiÖffnen.Name = "ToolStripMenuItemHilfedateiÖffnen"
        Me.ToolStripMenuItemHilfedateiÖffnen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemHilfedateiÖffnen.Text = "Hilfedatei öffnen"
        '
        'ToolStripMenuItemProtokollordnerÖffnen
        '
        Me.ToolStripMenuItemProtokollordnerÖffnen.Image = My.Resources.Resources.folder_star
        Me.ToolStripMenuItemProtokollordnerÖffnen.Name = "ToolStripMenuItemProtokollordnerÖffnen"
        Me.ToolStripMenuItemProtokollordnerÖffnen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemProtokollordnerÖffnen.Text = "Protokollordner öffnen"
        '
        'ToolStripMenuItemAufNeueProgrammversionPrüfen
        '
        Me.ToolStripMenuItemAufNeueProgrammversionPrüfen.Image = My.Resources.Resources.world
        Me.ToolStripMenuItemAufNeueProgrammversionPrüfen.Name = "ToolStripMenuItemAufNeueProgrammversionPrüfen"
        Me.ToolStripMenuItemAufNeueProgrammversionPrüfen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemAufNeueProgrammversionPrüfen.Text = "auf neue Programm&version prüfen"
        '
        'ToolStripMenuItemChangeLogNeuerungenAnsehen
        '
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Image = My.Resources.Resources.NeuAuswahl
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Name = "ToolStripMenuItemChangeLogNeuerungenAnsehen"
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Text = "&ChangeLog - Neuerungen ansehen"
        '
        'ToolStripMenuItemInfo
        '
        Me.ToolStripMenuItemInfo.Image = My.Resources.Resources.info
        Me.ToolStripMenuItemInfo.Name = "ToolStripMenuItemInfo"
        Me.ToolStripMenuItemInfo.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemInfo.Text = "Info"
        '
        'AnrToolStripMenuItem
        '
        Me.AnrToolStripMenuItem.Name = "AnrToolStripMenuItem"
        Me.AnrToolStripMenuItem.Size = New System.Drawing.Size(259, 22)
        Me.AnrToolStripMenuItem.Text = "&Anregungen / Wünsche / Probleme"
        '
        'StatusStrip
        '
        Me.StatusStrip.AutoSize = False
        Me.StatusStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelUhrzeit, Me.lblToolStripStatusAnmeldestatuslabel, Me.ToolStripStatusAmpelGrün, Me.ToolStripStatusAmpelGelb, Me.ToolStripStatusAmpelRot, Me.lblToolStripStatusAnmeldestatus, Me.lblToolStripStatusBPversion, Me.lblToolStripStatusLizenzende, Me.LblStatusleiste_Programmversion})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 617)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1184, 24)
        Me.StatusStrip.Stretch = False
        Me.StatusStrip.TabIndex = 4
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabelUhrzeit
        '
        Me.ToolStripStatusLabelUhrzeit.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabelUhrzeit.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelUhrzeit.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabelUhrzeit.Name = "ToolStripStatusLabelUhrzeit"
        Me.ToolStripStatusLabelUhrzeit.Size = New System.Drawing.Size(48, 19)
        Me.ToolStripStatusLabelUhrzeit.Text = "Uhrzeit"
        '
        'lblToolStripStatusAnmeldestatuslabel
        '
        Me.lblToolStripStatusAnmeldestatuslabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusAnmeldestatuslabel.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusAnmeldestatuslabel.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusAnmeldestatuslabel.Name = "lblToolStripStatusAnmeldestatuslabel"
        Me.lblToolStripStatusAnmeldestatuslabel.Size = New System.Drawing.Size(93, 19)
        Me.lblToolStripStatusAnmeldestatuslabel.Text = "Anmeldestatus:"
        '
        'ToolStripStatusAmpelGrün
        '
        Me.ToolStripStatusAmpelGrün.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusAmpelGrün.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusAmpelGrün.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusAmpelGrün.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusAmpelGrün.Image = CType(resources.GetObject("ToolStripStatusAmpelGrün.Image"), System.Drawing.Image)
        Me.ToolStripStatusAmpelGrün.Name = "ToolStripStatusAmpelGrün"
        Me.ToolStripStatusAmpelGrün.Size = New System.Drawing.Size(20, 19)
        Me.ToolStripStatusAmpelGrün.Text = "ToolStripStatusAmpelGrün"
        '
        'ToolStripStatusAmpelGelb
        '
        Me.ToolStripStatusAmpelGelb.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusAmpelGelb.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusAmpelGelb.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusAmpelGelb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusAmpelGelb.Image = CType(resources.GetObject("ToolStripStatusAmpelGelb.Image"), System.Drawing.Image)
        Me.ToolStripStatusAmpelGelb.Name = "ToolStripStatusAmpelGelb"
        Me.ToolStripStatusAmpelGelb.Size = New System.Drawing.Size(20, 19)
        Me.ToolStripStatusAmpelGelb.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusAmpelRot
        '
        Me.ToolStripStatusAmpelRot.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusAmpelRot.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusAmpelRot.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusAmpelRot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusAmpelRot.Image = CType(resources.GetObject("ToolStripStatusAmpelRot.Image"), System.Drawing.Image)
        Me.ToolStripStatusAmpelRot.Name = "ToolStripStatusAmpelRot"
        Me.ToolStripStatusAmpelRot.Size = New System.Drawing.Size(20, 19)
        Me.ToolStripStatusAmpelRot.Text = "ToolStripStatusLabel1"
        '
        'lblToolStripStatusAnmeldestatus
        '
        Me.lblToolStripStatusAnmeldestatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusAnmeldestatus.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusAnmeldestatus.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusAnmeldestatus.Name = "lblToolStripStatusAnmeldestatus"
        Me.lblToolStripStatusAnmeldestatus.Size = New System.Drawing.Size(76, 19)
        Me.lblToolStripStatusAnmeldestatus.Text = "Angemeldet"
        '
        'lblToolStripStatusBPversion
        '
        Me.lblToolStripStatusBPversion.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusBPversion.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusBPversion.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusBPversion.Name = "lblToolStripStatusBPversion"
        Me.lblToolStripStatusBPversion.Size = New System.Drawing.Size(63, 19)
        Me.lblToolStripStatusBPversion.Text = "BPversion"
        '
        'lblToolStripStatusLizenzende
        '
        Me.lblToolStripStatusLizenzende.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusLizenzende.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusLizenzende.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusLizenzende.Name = "lblToolStripStatusLizenzende"
        Me.lblToolStripStatusLizenzende.Size = New System.Drawing.Size(61, 19)
        Me.lblToolStripStatusLizenzende.Text = "Lizenz bis"
        '
        'LblStatusleiste_Programmversion
        '
        Me.LblStatusleiste_Programmversion.BackColor = System.Drawing.SystemColors.Control
        Me.LblStatusleiste_Programmversion.Name = "LblStatusleiste_Programmversion"
        Me.LblStatusleiste_Programmversion.Size = New System.Drawing.Size(102, 19)
        Me.LblStatusleiste_Programmversion.Text = "Programmversion"
        '
        'Timer_Uhrzeit
        '
        Me.Timer_Uhrzeit.Enabled = True
        Me.Timer_Uhrzeit.Interval = 1000
        '
        'cmdDebug
        '
        Me.cmdDebug.Location = New System.Drawing.Point(1091, 435)
        Me.cmdDebug.Name = "cmdDebug"
        Me.cmdDebug.Size = New System.Drawing.Size(51, 40)
        Me.cmdDebug.TabIndex = 5
        Me.cmdDebug.Text = "Debug"
        Me.cmdDebug.UseVisualStyleBackColor = True
        Me.cmdDebug.Visible = False
        '
        'FrmHauptform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.BackgroundImage = My.Resources.Resources.Sahne4Hauptform
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1184, 641)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuLeiste)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuLeiste
        Me.MinimumSize = New System.Drawing.Size(1200, 670)
        Me.Name = "FrmHauptform"
        Me.Text = "Minodor"
        Me.MenuLeiste.ResumeLayout(False)
        Me.MenuLeiste.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuLeiste As MenuStrip
    Friend WithEvents ToolStripMenuItem_Beenden As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemKonfiguration As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFragezeichen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemInfo As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFernwartungStarten As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfedateiÖffnen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemKonfigurationEinstellungen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAufNeueProgrammversionPrüfen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemChangeLogNeuerungenAnsehen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemProtokollordnerÖffnen As ToolStripMenuItem
    Friend WithEvents AnrToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents ToolStripStatusLabelUhrzeit As ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusAnmeldestatuslabel As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusAmpelGrün As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusAmpelGelb As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusAmpelRot As ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusAnmeldestatus As ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusBPversion As ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusLizenzende As ToolStripStatusLabel
    Friend WithEvents Timer_Uhrzeit As Timer
    Friend WithEvents ToolStripMenuItemAuswertung As ToolStripMenuItem
    Friend WithEvents LblStatusleiste_Programmversion As ToolStripStatusLabel
    Friend WithEvents cmdDebug As Button
End Class
