''' <summary>
''' Opens the "VorgangArchiv" table through BPapp as BPVorgangarchiv and BPVorgangarchiv2, then
''' caches handles to its fields in module-level variables. It uses the same scheme as the other
''' table modules: each finished step is recorded as a key in BPTabelleInitialisiert, so repeated
''' calls of BPVorgangArchiv_Initialisieren reuse what already exists. The nested VIBL dataset in
''' another module is read from BPVorgangarchiv, so this setup has to run first.
''' </summary>
Module mdlBPKonstVorgangArchiv
    Public BPVorgangarchiv As WelbeVex.AutoDataSet
    Public BPVorgangarchiv2 As WelbeVex.AutoDataSet
    ''' <summary>
    ''' Each handle stays Nothing until BPKonstVorgangArchiv_init assigns it; the fallback branch
    ''' sets only Belegnr and Art.
    ''' </summary>
    Public BPVorgangarchiv_Auftrnr As WelbeVex.AutoField = Nothing
    Public BPVorgangarchiv_Art As WelbeVex.AutoField = Nothing
    Public BPVorgangarchiv_Belegnr As WelbeVex.AutoField = Nothing
    Public BPVorgangarchiv_Dat As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_LiLand As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_ReLand As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_LiNa1 As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_LiNa2 As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_LiNa3 As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_ReNa1 As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_ReNa2 As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_ReNa3 As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_AdrNr As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_LiLandKennz As WelbeVex.AutoField = Nothing
    Public bpvorgangarchiv_ReLandKennz As WelbeVex.AutoField = Nothing
    Public BPVorgangarchiv_HyDat As WelbeVex.AutoField = Nothing
    Public BPVorgangArchiv_GebuchtKZ As WelbeVex.AutoField = Nothing
    Public BPVorgangArchiv_ErledigtKZ As WelbeVex.AutoField = Nothing
    Public BPVorgangArchiv_UStId As WelbeVex.AutoField = Nothing
    Public Sub BPKonstVorgangArchiv_init()
        ' A missing field skips only its own assignment and leaves that handle unchanged, so the
        ' remaining lookups still run.
        On Error Resume Next
        BPVorgangarchiv_Auftrnr = BPVorgangarchiv.Fields("Auftrnr")
        BPVorgangarchiv_Art = BPVorgangarchiv.Fields("Art")
        BPVorgangarchiv_Belegnr = BPVorgangarchiv.Fields("Belegnr")
        BPVorgangarchiv_Dat = BPVorgangarchiv.Fields("Dat")
        bpvorgangarchiv_LiLand = BPVorgangarchiv.Fields("LiLand")
        bpvorgangarchiv_ReLand = BPVorgangarchiv.Fields("ReLand")
        bpvorgangarchiv_LiNa1 = BPVorgangarchiv.Fields("LiNa1")
        bpvorgangarchiv_LiNa2 = BPVorgangarchiv.Fields("LiNa2")
        bpvorgangarchiv_LiNa3 = BPVorgangarchiv.Fields("LiNa3")
        bpvorgangarchiv_ReNa1 = BPVorgangarchiv.Fields("ReNa1")
        bpvorgangarchiv_ReNa2 = BPVorgangarchiv.Fields("ReNa2")
        bpvorgangarchiv_ReNa3 = BPVorgangarchiv.Fields("ReNa3")
        bpvorgangarchiv_AdrNr = BPVorgangarchiv.Fields("AdrNr")
        bpvorgangarchiv_LiLandKennz = BPVorgangarchiv.Fields("LiLandKennz")
        bpvorgangarchiv_ReLandKennz = BPVorgangarchiv.Fields("ReLandKennz")
        BPVorgangarchiv_HyDat = BPVorgangarchiv.Fields("HyDat")
        BPVorgangArchiv_GebuchtKZ = BPVorgangarchiv.Fields("GebuchtKZ")
        BPVorgangArchiv_ErledigtKZ = BPVorgangarchiv.Fields("ErledigtKZ")
        BPVorgangArchiv_UStId = BPVorgangarchiv.Fields("UStId")
    End Sub

    ''' <summary>
    ''' Returns False only when one of the two datasets cannot be created, after the error is logged
    ''' and shown in a message box; otherwise it returns True.
    ''' </summary>
    Public Function BPVorgangArchiv_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("VORGANGARCHIV") = False Then
            Try
                BPVorgangarchiv = BPapp.DataSetInfos.Item("VorgangArchiv").createDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VorgangArchiv zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangArchiv_Initialisieren: " & Meldung, EventLogEntryType.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPVorgangArchiv_Initialisieren = False
                Exit Function
            End Try
            BPVorgangarchiv.first()
            BPTabelleInitialisiert.Add("VORGANGARCHIV")


            ' This check sits inside the block that creates BPVorgangarchiv, so the second dataset
            ' is attempted only during the call that creates the first. If it fails there,
            ' "VORGANGARCHIV" is already recorded, later calls skip the whole block, and
            ' BPVorgangarchiv2 stays Nothing.
            If BPTabelleInitialisiert.Contains("VORGANGARCHIV2") = False Then
                Try
                    BPVorgangarchiv2 = BPapp.DataSetInfos.Item("VorgangArchiv").createDataSet
                Catch ex As Exception
                    Meldung = "Fehler beim Versuch die Tabelle VorgangArchiv(2) zu initialisieren." & vbNewLine
                    Meldung = Meldung & ex.Message
                    Protokoll.WriteEntry("BPVorgangArchiv_Initialisieren: " & Meldung, EventLogEntryType.Error)
                    MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                    BPVorgangArchiv_Initialisieren = False
                    Exit Function
                End Try
                BPVorgangarchiv2.first()
                BPTabelleInitialisiert.Add("VORGANGARCHIV2")
            End If


        End If
        ' With MitInit False, or once the full cache exists, only Belegnr and Art are fetched
        ' again. Each lookup has its own Try, so a failure on one does not stop the other.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGARCHIV_INIT") Then
            BPKonstVorgangArchiv_init()
            BPTabelleInitialisiert.Add("VORGANGARCHIV_INIT")
        Else
            Try
                BPVorgangarchiv_Belegnr = BPVorgangarchiv.Fields("Belegnr")
            Catch ex As Exception
            End Try
            Try
                BPVorgangarchiv_Art = BPVorgangarchiv.Fields("Art")
            Catch ex As Exception
            End Try
        End If
        BPVorgangArchiv_Initialisieren = True
    End Function

End Module
