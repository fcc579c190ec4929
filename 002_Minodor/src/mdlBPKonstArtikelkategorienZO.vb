''' <summary>
''' Opens the ArtikelKategorienZO data set once and binds its ArtNr, ArtKat, GspKz, GspDat and
''' GspInfo field objects to public variables. BPArtikelKategorienZO_Initialisieren creates the set
''' and moves to its first record under one marker. It binds the fields under a second marker, so
''' the binding can happen on a later call even when the first call passed MitInit False.
''' </summary>
Module mdlBPKonstArtikelkategorienZO
    Public BPArtikelkategorienZO As WelbeVex.AutoDataSet
    Public BPArtikelkategorienZO_ArtNr As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorienZO_ArtKat As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorienZO_GspKz As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorienZO_GspDat As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorienZO_GsPInfo As WelbeVex.AutoField = Nothing

    Sub BPKonstArtikelkategorienZO_init()
        On Error Resume Next
        BPArtikelkategorienZO_ArtNr = BPArtikelkategorienZO.Fields("ArtNr")
        BPArtikelkategorienZO_ArtKat = BPArtikelkategorienZO.Fields("ArtKat")
        BPArtikelkategorienZO_GspKz = BPArtikelkategorienZO.Fields("GspKz")
        BPArtikelkategorienZO_GspDat = BPArtikelkategorienZO.Fields("GspDat")
        BPArtikelkategorienZO_GsPInfo = BPArtikelkategorienZO.Fields("GspInfo")

    End Sub
    Function BPArtikelKategorienZO_Initialisieren(Optional MitInit As Boolean = True) As Boolean

        ' Once the marker is present, later calls leave the existing set and its record position
        ' untouched.
        If BPTabelleInitialisiert.Contains("ARTIKELKATEGORIENZO") = False Then
            Try
                BPArtikelkategorienZO = Nothing
            Catch ex As Exception
            End Try
            Try
                BPArtikelkategorienZO = BPapp.DataSetInfos.Item("ArtikelKategorienZO").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelKategorienZO zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPArtikelKategorienZO_Initialisieren:" & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' Returning before the marker is added leaves a retry possible, but the field
                ' variables remain Nothing.
                Return False
            End Try
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIENZO")
            BPArtikelkategorienZO.First()
        End If

        ' The binding uses And, so both conditions are evaluated, and the field binding runs at
        ' most once.
        If MitInit And BPTabelleInitialisiert.Contains("ARTIKELKATEGORIENZO_INIT") = False Then
            BPKonstArtikelkategorienZO_init()
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIENZO_INIT")
        End If

        Return True
    End Function

End Module
