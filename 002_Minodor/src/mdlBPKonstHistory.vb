''' <summary>
''' Opens the History table once and, unless told otherwise, caches handles to its address, article,
''' date, document-number, price and quantity fields. BPHistory_initialisieren uses two keys in
''' BPTabelleInitialisiert, HISTORY for the dataset and HISTORY_INIT for the handles. A first call
''' with MitInit False followed by a later call with True therefore still fills the handles exactly
''' once.
''' </summary>
Module mdlBPKonstHistory
  Public BPHistory As WelbeVex.AutoDataSet

  Public BPHistory_AdrNr As WelbeVex.AutoField = Nothing
  Public BPHistory_ArtNr As WelbeVex.AutoField = Nothing

  Public BPHistory_Dat As WelbeVex.AutoField = Nothing
  Public BPHistory_Belegnr As WelbeVex.AutoField = Nothing

  Public BPHistory_EPreisNT As WelbeVex.AutoField = Nothing
  Public BPHistory_GPreisNT As WelbeVex.AutoField = Nothing
  Public BPHistory_BuchMge As WelbeVex.AutoField = Nothing


  Public Sub BPKonstHistory_init()

    ' A field that cannot be resolved leaves its handle at its prior value, which is Nothing on
    ' the first run, and the following assignments still run.
    On Error Resume Next


    BPHistory_AdrNr = BPHistory.Fields("AdrNr")
    BPHistory_ArtNr = BPHistory.Fields("ArtNr")

    BPHistory_Dat = BPHistory.Fields("Dat")
    BPHistory_Belegnr = BPHistory.Fields("Belegnr")

    BPHistory_EPreisNT = BPHistory.Fields("EPreisNT")
    BPHistory_GPreisNT = BPHistory.Fields("GPreisNT")
    BPHistory_BuchMge = BPHistory.Fields("BuchMge")


  End Sub

  Public Function BPHistory_initialisieren(Optional MitInit As Boolean = True) As Boolean
    If Not BPTabelleInitialisiert.Contains("HISTORY") Then
      Try
        BPHistory = BPapp.DataSetInfos("History").CreateDataSet
      Catch exp As Exception
        Meldung = "Fehler beim Versuch die Tabelle History zu initialisieren." & vbNewLine
        Meldung = Meldung & exp.Message
        Protokoll.WriteEntry("BPHistory_initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPHistory.First()

      BPTabelleInitialisiert.Add("HISTORY")
    End If

    If MitInit And (Not BPTabelleInitialisiert.Contains("HISTORY_INIT")) Then
      BPKonstHistory_init()
      BPTabelleInitialisiert.Add("HISTORY_INIT")
    End If
    Return True
  End Function
End Module
