' Provides Firebird schema and maintenance helpers: auto-increment triggers, dropping tables,
' indexes, triggers, sequences and columns, row counts, record locks through a stored procedure,
' and backup, restore and compaction through gbak.exe or the FbBackup service. Most methods take
' an optional connection and fall back to the shared FB_Tabellen connection. The reader-based
' methods share the FB_EXECUTE flag as a busy marker: they wait for it to clear, set it while
' their command runs and clear it at the end. FBCompact chains FBBackup and FBRestore and treats
' an output of exactly the separator as success.
Imports System.IO
Imports FirebirdSql.Data.FirebirdClient
Imports FirebirdSql.Data.Services

Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Builds a BEFORE INSERT trigger that fills a null column from a sequence. For example, table
    ''' "kunde", field "id" and short name "kd" give trigger TGKD_ID on "KUNDE", setting NEW.ID from
    ''' GEN_ID(GKD_ID,1). The sequence GKD_ID must already exist. True is returned whatever
    ''' FBExecuteSQLNonQuery reports.
    ''' </summary>
    Public Function FBCreateTrigger(Tabellenname As String, Feldname As String, Kurzname As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        ' The table name is quoted, so it is matched exactly in upper case. The trigger, field and
        ' sequence names are unquoted and so are also resolved in upper case.
        Dim STRSQL As String = "CREATE TRIGGER TG" & UCase(Kurzname) & "_" & UCase(Feldname) & " FOR """ & UCase(Tabellenname) & """"
        STRSQL = STRSQL & " ACTIVE BEFORE INSERT POSITION 0 "
        STRSQL = STRSQL & " AS BEGIN " & vbCrLf
        STRSQL = STRSQL & " IF (NEW." & UCase(Feldname) & " IS NULL) THEN "
        STRSQL = STRSQL & " NEW." & UCase(Feldname) & " = GEN_ID"
        STRSQL = STRSQL & "(G" & UCase(Kurzname) & "_" & UCase(Feldname) & ",1);" & vbCrLf
        STRSQL = STRSQL & "  END;"
        FBExecuteSQLNonQuery(STRSQL, FB_Connection, "")
        Return True
    End Function

    Public Function FBDeleteTable(Tabellenname As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        ' The result mirrors FBExecuteSQLNonQuery, so a missing table or a failed drop yields
        ' False.
        Dim STRSQL As String = "DROP TABLE """ & UCase(Tabellenname) & """;"
        If FBExecuteSQLNonQuery(STRSQL, FB_Connection, "") = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function FBDeleteIndex(Indexname As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        ' An index that FBExistsIndex reports as absent counts as already deleted, so repeated
        ' calls return True.
        If FBExistsIndex("", Indexname, FB_Connection) = False Then Return True
        Dim STRSQL As String = "DROP INDEX """ & UCase(Indexname) & """;"
        If FBExecuteSQLNonQuery(STRSQL, FB_Connection, "") = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The "ALLE" sentinel drops every user trigger whose name contains "TG_" plus the table name.
    ''' Any other field value drops only the first trigger containing
    ''' "TG_&lt;TABLE&gt;_&lt;FIELD&gt;", or named exactly like the field, and then stops. Always
    ''' returns True, even when nothing matched or a drop failed.
    ''' </summary>
    Public Function FBDeleteTrigger(Tabellenname As String, Optional Feldname As String = "ALLE", Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        ' Selects only user triggers: a null or zero system flag excludes the triggers Firebird
        ' defines itself.
        Dim STRSQL As String = "Select RDB$TRIGGER_NAME FROM RDB$TRIGGERS WHERE RDB$SYSTEM_FLAG IS NULL OR RDB$SYSTEM_FLAG = 0"
        Dim FB_Command As FbCommand = New FbCommand(STRSQL, FB_Connection)
        Dim Triggername As String
        Dim i As Integer
        Dim FB_Dataset As FbDataReader = Nothing

        ' Waits up to 500 × 10 ms, about five seconds, for another caller to clear FB_EXECUTE.
        ' After that it proceeds anyway and takes the flag.
        For i = 0 To 499
            If FB_EXECUTE = False Then Exit For
            Threading.Thread.Sleep(10)
        Next

        FB_EXECUTE = True
        Try
            FB_Dataset = FB_Command.ExecuteReader
        Catch ex As Exception

        End Try
        ' If the reader could not be opened, the error is swallowed and cleanup still runs, so
        ' FB_EXECUTE is released.
        If IsNothing(FB_Dataset) Then GoTo SCHLUSS
        While FB_Dataset.Read
            ' System table names are fixed-width CHAR values padded with blanks, so Trim is needed
            ' before comparing or using them in DROP.
            Triggername = Trim(CStr(FB_Dataset("RDB$TRIGGER_NAME")))
            If Feldname = "ALLE" Then
                If InStr(Triggername, "TG_" & UCase(Tabellenname)) > 0 Then
                    STRSQL = "DROP TRIGGER " & Triggername
                    FBExecuteSQLNonQuery(STRSQL, FB_Connection, "")
                End If
            Else
                ' InStr matches substrings. For table "A" and field "ID", a trigger named
                ' "XTG_A_IDX" would also match.
                If InStr(Triggername, "TG_" & UCase(Tabellenname) & "_" & UCase(Feldname)) > 0 Or Triggername.ToUpper = Feldname.ToUpper Then
                    STRSQL = "DROP TRIGGER " & Triggername
                    FBExecuteSQLNonQuery(STRSQL, FB_Connection, "")
                    GoTo SCHLUSS
                End If
            End If
        End While
' Every path reaches this label, so the reader and command are closed and FB_EXECUTE is reset even
' after an early jump.
SCHLUSS:
        Try
            FB_Dataset.Close()
        Catch ex As Exception

        End Try
        Try
            FB_Command.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False
        Return True
    End Function

    ''' <summary>
    ''' Drops sequences whose names contain "G&lt;SHORTNAME&gt;_", or
    ''' "G&lt;SHORTNAME&gt;_&lt;FIELD&gt;" when a field is given, matching the naming used by
    ''' FBCreateTrigger. Unlike FBDeleteTrigger, it keeps scanning and drops every match. Returns
    ''' False only when the reader could not be opened; failed individual drops are ignored.
    ''' </summary>
    Public Function FBDeleteGenerator(kurzname As String, Optional Feldname As String = "ALLE", Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim STRSQL As String = "SELECT RDB$GENERATOR_NAME   FROM RDB$GENERATORS WHERE RDB$SYSTEM_FLAG=0;"
        Dim FB_Command As FbCommand = New FbCommand(STRSQL, FB_Connection)
        Dim Generatorname As String
        Dim i As Integer

        ' False is preset, so the jump to SCHLUSS after a failed reader open skips the True
        ' assignment and the function returns False.
        FBDeleteGenerator = False
        Dim FB_Dataset As FbDataReader = Nothing
        ' Uses the same five-second wait on the shared FB_EXECUTE flag as FBDeleteTrigger.
        For i = 0 To 499
            If FB_EXECUTE = False Then Exit For
            Threading.Thread.Sleep(10)
        Next
        FB_EXECUTE = True
        Try
            FB_Dataset = FB_Command.ExecuteReader
        Catch ex As Exception

        End Try
        If IsNothing(FB_Dataset) Then GoTo SCHLUSS
        While FB_Dataset.Read
            Generatorname = Trim(CStr(FB_Dataset("RDB$GENERATOR_NAME")))
            If Feldname = "ALLE" Then
                ' This is a substring test, so short name "KD" also matches "GKD_ID" and
                ' "XGKD_NR".
                If InStr(Generatorname, "G" & UCase(kurzname) & "_") > 0 Then
                    STRSQL = "DROP SEQUENCE " & Generatorname
                    Try
                        ' Each drop runs in its own command, separate from FB_Command, whose
                        ' reader is still being iterated.
                        Using FB_DropCommand As New FbCommand(STRSQL, FB_Connection)
                            FB_DropCommand.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception

                    End Try
                End If
            Else
                If InStr(Generatorname, "G" & UCase(kurzname) & "_" & UCase(Feldname)) > 0 Then
                    STRSQL = "DROP SEQUENCE " & Generatorname
                    Try
                        Using FB_DropCommand As New FbCommand(STRSQL, FB_Connection)
                            FB_DropCommand.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception

                    End Try
                End If
            End If
        End While
        FBDeleteGenerator = True
' The function has no Return statement. Its value is whatever FBDeleteGenerator was last set to
' before this point.
SCHLUSS:
        Try
            FB_Dataset.Close()
        Catch ex As Exception

        End Try

        Try
            FB_Command.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False
    End Function


    Public Function FBDeleteTableContent(Tabellenname As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ' A missing table yields False before any DELETE is attempted. All rows are removed, but
        ' the table structure stays.
        If FBCheckIfTableExists(Tabellenname, FB_Connection) = False Then Return False

        Dim STRSQL As String = "DELETE FROM """ & UCase(Tabellenname) & """;"
        If FBExecuteSQLNonQuery(STRSQL, FB_Connection, "") = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function FBDeleteTableField(Tabellenname As String, Tabellenfeld As String, Optional FB_Connection As FbConnection = Nothing) As Boolean
        'Tabellenfeld löschen
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        ' The index named "<FIELD>_INDEX" is dropped first and its result is ignored, so a missing
        ' index does not prevent the column drop.
        Dim STRSQL As String = "DROP INDEX """ & UCase(Tabellenfeld) & "_INDEX"" ;"
        FBExecuteSQLNonQuery(STRSQL, FB_Connection, "")

        If FBExistsField(Tabellenname, Tabellenfeld, FB_Connection, True) = True Then
            STRSQL = "ALTER TABLE " & UCase(Tabellenname) & " DROP " & UCase(Tabellenfeld) & ";"
            FBExecuteSQLNonQuery(STRSQL, FB_Connection, "")
        End If

        ' The list is emptied after every call, whether or not a column was actually dropped.
        FBExistsField_List.Clear()
        Return True
    End Function

    ''' <summary>
    ''' Runs gbak.exe from the application folder with -B to back up Quelldatei into Zieldatei. It
    ''' returns standard output, then "-----", then standard error, or a German error text when a
    ''' precondition fails. An existing target file is deleted first.
    ''' </summary>
    Public Function FBBackup(Quelldatei As String, Zieldatei As String) As String
        Dim FB_BackupPfad As String
        Dim FB_Start_Argumente As String
        Dim FB_ErrBackup As String
        Dim proc As Process
        Dim FB_OutBackup As String

        FB_BackupPfad = Application.StartupPath & "\gbak.exe"
        Meldung = "Quelldatei: " & Quelldatei & " - Zieldatei: " & Zieldatei
        Try
            If IsNothing(Protokoll) = False Then Protokoll.WriteEntry("FBBackup: " & Meldung, 999)
        Catch ex As Exception

        End Try

        If File.Exists(FB_BackupPfad) = False Then
            Return Application.StartupPath & "\gbak.exe nicht gefunden"
        End If

        If Quelldatei = Zieldatei Then
            FBBackup = "Quelldatei und Zieldatei dürfen nicht identisch sein!"
            Exit Function
        End If

        If File.Exists(Zieldatei) = True Then
            Try
                File.Delete(Zieldatei)
            Catch ex As Exception
                Return "Die Zieldatei: " & Zieldatei & " kann nicht gelöscht werden."
            End Try
        End If

        ' Only when running in the IDE, paths on drive H: are rewritten to a local folder.
        ' Mid(x,3) keeps everything from the backslash on, so "H:\db\a.fdb" becomes the folder
        ' prefix plus "\db\a.fdb".
        If IsIde() = True Then
            'IDE 
            If FB_BackupPfad.StartsWith("H:\") Then
                FB_BackupPfad = Mid(FB_BackupPfad, 3)
                FB_BackupPfad = "C:\kunden" & FB_BackupPfad
            End If
            If Zieldatei.StartsWith("H:\") Then
                Zieldatei = Mid(Zieldatei, 3)
                Zieldatei = "C:\kunden" & Zieldatei
            End If
            If Quelldatei.StartsWith("H:\") Then
                Quelldatei = Mid(Quelldatei, 3)
                Quelldatei = "C:\kunden" & Quelldatei
            End If
        End If

        proc = New Process
        FB_Start_Argumente = ""
        ' Without a connection builder, and for embedded servers, only the user SYSDBA is passed
        ' and no password. For other server types, the user and password come from FBcsb.
        If IsNothing(FBcsb) Then
            'Lokal.
            FB_Start_Argumente = FB_Start_Argumente & "-B "
            FB_Start_Argumente = FB_Start_Argumente & """" & Quelldatei & """ """ & Zieldatei & """ -user SYSDBA"
        Else
            If FBcsb.ServerType = FbServerType.Embedded Then
                FB_Start_Argumente = FB_Start_Argumente & "-B "
                FB_Start_Argumente = FB_Start_Argumente & """" & Quelldatei & """ """ & Zieldatei & """ -user SYSDBA"
            Else
                FB_Start_Argumente = FB_Start_Argumente & "-B "
                FB_Start_Argumente = FB_Start_Argumente & """" & Quelldatei & """ """ & Zieldatei & """ -user " & FBcsb.UserID & " -pass " & FBcsb.Password
            End If
        End If
        Try
            ' The logged command line replaces " -pass <password>" with " -pass ***", so the
            ' password is not written to the log.
            If IsNothing(Protokoll) = False Then Protokoll.WriteEntry(FB_BackupPfad & " " & Replace(FB_Start_Argumente, " -pass " & If(IsNothing(FBcsb), "", FBcsb.Password), " -pass ***"), 999)
        Catch ex As Exception

        End Try
        proc.StartInfo.FileName = FB_BackupPfad & " " 'gbak.exe
        proc.StartInfo.Arguments = FB_Start_Argumente
        proc.StartInfo.UseShellExecute = False
        proc.StartInfo.CreateNoWindow = True
        proc.StartInfo.RedirectStandardOutput = True
        proc.StartInfo.RedirectStandardError = True
        proc.Start()
        ' Standard error is read asynchronously while standard output is read synchronously. This
        ' way neither redirected pipe can fill up and block gbak while the other is being drained.
        Dim FB_ErrTask As System.Threading.Tasks.Task(Of String) = proc.StandardError.ReadToEndAsync()
        FB_OutBackup = proc.StandardOutput.ReadToEnd
        FB_ErrBackup = FB_ErrTask.Result
        proc.WaitForExit()
        Try
            proc.Dispose()
        Catch ex As Exception

        End Try
        Return FB_OutBackup & "-----" & FB_ErrBackup
    End Function

    ''' <summary>
    ''' Backs up the database from FBcsb through the FbBackup service into a .FBK file beside it.
    ''' For example, "D:\data\x.fdb" becomes "D:\data\x.FBK". Returns True without any backup when
    ''' ServerType is Default. Returns False if Execute throws.
    ''' </summary>
    Public Function FBBackup_NET() As Boolean
        Dim Zieldatei As String
        Dim fb As FbBackup
        Dim ex As System.Exception

        If FBcsb.ServerType = FbServerType.Default Then Return True

        fb = New FbBackup
        Zieldatei = System.IO.Path.GetDirectoryName(FBcsb.Database.ToString) & "\" & Path.GetFileNameWithoutExtension(FBcsb.Database.ToString) & ".FBK"
        If File.Exists(Zieldatei) Then File.Delete(Zieldatei)

        fb.ConnectionString = FBcsb.ToString
        fb.BackupFiles.Add(New FbBackupFile(Zieldatei, 2048))

        fb.Verbose = True

        Try
            fb.Execute()
            Return True
        Catch ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors FBBackup, but uses -REP, so gbak restores Quelldatei into Zieldatei and replaces an
    ''' existing database there. The target file is not deleted beforehand, and it returns the same
    ''' "output-----errors" string.
    ''' </summary>
    Public Function FBRestore(Quelldatei As String, Zieldatei As String) As String
        Dim FB_BackupPfad As String
        Dim FB_Start_Argumente As String
        Dim FB_ErrBackup As String
        Dim proc As Process
        Dim FB_OutBackup As String

        FB_BackupPfad = Application.StartupPath & "\gbak.exe"
        If File.Exists(FB_BackupPfad) = False Then
            Return Application.StartupPath & "\gbak.exe nicht gefunden"
        End If
        If IsIde() = True Then
            'IDE 
            If FB_BackupPfad.StartsWith("H:\") Then
                FB_BackupPfad = Mid(FB_BackupPfad, 3)
                FB_BackupPfad = "C:\kunden" & FB_BackupPfad
            End If
            If Zieldatei.StartsWith("H:\") Then
                Zieldatei = Mid(Zieldatei, 3)
                Zieldatei = "C:\kunden" & Zieldatei
            End If
            If Quelldatei.StartsWith("H:\") Then
                Quelldatei = Mid(Quelldatei, 3)
                Quelldatei = "C:\kunden" & Quelldatei
            End If
        End If

        proc = New Process
        FB_Start_Argumente = ""
        If IsNothing(FBcsb) Then
            'Lokal.
            FB_Start_Argumente = FB_Start_Argumente & "-REP "
            FB_Start_Argumente = FB_Start_Argumente & """" & Quelldatei & """ """ & Zieldatei & """ -user SYSDBA"
        Else
            If FBcsb.ServerType = FbServerType.Embedded Then
                FB_Start_Argumente = FB_Start_Argumente & "-REP "
                FB_Start_Argumente = FB_Start_Argumente & """" & Quelldatei & """ """ & Zieldatei & """ -user SYSDBA"
            Else
                FB_Start_Argumente = FB_Start_Argumente & "-REP "
                FB_Start_Argumente = FB_Start_Argumente & """" & Quelldatei & """ """ & Zieldatei & """ -user " & FBcsb.UserID & " -pass " & FBcsb.Password
            End If
        End If
        Try
            If IsNothing(Protokoll) = False Then Protokoll.WriteEntry(FB_BackupPfad & " " & Replace(FB_Start_Argumente, " -pass " & If(IsNothing(FBcsb), "", FBcsb.Password), " -pass ***"), 999)
        Catch ex As Exception

        End Try
        proc.StartInfo.FileName = FB_BackupPfad & " " 'gbak.exe
        proc.StartInfo.Arguments = FB_Start_Argumente
        proc.StartInfo.UseShellExecute = False
        proc.StartInfo.CreateNoWindow = True
        proc.StartInfo.RedirectStandardOutput = True
        proc.StartInfo.RedirectStandardError = True
        proc.Start()
        Dim FB_ErrTask As System.Threading.Tasks.Task(Of String) = proc.StandardError.ReadToEndAsync()
        FB_OutBackup = proc.StandardOutput.ReadToEnd
        FB_ErrBackup = FB_ErrTask.Result
        proc.WaitForExit()

        Try
            proc.Dispose()
        Catch ex As Exception

        End Try
        Return FB_OutBackup & "-----" & FB_ErrBackup
    End Function

    Public Function FBCompact(Quelldatei As String, Zieldatei As String) As String
        Dim ERG As String
        ' The comparison ignores case, so "DB.FDB" and "db.fdb" are treated as the same file. In
        ' that case ".FBK" is appended, so the backup does not overwrite the source.
        If Quelldatei.ToUpper = Zieldatei.ToUpper Then Zieldatei = Zieldatei & ".FBK"

        Meldung = "Quelldatei: " & Quelldatei & " - Zieldatei: " & Zieldatei
        Try
            If IsNothing(Protokoll) = False Then Protokoll.WriteEntry("FBCompact: " & Meldung, 999)
        Catch ex As Exception

        End Try

        ERG = FBBackup(Quelldatei, Zieldatei)
        ' FBBackup returns output plus "-----" plus errors, so exactly "-----" means gbak printed
        ' nothing to either stream. Any other text, including a precondition message, is treated
        ' as failure.
        If ERG <> "-----" Then
            Return "Fehler bei der Datenkomprimierung." & vbCrLf & ERG
        Else
            ' The roles are swapped: the fresh backup is restored over the original database file.
            ' That rebuild is what compacts the database.
            ERG = FBRestore(Zieldatei, Quelldatei)
            Return ERG
        End If
    End Function

    Public Function FBDeleteRelations(myDataSet As DataSet) As DataSet
        Dim relation As DataRelation
        ' Get the relations collection.
        Dim relationCollection As DataRelationCollection = myDataSet.Relations
        ' Clean up the relations.
        Dim i As Integer
        ' Removal runs from the last index down to zero, so removing an entry does not shift the
        ' ones still to be visited. The same DataSet instance is returned.
        For i = relationCollection.Count - 1 To 0 Step -1
            relation = relationCollection(i)
            relationCollection.Remove(relation)
        Next
        Return myDataSet
    End Function

    ''' <summary>
    ''' Without an expression, rows of the table are counted directly. Otherwise the expression is
    ''' wrapped as a derived table. For example, "SELECT * FROM A;" becomes "SELECT COUNT(*) AS ANZ
    ''' FROM ( SELECT * FROM A );". An expression that already contains "SELECT COUNT(*) AS" runs
    ''' unchanged. Any failure that is not retried yields 0.
    ''' </summary>
    Public Function FBGetRecordcount(Tabellenname As String, Optional SQL_Ausdruck As String = "", Optional fbcon As FbConnection = Nothing) As Integer
        Dim STRSQL As String
        Dim FB_Command As FbCommand
        Dim Resultat As Integer
        Dim icounter As Integer = 0
        Dim loopGetRecC As Integer = 0

        If IsNothing(fbcon) Then fbcon = FB_Tabellen

        If SQL_Ausdruck <> "" Then
            'Sie wollen die Anzahl aller Datensätze aus dem SQL_Ausdruck!
            STRSQL = Trim(SQL_Ausdruck)
            ' A trailing semicolon is removed, because it would be invalid inside the parentheses
            ' of the derived table.
            If Right(STRSQL, 1) = ";" Then STRSQL = Left(STRSQL, Len(STRSQL) - 1)
            If Not STRSQL.ToUpper.Contains("SELECT COUNT(*) AS") Then
                STRSQL = "SELECT COUNT(*) AS ANZ FROM ( " & STRSQL & " );"
            End If
        Else
            'Sie wollen nur eine Tabelle vom Satzbestand prüfen.
            STRSQL = "SELECT COUNT(*) AS ANZ FROM " & Tabellenname & ";"
        End If
' Retries jump back here. The busy wait runs again and a new command is created on each attempt.
enterloop:
        icounter = 0
        For icounter = 0 To 499
            If FB_EXECUTE = False Then Exit For
            Threading.Thread.Sleep(10)
        Next
        FB_EXECUTE = True
        FB_Command = New FbCommand(STRSQL, fbcon)
        Try
            Resultat = IntegerNotDBNull(FB_Command.ExecuteScalar, 0)
        Catch ex As Exception
            Resultat = 0
            ' A message mentioning a datareader, or "objektverweis" (after FBCheckFBConnection is
            ' called), triggers a retry. Both share one counter, so there are at most 100 attempts
            ' in total. Once the counter reaches 100, the error is logged and 0 is returned.
            If ex.Message.ToLower.Contains("datareader") Then
                'There is already an open DataReader associated with this Connection which must be closed first.
                Meldung = "Datareader blockiert - Neuversuch Nummer: " & loopGetRecC.ToString
                If IsNothing(Protokoll) = False Then Protokoll.WriteEntry(Meldung, 10)
                loopGetRecC += 1
                If loopGetRecC < 100 Then
                    Try
                        FB_Command.Dispose()
                    Catch exx As Exception

                    End Try
                    ' FB_EXECUTE is cleared before the jump. Otherwise the next wait loop would
                    ' find its own flag set and wait the full five seconds.
                    FB_EXECUTE = False
                    GoTo enterloop
                End If
            End If
            If ex.Message.ToLower.Contains("objektverweis") Then
                FBCheckFBConnection("APPPARAMETER", Nothing)
                loopGetRecC += 1
                If loopGetRecC < 100 Then
                    Try
                        FB_Command.Dispose()
                    Catch exx As Exception

                    End Try
                    FB_EXECUTE = False
                    GoTo enterloop
                End If
            End If
            Meldung = ex.Message & vbCrLf & GetCallingProcedure()
            Replacestr(Meldung, """", "'")
            Try
                If IsNothing(Protokoll) = False Then Protokoll.WriteEntry("FBGetRecordcount:" & Meldung, 999)
            Catch exx As Exception

            End Try
        End Try
        Try
            FB_Command.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False
        Return Resultat
    End Function

    ''' <summary>
    ''' Calls the stored procedure "&lt;TABLE&gt;_LOCK_SETZEN" with the ID and a
    ''' "user|computer|process id" lock tag. An output ROWCOUNT above zero means the lock was taken,
    ''' and "" is returned. Otherwise it returns "LOCKDATETIME|LOCKINFO" of the current holder. It
    ''' always uses FB_Tabellen, skips the FB_EXECUTE wait and lets errors from the procedure call
    ''' propagate.
    ''' </summary>
    Public Function FBLock_Setzen(Tabellenname As String, IDVALUE As Long) As String
        'Setzt einen LOCK auf den Datensatz durch Aufruf einer Stored Procedure
        'Ist der Datensatz schon von einem anderen User geöffnet worden, so wird die Fehlermeldung zurückgegeben.
        'Sonst nur ""
        Dim STRLock As String = ""
        Dim FB_Command As FbCommand = New FbCommand(Tabellenname & "_LOCK_SETZEN", FB_Tabellen)
        Dim LockInfo As String = ""
        Dim FB_Parameter As FbParameter
        FB_Command.CommandType = CommandType.StoredProcedure
        FB_Parameter = FB_Command.Parameters.Add("ID", FbDbType.BigInt)
        FB_Parameter.Direction = ParameterDirection.Input

        Dim FB_ParameterLOCKINFO As FbParameter = FB_Command.Parameters.Add("LOCKINFO", FbDbType.VarChar)
        FB_ParameterLOCKINFO.Direction = ParameterDirection.Input

        Dim FB_ParameterROWCOUNT As FbParameter = FB_Command.Parameters.Add("ROWCOUNT", FbDbType.Integer)
        FB_ParameterROWCOUNT.Direction = ParameterDirection.Output

        FB_Parameter.Value = IDVALUE
        FB_ParameterLOCKINFO.Value = My.User.Name & "|" & My.Computer.Name & "|" & Process.GetCurrentProcess.Id.ToString
        FB_Command.ExecuteNonQuery()

        Try
            FB_Command.Dispose()
        Catch ex As Exception

        End Try

        ' The output parameter is read after the command is disposed. Its value stays on the
        ' parameter object.
        If CInt(FB_ParameterROWCOUNT.Value) > 0 Then
            STRLock = ""
        Else

            'Wieso war der Datensatz schon gelockt? Datum und LockInfo holen.
            LockInfo = "SELECT  LOCKDATETIME,LOCKINFO,ID  FROM " & Tabellenname & " Where ID = " & CStr(IDVALUE) & ";"
            FB_Command = New FbCommand(LockInfo, FB_Tabellen)
            Dim FB_Dataset As FbDataReader = Nothing
            FB_Dataset = FB_Command.ExecuteReader
            If IsNothing(FB_Dataset) Then GoTo SCHLUSS
            While FB_Dataset.Read
                'Hier nur ein Datensatz vorhanden.
                STRLock = CStr(FB_Dataset("LOCKDATETIME")) & "|" & CStr(FB_Dataset("LOCKINFO"))
            End While
            FB_Dataset.Close()
        End If
        Try
            FB_Command.Dispose()
        Catch ex As Exception

        End Try
' The jump for a missing reader lands after the dispose block and returns the still-empty STRLock.
SCHLUSS:
        Return STRLock
    End Function

End Module
