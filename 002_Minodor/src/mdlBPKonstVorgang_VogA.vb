' Binds the VogA data set nested in BPVorgang and, when MitInit is True, handles to its BEZ and
' DokID fields. Initialisieren fetches the set only once per session, tracked by a name in
' BPTabelleInitialisiert, and needs BPVorgang to hold a data set first.
Imports WelbeVex
Module mdlBPKonstVorgang_VogA
  Public BPVorgang_VogA As AutoDataSet
  Public BPVorgang_VogA_Bez As AutoField = Nothing
  Public BPVorgang_VogA_DokID As AutoField = Nothing
  Public Sub BPKonstVorgang_VogA_init()
    ' A missing field leaves its handle at Nothing without stopping the other assignment.
    On Error Resume Next
    BPVorgang_VogA_Bez = BPVorgang_VogA.Fields.Item("BEZ")
    BPVorgang_VogA_DokID = BPVorgang_VogA.Fields.Item("DokID")
  End Sub
  Public Function BPVorgang_VogA_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    If Not BPTabelleInitialisiert.Contains("VORGANG_VOGA") Then
      Try
        BPVorgang_VogA = BPVorgang.NestedDataSets.Item("VogA")
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle VogA (Vorgang Anlagen Vorgang) zu initialisieren." & vbNewLine
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPVorgang_VogA_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPTabelleInitialisiert.Add("VORGANG_VOGA")
      BPVorgang_VogA.First()
    End If
    If MitInit And Not BPTabelleInitialisiert.Contains("VORGANG_VOGA_INIT") Then
      'Feldvariablen belegen
      BPKonstVorgang_VogA_init()
      BPTabelleInitialisiert.Add("VORGANG_VOGA_INIT")
    End If
    Return True
  End Function
End Module
