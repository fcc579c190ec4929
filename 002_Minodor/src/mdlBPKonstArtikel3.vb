' Opens a third cursor on the Artikel table as BPArtikel3 and binds its field handles in the same
' step. BPArtikel3_Initialisieren creates the dataset only while "ARTIKEL3" is absent from
' BPTabelleInitialisiert, so later calls return True without touching it.
Imports WelbeVex
Module mdlBPKonstArtikel3
    Public BPArtikel3 As AutoDataSet
    Public BPArtikel3_LtzUmsDat As AutoField = Nothing
    Public BPArtikel3_WShopKz As AutoField = Nothing
    Public BPArtikel3_ArtNr As AutoField = Nothing
    Public BPArtikel3_VerfMge As AutoField = Nothing
    Public BPArtikel3_Verkauft As AutoField = Nothing
    Public Sub BPKonstArtikel3_init()
        ' Errors are skipped field by field, so a missing name leaves only that handle at Nothing.
        On Error Resume Next
        BPArtikel3_LtzUmsDat = BPArtikel3.Fields.Item("LtzUmsDat")
        BPArtikel3_WShopKz = BPArtikel3.Fields.Item("WSHopKZ")
        BPArtikel3_ArtNr = BPArtikel3.Fields.Item("ArtNr")
        BPArtikel3_VerfMge = BPArtikel3.Fields.Item("VerfMge")
        BPArtikel3_Verkauft = BPArtikel3.Fields.Item("Verkauft")
    End Sub

    Public Function BPArtikel3_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("ARTIKEL3") Then
            Try
                BPArtikel3 = BPapp.DataSetInfos.Item("Artikel").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel(3) zu initialisieren." & vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPArtikel3_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPArtikel3.First()
            BPArtikel3.AutoSetSatzDatum = True
            BPKonstArtikel3_init()
            ' The key is added only after creation and binding, so a failed creation is retried on
            ' the next call.
            BPTabelleInitialisiert.Add("ARTIKEL3")
        End If
        Return True
    End Function

End Module
