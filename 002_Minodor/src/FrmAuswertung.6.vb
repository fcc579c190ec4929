' Enables the XML output-folder textbox and both folder buttons only while ChkXMLerzeugen is
' ticked, and disables them otherwise.
Imports System.Math
Imports Minodor.mdlGlobal
Imports Minodor.mdlSelect
Imports Minodor.mdlAllgemein
Partial Public Class FrmAuswertung
    Inherits System.Windows.Forms.Form

    Sub Erzeugen_XML_Darstellen()
        TxtXMLAusgabeordner.Enabled = ChkXMLerzeugen.Checked
        CmdXMLAusgabeordner.Enabled = ChkXMLerzeugen.Checked
        CmdXMLAusgabeordnerOeffnen.Enabled = ChkXMLerzeugen.Checked
    End Sub

End Class
