''' <summary>
''' Creates the ArtikelGebinde data set and binds its ArtNr, Einh and BarCD field objects to public
''' variables. Unlike the other table modules it keeps no marker, so each call to
''' BPArtikelGebinde_Initialisieren replaces the set with a new one.
''' </summary>
Module mdlBPKonstArtikelGebinde
    Public BPArtikelGebinde As WelbeVex.AutoDataSet
    Public BPArtikelGebinde_ArtNr As WelbeVex.AutoField = Nothing
    Public BPArtikelGebinde_BarCD As WelbeVex.AutoField = Nothing
    Public BPArtikelGebinde_Einh As WelbeVex.AutoField = Nothing


    Sub BPKonstArtikelArtikelGebinde_init()
        On Error Resume Next
        BPArtikelGebinde_ArtNr = BPArtikelGebinde.Fields("ArtNR")
        BPArtikelGebinde_Einh = BPArtikelGebinde.Fields("Einh")
        BPArtikelGebinde_BarCD = BPArtikelGebinde.Fields("BarCD")
    End Sub
    Function BPArtikelGebinde_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Try
            BPArtikelGebinde = BPapp.DataSetInfos.Item("ArtikelGebinde").CreateDataSet()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle ArtikelGebinde zu initialisieren." & vbNewLine
            Meldung &= ex.Message
            Protokoll.WriteEntry("BPArtikelGebinde_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        BPArtikelGebinde.First()
        ' With MitInit False the field variables keep their earlier bindings, which are Nothing
        ' before the first bound call.
        If MitInit Then BPKonstArtikelArtikelGebinde_init()
        Return True
    End Function


End Module
