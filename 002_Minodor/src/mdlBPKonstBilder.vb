' Tabelle Bilder des ERP.
Module mdlBPKonstBilder
    Public BPBilder As WelbeVex.AutoDataSet

    ' Legt den Datensatz einmal je Programmlauf an; False nur, wenn er nicht angelegt werden kann.
    Public Function BPbilder_initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("BILDER") Then Return True
        Try
            BPBilder = BPapp.DataSetInfos("Bilder").CreateDataSet
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Bilder zu initialisieren." & vbNewLine & ex.Message
            Protokoll.WriteEntry("BPbilder_initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        BPBilder.First()
        BPTabelleInitialisiert.Add("BILDER")
        Return True
    End Function
End Module
