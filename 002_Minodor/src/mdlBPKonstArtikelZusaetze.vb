' Provides the ArtikelZusaetze table through the shared dataset BPArtikelZusaetze, with one stored
' field variable per column. BPArtikelzusaetze_Initialisieren creates the dataset on its first
' successful call and positions it on the first row. BPKonstArtikelArtikelZusaetze_init then binds
' the field variables, which stay Nothing until a call with MitInit True has happened. Each step
' is remembered under its own key in BPTabelleInitialisiert, so repeated calls repeat neither
' step.
Option Explicit On


Imports WelbeVex
Imports WelbeVex.EntrySet
Imports PureComponents

Module mdlBPKonstArtikelZusaetze
  Public BPArtikelZusaetze As WelbeVex.AutoDataSet
  Public BPArtikelZusaetze_ZArtNr As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_ArtNr As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_Mge As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_Einh As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_GRPBEZ As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_Pos As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_VgbEinfKz As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_FaktAbfKz As WelbeVex.AutoField = Nothing
  Public BPArtikelZusaetze_FaktVkKz As WelbeVex.AutoField = Nothing

  Public Sub BPKonstArtikelArtikelZusaetze_init()
    ' Each failed lookup is skipped and leaves that variable unchanged, which is Nothing on the
    ' first binding. Callers must not assume every field is set.
    On Error Resume Next
    BPArtikelZusaetze_ZArtNr = BPArtikelZusaetze.Fields("ZArtNr")
    BPArtikelZusaetze_ArtNr = BPArtikelZusaetze.Fields("ArtNR")
    BPArtikelZusaetze_Mge = BPArtikelZusaetze.Fields("Mge")
    BPArtikelZusaetze_Einh = BPArtikelZusaetze.Fields("Einh")
    BPArtikelZusaetze_GRPBEZ = BPArtikelZusaetze.Fields("GRPBEZ")
    BPArtikelZusaetze_Pos = BPArtikelZusaetze.Fields("Pos")
    BPArtikelZusaetze_VgbEinfKz = BPArtikelZusaetze.Fields("VgbEinfKz")
    BPArtikelZusaetze_FaktAbfKz = BPArtikelZusaetze.Fields("FaktAbfKz")
    BPArtikelZusaetze_FaktVkKz = BPArtikelZusaetze.Fields("FaktVkKz")
  End Sub
  ''' <summary>
  ''' Initialisiert die Artikelzusaetze (Zubehör)
  ''' </summary>
  Public Function BPArtikelzusaetze_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    Dim Fehler As Exception

    If Not BPTabelleInitialisiert.Contains("ARTIKELZUSAETZE") Then
      Try
        BPArtikelZusaetze = BPapp.DataSetInfos("ArtikelZusaetze").CreateDataSet
      Catch Fehler
        Meldung = "Fehler beim Versuch die Tabelle ArtikelZusaetze (Zubehör) zu initialisieren." & vbNewLine
        Meldung &= Fehler.Message
        Protokoll.WriteEntry("BPArtikelzusaetze_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPTabelleInitialisiert.Add("ARTIKELZUSAETZE")
      BPArtikelZusaetze.First()
    End If
    ' MitInit False only postpones the binding. A later call with True still performs it once,
    ' because the two keys are independent.
    If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKELZUSAETZE_INIT") Then
      BPKonstArtikelArtikelZusaetze_init()
      BPTabelleInitialisiert.Add("ARTIKELZUSAETZE_INIT")
    End If

    Return True
  End Function
End Module
