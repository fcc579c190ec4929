' Evaluates List & Label formula expressions into typed values for assignment to fields of a
' target table, and provides two debug helpers that list the current List & Label variables and
' fields. LL_GetFXValue chooses a branch by the declared field type, runs the formula through
' LL.EvaluateExpression, converts the result with a type-specific converter and default, and
' returns the updated parameter. On failure it either substitutes the default when the formula
' mentions NULLSAFE or sets Fehler_erhalten, and then dumps all fields and variables to the log.
' All members share module-level state (LL, Meldung, Protokoll), so LL must already hold its
' fields and variables before any of them is called.
Imports System.Management
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports System.Math
Imports combit.ListLabel19
Imports System.Reflection


Partial Module mdlBP_LL_Felder

#Region "List & Label FELDZUWEISUNGEN - KÖNNEN MIT KODE PAGE ÜBER DAS MENÜ VERÄNDERT WERDEN"
    ''' <summary>
    ''' Returns the parameter it received, after setting FXWert, Fehler_erhalten and possibly
    ''' Feldname and Meldung, so callers should use the returned value. Fehler_erhalten = True tells
    ''' the caller the assignment failed or, for dates, that the value counts as null. A formula
    ''' containing NULLSAFE turns an evaluation error into a silent default instead.
    ''' </summary>
    Public Function LL_GetFXValue(LL_FXWert As LL_FXWertStruct) As LL_FXWertStruct
        ' The flag is cleared on entry so a failure from an earlier call cannot carry over. Only
        ' the branches below set it to True.
        LL_FXWert.Fehler_erhalten = False

        Meldung = LL_FXWert.Zieltabelle & ": " & LL_FXWert.Feldname & ":" & LL_FXWert.FeldTyp.ToCharArray & " Wert wird geholt aus: " & LL_FXWert.FXFormel

        Protokoll.WriteEntry(Meldung, eLogLevel.Debug)

        Dim typeName As String

        ' The type name is compared in upper case, so "boolean" and "Boolean" both take the
        ' BOOLEAN branch. Any name not listed, including misspelt numeric or date types, falls
        ' through to the string branch.
        Select Case LL_FXWert.FeldTyp.ToUpper
            Case "BOOLEAN"
                Try
                    ' BooleanNotDBnull receives False as its fallback value. Both the evaluation
                    ' and the conversion sit inside this Try, so an error from either one goes to
                    ' the same handler.
                    LL_FXWert.FXWert = BooleanNotDBnull(LL.EvaluateExpression(LL_FXWert.FXFormel, True), False)

                    If LL_FXWert.FXWert Then
                        Meldung = "Folgender Wert wurde erkannt: TRUE"
                    Else
                        Meldung = "Folgender Wert wurde erkannt: FALSE"
                    End If
                    Protokoll.WriteEntry(Meldung, eLogLevel.Debug)

                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die " & LL_FXWert.Zieltabelle & "-Feldzuweisung für das Feld '" & LL_FXWert.Feldname & "' zu machen. " & vbCrLf
                    Meldung &= "Das Zielfeld ist vom Typ: " & LL_FXWert.FeldTyp & vbCrLf
                    Meldung &= "Die Zuweisung lautet: *" & LL_FXWert.FXFormel & "*" & vbCrLf
                    Meldung &= "Die Fehlermeldung lautet: " & ex.Message

                    ' The check is case-insensitive and matches the text anywhere in the formula,
                    ' for example in "NullSafe(...)". In that case the error is logged only at
                    ' Trace level and Fehler_erhalten stays False, so the caller uses False as a
                    ' normal result.
                    If LL_FXWert.FXFormel.ToUpper.Contains("NULLSAFE") = True Then
                        'in diesem Falle wird FALSE übergeben (default)
                        Meldung &= vbCrLf
                        Meldung &= "da mit 'NULLSAFE' gearbeitet wurde wird FALSE übergeben."
                        Protokoll.WriteEntryProcedure(Meldung, eLogLevel.Trace)
                        LL_FXWert.FXWert = False

                    Else
                        Protokoll.WriteErrorEntry(Meldung)
                        LL_FXWert.Fehler_erhalten = True
                    End If

                    ' The dump runs on every failure, including NULLSAFE ones, whenever logging is
                    ' enabled at all. The section headers go through WriteErrorEntry, while each
                    ' entry is written at Trace level.
                    If Protokoll_Protokollierstufe > eLogLevel.NoLogging Then
                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Field As combit.ListLabel19.Field In LL.Fields
                                Protokoll.WriteEntry(LL_Field.Name & ": " & LL_Field.Value.ToString, eLogLevel.Trace)
                            Next
                        End If

                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")

                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Variable As combit.ListLabel19.Variable In LL.Variables
                                Try
                                    ' Each type lookup has its own Try, so a variable whose type
                                    ' cannot be read is logged with an empty type instead of
                                    ' ending the dump.
                                    typeName = LL.Core.LlGetVariableType(LL_Variable.Name).ToString
                                Catch ex2 As Exception
                                    typeName = ""
                                End Try

                                Protokoll.WriteEntry(LL_Variable.Name & ": " & LL_Variable.Value.ToString & " Datentyp: " & typeName, eLogLevel.Trace)
                            Next
                        End If

                    End If
                End Try

                ' The prefix is added after evaluation, so the error messages above still show the
                ' unprefixed name. For example, "Aktiv" becomes "b_Aktiv".
                If LL_FXWert.AddFeldTyp2Feldname = True Then
                    LL_FXWert.Feldname = "b_" & LL_FXWert.Feldname
                End If

            Case "INTEGER"
                Try
                    ' IntegerNotDBNull receives 0 as its fallback value. A formula yielding 42
                    ' stores 42 and logs "Folgender Wert wurde erkannt: 42".
                    LL_FXWert.FXWert = IntegerNotDBNull(LL.EvaluateExpression(LL_FXWert.FXFormel, True), 0)
                    Meldung = "Folgender Wert wurde erkannt: " & LL_FXWert.FXWert.ToString
                    Protokoll.WriteEntry(Meldung, eLogLevel.Debug)

                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die " & LL_FXWert.Zieltabelle & "-Feldzuweisung für das Feld '" & LL_FXWert.Feldname & "' zu machen. " & vbCrLf
                    Meldung &= "Das Zielfeld ist vom Typ: " & LL_FXWert.FeldTyp & vbCrLf
                    Meldung &= "Die Zuweisung lautet: *" & LL_FXWert.FXFormel & "*" & vbCrLf
                    Meldung &= "Die Fehlermeldung lautet: " & ex.Message

                    ' Same NULLSAFE rule as the boolean branch, with 0 as the default and
                    ' Fehler_erhalten left False.
                    If LL_FXWert.FXFormel.ToUpper.Contains("NULLSAFE") = True Then
                        'in diesem Falle wird 0 übergeben (default)
                        Meldung &= vbCrLf
                        Meldung &= "da mit 'NULLSAFE' gearbeitet wurde wird 0 übergeben."
                        Protokoll.WriteEntryProcedure(Meldung, eLogLevel.Trace)
                        LL_FXWert.FXWert = 0

                    Else
                        Protokoll.WriteErrorEntry(Meldung)
                        LL_FXWert.Fehler_erhalten = True
                    End If

                    ' Same field and variable dump as the boolean branch. It runs whether or not
                    ' NULLSAFE supplied a default.
                    If Protokoll_Protokollierstufe > eLogLevel.NoLogging Then
                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Field As combit.ListLabel19.Field In LL.Fields
                                Protokoll.WriteEntry(LL_Field.Name & ": " & LL_Field.Value.ToString, eLogLevel.Trace)
                            Next
                        End If

                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")

                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Variable As combit.ListLabel19.Variable In LL.Variables
                                Try
                                    typeName = LL.Core.LlGetVariableType(LL_Variable.Name).ToString
                                Catch ex2 As Exception
                                    typeName = ""
                                End Try
                                Protokoll.WriteEntry(LL_Variable.Name & ": " & LL_Variable.Value.ToString & " Datentyp: " & typeName, eLogLevel.Trace)
                            Next
                        End If
                    End If
                End Try

                ' Integer targets get the "i_" prefix, so "Menge" becomes "i_Menge".
                If LL_FXWert.AddFeldTyp2Feldname = True Then
                    LL_FXWert.Feldname = "i_" & LL_FXWert.Feldname
                End If

            Case "DOUBLE"
                Try
                    ' DoubleNOTDBNull receives 0.0 as its fallback value. The logged text comes
                    ' from FXWert.ToString, so its format follows the current culture.
                    LL_FXWert.FXWert = DoubleNOTDBNull(LL.EvaluateExpression(LL_FXWert.FXFormel, True), 0.0)
                    Meldung = "Folgender Wert wurde erkannt: " & LL_FXWert.FXWert.ToString
                    Protokoll.WriteEntry(Meldung, eLogLevel.Debug)

                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die " & LL_FXWert.Zieltabelle & "-Feldzuweisung für das Feld '" & LL_FXWert.Feldname & "' zu machen. " & vbCrLf
                    Meldung &= "Das Zielfeld ist vom Typ: " & LL_FXWert.FeldTyp & vbCrLf
                    Meldung &= "Die Zuweisung lautet: *" & LL_FXWert.FXFormel & "*" & vbCrLf
                    Meldung &= "Die Fehlermeldung lautet: " & ex.Message

                    ' On error, a formula containing NULLSAFE yields 0 without setting
                    ' Fehler_erhalten. Any other formula is logged as an error and flagged.
                    If LL_FXWert.FXFormel.ToUpper.Contains("NULLSAFE") = True Then
                        'in diesem Falle wird 0 übergeben (default)
                        Meldung &= vbCrLf
                        Meldung &= "da mit 'NULLSAFE' gearbeitet wurde wird 0 übergeben."
                        Protokoll.WriteEntryProcedure(Meldung, eLogLevel.Trace)
                        LL_FXWert.FXWert = 0

                    Else
                        Protokoll.WriteErrorEntry(Meldung)
                        LL_FXWert.Fehler_erhalten = True
                    End If

                    ' Same diagnostic dump of fields and variables as in the other branches.
                    If Protokoll_Protokollierstufe > eLogLevel.NoLogging Then
                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Field As combit.ListLabel19.Field In LL.Fields
                                Protokoll.WriteEntry(LL_Field.Name & ": " & LL_Field.Value.ToString, eLogLevel.Trace)
                            Next
                        End If

                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")


                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Variable As combit.ListLabel19.Variable In LL.Variables
                                Try
                                    typeName = LL.Core.LlGetVariableType(LL_Variable.Name).ToString
                                Catch ex2 As Exception
                                    typeName = ""
                                End Try
                                Protokoll.WriteEntry(LL_Variable.Name & ": " & LL_Variable.Value.ToString & " Datentyp: " & typeName, eLogLevel.Trace)
                            Next
                        End If
                    End If
                End Try

                If LL_FXWert.AddFeldTyp2Feldname = True Then
                    ' Double targets get the "z_" prefix, so "Preis" becomes "z_Preis".
                    LL_FXWert.Feldname = "z_" & LL_FXWert.Feldname
                End If

            ' All three type names share this branch and all produce a Date value.
            Case "DATE", "DATETIME", "TIMESTAMP"

                ' DateNOTDBNull receives 1900-01-01 as its fallback. That date then serves as the
                ' marker for "no value" in the check below.
                Try
                    ' Wenn hier ein Fehler auftritt, wenn mit  DateNOTDBNull ein riesiger Wert rausfliegt, dann wird der Fehler in dre gefangen und um LL Felder erweitert...
                    LL_FXWert.FXWert = DateNOTDBNull(LL.EvaluateExpression(LL_FXWert.FXFormel, True), #1/1/1900#)

                    ' Day and month are both 01, so this string gives 1900-01-01 under either
                    ' day-first or month-first parsing. Any result equal to it, including a
                    ' genuine 1900-01-01 at midnight, counts as null and sets Fehler_erhalten. The
                    ' value is then still passed on through the millisecond step.
                    If CDate(LL_FXWert.FXWert) = CDate("01.01.1900") Then
                        Protokoll.WriteEntryProcedure(LL_FXWert.Zieltabelle & ": " & LL_FXWert.FeldTyp.ToUpper & " Feld (" & LL_FXWert.Feldname.ToString & ") wird nicht angepasst - es ist NULL ", eLogLevel.Debug)
                        LL_FXWert.Fehler_erhalten = True
                    Else
                        Meldung = "Folgender Wert wurde erkannt: " & LL_FXWert.FXWert.ToString
                        Protokoll.WriteEntryProcedure(LL_FXWert.Zieltabelle & ": " & LL_FXWert.FeldTyp.ToUpper & " Feld wird angepasst: " & LL_FXWert.Feldname.ToString, eLogLevel.Debug)
                    End If

                    ' Subtracting the value's own Millisecond component truncates to whole
                    ' seconds: 12:30:45.678 minus 678 ms gives 12:30:45.000. This inner Try only
                    ' logs its own failure and keeps the untrimmed value, so it does not trigger
                    ' the outer handler or the dump.
                    Try
                        ' Millisekunden entfernen
                        LL_FXWert.FXWert = CDate(LL_FXWert.FXWert).AddMilliseconds(-1 * CDate(LL_FXWert.FXWert).Millisecond)
                    Catch ex As Exception
                        Protokoll.WriteErrorEntry("Fehler beim rausschmeissen der Millisekunden: " & ex.Message)
                    End Try
                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die " & LL_FXWert.Zieltabelle & "-Feldzuweisung für das Feld '" & LL_FXWert.Feldname & "' zu machen. " & vbCrLf
                    Meldung &= "Das Zielfeld ist vom Typ: " & LL_FXWert.FeldTyp & vbCrLf
                    Meldung &= "Die Zuweisung lautet: *" & LL_FXWert.FXFormel & "*" & vbCrLf
                    Meldung &= "Die Fehlermeldung lautet: " & ex.Message

                    ' With NULLSAFE the 1900-01-01 default is returned but Fehler_erhalten stays
                    ' False. This differs from the sentinel check above, which flags the same date
                    ' when the evaluation succeeds.
                    If LL_FXWert.FXFormel.ToUpper.Contains("NULLSAFE") = True Then
                        'in diesem Falle wird 01.01.1900 übergeben (default)
                        Meldung &= vbCrLf
                        Meldung &= "da mit 'NULLSAFE' gearbeitet wurde wird 01.01.1900 übergeben."
                        Protokoll.WriteEntryProcedure(Meldung, eLogLevel.Trace)
                        LL_FXWert.FXWert = CDate("01.01.1900")
                    Else
                        Protokoll.WriteErrorEntry(Meldung)
                        LL_FXWert.Fehler_erhalten = True
                    End If

                    ' Same field and variable dump as in the other branches, written only when
                    ' logging is enabled.
                    If Protokoll_Protokollierstufe > eLogLevel.NoLogging Then
                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Field As combit.ListLabel19.Field In LL.Fields
                                Protokoll.WriteEntry(LL_Field.Name & ": " & LL_Field.Value.ToString, eLogLevel.Trace)
                            Next
                        End If

                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")
                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Variable As combit.ListLabel19.Variable In LL.Variables
                                Try
                                    typeName = LL.Core.LlGetVariableType(LL_Variable.Name).ToString
                                Catch ex2 As Exception
                                    typeName = ""
                                End Try
                                Protokoll.WriteEntry(LL_Variable.Name & ": " & LL_Variable.Value.ToString & " Datentyp: " & typeName, eLogLevel.Trace)
                            Next
                        End If
                    End If
                End Try

                ' Date, DateTime and Timestamp targets all get the same "d_" prefix.
                If LL_FXWert.AddFeldTyp2Feldname = True Then
                    LL_FXWert.Feldname = "d_" & LL_FXWert.Feldname
                End If

            ' FXWert is cleared before evaluating. A failed evaluation without NULLSAFE therefore
            ' returns an empty string rather than whatever value the caller passed in.
            Case Else
                'hierher kommt also die gesamte Untermenge der Strings.
                LL_FXWert.FXWert = ""
                Try
                    ' StringNOTDBNull receives "" as its fallback value. The logged value starts
                    ' on a new line, so multi-line results stay readable in the log.
                    LL_FXWert.FXWert = StringNOTDBNull(LL.EvaluateExpression(LL_FXWert.FXFormel, True), "")
                    Meldung = "Folgender Wert wurde erkannt: " & vbCrLf & LL_FXWert.FXWert.ToString
                    Protokoll.WriteEntry(Meldung, eLogLevel.Debug)

                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch die " & LL_FXWert.Zieltabelle & "-Feldzuweisung für das Feld '" & LL_FXWert.Feldname & "' zu machen." & vbCrLf
                    Meldung &= "Das Zielfeld ist vom Typ: " & LL_FXWert.FeldTyp & vbCrLf
                    Meldung &= "Die Zuweisung lautet: *" & LL_FXWert.FXFormel & "*" & vbCrLf
                    Meldung &= "Die Fehlermeldung lautet: " & ex.Message

                    ' With NULLSAFE an error yields an empty string and no error flag. Otherwise
                    ' the error is logged and Fehler_erhalten is set.
                    If LL_FXWert.FXFormel.ToUpper.Contains("NULLSAFE") = True Then
                        'in diesem Falle wird NICHTS übergeben (default)
                        Meldung &= vbCrLf
                        Meldung &= "da mit 'NULLSAFE' gearbeitet wurde wird ein Leerstring übergeben."
                        Protokoll.WriteEntryProcedure(Meldung, eLogLevel.Trace)
                        LL_FXWert.FXWert = ""
                    Else
                        Protokoll.WriteErrorEntry(Meldung)
                        LL_FXWert.Fehler_erhalten = True
                    End If

                    ' Same diagnostic dump as in the other branches. The string branch is the only
                    ' one whose header message omits the trailing space before the line break.
                    If Protokoll_Protokollierstufe > eLogLevel.NoLogging Then
                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Felder im LL.Fields Array (Variablen weiter unten):")
                        If LL.Fields.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE FELDER DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Field As combit.ListLabel19.Field In LL.Fields
                                Protokoll.WriteEntry(LL_Field.Name & ": " & LL_Field.Value.ToString, eLogLevel.Trace)
                            Next
                        End If

                        Protokoll.WriteEntry("-----------------------------------------------", eLogLevel.Trace)
                        Protokoll.WriteErrorEntry("-----------------------------Das sind die möglichen Variablen im LL.Vars Array:")

                        If LL.Variables.Count = 0 Then
                            Protokoll.WriteEntry("< KEINE VARIABLEN DEKLARIERT >", eLogLevel.Trace)
                        Else
                            For Each LL_Variable As combit.ListLabel19.Variable In LL.Variables
                                Try
                                    typeName = LL.Core.LlGetVariableType(LL_Variable.Name).ToString
                                Catch ex2 As Exception
                                    typeName = ""
                                End Try
                                Protokoll.WriteEntry(LL_Variable.Name & ": " & LL_Variable.Value.ToString & " Datentyp: " & typeName, eLogLevel.Trace)
                            Next
                        End If
                    End If
                End Try

                ' A Feldlänge of 0 or less turns the length check off. With a limit of 10,
                ' "Musterstraße 12" (15 characters) is cut to "Musterstra". Fehler_erhalten is not
                ' set, and the caller gets the shortened text plus a notice in LL_FXWert.Meldung.
                If LL_FXWert.Feldlänge > 0 Then
                    If Len(LL_FXWert.FXWert) > LL_FXWert.Feldlänge Then
                        Meldung = LL_FXWert.Feldname & " Feld zu lang!" & vbCrLf
                        Meldung &= "Der gefundene Wert ist länger als die maximale Feldlänge (" & LL_FXWert.Feldlänge.ToString & ") zulässt." & vbCrLf
                        Meldung &= "Die Feldzuweisung wird abgeschnitten." & vbCrLf
                        Meldung &= LL_FXWert.FXWert.ToString
                        Protokoll.WriteErrorEntry(Meldung)
                        ' Left counts characters from the start, so the value keeps its beginning
                        ' and loses the tail beyond Feldlänge.
                        LL_FXWert.FXWert = Left(LL_FXWert.FXWert.ToString, LL_FXWert.Feldlänge)
                        LL_FXWert.Meldung = "Feld zu lang --> Protokoll ansehen!"
                    End If
                End If

                ' String targets, including every unlisted type name, get the "s_" prefix.
                If LL_FXWert.AddFeldTyp2Feldname = True Then
                    LL_FXWert.Feldname = "s_" & LL_FXWert.Feldname
                End If

        End Select
        ' The flag is cleared so that passing the returned value back in does not add a second
        ' prefix such as "s_s_Name".
        LL_FXWert.AddFeldTyp2Feldname = False

        Return LL_FXWert
    End Function

#End Region


#Region "List & Label - PRÜFFUNKTIONEN, UM VARIABLEN/FELDER AUSZULESEN - KANN MIT KODE PAGE ÜBER DAS MENÜ WIEDER ENTFERNT WERDEN"
    ''' <summary>
    ''' Logs every List &amp; Label variable with its value and type at Trace level. It also
    ''' collects name-value lines, without types, in Meldung and copies them to the clipboard.
    ''' Unlike the dump in LL_GetFXValue, the type lookup here has no Try, so an exception from
    ''' LlGetVariableType leaves the sub.
    ''' </summary>
    Public Sub LL_DebugPrint_Variables()
        ' Meldung is module-level and shared with LL_GetFXValue, so this call overwrites whatever
        ' message it held.
        Meldung = ""
        Dim typeName As String
        For Each LL_Variable As combit.ListLabel19.Variable In LL.Variables
            typeName = LL.Core.LlGetVariableType(LL_Variable.Name).ToString

            Protokoll.WriteEntry(LL_Variable.Name.ToString & "  -  " & LL_Variable.Value.ToString & " Datentyp: " & typeName, eLogLevel.Trace)
            Meldung &= LL_Variable.Name.ToString & "  -  " & LL_Variable.Value.ToString & vbCrLf
        Next

        Try
            ' Clipboard access can throw, for example when another process holds the clipboard.
            ' The collected text is then only written to the log when IsIde() is true.
            My.Computer.Clipboard.SetText(Meldung)
        Catch ex As Exception
            If IsIde() Then
                Protokoll.WriteEntry(Meldung, eLogLevel.Trace)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Builds a name-value list of all List &amp; Label fields and copies it to the clipboard.
    ''' Unlike the variable version, it writes nothing to the log per entry and reports no types.
    ''' </summary>
    Public Sub LL_DebugPrint_Fields()
        Meldung = ""
        For Each LL_Field As combit.ListLabel19.Field In LL.Fields
            Meldung &= LL_Field.Name.ToString & "  -  " & LL_Field.Value.ToString & vbCrLf
        Next
        Try
            ' If the clipboard fails, the list goes to the Trace log only inside the IDE;
            ' otherwise it is kept only in Meldung.
            My.Computer.Clipboard.SetText(Meldung)
        Catch ex As Exception
            If IsIde() Then
                Protokoll.WriteEntry(Meldung, eLogLevel.Trace)
            End If
        End Try

    End Sub

#End Region

End Module
