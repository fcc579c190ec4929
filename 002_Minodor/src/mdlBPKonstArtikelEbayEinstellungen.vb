''' <summary>
''' Opens the ArtikelEbayEinstellungen data set once per run and keeps its EinstKz and ArtNr field
''' objects in public variables for other code. BPArtikelEbayEinstellungen_Initialisieren creates
''' the set, moves to the first record and only then binds the fields, because the binding reads
''' from the set. The marker in BPTabelleInitialisiert makes later calls return True without
''' creating the set again.
''' </summary>
Module mdlbpkonstArtikelEbayEinstellungen
    Public BPArtikelEbayEinstellungen As WelbeVex.AutoDataSet
    Public bpArtikelEbayEinstellungen_EinstKz As WelbeVex.AutoField = Nothing
    Public bpArtikelEbayEinstellungen_ArtNr As WelbeVex.AutoField = Nothing

    Sub BPKonstArtikelEbayEinstellungen_init()
        ' If a field is absent, its assignment is skipped and that variable stays Nothing instead
        ' of an error being raised.
        On Error Resume Next
        bpArtikelEbayEinstellungen_EinstKz = BPArtikelEbayEinstellungen.Fields("EinstKz")
        bpArtikelEbayEinstellungen_ArtNr = BPArtikelEbayEinstellungen.Fields("ArtNr")

    End Sub

    Function BPArtikelEbayEinstellungen_Initialisieren() As Boolean

        If BPTabelleInitialisiert.Contains("ARTIKELEBAYEINSTELLUNGEN") = False Then

            Try
                BPArtikelEbayEinstellungen = BPapp.DataSetInfos.Item("ArtikelEbayEinstellungen").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelEbayEinstellungen zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPArtikelEbayEinstellungen_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The marker is not added on failure, so the next call tries again.
                Return False
            End Try

            BPArtikelEbayEinstellungen.First()
            BPKonstArtikelEbayEinstellungen_init()
            BPTabelleInitialisiert.Add("ARTIKELEBAYEINSTELLUNGEN")
        End If
        Return True
    End Function

End Module
