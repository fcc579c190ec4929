' Lets a user inspect and maintain a Firebird database: on load it lists the user tables from the
' system catalog, and choosing a table builds a limited SELECT and runs it through
' Cmdausführen_Click, which loads the result into the shared FBDataset under the table name and
' binds it to the grid. The CSV export writes whatever FBDataset currently holds under that name,
' so a query for the selected table must have run first. A separate batch runner executes
' free-form non-query statements, one per line, but only after the unlock panel has been turned
' green by the password dialog. Form fields are loaded and saved under "APPPARAMETER", and the
' DataTable kept under Tabname is disposed before each new query and on close.
Imports System.IO
Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.Lists.LightGrid


Public Class FrmEinstReorgFBSql

    ''' <summary>
    ''' Key of the DataTable in FBDataset that was last queried or exported; it stays empty until
    ''' the first query or export, and the dispose steps check it so that no lookup is made with an
    ''' empty key.
    ''' </summary>
    Dim Tabname As String

    ''' <summary>
    ''' Opens the export folder in the shell by starting a process with the directory path itself;
    ''' the folder must exist, and any error from Process.Start is ignored.
    ''' </summary>
    Private Sub CmdcsvOrdnerÖffnen_Click(sender As Object, e As EventArgs) Handles CmdcsvOrdnerÖffnen.Click
        Dim pi As New System.Diagnostics.ProcessStartInfo

        If Directory.Exists(Me.txtSQL_FBCSVExportOrdner.Text) = False Then
            MessageBox.Show("Das Verzeichnis existiert nicht.")
            Exit Sub
        End If

        Try
            pi.FileName = txtSQL_FBCSVExportOrdner.Text
            pi.WindowStyle = ProcessWindowStyle.Normal
            Process.Start(pi)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Field values are saved before the cached table is released; the dispose is wrapped in Try
    ''' because the table may never have been loaded.
    ''' </summary>
    Private Sub FrmEinstReorgFBSql_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        Try
            If Tabname <> "" Then
                If IsNothing(FBDataset.Tables(Tabname)) = False Then
                    FBDataset.Tables(Tabname).Dispose()
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub FrmEinstReorgFBSql_Load(sender As Object, e As EventArgs) Handles Me.Load
        If IsNothing(Protokoll) = False Then
            Protokoll.WriteEntry("Modul: Einstellungen->Reorg FBSQL wurde aufgerufen", 999)
        End If

        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        Me.LBox_FBsqltabellen.Items.Clear()

        Me.CmdCSVExportOrdner.Enabled = True
        Me.txtSQL_FBCSVExportOrdner.Enabled = True
        Me.LBox_FBsqltabellen.Enabled = True
        Me.CmdcsvOrdnerÖffnen.Enabled = True
        Me.CmdExportieren.Enabled = True

        ' Falls back to the general FB_Tabellen connection when no separate reorganisation
        ' connection has been set, so every later query and statement in this form uses this one
        ' connection.
        If IsNothing(FBDataBaseConnection_for_Reorg) = True Then
            FBDataBaseConnection_for_Reorg = FB_Tabellen
        End If
        ' Reads every relation name from the Firebird catalog into the "SHOWTABLES" table of
        ' FBDataset.
        FBFillDataset("SHOWTABLES", 12, "", "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS", "", FBDataBaseConnection_for_Reorg, Nothing)

        For Each row As DataRow In FBDataset.Tables("SHOWTABLES").Rows
            ' Firebird system relations carry "$" in their names (such as RDB$RELATIONS itself),
            ' so only names without "$" reach the list.
            If InStr(row(0).ToString.Trim, "$") = 0 Then
                Me.LBox_FBsqltabellen.Items.Add(row(0).ToString)
            End If
        Next

        Try
            If Me.LBox_FBsqltabellen.Items.Count > 0 Then
                ' Setting SelectedIndex raises SelectedIndexChanged, which builds a "first 10"
                ' query for the first table and runs it, so data is already shown when the form
                ' opens.
                Me.LBox_FBsqltabellen.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try

        ' The handler above has already set the limit to "10" whenever a table exists, so this
        ' default of 10000 only applies when the table list is empty.
        If TxtSQL_FBExportLimiter.Text = "" Then
            TxtSQL_FBExportLimiter.Text = "10000"
        End If

        If Me.txtSQL_FBCSVExportOrdner.Text.Length = 0 Then
            Me.txtSQL_FBCSVExportOrdner.Text = CommonAppDataFolder
        End If

        ' The hint describes the input rules that CmdSQLStatement_Click depends on: one statement
        ' per line, @@@@@ standing for an embedded line break, and double quotes only inside
        ' assigned text.
        Meldung = "Hier haben Sie die Möglichkeit direkte SQL Abfragen an die Datenbank zu schicken." & vbCrLf
        Meldung = Meldung & "Das ist nur im äussersten Notfall - und nur nach Anfrage bei Allerex sinnvoll - denn hier kann mit einem falschen Befehl die Datenbank komplett gelöscht werden!" & vbCrLf
        Meldung = Meldung & "Mehrere SQL Befehle durch 'Zeilenumbruch' voneinander trennen!" & vbCrLf
        Meldung = Meldung & "Wenn ein Zeilenumbruch im SQL Statement vorkommt, dann muss der vorher durch 5x@ (also @@@@@ ersetzt werden!" & vbCrLf
        Meldung = Meldung & "Ein "" Zeichen darf im Text nicht vorkommen, ausser in der eigentlichen Feldzuweisung - einem einzutragenden Text beispielsweise." & vbCrLf
        Meldung = Meldung & "NUR NACH AUFFORDERUNG ANWENDEN!"
        Me.lblSQLStatementHinweis.Text = Meldung

    End Sub

    ''' <summary>
    ''' Exports the rows currently held in FBDataset for the selected table, which are the rows of
    ''' the last query for it (for example only 10 rows after a "first 10" query), not the whole
    ''' table.
    ''' </summary>
    Private Sub CmdExportieren_Click(sender As Object, e As EventArgs) Handles CmdExportieren.Click
        Dim Dateiname As String

        If Me.txtSQL_FBCSVExportOrdner.Text.Length = 0 Then
            MessageBox.Show("Kein Zielordner angegeben.")
            Exit Sub
        End If

        If Directory.Exists(Me.txtSQL_FBCSVExportOrdner.Text) = False Then
            MessageBox.Show("Den Zielordner: " & Me.txtSQL_FBCSVExportOrdner.Text & " gibt es nicht.")
            Exit Sub
        End If
        If IsNothing(Me.LBox_FBsqltabellen.SelectedItem) = True Then
            MessageBox.Show("Bitte erst eine Tabelle aus der Liste auswählen!")
            Exit Sub
        End If
        Tabname = Me.LBox_FBsqltabellen.SelectedItem.ToString.Trim
        Dateiname = Me.txtSQL_FBCSVExportOrdner.Text.Trim

        ' Adds a trailing backslash when the folder text ends in neither separator, so that
        ' "C:\Export" plus table T becomes "C:\Export\T.csv".
        If (Strings.Right(Dateiname, 1) <> "/") And (Strings.Right(Me.txtSQL_FBCSVExportOrdner.Text, 1) <> "\") Then
            Me.txtSQL_FBCSVExportOrdner.Text &= "\"
            Dateiname = Me.txtSQL_FBCSVExportOrdner.Text
        End If

        ' The normalized folder is saved before the file name is appended, so the stored setting
        ' stays a folder path.
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        Dateiname &= Tabname & ".csv"

        If File.Exists(Dateiname) = True Then
            ' No is the default button, so pressing Enter leaves the existing file untouched; on
            ' Yes the file is deleted first, and a failed delete stops the export.
            If MessageBox.Show("Die CSV Datei gibt es bereits - überschreiben?", "überschreiben?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, 0, False) = DialogResult.No Then
                Exit Sub
            Else
                Try
                    File.Delete(Dateiname)
                Catch EX As Exception
                    Meldung = "Die Datei konnte nicht gelöscht werden: " & EX.Message
                    MessageBox.Show(Meldung)
                    Exit Sub
                End Try
            End If
        End If

        ' Semicolon is the field separator; the export works on the DataTable keyed by Tabname,
        ' whose column names may already carry the type suffixes added in Cmdausführen_Click.
        If ExportDataSet2CSV(FBDataset, Tabname, ";", Dateiname, True) = False Then
            Meldung = "Fehler beim Export der Tabelle."
        Else
            Meldung = "Tabelle: " & Tabname & " wurde korrekt exportiert." & vbCrLf
            Meldung &= FBDataset.Tables(Tabname).Rows.Count.ToString & " Datensätze"
        End If

        MessageBox.Show(Meldung)

    End Sub

    ''' <summary>
    ''' Presets the folder dialog with the current path when there is one; an unusable path is
    ''' ignored, and the text box only changes on OK.
    ''' </summary>
    Private Sub CmdCSVExportOrdner_Click(sender As Object, e As EventArgs) Handles CmdCSVExportOrdner.Click
        Dim FBD As New FolderBrowserDialog

        Cursor.Current = Cursors.WaitCursor

        FBD.ShowNewFolderButton = True
        If Len(Me.txtSQL_FBCSVExportOrdner.Text) > 0 Then
            Try
                FBD.SelectedPath = Me.txtSQL_FBCSVExportOrdner.Text
            Catch ex As Exception
            End Try
        End If

        Cursor.Current = Cursors.Default

        If FBD.ShowDialog = DialogResult.OK Then
            Me.txtSQL_FBCSVExportOrdner.Text = FBD.SelectedPath
        End If

        Try
            FBD.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the query text against the selected table's key and shows the result in the grid
    ''' together with the table's total record count.
    ''' </summary>
    Private Sub Cmdausführen_Click(sender As Object, e As EventArgs) Handles Cmdausführen.Click
        Dim SQLQuery As String
        Dim rowcount As Integer
        Dim Header As String
        Dim ColType As String
        Dim MaxX As Integer

        If (Me.txtSQLQuery.Text.Trim = "") Then
            Exit Sub
        End If

        ' Releases the previous result before the same key is filled again.
        Try
            If Tabname <> "" Then
                If IsNothing(FBDataset.Tables(Tabname)) = False Then
                    FBDataset.Tables(Tabname).Dispose()
                End If
            End If
        Catch ex As Exception
        End Try

        If IsNothing(Me.LBox_FBsqltabellen.SelectedItem) = True Then
            MessageBox.Show("Bitte erst eine Tabelle aus der Liste auswählen!")
            Exit Sub
        End If

        Try
            Tabname = Me.LBox_FBsqltabellen.SelectedItem.ToString.Trim
        Catch ex As Exception
            MessageBox.Show("Der Tabname kann nicht aufgelöst werden - es sollte eigentlich der Name aus der Liste sein: " & ex.Message)
            Exit Sub
        End Try


        Try
            ' Total row count of the whole table, used only in the grid header; if it fails the
            ' header shows 0.
            rowcount = FBGetRecordcount(Tabname, "", FBDataBaseConnection_for_Reorg)
        Catch ex As Exception
            rowcount = 0
        End Try


        Try
            SQLQuery = Me.txtSQLQuery.Text
            ' Removes CR and turns LF into a space, so a query spread over several lines becomes
            ' one line, for example "Select *" CRLF "from T" becomes "Select * from T".
            SQLQuery = Replace(SQLQuery, vbCr, "")
            SQLQuery = Replace(SQLQuery, vbLf, " ")
            FBFillDataset(Tabname, 999, "", SQLQuery, "", FBDataBaseConnection_for_Reorg, Nothing)

            If IsNothing(FBDataset.Tables(Tabname)) = True Then
                MessageBox.Show("Da stimmt was nicht mit dem SQL Ausdruck: " & vbCrLf & SQLQuery & vbCrLf & "Der Ausdruck hat ein 'nothing' zurückgegeben.")
                Exit Sub
            End If

            ' Renames each column to show its .NET type, plus MaxLength for strings: a string
            ' column NAME with MaxLength 40 becomes "NAME(String 40)", and an Int32 column ID
            ' becomes "ID(Int32)".
            For Each Spalte As DataColumn In FBDataset.Tables(Tabname).Columns
                ColType = Spalte.DataType.ToString
                ColType = Replace(ColType, "System.", "")

                MaxX = Spalte.MaxLength

                Header = Spalte.ColumnName & "("
                Header = Header & ColType
                If ColType.ToLower = "string" Then
                    Header = Header & " " & MaxX.ToString
                End If
                Header = Header & ")"
                Spalte.ColumnName = Header
            Next


            Me.DGVFBSQL.DataSource = FBDataset.Tables(Tabname)
            Me.DGVFBSQL.AutoBinding = True
            Me.DGVFBSQL.ShowTotalRow = False
            Me.DGVFBSQL.ShowStatusRow = False
            ' The header shows loaded rows against total rows, for example "T: 10 / 2500
            ' Datensätze".
            Me.DGVFBSQL.HeaderText = Tabname.Trim & ": " & FBDataset.Tables(Tabname).Rows.Count.ToString & " / " & rowcount.ToString & " Datensätze"
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CmdSQLStatement_Click(sender As Object, e As EventArgs) Handles CmdSQLStatement.Click
        Dim MyGrundlagen() As String
        Dim Inhalt As String
        Dim MaxX As Integer
        Dim X As Integer

        ' The panel only turns LightGreen in PanelSQLFreischaltung_DoubleClick, so its color is
        ' the unlock flag for this batch.
        If Me.PanelSQLFreischaltung.BackColor <> Color.LightGreen Then
            MessageBox.Show("Für diese Aktion ist ein Freischaltcode von Allerex notwendig!")
            Exit Sub
        End If

        Inhalt = Me.RTFSQLStatement.Text.Trim
        If Inhalt = "" Then
            MessageBox.Show("Kein SQLStatement hinterlegt.")
            Exit Sub
        End If

        ' Trim removed any final line break; adding one keeps the last statement terminated, and
        ' the empty piece this creates after the split is skipped later.
        If Inhalt.EndsWith(vbCrLf) = False Then
            Inhalt &= vbCrLf
        End If

        ' Each line is one statement; the CR left by a CRLF split is stripped in the loop below.
        MyGrundlagen = Inhalt.Split(vbLf)

        If MyGrundlagen.Length = 0 Then
            MessageBox.Show("Kein SQLStatement hinterlegt.")
            Exit Sub
        End If

        MaxX = MyGrundlagen.Length - 1
        For X = 0 To MaxX
            MyGrundlagen(X) = Replace(MyGrundlagen(X), vbCr, "")
            MyGrundlagen(X) = Replace(MyGrundlagen(X), vbLf, "")
            ' A double quote closes the current string literal, concatenates ASCII_CHAR(34) and
            ' reopens the literal, so 'a"b' becomes 'a'|| ASCII_CHAR(34) ||'b', which still
            ' evaluates to a"b inside a quoted value.
            MyGrundlagen(X) = Replace(MyGrundlagen(X), Chr(34), Chr(39) & "|| ASCII_CHAR(34) ||" & Chr(39))
            ' The same concatenation trick turns the @@@@@ placeholder into a real CR LF inside a
            ' string literal.
            MyGrundlagen(X) = Replace(MyGrundlagen(X), "@@@@@", Chr(39) & "|| ASCII_CHAR(13) || ASCII_CHAR(10) ||" & Chr(39))
        Next

        ' Only non-blank lines are counted, matching the lines the loop below actually executes.
        Meldung = "Es wurden insgesamt: " & Array.FindAll(MyGrundlagen, Function(s) Not IsNothing(s) AndAlso s.Trim.Length <> 0).Length & " SQL Abfragen gefunden." & vbCrLf
        Meldung = Meldung & "Sollen diese wirklich ausgeführt werden?"

        If IsNothing(Protokoll) = False Then
            Protokoll.WriteEntry(Meldung, 999)
        End If

        ' No is the default button; any answer other than No runs the batch.
        If MessageBox.Show(Meldung, "SQL Statements ausführen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, 0, False) <> DialogResult.No Then

            If IsNothing(Protokoll) = False Then
                Protokoll.WriteEntryProcedure("SQLStatements: Ja wurde angeklickt.", 999)
            End If

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' One Try surrounds the whole loop, so an exception in one statement ends the loop and
            ' the remaining lines are not run; the closing message points the user to the log.
            Try
                For Each Inhalt In MyGrundlagen
                    If IsNothing(Inhalt) = False Then
                        If Inhalt.Trim.Length <> 0 Then
                            Meldung = "Folgendes SQL Statement wird nun ausgeführt:" & vbCrLf
                            Meldung = Meldung & Inhalt
                            If IsNothing(Protokoll) = False Then
                                Protokoll.WriteEntry(Inhalt, 999)
                            End If
                            FBExecuteSQLNonQuery(Inhalt, FBDataBaseConnection_for_Reorg, "")
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try

            System.Windows.Forms.Cursor.Current = Cursors.Default

            Meldung = "Alle SQL Statements wurden ausgeführt" & vbCrLf
            If IsNothing(Protokoll) = False Then
                Protokoll.WriteEntry(Meldung, 999)
            End If

            Meldung = Meldung & "Prüfen Sie das Protokoll auf eventuelle Fehler."
            MessageBox.Show(Meldung)

        End If

    End Sub

    ''' <summary>
    ''' A new selection resets limit and skip to 10 and 0 and runs the query at once, so the grid
    ''' always shows the newly chosen table.
    ''' </summary>
    Private Sub LBox_FBsqltabellen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBox_FBsqltabellen.SelectedIndexChanged
        TxtSQL_FBExportLimiter.Text = "10"
        txtSQL_FBSkipLimiter.Text = "0"
        Try
            ' The table name is put in double quotes, so Firebird matches it with exact case, as
            ' stored in the catalog.
            txtSQLQuery.Text = "Select first " & TxtSQL_FBExportLimiter.Text & " * from " & Chr(34) & LBox_FBsqltabellen.SelectedItem.ToString.Trim & Chr(34) & ";"
        Catch ex As Exception
        End Try

        Cmdausführen.PerformClick()
    End Sub

    Private Sub DGVFBSQL_ColumnBound(sender As Object, e As ColumnBoundEventArgs) Handles DGVFBSQL.ColumnBound
        Dim colDate As String

        colDate = DGVFBSQL.Columns(e.Column.Index).DataType.ToString.ToUpper

        ' Applies a day.month.year time display format to columns whose type name, in upper case,
        ' is "DATE".
        If colDate = "DATE" Then
            DGVFBSQL.Columns(e.Column.Index).Format = "dd.MM.yyyy HH:mm:ss tt"
        End If

    End Sub

    ''' <summary>
    ''' Builds the query from the limit and skip boxes, where Val of an empty box is 0: limit 10 and
    ''' skip 20 give "Select first 10 SKIP 20 * from "T";", and both 0 give an unlimited select. A
    ''' double click also runs it.
    ''' </summary>
    Private Sub CmdLimiter_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdLimiter.MouseDown

        If (Val(TxtSQL_FBExportLimiter.Text) = 0) And (Val(txtSQL_FBSkipLimiter.Text) = 0) Then
            txtSQLQuery.Text = "Select * from " & Chr(34) & Me.LBox_FBsqltabellen.SelectedItem.ToString.Trim & Chr(34) & ";"
        ElseIf Val(txtSQL_FBSkipLimiter.Text) = 0 Then
            txtSQLQuery.Text = "Select first " & TxtSQL_FBExportLimiter.Text & " * from " & Chr(34) & Me.LBox_FBsqltabellen.SelectedItem.ToString.Trim & Chr(34) & ";"
        ElseIf Val(TxtSQL_FBExportLimiter.Text) = 0 Then
            txtSQLQuery.Text = "Select SKIP " & txtSQL_FBSkipLimiter.Text & " * from " & Chr(34) & Me.LBox_FBsqltabellen.SelectedItem.ToString.Trim & Chr(34) & ";"
        Else
            txtSQLQuery.Text = "Select first " & TxtSQL_FBExportLimiter.Text & " SKIP " & txtSQL_FBSkipLimiter.Text & " * from " & Chr(34) & Me.LBox_FBsqltabellen.SelectedItem.ToString.Trim & Chr(34) & ";"
        End If

        If e.Clicks = 2 Then
            Me.Cmdausführen.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Clears both limits and builds an unlimited select; a double click runs it.
    ''' </summary>
    Private Sub CmdNoLimit_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdNoLimit.MouseDown
        TxtSQL_FBExportLimiter.Text = "0"
        txtSQL_FBSkipLimiter.Text = "0"

        txtSQLQuery.Text = "Select * from " & Chr(34) & Me.LBox_FBsqltabellen.SelectedItem.ToString.Trim & Chr(34) & ";"

        If e.Clicks = 2 Then
            Me.Cmdausführen.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' The wheel moves the current grid row by one: a negative Delta moves down, a positive one
    ''' moves up, and the row stays put at either end.
    ''' </summary>
    Private Sub DGVFBSQL_MouseWheel(sender As Object, e As MouseEventArgs) Handles DGVFBSQL.MouseWheel
        Dim X As Integer
        Dim Y As Integer

        If Me.DGVFBSQL.Rows.Count = 0 Then
            Exit Sub
        End If

        ' With a Delta of 0, Y keeps this value and the grid jumps to row 0.
        Y = 0

        Try
            ' With no current row the move starts from row 0.
            X = Me.DGVFBSQL.CurrentRow.Index
        Catch ex As Exception
            X = 0
        End Try

        If e.Delta < 0 Then
            If X = Me.DGVFBSQL.Rows.Count - 1 Then
                'Das Maximale ist bereits erreicht.
                Exit Sub
            Else
                Y = X + 1
            End If
        ElseIf e.Delta > 0 Then
            If X = 0 Then
                'Das Minimale ist bereits erreicht.
                Exit Sub
            Else
                Y = X - 1
            End If
        End If
        Me.DGVFBSQL.ScrollToRow(Y)
        Me.DGVFBSQL.CurrentRow = Me.DGVFBSQL.Rows(Y)

    End Sub

    Private Sub FrmEinstReorgFBSql_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If IsNothing(Protokoll) = False Then
            Protokoll.WriteEntry("Modul: Einstellungen->Reorg FBSQL wurde aufgerufen", 999)
        End If
        ' The charset tab page is removed every time the form is shown.
        Me.TC_FBSQL.TabPages.Remove(TP_FBCHARSET)

        Me.TC_FBSQL.Width = Me.Width - 20
    End Sub

    ''' <summary>
    ''' The panel turns green when the password dialog returns OK, which unlocks
    ''' CmdSQLStatement_Click for as long as the form stays open.
    ''' </summary>
    Private Sub PanelSQLFreischaltung_DoubleClick(sender As Object, e As EventArgs) Handles PanelSQLFreischaltung.DoubleClick
        'Zugangscode setzen

        My.Forms.FrmPasswordInputBox.lblKennwortVorgabe.Text = "****"

        If My.Forms.FrmPasswordInputBox.ShowDialog = DialogResult.OK Then
            PanelSQLFreischaltung.BackColor = Color.LightGreen
        End If
        Try
            My.Forms.FrmPasswordInputBox.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After confirming a backup, switches each listed table and its fields to UTF8 with UNICODE_CI
    ''' collation; it stops at the first failure, and tables converted before that stay converted.
    ''' </summary>
    Private Sub CmdCharSetChange_Click(sender As Object, e As EventArgs) Handles CmdCharSetChange.Click
        If MessageBox.Show("STOP - hier geht es nur weiter, wenn man bestätigt, dass man eine Datensicherung hat !!!" & vbCrLf & "Haben Sie eine Datensicherung?", "Datensicherung vorhanden?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
            For Each Tab As String In Me.LBox_FBsqltabellen.Items
                If FBChangeCharSet_Table_and_all_Fields(Tab.Trim, "UTF8", "UNICODE_CI", FBDataBaseConnection_for_Reorg) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Anpassen der Felder der Tabelle: " & Tab.Trim & " prüfen Sie das Protokoll.")
                    Exit Sub
                End If
            Next
            MessageBox.Show("Alle Tabellen und Felder wurden angepasst.")
        End If
    End Sub

    ''' <summary>
    ''' Accepts only digits (codes 48 to 57) and Backspace (code 8), so the limit typed in stays a
    ''' plain number for the FIRST clause.
    ''' </summary>
    Private Sub TxtSQL_FBExportLimiter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtSQL_FBExportLimiter.KeyPress
        Dim KeyAscii As Integer

        KeyAscii = Asc(e.KeyChar)

        If (KeyAscii < 48) OrElse (KeyAscii > 57) Then
            If (KeyAscii <> 8) Then
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same digit-only filter for the SKIP value.
    ''' </summary>
    Private Sub TxtSQL_FBSkipLimiter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSQL_FBSkipLimiter.KeyPress
        Dim KeyAscii As Integer

        KeyAscii = Asc(e.KeyChar)

        If (KeyAscii < 48) OrElse (KeyAscii > 57) Then
            If (KeyAscii <> 8) Then
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the tab control filling the form, with fixed margins, whenever the form is resized.
    ''' </summary>
    Private Sub FrmEinstReorgFBSql_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.TC_FBSQL.Width = Me.Width - 30
        Me.TC_FBSQL.Height = Me.Height - 50
    End Sub

End Class
