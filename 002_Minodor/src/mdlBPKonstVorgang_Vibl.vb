' Gives access to the info-sheet rows (VIBLS) nested under a Vorgang record, with handles for
' KUBEZ and Text, a check routine and a write routine. Initialisieren needs BPVorgang to already
' hold a data set. The check and write routines first position BPVorgang2 by document number. They
' then rebind BPVorgang2_VIBL to that record's nested rows and search them by Kubez.
Imports WelbeVex
Module mdlBPKonstVorgang_Vibl
  Public BPVorgang_VIBL As AutoDataSet
  Public BPVorgang2_VIBL As AutoDataSet
  Public BPVorgang_VIBL_KUBEZ As AutoField = Nothing
  Public BPVorgang_VIBL_Text As AutoField = Nothing
  Public Sub BPKonstVorgang_VIBL_init()
    ' A field that cannot be looked up leaves its handle at Nothing, and the next assignment still
    ' runs.
    On Error Resume Next
    BPVorgang_VIBL_KUBEZ = BPVorgang_VIBL.Fields.Item("KUBEZ")
    BPVorgang_VIBL_Text = BPVorgang_VIBL.Fields.Item("Text")
  End Sub
  Public Function BPVorgang_VIBL_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    ' The flag name makes this first fetch happen only once per session.
    If Not BPTabelleInitialisiert.Contains("VORGANG_VIBLS") Then
      Try
        BPVorgang_VIBL = BPVorgang.NestedDataSets.Item("vibls")
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle VIBL (Vorgang Infoblattbezeichnung bei Vorgang) zu initialisieren." & vbNewLine
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPVorgang_VIBL_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPTabelleInitialisiert.Add("VORGANG_VIBLS")
      BPVorgang_VIBL.First()
    End If
    Try
      ' This set is fetched again on every call, and it is taken from BPVorgang, not BPVorgang2.
      BPVorgang2_VIBL = BPVorgang.NestedDataSets.Item("vibls")
    Catch ex As Exception
      Meldung = "Fehler beim Versuch die Tabelle VIBL (Vorgang Infoblattbezeichnung bei Vorgang2) zu initialisieren." & vbNewLine
      Meldung = Meldung & ex.Message
      Protokoll.WriteEntry("BPVorgang2_VIBL_Initialisieren: " & Meldung, 999)
      MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
      Return False
    End Try
    BPTabelleInitialisiert.Add("VORGANG2_VIBLS")
    BPVorgang2_VIBL.First()
    ' Field handles are bound once, and only when MitInit is True.
    If MitInit And Not BPTabelleInitialisiert.Contains("VORGANG_VIBLS_INIT") Then
      'Feldvariablen belegen
      BPKonstVorgang_VIBL_init()
      BPTabelleInitialisiert.Add("VORGANG_VIBLS_INIT")
    End If
    Return True
  End Function
  Public Function BPVorgang2_VIBL_prüfen(BPBelegnummer As String, InfoblattKubez As String, InfoBlattWert As String) As Boolean
    InfoblattKubez = InfoblattKubez.Trim

    ' After the Belegnr index is selected, the number is written into the key buffer so that
    ' GotoKey jumps to the matching Vorgang.
    BPVorgang2.Indices.Item("Belegnr").Select()
    BPVorgang2.First()
    BPVorgang2.EditKey()
    CType(BPVorgang2.Fields.Item("BelegNr"), IAutoField5).AsString = BPBelegnummer

    If Not BPVorgang2.GotoKey Then
      Meldung = "Prüfen, ob eine Infoblattbezeichnung vorhanden ist - der Vorgang: " & BPBelegnummer & " kann nicht gefunden werden."
      Protokoll.WriteErrorEntry(Meldung)
      Return False
    End If

    ' This replaces whatever Initialisieren stored in the shared variable with the found record's
    ' nested rows.
    BPVorgang2_VIBL = BPVorgang2.NestedDataSets.Item("VIBLS")
    BPVorgang2_VIBL.SetKey()
    CType(BPVorgang2_VIBL.Fields.Item("Kubez"), IAutoField5).AsString = InfoblattKubez
    If Not BPVorgang2_VIBL.GotoKey Then
      Return False
    End If

    Dim Text As String
    ' Only the stored text is trimmed, and DBNull becomes an empty string, so stored 'X ' matches
    ' 'X' but a target of 'X ' never matches.
    Text = StringNOTDBNull(CType(BPVorgang2_VIBL.Fields.Item("Text"), IAutoField5).Text, "").Trim
    If Text = InfoBlattWert Then
      Meldung = "Der Infoblatt Wert ist vorhanden."
      Protokoll.WriteEntry(Meldung, 10)
      Return True
    Else
      Meldung = "Die Infoblatt KuBez: " & InfoblattKubez & " im Vorgang: " & BPBelegnummer & " wurde gefunden - der Wert: " & Text & " unterscheidet sich aber vom Zielwert: " & InfoBlattWert
      Protokoll.WriteEntry(Meldung, 999)
      Return False
    End If
  End Function
  Public Function BPVorgang2_VIBL_anlegen(BPBelegnummer As String, InfoblattKubez As String, InfoBlattWert As String) As Boolean
    InfoblattKubez = InfoblattKubez.Trim
    ' This flag records whether the Kubez row exists, which decides below between editing that row
    ' and appending a new one.
    Dim VIBLundertsastvorhanden As Boolean = False

    BPVorgang2.Indices.Item("Belegnr").Select()
    BPVorgang2.First()
    BPVorgang2.EditKey()
    CType(BPVorgang2.Fields.Item("BelegNr"), IAutoField5).AsString = BPBelegnummer

    If Not BPVorgang2.GotoKey Then
      Meldung = "Prüfen, ob eine Infoblattbezeichnung vorhanden ist - der Vorgang: " & BPBelegnummer & " kann nicht gefunden werden."
      Protokoll.WriteErrorEntry(Meldung)
      Return False
    End If

    BPVorgang2_VIBL = BPVorgang2.NestedDataSets.Item("VIBLS")
    BPVorgang2_VIBL.SetKey()
    CType(BPVorgang2_VIBL.Fields.Item("Kubez"), IAutoField5).AsString = InfoblattKubez
    If BPVorgang2_VIBL.GotoKey Then
      VIBLundertsastvorhanden = True
      ' If the row already holds the wanted value, nothing is written.
      If StringNOTDBNull(CType(BPVorgang2_VIBL.Fields.Item("Text"), IAutoField5).Text, "").Trim = InfoBlattWert Then
        Return True
      End If
    End If

    'plan B
    BPVorgang2.Edit()
    ' Both branches post the row and then the nested set before the parent record, which was put
    ' into edit mode first, is posted.
    If VIBLundertsastvorhanden Then
      BPVorgang2_VIBL.Edit()
      CType(BPVorgang2_VIBL.Fields.Item("Text"), IAutoField5).Text = InfoBlattWert
      BPVorgang2_VIBL.Post()
      BPVorgang2_VIBL.PostNestedDataSet()
    Else
      BPVorgang2_VIBL.Append()
      CType(BPVorgang2_VIBL.Fields.Item("Kubez"), IAutoField5).Text = InfoblattKubez
      CType(BPVorgang2_VIBL.Fields.Item("Text"), IAutoField5).Text = InfoBlattWert
      BPVorgang2_VIBL.Post()
      BPVorgang2_VIBL.PostNestedDataSet()
    End If
    BPVorgang2.Post()
    Return True
  End Function
End Module
