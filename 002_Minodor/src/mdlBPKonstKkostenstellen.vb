''' <summary>
''' Opens the Kostenstellen dataset once through the shared BPapp and binds its KstNr and Bez fields
''' to module variables for other code to read. The key KOSTENSTELLEN in BPTabelleInitialisiert
''' marks this as done, so repeated calls of BPKostenstellen_Initialisieren do nothing but return
''' True.
''' </summary>
Module mdlBPKonstKkostenstellen

    Public BPKostenstellen As WELBEVEX.AutoDataSet

#Region "Konstanten"

    Public BPKostenstellen_KstNr As WELBEVEX.AutoField = Nothing
    Public BPKostenstellen_Bez As WELBEVEX.AutoField = Nothing

    Public Sub BPKonstKostenstellen_init()
        ' A field name the dataset lacks leaves its variable at its previous value, Nothing on the
        ' first run, instead of raising.
        On Error Resume Next

        BPKostenstellen_KstNr = BPKostenstellen.Fields("KstNr")
        BPKostenstellen_Bez = BPKostenstellen.Fields("Bez")
    End Sub



#End Region

    Public Function BPKostenstellen_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("KOSTENSTELLEN") Then
            Try
                BPKostenstellen = BPapp.DataSetInfos.Item("Kostenstellen").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Kostenstellen zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPKostenstellen_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPKostenstellen.First()
            BPKonstKostenstellen_init()
            BPTabelleInitialisiert.Add("KOSTENSTELLEN")
        End If
        Return True
    End Function
End Module
