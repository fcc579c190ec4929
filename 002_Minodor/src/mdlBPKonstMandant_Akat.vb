''' <summary>
''' Binds the nested AKAT dataset of BPMandant and caches its Nr, Bez and Kubez fields. Unlike the
''' AVKBEZ and ArtAP modules, field binding always runs together with the dataset lookup, and the
''' table marker is added only after both. Only a failed dataset lookup is shown to the user and
''' returns False. Field errors are logged, and positioning errors are swallowed.
''' </summary>
Module mdlBPKonstMandant_Akat

    ' Instanz des Datasets erstellen
    Public BPMandant_AKAT As WelbeVex.AutoDataSet
    ' Erstellen der Felder
    Public BPMandant_Akat_nr As WelbeVex.AutoField = Nothing
    Public BPMandant_Akat_Bez As WelbeVex.AutoField = Nothing
    Public BPMandant_Akat_Kubez As WelbeVex.AutoField = Nothing

    ' Prozedur zum verfügbar machen der Felder
    Public Sub BPKonstMandant_Akat_init()
        ' meldung is reset so that only this call's field errors accumulate below and go into one
        ' log entry.
        meldung = ""

        ' Each field is bound in its own Try, so one missing column does not stop the others from
        ' binding.
        Try
            BPMandant_Akat_nr = BPMandant_AKAT.Fields("Nr")
        Catch ex As Exception
            meldung = meldung & "BPMandant_Akat_nr kann nicht initialisiert werden: " & ex.Message
        End Try

        Try
            BPMandant_Akat_Bez = BPMandant_AKAT.Fields("Bez")
        Catch ex As Exception
            meldung = meldung & "BPMandant_Akat_Bez kann nicht initialisiert werden: " & ex.Message
        End Try
        Try
            BPMandant_Akat_Kubez = BPMandant_AKAT.Fields("Kubez")
        Catch ex As Exception
            meldung = meldung & "BPMandant_Akat_Kubez kann nicht initialisiert werden: " & ex.Message
        End Try

        If meldung <> "" Then
            Protokoll.WriteEntry("BPMandant_AKAT_Initialisieren: " & meldung, 999)
        End If
    End Sub

    Public Function BPMandant_AKAT_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_AKAT") Then
            Try
                BPMandant_AKAT = BPMandant.NestedDataSets("AKAT")
            Catch ex As Exception
                meldung = "Fehler beim Versuch die Tabelle Kataloge zu initialisieren." & vbNewLine
                meldung = meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_AKAT_Initialisieren: " & meldung, 999)
                MsgBox(meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            Try
                ' A failure to move to the first record is ignored, and initialisation continues.
                BPMandant_AKAT.First()
            Catch ex As Exception
            End Try

            Try
                BPKonstMandant_Akat_init()
            Catch ex As Exception
                ' Es ist wohl kein Datensatz in der Tabelle Mandant_Akat
            End Try
            ' The marker is set only after a successful lookup, so a failed lookup is tried again
            ' on the next call.
            BPTabelleInitialisiert.Add("MANDANT_AKAT")
        End If
        Return True
    End Function

End Module
