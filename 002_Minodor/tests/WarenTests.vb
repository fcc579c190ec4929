Imports System.Reflection
Imports System.Threading
Imports combit.ListLabel19

' The Stammdaten page (master file import, article check, error lists, replacing a number)
' and the Warenexport / Warenimport pages (sample document, preview, FX editor, Vorgabe,
' Formelassistent) of the settings hub, and the formula rules these pages rest on.
Public Class WarenTests

    ''' <summary>
    ''' A sample master data file that lives beside the tests.
    ''' </summary>
    Private Shared ReadOnly MasterFile As String = Path.Combine(StartTests.RepoRoot, "002_Minodor", "tests", "SOVA_TEST.txt")

    ' Test helper: opens the hub from the main menu (closing one left open) and reads the ERP
    ' fields in, which the Waren pages and the article check need.
    Private Shared Function OpenHub() As Minodor.FrmEinstAllgemein
        ' The fields are read in on every open, because the Waren pages and the article check
        ' refuse to work without them.
        Dim hub = SettingsTests.OpenHub()
        Dim b = SettingsTests.Page(Of Minodor.FrmEinstAllgBPFelder)(hub.CmdBPFelder)
        ProgramHarness.OnUi(Sub() b.cmdBPFelderNeuEinlesen.PerformClick())
        Return hub
    End Function

    ' Test helper: waits until the message box the program shows has been answered and no dialog is open.
    Private Shared Sub Answered(text As String)
        ' The first wait is for the harness timer to log the box. The second is until no visible
        ' modal form is left, each for up to 30 s.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.MessagesText().Contains(text)), ProgramHarness.MessagesText())
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal AndAlso f.Visible))))
    End Sub

    ' Test helper: answers the next modal form of the type named (file dialog, formula editor) on the UI
    ' thread with fill, which closes it.
    Private Shared Sub AnswerModal(typeName As String, fill As Action(Of Form))
        ' A background thread waits while the caller goes on to open the modal form. Its OnUi
        ' calls still run because the modal loop keeps processing messages. If no such form
        ' appears within 30 s, the thread ends without doing anything.
        Dim t As New Thread(Sub()
                                Dim found As Func(Of Form) = Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = typeName)
                                If ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() found() IsNot Nothing)) Then
                                    ProgramHarness.OnUi(Sub() fill(found()))
                                End If
                            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Shared Function Field(Of T)(o As Object, name As String) As T
        ' GetField with NonPublic does not return private fields that a base class declares, so
        ' the lookup is made on the object's BaseType.
        Return CType(o.GetType().BaseType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o), T)
    End Function

    ' Mono's file dialog: the dialog form's owner holds the file name box and the Open button.
    Private Shared Sub ChooseFile(file As String)
        ' The dialog's private owner field holds the object whose base type declares the name box
        ' and the Open button.
        AnswerModal("DialogForm", Sub(f)
                                      Dim owner = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                      Field(Of ComboBox)(owner, "fileNameComboBox").Text = file
                                      Field(Of Button)(owner, "openSaveButton").PerformClick()
                                  End Sub)
    End Sub

    ' The formula editor of List & Label: types formula and presses OK.
    Private Shared Sub EditFormula(formula As String)
        AnswerModal("FormulaDialog", Sub(f)
                                         ' Single throws if the dialog has more or fewer than one
                                         ' direct text box. Setting DialogResult on the modal form
                                         ' closes it, with OK as the result.
                                         f.Controls.OfType(Of TextBox)().Single().Text = formula
                                         f.DialogResult = DialogResult.OK
                                     End Sub)
    End Sub

    Private Shared Function Stammdaten(hub As Minodor.FrmEinstAllgemein, Optional file As String = Nothing) As Minodor.FrmStammdaten
        If file Is Nothing Then file = MasterFile
        Dim s = SettingsTests.Page(Of Minodor.FrmStammdaten)(hub.CmdStammdaten)
        ' Two Yes answers are queued for the import's confirmation boxes, one of which is the
        ' question awaited below.
        ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        ' The file dialog answerer is started before the click, so it is already waiting when the
        ' dialog opens.
        ChooseFile(file)
        ' PostUi is used because the import click shows the file dialog and the boxes modally.
        ProgramHarness.PostUi(Sub() s.cmdImport.PerformClick())
        ' The wait ends when the page's file box shows the chosen file.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() s.TxtStammdatenEinlesedatei.Text = file)), ProgramHarness.MessagesText())
        Answered("Stammdaten übernehmen ?")
        Return s
    End Function

    ' The statistical goods number sits in Sel01; articles without one and of type 90 are not reported.
    Private Shared Sub SetExportFormulas()
        ProgramHarness.OnUi(Sub()
                                ' Each entry is name|value, split at the pipe. For example,
                                ' Export_StatWarNr is set to NullSafe(ARTIKEL.Sel01). The _USED
                                ' entries list the fields that each formula reads.
                                For Each p In {"Export_StatWarNr|NullSafe(ARTIKEL.Sel01)", "Export_StatWarNr_USED|ARTIKEL.Sel01",
                                               "Export_ArtikelNichtMelden|if(NullSafe(ARTIKEL.Sel01)="""",true," & vbCrLf & "NullSafe(ARTIKEL.ArtikelArt)=90)",
                                               "Export_ArtikelNichtMelden_USED|ARTIKEL.Sel01,ARTIKEL.ArtikelArt"}
                                    Minodor.FBSetProgrammParameter(p.Split("|"c)(0), Minodor.FBProgramParameterType.STRING, p.Split("|"c)(1))
                                Next
                            End Sub)
    End Sub

    ' Test helper: the export or import page opened with no sample document or position stored.
    Private Shared Function PageWithoutSample(Of T As Form)(button As Button) As T
        ' Both sample parameters are blanked, so the page opens with no document or position
        ' stored.
        ProgramHarness.OnUi(Sub()
                                Minodor.FBSetProgrammParameter("VorschauDemoBelegNr", Minodor.FBProgramParameterType.STRING, "")
                                Minodor.FBSetProgrammParameter("VorschauDemoPosNr", Minodor.FBProgramParameterType.STRING, "")
                            End Sub)
        Return SettingsTests.Page(Of T)(button)
    End Function

    ' Test helper: the export or import page with line zeile of document RE240501 as sample.
    Private Shared Function WarenPage(Of T As Form)(button As Button, Optional zeile As Integer = 1) As T
        Dim p = PageWithoutSample(Of T)(button)
        ' Controls.Find searches nested containers too, and Single requires exactly one match.
        Dim beleg = ProgramHarness.OnUi(Function() CType(p.Controls.Find("ComboVorschauDemoBelegNr", True).Single(), ComboBox))
        Dim pos = ProgramHarness.OnUi(Function() CType(p.Controls.Find("ComboVorschauDemoPosNr", True).Single(), ComboBox))
        ' Typing the document number makes the page list its positions. The test expects three
        ' positions.
        ProgramHarness.OnUi(Sub() beleg.Text = "RE240501")
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() pos.Items.Count = 3)))
        Dim item = ProgramHarness.OnUi(Function() pos.Items.Cast(Of String)().Single(Function(i) i.StartsWith(zeile & " - ")))
        ProgramHarness.OnUi(Sub() pos.SelectedItem = item)
        Dim key = "VORGANGARCHIV###RE240501###VORGANGPOSITION###" & zeile & "###ARTIKEL###" & item.Split(" "c)(2)
        ' The wait ends when the program reports that record's fields as read in and marks the
        ' position box green.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() Minodor.BP_LL_Datensatzfelder_Eingelesen = key AndAlso pos.BackColor = Drawing.Color.LightGreen)), ProgramHarness.MessagesText())
        Return p
    End Function

    ' Test helper: evaluates formulas as the program does for a field of the given type, over
    ' the variables given as name, value pairs.
    Private Shared Function Evaluate(type As LlFieldType, variables As Object(), ParamArray formulas As String()) As Object()
        ' Clearing the read-in marker and the variables means only the given pairs are known to
        ' the evaluation.
        Return ProgramHarness.OnUi(Function()
                                       Minodor.BP_LL_Datensatzfelder_Eingelesen = ""
                                       Minodor.LL.Variables.Clear()
                                       ' Names are at even indexes and their values follow at odd
                                       ' ones. An odd-length array would index past its end.
                                       For i = 0 To variables.Length - 1 Step 2
                                           Minodor.LL.Variables.Add(CStr(variables(i)), variables(i + 1))
                                       Next
                                       ' The results come back in the order the formulas were
                                       ' given.
                                       Return formulas.Select(Function(f) Minodor.LLFormel_auflösen(f, type, False)).ToArray()
                                   End Function)
    End Function

    <Fact>
    Public Sub MasterFileImportFillsStammdatenAndTheGrid()
        Dim hub = OpenHub()
        Dim s = Stammdaten(hub)

        ' The sample file yields 4 records.
        Assert.Equal(4, ProgramHarness.OnUi(Function() Minodor.FBGetRecordcount("STAMMDATEN", "")))
        Assert.Equal("Werkzeuge aus zwei oder mehr der Positionen 8202 bis 8205, in Aufmachungen fuer den Einzelverkauf|Stueck|11",
                     ProgramHarness.OnUi(Function() Minodor.FBGetOneStringValue("select TEXT1 || '|' || MASSEINHEITTEXT || '|' || MASSEINHEITCODE from STAMMDATEN where WARENNR='82060000'")))
        ' Quotes are taken out of the texts (the database pads them to the longest text of the batch).
        Assert.Equal("Wein aus frischen Weintrauben, Qualitaetswein", ProgramHarness.OnUi(Function() Minodor.FBGetOneStringValue("select TEXT1 from STAMMDATEN where WARENNR='22042111'")).TrimEnd())
        ' The grid shows the same 4 records, and its status row counts them.
        Assert.Equal(4, ProgramHarness.OnUi(Function() s.DGVStammdaten.Rows.Count))
        Assert.Equal("Anzahl: 4", ProgramHarness.OnUi(Function() s.DGVStammdaten.StatusRowText))

        ' The same file with LF line ends is read in whole as well.
        Dim lf = Path.Combine(Path.GetTempPath(), "SOVA_LF.txt")
        ' Every CR LF of the sample is turned into a bare LF.
        File.WriteAllText(lf, File.ReadAllText(MasterFile).Replace(vbCrLf, vbLf))
        ' Clearing the log makes Answered wait for this import's question, not the one left from
        ' the first import.
        ProgramHarness.ClearMessages()
        Stammdaten(hub, lf)
        ' The count is still 4, not 8, so the second import does not add to the first.
        Assert.Equal(4, ProgramHarness.OnUi(Function() Minodor.FBGetRecordcount("STAMMDATEN", "")))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub ArticleCheckRecordsTheArticleMissingFromTheMasterDataAndWritesTheLists()
        SetExportFormulas()
        Dim hub = OpenHub()
        Dim s = Stammdaten(hub)
        ' Yes answers the check's confirmation box.
        ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        ' PostUi is used because the check shows modal boxes.
        ProgramHarness.PostUi(Sub() s.cmdPruefen.PerformClick())
        Answered("Alle Daten geprüft.")

        ' 1001 carries 73181630, which the master file lacks; 2000 (type 90) and 4000 (no number) are not checked.
        Assert.Equal("1001|73181630|1", ProgramHarness.OnUi(Function() Minodor.FBGetOneStringValue("select list(ARTNR || '|' || WARENNUMMER || '|' || NRFALSCH) from PRUEFUNG")))
        ' The button caption shows the number of errors found.
        Assert.Equal("1 Fehler", ProgramHarness.OnUi(Function() s.cmdFehlerNotepad.Text))

        Dim folder = Path.Combine(Minodor.CommonAppDataFolder, "Auswertungen")
        ' The old text list is deleted so that the assertion below proves this test wrote it.
        File.Delete(Path.Combine(folder, "Artikelprüfung.txt"))
        ' The Excel button writes the CSV list.
        ProgramHarness.OnUi(Sub() s.CmdFehlerExcel.PerformClick())
        ' The text list is then opened with the program for .txt files; where none can be started
        ' (Mono here), the program goes on.
        ProgramHarness.OnUi(Sub() s.cmdFehlerNotepad.PerformClick())
        Assert.Equal({"ARTIKELNUMMER,INTRASTATNUMMER", "1001,73181630"}, File.ReadAllLines(Path.Combine(folder, "Artikelprüfung.CSV")).Select(Function(l) l.TrimStart(ChrW(&HFEFF))))
        ' In the text list the article number, an X and the goods number stand apart, separated by
        ' spaces.
        Assert.Matches("1001 +X +73181630", File.ReadAllText(Path.Combine(folder, "Artikelprüfung.txt")))
        ' Both pages stay open, and Einstform still holds the Stammdaten page.
        Assert.True(ProgramHarness.OnUi(Function() s.Visible AndAlso hub.Visible AndAlso Minodor.Einstform Is s))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub ReplacingANumberWritesItIntoTheErpArticles()
        SetExportFormulas()
        Dim hub = OpenHub()
        Dim s = SettingsTests.Page(Of Minodor.FrmStammdaten)(hub.CmdStammdaten)
        ' Each replacement starts with a cleared log and a queued Yes. It is posted because the
        ' click shows modal boxes, and it waits for the completion box.
        Dim replace = Sub(alt As String, neu As String)
                          ProgramHarness.ClearMessages()
                          ProgramHarness.Answers.Enqueue(DialogResult.Yes)
                          ProgramHarness.PostUi(Sub()
                                                    s.txtIntrastatAlt.Text = alt
                                                    s.txtIntrastatNeu.Text = neu
                                                    s.CmdErsetzen.PerformClick()
                                                End Sub)
                          Answered("Alle Intrastatnummern wurden ersetzt.")
                      End Sub
        ' Selects the Nr index, sets the search key to article 1001 and goes to that record. The
        ' assertion fails if the record is not found.
        Dim sel01 = Function() ProgramHarness.OnUi(Function()
                                                       Minodor.BPArtikel.Indices("Nr").Select()
                                                       Minodor.BPArtikel.SetKey()
                                                       Minodor.BPArtikel.Fields("ArtNr").AsString = "1001"
                                                       Assert.True(Minodor.BPArtikel.GotoKey())
                                                       Return CStr(Minodor.BPArtikel.Fields("Sel01").Text)
                                                   End Function)
        ' The number is replaced in the ERP's articles, as read back from Sel01.
        replace("73181630", "73181900")
        Try
            Assert.Equal("73181900", sel01())
        Finally
            ' The ERP keeps the change for the rest of the run: later tests find the number as it was.
            replace("73181900", "73181630")
        End Try
        Assert.Equal("73181630", sel01())
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub FxEditorStoresTheFormulaWithItsUsedListAndShowsItsPreview()
        Dim hub = OpenHub()
        Dim p = WarenPage(Of Minodor.FrmWarenexport)(hub.CmdWarenExport)
        ' The used list is blanked, so the assertion below proves the editor wrote it again.
        ProgramHarness.OnUi(Sub() Minodor.FBSetProgrammParameter("Export_StatWarNr_USED", Minodor.FBProgramParameterType.STRING, ""))
        ' The answerer is started before the fx click opens the formula dialog.
        EditFormula("NullSafe(ARTIKEL.Sel01)")
        ' OnUi can block here because the answerer thread closes the modal dialog, and its calls
        ' run inside the modal loop.
        ProgramHarness.OnUi(Sub() p.CmdExport_StatWarNr.PerformClick())

        Assert.Equal("NullSafe(ARTIKEL.Sel01)", ProgramHarness.OnUi(Function() p.TxtExport_StatWarNr.Text))
        Assert.Equal("ARTIKEL.Sel01", ProgramHarness.OnUi(Function() Minodor.FBGetProgrammParameter("Export_StatWarNr_USED", Minodor.FBProgramParameterType.STRING)))
        ' The preview shows the sample article's value of the new formula.
        Assert.Equal("73181568", ProgramHarness.OnUi(Function() p.LblVorschau.Text))
        Assert.StartsWith("Geben Sie hier das Feld an, in dem die stat. Warennummer steht.", ProgramHarness.OnUi(Function() p.LblHinweis.Text))
        ' Leaving the page stores the formula itself.
        SettingsTests.Page(Of Minodor.FrmParameter)(hub.CmdParameter)
        Assert.Equal("NullSafe(ARTIKEL.Sel01)", ProgramHarness.OnUi(Function() Minodor.FBGetProgrammParameter("Export_StatWarNr", Minodor.FBProgramParameterType.STRING)))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub FxButtonBeforeASamplePositionIsChosenEditsItsOwnBox()
        Dim hub = OpenHub()
        For Each page In {"Export", "Import"}
            ' The If needs one common type, so the export page is cast to Form.
            Dim p As Form = If(page = "Export", CType(PageWithoutSample(Of Minodor.FrmWarenexport)(hub.CmdWarenExport), Form), PageWithoutSample(Of Minodor.FrmWarenimport)(hub.CmdWarenImport))
            Dim find As Func(Of String, Control) = Function(name) ProgramHarness.OnUi(Function() p.Controls.Find(name, True).Single())
            Dim pos = CType(find("ComboVorschauDemoPosNr"), ComboBox)
            ' The page picks the first document by itself and lists its positions, but chooses none.
            Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() pos.Items.Count > 0 AndAlso pos.Text = "")))
            ' The control names are built from the page word. For example, TxtExport_Gewicht and
            ' TxtImport_Gewicht.
            Dim gewicht = find("Txt" & page & "_Gewicht"), bedingung = find("Txt" & page & "_Vorgangbedingung")
            Dim before = ProgramHarness.OnUi(Function() {gewicht.Text, bedingung.Text})
            EditFormula("1+1")
            ProgramHarness.OnUi(Sub() CType(find("Cmd" & page & "_Gewicht"), Button).PerformClick())

            ' The formula lands in the Gewicht box only, and the condition box keeps its text.
            Assert.Equal({"1+1", before(1)}, ProgramHarness.OnUi(Function() {gewicht.Text, bedingung.Text}))
            ' The old weight formula is put back.
            ProgramHarness.OnUi(Sub() gewicht.Text = before(0))
        Next
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub FormelAssistentBuildsTheConditionFromTheCheckedTypesAndCountries()
        Dim hub = OpenHub()
        Dim p = WarenPage(Of Minodor.FrmWarenexport)(hub.CmdWarenExport)
        ' The assistant opens without being modal, since OnUi returns and the form can then be
        ' looked up.
        ProgramHarness.OnUi(Sub() p.CMDExport_Magic_Vorgangbedingung.PerformClick())
        Dim a = ProgramHarness.OpenForm(Of Minodor.FrmFormelAssistent)()
        ' The test waits until the country list has loaded.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() a.MultiListLänder.Items.Count > 0)))
        ' Only Rechnung and France checked.
        Dim numbers = ProgramHarness.OnUi(Function()
                                              Dim art = "", land = ""
                                              For Each item As PureComponents.EntrySet.Lists.MultiListItem In a.MultiListVorgangarten.Items
                                                  item.CheckState = If(item.Text.EndsWith("Rechnung"), CheckState.Checked, CheckState.Unchecked)
                                                  If item.Text.EndsWith("Rechnung") Then art = item.Text.Split(" "c)(0)
                                              Next
                                              For Each item As PureComponents.EntrySet.Lists.MultiListItem In a.MultiListLänder.Items
                                                  item.CheckState = If(item.Text.EndsWith("Frankreich"), CheckState.Checked, CheckState.Unchecked)
                                                  If item.Text.EndsWith("Frankreich") Then land = item.Text.Split(" "c)(0)
                                              Next
                                              a.CmdFXFormelGenerieren.PerformClick()
                                              Return {art, land}
                                          End Function)
        ' With a checked type A and a country B, the formula nests two ifs: the type test, then
        ' the country test, and true only when both match.
        Dim formula = "if(Vorgangarchiv.Art<>" & numbers(0) & ",false," & vbCrLf & "if(Vorgangarchiv.LiLand<>" & numbers(1) & ",false,true))"
        Assert.Equal(formula, ProgramHarness.OnUi(Function() a.TxtFXFormel.Text))
        ' With no country checked only the type test is written.
        ProgramHarness.OnUi(Sub()
                                For Each item As PureComponents.EntrySet.Lists.MultiListItem In a.MultiListLänder.Items
                                    item.CheckState = CheckState.Unchecked
                                Next
                                a.CmdFXFormelGenerieren.PerformClick()
                            End Sub)
        ' With no country checked the inner if is left out, and the result is true after the type
        ' test.
        Assert.Equal("if(Vorgangarchiv.Art<>" & numbers(0) & ",false," & vbCrLf & "true)", ProgramHarness.OnUi(Function() a.TxtFXFormel.Text))
        ' The two-test formula is put back so that OK hands it to the page.
        ProgramHarness.OnUi(Sub() a.TxtFXFormel.Text = formula)

        ProgramHarness.OnUi(Sub() a.CmdOK.PerformClick())
        ' OK copies the assistant's formula into the page's condition box.
        Assert.Equal(formula, ProgramHarness.OnUi(Function() p.TxtExport_Vorgangbedingung.Text))
        ' The sample document RE240501 goes to Austria, so the condition does not hold for it.
        ProgramHarness.OnUi(Sub()
                                ' Focus moves away and back, which makes the page compute the
                                ' preview for the condition box.
                                p.TxtExport_Gewicht.Focus()
                                p.TxtExport_Vorgangbedingung.Focus()
                            End Sub)
        Assert.Equal("False", ProgramHarness.OnUi(Function() p.LblVorschau.Text))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub F2InTheAssistantsFormulaOpensTheFeldlupeAndTakesItsText()
        Dim hub = OpenHub()
        ' Opened without WarenPage, so whatever sample is stored stays as it is.
        Dim p = SettingsTests.Page(Of Minodor.FrmWarenexport)(hub.CmdWarenExport)
        ProgramHarness.OnUi(Sub() p.CMDExport_Magic_Vorgangbedingung.PerformClick())
        Dim a = ProgramHarness.OpenForm(Of Minodor.FrmFormelAssistent)()
        ' The answerer for the field magnifier is started before F2 opens it.
        AnswerModal("FrmFeldlupe", Sub(f)
                                       CType(f, Minodor.FrmFeldlupe).txtFeld.Text = "Vorgangarchiv.Art=30"
                                       CType(f, Minodor.FrmFeldlupe).cmdOK.PerformClick()
                                   End Sub)
        ' OnKeyDown with F2 raises KeyDown. The handler opens the field magnifier modally, and
        ' Invoke returns only after the answerer has pressed its OK.
        ProgramHarness.OnUi(Sub() GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(a.TxtFXFormel, {New KeyEventArgs(Keys.F2)}))
        ' The magnifier's text has replaced the formula box's text.
        Assert.Equal("Vorgangarchiv.Art=30", ProgramHarness.OnUi(Function() a.TxtFXFormel.Text))
        ProgramHarness.OnUi(Sub()
                                a.CmdAbbruch.PerformClick()
                                hub.CmdExit.PerformClick()
                            End Sub)
    End Sub

    <Fact>
    Public Sub ImportPageStoresTheUsedListOfATypedFormulaWhenTheBoxIsLeft()
        Dim hub = OpenHub()
        Dim p = WarenPage(Of Minodor.FrmWarenimport)(hub.CmdWarenImport)
        ' The used list is blanked first, so the assertion below shows the leave event wrote it.
        ProgramHarness.OnUi(Sub() Minodor.FBSetProgrammParameter("Import_Gewicht_USED", Minodor.FBProgramParameterType.STRING, ""))
        ProgramHarness.OnUi(Sub()
                                ' The box gets focus, the text is typed, and focus moves to
                                ' another box, as a user does.
                                p.TxtImport_Gewicht.Focus()
                                p.TxtImport_Gewicht.Text = "NullSafe(VORGANGPOSITIONARCHIV.Gew) * 2"
                                p.TxtImport_GPreis.Focus()
                            End Sub)
        ' Only the field name is kept in the used list, without NullSafe and without the
        ' multiplication.
        Assert.Equal("VORGANGPOSITIONARCHIV.Gew", ProgramHarness.OnUi(Function() Minodor.FBGetProgrammParameter("Import_Gewicht_USED", Minodor.FBProgramParameterType.STRING)))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub AfterTheArticleCheckTheWarenPagesReadTheirSampleAgain()
        SetExportFormulas()
        Dim hub = OpenHub()
        ' The export page is first opened with the sample read in.
        WarenPage(Of Minodor.FrmWarenexport)(hub.CmdWarenExport)
        Dim s = SettingsTests.Page(Of Minodor.FrmStammdaten)(hub.CmdStammdaten)
        ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        ' The check runs while the export page's sample is already loaded.
        ProgramHarness.PostUi(Sub() s.cmdPruefen.PerformClick())
        Answered("Alle Daten geprüft.")
        ' The check leaves the last article's fields in the variables; the page shows article 1000 again.
        Dim p = WarenPage(Of Minodor.FrmWarenexport)(hub.CmdWarenExport)
        ' Focus moves away and back to the goods number box to trigger its preview.
        ProgramHarness.OnUi(Sub()
                                p.TxtExport_Gewicht.Focus()
                                p.TxtExport_StatWarNr.Focus()
                            End Sub)
        Assert.Equal("73181568", ProgramHarness.OnUi(Function() p.LblVorschau.Text))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    ' Formula rules

    <Fact>
    Public Sub VorgabeCopiesTheDefaultWhoseNestedIfsOverSeveralLinesArePreviewed()
        Dim hub = OpenHub()
        ' Line 3 of RE240501 is article 2000, of type 90: not to be reported.
        Dim p = WarenPage(Of Minodor.FrmWarenexport)(hub.CmdWarenExport, 3)
        ProgramHarness.OnUi(Sub()
                                ' The default uses the current goods number formula.
                                p.TxtExport_StatWarNr.Text = "NullSafe(ARTIKEL.Sel01)"
                                ' The not-to-report box gets focus before Vorgabe is pressed.
                                p.TxtExport_ArtikelNichtMelden.Focus()
                                p.CmdVorgabe.PerformClick()
                            End Sub)
        Dim text = ProgramHarness.OnUi(Function() p.TxtExport_ArtikelNichtMelden.Text)
        ' The default wraps the current goods number formula in NullSafe, so
        ' NullSafe(ARTIKEL.Sel01) becomes NullSafe(NullSafe(ARTIKEL.Sel01)).
        Assert.StartsWith("if(NullSafe(NullSafe(ARTIKEL.Sel01))="""",true," & vbCrLf, text)
        ' The default spreads over 11 lines separated by CR LF, and the preview still evaluates
        ' it.
        Assert.Equal(11, text.Split({vbCrLf}, StringSplitOptions.None).Length)
        Assert.Equal("True", ProgramHarness.OnUi(Function() p.LblVorschau.Text))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub AnUnknownIdentifierMarksThePreviewAsFaulty()
        Dim hub = OpenHub()
        Dim p = WarenPage(Of Minodor.FrmWarenexport)(hub.CmdWarenExport)
        ProgramHarness.OnUi(Sub()
                                ' The field name Gewicht does not exist, while the import test's
                                ' VORGANGPOSITIONARCHIV.Gew does.
                                p.TxtExport_Gewicht.Text = "NullSafe(VORGANGPOSITIONARCHIV.Gewicht)"
                                p.TxtExport_Gewicht.Focus()
                            End Sub)
        ' An unknown field gives the error text on a pink preview.
        Assert.Equal("<FEHLER IN DER FORMEL!>", ProgramHarness.OnUi(Function() p.LblVorschau.Text))
        Assert.Equal(Drawing.Color.Pink, ProgramHarness.OnUi(Function() p.LblVorschau.BackColor))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub NullSafeTurnsANullValueIntoAnEmptyText()
        ProgramHarness.LoggedIn()
        ' NullSafe turns a DBNull value into an empty text, so the comparison gives True. The bare
        ' null compared with an empty text gives False.
        Assert.Equal(New Object() {True, False}, Evaluate(LlFieldType.Boolean, {"ARTIKEL.Sel01", DBNull.Value},
                                             "NullSafe(ARTIKEL.Sel01)=""""", "ARTIKEL.Sel01="""""))
    End Sub

    <Fact>
    Public Sub NumbersCompareByValueAndTextsByCharacters()
        ProgramHarness.LoggedIn()
        ' The number 10 is greater than 9. The text "10" is less than '9' because '1' sorts before
        ' '9'. The last formula is True because both of its tests hold.
        Assert.Equal(New Object() {True, False, True}, Evaluate(LlFieldType.Boolean, {"ARTIKEL.ArtikelArt", 10, "ARTIKEL.Sel03", "10"},
                                                   "ARTIKEL.ArtikelArt>9", "ARTIKEL.Sel03>'9'", "ARTIKEL.Sel03=""10"" AND ARTIKEL.ArtikelArt<>90"))
    End Sub
End Class
