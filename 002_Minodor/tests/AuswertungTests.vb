Imports System.Globalization
Imports System.Text
Imports FirebirdSql.Data.FirebirdClient

' The Auswertung (main menu), on May 2024 of stubs/ERP/erpdata.xml: export invoices to AT and FR
' (6th) and to IT (14th, lines with an article without goods number and one missing in the ERP), a
' domestic invoice and an import from CN (both left out by the conditions), an import from NL (14th).
Public Class AuswertungTests

    ''' <summary>
    ''' All output of the runs goes below the temp folder. OpenAuswertung deletes it before each
    ''' test, so files from earlier runs cannot satisfy OutFile.
    ''' </summary>
    Private Shared ReadOnly OutDir As String = Path.Combine(Path.GetTempPath(), "minodor-auswertung")
    Private Shared ReadOnly IdesDir As String = Path.Combine(OutDir, "ides")
    Private Shared ReadOnly XmlDir As String = Path.Combine(OutDir, "xml")

    ' Test helper: a formula and its _USED list stored as the Warenexport/Warenimport pages store
    ' them (parameter = text box name less "Txt"); the conditions as the Formelassistent builds them.
    Private Shared Sub Formula(name As String, text As String, used As String)
        ' The formula text and its field list go into two parameters, name and name_USED. For
        ' example, "Export_GPreis" also writes "Export_GPreis_USED".
        Minodor.FBSetProgrammParameter(name, Minodor.FBProgramParameterType.STRING, text)
        Minodor.FBSetProgrammParameter(name & "_USED", Minodor.FBProgramParameterType.STRING, used)
    End Sub

    ' A formula that does not evaluate gets an empty _USED list, as on the pages.
    Private Shared Sub StoreFormulas(exportNichtMelden As String)
        ' Export and Import get the same formulas except for the country field (LiLand for export,
        ' ReLand for import) and the required Art value (30 versus 70).
        For Each r In {"Export", "Import"}
            Dim land = If(r = "Export", "LiLand", "ReLand")
            ' The condition is false unless Art matches and the country field is 2, 3, 4 or 5, so
            ' documents failing either test are not evaluated.
            Formula(r & "_Vorgangbedingung", "if(Vorgangarchiv.Art<>" & If(r = "Export", "30", "70") & ",false," & vbCrLf &
                    "if(Vorgangarchiv." & land & "<>2 AND Vorgangarchiv." & land & "<>3 AND Vorgangarchiv." & land & "<>4 AND Vorgangarchiv." & land & "<>5,false,true))",
                    "VORGANGARCHIV.Art,VORGANGARCHIV." & land)
            Formula(r & "_Geschäftsart", "11", "")
            Formula(r & "_WaehrFakt", "If (NullSafe(VORGANGARCHIV.BaWFak) = 0, 1," & vbCrLf & "If (NullSafe(VORGANGARCHIV.FrWFak) = 0, 1," & vbCrLf &
                    "VORGANGARCHIV.BaWFak / VORGANGARCHIV.FrWFak))", "VORGANGARCHIV.BaWFak,VORGANGARCHIV.FrWFak")
            Formula(r & "_Zielland", "Nullsafe(VORGANGARCHIV." & land & ")", "VORGANGARCHIV." & land)
            Formula(r & "_StatWarNr", "NullSafe(ARTIKEL.Sel01)", "ARTIKEL.Sel01")
            Formula(r & "_Ursprungsland", "If(NullSafe(ARTIKEL.Sel02)="""",""DE"",NullSafe(ARTIKEL.Sel02))", "ARTIKEL.Sel02")
            Formula(r & "_Ursprungsregion", "NullSafe(ARTIKEL.Sel03)", "ARTIKEL.Sel03")
            Formula(r & "_Gewicht", "Nullsafe(VORGANGPOSITIONARCHIV.Gew)", "VORGANGPOSITIONARCHIV.Gew")
            Formula(r & "_Masseinheit", "Nullsafe(VORGANGPOSITIONARCHIV.BuchMge)", "VORGANGPOSITIONARCHIV.BuchMge")
            Formula(r & "_GPreis", "Nullsafe(VORGANGPOSITIONARCHIV.Preis)", "VORGANGPOSITIONARCHIV.Preis")
            Formula(r & "_ArtikelNichtMelden", "if(NullSafe(Artikel.VariantenKz)=True,True," & vbCrLf & "if(NullSafe(Artikel.ArtikelArt)=90,true," & vbCrLf & "false))", "ARTIKEL.VariantenKz,ARTIKEL.ArtikelArt")
        Next
        ' Nothing keeps the loop's formula. Any other text replaces only the export exclusion
        ' formula; the import keeps the default.
        If exportNichtMelden IsNot Nothing Then Formula("Export_ArtikelNichtMelden", exportNichtMelden, "")
        Formula("Export_UStIdNr", "if(Nullsafe(VORGANGARCHIV.UStId)="""",'QN999999999999',Nullsafe(VORGANGARCHIV.UStId))", "VORGANGARCHIV.UStId")
    End Sub

    ' Test helper: logged in, ERP fields read in (settings page), formulas, parameters and the goods
    ' numbers the data uses; then the Auswertung opened from the main menu with May 2024 filled in.
    Private Shared Function OpenAuswertung(Optional exportNichtMelden As String = Nothing) As Minodor.FrmAuswertung
        Dim main = ProgramHarness.LoggedIn()
        ProgramHarness.ClearMessages()
        ' The ERP fields are only read in while the plausibility check returns a message. Once it
        ' passes, the settings pages are not opened again.
        If ProgramHarness.OnUi(Function() Minodor.BPFelder_Plausibelprüfung()) <> "" Then
            ProgramHarness.OnUi(Sub() main.ToolStripMenuItemKonfigurationEinstellungen.PerformClick())
            Dim hub = ProgramHarness.OpenForm(Of Minodor.FrmEinstAllgemein)()
            ProgramHarness.OnUi(Sub() hub.CmdBPFelder.PerformClick())
            ' The test waits until Einstform is the BPFelder page before clicking its button.
            Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() TypeOf Minodor.Einstform Is Minodor.FrmEinstAllgBPFelder)))
            ProgramHarness.OnUi(Sub()
                                    CType(Minodor.Einstform, Minodor.FrmEinstAllgBPFelder).cmdBPFelderNeuEinlesen.PerformClick()
                                    hub.CmdExit.PerformClick()
                                End Sub)
        End If
        ProgramHarness.OnUi(Sub()
                                StoreFormulas(exportNichtMelden)
                                Minodor.FBSetProgrammParameter("KENNNUMMER", Minodor.FBProgramParameterType.STRING, "12345678901")
                                Minodor.FBSetProgrammParameter("XMLinterchangeAgreementId", Minodor.FBProgramParameterType.STRING, "XGTEST")
                                Minodor.FBSetProgrammParameter("StammdatenEinlesedatum", Minodor.FBProgramParameterType.STRING, "10.01.2024 08:00:00")
                                ' Each goods number is inserted only when no STAMMDATEN row has it
                                ' yet, so repeated calls across tests add no duplicates.
                                For Each w In {"73181568|Schrauben mit Mutter", "73181630|Muttern aus nichtrostendem Stahl", "82060000|Werkzeuge in Saetzen"}
                                    Dim p = w.Split("|"c)
                                    If Minodor.FBGetIDVALUE("select ID from STAMMDATEN where WARENNR='" & p(0) & "'") = 0 Then
                                        Minodor.FBSQL_UpdateOrInsert_Hash(Minodor.FBSQLUorI_ENUM.INSERT, "STAMMDATEN", New Hashtable From {{"WARENNR", p(0)}, {"TEXT1", p(1)}})
                                    End If
                                Next
                                main.ToolStripMenuItemAuswertung.PerformClick()
                            End Sub)
        ' The menu click shows the Auswertung in Anzeigeformular. Waiting for year entries makes
        ' sure the form has filled its combos before the fields are set.
        Dim f = ProgramHarness.OnUi(Function() CType(main.Anzeigeformular, Minodor.FrmAuswertung))
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() f.ComboAuswertJahr.Items.Count > 0)))
        ' Old output is removed before the run settings are made, so every file found later
        ' belongs to this run.
        If Directory.Exists(OutDir) Then Directory.Delete(OutDir, True)
        ProgramHarness.OnUi(Sub()
                                f.ComboAuswertMonat.Text = "05 Mai"
                                f.ComboAuswertJahr.Text = "2024"
                                f.chkWarenexport.Checked = True
                                f.ChkWarenimport.Checked = True
                                f.ChkIDESerzeugen.Checked = True
                                f.TxtAusgabeordner.Text = IdesDir
                                ' XML is off by default, and the tests that check XML switch it
                                ' on.
                                f.ChkXMLerzeugen.Checked = False
                                f.TxtXMLAusgabeordner.Text = XmlDir
                            End Sub)
        Return f
    End Function

    Private Shared Sub Start(f As Minodor.FrmAuswertung)
        ProgramHarness.OnUi(Sub() f.CmdStartAuswertung.PerformClick())
    End Sub

    Private Shared Sub Close(f As Minodor.FrmAuswertung)
        ProgramHarness.OnUi(Sub() f.CmdExit.PerformClick())
    End Sub

    Private Shared Function Rows(sql As String) As String()
        Return ProgramHarness.OnUi(Function()
                                       Dim t As New DataTable
                                       Using a As New FbDataAdapter(sql, Minodor.FB_Tabellen)
                                           a.Fill(t)
                                       End Using
                                       ' Each row is joined with '|' in the invariant culture, so
                                       ' decimals show '.', as 2.5 does in the expected rows.
                                       Return t.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture)))).ToArray()
                                   End Function)
    End Function

    Private Shared Function OutFile(dir As String, pattern As String) As String
        ' SingleOrDefault gives Nothing when the folder or a matching file is missing, and throws
        ' when more than one file matches.
        Return If(Directory.Exists(dir), Directory.GetFiles(dir, pattern).SingleOrDefault(), Nothing)
    End Function

    Private Shared Function LogText() As String
        ' FileShare.ReadWrite allows reading while the program still has the log open for writing.
        Using s As New FileStream(Minodor.Protokoll_AktuellerProtokollDateiname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
            Return r.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub ExportAndImportOfTheMonthGiveMeldungRowsIdesLinesXmlProtocolsAndSummary()
        Dim f = OpenAuswertung()
        Try
            ProgramHarness.OnUi(Sub() f.ChkXMLerzeugen.Checked = True)
            Start(f)
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the form open for the next
            ' test.
            Close(f)
        End Try

        ' Export to AT, FR, IT (the domestic invoice and the import from CN are left out), the
        ' service article excluded by its formula, the article missing in the ERP without a row.
        Assert.Equal({"EX|2024-05-06|10000|1000|2|73181568|DE|09|11|75|10|500|ATU12345678",
                      "EX|2024-05-06|10000|1001|2|73181630|DE|09|11|25|2.5|500|ATU12345678",
                      "EX|2024-05-06|10001|3000|3|82060000|CN|99|11|396|26|4|FR12345678901",
                      "EX|2024-05-14|10003|4000|5||DE|09|11|20|1|1000|IT12345678901",
                      "EX|2024-05-14|10003|1001|5|73181630|DE|09|11|5|0.5|100|IT12345678901",
                      "IM|2024-05-14|70001|1001|4|73181630|DE|09|11|80|10|2000|"},
                     Rows("select VERKEHRSRICHTUNG, cast(PRUEFDATUM as varchar(10)), LIEFERANT, ARTNR, VERSENDUNGSLAND, WARENNUMMER, URSPRUNGSLAND, URSPRUNGSREGION, " &
                          "GESCHAEFTSART, RECHNUNGSWERT, EIGENMASSE, MASSEINHEIT, USTDIDNR from MELDUNG order by ID"))
        ' VORGANG holds one row for each of the four documents that produced MELDUNG rows, in
        ' order of ID.
        Assert.Equal({"EXPORT|RE240501", "EXPORT|RE240502", "EXPORT|RE240504", "IMPORT|ER240511"}, Rows("select EXPORTIMPORT, BELEGNR from VORGANG order by ID"))

        Dim ides = File.ReadAllLines(OutFile(IdesDir, "IDES_*.txt"), Encoding.GetEncoding(1252))
        ' There is one IDES line per MELDUNG row. ides(3) is the IT line of article 4000, whose
        ' empty goods number is written as 00000000.
        Assert.Equal(6, ides.Length)
        ' Text fields are quoted and numbers unquoted, with ';' as separator. The file is read as
        ' code page 1252.
        Assert.Equal("""2"";""05"";""2024"";""AT"";""09"";""DE"";""3"";""11"";""ATU12345678"";""73181568"";""Schrauben mit Mutter"";10;500;75;75;""2"";""12345678901"";"""";"""";"""";"""";"""";", ides(0))
        Assert.StartsWith("""2"";""05"";""2024"";""IT"";""09"";""DE"";""3"";""11"";""IT12345678901"";""00000000"";", ides(3))
        Assert.Equal("""1"";""05"";""2024"";""NL"";""09"";""DE"";""3"";""11"";"""";""73181630"";""Muttern aus nichtrostendem Stahl"";10;2000;80;80;""2"";""12345678901"";"""";"""";"""";"""";"""";", ides(5))

        Dim xml = File.ReadAllText(OutFile(XmlDir, "XGTEST-202405-*.xml"))
        ' Splitting on <Declaration> and subtracting one counts the declarations: six, matching
        ' the six MELDUNG rows.
        Assert.Equal(6, xml.Split({"<Declaration>"}, StringSplitOptions.None).Length - 1)
        Assert.Contains("<flowCode>A</flowCode>", xml)
        Assert.Contains("<MSConsDestCode>NL</MSConsDestCode>", xml)
        Assert.Contains("<referencePeriod>2024-05</referencePeriod>", xml)

        For Each folder In {IdesDir, XmlDir}
            ' Both output folders get the same protocol files: the Vorgang list and the article
            ' error list that names 9999.
            Dim vorgaenge = File.ReadAllText(OutFile(folder, "Vorgang *.txt"))
            Assert.Contains("EXPORT - RE240504(14.05.2024", vorgaenge)
            Assert.Contains("IMPORT - ER240511(14.05.2024", vorgaenge)
            Assert.DoesNotContain("RE240503", vorgaenge)
            Assert.Contains("9999", File.ReadAllText(OutFile(folder, "Artikelfehler *.txt")))
        Next
        Dim summary = ProgramHarness.MessagesText()
        ' Exact substrings of the summary message assemble the heading and the text, as shown in
        ' the message box.
        Assert.Contains("gültigen Meldungen gefunden.: Gültige Positionen wurden gefunden. Da Sie eine DEMOVERSION einsetzen", summary)
        Assert.Contains("!! Es wurden 2 Artikelfehler gefunden", summary)
    End Sub

    <Fact>
    Public Sub ArticleMissingInTheErpIsListedAsArticleErrorWithEveryFlag()
        Dim f = OpenAuswertung()
        ProgramHarness.OnUi(Sub() f.ChkWarenimport.Checked = False)
        Try
            Start(f)
        Finally
            Close(f)
        End Try

        ' Article 4000 is listed with only its first flag set, while 9999 has all five set. Both
        ' come from RE240504.
        Assert.Equal({"4000|1|0|0|0|0|RE240504", "9999|1|1|1|1|1|RE240504"},
                     Rows("select ARTNR, WARENNR, URSPRUNGSREGION, URSPRUNGSLAND, GEWICHT, MASSEINHEIT, VORGANG from ARTIKELFEHLER order by ID"))
        ' With import switched off there are no IM rows, and the missing article 9999 never gets a
        ' MELDUNG row.
        Assert.Empty(Rows("select ID from MELDUNG where ARTNR = '9999' or VERKEHRSRICHTUNG = 'IM'"))
        Dim line = File.ReadAllLines(OutFile(IdesDir, "Artikelfehler *.txt")).Single(Function(l) l.StartsWith("9999 "))
        Assert.Contains("RE240504 Artikel nicht gefunden. Vorgang: RE240504 - die Artikelnummer 9999 ist nicht In der Artikeldatenbank", line)
    End Sub

    <Fact>
    Public Sub ExclusionFormulaThatFailsTurnsEveryExportLineIntoAnArticleError()
        ' The formula names a field that ARTIKEL does not have, so the exclusion check fails for
        ' every export line.
        Dim f = OpenAuswertung("NullSafe(ARTIKEL.GibtEsNicht)")
        Try
            Start(f)
        Finally
            Close(f)
        End Try

        ' Only the import line is reported. Every export line, including article 2000, which has
        ' no MELDUNG row in the first test, becomes an article error.
        Assert.Equal({"IM|1001"}, Rows("select VERKEHRSRICHTUNG, ARTNR from MELDUNG"))
        ' The five flag columns are added up in SQL, so the expected 0 means that none of them is
        ' set for these lines.
        Dim fehler = Rows("select ARTNR, VORGANG, WARENNR + URSPRUNGSREGION + URSPRUNGSLAND + GEWICHT + MASSEINHEIT, FEHLERINFO from ARTIKELFEHLER where ARTNR <> '9999' order by ID")
        Assert.Equal({"1000|RE240501", "1001|RE240501", "2000|RE240501", "3000|RE240502", "4000|RE240504", "1001|RE240504"},
                     fehler.Select(Function(r) String.Join("|", r.Split("|"c).Take(2))))
        For Each r In fehler.Select(Function(x) x.Split("|"c))
            Assert.Equal("0|Belegnr: " & r(1) & " Artikel: " & r(0) & " es gab einen Fehler zu bestimmen, ob der Artikel zu melden ist oder nicht.", r(2) & "|" & r(3))
        Next
    End Sub

    <Fact>
    Public Sub MonthItDoesNotRecogniseStopsTheRunWithoutFiles()
        Dim f = OpenAuswertung()
        ' "Mai" without the leading number is not accepted, so the run stops with Abbruch before
        ' writing anything.
        ProgramHarness.OnUi(Sub() f.ComboAuswertMonat.Text = "Mai")
        Try
            Start(f)
            Assert.Equal("Abbruch", ProgramHarness.OnUi(Function() f.LblFortschritt.Text))
        Finally
            Close(f)
        End Try
        Assert.Null(OutFile(IdesDir, "IDES_*.txt"))
        Assert.Empty(Rows("select ID from MELDUNG"))
        Assert.Contains("Der Auswertmonat kann nicht interpretiert werden.", LogText())
    End Sub

    <Fact>
    Public Sub MonthWithoutDocumentsEndsWithTheNoMeldungenSummary()
        Dim f = OpenAuswertung()
        ProgramHarness.OnUi(Sub()
                                ' April has no documents in the test data. Even with XML enabled,
                                ' no XML file is written.
                                f.ComboAuswertMonat.Text = "04 April"
                                f.ChkXMLerzeugen.Checked = True
                            End Sub)
        Try
            Start(f)
        Finally
            Close(f)
        End Try
        Assert.Contains("keine gültigen Meldungen gefunden.: Es konnten keine gültige Meldungen gefunden werden.", ProgramHarness.MessagesText())
        Assert.DoesNotContain("Gültige Positionen wurden gefunden", ProgramHarness.MessagesText())
        Assert.Null(OutFile(XmlDir, "*.xml"))
    End Sub

    <Fact>
    Public Sub AbbruchStopsTheRunAndTheNextStartRunsThrough()
        Dim f = OpenAuswertung()
        Try
            ' Abbruch is clicked while the start handler waits for the worker.
            ProgramHarness.OnUi(Sub()
                                    ' Both clicks are posted to the UI queue in this order, and
                                    ' OnUi returns at once. The test observes the outcome only
                                    ' through WaitFor.
                                    f.BeginInvoke(Sub() f.CmdStartAuswertung.PerformClick())
                                    f.BeginInvoke(Sub() f.CmdAbbruch.PerformClick())
                                End Sub)
            ' The run counts as finished when the label shows Abbruch and the start button is
            ' enabled again.
            Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() f.LblFortschritt.Text = "Abbruch" AndAlso f.CmdStartAuswertung.Enabled)))
            Assert.Null(OutFile(IdesDir, "IDES_*.txt"))

            ' A second start on the same form must produce the full six IDES lines, so the abort
            ' must leave no state that blocks the next run.
            Start(f)
            Assert.Equal("Vorgänge ausgelesen", ProgramHarness.OnUi(Function() f.LblFortschritt.Text))
            Assert.Equal(6, File.ReadAllLines(OutFile(IdesDir, "IDES_*.txt")).Length)
        Finally
            Close(f)
        End Try
    End Sub

End Class
