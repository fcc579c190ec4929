''' <summary>
''' Binds the ArtAPs dataset nested under ArtAP in BPMandant, caches its Nr and Bez fields, and
''' finds the highest Nr. Unlike the ArtAP module, field binding is not optional and shares the
''' single MANDANT_ARTAP_ARTAPS marker with the lookup. The max search walks the shared cursor to
''' the end.
''' </summary>
Module mdlBPKonstMandant_ArtAP_ArtAPs

    ' Instanz des Datasets erstellen
    Public BPMandant_ArtAP_ArtAPs As WelbeVex.AutoDataSet
    ' Erstellen der Felder
    Public BPMandant_ArtAP_ArtAPs_nr As WelbeVex.AutoField = Nothing
    Public BPMandant_ArtAP_ArtAPs_Bez As WelbeVex.AutoField = Nothing

    ' Prozedur zum verfügbar machen der Felder
    Public Sub BPKonstMandant_ArtAP_ArtAPs_init()
        On Error Resume Next
        BPMandant_ArtAP_ArtAPs_nr = BPMandant_ArtAP_ArtAPs.Fields("Nr")
        BPMandant_ArtAP_ArtAPs_Bez = BPMandant_ArtAP_ArtAPs.Fields("Bez")
    End Sub

    Public Function BPMandant_ArtAP_ArtAPs_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_ARTAP_ARTAPS") Then
            Try
                ' The path goes through the ArtAP dataset, so a failure at either level is caught
                ' here and returns False.
                BPMandant_ArtAP_ArtAPs = BPMandant.NestedDataSets("ArtAP").NestedDataSets("ArtAPs")
            Catch ex As Exception
                meldung = "Fehler beim Versuch die Tabelle ArtAPs (Parameter - Artikelausprägungen - Ausprägungen) zu initialisieren." & vbNewLine
                meldung = meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_ArtAP_ArtAPs_Initialisieren: " & meldung, 999)
                MsgBox(meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_ARTAP_ARTAPS")
            BPMandant_ArtAP_ArtAPs.First()
            ' Field binding runs once, right after the first successful lookup. A missing column
            ' leaves its variable Nothing because the init sub resumes on errors.
            Call BPKonstMandant_ArtAP_ArtAPs_init()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the largest Nr across all records, or 0 if there are none. For example, Nr values 2
    ''' and 9 give 9. Afterwards the cursor stands at Eof.
    ''' </summary>
    Public Function BPMandant_ARTAP_ArtAPs_GETMaxNr() As Integer
        Dim MaxNr As Integer = 0
        ' Nummern vergeben
        BPMandant_ArtAP_ArtAPs.First()
        While Not BPMandant_ArtAP_ArtAPs.Eof
            Dim Nr As Integer = IntegerNotDBNull(BPMandant_ArtAP_ArtAPs.Fields("Nr").Value, 0)
            If Nr > MaxNr Then MaxNr = Nr

            BPMandant_ArtAP_ArtAPs.Next()
        End While
        Return MaxNr
    End Function

End Module
