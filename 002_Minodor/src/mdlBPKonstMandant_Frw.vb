''' <summary>
''' Holds the client's nested foreign-currency dataset and field handles for its columns.
''' BPMandant_FRW_Initialisieren opens the dataset from BPMandant once under the key "MANDANT_FRW"
''' and moves to the first record. Unless MitInit is False, it then binds the handles once under
''' "MANDANT_FRW_INIT".
''' </summary>
Module mdlBPKonstMandant_Frw

  Public BPMandant_FRW As WelbeVex.AutoDataSet
  Public BPMandant_Frw_ISOBEZ As WelbeVex.AutoField = Nothing
  Public BPMandant_Frw_LTZDAT As WelbeVex.AutoField = Nothing
  Public BPMandant_Frw_FRwFAK As WelbeVex.AutoField = Nothing
  Public BPMandant_Frw_LW1KZ As WelbeVex.AutoField = Nothing
  Public BPMandant_Frw_LW2KZ As WelbeVex.AutoField = Nothing
  Public BPMandant_FRW_Bez As WelbeVex.AutoField = Nothing
  Public BPMandant_FRW_BaWFak As WelbeVex.AutoField = Nothing
  Public BPMandant_FRW_Kubez As WelbeVex.AutoField = Nothing

  Public Sub BPKonstMandant_Frw_init()

    ' A failing field lookup skips only that assignment, and the handle keeps its earlier value,
    ' Nothing at first.
    On Error Resume Next

    BPMandant_Frw_ISOBEZ = BPMandant_FRW.Fields("ISOBEZ")
    BPMandant_Frw_LTZDAT = BPMandant_FRW.Fields("LTZDAT")
    BPMandant_Frw_FRwFAK = BPMandant_FRW.Fields("FRwFAK")
    BPMandant_Frw_LW1KZ = BPMandant_FRW.Fields("LW1KZ")
    BPMandant_Frw_LW2KZ = BPMandant_FRW.Fields("LW2KZ")
    BPMandant_FRW_Bez = BPMandant_FRW.Fields("Bez")
    BPMandant_FRW_BaWFak = BPMandant_FRW.Fields("BaWFak")
    BPMandant_FRW_Kubez = BPMandant_FRW.Fields("KuBez")

  End Sub

  Public Function BPMandant_FRW_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

    ' Konstanten Name Groß schreiben!
    ' 29.04.2010 prüfen, ob das Dataset schon initialisiert wurde 
    ' dafür wird eine Eintrag in die Hash_Tabelle eingefügt

    If Not BPTabelleInitialisiert.Contains("MANDANT_FRW") Then
      Try
        BPMandant_FRW = BPMandant.NestedDataSets("FRW")
      Catch oEX As Exception
        Meldung = "Fehler beim Versuch die Tabelle FRW (Fremdwährung bei Mandant) zu initialisieren." & vbCrLf
        Meldung = Meldung & oEX.Message
        Protokoll.WriteEntry("BPMandant_FRW_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      ' Added only after a successful open. A failure shows a message box, returns False and is
      ' tried again on the next call.
      BPTabelleInitialisiert.Add("MANDANT_FRW")
      BPMandant_FRW.First()

    End If

    ' The binding has its own key, so opening without MitInit still lets a later call bind the
    ' handles.
    If MitInit = True And Not BPTabelleInitialisiert.Contains("MANDANT_FRW_INIT") Then
      BPKonstMandant_Frw_init()
      BPTabelleInitialisiert.Add("MANDANT_FRW_INIT")
    End If
    Return True

  End Function

End Module
