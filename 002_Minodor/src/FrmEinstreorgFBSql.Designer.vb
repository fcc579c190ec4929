<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgFBSql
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstReorgFBSql))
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
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.PanelSQLFreischaltung = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.TC_FBSQL = New System.Windows.Forms.TabControl()
        Me.TP_FBSQLTabellen = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LBox_FBsqltabellen = New System.Windows.Forms.ListBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.txtSQL_FBCSVExportOrdner = New System.Windows.Forms.TextBox()
        Me.lblCSVExportOrdner = New System.Windows.Forms.Label()
        Me.CmdNoLimit = New System.Windows.Forms.Button()
        Me.CmdCSVExportOrdner = New System.Windows.Forms.Button()
        Me.CmdLimiter = New System.Windows.Forms.Button()
        Me.CmdcsvOrdnerÖffnen = New System.Windows.Forms.Button()
        Me.txtSQL_FBSkipLimiter = New System.Windows.Forms.TextBox()
        Me.CmdExportieren = New System.Windows.Forms.Button()
        Me.LblFBSQLSkip = New System.Windows.Forms.Label()
        Me.lblSQLQuery = New System.Windows.Forms.Label()
        Me.TxtSQL_FBExportLimiter = New System.Windows.Forms.TextBox()
        Me.txtSQLQuery = New System.Windows.Forms.TextBox()
        Me.lblFBSQLExportLimiter = New System.Windows.Forms.Label()
        Me.Cmdausführen = New System.Windows.Forms.Button()
        Me.DGVFBSQL = New PureComponents.EntrySet.Lists.LightGrid()
        Me.TP_FBSQLStatement = New System.Windows.Forms.TabPage()
        Me.RTFSQLStatement = New System.Windows.Forms.RichTextBox()
        Me.CmdSQLStatement = New System.Windows.Forms.Button()
        Me.lblSQLStatementHinweis = New System.Windows.Forms.Label()
        Me.TP_FBCHARSET = New System.Windows.Forms.TabPage()
        Me.LblCharSetFunktioniertNicht = New System.Windows.Forms.Label()
        Me.CmdCharSetChange = New System.Windows.Forms.Button()
        Me.LblCharSetChangeHinweis = New System.Windows.Forms.Label()
        Me.PanelUnten = New System.Windows.Forms.Panel()
        Me.PanelOben.SuspendLayout()
        Me.TC_FBSQL.SuspendLayout()
        Me.TP_FBSQLTabellen.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.DGVFBSQL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP_FBSQLStatement.SuspendLayout()
        Me.TP_FBCHARSET.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.PanelSQLFreischaltung)
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(984, 41)
        Me.PanelOben.TabIndex = 1
        '
        'PanelSQLFreischaltung
        '
        Me.PanelSQLFreischaltung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelSQLFreischaltung.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PanelSQLFreischaltung.Location = New System.Drawing.Point(907, 8)
        Me.PanelSQLFreischaltung.Name = "PanelSQLFreischaltung"
        Me.PanelSQLFreischaltung.Size = New System.Drawing.Size(30, 25)
        Me.PanelSQLFreischaltung.TabIndex = 2
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(196, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Firebird SQL Tabellen"
        '
        'TC_FBSQL
        '
        Me.TC_FBSQL.Controls.Add(Me.TP_FBSQLTabellen)
        Me.TC_FBSQL.Controls.Add(Me.TP_FBSQLStatement)
        Me.TC_FBSQL.Controls.Add(Me.TP_FBCHARSET)
        Me.TC_FBSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC_FBSQL.Location = New System.Drawing.Point(0, 41)
        Me.TC_FBSQL.Name = "TC_FBSQL"
        Me.TC_FBSQL.SelectedIndex = 0
        Me.TC_FBSQL.Size = New System.Drawing.Size(984, 540)
        Me.TC_FBSQL.TabIndex = 28
        '
        'TP_FBSQLTabellen
        '
        Me.TP_FBSQLTabellen.BackColor = System.Drawing.Color.LightSkyBlue
        Me.TP_FBSQLTabellen.Controls.Add(Me.SplitContainer1)
        Me.TP_FBSQLTabellen.Location = New System.Drawing.Point(4, 22)
        Me.TP_FBSQLTabellen.Name = "TP_FBSQLTabellen"
        Me.TP_FBSQLTabellen.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_FBSQLTabellen.Size = New System.Drawing.Size(976, 514)
        Me.TP_FBSQLTabellen.TabIndex = 3
        Me.TP_FBSQLTabellen.Text = "eigene Tabellen"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.SplitContainer1.Panel1.Controls.Add(Me.LBox_FBsqltabellen)
        Me.SplitContainer1.Panel1MinSize = 50
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(970, 508)
        Me.SplitContainer1.SplitterDistance = 287
        Me.SplitContainer1.TabIndex = 0
        '
        'LBox_FBsqltabellen
        '
        Me.LBox_FBsqltabellen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBox_FBsqltabellen.FormattingEnabled = True
        Me.LBox_FBsqltabellen.Location = New System.Drawing.Point(0, 0)
        Me.LBox_FBsqltabellen.Name = "LBox_FBsqltabellen"
        Me.LBox_FBsqltabellen.Size = New System.Drawing.Size(287, 508)
        Me.LBox_FBsqltabellen.Sorted = True
        Me.LBox_FBsqltabellen.TabIndex = 8
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtSQL_FBCSVExportOrdner)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblCSVExportOrdner)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmdNoLimit)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmdCSVExportOrdner)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmdLimiter)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmdcsvOrdnerÖffnen)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtSQL_FBSkipLimiter)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmdExportieren)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblFBSQLSkip)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblSQLQuery)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TxtSQL_FBExportLimiter)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtSQLQuery)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblFBSQLExportLimiter)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Cmdausführen)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.LightSkyBlue
        Me.SplitContainer2.Panel2.Controls.Add(Me.DGVFBSQL)
        Me.SplitContainer2.Size = New System.Drawing.Size(679, 508)
        Me.SplitContainer2.SplitterDistance = 190
        Me.SplitContainer2.TabIndex = 0
        '
        'txtSQL_FBCSVExportOrdner
        '
        Me.txtSQL_FBCSVExportOrdner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQL_FBCSVExportOrdner.Location = New System.Drawing.Point(15, 35)
        Me.txtSQL_FBCSVExportOrdner.Name = "txtSQL_FBCSVExportOrdner"
        Me.txtSQL_FBCSVExportOrdner.Size = New System.Drawing.Size(521, 20)
        Me.txtSQL_FBCSVExportOrdner.TabIndex = 42
        '
        'lblCSVExportOrdner
        '
        Me.lblCSVExportOrdner.AutoSize = True
        Me.lblCSVExportOrdner.Location = New System.Drawing.Point(12, 19)
        Me.lblCSVExportOrdner.Name = "lblCSVExportOrdner"
        Me.lblCSVExportOrdner.Size = New System.Drawing.Size(151, 13)
        Me.lblCSVExportOrdner.TabIndex = 41
        Me.lblCSVExportOrdner.Text = "Export Ordner für CSV Dateien"
        '
        'CmdNoLimit
        '
        Me.CmdNoLimit.Location = New System.Drawing.Point(335, 64)
        Me.CmdNoLimit.Name = "CmdNoLimit"
        Me.CmdNoLimit.Size = New System.Drawing.Size(39, 20)
        Me.CmdNoLimit.TabIndex = 54
        Me.CmdNoLimit.Text = "alle"
        Me.CmdNoLimit.UseVisualStyleBackColor = True
        '
        'CmdCSVExportOrdner
        '
        Me.CmdCSVExportOrdner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCSVExportOrdner.Location = New System.Drawing.Point(542, 35)
        Me.CmdCSVExportOrdner.Name = "CmdCSVExportOrdner"
        Me.CmdCSVExportOrdner.Size = New System.Drawing.Size(26, 20)
        Me.CmdCSVExportOrdner.TabIndex = 43
        Me.CmdCSVExportOrdner.Text = "..."
        Me.CmdCSVExportOrdner.UseVisualStyleBackColor = True
        '
        'CmdLimiter
        '
        Me.CmdLimiter.Image = CType(resources.GetObject("CmdLimiter.Image"), System.Drawing.Image)
        Me.CmdLimiter.Location = New System.Drawing.Point(300, 64)
        Me.CmdLimiter.Name = "CmdLimiter"
        Me.CmdLimiter.Size = New System.Drawing.Size(29, 20)
        Me.CmdLimiter.TabIndex = 53
        Me.CmdLimiter.UseVisualStyleBackColor = True
        '
        'CmdcsvOrdnerÖffnen
        '
        Me.CmdcsvOrdnerÖffnen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdcsvOrdnerÖffnen.Image = CType(resources.GetObject("CmdcsvOrdnerÖffnen.Image"), System.Drawing.Image)
        Me.CmdcsvOrdnerÖffnen.Location = New System.Drawing.Point(574, 34)
        Me.CmdcsvOrdnerÖffnen.Name = "CmdcsvOrdnerÖffnen"
        Me.CmdcsvOrdnerÖffnen.Size = New System.Drawing.Size(26, 20)
        Me.CmdcsvOrdnerÖffnen.TabIndex = 44
        Me.CmdcsvOrdnerÖffnen.UseVisualStyleBackColor = True
        '
        'txtSQL_FBSkipLimiter
        '
        Me.txtSQL_FBSkipLimiter.Location = New System.Drawing.Point(256, 64)
        Me.txtSQL_FBSkipLimiter.Name = "txtSQL_FBSkipLimiter"
        Me.txtSQL_FBSkipLimiter.Size = New System.Drawing.Size(38, 20)
        Me.txtSQL_FBSkipLimiter.TabIndex = 52
        Me.txtSQL_FBSkipLimiter.Tag = "indirekt"
        Me.txtSQL_FBSkipLimiter.Text = "0"
        '
        'CmdExportieren
        '
        Me.CmdExportieren.Location = New System.Drawing.Point(15, 60)
        Me.CmdExportieren.Name = "CmdExportieren"
        Me.CmdExportieren.Size = New System.Drawing.Size(105, 24)
        Me.CmdExportieren.TabIndex = 45
        Me.CmdExportieren.Text = "Tabelle exportieren"
        Me.CmdExportieren.UseVisualStyleBackColor = True
        '
        'LblFBSQLSkip
        '
        Me.LblFBSQLSkip.AutoSize = True
        Me.LblFBSQLSkip.Location = New System.Drawing.Point(204, 67)
        Me.LblFBSQLSkip.Name = "LblFBSQLSkip"
        Me.LblFBSQLSkip.Size = New System.Drawing.Size(46, 13)
        Me.LblFBSQLSkip.TabIndex = 51
        Me.LblFBSQLSkip.Text = "Start bei"
        '
        'lblSQLQuery
        '
        Me.lblSQLQuery.AutoSize = True
        Me.lblSQLQuery.Location = New System.Drawing.Point(58, 125)
        Me.lblSQLQuery.Name = "lblSQLQuery"
        Me.lblSQLQuery.Size = New System.Drawing.Size(62, 13)
        Me.lblSQLQuery.TabIndex = 46
        Me.lblSQLQuery.Text = "SQL Query:"
        '
        'TxtSQL_FBExportLimiter
        '
        Me.TxtSQL_FBExportLimiter.Location = New System.Drawing.Point(160, 63)
        Me.TxtSQL_FBExportLimiter.Name = "TxtSQL_FBExportLimiter"
        Me.TxtSQL_FBExportLimiter.Size = New System.Drawing.Size(38, 20)
        Me.TxtSQL_FBExportLimiter.TabIndex = 50
        Me.TxtSQL_FBExportLimiter.Tag = "indirekt"
        '
        'txtSQLQuery
        '
        Me.txtSQLQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLQuery.Location = New System.Drawing.Point(126, 91)
        Me.txtSQLQuery.MinimumSize = New System.Drawing.Size(248, 88)
        Me.txtSQLQuery.Multiline = True
        Me.txtSQLQuery.Name = "txtSQLQuery"
        Me.txtSQLQuery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSQLQuery.Size = New System.Drawing.Size(536, 88)
        Me.txtSQLQuery.TabIndex = 47
        Me.txtSQLQuery.Tag = "indirekt"
        '
        'lblFBSQLExportLimiter
        '
        Me.lblFBSQLExportLimiter.AutoSize = True
        Me.lblFBSQLExportLimiter.Location = New System.Drawing.Point(126, 66)
        Me.lblFBSQLExportLimiter.Name = "lblFBSQLExportLimiter"
        Me.lblFBSQLExportLimiter.Size = New System.Drawing.Size(28, 13)
        Me.lblFBSQLExportLimiter.TabIndex = 49
        Me.lblFBSQLExportLimiter.Text = "Limit"
        '
        'Cmdausführen
        '
        Me.Cmdausführen.Location = New System.Drawing.Point(15, 87)
        Me.Cmdausführen.Name = "Cmdausführen"
        Me.Cmdausführen.Size = New System.Drawing.Size(105, 24)
        Me.Cmdausführen.TabIndex = 48
        Me.Cmdausführen.Text = "ausführen"
        Me.Cmdausführen.UseVisualStyleBackColor = True
        '
        'DGVFBSQL
        '
        Me.DGVFBSQL.AllowDataItem = True
        Me.DGVFBSQL.AllowDeleting = False
        Me.DGVFBSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVFBSQL.HeaderText = "Felder werden geladen..."
        Me.DGVFBSQL.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVFBSQL.Localization = LightGridLocalization1
        Me.DGVFBSQL.Location = New System.Drawing.Point(0, 0)
        Me.DGVFBSQL.Name = "DGVFBSQL"
        Me.DGVFBSQL.ShowStatusRow = False
        Me.DGVFBSQL.ShowTotalRow = False
        Me.DGVFBSQL.Size = New System.Drawing.Size(679, 314)
        Me.DGVFBSQL.StatusRowText = "Tabelle"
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
        Me.DGVFBSQL.Style = LightGridStyle1
        Me.DGVFBSQL.TabIndex = 11
        '
        'TP_FBSQLStatement
        '
        Me.TP_FBSQLStatement.BackColor = System.Drawing.Color.LightSkyBlue
        Me.TP_FBSQLStatement.Controls.Add(Me.RTFSQLStatement)
        Me.TP_FBSQLStatement.Controls.Add(Me.CmdSQLStatement)
        Me.TP_FBSQLStatement.Controls.Add(Me.lblSQLStatementHinweis)
        Me.TP_FBSQLStatement.Location = New System.Drawing.Point(4, 22)
        Me.TP_FBSQLStatement.Name = "TP_FBSQLStatement"
        Me.TP_FBSQLStatement.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_FBSQLStatement.Size = New System.Drawing.Size(976, 514)
        Me.TP_FBSQLStatement.TabIndex = 1
        Me.TP_FBSQLStatement.Text = "FBSQL Statement"
        '
        'RTFSQLStatement
        '
        Me.RTFSQLStatement.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RTFSQLStatement.Location = New System.Drawing.Point(12, 152)
        Me.RTFSQLStatement.Name = "RTFSQLStatement"
        Me.RTFSQLStatement.Size = New System.Drawing.Size(802, 356)
        Me.RTFSQLStatement.TabIndex = 3
        Me.RTFSQLStatement.Tag = "indirekt"
        Me.RTFSQLStatement.Text = ""
        '
        'CmdSQLStatement
        '
        Me.CmdSQLStatement.Location = New System.Drawing.Point(12, 124)
        Me.CmdSQLStatement.Name = "CmdSQLStatement"
        Me.CmdSQLStatement.Size = New System.Drawing.Size(165, 22)
        Me.CmdSQLStatement.TabIndex = 1
        Me.CmdSQLStatement.Text = "SQL Befehl(e) ausführen"
        Me.CmdSQLStatement.UseVisualStyleBackColor = True
        '
        'lblSQLStatementHinweis
        '
        Me.lblSQLStatementHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSQLStatementHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSQLStatementHinweis.Location = New System.Drawing.Point(13, 13)
        Me.lblSQLStatementHinweis.Name = "lblSQLStatementHinweis"
        Me.lblSQLStatementHinweis.Size = New System.Drawing.Size(801, 108)
        Me.lblSQLStatementHinweis.TabIndex = 0
        Me.lblSQLStatementHinweis.Text = "Hinweistext"
        '
        'TP_FBCHARSET
        '
        Me.TP_FBCHARSET.BackColor = System.Drawing.Color.LightSkyBlue
        Me.TP_FBCHARSET.Controls.Add(Me.LblCharSetFunktioniertNicht)
        Me.TP_FBCHARSET.Controls.Add(Me.CmdCharSetChange)
        Me.TP_FBCHARSET.Controls.Add(Me.LblCharSetChangeHinweis)
        Me.TP_FBCHARSET.Location = New System.Drawing.Point(4, 22)
        Me.TP_FBCHARSET.Name = "TP_FBCHARSET"
        Me.TP_FBCHARSET.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_FBCHARSET.Size = New System.Drawing.Size(976, 514)
        Me.TP_FBCHARSET.TabIndex = 2
        Me.TP_FBCHARSET.Text = "UTF8 Charset"
        '
        'LblCharSetFunktioniertNicht
        '
        Me.LblCharSetFunktioniertNicht.AutoSize = True
        Me.LblCharSetFunktioniertNicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCharSetFunktioniertNicht.Location = New System.Drawing.Point(91, 140)
        Me.LblCharSetFunktioniertNicht.Name = "LblCharSetFunktioniertNicht"
        Me.LblCharSetFunktioniertNicht.Size = New System.Drawing.Size(481, 37)
        Me.LblCharSetFunktioniertNicht.TabIndex = 2
        Me.LblCharSetFunktioniertNicht.Text = "DAS funktioniert nicht (6.6.2021)"
        '
        'CmdCharSetChange
        '
        Me.CmdCharSetChange.Location = New System.Drawing.Point(26, 50)
        Me.CmdCharSetChange.Name = "CmdCharSetChange"
        Me.CmdCharSetChange.Size = New System.Drawing.Size(143, 31)
        Me.CmdCharSetChange.TabIndex = 1
        Me.CmdCharSetChange.Text = "CharacterSet ändern"
        Me.CmdCharSetChange.UseVisualStyleBackColor = True
        '
        'LblCharSetChangeHinweis
        '
        Me.LblCharSetChangeHinweis.AutoSize = True
        Me.LblCharSetChangeHinweis.Location = New System.Drawing.Point(23, 21)
        Me.LblCharSetChangeHinweis.Name = "LblCharSetChangeHinweis"
        Me.LblCharSetChangeHinweis.Size = New System.Drawing.Size(642, 13)
        Me.LblCharSetChangeHinweis.TabIndex = 0
        Me.LblCharSetChangeHinweis.Text = "Ändert das Character-Set der Tabelle und aller relevanten Felder auf UTF8 - das " &
    "ist dann sinnvoll, wenn es Probleme mit Umlauten gibt."
        '
        'PanelUnten
        '
        Me.PanelUnten.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelUnten.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelUnten.Location = New System.Drawing.Point(0, 581)
        Me.PanelUnten.Name = "PanelUnten"
        Me.PanelUnten.Size = New System.Drawing.Size(984, 26)
        Me.PanelUnten.TabIndex = 29
        '
        'FrmEinstReorgFBSql
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(984, 607)
        Me.Controls.Add(Me.TC_FBSQL)
        Me.Controls.Add(Me.PanelUnten)
        Me.Controls.Add(Me.PanelOben)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmEinstReorgFBSql"
        Me.Text = "FireBird SQL Datenbanktabellen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.TC_FBSQL.ResumeLayout(False)
        Me.TP_FBSQLTabellen.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.DGVFBSQL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP_FBSQLStatement.ResumeLayout(False)
        Me.TP_FBCHARSET.ResumeLayout(False)
        Me.TP_FBCHARSET.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents TC_FBSQL As TabControl
    Friend WithEvents TP_FBSQLStatement As TabPage
    Friend WithEvents CmdSQLStatement As Button
    Friend WithEvents lblSQLStatementHinweis As Label
    Friend WithEvents PanelSQLFreischaltung As Panel
    Friend WithEvents RTFSQLStatement As RichTextBox
    Friend WithEvents TP_FBCHARSET As TabPage
    Friend WithEvents CmdCharSetChange As Button
    Friend WithEvents LblCharSetChangeHinweis As Label
    Friend WithEvents LblCharSetFunktioniertNicht As Label
    Friend WithEvents PanelUnten As Panel
    Friend WithEvents TP_FBSQLTabellen As TabPage
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents LBox_FBsqltabellen As ListBox
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents txtSQL_FBCSVExportOrdner As TextBox
    Friend WithEvents lblCSVExportOrdner As Label
    Friend WithEvents CmdNoLimit As Button
    Friend WithEvents CmdCSVExportOrdner As Button
    Friend WithEvents CmdLimiter As Button
    Friend WithEvents CmdcsvOrdnerÖffnen As Button
    Friend WithEvents txtSQL_FBSkipLimiter As TextBox
    Friend WithEvents CmdExportieren As Button
    Friend WithEvents LblFBSQLSkip As Label
    Friend WithEvents lblSQLQuery As Label
    Friend WithEvents TxtSQL_FBExportLimiter As TextBox
    Friend WithEvents txtSQLQuery As TextBox
    Friend WithEvents lblFBSQLExportLimiter As Label
    Friend WithEvents Cmdausführen As Button
    Friend WithEvents DGVFBSQL As PureComponents.EntrySet.Lists.LightGrid
End Class
