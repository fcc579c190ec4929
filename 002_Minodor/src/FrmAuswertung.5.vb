' Drives the evaluation form. When it opens, it fills the year and month pickers and the debug
' switch. It produces two outputs from the rows of the "Meldung" table: a semicolon-separated text
' file and an XML declaration file. Both exports call FBFillDataset first and then read
' FBDataset.Tables("Meldung"), so that table must be loaded by the same call sequence. Both
' shorten their output when CSProgrammLizenz reports no valid licence. The remaining handlers
' choose or open the two output folders and enable the folder controls while the matching checkbox
' is ticked.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Xml

Partial Public Class FrmAuswertung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once the form is visible, so the controls filled here already exist and saved field
    ''' values are loaded before the defaults below overwrite some of them.
    ''' </summary>
    Private Sub FrmAuswertung_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Loads saved values for the form's fields from the "APPPARAMETER" parameter source before
        ' the year list is rebuilt.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        ComboAuswertJahr.Items.Clear()

        Dim jahr As Integer

        ' The counter runs from 10 down to -1, so the list holds eleven past years, the current
        ' year and the next one, oldest first; in 2024 it lists 2014 to 2025.
        For jahr = 10 To -1 Step -1
            ComboAuswertJahr.Items.Add(Year(Now) - jahr)
        Next jahr
        ' Das Jahr auf das Vorjahr setzen, wenn der Monat Januar ist.
        If Microsoft.VisualBasic.Month(Now) = 1 Then
            ' In January the default period is December of the previous year: index 11 is the
            ' twelfth month entry.
            ComboAuswertJahr.Text = CStr(Year(Now) - 1)
            ComboAuswertMonat.SelectedIndex = 11
        Else
            ComboAuswertJahr.Text = CStr(Year(Now))
            ' Month(Now) is 1-based and the combo index is 0-based, so March (3) selects index 2.
            ComboAuswertMonat.SelectedIndex = Month(Now) - 1
        End If
        chkWarenexport.Checked = False
        ChkWarenimport.Checked = False
        ' When IsIde reports true, a fixed period and the export checkbox are preset, overriding
        ' the defaults chosen above.
        If IsIde() Then
            ComboAuswertJahr.Text = "2005"
            ComboAuswertMonat.Text = "05 MAI"
            chkWarenexport.Checked = True
        End If
        ' The checkbox mirrors the global log level. Setting Checked can fire
        ' ChkMaxDebug_CheckedChanged, which writes the same level back.
        If Protokoll_Protokollierstufe = 10 Then
            ChkMaxDebug.Checked = True
        Else
            ChkMaxDebug.Checked = False
        End If
        ' Applies the enable state of the folder controls to match the checkboxes restored from
        ' the saved parameters.
        Erzeugen_Ides_darstellen()
        Erzeugen_XML_Darstellen()
    End Sub

    ''' <summary>
    ''' Writes one semicolon-separated line per "Meldung" row into Exportdateiname and returns the
    ''' counter i, the number of rows processed. Text fields are wrapped in Chr(34) quotes, while
    ''' the mass, unit and value fields are written bare. Without a licence only a few rows are
    ''' written.
    ''' </summary>
    Private Function Deutschland_Export(ByVal Exportdateiname As String) As Integer
        Dim DeutschlandString As String = ""
        Dim DeutschlandRow As DataRow

        Dim i As Integer = 0
        Dim Anzahlimpds As Integer = 0
        Dim Anzahltestimpds As Integer
        ' Takes the total row count before the table is loaded, and uses it only to size the trial
        ' limit.
        Anzahlimpds = FBGetRecordcount("Meldung", "", Nothing)

        Dim Formatstring As String = ""
        Dim zahl As Double = 0
        Dim Index As Integer = 0
        ' Read once outside the loop because every line carries the same identification number.
        Dim APPKennnummer As String = FBGetProgrammParameter("KENNNUMMER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString


        If Not CSProgrammLizenz.LizenzIstGueltig Then
            ' Trial limit is a tenth of the rows, clamped to 5..10: 37 rows give Int(3.7)=3 and
            ' are raised to 5, 70 rows give 7, and 200 rows give 20 and are cut to 10.
            If Int(Anzahlimpds / 10) > 10 Then
                Anzahltestimpds = 10
            Else
                Anzahltestimpds = Int(Anzahlimpds / 10)
            End If
            If Anzahltestimpds < 5 Then
                Anzahltestimpds = 5
            End If
        Else
            Anzahltestimpds = Anzahlimpds
        End If
        ' Fills FBDataset.Tables("Meldung"), which the loop below reads; the loop sees an empty
        ' table if this call loads nothing.
        FBFillDataset("Meldung", 110, "", "", "", Nothing, Nothing)
        i = 0
        For Each DeutschlandRow In FBDataset.Tables("Meldung").Rows

            ' Direction "IM" becomes code "1"; every other value, including empty, becomes "2".
            If DeutschlandRow("VERKEHRSRICHTUNG").ToString = "IM" Then
                DeutschlandString = DeutschlandString & Chr(34) & "1" & Chr(34)
            Else
                DeutschlandString = DeutschlandString & Chr(34) & "2" & Chr(34)
            End If
            DeutschlandString = DeutschlandString & ";"

            ' Monat aufbereiten
            Formatstring = CStr(Month(CDate(DeutschlandRow("Pruefdatum"))))
            ' Pads a one-digit month to two characters, so May (5) is written as "05".
            If Len(Formatstring) = 1 Then
                Formatstring = "0" & Formatstring
            End If
            DeutschlandString = DeutschlandString & Chr(34) & Formatstring & Chr(34)
            DeutschlandString = DeutschlandString & ";"
            ' Jahr aufbereiten
            Formatstring = CStr(Year(CDate(DeutschlandRow("Pruefdatum"))))
            DeutschlandString = DeutschlandString & Chr(34) & Formatstring & Chr(34)
            DeutschlandString = DeutschlandString & ";"
            'Versendungsland
            Formatstring = BPGlobalData_Lae_GetISOfromLandNR(IntegerNotDBNull(DeutschlandRow("Versendungsland"), 0))
            ' The ISO code from the country-number lookup is cut to its first two characters; an
            ' unknown number 0 is passed when the column is DBNull.
            If Len(Formatstring) > 2 Then
                Formatstring = Strings.Left(Formatstring, 2)
            End If
            DeutschlandString = DeutschlandString & Chr(34) & Formatstring & Chr(34)
            DeutschlandString = DeutschlandString & ";"
            'Ursprungsregion
            Formatstring = StringNOTDBNull(DeutschlandRow("Ursprungsregion"), "")
            ' A missing region is written as "99"; otherwise only the first two characters are
            ' kept.
            If Len(Formatstring) = 0 Then
                DeutschlandString = DeutschlandString & Chr(34) & "99" & Chr(34)
            Else
                DeutschlandString = DeutschlandString & Chr(34) & Strings.Left(Formatstring, 2) & Chr(34)
            End If
            DeutschlandString = DeutschlandString & ";"
            'Ursprungsland
            Formatstring = StringNOTDBNull(DeutschlandRow("Ursprungsland"), "")
            DeutschlandString = DeutschlandString & Chr(34) & Formatstring & Chr(34)
            DeutschlandString = DeutschlandString & ";"

            'Transportart jetzt in dieser Farm auch nur Seefracht -> 3
            DeutschlandString = DeutschlandString & Chr(34) & "3" & Chr(34)
            DeutschlandString = DeutschlandString & ";"

            'Geschäftsart
            If CStr(DeutschlandRow("GESCHAEFTSART")) = "IM" Then
                ' Business type "IM" is replaced by "11", and the VAT ID field below is then left
                ' empty for the same rows.
                DeutschlandString = DeutschlandString & Chr(34) & "11" & Chr(34)
            Else
                DeutschlandString = DeutschlandString & Chr(34) & CStr(DeutschlandRow("GESCHAEFTSART")) & Chr(34)
            End If
            DeutschlandString = DeutschlandString & ";"

            'USTDIDNr der Versenders
            If CStr(DeutschlandRow("GESCHAEFTSART")) = "IM" Then
                DeutschlandString = DeutschlandString & Chr(34) & Chr(34)
            Else
                DeutschlandString = DeutschlandString & Chr(34) & StringNOTDBNull(DeutschlandRow("USTDIDNR"), "") & Chr(34)
            End If
            DeutschlandString = DeutschlandString & ";"

            'Warennummer
            Formatstring = StringNOTDBNull(DeutschlandRow("Warennummer"), "00000000")

            ' Left-pads the goods number to 8 digits. The loop bound is fixed at entry, so "1234"
            ' runs from 7 down to 4, adds four zeros and becomes "00001234". Numbers of 8 or more
            ' characters stay unchanged.
            If Len(Formatstring) < 8 Then
                For index = 7 To Len(Formatstring) Step -1
                    Formatstring = "0" & Formatstring
                Next index
            End If

            DeutschlandString = DeutschlandString & Chr(34) & Formatstring & Chr(34)
            DeutschlandString = DeutschlandString & ";"

            'Warenbezeichnung aus der Datenbank holen
            Formatstring = FBGetOneStringValue("Select Text1 from Stammdaten where Stammdaten.Warennr='" & Replace(CStr(DeutschlandRow("Warennummer")), "'", "''") & "';", "FEHLERFEHLERFEHLER", Nothing)
            Formatstring = Strings.Left(Formatstring, 80)
            ' Semicolons inside the description would split the line into extra fields, so they
            ' are turned into "-" after cutting to 80 characters.
            Formatstring = Replacestr(Formatstring, ";", "-")
            DeutschlandString = DeutschlandString & Chr(34) & Trim(Formatstring) & Chr(34)
            DeutschlandString = DeutschlandString & ";"

            'Eigenmasse
            zahl = DoubleNOTDBNull(DeutschlandRow("Eigenmasse"), 0#)
            ' Rounds to whole units with banker's rounding (2.5 gives 2, 3.5 gives 4). A result of
            ' 0, such as 0.4 or a DBNull mass, is raised to 1, so the field is never zero.
            zahl = Math.Round(zahl, 0)
            If zahl = 0 Then zahl = 1
            Formatstring = zahl.ToString
            DeutschlandString = DeutschlandString & Formatstring
            DeutschlandString = DeutschlandString & ";"

            'Masseinheit
            zahl = DoubleNOTDBNull(DeutschlandRow("Masseinheit"), 0#)
            zahl = Math.Round(zahl, 0)
            If zahl = 0 Then zahl = 1
            Formatstring = zahl.ToString
            DeutschlandString = DeutschlandString & Formatstring
            DeutschlandString = DeutschlandString & ";"

            'Rechnungswert
            zahl = CDbl(DeutschlandRow("Rechnungswert"))
            ' Unlike mass and unit, the invoice value is converted with CDbl and gets no DBNull
            ' default before rounding.
            zahl = Math.Round(zahl, 0)
            If zahl = 0 Then zahl = 1
            Formatstring = zahl.ToString
            DeutschlandString = DeutschlandString & Formatstring
            DeutschlandString = DeutschlandString & ";"

            'statistischer Wert muss zwingend der Rechnungswert sein !!!!!
            DeutschlandString = DeutschlandString & Formatstring
            ' Writes the same rounded invoice value a second time as the statistical value.
            DeutschlandString = DeutschlandString & ";"

            'Meldewährung
            DeutschlandString = DeutschlandString & Chr(34) & "2" & Chr(34)
            ' Fixed currency code "2", followed by the identification number and five empty quoted
            ' fields, which keep the column count the same on every line.
            DeutschlandString = DeutschlandString & ";"

            'APp Kennnummer
            DeutschlandString = DeutschlandString & Chr(34) & APPKennnummer & Chr(34)
            DeutschlandString = DeutschlandString & ";"

            'Statistischer Wert
            DeutschlandString = DeutschlandString & Chr(34) & Chr(34)
            DeutschlandString = DeutschlandString & ";"
            'Zusätzliche Mengeneinheit
            DeutschlandString = DeutschlandString & Chr(34) & Chr(34)
            DeutschlandString = DeutschlandString & ";"

            'Nichtstatistischer Wert. Angabe Bemesssungsgrundlage 1
            DeutschlandString = DeutschlandString & Chr(34) & Chr(34)
            DeutschlandString = DeutschlandString & ";"
            'Bemesssungsgrundlage 2
            DeutschlandString = DeutschlandString & Chr(34) & Chr(34)
            DeutschlandString = DeutschlandString & ";"
            'Bemesssungsgrundlage 3
            DeutschlandString = DeutschlandString & Chr(34) & Chr(34)
            DeutschlandString = DeutschlandString & ";"
            ' Zeilenende
            DeutschlandString = DeutschlandString & vbCrLf


            ' Counts processed rows; the limit test follows the increment, so the row that crosses
            ' the limit is already in the string.
            i += 1
            'Wenn nicht lizenziert, dann kurz abbrechen mit maximal 10 datensätzen oder 1/10 aller datensätze, was weniger ist.
            If i > Anzahltestimpds Then
                ' Leaves the loop early only in trial mode; when licensed the limit equals the
                ' full row count.
                Exit For
            End If
        Next
        ' An empty table writes no file at all, so any earlier file with that name is left as it
        ' was.
        If i > 0 Then
            Dim utf8 As Encoding
            ' Writes the whole buffered text at once with Windows code page 1252, replacing any
            ' earlier file because append is False.
            utf8 = Encoding.GetEncoding(1252)
            My.Computer.FileSystem.WriteAllText(Exportdateiname, DeutschlandString, False, utf8)
        End If
        ' Returns the number of rows processed; 0 means no file was written.
        Deutschland_Export = i
    End Function

    ''' <summary>
    ''' Writes the "Meldung" rows as an XML declaration file. Envelope data (mode, period, date and
    ''' time) is parsed from the file name, and sender and receiver details come from program
    ''' parameters. Each row becomes its own Declaration element holding one Item. Returns the
    ''' number of declarations written, or -1 when there are no rows or the file name has the wrong
    ''' shape.
    ''' </summary>
    Private Function XMLDeutschland_Export(ByVal XMLExportdateiname As String) As Integer

        Dim Anzahltestxmls As Integer
        Dim Anzahlxmls As Integer = FBGetRecordcount("Meldung", "", Nothing)
        ' Festlegen wieviele XML Sätze erzeugt werden
        If Not CSProgrammLizenz.LizenzIstGueltig Or Not (CSProgrammLizenz.SAHNEXMLExport) Then
            ' Same 5..10 trial limit as the text export, but it also applies when the licence is
            ' valid and the XML export flag is not set.
            If Int(Anzahlxmls / 10) > 10 Then
                Anzahltestxmls = 10
            Else
                Anzahltestxmls = Int(Anzahlxmls / 10)
            End If
            If Anzahltestxmls < 5 Then
                Anzahltestxmls = 5
            End If
        Else
            Anzahltestxmls = Anzahlxmls
        End If

        Dim selstring As String = "Select * from Meldung"
        ' Reloads "Meldung" with an explicit full select, so the loop below sees every row of the
        ' table.
        Call FBFillDataset("Meldung", 110, "", selstring, "", Nothing, Nothing)
        ' Datensätze aller Satzarten eines Monats einlesen.
        Dim i As Integer = 0

        ' No rows: only a message is shown, no file is created and control falls through to Return
        ' -1.
        If FBDataset.Tables("Meldung").Rows.Count = 0 Then
            MessageBox.Show("Keine Meldungen für den XML Export gefunden. Prüfen Sie gegebenenfalls das Protokoll.")
        Else
            Dim vdemodus As String
            Dim vdejahr As String
            Dim vdemonat As String
            Dim vdedatum As String
            Dim vdezeit As String

            ' Angaben aus dem Dateinamen generieren
            Dim dateinamensteile As String()
            ' The name without extension must have four dash-separated parts: mode, year+month,
            ' date and time. "XGTEST-200505-20050601-1430" gives mode "XGTEST", period 2005-05,
            ' date "2005-06-01" and time "14:30:00".
            Dim Dateiname As String = Path.GetFileNameWithoutExtension(XMLExportdateiname)
            If Not Dateiname.Contains("-") Then
                MessageBox.Show("Da stimmt was nicht - der übergebene Dateiname: " & XMLExportdateiname & " enthält kein Bindestrich -")
            Else
                dateinamensteile = Dateiname.Split("-"c)
                ' Three dashes are required; four or more parts fail this check and also return
                ' -1.
                If Not dateinamensteile.Length = 4 Then
                    MessageBox.Show("Da stimmt was nicht - der übergebene Dateiname: " & XMLExportdateiname & " enthält keine 3 Bindestriche und kann daher nicht richtig sein.")
                Else
                    ' Der Dateiname enthält genau 3 Bindestriche
                    'Mode auslesen
                    vdemodus = dateinamensteile(0)
                    ' These work variables are reused for every row below and hold no state
                    ' between rows.
                    Dim Formatstring As String
                    Dim zahl As Double
                    ' Jahr auslesen
                    Try
                        ' Year is the first four characters and month the last two of the second
                        ' part. If an exception occurs, the current date is used and the failure
                        ' is logged.
                        vdejahr = Strings.Left(dateinamensteile(1), 4)
                    Catch ex As Exception
                        Protokoll.WriteEntry("Fehler beim Versuch das Jahr aus dem Dateiname: " & XMLExportdateiname & " zu ziehen " + ex.Message, 999)
                        vdejahr = Year(Now).ToString
                    End Try
                    'Monat auslesen
                    Try
                        vdemonat = Strings.Right(dateinamensteile(1), 2)
                    Catch ex As Exception
                        Protokoll.WriteEntry("Fehler beim Versuch den Monat aus dem Dateiname: " & XMLExportdateiname & " zu ziehen " + ex.Message, 999)
                        vdemonat = Month(Now).ToString
                    End Try
                    'Datum der Datei aus dem Namen holen
                    Try
                        ' Splits an eight-digit date part into yyyy-MM-dd using Left, Mid and
                        ' Right.
                        vdedatum = Strings.Left(dateinamensteile(2), 4) & "-" & Mid(dateinamensteile(2), 5, 2) & "-" & Strings.Right(dateinamensteile(2), 2)
                    Catch ex As Exception
                        Protokoll.WriteEntry("Fehler beim Versuch das Dateidatum aus dem Dateiname: " & XMLExportdateiname & " zu ziehen " + ex.Message, 999)
                        vdedatum = Year(Now).ToString & "-" & Month(Now).ToString & "-" & DateAndTime.Day(Now).ToString
                    End Try
                    'Uhrzeit der Datei aus dem Namen holen
                    Try
                        ' Takes the first two and last two characters of the time part as hours
                        ' and minutes; seconds are always ":00".
                        vdezeit = Strings.Left(dateinamensteile(3), 2) & ":" & Strings.Right(dateinamensteile(3), 2) & ":00"
                    Catch ex As Exception
                        Protokoll.WriteEntry("Fehler beim Versuch die Uhrzeit aus dem Dateiname: " & XMLExportdateiname & " zu ziehen " + ex.Message, 999)
                        vdezeit = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString
                    End Try

                    ' Uses ISO-8859-1 encoding. The Finally block below closes the writer even
                    ' when a row throws, so the file handle is released.
                    Dim xmltx As XmlTextWriter = New XmlTextWriter(XMLExportdateiname, Encoding.GetEncoding("ISO-8859-1"))
                    Try
                    ' Writes the XML declaration with standalone="yes"; indentation set next
                    ' applies to every element that follows.
                    xmltx.WriteStartDocument(True)
                    xmltx.Formatting = Formatting.Indented
                    xmltx.Indentation = 2
                    ' Every element up to WriteEndDocument is nested inside this root and the
                    ' Envelope opened next, including all Declaration elements.
                    xmltx.WriteStartElement("INSTAT")
                    'Wurzel XML Nachricht
                    xmltx.WriteStartElement("Envelope")
                    ' The envelope ID is the file name without extension, so every value parsed
                    ' above goes back into the file.
                    xmltx.WriteElementString("envelopeId", Dateiname)
                    'Datum der Datei anhand des Dateinamens
                    xmltx.WriteStartElement("DateTime")
                    xmltx.WriteElementString("date", vdedatum)
                    xmltx.WriteElementString("time", vdezeit)
                    xmltx.WriteEndElement()

                    ' Facts übernehmen. Hier der Empfänger
                    xmltx.WriteStartElement("Party")
                    ' Receiver details come entirely from the XMLReceiver_* parameters. Missing
                    ' parameters are written as whatever FBGetProgrammParameter returns.
                    xmltx.WriteAttributeString("partyType", "CC")
                    xmltx.WriteAttributeString("partyRole", "receiver")
                    xmltx.WriteElementString("partyId", FBGetProgrammParameter("XMLReceiver_partyId", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("partyName", FBGetProgrammParameter("XMLReceiver_partyName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteStartElement("Address")
                    xmltx.WriteElementString("streetName", FBGetProgrammParameter("XMLReceiver_streetName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("postalCode", FBGetProgrammParameter("XMLReceiver_postalCode", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("cityName", FBGetProgrammParameter("XMLReceiver_cityName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteEndElement() 'Address
                    xmltx.WriteEndElement() 'Party

                    ' Absender .. das ist die Kennnummer der Fa.
                    xmltx.WriteStartElement("Party")
                    ' The sender ID uses the same KENNNUMMER parameter that the text export writes
                    ' and that each declaration repeats as PSIId.
                    xmltx.WriteAttributeString("partyType", "PSI")
                    xmltx.WriteAttributeString("partyRole", "sender")
                    xmltx.WriteElementString("partyId", FBGetProgrammParameter("KENNNUMMER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("partyName", FBGetProgrammParameter("XMLSender_partyName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("interchangeAgreementId", FBGetProgrammParameter("XMLinterchangeAgreementId", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteStartElement("Address")
                    xmltx.WriteElementString("streetName", FBGetProgrammParameter("XMLSender_streetName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("postalCode", FBGetProgrammParameter("XMLSender_postalCode", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("cityName", FBGetProgrammParameter("XMLSender_cityName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("countryName", FBGetProgrammParameter("XMLSender_countryName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("phoneNumber", FBGetProgrammParameter("XMLSender_phoneNumber", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("faxNumber", FBGetProgrammParameter("XMLSender_faxNumber", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("e-mail", FBGetProgrammParameter("XMLSender_email", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteElementString("URL", FBGetProgrammParameter("XMLSender_url", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
                    xmltx.WriteEndElement() 'Address
                    xmltx.WriteEndElement() 'Party

                    'Testindikator
                    ' Geht als kleinschreibung nicht durch
                    If vdemodus.ToUpper = "XGTEST" Then
                        ' The mode is compared after ToUpper, so "xgtest" also sets the test
                        ' indicator to true; any other mode gives false.
                        xmltx.WriteElementString("testIndicator", "true")
                    Else
                        xmltx.WriteElementString("testIndicator", "false")
                    End If

                    xmltx.WriteElementString("softwareUsed", "Sahne " & (4509001).ToString)
                    ' i serves both as the 1-based item number and as the loop counter for the
                    ' trial limit.
                    i = 1
                    Dim Xmlrec As DataRow

                    'Zwischensumme für jede Meldungsart
                    For Each Xmlrec In FBDataset.Tables("Meldung").Rows
                        ' Each row opens a new Declaration with declarationId "1" and the
                        ' envelope's date, time and period, then exactly one Item.
                        xmltx.WriteStartElement("Declaration")
                        xmltx.WriteElementString("declarationId", "1")
                        'Datum der Datei anhand des Dateinamens
                        xmltx.WriteStartElement("DateTime")
                        xmltx.WriteElementString("date", vdedatum)
                        xmltx.WriteElementString("time", vdezeit)
                        xmltx.WriteEndElement()
                        ' The reference period is joined from the parsed year and month, for
                        ' example "2005-05".
                        xmltx.WriteElementString("referencePeriod", vdejahr & "-" & vdemonat)
                        'Kennnummer der Versender
                        xmltx.WriteElementString("PSIId", FBGetProgrammParameter("KENNNUMMER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)

                        'Funktion von AMT
                        xmltx.WriteStartElement("Function")
                        ' Function code and the empty previousDeclarationId are the same for every
                        ' row.
                        xmltx.WriteElementString("functionCode", "O")
                        'Previvous declaration Id nur beim Storno oder TinntungsXML befüllen,sonst nicht
                        ' Für 9 eingangsseitig darf aber hier Previvous declaration Id nicht gefüllt sein
                        xmltx.WriteElementString("previousDeclarationId", "")

                        ' Funktion Abschluss
                        xmltx.WriteEndElement()

                        'declarationTypeCode macht BMF nicht
                        xmltx.WriteElementString("declarationTypeCode", "")
                        ' Direction "IM" maps to flowCode "A"; every other value maps to "D".
                        If Xmlrec("VERKEHRSRICHTUNG").ToString = "IM" Then
                            xmltx.WriteElementString("flowCode", "A")
                        Else
                            xmltx.WriteElementString("flowCode", "D")
                        End If
                        xmltx.WriteElementString("currencyCode", "2")

                        'Item 
                        xmltx.WriteStartElement("Item")
                        xmltx.WriteElementString("itemNumber", i.ToString)

                        'Warennummer
                        Formatstring = StringNOTDBNull(Xmlrec("Warennummer"), "00000000")

                        ' Same 8-digit left padding as in the text export: "1234" becomes
                        ' "00001234".
                        If Len(Formatstring) < 8 Then
                            For index As Integer = 7 To Len(Formatstring) Step -1
                                Formatstring = "0" & Formatstring
                            Next index
                        End If

                        ' Warennummer 2 mal senden eine für CN8 und 1 für SUCode
                        xmltx.WriteStartElement("CN8")
                        ' The padded goods number goes into CN8Code, while SUCode is written
                        ' empty.
                        xmltx.WriteElementString("CN8Code", Formatstring)
                        xmltx.WriteElementString("SUCode", "")
                        'CN8dende
                        xmltx.WriteEndElement()

                        'Warenbezeichnung aus der Datenbank holen. Ist der Fals, dass hier die nummer NULL ist, Kein Fehler sondern protokollieren
                        selstring = "Select Text1 from Stammdaten where Stammdaten.Warennr='" & StringNOTDBNull(Xmlrec("Warennummer"), "").Trim.Replace("'", "''") & "';"
                        ' The lookup result is trimmed before the comparison, so the fallback text
                        ' is still recognized if it comes back with padding.
                        Formatstring = FBGetOneStringValue(selstring, "FEHLERFEHLERFEHLER", Nothing).Trim
                        If Formatstring = "FEHLERFEHLERFEHLER" Then
                            Protokoll.WriteEntry("Zur Warennummer: " & StringNOTDBNull(Xmlrec("Warennummer"), "") & " kann keine Bezeichnung aus den Stammdaten geholt werden.", 999)
                            ' A missing description is logged and written as "???" so the element
                            ' is never left empty.
                            Formatstring = "???"
                        End If
                        ' Max 80
                        Formatstring = Strings.Left(Formatstring, 80)
                        xmltx.WriteElementString("goodsDescription", Formatstring)

                        ' Destination code uses the same two-character ISO conversion as the text
                        ' export's shipping-country field.
                        Formatstring = BPGlobalData_Lae_GetISOfromLandNR(IntegerNotDBNull(Xmlrec("Versendungsland"), 0))
                        If Len(Formatstring) > 2 Then
                            Formatstring = Strings.Left(Formatstring, 2)
                        End If
                        xmltx.WriteElementString("MSConsDestCode", Formatstring)

                        xmltx.WriteElementString("countryOfOriginCode", StringNOTDBNull(Xmlrec("Ursprungsland"), ""))

                        'Netmass
                        zahl = DoubleNOTDBNull(Xmlrec("Eigenmasse"), 0#)
                        zahl = Math.Round(zahl, 0)
                        ' Same rounding rule as the text export: round to a whole number and
                        ' replace 0 with 1.
                        If zahl = 0 Then zahl = 1
                        Formatstring = zahl.ToString
                        xmltx.WriteElementString("netMass", Formatstring)

                        'Masseinheit
                        zahl = DoubleNOTDBNull(Xmlrec("Masseinheit"), 0#)
                        zahl = Math.Round(zahl, 0)
                        If zahl = 0 Then zahl = 1
                        Formatstring = zahl.ToString
                        xmltx.WriteElementString("quantityInSU", Formatstring)

                        'Rechnungswert
                        zahl = CDbl(Xmlrec("Rechnungswert"))
                        zahl = Math.Round(zahl, 0)
                        If zahl = 0 Then zahl = 1
                        Formatstring = zahl.ToString
                        ' The rounded invoice value is also written unchanged as statisticalValue
                        ' on the next line.
                        xmltx.WriteElementString("invoicedAmount", Formatstring)

                        'statistischer Wert muss in FR zwingend der Rechnungswert sein. 
                        xmltx.WriteElementString("statisticalValue", Formatstring)

                        'NatureOfTransaction mit Geschäftsart 
                        'Geschäftsart
                        Formatstring = CStr(Xmlrec("GESCHAEFTSART"))
                        ' Empty or "IM" business types become "11" before the length check.
                        If Formatstring = "" Or CStr(Xmlrec("GESCHAEFTSART")) = "IM" Then
                            Formatstring = "11"
                        End If
                        ' Any value that is not exactly two characters is logged and replaced by
                        ' "11", so the split below always gets two characters.
                        If Not Len(Formatstring) = 2 Then
                            ' Protokollieren
                            Protokoll.WriteErrorEntry("Die Geschästfsart, die erkannt wurde lautet: " & Formatstring & _
                            " Das kann so eigentlich nicht sein - Geschäftsarten sind immer 2 stellig. Es wird nun 11 angenommen.")
                            Formatstring = "11"
                        End If
                        xmltx.WriteStartElement("NatureOfTransaction")
                        ' The two-digit business type is split into its digits: "21" gives A code
                        ' "2" and B code "1".
                        xmltx.WriteElementString("natureOfTransactionACode", Strings.Left(Formatstring, 1))
                        xmltx.WriteElementString("natureOfTransactionBCode", Strings.Right(Formatstring, 1))
                        xmltx.WriteEndElement() 'NatureOfTransaction

                        'Transportart jetzt in dieser Farm auch nur Seefracht -> 3
                        xmltx.WriteElementString("modeOfTransportCode", "3")

                        'Ursprungsregion
                        Formatstring = StringNOTDBNull(Xmlrec("Ursprungsregion"), "")
                        ' Region follows the text export: "99" when empty, otherwise at most the
                        ' first two characters.
                        If Len(Formatstring) = 0 Then
                            Formatstring = "99"
                        Else
                            If Formatstring.Length > 2 Then
                                Formatstring = Strings.Left(Formatstring, 2)
                            End If
                        End If
                        xmltx.WriteElementString("regionCode", Formatstring)

                        'USTDIDNr der Versenders, nur wenn vorhanden
                        Formatstring = StringNOTDBNull(Xmlrec("USTDIDNR"), "")
                        ' Unlike the text file, which always writes a quoted VAT ID field,
                        ' partnerId is left out entirely when the VAT ID is empty.
                        If Formatstring.Length > 0 Then
                            xmltx.WriteElementString("partnerId", Formatstring)
                        End If
                        'Item ende
                        xmltx.WriteEndElement()

                        ' Declaration ende
                        xmltx.WriteEndElement()

                        'Wenn nicht lizenziert, dann kurz abbrechen mit maximal 10 datensätzen oder 1/10 aller datensätze, was weniger ist.
                        If i > Anzahltestxmls Then
                            ' In trial mode the message logs i - 1, and the loop ends before i is
                            ' incremented.
                            Meldung = "Es wurden für Testzwecke: " & CInt(i - 1).ToString & " Datsätze erzeugt."
                            Protokoll.WriteEntry(Meldung, 999)
                            Exit For
                        End If
                        ' Incremented after each finished declaration, so a full pass over n rows
                        ' ends with i = n + 1.
                        i = i + 1
                    Next

                    ' Envelope
                    xmltx.WriteEndElement()

                    'Wurzel Insatst
                    xmltx.WriteEndElement()
                    'Kopfteil
                    xmltx.WriteEndDocument()

                    Finally
                    ' Closing flushes the XML; any WriteEnd calls skipped by an exception are not
                    ' written.
                    xmltx.Close()
                    End Try
                    ' Converts the counter back to a count: n rows processed without early exit
                    ' give n + 1 - 1 = n.
                    Return i - 1
                End If
            End If
        End If

        ' Reached only when the table was empty or the file name failed the dash checks.
        Return -1
    End Function


    ''' <summary>
    ''' Switches the global log level between 10 when checked and 0 when unchecked; the form's Shown
    ''' handler sets the box from that same level.
    ''' </summary>
    Private Sub ChkMaxDebug_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkMaxDebug.CheckedChanged
        If ChkMaxDebug.Checked Then
            Protokoll_Protokollierstufe = 10
        Else
            Protokoll_Protokollierstufe = 0
        End If
    End Sub

    Private Sub CmdXMLAusgabeordner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXMLAusgabeordner.Click
        ' The dialog starts at the folder currently in the text box. An invalid path raises an
        ' exception in the setter, which is ignored, so the dialog opens at its default location.
        Dim AOODialog As FolderBrowserDialog = New FolderBrowserDialog()
        Cursor.Current = Cursors.WaitCursor
        AOODialog.ShowNewFolderButton = True
        If Len(TxtXMLAusgabeordner.Text) > 0 Then
            Try
                AOODialog.SelectedPath = TxtXMLAusgabeordner.Text
            Catch ex As Exception

            End Try
        End If
        Cursor.Current = Cursors.Default
        ' The text box changes only on OK; Cancel keeps the previous folder.
        If AOODialog.ShowDialog() = DialogResult.OK Then
            TxtXMLAusgabeordner.Text = AOODialog.SelectedPath
        End If
        AOODialog.Dispose()
    End Sub

    Private Sub CmdAusgabeordner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAusgabeordner.Click
        ' Same flow as the XML folder button, but for the text-export folder box.
        Dim AOODialog As FolderBrowserDialog = New FolderBrowserDialog()
        Cursor.Current = Cursors.WaitCursor
        AOODialog.ShowNewFolderButton = True
        If Len(TxtAusgabeordner.Text) > 0 Then
            Try
                AOODialog.SelectedPath = TxtAusgabeordner.Text
            Catch ex As Exception

            End Try
        End If
        Cursor.Current = Cursors.Default
        If AOODialog.ShowDialog() = DialogResult.OK Then
            TxtAusgabeordner.Text = AOODialog.SelectedPath
        End If
        AOODialog.Dispose()
    End Sub

    Private Sub CmdXMLAusgabeordnerOeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXMLAusgabeordnerOeffnen.Click
        ' Starting a process with a folder path opens that folder in the shell; errors such as an
        ' empty or missing path are swallowed without a message.
        Dim Pathspec As New ProcessStartInfo
        Pathspec.FileName = TxtXMLAusgabeordner.Text
        Pathspec.WindowStyle = ProcessWindowStyle.Normal
        Try
            System.Diagnostics.Process.Start(Pathspec)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdAusgabeordnerOeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAusgabeordnerOeffnen.Click
        ' Opens the text-export folder the same way; failures are ignored.
        Dim Pathspec As New ProcessStartInfo
        Pathspec.FileName = TxtAusgabeordner.Text
        Pathspec.WindowStyle = ProcessWindowStyle.Normal
        Try
            System.Diagnostics.Process.Start(Pathspec)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Each time the checkbox changes, the folder controls' enable state is reapplied.
    ''' </summary>
    Private Sub ChkIDESerzeugen_CheckedChanged(sender As Object, e As EventArgs) Handles ChkIDESerzeugen.CheckedChanged
        Call Erzeugen_Ides_darstellen()
    End Sub
    ''' <summary>
    ''' Enables the text-export folder box and both of its buttons only while ChkIDESerzeugen is
    ''' ticked.
    ''' </summary>
    Public Sub Erzeugen_Ides_darstellen()
        TxtAusgabeordner.Enabled = ChkIDESerzeugen.Checked
        CmdAusgabeordner.Enabled = ChkIDESerzeugen.Checked
        CmdAusgabeordnerOeffnen.Enabled = ChkIDESerzeugen.Checked

    End Sub

    ''' <summary>
    ''' Reapplies the XML-related control state each time the XML checkbox changes.
    ''' </summary>
    Private Sub ChkXMLerzeugen_CheckedChanged(sender As Object, e As EventArgs) Handles ChkXMLerzeugen.CheckedChanged
        Call Erzeugen_XML_Darstellen()
    End Sub

End Class
