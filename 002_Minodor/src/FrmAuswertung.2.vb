' Runs an Intrastat evaluation from this form and writes its IDES and/or XML output. The start
' handler checks options, folders, field assignments and the master-data import year, then empties
' the Meldung, Artikelfehler and Vorgang tables, resets their sequences and starts the background
' worker BGWAuswertung. It pumps messages until the worker is done. The completion handler and the
' abort button both set Abbruch_geklickt, which the start handler reads before exporting. After a
' good run it writes the exports, checks the XML against an XSD, writes process and article-error
' text files, reports counts and opens the output folders.
Imports System.IO

Partial Public Class FrmAuswertung
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every early Exit Sub before the table deletions leaves the database untouched; once the
    ''' tables are cleared, the run continues to the worker.
    ''' </summary>
    Private Sub CmdStartAuswertung_Click(sender As Object, e As EventArgs) Handles CmdStartAuswertung.Click
        Dim sql As String
        Dim datum As Date
        Dim vorgangstext As String
        Dim DbDatum As String
        Dim idesdatei As String
        Dim vorgangprot As String
        Dim ArtikelfehlerProt As String
        Dim xmlDatei As String
        Dim XMLvorgangprot As String
        Dim XMLArtikelfehlerProt As String
        Dim exportcount As Integer
        Dim xmlcount As Integer
        Dim infotext As String
        Dim error_xml As String
        ' datum is taken once here, but the file names and the protocol header below call Now
        ' again on their own.
        datum = Now()
        DbDatum = Year(datum).ToString + Format(Month(datum), "00)") + Format(DateAndTime.Day(datum), "00") + "-"

        idesdatei = ""
        vorgangprot = ""
        ArtikelfehlerProt = ""
        InfoText = ""
        XMLvorgangprot = ""
        XMLArtikelfehlerProt = ""
        xmlDatei = ""
        error_xml = ""

        ' This parameter is used only when XML output is chosen with an XML folder set; there it
        ' is required and becomes the prefix of the XML file name.
        Dim xmlMaterialnummer As String = StringNOTDBNull(FBGetProgrammParameter("XMLinterchangeAgreementId", FBProgramParameterType.STRING, "APPPARAMETER"), "")

        Dim myprocess As New ProcessStartInfo
        Dim ExportfelderFB As New List(Of String)


        ' Runs before every FBGetProgrammParameter lookup below, which read the same APPPARAMETER
        ' section.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER")


        TxtProtokoll.Text = ""

        ' At least one direction, export or import, must be selected.
        If chkWarenexport.Checked = False And ChkWarenimport.Checked = False Then
            MessageBox.Show("Weder Export noch Import von Waren soll geprüft werden - hier wird abgebrochen.")

            Exit Sub
        End If
        ' At least one output type, XML or IDES, must be selected.
        If ChkXMLerzeugen.Checked = False And ChkIDESerzeugen.Checked = False Then
            Meldung = "Weder XML noch IDES Daten sollen erzeugt werden. Hier wird abgebrochen."
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        If ChkIDESerzeugen.Checked Then
            ' The IDES branch aborts only when both folders are blank; if only the XML folder is
            ' set, idesdatei and the two IDES protocol paths stay empty, and the later protocol
            ' writes skip empty paths.
            If (TxtAusgabeordner.Text.Trim = "") And (TxtXMLAusgabeordner.Text.Trim = "") Then
                Meldung = "Weder ein IDES Ausgabeordner noch ein XML Ausgabeordner wurden hinterlegt. Hier wird abgebrochen."
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung)
                Exit Sub
            ElseIf TxtAusgabeordner.Text.Trim <> "" Then
                ' A missing output folder is created; if creation throws, the run stops with the
                ' exception text appended to the message.
                If Directory.Exists(TxtAusgabeordner.Text) = False Then
                    Try
                        Directory.CreateDirectory(TxtAusgabeordner.Text)
                    Catch er As Exception
                        Meldung = "Der Ausgabeordner existiert nicht - er konnte auch nicht angelegt werden. Hier wird abgebrochen." + vbNewLine
                        Meldung = Meldung + er.Message
                        Protokoll.WriteErrorEntry(Meldung)
                        MessageBox.Show(Meldung)
                        Exit Sub
                    End Try
                End If

                ' Colons from the current time are replaced because Windows file names cannot
                ' contain them, e.g. a time part 14:05:09 becomes 14_05_09.
                idesdatei = TxtAusgabeordner.Text.Trim & "\IDES_ " & Replace(Now.ToString, ":", "_") & ".txt"
                vorgangprot = TxtAusgabeordner.Text.Trim & "\Vorgang " & Replace(Now.ToString, ":", "_") & ".txt"
                ArtikelfehlerProt = TxtAusgabeordner.Text.Trim & "\Artikelfehler " & Replace(Now.ToString, ":", "_") & ".txt"

            End If
        End If
        If ChkXMLerzeugen.Checked Then
            ' With a blank XML folder, xmlDatei and both XML protocol paths stay empty.
            If TxtXMLAusgabeordner.Text.Trim <> "" Then
                If Directory.Exists(TxtXMLAusgabeordner.Text) = False Then
                    Try
                        Directory.CreateDirectory(TxtXMLAusgabeordner.Text)
                    Catch er As Exception
                        Meldung = "Der XML Ausgabeordner existiert nicht - er konnte auch nicht angelegt werden. Hier wird abgebrochen." + vbNewLine
                        Meldung = Meldung + er.Message
                        Protokoll.WriteErrorEntry(Meldung)
                        MessageBox.Show(Meldung)
                        Exit Sub
                    End Try
                End If
                ' The check sits inside the folder branch, so a missing number only stops the run
                ' when an XML folder is given.
                If xmlMaterialnummer.Trim = "" Then
                    Meldung = "Es ist keine XML Materialnummer (bekommt man vom stat. Bundesamt) in den Parametern hinterlegt - hier wird abgebrochen."
                    Protokoll.WriteErrorEntry(Meldung)
                    MessageBox.Show(Meldung)
                    Exit Sub
                End If

                ' The name is built as number-yearMM-yyyyMMdd-HHmm.xml, where MM is the first two
                ' characters of the month box; for number N, year box Y and a month entry starting
                ' "03" at 14:05, the name is N-Y03-<today as yyyyMMdd>-1405.xml.
                xmlDatei = TxtXMLAusgabeordner.Text.Trim & "\" & xmlMaterialnummer & "-"
                xmlDatei = xmlDatei & ComboAuswertJahr.Text
                xmlDatei = xmlDatei + Strings.Left(ComboAuswertMonat.Text, 2) + "-"
                xmlDatei = xmlDatei + Format(Now, "yyyyMMdd") + "-"
                xmlDatei = xmlDatei + Format(Now, "HHmm")
                xmlDatei = xmlDatei + ".xml"

                XMLvorgangprot = TxtXMLAusgabeordner.Text.Trim & "\Vorgang " & Replace(Now.ToString, ":", "_") & ".txt"
                XMLArtikelfehlerProt = TxtXMLAusgabeordner.Text.Trim & "\Artikelfehler " & Replace(Now.ToString, ":", "_") & ".txt"
            End If
        End If

        'Felder Prüfen 
        Meldung = BPFelder_Plausibelprüfung()
        ' A non-empty message from the plausibility check aborts the run.
        If Meldung <> "" Then
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        ' Both export and import parameter names are listed, so every assignment is checked even
        ' when only one direction is evaluated.
        ExportfelderFB.Clear()
        ExportfelderFB.Add("EXPORT_ARTIKELNICHTMELDEN")
        ExportfelderFB.Add("EXPORT_GESCHÄFTSART")
        ExportfelderFB.Add("EXPORT_GEWICHT")
        ExportfelderFB.Add("EXPORT_GPREIS")
        ExportfelderFB.Add("EXPORT_MASSEINHEIT")
        ExportfelderFB.Add("EXPORT_STATWARNR")
        ExportfelderFB.Add("EXPORT_URSPRUNGSLAND")
        ExportfelderFB.Add("EXPORT_URSPRUNGSREGION")
        ExportfelderFB.Add("EXPORT_USTIDNR")
        ExportfelderFB.Add("EXPORT_VORGANGBEDINGUNG")
        ExportfelderFB.Add("EXPORT_WAEHRFAKT")
        ExportfelderFB.Add("EXPORT_ZIELLAND")
        ExportfelderFB.Add("IMPORT_ARTIKELNICHTMELDEN")
        ExportfelderFB.Add("IMPORT_GESCHÄFTSART")
        ExportfelderFB.Add("IMPORT_GEWICHT")
        ExportfelderFB.Add("IMPORT_GPREIS")
        ExportfelderFB.Add("IMPORT_MASSEINHEIT")
        ExportfelderFB.Add("IMPORT_STATWARNR")
        ExportfelderFB.Add("IMPORT_URSPRUNGSLAND")
        ExportfelderFB.Add("IMPORT_URSPRUNGSREGION")
        ExportfelderFB.Add("IMPORT_VORGANGBEDINGUNG")
        ExportfelderFB.Add("IMPORT_WAEHRFAKT")
        ExportfelderFB.Add("IMPORT_ZIELLAND")

        For Each p As String In ExportfelderFB
            ' The test is case-insensitive because of ToLower; the first parameter still holding a
            ' .selx default stops the run.
            If FBGetProgrammParameter(p, FBProgramParameterType.STRING, "APPPARAMETER").ToString.ToLower.Contains(".selx") Then
                'mindestens in einem feld ist der Wert: .selX hinterlegt - NOGOOD
                Meldung = "Im Feld: " + p + " ist noch eine Feldzuweisung auf das Vorgabe-Feld: .SELx hinterlegt - die Zuweisung ist ungültig. Korrigieren Sie die Feldzuweisung auf richtige Werte " +
                    "und starten dann die Auswertung neu. Auch wenn Sie nur Export oder nur Import auswerten möchten - Feldzuweisungen sind in beiden " +
                    "Bereichen notwendig!"
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung)
                Exit Sub
            End If
        Next

        'Wann wurden die Stammdaten einglesen?
        Dim IDESStammdaten_eingelesen_am As String = FBGetProgrammParameter("STAMMDATENEINLESEDATUM", FBProgramParameterType.STRING, "APPPARAMETER").ToString
        ' A missing or unreadable import date falls back to year 1900, which the next check treats
        ' as "never imported".
        Dim datumIDESStammdaten_eingelesen As Date = DateNOTDBNull(IDESStammdaten_eingelesen_am, #1/1/1900#)
        If Year(datumIDESStammdaten_eingelesen) = 1900 Then
            Meldung = "Die Stammdaten vom stat. Bundesamt wurden bislang nicht eingelesen - bitte unter Konfiguration --> Einstellungen --> IDES Stammdaten " +
               "diese zunächst einlesen."
            MessageBox.Show(Meldung)
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub
        End If
        ' If the evaluation year differs from the year the master data were read, OK continues and
        ' Cancel stops; nothing has been deleted yet at this point.
        If ComboAuswertJahr.Text.Trim <> Year(datumIDESStammdaten_eingelesen).ToString Then
            Meldung = "Die IDES Stammdaten wurden zuletzt am: " & IDESStammdaten_eingelesen_am &
                " eingelesen. Diese sind möglicherweise für das gewünschte Auswertjahr nicht gültig. Gegebenenfalls sollten Sie die Stammdaten neu einlesen. OK = dennoch weiter"
            Dim result As DialogResult = MessageBox.Show(Meldung, "Ides Daten möglicherweise unpassend!", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            If result = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        ' Wait cursor for the remainder of the run; every exit path after this point resets it.
        Cursor.Current = Cursors.WaitCursor
        ' --------- Dateien löschen ---------

        FBDeleteTableContent("Meldung")
        ' Each table is emptied and its ID sequence restarted at 1, so the reads after the worker
        ' see only rows from this run.
        sql = "ALTER SEQUENCE GEN_MELDUNG_ID RESTART WITH 1;"
        FBExecuteSQLNonQuery(sql)

        FBDeleteTableContent("Artikelfehler")
        sql = "ALTER SEQUENCE GEN_ARTIKELFEHLER_ID RESTART WITH 1;"
        FBExecuteSQLNonQuery(sql)

        FBDeleteTableContent("Vorgang")
        sql = "ALTER SEQUENCE GEN_VORGANG_ID RESTART WITH 1;"
        FBExecuteSQLNonQuery(sql)

        ' Start is disabled and Abort enabled while the worker runs; both are reversed after the
        ' loop.
        CmdStartAuswertung.Enabled = False
        CmdAbbruch.Enabled = True
        PBarFortschritt.Visible = True
        TxtProtokoll.Visible = True
        LblFortschritt.Visible = True

        ' The flag is reset before the worker starts because both the abort click and the
        ' completion handler set it.
        Abbruch_geklickt = False
        BGWAuswertung.RunWorkerAsync()

        ' DoEvents keeps the form responsive so the abort click can be handled; the completion
        ' handler also runs on this thread during DoEvents, so Abbruch_geklickt is settled once
        ' the loop ends.
        While BGWAuswertung.IsBusy
            Application.DoEvents()
        End While

        CmdStartAuswertung.Enabled = True
        CmdAbbruch.Enabled = False

        ' An abort, a worker error or a result other than 100 ends the run here, before any export
        ' file is written.
        If Abbruch_geklickt Then
            LblFortschritt.Text = "Abbruch"
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        LblFortschritt.Text = "Vorgänge ausgelesen"

        '------------------- Export -- IDES -----------------------------
        If ChkIDESerzeugen.Checked Then
            ' exportcount keeps its default 0 when IDES output is not selected.
            exportcount = Deutschland_Export(idesdatei)
        End If

        '------------------- Export -- XML -----------------------------
        If ChkXMLerzeugen.Checked Then
            ' The XSD check runs only when at least one XML record was written; a non-empty
            ' error_xml carries the validation errors into the article-error report.
            xmlcount = XMLDeutschland_Export(xmlDatei)
            If xmlcount > 0 Then
                ' feststellen, ob die XML Datei stimmt
                error_xml = MdlXML.XMLDokument_mit_XSD_pruefen(xmlDatei, CommonAppDataFolder & "\XSD\instat6.2.xsd")
            End If
        End If

        '------------------------------------------------------
        vorgangstext = Now.Day.ToString + "." + Now.Month.ToString + "." + Now.Year.ToString + " - " + Now.Hour.ToString + ":" + Now.Minute.ToString + ":" + Now.Second.ToString + vbNewLine
        vorgangstext = vorgangstext + "Folgende Vorgänge wurden für die Intrastat-Auswertung berücksichtigt." + vbNewLine
        vorgangstext = vorgangstext + "------------------------------------------------" + vbNewLine
        ' Grouping over all five columns gives one protocol line per distinct combination of
        ' document number, direction, recipients and date, however many rows Vorgang holds per
        ' document.
        sql = "Select belegnr,exportimport,liempfaenger,reempfaenger,belegdatum from Vorgang GROUP BY BELEGNR,exportimport,liempfaenger,reempfaenger,belegdatum"
        FBFillDataset("VORGANG", 130, "", sql)
        ' FBFillDataset filled "VORGANG" and "Vorgang" is read here; DataSet table lookup ignores
        ' case when only one table matches.
        If FBDataset.Tables("Vorgang").Rows.Count = 0 Then
            vorgangstext = vorgangstext + "!! KEINE VORGÄNGE GEFUNDEN !!"
        Else
            For Each tkrow As DataRow In FBDataset.Tables("Vorgang").Rows
                ' Each line reads direction - document number (date) - invoice recipient -
                ' delivery recipient; null columns print as empty text.
                vorgangstext = vorgangstext + StringNOTDBNull(tkrow("EXPORTIMPORT"), "") + " - " + StringNOTDBNull(tkrow("Belegnr"), "") + "(" + StringNOTDBNull(tkrow("Belegdatum"), "") + ") - " + StringNOTDBNull(tkrow("ReEmpfaenger"), "") + " - " + StringNOTDBNull(tkrow("LiEmpfaenger"), "") + vbNewLine
            Next
        End If

        ' The same process text goes to every folder whose path was set, replacing any file of
        ' that name.
        If vorgangprot <> "" Then
            My.Computer.FileSystem.WriteAllText(vorgangprot, vorgangstext, False)
        End If
        If XMLvorgangprot <> "" Then
            My.Computer.FileSystem.WriteAllText(XMLvorgangprot, vorgangstext, False)
        End If


        ' Counting grouped (VORGANG, ARTNR) pairs means an article that fails several times within
        ' one process counts once.
        sql = "select count(*) as anz from " +
                "(SELECT ARTIKELFEHLER.VORGANG,ARTIKELFEHLER.ARTNR FROM ARTIKELFEHLER GROUP BY ARTIKELFEHLER.VORGANG, ARTIKELFEHLER.ARTNR);"
        Dim ArtikelfehlerAnzahl = FBGetRecordcount("Artikelfehler", sql)

        ' The report is written when there are article errors, XML validation errors, or both.
        If ArtikelfehlerAnzahl > 0 Or error_xml <> "" Then

            ' Grouping includes the flag columns and Fehlerinfo, so one article in one process
            ' appears once for each distinct combination of flags and info text.
            sql = "Select artikelfehler.artnr,artikelfehler.warennr,artikelfehler.URSPRUNGSREGION,artikelfehler.URSPRUNGSLAND,artikelfehler.masseinheit,artikelfehler.gewicht,artikelfehler.VORGANG ,Artikelfehler.Fehlerinfo"
            sql = sql + " from artikelfehler group by artikelfehler.artnr, artikelfehler.warennr, artikelfehler.URSPRUNGSREGION, artikelfehler.URSPRUNGSLAND, artikelfehler.masseinheit, artikelfehler.gewicht, artikelfehler.VORGANG,Artikelfehler.Fehlerinfo;"
            FBFillDataset("Artikelfehler", 140, "", sql)

            InfoText = "In folgenden Artikeln gibt es Fehler:" + vbNewLine
            InfoText = InfoText + "Sie können die Fehler in der Artikeldatenbank korrigieren und dann Sahne nochmals laufen lassen." + vbNewLine
            InfoText = InfoText + vbNewLine
            InfoText = InfoText + "Das X bedeutet, dass dieser Wert fehlt oder falsch ist." + vbNewLine
            InfoText = InfoText + "ARTIKELNUMMER          WARENNUMMER   URSPRUNGSREGION   URSPRUNGSLAND   GEWICHT   MENGE(MASSEINHEIT)   VORGANG" + vbNewLine
            InfoText = InfoText + "-------------          -----------   ---------------   -------------   -------   ------------------   -------" + vbNewLine

            For Each tkrow As DataRow In FBDataset.Tables("Artikelfehler").Rows
                Dim artikeldatenbankfehler As String

                artikeldatenbankfehler = ""
                Dim artikelstring As String
                artikelstring = tkrow("ArtNr").ToString
                ' The article is looked up by ArtNr through the "Nr" index; if it is not found or
                ' its gspkz flag is true, a note is added to the line, and a null gspkz counts as
                ' not blocked.
                With BPArtikel
                    .Indices.Item("Nr").Select()
                    .SetKey()
                    .Fields.Item("ArtNr").AsString = artikelstring
                    If Not .GotoKey Then
                        artikeldatenbankfehler = "Artikel nicht gefunden."
                    ElseIf BooleanNotDBnull(.Fields.Item("gspkz").Value, False) Then
                        artikeldatenbankfehler = "Artikel gesperrt"
                    End If
                End With

                ' Article numbers are padded to 30 characters to line up the columns; e.g. "A-100"
                ' gets 25 spaces, while a number longer than 30 is printed in full and shifts the
                ' rest of the line.
                If Len(tkrow("ArtNr")) > 30 Then
                    InfoText = InfoText + tkrow("ArtNR").ToString
                Else
                    InfoText = InfoText + tkrow("ArtNR").ToString + Space(30 - Len(tkrow("ArtNr")))
                End If

                ' Each flag column prints X when its value is 1 and a blank otherwise; the fixed
                ' Space counts between them place the marks under the header columns.
                If CInt(tkrow("Warennr")) = 1 Then
                    InfoText = InfoText + "X"
                Else
                    InfoText = InfoText + " "

                End If
                InfoText = InfoText + Space(15)
                If CInt(tkrow("Ursprungsregion")) = 1 Then
                    InfoText = InfoText + "X"
                Else
                    InfoText = InfoText + " "
                End If
                InfoText = InfoText + Space(15)
                If CInt(tkrow("Ursprungsland")) = 1 Then
                    InfoText = InfoText + "X"
                Else
                    InfoText = InfoText + " "
                End If
                InfoText = InfoText + Space(11)
                If CInt(tkrow("Gewicht")) = 1 Then
                    InfoText = InfoText + "X"
                Else
                    InfoText = InfoText + " "
                End If

                InfoText = InfoText + Space(15)
                If CInt(tkrow("Masseinheit")) = 1 Then
                    InfoText = InfoText + "X"
                Else
                    InfoText = InfoText + " "
                End If
                InfoText = InfoText + Space(12)
                ' After the flags come the process, the optional database note and then the stored
                ' error info.
                InfoText = InfoText + tkrow("Vorgang").ToString
                If artikeldatenbankfehler <> "" Then
                    InfoText = InfoText + " " + artikeldatenbankfehler
                End If
                InfoText = InfoText + " " + tkrow("Fehlerinfo").ToString
                InfoText = InfoText + vbNewLine

            Next

            ' Any XML validation output is appended below the article table, so it lands in the
            ' same files.
            If error_xml <> "" Then
                InfoText = InfoText + vbNewLine + vbNewLine + "Fehler in der XML Datei gefunden: " + vbNewLine + "Hinweis: Meckert das System kann es ignoriert werden: Das Element 'Item' hat ein ungültiges untergeordnetes Element 'partnerId' " + vbNewLine +
                    error_xml
            End If
            ' The report is written to whichever of the IDES and XML folders had a path set.
            If ArtikelfehlerProt <> "" Then
                My.Computer.FileSystem.WriteAllText(ArtikelfehlerProt, InfoText, False)
            End If
            If XMLArtikelfehlerProt <> "" Then
                My.Computer.FileSystem.WriteAllText(XMLArtikelfehlerProt, InfoText, False)
            End If
        End If


        ' A count stays 0 when its output type was not selected, so this message also covers runs
        ' where only one type was selected and that one produced no records. The XML export
        ' returns -1 when there was no record to write.
        If exportcount = 0 And xmlcount <= 0 Then
            Meldung = "Es konnten keine gültige Meldungen gefunden werden." + vbNewLine +
                "Prüfen Sie das Protokoll, wenn Sie der Meinung sind, dass das so nicht stimmen kann."
            ' The error count is appended whether or not valid records were found, so the user
            ' learns that a lack of output may come from article errors.
            If ArtikelfehlerAnzahl = 0 Then
                Meldung = Meldung + vbNewLine + "Artikelfehler wurden keine gefunden."
            Else
                Meldung = Meldung + vbNewLine + "!! Es wurden " + ArtikelfehlerAnzahl.ToString + " Artikelfehler gefunden - die bitte zunächst korrigieren !!"
            End If

            Protokoll.WriteEntry("CmdStartAuswertung: " + Meldung)

            MessageBox.Show(Meldung, "keine gültigen Meldungen gefunden.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Nothing, False)
        Else
            Meldung = ""
            ' Without a valid license only the demo notice is shown and the per-type counts are
            ' left out; the article-error line below is still appended.
            If CSProgrammLizenz.LizenzIstGueltig = False Then
                Meldung = "Gültige Positionen wurden gefunden. Da Sie eine DEMOVERSION einsetzen wurden nur wenige Positionen übernommen."
            Else
                If exportcount > 0 Then
                    Meldung = Meldung + "Es wurden " + exportcount.ToString + " IDES Datensätze übernommen." + vbNewLine
                End If
                ' Without the XML export license the XML count is reported whenever an XML file
                ' path was set; with it, only a positive count is reported.
                If CSProgrammLizenz.SAHNEXMLExport = False Then
                    If xmlDatei <> "" Then
                        Meldung = Meldung + "Da keine XML Exportlizenz gefunden wurde, wurden nur " + xmlcount.ToString + " Datensätze im XML Format exportiert." + vbNewLine
                    End If
                Else
                    If xmlcount > 0 Then
                        Meldung = Meldung + "Es wurden " + xmlcount.ToString + " XML Datensätze übernommen." + vbNewLine
                    End If
                End If
            End If
            If ArtikelfehlerAnzahl = 0 Then
                Meldung = Meldung + vbNewLine + "Artikelfehler wurden keine gefunden."
            Else
                Meldung = Meldung + vbNewLine + "!! Es wurden " + ArtikelfehlerAnzahl.ToString + " Artikelfehler gefunden - diese bitte zunächst korrigieren !!"
            End If

            Meldung = Meldung + vbNewLine & "Zielordner werden geöffnet..."
            Protokoll.WriteEntry("CmdStartAuswertung: " + Meldung)

            MessageBox.Show(Meldung, "gültigen Meldungen gefunden.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Nothing, False)

        End If

        ' Starting the folder path as a process opens the folder; any exception is swallowed so a
        ' folder that cannot be opened does not disturb the finished run.
        If ChkIDESerzeugen.Checked Then
            myprocess.FileName = TxtAusgabeordner.Text
            myprocess.WindowStyle = ProcessWindowStyle.Normal
            Try
                System.Diagnostics.Process.Start(myprocess)
            Catch ex As Exception
            End Try
        End If

        If ChkXMLerzeugen.Checked Then
            ' The same ProcessStartInfo is reused, so FileName is cleared first; when both outputs
            ' are selected, the XML folder opens only if it differs, ignoring case, from the IDES
            ' folder, which avoids opening one folder twice.
            myprocess.FileName = ""
            If ChkIDESerzeugen.Checked Then
                If TxtAusgabeordner.Text.Trim.ToUpper <> TxtXMLAusgabeordner.Text.Trim.ToUpper Then
                    myprocess.FileName = TxtXMLAusgabeordner.Text
                End If
            Else
                myprocess.FileName = TxtXMLAusgabeordner.Text
            End If
            If myprocess.FileName <> "" Then
                myprocess.WindowStyle = ProcessWindowStyle.Normal
                Try
                    System.Diagnostics.Process.Start(myprocess)
                Catch ex As Exception
                End Try
            End If
        End If

        CmdStartAuswertung.Select()

        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' The flag is set even when the worker is idle; CancelAsync only posts a request, and the
    ''' worker stops when its own code notices it.
    ''' </summary>
    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles CmdAbbruch.Click
        Abbruch_geklickt = True
        If BGWAuswertung.IsBusy Then
            BGWAuswertung.CancelAsync()
        End If
        TxtProtokoll.Text = "Abbruch geklickt..." + vbNewLine + TxtProtokoll.Text

    End Sub
    ''' <summary>
    ''' Handles the four outcomes of the worker; only a result of exactly 100 leaves
    ''' Abbruch_geklickt False, so the start handler goes on to the exports. Error and Cancelled are
    ''' tested first because reading e.Result in those cases throws.
    ''' </summary>
    Private Sub BGWAuswertung_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWAuswertung.RunWorkerCompleted
        Dim Meldung As String
        'Der Task im Background-Worker ist abgeschlossen
        If Not (e.Error Is Nothing) Then
            Meldung = "Ein Fehler ist bei der Auswertung aufgetreten. Bitte prüfen Sie das Protokoll oder senden Sie es zur Überprüfung an Allerex." + vbNewLine + e.Error.Message
            Protokoll.WriteErrorEntry("BGWAuswertung: " + Meldung)
            TxtProtokoll.Text = "Ein Fehler ist aufgetreten - prüfen Sie das Protokoll!" + vbNewLine + TxtProtokoll.Text
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing, False)
            Abbruch_geklickt = True

        ElseIf e.Cancelled Then
            Protokoll.WriteEntry("BGWAuswertung: ABBRUCH")
            Abbruch_geklickt = True

        ElseIf CInt(e.Result) = 100 Then
            Protokoll.WriteEntry("BGWAuswertung: FERTIG")
            ' New status text is put in front of the existing protocol text so the latest entry
            ' shows at the top.
            TxtProtokoll.Text = "Auswertung fertig - IDES Datei erzeugt." + vbNewLine + TxtProtokoll.Text
        Else
            Meldung = "Ein Fehler ist bei der Auswertung aufgetreten. Bitte prüfen Sie das Protokoll oder senden Sie es zur Überprüfung an Allerex."
            Protokoll.WriteErrorEntry("BGWAuswertung: " + Meldung)
            TxtProtokoll.Text = vbNewLine + "!! Auswertung unvollständig !!" + vbNewLine + vbNewLine + TxtProtokoll.Text
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Nothing, False)
            Abbruch_geklickt = True

            'ende Background Worker
        End If

    End Sub

End Class
