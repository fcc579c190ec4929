Imports FirebirdSql.Data.FirebirdClient
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Collections.Concurrent


Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Variable, die auf die FB Datenbank zeigt. Wird über Login-Routine aktiviert
    ''' </summary>
    ''' <remarks></remarks>
    Public FB_Tabellen As FirebirdSql.Data.FirebirdClient.FbConnection

    Public FBcsb As FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder

    Public Const FBPROTECTIONKEY As String = "<FB_PROTECTION_KEY>"

    Public FBserver As String = ""

    Public FBServerType As FirebirdSql.Data.FirebirdClient.FbServerType = FirebirdSql.Data.FirebirdClient.FbServerType.Default

    ''' <summary>
    ''' Busy flag set around each database call in this module. It is a plain Boolean, and waiters
    ''' give up after about 5 seconds and continue anyway.
    ''' </summary>
    Public FB_EXECUTE As Boolean = False

    ''' <summary>
    ''' Dataset zur Aufnahme der Dateien. 
    ''' </summary>
    ''' <remarks>Nimmt nur ein Dataset der FB-Database auf. Aktualisieren der Daten erfolgt über FillFBDataset.
    ''' Nach Änderungen liegt das Changed-Dataset in der verbundenen Datenbank.</remarks>
    Public FBDataset As New DataSet

    ''' <summary>
    ''' Zugeordntes Dataadapter-Array für das in FB-Dataset liegende Data Set.
    ''' </summary>
    ''' <remarks></remarks>
    Public FBDataAdapter(1200) As FirebirdSql.Data.FirebirdClient.FbDataAdapter

    'Bei einem Neuzugriff auf das Dataset vorhandene Tabelle 
    'aus Dataset entfernen und neu aufnehmen.
    'Standardmäßig ist diese Option deaktiviert 
    Public FBFILLDATASET_Execute As Boolean = False

    Public FBEQWP As FBExecuteQueryWithParameterResult = Nothing

    Public FBDataAdapter_PROGRAMPARAMETER As Integer = 31111

    Public FBMultipleFieldNames_HASH As New Hashtable

    Public FBHashProgrammParameter As New Hashtable

    Public FBExistsField_List As New List(Of String)

#Region "Grundlegende Routinen FB"


    ''' <summary>
    ''' Datenbank, mit Nutzungslizenz der Firebird Datenbank, erstellen
    ''' </summary>
    ''' <param name="CSTRING">Connection String</param>
    ''' <returns>True oder False</returns>
    ''' <remarks></remarks>
    Public Function FBCreateDatabase(CSTRING As String) As Boolean

        Dim Pagesize As Integer = 8192
        Dim Forcewrite As Boolean = True
        Dim Overwrite As Boolean = True

        FBCreateDatabase = True

        Dim Lzähler As Integer = 0
        ' Busy-flag wait used throughout the module: at most 500 polls of 10 ms, about 5 seconds,
        ' after which the flag is taken anyway.
        Do While FB_EXECUTE And Lzähler < 500
            System.Threading.Thread.Sleep(10)
            Lzähler += 1
        Loop

        FB_EXECUTE = True

        Try

            ' Overwrite is True, so an existing database file at the target of CSTRING is
            ' replaced. Pages are 8192 bytes and forced writes are on.
            FirebirdSql.Data.FirebirdClient.FbConnection.CreateDatabase(CSTRING, Pagesize, Forcewrite, Overwrite)
            FB_EXECUTE = False

        Catch ex As Exception
            ' Failure is only logged, not shown. The caller learns of it through the False return.
            FBCreateDatabase = False
            FB_EXECUTE = False

            Meldung = GetCallingProcedure() & " - " & ex.Message

            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBCreateDatabase: " & Meldung, 999)
            Catch ex2 As Exception

            End Try

        End Try

    End Function


    ''' <summary>
    ''' Verbinden zur Datenbank
    ''' </summary>
    ''' <param name="CString">Connection String zur Verbindung</param>
    ''' <returns>True oder False</returns>
    ''' <remarks></remarks>
    Public Function FBConnectToDatabase(CString As String) As Boolean

        ' The connection is created again only while none exists or the existing one is closed.
        ' Otherwise later calls return True without looking at CString, even when it names another database.
        If Not IsNothing(FB_Tabellen) AndAlso FB_Tabellen.State <> ConnectionState.Closed Then Return True
        Try

            FB_Tabellen = New FirebirdSql.Data.FirebirdClient.FbConnection(CString)
            FB_Tabellen.Open()
            Return True

        Catch ex As System.SystemException

            Meldung = "Beim Versuch, eine Verbindung zur programmeigenen Datenbank herzustellen, ist ein Fehler aufgetreten: " & vbCrLf

            ' The extra hint about a file in use or a stopped server service is added only when
            ' the message contains this number.
            If InStr(ex.Message, "335544344") > 0 Then

                Meldung = Meldung & vbCrLf & "IO Fehler - Evtl. ist die Datei gerade von einem anderen Programm in Benutzung..."
                Meldung = Meldung & vbCrLf & "Beim Einsatz eines Firebird Servers prüfen Sie bitte, ob der Serverdienst gestartet ist."

            End If

            Meldung = Meldung & vbCrLf & ex.Message & vbCrLf & GetCallingProcedure()

            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("FBConnectToDatabase: " & Meldung)
            Catch ex2 As Exception

            End Try

            FBConnectToDatabase = False

        End Try

    End Function

    ''' <summary>
    ''' Füllt das jeweilige Datset der passenden DataAdapterNummer neu mit den geänderten Daten der Dantenbank 
    ''' </summary>
    ''' <param name="Tabellenname">Tabelle in der Datenbank in der die Daten stehen</param>
    ''' <param name="DataAdapterNummer"> Eindeutige Nummer des zugehörigen Dataadapters</param>
    ''' <param name="WhereKlausel">Wenn Klausel kein SQL_AUSDRUCK dann hier Wherebedinung einfügen</param>
    ''' <param name="SQL_Ausdruck">Select * From Tabelle where Feld = "Wert". Anstelle der Tabelle lässt sich auch ein Tabellen-View einsetzen,
    ''' wenn hier die Abfrage eine Tabelle auf eindeutiger Basis erzeugen kann.</param>
    ''' <param name="DatasetTablename">wenn dieses übergeben wird so lange eingesetzt bis Parameter leer ist.</param>
    ''' <param name="FBCON">Wenn man das Dataset einer anderen Datenbank füllt.</param>
    ''' <param name="DatasetBezeichnung">Bei Bedarf wird neben der FBDataset noch ein zweiter DAatset benötigt.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function FBFillDataset(Tabellenname As String, DataAdapterNummer As Integer, Optional ByVal WhereKlausel As String = "", Optional SQL_Ausdruck As String = "", Optional ByVal DatasetTablename As String = "",
    Optional ByVal FBCON As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing,
    Optional ByVal DatasetBezeichnung As System.Data.DataSet = Nothing) As Boolean

        Dim Zähler2 As Integer = 0
        Dim Zähler1 As Integer = 0

        ' Both defaults are the module-wide connection and FBDataset, so most callers fill
        ' FBDataset through FB_Tabellen.
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        If IsNothing(DatasetBezeichnung) Then DatasetBezeichnung = FBDataset

        'Sql-String für Datenabfrage: 
        Dim SQL_String As String

        ' Without SQL_Ausdruck, WhereKlausel is appended after a single space. It must therefore
        ' contain the WHERE keyword itself, for example "where ID = 5" gives "Select * From KUNDEN
        ' where ID = 5;".
        If SQL_Ausdruck = "" Then
            SQL_String = "Select * From " & Tabellenname
            If WhereKlausel <> "" Then SQL_String = SQL_String & " " & WhereKlausel
        Else
            SQL_String = SQL_Ausdruck
        End If

        ' Exactly one trailing semicolon is added only when the statement does not already end
        ' with one.
        If Right(SQL_String, 1) <> ";" Then SQL_String = SQL_String & ";"

        'Command und Dataadapter mit den Selects:
        Dim FBCMD As FirebirdSql.Data.FirebirdClient.FbCommand

        'Verbindung mit Datenbank aufnehmen und Select durchführen:
        Try

            FBCMD = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL_String, FBCON)

        Catch ex As Exception

            If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Der Fehler: " & ex.Message & " ist in der Routine FBFillDataset aufgetaucht - hier wird abgebrochen")
            ' A command that could not be created skips the fill entirely.
            FBCMD = Nothing

        End Try

        If Not IsNothing(FBCMD) Then

            'Zuerst werden alle Daten eingeholt und im Datatable aufgenommen:
            If Not IsNothing(FBDataAdapter(DataAdapterNummer)) Then

                Try

                    'Den vorher existierenden Dataadapter zuerst löschen:
                    FBDataAdapter(DataAdapterNummer).Dispose()

                Catch ex As Exception

                End Try

            End If

            FBDataAdapter(DataAdapterNummer) = New FirebirdSql.Data.FirebirdClient.FbDataAdapter(FBCMD)

            ' AddWithKey loads the primary key into the DataTable. FbCommandBuilder in
            ' FBDatasetSaveChanges needs that key to generate update and delete commands.
            FBDataAdapter(DataAdapterNummer).MissingSchemaAction = MissingSchemaAction.AddWithKey

            'Tabellennamen aus dem Dataset entfernen
            Try

                ' The old table is removed before filling so that Fill builds the columns from the
                ' current query instead of merging rows into an older schema. The name used here
                ' must match the one used for Fill below.
                If DatasetTablename <> "" Then
                    If DatasetBezeichnung.Tables.Contains(DatasetTablename) Then DatasetBezeichnung.Tables.Remove(DatasetTablename)
                Else
                    If DatasetBezeichnung.Tables.Contains(Tabellenname) Then DatasetBezeichnung.Tables.Remove(Tabellenname)
                End If

            Catch ex As Exception

                Meldung = "Fehler bei FBFillDataset: Remove: " & vbCrLf & ex.Message & vbCrLf & GetCallingProcedure()

                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("FBFILLDATASET: " & Meldung)
                Catch ex2 As Exception

                End Try

                MsgBox(Meldung)

                ' A failed removal stops before any Fill, and the new adapter remains in its slot.
                Return False

            End Try

            Do

                'FillDataset weil der FBdataadapter ja nun aufgemacht wurde
                'erst wenn keine Sperre auf FBDatabase vorliegt also immer für Lesen dann erst weiter
                Zähler1 = 0
                ' Reads also take the busy flag, so a fill waits up to 500 × 10 ms, about 5
                ' seconds, for any other call and then goes ahead regardless.
                Do While FB_EXECUTE And Zähler1 < 500
                    System.Threading.Thread.Sleep(10)
                    Zähler1 += 1
                Loop

                FB_EXECUTE = True

                Try

                    If DatasetTablename <> "" Then
                        FBDataAdapter(DataAdapterNummer).Fill(DatasetBezeichnung, DatasetTablename)
                    Else
                        FBDataAdapter(DataAdapterNummer).Fill(DatasetBezeichnung, Tabellenname)
                    End If

                    FB_EXECUTE = False

                Catch ex As Exception
                    FB_EXECUTE = False

                    ' Matching is done on the lower-cased message text, so only exceptions whose
                    ' text contains "datareader" are retried.
                    If ex.Message.ToLower.Contains("datareader") Then
                        Meldung = "Datareader blockiert - Neuversuch Nummer: " & Zähler2.ToString

                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, 10)

                        Zähler2 += 1

                        ' Zähler2 is never reset inside the loop, so the 100 retries are shared
                        ' between the datareader case and the objektverweis case. Continue Do
                        ' jumps back to the wait and fills again.
                        If Zähler2 < 100 Then Continue Do

                    End If

                    ' Calls FBCheckFBConnection with "APPPARAMETER" before the retry and counts
                    ' the attempt against the same limit of 100.
                    If ex.Message.ToLower.Contains("objektverweis") Then
                        FBCheckFBConnection("APPPARAMETER", Nothing)
                        Zähler2 += 1

                        If Zähler2 < 100 Then Continue Do
                    End If

                    Meldung = "Fehler bei FillFBDataset: Fill: " & vbCrLf & ex.Message & vbCrLf & GetCallingProcedure()
                    Meldung &= vbCrLf & "Wahrscheinlich treten nun im Verlauf des Programmes erneute Fehler auf. Bitte Programm beenden und nochmals starten." & vbCrLf
                    Meldung &= "Wenn das nicht funktioniert kontaktieren Sie bitte Allerex GmbH."

                    Try
                        If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("FBFILLDATASET: " & Meldung)
                    Catch ex2 As Exception

                    End Try

                    Try
                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(SQL_String, 999)
                    Catch ex2 As Exception

                    End Try

                    MsgBox(Meldung)

                    Return False

                End Try

                ' Reached only after a successful Fill, so the Do loop runs more than once only
                ' through the Continue Do retries above.
                Exit Do

            Loop

            'Ungültige Default-Definition für den Auto-Increment-Wert sowie für Checkboxen beheben        
            Try

                ' Int16 columns that have no default get False, so new rows bound to checkboxes
                ' start unchecked instead of DBNull. Errors in this step are ignored and do not
                ' change the return value.
                Dim DSTabelle As String = If(DatasetTablename <> "", DatasetTablename, Tabellenname)
                For Zähler1 = 0 To DatasetBezeichnung.Tables.Item(DSTabelle).Columns.Count - 1

                    If DatasetBezeichnung.Tables.Item(DSTabelle).Columns.Item(Zähler1).DataType.ToString = "System.Int16" Then

                        If DatasetBezeichnung.Tables.Item(DSTabelle).Columns.Item(Zähler1).DefaultValue Is System.DBNull.Value Then

                            DatasetBezeichnung.Tables.Item(DSTabelle).Columns.Item(Zähler1).DefaultValue = False

                        End If
                    End If
                Next

            Catch ex As Exception

            End Try

            Try
                ' The command is disposed after Fill, while the adapter that was built on it stays
                ' in its slot for later saves.
                FBCMD.Dispose()
            Catch ex As Exception

            End Try

        End If

        FBFillDataset = True

    End Function

    ''' <summary>
    ''' Schreibt die geänderten Daten in die Datenbank 
    ''' </summary>
    ''' <param name="Tabellenname">Tabelle, von der die Daten stammen</param>
    ''' <param name="FBDataNummer">Eindeutige Nummer des zugehörigen DataAdapters</param>
    ''' <remarks></remarks>
    Public Sub FBDatasetSaveChanges(Tabellenname As String, FBDataNummer As Integer)

        FBDataset.GetChanges()

        ' HasChanges looks at the whole FBDataset, not only Tabellenname, so pending changes in
        ' other tables also lead to an update of this one.
        If FBDataset.HasChanges Then

            Dim FBCMDBuilder As FirebirdSql.Data.FirebirdClient.FbCommandBuilder
            ' The adapter in slot FBDataNummer must already have been created by FBFillDataset
            ' with the select for this table, because the builder derives its commands from that
            ' select.
            FBCMDBuilder = New FirebirdSql.Data.FirebirdClient.FbCommandBuilder(FBDataAdapter(FBDataNummer))

            Dim Zähler1 As Integer

            Do While FB_EXECUTE And Zähler1 < 500
                System.Threading.Thread.Sleep(10)
                Zähler1 += 1
            Loop

            FB_EXECUTE = True

            Try
                FBDataAdapter(FBDataNummer).UpdateCommand = FBCMDBuilder.GetUpdateCommand()
                FBDataAdapter(FBDataNummer).InsertCommand = FBCMDBuilder.GetInsertCommand()
                FBDataAdapter(FBDataNummer).DeleteCommand = FBCMDBuilder.GetDeleteCommand()

                ' Update looks the table up under the upper-cased name. The table must therefore
                ' exist in FBDataset under that exact name, which means it was filled with an
                ' upper-case Tabellenname or DatasetTablename.
                FBDataAdapter(FBDataNummer).Update(FBDataset, UCase(Tabellenname))

                FB_EXECUTE = False
            Catch ex As System.SystemException

                FB_EXECUTE = False

                Meldung = "Fehler bei FBDatasetSaveChanges  " & ex.Message & vbCrLf & GetCallingProcedure()

                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBDatasetSaveChanges: " & Meldung, 999)
                Catch ex2 As Exception

                End Try

                ' The error is shown and logged but not passed on, so the caller cannot tell a
                ' failed save from a successful one.
                MessageBox.Show(Meldung)

            End Try

            Try
                FBCMDBuilder.Dispose()
            Catch ex As Exception

            End Try


        End If

    End Sub


    ''' <summary>
    ''' Liefert die die höchste vergebene Nummer 
    ''' </summary>
    ''' <param name="Tabellenname">Tabelle, in der das Feld mit der Maxnummer steht.</param>
    ''' <param name="Tabellenfeld">Tabellenfeld der Maxnummer</param>
    ''' <returns>Long - höchste Nummer oder 1 wenn es zu einem SQL-Fehler kommt</returns>
    ''' <remarks></remarks>
    Public Function FBGetMaxNummer(Tabellenname As String, Tabellenfeld As String) As Long

        Dim Query As String
        ' Builds a qualified MAX query in upper case. For example, "rechnung" and "nr" give
        ' "select max(RECHNUNG.NR) from RECHNUNG;".
        Query = "select max(" & UCase(Tabellenname) & "." & UCase(Tabellenfeld) & ") from " & UCase(Tabellenname) & ";"

        Dim FBcmd As New FirebirdSql.Data.FirebirdClient.FbCommand(Query, FB_Tabellen)

        Dim Zähler1 As Integer = 0

        Do While FB_EXECUTE And Zähler1 < 500
            System.Threading.Thread.Sleep(10)
            Zähler1 += 1
        Loop

        FB_EXECUTE = True

        Try

            ' An empty table makes MAX return NULL, which goes to IntegerNotDBNull with 0 as the
            ' fallback. An exception instead yields 1, as the summary states.
            FBGetMaxNummer = IntegerNotDBNull(FBcmd.ExecuteScalar(), 0)

        Catch ex As Exception

            FBGetMaxNummer = 1

            Meldung = ex.Message & vbCrLf & GetCallingProcedure()

            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetMaxNummer: " & Meldung, 999)
            Catch ex2 As Exception

            End Try

        End Try

        Try
            FBcmd.Dispose()
        Catch ex As Exception

        End Try

        ' The flag is released only after the command has been disposed, so the whole function
        ' runs under the flag.
        FB_EXECUTE = False

    End Function

#End Region

#Region "Abfragen"

    ''' <summary>
    ''' Fragt ein einzelnes Wertefeld ab
    ''' </summary>
    ''' <param name="Abfrage">Returntype String, Sql-Abfrage, die ein einziges Feld liefert ("Select feldname from tabelle where..."</param>
    ''' <param name="Fehlerwert">Wert, der zurück geliefert wird falls Abfrage kein Ergebnis erbringt</param>
    ''' <param name="FB_Connection">Andere Datenbank filtern </param>
    ''' <returns>String - Ergebnis der Sql-Abfrage oder als Fehlerwert übergeben oder "FEHLERFEHLERFEHLER"</returns>
    ''' <remarks></remarks>
    Public Function FBGetOneStringValue(Abfrage As String, Optional Fehlerwert As String = "FEHLERFEHLERFEHLER", Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As String
        'Abfrage: "Select feldname from tabelle where..."

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim FBcmd As New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)

        Dim Zähler1 As Integer

        'Verbindung noch nicht geöffnet? Dann zurück:
        If FB_Connection.State <> ConnectionState.Open Then
            FBGetOneStringValue = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
        Else

            Do While FB_EXECUTE And Zähler1 < 500
                System.Threading.Thread.Sleep(10)
                Zähler1 += 1
            Loop

            FB_EXECUTE = True

            Try
                ' Both NULL results and exceptions end in Fehlerwert, so the default
                ' "FEHLERFEHLERFEHLER" cannot be told apart from a real value unless the caller
                ' passes a different one.
                FBGetOneStringValue = StringNOTDBNull(FBcmd.ExecuteScalar(), Fehlerwert)
            Catch ex As Exception

                Meldung = ex.Message & vbCrLf & GetCallingProcedure()

                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetOneStringValue: " & Meldung, 999)
                Catch ex2 As Exception

                End Try

                FBGetOneStringValue = Fehlerwert

            End Try

            FB_EXECUTE = False

        End If

        Try
            FBcmd.Dispose()
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Fragt ein einzelnes Wertefeld ab
    ''' </summary>
    ''' <param name="Abfrage">Sql-Abfrage, die ein einziges Feld liefert ("Select feldname from tabelle where..."</param>
    ''' <param name="Fehlerwert">Wert, der zurück geliefert wird falls Abfrage kein Ergebnis erbringt</param>
    ''' <param name="FB_Connection">Andere Name des Datensatzes dessen Datenbank gefiltert soll</param>
    ''' <returns>Integer - Ergebnis der Sql-Abfrage oder als Fehlerwert übergeben oder 0</returns>
    ''' <remarks></remarks>
    Public Function FBGetOneIntegerValue(Abfrage As String, Optional ByVal Fehlerwert As Integer = 0, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Integer
        'Abfrage: "Select feldname from tabelle where..."

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim FBcmd As New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)

        Dim Zähler1 As Integer

        'Verbindung noch nicht geöffnet? Dann zurück:
        If FB_Connection.State <> ConnectionState.Open Then
            FBGetOneIntegerValue = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
        Else

            Do While FB_EXECUTE And Zähler1 < 500
                System.Threading.Thread.Sleep(10)
                Zähler1 += 1
            Loop

            FB_EXECUTE = True

            Try
                ' With the default Fehlerwert of 0, a stored 0, a NULL and an error all return 0.
                FBGetOneIntegerValue = IntegerNotDBNull(FBcmd.ExecuteScalar(), Fehlerwert)
            Catch ex As Exception

                Meldung = ex.Message & vbCrLf & GetCallingProcedure()

                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetOneIntegerValue: " & Meldung, 999)
                Catch ex2 As Exception

                End Try

                FBGetOneIntegerValue = Fehlerwert

            End Try

        End If

        Try
            FBcmd.Dispose()
        Catch ex As Exception

        End Try

        FB_EXECUTE = False

    End Function

    ''' <summary>
    ''' Fragt ein einzelnes Wertefeld ab
    ''' </summary>
    ''' <param name="Abfrage">Sql-Abfrage, die ein einziges Feld liefert ("Select feldname from tabelle where..."</param>
    ''' <param name="Fehlerwert">Wert, der zurück geliefert wird falls Abfrage kein Ergebnis erbringt</param>
    ''' <param name="FB_Connection">Andere Name des Datensatzes dessen Datenbank gefiltert soll</param>
    ''' <returns>Double - Ergebnis der Sql-Abfrage oder als Fehlerwert übergeben oder 0</returns>
    ''' <remarks></remarks>
    Public Function FBGetOneDoubleValue(Abfrage As String, Optional ByVal Fehlerwert As Integer = 0, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Double
        'Abfrage: "Select feldname from tabelle where..."

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim FBcmd As New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)

        Dim Zähler1 As Integer

        'Verbindung noch nicht geöffnet? Dann zurück:
        If FB_Connection.State <> ConnectionState.Open Then
            FBGetOneDoubleValue = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
        Else

            Do While FB_EXECUTE And Zähler1 < 500
                System.Threading.Thread.Sleep(10)
                Zähler1 += 1
            Loop

            FB_EXECUTE = True

            Try
                FBGetOneDoubleValue = DoubleNOTDBNull(FBcmd.ExecuteScalar(), Fehlerwert)
            Catch ex As Exception

                Meldung = ex.Message & vbCrLf & GetCallingProcedure()

                Try
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetOneIntegerValue: " & Meldung, 999)
                Catch ex2 As Exception

                End Try

                FBGetOneDoubleValue = Fehlerwert

            End Try

        End If

        Try
            FBcmd.Dispose()
        Catch ex As Exception

        End Try

        FB_EXECUTE = False

    End Function

    ''' <summary>
    ''' Fragt ein einzelnes Wertefeld ab
    ''' </summary>
    ''' <param name="Abfrage">Sql-Abfrage, die ein einziges Feld liefert ("Select feldname from tabelle where..."</param>
    ''' <param name="Fehlerwert">Wert, der zurück geliefert wird falls Abfrage kein Ergebnis erbringt</param>
    ''' <param name="FB_Connection">Andere Name des Datensatzes dessen Datenbank gefiltert soll</param>
    ''' <returns>Date - Ergebnis der Sql-Abfrage oder als Fehlerwert übergeben </returns>
    ''' <remarks></remarks>
    Public Function FBGetOneDateValue(Abfrage As String, Optional Fehlerwert As Date = #1/1/1900#, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Date
        'Abfrage: "Select feldname from tabelle where..."

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim FBcmd As New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)

        Dim Zähler1 As Integer = 0

        Do While FB_EXECUTE And Zähler1 < 500
            System.Threading.Thread.Sleep(10)
            Zähler1 += 1
        Loop

        FB_EXECUTE = True

        ' Unlike the string, integer and double variants, this one does not check the connection
        ' state before executing.
        Try
            ' NULL results and errors both return Fehlerwert, by default 1/1/1900.
            FBGetOneDateValue = DateNOTDBNull(FBcmd.ExecuteScalar(), Fehlerwert)
        Catch ex As Exception

            Meldung = ex.Message & vbCrLf & GetCallingProcedure()

            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetOneDateValue: " & Meldung, 999)
            Catch ex2 As Exception

            End Try

            FBGetOneDateValue = Fehlerwert

        End Try

        Try
            FBcmd.Dispose()
        Catch ex As Exception

        End Try

        FB_EXECUTE = False

    End Function

    ''' <summary>
    ''' Fragt ein einzelnes Wertefeld ab
    ''' </summary>
    ''' <param name="Abfrage">Sql-Abfrage, die ein einziges Feld liefert ("Select feldname from tabelle where..."</param>
    ''' <param name="FB_Connection">Andere Name des Datensatzes dessen Datenbank gefiltert soll</param>
    ''' <returns> Long - Ergebnis der Sql-Abfrage (nur Zahlenwerte) oder 0 </returns>
    ''' <remarks></remarks>
    Public Function FBGetIDVALUE(Abfrage As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Long    'Abfrage: "Select feldname from tabelle where..."

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Dim FBcmd As New FirebirdSql.Data.FirebirdClient.FbCommand(Abfrage, FB_Connection)

        Dim Zähler1 As Integer = 0

        Do While FB_EXECUTE And Zähler1 < 500
            System.Threading.Thread.Sleep(10)
            Zähler1 += 1
        Loop

        FB_EXECUTE = True

        Try
            ' NULL, a missing row and an exception all give 0, so 0 cannot serve as a valid ID for
            ' callers.
            FBGetIDVALUE = LongNotDBNull(FBcmd.ExecuteScalar(), 0)

        Catch ex As Exception

            FBGetIDVALUE = 0

            Meldung = ex.Message & vbCrLf & GetCallingProcedure()

            Try
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("FBGetIDVALUE: " & Meldung, 999)
            Catch ex2 As Exception

            End Try

        End Try

        Try
            FBcmd.Dispose()
        Catch ex As Exception

        End Try

        FB_EXECUTE = False

    End Function


#End Region

End Module
