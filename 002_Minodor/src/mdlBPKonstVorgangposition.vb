' Manages a data set of Vorgang position rows. It creates the set from the application's data set
' catalogue, binds field handles, collects the SEL fields into a sorted list and puts the current
' row into edit mode with retries. Initialisieren must run first, because the other routines all
' work on BPVorgangPosition. Names in BPTabelleInitialisiert make creation and the full field
' binding happen once per session.
Imports WelbeVex
Module mdlBPKonstVorgangposition
  Public BPVorgangPosition As AutoDataSet
  Public BPIAutoVorgangPosition As IAutoVorgangPositionen
  Public BPSelFeldVorgangPosition As New SortedList
  Public BPVorgangposition_Belegnr As AutoField = Nothing
  Public BPVorgangposition_ArtNr As AutoField = Nothing
  Public BPVorgangposition_Mge As AutoField = Nothing
  Public BPVorgangposition_ZeilenNr As AutoField = Nothing
  Public BPVorgangposition_Bez As AutoField = Nothing
  Public BPVorgangposition_Preis As AutoField = Nothing
  Public BPVorgangposition_LiefDat As AutoField = Nothing
  Public Sub BPKonstVorgangposition_init()
    ' Each failing lookup is skipped, and that handle stays Nothing.
    On Error Resume Next
    BPVorgangposition_Belegnr = BPVorgangPosition.Fields.Item("BelegNr")
    BPVorgangposition_ArtNr = BPVorgangPosition.Fields.Item("ArtNr")
    BPVorgangposition_Mge = BPVorgangPosition.Fields.Item("Mge")
    BPVorgangposition_ZeilenNr = BPVorgangPosition.Fields.Item("ZeilenNr")
    BPVorgangposition_Bez = BPVorgangPosition.Fields.Item("Bez")
    BPVorgangposition_Preis = BPVorgangPosition.Fields.Item("Preis")
    BPVorgangposition_LiefDat = BPVorgangPosition.Fields.Item("LiefDat")
  End Sub
  Public Function BPVorgangPosition_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    If Not BPTabelleInitialisiert.Contains("VORGANGPOSITION") Then
      Try
        BPVorgangPosition = BPapp.DataSetInfos.Item("VorgangPosition").CreateDataSet()
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle VorgangPosition zu initialisieren." & vbNewLine
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPVorgangPosition_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPVorgangPosition.First()
      BPTabelleInitialisiert.Add("VORGANGPOSITION")
    End If
    If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGPOSITION_INIT") Then
      'Feldvariablen belegen
      BPKonstVorgangposition_init()
      BPTabelleInitialisiert.Add("VORGANGPOSITION_INIT")
    Else
      Try
        ' When the full binding is skipped, only the BelegNr and ArtNr handles are fetched again,
        ' and a failed lookup keeps the previous value.
        BPVorgangposition_Belegnr = BPVorgangPosition.Fields.Item("Belegnr")
      Catch ex As Exception

      End Try
      Try
        BPVorgangposition_ArtNr = BPVorgangPosition.Fields.Item("ArtNr")
      Catch ex As Exception

      End Try
    End If
    Return True
  End Function
  Public Sub BPSelFeldVorgangPositionLaden()
    Dim FeldNummer As Integer
    ' The list is rebuilt from scratch on every call.
    BPSelFeldVorgangPosition.Clear()

    For Each Feld As IAutoField In BPVorgangPosition.Fields
      Try 'falls ein Feldname nicht ausgelesen werden kann, so wird das Feld übersprungen
        If Feld.Name.ToUpper.StartsWith("SEL") Then
          If Feld.FieldType.ToLower <> "(zugriff verwährt!)" Then
            If Not Feld.Name.ToUpper.EndsWith("KZ") Then
              ' The text after the three-letter prefix becomes the key, for example 'Sel12' gives
              ' 12, and Val yields 0 when no number follows; names ending in KZ, such as
              ' 'Sel12Kz', were excluded above.
              FeldNummer = CInt(Val(Mid(Feld.Name, 4)))
              BPSelFeld.Fieldinfo = Feld.Info
              BPSelFeld.SelNumber = Mid(Feld.Name, 4)
              BPSelFeld.Fieldtype = Feld.FieldType
              Try
                ' A duplicate number makes Add throw, and the empty catch keeps the first field
                ' with that number.
                BPSelFeldVorgangPosition.Add(FeldNummer, BPSelFeld)
              Catch ex As Exception

              End Try
            End If
          End If
        End If
      Catch ex As Exception

      End Try
    Next
  End Sub
  Public Function BPVorgangposition_Edit() As String
    Dim Zähler As Integer = 0

    Dim BPVorgangpositionEditErgebnis As String = ""

    ' The counter runs from 0 to 1000, which allows up to 1001 attempts; every failure but the
    ' last waits 5 seconds, so a lock can be waited on for about 83 minutes (1000 × 5 s).
    For Zähler = 0 To 1000 'tausend Versuche einen gesperrten Datensatz zu erreichen!!!
      Try
        BPVorgangPosition.Edit()
        BPVorgangpositionEditErgebnis = ""
        Exit For
      Catch ex As Exception
        ' Cancel discards any half-started edit before the next attempt.
        BPVorgangPosition.Cancel()
        Meldung = "(" & Zähler.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Vorgangpositionen zu editieren." & vbNewLine
        Meldung = Meldung & ex.Message
        Protokoll.WriteErrorEntry("BPVorgangposition_Edit: " & Meldung)
        If Zähler = 1000 Then
          BPVorgangpositionEditErgebnis = Meldung
          Exit For
        End If
        System.Threading.Thread.Sleep(5000)
      End Try
    Next

    ' An empty string means the row is in edit mode; otherwise the message of the last failure is
    ' returned.
    Return BPVorgangpositionEditErgebnis
  End Function
End Module
