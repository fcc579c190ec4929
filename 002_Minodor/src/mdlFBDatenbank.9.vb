' Provides Firebird helpers: type declarations used by the database module, a routine that moves
' one table's long text columns to another character set and collation by writing the system
' tables, and a parameterized query that returns one integer. Both functions fall back to the
' shared FB_Tabellen connection when none is passed, and they log to Protokoll only when it is
' set. The charset routine runs strictly in order: look up ids, select the affected columns into
' the shared FBDataset, change the database-wide default collation, then patch each column. The
' integer query coordinates with other callers through the shared FB_EXECUTE flag.
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlFBDatenbank
    Public Structure FBDasiScriptStruct
        Dim ProgrammName As String
        Dim Datenbankdateiname As String
    End Structure

    ''' <summary>
    ''' Square brackets let members reuse Visual Basic keywords such as Integer, Date and Boolean as
    ''' plain names.
    ''' </summary>
    Public Enum FBFeldtypen
        TEXT
        SMALLINT
        [INTEGER]
        BIGINT
        FLOAT
        [DOUBLE]
        [DECIMAL]
        [DATE]
        TIME
        TIMESTAMP
        [BYTE]
        MEMO
        [BOOLEAN]
        HTML
    End Enum
    ''' <summary>
    ''' Carries a success flag together with a message text, so a caller can get the outcome and its
    ''' reason from one return value.
    ''' </summary>
    Public Structure FBExecuteQueryWithParameterResult
        Dim Result As Boolean
        Dim Message As String
    End Structure

    Public Enum FBMultipeFieldsType
        [STRING]
        [INTEGER]
        [DOUBLE]
        [BOOLEAN]
        [DATE]
    End Enum

    Public Enum FBSQLUorI_ENUM
        UPDATE
        INSERT
    End Enum
    Public Enum FBProgramParameterType
        [STRING]
        [PASSWORD]
        [INTEGER]
        [DOUBLE]
        [BOOLEAN]
        [DATE]
        [LONG]
    End Enum
    ''' <summary>
    ''' Returns True only when every step succeeds; each failure logs when Protokoll is set and
    ''' jumps to the label hell, which returns False.
    ''' </summary>
    Public Function FBChangeCharSet_Table_and_all_Fields(ByVal Tabellenname As String, Optional ByVal ZielCharacter As String = "UTF8", Optional ByVal ZielCollate As String = "UNICODE_CI", Optional FBCON As FbConnection = Nothing) As Boolean
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        ' The character set id is read from RDB$Collations by matching the collation name against
        ' the character set name; a result of 0 aborts. Quotes are doubled so a name such as O'X
        ' stays inside the literal.
        Dim SQL As String = "Select RDB$CHARACTER_SET_ID from RDB$Collations where RDB$Collations.RDB$COLLATION_NAME='" & ZielCharacter.Replace("'", "''") & "';"

        Dim CharacterSetID As Integer = FBGetIntegerVALUE(SQL, FBCON)
        If CharacterSetID = 0 Then
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Das Ziel Character Set : " & ZielCharacter & " konnte nicht gefunden werden - hier wird abgebrochen.", 999)
            GoTo hell
        End If

        ' Existence is checked by count, and the id read next is not checked, so a collation id of
        ' 0 is not taken for a missing collation.
        SQL = "Select count(*) from RDB$Collations where RDB$Collations.RDB$COLLATION_NAME='" & ZielCollate.Replace("'", "''") & "';"
        If FBGetIntegerVALUE(SQL, FBCON) <= 0 Then
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Die Ziel Collation: " & ZielCollate & " konnte nicht gefunden werden - hier wird abgebrochen.", 999)
            GoTo hell
        End If
        SQL = "Select RDB$COLLATION_ID from RDB$Collations where RDB$Collations.RDB$COLLATION_NAME='" & ZielCollate.Replace("'", "''") & "';"
        Dim CollateID As Integer = FBGetIntegerVALUE(SQL, FBCON)

        ' Selects the non-system columns of Tabellenname whose domain matches one of three
        ' type-code conditions: the first two also need a character length of 200 or more, and the
        ' third needs sub type 1.
        SQL = "SELECT "
        SQL = SQL & " RDB$RELATION_FIELDS.RDB$FIELD_NAME,"
        SQL = SQL & " RDB$RELATION_FIELDS.RDB$RELATION_NAME,"
        SQL = SQL & " RDB$RELATION_FIELDS.RDB$COLLATION_ID,"
        SQL = SQL & " RDB$RELATION_FIELDS.RDB$SYSTEM_FLAG,"
        SQL = SQL & " RDB$FIELDS.RDB$FIELD_TYPE,"
        SQL = SQL & " RDB$FIELDS.RDB$FIELD_NAME as FBFieldname,"
        SQL = SQL & " RDB$FIELDS.RDB$CHARACTER_LENGTH"
        SQL = SQL & " FROM"
        SQL = SQL & " RDB$RELATION_FIELDS"
        SQL = SQL & " LEFT OUTER JOIN RDB$FIELDS ON (RDB$RELATION_FIELDS.RDB$FIELD_SOURCE = RDB$FIELDS.RDB$FIELD_NAME)"
        SQL = SQL & " WHERE"
        SQL = SQL & " (RDB$RELATION_FIELDS.RDB$SYSTEM_FLAG = 0) AND "
        SQL = SQL & " ("
        SQL = SQL & " ((RDB$FIELDS.RDB$FIELD_TYPE = 14) AND (RDB$FIELDS.RDB$CHARACTER_LENGTH > 199)) OR"
        SQL = SQL & " ((RDB$FIELDS.RDB$FIELD_TYPE = 37) AND (RDB$FIELDS.RDB$CHARACTER_LENGTH > 199)) OR"
        SQL = SQL & " ((RDB$FIELDS.RDB$FIELD_TYPE = 261) AND (RDB$FIELDS.RDB$FIELD_SUB_TYPE = 1))) AND"
        SQL = SQL & " (RDB$RELATION_NAME = '" & Tabellenname.Trim.Replace("'", "''") & "')"

        ' The rows land in the shared FBDataset as table "Felder". Only a missing table aborts; an
        ' empty one makes the loop run zero times, so the function returns True after only the
        ' database-wide change.
        FBFillDataset("Felder", 997, "", SQL, "", FBCON, Nothing)
        If IsNothing(FBDataset.Tables("Felder")) Then
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Die SQL Abfrage hat kein Ergebnis geliefert: " & SQL, 999)
            GoTo hell
        End If

        ' The default collation of the target character set changes for the whole database before
        ' any column is touched. Both names are inserted here as identifiers without quote
        ' doubling.
        SQL = "alter character set " & ZielCharacter & " set default collation " & ZielCollate & ";"
        If Not FBExecuteSQLNonQuery(SQL, FBCON, "") Then
            If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Es gab einen Fehler das CharacterSet und die Collation für die komplette Datenbank zu ändern." & vbNewLine & SQL)
            GoTo hell
        End If


        Dim RowUser As DataRow

        For Each RowUser In FBDataset.Tables("Felder").Rows

            ' The character set is changed on the domain row in RDB$FIELDS, found by its name,
            ' before the column's collation is set below.
            SQL = "UPDATE RDB$FIELDS SET RDB$CHARACTER_SET_ID = " & CharacterSetID.ToString & "  WHERE RDB$FIELD_NAME = '" & RowUser("FBFieldname").ToString.Trim & "';"
            If Not FBExecuteSQLNonQuery(SQL, FBCON, "") Then
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Es gab einen Fehler beim Versuch das Characterset für das Zielfeld: " & RowUser("FBFieldname").ToString.Trim & " (" & RowUser("RDB$FIELD_NAME").ToString.Trim & "/" & RowUser("RDB$RELATION_NAME").ToString.Trim & ") zu setzen." & vbNewLine & SQL, 999)
                ' Stops at the first failing row; updates already made for earlier rows are not
                ' reverted here.
                GoTo hell
            End If

            ' The filter is only the domain name, so every column in any table that uses this
            ' domain receives the new collation, not just columns of Tabellenname.
            SQL = "UPDATE RDB$RELATION_FIELDS SET RDB$COLLATION_ID = " & CollateID.ToString & " WHERE (RDB$FIELD_SOURCE = '" & RowUser("FBFieldname").ToString.Trim & "');"
            If Not FBExecuteSQLNonQuery(SQL, FBCON, "") Then
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Es gab einen Fehler beim Versuch die Collation das Zielfeld: " & RowUser("FBFieldname").ToString & " (" & RowUser("RDB$FIELD_NAME").ToString.Trim & "/" & RowUser("RDB$RELATION_NAME").ToString.Trim & ") zu setzen." & vbNewLine & SQL, 999)
                GoTo hell
            End If
        Next

        Return True
