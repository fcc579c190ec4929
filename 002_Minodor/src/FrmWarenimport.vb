' Lets the user set up and try out the formulas that turn archived documents, their positions and
' articles into goods import statistics entries. On Shown the saved box contents are loaded and up
' to ten archived documents are offered as samples. Name-based handlers are then attached to every
' TxtImport box and CmdImport button. Picking a sample document and then a position, each after a
' one-second timer, loads those records with their article. This enables the formula boxes, so
' each formula can be previewed, filled from a default, edited in a dialog and checked for the
' tables it uses. AktuellesControl, AlleControls, the last sample pair and the global
' BP_LL_Datensatzfelder_Eingelesen are shared across these steps, and closing the form saves the
' boxes back.
Imports combit.ListLabel19
Public Class FrmWarenimport

    ''' <summary>
    ''' Document number of the sample whose records were loaded last; together with
    ''' AktuelleDemoPosNr it lets ComboBPVorschauDemoPosNr_Textchange skip reloading when the same
    ''' pair is chosen again. Shown resets both, and the error path of that method clears only the
    ''' position number.
    ''' </summary>
    Dim AktuelleDemoBelegNr As String = ""
    Dim AktuelleDemoPosNr As String = ""
    ''' <summary>
    ''' Filled once in Shown by AllControls(Me); FeldGotFocus and FXButtonClick search it by control
    ''' name, so both find nothing before Shown has run.
    ''' </summary>
    Dim AlleControls As New ArrayList
    ''' <summary>
    ''' The formula text box currently being previewed, edited or filled from a default. Shown sets
    ''' it to the condition box, FeldGotFocus and FXButtonClick change it, and SetVorschau,
    ''' FXButtonClick and CmdVorgabe_Click cast it to TextBox.
    ''' </summary>
    Dim AktuellesControl As System.Windows.Forms.Control

    ''' <summary>
    ''' Writes the form's field values under APPPARAMETER, the counterpart of
    ''' Pure_Formularfelder_Laden in Shown, so the formulas typed here are there again when the form
    ''' next opens.
    ''' </summary>
    Private Sub FrmWarenimport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Prepares the form once it is visible: loads the saved values, fills the sample document
    ''' list, wires the formula boxes and buttons by name, shows a first preview and puts focus on
    ''' the condition box.
    ''' </summary>
    Private Sub FrmWarenimport_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Dim i As Integer = 0
        Dim VorschauDemoBelegNr As String = ""
        Dim VorschauDemoPosNr As String = ""

        Me.Cursor = Cursors.WaitCursor

        ' Clearing the remembered sample pair makes the first sample chosen in this session
        ' compare as new, so its article is always looked up again.
        AktuelleDemoBelegNr = ""
        AktuelleDemoPosNr = ""

        ' Runs before the handlers are attached below, so text set while loading does not reach
        ' FeldTextChanged and triggers no preview.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        ComboVorschauDemoBelegNr.Items.Clear()
        ' A range left from an earlier lookup would limit First/Next to part of the archive, so it
        ' is removed before listing.
        If BPVorgangArchiv.IsRanged Then BPVorgangArchiv.CancelRange()
        BPVorgangArchiv.First()
        ' With an empty archive the combo stays empty, so no sample can be loaded and FeldGotFocus
        ' keeps showing only the hint that a sample is missing.
        If BPVorgangArchiv.RecordCount = 0 Then
            MessageBox.Show("Bitte erstellen Sie einen Vorgang der im Archiv liegt!")
        Else
            ' Lists at most ten documents, each as "BelegNr - Suchbeg"; the " - " separator is
            ' where the lookup methods later cut off the document number, e.g. "4711 - Meier"
            ' gives "4711".
            Do While Not BPVorgangArchiv.Eof And i < 10
                VorschauDemoBelegNr = StringNOTDBNull(BPVorgangArchiv.Fields("BelegNr").Text, "") & " - " & StringNOTDBNull(BPVorgangArchiv.Fields("Suchbeg").Text, "")
                ComboVorschauDemoBelegNr.Items.Add(VorschauDemoBelegNr)
                i += 1
                BPVorgangArchiv.Next()
            Loop
        End If
        Try
            ' Preselecting the first entry raises SelectedIndexChanged, which starts the
            ' one-second timer, so the first sample loads without user action; any exception here
            ' is ignored.
            If ComboVorschauDemoBelegNr.Text = "" And ComboVorschauDemoBelegNr.Items.Count > 0 Then ComboVorschauDemoBelegNr.SelectedIndex = 0
        Catch ex As Exception

        End Try

        ' Wiring by name prefix means a new box named TxtImport_... or button named CmdImport_...
        ' gets these handlers without further code; buttons whose name contains MAGIC are left out
        ' because the magic button has its own Click handler below.
        AlleControls = AllControls(Me)
        For Each ctl As System.Windows.Forms.Control In AlleControls
            If ctl.Name.ToUpper.StartsWith("TXTIMPORT") Then
                AddHandler ctl.GotFocus, AddressOf FeldGotFocus
                AddHandler ctl.LostFocus, AddressOf FeldLostFocus
                AddHandler ctl.KeyDown, AddressOf FeldKeyDown
                AddHandler ctl.TextChanged, AddressOf FeldTextChanged
            End If
            If ctl.Name.ToUpper.StartsWith("CMDIMPORT") And Not ctl.Name.ToUpper.Contains("MAGIC") Then
                AddHandler ctl.Click, AddressOf FXButtonClick
            End If
            ' Starts with the condition box as current control, so SetVorschau and
            ' CmdVorgabe_Click have a target even before any box gets focus.
            If ctl.Name.ToUpper = "TXTIMPORT_VORGANGBEDINGUNG" Then AktuellesControl = ctl
        Next

        ' BP_LL_Datensatzfelder_Eingelesen is filled by ComboBPVorschauDemoPosNr_Textchange after
        ' a successful load and cleared on its error path, so the condition is evaluated here only
        ' when sample records were read earlier.
        If TxtImport_Vorgangbedingung.Text <> "" And BP_LL_Datensatzfelder_Eingelesen <> "" Then
            Try
                ' The result is turned into text and each ¶ becomes a line break for the label; an
                ' evaluation error shows a pink error text instead of stopping the form.
                LblVorschau.Text = Replacestr(CStr(LL.EvaluateExpression(TxtImport_Vorgangbedingung.Text, False)), "¶", vbNewLine)
                LblVorschau.BackColor = System.Drawing.Color.LightCyan
            Catch ex As Exception
                LblVorschau.Text = "<FEHLER IN DER FORMEL!>"
                LblVorschau.BackColor = Color.Pink
                LblVorschau.Text = "<FEHLER IN DER FORMEL!>"
            End Try
        Else
            LblVorschau.Text = ""
        End If

        ' Focus raises GotFocus, so FeldGotFocus runs now; as the sample combos are not green yet,
        ' it only shows the hint that a sample document is missing.
        TxtImport_Vorgangbedingung.Focus()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Handles focus for every TxtImport box: refuses to continue until a sample document and
    ''' position are loaded, then marks the box, makes it current, previews its formula and shows a
    ''' hint and a default formula for that field.
    ''' </summary>
    Private Sub FeldGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Inhalt As String
        Dim strvorgabe As String = ""
        Dim strHinweis As String = ""

        If CType(sender, System.Windows.Forms.TextBox).Name.ToUpper.StartsWith("TXTIMPORT") = True Then
            ' LightGreen on the two sample combos is set only by successful lookups, so the colour
            ' acts as the flag that sample records are loaded; code that recolours these combos
            ' changes this gate.
            If ComboVorschauDemoBelegNr.BackColor <> Color.LightGreen Then
                LblHinweis.Text = "Kein Mustervorgang ausgewählt - keine Angaben möglich ! Wählen Sie einen Mustervorgang aus, dann kommen hier weitere Informationen!"
                LblHinweis.Visible = True
                Exit Sub
            End If
            ' The position combo is checked separately, because a document can be found while no
            ' position of it is loaded yet.
            If ComboVorschauDemoPosNr.BackColor <> Color.LightGreen Then
                LblHinweis.Text = "Kein Musterposition ausgewählt - keine Angaben möglich ! Wählen Sie eine Position aus dem Vorgang aus, dann kommen hier weitere Informationen!"
                LblHinweis.Visible = True
                Exit Sub
            End If
            ' Every other formula box goes back to white, so only the box that has focus is
            ' highlighted.
            For Each ctl In AlleControls
                If ctl.Name.ToUpper.StartsWith("TXTIMPORT") Then
                    DirectCast(ctl, TextBox).BackColor = System.Drawing.Color.White
                End If
            Next
            CType(sender, System.Windows.Forms.TextBox).BackColor = System.Drawing.Color.LightGreen
            ' The current control changes only after both gates pass, so SetVorschau and the FX
            ' and default buttons keep the previous box while no sample is loaded.
            AktuellesControl = DirectCast(sender, System.Windows.Forms.TextBox)
            ' Vorschauanzeige aktualisieren
            If CType(sender, System.Windows.Forms.TextBox).Text <> "" Then
                Try
                    LblVorschau.Text = Replacestr(CStr(LL.EvaluateExpression(CType(sender, System.Windows.Forms.TextBox).Text, False)), "¶", vbNewLine)
                    LblVorschau.BackColor = System.Drawing.Color.LightCyan
                Catch ex As Exception
                    LblVorschau.Text = "<FEHLER IN DER FORMEL!>"
                    LblVorschau.BackColor = Color.Pink
                End Try
            Else
                LblVorschau.Text = ""
            End If
            ' Each case fills the hint, the default text shown in TxtVorgabe and whether
            ' CmdVorgabe may copy it; for the condition, statistics number and region fields the
            ' default is an instruction rather than a formula, so the button is hidden. A box name
            ' not listed keeps an empty hint and the button as it was.
            strvorgabe = ""
            Select Case CType(sender, System.Windows.Forms.TextBox).Name.ToLower
                Case "txtimport_vorgangbedingung"
                    strHinweis = "Geben Sie hier die Bedingung an, die ein Vorgang haben muss, damit er überhaupt gemeldet wird." & vbNewLine
                    strHinweis = strHinweis & "Das ist beispielsweise die Vorgangart aber insbesondere das Land in das die Ware geliefert wurde." & vbNewLine
                    strHinweis = strHinweis & "Als Ergebnis muss true (melden) oder false (nicht melden) rauskommen."
                    strvorgabe = "Klicken Sie auf den Magicbutton - da kann man die Formel mit einem Assistenten zusammensetzen."
                    CmdVorgabe.Visible = False
                Case "txtimport_waehrfakt"
                    strHinweis = "Wenn Sie Waren mit einer anderen Währung als Euro fakturieren, dann ist hier der jeweilige Fremdwährungsfaktor gegenüber dem Euro zu hinterlegen." & vbNewLine
                    strHinweis = strHinweis & "Wenn Sie nur mit Euro fakturieren muss hier eine 1 stehen."
                    ' Example of the default: BaWFak 0 gives 1, FrWFak 0 gives 1, otherwise BaWFak
                    ' 2 and FrWFak 4 give 0.5; the zero checks keep the division from running with
                    ' a zero divisor.
                    strvorgabe = "If (NullSafe(VORGANGARCHIV.BaWFak) = 0, 1," & vbNewLine
                    strvorgabe = strvorgabe & "If (NullSafe(VORGANGARCHIV.FrWFak) = 0, 1," & vbNewLine
                    strvorgabe = strvorgabe & "VORGANGARCHIV.BaWFak / VORGANGARCHIV.FrWFak))"
                    CmdVorgabe.Visible = True
                Case "txtimport_statwarnr"
                    strHinweis = "Geben Sie hier das Feld an, in dem die stat. Warennummer steht." & vbNewLine
                    strHinweis = strHinweis & "Da dieses Feld nicht in der Vorgangposition steht kommt es normalerweise direkt aus einem Selektionsfeld des Artikels."
                    strvorgabe = "NullSafe(ARTIKEL.SELx) - wobei das x die Selektionsfeldnummer angibt - über FX Button zuweisen!"
                    CmdVorgabe.Visible = False
                Case "txtimport_ursprungsland"
                    strHinweis = "Geben Sie hier das Selektionsfeld des Artikels an in dem das Ursprungsland steht." & vbNewLine
                    strHinweis = strHinweis & "Da dieses Feld nicht in der Vorgangposition steht kommt es normalerweise direkt aus einem Selektionfeld des Artikels." & vbNewLine
                    strHinweis = strHinweis & "Das Ursprungsland muss das Länderkürzel (2 Stellen) enthalten - z.B. DE für Deutschland" & vbNewLine & vbNewLine
                    strHinweis = strHinweis & "IDES Anleitung: " & vbNewLine
                    strHinweis = strHinweis & "Anzugeben ist das Land, in dem die Waren vollständig gewonnen oder hergestellt worden sind. Sind an der Herstellung einer Ware zwei oder mehr Länder beteiligt, so ist das Ursprungsland das Land, in dem die letzte wesentliche und wirtschaftlich gerechtfertigte Be- oder Verarbeitung stattgefunden hat, sofern diese in einem dazu eingerichteten Unternehmen vorgenommen worden ist und zur Herstellung eines neuen Erzeugnisses geführt hat oder eine bedeutende Herstellungsstufe darstellt. Sollte das Ursprungsland nicht genau bekannt sein, muss das vermutliche Ursprungsland angegeben werden. Ist das Ursprungsland nicht bekannt oder kann keine Aussage zum Ursprung getroffen werden, so ist hier ersatzweise (nochmals) der Versendungsmitgliedstaat anzugeben."
                    ' Takes the article selection field, falling back to "DE" when it is empty;
                    ' SELx is a placeholder the user must replace with a real field number.
                    strvorgabe = "If(NullSafe(ARTIKEL.SELx)="""",""DE"",NullSafe(ARTIKEL.SELx))"
                    CmdVorgabe.Visible = True
                Case "txtimport_ursprungsregion"
                    strHinweis = "Geben Sie hier das Selektionsfeld des Artikels an in dem die Bestimmungsregion steht." & vbNewLine
                    strHinweis = strHinweis & "Da dieses Feld nicht in der Vorgangposition steht kommt es normalerweise direkt aus einem Selektionsfeld des Artikels." & vbNewLine & vbNewLine
                    strHinweis = strHinweis & "IDES Anleitung: " & vbNewLine
                    strHinweis = strHinweis & "Anzugeben ist das Bundesland /der Bundeslandschlüssel, in dem die eingehenden Waren voraussichtlich verbleiben sollen, d.h. verwendet, verbraucht oder bearbeitet werden. Ist der endgültige Verbleib zum Zeitpunkt der Meldung noch nicht bekannt, ist das Bundesland anzugeben, in das die Waren (zunächst) verbracht werden. Ist die Ware für das Ausland bestimmt, so ist die Schlüsselnummer '25' anzugeben."
                    strvorgabe = "NullSafe(ARTIKEL.SELx) - wobei das x die Selektionsfeldnummer angibt - über FX Button zuweisen!"
                    CmdVorgabe.Visible = False
                Case "txtimport_gewicht"
                    strHinweis = "Geben Sie hier das Feld an, In dem das Gesamtgewicht der Position steht." & vbNewLine
                    strHinweis = strHinweis & "Das kann aus der Vorgangposition oder aus dem Artikel gezogen werden." & vbNewLine & vbNewLine
                    strHinweis = strHinweis & "Achten Sie darauf Das Gewicht sollte als Kilogramm übernommen werden - gegebenenfalls muss es umgerechnet werden." & vbNewLine
                    strHinweis = strHinweis & "IDES Anleitung: " & vbNewLine
                    strHinweis = strHinweis & "Anzugeben ist die Eigenmasse der im Feld 'Warenbezeichnung' beschriebenen Ware In vollen kg. Unter Eigenmasse versteht man die Masse der Ware ohne alle Umschließungen. Die Angaben sind auf volle kg auf- oder abzurunden. Wird auf '0' abgerundet ist '0' einzugeben. Die Angabe der Eigenmasse ist ab dem Bezugszeitraum Januar 2010 nicht erforderlich, wenn gemäß Warenverzeichnis für die Außenhandelsstatistik bei der verwendeten Warennummer eine 'Besondere Maßeinheit' anzugeben ist. Weitere Informationen finden Sie im Leitfaden zur Intrahandelsstatistik. Über den hinter dem Eingabefeld befindlichen Button kann man eine Formel zur Berechnung der 'Eigenmasse' auswählen. Die Berechnungsformeln können unter dem Menüpunkt 'Stammdaten/Bearbeiten/Berechnungen' im Programm hinterlegt werden."
                    strvorgabe = "NullSafe(VORGANGPOSITIONARCHIV.Gew)"
                    CmdVorgabe.Visible = True
                Case "txtimport_masseinheit"
                    strHinweis = "Geben Sie hier an, aus welchem Feld die Menge kommt (gesonderte Maßeinheit)" & vbNewLine & vbNewLine
                    strHinweis = strHinweis & "IDES Anleitung " & vbNewLine
                    strHinweis = strHinweis & "Anzugeben ist die Menge In der 'Besonderen Maßeinheit', wenn im Warenverzeichnis eine Maßeinheit gefordert wird (z.B. Liter, Stück). Im Programm wird dies automatisch neben dem Merkmal 'Einheit' angezeigt. Die Angaben sind auf die volle Maßeinheit auf- oder abzurunden. Wird auf '0' abgerundet ist '0' einzugeben."
                    strvorgabe = "Nullsafe(VORGANGPOSITIONARCHIV.BuchMge)"
                    CmdVorgabe.Visible = True
                Case "txtimport_geschäftsart"
                    strHinweis = "Geben Sie hier die Geschäftsart an - also ob es sich um einen Verkauf oder evtl. eine Retoure handelt." & vbNewLine
                    strHinweis = strHinweis & "Je nach Vorgangart kann man hier eine Formel hinterlegen - üblicherweise ist es die Zahl 11" & vbNewLine & vbNewLine
                    strHinweis = strHinweis & "IDES Anleitung: " & vbNewLine
                    strHinweis = strHinweis & "Anzugeben ist die Art des Geschäfts gemäß der Auswahlliste. Es handelt sich hierbei um eine Angabe über bestimmte Klauseln des Geschäftsvertrages."
                    strvorgabe = "11"
                    CmdVorgabe.Visible = True
                Case "txtimport_artikelnichtmelden"
                    strHinweis = "Einige Artikel müssen gar nicht gemeldet werden. Geben Sie hier das Merkmal an, das der Artikel hat." & vbNewLine
                    strHinweis = strHinweis & "Als Ergebnis muss True (nicht melden) oder False (melden) rauskommen. Ausschluß beispielsweise durch StatNr 99999999 oder StatNr leer" & vbNewLine
                    strHinweis = strHinweis & "oder wenn es kein Standardartikel ist o.ä."
                    ' Nine nested ifs closed by nine brackets; the result is True, meaning do not
                    ' report, for an empty or 99999999 field, variant articles and article types
                    ' 90, 80, 50, 40, 20 and 10, and False otherwise. CmdVorgabe_Click replaces
                    ' Artikel.SELx with the statistics number formula.
                    strvorgabe = "if(NullSafe(Artikel.SELx)="""",true," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.SELx)=""99999999"",True," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.VariantenKz)=True,True," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.ArtikelArt)=90,true," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.ArtikelArt)=80,true," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.ArtikelArt)=50,true," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.ArtikelArt)=40,true," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.ArtikelArt)=20,true," & vbNewLine
                    strvorgabe = strvorgabe & "if(NullSafe(Artikel.ArtikelArt)=10,true," & vbNewLine
                    strvorgabe = strvorgabe & "false" & vbNewLine
                    strvorgabe = strvorgabe & ")))))))))"
                    CmdVorgabe.Visible = True
                Case "txtimport_gpreis"
                    strHinweis = "Geben Sie hier den Positions-Gesamtpreis an. Dieser Preis kann auch in einer Fremdwährung sein - muss hier NICHT umgerechnet werden." & vbNewLine
                    strHinweis = strHinweis & "Der hier erkannte Wert wird grundsätzlich mit dem Währungsfaktor multipliziert. Daher sollte der Währugngsfaktor bei reinen Eurobuchungen immer auf 1 stehen." & vbNewLine
                    strvorgabe = "nullsafe(VORGANGPOSITIONARCHIV.Preis)"
                    CmdVorgabe.Visible = True
                Case "txtimport_zielland"
                    strHinweis = "Geben Sie hier vor, in welchem Feld die Landnummer steht, wohin die Ware importiert wurde." & vbNewLine
                    strHinweis = strHinweis & "Vorgangarchiv.ReLand oder Vorgangarchiv.LiLand wären die einzigen sinnvollen Zuweisungen..." & vbNewLine & vbNewLine
                    strHinweis = strHinweis & "IDES Anleitung: " & vbNewLine
                    strHinweis = strHinweis & "Anzugeben ist der EU-Mitgliedstaat, in dem die ihn verlassenden Waren Gegenstand einer Versendung mit Bestimmungsmitgliedstaat Deutschland geworden sind. Ist dieser Versendungsmitgliedstaat nicht bekannt, so ist der Einkaufsmitgliedstaat anzugeben. Einkaufsmitgliedstaat ist der Mitgliedstaat, in dem der Vertragspartner (Verkäufer) ansässig ist, mit dem der Vertrag (reine Beförderungsverträge ausgenommen), der zur Lieferung der Waren nach Deutschland führt, geschlossen wurde."
                    strvorgabe = "Nullsafe(VORGANGARCHIV.ReLand)"
                    CmdVorgabe.Visible = True
            End Select
            ' Set after the Select Case, so a box without a case clears the hint and the default
            ' text.
            LblHinweis.Text = strHinweis
            TxtVorgabe.Text = strvorgabe

        End If
    End Sub
    ''' <summary>
    ''' Any TxtImport box change refreshes the preview, but SetVorschau evaluates AktuellesControl,
    ''' not the sender.
    ''' </summary>
    Private Sub FeldTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetVorschau()
    End Sub
    ''' <summary>
    ''' Evaluates the formula in AktuellesControl against the loaded sample records and shows the
    ''' result, or a pink error text when evaluation fails.
    ''' </summary>
    Public Sub SetVorschau()
        Dim Pos As Integer
        Dim FeldArt As String
        Dim Formel As String = ""

        If Not IsNothing(AktuellesControl) Then
            FeldArt = Mid(DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Name, 4).ToLower
            Formel = DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Text

            ' Errors from LL_Get_UsedIdentifierslist are only logged, so a formula it cannot
            ' handle still gets the evaluation below.
            Try
                LL_Get_UsedIdentifierslist(Formel)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Warenimport SetVorschau   " & ex.Message)
            End Try

            ' An empty formula ends here after resetting the colour, so nothing is evaluated for
            ' it.
            If Formel.Trim = "" Then
                LblVorschau.BackColor = System.Drawing.Color.LightCyan
                Exit Sub
            End If
            Try
                ' Same display rule as in Shown: the result as text with each ¶ turned into a line
                ' break.
                LblVorschau.Text = Replacestr(CStr(LL.EvaluateExpression(Formel, False)), "¶", vbNewLine)
                LblVorschau.BackColor = System.Drawing.Color.LightCyan
            Catch ex As Exception
                LblVorschau.BackColor = Color.Pink
                LblVorschau.Text = "<FEHLER IN DER FORMEL!>"
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Ctrl+A selects the whole formula; F2 opens FrmFeldlupe with the formula, writes it back only
    ''' when that dialog returns OK, and disposes the dialog afterwards.
    ''' </summary>
    Private Sub FeldKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Control = True And e.KeyCode = Keys.A Then
            CType(sender, System.Windows.Forms.TextBox).SelectAll()
        End If
        If e.KeyCode = Keys.F2 Then
            ' The type name decides whether the sender is read as an EditBox or as a TextBox, so
            ' the same code serves both control kinds.
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                FrmFeldlupe.txtFeld.Text = CType(sender, PureComponents.EntrySet.Controls.EditBox).Text
            Else
                FrmFeldlupe.txtFeld.Text = CType(sender, System.Windows.Forms.TextBox).Text
            End If
            If FrmFeldlupe.ShowDialog() = DialogResult.OK Then
                If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                    CType(sender, PureComponents.EntrySet.Controls.EditBox).Text = FrmFeldlupe.txtFeld.Text
                Else
                    CType(sender, System.Windows.Forms.TextBox).Text = FrmFeldlupe.txtFeld.Text
                End If
            End If
            ' Disposing the default instance makes the next F2 work with a freshly created
            ' FrmFeldlupe.
            FrmFeldlupe.Dispose()
        End If
    End Sub


    Private Sub ComboVorschauDemoBelegNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoBelegNr.SelectedIndexChanged
        'Mit dem Wählen einer BelegNr wird auch der Vorschautimer angestoßen.
        'Wird ein weiterer Zeichen getippt, dann wird der Timer auf Stop gesetzt und mit
        'der neuen BelegNr wird die Schnellsuche von Neuem mit 1 Sekunde aktualisiert..
        Timer_VorschauDemoBelegNr.Stop()
        ' Stopping before starting restarts the 1000 ms countdown, so a run of changes leads to
        ' one lookup, one second after the last change.
        Timer_VorschauDemoBelegNr.Interval = 1000
        Timer_VorschauDemoBelegNr.Start()
    End Sub
    Private Sub ComboVorschauDemoBelegNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoBelegNr.TextChanged
        Timer_VorschauDemoBelegNr.Stop()
        Timer_VorschauDemoBelegNr.Interval = 1000
        Timer_VorschauDemoBelegNr.Start()
    End Sub
    ''' <summary>
    ''' The timer is stopped first so the lookup runs once per countdown; it calls the parameterless
    ''' overload, not the TextChanged event handler above.
    ''' </summary>
    Private Sub Timer_VorschauDemoBelegNr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoBelegNr.Tick
        Timer_VorschauDemoBelegNr.Stop()
        ComboVorschauDemoBelegNr_TextChanged()
    End Sub

    Private Sub ComboVorschauDemoPosNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoPosNr.SelectedIndexChanged
        'Mit dem Wählen einer Position wird auch der Vorschautimer angestoßen.
        'Wird ein weiterer Zeichen getippt, dann wird der Timer auf Stop gesetzt und mit
        'der neuen Position wird die Vorschau von Neuem mit 1 Sekunde aktualisiert..
        Timer_VorschauDemoPosNr.Stop()
        ' Same restartable one-second delay as for the document number, here for the position
        ' lookup.
        Timer_VorschauDemoPosNr.Interval = 1000
        Timer_VorschauDemoPosNr.Start()
    End Sub
    Private Sub ComboVorschauDemoPosNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoPosNr.TextChanged
        Timer_VorschauDemoPosNr.Stop()
        Timer_VorschauDemoPosNr.Interval = 1000
        Timer_VorschauDemoPosNr.Start()
    End Sub
    ''' <summary>
    ''' Stops the timer so the position lookup runs once, then loads the chosen position and its
    ''' article.
    ''' </summary>
    Private Sub Timer_VorschauDemoPosNr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoPosNr.Tick
        Timer_VorschauDemoPosNr.Stop()
        ComboBPVorschauDemoPosNr_Textchange()
    End Sub
    ''' <summary>
    ''' Looks up the sample document typed or chosen, marks the combo green or pink, and fills the
    ''' position combo with the document's positions; when a position text is already present it
    ''' loads that position at once.
    ''' </summary>
    Public Sub ComboVorschauDemoBelegNr_TextChanged()
        Dim BelegNr As String = ""
        Dim i As Integer = 0
        Dim ArtNr As String
        Dim ZeilenNr As String
        Dim Zeilentext As String = ""

        Cursor.Current = Cursors.WaitCursor

        ' Erkennt:
        ' ClusterString Belegnummer Suchbegriff
        ' ClusterString "-" Suchbegriff
        ' Suchbegriff
        BelegNr = ComboVorschauDemoBelegNr.Text
        ' Example: "4711 - Meier" has " - " at position 5, so Left keeps four characters and gives
        ' "4711"; text without the separator is taken whole, so a typed number works as well.
        If InStr(BelegNr, " - ") > 0 Then
            'Da steht noch mehr, also Text abschneiden
            Try
                BelegNr = Microsoft.VisualBasic.Left(BelegNr, InStr(BelegNr, " - ") - 1).Trim
            Catch ex As Exception

            End Try
        End If
        BelegNr = Trim(BelegNr)

        ' The range is cancelled and the BelegNr index selected before SetKey; the key value is
        ' assigned between SetKey and GotoKey, and False from GotoKey is the not-found case.
        If BPVorgangArchiv.IsRanged Then BPVorgangArchiv.CancelRange()

        BPVorgangArchiv.First()

        BPVorgangArchiv.Indices("BelegNr").Select()
        BPVorgangArchiv.SetKey()
        BPVorgangArchiv.Fields("BelegNr").AsString = BelegNr
        ' Not found: both the combo and the message turn pink, the position combo is emptied and
        ' disabled, and the number is logged.
        If Not BPVorgangArchiv.GotoKey Then
            LblMeldung.Text = "<DER DEMO VORGANG KANN IM ARCHIV NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE BELEGNR EINTRAGEN>"
            Protokoll.WriteErrorEntry("DemoBelegNr *" & BelegNr & "* kann nicht gefunden werden.")
            ComboVorschauDemoBelegNr.BackColor = Color.LightPink
            LblMeldung.BackColor = Color.LightPink
            LblMeldung.Visible = True
            ComboVorschauDemoPosNr.Items.Clear()
            ComboVorschauDemoPosNr.Enabled = False
        Else
            LblMeldung.Text = ""
            ' Green marks the document as found; FeldGotFocus reads this colour as the first of
            ' its two gates.
            ComboVorschauDemoBelegNr.BackColor = Color.LightGreen

            ComboVorschauDemoPosNr.Items.Clear()
            ComboVorschauDemoPosNr.Enabled = True
            BPVorgangpositionArchiv.First()
            If BPVorgangpositionArchiv.IsRanged Then BPVorgangpositionArchiv.CancelRange()

            ' Achtung, nur bei Accentindizes.
            ' Bei keinem weiteren Accent im Index kann der String bis zu seinem End-Char gefüllt werden (*ab*c)
            ' nicht aber bei mehr als einem Accent im Index (*ab*c*d)
            ' Dadurch wird das Roll-back-Segment der Datenbank nicht übergebührt gefüllt (bei großem Archiv reicht der Platz im Rollbacksegment
            ' nicht aus und der Abbruch kommt mit einer Fehlermeldung)
            BPVorgangpositionArchiv.Indices("Nr").Select()  'abc*
            BPVorgangpositionArchiv.SetKey()
            BPVorgangpositionArchiv.Fields("BelegNr").AsString = BelegNr
            BPVorgangpositionArchiv.KeyFieldCount = 1 'Damit wird nur BelegNr beachtet!
            ' No position with this number: the document combo is turned pink as well, so
            ' FeldGotFocus refuses input again even though the document exists.
            If Not BPVorgangpositionArchiv.GotoKey Then
                LblMeldung.Text = "<EINE DEMO POSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE POSITION EINTRAGEN>"
                ComboVorschauDemoPosNr.BackColor = Color.LightPink
                LblMeldung.BackColor = Color.LightPink
                ComboVorschauDemoBelegNr.BackColor = Color.LightPink
                ComboVorschauDemoPosNr.Text = ""
            Else
                'Positions-Combobox mit Positionen füllen
                i = 0
                ' After GotoKey lands on the first position of the document, this walks on while
                ' the BelegNr text matches exactly, which is why a number typed in other case
                ' finds no positions. The counter stops after 40 records, skipped lines included,
                ' so 40 records with five empty article numbers give 35 entries.
                Do While Not BPVorgangpositionArchiv.Eof And BPVorgangpositionArchiv.Fields("BelegNr").Text = BelegNr
                    ArtNr = StringNOTDBNull(BPVorgangpositionArchiv.Fields("ArtNR").Text, "").Trim
                    If ArtNr <> "" Then    'Summenzeilen nicht zur Anzeige
                        ' Damit beim Abgrenzen die Bezeichnung nicht abgeschnitten wird
                        ' Damit wird die Kürzung, die in der Druckvorschau vorgenommen wird, in der
                        ' manuellen Vorschau übernommen
                        If StringNOTDBNull(BPVorgangpositionArchiv.Fields("Bez").Text, "").Length > 30 Then
                            ' Entries read "Zeilennr - ArtNr - Bez", with Bez cut to 30
                            ' characters; the position lookup later keeps only the part before the
                            ' first " - ", e.g. "3 - A100 - Schraube" gives "3".
                            Zeilentext = BPVorgangpositionArchiv.Fields("Zeilennr").Text & " - " & ArtNr & " - " & Microsoft.VisualBasic.Left(BPVorgangpositionArchiv.Fields("Bez").Text, 30)
                        Else
                            Zeilentext = BPVorgangpositionArchiv.Fields("Zeilennr").Text & " - " & ArtNr & " - " & BPVorgangpositionArchiv.Fields("Bez").Text
                        End If
                        ComboVorschauDemoPosNr.Items.Add(Zeilentext)
                    End If
                    BPVorgangpositionArchiv.Next()
                    i = i + 1
                    If i = 40 Then Exit Do
                Loop
                ' With no listable position only the case hint is shown; otherwise an existing
                ' position text is loaded immediately instead of waiting for the position timer.
                If ComboVorschauDemoPosNr.Items.Count = 0 Then
                    LblMeldung.Text = "Keine Position gefunden! - Bitte achten Sie bei manueller Eingabe der Belegnummer auf Groß-/Kleinschreibung!"
                    LblMeldung.Visible = True
                Else
                    If ComboVorschauDemoPosNr.Text.Length > 0 Then
                        ComboBPVorschauDemoPosNr_Textchange()
                    End If


                End If
            End If
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the sample position and its article. It reads the document and line numbers from the
    ''' combos and finds the position by both, then finds its article and reads the three records'
    ''' fields for formula evaluation. On success it enables the formula fields; on failure it marks
    ''' the position pink and disables them.
    ''' </summary>
    Public Sub ComboBPVorschauDemoPosNr_Textchange()
        Dim DemoBelegNr As String = ""
        Dim DemoPosNr As String = ""
        Dim ArtNr As String = ""
        Dim LiefNr As Integer
        Dim PosNrList As New Generic.List(Of String)
        Dim ArtNrList As New Generic.List(Of String)
        Dim LiefNrList As New Generic.List(Of String)

        Cursor.Current = Cursors.WaitCursor

        DemoBelegNr = ComboVorschauDemoBelegNr.Text
        If InStr(DemoBelegNr, " - ") > 0 Then
            'Da steht noch mehr, also Text abschneiden
            Try
                DemoBelegNr = Microsoft.VisualBasic.Left(DemoBelegNr, InStr(DemoBelegNr, " - ") - 1).Trim
            Catch ex As Exception

            End Try
        End If
        DemoBelegNr = Trim(DemoBelegNr)
        ' An empty document or position number leaves through Fertig, which hides the message but
        ' enables no fields.
        If DemoBelegNr = "" Then GoTo Fertig

        DemoPosNr = ComboVorschauDemoPosNr.Text
        If InStr(DemoPosNr, " - ") > 0 Then
            'Da steht noch mehr, also Text abschneiden
            Try
                DemoPosNr = Microsoft.VisualBasic.Left(DemoPosNr, InStr(DemoPosNr, " - ") - 1).Trim
            Catch ex As Exception

            End Try
        End If
        DemoPosNr = Trim(DemoPosNr)
        If DemoPosNr = "" Then GoTo Fertig

        If BPVorgangpositionArchiv.IsRanged Then BPVorgangpositionArchiv.CancelRange()

        BPVorgangpositionArchiv.First()

        BPVorgangpositionArchiv.Indices("Nr").Select()
        BPVorgangpositionArchiv.SetKey()
        BPVorgangpositionArchiv.Fields("BelegNr").AsString = DemoBelegNr
        ' A non-numeric position text such as "abc" is reported like a position that is not found.
        Try
            BPVorgangpositionArchiv.Fields("ZeilenNr").AsInteger = CInt(DemoPosNr)
        Catch ex As Exception
            LblMeldung.Text = "<DIE DEMO ZEILENPOSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ZEILENNR EINTRAGEN>"
            LblMeldung.Visible = True
            GoTo Fehler
        End Try
        ' Here the key is BelegNr plus ZeilenNr, so GotoKey finds one specific line of the
        ' document.
        If Not BPVorgangpositionArchiv.GotoKey Then
            LblMeldung.Text = "<DIE DEMO ZEILENPOSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ZEILENNR EINTRAGEN>"
            GoTo Fehler
        End If

        ' Reloading happens only when the pair differs from the last loaded one; the error path
        ' clears AktuelleDemoPosNr, so retrying the same pair after a failure reloads it.
        If AktuelleDemoBelegNr <> DemoBelegNr Or AktuelleDemoPosNr <> DemoPosNr Then
            ArtNr = StringNOTDBNull(BPVorgangpositionArchiv.Fields("ArtNr").Text, "")


            If BPArtikel.IsRanged Then BPArtikel.CancelRange()

            BPArtikel.First()

            BPArtikel.Indices("Nr").Select()
            BPArtikel.SetKey()
            BPArtikel.Fields("ArtNr").AsString = ArtNr
            ' The article is looked up through its own index; a position whose article no longer
            ' exists goes to Fehler, because article formulas could not be evaluated.
            If Not BPArtikel.GotoKey() Then
                LblMeldung.Text = "<DIE Artikelnummer aus der Vorgangposition ist nicht mehr existent. Bitte wählen Sie eine Vorgangposition, zu der es den Artikel aktuell noch gibt.>"
                LblMeldung.Visible = True
                GoTo Fehler
            End If

            ' The key joins the three record identities, e.g. BelegNr 4711, position 3 and article
            ' A100 give "VORGANGARCHIV###4711###VORGANGPOSITION###3###ARTIKEL###A100"; the three
            ' field reads run only when this differs from the stored key.
            If BP_LL_Datensatzfelder_Eingelesen <> "VORGANGARCHIV###" & DemoBelegNr & "###VORGANGPOSITION###" & DemoPosNr.ToString & "###ARTIKEL###" & ArtNr Then
                LL_GetVariables_From_BP("VORGANGARCHIV", "VORGANGARCHIV", True, Nothing, False, True)
                LL_GetVariables_From_BP("VORGANGPOSITIONARCHIV", "VORGANGPOSITIONARCHIV", False, Nothing, False, True)
                LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", False, Nothing, False, True)
                ' The key is stored only after all three reads, so a non-empty value tells Shown
                ' that sample fields are present.
                BP_LL_Datensatzfelder_Eingelesen = "VORGANGARCHIV###" & DemoBelegNr & "###VORGANGPOSITION###" & DemoPosNr.ToString & "###ARTIKEL###" & ArtNr
            End If

            ComboVorschauDemoPosNr.BackColor = Color.LightGreen
            AktuelleDemoBelegNr = DemoBelegNr
            AktuelleDemoPosNr = DemoPosNr
        End If

        ComboVorschauDemoPosNr.BackColor = Color.LightGreen
        ' Enabling the fields and then selecting the condition box moves focus there, and
        ' FeldGotFocus now passes both colour gates and shows the condition's hint and preview.
        FelderEnable(True)


        TxtImport_Vorgangbedingung.Select()

' Shared exit for success and empty input: hides the message label and restores the cursor.
Fertig:
        LblMeldung.Visible = False
        Cursor.Current = Cursors.Default
        Exit Sub

' Error exit: marks the position pink, disables and hides the formula controls, and clears the
' remembered position and the loaded key so the next attempt reads all records again.
Fehler:
        Cursor.Current = Cursors.Default
        LblMeldung.BackColor = Color.LightPink
        ComboVorschauDemoPosNr.BackColor = Color.LightPink
        FelderEnable(False)
        AktuelleDemoPosNr = ""
        BP_LL_Datensatzfelder_Eingelesen = ""
    End Sub

    ''' <summary>
    ''' Switches all formula boxes, their FX buttons, the magic button and the three list buttons on
    ''' or off, and shows or hides hint, preview and default controls; a new formula box or button
    ''' must be added here by hand, unlike the name-based wiring in Shown.
    ''' </summary>
    Public Sub FelderEnable(ByVal Einschalten As Boolean)
        CmdImport_Geschäftsart.Enabled = Einschalten
        CmdImport_Gewicht.Enabled = Einschalten
        CmdImport_Masseinheit.Enabled = Einschalten
        CmdImport_StatWarNr.Enabled = Einschalten
        CmdImport_Ursprungsland.Enabled = Einschalten
        CmdImport_Ursprungsregion.Enabled = Einschalten
        CmdImport_Vorgangbedingung.Enabled = Einschalten
        CmdImport_ArtikelNichtMelden.Enabled = Einschalten
        CmdImport_GPreis.Enabled = Einschalten
        CMDImport_Magic_Vorgangbedingung.Enabled = Einschalten
        CmdImport_Zielland.Enabled = Einschalten
        CmdImport_WaehrFakt.Enabled = Einschalten

        TxtImport_ArtikelNichtMelden.Enabled = Einschalten
        TxtImport_Geschäftsart.Enabled = Einschalten
        TxtImport_Gewicht.Enabled = Einschalten
        TxtImport_Masseinheit.Enabled = Einschalten
        TxtImport_StatWarNr.Enabled = Einschalten
        TxtImport_Ursprungsland.Enabled = Einschalten
        TxtImport_Ursprungsregion.Enabled = Einschalten
        TxtImport_Vorgangbedingung.Enabled = Einschalten
        TxtImport_GPreis.Enabled = Einschalten
        TxtImport_WaehrFakt.Enabled = Einschalten
        TxtImport_Zielland.Enabled = Einschalten

        LblHinweis.Visible = Einschalten
        LblVorschau.Visible = Einschalten
        LBLVorschauLabel.Visible = Einschalten
        TxtVorgabe.Visible = Einschalten
        LBLVorgabeLabel.Visible = Einschalten
        ' FeldGotFocus later sets this button's visibility again per field, so True here only
        ' holds until a box gets focus.
        CmdVorgabe.Visible = Einschalten

        CmdGeschäftsarten.Enabled = Einschalten
        CmdVorgangarten.Enabled = Einschalten
        CmdArtikelarten.Enabled = Einschalten
    End Sub
    ''' <summary>
    ''' Opens the formula dialog for the box that belongs to the clicked FX button. The result goes
    ''' back into that box and is checked for which tables it uses. If accepted, its used
    ''' identifiers are stored as a program parameter, then the preview is refreshed.
    ''' </summary>
    Public Sub FXButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim BoolWert As Boolean = False
        Dim FeldArt As String = ""
        Dim FormularText As String = ""
        Dim FXButtonName As String

        FXButtonName = CType(sender, System.Windows.Forms.Button).Name.ToString
        For Each ctl In AlleControls
            ' Maps the clicked FX button to its text box by swapping the first three characters.
            ' For example "CmdImport_Gewicht" becomes "txt" & "import_gewicht", which is
            ' "txtimport_gewicht". That box becomes AktuellesControl here, because FeldGotFocus
            ' leaves it unchanged while no sample position is loaded.
            If ctl.Name.ToLower = "txt" & Mid(FXButtonName.ToLower, 4) Then
                AktuellesControl = ctl
                ctl.Focus()
                Exit For
            End If
        Next

        Dim accFieldsTypeSet As LlFieldType

        ' Check für besonderes Control setzen
        Dim AktTextBoxControlName As String = DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Name.ToLower
        ' The expected result type follows the field: Boolean for the two yes/no conditions,
        ' numeric for the listed amount and code fields, and text for every other box.
        Select Case AktTextBoxControlName
            Case "txtimport_vorgangbedingung"
                accFieldsTypeSet = LlFieldType.Boolean
            Case "txtimport_artikelnichtmelden"
                accFieldsTypeSet = LlFieldType.Boolean
            Case "txtimport_gewicht"
                accFieldsTypeSet = LlFieldType.Numeric
            Case "txtimport_gpreis"
                accFieldsTypeSet = LlFieldType.Numeric
            Case "txtimport_waehrfakt"
                accFieldsTypeSet = LlFieldType.Numeric
            Case "txtimport_geschäftsart"
                accFieldsTypeSet = LlFieldType.Numeric
            Case "txtimport_zielland"
                accFieldsTypeSet = LlFieldType.Numeric
            Case "txtimport_masseinheit"
                accFieldsTypeSet = LlFieldType.Numeric
            Case Else
                accFieldsTypeSet = LlFieldType.Text
        End Select

        ' Both options are set before the dialog is opened, so they apply to it.
        LL.Core.LlSetOption(LlOption.HelpAvailable, 0)
        LL.Core.LlSetOption(LlOption.SortVariables, 0)

        FormularText = DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Text
        Try
            ' For "TxtImport_Gewicht" Mid from the fourth character gives "Import_Gewicht", which
            ' is passed to LlDlgEditLine as its fourth argument.
            FeldArt = Mid(DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Name, 4)
        Catch ex As Exception
            FeldArt = "Feldzuweisung"
        End Try


        ' Die LL.Fields Collection zuvor löschen
        LL.Fields.Clear()

        BoolWert = False
        Try
            ' The edited formula comes back in FormularText. Any exception from here on is
            ' logged and shown by the Catch below.
            LL.Core.LlDlgEditLine(Me.Handle, FormularText, accFieldsTypeSet, FeldArt, BoolWert)

            ' Each Chr(164) in the returned text is turned into a line break before the formula is
            ' written back into the box.
            FormularText = FormularText.Replace(Chr(164), vbNewLine)

            ' Setting the text raises TextChanged, so the preview may update here already; the
            ' explicit SetVorschau call at the end covers the case where the text did not change.
            DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Text = FormularText

            Dim LLUsedIdentifierList As String

            ' The checks are substring tests on the lowercased identifier list. Condition,
            ' business type, currency factor and target country must not use article or position
            ' fields. Statistics number, origin country, weight, unit, price, origin region and
            ' do-not-report must not use document header fields. For example, ARTIKEL.SEL3 in the
            ' target country formula gives a message.
            If AktuellesControl.Name.ToLower.StartsWith("txtimport") Then
                LLUsedIdentifierList = LL_Get_UsedIdentifierslist(FormularText)

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_vorgangbedingung") Then
                    If LLUsedIdentifierList.ToLower.Contains("artikel.") Or LLUsedIdentifierList.ToLower.Contains("vorgangpositionarchiv.") Then
                        Meldung = "Bei der 'Vorgangbedingung' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                        MessageBox.Show(Meldung)
                        ' This marker records the rejection; the formula stays in the box, but the
                        ' check below then skips storing its identifier list.
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_geschäftsart") Then
                    If LLUsedIdentifierList.ToLower.Contains("artikel.") Or LLUsedIdentifierList.ToLower.Contains("vorgangpositionarchiv.") Then
                        Meldung = "Bei der 'Geschäftsart' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_waehrfakt") Then
                    If LLUsedIdentifierList.ToLower.Contains("artikel.") Or LLUsedIdentifierList.ToLower.Contains("vorgangpositionarchiv.") Then
                        Meldung = "Beim Feld 'Währungsfaktor' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_zielland") Then
                    If LLUsedIdentifierList.ToLower.Contains("artikel.") Or LLUsedIdentifierList.ToLower.Contains("vorgangpositionarchiv.") Then
                        Meldung = "Beim Feld 'Zielland' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_statwarnr") Then
                    If LLUsedIdentifierList.ToLower.Contains("vorgangarchiv.") Then
                        Meldung = "Bei dem Feld 'Stat. Warennummer' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_ursprungsland") Then
                    If LLUsedIdentifierList.ToLower.Contains("vorgangarchiv.") Then
                        Meldung = "Bei dem Feld 'Ursprungsland' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_gewicht") Then
                    If LLUsedIdentifierList.ToLower.Contains("vorgangarchiv.") Then
                        Meldung = "Bei dem Feld 'Gewicht' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_ursprungsregion") Then
                    If LLUsedIdentifierList.ToLower.Contains("vorgangarchiv.") Then
                        Meldung = "Bei dem Feld 'Ursprungsregion' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_masseinheit") Then
                    If LLUsedIdentifierList.ToLower.Contains("vorgangarchiv.") Then
                        Meldung = "Bei dem Feld 'Masseinheit' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_gpreis") Then
                    If LLUsedIdentifierList.ToLower.Contains("vorgangarchiv.") Then
                        Meldung = "Bei dem Feld 'Gesamtpreis' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                If AktuellesControl.Name.ToLower.StartsWith("txtimport_artikelnichtmelden") Then
                    If LLUsedIdentifierList.ToLower.Contains("vorgangarchiv.") Then
                        Meldung = "Bei dem Feld 'Artikel nicht melden' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                        MessageBox.Show(Meldung)
                        LLUsedIdentifierList = "FEHLERFEHLERFEHLER"
                    End If
                End If

                ' The parameter name comes from the box name, e.g. "TxtImport_Gewicht" gives
                ' "Import_Gewicht_USED"; FeldLostFocus stores under the same name.
                If LLUsedIdentifierList <> "FEHLERFEHLERFEHLER" Then FBSetProgrammParameter(Mid(AktuellesControl.Name, 4) & "_USED", FBProgramParameterType.STRING, LLUsedIdentifierList, "APPPARAMETER", Nothing)
            End If
            SetVorschau()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Warenimport FXButtonClick " & ex.Message)
            MessageBox.Show("Die Formel konnte nicht übernommen werden: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a VORGABE table of number, short name and name from every record of BPVorgangarten
    ''' and shows it in frmRelationenEigen next to the main form.
    ''' </summary>
    Private Sub CmdVorgangarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVorgangarten.Click
        Dim NeueZeile As DataRow

        Cursor.Current = Cursors.WaitCursor

        ' RelationenEigenDataset füllen
        '-----------------------------------------------
        Try
            ' The table is dropped first so each click starts from fresh columns and rows; the
            ' exception when no such table exists yet is ignored.
            RelationenEigenDataset.Tables.Remove("VORGABE")
        Catch ex As Exception
        End Try

        RelationenEigenDataset.Tables.Add("VORGABE")

        RelationenEigenDataset.Tables.Item("VORGABE").Columns.Add("NR", GetType(System.String))
        RelationenEigenDataset.Tables.Item("VORGABE").Columns.Add("KUBEZ", GetType(System.String))
        RelationenEigenDataset.Tables.Item("VORGABE").Columns.Add("BEZ", GetType(System.String))

        ' Cancelling a range lets First/Next list all document types, not just an earlier range.
        If BPVorgangarten.IsRanged Then BPVorgangarten.CancelRange()
        BPVorgangarten.First()

        Do While Not BPVorgangarten.Eof
            NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
            NeueZeile.Item("NR") = StringNOTDBNull(BPVorgangarten.Fields("NR").Text, "")
            NeueZeile.Item("KUBEZ") = StringNOTDBNull(BPVorgangarten.Fields("KUBEZ").Text, "")
            NeueZeile.Item("BEZ") = StringNOTDBNull(BPVorgangarten.Fields("BEZ").Text, "")
            RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
            BPVorgangarten.Next()
        Loop

        Try
            ' Closing a shown instance before Show lets the list window open again with the table
            ' just built; failures of Close are ignored.
            frmRelationenEigen.Close()
        Catch ex As Exception
        End Try

        frmRelationenEigen.Show()

        Try
            ' Places the window at the main form's left edge and 100 pixels below its top;
            ' placement failures are ignored.
            frmRelationenEigen.Left = FrmHauptform.Left
            frmRelationenEigen.Top = FrmHauptform.Top + 100
        Catch ex As Exception
        End Try

        Cursor.Current = Cursors.Default
        frmRelationenEigen.BringToFront()
    End Sub

    ''' <summary>
    ''' Fills VORGABE with a fixed list of business type codes and texts, without the short name
    ''' column, and shows it the same way; "11" is also the default of the business type field.
    ''' </summary>
    Private Sub CmdGeschäftsarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGeschäftsarten.Click
        Dim NeueZeile As DataRow

        ' RelationenEigenDataset füllen
        '-----------------------------------------------
        Try
            RelationenEigenDataset.Tables.Remove("VORGABE")
        Catch ex As Exception
        End Try

        RelationenEigenDataset.Tables.Add("VORGABE")

        RelationenEigenDataset.Tables.Item("VORGABE").Columns.Add("NR", GetType(System.String))
        RelationenEigenDataset.Tables.Item("VORGABE").Columns.Add("BEZ", GetType(System.String))

        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "11" : NeueZeile.Item("BEZ") = "Endgültiger Kauf/Verkauf"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "12" : NeueZeile.Item("BEZ") = "Ansichts- oder Probesendungen, Sendungen mit Rückgaberecht und Kommissionsgeschäfte (einschließlich Konsignationslager)"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "13" : NeueZeile.Item("BEZ") = "Kompensationsgeschäfte (Tauschhandel)"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "14" : NeueZeile.Item("BEZ") = "Verkauf an Privatpersonen"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "15" : NeueZeile.Item("BEZ") = "Finanzierungsleasing (Mietkauf)"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "21" : NeueZeile.Item("BEZ") = "Rücksendung von Waren"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "22" : NeueZeile.Item("BEZ") = "Ersatz für zurückgesandte Waren"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "23" : NeueZeile.Item("BEZ") = "Ersatz (z.B. wegen Garantie) für nicht zurückgesandte Waren"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "31" : NeueZeile.Item("BEZ") = "Warenlieferungen im Rahmen von durch die Europäische Gemeinschaft ganz oder teilweise finanzierten Hilfsprogrammen"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "32" : NeueZeile.Item("BEZ") = "andere Hilfslieferungen öffentlicher Stellen"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "33" : NeueZeile.Item("BEZ") = "sonstige Hilfslieferungen (von Privaten oder von nicht öffentlichen Stellen)"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "34" : NeueZeile.Item("BEZ") = "sonstige Geschäfte"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "41" : NeueZeile.Item("BEZ") = "Warensendung zur Lohnveredelung, ausgenommen die unter den Schlüsselnummern 71 und 72 zu erfassenden Warensendungen"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "51" : NeueZeile.Item("BEZ") = "Warensendung nach Lohnveredelung, ausgenommen die unter den Schlüsselnummern 71 und 72 zu erfassenden Warensendungen"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "63" : NeueZeile.Item("BEZ") = "Warensendungen zur Reparatur und Wartung gegen Entgelt"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "64" : NeueZeile.Item("BEZ") = "Warensendungen zur Reparatur und Wartung ohne Entgelt"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "65" : NeueZeile.Item("BEZ") = "Warensendungen nach Reparatur und Wartung gegen Entgelt"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "66" : NeueZeile.Item("BEZ") = "Warensendungen nach Reparatur und Wartung ohne Entgelt"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "71" : NeueZeile.Item("BEZ") = "für militärische Zwecke"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "72" : NeueZeile.Item("BEZ") = "für zivile Zwecke (z.B. Airbus, ausgenommen die unter Schlüsselnummer 11 bis 15 zu erfassenden Geschäfte)"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "81" : NeueZeile.Item("BEZ") = "Lieferungen von Baumaterial und Ausrüstungen im Rahmen von Bau- und Anlagebauarbeiten als Teil eines Generalvertrags"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "93" : NeueZeile.Item("BEZ") = "vorübergehende Warenverkehre über 24 Monate (z.B: Mietkauf oder Operate-Leasing), ausgenommen die unter den Schlüsselnummern"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "99" : NeueZeile.Item("BEZ") = "nicht anderweitig erfasst"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)

        Try
            frmRelationenEigen.Close()
        Catch ex As Exception
        End Try

        frmRelationenEigen.Show()

        Try
            frmRelationenEigen.Left = FrmHauptform.Left
            frmRelationenEigen.Top = FrmHauptform.Top + 100
        Catch ex As Exception
        End Try

        frmRelationenEigen.BringToFront()

    End Sub

    ''' <summary>
    ''' On leaving an enabled TxtImport box, its used identifiers are stored under the same
    ''' "&lt;name from fourth character&gt;_USED" parameter as in FXButtonClick; no table check runs
    ''' here, and disabled boxes are skipped.
    ''' </summary>
    Private Sub FeldLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CType(sender, System.Windows.Forms.TextBox).Name.ToUpper.StartsWith("TXTIMPORT") _
           AndAlso CType(sender, System.Windows.Forms.TextBox).Enabled Then
            Dim LLUsedIdentifierList As String

            FBSetProgrammParameter(Mid(DirectCast(sender, System.Windows.Forms.TextBox).Name, 4) & "_USED", FBProgramParameterType.STRING, _
                                 LL_Get_UsedIdentifierslist(CType(sender, System.Windows.Forms.TextBox).Text), "APPPARAMETER", Nothing)

        End If

    End Sub
    ''' <summary>
    ''' Opens the formula assistant, then hands it the current condition formula and a caption; this
    ''' button is kept out of FXButtonClick by the MAGIC test in Shown.
    ''' </summary>
    Private Sub CmdImport_Magic_Vorgangbedingung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDImport_Magic_Vorgangbedingung.Click
        FrmFormelAssistent.Show()
        'Nur Übergabefeld benennen
        FrmFormelAssistent.TxtFXFormel.Text = TxtImport_Vorgangbedingung.Text
        FrmFormelAssistent.Text = "Bedingung, die erfüllt sein muss, dass ein importierter Artikel zu melden ist."

    End Sub

    ''' <summary>
    ''' Copies the default from TxtVorgabe into the current box, which raises TextChanged and
    ''' updates the preview.
    ''' </summary>
    Private Sub CmdVorgabe_Click(sender As Object, e As EventArgs) Handles CmdVorgabe.Click
        DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Text = TxtVorgabe.Text

        ' For do-not-report, Replacestr is given the placeholder Artikel.SELx and the statistics
        ' number box's text, so with "ARTIKEL.SEL3" there the default starts
        ' "if(NullSafe(ARTIKEL.SEL3)="""",true,".
        If DirectCast(AktuellesControl, System.Windows.Forms.TextBox).Name.ToUpper = "TXTIMPORT_ARTIKELNICHTMELDEN" Then
            TxtImport_ArtikelNichtMelden.Text = Replacestr(
                                        TxtImport_ArtikelNichtMelden.Text,
                                        "Artikel.SELx",
                                        TxtImport_StatWarNr.Text)
        End If
    End Sub

    ''' <summary>
    ''' Shows a fixed list of article type numbers and names the same way; 10, 20, 40, 50, 80 and 90
    ''' are the article types excluded in the default do-not-report formula.
    ''' </summary>
    Private Sub CmdArtikelarten_Click(sender As Object, e As EventArgs) Handles CmdArtikelarten.Click
        Dim NeueZeile As DataRow

        ' RelationenEigenDataset füllen
        '-----------------------------------------------
        Try
            RelationenEigenDataset.Tables.Remove("VORGABE")
        Catch ex As Exception
        End Try

        RelationenEigenDataset.Tables.Add("VORGABE")

        RelationenEigenDataset.Tables.Item("VORGABE").Columns.Add("NR", GetType(System.String))
        RelationenEigenDataset.Tables.Item("VORGABE").Columns.Add("BEZ", GetType(System.String))

        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "0" : NeueZeile.Item("BEZ") = "Standardartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "1" : NeueZeile.Item("BEZ") = "Artikel mit Stückliste (Leistung)"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "2" : NeueZeile.Item("BEZ") = "Artikel mit Varianten und Stückliste"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "5" : NeueZeile.Item("BEZ") = "Variantenartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "10" : NeueZeile.Item("BEZ") = "Frachtartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "20" : NeueZeile.Item("BEZ") = "Floskel- / Textartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "30" : NeueZeile.Item("BEZ") = "Servicevertragsartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "40" : NeueZeile.Item("BEZ") = "Gutscheinartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "50" : NeueZeile.Item("BEZ") = "Pfandartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "70" : NeueZeile.Item("BEZ") = "Rabattartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "80" : NeueZeile.Item("BEZ") = "Zuschlagsartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)
        NeueZeile = RelationenEigenDataset.Tables.Item("VORGABE").NewRow
        NeueZeile.Item("NR") = "90" : NeueZeile.Item("BEZ") = "Teilzahlungsartikel"
        RelationenEigenDataset.Tables.Item("VORGABE").Rows.Add(NeueZeile)

        Try
            frmRelationenEigen.Close()
        Catch ex As Exception
        End Try

        frmRelationenEigen.Show()

        Try
            frmRelationenEigen.Left = FrmHauptform.Left
            frmRelationenEigen.Top = FrmHauptform.Top + 100
        Catch ex As Exception
        End Try

        frmRelationenEigen.BringToFront()
    End Sub

    ''' <summary>
    ''' Only writes a log entry when the form loads; the setup work happens in Shown.
    ''' </summary>
    Private Sub FrmWarenimport_Load(sender As Object, e As EventArgs) Handles Me.Load
        Protokoll.WriteEntry("Modul Einstellungen Warenimport wurde aufgerufen", 999)
    End Sub
End Class
