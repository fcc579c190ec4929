' Settings form for the goods-export report: each TxtExport box holds one formula, and the form
' previews its value against a chosen sample document, position and article from the archive. On
' show it restores the saved boxes, lists up to 10 archived documents and wires focus, key, text
' and FX-button handlers onto the TxtExport and CmdExport controls. Picking a document (after a
' one-second pause) fills the position list, and picking a position loads the document, position
' and article data and enables the editing controls. The light-green backgrounds of the two sample
' combos serve as the flag that a valid sample is loaded. Leaving a box or confirming a formula in
' the FX dialog stores the list of identifiers that formula uses.
Imports combit.ListLabel19

Public Class FrmWarenexport

    ''' <summary>
    ''' Document number of the last sample whose article and data were loaded; compared in
    ''' ComboBPVorschauDemoPosNr_Textchange so that picking the same sample again skips the reload.
    ''' </summary>
    Private AktuelleDemoBelegNr As String = ""
    ''' <summary>
    ''' Line number of the last loaded sample position, paired with AktuelleDemoBelegNr; it is
    ''' cleared when a position lookup fails, so the next attempt reloads.
    ''' </summary>
    Private AktuelleDemoPosNr As String = ""
    ''' <summary>
    ''' Flat list of the form's controls, filled in Shown; the focus handler, the FX buttons and the
    ''' colour reset all search this list instead of walking the control tree again.
    ''' </summary>
    Private AlleControls As New ArrayList
    ''' <summary>
    ''' The TxtExport box that the preview, the FX dialog and the default-formula button act on;
    ''' Shown presets it to the Vorgangbedingung box so these work before any box has had focus.
    ''' </summary>
    Private AktuellesControl As Control


    ''' <summary>
    ''' Saves every form field under the APPPARAMETER key, which Shown reads back through
    ''' Pure_Formularfelder_Laden.
    ''' </summary>
    Private Sub FrmWarenexport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'SchlieÃŸen
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Prepares the form each time it is shown: it resets the sample state, restores saved fields,
    ''' fills the sample document list, attaches handlers and previews the condition formula.
    ''' </summary>
    Private Sub FrmWarenexport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim AnzahlGeladenenVorgaenge As Integer = 0
        Dim Demovorgangsbezeichnung As String = ""

        ' The wait cursor stays until the last line of this method, which covers the archive scan
        ' and the first preview.
        Cursor = Cursors.WaitCursor

        'Evtl.falsch eingeaddete Demobelegnr und Demoposnr zurücksetzen
        AktuelleDemoBelegNr = ""
        ' Clearing both values makes the first position selection always reload the article and
        ' data, because the comparison in ComboBPVorschauDemoPosNr_Textchange then sees a change.
        AktuelleDemoPosNr = ""

        'Evtl. Hinweiszeile evtl. verbliebener Hinweise löschen
        LblHinweis.Text = ""

        'Lade alle eingegebenen Felder - sind ja wie immer, eine lokale Einstellung
        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        'Ladenfunktion. Lade bis zu 10 Demovorgänge
        ComboVorschauDemoBelegNr.Items.Clear()
        ' Any range left on the archive cursor is cancelled first, so First and the RecordCount
        ' test look at the whole archive, not at a filtered part.
        With BPVorgangarchiv
            If .IsRanged Then .CancelRange()
            .First()
            ' An empty archive leaves the combo empty, and then the fields can never be enabled,
            ' because no sample document can be chosen.
            If (.RecordCount = 0) Then
                MessageBox.Show("Bitte erstellen Sie einen Vorgang der im Archiv liegt!")
            Else
                ' Reads at most 10 documents, in cursor order from the first record; the loop also
                ' stops at end of file if the archive holds fewer.
                While (.Eof = False And AnzahlGeladenenVorgaenge < 10)

                    ' Each entry is shown as "BelegNr - Suchbeg", e.g. "1234 - Mueller"; the
                    ' lookups later cut everything from the first " - " onward to get back "1234".
                    Demovorgangsbezeichnung = StringNOTDBNull(BPVorgangarchiv.Fields("BelegNr").Text, "") + " - " + StringNOTDBNull(BPVorgangarchiv.Fields("Suchbeg").Text, "")
                    ComboVorschauDemoBelegNr.Items.Add(Demovorgangsbezeichnung)

                    AnzahlGeladenenVorgaenge += 1
                    .Next()
                End While
            End If
        End With
        Try
            ' Selecting the first entry raises SelectedIndexChanged, which starts the one-second
            ' timer and so loads that document's positions without a click; a text already
            ' restored in the combo is left as it is.
            If ComboVorschauDemoBelegNr.Text = "" And ComboVorschauDemoBelegNr.Items.Count > 0 Then ComboVorschauDemoBelegNr.SelectedIndex = 0
        Catch ex As Exception

        End Try


        ' Ereignisse den Export-Textboxen hinzufügen
        AlleControls = AllControls(Me)

        ' The handlers are attached after Pure_Formularfelder_Laden has run, so restoring the box
        ' texts does not yet trigger previews or identifier saving.
        For Each ctl As Control In AlleControls
            ' Only controls whose name starts with TXTEXPORT, in any case, get the four dynamic
            ' handlers; any other text box on the form is left alone.
            If ctl.Name.ToUpper.StartsWith("TXTEXPORT") Then
                AddHandler ctl.GotFocus, AddressOf FeldGotFocus
                AddHandler ctl.LostFocus, AddressOf FeldLostFocus
                AddHandler ctl.KeyDown, AddressOf FeldKeyDown
                AddHandler ctl.TextChanged, AddressOf FeldTextChanged
            End If

            'Alle weiteren Buttons, die Formeln abfragen
            If ctl.Name.ToUpper.StartsWith("CMDEXPORT") And Not ctl.Name.ToUpper.Contains("MAGIC") Then AddHandler ctl.Click, AddressOf FXButtonClick
            ' Sets the starting target for the preview and FX dialog to the condition box,
            ' matching the Select at the end of this method.
            If ctl.Name.ToUpper = "TXTEXPORT_VORGANGBEDINGUNG" Then AktuellesControl = ctl

        Next
        'Vorschau updaten
        If TxtExport_Vorgangbedingung.Text <> "" And mdlBP_LL_Felder.BP_LL_Datensatzfelder_Eingelesen <> "" Then
            Try
                ' The result of EvaluateExpression is shown with each ¶ turned into a line break;
                ' a formula that throws is shown as an error text on a pink background.
                LblVorschau.Text = Replacestr(CStr(LL.EvaluateExpression(TxtExport_Vorgangbedingung.Text, False)), "¶", vbNewLine)
                LblVorschau.BackColor = Color.LightCyan
            Catch ex As Exception
                LblVorschau.Text = "<FEHLER IN DER FORMEL!>"
                LblVorschau.BackColor = Color.Pink
            End Try
        Else
            LblVorschau.Text = ""
        End If
        ' Giving the condition box focus raises FeldGotFocus, which fills the hint text and the
        ' default-formula box for that field.
        TxtExport_Vorgangbedingung.Select()

        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Ereignis, welches vorkommt, wenn ein Feld GotFocus bekommt.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FeldGotFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs on entry into a TxtExport box: it refuses to help until a valid sample is loaded,
        ' then highlights the box, makes it the current target, previews its formula and shows the
        ' field's hint and default formula.
        Dim lblHinweisText As String
        Dim VorgabeText As String

        ' The cast assumes the sender is a TextBox; only TxtExport controls get this handler, and
        ' the name test guards the rest.
        If CType(sender, TextBox).Name.ToUpper.StartsWith("TXTEXPORT") Then

            'Prüfung ob eine Testvorgang und Vorgangposition ausgewählt wurde
            If ComboVorschauDemoBelegNr.BackColor <> Color.LightGreen Then
                ' The light-green colour is set only by a successful document lookup in
                ' ComboVorschauDemoBelegNr_TextChanged, so any other colour means no valid sample
                ' document.
                LblHinweis.Text = "Kein Mustervorgang ausgewählt - keine Angaben möglich ! Wählen Sie einen Mustervorgang aus, dann kommen hier weitere Informationen!"
                LblHinweis.Visible = True
                Exit Sub
            ElseIf ComboVorschauDemoPosNr.BackColor <> Color.LightGreen Then
                ' Likewise the position combo turns light green only after
                ' ComboBPVorschauDemoPosNr_Textchange found the position and its article.
                LblHinweis.Text = "Kein Musterposition ausgewählt - keine Angaben möglich ! Wählen Sie eine Position aus dem Vorgang aus, dann kommen hier weitere Informationen!"
                LblHinweis.Visible = True
                Exit Sub
            End If

            'Alle TXTEXPORT auf weiß setzen.
            For Each ctl In AlleControls
                ' Resetting all boxes to white first ensures that only the one box with focus is
                ' green.
                If ctl.Name.ToUpper.StartsWith("TXTEXPORT") Then CType(ctl, TextBox).BackColor = Color.White
            Next

            'Actives Field grün setzen. 
            CType(sender, TextBox).BackColor = Color.LightGreen

            ' From here on SetVorschau, the FX buttons and the default-formula button work on this
            ' box.
            AktuellesControl = sender


            'Preview erneuern
            If CType(sender, TextBox).Text <> "" Then
                Try
                    ' Same preview rule as in Shown: ¶ becomes a line break, and a formula that
                    ' throws shows the error text on pink.
                    LblVorschau.Text = Replacestr(CStr(LL.EvaluateExpression(CType(sender, TextBox).Text, False)), "¶", vbNewLine)
                    LblVorschau.BackColor = Color.LightCyan
                Catch ex As Exception
                    LblVorschau.Text = "<FEHLER IN DER FORMEL!>"
                    LblVorschau.BackColor = Color.Pink
                End Try
            Else
                LblVorschau.Text = ""
            End If


            'Hinweistext für das Active Control anzeigen.
            VorgabeText = ""
            lblHinweisText = ""
            ' Each known field gets a hint text and a default formula; a box whose name has no
            ' case here keeps both empty and leaves CmdVorgabe as it was.
            Select Case CType(sender, TextBox).Name.ToLower
                Case "txtexport_vorgangbedingung"
                    lblHinweisText = "Geben Sie hier die Bedingung an, die ein Vorgang haben muss, damit er überhaupt gemeldet wird." + vbNewLine
                    lblHinweisText = lblHinweisText + "Das ist beispielsweise die Vorgangart aber insbesondere das Land in das die Ware geliefert wurde." + vbNewLine
                    lblHinweisText = lblHinweisText + "Als Ergebnis muss true (melden) oder false (nicht melden) rauskommen."
                    ' For the condition field the default box only holds advice, so the button
                    ' that would copy it into the field is hidden.
                    VorgabeText = "Klicken Sie auf den Magicbutton - da kann man die Formel mit einem Assistenten zusammensetzen."
                    CmdVorgabe.Visible = False
                Case "txtexport_waehrfakt"
                    lblHinweisText = "Wenn Sie Waren mit einer anderen Währung als Euro fakturieren, dann ist hier der jeweilige Fremdwährungsfaktor gegenüber dem Euro zu hinterlegen." + vbNewLine
                    lblHinweisText = lblHinweisText + "Wenn Sie nur mit Euro fakturieren muss hier eine 1 stehen."
                    ' Default currency factor: 1 when either factor field is 0 or null, else
                    ' BaWFak divided by FrWFak; e.g. BaWFak 1 and FrWFak 0.5 give 2.
                    VorgabeText = "If (NullSafe(VORGANGARCHIV.BaWFak) = 0, 1," + vbNewLine
                    VorgabeText = VorgabeText + "If (NullSafe(VORGANGARCHIV.FrWFak) = 0, 1," + vbNewLine
                    VorgabeText = VorgabeText + "VORGANGARCHIV.BaWFak / VORGANGARCHIV.FrWFak))"
                    CmdVorgabe.Visible = True
                Case "txtexport_statwarnr"
                    lblHinweisText = "Geben Sie hier das Feld an, in dem die stat. Warennummer steht." + vbNewLine
                    lblHinweisText = lblHinweisText + "Da dieses Feld nicht in der Vorgangposition steht kommt es normalerweise direkt aus einem Selektionsfeld des Artikels."
                    ' The default holds the placeholder SELx and advice text, not a valid formula,
                    ' so CmdVorgabe is hidden for this field.
                    VorgabeText = "NullSafe(ARTIKEL.SELx) - wobei das x die Selektionsfeldnummer angibt - über FX Button zuweisen!"
                    CmdVorgabe.Visible = False
                Case "txtexport_ursprungsland"
                    lblHinweisText = "Geben Sie hier das Selektionsfeld des Artikels an in dem das Ursprungsland steht." + vbNewLine
                    lblHinweisText = lblHinweisText + "Da dieses Feld nicht in der Vorgangposition steht kommt es normalerweise direkt aus einem Selektionfeld des Artikels." + vbNewLine
                    lblHinweisText = lblHinweisText + "Das Ursprungsland muss das Länderkürzel (2 Stellen) enthalten - z.B. DE für Deutschland" + vbNewLine + vbNewLine
                    lblHinweisText = lblHinweisText + "IDES Anleitung: " + vbNewLine
                    lblHinweisText = lblHinweisText + "Bei der Versendung ist die Angabe des ausl. Ursprungslandes freiwillig und bei Waren mit deutschem Ursprung ist keine Angabe erforderlich. Anzugeben ist das Land, in dem die Waren vollständig gewonnen oder hergestellt worden sind. Sind an der Herstellung einer Ware zwei oder mehr Länder beteiligt, so ist das Ursprungsland das Land, in dem die letzte wesentliche Be- oder Verarbeitung stattgefunden hat, sofern diese in einem dazu eingerichteten Unternehmen vorgenommen worden ist und zur Herstellung eines neuen Erzeugnisses geführt hat oder eine bedeutende Herstellungsstufe darstellt. Ist das Ursprungsland unbekannt, so ist der Versendungsmitgliedstaat anzugeben."
                    ' Default origin country: the article selection field, or DE when that field
                    ' is empty; SELx has to be replaced by the real field number by hand.
                    VorgabeText = "If(NullSafe(ARTIKEL.SELx)="""",""DE"",NullSafe(ARTIKEL.SELx))"
                    CmdVorgabe.Visible = True
                Case "txtexport_ursprungsregion"
                    lblHinweisText = "Geben Sie hier das Selektionsfeld des Artikels an in dem die Ursprungsregion steht." + vbNewLine
                    lblHinweisText = lblHinweisText + "Da dieses Feld nicht in der Vorgangposition steht kommt es normalerweise direkt aus einem Selektionsfeld des Artikels." + vbNewLine + vbNewLine
                    lblHinweisText = lblHinweisText + "IDES Anleitung: " + vbNewLine
                    lblHinweisText = lblHinweisText + "Die Ursprungsregion ist das Bundesland, in dem die Waren hergestellt, montiert, zusammengesetzt oder bearbeitet wurden. Ist der Ursprung nicht mehr zu ermitteln, ist die Ländernummer des Bundeslandes anzugeben, aus dem die Ware versandt wurde. Für Waren mit ausländischem Ursprung ist die Schlüssel-Nr. '99' einzutragen."
                    VorgabeText = "NullSafe(ARTIKEL.SELx) - wobei das x die Selektionsfeldnummer angibt - über FX Button zuweisen!"
                    CmdVorgabe.Visible = False
                Case "txtexport_gewicht"
                    lblHinweisText = "Geben Sie hier das Feld an, In dem das Gesamtgewicht der Position steht." + vbNewLine
                    lblHinweisText = lblHinweisText + "Das kann aus der Vorgangposition oder aus dem Artikel gezogen werden." + vbNewLine
                    lblHinweisText = lblHinweisText + "Achten Sie darauf: Das Gewicht sollte als Kilogramm übernommen werden - gegebenenfalls muss es umgerechnet werden." + vbNewLine + vbNewLine
                    lblHinweisText = lblHinweisText + "IDES Anleitung: " + vbNewLine
                    lblHinweisText = lblHinweisText + "Anzugeben ist die Eigenmasse der im Feld 'Warenbezeichnung' beschriebenen Ware In vollen kg. Unter Eigenmasse versteht man die Masse der Ware ohne alle Umschließungen. Die Angaben sind auf volle kg auf- oder abzurunden. Wird uf '0' abgerundet ist '0' einzugeben. Die Angabe der Eigenmasse ist ab dem Bezugszeitraum Januar 2010 nicht erforderlich, wenn gemäß Warenverzeichnis für die Außenhandelsstatistik bei der verwendeten Warennummer eine 'Besondere Maßeinheit' anzugeben ist. Weitere Informationen finden Sie im Leitfaden zur Intrahandelsstatistik. Über den hinter dem Eingabefeld befindlichen Button kann man eine Formel zur Berechnung der 'Eigenmasse' auswählen.Die Berechnungsformeln können unter dem Menüpunkt 'Stammdaten/Bearbeiten/Berechnungen' im Programm hinterlegt werden."
                    VorgabeText = "Nullsafe(VORGANGPOSITIONARCHIV.Gew)"
                    CmdVorgabe.Visible = True
                Case "txtexport_masseinheit"
                    lblHinweisText = "Geben Sie hier an, aus welchem Feld die Menge kommt (gesonderte Maßeinheit)" + vbNewLine + vbNewLine
                    lblHinweisText += "IDES Anleitung: " + vbNewLine
                    lblHinweisText += "Anzugeben ist die Menge in der 'Besonderen Maßeinheit', wenn im Warenverzeichnis eine Maßeinheit gefordert wird (z.B. Liter, Stück). Im Programm wird dies automatisch neben dem Merkmal 'Einheit' angezeigt. Die Angaben sind auf die volle Maßeinheit auf- oder abzurunden. Wird auf '0' abgerundet ist '0' einzugeben."
                    VorgabeText = "Nullsafe(VORGANGPOSITIONARCHIV.BuchMge)"
                    CmdVorgabe.Visible = True


                Case "txtexport_ustidnr"
                    lblHinweisText = "Geben Sie hier an, aus welchem Feld die USt-IdNr. kommt. Wenn Sie an Privatkunden verkaufen, die keine USt.-IdNr. haben, dann muss die Formel: QN999999999999  ergeben" & vbCr & vbLf & "Wenn Sie gar nicht an Privatpersonen verkaufen, dann MUSS es eine UstdIDNr geben. In dem Fall follte die Feldzuweisung nur 'Nullsafe(VORGANGARCHIV.UStId)' sein, um Fehler zu entdecken " & vbCr & vbLf
                    lblHinweisText += "IDES Anleitung: " & vbCr & vbLf
                    lblHinweisText += "Anzugeben ist die Umsatzsteuer-Identifikationsnummer (USt-IdNr.) des Handelspartners im Bestimmungsmitgliedsstaat. Im Falle eines innergemeinschaftlichen Dreiecksgeschäfts nach § 25b UStG (das deutsche Unternehmen ist erster Lieferer) ist die USt-IdNr. des Warenempfängers im Bestimmungsland (Erfassung der physischen Warenbewegung) anzugeben. Sollte diese nicht bekannt sein, ist das Länderkürzel des Landes des Rechnungsempfängers in Verbindung mit einer fiktiven Ziffernfolge von zwölfmal der Zahl '9' anzugeben (z.B.: FR999999999999)."
                    ' Default VAT ID: the document's UStId, or the fixed value QN999999999999 from
                    ' the hint text when it is empty.
                    VorgabeText = "if(Nullsafe(VORGANGARCHIV.UStId)="""",'QN999999999999',Nullsafe(VORGANGARCHIV.UStId))"
                    CmdVorgabe.Visible = True
                Case "txtexport_geschäftsart"
                    lblHinweisText = "Geben Sie hier die Geschäftsart an - also ob es sich um einen Verkauf oder evtl. eine Retoure handelt." + vbCr + vbLf + "Je nach Vorgangart kann man hier eine Formel hinterlegen - üblicherweise ist es die Zahl 11" + vbCr + vbLf + vbCr + vbLf
                    lblHinweisText += "IDES Anleitung: " & vbCr & vbLf
                    lblHinweisText += "Anzugeben ist die Art des Geschäfts gemäß der Auswahlliste. Es handelt sich hierbei um eine Angabe über bestimmte Klauseln des Geschäftsvertrages."
                    VorgabeText = "11"
                    CmdVorgabe.Visible = True
                Case "txtexport_artikelnichtmelden"
                    lblHinweisText = "Einige Artikel müssen gar nicht gemeldet werden. Geben Sie hier das Merkmal an, das der Artikel hat." + vbCr + vbLf + "Als Ergebnis muss True (nicht melden) oder False (melden) rauskommen. Ausschluß beispielsweise durch StatNr 99999999 oder StatNr leer" + vbCr + vbLf + "oder wenn es kein Standardartikel ist o.ä."
                    ' The default nests nine If levels, so it closes with nine parentheses; it
                    ' yields True (do not report) for an empty or 99999999 selection field, a
                    ' variant article, or article types 90, 80, 50, 40, 20 and 10, else False.
                    VorgabeText = "if(NullSafe(Artikel.SELx)="""",true," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.SELx)=""99999999"",True," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.VariantenKz)=True,True," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.ArtikelArt)=90,true," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.ArtikelArt)=80,true," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.ArtikelArt)=50,true," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.ArtikelArt)=40,true," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.ArtikelArt)=20,true," & vbCr & vbLf
                    VorgabeText += "if(NullSafe(Artikel.ArtikelArt)=10,true," & vbCr & vbLf
                    VorgabeText += "false" & vbCr & vbLf
                    VorgabeText += ")))))))))"
                    CmdVorgabe.Visible = True
                Case "txtexport_gpreis"
                    lblHinweisText = "Geben Sie hier den Positions-Gesamtpreis an. Dieser Preis kann auch in einer Fremdwährung sein - muss hier NICHT umgerechnet werden." + vbCr + vbLf + "Der hier erkannte Wert wird grundsätzlich mit dem Währungsfaktor multipliziert. Daher sollte der Währungsfaktor bei reinen Eurobuchungen immer auf 1 stehen." + vbCr + vbLf
                    VorgabeText = "Nullsafe(VORGANGPOSITIONARCHIV.Preis)"
                    CmdVorgabe.Visible = True
                ' Target country default reads the delivery country of the document.
                Case "txtexport_zielland"
                    lblHinweisText = "Geben Sie hier vor, in welchem Feld die Landnummer steht, wohin die Ware exportiert wurde." + vbCr + vbLf + "Vorgangarchiv.ReLand oder Vorgangarchiv.LiLand wären die einzigen sinnvollen Zuweisungen..." + vbCr + vbLf + vbCr + vbLf
                    lblHinweisText += "IDES Anleitung: " & vbCr & vbLf
                    lblHinweisText += "Anzugeben ist der EU-Mitgliedstaat, In dem die Waren gebraucht oder verbraucht, bearbeitet oder verarbeitet werden sollen; ist der Bestimmungsmitgliedstaat nicht bekannt, so gilt als Bestimmungsmitgliedstaat der letzte bekannte EUMitgliedstaat, In den die Waren verbracht werden sollen."

                    VorgabeText = "Nullsafe(VORGANGARCHIV.LiLand)"
                    CmdVorgabe.Visible = True
            End Select

            ' Both texts are written even when empty, which clears what a previous field showed.
            LblHinweis.Text = lblHinweisText
            TxtVorgabe.Text = VorgabeText

        End If

    End Sub


    ''' <summary>
    ''' Every edit in a TxtExport box refreshes the preview at once.
    ''' </summary>
    Private Sub FeldTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetVorschau()
    End Sub

    ''' <summary>
    ''' Refreshes the preview label for the current target box; it is called by the text-change
    ''' handler and after the FX dialog.
    ''' </summary>
    Public Sub SetVorschau()
        Dim FeldName As String
        Dim FormelText As String = ""
        ' Does nothing until a target box is known; Shown normally sets one.
        If Not IsNothing(AktuellesControl) Then
            ' FeldName is the box name from the fourth character on, e.g. "TxtExport_Gewicht"
            ' gives "export_gewicht".
            FeldName = Mid(CType(AktuellesControl, TextBox).Name, 4).ToLower
            FormelText = CType(AktuellesControl, TextBox).Text
            ' A failure while listing the formula's identifiers is only logged and does not stop
            ' the preview below.
            Try
                LL_Get_UsedIdentifierslist(FormelText)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Warenexport SetVorschau " & ex.Message)
            End Try
            ' An empty formula keeps the label's old text and only resets its colour.
            If FormelText.Trim = "" Then
                LblVorschau.BackColor = Color.LightCyan
            Else
                ' Unlike FeldGotFocus, a failing formula here only turns the label pink and keeps
                ' the last good result text.
                Try
                    LblVorschau.Text = Replacestr(CStr(LL.EvaluateExpression(FormelText, False)), "¶", vbNewLine)
                    LblVorschau.BackColor = Color.LightCyan
                Catch ex As Exception
                    LblVorschau.BackColor = Color.Pink
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+A selects the whole box; F2 opens the FrmFeldlupe dialog to edit the text in a larger
    ''' field.
    ''' </summary>
    Private Sub FeldKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' e.Control is a Boolean, so And works here as a plain logical and.
        If e.Control And (e.KeyCode = Keys.A) Then
            CType(sender, TextBox).SelectAll()
        ElseIf e.KeyCode = Keys.F2 Then
            ' The type is checked by its full name string, so an EditBox is read and written
            ' through its own Text property and every other sender is cast to TextBox.
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                FrmFeldlupe.txtFeld.Text = CType(sender, PureComponents.EntrySet.Controls.EditBox).Text
            Else
                FrmFeldlupe.txtFeld.Text = CType(sender, TextBox).Text
            End If
            ' The text is written back only when the dialog returns OK; Cancel leaves the box
            ' unchanged.
            If FrmFeldlupe.ShowDialog() = DialogResult.OK Then
                If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                    CType(sender, PureComponents.EntrySet.Controls.EditBox).Text = FrmFeldlupe.txtFeld.Text
                Else
                    CType(sender, TextBox).Text = FrmFeldlupe.txtFeld.Text
                End If
            End If
            ' Disposing the default instance after each use means the next F2 gets a new
            ' FrmFeldlupe with a fresh text field.
            FrmFeldlupe.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Restarting the timer on each change delays the document lookup until one second after the
    ''' last change, so scrolling through entries does not trigger a lookup for each one.
    ''' </summary>
    Private Sub ComboVorschauDemoBelegNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoBelegNr.SelectedIndexChanged
        Timer_VorschauDemoBelegNr.Stop()
        Timer_VorschauDemoBelegNr.Interval = 1000
        Timer_VorschauDemoBelegNr.Start()
    End Sub

    ''' <summary>
    ''' Typing in the combo resets the same one-second timer, so the lookup runs only once typing
    ''' has paused for a second.
    ''' </summary>
    Private Sub ComboVorschauDemoBelegNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoBelegNr.TextChanged
        Timer_VorschauDemoBelegNr.Stop()
        Timer_VorschauDemoBelegNr.Interval = 1000
        Timer_VorschauDemoBelegNr.Start()
    End Sub

    ''' <summary>
    ''' The timer is stopped before the lookup so it fires once per pause, then it calls the
    ''' parameterless lookup overload.
    ''' </summary>
    Private Sub Timer_VorschauDemoBelegNr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoBelegNr.Tick
        Timer_VorschauDemoBelegNr.Stop()
        ComboVorschauDemoBelegNr_TextChanged()
    End Sub

    ''' <summary>
    ''' The same one-second delay for the position combo.
    ''' </summary>
    Private Sub ComboVorschauDemoPosNr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoPosNr.SelectedIndexChanged
        Timer_VorschauDemoPosNr.Stop()
        Timer_VorschauDemoPosNr.Interval = 1000
        Timer_VorschauDemoPosNr.Start()
    End Sub

    ''' <summary>
    ''' Typing a line number also waits for a one-second pause before the position is loaded.
    ''' </summary>
    Private Sub ComboVorschauDemoPosNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboVorschauDemoPosNr.TextChanged
        Timer_VorschauDemoPosNr.Stop()
        Timer_VorschauDemoPosNr.Interval = 1000
        Timer_VorschauDemoPosNr.Start()
    End Sub

    ''' <summary>
    ''' Stops the timer so it fires once, then loads the chosen position and its article.
    ''' </summary>
    Private Sub Timer_VorschauDemoPosNr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoPosNr.Tick
        Timer_VorschauDemoPosNr.Stop()
        ComboBPVorschauDemoPosNr_Textchange()
    End Sub

    ''' <summary>
    ''' Finds the document typed or chosen in the combo and lists up to 40 of its positions that
    ''' carry an article number; the combo colours and LblMeldung report the outcome.
    ''' </summary>
    Public Sub ComboVorschauDemoBelegNr_TextChanged()
        Dim DemoBelegnummer As String = ""
        Dim zwischen As Integer = 0
        Dim ArtikelNr As String
        Dim EreignisPosNr As String = ""

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Belegnummer aus der Kombo extrahieren
        DemoBelegnummer = ComboVorschauDemoBelegNr.Text
        ' Cuts the display text at the first " - ", e.g. "1234 - Mueller" becomes "1234"; a
        ' plainly typed number has no separator and is kept whole.
        If InStr(DemoBelegnummer, " - ") > 0 Then
            Try
                DemoBelegnummer = Strings.Left(DemoBelegnummer, InStr(DemoBelegnummer, " - ") - 1).Trim
            Catch ex As Exception

            End Try
        End If
        ' Trimming here also covers a typed number with no separator.
        DemoBelegnummer = Trim(DemoBelegnummer)

        'Eingetragene Belegnummer suchen, und zugehörige Positionen listen
        With BPVorgangarchiv
            ' The range is cancelled and the cursor reset before the lookup so that an earlier
            ' filter cannot hide the document.
            If .IsRanged Then .CancelRange()
            .First()

            ' Selects the BelegNr index, fills its key field and seeks with GotoKey; a False
            ' result is treated as not found.
            .Indices("BelegNr").Select()
            .SetKey()
            .Fields("BelegNr").AsString = DemoBelegnummer
            ' On failure the position list is emptied and disabled, so no stale positions of an
            ' earlier document can be picked.
            If (Not .GotoKey) Then
                LblMeldung.Text = "<DER DEMO VORGANG KANN IM ARCHIV NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE BELEGNR EINTRAGEN>"
                Protokoll.WriteErrorEntry("DemoBelegNr *" & DemoBelegnummer & "* kann nicht gefunden werden.")
                ComboVorschauDemoBelegNr.BackColor = Color.LightPink
                LblMeldung.BackColor = Color.LightPink
                LblMeldung.Visible = True
                ComboVorschauDemoPosNr.Items.Clear()
                ComboVorschauDemoPosNr.Enabled = False
            Else
                LblMeldung.Text = ""
                ' Green here is the flag FeldGotFocus checks before it offers hints and previews.
                ComboVorschauDemoBelegNr.BackColor = Color.LightGreen
                ComboVorschauDemoPosNr.Items.Clear()
                ComboVorschauDemoPosNr.Enabled = True
                ' The position cursor is sought on index Nr with only BelegNr filled;
                ' KeyFieldCount 1 limits the seek to that one key field, so it lands on the first
                ' position of the document.
                BPVorgangpositionArchiv.First()
                If (BPVorgangpositionArchiv.IsRanged) Then BPVorgangpositionArchiv.CancelRange()
                BPVorgangpositionArchiv.Indices("Nr").Select()
                BPVorgangpositionArchiv.SetKey()
                BPVorgangpositionArchiv.Fields("BelegNr").AsString = DemoBelegnummer
                ' Only BelegNr is filled, so the seek uses the first key field alone and finds the
                ' document's first position instead of one exact line.
                BPVorgangpositionArchiv.KeyFieldCount = 1
                If (Not BPVorgangpositionArchiv.GotoKey()) Then
                    LblMeldung.Text = "<EINE DEMO POSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE POSITION EINTRAGEN>"
                    ComboVorschauDemoPosNr.BackColor = Color.LightPink
                    LblMeldung.BackColor = Color.LightPink
                    ComboVorschauDemoBelegNr.BackColor = Color.LightPink
                    ComboVorschauDemoPosNr.Text = ""
                Else
                    ' Kombo mit den gefundenen Positionen füllen
                    zwischen = 0
                    ' Walks forward while the position still belongs to the document; the BelegNr
                    ' comparison is case-sensitive, which is why the message below warns about
                    ' upper and lower case.
                    While ((BPVorgangpositionArchiv.Eof = False) And (BPVorgangpositionArchiv.Fields("BelegNr").Text = DemoBelegnummer))
                        ArtikelNr = StringNOTDBNull(BPVorgangpositionArchiv.Fields("ArtNR").Text, "").Trim
                        ' Positions with no article number, such as text lines, are skipped,
                        ' because a sample needs an article.
                        If ArtikelNr <> "" Then
                            ' Entries read "Zeilennr - ArtNr - Bez", with Bez cut to 30
                            ' characters, e.g. "3 - A100 - Schraube M6"; the lookup later takes
                            ' the text before the first " - " as the line number.
                            If StringNOTDBNull(BPVorgangpositionArchiv.Fields("Bez").Text, "").Length > 30 Then
                                EreignisPosNr = BPVorgangpositionArchiv.Fields("Zeilennr").Text + " - " + ArtikelNr + " - " + Strings.Left(BPVorgangpositionArchiv.Fields("Bez").Text, 30)
                            Else
                                EreignisPosNr = BPVorgangpositionArchiv.Fields("Zeilennr").Text + " - " + ArtikelNr + " - " + BPVorgangpositionArchiv.Fields("Bez").Text
                            End If
                            ComboVorschauDemoPosNr.Items.Add(EreignisPosNr)
                        End If
                        BPVorgangpositionArchiv.Next()

                        ' The counter also counts skipped positions, so at most 40 positions are
                        ' examined and the list may hold fewer than 40.
                        zwischen = zwischen + 1
                        'Maximal 40 Einträge anfügen
                        If (zwischen = 40) Then Exit While
                    End While
                    ' Documents whose positions all lack an article number end here with an empty
                    ' list.
                    If ComboVorschauDemoPosNr.Items.Count = 0 Then
                        LblMeldung.Text = "Keine Position gefunden! - Bitte achten Sie bei manueller Eingabe der Belegnummer auf Groß-/Kleinschreibung!"
                        LblMeldung.Visible = True
                    Else
                        ' When the position combo still has text, that position is loaded right
                        ' away instead of waiting for a new selection.
                        If ComboVorschauDemoPosNr.Text.Length > 0 Then ComboBPVorschauDemoPosNr_Textchange()
                    End If
                End If
            End If
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub


    ''' <summary>
    ''' Loads the sample position chosen in the combo, finds its article, loads the data of all
    ''' three tables when the sample changed, and turns the editing controls on; any failure jumps
    ''' to NachNichtGefunden.
    ''' </summary>
    Public Sub ComboBPVorschauDemoPosNr_Textchange()
        Dim DemoBelegNr As String = ""
        Dim DemoPosNr As String = ""
        Dim ArtikelNr As String = ""
        Dim LLVariablen As New List(Of String)
        Dim LLFelder As New List(Of String)
        Dim BPFelder As New List(Of String)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The document number is parsed again from the document combo with the same " - " rule, so
        ' this method does not depend on earlier state.
        DemoBelegNr = ComboVorschauDemoBelegNr.Text
        If InStr(DemoBelegNr, " - ") > 0 Then
            Try
                DemoBelegNr = Strings.Left(DemoBelegNr, InStr(DemoBelegNr, " - ") - 1).Trim
            Catch ex As Exception

            End Try
        End If
        DemoBelegNr = Trim(DemoBelegNr)

        ' Without a document number, or below without a position number, nothing is loaded; only
        ' LblMeldung is hidden at the end.
        If DemoBelegNr <> "" Then

            DemoPosNr = ComboVorschauDemoPosNr.Text
            If InStr(DemoPosNr, " - ") > 0 Then
                Try
                    DemoPosNr = Strings.Left(DemoPosNr, InStr(DemoPosNr, " - ") - 1).Trim
                Catch ex As Exception

                End Try
            End If
            DemoPosNr = Trim(DemoPosNr)

            ' Parsing "3 - A100 - Schraube" yields "3"; a typed "3" stays "3".
            If DemoPosNr <> "" Then
                'Die richtige Vorgangsposition einstellen, die angezeigt werden soll.
                If (BPVorgangpositionArchiv.IsRanged) Then BPVorgangpositionArchiv.CancelRange()
                BPVorgangpositionArchiv.First()
                BPVorgangpositionArchiv.Indices("Nr").Select()
                BPVorgangpositionArchiv.SetKey()
                BPVorgangpositionArchiv.Fields("BelegNr").AsString = DemoBelegNr
                ' A position text that is not a whole number makes CInt throw, and that counts as
                ' a missing position.
                Try
                    BPVorgangpositionArchiv.Fields("ZeilenNr").AsInteger = CInt(DemoPosNr)
                Catch ex As Exception
                    LblMeldung.Text = "<DIE DEMO ZEILENPOSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ZEILENNR EINTRAGEN>"
                    LblMeldung.Visible = True
                    GoTo NachNichtGefunden
                End Try
                ' When GotoKey fails the cursor position is not trusted, and the error path
                ' disables the fields.
                If (Not BPVorgangpositionArchiv.GotoKey()) Then
                    LblMeldung.Text = "<DIE DEMO ZEILENPOSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ZEILENNR EINTRAGEN>"
                    GoTo NachNichtGefunden
                End If

                ' Den richtigen Artikel einstellen
                If (AktuelleDemoBelegNr <> DemoBelegNr) Or (AktuelleDemoPosNr <> DemoPosNr) Then
                    ' ArtNr is read while the position cursor still sits on the position found
                    ' above, so this must follow the successful GotoKey.
                    ArtikelNr = StringNOTDBNull(BPVorgangpositionArchiv.Fields("ArtNr").Text, "")
                    If (BPArtikel.IsRanged) Then BPArtikel.CancelRange()

                    BPArtikel.First()
                    BPArtikel.Indices("Nr").Select()
                    BPArtikel.SetKey()
                    BPArtikel.Fields("ArtNr").AsString = ArtikelNr

                    ' A position whose article no longer exists cannot serve as a sample, because
                    ' article formulas would have no data.
                    If (Not BPArtikel.GotoKey) Then
                        LblMeldung.Text = "<DIE Artikelnummer aus der Vorgangposition ist nicht mehr existent. Bitte wählen Sie eine Vorgangposition, zu der es den Artikel aktuell noch gibt.>"
                        LblMeldung.Visible = True
                        GoTo NachNichtGefunden
                    End If

                    'Nur, wenn zwischenzeitlich ein neuer Vorgang / eine neue Position aktuell gesetzt wurde
                    If mdlBP_LL_Felder.BP_LL_Datensatzfelder_Eingelesen <> "VORGANGARCHIV###" & DemoBelegNr & "###VORGANGPOSITION###" & DemoPosNr.ToString & "###ARTIKEL###" & ArtikelNr Then

                        'Daten nun einlesen.
                        Call LL_GetVariables_From_BP("VORGANGARCHIV", "VORGANGARCHIV", True, Nothing, False, True)
                        ' The three tables are loaded in a fixed order: document, then position,
                        ' then article; the first call passes True as its third argument, the
                        ' other two pass False.
                        Call LL_GetVariables_From_BP("VORGANGPOSITIONARCHIV", "VORGANGPOSITIONARCHIV", False, Nothing, False, True)
                        Call LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", False, Nothing, False, True)

                        ' The key records which combination is loaded, e.g.
                        ' "VORGANGARCHIV###1234###VORGANGPOSITION###3###ARTIKEL###A100"; the same
                        ' key skips the loads above, and a non-empty key lets Shown preview at
                        ' once.
                        mdlBP_LL_Felder.BP_LL_Datensatzfelder_Eingelesen = "VORGANGARCHIV###" & DemoBelegNr & "###VORGANGPOSITION###" & DemoPosNr.ToString & "###ARTIKEL###" & ArtikelNr

                    End If

                    ' The last sample is remembered only after the article lookup has succeeded.
                    ComboVorschauDemoPosNr.BackColor = Color.LightGreen
                    AktuelleDemoBelegNr = DemoBelegNr
                    AktuelleDemoPosNr = DemoPosNr
                End If
                ComboVorschauDemoPosNr.BackColor = Color.LightGreen
                ' Turns on all formula boxes, FX buttons, list buttons and the hint and preview
                ' labels.
                FelderEnable(True)
                ' Focusing the condition box runs FeldGotFocus, which now passes both green checks
                ' and shows hint and preview.
                TxtExport_Vorgangbedingung.Select()
            End If
        End If

        ' On the success path any message from the document lookup is hidden.
        LblMeldung.Visible = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Exit Sub keeps the success path out of the error block that follows.
        Exit Sub


        'Falls was ernsthaft schief gegangen ist.
NachNichtGefunden:
        ' Shared error path: both the position combo and the message turn pink and all editing
        ' controls are disabled.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        LblMeldung.BackColor = Color.LightPink
        ComboVorschauDemoPosNr.BackColor = Color.LightPink
        FelderEnable(False)
        ' Clearing the remembered line and the loaded-data key makes the next attempt, even with
        ' the same position, run the full article lookup and data load.
        AktuelleDemoPosNr = ""
        mdlBP_LL_Felder.BP_LL_Datensatzfelder_Eingelesen = ""
        Exit Sub

    End Sub

    ''' <summary>
    ''' Turns every formula box, FX button, list button and hint or preview element on or off
    ''' together; True is passed after a valid sample loads and False on a failed one, so no formula
    ''' can be edited without sample data.
    ''' </summary>
    Public Sub FelderEnable(ByVal Einschalten As Boolean)
        'Prüfung auf Einschalten/Ausschalten - nur so kann man die ganze Sub bequem füllen
        CmdExport_Geschäftsart.Enabled = Einschalten
        CmdExport_Gewicht.Enabled = Einschalten
        CmdExport_Masseinheit.Enabled = Einschalten
        CmdExport_StatWarNr.Enabled = Einschalten
        CmdExport_Ursprungsland.Enabled = Einschalten
        CmdExport_Ursprungsregion.Enabled = Einschalten
        CmdExport_Vorgangbedingung.Enabled = Einschalten
        cmdExport_ArtikelNichtMelden.Enabled = Einschalten
        CmdExport_GPreis.Enabled = Einschalten
        CMDExport_Magic_Vorgangbedingung.Enabled = Einschalten
        CmdExport_Zielland.Enabled = Einschalten
        CmdExport_WaehrFakt.Enabled = Einschalten

        TxtExport_ArtikelNichtMelden.Enabled = Einschalten
        TxtExport_Geschäftsart.Enabled = Einschalten
        TxtExport_Gewicht.Enabled = Einschalten
        TxtExport_Masseinheit.Enabled = Einschalten
        TxtExport_StatWarNr.Enabled = Einschalten
        TxtExport_Ursprungsland.Enabled = Einschalten
        TxtExport_Ursprungsregion.Enabled = Einschalten
        TxtExport_Vorgangbedingung.Enabled = Einschalten
        TXTExport_GPreis.Enabled = Einschalten
        TXTExport_WaehrFakt.Enabled = Einschalten
        TXTExport_Zielland.Enabled = Einschalten

        LblHinweis.Visible = Einschalten
        LblVorschau.Visible = Einschalten
        LBLVorschauLabel.Visible = Einschalten
        TxtVorgabe.Visible = Einschalten
        LBLVorgabeLabel.Visible = Einschalten
        CmdVorgabe.Visible = Einschalten
        CmdGeschäftsarten.Enabled = Einschalten
        CmdVorgangarten.Enabled = Einschalten
        CmdArtikelarten.Enabled = Einschalten

    End Sub

    ''' <summary>
    ''' Opens the formula dialog for the box that belongs to the clicked FX button, writes the
    ''' result back, checks which tables the formula uses, stores its identifier list and refreshes
    ''' the preview.
    ''' </summary>
    Public Sub FXButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim fldname As String = ""
        Dim FeldEditierable As Boolean = False
        Dim fldform As String = ""

        'Alle Felder auf Anfang zurückfahren
        Dim friendlyname As String = CType(sender, Button).Name.ToString
        ' The box is found by name: "CmdExport_Gewicht" lower-cased from its fourth character is
        ' "export_gewicht", so the box searched for is "txtexport_gewicht".
        For Each ctl In AlleControls
            ' Mid from the fourth character drops "cmd" from the button name; the comparison is
            ' case-insensitive because both sides are lower-cased.
            If ctl.Name.ToLower = "txt" + Mid(friendlyname.ToLower, 4) Then
                AktuellesControl = ctl
                ctl.Focus()
                Exit For
            End If
        Next

        'Ergebnistyp der Formel je nach Feld
        Dim TypeToFind As LlFieldType
        ' AktuellesControl is the box set and focused above. Shown sets the Vorgangbedingung box
        ' as its starting value.
        Select Case CType(AktuellesControl, TextBox).Name.ToLower
            Case "txtexport_vorgangbedingung", "txtexport_artikelnichtmelden"
                ' The condition and the do-not-report field share one result type constant passed
                ' to the dialog.
                TypeToFind = CType(&H2000000, LlFieldType)
            Case "txtexport_gewicht", "txtexport_gpreis", "txtexport_waehrfakt", "txtexport_geschäftsart", "txtexport_zielland", "txtexport_masseinheit"
                ' Weight, price, currency factor, business type, target country and unit share a
                ' second constant.
                TypeToFind = CType(&H8000000, LlFieldType)
            Case Else
                ' All other boxes, such as the stat. goods number, origin country and region or
                ' the VAT ID, get the third constant.
                TypeToFind = CType(&H10000000, LlFieldType)
        End Select

        ' Two options are set to 0 before the dialog opens.
        LL.Core.LlSetOption(CType(8, LlOption), 0)
        LL.Core.LlSetOption(CType(9, LlOption), 0)

        ' The dialog starts with the box's current formula and edits it in place through the ByRef
        ' argument.
        fldform = CType(AktuellesControl, TextBox).Text
        Try
            ' The box name minus its first three characters is the title shown in the dialog, e.g.
            ' "Export_Gewicht".
            fldname = Mid(CType(AktuellesControl, TextBox).Name, 4)
        Catch ex As Exception
            fldname = "Feldzuweisung"
        End Try

        LL.Fields.Clear()
        'Aufruf der FX Editierfunktion
        FeldEditierable = False

        Try
            ' After the call, fldform holds the formula returned by the dialog.
            LL.Core.LlDlgEditLine(Me.Handle, fldform, TypeToFind, fldname, FeldEditierable)

            ' Each Chr(164) in the returned text becomes a line break before the text goes into
            ' the box.
            fldform = fldform.Replace(Chr(164), vbNewLine)

            ' Writing the text raises TextChanged, so the preview already refreshes here, before
            ' the checks below.
            CType(AktuellesControl, TextBox).Text = fldform


            ' Fields that describe the document may use only document fields, and fields that
            ' describe the position may use no document fields; each rule is a test on the
            ' lower-cased identifier list.
            If AktuellesControl.Name.ToLower.StartsWith("txtexport") Then
                Dim UsedIdentifiers As String = LL_Get_UsedIdentifierslist(fldform)
                ' The condition picks whole documents, so a reference to artikel. or
                ' vorgangpositionarchiv. is refused.
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_vorgangbedingung") AndAlso (UsedIdentifiers.ToLower.Contains("artikel.") Or UsedIdentifiers.ToLower.Contains("vorgangpositionarchiv.")) Then
                    Meldung = "Bei der 'Vorgangbedingung' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_geschäftsart") AndAlso (UsedIdentifiers.ToLower.Contains("artikel.") Or UsedIdentifiers.ToLower.Contains("vorgangpositionarchiv.")) Then
                    Meldung = "Bei der 'Geschäftsart' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_waehrfakt") AndAlso (UsedIdentifiers.ToLower.Contains("artikel.") Or UsedIdentifiers.ToLower.Contains("vorgangpositionarchiv.")) Then
                    Meldung = "Beim Feld 'Währungsfaktor' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_zielland") AndAlso (UsedIdentifiers.ToLower.Contains("artikel.") Or UsedIdentifiers.ToLower.Contains("vorgangpositionarchiv.")) Then
                    Meldung = "Beim Feld 'Zielland' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_ustidnr") AndAlso (UsedIdentifiers.ToLower.Contains("artikel.") Or UsedIdentifiers.ToLower.Contains("vorgangpositionarchiv.")) Then
                    Meldung = "Beim Feld 'USt-IdNr.' darf keine Prüfung mit ARTIKEL- oder VORGANGSPOSITIONS-Feldern enthalten sein - nur Zugriff auf VORGANGARCHIV zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                ' From here the position-level fields forbid vorgangarchiv.; a reference to
                ' vorgangpositionarchiv. does not contain that text, so it passes.
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_statwarnr") AndAlso UsedIdentifiers.ToLower.Contains("vorgangarchiv.") Then
                    Meldung = "Bei dem Feld 'Stat. Warennummer' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_ursprungsland") AndAlso UsedIdentifiers.ToLower.Contains("vorgangarchiv.") Then
                    Meldung = "Bei dem Feld 'Ursprungsland' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_gewicht") AndAlso UsedIdentifiers.ToLower.Contains("vorgangarchiv.") Then
                    Meldung = "Bei dem Feld 'Gewicht' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_ursprungsregion") AndAlso UsedIdentifiers.ToLower.Contains("vorgangarchiv.") Then
                    Meldung = "Bei dem Feld 'Ursprungsregion' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_masseinheit") AndAlso UsedIdentifiers.ToLower.Contains("vorgangarchiv.") Then
                    Meldung = "Bei dem Feld 'Masseinheit' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_gpreis") AndAlso UsedIdentifiers.ToLower.Contains("vorgangarchiv.") Then
                    Meldung = "Bei dem Feld 'Gesamtpreis' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If
                If AktuellesControl.Name.ToLower.StartsWith("txtexport_artikelnichtmelden") AndAlso UsedIdentifiers.ToLower.Contains("vorgangarchiv.") Then
                    Meldung = "Bei dem Feld 'Artikel nicht melden' darf keine Prüfung mit Vorgangarchiv-Feldern enthalten sein - nur Zugriff auf VORGANGPOSITIONARCHIV und ARTIKEL zugelassen."
                    MessageBox.Show(Meldung)
                    UsedIdentifiers = "FEHLERFEHLERFEHLER"
                End If

                ' The sentinel value set by any rule above stops the identifier list from being
                ' stored; the formula itself stays in the box.
                If UsedIdentifiers <> "FEHLERFEHLERFEHLER" Then
                    'nur wenn keine Fehler hätten auftreten können...
                    Call FBSetProgrammParameter(Mid(AktuellesControl.Name, 4) & "_USED", FBProgramParameterType.STRING, UsedIdentifiers, "APPPARAMETER", Nothing)

                End If
            End If

            ' Refreshes the preview once more after the checks.
            Call SetVorschau()

        Catch ex As Exception
            ' A dialog or storage error is logged and reported, and the box keeps whatever was
            ' already written to it.
            Protokoll.WriteErrorEntry("Warenexport FXButtonClick " & ex.Message)
            MessageBox.Show("Die Formel konnte nicht übernommen werden: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the VORGABE table with NR, KUBEZ and BEZ of every document type and shows it in the
    ''' relation list form.
    ''' </summary>
    Private Sub CmdVorgangarten_Click(sender As System.Object, e As System.EventArgs) Handles CmdVorgangarten.Click
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Removing a table that is not there throws; that is ignored so the table can always
            ' be rebuilt from scratch.
            RelationenEigenDataset.Tables.Remove("VORGABE")
        Catch ex As Exception

        End Try
        ' Each button rebuilds VORGABE with its own columns, so the list form shows only the last
        ' chosen list.
        RelationenEigenDataset.Tables.Add("VORGABE")
        RelationenEigenDataset.Tables("VORGABE").Columns.Add("NR", GetType(String))
        RelationenEigenDataset.Tables("VORGABE").Columns.Add("KUBEZ", GetType(String))
        RelationenEigenDataset.Tables("VORGABE").Columns.Add("BEZ", GetType(String))
        Dim neueZeile As DataRow

        ' The range is cancelled so all document types are copied, not just a filtered part.
        With BPVorgangarten
            If (BPVorgangarten.isRanged()) Then BPVorgangarten.CancelRange()
            .First()
            ' Null fields are stored as empty strings, so each row has text in all three columns.
            While (.Eof = False)
                neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow

                neueZeile("NR") = StringNOTDBNull(BPVorgangarten.Fields("NR").Text, "")
                neueZeile("KUBEZ") = StringNOTDBNull(BPVorgangarten.Fields("KUBEZ").Text, "")
                neueZeile("BEZ") = StringNOTDBNull(BPVorgangarten.Fields("BEZ").Text, "")
                RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)
                BPVorgangarten.Next()
            End While
        End With

        Try
            ' Close then Show reopens the list form after the table has been rebuilt; a failing
            ' Close is ignored.
            frmRelationenEigen.Close()
        Catch ex As Exception

        End Try
        frmRelationenEigen.Show()

        Try
            ' The list opens at the main form's left edge and 100 pixels below its top; failures
            ' in positioning are ignored.
            frmRelationenEigen.Left = FrmHauptform.Left
            frmRelationenEigen.Top = FrmHauptform.Top + 100
        Catch ex As Exception

        End Try

        Cursor.Current = Cursors.Default
        frmRelationenEigen.BringToFront()
    End Sub

    ''' <summary>
    ''' Fills VORGABE with a fixed list of business type codes and texts, one row per code from the
    ''' comment below, and shows it; the hint for the business type field names 11 as the usual
    ''' value.
    ''' </summary>
    Private Sub CmdGeschäftsarten_Click(sender As System.Object, e As System.EventArgs) Handles CmdGeschäftsarten.Click

        Try
            ' Same rebuild as for document types, but with only NR and BEZ columns.
            RelationenEigenDataset.Tables.Remove("VORGABE")
        Catch ex As Exception

        End Try
        RelationenEigenDataset.Tables.Add("VORGABE")
        RelationenEigenDataset.Tables("VORGABE").Columns.Add("NR", GetType(String))
        RelationenEigenDataset.Tables("VORGABE").Columns.Add("BEZ", GetType(String))
        Dim neueZeile As DataRow

        '11	Endgültiger Kauf/Verkauf
        '12	Ansichts- oder Probesendungen, Sendungen mit Rückgaberecht und Kommissions-
        '       geschäfte (einschließlich Konsignationslager)
        '13	Kompensationsgeschäfte (Tauschhandel)
        '14	Verkauf an Privatpersonen
        '15	Finanzierungsleasing (Mietkauf)
        '21	Rücksendung von Waren
        '22	Ersatz für zurückgesandte Waren
        '23	Ersatz (z.B. wegen Garantie) für nicht zurückgesandte Waren
        '31	Warenlieferungen im Rahmen von durch die Europäische Gemeinschaft ganz oder
        '       teilweise finanzierten Hilfsprogrammen
        '32	andere Hilfslieferungen öffentlicher Stellen
        '33	sonstige Hilfslieferungen (von Privaten oder von nicht öffentlichen Stellen)
        '34	sonstige Geschäfte
        '41	Warensendung zur Lohnveredelung, ausgenommen die unter den Schlüsselnummern 71
        '       und 72 zu erfassenden Warensendungen
        '51	Warensendung nach Lohnveredelung, ausgenommen die unter den Schlüsselnummern
        '       71 und 72 zu erfassenden Warensendungen
        '63	Warensendungen zur Reparatur und Wartung gegen Entgelt
        '64	Warensendungen zur Reparatur und Wartung ohne Entgelt
        '65	Warensendungen nach Reparatur und Wartung gegen Entgelt
        '66	Warensendungen nach Reparatur und Wartung ohne Entgelt
        '71	für militärische Zwecke
        '72	für zivile Zwecke (z.B. Airbus, ausgenommen die unter Schlüsselnummer 11 bis
        '       15 zu erfassenden Geschäfte)
        '81	Lieferungen von Baumaterial und Ausrüstungen im Rahmen von Bau- und Anlage-
        '       bauarbeiten als Teil eines Generalvertrags
        '93	vorübergehende Warenverkehre über 24 Monate (z.B: Mietkauf oder Operate-
        '       Leasing), ausgenommen die unter den Schlüsselnummern
        '99	nicht anderweitig erfasst

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        ' Codes are stored as strings, like the document type numbers, so all lists share the NR
        ' column type.
        neueZeile("NR") = "11"
        neueZeile("BEZ") = "Endgültiger Kauf/Verkauf"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "12"
        neueZeile("BEZ") = "Ansichts- oder Probesendungen, Sendungen mit Rückgaberecht und Kommissionsgeschäfte (einschließlich Konsignationslager)"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "13"
        neueZeile("BEZ") = "Kompensationsgeschäfte (Tauschhandel)"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "14"
        neueZeile("BEZ") = "Verkauf an Privatpersonen"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "15"
        neueZeile("BEZ") = "Finanzierungsleasing (Mietkauf)"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "21"
        neueZeile("BEZ") = "Rücksendung von Waren"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "22"
        neueZeile("BEZ") = "Ersatz für zurückgesandte Waren"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "23"
        neueZeile("BEZ") = "Ersatz (z.B. wegen Garantie) für nicht zurückgesandte Waren"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "31"
        neueZeile("BEZ") = "Warenlieferungen im Rahmen von durch die Europäische Gemeinschaft ganz oder teilweise finanzierten Hilfsprogrammen"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "32"
        neueZeile("BEZ") = "andere Hilfslieferungen öffentlicher Stellen"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "33"
        neueZeile("BEZ") = "sonstige Hilfslieferungen (von Privaten oder von nicht öffentlichen Stellen)"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "34"
        neueZeile("BEZ") = "sonstige Geschäfte"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "41"
        neueZeile("BEZ") = "Warensendung zur Lohnveredelung, ausgenommen die unter den Schlüsselnummern 71 und 72 zu erfassenden Warensendungen"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "51"
        neueZeile("BEZ") = "Warensendung nach Lohnveredelung, ausgenommen die unter den Schlüsselnummern 71 und 72 zu erfassenden Warensendungen"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "63"
        neueZeile("BEZ") = "Warensendungen zur Reparatur und Wartung gegen Entgelt"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "64"
        neueZeile("BEZ") = "Warensendungen zur Reparatur und Wartung ohne Entgelt"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "65"
        neueZeile("BEZ") = "Warensendungen nach Reparatur und Wartung gegen Entgelt"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "66"
        neueZeile("BEZ") = "Warensendungen nach Reparatur und Wartung ohne Entgelt"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "71"
        neueZeile("BEZ") = "für militärische Zwecke"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "72"
        neueZeile("BEZ") = "für zivile Zwecke (z.B. Airbus, ausgenommen die unter Schlüsselnummer 11 bis 15 zu erfassenden Geschäfte)"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "81"
        neueZeile("BEZ") = "Lieferungen von Baumaterial und Ausrüstungen im Rahmen von Bau- und Anlagebauarbeiten als Teil eines Generalvertrags"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "93"
        neueZeile("BEZ") = "vorübergehende Warenverkehre über 24 Monate (z.B: Mietkauf oder Operate-Leasing), ausgenommen die unter den Schlüsselnummern"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "99"
        neueZeile("BEZ") = "nicht anderweitig erfasst"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)


        ' Same close, show and position steps as the document type list.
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
    ''' When a TxtExport box loses focus while enabled, the identifiers used by its formula are
    ''' stored under the box name minus "Txt" plus "_USED".
    ''' </summary>
    Private Sub FeldLostFocus(ByVal sender As Object, ByVal e As EventArgs)

        If CType(sender, TextBox).Name.ToUpper.StartsWith("TXTEXPORT") Then
            ' Disabled boxes are skipped, so nothing is stored while no sample is loaded.
            If CType(sender, TextBox).Enabled = True Then
                'Register used Variables
                Dim ProgrammparameterName As String = Mid(CType(sender, TextBox).Name, 4) & "_USED"
                ' The list is taken from the current text as typed, without the table checks that
                ' FXButtonClick applies.
                Dim UsedIdentifiers As String = LL_Get_UsedIdentifierslist(CType(sender, TextBox).Text)
                Call FBSetProgrammParameter(ProgrammparameterName, FBProgramParameterType.STRING, UsedIdentifiers, "APPPARAMETER", Nothing)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens the formula assistant without blocking this form and gives it the current condition
    ''' and a caption; nothing in this handler copies a result back.
    ''' </summary>
    Private Sub CmdExport_Magic_Vorgangbedingung_Click(sender As System.Object, e As System.EventArgs) Handles CMDExport_Magic_Vorgangbedingung.Click

        FrmFormelAssistent.Show()

        ' Bedingungsänderung auf das FrmFormelAssistenten - Active Form
        FrmFormelAssistent.TxtFXFormel.Text = TxtExport_Vorgangbedingung.Text
        ' The caption explains the condition the formula must express.
        FrmFormelAssistent.Text = "Bedingung, die erfüllt sein muss, dass ein exportierter Artikel zu melden ist."

    End Sub

    ''' <summary>
    ''' Copies the default formula shown in TxtVorgabe into the current target box; the button is
    ''' visible only for fields whose default is a usable formula.
    ''' </summary>
    Private Sub CmdVorgabe_Click(sender As System.Object, e As System.EventArgs) Handles CmdVorgabe.Click
        CType(AktuellesControl, TextBox).Text = TxtVorgabe.Text
        ' For the do-not-report field, Artikel.SELx in the copied template is replaced by the
        ' formula in the stat. goods number box, e.g. NullSafe(Artikel.SELx) becomes
        ' NullSafe(NullSafe(ARTIKEL.SEL5)) when that box holds NullSafe(ARTIKEL.SEL5).
        If CType(AktuellesControl, TextBox).Name.ToUpper = "TXTEXPORT_ARTIKELNICHTMELDEN" Then
            'Spezialfall Artikel nicht melden
            'Wenn die Verlängerung im Vorgang auf eine Selektionsnummer steht wird
            'die statnr direkt kopiert.
            TxtExport_ArtikelNichtMelden.Text = Replacestr(TxtExport_ArtikelNichtMelden.Text, "Artikel.SELx", TxtExport_StatWarNr.Text)
        End If
    End Sub

    ''' <summary>
    ''' Fills VORGABE with a fixed list of article type codes and shows it; the do-not-report
    ''' default formula tests several of these codes (10, 20, 40, 50, 80, 90).
    ''' </summary>
    Private Sub CmdArtikelarten_Click(sender As System.Object, e As System.EventArgs) Handles CmdArtikelarten.Click

        Try
            RelationenEigenDataset.Tables.Remove("VORGABE")
        Catch ex As Exception

        End Try
        RelationenEigenDataset.Tables.Add("VORGABE")
        RelationenEigenDataset.Tables("VORGABE").Columns.Add("NR", GetType(String))
        RelationenEigenDataset.Tables("VORGABE").Columns.Add("BEZ", GetType(String))
        Dim neueZeile As DataRow

        '0	Standardartikel
        '1	Artikel mit Stückliste (Leistung)
        '2	Artikel mit Varianten und Stückliste
        '5	Variantenartikel
        '10	Frachtartikel
        '20	Floskel- / Textartikel
        '30	Servicevertragsartikel
        '40	Gutscheinartikel
        '50	Pfandartikel
        '70	Rabattartikel
        '80	Zuschlagsartikel
        '90	Teilzahlungsartikel

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        ' Codes are kept as strings in NR, in the same order as the list in the comment above.
        neueZeile("NR") = "0"
        neueZeile("BEZ") = "Standardartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "1"
        neueZeile("BEZ") = "Artikel mit Stückliste (Leistung)"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "2"
        neueZeile("BEZ") = "Artikel mit Varianten und Stückliste"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "5"
        neueZeile("BEZ") = "Variantenartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "10"
        neueZeile("BEZ") = "Frachtartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "20"
        neueZeile("BEZ") = "Floskel- / Textartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "30"
        neueZeile("BEZ") = "Servicevertragsartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "40"
        neueZeile("BEZ") = "Gutscheinartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "50"
        neueZeile("BEZ") = "Pfandartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "70"
        neueZeile("BEZ") = "Rabattartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "80"
        neueZeile("BEZ") = "Zuschlagsartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        neueZeile = RelationenEigenDataset.Tables("VORGABE").NewRow
        neueZeile("NR") = "90"
        neueZeile("BEZ") = "Teilzahlungsartikel"
        RelationenEigenDataset.Tables("VORGABE").Rows.Add(neueZeile)

        ' Same close, show and position steps as the other two lists.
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
    ''' Writes a log entry with level 999 each time the form loads.
    ''' </summary>
    Private Sub FrmWarenexport_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Protokolleintrag
        Protokoll.WriteEntry("Modul Einstellungen Warenexport wurde aufgerufen", 999)

    End Sub
End Class
