' Fetches the nested data set "USKZw" of BPMandant once and binds handles to three of its columns
' in module variables. There is no MitInit flag here. Field binding runs only inside the
' first-time block, so it happens together with the fetch and never again.
Imports WelbeVex

Module mdlBPKonstMandant_USKzw


    Public BPMandant_USKZw As AutoDataSet


#Region "Felder"

    Public BPMandant_UsKZw_ReLand As AutoField = Nothing

    Public BPMandant_UsKZw_LiLand As AutoField = Nothing

    Public BPMandant_UsKZw_UStKat As AutoField = Nothing

#End Region

    Public Sub BPKonstMandant_USKzw_init()

        ' A column that cannot be found leaves its handle Nothing without stopping the other
        ' assignments.
        On Error Resume Next

        BPMandant_UsKZw_ReLand = BPMandant_USKZw.Fields("ReLand")
        BPMandant_UsKZw_LiLand = BPMandant_USKZw.Fields("LiLand")

        BPMandant_UsKZw_UStKat = BPMandant_USKZw.Fields("UStKat")

    End Sub

    Public Function BPMandant_USKZw_Initialisieren() As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_USKZW") = False Then
            Try
                BPMandant_USKZw = BPMandant.NestedDataSets("USKZw")
            Catch MyException As Exception
                Meldung = "Fehler beim Versuch die Tabelle USKZw (Umsatzsteuerkategoriezuweisungen) zu initialisieren." & vbNewLine
                Meldung &= MyException.Message
                Protokoll.WriteEntry("BPMandant_USKZw_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_USKZW")

            ' Positions on the first record before the fields are bound.
            BPMandant_USKZw.First()

            Call BPKonstMandant_USKzw_init()

        End If

        Return True
    End Function

End Module
