''' <summary>
''' Opens the "Vorgangarten" table through BPapp and caches its Bez, KuBez and Nr fields. On every
''' call it also rebuilds BPVorgangarten_Hash, which maps each record's Nr value to its Bez text.
''' Dataset creation and field caching are guarded by keys in BPTabelleInitialisiert, as in the
''' other table modules.
''' </summary>
Module mdlBPKonstVorgangarten
    Public BPVorgangarten As WelbeVex.AutoDataSet
    Public BPVorgangarten_Bez As WelbeVex.AutoField = Nothing
    Public BPVorgangarten_KuBez As WelbeVex.AutoField = Nothing
    Public BPVorgangarten_Nr As WelbeVex.AutoField = Nothing
    ''' <summary>
    ''' Filled by BPVorgangarten_Initialisieren from all records; each Bez text goes through
    ''' StringNOTDBNull with "" as the fallback.
    ''' </summary>
    Public BPVorgangarten_Hash As New Hashtable

    Public Sub BPKonstVorgangarten_init()
        On Error Resume Next
        BPVorgangarten_Bez = BPVorgangarten.Fields("Bez")
        BPVorgangarten_KuBez = BPVorgangarten.Fields("KuBez")
        BPVorgangarten_Nr = BPVorgangarten.Fields("Nr")
    End Sub

    Public Function BPVorgangarten_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("VORGANGARTEN") = False Then
            Try
                BPVorgangarten = BPapp.DataSetInfos.Item("Vorgangarten").createDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Vorgangarten zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangarten_Initialisieren: " & Meldung, EventLogEntryType.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPVorgangarten_Initialisieren = False
                Exit Function
            End Try
            BPVorgangarten.First()
            BPTabelleInitialisiert.Add("VORGANGARTEN")
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGARTEN_INIT") Then
            BPKonstVorgangarten_init()
            BPTabelleInitialisiert.Add("VORGANGARTEN_INIT")
        End If
        ' Unlike the guarded steps above, the table is scanned again on every call. Fields are
        ' read by name here, so the scan also works when MitInit is False.
        BPVorgangarten_Hash.Clear()
        BPVorgangarten.First()
        Do Until BPVorgangarten.eof
            ' Hashtable.Add throws on a duplicate or Nothing key, and nothing here catches it, so
            ' such a record ends the call with an exception.
            BPVorgangarten_Hash.Add(BPVorgangarten.fields("Nr").Value, StringNOTDBNull(BPVorgangarten.Fields("Bez").Text, ""))
            BPVorgangarten.next()
        Loop
        ' Leaves the cursor on the first record for later callers.
        BPVorgangarten.first()
        BPVorgangarten_Initialisieren = True
    End Function


End Module
