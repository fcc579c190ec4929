''' <summary>
''' Binds the nested "ZAZvk" dataset of BPMandant and caches its Nr and BEZ fields in module
''' variables. The initialising function records markers in BPTabelleInitialisiert, so the lookup
''' and the field binding each run once. The dataset must be assigned before the init sub runs.
''' </summary>
Module mdlBPKonstMandant_ZAZvk
    Public BPMandant_ZAZvk As WelbeVex.AutoDataSet
    Public BPMandant_ZAZvk_Nr As WelbeVex.AutoField = Nothing
    Public BPMandant_ZAZvk_bez As WelbeVex.AutoField = Nothing
    Public Sub BPKonstMandant_ZAZvk_init()
        ' A missing column is skipped silently, leaving its field variable Nothing.
        On Error Resume Next
        BPMandant_ZAZvk_Nr = BPMandant_ZAZvk.Fields("Nr")
        BPMandant_ZAZvk_bez = BPMandant_ZAZvk.Fields("BEZ")
    End Sub

    Public Function BPMandant_ZAZvk_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' The marker is added only after a successful lookup, so a failed call retries next time.
        If Not BPTabelleInitialisiert.Contains("MANDANT_ZAZVK") Then

            Try
                BPMandant_ZAZvk = BPMandant.NestedDataSets("ZAZvk")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Mandant - Zahlungsarten zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_ZAZvk_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("MANDANT_ZAZVK")
            BPMandant_ZAZvk.First()
        End If
        ' Field binding has its own marker, so a call with MitInit False can be followed by one
        ' with True.
        If MitInit = True And BPTabelleInitialisiert.Contains("MANDANT_ZAZVK_INIT") = False Then
            BPKonstMandant_ZAZvk_init()
            BPTabelleInitialisiert.Add("MANDANT_ZAZVK_INIT")
        End If

        Return True
    End Function

End Module
