''' <summary>
''' Opens the Lagerbestand dataset once through BPapp and binds its ArtNr and LtzAend fields. The
''' two steps are tracked under LAGERBESTAND and LAGERBESTAND_INIT in BPTabelleInitialisiert.
''' </summary>
Module mdlBPKonstLagerbestand

    Public BPLagerbestand As WELBEVEX.AutoDataSet

#Region "Konstanten"

    Public BPLagerbestand_ArtNR As WELBEVEX.AutoField = Nothing
    Public BPLagerbestand_Ltzaend As WELBEVEX.AutoField = Nothing

    Public Sub BPKonstLagerbestand_init()
        ' A field name the dataset lacks leaves its variable as Nothing instead of raising, so
        ' callers cannot assume both fields are bound.
        On Error Resume Next

        BPLagerbestand_ArtNR = BPLagerbestand.Fields("ArtNr")
        BPLagerbestand_Ltzaend = BPLagerbestand.Fields("LtzAend")
    End Sub

#End Region

    Public Function BPLagerbestand_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("LAGERBESTAND") Then
            Try
                BPLagerbestand = BPapp.DataSetInfos.Item("Lagerbestand").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Lagerbestand zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPLagerbestand_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPLagerbestand.First()
            BPTabelleInitialisiert.Add("LAGERBESTAND")
        End If
        ' Binding is deferred while MitInit is False, and the next call with True performs it
        ' once.
        If MitInit And Not BPTabelleInitialisiert.Contains("LAGERBESTAND_INIT") Then
            BPKonstLagerbestand_init()
            BPTabelleInitialisiert.Add("LAGERBESTAND_INIT")
        End If

        Return True
    End Function

End Module
