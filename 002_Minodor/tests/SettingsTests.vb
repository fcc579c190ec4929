Imports System.Reflection

' The settings hub (main menu Konfiguration/Einstellungen) with its pages Parameter,
' ERP fields read-in and the Firebird DB view.
Public Class SettingsTests

    ' Test helper: raises a control's protected event method (OnDoubleClick, OnMouseDown) as a
    ' user's double-click does.
    Private Shared Sub Raise(ctl As Control, method As String, e As EventArgs)
        ' The protected method is looked up on Control and invoked through reflection, which
        ' dispatches virtually, so the control's own override and its event handlers run. A
        ' misspelt method name makes GetMethod return Nothing, and Invoke then throws.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {e})
    End Sub

    ' Test helper: closes a hub left open, then (after setup, if given) opens the hub from the main
    ' menu and waits for the Parameter page that its Shown event opens.
    Friend Shared Function OpenHub(Optional setup As Action = Nothing) As Minodor.FrmEinstAllgemein
        ' Closes a hub left open by an earlier test. The list is copied first because Close
        ' removes forms from OpenForms during the loop.
        ProgramHarness.OnUi(Sub()
                                For Each f In Application.OpenForms.OfType(Of Minodor.FrmEinstAllgemein)().ToList()
                                    f.Close()
                                Next
                            End Sub)
        ' LoggedIn returns the main form that already exists, even while it is hidden, so the
        ' program logs in only once.
        Dim main = ProgramHarness.LoggedIn()
        ' Clearing the log means message assertions see only this test's boxes.
        ProgramHarness.ClearMessages()
        ' setup runs on the UI thread before the hub opens, so the Parameter page reads whatever
        ' it wrote when it loads.
        If setup IsNot Nothing Then ProgramHarness.OnUi(setup)
        ProgramHarness.OnUi(Sub() main.ToolStripMenuItemKonfigurationEinstellungen.PerformClick())
        ' Einstform is the shared slot for the page currently shown. The wait ends once it holds a
        ' visible Parameter page, for at most 30 s.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() TypeOf Minodor.Einstform Is Minodor.FrmParameter AndAlso Minodor.Einstform.Visible)))
        Return ProgramHarness.OpenForm(Of Minodor.FrmEinstAllgemein)()
    End Function

    Friend Shared Function Page(Of T As Form)(button As Button) As T
        ProgramHarness.OnUi(Sub() button.PerformClick())
        ' The message log is the failure text, so a refused page shows why it was refused.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() TypeOf Minodor.Einstform Is T AndAlso Minodor.Einstform.Visible)), ProgramHarness.MessagesText())
        Return ProgramHarness.OnUi(Function() CType(Minodor.Einstform, T))
    End Function

    ' Test helper: double-clicks ctl, which opens the password dialog, types code into it (by
    ' default what the caller put into lblKennwortVorgabe) and presses OK.
    Private Shared Function DoubleClickAndType(ctl As Control, Optional code As String = Nothing) As Minodor.FrmPasswordInputBox
        ' PostUi is used instead of OnUi because the double-click opens the password dialog
        ' modally, and Invoke would block until that dialog closed.
        ProgramHarness.PostUi(Sub() Raise(ctl, "OnDoubleClick", EventArgs.Empty))
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OpenForm(Of Minodor.FrmPasswordInputBox)() IsNot Nothing))
        Dim box = ProgramHarness.OpenForm(Of Minodor.FrmPasswordInputBox)()
        ProgramHarness.OnUi(Sub()
                                box.txtKennwort.Text = If(code, box.lblKennwortVorgabe.Text)
                                ' OK is pressed in the same UI call that types the code.
                                box.cmdOK.PerformClick()
                            End Sub)
        Return box
    End Function

    <Fact>
    Public Sub ParameterPageTakesDefaultsSavesAndLoadsValuesAndClosingBringsMainFormBack()
        ' The four parameters are blanked so the page falls back to its defaults, which the next
        ' assertion lists.
        Dim hub = OpenHub(Sub()
                              For Each name In {"KENNNUMMER", "BUNDESLAND", "XMLSENDER_POSTALCODE", "XMLSENDER_CITYNAME"}
                                  Minodor.FBSetProgrammParameter(name, Minodor.FBProgramParameterType.STRING, "")
                              Next
                          End Sub)
        Dim p = ProgramHarness.OnUi(Function() CType(Minodor.Einstform, Minodor.FrmParameter))
        Assert.Equal({"09 Bayern", "80331", "München", "XGTEST", "www.demo.example"}, ProgramHarness.OnUi(Function() {p.ComboBundesland.Text, p.TxtXMLSender_postalCode.Text, p.TxtXMLSender_cityName.Text, p.TxtXMLinterchangeAgreementId.Text, p.TxtXMLSender_url.Text}))

        ProgramHarness.OnUi(Sub()
                                p.TxtKennNummer.Text = "DE4711"
                                p.ComboBundesland.Text = "05 Nordrhein-Westfalen"
                                p.TxtXMLSender_postalCode.Text = "50667"
                                p.TxtXMLSender_cityName.Text = "Köln"
                            End Sub)
        ' Switching to another page saves the Parameter page, as the postal code read straight
        ' from the database shows.
        Page(Of Minodor.FrmEinstAllgBPFelder)(hub.CmdBPFelder)
        Assert.Equal("50667", ProgramHarness.OnUi(Function() Minodor.FBGetProgrammParameter("XMLSENDER_POSTALCODE", Minodor.FBProgramParameterType.STRING)))
        ' A new Parameter page instance is opened, and it loads its values again.
        p = Page(Of Minodor.FrmParameter)(hub.CmdParameter)
        ' The test waits until the agreement id box is filled, taken here as the sign that loading
        ' has finished, before it compares the other boxes.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() p.TxtXMLinterchangeAgreementId.Text <> "")))
        Assert.Equal({"DE4711", "05 Nordrhein-Westfalen", "50667", "Köln"}, ProgramHarness.OnUi(Function() {p.TxtKennNummer.Text, p.ComboBundesland.Text, p.TxtXMLSender_postalCode.Text, p.TxtXMLSender_cityName.Text}))

        ' Exit closes the hub, shows the main form again and re-enables the settings menu item.
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
        Dim main = ProgramHarness.OpenForm(Of Minodor.FrmHauptform)()
        Assert.NotNull(main)
        Assert.True(ProgramHarness.OnUi(Function() main.ToolStripMenuItemKonfigurationEinstellungen.Enabled AndAlso Not hub.Visible))
    End Sub

    <Fact>
    Public Sub FieldReadInFillsBpfelderPassesTheCheckAndOpensWarenPages()
        Dim hub = OpenHub()
        Dim f = Page(Of Minodor.FrmEinstAllgBPFelder)(hub.CmdBPFelder)
        ' The read-in runs inside the click, so its results are there once OnUi returns.
        ProgramHarness.OnUi(Sub() f.cmdBPFelderNeuEinlesen.PerformClick())

        Dim n = ProgramHarness.OnUi(Function() Minodor.BPapp.DataSetInfos.Count)
        ' The progress text counts tables read against all tables. For example, 12 data sets give
        ' "12 / 12: fertig".
        Assert.Equal(n & " / " & n & ": fertig", ProgramHarness.OnUi(Function() f.LblFortschrittHinweis.Text))
        Assert.Equal(Drawing.Color.LightGreen, ProgramHarness.OnUi(Function() f.LblBPFelderInfo.BackColor))
        ' The plausibility check returns an empty text when it finds nothing to report.
        Assert.Equal("", ProgramHarness.OnUi(Function() Minodor.BPFelder_Plausibelprüfung()))
        ' Nested tables are stored as parent_child; an Info field of size 0 also gets a DataString _RTF row.
        Assert.Equal(4, ProgramHarness.OnUi(Function() Minodor.FBGetRecordcount("BPFELDER", "select count(*) as anz from bpfelder where tabelle='Globaldata_Lae'")))
        Assert.Equal("DataString", ProgramHarness.OnUi(Function() Minodor.FBGetOneStringValue("select feldtyp from bpfelder where tabelle='Adressen' and feldname='Memo_RTF'")))

        ' Both Waren pages open only because the fields have just been read in.
        Page(Of Minodor.FrmWarenimport)(hub.CmdWarenImport)
        Page(Of Minodor.FrmWarenexport)(hub.CmdWarenExport)
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub

    <Fact>
    Public Sub WarenPagesStayClosedWhileTheFieldsAreNotReadIn()
        Dim hub = OpenHub()
        ' With every row deleted, the field list counts as not read in.
        ProgramHarness.OnUi(Sub() Minodor.FBExecuteSQLNonQuery("delete from BPFELDER"))
        Try
            ProgramHarness.OnUi(Sub() hub.CmdWarenExport.PerformClick())
            Assert.Contains("noch gar nicht eingelesen", ProgramHarness.MessagesText())
            ' The refused page leaves Einstform on the Parameter page.
            Assert.IsType(Of Minodor.FrmParameter)(ProgramHarness.OnUi(Function() Minodor.Einstform))
        Finally
            ' Later tests find the field list read in again.
            Dim f = Page(Of Minodor.FrmEinstAllgBPFelder)(hub.CmdBPFelder)
            ' The read-in and the exit run in one UI call.
            ProgramHarness.OnUi(Sub()
                                    f.cmdBPFelderNeuEinlesen.PerformClick()
                                    hub.CmdExit.PerformClick()
                                End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub DbViewBrowsesExportsCsvAndRunsSqlLinesAfterSecondUnlock()
        Dim hub = OpenHub()
        ' The handler unlocks after the dialog has closed and disposes the dialog last.
        Dim box = DoubleClickAndType(hub.PBoxCS)
        ' The wait on IsDisposed ensures the unlock has happened before the DB view page is
        ' opened.
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() box.IsDisposed)))
        Dim v = Page(Of Minodor.FrmEinstReorgFBSql)(hub.CmdFBDBView)

        ' Browser: first 3 rows after skipping 2 (double-click on the limit button).
        ProgramHarness.OnUi(Sub()
                                ' Items are compared trimmed because the list entries may carry
                                ' padding.
                                v.LBox_FBsqltabellen.SelectedItem = v.LBox_FBsqltabellen.Items.Cast(Of String).First(Function(t) t.Trim = "APPPARAMETER")
                                v.TxtSQL_FBExportLimiter.Text = "3"
                                v.txtSQL_FBSkipLimiter.Text = "2"
                                ' A mouse-down with a click count of 2 counts as the double-click
                                ' that builds the limited query from the two boxes and runs it.
                                Raise(v.CmdLimiter, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                            End Sub)
        ' The query uses Firebird's first and SKIP clauses, with the table name in double quotes.
        Assert.Equal("Select first 3 SKIP 2 * from ""APPPARAMETER"";", ProgramHarness.OnUi(Function() v.txtSQLQuery.Text))
        Assert.Equal(3, ProgramHarness.OnUi(Function() v.DGVFBSQL.Rows.Count))
        Assert.StartsWith("APPPARAMETER: 3 / ", ProgramHarness.OnUi(Function() v.DGVFBSQL.HeaderText))

        ' CSV export of the rows shown.
        Dim folder = Path.Combine(Path.GetTempPath(), "minodor-csv-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ProgramHarness.OnUi(Sub()
                                v.txtSQL_FBCSVExportOrdner.Text = folder
                                v.CmdExportieren.PerformClick()
                            End Sub)
        Dim lines = File.ReadAllLines(Path.Combine(folder, "APPPARAMETER.csv"))
        ' One header line plus the three rows shown gives 4 lines.
        Assert.Equal(4, lines.Length)
        ' A leading byte order mark is stripped. Each column header carries its type in
        ' parentheses.
        Assert.StartsWith("ID(Int64);PARANAME(String", lines(0).TrimStart(ChrW(&HFEFF)))
        Assert.Contains("korrekt exportiert", ProgramHarness.MessagesText())
        ' Opening the folder fails under Mono; the page stays usable.
        ProgramHarness.OnUi(Sub() v.CmdcsvOrdnerÖffnen.PerformClick())

        ' Skipping without a limit shows all rows after the first 2.
        ProgramHarness.OnUi(Sub()
                                ' With the limit box empty only SKIP is written. For example, 20
                                ' parameter rows show 18.
                                v.TxtSQL_FBExportLimiter.Text = ""
                                Raise(v.CmdLimiter, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                            End Sub)
        Assert.Equal("Select SKIP 2 * from ""APPPARAMETER"";", ProgramHarness.OnUi(Function() v.txtSQLQuery.Text))
        Assert.Equal(ProgramHarness.OnUi(Function() Minodor.FBGetRecordcount("APPPARAMETER", "")) - 2, ProgramHarness.OnUi(Function() v.DGVFBSQL.Rows.Count))

        ' SQL lines: refused while locked, executed after the second unlock.
        ProgramHarness.OnUi(Sub() v.TC_FBSQL.SelectedTab = v.TP_FBSQLStatement)
        ' The two lines are two statements. The stored values show that a double quote survives
        ' and that @@@@@ becomes a CR LF line break.
        ProgramHarness.OnUi(Sub() v.RTFSQLStatement.Text = "update or insert into APPPARAMETER (PARANAME, STRINGVALUE) values ('TESTSQL1', 'Z""1') matching (PARANAME)" & vbLf &
                                                           "update or insert into APPPARAMETER (PARANAME, STRINGVALUE) values ('TESTSQL2', 'a@@@@@b') matching (PARANAME)")
        ProgramHarness.OnUi(Sub() v.CmdSQLStatement.PerformClick())
        ' While the panel is locked, running the statements only shows a box about the unlock
        ' code.
        Assert.Contains("Freischaltcode", ProgramHarness.MessagesText())
        ' This is the second unlock, on the SQL panel. It is separate from the one on the hub's
        ' picture box.
        DoubleClickAndType(v.PanelSQLFreischaltung)
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OnUi(Function() v.PanelSQLFreischaltung.BackColor = Drawing.Color.LightGreen)))
        ' Yes answers the confirmation box that the run shows before it executes.
        ProgramHarness.Answers.Enqueue(DialogResult.Yes)
        ProgramHarness.OnUi(Sub() v.CmdSQLStatement.PerformClick())
        Assert.Contains("Es wurden insgesamt: 2 SQL Abfragen gefunden.", ProgramHarness.MessagesText())
        Assert.Equal({"Z""1", "a" & vbCrLf & "b"}, ProgramHarness.OnUi(Function() {Minodor.FBGetProgrammParameter("TESTSQL1", Minodor.FBProgramParameterType.STRING), Minodor.FBGetProgrammParameter("TESTSQL2", Minodor.FBProgramParameterType.STRING)}))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
        ' The temporary folder is removed with its contents.
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub WrongUnlockCodeKeepsTheDbViewLocked()
        Dim hub = OpenHub()
        ' A wrong code shows an error, and the dialog stays open for a new try.
        Dim box = DoubleClickAndType(hub.PBoxCS, "falsch")
        Assert.Contains("Der Zugangscode ist falsch.", ProgramHarness.MessagesText())
        Assert.True(ProgramHarness.OnUi(Function() box.Visible))
        ' The dialog is cancelled, and the test waits until it is closed.
        ProgramHarness.OnUi(Sub() box.cmdAbbruch.PerformClick())
        Assert.True(ProgramHarness.WaitFor(Function() ProgramHarness.OpenForm(Of Minodor.FrmPasswordInputBox)() Is Nothing))

        ' Without the unlock the DB view is refused, and Einstform stays on the Parameter page.
        ProgramHarness.OnUi(Sub() hub.CmdFBDBView.PerformClick())
        Assert.Contains("Freischaltung notwendig", ProgramHarness.MessagesText())
        Assert.IsType(Of Minodor.FrmParameter)(ProgramHarness.OnUi(Function() Minodor.Einstform))
        ProgramHarness.OnUi(Sub() hub.CmdExit.PerformClick())
    End Sub
End Class
