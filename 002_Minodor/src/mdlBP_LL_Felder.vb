' Extends the List & Label designer with two boolean functions and a help-text handler for
' variables. LL_CS_Vorgangart_vorhanden_Funktionen_Hinzufügen registers both functions, and each
' is then answered by its WithEvents handler. That handler positions a table (BPVorgang2, or
' BPVorgangarchiv2 for the archive) on the order ID held in Shopware_OrderID_Suche and reports
' whether any record with that ID has the requested Art. Besides the single designer parameter,
' that module field is the functions' only input, so it must be set before a report evaluates
' them. LL_VariableHelpText_BP builds the designer tooltip for a name from its current value, the
' matching dataset's field info and its variable type.
Imports System.Web
Imports combit.ListLabel19
Imports combit.ListLabel19.DataProviders
Imports WelbeVex

Partial Module mdlBP_LL_Felder

#Region "Funktionen"

    Public LL_FXWert As LL_FXWertStruct

    Public BPCannotAccessField As New List(Of String)

    Public BP_LL_Datensatzfelder_Eingelesen As String

    ''' <summary>
    ''' Shared search key read by both evaluate handlers; neither handler sets it, so whatever value
    ''' was assigned last is the order ID they search for.
    ''' </summary>
    Public Shopware_OrderID_Suche As String

    ''' <summary>
    ''' Registration of both designer functions; the handlers below only fire for functions that
    ''' were added to LL.DesignerFunctions here.
    ''' </summary>
    Public Sub LL_CS_Vorgangart_vorhanden_Funktionen_Hinzufügen()
        LL_Add_CS_Vorgang_Vorgangart_vorhanden_Function()
        LL_Add_CS_Vorgangarchiv_Vorgangart_vorhanden_Function()
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on the evaluate method is wired to this instance;
    ''' a new instance would not raise into that handler.
    ''' </summary>
    Public WithEvents CS_VORGANG_Vorgangart_vorhanden As New DesignerFunction
    Public Sub LL_Add_CS_Vorgang_Vorgangart_vorhanden_Function()
        CS_VORGANG_Vorgangart_vorhanden.FunctionName = "CS_VORGANG_Vorgangart_vorhanden"
        CS_VORGANG_Vorgangart_vorhanden.GroupName = "Allerex"
        CS_VORGANG_Vorgangart_vorhanden.Description = "Diese Funktion liefert true zurück, wenn ein Vorgang mit der Vorgangart vorhanden ist. Der Aufruf erfordert als Parameter die gewünschte Vorgangart als Beispiel: Bestellung_vom_Kunden"
        ' Minimum and maximum are both 1, so the designer accepts exactly one argument, the Art to
        ' look for.
        CS_VORGANG_Vorgangart_vorhanden.MinimalParameters = 1
        CS_VORGANG_Vorgangart_vorhanden.MaximumParameters = 1
        CS_VORGANG_Vorgangart_vorhanden.ResultType = LlParamType.Boolean
        LL.DesignerFunctions.Add(CS_VORGANG_Vorgangart_vorhanden)
    End Sub
    ''' <summary>
    ''' Walks all records whose configured order-ID field equals Shopware_OrderID_Suche and returns
    ''' True at the first one whose Art equals Parameter1 as an integer. Example: records with Art 3
    ''' then 5 and parameter 5 log a mismatch, then set True and stop.
    ''' </summary>
    Private Sub CS_Vorgang_Vorgangart_vorhanden_EvaluateFunction(ByVal sender As Object, ByVal e As EvaluateFunctionEventArgs) Handles CS_VORGANG_Vorgangart_vorhanden.EvaluateFunction
        'Erforderlich ist die OrderId
        Dim VorgangIDFeldName As String = FBGetProgrammParameter("BPVorgang_WSHOPIDFeld", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.ToUpper
        ' Both the field name and the index name come from program parameters and are upper-cased,
        ' so the index selected must have the order-ID field as its first key field.
        Dim VorgangIDFeldIndex As String = FBGetProgrammParameter("BPVorgang_WSHOPIDIndex", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.ToUpper

        Dim varVorgangOK As Boolean = False
        Protokoll.WriteEntry("Gesucht wird in den Vorgängen die Vorgangart " & e.Parameter1.ToString & " für die OrderId: " & Shopware_OrderID_Suche, 999)


        ' Any active range is cancelled first; otherwise GotoKey would only search inside the
        ' previous range and could miss the order.
        If BPVorgang2.IsRanged Then BPVorgang2.CancelRange()
        BPVorgang2.First()
        BPVorgang2.Indices.Item(VorgangIDFeldIndex).Select()
        ' Key mode must be entered before the key field is assigned, and KeyFieldCount 1 makes
        ' GotoKey match on the first index field only.
        BPVorgang2.SetKey()
        BPVorgang2.Fields.Item(VorgangIDFeldName).AsString = Shopware_OrderID_Suche
        BPVorgang2.KeyFieldCount = 1

        Dim varBelegNr As String
        If BPVorgang2.GotoKey() Then
            ' The loop ends at end of table or at the first record whose ID differs, which relies
            ' on the selected index keeping equal IDs adjacent.
            While Not BPVorgang2.Eof And BPVorgang2.Fields.Item(VorgangIDFeldName).AsString = Shopware_OrderID_Suche
                varBelegNr = mdlAllgemein.StringNOTDBNull((BPVorgang2.Fields.Item("Belegnr").Text), "")
                ' Both sides pass through IntegerNotDBNull with default 0, so a null Art on the
                ' record is compared as 0.
                If Not mdlAllgemein.IntegerNotDBNull(CType(BPVorgang2.Fields.Item("Art").Value, Object), 0) = mdlAllgemein.IntegerNotDBNull(e.Parameter1, 0) Then
                    Protokoll.WriteEntry("  LL: Ein Vorgang mit der Belegnummer: " & varBelegNr & " hat die gesuchte Shop-ID... Die Vorgangart ist: " & mdlAllgemein.StringNOTDBNull(BPVorgang2.Fields.Item("Art").Text, "") & " und damit nicht passend zur gesuchten Vorgangart.", 999)
                Else
                    varVorgangOK = True
                    Protokoll.WriteEntry("  ++ LL: Ein Vorgang mit der Belegnummer: " & varBelegNr & " hat die gesuchte Shop-ID... Die Vorgangart ist: " & mdlAllgemein.StringNOTDBNull(BPVorgang2.Fields.Item("Art").Text, ""), 999)
                    Exit While
                End If
                ' Only advanced on a mismatch; a match leaves the loop through Exit While with the
                ' cursor on the matching record.
                BPVorgang2.Next()
            End While
            If Not varVorgangOK Then
                Protokoll.WriteEntry("  LL: Es gibt keine weiteren Vorgänge mit der WebshopID - das Ergebnis hier ist FALSE", 999)
            End If
        Else
            Protokoll.WriteEntry("  LL: Es kann kein einziger Vorgang für die OrderID: " & Shopware_OrderID_Suche & " gefunden werden.", 999)
        End If

        ' The result is always Boolean; False covers both "no record with this order ID" and
        ' "records found but none with this Art".
        e.ResultType = LlParamType.Boolean
        e.ResultValue = varVorgangOK

    End Sub


    Public WithEvents CS_VORGANGARCHIV_Vorgangart_vorhanden As New DesignerFunction
    Public Sub LL_Add_CS_Vorgangarchiv_Vorgangart_vorhanden_Function()
        CS_VORGANGARCHIV_Vorgangart_vorhanden.FunctionName = "CS_VORGANGARCHIV_Vorgangart_vorhanden"
        CS_VORGANGARCHIV_Vorgangart_vorhanden.GroupName = "Allerex"
        CS_VORGANGARCHIV_Vorgangart_vorhanden.Description = "Diese Funktion liefert true zurück, wenn ein Vorgang im Archiv mit der Vorgangart vorhanden ist. Der Aufruf erfordert als Parameter die gewünschte Vorgangart als Beispiel: Bestellung_vom_Kunden"
        CS_VORGANGARCHIV_Vorgangart_vorhanden.MinimalParameters = 1
        CS_VORGANGARCHIV_Vorgangart_vorhanden.MaximumParameters = 1
        CS_VORGANGARCHIV_Vorgangart_vorhanden.ResultType = LlParamType.Boolean
        LL.DesignerFunctions.Add(CS_VORGANGARCHIV_Vorgangart_vorhanden)
    End Sub
    ''' <summary>
    ''' Same search as the current-records handler but on BPVorgangarchiv2, using the same program
    ''' parameters, so the archive must offer a field and an index with the same names.
    ''' </summary>
    Private Sub CS_VorgangArchiv_Vorgangart_vorhanden_EvaluateFunction(ByVal sender As Object, ByVal e As EvaluateFunctionEventArgs) Handles CS_VORGANGARCHIV_Vorgangart_vorhanden.EvaluateFunction
        'Erforderlich ist die OrderId
        Dim VorgangIDFeldName As String = FBGetProgrammParameter("BPVorgang_WSHOPIDFeld", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.ToUpper
        Dim VorgangIDFeldIndex As String = FBGetProgrammParameter("BPVorgang_WSHOPIDIndex", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.ToUpper

        Dim varVorgangOK As Boolean = False
        Protokoll.WriteEntry("Gesucht wird im Vorgangarchiv die Vorgangart " & e.Parameter1.ToString & " für die OrderId: " & Shopware_OrderID_Suche, 999)

        ' Cancelling the range matters here for the same reason: a leftover range would restrict
        ' the key search.
        If BPVorgangarchiv2.IsRanged Then BPVorgangarchiv2.CancelRange()
        BPVorgangarchiv2.First()
        BPVorgangarchiv2.Indices.Item(VorgangIDFeldIndex).Select()
        BPVorgangarchiv2.SetKey()
        BPVorgangarchiv2.Fields.Item(VorgangIDFeldName).AsString = Shopware_OrderID_Suche
        BPVorgangarchiv2.KeyFieldCount = 1

        Dim varBelegNr As String
        If BPVorgangarchiv2.GotoKey() Then
            While Not BPVorgangarchiv2.Eof And BPVorgangarchiv2.Fields.Item(VorgangIDFeldName).AsString = Shopware_OrderID_Suche
                varBelegNr = mdlAllgemein.StringNOTDBNull((BPVorgangarchiv2.Fields.Item("Belegnr").Text), "")
                ' Integer comparison as in the other handler; a null Art counts as 0.
                If Not mdlAllgemein.IntegerNotDBNull(CType(BPVorgangarchiv2.Fields.Item("Art").Value, Object), 0) = mdlAllgemein.IntegerNotDBNull(e.Parameter1, 0) Then
                    Protokoll.WriteEntry("  LL: Ein Vorgang im Archiv mit der Belegnummer: " & varBelegNr & " hat die gesuchte Shop-ID... Die Vorgangart ist: " & mdlAllgemein.StringNOTDBNull(BPVorgangarchiv2.Fields.Item("Art").Text, "") & " und damit nicht passend zur gesuchten Vorgangart.", 999)
                Else
                    varVorgangOK = True
                    Protokoll.WriteEntry("  ++ LL: Ein Vorgang im Archiv mit der Belegnummer: " & varBelegNr & " hat die gesuchte Shop-ID... Die Vorgangart ist: " & mdlAllgemein.StringNOTDBNull(BPVorgangarchiv2.Fields.Item("Art").Text, ""), 999)
                    Exit While
                End If
                BPVorgangarchiv2.Next()
            End While
            If Not varVorgangOK Then
                Protokoll.WriteEntry("  LL: Es gibt keine weiteren Vorgänge im Archiv mit der WebshopID - das Ergebnis hier ist FALSE", 999)
            End If
        Else
            Protokoll.WriteEntry("  LL: Es kann kein einziger Vorgang im Archiv für die OrderID: " & Shopware_OrderID_Suche & " gefunden werden.", 999)
        End If


        e.ResultType = LlParamType.Boolean
        e.ResultValue = varVorgangOK

    End Sub

    ''' <summary>
    ''' Builds the designer help text for a name such as "ARTIKEL.HSTADRNR". If it is readable as a
    ''' variable, the text shows the name plus the dataset field's info and type. If not, the value
    ''' is fetched as a field and the text is labelled as a fixed value.
    ''' </summary>
    Public Sub LL_VariableHelpText_BP(ByVal sender As Object, ByVal e As VariableHelpTextEventArgs)
        Dim bFeldGefunden As Boolean = False

        Dim varValue As String = ""
        Dim varFieldName As String = ""
        Dim varFieldValue As String = ""

        Dim varSourceFieldName As String = ""

        Dim varBPDatenstam As WelbeVex.AutoDataSet = Nothing

        ' An empty name gets an empty help text and skips all lookups.
        If e.Name = "" Then
            Dim varHelptext1 As String = ""

            e.HelpText = varHelptext1
            Exit Sub
        End If

        Dim varBPAdditonalText As String = ""
        varBPAdditonalText = e.Name



        Try

            ' If this call throws, control jumps to the outer Catch, so bFeldGefunden stays False
            ' and the text is labelled as a fixed value.
            varValue = LL.Core.LlGetVariableContents(e.Name)

            'In der Variablen kann auch gespeichert sein: Language.Artikel.hstadrnr
            'z.B.: Artikel.hstadrnr

            If InStr(e.Name, ".", CompareMethod.Binary) > 0 Then
                ' Splits at the first dot: "ARTIKEL.HSTADRNR" gives prefix "ARTIKEL" and field
                ' "HSTADRNR"; with "Language.Artikel.hstadrnr" the prefix is "Language", which
                ' matches no case.
                varFieldName = Left(e.Name, (InStr(e.Name, ".", CompareMethod.Binary) - 1))
                varSourceFieldName = Mid(e.Name, (InStr(e.Name, ".", CompareMethod.Binary) + 1))
            Else
                ' Without a dot the prefix stays empty, no dataset is chosen, and only the bare
                ' name appears, yet the method still continues and treats it as found.
                Protokoll.WriteErrorEntry("Problem in der Prozedur: LL_VariableHelpText_BP: in der Variablen: " & e.Name & " kann kein Punkt erkannt werden - somit kann es sich nicht um eine Variable von büro+ handeln.")
            End If

            ' The prefix picks the dataset whose field metadata describes the variable; several
            ' related prefixes share one dataset, and unknown prefixes leave varBPDatenstam as
            ' Nothing.
            Select Case varFieldName
                Case "ARTIKEL"
                    varBPDatenstam = BPArtikel
                Case "ARTIKEL_HSTADRNR_ADRESSEN", "ADRESSEN"
                    varBPDatenstam = BPAdressen
                Case "ANSCHRIFTEN", "ADRESSEN_RE_ANSCHRIFT", "ADRESSEN_LI_ANSCHRIFT", "ADRESSEN_ANSCHRIFT"
                    varBPDatenstam = BPAnschriften
                Case "ANSPRECHPARTNER", "ADRESSEN_RE_ANSCHRIFT_ASP", "ADRESSEN_LI_ANSCHRIFT_ASP", "ADRESSEN_ANSCHRIFT_ASP"
                    varBPDatenstam = BPAnsprechpartner
                Case "ARTIKEL_STSCHL_MANDANT_UST"
                    varBPDatenstam = BPMandant_Ust
                Case "ARTIKEL_MANDANT_ARTAP1", "ARTIKEL_MANDANT_ARTAP2", "ARTIKEL_MANDANT_ARTAP3", "ARTIKEL_MANDANT_ARTAP4", "ARTIKEL_MANDANT_ARTAP5", "ARTIKEL_MANDANT_ARTAP6", "ARTIKEL_MANDANT_ARTAP7", "ARTIKEL_MANDANT_ARTAP8", "ARTIKEL_MANDANT_ARTAP9", "ARTIKEL_MANDANT_ARTAP10"
                    varBPDatenstam = BPMandant_ArtAP
                Case "ARTIKELKATEGORIEN"
                    varBPDatenstam = BPArtikelkategorien
                Case "ARTIKEL_BESTELLEINGANG"
                    varBPDatenstam = BPBestelleingang
                Case "ARTIKELZUSAETZE"
                    varBPDatenstam = BPArtikelZusaetze
                Case "KONTAKTEARCHIV"
                    varBPDatenstam = BPKontakteArchiv
                Case "DOKUMENTE"
                    varBPDatenstam = BPDokumente
            End Select

            ' A trailing "_RTF" is cut off, so "BEMERKUNG_RTF" is looked up as "BEMERKUNG" in the
            ' dataset.
            If varSourceFieldName.ToUpper.EndsWith("_RTF") Then
                varSourceFieldName = Left(varSourceFieldName, varSourceFieldName.Length - 4)
            End If

            If Not IsNothing(varBPDatenstam) Then
                Try
                    ' A missing field throws inside the inner Try and is ignored, leaving the text
                    ' as the plain name.
                    varBPAdditonalText = varBPAdditonalText & " (" & varBPDatenstam.Fields.Item(varSourceFieldName).Info & "," & varBPDatenstam.Fields.Item(varSourceFieldName).FieldType & ")"
                Catch ex As Exception

                End Try
            End If

            bFeldGefunden = True


        Catch ex As Exception

            Try
                'Keine Variable, also als Feld abrufen.
                varValue = LL.Core.LlGetFieldContents(e.Name)
            Catch ex1 As Exception
                'Wird nicht als Feld erkannt
            End Try

        End Try

        If bFeldGefunden Then
            ' Meldung is declared outside this method; it is overwritten here before the value is
            ' appended.
            Meldung = "Spalte: '" & varBPAdditonalText & "' aus der Quelldatei:" & vbNewLine
        Else
            Meldung = "Feld: '" & e.Name & "' als fixe Vorgabe:" & vbNewLine
        End If

        Try
            ' The branch for 33554432 renders the value through BooleanNotDBnull. The branch for
            ' 67108864 converts a value without a space as a Julian number and parses one with a
            ' space as date text, with 1/1/1900 as fallback.
            Select Case LL.Core.LlGetVariableType(e.Name)
                Case 33554432
                    Meldung = Meldung & BooleanNotDBnull(varValue, False).ToString
                Case 67108864
                    If Not varValue.ToString.Contains(" ") Then
                        ' CDbl throws on non-numeric text; the Catch below then appends the raw
                        ' value instead.
                        Dim varVDate As Date = GetDatefromJulianDate(CDbl(varValue))
                        Meldung = Meldung & DateNOTDBNull(varVDate, #1/1/1900#).ToString
                    Else
                        Meldung = Meldung & DateNOTDBNull(varValue, #1/1/1900#).ToString
                    End If
                Case Else
                    Meldung = Meldung & StringNOTDBNull(varValue, "")
            End Select
        Catch ex As Exception
            ' Any failure, including LlGetVariableType for a name that is only a field, falls back
            ' to the plain string value.
            Meldung = Meldung & StringNOTDBNull(varValue, "")
        End Try

        e.HelpText = Meldung

    End Sub

#End Region

End Module