hell:
        Return False
    End Function
    ''' <summary>
    ''' Runs a parameterized scalar query and returns its value as Integer. It returns -9999 when
    ''' execution or conversion throws, and 0 when no row comes back, because
    ''' Convert.ToInt32(Nothing) yields 0.
    ''' </summary>
    Public Function FBSQLGetIntegerValue_With_Parameter(ByVal FBSQLAbfrage As String, ByVal ParameterHash As Hashtable, Optional ByVal fbcon As FbConnection = Nothing) As Integer

        If IsNothing(fbcon) Then fbcon = FB_Tabellen

        Dim FBCOMD As New FbCommand
        Dim OUT_Integer As Integer = -9999
        Dim ii As Integer = 0
        ' Waits at most 500 × 10 ms, about five seconds, for the shared FB_EXECUTE flag to clear,
        ' then claims the flag whether or not it cleared.
        While FB_EXECUTE And ii < 500
            System.Threading.Thread.Sleep(10)
            ii = ii + 1
        End While
        FB_EXECUTE = True

        If Not IsNothing(FBCOMD) Then FBCOMD.Dispose()
        FBCOMD = New FbCommand(FBSQLAbfrage, fbcon)

        ' ParameterHash must not be Nothing. Keys without a leading @ get one added, so both "ID"
        ' and "@ID" bind as "@ID".
        For Each VARIABLE As DictionaryEntry In ParameterHash
            Dim KV As DictionaryEntry = VARIABLE
            If KV.Key.ToString.StartsWith("@") Then
                FBCOMD.Parameters.AddWithValue(KV.Key.ToString, KV.Value)
            Else
                FBCOMD.Parameters.AddWithValue("@" & KV.Key.ToString, KV.Value)
            End If

        Next

        Try
            OUT_Integer = Convert.ToInt32(FBCOMD.ExecuteScalar)
        Catch ex As Exception
            Meldung = FBSQLAbfrage & " - " & GetCallingProcedure() & " - " & ex.Message & vbNewLine & ex.StackTrace
            ' The logged text lists the command, the caller and the exception message, followed by
            ' one "name: value;" line per parameter, with StringNOTDBNull given "" as its
            ' fallback.
            Meldung = "FBSQLGetIntegerValue_With_Parameter: " & vbNewLine & FBCOMD.CommandText & vbNewLine & GetCallingProcedure() & vbNewLine & ex.Message & vbNewLine & " PARAMETER: " & vbNewLine
            For iz As Integer = 0 To FBCOMD.Parameters.Count - 1
                Meldung = Meldung & FBCOMD.Parameters(iz).ParameterName & ": " & StringNOTDBNull(FBCOMD.Parameters(iz).Value, "") & ";" & vbNewLine
            Next
            If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
        End Try
        Try
            If Not IsNothing(FBCOMD) Then FBCOMD.Dispose()
        Catch ex As Exception
        End Try
        ' Both Try blocks swallow their exceptions, so the flag is released after success and
        ' after failure alike.
        FB_EXECUTE = False

        Return OUT_Integer

    End Function


End Module
