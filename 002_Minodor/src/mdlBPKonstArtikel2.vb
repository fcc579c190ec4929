' Opens a second cursor on the Artikel table as BPArtikel2, binds its field handles and retries
' Edit calls on it. BPArtikel2_Initialisieren must run before the other members. It records
' "ARTIKEL2" and "ARTIKEL2_INIT" in the shared BPTabelleInitialisiert list, so the dataset is
' created and the fields are bound only once per run. BPArtikel2_Edit then works on that dataset.
Imports WelbeVex
Imports System.Data.Odbc

Module mdlBPKonstArtikel2
    Public BPArtikel2 As AutoDataSet
    ''' <summary>
    '''  ArtNr: ist eigentlich kpl. nebensächlich...
    ''' </summary>
    ''' <remarks></remarks>
    Public BPArtikel2_ArtNr As AutoField = Nothing
    Public BPArtikel2_BarCD As AutoField = Nothing
    Public BPArtikel2_VerfMge As AutoField = Nothing
    Public BPArtikel2_ErstDat As AutoField = Nothing
    Public BPArtikel2_ErstBzr As AutoField = Nothing
    Public BPArtikel2_VariantenKZ As AutoField = Nothing
    Public BPArtikel2_VarFlags As AutoField = Nothing

    Public Sub BPKonstArtikel2_init()
        ' With On Error Resume Next, a field name the dataset lacks does not stop the remaining
        ' lookups; that handle simply keeps its prior value.
        On Error Resume Next
        BPArtikel2_ArtNr = BPArtikel2.Fields.Item("ArtNr")
        BPArtikel2_BarCD = BPArtikel2.Fields.Item("BarCD")
        BPArtikel2_VerfMge = BPArtikel2.Fields.Item("VerfMge")
        BPArtikel2_ErstDat = BPArtikel2.Fields.Item("ErstDat")
        BPArtikel2_ErstBzr = BPArtikel2.Fields.Item("ErstBzr")
        BPArtikel2_VariantenKZ = BPArtikel2.Fields.Item("VariantenKZ")
    End Sub
    Public Function BPArtikel2_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' If creation fails, the key is not added, so the next call tries again after the error
        ' has been logged and shown.
        If Not BPTabelleInitialisiert.Contains("ARTIKEL2") Then
            Try
                BPArtikel2 = BPapp.DataSetInfos.Item("Artikel").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel(2) zu initialisieren." & vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPArtikel2_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ARTIKEL2")
            BPArtikel2.First()
            BPArtikel2.AutoSetSatzDatum = True
        End If
        If MitInit = True And Not BPTabelleInitialisiert.Contains("ARTIKEL2_INIT") Then
            BPKonstArtikel2_init()
            BPTabelleInitialisiert.Add("ARTIKEL2_INIT")
        Else
            ' Reached when MitInit is False or the fields were already bound; only ArtNr is
            ' fetched again, and any error is ignored.
            Try
                BPArtikel2_ArtNr = BPArtikel2.Fields.Item("ArtNr")
            Catch ex As Exception

            End Try
        End If
        Return True
    End Function
    Public Function BPArtikel2_Edit() As String
        Dim versuch As Integer = 0

        BPArtikel2_Edit = ""
        ' Makes up to 1001 attempts 5 s apart, so a record that stays locked blocks the caller for
        ' about 83 minutes before the last message is returned; success returns "".
        For versuch = 0 To 1000
            Try
                BPArtikel2.Edit()
                BPArtikel2_Edit = ""
            Catch ex As Exception
                BPArtikel2.Cancel()
                Meldung = "(" & versuch.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikel2 zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPArtikel2_Edit: " & Meldung)
                If versuch = 1000 Then
                    Return Meldung
                Else
                    System.Threading.Thread.Sleep(5000)
                    Continue For
                End If
            End Try
            Exit For
        Next

        Return BPArtikel2_Edit
    End Function
End Module
