' Wraps Firebird access for record locks and for cached values. The first group either calls
' per-table stored procedures whose names are built from the table name, or runs SQL over every
' relation listed in rdb$relations. These functions delete a record, release its lock, release all
' locks held by one lock string, or list every set lock, and each falls back to the shared
' FB_Tabellen connection when none is passed. The FBGetDataSet functions read one field of one row
' from the shared FBDataset, reloading a table first through FBDataset_Neu_initialisieren when it
' has no rows. On any failure they fill Meldung, write it to Protokoll with event id 999, show it
' in a message box and call Programm_Abbruch.
Partial Module mdlFBDatenbank

  Public Function FBDS_Loeschen(ByVal Tabellenname As String, ByVal IDValue As Long, Optional ByVal fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

    Dim fbcmd As FirebirdSql.Data.FirebirdClient.FbCommand
    Dim Param1, Param2, Param3 As FirebirdSql.Data.FirebirdClient.FbParameter
    ' Passing no connection means the default connection FB_Tabellen is used, so callers only pass
    ' one when they need a different connection.
    If IsNothing(fbcon) Then fbcon = FB_Tabellen

    ' The procedure name is derived from the table, so every table deleted this way needs its own
    ' procedure; for a table ARTIKEL the call goes to ARTIKEL_DS_LOESCHEN.
    fbcmd = New FirebirdSql.Data.FirebirdClient.FbCommand(Tabellenname & "_DS_LOESCHEN", fbcon)
    fbcmd.CommandType = CommandType.StoredProcedure

    ' Parameter names must match the procedure's own parameter names: ID selects the record and
    ' LOCKINFO identifies who is asking.
    Param1 = fbcmd.Parameters.Add("ID", FirebirdSql.Data.FirebirdClient.FbDbType.BigInt)
    Param1.Direction = ParameterDirection.Input

    Param2 = fbcmd.Parameters.Add("LOCKINFO", FirebirdSql.Data.FirebirdClient.FbDbType.VarChar)
    Param2.Direction = ParameterDirection.Input

    ' ROWCOUNT is filled by the procedure and is the only signal of success that the function
    ' evaluates.
    Param3 = fbcmd.Parameters.Add("ROWCOUNT", FirebirdSql.Data.FirebirdClient.FbDbType.Integer)
    Param3.Direction = ParameterDirection.Output

    Param1.Value = IDValue
    ' The lock string is user name, machine name and process ID joined by pipes, so two instances
    ' of the program on the same machine still send different values.
    Param2.Value = My.User.Name & "|" & My.Computer.Name & "|" & System.Diagnostics.Process.GetCurrentProcess.Id.ToString

    ' Database errors propagate to the caller; the result below is then skipped.
    Try
    fbcmd.ExecuteNonQuery()

    ' A count of 0 (for example, nothing matched the ID and lock string) gives False, and any
    ' positive count gives True.
    If CInt(Param3.Value) > 0 Then
      FBDS_Loeschen = True
    Else
      FBDS_Loeschen = False
    End If

    Finally
    'Verbindungsobjekt zerstören
    Try : fbcmd.Dispose() : Catch ex As Exception
    End Try
    End Try

  End Function


  ''' <summary>
  ''' Works like FBDS_Loeschen, with the same ID, LOCKINFO and ROWCOUNT parameters, but calls the
  ''' table's _LOCK_LOESEN procedure to release a lock instead of deleting the record.
  ''' </summary>
  Public Function FBLOCK_LOESEN(ByVal Tabellenname As String, ByVal IDVALUE As Long, Optional ByVal fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

    Dim fbcmd As FirebirdSql.Data.FirebirdClient.FbCommand
    Dim Param1, Param2, Param3 As FirebirdSql.Data.FirebirdClient.FbParameter
    If IsNothing(fbcon) Then fbcon = FB_Tabellen

    ' For a table ARTIKEL the procedure called is ARTIKEL_LOCK_LOESEN, so each lockable table
    ' needs that procedure.
    fbcmd = New FirebirdSql.Data.FirebirdClient.FbCommand(Tabellenname & "_LOCK_LOESEN", fbcon)
    fbcmd.CommandType = CommandType.StoredProcedure

    Param1 = fbcmd.Parameters.Add("ID", FirebirdSql.Data.FirebirdClient.FbDbType.BigInt)
    Param1.Direction = ParameterDirection.Input

    Param2 = fbcmd.Parameters.Add("LOCKINFO", FirebirdSql.Data.FirebirdClient.FbDbType.VarChar)
    Param2.Direction = ParameterDirection.Input

    Param3 = fbcmd.Parameters.Add("ROWCOUNT", FirebirdSql.Data.FirebirdClient.FbDbType.Integer)
    Param3.Direction = ParameterDirection.Output

    Param1.Value = IDVALUE
    Param2.Value = My.User.Name & "|" & My.Computer.Name & "|" & System.Diagnostics.Process.GetCurrentProcess.Id.ToString

    Try
    fbcmd.ExecuteNonQuery()

    ' True only when the procedure reports at least one affected row through ROWCOUNT.
    If CInt(Param3.Value) > 0 Then
      FBLOCK_LOESEN = True
    Else
      FBLOCK_LOESEN = False
    End If

    Finally
    'Verbindungsobjekt zerstören
    Try : fbcmd.Dispose() : Catch ex As Exception
    End Try
    End Try

  End Function

  ''' <summary>
  ''' Clears LOCKINFO and LOCKDATETIME in every listed table wherever LOCKINFO equals the given
  ''' string exactly, using plain UPDATE statements rather than stored procedures.
  ''' </summary>
  Public Function FBLOCK_ALLE_LOESEN(ByVal Lockinfo As String, Optional ByVal fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

    'Diese Funktion soll alle vom Programm "Lockinfo" gesetzten Sperrungen lösen
    Dim dbcmd As FirebirdSql.Data.FirebirdClient.FbCommand
    Dim dbreader As FirebirdSql.Data.FirebirdClient.FbDataReader
    Dim DBCommandtext As String
    ' Starts as True, so if the table list opens but holds no tables, the result is True.
    FBLOCK_ALLE_LOESEN = True

    If IsNothing(fbcon) Then fbcon = FB_Tabellen

    '1. Offene Tabellen der Datenbank bestimmen
    DBCommandtext = "select rdb$relation_name from rdb$relations where rdb$system_flag is null or rdb$system_flag = 0 and rdb$view_blr is null "
    ' Relation names come from Firebird's system table rdb$relations, so the set of tables is
    ' found at run time and is not fixed in code.
    dbcmd = New FirebirdSql.Data.FirebirdClient.FbCommand(DBCommandtext, fbcon)
    dbreader = Nothing
    Try
      dbreader = dbcmd.ExecuteReader()
    Catch ex As Exception
      FBLOCK_ALLE_LOESEN = False
    End Try
    ' If the table query threw, the reader stays Nothing, the loop is skipped and the function
    ' returns False.
    If Not IsNothing(dbreader) Then
      'Wenn sich das Recordset geöffnet hat, dann alles ableifen:
      Dim Tabellenname As String
      While dbreader.Read
        ' Names in rdb$relations are padded with blanks, so Trim is needed before the name goes
        ' into SQL text.
        Tabellenname = Trim(CStr(dbreader.Item("RDB$RELATION_NAME")))

        'Jetzt in jeder dieser Tabellen feststellen, ob zu löschende Sperrungen vorhanden sind:
        DBCommandtext = "UPDATE " & Tabellenname & " SET " & Tabellenname & ".LOCKINFO=NULL, " _
                                 & Tabellenname & ".LOCKDATETIME =NULL where " & Tabellenname & ".LOCKINFO='" & Replace(Lockinfo, "'", "''") & "';"
        ' Each pass overwrites the result, so the value returned is that of the last UPDATE run.
        ' Single quotes in Lockinfo were doubled above, so a'b becomes the literal 'a''b'.
        If FBExecuteSQLNonQuery(DBCommandtext, fbcon) Then
          FBLOCK_ALLE_LOESEN = True
        Else
          FBLOCK_ALLE_LOESEN = False
        End If

      End While
      ' Closing the reader here comes before disposing the command, which is done below.
      dbreader.Close()
    End If

    'Verbindungsobjekt zerstören
    Try : dbcmd.Dispose() : Catch ex As Exception
    End Try

  End Function

  ''' <summary>
  ''' Collects one entry per locked row across all listed tables. Each entry has the form
  ''' LOCKDATETIME|LOCKINFO, both converted with CStr. The list is empty when nothing is locked.
  ''' </summary>
  Public Function FBLOCK_ALLE_AUSLESEN(Optional ByVal fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As ArrayList

    'Diese Funktion soll alle gesetzten Sperrungen auslesen:
    Dim DBCommandtext As String

    DBCommandtext = "select rdb$relation_name from rdb$relations where rdb$system_flag is null or rdb$system_flag = 0 and rdb$view_blr is null "

    If IsNothing(fbcon) Then fbcon = FB_Tabellen
    Dim dbcmd As FirebirdSql.Data.FirebirdClient.FbCommand = New FirebirdSql.Data.FirebirdClient.FbCommand(DBCommandtext, fbcon)
    Dim dbreader, dbreader2 As FirebirdSql.Data.FirebirdClient.FbDataReader

    Dim Mainliste As New ArrayList
    ' This call sits outside the Try, so a failure here propagates without the Finally below
    ' running.
    dbreader = dbcmd.ExecuteReader()
    Try
    While dbreader.Read
      ' Every listed table is queried for LOCKINFO and LOCKDATETIME columns, so a table lacking
      ' either makes the inner query throw; the Finally then closes the outer reader and the
      ' exception reaches the caller.
      Dim Tabellenname As String = Trim(CStr(dbreader.Item("RDB$RELATION_NAME")))

      'Nun dieser Tabelle die Lockinformationen abholen:
      DBCommandtext = "SELECT " & Tabellenname & ".LOCKINFO, " & Tabellenname & ".LOCKDATETIME " _
        & "FROM " & Tabellenname & " " _
        & "WHERE (((" & Tabellenname & ".Lockdatetime) Is Not Null) AND ((" & Tabellenname & ".Lockinfo) Is Not Null));"

      Dim dbcmd2 As FirebirdSql.Data.FirebirdClient.FbCommand = New FirebirdSql.Data.FirebirdClient.FbCommand(DBCommandtext, fbcon)
      dbcmd2.CommandType = CommandType.Text
      dbreader2 = dbcmd2.ExecuteReader()
      If Not IsNothing(dbreader2) Then
        While dbreader2.Read
          ' Only rows where both columns are non-null reach this point, so neither CStr call meets
          ' a DBNull.
          Mainliste.Add(CStr(dbreader2.Item("Lockdatetime")) & "|" & CStr(dbreader2.Item("Lockinfo")))
        End While
        dbreader2.Close()
      End If
      dbcmd2.Dispose()

    End While
    Finally
    ' Runs on normal completion and on exceptions from the loop, so the outer reader is closed in
    ' both cases.
    dbreader.Close()



    'Verbindungsobjekt zerstören
    Try : dbcmd.Dispose() : Catch ex As Exception
    End Try
    End Try

    ' The list is assigned only after the loop finishes, so a caller never receives a partly
    ' filled list; an exception leaves it to the caller instead.
    FBLOCK_ALLE_AUSLESEN = Mainliste
  End Function

  ''' <summary>
  ''' Reads one field as a string from a cached table; the defaults read row 0 of BPPARAMETER.
  ''' </summary>
  Public Function FBGetDataSetString(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As String
    ' Field and table names are upper-cased before lookup, so callers may pass them in any case.
    Feldname = UCase(Feldname)
    Tablename = UCase(Tablename)
    ' An empty table is taken as not yet loaded, and one reload is attempted before reading. In
    ' this function only, a lookup failure here, such as an unknown table name, is caught and
    ' reported.
    Try
      'Ist der Dataset noch nicht initialisiert?
      If FBDataset.Tables(Tablename).Rows.Count = 0 Then
        If Not FBDataset_Neu_initialisieren(Tablename) Then
          Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
          Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & CStr(Rownumber) & " Feldname: " & Feldname
          Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
          Catch ex As Exception : End Try
          MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
          Programm_Abbruch()
        End If
      End If

    Catch ex As Exception
      Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
      Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & CStr(Rownumber) & " Feldname: " & Feldname
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
      Catch ex1 As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      Programm_Abbruch()
    End Try

    ' Row numbers start at 0, so row n needs at least n+1 rows; with 1 row loaded, Rownumber 1
    ' gives 1 < 2 and is reported as missing.
    If FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
      Meldung = "Es wurde versucht die Reihe Nummer: " & CStr(Rownumber) & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
      Catch ex As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      Programm_Abbruch()
    End If

    Dim Rueckgabewert As String
    Rueckgabewert = ""
    Try
      ' A DBNull field becomes an empty string, so the caller cannot tell NULL apart from an empty
      ' value.
      Rueckgabewert = StringNOTDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), "")
    Catch ex As Exception
      Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGETDATASETString." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
      Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
      Catch ex1 As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      Programm_Abbruch()
    End Try
    FBGetDataSetString = Rueckgabewert
  End Function

  ''' <summary>
  ''' Same sequence as FBGetDataSetString, but the table lookups before the row read sit outside any
  ''' Try, so their exceptions go to the caller.
  ''' </summary>
  Public Function FBGetDataSetInteger(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As Integer
    Feldname = UCase(Feldname)
    Tablename = UCase(Tablename)


    'Ist der Dataset noch nicht initialisiert?
    If FBDataset.Tables(Tablename).Rows.Count = 0 Then
      If Not FBDataset_Neu_initialisieren(Tablename) Then
        Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
        Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & CStr(Rownumber) & " Feldname: " & Feldname
        Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
        Catch ex As Exception : End Try
        MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
        Programm_Abbruch()
      End If
    End If

    If FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
      Meldung = "Es wurde versucht die Reihe Nummer: " & CStr(Rownumber) & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
      Catch ex As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      Programm_Abbruch()
    End If

    Dim Rueckgabewert As Integer
    Rueckgabewert = 0
    Try
      ' A DBNull field yields 0.
      Rueckgabewert = IntegerNotDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), 0)
    Catch ex As Exception
      Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetInteger." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
      Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
      Catch ex1 As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      Programm_Abbruch()
    End Try
    FBGetDataSetInteger = Rueckgabewert
  End Function

  ''' <summary>
  ''' Unlike the other readers, all failure branches fall through to one shared Programm_Abbruch
  ''' call at the end, and only a successful read returns early.
  ''' </summary>
  Public Function FBGetDataSetBoolean(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As Boolean

    ' Names are upper-cased so the lookups below match.
    Feldname = UCase(Feldname)
    Tablename = UCase(Tablename)

    'Ist der Dataset noch nicht initialisiert?
    If FBDataset.Tables(Tablename).Rows.Count = 0 AndAlso Not FBDataset_Neu_initialisieren(Tablename) Then
      Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
      Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & CStr(Rownumber) & " Feldname: " & Feldname
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
      Catch ex As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
    ElseIf FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
      Meldung = "Es wurde versucht die Reihe Nummer: " & CStr(Rownumber) & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
      Catch ex As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
    Else
      Try
        Dim Zahl As Integer
        Dim Rueckgabewert As Boolean
        ' A DBNull field is read as 0 and therefore gives False.
        Zahl = IntegerNotDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), 0)
        ' Both -1 (the VB value of True) and 1 count as True; any other number, such as 0 or 2,
        ' gives False.
        If Zahl = -1 Or Zahl = 1 Then
          Rueckgabewert = True
        Else
          Rueckgabewert = False
        End If
        Return Rueckgabewert
      Catch ex As Exception
        Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetBoolean." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
        Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
        Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
        Catch ex1 As Exception : End Try
        MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      End Try
    End If

    ' Reached only after one of the error branches has shown its message; if Programm_Abbruch
    ' returns, the caller gets False.
    Programm_Abbruch()
    Return False
  End Function

  ''' <summary>
  ''' Same steps as the other readers, but the value is read through DateNOTDBNull.
  ''' </summary>
  Public Function FBGetDataSetDate(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As Date
    'Diese Funktion wird zum Auslesen von Datums- oder Zeitwerten aus Datasets benötigt:

    Feldname = UCase(Feldname)
    ' Upper-casing here keeps the lookups below consistent with the other readers.
    Tablename = UCase(Tablename)


    'Ist der Dataset noch nicht initialisiert?
    If FBDataset.Tables(Tablename).Rows.Count = 0 Then
      If Not FBDataset_Neu_initialisieren(Tablename) Then
        Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
        Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & CStr(Rownumber) & " Feldname: " & Feldname
        Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
        Catch ex As Exception : End Try
        MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
        Programm_Abbruch()
      End If
    End If

    ' Unlike the other readers, the missing-row message here also includes the text from
    ' GetCallingProcedure.
    If FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
      Meldung = "Es wurde versucht die Reihe Nummer: " & CStr(Rownumber) & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu." &
        "" & vbCrLf & GetCallingProcedure()
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
      Catch ex As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      Programm_Abbruch()
    End If

    Dim Rueckgabewert As Date
    Try
      ' A DBNull field yields 1 January 1900 as a marker date.
      Rueckgabewert = DateNOTDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), New Date(1900, 1, 1))
    Catch ex As Exception
      Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetDate." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
      Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
      Try : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
      Catch ex1 As Exception : End Try
      MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
      Programm_Abbruch()
    End Try
    ' If the read threw and Programm_Abbruch returned, this is the default Date value, because
    ' Rueckgabewert was never assigned.
    Return Rueckgabewert
  End Function


End Module
