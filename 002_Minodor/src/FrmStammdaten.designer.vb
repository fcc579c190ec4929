<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStammdaten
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
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStammdaten))
        Me.pBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.BGWPruefen = New System.ComponentModel.BackgroundWorker()
        Me.BGWErsetzen = New System.ComponentModel.BackgroundWorker()
        Me.DGVStammdaten = New PureComponents.EntrySet.Lists.LightGrid()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.grpBoxNrErsetzen2 = New System.Windows.Forms.GroupBox()
        Me.CmdErsetzen = New System.Windows.Forms.Button()
        Me.LblIntrastatNeu = New System.Windows.Forms.Label()
        Me.txtIntrastatNeu = New System.Windows.Forms.TextBox()
        Me.LblIntrastatAlt = New System.Windows.Forms.Label()
        Me.txtIntrastatAlt = New System.Windows.Forms.TextBox()
        Me.lblStammdatenEinlesedatum = New System.Windows.Forms.Label()
        Me.lblStammdatenEinlesedatei = New System.Windows.Forms.Label()
        Me.TxtStammdatenEinlesedatum = New System.Windows.Forms.TextBox()
        Me.TxtStammdatenEinlesedatei = New System.Windows.Forms.TextBox()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdPruefen = New System.Windows.Forms.Button()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.cmdFehlerNotepad = New System.Windows.Forms.Button()
        Me.CmdFehlerExcel = New System.Windows.Forms.Button()
        Me.LblWebseite = New System.Windows.Forms.LinkLabel()
        CType(Me.DGVStammdaten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxNrErsetzen2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pBarFortschritt
        '
        Me.pBarFortschritt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pBarFortschritt.Location = New System.Drawing.Point(12, 495)
        Me.pBarFortschritt.Name = "pBarFortschritt"
        Me.pBarFortschritt.Size = New System.Drawing.Size(565, 15)
        Me.pBarFortschritt.TabIndex = 16
        Me.pBarFortschritt.Visible = False
        '
        'Divider1
        '
        Me.Divider1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Divider1.Location = New System.Drawing.Point(585, 305)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(87, 21)
        DividerStyle1.Fading = PureComponents.EntrySet.Controls.DividerFading.Middle
        DividerStyle1.Size = CType(2, Single)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 62
        Me.Divider1.TabStop = False
        '
        'BGWPruefen
        '
        Me.BGWPruefen.WorkerReportsProgress = True
        Me.BGWPruefen.WorkerSupportsCancellation = True
        '
        'BGWErsetzen
        '
        Me.BGWErsetzen.WorkerReportsProgress = True
        Me.BGWErsetzen.WorkerSupportsCancellation = True
        '
        'DGVStammdaten
        '
        Me.DGVStammdaten.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVStammdaten.HeaderText = "IDES Stammdaten"
        Me.DGVStammdaten.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVStammdaten.Localization = LightGridLocalization1
        Me.DGVStammdaten.Location = New System.Drawing.Point(12, 173)
        Me.DGVStammdaten.Name = "DGVStammdaten"
        Me.DGVStammdaten.Size = New System.Drawing.Size(565, 316)
        Me.DGVStammdaten.StatusRowText = "PureComponents LightGrid Status Row"
        LightGridStyle1.BackgroundStyle = LightGridBackgroundStyle1
        LightGridStyle1.BandStyle = LightGridBandStyle1
        LightGridStyle1.ColumnHeaderStyle = LightGridColumnHeaderStyle1
        LightGridStyle1.FilterStyle = LightGridFilterStyle1
        LightGridFxRowStyle1.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle1.FxRowStyle = LightGridFxRowStyle1
        LightGridStyle1.GridHeaderStyle = LightGridHeaderStyle1
        LightGridInsertStyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle1.InsertStyle = LightGridInsertStyle1
        LightGridStyle1.ListNavigatorStyle = LightGridListNavigatorStyle1
        LightGridStyle1.ListStyle = LightGridListStyle1
        LightGridStyle1.RowHeaderStyle = LightGridRowHeaderStyle1
        LightGridStyle1.StatusRowStyle = LightGridStatusRowStyle1
        LightGridTotalRowStyle1.Width = 90
        LightGridStyle1.TotalRowStyle = LightGridTotalRowStyle1
        Me.DGVStammdaten.Style = LightGridStyle1
        Me.DGVStammdaten.TabIndex = 8
        '
        'LblHinweis
        '
        Me.LblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblHinweis.Location = New System.Drawing.Point(12, 9)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(660, 54)
        Me.LblHinweis.TabIndex = 65
        Me.LblHinweis.Text = resources.GetString("LblHinweis.Text")
        '
        'grpBoxNrErsetzen2
        '
        Me.grpBoxNrErsetzen2.Controls.Add(Me.CmdErsetzen)
        Me.grpBoxNrErsetzen2.Controls.Add(Me.LblIntrastatNeu)
        Me.grpBoxNrErsetzen2.Controls.Add(Me.txtIntrastatNeu)
        Me.grpBoxNrErsetzen2.Controls.Add(Me.LblIntrastatAlt)
        Me.grpBoxNrErsetzen2.Controls.Add(Me.txtIntrastatAlt)
        Me.grpBoxNrErsetzen2.Location = New System.Drawing.Point(12, 66)
        Me.grpBoxNrErsetzen2.Name = "grpBoxNrErsetzen2"
        Me.grpBoxNrErsetzen2.Size = New System.Drawing.Size(312, 89)
        Me.grpBoxNrErsetzen2.TabIndex = 66
        Me.grpBoxNrErsetzen2.TabStop = False
        Me.grpBoxNrErsetzen2.Text = "Intrastat Nummer ersetzen"
        '
        'CmdErsetzen
        '
        Me.CmdErsetzen.Location = New System.Drawing.Point(230, 54)
        Me.CmdErsetzen.Name = "CmdErsetzen"
        Me.CmdErsetzen.Size = New System.Drawing.Size(71, 20)
        Me.CmdErsetzen.TabIndex = 2
        Me.CmdErsetzen.Text = "ersetzen"
        Me.CmdErsetzen.UseVisualStyleBackColor = True
        '
        'LblIntrastatNeu
        '
        Me.LblIntrastatNeu.AutoSize = True
        Me.LblIntrastatNeu.Location = New System.Drawing.Point(24, 57)
        Me.LblIntrastatNeu.Name = "LblIntrastatNeu"
        Me.LblIntrastatNeu.Size = New System.Drawing.Size(109, 13)
        Me.LblIntrastatNeu.TabIndex = 3
        Me.LblIntrastatNeu.Text = "neue Intrastatnummer"
        '
        'txtIntrastatNeu
        '
        Me.txtIntrastatNeu.Location = New System.Drawing.Point(139, 54)
        Me.txtIntrastatNeu.Name = "txtIntrastatNeu"
        Me.txtIntrastatNeu.Size = New System.Drawing.Size(85, 20)
        Me.txtIntrastatNeu.TabIndex = 1
        Me.txtIntrastatNeu.Tag = "indirekt"
        '
        'LblIntrastatAlt
        '
        Me.LblIntrastatAlt.AutoSize = True
        Me.LblIntrastatAlt.Location = New System.Drawing.Point(6, 31)
        Me.LblIntrastatAlt.Name = "LblIntrastatAlt"
        Me.LblIntrastatAlt.Size = New System.Drawing.Size(127, 13)
        Me.LblIntrastatAlt.TabIndex = 1
        Me.LblIntrastatAlt.Text = "bisherige Intrastatnummer"
        '
        'txtIntrastatAlt
        '
        Me.txtIntrastatAlt.Location = New System.Drawing.Point(139, 28)
        Me.txtIntrastatAlt.Name = "txtIntrastatAlt"
        Me.txtIntrastatAlt.Size = New System.Drawing.Size(85, 20)
        Me.txtIntrastatAlt.TabIndex = 0
        Me.txtIntrastatAlt.Tag = "indirekt"
        '
        'lblStammdatenEinlesedatum
        '
        Me.lblStammdatenEinlesedatum.AutoSize = True
        Me.lblStammdatenEinlesedatum.Location = New System.Drawing.Point(330, 80)
        Me.lblStammdatenEinlesedatum.Name = "lblStammdatenEinlesedatum"
        Me.lblStammdatenEinlesedatum.Size = New System.Drawing.Size(78, 13)
        Me.lblStammdatenEinlesedatum.TabIndex = 5
        Me.lblStammdatenEinlesedatum.Text = "eingelesen am:"
        '
        'lblStammdatenEinlesedatei
        '
        Me.lblStammdatenEinlesedatei.AutoSize = True
        Me.lblStammdatenEinlesedatei.Location = New System.Drawing.Point(373, 106)
        Me.lblStammdatenEinlesedatei.Name = "lblStammdatenEinlesedatei"
        Me.lblStammdatenEinlesedatei.Size = New System.Drawing.Size(35, 13)
        Me.lblStammdatenEinlesedatei.TabIndex = 1
        Me.lblStammdatenEinlesedatei.Text = "Datei:"
        '
        'TxtStammdatenEinlesedatum
        '
        Me.TxtStammdatenEinlesedatum.Location = New System.Drawing.Point(414, 77)
        Me.TxtStammdatenEinlesedatum.Name = "TxtStammdatenEinlesedatum"
        Me.TxtStammdatenEinlesedatum.ReadOnly = True
        Me.TxtStammdatenEinlesedatum.Size = New System.Drawing.Size(144, 20)
        Me.TxtStammdatenEinlesedatum.TabIndex = 0
        Me.TxtStammdatenEinlesedatum.Tag = ""
        '
        'TxtStammdatenEinlesedatei
        '
        Me.TxtStammdatenEinlesedatei.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtStammdatenEinlesedatei.Location = New System.Drawing.Point(414, 103)
        Me.TxtStammdatenEinlesedatei.Name = "TxtStammdatenEinlesedatei"
        Me.TxtStammdatenEinlesedatei.ReadOnly = True
        Me.TxtStammdatenEinlesedatei.Size = New System.Drawing.Size(258, 20)
        Me.TxtStammdatenEinlesedatei.TabIndex = 2
        Me.TxtStammdatenEinlesedatei.Tag = ""
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImport.Image = My.Resources.Resources.Import
        Me.cmdImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdImport.Location = New System.Drawing.Point(585, 173)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(100, 38)
        Me.cmdImport.TabIndex = 3
        Me.cmdImport.Text = "&neu einlesen"
        Me.cmdImport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdPruefen
        '
        Me.cmdPruefen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPruefen.Image = My.Resources.Resources.Lupe_klein
        Me.cmdPruefen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPruefen.Location = New System.Drawing.Point(585, 217)
        Me.cmdPruefen.Name = "cmdPruefen"
        Me.cmdPruefen.Size = New System.Drawing.Size(100, 38)
        Me.cmdPruefen.TabIndex = 4
        Me.cmdPruefen.Text = "prüfen"
        Me.cmdPruefen.UseVisualStyleBackColor = True
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAbbruch.Image = My.Resources.Resources._stop
        Me.CmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAbbruch.Location = New System.Drawing.Point(585, 261)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(100, 38)
        Me.CmdAbbruch.TabIndex = 5
        Me.CmdAbbruch.Text = "Abbruch"
        Me.CmdAbbruch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        '
        'cmdFehlerNotepad
        '
        Me.cmdFehlerNotepad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFehlerNotepad.BackColor = System.Drawing.Color.LightGray
        Me.cmdFehlerNotepad.Image = My.Resources.Resources.CClipboard
        Me.cmdFehlerNotepad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFehlerNotepad.Location = New System.Drawing.Point(585, 332)
        Me.cmdFehlerNotepad.Name = "cmdFehlerNotepad"
        Me.cmdFehlerNotepad.Size = New System.Drawing.Size(100, 38)
        Me.cmdFehlerNotepad.TabIndex = 6
        Me.cmdFehlerNotepad.Text = "Fehler?"
        Me.cmdFehlerNotepad.UseVisualStyleBackColor = False
        '
        'CmdFehlerExcel
        '
        Me.CmdFehlerExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFehlerExcel.Image = My.Resources.Resources.page_excel
        Me.CmdFehlerExcel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdFehlerExcel.Location = New System.Drawing.Point(585, 376)
        Me.CmdFehlerExcel.Name = "CmdFehlerExcel"
        Me.CmdFehlerExcel.Size = New System.Drawing.Size(100, 38)
        Me.CmdFehlerExcel.TabIndex = 7
        Me.CmdFehlerExcel.Text = "Fehler?"
        Me.CmdFehlerExcel.UseVisualStyleBackColor = True
        '
        'LblWebseite
        '
        Me.LblWebseite.AutoSize = True
        Me.LblWebseite.Location = New System.Drawing.Point(411, 146)
        Me.LblWebseite.Name = "LblWebseite"
        Me.LblWebseite.Size = New System.Drawing.Size(237, 13)
        Me.LblWebseite.TabIndex = 67
        Me.LblWebseite.TabStop = True
        Me.LblWebseite.Text = "Webseite des stat. Bundesamtes SOVA Leitdatei"
        '
        'FrmStammdaten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(716, 612)
        Me.Controls.Add(Me.LblWebseite)
        Me.Controls.Add(Me.CmdFehlerExcel)
        Me.Controls.Add(Me.cmdFehlerNotepad)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.cmdPruefen)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.TxtStammdatenEinlesedatei)
        Me.Controls.Add(Me.TxtStammdatenEinlesedatum)
        Me.Controls.Add(Me.lblStammdatenEinlesedatei)
        Me.Controls.Add(Me.lblStammdatenEinlesedatum)
        Me.Controls.Add(Me.grpBoxNrErsetzen2)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.DGVStammdaten)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.pBarFortschritt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmStammdaten"
        Me.Text = "Stammdaten"
        CType(Me.DGVStammdaten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxNrErsetzen2.ResumeLayout(False)
        Me.grpBoxNrErsetzen2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pBarFortschritt As ProgressBar
    Friend WithEvents BGWPruefen As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWErsetzen As System.ComponentModel.BackgroundWorker
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents DGVStammdaten As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents LblHinweis As Label
    Friend WithEvents grpBoxNrErsetzen2 As GroupBox
    Friend WithEvents CmdErsetzen As Button
    Friend WithEvents LblIntrastatNeu As Label
    Friend WithEvents txtIntrastatNeu As TextBox
    Friend WithEvents LblIntrastatAlt As Label
    Friend WithEvents txtIntrastatAlt As TextBox
    Friend WithEvents lblStammdatenEinlesedatum As Label
    Friend WithEvents lblStammdatenEinlesedatei As Label
    Friend WithEvents TxtStammdatenEinlesedatum As TextBox
    Friend WithEvents TxtStammdatenEinlesedatei As TextBox
    Friend WithEvents cmdImport As Button
    Friend WithEvents cmdPruefen As Button
    Friend WithEvents CmdAbbruch As Button
    Friend WithEvents cmdFehlerNotepad As Button
    Friend WithEvents CmdFehlerExcel As Button
    Friend WithEvents LblWebseite As LinkLabel
End Class
