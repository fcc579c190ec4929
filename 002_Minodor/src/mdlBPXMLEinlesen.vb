' Turns the text answers of an external data interface into DataTables held in a module-wide
' DataSet. A command string with '|'-separated parts is sent through GetData. The answer holds a
' definition block, six lines per field with its name and type, followed by records whose values
' are tagged <F1> … <Fn>. A first request rebuilds the table and creates its columns from the
' definition, while a request marked "[next" appends rows to the table from an earlier call and
' reuses its columns. Normal answers are cut apart field by field, but "[indexrange]" answers are
' wrapped into XML, read with DataSet.ReadXml, renamed and merged.
Option Explicit On
Imports System.IO
Imports System.Web
Imports System.Xml
Imports System
Imports System.Windows.Forms
Module mdlBPXMLEinlesen

    ''' <summary>
    ''' Shared result store across calls, one DataTable per table name; follow-up "[next" calls
    ''' depend on the table and columns an earlier call left here.
    ''' </summary>
    Public BPXMLDataset As New DataSet
    Public MDLErgebnis As String = ""

    ''' <summary>Datenübernahme von BP in ein Datatable </summary>
    ''' <param name="MicrotechDataLanguageBefehl">SQL Befehl für BP</param>
    ''' <param name="Tabellenname">Tabellenname um Datei in XML Vorlage abzugleichen z.B. ARTIKEL </param>
    ''' <remarks>Wenn der Befehl wiederverwendet wird, bitte Tabellenname vergeben</remarks>
    Public Function BPXML2Dataset(ByVal MicrotechDataLanguageBefehl As String, Optional ByVal Tabellenname As String = "") As String

        Dim Datengesamtzeichenfolge As String = ""
        Dim Datenkopfdefinitionszeichenfolge() As String
        Dim Feldinhalte As String = ""
        Dim Feldnamen As String = ""
        Dim Feldtype As String = ""
        Dim MDLZeichenkette As String = ""
        Dim ersterWert As Integer = 0
        Dim Zeitstoppuhr As New Stopwatch
        Dim TempIndexkey As Boolean = False
        ' Field names in the order of the definition block; only the XML branch uses them, to
        ' rename the columns ReadXml infers by position.
        Dim ArrayXMLReihenfolgeFeldnamen As New List(Of String)

        ArrayXMLReihenfolgeFeldnamen.Clear()
        Dim DTRow As DataRow
        Dim FeldAnz As Integer = 0
        Dim TempDefFeldArray() As String
        Dim NextAnfrage As Boolean = False
        Dim i As Integer = 0
        Dim TextNachricht As String
        Dim ResultDataset As DataSet

        ' Logging is wrapped in an empty Try so that a failing log cannot stop the data transfer.
        Try : Protokoll.WriteEntry("BPXML2Dataset: " & MicrotechDataLanguageBefehl, 10) : Catch : End Try


        ' Part 4 (index 3) may carry the "[next" marker and part 5 (index 4) the "[indexrange]"
        ' marker; the length check keeps a short command from failing here.
        TempDefFeldArray = MicrotechDataLanguageBefehl.Split("|"c)
        If TempDefFeldArray.Length > 3 AndAlso InStr(TempDefFeldArray(3).ToLower, "[next", vbBinaryCompare) > 0 Then NextAnfrage = True

        'Prüfen, ob überhaupt ein gültiger Befehl vorliegt
        If InStr(MicrotechDataLanguageBefehl, "|", vbBinaryCompare) = 0 Then
            TextNachricht = "Falsche MicrotechDataLanguage Anfrage: (ein erwartetes | Zeichen fehlt!) " & MicrotechDataLanguageBefehl
            Protokoll.WriteEntry(TextNachricht, 999)
            Return "FEHLER"
        End If


        'Prüfen ob langsamer IndexRangeScan
        Try
            ' With fewer than five parts the index raises an exception, which is caught and
            ' logged, leaving TempIndexkey False.
            If InStr(TempDefFeldArray(4).ToLower, "[indexrange]", vbBinaryCompare) > 0 Then TempIndexkey = True
        Catch ex As Exception
            Protokoll.WriteErrorEntry("IndexRangeScan: Fehler: " & ex.Message)
        End Try
        'Tabellennamen ermitteln

        If Tabellenname = "" Then
            Try
                ' The text before the first '|' becomes the table name, e.g. "artikel|…" gives
                ' "ARTIKEL".
                Tabellenname = Left(MicrotechDataLanguageBefehl, InStr(MicrotechDataLanguageBefehl, "|", vbBinaryCompare) - 1).ToUpper
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim Erkennen des Tabellennamens: " & ex.Message)
            End Try
        End If

        Protokoll.WriteEntry("Gefundener Tabellenname: " & Tabellenname, 10)

        ' Removing and re-adding the table drops both old rows and old columns, so a first request
        ' always starts from an empty schema; a "[next" request keeps both.
        If NextAnfrage = False Then
            Protokoll.WriteEntry("BPXML2Dataset: Daten komplett ersetzen", 10)
            'Wenn kein NEXT mehr dabei steht, dann ersetzen wir alle Daten 
            If BPXMLDataset.Tables.Contains(Tabellenname) Then
                BPXMLDataset.Tables.Remove(Tabellenname)
            End If
            BPXMLDataset.Tables.Add(Tabellenname)

        Else
            Protokoll.WriteEntry("BPXML2Dataset: Daten werden zum vorhandenen XML hinzugefügt", 10)
        End If


        Zeitstoppuhr.Reset()
        Zeitstoppuhr.Start()


        Try
            ' GetData returns the whole answer as one string; a thrown exception is turned into a
            ' returned message instead of being raised.
            Datengesamtzeichenfolge = CType(BPapp, WelbeVex.IAutoApplication21).GetData(MicrotechDataLanguageBefehl)
        Catch ex As Exception

            TextNachricht = "Ein Fehler ist aufgetreten beim Versuch die Daten zu lesen: " & ex.Message
            Protokoll.WriteEntry("BPXML2Dataset: " & TextNachricht, 999)
            Return TextNachricht
        End Try

        ' A Nothing answer means the interface has no more data, which the caller sees as "ENDE".
        If IsNothing(Datengesamtzeichenfolge) Then
            Protokoll.WriteEntry("BPXML2Dataset: keine weiteren Daten gefunden.", 10)
            Return "ENDE"
        End If

        'Prüfen, ob eine Fehlermeldung zurückgegeben wurde
        If InStr(Datengesamtzeichenfolge, "<F1>Fehlermeldung:", vbBinaryCompare) > 0 Then
            TextNachricht = "Da stimmt was nicht mit dem MicrotechDataLanguageBefehl: " & vbCrLf
            ' Cuts the message out of the <F1> element: for "<F1>Fehlermeldung: X</F1>" the Mid
            ' starts after "<F1>" and the Left below stops before "</F1>", leaving "Fehlermeldung:
            ' X".
            Datengesamtzeichenfolge = Mid(Datengesamtzeichenfolge, InStr(Datengesamtzeichenfolge, "<F1>Fehlermeldung", vbBinaryCompare) + 4)
            Datengesamtzeichenfolge = Left(Datengesamtzeichenfolge, InStr(Datengesamtzeichenfolge, "</F1>", vbBinaryCompare) - 1) & vbCrLf
            TextNachricht &= Datengesamtzeichenfolge & MicrotechDataLanguageBefehl
            Try
                Protokoll.WriteErrorEntry("BPXML2Dataset: " & TextNachricht)
            Catch : End Try
            Return TextNachricht
        End If
        ' An answer whose field is named ExceptionMeld is a reported failure; the "(Keine Daten
        ' verfügbar)" variant is logged as a normal entry rather than an error.
        If InStr(Datengesamtzeichenfolge, "<FieldName>ExceptionMeld</FieldName>", vbBinaryCompare) > 0 Then
            If InStr(Datengesamtzeichenfolge, "(Keine Daten verfügbar)", vbBinaryCompare) > 0 Then
                TextNachricht = "Keine Daten verfügbar."
                Protokoll.WriteEntryProcedure(TextNachricht, 999)
            Else
                TextNachricht = "Ein Fehler ist beim Auslesen der Datenbank aufgetreten."
                Protokoll.WriteErrorEntry(TextNachricht & vbNewLine & Datengesamtzeichenfolge)
            End If
            Return TextNachricht
        End If

        If NextAnfrage = False Then


            ' Only a first request needs the definition block, because it is the only source of
            ' column names and types.
            If InStr(Datengesamtzeichenfolge, "</Definition>", vbBinaryCompare) = 0 Then
                'Prüfen, ob die Definitionszeilen vorhanden
                TextNachricht = "Es scheint keine gültige XML Datei zu sein."
                Protokoll.WriteErrorEntry(TextNachricht & vbNewLine & Datengesamtzeichenfolge)
                Return "FEHLER"
            End If


            Zeitstoppuhr.Reset() : Zeitstoppuhr.Start()

            ' Keeps the text before "</Definition>" minus two more characters and drops its first
            ' 14 characters, then splits the rest into lines for the six-line-per-field loop
            ' below.
            Datenkopfdefinitionszeichenfolge = Mid(Left(Datengesamtzeichenfolge, InStr(Datengesamtzeichenfolge, "</Definition>", vbBinaryCompare) - 3), 15).Split(Environment.NewLine)
            For i = 0 To CInt(Datenkopfdefinitionszeichenfolge.Length / 6) - 1
                Try

                    ' The name starts 11 characters after "<FieldName>" and ends before the last
                    ' '<', so "<FieldName>ARTNR</FieldName>" yields "ARTNR".
                    Feldnamen = Mid(Datenkopfdefinitionszeichenfolge(i * 6 + 1), InStr(Datenkopfdefinitionszeichenfolge(i * 6 + 1), "<FieldName>", vbBinaryCompare) + 11)

                    Feldnamen = Left(Feldnamen, InStrRev(Feldnamen, "<", -1, vbBinaryCompare) - 1)

                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Erkennen des Feldnamens: (XMLINT: " & i.ToString & ": " & ex.Message & vbNewLine & Datenkopfdefinitionszeichenfolge(i * 6 + 1))
                End Try

                ArrayXMLReihenfolgeFeldnamen.Add(Feldnamen)

                Try

                    ' Same cutting for the type: 6 characters after "<Type>" up to the last '<'.
                    Feldtype = Mid(Datenkopfdefinitionszeichenfolge(i * 6 + 3), InStr(Datenkopfdefinitionszeichenfolge(i * 6 + 3), "<Type>", vbBinaryCompare) + 6)

                    Feldtype = Left(Feldtype, InStrRev(Feldtype, "<", -1, vbBinaryCompare) - 1)

                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Erkennen des Feldtyps: (XMLINT: " & i.ToString & ": " & ex.Message & vbNewLine & Datenkopfdefinitionszeichenfolge(i * 6 + 3))
                End Try

                ' Index-range answers get every column as String, whatever type the definition
                ' states.
                If TempIndexkey Then
                    Feldtype = "fdaString"
                End If
                Select Case Feldtype

                    Case "fdaString", "fdaUnicodeString"
                        Try
                            BPXMLDataset.Tables(Tabellenname).Columns.Add(Feldnamen, Type.GetType("System.String"))
                        Catch ex As Exception
                            Protokoll.WriteErrorEntry("Feldtyp: " & Feldtype & vbCrLf & ex.Message)
                            If IsIde() Then Stop
                        End Try

                    Case "fdaDouble"
                        Try
                            BPXMLDataset.Tables(Tabellenname).Columns.Add(Feldnamen, Type.GetType("System.Double"))
                        Catch ex As Exception
                            Protokoll.WriteErrorEntry("Feldtyp: " & Feldtype & vbCrLf & ex.Message)
                            If IsIde() Then Stop
                        End Try
                    Case "fdaBoolean"
                        Try
                            BPXMLDataset.Tables(Tabellenname).Columns.Add(Feldnamen, Type.GetType("System.Boolean"))
                        Catch ex As Exception
                            Protokoll.WriteErrorEntry("Feldtyp: " & Feldtype & vbCrLf & ex.Message)
                            If IsIde() Then Stop
                        End Try
                    Case "fdaDateTime"
                        Try
                            BPXMLDataset.Tables(Tabellenname).Columns.Add(Feldnamen, Type.GetType("System.DateTime"))
                        Catch ex As Exception
                            Protokoll.WriteErrorEntry("Feldtyp: " & Feldtype & vbCrLf & ex.Message)
                            If IsIde() Then Stop
                        End Try
                    Case "fdaInteger"
                        Try
                            BPXMLDataset.Tables(Tabellenname).Columns.Add(Feldnamen, Type.GetType("System.Int32"))
                        Catch ex As Exception
                            Protokoll.WriteErrorEntry("Feldtyp: " & Feldtype & vbCrLf & ex.Message)
                            If IsIde() Then Stop
                        End Try

                    ' The literal "OBJECT" type gives an Object column, which the row loop later
                    ' fills like a string column.
                    Case "OBJECT"
                        Try
                            BPXMLDataset.Tables(Tabellenname).Columns.Add(Feldnamen, Type.GetType("System.Object"))
                        Catch ex As Exception
                            Protokoll.WriteErrorEntry("Feldtyp: " & Feldtype & vbCrLf & ex.Message)
                            If IsIde() Then Stop
                        End Try

                    ' An unrecognised type adds no column, so FeldAnz below counts only the
                    ' columns that were created.
                    Case Else
                        TextNachricht = "BPXML2Dataset: unbekannter typ: '" & Feldtype & "' bei Feldname: '" & Feldnamen & "'"
                        Try
                            Protokoll.WriteErrorEntry(TextNachricht)
                        Catch : End Try
                End Select
            Next

        End If

        Try
            ' On a "[next" request this is the column count left by the earlier first request; if
            ' no such table exists the exception is logged and FeldAnz stays 0.
            FeldAnz = BPXMLDataset.Tables(Tabellenname).Columns.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Feldanzahl kann nicht herausgefunden werden: " & ex.Message)

        End Try

        If NextAnfrage = False Then
            Try
                ' The tag "</Definition>" is 13 characters long, so starting 15 characters after
                ' its position also skips the two characters that follow it.
                Feldinhalte = Mid(Datengesamtzeichenfolge, InStr(Datengesamtzeichenfolge, "</Definition>", vbBinaryCompare) + 15)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("XMLData hinzufügen - Fehler: " & ex.Message)
            End Try
        Else
            Feldinhalte = Datengesamtzeichenfolge
        End If

        If TempIndexkey = False Then

            ' Drops the final line break, so only closing tags followed by vbCrLf inside the text
            ' count in the loop condition below.
            If Feldinhalte.EndsWith(vbCrLf) Then
                Try
                    Feldinhalte = Left(Feldinhalte, Feldinhalte.Length - 2)
                Catch : End Try

            End If

            'Switch für den IndexRangeScan, da die Daten hier in einer anderen Reihenfole sind.
            Zeitstoppuhr.Reset()
            Zeitstoppuhr.Start()
            ersterWert = 0

            ' A record is read while the closing tag of the last field number, e.g. "</F5>" plus
            ' vbCrLf for five columns, is still present; each pass consumes one record from the
            ' front of Feldinhalte.
            While InStr(Feldinhalte, "</F" & FeldAnz.ToString & ">" & vbCrLf, vbBinaryCompare) > 0

                ' Field i fills column i-1, so values are matched to columns by position, not by
                ' name.
                DTRow = BPXMLDataset.Tables(Tabellenname).NewRow
                For i = 1 To FeldAnz
                    Try
                        ' Cuts away everything up to and including the opening tag "<Fi>", so the
                        ' value starts at the first character.
                        Feldinhalte = Mid(Feldinhalte, InStr(Feldinhalte, "<F" & i.ToString & ">", vbBinaryCompare) + ("<F" & i.ToString & ">").Length)
                    Catch ex As Exception
                        Protokoll.WriteErrorEntry("XMLData erkennen: " & ex.Message)
                    End Try

                    Try
                        ' The value runs up to the matching closing tag followed by vbCrLf.
                        MDLZeichenkette = Left(Feldinhalte, InStr(Feldinhalte, "</F" & i.ToString & ">" & vbCrLf, vbBinaryCompare) - 1)
                    Catch ex As Exception
                        Protokoll.WriteErrorEntry("Feldwert erkennen: " & ex.Message)
                    End Try
                    Try
                        ' Mid is 1-based, so e.g. value "ABC" with the 7-character "</F1>" plus
                        ' vbCrLf restarts at character 10, the final line feed; the next search
                        ' for "<F2>" skips it.
                        Feldinhalte = Mid(Feldinhalte, MDLZeichenkette.Length + ("</F" & i.ToString & ">" & vbCrLf).Length)
                    Catch ex As Exception
                        Protokoll.WriteErrorEntry("XMLData(2) erkennen: " & ex.Message)
                    End Try


                    Select Case BPXMLDataset.Tables(Tabellenname).Columns(i - 1).DataType.FullName
                        Case "System.String", "System.Object"
                            ' Only ARTNR is HTML-decoded, so "A&amp;B" becomes "A&B" there, while
                            ' other text columns keep the encoded form.
                            If BPXMLDataset.Tables(Tabellenname).Columns(i - 1).ColumnName.ToUpper = "ARTNR" Then
                                MDLZeichenkette = HttpUtility.HtmlDecode(MDLZeichenkette)
                            End If
                            DTRow(BPXMLDataset.Tables(Tabellenname).Columns(i - 1)) = MDLZeichenkette
                        Case "System.Double"
                            ' Non-string columns are converted by helper functions with a fallback
                            ' value passed in: 0, False, 1 January 1900 or 0 for Double, Boolean,
                            ' DateTime and Int32.
                            DTRow(BPXMLDataset.Tables(Tabellenname).Columns(i - 1)) = DoubleNOTDBNull(MDLZeichenkette, 0)
                        Case "System.Boolean"
                            DTRow(BPXMLDataset.Tables(Tabellenname).Columns(i - 1)) = BooleanNotDBnull(MDLZeichenkette, False)
                        Case "System.DateTime"
                            DTRow(BPXMLDataset.Tables(Tabellenname).Columns(i - 1)) = DateNOTDBNull(MDLZeichenkette, #1/1/1900#)
                        Case "System.Int32"
                            DTRow(BPXMLDataset.Tables(Tabellenname).Columns(i - 1)) = IntegerNotDBNull(MDLZeichenkette, 0)
                        Case Else
                            ' An unexpected column type ends the whole call with this message, and
                            ' the row being built is not added.
                            TextNachricht = "Datentyp nicht definiert: " & BPXMLDataset.Tables(Tabellenname).Columns(i - 1).DataType.FullName

                            Try
                                Protokoll.WriteErrorEntry(TextNachricht)
                                Return TextNachricht
                            Catch : End Try
                    End Select
                Next

                ' Counts the rows read; the XML branch reuses the same variable as a column index.
                ersterWert += 1
                Try
                    BPXMLDataset.Tables(Tabellenname).Rows.Add(DTRow)
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Datenrow hinzufügen Fehler: " & ex.Message)
                End Try

            End While

            Return "" 'Alles gut, oder auch nicht
        Else
            Try

                ' Renaming the record element from Data to the table name makes ReadXml infer a
                ' table with exactly that name.
                Feldinhalte = Feldinhalte.Replace("<Data>" & vbCrLf, "<" & Tabellenname & ">" & vbCrLf)
                Feldinhalte = Feldinhalte.Replace("</Data>" & vbCrLf, "</" & Tabellenname & ">" & vbCrLf)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Umbenennen Fehler: " & ex.Message)
            End Try
            Zeitstoppuhr.Reset()
            Zeitstoppuhr.Start()
            ' Wraps the records in an XML declaration and a root element so the string forms one
            ' document that DataSet.ReadXml can read.
            Feldinhalte = "<?xml version=""1.0"" standalone=""yes""?>" & vbCrLf & _
                  "<BPXMLDATASET xmlns=""NetFrameWork"">" & vbCrLf & Feldinhalte

            Feldinhalte &= vbCrLf & "</BPXMLDATASET>"
            ResultDataset = New DataSet("XMLDaten")

            Try
                ' Setting XmlResolver to Nothing stops the reader from resolving external
                ' references while parsing the string.
                ResultDataset.ReadXml(New XmlTextReader(New StringReader(Feldinhalte)) With {.XmlResolver = Nothing})
            Catch ex As Exception
                Protokoll.WriteErrorEntry("XMLReader Fehler: " & ex.Message)
            End Try
            ' If the renamed element was not found, there is nothing to merge, so the temporary
            ' DataSet is disposed and a message returned.
            If Not ResultDataset.Tables.Contains(Tabellenname) Then
                TextNachricht = "XMLReader: Tabelle nicht gefunden: " & Tabellenname
                Protokoll.WriteErrorEntry(TextNachricht)
                ResultDataset.Dispose()
                Return TextNachricht
            End If
            ' Inferred columns get their names from the definition read in this call, by position;
            ' on a "[next" call that list is empty and the names stay as ReadXml inferred them.
            ersterWert = 0
            ' ResultDataset erstellt, Spaltennamen umbenennen
            For Each sFeldnamen As String In ArrayXMLReihenfolgeFeldnamen
                ResultDataset.Tables(Tabellenname).Columns(ersterWert).ColumnName = sFeldnamen
                ersterWert += 1

            Next

            Try
                ' Merge adds the rows of the read table to the same-named table in the shared
                ' DataSet.
                BPXMLDataset.Merge(ResultDataset.Tables(Tabellenname))
            Catch ex As Exception
                Protokoll.WriteErrorEntry("XMLFehler Merge: " & ex.Message)
            End Try
            ' The stopwatch was restarted just before the XML wrapping, so this time covers
            ' wrapping, reading, renaming and merging.
            TextNachricht = "Zeit zum Einlesen gesamt: " & Zeitstoppuhr.ElapsedMilliseconds.ToString & "ms"
            Protokoll.WriteEntryProcedure(TextNachricht, 999)
            ResultDataset.Dispose()
            Return ""
        End If

    End Function

End Module
