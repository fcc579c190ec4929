''' <summary>
''' Binds the nested ArtAP dataset of BPMandant, caches its Nr, Bez, Kubez and Info fields, and
''' finds the highest Nr present. Initialisation uses two markers: one for the dataset lookup and
''' one for field binding, which runs only when MitInit is True. BPMandant_ARTAP_GETMaxNr needs the
''' dataset bound first and moves the shared cursor.
''' </summary>
Module mdlBPKonstMandant_ArtAP

    ' Instanz des Datasets erstellen
    Public BPMandant_ArtAP As WelbeVex.AutoDataSet
    ' Erstellen der Felder
    Public BPMandant_ArtAP_nr As WelbeVex.AutoField = Nothing
    Public BPMandant_ArtAP_Bez As WelbeVex.AutoField = Nothing
    Public BPMandant_ArtAP_Kubez As WelbeVex.AutoField = Nothing
    Public BPMandant_ArtAP_Info As WelbeVex.AutoField = Nothing

    ' Prozedur zum verfügbar machen der Felder
    Public Sub BPKonstMandant_ArtAP_init()
        ' A missing column leaves its field variable Nothing, with no message or log entry.
        On Error Resume Next
        BPMandant_ArtAP_nr = BPMandant_ArtAP.Fields("Nr")
        BPMandant_ArtAP_Bez = BPMandant_ArtAP.Fields("Bez")
        BPMandant_ArtAP_Kubez = BPMandant_ArtAP.Fields("Kubez")
        BPMandant_ArtAP_Info = BPMandant_ArtAP.Fields("Info")
    End Sub

    Public Function BPMandant_ArtAP_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_ARTAP") Then
            Try
                BPMandant_ArtAP = BPMandant.NestedDataSets("ArtAP")
            Catch ex As Exception
                meldung = "Fehler beim Versuch die Tabelle ArtAP (Parameter - Artikelausprägungen) zu initialisieren." & vbNewLine
                meldung = meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_ArtAP_Initialisieren: " & meldung, 999)
                MsgBox(meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_ARTAP")
            BPMandant_ArtAP.First()
        End If

        ' Because the binding marker is separate, a call with MitInit True binds the fields even
        ' if the dataset was looked up earlier without them.
        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_ARTAP_INIT") Then
            BPKonstMandant_ArtAP_init()
            BPTabelleInitialisiert.Add("MANDANT_ARTAP_INIT")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Scans every record and returns the largest Nr. The result is 0 when the table is empty or no
    ''' Nr exceeds 0. For example, Nr values 3, 7 and 5 give 7. The cursor is left at Eof, so
    ''' callers must reposition it before reading records.
    ''' </summary>
    Public Function BPMandant_ARTAP_GETMaxNr() As Integer
        Dim MaxNr As Integer = 0
        ' Nummern vergeben
        BPMandant_ArtAP.First()
        While Not BPMandant_ArtAP.Eof
            If IntegerNotDBNull(BPMandant_ArtAP.Fields("Nr").Value, 0) > MaxNr Then
                MaxNr = IntegerNotDBNull(BPMandant_ArtAP.Fields("Nr").Value, 0)
            End If
            BPMandant_ArtAP.Next()
        End While

        Return MaxNr
    End Function

End Module
