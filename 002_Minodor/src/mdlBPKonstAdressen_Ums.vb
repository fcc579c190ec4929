''' <summary>
''' Opens the dataset nested as "Ums" under BPAdressen and binds its Jahr and GesUms fields.
''' BPAdressen_Ums_Initialisieren fetches that dataset once and then calls BPKonstAdressen_Ums_init
''' to bind the fields.
''' </summary>
Module mdlBPKonstAdressen_Ums

#Region "definieren"

    Public BPAdressen_Ums As WelbeVex.AutoDataSet
    Public BPAdressen_Ums_Jahr As WelbeVex.AutoField = Nothing
    Public BPAdressen_Ums_GesUms As WelbeVex.AutoField = Nothing

#End Region

#Region "Feldnamen zuordnen"

    Public Sub BPKonstAdressen_Ums_init()
        ' Meldung is cleared here and collects one text per failed field, joined without a
        ' separator. It is not logged or shown here, so only a caller that reads Meldung sees the
        ' failures.
        Meldung = ""

        Try
            BPAdressen_Ums_Jahr = BPAdressen_Ums.Fields("Jahr")
        Catch ex As Exception
            Meldung += "BPAdressen_ums_Jahr kann nicht initialisiert werden: " & ex.Message
        End Try

        Try
            BPAdressen_Ums_GesUms = BPAdressen_Ums.Fields("GesUms")
        Catch ex As Exception
            Meldung += "BPAdressen_ums_GesUms kann nicht initialisiert werden: " & ex.Message
        End Try

    End Sub

#End Region


#Region "Initialisieren"

    Public Function BPAdressen_Ums_Initialisieren(Optional MitInit As Boolean = True) As Boolean

        If Not BPTabelleInitialisiert.Contains("ADRESSEN_UMS") Then
            Try
                ' This goes through BPAdressen, so that dataset must already be initialised.
                BPAdressen_Ums = BPAdressen.NestedDataSets.Item("Ums")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle BPAdressen_Umsatz zu initialisieren." & vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPAdressen_Ums_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The marker is added only on success, so a failed attempt can be retried.
            BPTabelleInitialisiert.Add("ADRESSEN_UMS")
            BPAdressen_Ums.First()
        End If

        If MitInit And Not BPTabelleInitialisiert.Contains("ADRESSEN_UMS_INIT") Then

            BPKonstAdressen_Ums_init()

            BPTabelleInitialisiert.Add("ADRESSEN_UMS_INIT")
        End If

        Return True

    End Function

#End Region

End Module
