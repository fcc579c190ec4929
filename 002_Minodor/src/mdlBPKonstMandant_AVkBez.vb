''' <summary>
''' Binds the nested AVKBEZ dataset of BPMandant to a module-level reference and caches its Nr and
''' Bez fields. BPMandant_AVkBez_Initialisieren must run before the field variables are read. The
''' marker strings in BPTabelleInitialisiert keep the lookup and the field binding from repeating.
''' </summary>
Module mdlBPKonstMandant_AVkBez

    Public BPMandant_AVkBez As WelbeVex.AutoDataSet

    Public BPMandant_AVkBez_NrBez_Hash As New Hashtable

    ' Felder
    Public BPMandant_AVkBez_Nr As WelbeVex.AutoField = Nothing
    Public BPMandant_AVkBez_bez As WelbeVex.AutoField = Nothing

    ' Prozedur zum verfügbar machen der Felder
    Public Sub BPKonstMandant_AvkBez_init()
        ' Any failed field lookup is skipped silently, which leaves that field variable Nothing.
        On Error Resume Next

        BPMandant_AVkBez_Nr = BPMandant_AVkBez.Fields("Nr")
        BPMandant_AVkBez_bez = BPMandant_AVkBez.Fields("Bez")
    End Sub

    Public Function BPMandant_AVkBez_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_AVKBEZ") Then
            Try
                BPMandant_AVkBez = BPMandant.NestedDataSets("AVKBEZ")
            Catch ex As Exception
                meldung = "Fehler beim Versuch die Tabelle Mandant - Artikelverkaufspreisbezeichnung zu initialisieren." & vbNewLine
                meldung = meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_AVkBez_Initialisieren: " & meldung, 999)
                MsgBox(meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_AVKBEZ")
            BPMandant_AVkBez.First()

        End If

        ' Field binding has its own marker. A first call with MitInit False can therefore be
        ' followed by a later call that still binds the fields.
        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_AVKBEZ_INIT") Then
            BPKonstMandant_AvkBez_init()
            BPTabelleInitialisiert.Add("MANDANT_AVKBEZ_INIT")
        End If

        Return True
    End Function

End Module
