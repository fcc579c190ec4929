' Keeps a local table of statistical goods numbers and checks the article records against it. An
' import reads a fixed-width text file into STAMMDATEN in batched multi-row inserts and then
' redisplays the grid. The check runs on a BackgroundWorker. For each article it evaluates
' configured expressions through the List & Label variable engine and writes each goods number not
' found in STAMMDATEN into PRUEFUNG. FehlerCheck then sets up the two buttons that export PRUEFUNG
' as a text report or as a CSV file. A second worker replaces one goods number with another
' directly in the article records; both start handlers pump messages until their worker ends, so
' progress and completion events run first.
Imports System.ComponentModel
Imports combit.ListLabel19
Imports System.IO
Imports FirebirdSql
Imports PureComponents.EntrySet

Public Class FrmStammdaten
    Private Sub FrmStammdaten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Confirms the check, then empties PRUEFUNG and restarts its ID generator at 1 so each run
    ''' starts with an empty error list and fresh IDs. It then starts BGWPruefen and waits for it.
    ''' FehlerCheck is called only after the wait loop ends, so the error count it shows belongs to
    ''' the finished run.
    ''' </summary>
    Private Sub CmdPruefen_Click(sender As Object, e As EventArgs) Handles cmdPruefen.Click
        Meldung = "Es werden alle Artikel im büro+ überprüft, ob deren Intrastatnummer korrekt ist." & vbCrLf
        Meldung += "Vorgang starten ?"
        ' A check that is already running is not started a second time; the click is simply
        ' ignored.
        If BGWPruefen.IsBusy Then Exit Sub
        If MessageBox.Show(Meldung, "Prüfen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        ' Cancel is usable only while the worker runs and is disabled again after the wait loop
        ' below.
        CmdAbbruch.Enabled = True
        Me.Refresh()
        ' Both export buttons stay disabled during the run, because PRUEFUNG is being rebuilt;
        ' FehlerCheck enables them again from the new row count.
        CmdFehlerExcel.Enabled = False
        cmdFehlerNotepad.Enabled = False
        FBDeleteTableContent("PRUEFUNG", Nothing)
        Dim SQLString As String = "ALTER SEQUENCE GEN_PRUEFUNG_ID RESTART With 1;"
        Dim fehlermeldung As String = ""
        FBExecuteSQLNonQuery(SQLString, Nothing, fehlermeldung)
        BGWPruefen.RunWorkerAsync()
        ' DoEvents keeps the message loop running, so ProgressChanged, the cancel button and
        ' RunWorkerCompleted can all execute on the UI thread while this handler waits.
        Do While BGWPruefen.IsBusy
            Application.DoEvents()
        Loop
        CmdAbbruch.Enabled = False
        pBarFortschritt.Visible = False
        Me.Refresh()
        FehlerCheck()
        MsgBox("Alle Daten geprüft.")
    End Sub
    ''' <summary>
    ''' Counts the rows in PRUEFUNG and sets both export buttons from that count. With 3 rows they
    ''' are enabled, pink and labelled "3 Fehler"; with 0 rows they are disabled, grey and labelled
    ''' "0 Fehler". Both buttons are made visible in either case, so the count is shown after the
    ''' form opens and after each check run.
    ''' </summary>
    Public Sub FehlerCheck()
        Dim doppelt As Integer = FBGetRecordcount("PRUEFUNG", "", Nothing)
        If doppelt > 0 Then
            cmdFehlerNotepad.Enabled = True
            CmdFehlerExcel.Enabled = True
            CmdFehlerExcel.BackColor = Color.LightPink
            cmdFehlerNotepad.BackColor = Color.LightPink
        Else
            cmdFehlerNotepad.Enabled = False
            CmdFehlerExcel.Enabled = False
            CmdFehlerExcel.BackColor = Color.LightGray
            cmdFehlerNotepad.BackColor = Color.LightGray
        End If
        CmdFehlerExcel.Text = doppelt.ToString & " Fehler"
        cmdFehlerNotepad.Text = doppelt.ToString & " Fehler"
        cmdFehlerNotepad.Visible = True
        CmdFehlerExcel.Visible = True
    End Sub
    ''' <summary>
    ''' Replaces the whole STAMMDATEN table with the contents of a chosen text file, after two
    ''' confirmations. The old rows are deleted and the ID generator is restarted before any line is
    ''' inserted, so the previous data is gone as soon as the import begins.
    ''' </summary>
    Private Sub CmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        Dim dateiname As String = ""
        Dim createstring As String = ""
        Dim insertstring As String = ""
        Dim SQLString As String = ""
        Dim fehlermeldung As String
        Dim maxlines As Integer = 0
        Dim zaehler As Integer
        Dim aktstring As String = ""

        Meldung = "Mit dieser Funktion haben Sie die Möglichkeit die Stammdaten vom stat. Bundesamt zu importieren. Bitte beachten Sie, dass die vorhandenen Stammdaten überschrieben werden und somit keine Meldungen für ein vergangenes Jahr mehr gemacht werden können. Stammdaten importieren?"
        If MessageBox.Show(Meldung, "Stammdaten importieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        Meldung = "Haben Sie alle Meldungen für das letzte Jahr erledigt - wenn Sie nun die Stammdaten importieren können Sie nur noch Meldungen für dieses Jahr erstellen. Stammdaten übernehmen ?"
        If MessageBox.Show(Meldung, "Stammdaten importieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        Dim fileDialog As OpenFileDialog = New OpenFileDialog()
        fileDialog.Title = "Geben Sie die den Speicherort der SOVA20xx.TXT Datei an."
        fileDialog.DefaultExt = ".txt"
        fileDialog.InitialDirectory = "C:\"
        fileDialog.Filter = "TXT Dateien (*.txt)|*.txt"
        fileDialog.Multiselect = False

        If fileDialog.ShowDialog() = DialogResult.OK Then
            dateiname = fileDialog.FileName
            If Not System.IO.File.Exists(dateiname) Then
                MessageBox.Show("Den eingegebenen Dateinamen: " & dateiname & " gibt es nicht.", "Datei nicht vorhanden.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            ' The grid's column layout is saved here and restored at the end, because
            ' DGVDarstellen clears the columns and rebuilds them from the new data.
            Dim LAYOUT_STAMMDATEN As String = LightGrid_SaveColumnLayoutOrder(DGVStammdaten)
            FBSetProgrammParameter("LAYOUT_STAMMDATEN", FBProgramParameterType.STRING, LAYOUT_STAMMDATEN, "APPPARAMETER", Nothing)

            Cursor.Current = Cursors.WaitCursor
            FBDeleteTableContent("STAMMDATEN", Nothing)

            createstring = "ALTER SEQUENCE GEN_STAMMDATEN_ID RESTART WITH 1;"
            SQLString = createstring
            fehlermeldung = ""
            FBExecuteSQLNonQuery(SQLString, Nothing, fehlermeldung)

            DGVStammdaten.DataSource = Nothing
            ' The file is read with the system default ANSI encoding, so umlauts in the text
            ' fields are kept only if the file uses that code page.
            Dim readFileText() As String = System.IO.File.ReadAllLines(dateiname, System.Text.Encoding.Default)
            ' Progress is sized from the lines the import loop reads. zaehler ends at line count
            ' + 1, so Maximum = maxlines + 1 keeps Value within range. For 3 lines, maxlines is 3,
            ' Maximum is 4 and zaehler ends at 4.
            maxlines = readFileText.Length
            pBarFortschritt.Minimum = 0
            pBarFortschritt.Maximum = maxlines + 1
            pBarFortschritt.Value = 0
            pBarFortschritt.Visible = True
            Cursor.Current = Cursors.WaitCursor

            ' Firebird has no multi-row VALUES clause, so each batch is one INSERT whose rows come
            ' from SELECT ... FROM RDB$DATABASE joined by UNION ALL. RDB$DATABASE holds exactly
            ' one row, so each SELECT adds one row. insertstring keeps the statement head, and
            ' every new batch starts from it.
            createstring = "Insert into stammdaten (WARENNR,TEXT1,TEXT2,TEXT3,MASSEINHEITTEXT,MASSEINHEITCODE) "
            insertstring = createstring
            zaehler = 1
            For Each line As String In readFileText
                createstring = createstring & " Select "
                ' The columns are fixed-width: WARENNR is characters 1–8, TEXT1 is 11–120, TEXT2
                ' is 121–240, TEXT3 is 241–258, MASSEINHEITTEXT is 259–274 and MASSEINHEITCODE is
                ' 275–276. Characters 9–10 are not read. Single and double quotes are removed
                ' because each value is placed inside single quotes in the SQL text.
                aktstring = Replacestr(Trim(Strings.Left(line, 8)), "'", "")
                aktstring = Replacestr(aktstring, """", "")
                createstring = createstring & "'" & aktstring & "',"

                ' In the text fields, double spaces are reduced before trimming, so padded free
                ' text is stored more compactly.
                aktstring = Replacestr(Trim(Replacestr(Mid(line, 11, 110), "  ", " ")), "'", "")
                aktstring = Replacestr(aktstring, """", "")
                createstring = createstring & "'" & aktstring & "',"

                aktstring = Replacestr(Trim(Replacestr(Mid(line, 121, 120), "  ", " ")), "'", "")
                aktstring = Replacestr(aktstring, """", "")
                createstring = createstring & "'" & aktstring & "',"

                aktstring = Replacestr(Trim(Replacestr(Mid(line, 241, 18), "  ", " ")), "'", "")
                aktstring = Replacestr(aktstring, """", "")
                createstring = createstring & "'" & aktstring & "',"

                aktstring = Replacestr(Trim(Replacestr(Mid(line, 259, 16), "  ", " ")), "'", "")
                aktstring = Replacestr(aktstring, """", "")
                createstring = createstring & "'" & aktstring & "',"

                aktstring = Replacestr(Trim(Replacestr(Mid(line, 275, 2), "  ", " ")), "'", "")
                aktstring = Replacestr(aktstring, """", "")
                createstring = createstring & "'" & aktstring & "' FROM RDB$DATABASE UNION ALL"
                If (zaehler Mod 100) = 0 Then
                    ' Cutting the last 10 characters removes the trailing " UNION ALL" (space
                    ' included) left by the last SELECT, and then the statement is terminated.
                    createstring = Strings.Left(createstring, createstring.Length - 10) & ";"
                    SQLString = createstring
                    fehlermeldung = ""
                    FBExecuteSQLNonQuery(SQLString, Nothing, fehlermeldung)
                    createstring = insertstring
                End If
                zaehler += 1
                pBarFortschritt.Value = zaehler
            Next
            ' zaehler is one past the number of lines read. For 250 lines it is 251, and 250 Mod
            ' 100 = 50, so the rest is sent. For 200 lines, or for an empty file, the remainder is
            ' 0 and there is nothing left to send.
            If ((zaehler - 1) Mod 100) <> 0 Then
                createstring = Strings.Left(createstring, createstring.Length - 10) & ";"
                SQLString = createstring
                fehlermeldung = ""
                FBExecuteSQLNonQuery(SQLString, Nothing, fehlermeldung)
            End If
            pBarFortschritt.Visible = False
            ' The grid is rebuilt from the database rather than from the file, so it shows what
            ' was actually inserted.
            DGVDarstellen()
            Cursor.Current = Cursors.Default
            TxtStammdatenEinlesedatei.Text = dateiname
            TxtStammdatenEinlesedatum.Text = Now.ToString()
            LightGrid_LoadColumnLayoutOrder(DGVStammdaten, LAYOUT_STAMMDATEN)
        End If
    End Sub
    ''' <summary>
    ''' Loads every STAMMDATEN row into the shared FBDataset table of the same name and binds the
    ''' grid to it. The columns are cleared first so that AutoBinding builds them from the new
    ''' table. The display options make the grid read-only, sortable and filterable. The status row
    ''' shows the row count, for example "Anzahl: 3".
    ''' </summary>
    Sub DGVDarstellen()
        Dim SQLString = "Select WARENNR,TEXT1,TEXT2,TEXT3,MASSEINHEITTEXT,MASSEINHEITCODE from Stammdaten;"
        FBFillDataset("STAMMDATEN", 100, "", SQLString, "", Nothing, Nothing)
        DGVStammdaten.Columns.Clear()

        DGVStammdaten.AllowBanding = False
        DGVStammdaten.AllowColumnWidthChange = True
        DGVStammdaten.AllowDeleting = False
        DGVStammdaten.AllowDrop = False
        DGVStammdaten.AllowEditing = False
        DGVStammdaten.AllowFixedColumnChange = False
        DGVStammdaten.AllowRowHeightChange = False
        DGVStammdaten.AllowSorting = True
        DGVStammdaten.HeaderText = "IDES Stammdaten aus SOVA Datei"
        DGVStammdaten.SelectionMode = PureComponents.EntrySet.Lists.LightGridSelectionMode.FullRow
        DGVStammdaten.ShowAlternateRows = True
        DGVStammdaten.ShowFilterRow = True
        DGVStammdaten.ShowFxRow = False
        DGVStammdaten.ShowFxText = False
        DGVStammdaten.ShowGridHeader = True
        DGVStammdaten.ShowInsertRow = False
        DGVStammdaten.ShowListNavigator = False
        DGVStammdaten.ShowRowHeader = False
        DGVStammdaten.ShowSelectedCellBorder = False
        DGVStammdaten.StatusRowMode = PureComponents.EntrySet.Lists.LightGridStatusRowMode.Automatic
        DGVStammdaten.ShowStatusRow = True
        DGVStammdaten.ShowTotalRow = False
        DGVStammdaten.Style.ListStyle.AlternatingRowBackColor = Color.LightYellow
        DGVStammdaten.Style.ListStyle.TrackingMode = PureComponents.EntrySet.Lists.LightGridTrackingMode.EntireListTracking
        DGVStammdaten.TotalRowFunction = PureComponents.EntrySet.Lists.LightGridTotalRowFunction.Max

        DGVStammdaten.DataSource = FBDataset.Tables("STAMMDATEN")

        DGVStammdaten.AutoBinding = True
        DGVStammdaten.FixedColumns = 0
        DGVStammdaten.Refresh()
        DGVStammdaten.StatusRowText = "Anzahl: " & FBDataset.Tables("STAMMDATEN").Rows.Count.ToString
        ' Any exception from assigning the first column as the total-row column is ignored, so the
        ' grid is still shown.
        Try
            DGVStammdaten.TotalRowColumn = DGVStammdaten.Columns(0)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only requests cancellation. BGWPruefen checks for it once per article, and BGWErsetzen once
    ''' per record after that record is written.
    ''' </summary>
    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles CmdAbbruch.Click
        If BGWPruefen.IsBusy Then BGWPruefen.CancelAsync()
        If BGWErsetzen.IsBusy Then BGWErsetzen.CancelAsync()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It validates the export field configuration, reads all articles
    ''' in chunks, and for each article evaluates three expressions: the article number, the
    ''' exclusion formula and the goods-number formula. Numbers that are not found in STAMMDATEN are
    ''' written to PRUEFUNG. e.Result is 100 on success; any other outcome leaves message text
    ''' there, which RunWorkerCompleted shows as an error.
    ''' </summary>
    Private Sub BGWPruefen_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWPruefen.DoWork
        Dim progress As BGWProgress = New BGWProgress()

        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim statWarenNr As String
        Dim statWarenNr_Used As String
        Dim ArtikelNichtMelden As String
        Dim ArtikelNichtMelden_Used As String
        Dim fields As String
        Dim AcquireString As String
        Dim fehlermeldung As String
        Dim ArtNrListe As List(Of String) = New List(Of String)
        Dim tempWarennr As String
        Dim istvariabletrue As Boolean
        Dim keineDoppelten As List(Of String) = New List(Of String)
        Dim ArtikelNr As String
        Dim fieldhash As Hashtable = New Hashtable
        Dim hashedIndex As Integer
        Dim Listfeld As Object
        Dim NumberOfRecordsRead As Integer
        Dim gelesenerBlock As Integer
        Dim maxfieldlines As Short = 10000
        Dim FieldArray As Array
        Dim indexd As Integer
        Dim ValueArray() As Object
        Dim feldzaehler As Integer


        Protokoll.WriteEntry("Stammdaten prüfen wurde aufgerufen.", 999)
        statWarenNr = FBGetProgrammParameter("Export_StatWarNr", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        statWarenNr_Used = FBGetProgrammParameter("Export_StatWarNr_Used", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        ArtikelNichtMelden = FBGetProgrammParameter("Export_ArtikelNichtMelden", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        ArtikelNichtMelden_Used = FBGetProgrammParameter("Export_ArtikelNichtMelden_Used", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        ' The goods-number and exclusion fields may come only from the article table. Any
        ' reference to the archive tables stops the check before any article is read.
        If statWarenNr_Used.Contains("VORGANGARCHIV.") Or statWarenNr_Used.Contains("VORGANGPOSITIONARCHIV.") Then
            Meldung = "Bei der Feldzuweisung bei 'Export --> Intrastatnummer' sind nur Werte aus der Tabelle ARTIKEL zugelassen. - Hier wird abgebrochen."
            e.Result = Meldung
            Exit Sub
        End If
        ' A goods-number formula that is empty or still contains the literal ".selx" is rejected,
        ' because it cannot be evaluated against real article fields.
        If statWarenNr.ToLower.Contains(".selx") Or (statWarenNr.ToLower.Trim = "") Then
            Meldung = "Um die Felder zu überprüfen werden gültige Werte beim 'EXPORT' von Vorgängen benötigt - auch wenn Sie keinen Export machen. Prüfen Sie die Feldzuweisung bei der Intrastatnummer! (SELx gefunden)"
            e.Result = Meldung
            Exit Sub
        End If
        If statWarenNr.Trim = "" Then
            Meldung = "Bei der Feldzuweisung bei 'Export --> Intrastatnummer' ist kein Feld der Artikeltabelle zugewiesen. - Hier wird abgebrochen."
            e.Result = Meldung
            Exit Sub
        End If
        If ArtikelNichtMelden_Used.Contains("VORGANGARCHIV.") Or ArtikelNichtMelden_Used.Contains("VORGANGPOSITIONARCHIV.") Then
            Meldung = "Bei der Feldzuweisung bei 'Export --> Artikel nicht melden' sind nur Werte aus der Tabelle ARTIKEL zugelassen. - Hier wird abgebrochen."
            e.Result = Meldung
            Exit Sub
        End If
        If ArtikelNichtMelden.ToLower.Contains(".selx") Then
            Meldung = "Um die Felder zu überprüfen werden gültige Werte beim 'EXPORT' von Vorgängen benötigt - auch wenn Sie keinen Export machen. Prüfen Sie die Feldzuweisung bei der Zuweisung, ob Artikel überhaupt zu melden sind. (SELx gefunden)"
            e.Result = Meldung
            Exit Sub
        End If
        ' Builds one comma-separated list of all fields the expressions need, for example the
        ' goods-number field followed by the exclusion field. ARTIKEL.ArtNr is put in front when
        ' it is missing, because the article number is evaluated for every record.
        fields = statWarenNr_Used
        If ArtikelNichtMelden_Used.Trim <> "" Then
            fields = fields & "," & ArtikelNichtMelden_Used
        End If
        If fields.Trim.Length = 0 Then
            Meldung = "Da stimmt was nicht - weder bei der Intrastatnummer noch bei der Prüfung, ob der Artikel überhaupt zu melden ist sind Felder aus der Artikeltabelle zugewiesen.(Export) - Hier wird abgebrochen."
            e.Result = Meldung
            Exit Sub
        End If
        If Not fields.Contains("ARTIKEL.ArtNr") Then fields = "ARTIKEL.ArtNr," & fields

        fehlermeldung = ""
        Try
            ' ArtNrListe receives the field names. The per-record loop pairs these names with the
            ' values by position, so the order of this list must match the field order of
            ' AcquireString.
            AcquireString = BPGetAcquireString_From_UsedString("ARTIKEL", fields, ArtNrListe, fehlermeldung)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler: " & ex.Message & " beim Versuch die notwendigen büro+ Felder zu bekommen: BPGetAcquireString_From_UsedString, " & fields
            e.Result = Meldung
            Exit Sub
        End Try
        Try
            ' hashedIndex identifies the acquired field list, and every chunk read below passes it
            ' back.
            hashedIndex = BPArtikel.AcquireFieldList(AcquireString)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler " & ex.Message & " beim Versuch die büro+ Felder zu bekommen: " & AcquireString
            e.Result = Meldung
            Exit Sub
        End Try
        NumberOfRecordsRead = 0
        gelesenerBlock = 0
        keineDoppelten.Clear()
        ' The loop below replaces the List & Label variables with article fields, so the sample
        ' document of the Waren pages must be read again.
        BP_LL_Datensatzfelder_Eingelesen = ""
        ' Any active range is removed so that the read starts at the first article of the whole
        ' table. RecordCount is taken after this and becomes the maximum of the progress bar.
        If BPArtikel.IsRanged() Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.First()
        Dim Rekordanzahl As Integer = BPArtikel.RecordCount

        ' The first report is of type MELDUNG, which makes ProgressChanged show the bar and size
        ' it to Rekordanzahl.
        progress.Art = BGWProgressArt.MELDUNG
        progress.Meldung = Meldung
        progress.Counter = 0
        progress.Rekordanzahl = Rekordanzahl
        worker.ReportProgress(0, progress)
        Do
            Try
                ' Articles are read in chunks of maxfieldlines records. NumberOfRecordsRead
                ' returns the chunk size, and 0 ends the loop. A read error ends the check with an
                ' error message.
                Listfeld = BPArtikel.ReadFieldListValuesChunk(hashedIndex, maxfieldlines, NumberOfRecordsRead)
            Catch ex As System.Exception
                Protokoll.WriteErrorEntry("Fehler bei BPListfeld: " & ex.Message & " - " & AcquireString)
                Listfeld = -1
                NumberOfRecordsRead = 0
                e.Result = "Fehler bei BPListfeld: " & ex.Message & " - " & AcquireString
                Exit Sub
            End Try

            ' A chunk with no records ends the outer loop. This includes an empty article table
            ' and the normal end after the last chunk, and the log entry below is written in both
            ' cases.
            If NumberOfRecordsRead = 0 Then
                Protokoll.WriteErrorEntry("Es wurden keine Büro+ Artikelfelder gefunden...")
                Exit Do
            End If

            Try
                FieldArray = CType(Listfeld, Array)
            Catch ex As Exception
                Meldung = "Es gab ein Problem auf die eingelesenen Datensätze der Tabelle Artikel zuzugreifen" & vbNewLine
                Meldung = Meldung & "AcquireString: " & AcquireString & vbNewLine
                Meldung &= "Fehlermeldung:" & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                e.Result = Meldung
                Exit Sub
            End Try
            ' FieldArray holds one element per record in the chunk, and each element is that
            ' record's value array.
            For indexd = 0 To NumberOfRecordsRead - 1
                Try
                    ' A record whose values cannot be cast is logged and skipped. The jump still
                    ' passes through the cancel and progress step.
                    ValueArray = CType(FieldArray.GetValue(indexd), Object())
                Catch ex As Exception
                    Meldung = "Es gab ein Problem auf den " & indexd.ToString & ". Datensatz von insgesamt: " & NumberOfRecordsRead.ToString & " in diese Einleseblock zuzugreifen." & vbNewLine
                    Meldung &= ex.Message
                    Protokoll.WriteErrorEntry(Meldung)
                    GoTo NaechsterDatensatz
                End Try
                ' The variables are cleared and added again for each record, so the expressions
                ' see only this article's values. A field that cannot be added is skipped, and its
                ' message is kept in Meldung without being logged.
                LL.Variables.Clear()
                feldzaehler = 0
                For Each s As String In ArtNrListe
                    Try
                        LL.Variables.Add(s, ValueArray(feldzaehler))
                    Catch ex As Exception
                        Meldung = "Es gab ein Problem die Daten des einzelnen Feldes: " & s & " einzulesen:" & vbNewLine
                        Meldung &= ex.Message
                    End Try
                    feldzaehler += 1
                Next
                Try
                    ' The article number is read through the expression engine, like every other
                    ' value, so it follows the same variable names.
                    ArtikelNr = StringNOTDBNull(LL.EvaluateExpression("Artikel.ArtNr", False), "")
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Versuch die Artikelnummer zu scannen..." & ex.Message)
                    ArtikelNr = ""
                End Try
                ' Records without an article number are not checked.
                If ArtikelNr <> "" Then
                    Try
                        ' If the exclusion formula evaluates to True, the article is skipped. A
                        ' formula that fails to evaluate skips the article, and an entry is
                        ' written to the log.
                        istvariabletrue = BooleanNotDBnull(LL.EvaluateExpression(ArtikelNichtMelden, False), False)
                    Catch ex As Exception
                        Protokoll.WriteErrorEntry("Fehler beim Versuch herauszufinden, ob ein Artikel zu melden ist oder nicht: " & ex.Message & " - " & ArtikelNichtMelden)
                        GoTo NaechsterDatensatz
                    End Try

                    If istvariabletrue Then
                        Meldung = "Der Artikel mit der ArtNr: " & ArtikelNr & " soll generell nicht geprüft werden - Ausschluß durch hinterlegte Formel!"
                    Else
                        Try
                            tempWarennr = StringNOTDBNull(LL.EvaluateExpression(statWarenNr, False), "")
                        Catch ex As Exception
                            Protokoll.WriteEntryProcedure("Fehler beim Versuch die Intrastarnummer auszulesen: " & ex.Message & " - " & statWarenNr, 999)
                            GoTo NaechsterDatensatz
                        End Try
                        ' keineDoppelten caches numbers already found in STAMMDATEN, so later
                        ' articles with the same number skip the lookup. Numbers that are not
                        ' found are never cached, so each article carrying one gets its own
                        ' PRUEFUNG row. For example, three articles with the same unknown number
                        ' produce three rows.
                        If Not keineDoppelten.Contains(tempWarennr) Then
                            Meldung = "Artikel: " & ArtikelNr & " mit der Intrastatnummer: " & tempWarennr & " wird geprüft."
                            Protokoll.WriteEntry(Meldung, 999)
                            ' Single quotes are doubled for the SQL literal. A number counts as
                            ' valid only if the returned WARENNR equals it exactly.
                            If FBGetOneStringValue("Select Warennr from Stammdaten where stammdaten.Warennr='" & Replace(tempWarennr, "'", "''") & "';", "", Nothing) = tempWarennr Then
                                keineDoppelten.Add(tempWarennr)
                            Else
                                fieldhash.Clear()
                                fieldhash.Add("ARTNR", ArtikelNr)
                                fieldhash.Add("WARENNUMMER", tempWarennr)
                                fieldhash.Add("NRFALSCH", 1)
                                ' NRFALSCH is 1 on every row written here, and the text report
                                ' marks it with an X.
                                FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "PRUEFUNG", fieldhash, "")
                            End If
                        End If
                    End If
                End If

NaechsterDatensatz:
                ' A cancel request ends the work by setting message text in e.Result, not by
                ' setting e.Cancel. RunWorkerCompleted therefore takes the message branch and
                ' shows this text in its error dialog.
                If worker.CancellationPending Then
                    Meldung = "Abbruch wurde gewünscht"
                    e.Result = Meldung
                    Exit Sub
                End If
                ' Progress is reported for index 0 and every 50th record of a chunk. The counter
                ' adds the records of earlier chunks; for example, the third chunk (gelesenerBlock
                ' 2) at index 50 gives 50 + 2 × 10000 = 20050.
                If indexd Mod 50 = 0 Then
                    progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    progress.Counter = indexd + (gelesenerBlock * maxfieldlines)
                    progress.Rekordanzahl = Rekordanzahl
                    worker.ReportProgress(0, progress)
                End If
            Next
            gelesenerBlock += 1
        Loop
        ' 100 is the success marker that RunWorkerCompleted tests with Val.
        e.Result = 100
    End Sub
    ''' <summary>
    ''' Runs on the UI thread. MELDUNG shows the bar, resets it and sets Maximum to the article
    ''' count. FORTSCHRITTSANZEIGE sets Value, clamped to the count, because a ProgressBar throws
    ''' when Value exceeds Maximum.
    ''' </summary>
    Private Sub BGWPruefen_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWPruefen.ProgressChanged
        Dim args As BGWProgress = CType(e.UserState, BGWProgress)

        Select Case args.Art
            Case BGWProgressArt.MELDUNG
                pBarFortschritt.Visible = True
                Me.Refresh()
                pBarFortschritt.Value = 0
                pBarFortschritt.Maximum = args.Rekordanzahl
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                If args.Counter > args.Rekordanzahl Then args.Counter = args.Rekordanzahl
                pBarFortschritt.Value = args.Counter
        End Select
    End Sub
    ''' <summary>
    ''' There are three outcomes. An exception in DoWork is logged and shown. A cancelled run is
    ''' only logged. Otherwise, a result of 100 is logged as done, and any other result is treated
    ''' as message text that is logged and shown in an error dialog.
    ''' </summary>
    Private Sub BGWPruefen_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWPruefen.RunWorkerCompleted

        If e.Error IsNot Nothing Then
            Meldung = "Ein Fehler ist bei der Artikelprüfung aufgetreten. Bitte mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
            Meldung += e.Error.Message
            Protokoll.WriteErrorEntry("BGWPruefen: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Else
            If e.Cancelled Then
                Protokoll.WriteEntry("BGWPruefen: ABBRUCH", 999)
            Else
                If Val(e.Result) = 100 Then
                    Protokoll.WriteEntry("BGWPruefen: FERTIG", 999)
                Else
                    Meldung = e.Result.ToString
                    Protokoll.WriteErrorEntry("Stammdaten prüfen: " & Meldung)
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes PRUEFUNG as a fixed-width text report to the Auswertungen folder under
    ''' CommonAppDataFolder and opens it with the program associated with .txt files. The folder is
    ''' created when missing. An existing report is deleted first, and if that fails, for example
    ''' because the file is still open, nothing is written.
    ''' </summary>
    Private Sub CmdFehlerNotepad_Click(sender As Object, e As EventArgs) Handles cmdFehlerNotepad.Click
        Dim filepath As String = CommonAppDataFolder & "\Auswertungen\Artikelprüfung.txt"
        Dim reader As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim cmd As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim SQLString As String = ""
        Dim FehlerText As String = ""
        Dim Spalten As Integer = 50
        Dim WarenNummer As String = ""
        Dim ArtikelNummer As String

        ' With an empty PRUEFUNG there is nothing to report, and the maximum length queried below
        ' would have no rows to work with.
        If FBGetRecordcount("Pruefung", "", Nothing) = 0 Then
            MessageBox.Show("Keine Artikelfehler gefunden.")
            Exit Sub
        End If

        If Not System.IO.Directory.Exists(CommonAppDataFolder & "\Auswertungen") Then
            Try
                System.IO.Directory.CreateDirectory(CommonAppDataFolder & "\Auswertungen")
            Catch ex As Exception
                Meldung = "Den Ordner: " & CommonAppDataFolder & "\Auswertungen gibt es nicht - er konnte auch nicht angelegt werden - hier wird abgebrochen." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung)
                Exit Sub
            End Try
        End If
        If System.IO.File.Exists(filepath) Then
            Try
                System.IO.File.Delete(filepath)
            Catch ex As Exception
                Meldung = "Die Zieldatei: " & filepath & " ist bereits vorhanden und kann nicht gelöscht werden. Ist diese vielleicht noch geöffnet?"
                MessageBox.Show(Meldung, "Abbruch: Fehler beim Löschen...", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End Try
        End If
        ' Spalten is the length of the longest article number. It sets the width of the first
        ' column whenever it is below 45.
        SQLString = "select max(character_length(artnr)) from pruefung"
        Spalten = FBGetLongVALUE(SQLString, Nothing)

        SQLString = "select * from Pruefung"
        cmd = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLString, FB_Tabellen)
        reader = cmd.ExecuteReader()
        FehlerText = "Folgende Artikel haben Fehler bzgl. der Intrastatnummer" & vbCrLf
        FehlerText += "-------------------------------------------------------" & vbNewLine & vbNewLine
        ' Article numbers shorter than 45 characters get an aligned layout with a padded first
        ' column. Longer ones use a header with a fixed 45-space gap and no padding per row.
        If Spalten < 45 Then
            FehlerText += "ArtNr " & Space(Spalten) & "falsche Intrastatnr  hinterlegte Intrastatnr" & vbNewLine
            FehlerText += "------" & Space(Spalten) & "-------------------  -----------------------" & vbNewLine
        Else
            FehlerText += "ArtNr" & Space(45) & "falsche Intrastatnr  hinterlegte Intrastatnr  Artikelart" & vbNewLine
            FehlerText += "-----" & Space(45) & "-------------------  -----------------------  ----------" & vbNewLine
        End If
        While reader.Read

            WarenNummer = StringNOTDBNull(reader("WARENNUMMER"), "").Trim
            ArtikelNummer = StringNOTDBNull(reader("ArtNr"), "").Trim
            FehlerText += reader("ArtNr").ToString
            ' The padding width is based on the trimmed article number. With Spalten 10 and "AB12"
            ' (4 characters), 7 spaces follow, so the next column starts at the same position on
            ' every row.
            If Spalten < 45 Then FehlerText += Space(Spalten + 1 - Len(ArtikelNummer))
            ' An X marks NRFALSCH = 1. Otherwise, 22 spaces keep the goods-number column aligned.
            If CType(reader("NRFALSCH"), Integer) = 1 Then
                FehlerText += "           X          "
            Else
                FehlerText += "                      "
            End If
            FehlerText += "     "
            FehlerText += WarenNummer
            FehlerText += vbNewLine
        End While
        FB_EXECUTE = False
        ' The reader and the command are released before the file is written. The report text is
        ' built completely in memory first.
        reader.Close()
        cmd.Dispose()
        My.Computer.FileSystem.WriteAllText(
        filepath,
        FehlerText,
            append:=False
        )
        ' If the file cannot be opened, the error is ignored and the file stays in the folder.
        Try
            System.Diagnostics.Process.Start(New ProcessStartInfo With {.FileName = filepath, .WindowStyle = ProcessWindowStyle.Normal})
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces one goods number with another in every article record. Both inputs must be
    ''' non-empty and the user must confirm. Both values are passed to the worker as one "old|new"
    ''' string, and the handler waits with a DoEvents loop, as the check does.
    ''' </summary>
    Private Sub CmdErsetzen_Click(sender As Object, e As EventArgs) Handles CmdErsetzen.Click
        If txtIntrastatAlt.Text = "" Then
            MessageBox.Show("Die alte Intrastatnummer ist leer.")
            Exit Sub
        End If
        If txtIntrastatNeu.Text = "" Then
            MessageBox.Show("Die neue Intrastatnummer ist leer.")
            Exit Sub
        End If

        Meldung = "Sind Sie sicher, dass die bisherige statistische Warennummer" & vbNewLine
        Meldung &= txtIntrastatAlt.Text & vbNewLine
        Meldung &= "durch die neue statistische Warennummer" & vbNewLine
        Meldung &= txtIntrastatNeu.Text & vbNewLine
        Meldung &= "in allen Artikeln im " & BPProgrammversion & " geändert werden soll?"
        If MessageBox.Show(Meldung, "Ersetzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        CmdAbbruch.Enabled = True
        Me.Refresh()
        ' This worker reports percentages, so the bar runs from 0 to 100.
        pBarFortschritt.Value = 0
        pBarFortschritt.Maximum = 100
        BGWErsetzen.RunWorkerAsync(txtIntrastatAlt.Text & "|" & txtIntrastatNeu.Text)
        Do While BGWErsetzen.IsBusy
            Application.DoEvents()
        Loop
        CmdAbbruch.Enabled = False
        pBarFortschritt.Visible = False
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It reads the configured goods-number field, and when that field
    ''' is a single article field, it walks every article record and writes NrNeu wherever the field
    ''' equals NrAlt. A result of 100 means success, and 50 means the configuration was rejected;
    ''' the details of a rejection are written to the log only.
    ''' </summary>
    Private Sub BGWErsetzen_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWErsetzen.DoWork
        Dim progress As BGWProgress = New BGWProgress()
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim WarenNrAzubuild As String = ""
        Dim zaehler As Integer = 0
        Dim Rekordanzahl As Integer = BPArtikel.RecordCount
        Dim NrAlt As String
        Dim NrNeu As String
        Dim fehlertext As String

        ' The argument is split at its first "|". For example, "12345678|87654321" gives NrAlt
        ' "12345678" and NrNeu "87654321".
        NrAlt = Strings.Left(e.Argument.ToString(), InStr(e.Argument.ToString(), "|") - 1)
        NrNeu = Mid(e.Argument.ToString(), InStr(e.Argument.ToString(), "|") + 1)
        progress.Art = BGWProgressArt.MELDUNG
        progress.Meldung = Meldung
        progress.Counter = 0
        progress.Rekordanzahl = Rekordanzahl
        worker.ReportProgress(0, progress)


        ' The used-field string is uppercased. A comma means the number is built from several
        ' fields, and such a value cannot be written back to one field, so the work stops with
        ' result 50.
        WarenNrAzubuild = FBGetProgrammParameter("Export_StatWarNr_Used", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim.ToUpper
        If WarenNrAzubuild.Contains(",") Then
            fehlertext = "Die Feldzuweisung für das Artikel-Selektionsfeld, in dem die Intrastatnummer drin steht setzt sich wohl aus mehreren Feldern zusammen - das darf nicht sein. Bei solchen Konstrukten kann das Ersetzen nur manuell über Ex- und Import im büro+ erfolgen." & vbNewLine
            fehlertext &= "Die Felder, die in der Zuweisung stehen lauten: " & WarenNrAzubuild & vbNewLine
            fehlertext &= "Die komplette Formel lautet: " & FBGetProgrammParameter("Export_StatWarNr", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
            Protokoll.WriteErrorEntry(fehlertext)
            e.Result = 50
        Else
            ' Without the "ARTIKEL." prefix, the target field cannot be identified, and the work
            ' stops with result 50.
            If Not WarenNrAzubuild.ToUpper.Contains("ARTIKEL.") Then
                fehlertext = "Das Feld, in dem die Intrastatnummer drin stehen soll kann nicht ermittelt werden. Es sollte eine Zuweisung geben in etwa wie folgt: nullsafe(ARTIKEL.SELx) " & vbNewLine
                fehlertext &= "Der Eintrag: 'ARTIKEL.' fehlt aber hier. Es wird abgebrochen..." & vbNewLine
                fehlertext &= "Gefundener Wert: " & WarenNrAzubuild & vbNewLine
                fehlertext &= "Die komplette Formel lautet: " & FBGetProgrammParameter("Export_StatWarNr", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
                Protokoll.WriteErrorEntry(fehlertext)
                e.Result = 50
            Else
                ' Removing the prefix leaves the bare field name used to index Fields, for example
                ' "ARTIKEL.FELD" becomes "FELD".
                WarenNrAzubuild = WarenNrAzubuild.Replace("ARTIKEL.", "")
                BPArtikel.First()
                ' Each record whose field text equals NrAlt is put into edit mode, changed and
                ' posted one at a time. Records posted before a cancel or an error keep the new
                ' number.
                Do Until BPArtikel.Eof
                    If StringNOTDBNull(BPArtikel.Fields(WarenNrAzubuild).Text, "") = NrAlt Then
                        BPArtikel.Edit()
                        BPArtikel.Fields(WarenNrAzubuild).Text = NrNeu
                        BPArtikel.Post()
                    End If
                    zaehler = zaehler + 1
                    progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    progress.Counter = zaehler
                    progress.Rekordanzahl = Rekordanzahl
                    ' The percentage is the number of records processed out of the total. For
                    ' example, 250 of 1000 gives 25.
                    worker.ReportProgress(CInt((zaehler * 100) / Rekordanzahl), progress)
                    ' Here cancellation sets e.Cancel, so RunWorkerCompleted only logs the abort.
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    BPArtikel.Next()
                Loop
                e.Result = 100
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ignores the initial MELDUNG report. The bar is shown on the first real update, and its value
    ''' changes only for record 1, every 50th record and the last record, which limits the number of
    ''' repaints.
    ''' </summary>
    Private Sub BGWErsetzen_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWErsetzen.ProgressChanged
        Dim args As BGWProgress = CType(e.UserState, BGWProgress)
        If args.Art = BGWProgressArt.FORTSCHRITTSANZEIGE Then

            If Not pBarFortschritt.Visible Then
                pBarFortschritt.Visible = True
                Me.Refresh()
            End If
            If (args.Counter = 1 Or args.Counter Mod 50 = 0 Or args.Counter = args.Rekordanzahl) Then
                pBarFortschritt.Value = e.ProgressPercentage
            End If
        End If
    End Sub
    ''' <summary>
    ''' A result of 100 confirms the replacement to the user. Any other result, which is 50 from a
    ''' rejected configuration, shows a general message about a composed field, while the exact
    ''' reason is in the log.
    ''' </summary>
    Private Sub BGWErsetzen_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWErsetzen.RunWorkerCompleted
        If (e.Error IsNot Nothing) Then
            Meldung = "Ein Fehler ist beim Ersetzen der alten Intrastatnummer mit der neuen Intrastatnummer aufgetreten. Bitte mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
            Meldung += e.Error.Message
            Protokoll.WriteErrorEntry("BGWErsetzen: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Else
            If e.Cancelled Then
                Protokoll.WriteEntry("BGWErsetzen: ABBRUCH", 999)
            Else
                If (CInt(e.Result) = 100) Then
                    Protokoll.WriteEntry("BGWErsetzen: FERTIG", 999)
                    MessageBox.Show("Alle Intrastatnummern wurden ersetzt.")
                Else
                    Meldung = "Ein Fehler ist beim Ersetzen der alten Intrastatnummer mit der neuen Intrastatnummer aufgetreten. Die Feldzuweisung für das Feld: Export --> Intrastatnummer setzt sich wohl aus mehreren Feldern zusammen - das kann hier nicht berücksichtigt werden. Bitte mailen Sie gegebenenfalls das Protokoll zur Überprüfung an Allerex." & vbNewLine
                    Protokoll.WriteErrorEntry("BGWErsetzen: " & Meldung)
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Exports PRUEFUNG as a comma-separated file in the Auswertungen folder and then opens that
    ''' folder. It follows the same checks as the text report: rows must exist, the folder is
    ''' created if missing, and an existing file that cannot be deleted stops the export.
    ''' </summary>
    Private Sub CmdFehlerExcel_Click(sender As Object, e As EventArgs) Handles CmdFehlerExcel.Click
        Dim filepath As String = CommonAppDataFolder & "\Auswertungen\Artikelprüfung.CSV"
        Dim SQLString As String
        Dim pi As ProcessStartInfo

        If FBGetRecordcount("Pruefung", "", Nothing) = 0 Then
            MessageBox.Show("Keine Artikelfehler gefunden.")
            Exit Sub
        End If
        If Not System.IO.Directory.Exists(CommonAppDataFolder & "\Auswertungen") Then
            Try
                System.IO.Directory.CreateDirectory(CommonAppDataFolder & "\Auswertungen")
            Catch ex As Exception
                Meldung = "Den Ordner: " & CommonAppDataFolder & "\Auswertungen gibt es nicht - er konnte auch nicht angelegt werden - hier wird abgebrochen." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung)
                Exit Sub
            End Try
        End If
        If System.IO.File.Exists(filepath) Then
            Try
                System.IO.File.Delete(filepath)
            Catch ex As Exception
                Meldung = "Die Zieldatei: " & filepath & " ist bereits vorhanden und kann nicht gelöscht werden. Ist diese vielleicht noch geöffnet?"
                MessageBox.Show(Meldung, "Fehler beim Löschen...", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End Try

        End If
        SQLString = "SELECT "
        SQLString &= " PRUEFUNG.ARTNR as Artikelnummer,"
        SQLString &= " PRUEFUNG.WARENNUMMER as Intrastatnummer"
        SQLString &= " FROM"
        SQLString &= " PRUEFUNG;"
        ' The query fills a "Pruefung" table in the shared FBDataset, and ExportDataSet2CSV writes
        ' that table to the file.
        FBFillDataset("Pruefung", 177, "", SQLString, "", Nothing, Nothing)
        ExportDataSet2CSV(FBDataset, "Pruefung", ",", filepath, True)

        pi = New ProcessStartInfo
        Try
            ' The folder is opened, not the CSV file itself, and a failure to open it is ignored.
            pi.FileName = CommonAppDataFolder & "\Auswertungen"
            pi.WindowStyle = ProcessWindowStyle.Normal
            Process.Start(pi)
        Catch ex As Exception

        End Try

        Try
            ' The temporary table is removed from the shared dataset after the export. An error
            ' here, such as a missing table, is ignored.
            FBDataset.Tables.Remove("Pruefung")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' PureLightGridMouseScroll returns the row reached by the wheel, or a negative value when
    ''' there is none. For a valid row, the second cell of that row is passed to the CellClick
    ''' handler as if it had been clicked.
    ''' </summary>
    Private Sub DGVStammdaten_MouseWheel(sender As Object, e As MouseEventArgs) Handles DGVStammdaten.MouseWheel
        Dim negZeilen As Integer
        negZeilen = PureLightGridMouseScroll(e, DGVStammdaten)
        If negZeilen >= 0 Then
            DGVStammdaten_CellClick(DGVStammdaten, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVStammdaten.Rows(negZeilen).Cells(1)))
        End If
    End Sub
    Private Sub DGVStammdaten_CellClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVStammdaten.CellClick
        Dim SelRow As Integer
        SelRow = e.Cell.Row.Index
    End Sub
    ''' <summary>
    ''' Saves the grid layout and the form's fields under APPPARAMETER. The Shown handler reads both
    ''' back the next time the form opens.
    ''' </summary>
    Private Sub FrmStammdaten_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        Dim LAYOUT_STAMMDATEN As String = LightGrid_SaveColumnLayoutOrder(DGVStammdaten)
        FBSetProgrammParameter("LAYOUT_STAMMDATEN", FBProgramParameterType.STRING, LAYOUT_STAMMDATEN, "APPPARAMETER", Nothing)
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The saved layout is read before DGVDarstellen rebuilds the columns and is applied
    ''' afterwards, so the rebuild does not discard it. FehlerCheck at the end sets the export
    ''' buttons from whatever PRUEFUNG still holds from an earlier run.
    ''' </summary>
    Private Sub FrmStammdaten_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Protokoll.WriteEntry("Modul Einstellungen Stammdaten wurde aufgerufen", 999)
        Dim lightgridstate As String = CStr(FBGetProgrammParameter("LAYOUT_STAMMDATEN", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Cursor.Current = Cursors.WaitCursor
        MyBase.Show()
        DGVDarstellen()

        LightGrid_LoadColumnLayoutOrder(DGVStammdaten, lightgridstate)

        LblHinweis.Text = "Üblicherweise werden Artikel mit der stat.Warennummer '99999999' ignoriert." & vbNewLine
        LblHinweis.Text &= "Wenn Sie einen Filter setzen möchten und nach Begriffen innerhalb des Textes suchen möchten, dann geht das z.B. so:" & vbNewLine
        LblHinweis.Text &= "%Pferd findet alle Datensätze, in denen das Wort Pferd vorkommt"

        FehlerCheck()
        Cursor.Current = Cursors.Default
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the statistics office's page for the goods-number file in the default browser and
    ''' brings this form back to the front. If that fails, the address and the error are logged and
    ''' shown in a message.
    ''' </summary>
    Private Sub LblWebseite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LblWebseite.LinkClicked
        Dim url As String
        url = "https://www.destatis.de/DE/Methoden/Klassifikationen/Aussenhandel/sova-leitdatei.html"
        Try
            Process.Start(url)
            Me.BringToFront()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Webadresse im Standard-Browser zu öffnen." & vbNewLine & url & vbNewLine & ex.Message
            Protokoll.WriteEntry("Link clicked: stat. Bundesamt: " & vbNewLine & url & vbNewLine & Meldung, 999)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
End Class
