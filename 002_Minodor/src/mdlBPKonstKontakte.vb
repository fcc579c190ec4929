''' <summary>
''' Creates the Kontakte dataset once, moves it to the first record and sets the KONTAKTE key; if
''' creation fails, the error is logged and shown and False is returned, so a later call retries.
''' </summary>
Module mdlBPKonstKontakte
  Public BPKontakte As WelbeVex.AutoDataSet
  Public Sub BPKonstKontakte_init()

    On Error Resume Next

  End Sub
  Public Function BPKontakte_Initialisieren(Optional MitInit As Boolean = False) As Boolean
    If Not BPTabelleInitialisiert.Contains("KONTAKTE") Then
      Try
        BPKontakte = BPapp.DataSetInfos("Kontakte").CreateDataSet
      Catch exp As Exception
        Meldung = "Fehler beim Versuch die Tabelle Kontakte zu initialisieren." & vbNewLine
        Meldung = Meldung & exp.Message
        Protokoll.WriteEntry("BPKontakte_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPKontakte.First()

      BPTabelleInitialisiert.Add("KONTAKTE")
    End If

    ' MitInit defaults to False here, so BPKonstKontakte_init runs only when a caller asks for it,
    ' and then only once.
    If MitInit And (Not BPTabelleInitialisiert.Contains("KONTAKTE_INIT")) Then
      BPKonstKontakte_init()
      BPTabelleInitialisiert.Add("KONTAKTE_INIT")
    End If


    Return True
  End Function
End Module
