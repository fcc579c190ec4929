' Helper functions that run SQL against a Firebird database. Some read a single number, some set
' up schema objects (fields, indexes, tables, sequences) only when they are absent, and one
' changes a column's length. Every function uses FB_Tabellen when no connection is passed.
' Functions that execute commands themselves share the module flag FB_EXECUTE. Each waits up to
' about five seconds (500 × 10 ms) for the flag to clear, sets it while its command runs, then
' clears it. Errors are mostly swallowed, written to Meldung and logged through Protokoll when
' that object exists.
Option Explicit On

Imports FirebirdSql.Data.FirebirdClient

Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Data
Imports System.Reflection
Imports System.Resources

Imports System.Management
Imports System.Drawing.Printing


Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Returns the first column of the first row of Abfrage as a Long. A DBNull result, and any
    ''' execution error, both yield 0, so a caller cannot tell a real zero from a failure. Failures
    ''' are logged with entry code 999 and the calling procedure's name.
    ''' </summary>
    Public Function FBGetLongVALUE(Abfrage As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Long

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim ResultValue As Long

        Dim cmdquery As FbCommand = New FbCommand(Abfrage, FB_Connection)

        Dim k As Integer = 0
        ' Waits for the shared FB_EXECUTE flag to clear, but for no more than 500 rounds of 10 ms.
        ' After that it proceeds anyway and takes the flag regardless.
        Do While FB_EXECUTE And k < 500
            k = k + 1
            Thread.Sleep(10)
        Loop
        FB_EXECUTE = True

        Try
            ResultValue = LongNotDBNull(cmdquery.ExecuteScalar, 0)
        Catch ex As Exception
            ResultValue = 0
            Meldung = ex.Message & vbCrLf & GetCallingProcedure()
            Try
                If IsNothing(Protokoll) = False Then
                    Protokoll.WriteEntry("FBGetLongValue: " & Meldung, 999)
                End If
            Catch ex1 As Exception
            End Try
        End Try

        Try
            cmdquery.Dispose()
        Catch ex As Exception
        End Try

        ' Clears the flag on both paths so that other helpers do not have to sit out the full
        ' wait.
        FB_EXECUTE = False

        Return ResultValue
    End Function


    ''' <summary>
    ''' Integer counterpart of FBGetLongVALUE with the same waiting, flag handling and error rules.
    ''' A null result or an error returns 0.
    ''' </summary>
    Public Function FBGetIntegerVALUE(Abfrage As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Integer

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim ResultValue As Integer

        Dim cmdquery As FbCommand = New FbCommand(Abfrage, FB_Connection)

        Dim k As Integer = 0
        Do While FB_EXECUTE And k < 500
            k = k + 1
            Thread.Sleep(10)
        Loop
        FB_EXECUTE = True

        Try
            ResultValue = IntegerNotDBNull(cmdquery.ExecuteScalar, 0)
        Catch ex As Exception
            ResultValue = 0
            Meldung = ex.Message & vbCrLf & GetCallingProcedure()
            Try
                If IsNothing(Protokoll) = False Then
                    Protokoll.WriteEntry("FBGetIntegerValue: " & Meldung, 999)
                End If
            Catch ex1 As Exception
            End Try
        End Try

        Try
            cmdquery.Dispose()
        Catch ex As Exception
        End Try

        FB_EXECUTE = False

        Return ResultValue
    End Function


    ''' <summary>
    ''' Automatikwert als Long holen
    ''' </summary>
    Public Function FBGetAutoInc(Tabellenname As String, Tabellenfeld As String, Generatorname As String, Optional ByVal FBCON As FbConnection = Nothing) As Long


        If IsNothing(FBCON) Then FBCON = FB_Tabellen

        Dim maxwert As Long
        ' The default connection reads the maximum through FBGetMaxNummer. Any other connection
        ' runs a plain SELECT MAX on upper-cased names through FBGetLongVALUE. An empty table
        ' yields 0 there.
        If FBCON Is FB_Tabellen Then
            maxwert = FBGetMaxNummer(UCase(Tabellenname), UCase(Tabellenfeld))
        Else
            maxwert = FBGetLongVALUE("SELECT MAX(" & UCase(Tabellenfeld) & ") FROM " & UCase(Tabellenname), FBCON)
        End If

        ' Reading from Rdb$database, which has exactly one row, lets gen_id be evaluated once and
        ' advances the generator by 1.
        Dim fbq As String = "SELECT gen_id(" & Generatorname & ", 1) AS id FROM Rdb$database"
        Dim cmd As FbCommand = New FbCommand(fbq, FBCON)

        Dim ResultValue As Long
        Dim k As Integer = 0
        Do While FB_EXECUTE And k < 500
            k = k + 1
            Thread.Sleep(10)
        Loop
        FB_EXECUTE = True

        Try
            ResultValue = LongNotDBNull(cmd.ExecuteScalar, 0)
        Catch ex As Exception
            ResultValue = -1
        End Try

        Try
            cmd.Dispose()
        Catch ex As Exception
        End Try

        FB_EXECUTE = False

        ' The sequence is resynchronised only when it has not moved past the table. With a table
        ' maximum of 120 and gen_id returning 100, the generator is set to 122. A result of -1
        ' from a failed gen_id skips this step.
        If ResultValue <= maxwert And ResultValue >= 0 Then
            fbq = "SET GENERATOR " & Generatorname & " TO " & CStr(maxwert + 2) & ";"
            cmd = New FbCommand(fbq, FBCON)
            k = 0
            Do While FB_EXECUTE And k < 500
                k = k + 1
                Thread.Sleep(10)
            Loop
            FB_EXECUTE = True

            Try
                cmd.ExecuteNonQuery()
                ' Returns the value the generator was just set to. The next gen_id call will
                ' therefore produce maxwert + 3, one above this result.
                ResultValue = maxwert + 2
            Catch ex As Exception
                Meldung = ex.Message & vbCrLf & GetCallingProcedure()
                Try
                    If IsNothing(Protokoll) = False Then
                        Protokoll.WriteEntry("FBGETAUTOINC: " & Meldung, 999)
                    End If
                Catch ex1 As Exception
                End Try
            End Try
        End If

        Try
            cmd.Dispose()
        Catch ex As Exception
        End Try

        FB_EXECUTE = False

        Return ResultValue

    End Function


    ''' <summary>
    ''' Ermitteln der aktuellen Feldgröße
    ''' </summary>
    Public Function FBFeldgroesse(Tabellenname As String, Tabellenfeld As String, Optional ByVal FBCON As FbConnection = Nothing) As Integer
        Dim fbq As String
        Dim cmd As FbCommand = Nothing
        Dim ResultValue As Integer = 0

        Dim drRead As FbDataReader = Nothing
        Dim dt As DataTable

        If IsNothing(FBCON) Then
            Tabellenname = UCase(Tabellenname)
            Tabellenfeld = UCase(Tabellenfeld)
            FBCON = FB_Tabellen
            fbq = "Select " & Tabellenfeld & " from " & Tabellenname
        Else
            fbq = "SELECT """ & Tabellenfeld & """ FROM """ & Tabellenname & """"
        End If

        Try
            cmd = New FbCommand(fbq, FBCON)
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Feldlänge zu bestimmen: " & ex.Message & vbCrLf
            Meldung = Meldung & "Tabellenname: " & Tabellenname & " - Feldname: " & Tabellenfeld
            Try
                If IsNothing(Protokoll) = False Then
                    Protokoll.WriteErrorEntry(Meldung)
                End If
            Catch ex1 As Exception
            End Try
            ResultValue = 0
            ' getout closes the reader, clears the flag and disposes the command. Each of those
            ' steps sits in its own Try because drRead or cmd may still be Nothing on this path.
            GoTo getout
        End Try


        Dim k As Integer = 0
        Do While FB_EXECUTE And k < 500
            k = k + 1
            Thread.Sleep(10)
        Loop
        FB_EXECUTE = True


        Try
            ' The reader is only used for its schema table. No rows are read.
            drRead = cmd.ExecuteReader
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Feldlänge zu bestimmen: " & ex.Message & vbCrLf
            Meldung = Meldung & "Tabellenname: " & Tabellenname & " - Feldname: " & Tabellenfeld

            Try
                If IsNothing(Protokoll) = False Then
                    Protokoll.WriteErrorEntry(Meldung)
                End If
            Catch ex1 As Exception
            End Try
            ResultValue = 0
            GoTo getout
        End Try

        Try
            dt = drRead.GetSchemaTable
            For Each row As DataRow In dt.Rows
                ' The first schema column is compared case-insensitively with the requested field.
                ' With the upper-cased default path, "name" and "NAME" both match.
                If LCase(CStr(row(0))) = Tabellenfeld.ToLower Then
                    If row("DataType").ToString = "System.String" Then
                        ' ColumnSize is taken only when the .NET type is System.String. Numeric
                        ' and date columns leave ResultValue at 0.
                        ResultValue = CInt(row("ColumnSize"))
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

getout:

        Try
            drRead.Close()
        Catch ex As Exception
        End Try

        FB_EXECUTE = False


        Try
            cmd.Dispose()
        Catch ex As Exception
        End Try

        Return ResultValue
    End Function

    ''' <summary>
    ''' Ändern der Feldgröße auf den angegebenen Wert.
    ''' </summary>
    Public Function FBFeldgroesse_Aendern(Tabellenname As String,
            Tabellenfeld As String, ByVal Neue_Groesse As Integer,
            Optional ByVal FBCON As FbConnection = Nothing) As Boolean
        Dim ConnectionID As Integer = 0
        Dim tid As String = ""
        Dim achtung As String = ""

        If IsNothing(FBCON) Then FBCON = FB_Tabellen

        Dim fbq As String = "ALTER TABLE " & Tabellenname & "  ALTER COLUMN " & Tabellenfeld & " TYPE VARCHAR(" & Neue_Groesse & ");"


        ' achtung is read after this call as the error text of the ALTER. It stays empty when the
        ' statement produced no message.
        FBFeldgroesse_Aendern = FBExecuteSQLNonQuery(fbq, FBCON, achtung)

        If achtung <> "" Then
            If achtung.Contains("concurrent transaction number is") Then
                ' 32 is the length of the searched phrase, and Mid is 1-based, so this takes
                ' everything after the phrase. For "... concurrent transaction number is 4711" tid
                ' becomes "4711".
                tid = Mid(achtung, InStr(achtung, "concurrent transaction number is") + 32).Trim
                ' The monitoring tables map the transaction to its attachment. This lookup and the
                ' following delete run on the default connection, not on FBCON.
                ConnectionID = FBGetIntegerVALUE("Select MON$ATTACHMENT_ID from MON$TRANSACTIONS where MON$TRANSACTION_ID=" & tid)
                If ConnectionID > 0 Then
                    ' In Firebird, deleting a row from MON$ATTACHMENTS disconnects that
                    ' attachment, which ends the blocking transaction before the retry.
                    Dim dell As String = "DELETE FROM MON$ATTACHMENTS WHERE MON$ATTACHMENT_ID = " & ConnectionID.ToString
                    Dim achtungdelete As String = ""
                    FBExecuteSQLNonQuery(dell, Nothing, achtungdelete)
                    FBFeldgroesse_Aendern = FBExecuteSQLNonQuery(fbq, FBCON, achtung)
                    If FBFeldgroesse_Aendern = False Then
                        Meldung = "ES wurde versucht die Feldgröße eines Datensatzfeldes zu ändern - das klappt nicht. Protokoll ansehen!"
                        If IsNothing(Protokoll) = False Then Protokoll.WriteErrorEntry(Meldung)
                    End If

                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Gives a field a value in a table. If the table has no rows yet, one row is inserted
    ''' containing only this field. Otherwise every row where the field is NULL is updated, and
    ''' non-NULL values are left as they are.
    ''' </summary>
    Public Function FBInitField(Tabellenname As String, Tabellenfeld As String,
            ByVal Feldtyp As FBFeldtypen, wert As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        FBInitField = True ' Annahme, dass alles glatt gehen wird.

        Dim cmdstr As String
        ' A record count of 0 selects the INSERT branch. Any other count, including a possible
        ' error value, leads to the UPDATE.
        Dim fehlersuche As Integer = FBGetRecordcount(Tabellenname, "", FB_Connection)
        If fehlersuche = 0 Then
            '' Es steht noch ÜBERHAUPT KEIN DATENSATZ drin. Wir müssen erst einen erzeugen.

            cmdstr = "INSERT into " & Tabellenname & "(" & Tabellenfeld & " ) "
            ' Text, memo and date/time types are written as SQL string literals with apostrophes
            ' doubled, so O'Neil becomes 'O''Neil'. All other types are inserted into the
            ' statement unquoted and must already be valid SQL literals.
            If Feldtyp = FBFeldtypen.MEMO Or Feldtyp = FBFeldtypen.TEXT Or Feldtyp = FBFeldtypen.DATE Or Feldtyp = FBFeldtypen.TIME Or Feldtyp = FBFeldtypen.TIMESTAMP Then
                cmdstr = cmdstr & " values ('" & Replace(wert, "'", "''") & "');"
            Else
                cmdstr = cmdstr & " values (" & wert & ");"
            End If
        Else
            If Feldtyp = FBFeldtypen.MEMO Or Feldtyp = FBFeldtypen.TEXT Or Feldtyp = FBFeldtypen.DATE Or Feldtyp = FBFeldtypen.TIME Or Feldtyp = FBFeldtypen.TIMESTAMP Then
                cmdstr = "UPDATE " & Tabellenname & " SET " & Tabellenfeld & " = '" & Replace(wert, "'", "''") & "' where " & Tabellenfeld & " IS NULL;"
            Else
                cmdstr = "UPDATE " & Tabellenname & " SET " & Tabellenfeld & " = " & wert & " where " & Tabellenfeld & " IS NULL;"
            End If
        End If

        ' The function reports the statement's result.
        Dim perle As String = ""
        FBInitField = FBExecuteSQLNonQuery(cmdstr, FB_Connection, perle)

    End Function


    ''' <summary>
    ''' Adds a column to a table unless RDB$RELATION_FIELDS already lists it. Returns True both when
    ''' the column was already there and when the ALTER TABLE succeeds.
    ''' </summary>
    Public Function FBCreateTableField(Tabellenname As String, Tabellenfeld As String, Feldtyp As FBFeldtypen,
                            Null_erlaubt As Boolean, Feldgroesse As Integer, Unique As Boolean,
                            Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        ' Legt ein Tabellenfeld an, wenn es noch NICHT VORHANDEN IST.

        Dim cmdstr As String

        ' Unquoted identifiers are stored in upper case, and the ALTER below uses quoted
        ' upper-case names, so upper-casing here makes the lookup match either way.
        cmdstr = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "
        cmdstr = cmdstr & " WHERE RDB$FIELD_NAME = '" & UCase(Tabellenfeld) & "'"
        cmdstr = cmdstr & " and RDB$Relation_Name = '" & UCase(Tabellenname) & "';"

        Dim antwortstring As String = FBGetOneStringValue(cmdstr, "", FB_Connection)

        If IsNothing(antwortstring) = False Then
            If antwortstring <> "" Then
                '' ist schon vorhanden - super!
                Return True
            End If
        End If

        cmdstr = "ALTER TABLE """ & UCase(Tabellenname) & """ ADD """ & UCase(Tabellenfeld) & """ "
        Select Case Feldtyp
            Case FBFeldtypen.TEXT
                cmdstr = cmdstr & "VARCHAR(" & CStr(Feldgroesse) & ")"
            Case FBFeldtypen.BIGINT
                cmdstr = cmdstr & "BIGINT"
            Case FBFeldtypen.SMALLINT
                cmdstr = cmdstr & "SMALLINT"
            Case FBFeldtypen.BOOLEAN
                ' BOOLEAN has no type of its own here and is stored as SMALLINT, just like BYTE.
                cmdstr = cmdstr & "SMALLINT"
            Case FBFeldtypen.INTEGER
                cmdstr = cmdstr & "INTEGER"
            Case FBFeldtypen.FLOAT
                cmdstr = cmdstr & "FLOAT"
            Case FBFeldtypen.DOUBLE
                cmdstr = cmdstr & "DOUBLE PRECISION"
            Case FBFeldtypen.DECIMAL
                cmdstr = cmdstr & "DECIMAL"
            Case FBFeldtypen.TIME
                cmdstr = cmdstr & "TIME"
            Case FBFeldtypen.DATE
                cmdstr = cmdstr & "DATE"
            Case FBFeldtypen.TIMESTAMP
                cmdstr = cmdstr & "TIMESTAMP"
            Case FBFeldtypen.BYTE
                ' BYTE is stored as SMALLINT.
                cmdstr = cmdstr & "SMALLINT"
            Case FBFeldtypen.MEMO
                ' The MEMO clause already ends in a semicolon. NOT NULL is therefore never
                ' appended for MEMO, even when Null_erlaubt is False.
                cmdstr = cmdstr & "BLOB SUB_TYPE TEXT SEGMENT SIZE 20;"
        End Select
        cmdstr = cmdstr & " "

        If Null_erlaubt = False Then
            If Feldtyp <> FBFeldtypen.MEMO Then
                cmdstr = cmdstr & "NOT NULL"
            End If
        End If

        ' UNIQUE is added after the optional NOT NULL, giving e.g. VARCHAR(40) NOT NULL UNIQUE.
        If Unique = True Then
            cmdstr = cmdstr & " UNIQUE"
        End If

        FBCreateTableField = False
        Dim rettext As String = ""
        If FBExecuteSQLNonQuery(cmdstr, FB_Connection, rettext) Then FBCreateTableField = True


    End Function


    ''' <summary>
    ''' Creates an index on one column unless an index of that name already exists on the table.
    ''' Returns False only when it exists. Otherwise it returns True once the CREATE has been
    ''' issued, whatever the result of that statement.
    ''' </summary>
    Public Function FBCreateTableFieldIndex(Tabellenname As String, Tabellenfeld As String, Indexbezeichnung As String, unique As Boolean, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim cmdstr As String

        ' Spaces are removed from the field name, and the name is then double-quoted in the
        ' CREATE. It must therefore match the stored column name exactly, including case.
        Tabellenfeld = Replacestr(Tabellenfeld, " ", "")  ' leerzeichen aus tabellenfeldname rausnehmen
        Indexbezeichnung = UCase(Indexbezeichnung)

        cmdstr = " SELECT first 1 (RDB$INDEX_NAME) FROM RDB$INDICES "
        cmdstr = cmdstr & " WHERE upper(RDB$INDEX_NAME) = '" & Indexbezeichnung & "'"
        ' Only the stored names are upper-cased in this comparison. Tabellenname is inserted as
        ' given, so it matches only when it is passed in upper case.
        cmdstr = cmdstr & " and upper(RDB$Relation_Name) = '" & Tabellenname & "';"

        Dim antwortstring As String = FBGetOneStringValue(cmdstr, "", FB_Connection)
        If IsNothing(antwortstring) = False Then
            If antwortstring <> "" Then
                ' existiert bereits
                Return False
            End If
        End If

        If unique Then
            cmdstr = "CREATE UNIQUE INDEX " & Indexbezeichnung & " ON " & Tabellenname & " (""" & Tabellenfeld & """);"
        Else
            cmdstr = "CREATE INDEX " & Indexbezeichnung & " ON " & Tabellenname & " (""" & Tabellenfeld & """);"
        End If

        FBExecuteSQLNonQuery(cmdstr, FB_Connection, "")
        FBCreateTableFieldIndex = True
    End Function


    ''' <summary>
    ''' Reads the list of non-system relations and scans it on the client for Tabellenname in upper
    ''' case. A failed query or read leaves the result False.
    ''' </summary>
    Public Function FBCheckIfTableExists(Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim cmdstr As String
        cmdstr = "select rdb$relation_name from rdb$relations where rdb$system_flag is null or rdb$system_flag = 0 and rdb$view_blr is null "

        '' Die aktuell verfügbaren Tabellen holen ''
        Dim cmd As FbCommand = New FbCommand(cmdstr, FB_Connection)
        FBCheckIfTableExists = False

        Dim k As Integer = 0
        Do While FB_EXECUTE And k < 500
            k = k + 1
            Thread.Sleep(10)
        Loop
        FB_EXECUTE = True

        Dim reader As FbDataReader = Nothing
        Try
            reader = cmd.ExecuteReader
        Catch ex As Exception
        End Try
        If IsNothing(reader) = False Then
            Try
                While reader.Read
                    ' RDB$RELATION_NAME is a fixed-length CHAR column padded with blanks, so it is
                    ' trimmed before it is compared with the upper-cased name.
                    If Trim(CStr(reader("RDB$RELATION_NAME"))) = UCase(Tabellenname) Then  ' tabelle in tabellenliste
                        FBCheckIfTableExists = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
            End Try
        End If

        Try
            If IsNothing(reader) = False Then reader.Close()
        Catch ex As Exception
        End Try
        Try
            cmd.Dispose()
        Catch ex As Exception
        End Try


        FB_EXECUTE = False


    End Function


    ''' <summary>
    ''' Looks up the upper-cased table name directly in RDB$RELATIONS, so views count as well. An
    ''' empty lookup result means the table does not exist.
    ''' </summary>
    Public Function FBExistsTable(Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim cmdstr As String
        Dim ersatz As String

        cmdstr = "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS " &
            " WHERE RDB$RELATION_NAME = '" & UCase(Tabellenname) & "' ;"

        ersatz = FBGetOneStringValue(cmdstr, "", FB_Connection)
        If ersatz = "" Then
            FBExistsTable = False
        Else
            FBExistsTable = True
        End If


    End Function


    ''' <summary>
    ''' An empty Tabellenname searches index names across all tables. Neither name is upper-cased,
    ''' so both must be given exactly as stored.
    ''' </summary>
    Public Function FBExistsIndex(Tabellenname As String, Indexname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim cmdstr As String


        If Tabellenname = "" Then
            cmdstr = " SELECT first 1 (RDB$INDEX_NAME) FROM RDB$INDICES "
            cmdstr = cmdstr & " WHERE RDB$INDEX_NAME = '" & Indexname & "';"
        Else
            cmdstr = " SELECT first 1 (RDB$INDEX_NAME) FROM RDB$INDICES "
            cmdstr = cmdstr & " WHERE RDB$INDEX_NAME = '" & Indexname & "'"
            cmdstr = cmdstr & " and RDB$Relation_Name = '" & Tabellenname & "';"
        End If

        Dim antwortstring As String = FBGetOneStringValue(cmdstr, "", FB_Connection)
        If antwortstring.Trim <> "" Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' True when a generator with exactly this name is present in RDB$GENERATORS. Nothing or an
    ''' empty lookup result gives False.
    ''' </summary>
    Public Function FBExistsGenerator(Generatorname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        FBExistsGenerator = False
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim cmdstr As String

        cmdstr = " SELECT first 1 (RDB$GENERATOR_NAME) FROM RDB$GENERATORS "
        cmdstr = cmdstr & " WHERE RDB$GENERATOR_NAME = '" & Generatorname & "';"

        Dim antwortstring As String = FBGetOneStringValue(cmdstr, "", FB_Connection)
        If IsNothing(antwortstring) = False Then
            If antwortstring <> "" Then
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' True when a trigger of this name exists for the given table. Both names are compared as
    ''' passed, without upper-casing.
    ''' </summary>
    Public Function FBExistsTRIGGER(Tabellenname As String, Triggername As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        FBExistsTRIGGER = False
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim cmdstr As String

        cmdstr = " SELECT first 1 (RDB$TRIGGER_NAME) FROM RDB$TRIGGERS "
        cmdstr = cmdstr & " WHERE RDB$TRIGGER_NAME = '" & Triggername & "'"
        cmdstr = cmdstr & " and RDB$Relation_Name = '" & Tabellenname & "';"

        Dim antwortstring As String = FBGetOneStringValue(cmdstr, "", FB_Connection)
        If IsNothing(antwortstring) = False Then
            If antwortstring <> "" Then
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates a table whose only column is a BIGINT primary key. A sequence and a trigger are then
    ''' set up for that key using Kurzname. Returns False when the table already exists or the
    ''' CREATE fails. The result does not depend on whether the generator or trigger could be
    ''' created.
    ''' </summary>
    Public Function FBCreateTable(Tabellenname As String, Kurzname As String, autoincfieldname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim cmdstr As String
        cmdstr = "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS "
        cmdstr = cmdstr & " WHERE RDB$RELATION_NAME = '" & UCase(Tabellenname) & "' ;"

        If FBGetOneStringValue(cmdstr, "", FB_Connection) <> "" Then Return False

        cmdstr = "CREATE TABLE """ & UCase(Tabellenname) & """" & " ( " &
                UCase(autoincfieldname) & " BIGINT NOT NULL PRIMARY KEY );"
        FBCreateTable = FBExecuteSQLNonQuery(cmdstr, FB_Connection, "")

        If FBCreateTable = True Then
            ' The trigger is only created when FBCreateGenerator reports that it created a new
            ' sequence, so a sequence that already exists leaves the trigger out.
            If FBCreateGenerator(autoincfieldname, Kurzname, FB_Connection) Then
                FBCreateTrigger(UCase(Tabellenname), autoincfieldname, Kurzname, FB_Connection)
            End If

        End If

    End Function

    ''' <summary>
    ''' Legt einen Generator an
    ''' </summary>
    Public Function FBCreateGenerator(Feldname As String, Kurzname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim cmdstr As String

        FBCreateGenerator = False
        cmdstr = "SELECT RDB$GENERATOR_NAME FROM RDB$GENERATORS "
        cmdstr = cmdstr & " WHERE RDB$GENERATOR_NAME = 'G" & UCase(Kurzname) & "_" & UCase(Feldname) & " ' ;"
        If FBGetOneStringValue(cmdstr, "", FB_Connection) = "" Then
            cmdstr = "CREATE SEQUENCE G" & UCase(Kurzname) & "_" & UCase(Feldname) & ";"
            FBExecuteSQLNonQuery(cmdstr, FB_Connection, "")

            cmdstr = "ALTER SEQUENCE G" & UCase(Kurzname) & "_" & UCase(Feldname) & " RESTART WITH 1;"

            FBExecuteSQLNonQuery(cmdstr, FB_Connection, "")
            FBCreateGenerator = True
        End If
    End Function

End Module
