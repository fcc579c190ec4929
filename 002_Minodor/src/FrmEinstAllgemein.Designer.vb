Imports PureComponents.EntrySet.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgemein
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
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Dim DividerStyle2 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstAllgemein))
        Me.Panellinks = New System.Windows.Forms.Panel()
        Me.CmdFBDBView = New System.Windows.Forms.Button()
        Me.CmdStammdaten = New System.Windows.Forms.Button()
        Me.CmdWarenImport = New System.Windows.Forms.Button()
        Me.CmdWarenExport = New System.Windows.Forms.Button()
        Me.CmdBPFelder = New System.Windows.Forms.Button()
        Me.CmdParameter = New System.Windows.Forms.Button()
        Me.Divider2 = New PureComponents.EntrySet.Controls.Divider()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.Paneloben = New System.Windows.Forms.Panel()
        Me.LblDemo = New System.Windows.Forms.Label()
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.PBoxCS = New System.Windows.Forms.PictureBox()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.Panellinks.SuspendLayout()
        Me.Paneloben.SuspendLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panellinks
        '
        Me.Panellinks.BackColor = System.Drawing.Color.SteelBlue
        Me.Panellinks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panellinks.Controls.Add(Me.CmdFBDBView)
        Me.Panellinks.Controls.Add(Me.CmdStammdaten)
        Me.Panellinks.Controls.Add(Me.CmdWarenImport)
        Me.Panellinks.Controls.Add(Me.CmdWarenExport)
        Me.Panellinks.Controls.Add(Me.CmdBPFelder)
        Me.Panellinks.Controls.Add(Me.CmdParameter)
        Me.Panellinks.Controls.Add(Me.Divider2)
        Me.Panellinks.Controls.Add(Me.Divider1)
        Me.Panellinks.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panellinks.Location = New System.Drawing.Point(0, 50)
        Me.Panellinks.Name = "Panellinks"
        Me.Panellinks.Size = New System.Drawing.Size(153, 437)
        Me.Panellinks.TabIndex = 0
        '
        'CmdFBDBView
        '
        Me.CmdFBDBView.Image = My.Resources.Resources.database_add
        Me.CmdFBDBView.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdFBDBView.Location = New System.Drawing.Point(11, 230)
        Me.CmdFBDBView.Name = "CmdFBDBView"
        Me.CmdFBDBView.Size = New System.Drawing.Size(132, 32)
        Me.CmdFBDBView.TabIndex = 33
        Me.CmdFBDBView.Text = "FB &DBView"
        Me.CmdFBDBView.UseVisualStyleBackColor = True
        '
        'CmdStammdaten
        '
        Me.CmdStammdaten.Image = My.Resources.Resources.database_key
        Me.CmdStammdaten.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdStammdaten.Location = New System.Drawing.Point(11, 192)
        Me.CmdStammdaten.Name = "CmdStammdaten"
        Me.CmdStammdaten.Size = New System.Drawing.Size(132, 32)
        Me.CmdStammdaten.TabIndex = 32
        Me.CmdStammdaten.Text = "IDES &Stammdaten   "
        Me.CmdStammdaten.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdStammdaten.UseVisualStyleBackColor = True
        '
        'CmdWarenImport
        '
        Me.CmdWarenImport.Image = My.Resources.Resources.arrow_right
        Me.CmdWarenImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdWarenImport.Location = New System.Drawing.Point(11, 140)
        Me.CmdWarenImport.Name = "CmdWarenImport"
        Me.CmdWarenImport.Size = New System.Drawing.Size(132, 32)
        Me.CmdWarenImport.TabIndex = 31
        Me.CmdWarenImport.Text = "&Import von Waren"
        Me.CmdWarenImport.UseVisualStyleBackColor = True
        '
        'CmdWarenExport
        '
        Me.CmdWarenExport.Image = My.Resources.Resources.arrow_left
        Me.CmdWarenExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdWarenExport.Location = New System.Drawing.Point(11, 102)
        Me.CmdWarenExport.Name = "CmdWarenExport"
        Me.CmdWarenExport.Size = New System.Drawing.Size(132, 32)
        Me.CmdWarenExport.TabIndex = 30
        Me.CmdWarenExport.Text = "&Export von Waren"
        Me.CmdWarenExport.UseVisualStyleBackColor = True
        '
        'CmdBPFelder
        '
        Me.CmdBPFelder.Image = My.Resources.Resources.microtechKlein
        Me.CmdBPFelder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdBPFelder.Location = New System.Drawing.Point(11, 50)
        Me.CmdBPFelder.Name = "CmdBPFelder"
        Me.CmdBPFelder.Size = New System.Drawing.Size(132, 32)
        Me.CmdBPFelder.TabIndex = 29
        Me.CmdBPFelder.Text = "&Büro+ Felder"
        Me.CmdBPFelder.UseVisualStyleBackColor = True
        '
        'CmdParameter
        '
        Me.CmdParameter.Image = My.Resources.Resources.Settings
        Me.CmdParameter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdParameter.Location = New System.Drawing.Point(11, 12)
        Me.CmdParameter.Name = "CmdParameter"
        Me.CmdParameter.Size = New System.Drawing.Size(132, 32)
        Me.CmdParameter.TabIndex = 28
        Me.CmdParameter.Text = "&Parameter"
        Me.CmdParameter.UseVisualStyleBackColor = True
        '
        'Divider2
        '
        Me.Divider2.Location = New System.Drawing.Point(11, 88)
        Me.Divider2.Name = "Divider2"
        Me.Divider2.Size = New System.Drawing.Size(132, 8)
        Me.Divider2.Style = DividerStyle1
        Me.Divider2.TabIndex = 21
        Me.Divider2.TabStop = False
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(11, 178)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(132, 8)
        Me.Divider1.Style = DividerStyle2
        Me.Divider1.TabIndex = 8
        Me.Divider1.TabStop = False
        '
        'Paneloben
        '
        Me.Paneloben.BackColor = System.Drawing.Color.SteelBlue
        Me.Paneloben.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Paneloben.Controls.Add(Me.LblDemo)
        Me.Paneloben.Controls.Add(Me.LblHeadline)
        Me.Paneloben.Controls.Add(Me.PBoxCS)
        Me.Paneloben.Controls.Add(Me.CmdExit)
        Me.Paneloben.Dock = System.Windows.Forms.DockStyle.Top
        Me.Paneloben.Location = New System.Drawing.Point(0, 0)
        Me.Paneloben.Name = "Paneloben"
        Me.Paneloben.Size = New System.Drawing.Size(689, 50)
        Me.Paneloben.TabIndex = 2
        '
        'LblDemo
        '
        Me.LblDemo.BackColor = System.Drawing.Color.Red
        Me.LblDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDemo.Location = New System.Drawing.Point(422, 9)
        Me.LblDemo.Name = "LblDemo"
        Me.LblDemo.Size = New System.Drawing.Size(96, 35)
        Me.LblDemo.TabIndex = 3
        Me.LblDemo.Text = "DEMO"
        Me.LblDemo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(50, 11)
        Me.LblHeadline.Name = "LblHeadline"
        Me.LblHeadline.Size = New System.Drawing.Size(350, 25)
        Me.LblHeadline.TabIndex = 3
        Me.LblHeadline.Text = "Allgemeine Programmeinstellungen"
        '
        'PBoxCS
        '
        Me.PBoxCS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxCS.Image = CType(resources.GetObject("PBoxCS.Image"), System.Drawing.Image)
        Me.PBoxCS.Location = New System.Drawing.Point(594, 4)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(48, 41)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxCS.TabIndex = 22
        Me.PBoxCS.TabStop = False
        '
        'CmdExit
        '
        Me.CmdExit.Image = My.Resources.Resources.door_out
        Me.CmdExit.Location = New System.Drawing.Point(5, 6)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(41, 41)
        Me.CmdExit.TabIndex = 0
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'FrmEinstAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(689, 487)
        Me.Controls.Add(Me.Panellinks)
        Me.Controls.Add(Me.Paneloben)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FrmEinstAllgemein"
        Me.Text = "allgemeine Programmeinstellungen von SaHNe"
        Me.Panellinks.ResumeLayout(False)
        Me.Paneloben.ResumeLayout(False)
        Me.Paneloben.PerformLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panellinks As Panel
    Friend WithEvents Paneloben As Panel
    Friend WithEvents CmdExit As Button
    Friend WithEvents Divider1 As Divider
    Friend WithEvents PBoxCS As PictureBox
    Friend WithEvents Divider2 As Divider
    Friend WithEvents CmdFBDBView As Button
    Friend WithEvents CmdStammdaten As Button
    Friend WithEvents CmdWarenImport As Button
    Friend WithEvents CmdWarenExport As Button
    Friend WithEvents CmdBPFelder As Button
    Friend WithEvents CmdParameter As Button
    Friend WithEvents LblDemo As System.Windows.Forms.Label
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
End Class
