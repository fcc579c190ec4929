' Opens the ArtikelStueckliste table as a shared dataset and stores its columns in module-level
' field variables, so other code can read rows without looking fields up by name.
' BPArtikelStueckliste_Initialisieren must run before any of these variables are used. It creates
' the dataset once, moves to the first row, and then calls BPKonstArtikelStueckliste_init to bind
' the fields. Two separate keys in BPTabelleInitialisiert record these two steps, so a call with
' MitInit False can be followed later by one that binds the fields.
Option Explicit On


Imports WelbeVex
Imports WelbeVex.EntrySet
Imports PureComponents

Module mdlBPKonstArtikelStueckliste
  Public BPArtikelStueckliste As WelbeVex.AutoDataSet
  Public BPArtikelStueckliste_Einh As WelbeVex.AutoField = Nothing
  Public BPArtikelStueckliste_Beschr As WelbeVex.AutoField = Nothing
  Public BPArtikelStueckliste_EVK As WelbeVex.AutoField = Nothing
  Public BPArtikelStueckliste_SlArtNr As WelbeVex.AutoField = Nothing
  Public BPArtikelStueckliste_ArtNr As WelbeVex.AutoField = Nothing
  Public BPArtikelStueckliste_Mge As WelbeVex.AutoField = Nothing
  Public BPArtikelStueckliste_MgeFak As WelbeVex.AutoField = Nothing
  Public BPArtikelStueckliste_Zeilennr As WelbeVex.AutoField = Nothing

  Public Sub BPKonstArtikelStueckliste_init()
    ' A lookup that fails leaves its variable at Nothing, and the remaining lookups still run.
    On Error Resume Next
    BPArtikelStueckliste_Einh = BPArtikelStueckliste.Fields("Einh")
    BPArtikelStueckliste_Beschr = BPArtikelStueckliste.Fields("Beschr")
    BPArtikelStueckliste_EVK = BPArtikelStueckliste.Fields("EVK")
    BPArtikelStueckliste_SlArtNr = BPArtikelStueckliste.Fields("SlArtNr")
    BPArtikelStueckliste_ArtNr = BPArtikelStueckliste.Fields("ArtNr")
    BPArtikelStueckliste_Mge = BPArtikelStueckliste.Fields("Mge")
    BPArtikelStueckliste_MgeFak = BPArtikelStueckliste.Fields("MgeFak")
    BPArtikelStueckliste_Zeilennr = BPArtikelStueckliste.Fields("ZeilenNr")
  End Sub

  ''' <summary>
  ''' Initialisiert die Artikelstückliste
  ''' </summary>
  Public Function BPArtikelStueckliste_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    Dim Fehler As Exception

    ' The key is added only after CreateDataSet succeeds, so a failed attempt returns False and
    ' the next call tries again.
    If Not BPTabelleInitialisiert.Contains("ARTIKELSTUECKLISTE") Then
      Try
        BPArtikelStueckliste = BPapp.DataSetInfos("ArtikelStueckliste").CreateDataSet
      Catch Fehler
        Meldung = "Fehler beim Versuch die Tabelle ArtikelStueckliste zu initialisieren." & vbNewLine
        Meldung &= Fehler.Message
        Protokoll.WriteEntry("BPArtikelStueckliste_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPTabelleInitialisiert.Add("ARTIKELSTUECKLISTE")
      BPArtikelStueckliste.First()
    End If
    If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKELSTUECKLISTE_INIT") Then
      BPKonstArtikelStueckliste_init()
      BPTabelleInitialisiert.Add("ARTIKELSTUECKLISTE_INIT")
    End If
    Return True
  End Function
End Module
