<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDownload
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDownload))
        Me.lblQuelldatei = New System.Windows.Forms.Label()
        Me.lblZieldatei = New System.Windows.Forms.Label()
        Me.lblQuelldatei_Text = New System.Windows.Forms.Label()
        Me.lblZieldatei_Text = New System.Windows.Forms.Label()
        Me.PBFortschritt = New System.Windows.Forms.ProgressBar()
        Me.BGWDownload = New System.ComponentModel.BackgroundWorker()
        Me.lblMeldung = New System.Windows.Forms.Label()
        Me.lblDateigroesse_Text = New System.Windows.Forms.Label()
        Me.lblDateigroesse = New System.Windows.Forms.Label()
        Me.lblGeschwindigkeit = New System.Windows.Forms.Label()
        Me.lblBenutzername = New System.Windows.Forms.Label()
        Me.lblKennwort = New System.Windows.Forms.Label()
        Me.chkAutostartDownload = New System.Windows.Forms.CheckBox()
        Me.chkDownload_ist_Bilddatei = New System.Windows.Forms.CheckBox()
        Me.lblMindestgröße = New System.Windows.Forms.Label()
        Me.PBIstBilddatei = New System.Windows.Forms.PictureBox()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.cmdDownload = New System.Windows.Forms.Button()
        CType(Me.PBIstBilddatei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblQuelldatei
        '
        Me.lblQuelldatei.AutoSize = True
        Me.lblQuelldatei.Location = New System.Drawing.Point(86, 9)
        Me.lblQuelldatei.Name = "lblQuelldatei"
        Me.lblQuelldatei.Size = New System.Drawing.Size(54, 13)
        Me.lblQuelldatei.TabIndex = 1
        Me.lblQuelldatei.Text = "Quelldatei"
        Me.lblQuelldatei.UseMnemonic = False
        '
        'lblZieldatei
        '
        Me.lblZieldatei.AutoSize = True
        Me.lblZieldatei.Location = New System.Drawing.Point(86, 33)
        Me.lblZieldatei.Name = "lblZieldatei"
        Me.lblZieldatei.Size = New System.Drawing.Size(47, 13)
        Me.lblZieldatei.TabIndex = 4
        Me.lblZieldatei.Text = "Zieldatei"
        Me.lblZieldatei.UseMnemonic = False
        '
        'lblQuelldatei_Text
        '
        Me.lblQuelldatei_Text.AutoSize = True
        Me.lblQuelldatei_Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuelldatei_Text.Location = New System.Drawing.Point(12, 9)
        Me.lblQuelldatei_Text.Name = "lblQuelldatei_Text"
        Me.lblQuelldatei_Text.Size = New System.Drawing.Size(68, 13)
        Me.lblQuelldatei_Text.TabIndex = 0
        Me.lblQuelldatei_Text.Text = "Quelldatei:"
        '
        'lblZieldatei_Text
        '
        Me.lblZieldatei_Text.AutoSize = True
        Me.lblZieldatei_Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZieldatei_Text.Location = New System.Drawing.Point(12, 33)
        Me.lblZieldatei_Text.Name = "lblZieldatei_Text"
        Me.lblZieldatei_Text.Size = New System.Drawing.Size(60, 13)
        Me.lblZieldatei_Text.TabIndex = 3
        Me.lblZieldatei_Text.Text = "Zieldatei:"
        '
        'PBFortschritt
        '
        Me.PBFortschritt.Location = New System.Drawing.Point(12, 59)
        Me.PBFortschritt.Name = "PBFortschritt"
        Me.PBFortschritt.Size = New System.Drawing.Size(665, 17)
        Me.PBFortschritt.TabIndex = 6
        '
        'BGWDownload
        '
        Me.BGWDownload.WorkerReportsProgress = True
        Me.BGWDownload.WorkerSupportsCancellation = True
        '
        'lblMeldung
        '
        Me.lblMeldung.AutoSize = True
        Me.lblMeldung.Location = New System.Drawing.Point(255, 89)
        Me.lblMeldung.Name = "lblMeldung"
        Me.lblMeldung.Size = New System.Drawing.Size(48, 13)
        Me.lblMeldung.TabIndex = 9
        Me.lblMeldung.Text = "Meldung"
        '
        'lblDateigroesse_Text
        '
        Me.lblDateigroesse_Text.AutoSize = True
        Me.lblDateigroesse_Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateigroesse_Text.Location = New System.Drawing.Point(12, 89)
        Me.lblDateigroesse_Text.Name = "lblDateigroesse_Text"
        Me.lblDateigroesse_Text.Size = New System.Drawing.Size(73, 13)
        Me.lblDateigroesse_Text.TabIndex = 7
        Me.lblDateigroesse_Text.Text = "Dateigröße:"
        Me.lblDateigroesse_Text.Visible = False
        '
        'lblDateigroesse
        '
        Me.lblDateigroesse.AutoSize = True
        Me.lblDateigroesse.Location = New System.Drawing.Point(86, 89)
        Me.lblDateigroesse.Name = "lblDateigroesse"
        Me.lblDateigroesse.Size = New System.Drawing.Size(79, 13)
        Me.lblDateigroesse.TabIndex = 8
        Me.lblDateigroesse.Text = "lblDateigroesse"
        Me.lblDateigroesse.Visible = False
        '
        'lblGeschwindigkeit
        '
        Me.lblGeschwindigkeit.AutoSize = True
        Me.lblGeschwindigkeit.Location = New System.Drawing.Point(582, 89)
        Me.lblGeschwindigkeit.Name = "lblGeschwindigkeit"
        Me.lblGeschwindigkeit.Size = New System.Drawing.Size(95, 13)
        Me.lblGeschwindigkeit.TabIndex = 14
        Me.lblGeschwindigkeit.Text = "lblGeschwindigkeit"
        Me.lblGeschwindigkeit.Visible = False
        '
        'lblBenutzername
        '
        Me.lblBenutzername.AutoSize = True
        Me.lblBenutzername.Location = New System.Drawing.Point(592, 9)
        Me.lblBenutzername.Name = "lblBenutzername"
        Me.lblBenutzername.Size = New System.Drawing.Size(59, 13)
        Me.lblBenutzername.TabIndex = 2
        Me.lblBenutzername.Text = "*************"
        Me.lblBenutzername.UseMnemonic = False
        '
        'lblKennwort
        '
        Me.lblKennwort.AutoSize = True
        Me.lblKennwort.Location = New System.Drawing.Point(591, 33)
        Me.lblKennwort.Name = "lblKennwort"
        Me.lblKennwort.Size = New System.Drawing.Size(59, 13)
        Me.lblKennwort.TabIndex = 5
        Me.lblKennwort.Text = "*************"
        Me.lblKennwort.UseMnemonic = False
        '
        'chkAutostartDownload
        '
        Me.chkAutostartDownload.AutoSize = True
        Me.chkAutostartDownload.Location = New System.Drawing.Point(15, 128)
        Me.chkAutostartDownload.Name = "chkAutostartDownload"
        Me.chkAutostartDownload.Size = New System.Drawing.Size(144, 17)
        Me.chkAutostartDownload.TabIndex = 10
        Me.chkAutostartDownload.Text = "Download sofort starten?"
        Me.chkAutostartDownload.UseVisualStyleBackColor = True
        Me.chkAutostartDownload.Visible = False
        '
        'chkDownload_ist_Bilddatei
        '
        Me.chkDownload_ist_Bilddatei.AutoSize = True
        Me.chkDownload_ist_Bilddatei.Location = New System.Drawing.Point(321, 128)
        Me.chkDownload_ist_Bilddatei.Name = "chkDownload_ist_Bilddatei"
        Me.chkDownload_ist_Bilddatei.Size = New System.Drawing.Size(136, 17)
        Me.chkDownload_ist_Bilddatei.TabIndex = 12
        Me.chkDownload_ist_Bilddatei.Text = "Download ist Bilddatei?"
        Me.chkDownload_ist_Bilddatei.UseVisualStyleBackColor = True
        Me.chkDownload_ist_Bilddatei.Visible = False
        '
        'lblMindestgröße
        '
        Me.lblMindestgröße.AutoSize = True
        Me.lblMindestgröße.Location = New System.Drawing.Point(318, 105)
        Me.lblMindestgröße.Name = "lblMindestgröße"
        Me.lblMindestgröße.Size = New System.Drawing.Size(99, 13)
        Me.lblMindestgröße.TabIndex = 11
        Me.lblMindestgröße.Text = "Datei Mindestgröße"
        Me.lblMindestgröße.Visible = False
        '
        'PBIstBilddatei
        '
        Me.PBIstBilddatei.Location = New System.Drawing.Point(218, 109)
        Me.PBIstBilddatei.Name = "PBIstBilddatei"
        Me.PBIstBilddatei.Size = New System.Drawing.Size(84, 35)
        Me.PBIstBilddatei.TabIndex = 16
        Me.PBIstBilddatei.TabStop = False
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Image = CType(resources.GetObject("cmdAbbruch.Image"), System.Drawing.Image)
        Me.cmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAbbruch.Location = New System.Drawing.Point(463, 105)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(104, 40)
        Me.cmdAbbruch.TabIndex = 13
        Me.cmdAbbruch.Text = "Abbruch"
        Me.cmdAbbruch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'cmdDownload
        '
        Me.cmdDownload.Image = CType(resources.GetObject("cmdDownload.Image"), System.Drawing.Image)
        Me.cmdDownload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDownload.Location = New System.Drawing.Point(573, 105)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Size = New System.Drawing.Size(104, 40)
        Me.cmdDownload.TabIndex = 15
        Me.cmdDownload.Text = "Download..."
        Me.cmdDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDownload.UseVisualStyleBackColor = True
        '
        'FrmDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(693, 153)
        Me.Controls.Add(Me.lblMindestgröße)
        Me.Controls.Add(Me.PBIstBilddatei)
        Me.Controls.Add(Me.chkDownload_ist_Bilddatei)
        Me.Controls.Add(Me.chkAutostartDownload)
        Me.Controls.Add(Me.lblKennwort)
        Me.Controls.Add(Me.lblBenutzername)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.lblGeschwindigkeit)
        Me.Controls.Add(Me.lblDateigroesse)
        Me.Controls.Add(Me.lblDateigroesse_Text)
        Me.Controls.Add(Me.lblMeldung)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.PBFortschritt)
        Me.Controls.Add(Me.lblZieldatei_Text)
        Me.Controls.Add(Me.lblQuelldatei_Text)
        Me.Controls.Add(Me.lblZieldatei)
        Me.Controls.Add(Me.lblQuelldatei)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDownload"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download..."
        CType(Me.PBIstBilddatei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQuelldatei As System.Windows.Forms.Label
    Friend WithEvents lblZieldatei As System.Windows.Forms.Label
    Friend WithEvents lblQuelldatei_Text As System.Windows.Forms.Label
    Friend WithEvents lblZieldatei_Text As System.Windows.Forms.Label
    Friend WithEvents PBFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdDownload As System.Windows.Forms.Button
    Friend WithEvents BGWDownload As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblMeldung As System.Windows.Forms.Label
    Friend WithEvents lblDateigroesse_Text As System.Windows.Forms.Label
    Friend WithEvents lblDateigroesse As System.Windows.Forms.Label
    Friend WithEvents lblGeschwindigkeit As System.Windows.Forms.Label
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents lblBenutzername As System.Windows.Forms.Label
    Friend WithEvents lblKennwort As System.Windows.Forms.Label
    Friend WithEvents chkAutostartDownload As System.Windows.Forms.CheckBox
    Friend WithEvents chkDownload_ist_Bilddatei As System.Windows.Forms.CheckBox
    Friend WithEvents PBIstBilddatei As System.Windows.Forms.PictureBox
    Friend WithEvents lblMindestgröße As System.Windows.Forms.Label
End Class
