' Opens a second dataset on the same ArtikelLieferanten table, created by a separate CreateDataSet
' call and held in BPArtikelLieferanten2 next to the main BPArtikelLieferanten. There is no
' MitInit option here. BPArtikelLieferanten2_Initialisieren creates the dataset, goes to the first
' row, and binds ArtNr and AdrNr in one step under a single key. BPArtikellieferanten2_Edit
' retries editing the current row of this dataset.
Imports WelbeVex
Imports WelbeVex.EntrySet
Imports PureComponents

Module mdlBPKonstArtikellieferanten2
  Public BPArtikelLieferanten2 As WelbeVex.AutoDataSet
  Public BPArtikelLieferanten2_ArtNr As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten2_AdrNr As WelbeVex.AutoField = Nothing

  Public Sub BPKonstArtikellieferanten2_init()
    On Error Resume Next
    BPArtikelLieferanten2_ArtNr = BPArtikelLieferanten2.Fields("ArtNr") 
    BPArtikelLieferanten2_AdrNr = BPArtikelLieferanten2.Fields("AdrNr") 
  End Sub


  ''' <summary>
  ''' Stellt die Tabelle Artikellieferanten als WelbeVex.AutoDataset der Variablen BPArtikelLieferanten2 zur Verfügung.
  ''' </summary>
  Public Function BPArtikelLieferanten2_Initialisieren() As Boolean
    Dim Fehler As Exception
    If Not BPTabelleInitialisiert.Contains("ARTIKELLIEFERANTEN2") Then
      Try
        BPArtikelLieferanten2 = BPapp.DataSetInfos("ArtikelLieferanten").CreateDataSet
      Catch Fehler
        Meldung = "Fehler beim Versuch die Tabelle ArtikelLieferanten2 zu initialisieren." & vbNewLine
        Meldung &= Fehler.Message
        Protokoll.WriteEntry("BPArtikelLieferanten2_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical,"Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      ' The key is added only after the fields are bound, so a failed creation leaves it missing
      ' and the next call starts over.
      BPArtikelLieferanten2.First()
      BPKonstArtikellieferanten2_init()   
      BPTabelleInitialisiert.Add("ARTIKELLIEFERANTEN2")
    End If
    Return True
  End Function


  ''' <summary>
  ''' Aktuellen Datensatz (Tabelle Artikellieferanten2) editieren (Inhalt ist BPArtikelLieferanten2)
  ''' </summary>
  Public Function BPArtikellieferanten2_Edit() As String
    Dim i As Integer = 0
    BPArtikellieferanten2_Edit = ""
    ' Up to 1001 attempts with 5-second pauses between them. Returns an empty string on success,
    ' and the last error message after the final failure.
    For i = 0 To 1000
      Try
        BPArtikelLieferanten2.Edit
        BPArtikellieferanten2_Edit = ""
        Exit For
      Catch Fehler As Exception
        BPArtikelLieferanten2.Cancel
        Meldung = "(" & CStr(i) & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikellieferanten2 zu editieren." & vbNewLine
        Meldung &= Fehler.Message
        Protokoll.WriteErrorEntry("BPArtikellieferanten2_Edit: " & Meldung)
        If i = 1000 Then
          BPArtikellieferanten2_Edit = Meldung
          Exit For
        End If
        Threading.Thread.Sleep(5000)
      End Try
    Next i
  End Function

End Module
