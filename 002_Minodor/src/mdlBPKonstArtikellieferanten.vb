' Gives the rest of the program the ArtikelLieferanten table as the shared dataset
' BPArtikelLieferanten, with its columns bound to module-level field variables. It also wraps Edit
' and Append on that dataset with retries and logging. BPArtikelLieferanten_Initialisieren must be
' called first: it creates the dataset once, moves to the first row, stores the number of purchase
' prices from BPAnzahl_EKPreise, and binds the fields. The edit and append helpers act on the
' dataset's current row and report failure by returning a non-empty message rather than throwing,
' so callers must check the returned string.
Imports WelbeVex
Imports WelbeVex.EntrySet
Imports PureComponents

Module mdlBPKonstArtikellieferanten
  Public BPArtikelLieferanten As WelbeVex.AutoDataSet
  Public BPArtikelLieferanten_AdrNr As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_ArtNr As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_waehr As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_StdEkNr As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_StdKZ As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_PreisMge As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_MindBMge As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_FolgBMge As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_LtzEKDat As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_PREIS As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_StdPreis As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_EffEKl1 As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_StdEffEKL1 As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_RabSZ As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_EffEK As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_BstNr As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_Einh As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_LiefZt As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_ZusSz As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_Spr As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_sVonDat As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_EK0_sbisdat As WelbeVex.AutoField = Nothing
  Public BPArtikelLieferanten_STDBSTNR As WelbeVex.AutoField = Nothing  'Artikel-Lieferantenbestellnummer (2)
  Public BPArtikelLieferanten_FRACHTBET As WelbeVex.AutoField = Nothing

  Public Sub BPKonstArtikellieferanten_init()
    ' Any lookup that throws is skipped, so a column that cannot be found leaves its variable at
    ' Nothing while the others are still bound.
    On Error Resume Next
    BPArtikelLieferanten_AdrNr = BPArtikelLieferanten.Fields("AdrNr")
    BPArtikelLieferanten_ArtNr = BPArtikelLieferanten.Fields("ArtNr")
    BPArtikelLieferanten_waehr = BPArtikelLieferanten.Fields("waehr")
    BPArtikelLieferanten_StdEkNr = BPArtikelLieferanten.Fields("Stdeknr")
    BPArtikelLieferanten_StdKZ = BPArtikelLieferanten.Fields("StdKZ")
    BPArtikelLieferanten_PreisMge = BPArtikelLieferanten.Fields("PreisMge")
    BPArtikelLieferanten_MindBMge = BPArtikelLieferanten.Fields("MindBMge")
    BPArtikelLieferanten_FolgBMge = BPArtikelLieferanten.Fields("FolgBMge")
    BPArtikelLieferanten_LtzEKDat = BPArtikelLieferanten.Fields("LtzEKDat")
    BPArtikelLieferanten_EK0_PREIS = BPArtikelLieferanten.Fields("EK0.PREIS")
    BPArtikelLieferanten_EK0_RabSZ = BPArtikelLieferanten.Fields("EK0.RabSz")
    BPArtikelLieferanten_EK0_EffEK = BPArtikelLieferanten.Fields("EK0.EffEK")
    BPArtikelLieferanten_StdPreis = BPArtikelLieferanten.Fields("StdPreis")
    BPArtikelLieferanten_EK0_EffEKl1 = BPArtikelLieferanten.Fields("EK0.EffEKL1")
    BPArtikelLieferanten_StdEffEKL1 = BPArtikelLieferanten.Fields("StdEffEKL1")
    BPArtikelLieferanten_EK0_BstNr = BPArtikelLieferanten.Fields("EK0.BstNr")
    BPArtikelLieferanten_Einh = BPArtikelLieferanten.Fields("Einh")
    BPArtikelLieferanten_LiefZt = BPArtikelLieferanten.Fields("LiefZt")
    BPArtikelLieferanten_EK0_ZusSz = BPArtikelLieferanten.Fields("EK0.ZusSz")
    BPArtikelLieferanten_EK0_Spr = BPArtikelLieferanten.Fields("EK0.SPr")
    BPArtikelLieferanten_EK0_sVonDat = BPArtikelLieferanten.Fields("EK0.svondat")
    BPArtikelLieferanten_EK0_sbisdat = BPArtikelLieferanten.Fields("EK0.sbisdat")
    BPArtikelLieferanten_STDBSTNR = BPArtikelLieferanten.Fields("STDBSTNR")
    BPArtikelLieferanten_FRACHTBET = BPArtikelLieferanten.Fields("FRACHTBET")
  End Sub

  ''' <summary>
  ''' Stellt die Tabelle Artikellieferanten als WelbeVex.AutoDataset der Variablen BPArtikelLieferanten zur Verfügung.
  ''' </summary>
  ''' <param name="MitInit">Legt fest, ob die Informationen (Konstanten) der Fields gesetzt werden sollen.</param>
  Public Function BPArtikelLieferanten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    Dim Fehler As Exception
    ' Creation is attempted until it first succeeds. After a failure the key is not added, so the
    ' next call tries again.
    If Not BPTabelleInitialisiert.Contains("ARTIKELLIEFERANTEN") Then
      Try
        BPArtikelLieferanten = BPapp.DataSetInfos("ArtikelLieferanten").CreateDataSet
      Catch Fehler
        Meldung = "Fehler beim Versuch die Tabelle ArtikelLieferanten zu initialisieren." & vbNewLine
        Meldung &= Fehler.Message
        Protokoll.WriteEntry("BPArtikelLieferanten_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPTabelleInitialisiert.Add("ARTIKELLIEFERANTEN")
      BPArtikelLieferanten.First()
      ' BPAnzahl_EKPreise sets this same variable to 1 before reading, and this assignment then
      ' replaces that 1 with the value it returns.
      BPAnzahl_freigeschalteter_Einkaufspreise = BPAnzahl_EKPreise()
    End If
    ' The Else branch also runs on every later call with MitInit True, because the INIT key is
    ' already present by then. In that branch only ArtNr and AdrNr are fetched again, each in its
    ' own Try, so a failure on one does not skip the other.
    If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKELLIEFERANTEN_INIT") Then
      BPKonstArtikellieferanten_init()
      BPTabelleInitialisiert.Add("ARTIKELLIEFERANTEN_INIT")
    Else
      Try
        BPArtikelLieferanten_ArtNr = BPArtikelLieferanten.Fields("ArtNr")
      Catch Fehler
      End Try
      Try
        BPArtikelLieferanten_AdrNr = BPArtikelLieferanten.Fields("AdrNr")
      Catch Fehler
      End Try
    End If
    Return True

  End Function

  ''' <summary>
  ''' Aktuellen Datensatz (Tabelle Artikellieferanten) editieren (Inhalt ist BPArtikelLieferanten)
  ''' </summary>
  Public Function BPArtikellieferanten_Edit() As String
    ' Tries Edit up to 1001 times (i from 0 to 1000), logging each failure with its attempt number
    ' and waiting 5 seconds before the next try. A persistent failure therefore blocks the caller
    ' for about 1000 × 5 s ≈ 83 minutes. Success returns an empty string; only the final failed
    ' attempt returns the message.
    Dim i As Integer = 0
    BPArtikellieferanten_Edit = ""
    For i = 0 To 1000
      Try
        BPArtikelLieferanten.Edit
        BPArtikellieferanten_Edit = ""
        Exit For
      Catch Fehler As Exception
        ' Cancel is called before the next attempt so that a new Edit does not start while the
        ' failed one is still pending.
        BPArtikelLieferanten.Cancel
        Meldung = "(" & CStr(i) & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikellieferanten zu editieren." & vbNewLine
        Meldung &= Fehler.Message
        Protokoll.WriteErrorEntry("BPArtikellieferanten_Edit: " & Meldung)
        If i = 1000 Then
          BPArtikellieferanten_Edit = Meldung
          Exit For
        End If
        Threading.Thread.Sleep(5000)
      End Try
    Next i
  End Function

  ''' <summary>
  ''' Aktuellen Datensatz (Tabelle Artikellieferanten) anfügen (Inhalt ist BPArtikelLieferanten)
  ''' </summary>
  Public Function BPArtikellieferanten_Append() As String
    ' Makes exactly two attempts, five seconds apart. The first failure is written to the log only
    ' if the second also fails; the message then carries both errors and the name of the calling
    ' procedure.
    Try
      BPArtikelLieferanten.Append
    Catch Fehler As Exception
      BPArtikelLieferanten.Cancel
      Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Artikellieferanten zu hängen." & vbNewLine
      Meldung &= Fehler.Message
      System.Threading.Thread.Sleep(5000)
      Try
        BPArtikelLieferanten.Append
      Catch Fehler2 As Exception
        BPArtikelLieferanten.Cancel
        Meldung &= vbNewLine
        Meldung &= "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Artikellieferanten zu hängen." & vbNewLine
        Meldung &= Fehler2.Message
        Meldung = GetCallingProcedure() & vbNewLine & Meldung
        Protokoll.WriteErrorEntry("BPArtikellieferanten_Append: " & Meldung)
        Return Meldung
      End Try
    End Try
    Return ""
  End Function

  ''' <summary>
  ''' Ergibt die Anzahl der freigeschalteten Einkaufspreise
  ''' </summary>
  Public Function BPAnzahl_EKPreise() As Integer
    ' Reads the EKS value from the dataset infos, passing 0 as the fallback. If reading throws,
    ' the error is logged and 1 is returned.
    BPAnzahl_freigeschalteter_Einkaufspreise = 1
    Try
      Return IntegerNotDBNull(BPapp.DataSetInfos.Values("EKS"), 0)
    Catch ex As Exception
      Protokoll.WriteErrorEntry("BPAnzahl_Einkaufspreise: Fehler beim Auslesen der Anzahl der Einkaufspreise: " & ex.Message)
      Return 1
    End Try
  End Function

End Module
