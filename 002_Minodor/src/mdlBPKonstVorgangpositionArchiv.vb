' Creates the VorgangpositionArchiv data set from the application's catalogue, moves it to the
' first row and binds handles to its fields, including ArtSLiPosKz. Names in
' BPTabelleInitialisiert guard both steps, so repeated calls to Initialisieren neither recreate
' the set nor redo the full binding.
Imports WelbeVex
Module mdlBPKonstVorgangpositionArchiv
  Public BPVorgangpositionArchiv As AutoDataSet
  Public BPIAutoVorgangpositionArchiv As IAutoVorgangPositionen
  Public BPVorgangpositionArchiv_Belegnr As AutoField = Nothing
  Public BPVorgangpositionArchiv_ArtNr As AutoField = Nothing
  Public BPVorgangpositionArchiv_Mge As AutoField = Nothing
  Public BPVorgangpositionArchiv_ZeilenNr As AutoField = Nothing
  Public BPVorgangpositionArchiv_Bez As AutoField = Nothing
  Public BPVorgangpositionArchiv_Preis As AutoField = Nothing
  Public BPVorgangpositionArchiv_ArtSLiPosKz As AutoField = Nothing
  Public Sub BPKonstVorgangpositionArchiv_init()
    ' Any field lookup that fails leaves its handle Nothing, and the remaining assignments still
    ' run.
    On Error Resume Next
    BPVorgangpositionArchiv_Belegnr = BPVorgangpositionArchiv.Fields.Item("BelegNr")
    BPVorgangpositionArchiv_ArtNr = BPVorgangpositionArchiv.Fields.Item("ArtNr")
    BPVorgangpositionArchiv_Mge = BPVorgangpositionArchiv.Fields.Item("Mge")
    BPVorgangpositionArchiv_ZeilenNr = BPVorgangpositionArchiv.Fields.Item("ZeilenNr")
    BPVorgangpositionArchiv_Bez = BPVorgangpositionArchiv.Fields.Item("Bez")
    BPVorgangpositionArchiv_Preis = BPVorgangpositionArchiv.Fields.Item("Preis")
    BPVorgangpositionArchiv_ArtSLiPosKz = BPVorgangpositionArchiv.Fields.Item("ArtSLiPosKz")
  End Sub
  Public Function BPVorgangpositionArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    If Not BPTabelleInitialisiert.Contains("VORGANGPOSITIONARCHIV") Then
      Try
        BPVorgangpositionArchiv = BPapp.DataSetInfos.Item("VorgangpositionArchiv").CreateDataSet()
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle VorgangpositionArchiv zu initialisieren." & vbNewLine
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPVorgangpositionArchiv_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      ' The set is moved to its first row only when it is created, not on later calls.
      BPVorgangpositionArchiv.First()
      BPTabelleInitialisiert.Add("VORGANGPOSITIONARCHIV")
    End If
    If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGPOSITIONARCHIV_INIT") Then
      'Feldvariablen belegen
      BPKonstVorgangpositionArchiv_init()
      BPTabelleInitialisiert.Add("VORGANGPOSITIONARCHIV_INIT")
    Else
      ' This is reached when MitInit is False or the full binding was already done; only the
      ' BelegNr and ArtNr handles are fetched again, and an empty catch keeps the old handle on
      ' failure.
      Try
        BPVorgangpositionArchiv_Belegnr = BPVorgangpositionArchiv.Fields.Item("Belegnr")
      Catch ex As Exception

      End Try
      Try
        BPVorgangpositionArchiv_ArtNr = BPVorgangpositionArchiv.Fields.Item("ArtNr")
      Catch ex As Exception

      End Try
    End If
    Return True
  End Function
End Module
