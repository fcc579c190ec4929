<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFeedback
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFeedback))
        Me.lblProbleme = New System.Windows.Forms.Label()
        Me.lblSendTo = New System.Windows.Forms.Label()
        Me.txtSmtpEmpfaenger = New System.Windows.Forms.TextBox()
        Me.txtsmtpAbsender = New System.Windows.Forms.TextBox()
        Me.lblSmtpAbsender = New System.Windows.Forms.Label()
        Me.txtsmtpserver = New System.Windows.Forms.TextBox()
        Me.lblSmtpServer = New System.Windows.Forms.Label()
        Me.txtsmtpport = New System.Windows.Forms.TextBox()
        Me.txtsmtpauthuser = New System.Windows.Forms.TextBox()
        Me.lblsmtpauthuser = New System.Windows.Forms.Label()
        Me.txtsmtpauthpassword = New System.Windows.Forms.TextBox()
        Me.lblauthpassword = New System.Windows.Forms.Label()
        Me.lblProtokolle = New System.Windows.Forms.Label()
        Me.cmdsenden = New System.Windows.Forms.Button()
        Me.DGVProtokolle = New System.Windows.Forms.DataGridView()
        Me.grpFehlerbeschreibung = New System.Windows.Forms.GroupBox()
        Me.txtFehlerbeschreibung = New System.Windows.Forms.TextBox()
        Me.lblWirdGesendet = New System.Windows.Forms.Label()
        Me.chkSMTPEnableSSL = New System.Windows.Forms.CheckBox()
        CType(Me.DGVProtokolle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFehlerbeschreibung.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProbleme
        '
        Me.lblProbleme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProbleme.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblProbleme.Location = New System.Drawing.Point(15, 22)
        Me.lblProbleme.Name = "lblProbleme"
        Me.lblProbleme.Size = New System.Drawing.Size(732, 78)
        Me.lblProbleme.TabIndex = 0
        Me.lblProbleme.Text = "Probleme / Wünsche / Anregungen?"
        '
        'lblSendTo
        '
        Me.lblSendTo.AutoSize = True
        Me.lblSendTo.Location = New System.Drawing.Point(34, 106)
        Me.lblSendTo.Name = "lblSendTo"
        Me.lblSendTo.Size = New System.Drawing.Size(60, 13)
        Me.lblSendTo.TabIndex = 1
        Me.lblSendTo.Text = "senden an:"
        '
        'txtSmtpEmpfaenger
        '
        Me.txtSmtpEmpfaenger.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSmtpEmpfaenger.Location = New System.Drawing.Point(100, 103)
        Me.txtSmtpEmpfaenger.Name = "txtSmtpEmpfaenger"
        Me.txtSmtpEmpfaenger.ReadOnly = True
        Me.txtSmtpEmpfaenger.Size = New System.Drawing.Size(174, 20)
        Me.txtSmtpEmpfaenger.TabIndex = 1
        Me.txtSmtpEmpfaenger.Text = "info@support-mail.example"
        '
        'txtsmtpAbsender
        '
        Me.txtsmtpAbsender.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtsmtpAbsender.Location = New System.Drawing.Point(100, 129)
        Me.txtsmtpAbsender.Name = "txtsmtpAbsender"
        Me.txtsmtpAbsender.Size = New System.Drawing.Size(174, 20)
        Me.txtsmtpAbsender.TabIndex = 2
        Me.txtsmtpAbsender.Text = "<Absenderadresse>"
        '
        'lblSmtpAbsender
        '
        Me.lblSmtpAbsender.AutoSize = True
        Me.lblSmtpAbsender.Location = New System.Drawing.Point(39, 132)
        Me.lblSmtpAbsender.Name = "lblSmtpAbsender"
        Me.lblSmtpAbsender.Size = New System.Drawing.Size(55, 13)
        Me.lblSmtpAbsender.TabIndex = 3
        Me.lblSmtpAbsender.Text = "Absender:"
        '
        'txtsmtpserver
        '
        Me.txtsmtpserver.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtsmtpserver.Location = New System.Drawing.Point(100, 155)
        Me.txtsmtpserver.Name = "txtsmtpserver"
        Me.txtsmtpserver.Size = New System.Drawing.Size(174, 20)
        Me.txtsmtpserver.TabIndex = 3
        Me.txtsmtpserver.Text = "<beispielsweise smtp.1und1.de>"
        '
        'lblSmtpServer
        '
        Me.lblSmtpServer.AutoSize = True
        Me.lblSmtpServer.Location = New System.Drawing.Point(6, 158)
        Me.lblSmtpServer.Name = "lblSmtpServer"
        Me.lblSmtpServer.Size = New System.Drawing.Size(88, 13)
        Me.lblSmtpServer.TabIndex = 5
        Me.lblSmtpServer.Text = "Mailserver / Port:"
        '
        'txtsmtpport
        '
        Me.txtsmtpport.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtsmtpport.Location = New System.Drawing.Point(280, 155)
        Me.txtsmtpport.Name = "txtsmtpport"
        Me.txtsmtpport.Size = New System.Drawing.Size(45, 20)
        Me.txtsmtpport.TabIndex = 4
        Me.txtsmtpport.Text = "25"
        Me.txtsmtpport.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtsmtpauthuser
        '
        Me.txtsmtpauthuser.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtsmtpauthuser.Location = New System.Drawing.Point(100, 181)
        Me.txtsmtpauthuser.Name = "txtsmtpauthuser"
        Me.txtsmtpauthuser.Size = New System.Drawing.Size(174, 20)
        Me.txtsmtpauthuser.TabIndex = 5
        Me.txtsmtpauthuser.Text = "<meistens Absenderemailadresse>"
        '
        'lblsmtpauthuser
        '
        Me.lblsmtpauthuser.AutoSize = True
        Me.lblsmtpauthuser.Location = New System.Drawing.Point(15, 184)
        Me.lblsmtpauthuser.Name = "lblsmtpauthuser"
        Me.lblsmtpauthuser.Size = New System.Drawing.Size(79, 13)
        Me.lblsmtpauthuser.TabIndex = 9
        Me.lblsmtpauthuser.Text = "auth. Benutzer:"
        '
        'txtsmtpauthpassword
        '
        Me.txtsmtpauthpassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtsmtpauthpassword.Location = New System.Drawing.Point(100, 207)
        Me.txtsmtpauthpassword.Name = "txtsmtpauthpassword"
        Me.txtsmtpauthpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtsmtpauthpassword.Size = New System.Drawing.Size(76, 20)
        Me.txtsmtpauthpassword.TabIndex = 6
        Me.txtsmtpauthpassword.Text = "*****"
        '
        'lblauthpassword
        '
        Me.lblauthpassword.AutoSize = True
        Me.lblauthpassword.Location = New System.Drawing.Point(12, 210)
        Me.lblauthpassword.Name = "lblauthpassword"
        Me.lblauthpassword.Size = New System.Drawing.Size(82, 13)
        Me.lblauthpassword.TabIndex = 11
        Me.lblauthpassword.Text = "auth. Kennwort:"
        '
        'lblProtokolle
        '
        Me.lblProtokolle.AutoSize = True
        Me.lblProtokolle.Location = New System.Drawing.Point(12, 230)
        Me.lblProtokolle.Name = "lblProtokolle"
        Me.lblProtokolle.Size = New System.Drawing.Size(340, 13)
        Me.lblProtokolle.TabIndex = 15
        Me.lblProtokolle.Text = "max. 3 Protokolle hinzufügen (werden gezippt mit Kennwort verschickt)"
        '
        'cmdsenden
        '
        Me.cmdsenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdsenden.Location = New System.Drawing.Point(12, 413)
        Me.cmdsenden.Name = "cmdsenden"
        Me.cmdsenden.Size = New System.Drawing.Size(96, 25)
        Me.cmdsenden.TabIndex = 8
        Me.cmdsenden.Text = "&senden"
        Me.cmdsenden.UseVisualStyleBackColor = True
        '
        'DGVProtokolle
        '
        Me.DGVProtokolle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DGVProtokolle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVProtokolle.Location = New System.Drawing.Point(15, 246)
        Me.DGVProtokolle.Name = "DGVProtokolle"
        Me.DGVProtokolle.Size = New System.Drawing.Size(367, 161)
        Me.DGVProtokolle.TabIndex = 7
        '
        'grpFehlerbeschreibung
        '
        Me.grpFehlerbeschreibung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFehlerbeschreibung.Controls.Add(Me.txtFehlerbeschreibung)
        Me.grpFehlerbeschreibung.Location = New System.Drawing.Point(388, 103)
        Me.grpFehlerbeschreibung.Name = "grpFehlerbeschreibung"
        Me.grpFehlerbeschreibung.Size = New System.Drawing.Size(362, 330)
        Me.grpFehlerbeschreibung.TabIndex = 19
        Me.grpFehlerbeschreibung.TabStop = False
        Me.grpFehlerbeschreibung.Text = "Fehlerbeschreibung"
        '
        'txtFehlerbeschreibung
        '
        Me.txtFehlerbeschreibung.AcceptsReturn = True
        Me.txtFehlerbeschreibung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFehlerbeschreibung.Location = New System.Drawing.Point(3, 16)
        Me.txtFehlerbeschreibung.Multiline = True
        Me.txtFehlerbeschreibung.Name = "txtFehlerbeschreibung"
        Me.txtFehlerbeschreibung.Size = New System.Drawing.Size(356, 311)
        Me.txtFehlerbeschreibung.TabIndex = 0
        '
        'lblWirdGesendet
        '
        Me.lblWirdGesendet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWirdGesendet.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblWirdGesendet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWirdGesendet.Location = New System.Drawing.Point(114, 414)
        Me.lblWirdGesendet.Name = "lblWirdGesendet"
        Me.lblWirdGesendet.Size = New System.Drawing.Size(268, 22)
        Me.lblWirdGesendet.TabIndex = 20
        Me.lblWirdGesendet.Text = "Mail wird versendet..."
        Me.lblWirdGesendet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblWirdGesendet.Visible = False
        '
        'chkSMTPEnableSSL
        '
        Me.chkSMTPEnableSSL.AutoSize = True
        Me.chkSMTPEnableSSL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chkSMTPEnableSSL.Location = New System.Drawing.Point(219, 210)
        Me.chkSMTPEnableSSL.Name = "chkSMTPEnableSSL"
        Me.chkSMTPEnableSSL.Size = New System.Drawing.Size(55, 17)
        Me.chkSMTPEnableSSL.TabIndex = 21
        Me.chkSMTPEnableSSL.Text = "SSL ?"
        Me.chkSMTPEnableSSL.UseVisualStyleBackColor = False
        '
        'FrmFeedback
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(765, 445)
        Me.Controls.Add(Me.chkSMTPEnableSSL)
        Me.Controls.Add(Me.lblWirdGesendet)
        Me.Controls.Add(Me.grpFehlerbeschreibung)
        Me.Controls.Add(Me.DGVProtokolle)
        Me.Controls.Add(Me.cmdsenden)
        Me.Controls.Add(Me.lblProtokolle)
        Me.Controls.Add(Me.txtsmtpauthpassword)
        Me.Controls.Add(Me.lblauthpassword)
        Me.Controls.Add(Me.txtsmtpauthuser)
        Me.Controls.Add(Me.lblsmtpauthuser)
        Me.Controls.Add(Me.txtsmtpport)
        Me.Controls.Add(Me.txtsmtpserver)
        Me.Controls.Add(Me.lblSmtpServer)
        Me.Controls.Add(Me.txtsmtpAbsender)
        Me.Controls.Add(Me.lblSmtpAbsender)
        Me.Controls.Add(Me.txtSmtpEmpfaenger)
        Me.Controls.Add(Me.lblSendTo)
        Me.Controls.Add(Me.lblProbleme)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmFeedback"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Feedback / Anregungen / Wünsche / Probleme"
        CType(Me.DGVProtokolle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFehlerbeschreibung.ResumeLayout(False)
        Me.grpFehlerbeschreibung.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProbleme As Label
    Friend WithEvents lblSendTo As Label
    Friend WithEvents txtSmtpEmpfaenger As TextBox
    Friend WithEvents txtsmtpAbsender As TextBox
    Friend WithEvents lblSmtpAbsender As Label
    Friend WithEvents txtsmtpserver As TextBox
    Friend WithEvents lblSmtpServer As Label
    Friend WithEvents txtsmtpport As TextBox
    Friend WithEvents txtsmtpauthuser As TextBox
    Friend WithEvents lblsmtpauthuser As Label
    Friend WithEvents txtsmtpauthpassword As TextBox
    Friend WithEvents lblauthpassword As Label
    Friend WithEvents lblProtokolle As Label
    Friend WithEvents cmdsenden As Button
    Friend WithEvents DGVProtokolle As DataGridView
    Friend WithEvents grpFehlerbeschreibung As GroupBox
    Friend WithEvents txtFehlerbeschreibung As TextBox
    Friend WithEvents lblWirdGesendet As Label
    Friend WithEvents chkSMTPEnableSSL As CheckBox
End Class
