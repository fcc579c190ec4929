' Wraps access to the application's own Firebird database. Two methods run commands that return no
' rows, two look up a column in the system table RDB$RELATION_FIELDS, and one writes backup and
' restore batch files around gbak.exe. When no connection is passed, each database method falls
' back to the module connection FB_Tabellen. The two execute methods share the module flag
' FB_EXECUTE: each waits while it is set, holds it during execution and clears it on success or
' failure. Errors go to Protokoll when it exists, and a null-reference error ends the program
' after a message box.
#Region "Imports"
Imports FirebirdSql.Data.FirebirdClient
Imports System.IO
Imports System.Threading
#End Region

Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Returns True when the statement ran and False on any exception; exceptions are never
    ''' rethrown to the caller. The ByRef message is filled only for errors whose text mentions
    ''' rdb$relation, so for other failures it keeps whatever the caller passed in.
    ''' </summary>
    Public Function FBExecuteSQLNonQuery(ByVal FBSQLAbfrage As String, Optional ByVal FBCON As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing, Optional ByRef FBExecuteSQLNonQuery_Fehlermeldung As String = "") As Boolean
        If IsNothing(FBCON) = True Then
            FBCON = FB_Tabellen
        End If
        Dim Ergebnis As Boolean
        Dim FB_Kommando As FirebirdSql.Data.FirebirdClient.FbCommand
        FB_Kommando = New FirebirdSql.Data.FirebirdClient.FbCommand(FBSQLAbfrage, FBCON)
        Dim i As Integer

        ' Waits in 10 ms steps while another call holds FB_EXECUTE. After 500 steps (500 × 10 ms,
        ' about 5 seconds) it continues anyway and takes the flag itself.
        While (FB_EXECUTE = True And i < 500)
            Thread.Sleep(10)
            i += +1
        End While

        ' Both the success path and the catch block clear the flag again, so a failed statement
        ' does not make the next call wait the full 5 seconds.
        FB_EXECUTE = True
        FB_Kommando.Connection = FBCON
        Try
            FB_Kommando.ExecuteNonQuery()
            FB_EXECUTE = False
            Ergebnis = True
        Catch ex As Exception
            FB_EXECUTE = False
            Ergebnis = False
            ' Errors whose text contains "unsuccessful metadata update" are kept out of the log
            ' here. Every other error is logged together with the SQL and the calling procedure.
            If InStr(ex.Message.ToLower, "unsuccessful metadata update") = 0 Then
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & FBSQLAbfrage & " - " & GetCallingProcedure() & " - " & ex.Message)
                Catch ex0 As Exception
                End Try
            End If
            If InStr(ex.Message.ToLower, "name longer than database column size") > 0 Then
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & FBSQLAbfrage & " - " & GetCallingProcedure() & " - " & ex.Message)
                Catch ex0 As Exception
                End Try
            End If
            ' Meldung is a module-level variable, so after this call it holds the text of
            ' whichever branch below ran last.
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            ' "OBJEKTVERWEIS" matches the German .NET null-reference message. This case is treated
            ' as fatal: the connection state is logged, the user is told, and Programm_Abbruch is
            ' called.
            If InStr(Meldung.ToString.ToUpper, "OBJEKTVERWEIS") > 0 Then
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch ex0 As Exception
                End Try
                Try
                    Meldung = "FBCON State:" & FBCON.State.ToString & vbNewLine
                    Dim FBCON_Builder As New FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder(FBCON.ConnectionString)
                    ' The password is replaced with *** before the connection string is logged, so
                    ' the log entry does not carry it. This only happens when a password is set.
                    If FBCON_Builder.Password <> "" Then FBCON_Builder.Password = "***"
                    Meldung &= "FBCON ConnectionString: " & FBCON_Builder.ToString
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch ex0 As Exception
                End Try
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten." & vbNewLine

                Meldung &= "Das Programm muss beendet werden." & vbNewLine
                Meldung &= "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine

                ' The message box blocks until the user confirms. The log entry after it records
                ' the same text the user saw before the program is ended.
                Dim msgResult As MsgBoxResult = MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch ex0 As Exception
                End Try
                Programm_Abbruch()

            End If
            ' For errors naming the system table rdb$relation, the error text goes back to the
            ' caller through the ByRef parameter, in addition to the log entry.
            If ex.Message.ToLower.Contains("rdb$relation") Then
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & FBSQLAbfrage & " - " & GetCallingProcedure() & " - " & ex.Message)
                Catch ex0 As Exception
                End Try
                FBExecuteSQLNonQuery_Fehlermeldung = ex.Message
            End If

        End Try
        Try
            ' The command is disposed on both paths. The connection itself is not closed; it stays
            ' with the caller or the module.
            FB_Kommando.Dispose()
        Catch ex As Exception
        End Try
        Return Ergebnis
    End Function
    ''' <summary>
    ''' Executes an already parameterised command and returns a result object instead of a Boolean.
    ''' Result is False and Message holds the exception text on failure; otherwise Message stays
    ''' empty. The command is disposed here, so the caller cannot reuse it afterwards.
    ''' </summary>
    Public Function FBExecuteQueryWithParameter(ByVal FBKommando As FirebirdSql.Data.FirebirdClient.FbCommand) As FBExecuteQueryWithParameterResult
        ' A command without a connection gets FB_Tabellen, matching the fallback in
        ' FBExecuteSQLNonQuery.
        If IsNothing(FBKommando.Connection) Then FBKommando.Connection = FB_Tabellen
        Dim KommandoResult As New FBExecuteQueryWithParameterResult
        KommandoResult.Result = True
        KommandoResult.Message = ""
        Dim i As Integer

        ' Same wait on FB_EXECUTE as in FBExecuteSQLNonQuery: at most 500 steps of 10 ms before
        ' continuing.
        While (FB_EXECUTE = True And i < 500)
            Thread.Sleep(10)
            i += +1
        End While

        FB_EXECUTE = True
        Try
            FBKommando.ExecuteNonQuery()
            FB_EXECUTE = False
            KommandoResult.Result = True
        Catch Except As Exception
            FB_EXECUTE = False
            KommandoResult.Result = False
            KommandoResult.Message = Except.Message



            ' The log entry lists the SQL, the caller, the error and then one line per parameter
            ' with its name and value. Each value is passed through StringNOTDBNull with "" as the
            ' fallback.
            Meldung = "FBExecuteQueryWithParameter: " & vbNewLine & FBKommando.CommandText & vbNewLine & GetCallingProcedure() & vbNewLine & Except.Message & vbNewLine & " PARAMETER: " & vbNewLine
            ' Reuses i from the wait loop; that loop has finished by this point, so the counter is
            ' free.
            For i = 0 To FBKommando.Parameters.Count - 1
                Meldung &= FBKommando.Parameters(i).ParameterName & ": " & StringNOTDBNull(FBKommando.Parameters(i).Value, "") & ";" & vbNewLine
            Next
            FBKommando.Dispose()
            Try
                If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex0 As Exception
            End Try
            Meldung = Except.Message & vbNewLine & GetCallingProcedure()
            ' Here the test matches the full German null-reference sentence, case-sensitive,
            ' rather than the uppercase keyword test used in FBExecuteSQLNonQuery. The fatal path
            ' shows the message and ends the program without logging connection details.
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBExecuteQueryWithParameter: " & Meldung)
                Catch ex0 As Exception
                End Try
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung &= "Das Programm muss beendet werden."
                Meldung &= "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                Dim msgResult As MsgBoxResult = MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)

                Programm_Abbruch()

            End If

        End Try
        Try
            FBKommando.Dispose()
        Catch ex As Exception
        End Try
        Return KommandoResult
    End Function
    ''' <summary>
    ''' Prueft ob ein Feld in einer Tabelle existiert
    ''' </summary>
    Public Function FBCheckIfFieldExists(ByVal Tabellenname As String, ByVal Tabellenfeld As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean
        ' Unlike FBExistsField, this check keeps no cache, so every call runs a query.
        If IsNothing(FB_Connection) = True Then
            FB_Connection = FB_Tabellen
        End If

        Dim Abfrage As String

        ' Both sides are uppercased, so the match ignores case. Single quotes in the names are
        ' doubled so they stay inside the SQL literals. Example: table Kunden and field Name give
        ' upper(RDB$FIELD_NAME) = 'NAME' and upper(RDB$Relation_Name) = 'KUNDEN'.
        Abfrage = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "
        Abfrage &= " WHERE upper(RDB$FIELD_NAME) = '" & UCase(Replace(Tabellenfeld, "'", "''")) & "'"
        Abfrage &= " and upper(RDB$Relation_Name) = '" & UCase(Replace(Tabellenname, "'", "''")) & "';"
        ' Any non-empty first value counts as an existing field; the "" default stands for no row
        ' found.
        If FBGetOneStringValue(Abfrage, "", FB_Connection) <> "" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Erstellt das Dasi-Script zum Sichern und Wiederherstellen der Dbs
    ''' </summary>
    Public Function FBDaSiScript_erstellen(ByVal FBDasiDaten As FBDasiScriptStruct) As Boolean
        Dim dummy As String = ""
        Dim fstream As FileStream = Nothing
        Dim sWriter As StreamWriter = Nothing
        ' Both scripts live in the Datenbank subfolder of CommonAppDataFolder and are rebuilt on
        ' every call with the current program and database names.
        Dim filename As String = CommonAppDataFolder & "\Datenbank\" & "DBBackup.bat"
        ' The old script is deleted first so it can be rewritten. If deletion fails, the error is
        ' only logged; the file then still exists, and the File.Exists check below skips writing,
        ' so the old script remains.
        If File.Exists(filename) Then
            Try
                File.Delete(filename)
            Catch ex0 As Exception
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBDaSiScript_erstellen: " & filename & " konnte nicht gelöscht werden: " & ex0.Message)
                Catch ex As Exception
                End Try
            End Try
        End If
        ' A missing folder is only logged: no script is written and the function still returns
        ' True.
        If Not Directory.Exists(IO.Path.GetDirectoryName(filename)) Then
            Try
                If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("Der Ordner für DBBackup kann nicht gefunden werden: " & IO.Path.GetDirectoryName(filename))
            Catch ex As Exception
            End Try
        Else
            If Not IO.File.Exists(filename) Then
                ' AutoFlush makes every WriteLine reach the file immediately rather than at Close.
                fstream = New FileStream(filename, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read)
                sWriter = New StreamWriter(fstream)
                sWriter.AutoFlush = True
                dummy = "@ECHO *******************************************"
                ' Every script line is passed through ANSI_To_DOS before it is written.
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **  DATENSICHERUNG STARTEN               **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO *******************************************"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO Die Datenbank wird nun gepackt - dazu muss " & FBDasiDaten.ProgrammName & " beendet sein!"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                ' PAUSE stops the script until a key is pressed, giving the user time to close the
                ' program named in the line above.
                dummy = "@PAUSE"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                ' gbak is quoted because the program folder may contain spaces, while the database
                ' names are written unquoted. With Datenbankdateiname Daten, this line backs up
                ' Daten.fdb to Daten.fbk as SYSDBA.
                dummy = "@" & Chr(34) & Application.StartupPath & "\gbak.exe" & Chr(34) & " -user SYSDBA -b " & FBDasiDaten.Datenbankdateiname & ".fdb " & FBDasiDaten.Datenbankdateiname & ".fbk"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO ."
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO *******************************************"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **  FERTIG - BITTE MELDUNGEN BEACHTEN    **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO *******************************************"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO ."
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@PAUSE"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
            End If
            If sWriter IsNot Nothing Then
                sWriter.Close()
            End If
            If fstream IsNot Nothing Then
                fstream.Close()
            End If
        End If

        ' The restore script follows the same delete, folder-check and write pattern as the backup
        ' script.
        filename = CommonAppDataFolder & "\Datenbank\" & "DBRESTORE.bat"
        If File.Exists(filename) Then
            Try
                File.Delete(filename)
            Catch ex0 As Exception
                Try
                    If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("FBDaSiScript_erstellen: " & filename & " konnte nicht gelöscht werden: " & ex0.Message)
                Catch ex As Exception
                End Try
            End Try
        End If
        If Not Directory.Exists(IO.Path.GetDirectoryName(filename)) Then
            Try
                If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry("Der Ordner für DBRestore kann nicht gefunden werden: " & IO.Path.GetDirectoryName(filename))
            Catch ex As Exception
            End Try
        Else
            If Not IO.File.Exists(filename) Then
                fstream = New FileStream(filename, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read)
                sWriter = New StreamWriter(fstream)
                sWriter.AutoFlush = True
                dummy = "@ECHO *******************************************"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **  DATENRUECKSICHERUNG STARTEN          **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO *******************************************"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO Die Datenbank wird nun zurueckgesichert - dazu muss " & FBDasiDaten.ProgrammName & " beendet sein!"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@PAUSE"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO Die original Datenbank wird zunaechst als .cpy gesichert."
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                ' Deleting the previous .cpy first lets the rename succeed, so exactly one earlier
                ' database is kept. With Daten, Daten.fdb becomes Daten.cpy, and gbak -rep then
                ' rebuilds Daten.fdb from Daten.fbk.
                dummy = "del " & FBDasiDaten.Datenbankdateiname & ".cpy"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@Ren " & FBDasiDaten.Datenbankdateiname & ".fdb " & FBDasiDaten.Datenbankdateiname & ".cpy"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO ."
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO Fertig mit der Sicherungskopie - nun wird zurueckgesichert."
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@PAUSE"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@" & Chr(34) & Application.StartupPath & "\gbak.exe" & Chr(34) & " -rep  " & FBDasiDaten.Datenbankdateiname & ".fbk " & FBDasiDaten.Datenbankdateiname & ".fdb  -user SYSDBA"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO ."
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO *******************************************"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **  FERTIG - BITTE MELDUNGEN BEACHTEN    **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO **                                       **"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO *******************************************"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@ECHO ."
                sWriter.WriteLine(ANSI_To_DOS(dummy))
                dummy = "@PAUSE"
                sWriter.WriteLine(ANSI_To_DOS(dummy))
            End If
            If sWriter IsNot Nothing Then
                sWriter.Close()
            End If
            If fstream IsNot Nothing Then
                fstream.Close()
            End If
            Try
                fstream.Dispose()
            Catch ex As Exception
            End Try
            Try
                sWriter.Dispose()
            Catch ex As Exception
            End Try
        End If

        ' Returns True whatever happened above; failures are visible only in Protokoll.
        Return True

    End Function
    ''' <summary>
    ''' Prueft ob eine Tabelle das spezifierte Feld enthält
    ''' </summary>
    ''' <param name="Tabellenname">Name der Tabelle</param>
    ''' <param name="Tabellenfeld">Feldname der Tabelle</param>
    Public Function FBExistsField(ByVal Tabellenname As String, ByVal Tabellenfeld As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing, Optional MitUpperCase As Boolean = True) As Boolean

        ' Starts as False, so a lookup that finds nothing falls through to the end and returns
        ' False.
        FBExistsField = False
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ' The cache key joins table and field with "@@@" in the caller's spelling, so "Kunden" and
        ' "KUNDEN" are separate entries. Only found fields are cached: a missing field is queried
        ' again on every call, and a cached field keeps reporting True.
        If FBExistsField_List.Contains(Tabellenname & "@@@" & Tabellenfeld) Then
            FBExistsField = True
            Exit Function
        End If
        Dim Abfrage As String

        Abfrage = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "
        ' Firebird stores unquoted identifiers in uppercase, so MitUpperCase uppercases the
        ' inputs. Passing False compares the names exactly, for tables or fields created with
        ' quoted mixed-case names.
        If MitUpperCase Then
            Abfrage &= " WHERE RDB$FIELD_NAME = '" & UCase(Replace(Tabellenfeld, "'", "''")) & "'"
            Abfrage &= " and RDB$Relation_Name = '" & UCase(Replace(Tabellenname, "'", "''")) & "';"

        Else
            Abfrage &= " WHERE RDB$FIELD_NAME = '" & Replace(Tabellenfeld, "'", "''") & "'"
            Abfrage &= " and RDB$Relation_Name = '" & Replace(Tabellenname, "'", "''") & "';"

        End If
        ' Only a hit is added to the cache; the Contains check prevents duplicate entries.
        If FBGetOneStringValue(Abfrage, "", FB_Connection) <> "" Then
            If FBExistsField_List.Contains(Tabellenname & "@@@" & Tabellenfeld) = False Then
                FBExistsField_List.Add(Tabellenname & "@@@" & Tabellenfeld)
            End If
            Return True
        End If

    End Function


End Module
