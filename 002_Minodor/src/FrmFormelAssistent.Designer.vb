<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFormelAssistent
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
        Dim MultiListItem1 As PureComponents.EntrySet.Lists.MultiListItem = New PureComponents.EntrySet.Lists.MultiListItem()
        Dim MultiListFlag1 As PureComponents.EntrySet.Lists.MultiListFlag = New PureComponents.EntrySet.Lists.MultiListFlag()
        Dim MultiListItemStyle1 As PureComponents.EntrySet.Lists.MultiListItemStyle = New PureComponents.EntrySet.Lists.MultiListItemStyle()
        Dim MultiListStyle1 As PureComponents.EntrySet.Lists.MultiListStyle = New PureComponents.EntrySet.Lists.MultiListStyle()
        Dim MultiListActionItemStyle1 As PureComponents.EntrySet.Lists.MultiListActionItemStyle = New PureComponents.EntrySet.Lists.MultiListActionItemStyle()
        Dim MultiListBackgroundStyle1 As PureComponents.EntrySet.Lists.MultiListBackgroundStyle = New PureComponents.EntrySet.Lists.MultiListBackgroundStyle()
        Dim MultiListListStyle1 As PureComponents.EntrySet.Lists.MultiListListStyle = New PureComponents.EntrySet.Lists.MultiListListStyle()
        Dim MultiListItem2 As PureComponents.EntrySet.Lists.MultiListItem = New PureComponents.EntrySet.Lists.MultiListItem()
        Dim MultiListFlag2 As PureComponents.EntrySet.Lists.MultiListFlag = New PureComponents.EntrySet.Lists.MultiListFlag()
        Dim MultiListItemStyle2 As PureComponents.EntrySet.Lists.MultiListItemStyle = New PureComponents.EntrySet.Lists.MultiListItemStyle()
        Dim MultiListStyle2 As PureComponents.EntrySet.Lists.MultiListStyle = New PureComponents.EntrySet.Lists.MultiListStyle()
        Dim MultiListActionItemStyle2 As PureComponents.EntrySet.Lists.MultiListActionItemStyle = New PureComponents.EntrySet.Lists.MultiListActionItemStyle()
        Dim MultiListBackgroundStyle2 As PureComponents.EntrySet.Lists.MultiListBackgroundStyle = New PureComponents.EntrySet.Lists.MultiListBackgroundStyle()
        Dim MultiListListStyle2 As PureComponents.EntrySet.Lists.MultiListListStyle = New PureComponents.EntrySet.Lists.MultiListListStyle()
        Me.MultiListVorgangarten = New PureComponents.EntrySet.Lists.MultiList()
        Me.MultiListLänder = New PureComponents.EntrySet.Lists.MultiList()
        Me.LblVorgangarten = New System.Windows.Forms.Label()
        Me.LblLänder = New System.Windows.Forms.Label()
        Me.LblGenerieren = New System.Windows.Forms.Label()
        Me.TxtFXFormel = New System.Windows.Forms.TextBox()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.CmdFXFormelGenerieren = New System.Windows.Forms.Button()
        CType(Me.MultiListVorgangarten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MultiListLänder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MultiListVorgangarten
        '
        MultiListItem1.AllowSelect = False
        MultiListItem1.Description = "some description text, should be something longer so it can be checked for alig" &
    "nment and so on."
        MultiListItem1.DividerColor = System.Drawing.Color.DarkGray
        MultiListItem1.Flag = MultiListFlag1
        MultiListItem1.Image = Nothing
        MultiListItem1.ShowDivider = True
        MultiListItem1.Style = MultiListItemStyle1
        MultiListItem1.Text = "Action Item"
        Me.MultiListVorgangarten.ActionItem = MultiListItem1
        Me.MultiListVorgangarten.Location = New System.Drawing.Point(12, 33)
        Me.MultiListVorgangarten.Name = "MultiListVorgangarten"
        Me.MultiListVorgangarten.SelectedValue = Nothing
        Me.MultiListVorgangarten.Size = New System.Drawing.Size(280, 255)
        MultiListStyle1.ActionItemStyle = MultiListActionItemStyle1
        MultiListStyle1.BackgroundStyle = MultiListBackgroundStyle1
        MultiListStyle1.ListStyle = MultiListListStyle1
        Me.MultiListVorgangarten.Style = MultiListStyle1
        Me.MultiListVorgangarten.TabIndex = 0
        '
        'MultiListLänder
        '
        MultiListItem2.AllowSelect = False
        MultiListItem2.Description = "some description text, should be something longer so it can be checked for alig" &
    "nment and so on."
        MultiListItem2.DividerColor = System.Drawing.Color.DarkGray
        MultiListItem2.Flag = MultiListFlag2
        MultiListItem2.Image = Nothing
        MultiListItem2.ShowDivider = True
        MultiListItem2.Style = MultiListItemStyle2
        MultiListItem2.Text = "Action Item"
        Me.MultiListLänder.ActionItem = MultiListItem2
        Me.MultiListLänder.Location = New System.Drawing.Point(315, 33)
        Me.MultiListLänder.Name = "MultiListLänder"
        Me.MultiListLänder.SelectedValue = Nothing
        Me.MultiListLänder.Size = New System.Drawing.Size(280, 255)
        MultiListStyle2.ActionItemStyle = MultiListActionItemStyle2
        MultiListStyle2.BackgroundStyle = MultiListBackgroundStyle2
        MultiListStyle2.ListStyle = MultiListListStyle2
        Me.MultiListLänder.Style = MultiListStyle2
        Me.MultiListLänder.TabIndex = 2
        '
        'LblVorgangarten
        '
        Me.LblVorgangarten.AutoSize = True
        Me.LblVorgangarten.Location = New System.Drawing.Point(12, 14)
        Me.LblVorgangarten.Name = "LblVorgangarten"
        Me.LblVorgangarten.Size = New System.Drawing.Size(71, 13)
        Me.LblVorgangarten.TabIndex = 9
        Me.LblVorgangarten.Text = "Vorgangarten"
        '
        'LblLänder
        '
        Me.LblLänder.AutoSize = True
        Me.LblLänder.Location = New System.Drawing.Point(312, 14)
        Me.LblLänder.Name = "LblLänder"
        Me.LblLänder.Size = New System.Drawing.Size(191, 13)
        Me.LblLänder.TabIndex = 10
        Me.LblLänder.Text = "Länder (EU Länder haben eine Flagge)"
        '
        'LblGenerieren
        '
        Me.LblGenerieren.AutoSize = True
        Me.LblGenerieren.Location = New System.Drawing.Point(12, 315)
        Me.LblGenerieren.Name = "LblGenerieren"
        Me.LblGenerieren.Size = New System.Drawing.Size(308, 13)
        Me.LblGenerieren.TabIndex = 11
        Me.LblGenerieren.Text = "das ist die generierte Formel (Feld markieren: F2 öffnet die Lupe)"
        '
        'TxtFXFormel
        '
        Me.TxtFXFormel.Location = New System.Drawing.Point(15, 331)
        Me.TxtFXFormel.Multiline = True
        Me.TxtFXFormel.Name = "TxtFXFormel"
        Me.TxtFXFormel.Size = New System.Drawing.Size(580, 215)
        Me.TxtFXFormel.TabIndex = 15
        '
        'CmdOK
        '
        Me.CmdOK.Image = My.Resources.Resources.accept
        Me.CmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdOK.Location = New System.Drawing.Point(601, 467)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(151, 29)
        Me.CmdOK.TabIndex = 14
        Me.CmdOK.Text = "&OK - Formel übernehmen"
        Me.CmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Image = My.Resources.Resources._stop
        Me.CmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAbbruch.Location = New System.Drawing.Point(601, 517)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(151, 29)
        Me.CmdAbbruch.TabIndex = 13
        Me.CmdAbbruch.Text = "&Abbruch"
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        '
        'CmdFXFormelGenerieren
        '
        Me.CmdFXFormelGenerieren.Image = My.Resources.Resources.arrow_refresh
        Me.CmdFXFormelGenerieren.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdFXFormelGenerieren.Location = New System.Drawing.Point(601, 331)
        Me.CmdFXFormelGenerieren.Name = "CmdFXFormelGenerieren"
        Me.CmdFXFormelGenerieren.Size = New System.Drawing.Size(151, 27)
        Me.CmdFXFormelGenerieren.TabIndex = 12
        Me.CmdFXFormelGenerieren.Text = "Formel jetzt &generieren   "
        Me.CmdFXFormelGenerieren.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdFXFormelGenerieren.UseVisualStyleBackColor = True
        '
        'FrmFormelAssistent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(764, 554)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtFXFormel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.CmdFXFormelGenerieren)
        Me.Controls.Add(Me.LblGenerieren)
        Me.Controls.Add(Me.LblLänder)
        Me.Controls.Add(Me.LblVorgangarten)
        Me.Controls.Add(Me.MultiListLänder)
        Me.Controls.Add(Me.MultiListVorgangarten)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFormelAssistent"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formelassistent"
        Me.TopMost = True
        CType(Me.MultiListVorgangarten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MultiListLänder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MultiListVorgangarten As PureComponents.EntrySet.Lists.MultiList
    Friend WithEvents MultiListLänder As PureComponents.EntrySet.Lists.MultiList
    Friend WithEvents LblVorgangarten As Label
    Friend WithEvents LblLänder As Label
    Friend WithEvents LblGenerieren As Label
    Friend WithEvents CmdFXFormelGenerieren As Button
    Friend WithEvents CmdAbbruch As Button
    Friend WithEvents CmdOK As Button
    Friend WithEvents TxtFXFormel As TextBox
End Class
