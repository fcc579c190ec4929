' Rebuilds the database table BPFelder, which lists the fields of the datasets exposed by BPapp,
' and does the work on a BackgroundWorker so the form keeps repainting. The reread button starts
' the worker and pumps messages until it finishes. DoWork empties the table, restarts its ID
' sequences and walks BPapp.DataSetInfos, passing each created dataset to
' BPDataset_In_Tabelle_BPFelder, which writes fields in batched multi-row inserts and recurses
' into nested datasets. Progress reaches ProgressChanged as a BGWProgress object, and cancel
' requests are honoured between tables. BPFelder_PlausiCheck sets the status label after each run
' and when the form is first shown.
Imports WelbeVex

Public Class FrmEinstAllgBPFelder

    ''' <summary>
    ''' Set to True whenever a cancel is requested, and reset to False at both the start and the end
    ''' of a reread run.
    ''' </summary>
    Dim Abbruch_Geklickt As Boolean = False
    ''' <summary>
    ''' Lower-cased dataset names already written during the current run, so a name reached twice
    ''' through nesting is inserted only once; it is cleared when each run starts.
    ''' </summary>
    Private ReadOnly BPTabelle_Bereits_Eingelesen As New HashSet(Of String)

    Private Sub FrmEinstAllgBp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' While the worker runs, cancellation is requested and the close is held back. Form settings are written below in either case.
        If BGWBPFelderEinlesen.IsBusy Then
            'Initiiert das Abbruchereignis im Event: BGWBPFelderEinlesen_DoWork()
            BGWBPFelderEinlesen.CancelAsync()
            LblBPFelderInfo.Text = "Abbruch - einen Moment bitte - ich stoppe die Routinen."
            LblBPFelderInfo.BackColor = Color.LightPink
            Abbruch_Geklickt = True
            ' Keeps the form open so the worker can stop after its current table; the user must
            ' close again once it has ended.
            e.Cancel = True
        End If

        ' Runs on every close attempt, including one held back by the line above.
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub
    Private Sub FrmEinstAllgBp_Load(sender As Object, e As EventArgs) Handles Me.Load
        Protokoll.WriteEntry("Modul Einstellungen Büro+ Felder wurde aufgerufen", 999)
    End Sub
    Private Sub FrmEinstAllgBP_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Meldung = "Damit diese Anwendung schneller arbeiten kann ist es notwendig, dass diese Anwendung alle Datenfelder von büro+ kennt." & vbCrLf
        Meldung &= "Klicken Sie hier um die Datenfelder auszulesen. Dieser Vorgang dauert ca. 5 Minuten und muss immer dann wiederholt werden," & vbCrLf
        Meldung &= "wenn Sie im DBManager von büro+ Felder hinzugefügt, verändert oder entfernt haben - oder:" & vbCrLf
        Meldung &= "wenn Sie ein Update von büro+ eingespielt haben."
        LblHinweis.Text = Meldung

        ' Lets the user see at once whether a reread is needed, before anything is clicked.
        Call BPFelder_PlausiCheck()
    End Sub
    Sub BPFelder_PlausiCheck()
        ' An empty result means the quick check found nothing wrong; any other text is shown to
        ' the user as the reason for a reread.
        Meldung = BPFelder_Plausibelprüfung()

        If Meldung = "" Then
            LblBPFelderInfo.Text = "Die schnelle Prüfung hat ergeben, dass die Felder stimmen sollten." & vbCrLf & "Ein erneutes Einlesen ist nicht notwendig - darf aber natürlich durchgeführt werden."
            LblBPFelderInfo.BackColor = Color.LightGreen
        Else
            'Tabelle muss neu aufgebaut werden
            LblBPFelderInfo.Text = "Die schnelle Prüfung hat ergeben, dass es notwendig ist, die Feldliste neu einzulesen." & vbCrLf & Meldung
            LblBPFelderInfo.BackColor = Color.LightPink
        End If
    End Sub

    Private Sub CmdBPFelderNeuEinlesen_Click(sender As Object, e As EventArgs) Handles cmdBPFelderNeuEinlesen.Click
        Abbruch_Geklickt = False
        LblFortschrittHinweis.Visible = True
        PBarFortschritt.Visible = True

        Cursor.Current = Cursors.WaitCursor
        cmdBPFelderNeuEinlesen.Enabled = False
        ' Without this, names recorded by an earlier run would suppress every insert, because
        ' DoWork has just emptied the table.
        BPTabelle_Bereits_Eingelesen.Clear()

        'Hintergrundarbeiter starten        
        BGWBPFelderEinlesen.RunWorkerAsync()

        ' Blocks this handler until the worker ends while DoEvents still services the cancel
        ' button, ProgressChanged and RunWorkerCompleted, so the clean-up and re-check below run
        ' only after the run is over.
        While BGWBPFelderEinlesen.IsBusy
            Windows.Forms.Application.DoEvents()
        End While

        cmdBPFelderNeuEinlesen.Enabled = True

        Cursor.Current = Cursors.Default
        Abbruch_Geklickt = False
        PBarFortschritt.Visible = False

        ' Re-evaluates the table after the run, including after a cancelled run.
        Call BPFelder_PlausiCheck()
    End Sub

    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles CmdAbbruch.Click
        If BGWBPFelderEinlesen.IsBusy Then
            'Initiiert das Abbruchereignis im Event: BGWBPFelderEinlesen_DoWork()
            BGWBPFelderEinlesen.CancelAsync()
            LblBPFelderInfo.Text = "Abbruch - einen Moment bitte - ich stoppe die Routinen."
            LblBPFelderInfo.BackColor = Color.LightPink
            Abbruch_Geklickt = True
        End If
    End Sub
    ''' <summary>
    ''' Writes one row per field of the dataset, named Anzeigename, into BPFelder, then calls itself
    ''' for each nested dataset using the name Parent_Child. For example, nested set Adressen under
    ''' Kunden becomes Kunden_Adressen. Rows are written only for names that are in
    ''' BPTabelleInitialisiert_Lower and not yet in BPTabelle_Bereits_Eingelesen, but nested
    ''' datasets are always visited.
    ''' </summary>
    Sub BPDataset_In_Tabelle_BPFelder(Anzeigename As String, BPFelderliste As WelbeVex.AutoDataSet)
        Dim Counter As Integer

        Dim Insert As String
        Dim Insert_Basis As String
        Dim mybpFeld As WelbeVex.IAutoField
        Dim Feldname As String = ""
        Dim Beschreibung As String = ""

        If BPTabelleInitialisiert_Lower.Contains(Anzeigename.ToLower) AndAlso BPTabelle_Bereits_Eingelesen.Contains(Anzeigename.ToLower) = False Then
            Insert = "insert into BPFelder (Tabelle,Feldname,Feldtyp,Feldgroesse,Feldbeschreibung,CanAccess) "
            ' Kept so the loop can reset the statement after each flush and so the check at the
            ' end can tell whether rows are still pending.
            Insert_Basis = Insert

            Counter = 0

            For Each mybpFeld In BPFelderliste.Fields
                ' Fields of type DataSet are not stored as rows; their content is reached through
                ' NestedDataSets below.
                If mybpFeld.FieldType = "DataSet" Then
                    Continue For
                End If
                ' Counts stored fields only. The extra _RTF row added below does not raise it, so
                ' a batch can hold up to 100 SELECT rows.
                Counter += 1
                Insert = Insert & " Select "
                Insert = Insert & "'" & Anzeigename & "',"
                Feldname = mybpFeld.Name
                ' Single quotes are doubled so that names containing a quote stay valid inside the
                ' SQL string literal.
                Feldname = Replace(Feldname, "'", "''")
                Insert = Insert & "'" & Feldname.Trim & "',"
                ' An Info field with size 0 is stored with type Text instead of its own type.
                If mybpFeld.FieldInfo.FieldType = "Info" And mybpFeld.FieldInfo.Size = 0 Then
                    Insert = Insert & "'Text',"
                Else
                    Insert = Insert & "'" & mybpFeld.FieldType & "',"
                End If
                Insert = Insert & mybpFeld.FieldInfo.Size.ToString & ","
                Beschreibung = mybpFeld.Info

                Beschreibung = Replace(Beschreibung, "'", "''")
                Insert = Insert & "'" & Beschreibung.Trim & "',"
                If mybpFeld.FieldInfo.CanAccess = True Then
                    Insert = Insert & "1"
                Else
                    Insert = Insert & "0"
                End If
                ' Each field becomes one SELECT of constants from the one-row system table
                ' RDB$DATABASE, and the rows are chained with UNION ALL into a single INSERT ...
                ' SELECT.
                Insert = Insert & " FROM RDB$DATABASE UNION ALL "

                'RTFTEXT führt manchmal zu Fehlern beim Einlesen der Felder - warum auch immer
                '--> Workaround: Lese dataString für Info-Felder aus - dann klappt's
                If mybpFeld.FieldInfo.FieldType = "Info" And mybpFeld.FieldInfo.Size = 0 Then
                    '--> WorkAround
                    Insert = Insert & " Select "
                    Insert = Insert & "'" & Anzeigename & "',"
                    Feldname = mybpFeld.Name
                    Feldname = Replace(Feldname, "'", "''")
                    ' Adds a companion row Name_RTF of type DataString and size 0 for the same
                    ' field, with the same description and access flag.
                    Insert = Insert & "'" & Feldname.Trim & "_RTF',"

                    Insert = Insert & "'DataString',"
                    Insert = Insert & "0,"

                    Beschreibung = mybpFeld.Info
                    Beschreibung = Replace(Beschreibung, "'", "''")
                    Insert = Insert & "'" & Beschreibung.Trim & "',"
                    If mybpFeld.FieldInfo.CanAccess = True Then
                        Insert = Insert & "1"
                    Else
                        Insert = Insert & "0"
                    End If
                    Insert = Insert & " FROM RDB$DATABASE UNION ALL "
                    '------------------
                End If

                ' Flushes after every 50 counted fields. For example, 120 fields give flushes at
                ' 50 and 100, and the remaining 20 go through the final block after the loop.
                If Counter Mod 50 = 0 Then
                    Try

                        ' Cuts the trailing " UNION ALL ", which is exactly 11 characters
                        ' including both spaces, so the statement ends after the last SELECT.
                        Insert = Microsoft.VisualBasic.Left(Insert, Insert.Length - 11)
                        Insert = Insert + ";"

                        FBExecuteSQLNonQuery(Insert, Nothing, "")
                        Protokoll.WriteEntry(Insert, 10)
                    Catch ex As Exception
                        Meldung = "Ein Fehler ist aufgetreten beim Versuch Datenfelder aus der Tabelle " & Anzeigename & " auszulesen: " & ex.Message & vbCrLf
                        Meldung &= Insert
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                    Insert = Insert_Basis
                End If
            Next

            ' Still holding only the INSERT prefix means no rows are pending, for example when the
            ' field count was an exact multiple of 50 or every field was a DataSet.
            If Not Insert = Insert_Basis Then
                'nochmal ausführen
                Try
                    Insert = Microsoft.VisualBasic.Left(Insert, Insert.Length - 11)
                    Insert = Insert + ";"

                    FBExecuteSQLNonQuery(Insert, Nothing, "")
                    Protokoll.WriteEntry(Insert, 10)
                Catch ex As Exception
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch Datenfelder aus der Tabelle " & Anzeigename & " auszulesen: " & ex.Message & vbCrLf
                    Meldung &= Insert
                    Protokoll.WriteErrorEntry(Meldung)
                End Try

            End If
            ' Recorded even when a batch failed, so the same name is not retried in this run.
            BPTabelle_Bereits_Eingelesen.Add(Anzeigename.ToLower)
        End If

        For Each NestedDataSet As AutoDataSet In BPFelderliste.NestedDataSets
            Protokoll.WriteEntry("--- BPFelder-Tabelle: Nested Dataset: " & Anzeigename & "_" & NestedDataSet.Name & " wird geprüft.", 999)
            Call BPDataset_In_Tabelle_BPFelder(Anzeigename & "_" & NestedDataSet.Name, NestedDataSet)
        Next
    End Sub

    Private Sub BGWBPFelderEinlesen_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWBPFelderEinlesen.DoWork
        Dim Counter As Integer = 0
        Dim AnzahlRekordeGesamt As Integer
        Dim BPDataset As AutoDataSet
        Dim Tabelle As String

        Dim myProgress As New BGWProgress

        Dim worker As System.ComponentModel.BackgroundWorker
        worker = CType(sender, System.ComponentModel.BackgroundWorker)

        Dim mystopwatch = System.Diagnostics.Stopwatch.StartNew
        mystopwatch.Reset()
        mystopwatch.Start()

        ' The table is rebuilt from scratch, and both sequences are restarted only if they exist,
        ' so new IDs begin at 1.
        FBDeleteTableContent("BPFELDER", Nothing)

        If FBExistsGenerator("GEN_BPFELDER_ID", Nothing) Then
            FBExecuteSQLNonQuery("ALTER SEQUENCE GEN_BPFELDER_ID RESTART WITH 1;", Nothing, "")
        End If
        If FBExistsGenerator("GBPF_ID", Nothing) Then
            FBExecuteSQLNonQuery("ALTER SEQUENCE GBPF_ID RESTART WITH 1;", Nothing, "")
        End If

        ' Marker rows under table name ALLEREX record the start time, the BPapp version and the
        ' end time of the run; the end markers are written even after a cancel.
        FBExecuteSQLNonQuery("Insert into BPFelder (Tabelle,Feldname,Feldtyp,Feldgroesse,Feldbeschreibung,CanAccess)" & " values (" & _
                             "'ALLEREX','EinlesenBeginn','Date',0,'" & Now.ToString & "',0);", Nothing, "")

        AnzahlRekordeGesamt = BPapp.DataSetInfos.Count
        For Each BPTabelle As AutoDataSetInfo In BPapp.DataSetInfos
            Counter += 1
            Tabelle = BPTabelle.Name
            With myProgress
                .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                .Counter = Counter
                .Rekordanzahl = AnzahlRekordeGesamt
                .Labeltext = Tabelle
            End With
            ' Reports before the table is read, so the label names the table currently in
            ' progress.
            worker.ReportProgress(10, myProgress) 'Am Start immer
            Protokoll.WriteEntryProcedure("Tabelle: " & Tabelle & " soll eingelesen werden.", 10)

            Try

                BPDataset = BPTabelle.CreateDataSet

                Protokoll.WriteEntry("Tabelle: " & Tabelle & " hat " & BPDataset.Fields.Count.ToString & " Datenbankfelder", 10)

                Call BPDataset_In_Tabelle_BPFelder(Tabelle, BPDataset)
                Protokoll.WriteEntryProcedure("Tabelle: " & Tabelle & " wurde geprüft.", 10)

            Catch ex As Exception
                Protokoll.WriteErrorEntry("Es gab einen Fehler beim Versuch die Datenbanktabelle: " & Tabelle & " zu initialisieren: " & ex.Message)
            End Try

            ' Cancellation is checked only after a table has been fully processed. Setting
            ' Rekordanzahl to Counter makes the bar show the run as finished at the point it
            ' stopped.
            If worker.CancellationPending = True Then
                Protokoll.WriteErrorEntry("Abbruch hier. Es sollen keine weiteren Tabellen geprüft werden.")
                With myProgress
                    .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    .Counter = Counter
                    .Rekordanzahl = Counter
                    .Labeltext = "Abbruch!"
                End With
                worker.ReportProgress(0, myProgress)

                Exit For
            End If
        Next

        'Und als Letztes noch die BPVersion
        FBExecuteSQLNonQuery("Insert into BPFelder (Tabelle,Feldname,Feldtyp,Feldgroesse,Feldbeschreibung,CanAccess)" & " values (" & _
                             "'ALLEREX','BPVERSION','String',0,'" & _
                             BPapp.GetVersionEx & "',0);", Nothing, "")

        FBExecuteSQLNonQuery("Insert into BPFelder (Tabelle,Feldname,Feldtyp,Feldgroesse,Feldbeschreibung,CanAccess)" & " values (" & _
                             "'ALLEREX','EinlesenEnde','Date',0,'" & Now.ToString & "',0);", Nothing, "")
        With myProgress
            .Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            .Counter = Counter
            .Rekordanzahl = Counter
            .Labeltext = "fertig"
        End With
        worker.ReportProgress(0, myProgress)

        Protokoll.WriteEntryProcedure("Gesamtzeit zum Einlesen aller Felddefinitionen in die Zwischentabelle: " & mystopwatch.ElapsedMilliseconds & " ms", 999)

        e.Result = 100  'Für WorkerCompleted
    End Sub

    Private Sub BGWBPFelderEinlesen_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWBPFelderEinlesen.ProgressChanged
        ' Only FORTSCHRITTSANZEIGE is handled; other kinds of progress update are ignored.
        Dim myProgress As BGWProgress = CType(e.UserState, BGWProgress)

        Select Case myProgress.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                'Dingsi für Datenbanktabelle
                LblFortschrittHinweis.Text = myProgress.Counter.ToString & " / " & myProgress.Rekordanzahl.ToString & ": " & myProgress.Labeltext
                PBarFortschritt.Minimum = 0
                ' With Maximum one above the total, the last table still leaves a sliver of the
                ' bar empty. For example, 120 of 300 gives the label "120 / 300: name" and a value
                ' of 120 out of 301.
                PBarFortschritt.Maximum = myProgress.Rekordanzahl + 1
                ' Clamps Value into range, because a Value above Maximum would throw.
                If myProgress.Counter > myProgress.Rekordanzahl Then
                    PBarFortschritt.Value = myProgress.Rekordanzahl
                Else
                    PBarFortschritt.Value = myProgress.Counter
                End If
        End Select

    End Sub

    Private Sub BGWBPFelderEinlesen_RunWorkerCompleted(sender As Object, _
    e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWBPFelderEinlesen.RunWorkerCompleted
        cmdBPFelderNeuEinlesen.Enabled = True
        ' e.Error is set only by an exception that escapes DoWork, for example from the initial
        ' delete or the marker inserts; errors inside a single table are caught there instead.
        If e.Error IsNot Nothing Then
            Protokoll.WriteErrorEntry("Fehler beim Einlesen der büro+ Felder: " & e.Error.Message)
            MsgBox("Beim Einlesen der büro+ Felder ist ein Fehler aufgetreten: " & e.Error.Message, MsgBoxStyle.Critical)
        End If
    End Sub

End Class
