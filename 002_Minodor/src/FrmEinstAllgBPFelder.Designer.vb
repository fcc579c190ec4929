<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgBPFelder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstAllgBPFelder))
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.BGWBPFelderEinlesen = New System.ComponentModel.BackgroundWorker()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.LblBPFelderInfo = New System.Windows.Forms.Label()
        Me.LblFortschrittHinweis = New System.Windows.Forms.Label()
        Me.cmdBPFelderNeuEinlesen = New System.Windows.Forms.Button()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.PanelOben.SuspendLayout
        Me.SuspendLayout
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(544, 41)
        Me.PanelOben.TabIndex = 87
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = true
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(390, 20)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Einstellungen für die Zwischentabelle für Büro+ Felder"
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(175, 277)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(351, 30)
        Me.PBarFortschritt.TabIndex = 90
        Me.PBarFortschritt.Visible = false
        '
        'BGWBPFelderEinlesen
        '
        Me.BGWBPFelderEinlesen.WorkerReportsProgress = true
        Me.BGWBPFelderEinlesen.WorkerSupportsCancellation = true
        '
        'LblHinweis
        '
        Me.LblHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.LblHinweis.Location = New System.Drawing.Point(12, 44)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(514, 126)
        Me.LblHinweis.TabIndex = 93
        Me.LblHinweis.Text = "Hinweis..."
        '
        'LblBPFelderInfo
        '
        Me.LblBPFelderInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.LblBPFelderInfo.Location = New System.Drawing.Point(12, 179)
        Me.LblBPFelderInfo.Name = "LblBPFelderInfo"
        Me.LblBPFelderInfo.Size = New System.Drawing.Size(514, 93)
        Me.LblBPFelderInfo.TabIndex = 94
        Me.LblBPFelderInfo.Text = "Prüfung der Zwischentabelle läuft..."
        '
        'LblFortschrittHinweis
        '
        Me.LblFortschrittHinweis.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LblFortschrittHinweis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFortschrittHinweis.Location = New System.Drawing.Point(175, 313)
        Me.LblFortschrittHinweis.Name = "LblFortschrittHinweis"
        Me.LblFortschrittHinweis.Size = New System.Drawing.Size(351, 30)
        Me.LblFortschrittHinweis.TabIndex = 95
        Me.LblFortschrittHinweis.Text = "Fortschritt"
        Me.LblFortschrittHinweis.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBPFelderNeuEinlesen
        '
        Me.cmdBPFelderNeuEinlesen.Location = New System.Drawing.Point(10, 277)
        Me.cmdBPFelderNeuEinlesen.Name = "cmdBPFelderNeuEinlesen"
        Me.cmdBPFelderNeuEinlesen.Size = New System.Drawing.Size(140, 30)
        Me.cmdBPFelderNeuEinlesen.TabIndex = 0
        Me.cmdBPFelderNeuEinlesen.Text = "neu einlesen..."
        Me.cmdBPFelderNeuEinlesen.UseVisualStyleBackColor = true
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Location = New System.Drawing.Point(10, 313)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(140, 30)
        Me.CmdAbbruch.TabIndex = 1
        Me.CmdAbbruch.Text = "&Abbruch"
        Me.CmdAbbruch.UseVisualStyleBackColor = true
        '
        'FrmEinstAllgBPFelder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = true
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(544, 358)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.cmdBPFelderNeuEinlesen)
        Me.Controls.Add(Me.LblFortschrittHinweis)
        Me.Controls.Add(Me.LblBPFelderInfo)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.LblHinweis)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "FrmEinstAllgBPFelder"
        Me.Text = "FrmEinstAllgBPFelder"
        Me.PanelOben.ResumeLayout(false)
        Me.PanelOben.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents PBarFortschritt As ProgressBar
    Friend WithEvents BGWBPFelderEinlesen As System.ComponentModel.BackgroundWorker
    Friend WithEvents LblHinweis As Label
    Friend WithEvents LblBPFelderInfo As Label
    Friend WithEvents LblFortschrittHinweis As Label
    Friend WithEvents cmdBPFelderNeuEinlesen As Button
    Friend WithEvents CmdAbbruch As Button
End Class
