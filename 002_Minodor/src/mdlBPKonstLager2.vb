''' <summary>
''' Opens a second dataset from the same Lager definition. It is held in BPLager2 and tracked under
''' its own keys LAGER2 and LAGER2_INIT, apart from BPLager's LAGER entry. Only ArtNr is bound,
''' once, on the first call with MitInit True. A call with False opens the dataset unbound, and a
''' later call with True still binds it.
''' </summary>
Module mdlBPKonstLager2

    Public BPLager2 As WELBEVEX.AutoDataSet

#Region "Konstanten"

    Public BPLager2_ArtNR As WELBEVEX.AutoField = Nothing

    Public Sub BPKonstLager2_init()
        On Error Resume Next

        BPLager2_ArtNR = BPLager2.Fields("ArtNr")
    End Sub

#End Region

    Public Function BPLager2_Initialisieren(Optional byVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("LAGER2") Then
            Try
                BPLager2 = BPapp.DataSetInfos.Item("Lager").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Lager (2) zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPLager2_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPLager2.First()
            BPTabelleInitialisiert.Add("LAGER2")
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("LAGER2_INIT") Then
            BPKonstLager2_init()
            BPTabelleInitialisiert.Add("LAGER2_INIT")
        End If

        Return True
    End Function

End Module
