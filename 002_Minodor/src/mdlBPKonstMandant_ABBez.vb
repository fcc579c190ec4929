''' <summary>
''' Binds the ABBez table nested in the Mandant dataset, along with its Nr and Bez fields, recorded
''' once under MANDANT_ABBEZ.
''' </summary>
Module mdlBPKonstMandant_ABBez

    Public BPMandant_ABBez As WELBEVEX.AutoDataSet

#Region "Konstanten"

    Public BPMandant_ABBez_nr As WELBEVEX.AutoField = Nothing
    Public BPMandant_ABBez_Bez As WELBEVEX.AutoField = Nothing

    Public Sub BPKonstMandant_Abbez_init()
        On Error Resume Next

        BPMandant_ABBez_nr = BPMandant_ABBez.Fields("Nr")
        BPMandant_ABBez_Bez = BPMandant_ABBez.Fields("Bez")
    End Sub

#End Region

    Public Function BPMandant_Abbez_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_ABBEZ") Then
            Try
                ' Takes the table from mdlBPKonstMandant.BPMandant, so BPMandant_Initialisieren
                ' has to have run first. The key is recorded before First and the field binding,
                ' so a later call returns True without repeating them.
                BPMandant_ABBez = mdlBPKonstMandant.BPMandant.NestedDataSets.Item("ABBez")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bezeichner für Artikelbezeichnungen (Mandant) zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_Abbez_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("MANDANT_ABBEZ")
            BPMandant_ABBez.First()
            Call BPKonstMandant_Abbez_init()
        End If

        Return True
    End Function

End Module
