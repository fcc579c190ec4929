''' <summary>
''' Opens the Bestelleingang data set once and binds its ArtNr field to a module variable.
''' BPBestelleingang_Initialisieren records each finished step as a marker string in
''' BPTabelleInitialisiert, so the data set exists before BPKonstBestelleingang_init looks up the
''' field.
''' </summary>
Module mdlbpkonstBestelleingang

    'Globale Variable Tabelle Bestelleingang
    Public BPBestelleingang As WelbeVex.AutoDataSet
    'Globale Field-Variablen

    Public BPBestelleingang_ArtNr As WelbeVex.AutoField = Nothing

    Sub BPKonstBestelleingang_init()

        ' Errors are swallowed, so an uncreated data set or a missing ArtNr field leaves
        ' BPBestelleingang_ArtNr as Nothing.
        On Error Resume Next
        BPBestelleingang_ArtNr = BPBestelleingang.Fields("ArtNr")

    End Sub

    Function BPBestelleingang_Initialisieren(Optional MitInit As Boolean = True) As Boolean

        'Initalisieren der Tabelle
        If BPTabelleInitialisiert.Contains("BESTELLEINGANG") = False Then
            Try
                BPBestelleingang = BPapp.DataSetInfos.Item("Bestelleingang").CreateDataSet
            Catch d As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bestelleingang zu initialisieren." & vbCrLf
                Meldung &= d.Message
                Protokoll.WriteEntry("BPBestelleingang_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPBestelleingang_Initialisieren = False
                Exit Function
            End Try
            ' The marker is added only after creation succeeds, so a failed attempt is retried on
            ' the next call.
            BPTabelleInitialisiert.Add("BESTELLEINGANG")
            BPBestelleingang.First()
        End If

        ' Field binding has its own marker, so a call with MitInit False opens the table and a
        ' later True call still binds the field.
        If MitInit And BPTabelleInitialisiert.Contains("BESTELLEINGANG_INIT") = False Then
            BPKonstBestelleingang_init()
            BPTabelleInitialisiert.Add("BESTELLEINGANG_INIT")
        End If

        BPBestelleingang_Initialisieren = True

    End Function
End Module
