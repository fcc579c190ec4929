''' <summary>
''' Creates the KontakteArchiv dataset on the first call, positions it at its first record and
''' records KONTAKTEARCHIV in BPTabelleInitialisiert so that later calls skip the work.
''' </summary>
Module mdlBPKonstKontakteArchiv
  Public BPKontakteArchiv As WelbeVex.AutoDataSet
  Public Sub BPKonstKontakteArchiv_init()

    On Error Resume Next


  End Sub
  Public Function BPKontakteArchiv_Initialisieren(Optional MitInit As Boolean = False) As Boolean
    If Not BPTabelleInitialisiert.Contains("KONTAKTEARCHIV") Then
      Try
        BPKontakteArchiv = BPapp.DataSetInfos("KontakteArchiv").CreateDataSet
      Catch exp As Exception
        Meldung = "Fehler beim Versuch die Tabelle KontakteArchiv zu initialisieren." & vbNewLine
        Meldung = Meldung & exp.Message
        Protokoll.WriteEntry("BPKontakteArchiv_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPKontakteArchiv.First()

      BPTabelleInitialisiert.Add("KONTAKTEARCHIV")
    End If

    If MitInit And (Not BPTabelleInitialisiert.Contains("KONTAKTEARCHIV_INIT")) Then
      BPKonstKontakteArchiv_init()
      BPTabelleInitialisiert.Add("KONTAKTEARCHIV_INIT")
    End If


    Return True
  End Function
End Module
