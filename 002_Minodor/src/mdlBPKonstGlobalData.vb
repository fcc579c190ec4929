''' <summary>
''' Creates the Globaldata dataset once, moves it to its first record and records GLOBALDATA in
''' BPTabelleInitialisiert; if creation fails, the error is logged and shown to the user and False
''' is returned without setting the key, so a later call retries.
''' </summary>
Module mdlBPKonstGlobalData
  Public BPGlobaldata As WelbeVex.AutoDataSet
  Public Sub BPGlobalData_init()

    On Error Resume Next


  End Sub

  Public Function BPGlobalData_Initialisieren() As Boolean
    If Not BPTabelleInitialisiert.Contains("GLOBALDATA") Then
      Try
        BPGlobaldata = BPapp.DataSetInfos("Globaldata").CreateDataSet
      Catch exp As Exception
        Meldung = "Fehler beim Versuch die Tabelle Globaldata zu initialisieren." & vbNewLine
        Meldung = Meldung & exp.Message
        Protokoll.WriteEntry("BPGlobalData_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPGlobaldata.First()

      BPGlobalData_init()


      BPTabelleInitialisiert.Add("GLOBALDATA")
    End If


    Return True
  End Function


End Module
