<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMessageboxTimer
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.picBild = New System.Windows.Forms.PictureBox()
        Me.lblMeldung = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.TimerSchliessen = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picBild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picBild
        '
        Me.picBild.Location = New System.Drawing.Point(12, 12)
        Me.picBild.Name = "picBild"
        Me.picBild.Size = New System.Drawing.Size(32, 32)
        Me.picBild.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picBild.TabIndex = 0
        Me.picBild.TabStop = False
        '
        'lblMeldung
        '
        Me.lblMeldung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMeldung.Location = New System.Drawing.Point(56, 12)
        Me.lblMeldung.Name = "lblMeldung"
        Me.lblMeldung.Size = New System.Drawing.Size(392, 116)
        Me.lblMeldung.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(340, 136)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(108, 28)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'TimerSchliessen
        '
        Me.TimerSchliessen.Interval = 1000
        '
        'FrmMessageboxTimer
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(460, 176)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblMeldung)
        Me.Controls.Add(Me.picBild)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMessageboxTimer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picBild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents picBild As System.Windows.Forms.PictureBox
    Friend WithEvents lblMeldung As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents TimerSchliessen As System.Windows.Forms.Timer
End Class
