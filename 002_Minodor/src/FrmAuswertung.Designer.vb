Partial Class FrmAuswertung
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmdAusgabeordnerOeffnen As Button
    Friend WithEvents LblAuswertzeitraum1 As Label
    Friend WithEvents LbLAuswertMonat As Label
    Friend WithEvents LblAuswertJahr As Label
    Friend WithEvents LblFortschritt As Label
    Friend WithEvents chkWarenexport As CheckBox
    Friend WithEvents ChkWarenimport As CheckBox
    Friend WithEvents TxtProtokoll As TextBox
    Friend WithEvents ComboAuswertMonat As ComboBox
    Friend WithEvents ComboAuswertJahr As ComboBox
    Friend WithEvents TxtAusgabeordner As TextBox
    Friend WithEvents ChkMaxDebug As CheckBox
    Friend WithEvents Divider1 As Label
    Friend WithEvents CmdXMLAusgabeordner As Button
    Friend WithEvents CmdXMLAusgabeordnerOeffnen As Button
    Friend WithEvents TxtXMLAusgabeordner As TextBox
    Friend WithEvents ChkXMLerzeugen As CheckBox
    Friend WithEvents ChkIDESerzeugen As CheckBox
End Class
