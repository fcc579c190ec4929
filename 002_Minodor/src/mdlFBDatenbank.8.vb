' Reads and writes program settings and table metadata in a Firebird database through module-level
' helpers such as FB_Tabellen, FBDataset, Protokoll and FBGetProgrammParameter. Form controls are
' bound to rows of a parameter table by name: the text after a prefix (txt, chk, Combo, nud, dtp)
' is the PARANAME, and the prefix picks the value column and parameter type. FBCreateAppParameter
' builds that table, and FB_Formularfelder_Laden and FB_Formularfelder_Schreiben move values
' between a form and its rows in both directions. The remaining functions check the connection,
' claim the database for one computer, reset flags, and run parameterised inserts or updates built
' from a Hashtable.
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlFBDatenbank


    ''' <summary>
    ''' Returns the column names of Zieltabelle in declared column order. It reads the Firebird
    ''' system tables RDB$RELATION_FIELDS, RDB$FIELDS and RDB$CHARACTER_SETS. If the read fails, the
    ''' list is empty; if an exception is caught partway through the loop, the list may hold only
    ''' part of the names.
    ''' </summary>
    Public Function FBGetFieldnames(Zieltabelle As String,
                                    Optional FBCon As FbConnection = Nothing) As List(Of String)
        Dim Rückgabe As New List(Of String)
        ' Without an explicit connection, the module's default connection FB_Tabellen is used.
        If IsNothing(FBCon) Then FBCon = FB_Tabellen
        Rückgabe.Clear()

        Try
            Dim SQLQuery1 As String
            SQLQuery1 = " SELECT R.RDB$FIELD_NAME AS field_name,"
            SQLQuery1 &= " CASE F.RDB$FIELD_TYPE"
            SQLQuery1 &= "  WHEN 7 THEN 'SMALLINT'"
            SQLQuery1 &= "  WHEN 8 THEN 'INTEGER'"
            SQLQuery1 &= "  WHEN 9 THEN 'QUAD'"
            SQLQuery1 &= "  WHEN 10 THEN 'FLOAT'"
            SQLQuery1 &= "  WHEN 11 THEN 'D_FLOAT'"
            SQLQuery1 &= "  WHEN 12 THEN 'DATE'"
            SQLQuery1 &= "  WHEN 13 THEN 'TIME'     "
            SQLQuery1 &= "  WHEN 14 THEN 'CHAR'"
            SQLQuery1 &= " WHEN 16 THEN"
            SQLQuery1 &= "  CASE F.RDB$FIELD_SUB_TYPE"
            SQLQuery1 &= "    WHEN 0 THEN 'BIGINT'"
            SQLQuery1 &= "    WHEN 1 THEN 'NUMERIC'"
            SQLQuery1 &= "    WHEN 2 THEN 'DECIMAL'"
            SQLQuery1 &= "  End"
            SQLQuery1 &= "  WHEN 27 THEN 'DOUBLE'"
            SQLQuery1 &= "  WHEN 35 THEN 'TIMESTAMP'"
            SQLQuery1 &= "  WHEN 37 THEN 'VARCHAR'"
            SQLQuery1 &= "  WHEN 40 THEN 'CSTRING'"
            SQLQuery1 &= "  WHEN 261 THEN 'BLOB'"
            SQLQuery1 &= "  ELSE 'UNKNOWN'"
            SQLQuery1 &= " END AS field_type,"
            SQLQuery1 &= " F.RDB$FIELD_LENGTH AS field_length,"
            SQLQuery1 &= " CSET.RDB$CHARACTER_SET_NAME AS field_charset"
            SQLQuery1 &= " FROM RDB$RELATION_FIELDS R"
            SQLQuery1 &= " LEFT JOIN RDB$FIELDS F ON R.RDB$FIELD_SOURCE = F.RDB$FIELD_NAME"
            SQLQuery1 &= " LEFT JOIN RDB$CHARACTER_SETS CSET ON F.RDB$CHARACTER_SET_ID = CSET.RDB$CHARACTER_SET_ID"
            ' Firebird stores relation names as they are defined, so the caller must pass the name
            ' with matching case. Single quotes are doubled so they stay inside the literal.
            SQLQuery1 &= " WHERE R.RDB$RELATION_NAME= '" & Replace(Zieltabelle, "'", "''") & "'"
            ' Sorting by field position makes the list follow the table's column order rather than
            ' the order of the system table.
            SQLQuery1 &= " ORDER BY R.RDB$FIELD_POSITION"

            Dim erfolg As Boolean

            ' The rows land in the shared FBDataset under the table name ALLEFELDER. They are read
            ' from there right after this call, so the name must match in both places.
            erfolg = FBFillDataset("ALLEFELDER", 998, "", SQLQuery1, "", FBCon, Nothing)
            If erfolg = False Then
                Meldung = "Konnte keine Feldliste für Tabelle: " & Zieltabelle & " einlesen. Bitte prüfen Sie das Protokoll."

                Try
                    ' Logging is wrapped in its own Try so a logging failure cannot stop the
                    ' message box or the return.
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, 999)
                Catch ex As Exception

                End Try
                MessageBox.Show(Meldung)
                Return Rückgabe
            End If
            Dim row As DataRow
            For Each row In FBDataset.Tables("ALLEFELDER").Rows
                ' Names in the system tables are fixed-width CHAR values padded with spaces, so
                ' Trim is needed to get usable names. Only field_name is used; the type, length
                ' and charset columns of the query are ignored here.
                Rückgabe.Add(row("field_name").ToString.Trim)
            Next
        Catch ex As Exception
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten im Modul: FBGetFieldnames: " & ex.Message)
            Catch exp As Exception

            End Try
        End Try
        Return Rückgabe
    End Function

    ''' <summary>
    ''' Fills each control of Frm from the parameter table, choosing the parameter by the control
    ''' name minus its prefix. For example, txtServer reads parameter "Server" and ComboDrucker
    ''' reads "Drucker". Controls whose Tag contains "indirekt" (any case) are skipped.
    ''' </summary>
    Public Function FB_Formularfelder_Laden(Frm As Form,
                              Optional Tabellenname As String = "APPPARAMETER",
                              Optional FBCon As FbConnection = Nothing) As Boolean

        If IsNothing(FBCon) Then FBCon = FB_Tabellen

        Dim Wert As String

        For Each ctl In AllControls(Frm)
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then Continue For
            If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) Then

                Wert = Mid(ctl.Name, 4)
                ' A TextBox with a PasswordChar set reads the value as PASSWORD, so it is fetched
                ' through the password path rather than as plain text.
                If Not Asc(CType(ctl, TextBox).PasswordChar) = 0 Then
                    CType(ctl, TextBox).Text = FBGetProgrammParameter(Wert, FBProgramParameterType.PASSWORD, Tabellenname, FBCon)
                Else
                    CType(ctl, TextBox).Text = FBGetProgrammParameter(Wert, FBProgramParameterType.STRING, Tabellenname, FBCon)
                End If
            ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) Then
                Wert = Mid(ctl.Name, 4)
                CType(ctl, CheckBox).Checked = FBGetProgrammParameter(Wert, FBProgramParameterType.BOOLEAN, Tabellenname, FBCon)
            ElseIf ctl.Name.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) Then
                ' "Combo" has five letters, so the name starts at the sixth character.
                Wert = Mid(ctl.Name, 6)
                CType(ctl, ComboBox).Text = FBGetProgrammParameter(Wert, FBProgramParameterType.STRING, Tabellenname, FBCon)
            ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) Then
                Wert = Mid(ctl.Name, 4)
                Try
                    CType(ctl, NumericUpDown).Value = FBGetProgrammParameter(Wert, FBProgramParameterType.DOUBLE, Tabellenname, FBCon)
                Catch ex As Exception
                    ' The parameter value is outside the control's range when setting Value throws
                    ' with this text in the exception message. In that case the control falls back
                    ' to its Minimum. Any other exception is swallowed and leaves the control
                    ' unchanged.
                    If InStr(ex.Message, "ist für Value ungültig") > 0 Then
                        Dim wert1 As Integer
                        wert1 = CType(ctl, NumericUpDown).Minimum
                        CType(ctl, NumericUpDown).Value = wert1
                    End If
                End Try
            ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) Then
                Wert = Mid(ctl.Name, 4)
                ' Only an exact DateTimePicker is filled, since the type-name comparison does not
                ' match subclasses. A DBNull from the database becomes 1 January 1900.
                If ctl.GetType.ToString = "System.Windows.Forms.DateTimePicker" Then
                    CType(ctl, DateTimePicker).Value = DateNOTDBNull(FBGetProgrammParameter(Wert, FBProgramParameterType.DATE, Tabellenname, FBCon), #1/1/1900#)
                End If

            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The counterpart of FB_Formularfelder_Laden. It issues one UPDATE per bound control, keyed by
    ''' the upper-cased name suffix, so only rows whose PARANAME already exists are changed and no
    ''' rows are inserted. Controls tagged "indirekt" are skipped here too.
    ''' </summary>
    Public Function FB_Formularfelder_Schreiben(FRM As Form,
                              Optional Tabellenname As String = "APPPARAMETER",
                              Optional FBCON As FbConnection = Nothing) As Boolean
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        Dim SQLQuery1, column, value As String
        Dim Chartext As String

        Dim datum As Date = Nothing
        Dim Paraname As String = ""
        For Each ctl In AllControls(FRM)
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then Continue For ' Indirekt gebundene Werte nicht schreiben
            SQLQuery1 = "Update " & Tabellenname & " set "
            If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) Then
                column = "STRINGVALUE"
                'Check ob das ein Passwort ist!
                If Not Asc(CType(ctl, TextBox).PasswordChar) = 0 Then
                    ' Password text is encrypted with FBPROTECTIONKEY instead of having its quotes
                    ' doubled. The encrypted output is placed into the literal as is.
                    value = CType(ctl, TextBox).Text
                    Chartext = FBPROTECTIONKEY
                    value = Text_Verschluesseln(Chartext, value)
                Else
                    value = Replacestr(CType(ctl, TextBox).Text, "'", "''")
                End If
                SQLQuery1 &= column & " = '" & value & "'"
                Paraname = Mid(ctl.Name, 4).ToUpper
                SQLQuery1 &= " where paraname = '" & Paraname & "';"
                FBExecuteSQLNonQuery(SQLQuery1, FBCON, "")
            ElseIf ctl.Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) Then
                column = "STRINGVALUE"
                value = Replacestr(CType(ctl, ComboBox).Text, "'", "''")
                SQLQuery1 &= column & " = '" & value & "'"
                Paraname = Mid(ctl.Name, 6).ToUpper
                SQLQuery1 &= " where paraname = '" & Paraname & "';"
                FBExecuteSQLNonQuery(SQLQuery1, FBCON, "")
            ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) Then
                column = "DBLVALUE"
                ' The invariant culture keeps a dot as the decimal separator, so 2.5 becomes "2.5"
                ' and not "2,5", which SQL would not accept as one number.
                value = CType(ctl, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture)
                SQLQuery1 &= column & " = " & value
                Paraname = Mid(ctl.Name, 4).ToUpper
                SQLQuery1 &= " where paraname = '" & Paraname & "';"
                FBExecuteSQLNonQuery(SQLQuery1, FBCON, "")
            ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) Then
                column = "BOOLVALUE"
                ' Names starting with chkListbox also match the "chk" prefix, so they are excluded
                ' before the CheckBox cast.
                If Not ctl.Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) Then
                    If CType(ctl, CheckBox).Checked Then
                        ' The checkbox state is stored as 1 or 0 in the SMALLINT column BOOLVALUE.
                        value = 1
                    Else
                        value = 0
                    End If
                    SQLQuery1 &= column & " = " & value
                    Paraname = Mid(ctl.Name, 4).ToUpper
                    SQLQuery1 &= " where paraname = '" & Paraname & "';"
                    FBExecuteSQLNonQuery(SQLQuery1, FBCON, "")
                End If
            ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) Then
                column = "DATEVALUE"
                If ctl.GetType.ToString = "System.Windows.Forms.DateTimePicker" Then
                    datum = CType(ctl, DateTimePicker).Value
                End If

                ' datum is declared outside the loop, so a dtp control that is not an exact
                ' DateTimePicker writes whatever value datum last held. The format yields, for
                ' example, '2024-03-05 14:07:00' in invariant culture.
                SQLQuery1 &= column & " = '" & datum.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
                Paraname = Mid(ctl.Name, 4).ToUpper
                SQLQuery1 &= " where paraname = '" & Paraname & "';"
                FBExecuteSQLNonQuery(SQLQuery1, FBCON, "")
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Creates the APPPARAMETER table if it is missing. It then issues the index, the CHANGETIME
    ''' trigger, the ID generator and the ID trigger on every call, whether or not the table already
    ''' existed, and returns True in every case.
    ''' </summary>
    Public Function FBCreateAppParameter() As Boolean
        If Not FBExistsTable("Appparameter", Nothing) Then
            Dim txtCreateTable As String

            txtCreateTable = "CREATE TABLE APPPARAMETER ("
            txtCreateTable &= "  ID           BIGINT NOT NULL,"
            txtCreateTable &= "  PARANAME     VARCHAR(255),"
            txtCreateTable &= "  STRINGVALUE  BLOB SUB_TYPE TEXT SEGMENT SIZE 20,"
            txtCreateTable &= "  INTVALUE     INTEGER,"
            txtCreateTable &= "  DBLVALUE     DOUBLE PRECISION,"
            txtCreateTable &= "BOOLVALUE    SMALLINT,"
            txtCreateTable &= "LONGVALUE    BIGINT,"
            txtCreateTable &= "DATEVALUE    TIMESTAMP,"
            txtCreateTable &= "CHANGETIME   TIMESTAMP,"
            txtCreateTable &= " /* Keys */ "
            txtCreateTable &= " PRIMARY KEY(ID)"
            txtCreateTable &= ");"
            FBExecuteSQLNonQuery(txtCreateTable, Nothing, "")
        End If

        Dim txtCreateIndex As String

        txtCreateIndex = "CREATE INDEX APPPARAMETER_PARANAME ON APPPARAMETER  (PARANAME);"
        FBExecuteSQLNonQuery(txtCreateIndex, Nothing, "")


        Dim txtCreateTrigger As String
        txtCreateTrigger = "CREATE TRIGGER TGAPCT_CHANGETIME FOR APPPARAMETER "
        txtCreateTrigger &= " ACTIVE BEFORE INSERT OR UPDATE POSITION 0 "
        txtCreateTrigger &= " AS BEGIN " & vbNewLine
        ' The trigger stamps CHANGETIME on every insert and update, so callers never set it
        ' themselves.
        txtCreateTrigger &= " new.changetime = current_timestamp;" & vbNewLine
        txtCreateTrigger &= "  END;"
        FBExecuteSQLNonQuery(txtCreateTrigger, Nothing, "")

        Dim Ergebnis As String
        FBCreateGenerator("ID", "GEN_ID", Nothing) ' --> es wird der Standard-Genetratorname verwendet.
        Ergebnis = "CREATE TRIGGER APPPARAMETER_APPPARAMETER_TG FOR APPPARAMETER "
        Ergebnis &= " ACTIVE BEFORE INSERT POSITION 0 "
        Ergebnis &= " AS BEGIN " & vbNewLine
        ' An insert that supplies its own ID keeps it; only a NULL ID is filled from the generator
        ' GGEN_ID_ID.
        Ergebnis &= " IF (NEW.ID IS NULL) THEN "
        Ergebnis &= " NEW.ID = GEN_ID(GGEN_ID_ID,1);" & vbNewLine
        Ergebnis &= "  END;"

        FBExecuteSQLNonQuery(Ergebnis, Nothing, "")
        Return True
    End Function
    ''' <summary>
    ''' Treats the connection as working only when the given table has at least one row. An empty
    ''' table or any exception from the count both yield False.
    ''' </summary>
    Public Function FBCheckFBConnection(Optional Tabelle As String = "APPPARAMETER", Optional FB_Connection As FbConnection = Nothing) As Boolean
        Dim Anzahl As Integer
        Try
            Anzahl = FBGetRecordcount(Tabelle, "", FB_Connection)
        Catch ex As Exception
            Anzahl = 0
        End Try

        If Anzahl = 0 Then Return False Else Return True

    End Function

    ''' <summary>
    ''' Records which computer is using the database in the ComputerName parameter. If another name
    ''' is stored (compared case-insensitively), the user is warned. Returns False only when the
    ''' user cancels; otherwise the current name is written and True is returned.
    ''' </summary>
    Public Function FBCheckComputerName() As Boolean
        Dim ComputerName As String = ""
        Dim ZugriffPC As String = ""

        ' An empty stored value means no other computer is registered, and the check passes
        ' silently.
        ZugriffPC = StringNOTDBNull(FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        ComputerName = My.Computer.Name.ToUpper

        If ZugriffPC <> "" And ZugriffPC.ToUpper <> ComputerName Then
            Meldung = "Laut Datenbankeinstellung ist das Programm bereits auf dem Rechner mit den Namen: " & ZugriffPC & " gestartet." & vbCrLf
            Meldung &= "Diese Anwendung darf nicht zeitgleich auf unterschiedlichen Rechnern laufen!" & vbCrLf
            Meldung &= "Wurde die Anwendung auf dem anderen Rechner nicht korrekt beendet, ist jetzt aber nicht gestartet klicken Sie auf 'OK'" & vbCrLf
            Meldung &= "Klicken Sie OK, wenn Sie die Software startet wollen oder klicken Sie abbrechen, wenn die Software nicht gestartet werden soll." & vbCrLf
            Dim Result As DialogResult
            ' The default button is Button2 (Cancel), so pressing Enter does not start the
            ' program.
            Result = MessageBox.Show(Meldung, "ACHTUNG - darf nicht auf mehreren PC gleichzeitig gestartet sein!", MessageBoxButtons.OKCancel, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button2)
            If Result = DialogResult.Cancel Then
                Return False
            End If
        End If

        'Eintragen der PC-Kennung in die Datenbank
        FBSetProgrammParameter("ComputerName", FBProgramParameterType.STRING, ComputerName, "APPPARAMETER", Nothing)
        Return True
    End Function

    ''' <summary>
    ''' Setzt in der Datenbank -> Appparameter den Boolvalue der angegebenen Parameter auf 0
    ''' </summary>
    ''' <param name="Feldliste"></param>
    Public Sub FB_NoAutoStart_Update(Feldliste As List(Of String))
        ' An empty list returns at once without touching the database.
        If Feldliste.Count = 0 Then Exit Sub

        For Each ctlText As String In Feldliste
            ' The parameter name is embedded with its quotes doubled. Paraname is compared as
            ' passed, so case must match the stored values.
            Dim Sqlquery1 = "Update AppParameter set Boolvalue=0 where Paraname='" & Replace(ctlText, "'", "''") & "';"
            FBExecuteSQLNonQuery(Sqlquery1, Nothing, "")
        Next

    End Sub

    ''' <summary>
    ''' Mit SQL-Parameter wird das Update oder auch das Insert mit HashListe ausgeführt
    ''' </summary>
    ''' <param name="UorI">Param1: Entweder "Update" oder "Insert"</param>
    ''' <param name="Tabellenname">-Param2: Name der Tabelle</param>
    ''' <param name="Hashliste">-Param3: Hash-Liste - bestehend aus Feldname und Wert</param>
    ''' <param name="WhereAusdruck">-Optional- Param4: Kriterium für das Update z.B. Where Feld1 = 0</param>
    ''' <returns>Es wird 0 zurückgegeben oder -1 bei einem Fehler im Update</returns>
    Public Function FBSQL_UpdateOrInsert_Hash(UorI As FBSQLUorI_ENUM, Tabellenname As String, Hashliste As Hashtable, Optional WhereAusdruck As String = "") As Long
        ' Stays 0 except after a failed update, where it becomes -1.
        Dim Ergebnis As Long = 0
        If Hashliste.Count = 0 Then
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBSQL_UpdateOrInsert_Hash: Keine Felder zum Einfügen / Aktualisieren vorhanden.", 999)
            Return 0
        End If
        Dim SQLQuery1 As String
        Dim CMD1 As FbCommand
        If UorI = FBSQLUorI_ENUM.INSERT Then
            SQLQuery1 = "insert into """ & Tabellenname & """ ("

            For Each entry1 As DictionaryEntry In Hashliste
                ' Table and column names are double-quoted, which makes Firebird match them
                ' case-sensitively. For table KUNDE with keys NAME and WERT this gives insert into
                ' "KUNDE" ("KUNDE"."NAME","KUNDE"."WERT") values (@NAME,@WERT);
                SQLQuery1 &= """" & Tabellenname & """.""" & entry1.Key.ToString & ""","
            Next

            'Letztes Komma entfernen
            SQLQuery1 = Left(SQLQuery1, SQLQuery1.Length - 1)
            SQLQuery1 &= ") values ("

            ' Columns and parameter placeholders come from separate walks over the same unchanged
            ' Hashtable, so both lists come out in the same order.
            For Each entry1 As DictionaryEntry In Hashliste
                SQLQuery1 &= "@" & entry1.Key.ToString & ","
            Next
            'Letztes Komma entfernen
            SQLQuery1 = Left(SQLQuery1, SQLQuery1.Length - 1)

            SQLQuery1 &= ");"

            ' Both branches run on FB_Tabellen, whatever connection other code in this module
            ' uses.
            CMD1 = New FbCommand(SQLQuery1, FB_Tabellen)
            For Each entry1 As DictionaryEntry In Hashliste
                CMD1.Parameters.AddWithValue("@" & entry1.Key.ToString, entry1.Value)
            Next

            ' The result is stored in the shared FBEQWP field, which each call overwrites.
            FBEQWP = FBExecuteQueryWithParameter(CMD1)
            If FBEQWP.Result = False Then
                Meldung = "FBSQL_UpdateOrInsert_Hash: (neu) Es gab einen Fehler einen neuen Datensatz in die Tabelle: " & Tabellenname & " hinzuzufügen." & vbNewLine
                Meldung &= FBEQWP.Message
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung & vbNewLine & SQLQuery1)
            End If
        Else
            'update
            If WhereAusdruck.Trim.ToLower.StartsWith("where") = False Or WhereAusdruck.Trim = "" Then
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Kein Where-Ausdruck in der Updateabfrage angegeben. Hier kann nichts aktualisiert werden.")
                Return 0
            End If
            SQLQuery1 = "update " & Tabellenname & " set "

            For Each entry2 As DictionaryEntry In Hashliste
                ' Update column names are not quoted, unlike the insert branch, so Firebird's
                ' usual upper-case matching applies here.
                SQLQuery1 &= Tabellenname & "." & entry2.Key.ToString & "=@" & entry2.Key.ToString & ","
            Next

            'Letztes Komma entfernen
            SQLQuery1 = Left(SQLQuery1, SQLQuery1.Length - 1)
            SQLQuery1 &= " " & WhereAusdruck
            ' A terminating semicolon is added only when WhereAusdruck does not already end with
            ' one.
            If WhereAusdruck.Trim.EndsWith(";") = False Then SQLQuery1 &= ";"
            CMD1 = New FbCommand(SQLQuery1, FB_Tabellen)
            For Each entry1 As DictionaryEntry In Hashliste
                CMD1.Parameters.AddWithValue("@" & entry1.Key.ToString, entry1.Value)
            Next
            FBEQWP = FBExecuteQueryWithParameter(CMD1)
            If FBEQWP.Result = False Then
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBSQL_UpdateOrInsert_Hash: (update) " & FBEQWP.Message & vbNewLine & SQLQuery1, 999)
                Ergebnis = -1
            Else
                Ergebnis = 0
            End If
        End If

        Try
            ' Dispose is wrapped in its own Try so a failure while disposing cannot replace the
            ' result already computed.
            CMD1.Dispose()
        Catch ex As Exception

        End Try

        Return Ergebnis

    End Function

End Module
