' Holds one module-wide ListLabel instance and uses it to evaluate report formulas, to list the
' identifiers a formula refers to, to supply designer help text and to register two custom
' designer functions. LL_Initialisieren must run first because it replaces LL. Because LL is
' declared WithEvents, the help-text handler moves to the new instance, and the designer functions
' have to be added afterwards so they land on it. LLFormel_auflösen evaluates a formula against
' the variables and fields the caller has already declared on LL, and coerces the result to the
' requested field type, with a per-type fallback on error. Results and failures go to the shared
' Protokoll log and the shared Meldung text, both declared outside this module.
Imports combit.ListLabel19.DataProviders
Imports combit.ListLabel19.Designer
Imports combit.ListLabel19.Preview
Imports combit.ListLabel19
Imports combit.ListLabel19.ProjectProperties
Imports System.Data.SqlClient

Module LL19

    ''' <summary>
    ''' Shared by every routine here. WithEvents lets the Handles clause on LL_VariableHelpText
    ''' attach to whatever instance is currently assigned, including the one LL_Initialisieren
    ''' creates.
    ''' </summary>
    Public WithEvents LL As New ListLabel
    Public LL_CurrentDataRow As DataRow

    ''' <summary>
    ''' Declared WithEvents so the EvaluateFunction handlers at the end of the module are wired by
    ''' their Handles clauses. These instances are configured and registered by the LL_Add_CS_*
    ''' subs.
    ''' </summary>
    Public WithEvents CS_GenerateUUID As New DesignerFunction
    Public WithEvents CS_ConvertString2ByteArray As New DesignerFunction

    ''' <summary>
    ''' Replaces LL with a fresh instance, so variables, fields or designer functions registered on
    ''' the previous one are not carried over. Call this before declaring data or calling
    ''' LL_CS_EIGENE_Funktionen_Hinzufügen.
    ''' </summary>
    Public Sub LL_Initialisieren()

        'LL19 neu anlegen, Optionen und Lizenzierung einstellen
        LL = New ListLabel

        ' The options are set on the new instance's Core before the licensing string is assigned.
        ' The second option number is cast to LlOption explicitly.
        LL.Core.LlSetOption(161, 1)
        LL.Core.LlSetOption(CType(41, LlOption), 1)
        LL.LicensingInfo = "<LICENSING_INFO>"
    End Sub

    ''' <summary>
    ''' Supplies designer help text for a name by looking it up first as a variable and then as a
    ''' field. The flag is set only when the variable lookup succeeds, so a name that fails both
    ''' lookups still gets the field label, followed by empty contents.
    ''' </summary>
    Public Sub LL_VariableHelpText(ByVal sender As Object, ByVal e As VariableHelpTextEventArgs) Handles LL.VariableHelpText

        Dim llVariableExists As Boolean = False
        Dim llVariable As String = ""
        ' An empty name returns empty help text without touching the engine.
        If e.Name = "" Then
            e.HelpText = "" : Exit Sub
        End If
        Try
            ' The flag assignment after the colon runs only if LlGetVariableContents did not
            ' throw. A throw moves control to the field lookup instead, and any error from that
            ' lookup is swallowed.
            llVariable = LL.Core.LlGetVariableContents(e.Name) : llVariableExists = True
        Catch ex As Exception
            Try
                llVariable = LL.Core.LlGetFieldContents(e.Name)
            Catch iex As Exception

            End Try
        End Try

        If llVariableExists = True Then
            ' Meldung is shared state declared outside this module and is overwritten here, so
            ' code reading it afterwards sees this help text.
            Meldung = "Spalte: '" & e.Name & "' aus der Quelldatei:" & vbCrLf
        Else
            Meldung = "Feld: '" & e.Name & "' als fixe Vorgabe:" & vbCrLf
        End If
        Meldung = Meldung & llVariable
        e.HelpText = Meldung
    End Sub

    ''' <summary>
    ''' Maps a type name to a ListLabel field type, comparing case-insensitively through ToUpper.
    ''' For example, "int64" becomes "INT64" and maps to Numeric, while "integer" maps to
    ''' Numeric_Integer. Feldtyp must not be Nothing, since ToUpper is called on it.
    ''' </summary>
    Public Function LL_GET_Feldtyp(ByVal Feldtyp As String) As LlFieldType
        Dim Datentyp As LlFieldType
        Dim VFeldtypStrDB As String = Feldtyp.ToUpper
        Select Case VFeldtypStrDB
            Case "STRING"
                Datentyp = LlFieldType.Text
            Case "HTML"
                Datentyp = LlFieldType.Html
            Case "DOUBLE", "INT64", "NUMERIC"
                Datentyp = LlFieldType.Numeric
            Case "BOOLEAN"
                Datentyp = LlFieldType.Boolean
            Case "INTEGER"
                Datentyp = LlFieldType.Numeric_Integer
            Case "DATE", "TIMESTAMP", "DATETIME"
                Datentyp = LlFieldType.Date
            ' BYTEA is listed explicitly but lands on Text, just like every unknown name in the
            ' Case Else.
            Case "BYTEA"
                Datentyp = LlFieldType.Text
            Case Else
                Datentyp = LlFieldType.Text
        End Select
        Return Datentyp
    End Function

    ''' <summary>
    ''' Asks the engine's ExpressionEvaluator which identifiers FXFormel uses and returns them as
    ''' one comma-separated string. It returns an empty string when the formula is blank, when LL
    ''' has no variables or fields declared, or when parsing throws. "FEHLER" in ALLteile marks the
    ''' failure path internally and is turned into an empty string before returning.
    ''' </summary>
    Public Function LL_Get_UsedIdentifierslist(FXFormel As String) As String
        FXFormel = StringNOTDBNull(FXFormel, "")
        'Erst Mal alle Werte die vorhanden sind ermitteln
        If FXFormel.Trim = "" Then Return ""

        Dim Rückstring As String = ""


        ' The evaluator is built on the current LL. It is disposed at the end inside its own Try,
        ' so a dispose error cannot replace the result.
        Dim evaluator As New ExpressionEvaluator(LL)

        Dim EigeneKomponente As New List(Of String)
        Dim ALLteile As String = ""

        EigeneKomponente.Clear()
        ' Without declared variables or fields there is nothing to match identifiers against, so
        ' the list stays empty and only a notice is logged.
        If (LL.Variables.Count = 0) And (LL.Fields.Count = 0) Then
            ALLteile = "" : If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("LL_Get_UsedIdentifierslist: Es kann keine Liste mit 'UsedIdentifiers' erstellt werden - es liegen weder LL.Variablen noch LL.Felder zum Vergleich vor.", LogEntryType.NOTICE)
        Else
            Try 'einzelne Identifier ermitteln
                Dim ids = evaluator.GetUsedIdentifiers(FXFormel, True)
                For Each id As String In ids
                    ' Duplicates are skipped through EigeneKomponente, and any identifier
                    ' containing a colon is left out. Example: the ids KUNDE__NAME, KUNDE__NAME,
                    ' X:Y and KUNDE__TEXT_RTF build "KUNDE__NAME,KUNDE__TEXT_RTF," before the
                    ' trailing comma is trimmed.
                    If Not EigeneKomponente.Contains(id) AndAlso InStr(id, ":") = 0 Then
                        EigeneKomponente.Add(id)
                        Rückstring &= id & ","
                    End If
                Next
            Catch ex As Exception
                If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("LL_Get_UsedIdentifierslist:" & ex.Message & vbCrLf & FXFormel)
                ALLteile = "FEHLER"
            End Try
            If ALLteile <> "FEHLER" Then
                If Rückstring.EndsWith(",") Then Rückstring = Rückstring.Substring(0, Rückstring.Length - 1)
                ' The separator "__" and the suffix "_RTF" passed to Replacestr are the same
                ' strings that LL_GET_UsedIdentifierslist_Eigen rewrites with String.Replace and
                ' Left.
                Rückstring = Replacestr(Rückstring, "__", ".")
                Rückstring = Replacestr(Rückstring, "_RTF", "")
                ALLteile = Rückstring
            End If
        End If
        Try
            evaluator.Dispose()
        Catch ex As Exception

        End Try

        If ALLteile = "FEHLER" Then ALLteile = ""
        Return ALLteile
    End Function

    ''' <summary>
    ''' Finds Table.Column references in Eingabestring without using the engine, for each
    ''' comma-separated table name in MöglicheTabellenString. It returns them upper-cased and
    ''' without duplicates. Both inputs are upper-cased first, so matching ignores case and
    ''' LL_IstNamenszeichen only has to recognise upper-case letters.
    ''' </summary>
    Public Function LL_GET_UsedIdentifierslist_Eigen(MöglicheTabellenString As String, Eingabestring As String) As List(Of String)
        Dim TabellenListe As List(Of String) = New List(Of String)
        TabellenListe.Clear()

        MöglicheTabellenString = UCase(MöglicheTabellenString)
        Dim FelderTabellen() As String = MöglicheTabellenString.Split(","c)
        If FelderTabellen.Length = 0 Then Return TabellenListe


        Eingabestring = UCase(Eingabestring)

        Dim StartPD As Integer
        Dim RestString As String
        Dim Ergstring As String
        Dim EinzelChar As String
        ' Each table scans a fresh copy of the input, so one table's matches never consume text
        ' that another table needs.
        For Each Tabelle As String In FelderTabellen

            RestString = Eingabestring
            ' Worked example with tables "KUNDE,AUFTRAG" and input "Kunde.Name + Auftrag.Text_RTF
            ' + XKunde.Nr". For KUNDE, the first hit is at position 1 and yields NAME. The hit
            ' inside XKUNDE is rejected because X precedes it, so Ergstring stays empty and
            ' RestString is cut just past "KUNDE.". For AUFTRAG, TEXT_RTF is trimmed to TEXT, so
            ' the result is KUNDE.NAME and AUFTRAG.TEXT.
            Do While RestString.Contains(Tabelle & ".")
                StartPD = InStr(RestString, Tabelle & ".")

                Ergstring = ""

                ' A hit counts only if at least one character follows the dot, and only if it sits
                ' at the start or after a non-name character. This keeps a table name that is the
                ' tail of a longer name from matching.
                If (StartPD + Len(Tabelle & ".")) <= RestString.Length AndAlso (StartPD = 1 OrElse Not LL_IstNamenszeichen(Mid(RestString, StartPD - 1, 1))) Then
                    ' Collects the column name from the first character after the dot up to the
                    ' first character that cannot belong to a name, or to the end of the string.
                    For i As Integer = StartPD + Len(Tabelle & ".") To RestString.Length
                        EinzelChar = Mid(RestString, i, 1)
                        ' Any character that is not part of a name ends it.
                        If LL_IstNamenszeichen(EinzelChar) Then
                            Ergstring &= EinzelChar
                        Else
                            Exit For
                        End If
                    Next
                End If


                If Ergstring <> "" Then
                    ' Only a trailing _RTF is removed, and this happens before "__" becomes ".".
                    ' So "MEMO__TEXT_RTF" turns into "MEMO.TEXT".
                    If Ergstring.EndsWith("_RTF") Then
                        Ergstring = Left(Ergstring, Ergstring.Length - 4)
                    End If
                    Ergstring = Ergstring.Replace("__", ".")
                    If Not TabellenListe.Contains(Tabelle & "." & Ergstring) Then TabellenListe.Add((Tabelle & "." & Ergstring).ToUpper)
                End If
                ' Cuts the input just after the table prefix plus the possibly shortened column
                ' text. The cut always starts past StartPD, so the occurrence just handled is
                ' dropped and the loop ends once no further "Table." remains. When _RTF or "__"
                ' was rewritten, the cut lands a few characters before the original column end,
                ' and the next Contains check scans that remainder again.
                RestString = Mid(RestString, StartPD + Len(Tabelle & "." & Ergstring))
            Loop

        Next
        Return TabellenListe
    End Function

    ' The input is upper-cased, so only codes 48-57 (digits), 65-90 (A-Z) and 95 (underscore)
    ' belong to a name. In VB And binds tighter than Or, so each range pair is tested as a unit.
    Private Function LL_IstNamenszeichen(Zeichen As String) As Boolean
        Return (Asc(Zeichen) > 47 And Asc(Zeichen) < 58 Or Asc(Zeichen) > 64 And Asc(Zeichen) < 91 Or Asc(Zeichen) = 95)
    End Function

    ''' <summary>
    ''' Evaluates FXFormel on LL and returns the value coerced to the requested field type: Boolean,
    ''' Integer, Double, Date (including Date_Localized) or, for any other type, String. An
    ''' evaluation error is caught, logged, and replaced by that type's fallback: False, 0, 0, 1 Jan
    ''' 1900 or an empty string. The result depends on the caller having declared on LL the
    ''' variables and fields the formula uses.
    ''' </summary>
    Public Function LLFormel_auflösen(FXFormel As String, Feldtyp As LlFieldType, IncludeLLFelder As Boolean) As Object
        Dim result As Object
        Dim Vartype As String

        '1. Formel 'collapsen' schnelle Variante
        Select Case Feldtyp

            Case LlFieldType.Boolean

                Try
                    ' A blank formula is treated as False without calling the engine.
                    ' IncludeLLFelder reaches EvaluateExpression only in this branch; the other
                    ' branches pass True.
                    If FXFormel.Trim <> "" Then
                        result = BooleanNotDBnull(LL.EvaluateExpression(FXFormel, IncludeLLFelder), False)
                    Else
                        result = False
                    End If
                    If CBool(result) = True Then
                        Meldung = "Folgender Wert wurde erkannt: TRUE"
                    Else
                        Meldung = "Folgender Wert wurde erkannt: FALSE"
                    End If
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, LogEntryType.NOTICE)
                Catch ex As Exception
                    result = False
                    Meldung = "Es gab einen Fehler beim Versuch die BOOLEAN Feldzuweisung zu machen." & vbCrLf
                    Meldung = Meldung & "Das Zielfeld ist vom Typ: Boolean" & vbCrLf
                    Meldung = Meldung & "Die Zuweisung lautet: *" & FXFormel & "*" & vbCrLf
                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                    ' A formula that contains NULLSAFE, in any letter case, marks the failure as
                    ' expected, so it is logged through WriteEntryProcedure instead of as an
                    ' error. The returned fallback is the same either way, and every branch below
                    ' repeats this rule.
                    If FXFormel.ToUpper.Contains("NULLSAFE") Then
                        Meldung = Meldung & vbCrLf
                        Meldung = Meldung & "da mit 'NULLSAFE' gearbeitet wurde wird FALSE übergeben."
                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntryProcedure(Meldung)
                    Else
                        If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
                    End If
                    ' At a positive log level, the catch also dumps every field and then every
                    ' variable with its value, and the variable's type where LlGetVariableType
                    ' succeeds. This shows which names were available when the formula failed.
                    If Protokoll_Protokollierstufe > 0 And Not IsNothing(Protokoll) Then
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >")
                        Else
                            For Each vfelder As Field In LL.Fields
                                Protokoll.WriteEntry(vfelder.Name & ": " & vfelder.Value.ToString)
                            Next
                        End If
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")
                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >")
                        Else
                            For Each vVariable1 As Variable In LL.Variables
                                Try
                                    ' A failed type lookup leaves the type text blank instead of
                                    ' aborting the dump.
                                    Vartype = LL.Core.LlGetVariableType(vVariable1.Name).ToString
                                Catch ex1 As Exception
                                    Vartype = ""
                                End Try
                                Protokoll.WriteEntry(vVariable1.Name & ": " & vVariable1.Value.ToString & " Datentyp: " & Vartype)
                            Next
                        End If
                    End If
                End Try
            Case LlFieldType.Numeric_Integer

                Try
                    ' Example: a formula yielding 42 returns 42 and logs "Folgender Wert wurde
                    ' erkannt: 42". If the engine throws, 0 is returned and the error path below
                    ' runs.
                    result = IntegerNotDBNull(LL.EvaluateExpression(FXFormel, True), 0)
                    Meldung = "Folgender Wert wurde erkannt: " & result.ToString
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, LogEntryType.NOTICE)

                Catch ex As Exception
                    result = 0
                    Meldung = "Es gab einen Fehler beim Versuch die INTEGER Feldzuweisung zu machen." & vbCrLf
                    Meldung = Meldung & "Das Zielfeld ist vom Typ: INTEGER" & vbCrLf
                    Meldung = Meldung & "Die Zuweisung lautet: *" & FXFormel & "*" & vbCrLf
                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                    If FXFormel.ToUpper.Contains("NULLSAFE") Then
                        Meldung = Meldung & vbCrLf
                        Meldung = Meldung & "da mit 'NULLSAFE' gearbeitet wurde wird 0 übergeben."
                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntryProcedure(Meldung)
                    Else
                        If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
                    End If
                    If Protokoll_Protokollierstufe > 0 And Not IsNothing(Protokoll) Then
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >")
                        Else
                            For Each vfelder As Field In LL.Fields
                                Protokoll.WriteEntry(vfelder.Name & ": " & vfelder.Value.ToString)
                            Next
                        End If
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")
                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >")
                        Else
                            For Each vVariable1 As Variable In LL.Variables
                                Try
                                    Vartype = LL.Core.LlGetVariableType(vVariable1.Name).ToString
                                Catch ex1 As Exception
                                    Vartype = ""
                                End Try
                                Protokoll.WriteEntry(vVariable1.Name & ": " & vVariable1.Value.ToString & " Datentyp: " & Vartype)
                            Next
                        End If
                    End If
                End Try

            Case LlFieldType.Numeric
                Try
                    ' The engine result goes through DoubleNOTDBNull with 0 as the default
                    ' argument, and the catch also uses 0. A caller therefore cannot tell a real
                    ' zero from a failed evaluation by the value alone.
                    result = DoubleNOTDBNull(LL.EvaluateExpression(FXFormel, True), 0)
                    Meldung = "Folgender Wert wurde erkannt: " & result.ToString
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, LogEntryType.NOTICE)

                Catch ex As Exception

                    result = 0
                    Meldung = "Es gab einen Fehler beim Versuch die DOUBLE Feldzuweisung zu machen. " & vbCrLf
                    Meldung = Meldung & "Das Zielfeld ist vom Typ: DOUBLE" & vbCrLf
                    Meldung = Meldung & "Die Zuweisung lautet: *" & FXFormel & "*" & vbCrLf
                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                    If FXFormel.ToUpper.Contains("NULLSAFE") Then
                        Meldung = Meldung & vbCrLf
                        Meldung = Meldung & "da mit 'NULLSAFE' gearbeitet wurde wird 0 übergeben."
                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntryProcedure(Meldung)
                    Else
                        If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
                    End If
                    If Protokoll_Protokollierstufe > 0 And Not IsNothing(Protokoll) Then
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >")
                        Else
                            For Each vfelder As Field In LL.Fields
                                Protokoll.WriteEntry(vfelder.Name & ": " & vfelder.Value.ToString)
                            Next
                        End If
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")
                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >")
                        Else
                            For Each vVariable1 As Variable In LL.Variables
                                Try
                                    Vartype = LL.Core.LlGetVariableType(vVariable1.Name).ToString
                                Catch ex1 As Exception
                                    Vartype = ""
                                End Try
                                Protokoll.WriteEntry(vVariable1.Name & ": " & vVariable1.Value.ToString & " Datentyp: " & Vartype)
                            Next
                        End If
                    End If
                End Try
            Case LlFieldType.Date, LlFieldType.Date_Localized
                Try
                    ' 1 Jan 1900 serves as the date null marker. It is the default passed to
                    ' DateNOTDBNull and the value the catch returns, and a result equal to it is
                    ' logged as a target left unchanged.
                    result = DateNOTDBNull(LL.EvaluateExpression(FXFormel, True), #1/1/1900#)
                    If CDate(result) = CDate("01.01.1900") Then
                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntryProcedure("DATE Zielfeld: wird nicht angepasst - es ist NULL ", LogEntryType.NOTICE)
                    Else
                        Meldung = "Folgender Wert wurde erkannt: " & result.ToString
                    End If
                    Try
                        ' Strips the millisecond part so the returned date has zero milliseconds.
                        ' For example, 12:30:15.750 plus -750 ms gives 12:30:15.000. A failure
                        ' here is logged separately and the value keeps its milliseconds.
                        result = CDate(result).AddMilliseconds((-1 * (CDate(result).Millisecond)))
                    Catch ex As Exception
                        If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim rausschmeissen der Millisekunden: " & ex.Message)
                    End Try

                Catch ex As Exception
                    result = CDate("01.01.1900")
                    Meldung = "Es gab einen Fehler beim Versuch die DATE-Feldzuweisung für das Feld zu machen. " & vbCrLf
                    Meldung = Meldung & "Das Zielfeld ist vom Typ: DATE" & vbCrLf
                    Meldung = Meldung & "Die Zuweisung lautet: *" & FXFormel & "*" & vbCrLf
                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                    If FXFormel.ToUpper.Contains("NULLSAFE") Then
                        Meldung = Meldung & vbCrLf
                        Meldung = Meldung & "da mit 'NULLSAFE' gearbeitet wurde wird 01.01.1900 übergeben."
                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntryProcedure(Meldung)
                    Else
                        If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
                    End If
                    If Protokoll_Protokollierstufe > 0 And Not IsNothing(Protokoll) Then
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >")
                        Else
                            For Each vfelder As Field In LL.Fields
                                Protokoll.WriteEntry(vfelder.Name & ": " & vfelder.Value.ToString)
                            Next
                        End If
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")
                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >")
                        Else
                            For Each vVariable1 As Variable In LL.Variables
                                Try
                                    Vartype = LL.Core.LlGetVariableType(vVariable1.Name).ToString
                                Catch ex1 As Exception
                                    Vartype = ""
                                End Try
                                Protokoll.WriteEntry(vVariable1.Name & ": " & vVariable1.Value.ToString & " Datentyp: " & Vartype)
                            Next
                        End If
                    End If
                End Try
            Case Else         'Text
                ' Pre-set because the catch below does not assign result, so a failed evaluation
                ' returns this empty string.
                result = ""
                Try
                    result = StringNOTDBNull(LL.EvaluateExpression(FXFormel, True), "")
                    Meldung = "Folgender Wert wurde erkannt: " & vbCrLf & result.ToString
                    If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, LogEntryType.NOTICE)
                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die STRING-Feldzuweisung zu machen." & vbCrLf
                    Meldung = Meldung & "Das Zielfeld ist vom Typ: STRING" & vbCrLf
                    Meldung = Meldung & "Die Zuweisung lautet: *" & FXFormel & "*" & vbCrLf
                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                    If FXFormel.ToUpper.Contains("NULLSAFE") Then
                        Meldung = Meldung & vbCrLf
                        Meldung = Meldung & "da mit 'NULLSAFE' gearbeitet wurde wird ein Leerstring übergeben."
                        If Not IsNothing(Protokoll) Then Protokoll.WriteEntryProcedure(Meldung)
                    Else
                        If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry(Meldung)
                    End If
                    If Protokoll_Protokollierstufe > 0 And Not IsNothing(Protokoll) Then
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >")
                        Else
                            For Each vfelder As Field In LL.Fields
                                Protokoll.WriteEntry(vfelder.Name & ": " & vfelder.Value.ToString)
                            Next
                        End If
                        Protokoll.WriteEntry("-----------------------------------------------")
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")
                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >")
                        Else
                            For Each vVariable1 As Variable In LL.Variables
                                Try
                                    Vartype = LL.Core.LlGetVariableType(vVariable1.Name).ToString
                                Catch ex1 As Exception
                                    Vartype = ""
                                End Try
                                Protokoll.WriteEntry(vVariable1.Name & ": " & vVariable1.Value.ToString & " Datentyp: " & Vartype)
                            Next
                        End If
                    End If
                End Try
        End Select
        ' Every branch assigns result before this point, either from the evaluation or from its
        ' fallback.
        Return result
    End Function


    ''' <summary>
    ''' Registers the custom designer functions on the current LL. An empty name or exactly
    ''' "GENERATEUUID" registers both CS_GenerateUUID and CS_ConvertString2ByteArray; any other name
    ''' registers neither. Run it after LL_Initialisieren, since a later re-initialisation creates
    ''' an LL without these functions.
    ''' </summary>
    Public Sub LL_CS_EIGENE_Funktionen_Hinzufügen(Optional Funktionsname As String = "")
        If Funktionsname = "" Or Funktionsname = "GENERATEUUID" Then
            LL_Add_CS_GenerateUUID_Function()
            LL_Add_CS_ConvertString2ByteArray_Function()
        End If
    End Sub

    ''' <summary>
    ''' Defines a function that takes exactly one argument and returns a string, then adds it to
    ''' LL's designer functions. Calls to it in formulas reach
    ''' CS_ConvertString2ByteArray_EvaluateFunction through the WithEvents field.
    ''' </summary>
    Public Sub LL_Add_CS_ConvertString2ByteArray_Function()
        'Hier Function in LL
        CS_ConvertString2ByteArray.FunctionName = "CS_ConvertString2ByteArray"
        CS_ConvertString2ByteArray.GroupName = "Allerex"
        CS_ConvertString2ByteArray.Description = "Diese Funktion konvertiert einen String zu einem ByteArray (für RTF Text als INFO Feld notwendig)"
        CS_ConvertString2ByteArray.MinimalParameters = 1
        CS_ConvertString2ByteArray.MaximumParameters = 1
        CS_ConvertString2ByteArray.ResultType = LlParamType.String

        LL.DesignerFunctions.Add(CS_ConvertString2ByteArray)

    End Sub
    ''' <summary>
    ''' Defines a function that takes exactly one argument and returns a string, and adds it to LL.
    ''' Evaluations of it are handled by CS_GenerateUUID_EvaluateFunction.
    ''' </summary>
    Public Sub LL_Add_CS_GenerateUUID_Function()
        'Hier Function in LL
        CS_GenerateUUID.FunctionName = "CS_GenerateUUID"
        CS_GenerateUUID.GroupName = "Allerex"
        CS_GenerateUUID.Description = "Diese Funktion liefert aus einem übergebenen String eine UUID mit. Aufruf normalerweise: <Tabellenname> + Referenzwert"
        CS_GenerateUUID.MinimalParameters = 1
        CS_GenerateUUID.MaximumParameters = 1
        CS_GenerateUUID.ResultType = LlParamType.String

        LL.DesignerFunctions.Add(CS_GenerateUUID)

    End Sub

    ''' <summary>
    ''' Produces the value of CS_GenerateUUID: the single argument is turned into text and passed to
    ''' MD5StringHash, and that return value becomes the function result.
    ''' </summary>
    Private Sub CS_GenerateUUID_EvaluateFunction(sender As Object, e As EvaluateFunctionEventArgs) Handles CS_GenerateUUID.EvaluateFunction
        Dim Ergstr As String = MD5StringHash(e.Parameter1.ToString)
        e.ResultValue = Ergstr
    End Sub

    ''' <summary>
    ''' Produces the value of CS_ConvertString2ByteArray. The argument's text is converted to bytes
    ''' by TextStringToByteArray, and the hexadecimal text of each byte is appended in order to form
    ''' one result string.
    ''' </summary>
    Private Sub CS_ConvertString2ByteArray_EvaluateFunction(sender As Object, e As EvaluateFunctionEventArgs) Handles CS_ConvertString2ByteArray.EvaluateFunction
        Dim Eingabe As String = e.Parameter1.ToString
        Dim byteinput() As Byte = TextStringToByteArray(Eingabe)
        Dim Ergstr As String = ""
        For i As Integer = 0 To byteinput.Length - 1
            Ergstr = Ergstr & Hex(byteinput(i))
        Next


        e.ResultValue = Ergstr
    End Sub
End Module
