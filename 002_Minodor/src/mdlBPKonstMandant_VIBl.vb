' Fetches the nested data set "VIBL" of BPMandant once, guarded by the marker "MANDANT_VIBL", and
' then binds handles to its columns "Bez" and "KUBEZ". Field binding runs only together with that
' first fetch.
Imports WelbeVex

Module mdlBPKonstMandant_VIBl

        Public BPMandant_VIBl As AutoDataSet


#Region "Felder"

    Public BPMandant_VIBl_Bez As AutoField = Nothing

    Public BPMandant_VIBL_KUBEZ As AutoField = Nothing

#End Region

    Public Sub BPKonstMandant_VIBL_init()
        ' Clears the shared Meldung so that only errors from this call are collected. Each field
        ' has its own Try, so one missing column does not stop the other, and all failures go to
        ' the log in a single entry.
        Meldung = ""
        Try
            BPMandant_VIBl_Bez = BPMandant_VIBl.Fields("Bez")
        Catch ex As Exception
            Meldung &= "BPMandant_VIBL_bez kann nicht initialisiert werden: " & ex.Message
        End Try

        Try
            BPMandant_VIBL_KUBEZ = BPMandant_VIBl.Fields("KUBEZ")
        Catch ex As Exception
            Meldung &= "BPMandant_VIBL_KUBEZ kann nicht initialisiert werden: " & ex.Message
        End Try

        If Meldung <> "" Then Protokoll.WriteEntry("BPKonstMandant_VIBL_init: " & Meldung, 999)

    End Sub

    Public Function BPMandant_VIBL_Initialisieren() As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_VIBL") = False Then
            Try

                BPMandant_VIBl = BPMandant.NestedDataSets("VIBL")

            Catch MyException As Exception
                Meldung = "Fehler beim Versuch die Tabelle VorgangInfoblattbezeichnung zu initialisieren." & vbNewLine
                Meldung &= MyException.Message
                Protokoll.WriteEntry("BPMandant_VIBL_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The marker stays unset, so the next call retries.
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_VIBL")

            BPMandant_VIBl.First()
            Call BPKonstMandant_VIBL_init()

        End If
        Return True
    End Function

End Module
