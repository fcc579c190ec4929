' Binds the nested data set "STS" of BPMandant and keeps handles to its fields in module
' variables. BPMandant_STS_Initialisieren fetches the data set at most once, marked by
' "MANDANT_STS" in BPTabelleInitialisiert, and binds the fields under a separate marker.
Imports WelbeVex

Module mdlBPKonstMandant_STS

    Public BPMandant_Sts As AutoDataSet

#Region "Felder"

    Public BPMandant_STS_Bez As AutoField = Nothing

    Public BPMandant_STS_VonAdrNr As AutoField = Nothing
    Public BPMandant_STS_BisAdrNr As AutoField = Nothing

    Public BPMandant_Sts_KredDebKz As AutoField = Nothing

#End Region

    Public Sub BPKonstMandant_STS_init()

        ' A missing column is skipped: its handle stays Nothing and the other fields are still
        ' bound.
        On Error Resume Next

        BPMandant_STS_Bez = BPMandant_Sts.Fields("BEZ")
        BPMandant_STS_VonAdrNr = BPMandant_Sts.Fields("VonAdrNr")
        BPMandant_STS_BisAdrNr = BPMandant_Sts.Fields("BisAdrNr")

        BPMandant_Sts_KredDebKz = BPMandant_Sts.Fields("KredDebKz")

    End Sub

    Public Function BPMandant_STS_Initialisieren(Optional MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_STS") = False Then
            Try
                BPMandant_Sts = BPMandant.NestedDataSets("STS")
            Catch MyException As Exception
                Meldung = "Fehler beim Versuch die Tabelle STS (Status - Mandant) zu initialisieren." & vbNewLine
                Meldung &= MyException.Message
                Protokoll.WriteEntry("BPMandant_STS_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The marker is not added, so the next call tries the fetch again.
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_STS")

            BPMandant_Sts.First()

        End If

        ' Because field binding has its own marker, a call with MitInit False can be followed by
        ' one with True that still binds the fields.
        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_STS_INIT") Then
            Call BPKonstMandant_STS_init()
            BPTabelleInitialisiert.Add("MANDANT_STS_INIT")

        End If

        Return True
    End Function

End Module
