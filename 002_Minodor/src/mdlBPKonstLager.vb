' Holds the shared Lager dataset and bindings for its fields. The dataset is opened once through
' BPapp and tracked in BPTabelleInitialisiert under LAGER, and the full field binding is tracked
' separately under LAGER_INIT. BPLager_Initialisieren must run before the other functions.
' BPGetMengeInKundenLagern also needs the full binding because it reads Mge. BPLager_Edit retries
' edit mode on the current record, and the stock sum moves the shared cursor.
Imports WelbeVex
Imports System.Threading

Module mdlBPKonstLager

    Public BPLager As WELBEVEX.AutoDataSet

#Region "Konstanten"

    Public BPLager_ArtNR As WELBEVEX.AutoField = Nothing
    Public BPLager_LagNR As WELBEVEX.AutoField = Nothing
    Public BPLager_Bez As WELBEVEX.AutoField = Nothing
    Public BPLager_AdrNr As WELBEVEX.AutoField = Nothing
    Public BPLager_Pos As WELBEVEX.AutoField = Nothing
    Public BPLager_StdKz As WELBEVEX.AutoField = Nothing
    Public BPLager_PLZ As WELBEVEX.AutoField = Nothing
    Public BPLager_ort As WELBEVEX.AutoField = Nothing
    Public BPLager_Land As WELBEVEX.AutoField = Nothing
    Public BPLager_StammLagKz As WELBEVEX.AutoField = Nothing
    Public BPLager_LagBuchKz As WELBEVEX.AutoField = Nothing
    Public BPLager_Str As WELBEVEX.AutoField = Nothing
    Public BPLager_SNrVerwKz As WELBEVEX.AutoField = Nothing
    Public BPLager_NichtInGMgeKz As WELBEVEX.AutoField = Nothing
    Public BPLager_Mge As WELBEVEX.AutoField = Nothing
    Public BPLager_MinMge As WELBEVEX.AutoField = Nothing

    Public Sub BPKonstLager_init()
        ' A missing field leaves its variable unchanged, Nothing until first bound, instead of
        ' stopping the remaining assignments.
        On Error Resume Next

        BPLager_ArtNR = BPLager.Fields("ArtNr")
        BPLager_LagNR = BPLager.Fields("LagNr")
        BPLager_Bez = BPLager.Fields("Bez")
        BPLager_AdrNr = BPLager.Fields("AdrNR")
        BPLager_Pos = BPLager.Fields("Pos")
        BPLager_StdKz = BPLager.Fields("StdKz")
        BPLager_PLZ = BPLager.Fields("PLZ")
        BPLager_ort = BPLager.Fields("ort")
        BPLager_Land = BPLager.Fields("Land")
        BPLager_StammLagKz = BPLager.Fields("StammLagKz")
        BPLager_LagBuchKz = BPLager.Fields("LagBuchKz")
        BPLager_Str = BPLager.Fields("Str")
        BPLager_SNrVerwKz = BPLager.Fields("SNrVerwKz")
        BPLager_NichtInGMgeKz = BPLager.Fields("NichtInGMgeKz")
        BPLager_Mge = BPLager.Fields("Mge")
        BPLager_MinMge = BPLager.Fields("MinMge")
    End Sub
#End Region

    Public Function BPLager_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("LAGER") Then
            Try
                BPLager = BPapp.DataSetInfos.Item("Lager").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Lager zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPLager_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPLager.First()
            BPTabelleInitialisiert.Add("LAGER")
        End If
        ' The full binding of all sixteen fields runs once, on the first call with MitInit True.
        ' Every other call, including calls after that binding, rebinds just ArtNr and LagNr and
        ' ignores errors from either.
        If MitInit And Not BPTabelleInitialisiert.Contains("LAGER_INIT") Then
            BPKonstLager_init()
            BPTabelleInitialisiert.Add("LAGER_INIT")
        Else
            Try
                BPLager_ArtNR = BPLager.Fields("ArtNr")
            Catch ex As Exception
            End Try
            Try
                BPLager_LagNR = BPLager.Fields("LagNr")
            Catch ex As Exception
            End Try
        End If

        Return True
    End Function

    Public Function BPLager_Edit() As String
        Dim Zähler As Integer = 0

        BPLager_Edit = ""

        ' Zähler running from 0 to 1000 allows 1001 Edit attempts with a 5000 ms pause after each
        ' of the first 1000 failures, roughly 83 minutes in all. An empty result means Edit
        ' succeeded.
        For Zähler = 0 To 1000
            Try
                BPLager.Edit()
                BPLager_Edit = ""
            Catch ex As Exception
                BPLager.Cancel()
                Meldung = "(" & Zähler.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Lager zu editieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteErrorEntry("BPLager_Edit: " & Meldung)
                If Zähler = 1000 Then
                    BPLager_Edit = Meldung
                    Exit For
                End If
                Thread.Sleep(5000)
                Continue For
            End Try
            Exit For
        Next

    End Function

    Public Function BPGetMengeInKundenLagern(ByVal BPArtnr As String) As Double
        Dim AnzahlKundenlager As Integer = 0
        Dim Kundenlagermenge As Double = 0.0
        Dim AnzahlLager As Integer = 0

        ' The ArtNrLagNr index with KeyFieldCount 1 matches on the article number alone. GotoKey
        ' therefore lands on the article's first store record, and the loop walks the following
        ' records in index order.
        BPLager.Indices("ArtNrLagNr").Select()
        BPLager.EditKey()
        BPLager.KeyFieldCount = 1
        BPLager_ArtNR.AsString = BPArtnr

        If BPLager.GotoKey Then
            ' The loop stops at the first record of another article or at the end, and the cursor
            ' of the shared BPLager is left there.
            Do Until BPLager_ArtNR.Text <> BPArtnr Or BPLager.Eof
                ' Stores whose number begins with KD, in any case, count as customer stores. For
                ' records kd01 with Mge 5, HAUPT with 10 and KD2 with no value, the result is 5,
                ' with 3 stores, 2 of them customer stores.
                If StringNOTDBNull(BPLager_LagNR.Text, "").ToUpper.StartsWith("KD") Then
                    Kundenlagermenge += DoubleNOTDBNull(BPLager_Mge.Value, 0)
                    AnzahlKundenlager += 1
                End If
                AnzahlLager += 1
                BPLager.Next()
            Loop
        End If

        Protokoll.WriteEntry("BPMengeinKundenLagern: Artikel: " & BPArtnr & ",  Anzahl Lager: " & AnzahlLager & ", davon Kundenlager: " & AnzahlKundenlager & ", Kundenlagermenge: " & Kundenlagermenge, 999)

        Return DoubleNOTDBNull(Kundenlagermenge, 0)
    End Function
End Module
