''' <summary>
''' Holds the client's nested bank-connection dataset with its field handles, plus a shared
''' BPBankdaten record used to write bank details into the address bank table.
''' BPMandant_BnkVb_Initialisieren opens the nested dataset once, guarded by the key "MANDANT_BNKVB"
''' in BPTabelleInitialisiert, then moves to the first record and binds the field handles; it has to
''' run before those handles or BPMandant_BnkVb_Append are used. Callers fill BPBankdaten, then call
''' BPBankdaten_Eintragen. It clears the standard flag on the existing rows, then either edits the
''' row matching BLZ and KNr or appends a new one, marks that row as standard and writes BLZNR and
''' BkKuBez back into BPBankdaten.
''' </summary>
Module mdlBPKonstMandant_BnkVb

  ''' <summary>
  ''' Stays Nothing until BPMandant_BnkVb_Initialisieren has opened it from BPMandant.
  ''' </summary>
  Public BPMandant_BnkVb As WelbeVex.AutoDataSet

  ''' <summary>
  ''' Input record for BPBankdaten_Eintragen: Zahlart, BLZ, KNr and Inhab are read from it, while
  ''' BLZNR and BkKuBez are filled by that method.
  ''' </summary>
  Public Structure BPBankdatenStruktur
    Dim Zahlart As Integer
    Dim BLZ As String
    Dim KNr As String
    Dim Inhab As String
    Dim BkKuBez As String
    Dim BLZNR As Integer
  End Structure

  Public BPBankdaten As BPBankdatenStruktur

  ''' <summary>
  ''' Bound by BPKonstMandant_BnkVb_init; they stay Nothing if the field lookup fails.
  ''' </summary>
  Public BPMandant_BnkVb_Nr As WelbeVex.AutoField = Nothing
  Public BPMandant_BnkVb_BnkVb As WelbeVex.AutoField = Nothing

  Public Sub BPKonstMandant_BnkVb_init()
    ' Initialisiert alles (siehe BPKonstante_init) 22.10.2016

    On Error Resume Next

    BPMandant_BnkVb_Nr = BPMandant_BnkVb.Fields("Nr")
    BPMandant_BnkVb_BnkVb = BPMandant_BnkVb.Fields("BnkVb")

  End Sub

  Public Function BPMandant_BnkVb_Initialisieren() As Boolean
    ' 29.04.2010 prüfen, ob das Dataset schon initialisiert wurde 
    ' dafür wird eine Eintrag in die Hash_Tabelle eingefügt
    ' Konstanten Name Groß schreiben!

    If Not BPTabelleInitialisiert.Contains("MANDANT_BNKVB") Then

      ' Only the first call opens the dataset; once the key is present, later calls return True at
      ' once.
      Try
        BPMandant_BnkVb = BPMandant.NestedDataSets("BnkVb")
      Catch oEX As Exception
        Meldung = "Fehler beim Versuch die Tabelle BnkVb (Bankverbindung bei Mandant) zu initialisieren." & vbCrLf
        Meldung = Meldung & oEX.Message
        Protokoll.WriteEntry("BPMandant_BnkVb_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try

      ' The key is added only after a successful open, so a failed open returns False and is tried
      ' again on the next call.
      BPTabelleInitialisiert.Add("MANDANT_BNKVB")

      BPMandant_BnkVb.First()
      BPKonstMandant_BnkVb_init()

    End If

    Return True

  End Function

  ''' <summary>
  ''' Returns "" on success, otherwise the collected error text. Each failed Append is followed by
  ''' Cancel, and a second attempt comes after a pause.
  ''' </summary>
  Public Function BPMandant_BnkVb_Append() As String
    Try
      BPMandant_BnkVb.Append()
    Catch oEX As Exception
      BPMandant_BnkVb.Cancel()
      Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Bankverbindung zu hängen." & vbCrLf & oEX.Message
      ' Blocks the calling thread for five seconds before the second attempt.
      System.Threading.Thread.Sleep(5000)
      Try
        BPMandant_BnkVb.Append()
      Catch oEXZ As Exception
        BPMandant_BnkVb.Cancel()
        Meldung = Meldung & vbCrLf
        Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Bankverbindung zu hängen." & vbCrLf & oEXZ.Message
        ' The caller's name is put first so the logged text shows where the append was requested.
        Meldung = GetCallingProcedure() & vbCrLf & Meldung
        Protokoll.WriteErrorEntry("BPMandant_BnkVb_Append: " & Meldung)
        Return Meldung
      End Try
    End Try
    Return ""
  End Function

  Public Sub BPBankdaten_Eintragen()
    Protokoll.WriteEntry("Bankdaten_Eintragen: BLZ: " & BPBankdaten.BLZ & " - KNr: " & BPBankdaten.KNr)

    ' Both values are passed through StringNOTDBNull with default ""; if either yields "", for
    ' example BLZ "" with KNr "123", nothing is written and only the log entry remains.
    If StringNOTDBNull(BPBankdaten.BLZ, "") = "" Or StringNOTDBNull(BPBankdaten.KNr, "") = "" Then
      Meldung = "Bei den Bankdaten stimmt was nicht. BLZ und/oder KNR sind leer. Es werden keine Daten übernommen."
      Protokoll.WriteEntry("Bankdaten_Eintragen: " & Meldung)
      Exit Sub
    End If

    ' Key search on the index BlzKtoNr: SetKey, then BLZ and KNr are assigned, then GotoKey; its
    ' result decides between updating the row and appending one.
    BPAdressen_BnkVb.Indices("BlzKtoNr").Select()
    BPAdressen_BnkVb.First()
    BPAdressen_BnkVb.SetKey()

    BPAdressen_BnkVb.Fields("BLZ").AsString = BPBankdaten.BLZ
    BPAdressen_BnkVb.Fields("KNr").AsString = BPBankdaten.KNr

    If BPAdressen_BnkVb.GotoKey = True Then
      ' alles gut
      Try
        ' BlzNr holen für Reimport
        BPBankdaten.BLZNR = IntegerNotDBNull(BPAdressen_BnkVb.Fields("Blznr").Value, 0)
        BPBankdaten.BkKuBez = BPAdressen_BnkVb.Fields("BkKuBez").Text

        ' Standard bei allen vorhandenen Banken entfernen, danach den Eintrag wieder suchen
        BPAdressen_BnkVb.First()
        ' In this branch only rows whose StdKz is True are edited, and each one is posted at once,
        ' including the nested post.
        While BPAdressen_BnkVb.Eof = False
          If BPAdressen_BnkVb.Fields("StdKz").Value = True Then
            BPAdressen_BnkVb.Edit()
            BPAdressen_BnkVb.AutoSetSatzDatum = True
            BPAdressen_BnkVb.Fields("StdKz").Value = False
            BPAdressen_BnkVb.Post()
            BPAdressen_BnkVb.PostNestedDataSet()
          End If
          BPAdressen_BnkVb.Next()
        End While
        ' The loop leaves the cursor at Eof, so the key search is repeated to get back to the
        ' matching row.
        BPAdressen_BnkVb.First()
        BPAdressen_BnkVb.SetKey()
        BPAdressen_BnkVb.Fields("BLZ").AsString = BPBankdaten.BLZ
        BPAdressen_BnkVb.Fields("KNr").AsString = BPBankdaten.KNr
        BPAdressen_BnkVb.GotoKey()

        ' ab!
        BPAdressen_BnkVb.Edit()
        BPAdressen_BnkVb.AutoSetSatzDatum = True
        BPAdressen_BnkVb.Fields("Inhab").Text = BPBankdaten.Inhab
        BPAdressen_BnkVb.Fields("Zahlart").AsInteger = BPBankdaten.Zahlart
        BPAdressen_BnkVb.Fields("StdKz").Value = True
        Protokoll.WriteEntry("Bankdaten_Eintragen: Bankdaten wurden eingetragen.")
      Catch oEX As Exception
        'Ein Fehler ist aufgetreten
        Meldung = "Ein Fehler ist aufgetreten beim Versuch eine neue Bankverbindung anzulegen."
        Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & oEX.Message)
      End Try

    Else
      ' die existieren noch nicht.

      ' Standard bei allen vorhandenen Banken entfernen
      Try
        ' Here every row is edited and StdKz is set to False whatever its current value. Edit and
        ' Post errors on a single row are logged and the loop goes on.
        BPAdressen_BnkVb.First()
        While BPAdressen_BnkVb.Eof = False
          Try
            BPAdressen_BnkVb.Edit()
          Catch oEX As Exception
            Meldung = "Ein Fehler ist aufgetreten: " & oEX.Message
            Protokoll.WriteErrorEntry("mdlShopConnect: " & Meldung)
          End Try
          BPAdressen_BnkVb.AutoSetSatzDatum = True
          BPAdressen_BnkVb.Fields("StdKz").Value = False
          Try
            BPAdressen_BnkVb.Post()
          Catch oEX As Exception
            Meldung = "Ein Fehler ist aufgetreten: " & oEX.Message
            Protokoll.WriteErrorEntry("mdlShopConnect: " & Meldung)
          End Try
          BPAdressen_BnkVb.PostNestedDataSet()
          BPAdressen_BnkVb.Next()
        End While
        Protokoll.WriteEntry("Bankdaten_Eintragen: bei vorhandenen Banken wurde der Standardhaken entfernt.")
      Catch oEX As Exception
        'Ein Fehler ist aufgetreten
        Meldung = "Ein Fehler ist aufgetreten bei vorhandenen Bankdaten das Standardkennzeichen zu entfernen."
        Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & oEX.Message)
      End Try

      ' Anhängen
      Try
        ' The new row is filled only if the append returned ""; otherwise the final Post still
        ' runs.
        If BPAdressen_BnkVb_Append() = "" Then
          BPAdressen_BnkVb.AutoSetSatzDatum = True
          BPAdressen_BnkVb.Fields("Zahlart").AsInteger = BPBankdaten.Zahlart
          BPAdressen_BnkVb.Fields("StdKz").Value = True
          BPAdressen_BnkVb.Fields("BLZ").Text = BPBankdaten.BLZ
          BPAdressen_BnkVb.Fields("KNr").Text = BPBankdaten.KNr
          BPAdressen_BnkVb.Fields("Inhab").Text = BPBankdaten.Inhab
          ' The bank master is searched on its first key field only, BLZ. A match copies LfdNr and
          ' KuBez into the row and into BPBankdaten. Without a match BLZNr becomes 0 and
          ' BPBankdaten.BkKuBez becomes "", while the row's BkKuBez is not set.
          BPBanken.Indices("BLZ").Select()
          BPBanken.First()
          BPBanken.SetKey()
          BPBanken.KeyFieldCount = 1
          BPBanken.Fields("BLZ").AsString = BPBankdaten.BLZ
          If BPBanken.GotoKey = True Then
            BPAdressen_BnkVb.Fields("BLZNr").Value = BPBanken.Fields("LfdNr").Value
            BPBankdaten.BLZNR = IntegerNotDBNull(BPBanken.Fields("LfdNr").Value, 0)
            BPAdressen_BnkVb.Fields("BkKuBez").Text = BPBanken.Fields("KuBez").Text
            BPBankdaten.BkKuBez = BPBanken.Fields("KuBez").Text
          Else
            BPAdressen_BnkVb.Fields("BLZNr").Value = 0
            BPBankdaten.BLZNR = 0
            BPBankdaten.BkKuBez = ""
          End If
          BPAdressen_BnkVb.Fields("KartArt").Value = 0
          BPAdressen_BnkVb.Fields("KartArtBild").Value = 0
        End If
      Catch oEX As Exception
        'Ein Fehler ist aufgetreten
        Meldung = "Ein Fehler ist aufgetreten bei Bankdaten besorgen"
        Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & oEX.Message)
      End Try

    End If

    ' A single Post serves both branches and commits the edited or appended row. Errors are only
    ' logged, and the caller gets no result.
    Try
      BPAdressen_BnkVb.Post()
      BPAdressen_BnkVb.PostNestedDataSet()
    Catch oEX As Exception
      'Ein Fehler ist aufgetreten
      Meldung = "Ein Fehler ist aufgetreten bei Bankdaten - POST"
      Protokoll.WriteErrorEntry("Bankdaten_Eintragen: " & Meldung & " " & oEX.Message)
    End Try

  End Sub


End Module
