''' <summary>
''' Wraps the nested Lae dataset of Globaldata, which links country numbers to ISO codes.
''' BPGlobalData_Lae_Initialisieren must run after BPGlobalData_Initialisieren because it reads
''' BPGlobaldata's nested set, and it fills the three field handles. BPGetCountryID finds a number
''' from an ISO code, and BPGlobalData_Lae_GetISOfromLandNR does the reverse with a cache; both move
''' the shared record pointer and change the active index.
''' </summary>
Module mdlBPKonstGlobalData_Lae


  Public BPGlobalData_Lae As WelbeVex.AutoDataSet

  Public BPGlobalData_Lae_LandNR_ISO_Hash As New Collections.Hashtable
  Public BPGlobalData_Lae_LandISOKennz As WelbeVex.AutoField = Nothing
  Public BPGlobalData_Lae_LandNr As WelbeVex.AutoField = Nothing
  Public BPGlobalData_Lae_EUkz As WelbeVex.AutoField = Nothing
  Public Sub BPKonstGlobalData_Lae_init()
    On Error Resume Next
    BPGlobalData_Lae_LandISOKennz = BPGlobalData_Lae.Fields("LandISOKennz")
    BPGlobalData_Lae_LandNr = BPGlobalData_Lae.Fields("LandNr")
    BPGlobalData_Lae_EUkz = BPGlobalData_Lae.Fields("EUKz")

  End Sub
  Public Function BPGlobalData_Lae_Initialisieren() As Boolean

    If Not BPTabelleInitialisiert.Contains("GLOBALDATA_LAE") Then
      Try

        BPGlobalData_Lae = mdlBPKonstGlobalData.BPGlobaldata.NestedDataSets("Lae")

      Catch exp As Exception

        Meldung = "Fehler beim Versuch die Tabelle Lae zu initialisieren." & vbNewLine
        Meldung = Meldung & exp.Message
        Protokoll.WriteEntry("BPGlobalData_Lae_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)

        Return False
      End Try
      ' The key is added before First and the field setup run, so a failure in those steps is not
      ' retried by later calls.
      BPTabelleInitialisiert.Add("GLOBALDATA_LAE")
      BPGlobalData_Lae.First()

      BPKonstGlobalData_Lae_init()

    End If

    Return True
  End Function
  Public Function BPGetCountryID(ByVal countryiso As String, ByVal DefaultCountryID As Integer) As Integer
    ' A code that is empty or longer than three characters returns the default, and only the
    ' too-long case is logged; "DEUT", for example, is logged and yields DefaultCountryID.
    If countryiso = "" Or countryiso.Length > 3 Then
      If countryiso.Length > 3 Then
        Protokoll.WriteEntryProcedure(countryiso.ToString() & " ist kein gültiges LänderIsoKürzel.", 999)
      End If
      Return DefaultCountryID
    Else
      ' The search uses the LandISOKennz index: SetKey enters key mode, the code is written into
      ' the key field, and GotoKey reports whether a record matched.
      BPGlobalData_Lae.Indices("LandISOKennz").Select()
      BPGlobalData_Lae.First()
      BPGlobalData_Lae.SetKey()
      BPGlobalData_Lae_LandISOKennz.AsString = countryiso
      If Not BPGlobalData_Lae.GotoKey() Then
        Return DefaultCountryID
      End If
      Return IntegerNotDBNull(BPGlobalData_Lae_LandNr.Value, DefaultCountryID)
    End If
  End Function
  Public Function BPGlobalData_Lae_GetISOfromLandNR(BPLandnr As Integer) As String
    ' Only successful lookups are cached, so an unknown number is logged and searched again on
    ' every call.
    If BPGlobalData_Lae_LandNR_ISO_Hash.ContainsKey(BPLandnr) Then
      Return BPGlobalData_Lae_LandNR_ISO_Hash.Item(BPLandnr).ToString
    End If

    BPGlobalData_Lae.Indices("Nr").Select()
    BPGlobalData_Lae.First()
    BPGlobalData_Lae.SetKey()

    BPGlobalData_Lae.Fields("LandNr").AsInteger = BPLandnr
    If Not BPGlobalData_Lae.GotoKey() Then
      Protokoll.WriteErrorEntry("Eine 2 stellige ISO Landbezeichnung zur Landnummer: " & BPLandnr.ToString & " konnte nicht gefunden werden - ein Land mit dieser Nummer existiert im büro+ nicht!")
      Return ""
    Else
      Dim strISO As String = StringNOTDBNull(BPGlobalData_Lae.Fields("LandISOKennz").Text, "")
      BPGlobalData_Lae_LandNR_ISO_Hash.Add(BPLandnr, strISO)
      Return strISO
    End If

  End Function
End Module
