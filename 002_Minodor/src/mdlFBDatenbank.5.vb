' Reads single field values from Firebird tables and returns them as Date, Integer, Boolean,
' Double or String, and also offers helpers that remove duplicate values and reconnect to the
' database. Each reader builds a one-column SELECT for one row and converts the scalar, falling
' back to a default on null or error. When no ID is passed, a reader takes a cached parameter-row
' ID if one is set, or otherwise the lowest ID in the table. All readers share the module flag
' FB_EXECUTE as a busy marker. They wait for it to clear, set it while their command runs, and
' clear it after disposing the command.
Imports FirebirdSql.Data.FirebirdClient
Imports System.IO.File


Partial Module mdlFBDatenbank

	Public Function FBGetDataSQLDate(Feldname As String, Optional Tablename As String = "BPPARAMETER",
									 Optional ID As Long = 0, Optional FBCON As FbConnection = Nothing) As Date
		' A missing connection falls back to the module's shared FB_Tabellen connection.
		If IsNothing(FBCON) Then FBCON = mdlFBDatenbank.FB_Tabellen
		' Firebird stores unquoted identifiers in upper case, so the names are uppercased before
		' they go into the SQL text. The Tablename comparisons below also rely on this.
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)
		' An ID of 0 means no row was chosen, so one is resolved here. The cached IDs spare a MIN
		' query for the parameter tables. Only this Date reader also knows BPPARAMETER2.
		If ID = 0 Then
			If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
				ID = BPParameter_ID
			ElseIf Tablename = "BPPARAMETER2" And BPParameter2_ID <> 0 Then
				ID = BPParameter2_ID
			Else
				' The row with the smallest ID serves as the table's default record. For an empty
				' table MIN yields null, which IntegerNotDBNull turns into the fallback 0.
				Dim SQL_MIN As String = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
				Dim Command_MIN As FbCommand = New FbCommand(SQL_MIN, FBCON)
				Dim j As Integer = 0
				' Waits at most 500 × 10 ms, about five seconds, for another reader to clear
				' FB_EXECUTE. After that it goes ahead and takes the flag anyway.
				While FB_EXECUTE And j < 500
					Threading.Thread.Sleep(10)
					j += 1
				End While
				FB_EXECUTE = True

				Try
					ID = IntegerNotDBNull(Command_MIN.ExecuteScalar, 0)
				Catch ex As Exception
					' On a failed MIN query this reader falls back to row 1, while the Integer,
					' Boolean and Double readers fall back to 0.
					ID = 1
				End Try

				Try
					Command_MIN.Dispose()
				Catch ex As Exception
				End Try

				' The flag is released between the MIN query and the value query, so another
				' caller may slip in between them.
				FB_EXECUTE = False
			End If
		End If

		' The ID is concatenated as a number. If no row matches, ExecuteScalar returns Nothing and
		' the conversion below yields the default.
		Dim SQL As String = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
		Dim Command As New FbCommand(SQL, FBCON)
		Dim i As Integer = 0
		While FB_EXECUTE And i < 500
			Threading.Thread.Sleep(10)
			i += 1
		End While
		FB_EXECUTE = True

		Dim tmpDate As Date
		Try
			' A null field or a missing row gives the same fallback date that the catch branch
			' uses.
			tmpDate = DateNOTDBNull(Command.ExecuteScalar, New Date(1900, 1, 1))
		Catch ex As Exception
			tmpDate = CDate("1.1.1900")
			' The diagnostic text holds the caller, field, table and ID, and it is written to
			' Protokoll with event id 999 when a log exists.
			Meldung = ex.Message & vbNewLine & GetCallingProcedure()
			Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename
			Meldung = Meldung & " - ID: " & ID.ToString
			Try
				If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGETDATASQLDate: " & Meldung, 999)
			Catch ex2 As Exception
			End Try
			' Only the German NullReferenceException text escalates to a fatal dialog and
			' Programm_Abbruch. Any other error just returns the fallback date.
			If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
				Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
				Meldung += "Das Programm muss beendet werden."
				Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
				MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
				Programm_Abbruch()
			End If
		End Try
		Try
			Command.Dispose()
		Catch ex As Exception
		End Try
		' The flag is cleared only after disposal, so the next reader waits until this command is
		' fully released.
		FB_EXECUTE = False

		Return tmpDate
	End Function

	''' <summary>
	''' Same flow as the Date reader, but without the BPPARAMETER2 cache, and a failed MIN query
	''' gives ID 0.
	''' </summary>
	Public Function FBGetDataSQLInteger(Feldname As String, Optional Tablename As String = "BPPARAMETER",
										Optional ID As Long = 0, Optional FBCON As FbConnection = Nothing) As Integer
		If IsNothing(FBCON) Then FBCON = mdlFBDatenbank.FB_Tabellen
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)
		If ID = 0 Then
			If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
				ID = BPParameter_ID
			Else

				Dim SQL_MIN As String = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
				Dim Command_MIN As FbCommand = New FbCommand(SQL_MIN, FBCON)
				Dim j As Integer = 0
				While FB_EXECUTE And j < 500
					Threading.Thread.Sleep(10)
					j += 1
				End While
				FB_EXECUTE = True

				Try
					ID = IntegerNotDBNull(Command_MIN.ExecuteScalar, 0)
				Catch ex As Exception
					ID = 0
				End Try

				Try
					Command_MIN.Dispose()
				Catch ex As Exception
				End Try
				FB_EXECUTE = False
			End If
		End If

		Dim SQL As String = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
		Dim i As Integer = 0
		While FB_EXECUTE And i < 500
			Threading.Thread.Sleep(10)
			i += 1
		End While
		FB_EXECUTE = True

		Dim tmpint As Integer
		Dim Command As FbCommand
		Command = New FbCommand(SQL, FBCON)
		Try
			' A null field or a missing row becomes 0 through IntegerNotDBNull.
			tmpint = IntegerNotDBNull(Command.ExecuteScalar, 0)
		Catch ex As Exception
			Meldung = ex.Message & vbNewLine & GetCallingProcedure()
			Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename
			Meldung = Meldung & " - ID: " & ID.ToString
			Try
				If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGETDATASQLInteger: " & Meldung, 999)
			Catch ex2 As Exception
			End Try
			If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
				Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
				Meldung += "Das Programm muss beendet werden."
				Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
				MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
				Programm_Abbruch()
			End If
			' Reset after the log and the dialog, so any failure returns 0.
			tmpint = 0
		End Try
		Try
			Command.Dispose()
		Catch ex As Exception
		End Try
		FB_EXECUTE = False

		Return tmpint
	End Function

	''' <summary>
	''' Reads the field as an integer and maps it to Boolean. The ID resolution and the flag
	''' handling are the same as in the other readers.
	''' </summary>
	Public Function FBGetDataSQLBoolean(Feldname As String, Optional Tablename As String = "BPPARAMETER",
										Optional ID As Long = 0, Optional FBCon As FbConnection = Nothing _
										) As Boolean

		Dim j As Integer
		Dim Changed As Boolean
		If IsNothing(FBCon) Then FBCon = mdlFBDatenbank.FB_Tabellen
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)
		If ID = 0 Then
			If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
				ID = BPParameter_ID
			Else

				Dim SQL_MIN As String = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
				Dim Command_MIN As FbCommand = New FbCommand(SQL_MIN, FBCon)
				j = 0
				While FB_EXECUTE And j < 500
					Threading.Thread.Sleep(10)
					j += 1
				End While
				FB_EXECUTE = True

				Try
					ID = IntegerNotDBNull(Command_MIN.ExecuteScalar, 0)
				Catch ex As Exception
					ID = 0
				End Try

				Try
					Command_MIN.Dispose()
				Catch ex As Exception
				End Try

				FB_EXECUTE = False
			End If
		End If

		Dim SQL As String = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
		Dim Command As FbCommand

		j = 0
		While FB_EXECUTE And j < 500
			Threading.Thread.Sleep(10)
			j += 1
		End While
		FB_EXECUTE = True

		Command = New FbCommand(SQL, FBCon)
		Dim istrue As Integer
		Try
			' The field is read as an integer, so the column must be numeric or convertible, as in
			' a 0/1 flag column.
			istrue = IntegerNotDBNull(Command.ExecuteScalar, 0)
		Catch ex As Exception
			istrue = 0
			Meldung = ex.Message & vbNewLine & GetCallingProcedure()
			Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename
			Meldung = Meldung & " - ID: " & ID.ToString
			Try
				If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetDATASQLBoolean: " & Meldung, 999)
			Catch ex2 As Exception
			End Try
			If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
				Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
				Meldung += "Das Programm muss beendet werden."
				Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
				MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
				Programm_Abbruch()
			End If
		End Try
		' Any nonzero value counts as True. For example, a stored 2 gives True, while null, a
		' missing row or an error give False.
		If istrue <> 0 Then
			Changed = True
		Else
			Changed = False
		End If
		Try
			Command.Dispose()
		Catch ex As Exception
		End Try
		FB_EXECUTE = False
		Return Changed
	End Function

	''' <summary>
	''' Same flow as the Integer reader, with DoubleNOTDBNull and a fallback of 0.0.
	''' </summary>
	Public Function FBGetDataSQLDouble(Feldname As String, Optional Tablename As String = "BPPARAMETER",
									   Optional ID As Long = 0, Optional FBCon As FbConnection = Nothing) As Double
		If IsNothing(FBCon) Then FBCon = mdlFBDatenbank.FB_Tabellen
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)
		If ID = 0 Then
			If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
				ID = BPParameter_ID
			Else

				Dim SQL_MIN As String = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
				Dim Command_MIN As FbCommand = New FbCommand(SQL_MIN, FBCon)
				Dim j As Integer = 0
				While FB_EXECUTE And j < 500
					Threading.Thread.Sleep(10)
					j += 1
				End While
				FB_EXECUTE = True

				Try
					ID = IntegerNotDBNull(Command_MIN.ExecuteScalar, 0)
				Catch ex As Exception
					ID = 0
				End Try

				Try
					Command_MIN.Dispose()
				Catch ex As Exception
				End Try
				FB_EXECUTE = False
			End If
		End If

		Dim SQL As String = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"

		Dim Doubleval As Double
		Dim Command As FbCommand

		Dim i As Integer = 0
		While FB_EXECUTE And i < 500
			Threading.Thread.Sleep(10)
			i += 1
		End While
		FB_EXECUTE = True

		Command = New FbCommand(SQL, FBCon)
		Try
			Doubleval = DoubleNOTDBNull(Command.ExecuteScalar, 0.0)
		Catch ex As Exception
			Doubleval = 0.0
			Meldung = ex.Message & vbNewLine & GetCallingProcedure()
			Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename
			Meldung = Meldung & " - ID: " & ID.ToString
			Try
				If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetDATASQLDouble: " & Meldung, 999)
			Catch ex2 As Exception
			End Try
			If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
				Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
				Meldung += "Das Programm muss beendet werden."
				Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
				MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
				Programm_Abbruch()
			End If
		End Try

		' The result is assigned through the function name before disposal. The function returns
		' it at End Function, since it has no Return statement.
		FBGetDataSQLDouble = Doubleval
		Try
			Command.Dispose()
		Catch ex As Exception
		End Try
		FB_EXECUTE = False
	End Function

	''' <summary>
	''' Same flow as the other readers with an empty-string fallback. This is the only reader that
	''' writes nothing to Protokoll on error.
	''' </summary>
	Public Function FBGetDataSQLString(Feldname As String, Optional Tablename As String = "BPPARAMETER",
									   Optional ID As Long = 0, Optional fbcon As FbConnection = Nothing) As String
		If IsNothing(fbcon) Then fbcon = mdlFBDatenbank.FB_Tabellen
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)
		If ID = 0 Then
			If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
				ID = BPParameter_ID
			Else

				Dim SQL_MIN As String = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
				Dim Command_MIN As FbCommand = New FbCommand(SQL_MIN, fbcon)
				Dim j As Integer = 0
				While FB_EXECUTE And j < 500
					Threading.Thread.Sleep(10)
					j += 1
				End While
				FB_EXECUTE = True

				Try
					' The empty catch leaves ID at 0, so a failed MIN query leads to a query for
					' id = 0, which normally finds no row and gives "".
					ID = IntegerNotDBNull(Command_MIN.ExecuteScalar, 0)
				Catch ex As Exception
				End Try

				Try
					Command_MIN.Dispose()
				Catch ex As Exception
				End Try
				FB_EXECUTE = False
			End If
		End If


		Dim SQL As String = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"

		Dim strValue As String
		Dim Command As FbCommand

		Dim i As Integer = 0
		While FB_EXECUTE And i < 500
			Threading.Thread.Sleep(10)
			i += 1
		End While
		FB_EXECUTE = True

		Command = New FbCommand(SQL, fbcon)
		Try
			strValue = StringNOTDBNull(Command.ExecuteScalar, "")
		Catch ex As Exception
			' The function name is put into the message itself here, because no Protokoll entry is
			' written with a prefix.
			Meldung = "FbGetDataSQLString: " & ex.Message & vbNewLine & GetCallingProcedure()
			Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename
			Meldung = Meldung & " - ID: " & ID.ToString
			If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
				Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
				Meldung += "Das Programm muss beendet werden."
				Meldung += "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
				MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
				Programm_Abbruch()
			End If
			strValue = ""
		End Try
		Try
			Command.Dispose()
		Catch ex As Exception
		End Try
		FB_EXECUTE = False

		Return strValue
	End Function

	''' <summary>
	''' Deletes every row whose field value also appears in another row with a higher RDB$DB_KEY,
	''' Firebird's row locator. Only the highest-key row of each value survives. For example, three
	''' rows holding 'A' with keys k1&lt;k2&lt;k3 lose k1 and k2. Rows with a NULL field never
	''' match, so they all stay.
	''' </summary>
	Function FBDeleteDuplicateRow(tablename As String, tablefield As String) As Boolean
		Dim SQLString = "DELETE FROM " & tablename & " t1 WHERE EXISTS (SELECT 1 FROM " & tablename & " t2 WHERE t1." & tablefield & " = t2." & tablefield & " AND t1.RDB$DB_KEY < t2.RDB$DB_KEY);"
		Dim e As String = ""
		' The error text from FBExecuteSQLNonQuery is discarded, and only its success flag is
		' returned.
		Return FBExecuteSQLNonQuery(SQLString, Nothing, e)
	End Function

	''' <summary>
	''' Sets the field to an empty string on every row whose value occurs more than once. For
	''' example, two rows holding 'X' both end up as ''. Rows that already hold '' in a group of
	''' several are rewritten as well.
	''' </summary>
	Function FBRemoveDuplicateValue_FirstValue_is_ok(tablename As String, tablefield As String) As Boolean
		Dim SQLString = "UPDATE " & tablename & " SET " & tablefield & "='' WHERE (" & tablefield & ") IN (SELECT "
		SQLString += tablefield & " from " & tablename & " GROUP BY " & tablefield & " HAVING count(*) > 1);"
		Dim e As String = ""
		' Returns exactly the success flag of FBExecuteSQLNonQuery, and the error text e is not
		' used.
		If FBExecuteSQLNonQuery(SQLString, Nothing, e) Then
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' Reconnects with the connection string held in FBcsb. Only for BPPARAMETER does it then
	''' reload the dataset.
	''' </summary>
	Public Function FBDataset_Neu_initialisieren(Optional tablename As String = "BPPARAMETER") As Boolean
		If Not FBConnectToDatabase(FBcsb.ToString) Then
			Meldung = "Fehler beim Versuch die Datenbank zu initialisieren." & vbNewLine & "Datenrücksicherung wäre möglich." & vbNewLine
			' Each connection property is read in its own Try, so one failing property does not
			' stop the rest of the message from being built.
			Try
				Meldung = Meldung & FBcsb.DataSource & vbNewLine
			Catch ex As Exception
			End Try
			Try
				Meldung = Meldung & FBcsb.Port & vbNewLine
			Catch ex As Exception
			End Try
			Meldung = Meldung & FBcsb.Database & vbNewLine
			Try
				If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBDataset_Neu_initialisieren: " & Meldung, 999)
			Catch ex As Exception
			End Try

			' The user sees the failure details before False is returned, so callers need not show
			' their own message.
			MsgBox(Meldung, MsgBoxStyle.Information, "FEHLER!")
			Return False
		End If

		' The check is case-sensitive and has no UCase, so for example "bpparameter" reconnects
		' but skips the refill. Any other table name also returns True after only reconnecting.
		If tablename = "BPPARAMETER" Then
			FBFillDataset("BPParameter", 11, "", "", "", Nothing, Nothing)
		End If
		Return True
	End Function

End Module
