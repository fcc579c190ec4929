' Fetches the nested data set "ZaB" of BPMandant and binds handles to seven of its columns.
' BPMandant_ZaB_Initialisieren fetches once under the marker "MANDANT_ZAB". When MitInit is True,
' it binds the fields once under "MANDANT_ZAB_INIT". The two steps are tracked apart, so a first
' call with MitInit False can be completed by a later call.
Imports WelbeVex

Module mdlBPKonstMandant_Zab

    Public BPMandant_Zab As AutoDataSet


#Region "Felder"

    Public BPMandant_Zab_Bez As AutoField = Nothing

    Public BPMandant_Zab_ValutaTg As AutoField = Nothing
    Public BPMandant_Zab_SktoTg1 As AutoField = Nothing
    Public BPMandant_Zab_SktoSz1 As AutoField = Nothing
    Public BPMandant_Zab_SktoTg2 As AutoField = Nothing
    Public BPMandant_Zab_SktoSz2 As AutoField = Nothing
    Public BPMandant_Zab_NettoTg As AutoField = Nothing

#End Region

    Public Sub BPKonstMandant_ZAB_init()

        ' A missing column is passed over; its handle keeps Nothing and the later assignments
        ' still run.
        On Error Resume Next

        BPMandant_Zab_Bez = BPMandant_Zab.Fields("BEZ")
        BPMandant_Zab_ValutaTg = BPMandant_Zab.Fields("ValutaTg")
        BPMandant_Zab_SktoTg1 = BPMandant_Zab.Fields("SktoTg1")
        BPMandant_Zab_SktoSz1 = BPMandant_Zab.Fields("SktoSz1")
        BPMandant_Zab_SktoTg2 = BPMandant_Zab.Fields("SktoTg2")
        BPMandant_Zab_SktoSz2 = BPMandant_Zab.Fields("SktoSz2")
        BPMandant_Zab_NettoTg = BPMandant_Zab.Fields("NettoTg")

    End Sub

    Public Function BPMandant_ZaB_Initialisieren(Optional MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_ZAB") = False Then
            Try
                BPMandant_Zab = BPMandant.NestedDataSets("ZaB")
            Catch MyException As Exception
                Meldung = "Fehler beim Versuch die Tabelle Zahlungsbedingungen zu initialisieren." & vbNewLine
                Meldung &= MyException.Message
                Protokoll.WriteEntry("BPMandant_ZaB_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' On failure the error is logged with code 999 and shown to the user. No marker is
                ' added, so a later call tries again.
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_ZAB")

            BPMandant_Zab.First()

        End If

        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_ZAB_INIT") Then
            Call BPKonstMandant_ZAB_init()
            BPTabelleInitialisiert.Add("MANDANT_ZAB_INIT")

        End If

        Return True
    End Function

End Module
