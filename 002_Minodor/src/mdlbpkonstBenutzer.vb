' Opens the Benutzer table as the shared dataset BPBenutzer and looks up a user's permission label
' by login name. BPBenutzer_Initialisieren creates the dataset once and, when MitInit is True,
' binds the AnmNa and BerBez field variables. BPBenutzer_Berechtigungsbezeichnung calls it with
' False and reads fields by name, so it does not depend on that binding.
Option Explicit On

Imports WelbeVex
Imports WelbeVex.EntrySet
Imports PureComponents

Module mdlbpkonstBenutzer
  Public BPBenutzer As WelbeVex.AutoDataSet
  Public bpBenutzer_AnmNa As WelbeVex.AutoField = Nothing
  Public bpBenutzer_BerBez As WelbeVex.AutoField = Nothing


Public Sub BPKonstBenutzer_init()
    On Error Resume Next
    bpBenutzer_AnmNa = BPBenutzer.Fields("AnmNa")
    bpBenutzer_BerBez = BPBenutzer.Fields("BerBez")
End Sub

  ''' <summary>
  ''' Initialisiert fehlende Informationen der Tabelle Benutzer
  ''' </summary>
  Public Function BPBenutzer_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    Dim Fehler As Exception
    If Not BPTabelleInitialisiert.Contains("BENUTZER") Then
      Try
        BPBenutzer = BPapp.DataSetInfos("Benutzer").CreateDataSet
      Catch Fehler
        Meldung = "Fehler beim Versuch die Tabelle Benutzer zu initialisieren." & vbNewLine
        Meldung &= Fehler.Message
        Protokoll.WriteEntry("BPBenutzer_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPTabelleInitialisiert.Add("BENUTZER")
      BPBenutzer.First()
    End If
    If MitInit And Not BPTabelleInitialisiert.Contains("BENUTZER_INIT") Then
      BPKonstBenutzer_init()
      BPTabelleInitialisiert.Add("BENUTZER_INIT")
    End If
    Return True
  End Function

  ''' <summary>
  ''' Ergibt die Berechtigungsbezeichnung des angemeldeten Benutzers
  ''' </summary>
  Public Function BPBenutzer_Berechtigungsbezeichnung(ByVal Anmeldename As String) As String
    Dim Bezeichnung As String = ""
    ' The result of initialisation is ignored. If the dataset is unavailable, the exception inside
    ' the Try is swallowed and an empty string is returned.
    BPBenutzer_Initialisieren(False)
    Try
      BPBenutzer.First()
      ' Select, SetKey, the key assignment and GotoKey run in this order to search the AnmNa index
      ' for the name. When no row matches, Bezeichnung stays empty.
      BPBenutzer.Indices("AnmNa").Select
      BPBenutzer.SetKey
      BPBenutzer.Fields("AnmNa").AsString = Anmeldename
      If BPBenutzer.GotoKey Then
        Bezeichnung = BPBenutzer.Fields("BerBez").Text.ToUpper
      End If
    Catch Fehler As Exception
    End Try
    ' Example: a BerBez of Supervisor becomes SUPERVISOR and is returned as SUPER, while Lager
    ' comes back as LAGER.
    If Bezeichnung.ToUpper = "SUPERVISOR" Then
      Return "SUPER"
    Else
      Return Bezeichnung
    End If
  End Function

End Module
