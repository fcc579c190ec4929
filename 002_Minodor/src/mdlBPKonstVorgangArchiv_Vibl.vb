''' <summary>
''' Takes the "vibls" dataset nested in BPVorgangarchiv and caches handles to its KUBEZ, Text and
''' Bez fields. The steps are guarded by keys in BPTabelleInitialisiert, as in the other table
''' modules.
''' </summary>
Module mdlBPKonstVorgangArchiv_Vibl
    Public BPVorgangArchiv_VIBL As WelbeVex.AutoDataSet
    Public BPVorgangArchiv_VIBL_KUBEZ As WelbeVex.AutoField = Nothing
    Public BPVorgangArchiv_VIBL_Text As WelbeVex.AutoField = Nothing
    Public BPVorgangArchiv_VIBL_Bez As WelbeVex.AutoField = Nothing


    Public Sub BPKonstVorgangArchiv_VIBL_init()
        On Error Resume Next
        BPVorgangArchiv_VIBL_KUBEZ = BPVorgangArchiv_VIBL.Fields("KUBEZ")
        BPVorgangArchiv_VIBL_Text = BPVorgangArchiv_VIBL.Fields("Text")
        BPVorgangArchiv_VIBL_Bez = BPVorgangArchiv_VIBL.Fields("Bez")
    End Sub


    Public Function BPVorgangArchiv_VIBL_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("VORGANGARCHIV_VIBLS") = False Then
            Try
                ' Read from BPVorgangarchiv, so BPVorgangArchiv_Initialisieren must have succeeded
                ' first; if BPVorgangarchiv is Nothing, this access throws and the function
                ' returns False.
                BPVorgangArchiv_VIBL = BPVorgangarchiv.NestedDataSets.Item("vibls")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VIBL (VorgangArchiv Infoblattbezeichnung bei VorgangArchiv) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangArchiv_VIBL_Initialisieren: " & Meldung, EventLogEntryType.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPVorgangArchiv_VIBL_Initialisieren = False
                Exit Function
            End Try
            BPVorgangArchiv_VIBL.first()
            BPTabelleInitialisiert.Add("VORGANGARCHIV_VIBLS")
        End If
        ' There is no fallback branch, so with MitInit False the three handles keep whatever
        ' values they had before.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGARCHIV_VIBLS_INIT") Then
            BPKonstVorgangArchiv_VIBL_init()
            BPTabelleInitialisiert.Add("VORGANGARCHIV_VIBLS_INIT")
        End If
        BPVorgangArchiv_VIBL_Initialisieren = True
    End Function

End Module
