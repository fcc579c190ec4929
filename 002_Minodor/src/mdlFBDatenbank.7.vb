' Reads and writes rows of a Firebird database: a configurable set of columns from one row into a
' shared hashtable, single named program parameters from a name/value table, and restarts of a
' table's key sequence. FBGetMultipleDataSQL and FBGetProgrammParameter share the module flag
' FB_EXECUTE as a busy marker. Each waits up to about five seconds (500 polls of 10 ms) for the
' flag to clear, sets it, runs its command and clears it again. FBGetProgrammParameter creates a
' missing parameter row with a type default, FBSetProgrammParameter writes one with an upsert, and
' FBHashGetProgrammParameter puts a per-name cache in front of the getter.
Option Explicit On

Imports FirebirdSql.Data.FirebirdClient


Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Reads one row of Tablename into FBMultipleFieldNames_HASH. On entry each key is a column
    ''' name and each value an enmFB_Value_Type code; on return each value is replaced by the
    ''' converted column content. With ID 0 the row is BPParameter_ID for BPPARAMETER if that is
    ''' set, otherwise the row with the lowest ID. Returns "TRUE" whether or not the read worked,
    ''' and failures only reach Protokoll.
    ''' </summary>
    Function FBGetMultipleDataSQL(Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal fbcon As FbConnection = Nothing) As String

        Dim Sql As String = ""
        Dim FBUserCmd As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim var As Collections.DictionaryEntry
        Dim ExecuteCounter As Integer = 0

        Dim FBReader As FbDataReader = Nothing


        If IsNothing(fbcon) Then fbcon = mdlFBDatenbank.FB_Tabellen
        Tablename = UCase(Tablename)
        If ID = 0 Then
            If Tablename = "BPPARAMETER" And mdlGlobal.BPParameter_ID <> 0 Then
                ID = mdlGlobal.BPParameter_ID
            Else
                ' Fallback row: for a table whose IDs are 4, 9 and 12 this query yields 4.
                Sql = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                FBUserCmd = New FbCommand(Sql, fbcon)

                ExecuteCounter = 0
                ' Waits at most 500 × 10 ms ≈ 5 s for another command to clear FB_EXECUTE; after
                ' that it proceeds anyway.
                Do While FB_EXECUTE = True And ExecuteCounter < 500
                    ExecuteCounter += 1
                    System.Threading.Thread.Sleep(10)
                Loop
                ' The flag is claimed even when the wait timed out, and it must be reset on every
                ' path below.
                FB_EXECUTE = True
                Try
                    ' Any exception here leaves ID at 0, so the main select then asks for id = 0.
                    ID = IntegerNotDBNull(FBUserCmd.ExecuteScalar, 0)
                Catch ex As Exception

                End Try
                Try
                    FBUserCmd.Dispose()
                Catch ex As Exception

                End Try
                FB_EXECUTE = False
            End If
        End If

        ' Column list from the hash keys, e.g. keys A and B give "Select  A, B," before the
        ' trailing comma is cut. The hash must hold at least one key to get any column list.
        ' Hashtable order does not matter because columns are read back by name.
        Sql = "Select "
        For Each var In FBMultipleFieldNames_HASH
            Sql = Sql & " " & var.Key.ToString.ToUpper & ","
        Next

        Sql = Microsoft.VisualBasic.Left(Sql, Sql.Length - 1)
        ' Example result: "Select  A, B from BPPARAMETER where id = 5;".
        Sql = Sql & " from " & Tablename & " where id = " & ID & ";"

        ExecuteCounter = 0
        Do While FB_EXECUTE = True And ExecuteCounter < 500
            ExecuteCounter += 1
            System.Threading.Thread.Sleep(10)
        Loop
        FB_EXECUTE = True

        FBUserCmd = New FbCommand(Sql, fbcon)
        FBReader = Nothing

        Dim tmpHash As New Hashtable
        ' Writing into a Hashtable while a For Each runs over it throws InvalidOperationException.
        ' The loop therefore enumerates this copy, which also keeps the original type codes, while
        ' values go into the original.
        tmpHash = FBMultipleFieldNames_HASH.Clone

        Try
            FBReader = FBUserCmd.ExecuteReader
            ' If several rows match, the last row's values remain. If none match, the hash keeps
            ' its type codes unchanged.
            While FBReader.Read
                For Each var In tmpHash
                    ' The stored code chooses the converter; unknown codes fall through to the
                    ' string case.
                    Select Case CInt(var.Value)

                        Case Is = enmFB_Value_Type.INTEGER
                            FBMultipleFieldNames_HASH.Item(var.Key) = IntegerNotDBNull(FBReader.Item(var.Key.ToString), 0)

                        Case Is = enmFB_Value_Type.BOOLEAN
                            FBMultipleFieldNames_HASH.Item(var.Key) = BooleanNotDBnull(FBReader.Item(var.Key.ToString), False)

                        Case Is = enmFB_Value_Type.DATE
                            ' A NULL date becomes 1 January 1900, the same default the parameter
                            ' functions below use.
                            FBMultipleFieldNames_HASH.Item(var.Key) = DateNOTDBNull(FBReader.Item(var.Key.ToString), #1/1/1900#)

                        Case Is = enmFB_Value_Type.DOUBLE
                            FBMultipleFieldNames_HASH.Item(var.Key) = DoubleNOTDBNull(FBReader.Item(var.Key.ToString), 0)

                        Case Is = enmFB_Value_Type.STRING
                            FBMultipleFieldNames_HASH.Item(var.Key) = StringNOTDBNull(FBReader.Item(var.Key.ToString), "")

                        Case Else
                            FBMultipleFieldNames_HASH.Item(var.Key) = StringNOTDBNull(FBReader.Item(var.Key.ToString), "")
                    End Select
                Next
            End While
        Catch ex As Exception
            ' A reader or conversion error stops the loop; fields already converted keep their new
            ' values and the rest keep their type codes.
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Meldung &= " Fehler beim Versuch Daten aus der Firebird Datenbank zu lesen."
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("FBGETMultipleDataSQL: " & Meldung)
            Catch ex2 As Exception

            End Try
        End Try
        Try
            ' If ExecuteReader threw, FBReader is still Nothing and the resulting exception is
            ' swallowed here.
            FBReader.Close()
        Catch ex As Exception

        End Try
        ' Only the copy is cleared; the filled original stays available to the caller.
        tmpHash.Clear()

        Try
            FBUserCmd.Dispose()
        Catch ex As Exception

        End Try
        ' Released here after reader errors too, because every step above swallows its exceptions.
        FB_EXECUTE = False

        Return "TRUE"

    End Function

    ''' <summary>
    ''' Reads one value from the name/value table by name and type. A missing row is inserted with
    ''' the type's default, which is then returned. Without a connection, or with a closed one, it
    ''' returns Nothing after logging.
    ''' </summary>
    Function FBGetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType, Optional ByVal Tablename As String = "APPPARAMETER", Optional ByVal fbcon As FbConnection = Nothing) As Object

        'Funktion um Programmparameter zu bekommen
        Dim Parameterwert As Object = Nothing
        Dim Sql As String

        If IsNothing(fbcon) Then fbcon = mdlFBDatenbank.FB_Tabellen
        Dim FBUserCmd As FbCommand
        Dim ExecuteCounter As Integer

        If IsNothing(fbcon) Then
            Meldung = "FBGetProgrammParameter (1): Ein Kritischer Fehler ist aufgetreten - die Verbindung zur Firebird Datenbanktabelle wurde getrennt."
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Return Nothing
        End If

        If fbcon.State <> ConnectionState.Open Then
            Meldung = "FBGetProgrammParameter (2): Ein Kritischer Fehler ist aufgetreten - die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet."
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Return Nothing
        End If
        ' A null name runs no query and returns the type default. For DATE that default is the
        ' string "01.01.1900", not a Date.
        If IsNothing(Parametername) Then
            Meldung = "FBGetProgrammParameter wurde ohne einen gültigen Parameter aufgerufen!"
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Select Case Datentyp
                Case FBProgramParameterType.STRING
                    Parameterwert = ""
                Case FBProgramParameterType.INTEGER
                    Parameterwert = 0
                Case FBProgramParameterType.DOUBLE
                    Parameterwert = 0
                Case FBProgramParameterType.BOOLEAN
                    Parameterwert = False
                Case FBProgramParameterType.DATE
                    Parameterwert = "01.01.1900"
                Case FBProgramParameterType.LONG
                    Parameterwert = 0
                Case FBProgramParameterType.PASSWORD
                    Parameterwert = ""
            End Select
            Return Parameterwert
        End If

        If IsNothing(Datentyp) Then
            Meldung = "FBGetProgrammParameter wurde ohne einen gültigen Datentyp aufgerufen!"
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex2 As Exception

            End Try
            Return ""
        End If

        ' Both this getter and FBSetProgrammParameter uppercase the name, so "timeout" and
        ' "TIMEOUT" address the same row.
        Parametername = UCase(Parametername)
        Tablename = UCase(Tablename)

        'Abfrage zusammenbauen
        Sql = "Select "
        ' Each type reads its own column; PASSWORD shares STRINGVALUE with STRING.
        Select Case Datentyp
            Case FBProgramParameterType.STRING
                Sql &= "STRINGVALUE "
            Case FBProgramParameterType.INTEGER
                Sql &= "INTVALUE "
            Case FBProgramParameterType.DOUBLE
                Sql &= "DBLVALUE "
            Case FBProgramParameterType.BOOLEAN
                Sql &= "BOOLVALUE "
            Case FBProgramParameterType.DATE
                Sql &= "DATEVALUE "
            Case FBProgramParameterType.LONG
                Sql &= "LONGVALUE "
            Case FBProgramParameterType.PASSWORD
                Sql &= "STRINGVALUE "
        End Select
        ' Quotes are doubled: name O'X of type INTEGER gives "Select INTVALUE FROM APPPARAMETER
        ' where PARANAME = 'O''X';".
        Sql &= "FROM " & Tablename & " where PARANAME = '" & Parametername.Replace("'", "''") & "';"

        ExecuteCounter = 0
        Do While FB_EXECUTE = True And ExecuteCounter < 500
            ExecuteCounter += 1
            System.Threading.Thread.Sleep(10)
        Loop
        ' The flag is held only while the command object is built, then released, and taken again
        ' before execution.
        FB_EXECUTE = True
        Try
            FBUserCmd = New FbCommand(Sql, fbcon)
            FB_EXECUTE = False
        Catch ex As Exception
            FB_EXECUTE = False
            Meldung = "Es gab einen Fehler beim Versuch den SQL Befehl: " & vbNewLine
            Meldung &= Sql & vbNewLine
            Meldung &= "zu setzen - der Fehler lautet: " & ex.Message
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex2 As Exception

            End Try
            Return ""
        End Try

        ExecuteCounter = 0
        Do While FB_EXECUTE = True And ExecuteCounter < 500
            ExecuteCounter += 1
            System.Threading.Thread.Sleep(10)
        Loop
        FB_EXECUTE = True

        Try
            ' ExecuteScalar returns Nothing when no row matches and DBNull when the row exists
            ' with a NULL column. Only Nothing leads to the insert below.
            Parameterwert = FBUserCmd.ExecuteScalar
        Catch ex As Exception
            ' Failures for these two sync timestamps are logged as warnings and yield 1 January
            ' 1900. That value is not Nothing, so no row is inserted for them.
            If InStr(Sql.ToUpper, "SYNCZEIT_BESTELLUNGEN_LTZERFOLG") > 0 Then
                Parameterwert = CDate("01.01.1900")
                Meldung = "Kann den Wert des letzten Bestellungen-Sync nicht laden."
                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, enmProtokoll.Warning)
                Catch ex2 As Exception

                End Try

            ElseIf InStr(Sql.ToUpper, "SYNCZEIT_ARTIK_LTZERFOLG") > 0 Then
                Parameterwert = CDate("01.01.1900")
                Meldung = "Kann den Wert des letzten Artikel-Sync nicht laden."
                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, enmProtokoll.Warning)
                Catch ex2 As Exception

                End Try
            Else
                Meldung = "ExecuteScalar: " & vbNewLine & Sql & vbNewLine & ex.Message & vbNewLine & GetCallingProcedure()
                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
                    ' Any other failure gives DBNull, so no row is inserted and the type's
                    ' default is returned below.
                    Parameterwert = DBNull.Value
                Catch ex2 As Exception

                End Try
            End If

        End Try

        Try
            FBUserCmd.Dispose()
        Catch ex As Exception

        End Try
        ' Released before the insert, which runs through FBExecuteSQLNonQuery outside this flag.
        FB_EXECUTE = False

        'Konnte Parameterwert erfolgreich bekommen? Wenn ja - zurückgeben!
        If IsNothing(Parameterwert) Then
            Meldung = "Den gewünschten Parameter gibt es nicht - er wird angelegt." & vbNewLine
            Meldung &= Sql
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntryProcedure(Meldung, enmProtokoll.Warning)
            Catch ex As Exception

            End Try
            ' The message box appears only when IsIde reports a development run.
            If IsIde() Then MessageBox.Show(Parametername & " gibt es nicht !")
            ' For INTEGER name TIMEOUT this builds "Insert into APPPARAMETER (Paraname,INTVALUE )
            ' values ('TIMEOUT',0);".
            Sql = "Insert into " & Tablename & " (Paraname,"
            Select Case Datentyp
                Case FBProgramParameterType.STRING
                    Sql &= "STRINGVALUE "
                Case FBProgramParameterType.INTEGER
                    Sql &= "INTVALUE "
                Case FBProgramParameterType.DOUBLE
                    Sql &= "DBLVALUE "
                Case FBProgramParameterType.BOOLEAN
                    Sql &= "BOOLVALUE "
                Case FBProgramParameterType.DATE
                    Sql &= "DATEVALUE "
                Case FBProgramParameterType.LONG
                    Sql &= "LONGVALUE "
                Case FBProgramParameterType.PASSWORD
                    Sql &= "STRINGVALUE "
            End Select
            Sql &= ") values ('" & Parametername.Replace("'", "''") & "',"
            Select Case Datentyp
                Case FBProgramParameterType.STRING
                    Sql &= "''"
                    Parameterwert = ""
                Case FBProgramParameterType.INTEGER
                    Sql &= "0"
                    Parameterwert = 0
                Case FBProgramParameterType.DOUBLE
                    Sql &= "0"
                    Parameterwert = 0
                Case FBProgramParameterType.BOOLEAN
                    ' BOOLEAN is stored as 0, and the integer 0 kept here goes through
                    ' BooleanNotDBnull at the end.
                    Sql &= "0"
                    Parameterwert = 0
                Case FBProgramParameterType.DATE
                    ' The date literal uses the day.month.year form, matching the 1900 defaults
                    ' used elsewhere in this module.
                    Sql &= "'01.01.1900'"
                    Parameterwert = CDate("01.01.1900")
                Case FBProgramParameterType.LONG
                    Sql &= "0"
                    Parameterwert = 0
                Case FBProgramParameterType.PASSWORD
                    Sql &= "''"
                    Parameterwert = ""
            End Select
            Sql &= ");"
            ' The insert's result is not checked; the default set above is returned either way.
            FBExecuteSQLNonQuery(Sql, fbcon, "")

        End If
        ' Every path converges here, so NULL or DBNull values become the type default, e.g. DBNull
        ' for DOUBLE gives 0.
        Select Case Datentyp
            Case FBProgramParameterType.STRING
                Return StringNOTDBNull(Parameterwert, "")

            Case FBProgramParameterType.INTEGER
                Return IntegerNotDBNull(Parameterwert, 0)

            Case FBProgramParameterType.DOUBLE
                Return DoubleNOTDBNull(Parameterwert, 0)

            Case FBProgramParameterType.BOOLEAN
                Return BooleanNotDBnull(Parameterwert, False)

            Case FBProgramParameterType.DATE
                Return DateNOTDBNull(Parameterwert, #1/1/1900#)

            Case FBProgramParameterType.LONG
                Return LongNotDBNull(Parameterwert, 0)

            Case FBProgramParameterType.PASSWORD
                Parameterwert = StringNOTDBNull(Parameterwert, "")
                ' Stored passwords are decrypted with FBPROTECTIONKEY before being returned.
                Return Text_Entschluesseln(FBPROTECTIONKEY, Parameterwert, True)

        End Select
        ' Reached only when Datentyp matches none of the cases above.
        Return Parameterwert

    End Function

    ''' <summary>
    ''' Looks up the sequence behind the primary-key column of Tabellenname in the Firebird system
    ''' tables and restarts it at 0. Tabellenname is compared with RDB$RELATION_NAME as given, so it
    ''' must match the stored spelling, which is uppercase for unquoted names.
    ''' </summary>
    Function FBGeneratorReset(ByVal Tabellenname As String) As Boolean

        Dim GeneratorSQL As String
        Dim Sql As String = ""
        Dim generatorname As String = ""

        ' Finds the primary-key field through RDB$RELATION_CONSTRAINTS and RDB$INDEX_SEGMENTS,
        ' then reads RDB$GENERATOR_NAME for that field. That column names the sequence of an
        ' identity column.
        generatorname = "SELECT g.RDB$GENERATOR_NAME" &
                        " FROM RDB$RELATION_FIELDS AS g" &
                        " WHERE g.RDB$RELATION_NAME = '" & Replace(Tabellenname, "'", "''") & "' AND " &
                        " g.RDB$FIELD_NAME = (Select f.rdb$field_name" &
                        " FROM rdb$index_segments As f" &
                        " LEFT JOIN rdb$relation_constraints As rc" &
                        " On (rc.rdb$index_name = f.rdb$index_name)" &
                        " WHERE rc.rdb$relation_name = '" & Replace(Tabellenname, "'", "''") & "' AND" &
                        " rc.rdb$constraint_type = 'PRIMARY KEY')"

        ' System-table names are padded CHAR values, so Trim is needed before the name goes into
        ' ALTER SEQUENCE.
        generatorname = FBGetOneStringValue(generatorname, "FEHLERFEHLERFEHLER", Nothing).Trim

        GeneratorSQL = "ALTER SEQUENCE " & generatorname & " RESTART WITH 0;"
        ' Returns whatever FBExecuteSQLNonQuery reports for the ALTER statement.
        Return FBExecuteSQLNonQuery(GeneratorSQL, Nothing, Sql)

    End Function

    ''' <summary>
    ''' Writes one parameter value into the column for its type with a parameterised upsert, and
    ''' returns whether execution succeeded.
    ''' </summary>
    Function FBSetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType, ByVal Parameterwert As Object, Optional ByVal Tablename As String = "APPPARAMETER", Optional ByVal fbcon As FbConnection = Nothing) As Boolean

        Dim Sql As String
        If IsNothing(fbcon) Then fbcon = mdlFBDatenbank.FB_Tabellen

        Parametername = UCase(Parametername)
        Tablename = UCase(Tablename)

        ' UPDATE OR INSERT … MATCHING (Paraname) updates the row with that name if it exists and
        ' inserts it otherwise, so repeated calls never duplicate a name.
        Sql = "UPDATE or insert into " & Tablename & " (Paraname,"
        Select Case Datentyp
            Case FBProgramParameterType.STRING
                Sql &= "STRINGVALUE"
            Case FBProgramParameterType.INTEGER
                Sql &= "INTVALUE"
            Case FBProgramParameterType.DOUBLE
                Sql &= "DBLVALUE"
            Case FBProgramParameterType.BOOLEAN
                Sql &= "BOOLVALUE"
            Case FBProgramParameterType.DATE
                Sql &= "DATEVALUE"
            Case FBProgramParameterType.LONG
                Sql &= "LONGVALUE"
            Case FBProgramParameterType.PASSWORD
                Sql &= "STRINGVALUE"
        End Select
        Sql &= ") values (@Paraname,@Parameterwert) Matching (Paraname);"

        Dim test As New FbCommand(Sql, fbcon)
        test.Parameters.AddWithValue("@Paraname", Parametername)
        ' The value is bound as given, also for PASSWORD. The getter decrypts STRINGVALUE on read,
        ' so a PASSWORD value here must already be in its stored form.
        test.Parameters.AddWithValue("@Parameterwert", Parameterwert)

        ' The command is disposed on both outcomes before the Boolean is returned.
        If Not FBExecuteQueryWithParameter(test).Result Then
            Try
                test.Dispose()
            Catch ex As Exception

            End Try
            Return False
        Else
            Try
                test.Dispose()
            Catch ex As Exception

            End Try
            Return True
        End If

    End Function

    ''' <summary>
    ''' Caches program parameters from APPPARAMETER on the default connection, so each name hits the
    ''' database once per cache lifetime. FBSetProgrammParameter does not update this cache, so
    ''' later writes are not seen through it.
    ''' </summary>
    Function FBHashGetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType) As Object

        Dim value As Object
        ' The key is the name as passed, not uppercased, and the type is not part of it. The first
        ' call's type fixes the cached value for later calls with that name.
        If FBHashProgrammParameter.ContainsKey(Parametername) = False Then
            value = FBGetProgrammParameter(Parametername, Datentyp, "APPPARAMETER", Nothing)
            Try
                ' If the name was added in the meantime, Add throws; the exception is swallowed
                ' and the freshly read value is still returned.
                FBHashProgrammParameter.Add(Parametername, value)

            Catch ex As Exception

            End Try
            Return value
        Else
            Return FBHashProgrammParameter.Item(Parametername)
        End If

    End Function

End Module
