' Turns one configured month of archived documents (VORGANGARCHIV) and their positions into rows
' of the VORGANG, MELDUNG and ARTIKELFEHLER tables, running on a BackgroundWorker thread with a
' separate export pass and import pass. Formula texts and their _USED field lists are read from
' APPPARAMETER first; the joined field lists decide which archive and article fields are fetched,
' and the fetched values are placed in LL.Variables before each formula text is passed to
' LL.EvaluateExpression. For every day of the month the document archive is ranged to that date
' and read in chunks, each accepted document writes a VORGANG row, and its positions are ranged by
' document number and read the same way. Each position is checked against the article table and
' the Stammdaten table, its values go to MELDUNG and its problems to ARTIKELFEHLER. A single
' BGWProgress object carries all reports to the caller, and e.Result ends as 50 on a setup failure
' or 100 after both passes and the final clean-up.
Imports System.ComponentModel
Imports System.Globalization

Partial Public Class FrmAuswertung
    Inherits Form

    ''' <summary>
    ''' Reports its outcome through e: Result 50 when a field set cannot be acquired, Result 50
    ''' together with Cancel when the month text matches no label, Cancel alone when a cancellation
    ''' request is seen between two days, and Result 100 after both passes and the clean-up of the
    ''' unwanted direction. An exception that is not caught inside ends the worker, and
    ''' BackgroundWorker delivers it in the Error property of the completed event, as it does for
    ''' any DoWork exception.
    ''' </summary>
    Private Sub BGWAuswertung_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWAuswertung.DoWork

        'Prüfe alle Buchungen des Auswertmonats und erzeuge daraus META Sätze in der Datenbank
        Dim msg As String
        ' Day offset within the month, shared by the export pass and the import pass. Each pass
        ' restarts it at 0 and reports ii + 1 as its progress counter, so the counter runs from 1
        ' up to the day count.
        Dim ii As Integer
        ' The month is read as text and only later matched against fixed labels made of a
        ' two-digit number, a space and the German month name. If the text matches none of them,
        ' the run stops before any row is written.
        Dim strAuswertMonat As String = FBGetProgrammParameter("AUSWERTMONAT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim strAuswertJahr As String = FBGetProgrammParameter("AUSWERTJAHR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' Val takes only the leading numeric part of the year text and CInt turns it into an
        ' Integer, so a text that does not start with digits yields 0. The integer feeds
        ' GetDaysInMonth and the first-day date, while the original text is used only in the month
        ' messages.
        Dim intAuswertJahr As Integer = CInt(Val(strAuswertJahr))
        Dim datFrom As Date
        Dim intDayCount As Integer
        ' These two flags decide independently whether the export pass and the import pass run,
        ' and together they decide which rows the clean-up at the end deletes. With both False no
        ' archive record is read, nothing is deleted and the method still ends with Result 100.
        Dim blnExport As Boolean = FBGetProgrammParameter("Warenexport", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        Dim blnImport As Boolean = FBGetProgrammParameter("Warenimport", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)

        ' One BGWProgress instance is reused for every report. Before each ReportProgress call the
        ' code sets Art and then the properties that this kind of report uses: Meldung for
        ' protocol messages, Meldung, Counter and Rekordanzahl for the start of a pass, and
        ' Counter, Rekordanzahl and Labeltext for the report after each day.
        Dim BGWPROGRESS As New BGWProgress

        ' The sender of DoWork is the BackgroundWorker running this handler; progress reports and
        ' the cancellation check both go through this reference.
        Dim BG As BackgroundWorker = CType(sender, BackgroundWorker)

        ' Set to 0 at the start of each pass and sent as Counter with that pass's opening MELDUNG
        ' report.
        Dim lngCount As Integer
        Dim dateCheckDate As Date
        Dim strBPBelegNr As String
        Dim strBPArtNr As String
        Dim strBPVorgangArchiv_LiNa As String
        Dim strBPVorgangArchiv_ReNa As String
        Dim intLiEmpfangsLandNummer As Integer
        Dim dblGewicht As Double
        Dim dblMenge As Double
        ' Counts export positions that reached the MELDUNG step and is compared against 10 when
        ' the licence is not valid. intCntPositionsImport does the same for the import pass, so
        ' each direction has its own allowance of ten rows.
        Dim intCntPositions As Integer = 0
        Dim intCntPositionsImport As Integer = 0
        ' Per-position problem flags, reset at the start of every position. Any flag that is True
        ' at the end of a position makes it produce an ARTIKELFEHLER row; blnSammlerArtikel marks
        ' a failed exclusion or price formula rather than a missing or invalid value.
        Dim blnSammlerArtikel As Boolean
        Dim blnStattistischeWarennummer As Boolean
        Dim blnUrsprungsland As Boolean
        Dim blnUrsprungsregion As Boolean
        Dim blnGewicht As Boolean
        Dim blnMengeneinheit As Boolean
        ' Raised only in the export pass, when the document's evaluated UStIdNr is blank after
        ' trimming; the import pass never sets it.
        Dim blnUstDidNr As Boolean
        ' Position price from the GPreis formula; it is multiplied by the document's currency
        ' factor before it is stored as RECHNUNGSWERT.
        Dim dblPositionsPreis As Double
        ' Geschäftsart and destination country number are evaluated once per document and copied
        ' into the MELDUNG row of each reported position of that document.
        Dim intGeschaeftsArt As Integer
        Dim strUrsprungsland As String
        Dim strUrsprungsregion As String

        Dim strWarennummer As String

        ' Allowed characters for the commodity number. Each character of the cleaned number is
        ' looked up here with a binary compare, so a letter, dot or dash anywhere in the number
        ' flags it.
        Dim strAcceptChars As String = "1234567890"

        Dim blnArtikelNichtMelden As Boolean

        ' Column values for one MELDUNG row, cleared and refilled for every position before its
        ' insert. The Clear matters because Hashtable.Add throws on a key that is already present,
        ' which the keys of the previous position would otherwise be.
        Dim hashMELDUNG As New Hashtable
        ' Column values for the ARTIKELFEHLER row of one faulty position, cleared before each use
        ' for the same reason.
        Dim hashARTIKELFEHLER As New Hashtable
        ' Filled from VORGANGARCHIV.ADRNR once per document and stored as LIEFERANT in every
        ' MELDUNG row of that document, in both passes.
        Dim strAdrNr_Lieferant As String
        ' Column values for the single VORGANG row written per accepted document.
        Dim hashVORGANG As New Hashtable
        ' The three LINA lines and the three RENA lines of the document, each set joined with " -
        ' " and stored as LIEMPFAENGER and REEMPFAENGER.
        Dim strAbsender As String
        Dim strEmpfaenger As String
        ' Collects the reasons for a position's problems, each added with a " ### " prefix; the
        ' leading prefix is removed before the text is stored as FEHLERINFO.
        Dim strFehlerInfo As String

        Dim ImportFelderListe As New List(Of String)
        Dim ImportFelderListeOriginal As New List(Of String)
        Dim GleichFelderListe As New List(Of String)

        'Formel für das Ausschließen von Artikelnummern lesen
        Dim strBPArtikel_NichtMelden As String = FBGetProgrammParameter("Export_ArtikelNichtMelden", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_ArtikelNichtMelden: " & strBPArtikel_NichtMelden, 10)
        ' Declared As String despite the prefix: the _USED value is text and is only concatenated
        ' into strIMP_VorgangListe below, never tested as a condition.
        Dim blnBPArtikel_NichtMelden_Used As String = FBGetProgrammParameter("Export_ArtikelNichtMelden_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        ' The Import_ settings are used only by the import pass, the Export_ ones only by the
        ' export pass.
        Dim strBPImportArtikel_NichtMelden As String = FBGetProgrammParameter("Import_ArtikelNichtMelden", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_ArtikelNichtMelden: " & strBPImportArtikel_NichtMelden, 10)
        Dim blnBPImportArtikel_NichtMelden_Used As String = FBGetProgrammParameter("Import_ArtikelNichtMelden_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Geschäftsart formula, evaluated once per accepted document and converted to an Integer
        ' with 0 as the fallback for a null result.
        Dim strBPVorgangArchiv_Geschaeftsart As String = FBGetProgrammParameter("Export_Geschäftsart", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_Geschäftsart: " & strBPVorgangArchiv_Geschaeftsart, 10)
        Dim blnBPVorgangArchiv_Geschaeftsart_Used As String = FBGetProgrammParameter("Export_Geschäftsart_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        ' The Import_ formulas are held in variables named with Sammler; in the import pass they
        ' play the role the Export_ formulas play in the export pass.
        Dim strBPSammlerVorgangArchiv_Geschaeftsart As String = FBGetProgrammParameter("Import_Geschäftsart", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_Geschäftsart: " & strBPSammlerVorgangArchiv_Geschaeftsart, 10)
        Dim blnBPSammlerVorgangArchiv_Geschaeftsart_Used As String = FBGetProgrammParameter("Import_Geschäftsart_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Weight formula, evaluated per position after the article's fields have been added; its
        ' result is stored as EIGENMASSE.
        Dim strBPVorgangArchiv_Gewicht As String = FBGetProgrammParameter("Export_Gewicht", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_Gewicht: " & strBPVorgangArchiv_Gewicht, 10)
        Dim blnBPVorgangArchiv_Gewicht_Used As String = FBGetProgrammParameter("Export_Gewicht_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_Gewicht As String = FBGetProgrammParameter("Import_Gewicht", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_Gewicht: " & strBPSammlerVorgangArchiv_Gewicht, 10)
        Dim blnBPSammlerVorgangArchiv_Gewicht_Used As String = FBGetProgrammParameter("Import_Gewicht_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Price formula for one position; its result is converted with the document's currency
        ' factor before it is stored.
        Dim strBPVorgangArchiv_GPreis As String = FBGetProgrammParameter("Export_GPreis", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_GPreis: " & strBPVorgangArchiv_GPreis, 10)
        Dim blnBPVorgangArchiv_GPreis_Used As String = FBGetProgrammParameter("Export_GPreis_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_GPreis As String = FBGetProgrammParameter("Import_GPreis", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_GPreis: " & strBPSammlerVorgangArchiv_GPreis, 10)
        Dim blnBPSammlerVorgangArchiv_GPreis_Used As String = FBGetProgrammParameter("Import_GPreis_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Quantity formula; despite the Masseinheit name its value is a Double quantity, stored in
        ' the MASSEINHEIT column.
        Dim strBPVorgangArchiv_Masseinheit As String = FBGetProgrammParameter("Export_Masseinheit", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_Masseinheit: " & strBPVorgangArchiv_Masseinheit, 10)
        Dim blnBPVorgangArchiv_Masseinheit_Used As String = FBGetProgrammParameter("Export_Masseinheit_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_Masseinheit As String = FBGetProgrammParameter("Import_Masseinheit", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_Masseinheit: " & strBPSammlerVorgangArchiv_Masseinheit, 10)
        Dim blnBPSammlerVorgangArchiv_Masseinheit_Used As String = FBGetProgrammParameter("Import_Masseinheit_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Commodity number formula; its result has its spaces removed and must then be exactly 8
        ' digits that also appear in Stammdaten.
        Dim strBPVorgangArchiv_StatWarNr As String = FBGetProgrammParameter("Export_StatWarNr", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_StatWarNr: " & strBPVorgangArchiv_StatWarNr, 10)
        Dim blnBPVorgangArchiv_StatWarNr_Used As String = FBGetProgrammParameter("Export_StatWarNr_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_StatWarNr As String = FBGetProgrammParameter("Import_StatWarNr", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_StatWarNr: " & strBPSammlerVorgangArchiv_StatWarNr, 10)
        Dim blnBPSammlerVorgangArchiv_StatWarNr_Used As String = FBGetProgrammParameter("Import_StatWarNr_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Origin country formula; an empty result or an evaluation error flags the position.
        Dim strBPVorgangArchiv_UrsprungsLand As String = FBGetProgrammParameter("Export_Ursprungsland", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_Ursprungsland: " & strBPVorgangArchiv_UrsprungsLand, 10)
        Dim blnBPVorgangArchiv_UrsprungsLand_Used As String = FBGetProgrammParameter("Export_Ursprungsland_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_UrsprungsLand As String = FBGetProgrammParameter("Import_Ursprungsland", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_Ursprungsland: " & strBPSammlerVorgangArchiv_UrsprungsLand, 10)
        Dim blnBPSammlerVorgangArchiv_UrsprungsLand_Used As String = FBGetProgrammParameter("Import_Ursprungsland_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Origin region formula; an empty result becomes 99 unless the origin country is DE, in
        ' which case the position is flagged.
        Dim strBPVorgangArchiv_UrsprungsRegion As String = FBGetProgrammParameter("Export_Ursprungsregion", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_Ursprungsregion: " & strBPVorgangArchiv_UrsprungsRegion, 10)
        Dim blnBPVorgangArchiv_UrsprungsRegion_Used As String = FBGetProgrammParameter("Export_Ursprungsregion_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_UrsprungsRegion As String = FBGetProgrammParameter("Import_Ursprungsregion", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_Ursprungsregion: " & strBPSammlerVorgangArchiv_UrsprungsRegion, 10)
        Dim blnBPSammlerVorgangArchiv_UrsprungsRegion_Used As String = FBGetProgrammParameter("Import_Ursprungsregion_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        Dim blnExportVorgangUebernehmen As Boolean
        ' Acceptance condition per document: a False or null result skips the document without
        ' writing a VORGANG row for it.
        Dim strVorgangBedingungExportUebernehmen As String = FBGetProgrammParameter("Export_Vorgangbedingung", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_Vorgangbedingung: " & strVorgangBedingungExportUebernehmen, 10)
        Dim blnExportVorgangUebernehmen_Used As String = FBGetProgrammParameter("Export_Vorgangbedingung_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim blnImportVorgangUebernehmen As Boolean
        Dim strVorgangBedingungImportUebernehmen As String = FBGetProgrammParameter("Import_Vorgangbedingung", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_Vorgangbedingung: " & strVorgangBedingungImportUebernehmen, 10)
        Dim blnImportVorgangUebernehmen_Used As String = FBGetProgrammParameter("Import_Vorgangbedingung_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Currency factor formula per document; a result of 0 or null is treated as factor 1.
        Dim strBPVorgangArchiv_Waehrungsfaktor As String = FBGetProgrammParameter("Export_WaehrFakt", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_WaehrFakt: " & strBPVorgangArchiv_Waehrungsfaktor, 10)
        Dim blnBPVorgangArchiv_Waehrungsfaktor_Used As String = FBGetProgrammParameter("Export_WaehrFakt_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_Waehrungsfaktor As String = FBGetProgrammParameter("Import_WaehrFakt", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_WaehrFakt: " & strBPSammlerVorgangArchiv_Waehrungsfaktor, 10)
        Dim blnBPSammlerVorgangArchiv_Waehrungsfaktor_Used As String = FBGetProgrammParameter("Import_WaehrFakt_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim dblWaehrungsfaktor As Double

        ' Destination country formula per document; its integer result is stored in MELDUNG as
        ' VERSENDUNGSLAND.
        Dim strBPVorgangArchiv_Zielland As String = FBGetProgrammParameter("Export_Zielland", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_Zielland: " & strBPVorgangArchiv_Zielland, 10)
        Dim blnBPVorgangArchiv_Zielland_Used As String = FBGetProgrammParameter("Export_Zielland_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Dim strBPSammlerVorgangArchiv_Zielland As String = FBGetProgrammParameter("Import_Zielland", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Import_Zielland: " & strBPSammlerVorgangArchiv_Zielland, 10)
        Dim blnBPSammlerVorgangArchiv_Zielland_Used As String = FBGetProgrammParameter("Import_Zielland_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        ' Only an export formula exists for the VAT identification number; the import pass stores
        ' an empty USTDIDNR instead and raises no flag for it.
        Dim strBPVorgangArchiv_UStIdNr As String = FBGetProgrammParameter("Export_ustidnr", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim
        Protokoll.WriteEntry("Formel für: Export_UstIdNr: " & strBPVorgangArchiv_UStIdNr, 10)
        Dim blnBPVorgangArchiv_UStIdNr_Used As String = FBGetProgrammParameter("Export_UstIdNr_USED", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Trim

        Dim strUstIdNr As String

        ' Largest number of records fetched per ReadFieldListValuesChunk call. 10000 fits in a
        ' Short, whose limit is 32767; a day with more documents, or a document with more
        ' positions, is read in several chunks.
        Dim intMaxMemoryArraysize As Short = 10000
        Dim strIMP_VorgangListe As String
        ' A chunk arrives as Object, is cast to Array, and each element is cast to Object(), which
        ' holds the field values of one record in the order of the acquired field set.
        Dim objModel_Vorgang As Object
        Dim arrModel_Vorgang As Array
        Dim objModels_Vorgang() As Object
        Dim intModelCnt_Vorgang As Integer
        Dim intRecordsRead_Vorgang As Integer
        Dim strBPVorgangArchivFeldListe As String
        ' Filled by BPGetAcquireString_From_UsedString with the field names for VORGANGARCHIV; the
        ' nth name is later paired with the nth value of each document row.
        Dim ImportVorgangFelderListe As New List(Of String)
        Dim objModel_VorgangPos As Object
        Dim arrModel_VorgangPos As Array
        Dim objModels_VorgangPos() As Object
        Dim intModelCnt_VorgangPos As Integer
        Dim intRecordsRead_VorgangPos As Integer
        Dim lngRecCountPos As Integer
        Dim ImportVorgangPos_FelderListe As New List(Of String)
        ' Set from the position's ARTSLIPOSKZ field; True makes the position be skipped as a part
        ' of a bill-of-materials article.
        Dim blnistStueLiArtikel As Boolean
        Dim strBPVorgangPosition_Zeilennr As String
        ' The integers are the values returned by AcquireFieldList and are passed as the first
        ' argument of every ReadFieldListValuesChunk call on the matching archive.
        Dim strBPVorgangArchivFelder As String
        Dim intBPVorgangArchivFelder As Integer
        Dim strBPVorgangPosArchivFelder As String
        Dim intBPVorgangPosArchivFelder As Integer

        'Lege die Feldliste fest, aus der die Felder für den Import bestimmt werden
        strIMP_VorgangListe = ""
        ' The _USED texts of both directions are joined into one comma list, so a single acquired
        ' field set per table serves both passes, and a field needed by either direction is read
        ' in both.
        strIMP_VorgangListe &= blnBPArtikel_NichtMelden_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_Geschaeftsart_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_Gewicht_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_GPreis_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_Masseinheit_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_StatWarNr_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_UrsprungsLand_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_UrsprungsRegion_Used & ","
        strIMP_VorgangListe &= blnExportVorgangUebernehmen_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_Waehrungsfaktor_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_Zielland_Used & ","
        strIMP_VorgangListe &= blnBPVorgangArchiv_UStIdNr_Used & ","

        ' The import entries follow; there is no import UStIdNr entry, matching the missing import
        ' formula.
        strIMP_VorgangListe &= blnBPImportArtikel_NichtMelden_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_Geschaeftsart_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_Gewicht_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_GPreis_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_Masseinheit_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_StatWarNr_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_UrsprungsLand_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_UrsprungsRegion_Used & ","
        strIMP_VorgangListe &= blnImportVorgangUebernehmen_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_Waehrungsfaktor_Used & ","
        strIMP_VorgangListe &= blnBPSammlerVorgangArchiv_Zielland_Used & ","

        ' The fields read by fixed NULLSAFE(...) expressions further down (document number, name
        ' lines, countries, address number, article number, line number, bill-of-materials mark)
        ' are added unconditionally, so those expressions find their values whatever the
        ' configured formulas name.
        strBPVorgangArchivFeldListe = "VORGANGARCHIV.BELEGNR,"
        strBPVorgangArchivFeldListe &= "VORGANGARCHIV.LINA1,VORGANGARCHIV.LINA2,VORGANGARCHIV.LINA3,VORGANGARCHIV.LILAND,"
        strBPVorgangArchivFeldListe &= "VORGANGARCHIV.RENA1,VORGANGARCHIV.RENA2,VORGANGARCHIV.RENA3,VORGANGARCHIV.RELAND,VORGANGARCHIV.ADRNR,"
        strBPVorgangArchivFeldListe &= "VORGANGPOSITIONARCHIV.ARTNR,VORGANGPOSITIONARCHIV.ZEILENNR,VORGANGPOSITIONARCHIV.ARTSLIPOSKZ,"
        strBPVorgangArchivFeldListe &= "VORGANGARCHIV.LiLandKennz,VORGANGARCHIV.Art,VORGANGARCHIV.ReLandKennz,VORGANGARCHIV.UStKat,"
        strBPVorgangArchivFeldListe &= "ARTIKEL.ARTNR,"

        ' The fixed list is appended after both directions' configured entries.
        strIMP_VorgangListe &= "," & strBPVorgangArchivFeldListe

        ' Holds the return of each acquisition call; the text FEHLER signals failure and anything
        ' else is handed to AcquireFieldList.
        Dim strReturn As String
        strBPVorgangArchivFelder = ""
        ' Called with the table name and the combined list; it fills ImportVorgangFelderListe and
        ' strBPVorgangArchivFelder and returns either the acquisition text or FEHLER.
        strReturn = BPGetAcquireString_From_UsedString("VORGANGARCHIV", strIMP_VorgangListe, ImportVorgangFelderListe, strBPVorgangArchivFelder)
        If strReturn = "FEHLER" Then
            msg = "Ein Fehler ist aufgetreten beim Versuch die notwendigen Felder für Vorgangarchiv zu laden - hier wird abgebrochen!"
            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
            BGWPROGRESS.Meldung = msg
            BG.ReportProgress(0, BGWPROGRESS)
            ' A setup failure stops before any row is written: Result is 50 while e.Cancel stays
            ' False, unlike the unknown-month case below.
            e.Result = 50
            Exit Sub
        End If
        ' The returned integer identifies this field set in every later chunk read on the document
        ' archive, in both passes.
        intBPVorgangArchivFelder = BPVorgangarchiv.AcquireFieldList(strReturn)

        strBPVorgangPosArchivFelder = ""
        ' Same step for the position archive; position rows are later paired with
        ' ImportVorgangPos_FelderListe in the same positional way.
        strReturn = BPGetAcquireString_From_UsedString("VORGANGPOSITIONARCHIV", strIMP_VorgangListe, ImportVorgangPos_FelderListe, strBPVorgangPosArchivFelder)
        If strReturn = "FEHLER" Then
            msg = "Ein Fehler ist aufgetreten beim Versuch die notwendigen Felder für Vorgangpositionarchiv zu laden - hier wird abgebrochen!"
            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
            BGWPROGRESS.Meldung = msg
            BG.ReportProgress(0, BGWPROGRESS)
            e.Result = 50
            Exit Sub
        End If
        intBPVorgangPosArchivFelder = BPVorgangpositionArchiv.AcquireFieldList(strReturn)

        Dim strArtikelAccessString As String
        Dim ImportArtikelFelderListe As New List(Of String)
        Dim ArtikelLLFelderListe As New List(Of String)
        strArtikelAccessString = ""
        ' Article fields are acquired too, but articles are not read in chunks: each one is
        ' located by key per position, and strArtikelAccessString then becomes the single list
        ' entry handed to LL_GetVariables_From_BP.
        strReturn = BPGetAcquireString_From_UsedString("ARTIKEL", strIMP_VorgangListe, ImportArtikelFelderListe, strArtikelAccessString)
        If strReturn = "FEHLER" Then
            msg = "Ein Fehler ist aufgetreten beim Versuch die notwendigen Felder für Artikel zu laden - hier wird abgebrochen!"
            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
            BGWPROGRESS.Meldung = msg
            BG.ReportProgress(0, BGWPROGRESS)
            e.Result = 50
            Exit Sub
        End If
        ' Must run before the passes, since the article lookups inside them rely on this field
        ' set.
        BPArtikel.AcquireFieldList(strReturn)

        'Bestimme den ersten Tag und die Anzahl der Tage des Auswertmonats
        Select Case strAuswertMonat.ToUpper
            Case "01 JANUAR"
                ' GetDaysInMonth of the current culture's calendar gives the loop length: January
                ' returns 31, so ii runs from 0 to 30 in both passes.
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 1)
                ' The text day.month.year is converted to Date implicitly, which reads it in the
                ' current culture's date order; every month case builds its first day the same
                ' way.
                datFrom = "01.01." & intAuswertJahr
                msg = "Januar " & strAuswertJahr & " wird geprüft."
            Case "02 FEBRUAR"
                ' February returns 29 in a leap year and 28 otherwise, so ii runs from 0 to 28 or
                ' from 0 to 27.
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 2)
                datFrom = "01.02." & intAuswertJahr
                msg = "Februar " & strAuswertJahr & " wird geprüft."
            Case "03 MÄRZ"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 3)
                datFrom = "01.03." & intAuswertJahr
                msg = "März wird " & strAuswertJahr & " geprüft."
            Case "04 APRIL"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 4)
                datFrom = "01.04." & intAuswertJahr
                msg = "April wird " & strAuswertJahr & " geprüft."
            Case "05 MAI"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 5)
                datFrom = "01.05." & intAuswertJahr
                msg = "Mai wird " & strAuswertJahr & " geprüft."
            Case "06 JUNI"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 6)
                datFrom = "01.06." & intAuswertJahr
                msg = "Juni wird " & strAuswertJahr & " geprüft."
            Case "07 JULI"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 7)
                datFrom = "01.07." & intAuswertJahr
                msg = "Juli wird " & strAuswertJahr & " geprüft."
            Case "08 AUGUST"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 8)
                datFrom = "01.08." & intAuswertJahr
                msg = "August " & strAuswertJahr & " wird geprüft."
            Case "09 SEPTEMBER"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 9)
                datFrom = "01.09." & intAuswertJahr
                msg = "September " & strAuswertJahr & " wird geprüft."
            Case "10 OKTOBER"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 10)
                datFrom = "01.10." & intAuswertJahr
                msg = "Oktober " & strAuswertJahr & " wird geprüft."
            Case "11 NOVEMBER"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 11)
                datFrom = "01.11." & intAuswertJahr
                msg = "November " & strAuswertJahr & " wird geprüft."
            Case "12 DEZEMBER"
                intDayCount = CultureInfo.CurrentCulture.Calendar.GetDaysInMonth(intAuswertJahr, 12)
                datFrom = "01.12." & intAuswertJahr
                msg = "Dezember " & strAuswertJahr & " wird geprüft."
            ' Any other text ends the run before either pass, so no VORGANG, MELDUNG or
            ' ARTIKELFEHLER row is written.
            Case Else
                Protokoll.WriteErrorEntry("Der Auswertmonat kann nicht interpretiert werden.")
                intDayCount = 0
                ' Unlike the acquisition failures above, this path also sets e.Cancel, and it
                ' writes only to the protocol, sending no ReportProgress message.
                e.Cancel = True
                e.Result = 50
                Exit Sub
        End Select

        ' The separator line goes with the month message into one procedure-protocol entry.
        msg &= vbNewLine & "----------------------------------------"
        Protokoll.WriteEntryProcedure(msg, 999)

        ' Record index within the current document chunk, reused by the import pass.
        Dim lngRecCount As Integer

        '*******************************************************************************************************************************************************************
        '*******************************************************************************************************************************************************************
        'PRÜFE DIE EXPORTIERTEN ARTIKEL
        '*******************************************************************************************************************************************************************
        '*******************************************************************************************************************************************************************
        If Not blnExport Then
            ' With the export flag off the pass is skipped with one caller message; EX rows
            ' already in MELDUNG are removed only by the clean-up at the end, and only when the
            ' import flag is on.
            msg = "Exportierte Waren sollen nicht geprüft werden."
            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
            BGWPROGRESS.Meldung = msg
            BG.ReportProgress(0, BGWPROGRESS)
        Else
            ' Start of the export pass: the same Rekordanzahl, the day count, is sent now and
            ' again with every per-day report.
            lngCount = 0

            msg = "Export - Prüfung läuft..."
            BGWPROGRESS.Art = BGWProgressArt.MELDUNG
            BGWPROGRESS.Meldung = msg
            BGWPROGRESS.Counter = lngCount
            BGWPROGRESS.Rekordanzahl = intDayCount
            BG.ReportProgress(0, BGWPROGRESS)

            'an jedem Tag des Auswertmonats wird geprüft.. 
            For ii = 0 To intDayCount - 1
                'Prüfdatum = am ersten Tag des Auswertmonats und ++1 jedes Durchlaufs
                dateCheckDate = DateAdd(DateInterval.Day, ii, datFrom)
                ' DateAdd moves from the first of the month by ii days: ii = 0 gives the first, ii
                ' = 14 the 15th, and ii = intDayCount - 1 the last day.
                msg = "Prüfdatum: " & dateCheckDate
                Protokoll.WriteEntryProcedure(msg, 999)

                ' Ranges the document archive on the Dat index with the same date as start and end
                ' bound, each with KeyFieldCount 1, so the range holds the documents of this one
                ' day.
                BPVorgangarchiv.Indices("Dat").Select()
                BPVorgangarchiv.SetRangeStart()
                BPVorgangarchiv.Fields("Dat").Value = dateCheckDate
                BPVorgangarchiv.KeyFieldCount = 1
                BPVorgangarchiv.SetRangeEnd()
                BPVorgangarchiv.Fields("Dat").Value = dateCheckDate
                BPVorgangarchiv.KeyFieldCount = 1

                BPVorgangarchiv.ApplyRange()
                'recordcount nach dem ApplyRange
                If BPVorgangarchiv.RecordCount = 0 Then
                    ' A day without documents still gets its progress report and cancellation
                    ' check below.
                    msg = dateCheckDate & " - an diesem Tag wurde kein Vorgang im Archiv gefunden."
                    Protokoll.WriteEntryProcedure(msg, 999)
                Else
                    'Schleife am Tag aller im Archiv gefunden Vorgänge...
                    intModelCnt_Vorgang = 0
                    ' Reads the day's documents chunk by chunk until a call returns no records;
                    ' intModelCnt_Vorgang counts finished chunks so the empty-day message is
                    ' written only when even the first chunk was empty.
                    Do While True
                        ' Each call returns up to intMaxMemoryArraysize records and sets
                        ' intRecordsRead_Vorgang to the number read; the loop ends only when that
                        ' number is 0.
                        objModel_Vorgang = BPVorgangarchiv.ReadFieldListValuesChunk(intBPVorgangArchivFelder, intMaxMemoryArraysize, intRecordsRead_Vorgang)

                        If intRecordsRead_Vorgang = 0 Then
                            If intModelCnt_Vorgang = 0 Then
                                msg = " - an diesem Tag wurde kein Vorgang im Archiv gefunden."
                                Protokoll.WriteEntryProcedure(msg, 999)
                            End If
                            Exit Do
                        End If
                        'read Vorgang in Chunks of Recordsets
                        '#########################################################################################################################################################################

                        Dim lngX As Integer
                        ' The chunk is cast once; its records are then taken by index from 0 to
                        ' intRecordsRead_Vorgang - 1.
                        arrModel_Vorgang = CType(objModel_Vorgang, Array)

                        ' Each Continue For in the document section goes to the next record of
                        ' this loop and skips the rest of the current document, including its
                        ' VORGANG row when it comes before the insert.
                        For lngRecCount = 0 To intRecordsRead_Vorgang - 1
                            'Jedes Element enthält die gelesenen Feldwerte eines Vorgangs
                            objModels_Vorgang = CType(arrModel_Vorgang.GetValue(lngRecCount), Object())

                            '##################################################################################################################################################
                            'Initializiere LL_VARIABLEN für VORGANGARCHIV
                            'Prozess - Initialisierung
                            '##################################################################################################################################################
                            LL.Variables.Clear()
                            ' LL.Variables is cleared and refilled per document, so values of the
                            ' previous document or position cannot reach this document's formulas.
                            lngX = 0

                            ' Pairs names and values by position: the nth name in
                            ' ImportVorgangFelderListe receives the nth value of the row, so the
                            ' name list and the acquired field set must keep the same order.
                            For Each LLFELD In ImportVorgangFelderListe
                                Try
                                    LL.Variables.Add(LLFELD, objModels_Vorgang(lngX))
                                Catch ex As Exception
                                    ' A failed Add is logged and that field is left out; lngX
                                    ' still advances below, so the later names stay aligned with
                                    ' their values.
                                    msg = ("Fehler beim Versuch eine LL Variable hinzuzufügen: " & LLFELD & vbNewLine)
                                    msg &= (StringNOTDBNull(objModels_Vorgang(lngX), ""))
                                    Protokoll.WriteErrorEntry(msg)
                                End Try
                                lngX += 1
                            Next

                            'Vorgang Übernehmen?? 
                            Try
                                'We must find out, if the Vorgang should even be considered for the export.
                                blnExportVorgangUebernehmen = BooleanNotDBnull(LL.EvaluateExpression(strVorgangBedingungExportUebernehmen, False), False)
                                ' BooleanNotDBnull turns a null result into False, so a document
                                ' whose condition yields null counts as not accepted. An exception
                                ' skips the document with a caller message and a protocol entry
                                ' that quotes the formula.
                                Protokoll.WriteEntry("Export_Vorgang_Uebernehmen (BOOLEAN): " & blnExportVorgangUebernehmen.ToString, 10)
                            Catch ex As Exception
                                msg = "Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob der Vorgang überhaupt übernommen werden soll." & vbNewLine
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strVorgangBedingungExportUebernehmen & vbNewLine & ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                ' Moves to the next document record; no VORGANG row is written for
                                ' this one.
                                Continue For
                            End Try
                            'Belegnummer feststellen
                            Try
                                ' Document number from the fixed BELEGNR field; it keys the
                                ' position range below and appears in every later message about
                                ' this document.
                                strBPBelegNr = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.BELEGNR)", False), "")
                                Protokoll.WriteEntry("BPBelegNr (STRING): " & strBPBelegNr.ToString, 10)
                            Catch ex As Exception
                                msg = "Ein Fehler ist aufgetreten beim Versuch die Belegnummer des Vorgangs herauszufinden." & vbNewLine
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strVorgangBedingungExportUebernehmen & vbNewLine & ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try

                            ' The acceptance result is tested only now, after the document number
                            ' is known, so the skip message can name the document.
                            If Not blnExportVorgangUebernehmen Then
                                Protokoll.WriteEntry("Der Vorgang " & strBPBelegNr & " wurde gefunden, soll aber nicht übernommen werden.", 999)
                                Continue For
                            End If
                            'Hier soll der Vorgang übernommen werden
                            msg = "Gefundener Vorgang: " & strBPBelegNr
                            ' From here on the document is accepted, and the caller gets one
                            ' message per accepted document.
                            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                            BGWPROGRESS.Meldung = msg
                            BG.ReportProgress(0, BGWPROGRESS)

                            'Geschäftsart bestimmen 
                            Try
                                ' IntegerNotDBNull falls back to 0 for a null result, and that 0
                                ' is then stored for every position of the document. An exception
                                ' skips the whole document, including its VORGANG row.
                                intGeschaeftsArt = IntegerNotDBNull(LL.EvaluateExpression(strBPVorgangArchiv_Geschaeftsart, False), 0)
                                Protokoll.WriteEntry("Geschäftsart (INTEGER): " & intGeschaeftsArt.ToString, 10)
                            Catch ex As Exception
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Geschäftsart zu bestimmen: "
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strBPVorgangArchiv_Geschaeftsart & vbNewLine)
                                msg &= (ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try

                            'Lieferland Nummer bestimmen
                            Try
                                ' The destination country number goes into each position's row as
                                ' VERSENDUNGSLAND; on error the detailed text with the formula
                                ' goes only to the protocol and the short text to the caller.
                                intLiEmpfangsLandNummer = IntegerNotDBNull(LL.EvaluateExpression(strBPVorgangArchiv_Zielland, False), 0)
                                Protokoll.WriteEntry("ZiellandNr (INTEGER): " & intLiEmpfangsLandNummer.ToString, 10)
                            Catch ex As Exception
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Zielland-Nummer zu bestimmen: "
                                msg &= "Formel: " & strBPVorgangArchiv_Zielland & vbNewLine
                                msg &= (ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Zielland-Nummer zu bestimmen!"
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                Continue For
                            End Try

                            'Währungsfaktor bestimmen
                            Try
                                ' The currency factor is evaluated once per document, so all
                                ' positions of one document are converted with the same factor.
                                dblWaehrungsfaktor = DoubleNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_Waehrungsfaktor, False), 0.0)
                                Protokoll.WriteEntry("Währungsfaktor (DOUBLE): " & dblWaehrungsfaktor.ToString, 10)
                            Catch ex As Exception
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch den Währungsfaktor zu bestimmen: " & ex.Message
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strBPVorgangArchiv_Waehrungsfaktor & vbNewLine)
                                msg &= (ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try
                            'Falls der Währungsfaktor den Wert 0 hat, so ist die Währung der Buchung in Euro.
                            'Der Euorumwechselkurs beträgt in diesem Fall 1
                            If dblWaehrungsfaktor = 0.0 Then
                                ' A factor formula that yields null arrives here as 0.0 through
                                ' DoubleNOTDBNull and is therefore also replaced by 1.0.
                                dblWaehrungsfaktor = 1.0
                            End If

                            'UstdIdNr aus dem Vorgang auslesen 
                            Try
                                ' The VAT number is read once per document; an empty value does
                                ' not stop the document, it sets blnUstDidNr for each of its
                                ' reported positions.
                                strUstIdNr = StringNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_UStIdNr, False), "")
                                Protokoll.WriteEntry("UstdIdNr (String): " & strUstIdNr.ToString, 10)
                            Catch ex As Exception
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die UstdIdNr zu bestimmen: " & ex.Message
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strBPVorgangArchiv_UStIdNr & vbNewLine)
                                msg &= (ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try


                            'Adressnummer feststellen
                            strAdrNr_Lieferant = ""
                            ' If the address number expression throws, the fixed text 10000 is
                            ' used as LIEFERANT and the document still continues.
                            Try
                                strAdrNr_Lieferant = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.ADRNR)", False), "")
                                Protokoll.WriteEntry("VorgangArchiv_AdrNR (STRING): " & strAdrNr_Lieferant.ToString, 10)
                            Catch ex As Exception
                                Protokoll.WriteErrorEntry("Fehler beim Erfassen der Adressnummer des Lieferanten: " & ex.Message)
                                strAdrNr_Lieferant = "10000"
                            End Try


                            '##################################################################################################################################################
                            'lese die Lieferdaten für die Spedition aus VORGANGARCHIV
                            'Prozess beginnt
                            '##################################################################################################################################################
                            hashVORGANG.Clear()
                            ' hashVORGANG is cleared and rebuilt for each accepted document before
                            ' its insert.
                            hashVORGANG.Add("BELEGNR", strBPBelegNr)

                            '------------------------------------------------------
                            Try
                                ' A name line that can be read ends in " - "; a line whose
                                ' expression throws contributes an empty string without separator,
                                ' and the document continues.
                                strBPVorgangArchiv_LiNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.LINA1)", False), "")
                                strBPVorgangArchiv_LiNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_LiNa = ""
                                Protokoll.WriteEntry("LiNa1 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strAbsender = strBPVorgangArchiv_LiNa
                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_LiNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.LINA2)", False), "")
                                strBPVorgangArchiv_LiNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_LiNa = ""
                                Protokoll.WriteEntry("LiNa2 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strAbsender &= strBPVorgangArchiv_LiNa
                            '------------------------------------------------------
                            Try
                                ' The third line is appended without a separator.
                                strBPVorgangArchiv_LiNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.LINA3)", False), "")
                            Catch ex As Exception
                                strBPVorgangArchiv_LiNa = ""
                                Protokoll.WriteEntry("LiNa3 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strAbsender &= strBPVorgangArchiv_LiNa
                            ' Removes one trailing separator left by an empty last line: lines A,
                            ' B and an empty third give "A - B - ", which becomes "A - B".
                            If strAbsender.EndsWith(" - ") Then strAbsender = Strings.Left(strAbsender, (strAbsender.Length - 3))
                            ' Cuts the joined text to at most 252 characters; Strings.Left returns
                            ' a shorter text unchanged.
                            strAbsender = Strings.Left(strAbsender, 252)
                            Protokoll.WriteEntry("LiEmpfaenger (STRING): " & strAbsender.ToString, 10)
                            hashVORGANG.Add("LIEMPFAENGER", strAbsender)

                            '------------------------------------------------------
                            Try
                                ' The invoice-name lines RENA1 to RENA3 are joined by the same
                                ' rules: a separator after each of the first two, one trailing
                                ' separator removed, at most 252 characters.
                                strBPVorgangArchiv_ReNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.RENA1)", False), "")
                                strBPVorgangArchiv_ReNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_ReNa = ""
                                Protokoll.WriteEntry("ReNa1 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strEmpfaenger = strBPVorgangArchiv_ReNa
                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_ReNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.RENA2)", False), "")
                                strBPVorgangArchiv_ReNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_ReNa = ""
                                Protokoll.WriteEntry("ReNa2 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strEmpfaenger &= strBPVorgangArchiv_ReNa
                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_ReNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.RENA3)", False), "")
                            Catch ex As Exception
                                strBPVorgangArchiv_ReNa = ""
                                Protokoll.WriteEntry("ReNa3 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strEmpfaenger &= strBPVorgangArchiv_ReNa
                            If strEmpfaenger.EndsWith(" - ") Then strEmpfaenger = Strings.Left(strEmpfaenger, (strEmpfaenger.Length - 3))
                            strEmpfaenger = Strings.Left(strEmpfaenger, 252)
                            Protokoll.WriteEntry("ReEmpfaenger (STRING): " & strEmpfaenger.ToString, 10)
                            hashVORGANG.Add("REEMPFAENGER", strEmpfaenger)
                            ' EXPORTIMPORT marks the direction of the document row; the clean-up
                            ' at the end deletes VORGANG rows by this value.
                            hashVORGANG.Add("EXPORTIMPORT", "EXPORT")
                            ' BELEGDATUM is the checked day rather than a value read from the
                            ' document. With this key the hash is complete and is inserted as a
                            ' VORGANG row at once, before any position is examined, so an accepted
                            ' document keeps its row even when none of its positions reach
                            ' MELDUNG.
                            hashVORGANG.Add("BELEGDATUM", dateCheckDate)
                            '##################################################################################################################################################
                            'lese die Lieferdaten für die Spedition aus VORGANGARCHIV
                            'Prozess endet
                            '##################################################################################################################################################

                            FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "VORGANG", hashVORGANG, "")

                            'AB HIER VORGANGPOSITION
                            If BPVorgangpositionArchiv.IsRanged Then BPVorgangpositionArchiv.CancelRange()
                            ' Any range left from the previous document is cancelled, then the
                            ' position archive is ranged on the Nr index with this document number
                            ' as start and end bound, so only this document's positions fall
                            ' inside.
                            BPVorgangpositionArchiv.Indices("Nr").Select()
                            BPVorgangpositionArchiv.SetRangeStart()
                            BPVorgangpositionArchiv.Fields("Belegnr").AsString = strBPBelegNr
                            BPVorgangpositionArchiv.KeyFieldCount = 1
                            BPVorgangpositionArchiv.SetRangeEnd()
                            BPVorgangpositionArchiv.Fields("Belegnr").AsString = strBPBelegNr
                            BPVorgangpositionArchiv.KeyFieldCount = 1
                            'recordcount nach dem ApplyRange
                            BPVorgangpositionArchiv.ApplyRange()

                            'Anzahl Positionen feststellen
                            If BPVorgangpositionArchiv.RecordCount = 0 Then
                                ' A document without positions keeps the VORGANG row already
                                ' written above.
                                msg = "Keine Vorgangpositionen gefunden - nichts zu melden."
                                Protokoll.WriteEntryProcedure(msg, 999)
                            Else
                                'Calculate and check each position
                                intModelCnt_VorgangPos = 0
                                ' Position chunks are read with the same pattern as document
                                ' chunks: up to intMaxMemoryArraysize records per call, until a
                                ' call returns none.
                                Do While True
                                    objModel_VorgangPos = BPVorgangpositionArchiv.ReadFieldListValuesChunk(intBPVorgangPosArchivFelder, intMaxMemoryArraysize, intRecordsRead_VorgangPos)

                                    If intRecordsRead_VorgangPos = 0 Then
                                        If intModelCnt_VorgangPos = 0 Then
                                            msg = " - an diesem Tag wurde keine Vorgangposition im Archiv gefunden."
                                            Protokoll.WriteEntryProcedure(msg, 999)
                                        End If
                                        Exit Do
                                    End If
                                    'read Vorgangpositionen in Chunks of Recordsets
                                    '#########################################################################################################################################################################

                                    arrModel_VorgangPos = CType(objModel_VorgangPos, Array)

                                    ' Each Continue For in this loop moves to the next position
                                    ' and also skips the ARTIKELFEHLER section at the end for the
                                    ' current one.
                                    For lngRecCountPos = 0 To intRecordsRead_VorgangPos - 1
                                        'Jedes Element enthält die gelesenen Feldwerte einer Vorgangposition
                                        objModels_VorgangPos = CType(arrModel_VorgangPos.GetValue(lngRecCountPos), Object())

                                        ' ----------------------------------------
                                        'Initializiere Prüfhilfsvariablen
                                        ' ----------------------------------------
                                        blnSammlerArtikel = False
                                        ' All problem flags and the error text are reset per
                                        ' position, so a problem of one line does not carry into
                                        ' the next; blnUstDidNr is reset too and set again below
                                        ' from the document's VAT number.
                                        blnStattistischeWarennummer = False
                                        blnUrsprungsland = False
                                        blnUrsprungsregion = False
                                        blnGewicht = False
                                        blnMengeneinheit = False
                                        blnUstDidNr = False

                                        strFehlerInfo = ""

                                        '##################################################################################################################################################
                                        'STEP INITIALIZE LL FIELDS FROM CHUNK ARRAY OBJECT - VORBEREITUNG !!! 
                                        '##################################################################################################################################################
                                        '...................nun werden alle gelesenen Felder in LL_Variablen festgeschrieben
                                        LL.Variables.Clear()
                                        ' LL.Variables is cleared again, so within a position only
                                        ' position fields and later the article's fields are
                                        ' present; the document's values survive only in the local
                                        ' variables read above.
                                        lngX = 0
                                        ' Same positional pairing as for the document, now between
                                        ' ImportVorgangPos_FelderListe and the position row.
                                        For Each LLFELD In ImportVorgangPos_FelderListe
                                            Try
                                                LL.Variables.Add(LLFELD, objModels_VorgangPos(lngX))
                                            Catch ex As Exception
                                                msg = ("Fehler beim Versuch eine LL Variable hinzuzufügen: " & LLFELD & vbNewLine)
                                                msg &= (StringNOTDBNull(objModels_VorgangPos(lngX), ""))
                                                Protokoll.WriteErrorEntry(msg)
                                            End Try
                                            lngX += 1
                                        Next

                                        '##################################################################################################################################################
                                        'Start read Vorgangpositionarchiv
                                        '##################################################################################################################################################
                                        Try
                                            ' An article-number expression that throws skips the
                                            ' position after a caller message and a protocol
                                            ' entry.
                                            strBPArtNr = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGPOSITIONARCHIV.ARTNR)", False), "")
                                            Protokoll.WriteEntry("BPArtNr (STRING): " & strBPArtNr.ToString, 10)
                                        Catch ex As Exception
                                            msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Artikelnummer eine rPosition zu bestimmen: " & ex.Message
                                            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                            BGWPROGRESS.Meldung = msg
                                            BG.ReportProgress(0, BGWPROGRESS)
                                            msg = ex.Message
                                            Protokoll.WriteErrorEntry(msg)
                                            Continue For
                                        End Try
                                        'Zeilennummer der Vorgangposition feststellen
                                        Try
                                            ' The line number is used only in messages; if it
                                            ' cannot be read it stays empty and processing
                                            ' continues.
                                            strBPVorgangPosition_Zeilennr = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGPOSITIONARCHIV.ZEILENNR)", False), "")
                                            Protokoll.WriteEntry("BPVorgangPositionArchiv_Zeilennr (STRING): " & strBPVorgangPosition_Zeilennr.ToString, 10)
                                        Catch ex As Exception
                                            strBPVorgangPosition_Zeilennr = ""
                                            Protokoll.WriteEntry("Die Zeilennummer der Vorgangposition konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                                            strBPVorgangPosition_Zeilennr = ""
                                        End Try

                                        ' A position without an article number is skipped with
                                        ' neither a MELDUNG nor an ARTIKELFEHLER row.
                                        If strBPArtNr = "" Then
                                            msg = "-- Vorgang: " & strBPBelegNr & " - Keine Artikelnummer bei Zeilenposition: " & strBPVorgangPosition_Zeilennr
                                            Protokoll.WriteEntryProcedure(msg, 999)
                                            Continue For
                                        End If
                                        msg = "--- Artikelnummer in Bearbeitung: " & strBPArtNr
                                        Protokoll.WriteEntryProcedure(msg, 999)

                                        '#########################################################################################################################################################################
                                        'ist Teil eines Stücklistenartikels?
                                        'Teständerung 25.05.2014
                                        Try
                                            ' A failing or null mark counts as False, so the
                                            ' position is then handled as a normal article.
                                            blnistStueLiArtikel = BooleanNotDBnull(LL.EvaluateExpression("NULLSAFE(VORGANGPOSITIONARCHIV.ARTSLIPOSKZ)", False), False)
                                            Protokoll.WriteEntry("IstStueLiArtikel (BOOLEAN): " & blnistStueLiArtikel.ToString, 10)
                                        Catch ex As Exception
                                            blnistStueLiArtikel = False
                                        End Try
                                        'Teständerung 25.05.2014

                                        If blnistStueLiArtikel Then
                                            ' Bill-of-materials parts are skipped entirely and
                                            ' produce neither MELDUNG nor ARTIKELFEHLER rows.
                                            msg = "-- Vorgang: " & strBPBelegNr & "  Zeilenposition: " & strBPVorgangPosition_Zeilennr & " Artikel: " & strBPArtNr & " dieser Artikel ist Bestandteil eines Artikels mit Stückliste - er wird nicht übernommen."
                                            Protokoll.WriteEntryProcedure(msg, 999)
                                            Continue For
                                        End If
                                        'Artkel der Vorgangposition aus büro+ auslesen
                                        '#########################################################################################################################################################################
                                        'Die Query innerhalb der Schleife wird mit folgendem Code realisiert
                                        BPArtikel.Indices("Nr").Select()
                                        ' Looks up the article by key: the Nr index is selected,
                                        ' SetKey starts the key entry, ARTNR receives the
                                        ' position's article number, and GotoKey below returns
                                        ' whether a matching article exists.
                                        BPArtikel.SetKey()
                                        BPArtikel.Fields("ARTNR").AsString = strBPArtNr

                                        'Es wird geprüft, ob der Artikel EXISTIERT ODER NICHT!!! !!! !!! !!!
                                        If Not BPArtikel.GotoKey Then
                                            'Das Vorgehen ist recht sportlich. Ist das Artikelatom nicht gefunden, wird die übernahme in die ARTIKELMELDUNG hier verweigert.. simple as that
                                            blnStattistischeWarennummer = True
                                            ' A line whose article number is not in the article
                                            ' table is logged and produces no MELDUNG row, only an
                                            ' ARTIKELFEHLER row with these flags. It is not counted
                                            ' toward the demo limit either.
                                            blnUrsprungsland = True
                                            blnUrsprungsregion = True
                                            blnGewicht = True
                                            blnMengeneinheit = True
                                            msg = "Vorgang: " & strBPBelegNr & " - die Artikelnummer " & strBPArtNr & " ist nicht In der Artikeldatenbank im büro+ vorhanden - Zeile kann nicht übernommen werden."
                                            Protokoll.WriteErrorEntry(msg)
                                            ' The message is stored without the " ### " prefix, so
                                            ' the prefix strip at the end leaves it unchanged;
                                            ' blnSammlerArtikel stays False in this branch.
                                            strFehlerInfo = msg
                                        Else

                                            'Artikelfelder in LL_Variablen übernehmen
                                            ArtikelLLFelderListe.Clear()
                                            ' The list holds one entry, the acquisition text
                                            ' produced for ARTIKEL before the passes, and
                                            ' LL_GetVariables_From_BP is called with it right
                                            ' after GotoKey found the article.
                                            ArtikelLLFelderListe.Add(strArtikelAccessString)

                                            LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", False, ArtikelLLFelderListe, False, True)

                                            ' Cleared so the article branch starts with no error
                                            ' text.
                                            strFehlerInfo = ""
                                            'Formel für das Ausschließen von Artikeln
                                            Try
                                                ' A True result excludes the position; a null result
                                                ' converts to False, so such a position is reported.
                                                blnArtikelNichtMelden = BooleanNotDBnull(LL.EvaluateExpression(strBPArtikel_NichtMelden, True), False)
                                                Protokoll.WriteEntry("ArtikelNichtMelden (BOOLEAN): " & blnArtikelNichtMelden.ToString, 10)
                                            Catch ex As Exception
                                                ' If the exclusion formula throws, the position
                                                ' skips every value check and jumps to the error
                                                ' section with only blnSammlerArtikel set, so no
                                                ' MELDUNG row is written and the demo counter does
                                                ' not grow.
                                                blnSammlerArtikel = True
                                                msg = "Belegnr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " es gab einen Fehler zu bestimmen, ob der Artikel zu melden ist oder nicht."
                                                strFehlerInfo = " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                GoTo ExportArtikelFehler
                                            End Try

                                            ' Excluded positions are dropped completely: no
                                            ' MELDUNG row and, since Continue For passes over the
                                            ' label, no ARTIKELFEHLER row.
                                            If blnArtikelNichtMelden Then
                                                msg = "Belegnr: " & strBPBelegNr & " - Artikel: " & strBPArtNr & " der Artikel soll wegen der Ausschlußformel nicht gemeldet werden."
                                                Protokoll.WriteEntryProcedure(msg, 999)
                                                ' ... should not be reported, we drop this record, jump to next column record
                                                Continue For
                                            End If

                                            ' The MELDUNG row starts with the article number; the
                                            ' keys added below complete it before the insert.
                                            hashMELDUNG.Clear()
                                            hashMELDUNG.Add("ARTNR", strBPArtNr)
                                            '#########################################################################################################################################################################
                                            'bestimme den Rechnungswert aus der Vorgangposition
                                            strFehlerInfo = ""
                                            Try
                                                ' A failed price formula does not drop the position:
                                                ' the price becomes 1.0 and blnSammlerArtikel is
                                                ' set, so the line is reported with that price and
                                                ' also gets an ARTIKELFEHLER row.
                                                dblPositionsPreis = DoubleNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_GPreis, True), 0.0)
                                                Protokoll.WriteEntry("Positionspreis (DOUBLE): " & dblPositionsPreis.ToString, 10)
                                            Catch ex As Exception
                                                msg = "Vorgang: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Ein Fehler ist aufgetreten beim Versuch den Positionspreis zu bestimmen."
                                                strFehlerInfo = " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                dblPositionsPreis = 1.0
                                                blnSammlerArtikel = True
                                            End Try

                                            '##################################################################################################################################################
                                            'Dann gleich hier den Rechnungswert in EURO wechseln
                                            '##################################################################################################################################################
                                            dblPositionsPreis = dblPositionsPreis * dblWaehrungsfaktor

                                            ' The price was multiplied by the factor just before
                                            ' this: 200.0 with factor 1.5 gives 300.0, and 200.0
                                            ' stays 200.0 when a factor of 0 was replaced by 1.
                                            hashMELDUNG.Add("RECHNUNGSWERT", dblPositionsPreis)
                                            ' The document-level values (Geschäftsart, destination
                                            ' country number, checked day, address number) are
                                            ' copied into each position's row.
                                            hashMELDUNG.Add("GESCHAEFTSART", intGeschaeftsArt)
                                            hashMELDUNG.Add("VERSENDUNGSLAND", intLiEmpfangsLandNummer)
                                            hashMELDUNG.Add("PRUEFDATUM", dateCheckDate)
                                            hashMELDUNG.Add("LIEFERANT", strAdrNr_Lieferant)
                                            ' VERKEHRSRICHTUNG EX marks export rows; the clean-up
                                            ' at the end deletes MELDUNG rows by this column.
                                            hashMELDUNG.Add("VERKEHRSRICHTUNG", "EX")
                                            hashMELDUNG.Add("USTDIDNR", strUstIdNr)

                                            ' A blank VAT number is still stored and only flags
                                            ' the position; its note is put in front of FEHLERINFO
                                            ' in the error section.
                                            If strUstIdNr.Trim = "" Then
                                                blnUstDidNr = True
                                            End If
                                            ''#########################################################################################################################################################################
                                            'StatWarNummer bereinigen
                                            Try
                                                ' The result is trimmed and its inner spaces are
                                                ' removed, so "1234 56 78" becomes "12345678", which
                                                ' then passes the digit and length checks.
                                                strWarennummer = Replacestr(StringNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_StatWarNr, False), "").Trim, " ", "")
                                                Protokoll.WriteEntry("Warennummer (STRING): " & strWarennummer.ToString, 10)
                                            Catch ex As Exception
                                                msg = "Vorgang: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Ein Fehler ist aufgetreten beim Versuch die stat. Warennummer zu bestimmen."
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                ' On error the number becomes empty, so the length
                                                ' check below flags it again as too short and adds a
                                                ' second reason.
                                                blnStattistischeWarennummer = True
                                                strWarennummer = ""
                                            End Try

                                            'Prüfe, dass die Warennummer nur Ziffern enthält
                                            For intZeichen As Integer = 1 To Len(strWarennummer)
                                                ' InStr returns 0 when the character is not in
                                                ' strAcceptChars; the first such character flags the
                                                ' number and ends the scan, so "1234A678" stops at
                                                ' the fifth character with one reason added.
                                                If InStr(strAcceptChars, Mid(strWarennummer, intZeichen, 1), CompareMethod.Binary) = 0 Then
                                                    blnStattistischeWarennummer = True
                                                    msg = "Ungültige Zeichen gefunden in der gefunden Warennummer: " & strWarennummer
                                                    strFehlerInfo &= " ### " & msg
                                                    Protokoll.WriteErrorEntry(msg)
                                                    Exit For
                                                End If
                                            Next

                                            ' Exactly 8 characters pass both length checks; 9 or
                                            ' more, or 7 or fewer, are flagged, each adding its
                                            ' own reason.
                                            If Len(strWarennummer) > 8 Then
                                                blnStattistischeWarennummer = True
                                                msg = "Die aus büro+ ausgelesene Zolltarifnummer ist zu lang! " & strWarennummer
                                                strFehlerInfo &= " ### " & msg
                                                Protokoll.WriteErrorEntry(msg)
                                            End If

                                            If Len(strWarennummer) < 8 Then
                                                blnStattistischeWarennummer = True
                                                msg = "Die aus büro+ ausgelesene Zolltarifnummer ist zu kurz! " & strWarennummer
                                                Protokoll.WriteErrorEntry(msg)
                                                strFehlerInfo &= " ### " & msg
                                            End If

                                            'Jetzt prüfe ob die statistische Warennummer auch tatsächlich in den Stammdaten gefunden werden kann...
                                            If FBGetIDVALUE("Select ID from Stammdaten where stammdaten.warennr='" & strWarennummer.Replace("'", "''") & "';", Nothing) = 0 Then
                                                ' FBGetIDVALUE returning 0 is taken as no Stammdaten
                                                ' row for this number. Apostrophes are doubled so
                                                ' the number cannot close the SQL string literal
                                                ' early, and the lookup runs even after earlier
                                                ' checks failed, so a malformed number collects
                                                ' several reasons.
                                                blnStattistischeWarennummer = True
                                                msg = "Warennummer kann nicht in den Stammdaten gefunden werden."
                                                strFehlerInfo &= " ### " & msg
                                                msg = "Belegnr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Kann die stat. Warennummer " & strWarennummer & " in den Stammdaten nicht finden."
                                                Protokoll.WriteErrorEntry(msg)
                                            End If

                                            ' Whatever the checks found, the number is stored, cut
                                            ' to 20 characters; a flagged number still goes into
                                            ' MELDUNG.
                                            strWarennummer = Strings.Left(strWarennummer, 20)
                                            hashMELDUNG.Add("WARENNUMMER", strWarennummer)
                                            'Ursprungsland auslesen
                                            blnUrsprungsland = False
                                            Try
                                                ' The origin country is trimmed and later cut to 20
                                                ' characters; an exception empties it and sets the
                                                ' flag in the Catch.
                                                strUrsprungsland = StringNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_UrsprungsLand, False), "").Trim
                                                Protokoll.WriteEntry("Ursprungsland (STRING): " & strUrsprungsland.ToString, 10)
                                            Catch ex As Exception
                                                strUrsprungsland = ""
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler das Ursprungsland zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnUrsprungsland = True
                                            End Try

                                            strUrsprungsland = Strings.Left(strUrsprungsland, 20)
                                            ' The flag test prevents a second message for a value
                                            ' that already failed in the Catch; an empty result
                                            ' without an exception is flagged here.
                                            If strUrsprungsland = "" And Not blnUrsprungsland Then
                                                msg = "Belegnr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " kein Ursprungsland gefunden."
                                                Protokoll.WriteErrorEntry(msg)
                                                blnUrsprungsland = True
                                                strFehlerInfo &= " ### " & msg
                                            End If
                                            ' Added to MELDUNG even when empty.
                                            hashMELDUNG.Add("URSPRUNGSLAND", strUrsprungsland)

                                            'Ursprungsregion auslesen
                                            blnUrsprungsregion = False
                                            Try
                                                ' The region result is turned into text and trimmed
                                                ' before the null conversion.
                                                strUrsprungsregion = StringNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_UrsprungsRegion, True).ToString.Trim, "")
                                                Protokoll.WriteEntry("Ursprungsregion (STRING): " & strUrsprungsregion.ToString, 10)
                                            Catch ex As Exception
                                                strUrsprungsregion = ""
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler die Ursprungsregion zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnUrsprungsregion = True
                                            End Try
                                            ' Empty region: with origin DE the position is flagged
                                            ' and the empty value is stored; with any other
                                            ' origin, including an empty one, 99 is stored and the
                                            ' flag is cleared, even when the Catch had set it.
                                            If strUrsprungsregion.Length = 0 Then
                                                If strUrsprungsland = "DE" Then
                                                    blnUrsprungsregion = True
                                                    msg = "Ursprungsland ist DE, aber keine Ursprungsregion hinterlegt."
                                                    strFehlerInfo &= " ### " & msg
                                                Else
                                                    msg = "Keine Ursprungsregion gefunden - es wird 99 gesetzt."
                                                    strUrsprungsregion = "99"
                                                    blnUrsprungsregion = False
                                                End If
                                            Else
                                                ' A non-empty region is cut to 20 characters.
                                                strUrsprungsregion = Strings.Left(strUrsprungsregion, 20)
                                                msg = "Ursprungsregion gefunden: " & strUrsprungsregion
                                            End If
                                            hashMELDUNG.Add("URSPRUNGSREGION", strUrsprungsregion)

                                            'Menge bestimmen und melden
                                            dblGewicht = 0.0
                                            Try
                                                ' Quantity: an exception gives 0.0 and sets
                                                ' blnMengeneinheit, while a quantity of 0.0 without
                                                ' an exception is only logged and not flagged.
                                                dblMenge = DoubleNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_Masseinheit, True), 0.0)
                                                Protokoll.WriteEntry("Menge (DOUBLE): " & dblMenge.ToString, 10)
                                            Catch ex As Exception
                                                dblMenge = 0.0
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler die Masseinheit (Menge) zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnMengeneinheit = True
                                            End Try
                                            If dblMenge = 0.0 Then
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " keine Menge bei der Vorgangposition gefunden. Menge = 0"
                                            Else
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Menge gefunden: " & dblMenge.ToString
                                            End If
                                            Protokoll.WriteEntryProcedure(msg, 999)

                                            'Gewicht bestimmen und melden
                                            Try
                                                ' Weight follows the same pattern: an exception
                                                ' flags the position, while a weight of 0.0 without
                                                ' an exception is stored with no flag.
                                                dblGewicht = DoubleNOTDBNull(LL.EvaluateExpression(strBPVorgangArchiv_Gewicht, True), 0.0)
                                                Protokoll.WriteEntry("Gewicht (DOUBLE): " & dblGewicht.ToString, 10)
                                            Catch ex As Exception
                                                dblGewicht = 0.0
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler das Gewicht zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnGewicht = True
                                            End Try
                                            msg = "Gewicht: " & dblGewicht.ToString & " in Kilogramm für diese Position wird als Eigemasse übernommen."
                                            Protokoll.WriteEntryProcedure(msg, 999)
                                            ' EIGENMASSE receives the weight and MASSEINHEIT the
                                            ' quantity.
                                            hashMELDUNG.Add("EIGENMASSE", dblGewicht)
                                            hashMELDUNG.Add("MASSEINHEIT", dblMenge)
                                            ' Without a valid licence only the first ten export
                                            ' positions are inserted: with intCntPositions from 0
                                            ' to 9 the insert runs, from 10 on only a demo message
                                            ' is logged. Flagged positions pass through here too
                                            ' and count toward the limit.
                                            If CSProgrammLizenz.LizenzIstGueltig Or intCntPositions < 10 Then
                                                FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "MELDUNG", hashMELDUNG, "")
                                            Else
                                                msg = "*****   DEMO VERSION - Datensatz wurde nicht übernommen!"
                                                Protokoll.WriteEntryProcedure(msg, 999)
                                            End If

                                            ' Counted after the insert attempt, so the tenth
                                            ' position (counter 9) is still inserted and the
                                            ' eleventh (counter 10) is not.
                                            intCntPositions += 1

                                        End If
ExportArtikelFehler:
                                            ' This point is reached for every included line,
                                            ' either after the MELDUNG insert or directly through
                                            ' the jump, and for a line whose article is missing in
                                            ' the ERP. An ARTIKELFEHLER row therefore comes in
                                            ' addition to the MELDUNG row, not instead of it. One
                                            ' row is written per faulty line, so an article used
                                            ' in several lines or documents gets several rows.
                                            ' Each flag column is 1 when raised and 0 otherwise. A
                                            ' UStIdNr problem has no column of its own and shows
                                            ' only in FEHLERINFO.
                                            If blnUrsprungsregion Or blnUrsprungsland Or blnGewicht Or blnStattistischeWarennummer Or blnSammlerArtikel Or blnMengeneinheit Or blnUstDidNr Then
                                                hashARTIKELFEHLER.Clear()
                                                hashARTIKELFEHLER.Add("ARTNR", strBPArtNr)
                                                If blnStattistischeWarennummer Then
                                                    hashARTIKELFEHLER.Add("WARENNR", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("WARENNR", 0)
                                                End If
                                                If blnUrsprungsregion Then
                                                    hashARTIKELFEHLER.Add("URSPRUNGSREGION", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("URSPRUNGSREGION", 0)
                                                End If
                                                If blnUrsprungsland Then
                                                    hashARTIKELFEHLER.Add("URSPRUNGSLAND", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("URSPRUNGSLAND", 0)
                                                End If
                                                If blnGewicht Then
                                                    hashARTIKELFEHLER.Add("GEWICHT", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("GEWICHT", 0)
                                                End If
                                                If blnMengeneinheit Then
                                                    hashARTIKELFEHLER.Add("MASSEINHEIT", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("MASSEINHEIT", 0)
                                                End If
                                                hashARTIKELFEHLER.Add("VORGANG", strBPBelegNr)
                                                ' Strips the leading " ### " (5 characters): " ###
                                                ' Ursprungsland..." becomes "Ursprungsland...",
                                                ' while later reasons keep their separators.
                                                If strFehlerInfo.StartsWith(" ### ") And strFehlerInfo.Length > 5 Then
                                                    strFehlerInfo = Strings.Mid(strFehlerInfo, 6)
                                                End If
                                                ' The VAT note is put in front after the strip, so
                                                ' when blnUstDidNr is set the text starts with it.
                                                If blnUstDidNr Then
                                                    strFehlerInfo = "UstdIdNr fehlt im Vorgang! " & strFehlerInfo
                                                End If
                                                hashARTIKELFEHLER.Add("FEHLERINFO", strFehlerInfo)
                                                ' This insert does not depend on the licence check
                                                ' above, so it happens even when the demo limit
                                                ' blocked the MELDUNG row.
                                                FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "ARTIKELFEHLER", hashARTIKELFEHLER, "")
                                            End If
                                    Next
                                    ' Counts finished position chunks; the count decides only
                                    ' whether the empty-chunk message is written.
                                    intModelCnt_VorgangPos += 1
                                Loop
                            End If
                        Next
                        ' Counts finished document chunks for the same purpose.
                        intModelCnt_Vorgang += 1
                    Loop        'Do while with column chunk collecting loop - bring in more records

                End If
                'Report progress
                'On the BGWProgress object we report what we do and how many records have passed in which record count.

                BGWPROGRESS.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                ' After each day, with or without documents, a FORTSCHRITTSANZEIGE report sends ii
                ' + 1 out of intDayCount with the date as label text, for example 15 out of 31 for
                ' the 15th.
                BGWPROGRESS.Counter = ii + 1
                BGWPROGRESS.Rekordanzahl = intDayCount
                BGWPROGRESS.Labeltext = dateCheckDate.ToShortDateString
                BG.ReportProgress(0, BGWPROGRESS)

                ' Cancellation is checked only here, between days, so a request made during a day
                ' takes effect after that day's documents are done. Leaving here skips the import
                ' pass, the clean-up and Result 100, and rows already inserted stay.
                If BG.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        End If

        '*******************************************************************************************************************************************************************
        '*******************************************************************************************************************************************************************
        'PRÜFE DIE IMPORTIERTE ARTIKEL
        '*******************************************************************************************************************************************************************
        '*******************************************************************************************************************************************************************
        If Not blnImport Then
            ' As in the export pass, a False import flag just skips this pass with one caller
            ' message.
            msg = "Importierte Waren sollen nicht geprüft werden."
            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
            BGWPROGRESS.Meldung = msg
            BG.ReportProgress(0, BGWPROGRESS)
        Else
            ' The import pass mirrors the export pass day by day; it differs in the Import_
            ' formulas, the IMPORT and IM markers, an empty USTDIDNR, its own demo counter and the
            ' missing VAT check.
            lngCount = 0

            '###########################################################################################################################################################################
            Protokoll.WriteEntry("-------------------------------", 10)
            Protokoll.WriteEntry("---   IMPORTIERTE ARTIKEL   ---", 10)
            Protokoll.WriteEntry("-------------------------------", 10)
            msg = "Import - Prüfung läuft..."
            BGWPROGRESS.Art = BGWProgressArt.MELDUNG
            BGWPROGRESS.Meldung = msg
            BGWPROGRESS.Counter = lngCount
            BGWPROGRESS.Rekordanzahl = intDayCount
            BG.ReportProgress(0, BGWPROGRESS)

            'LOOP Start day count... 
            For ii = 0 To intDayCount - 1
                'Prüfdatum = am ersten Tag des Auswertmonats und ++1 jedes Durchlaufs
                dateCheckDate = DateAdd(DateInterval.Day, ii, datFrom)
                ' Same day computation and one-day range as in the export pass; the document
                ' archive is read again from the first day of the month.
                msg = "Prüfdatum: " & dateCheckDate
                Protokoll.WriteEntryProcedure(msg, 999)

                BPVorgangarchiv.Indices("Dat").Select()
                BPVorgangarchiv.SetRangeStart()
                BPVorgangarchiv.Fields("Dat").Value = dateCheckDate
                BPVorgangarchiv.KeyFieldCount = 1
                BPVorgangarchiv.SetRangeEnd()
                BPVorgangarchiv.Fields("Dat").Value = dateCheckDate
                BPVorgangarchiv.KeyFieldCount = 1

                BPVorgangarchiv.ApplyRange()
                'recordcount nach dem ApplyRange
                If BPVorgangarchiv.RecordCount = 0 Then
                    msg = dateCheckDate & " - an diesem Tag wurde kein Vorgang im Archiv gefunden."
                    Protokoll.WriteEntryProcedure(msg, 999)
                Else
                    'Schleife am Tag aller im Archiv gefunden Vorgänge...
                    intModelCnt_Vorgang = 0
                    ' The day's documents are read in chunks exactly as in the export pass.
                    Do While True
                        objModel_Vorgang = BPVorgangarchiv.ReadFieldListValuesChunk(intBPVorgangArchivFelder, intMaxMemoryArraysize, intRecordsRead_Vorgang)

                        If intRecordsRead_Vorgang = 0 Then
                            If intModelCnt_Vorgang = 0 Then
                                msg = " - an diesem Tag wurde kein Vorgang im Archiv gefunden."
                                Protokoll.WriteEntryProcedure(msg, 999)
                            End If
                            Exit Do
                        End If
                        'read Vorgang in Chunks of Recordsets
                        '#########################################################################################################################################################################

                        Dim lngX As Integer
                        arrModel_Vorgang = CType(objModel_Vorgang, Array)

                        For lngRecCount = 0 To intRecordsRead_Vorgang - 1
                            'Jedes Element enthält die gelesenen Feldwerte eines Vorgangs
                            objModels_Vorgang = CType(arrModel_Vorgang.GetValue(lngRecCount), Object())

                            '##################################################################################################################################################
                            'Initializiere LL_VARIABLEN für VORGANGARCHIV
                            'Prozess - Initialisierung
                            '##################################################################################################################################################
                            LL.Variables.Clear()
                            ' LL.Variables is rebuilt from the document row with the same field
                            ' set as in export, since both directions' fields were acquired
                            ' together.
                            lngX = 0
                            For Each LLFELD In ImportVorgangFelderListe
                                Try
                                    LL.Variables.Add(LLFELD, objModels_Vorgang(lngX))
                                Catch ex As Exception
                                    msg = ("Fehler beim Versuch eine LL Variable hinzuzufügen: " & LLFELD & vbNewLine)
                                    msg &= (StringNOTDBNull(objModels_Vorgang(lngX), ""))
                                    Protokoll.WriteErrorEntry(msg)
                                End Try
                                lngX += 1
                            Next

                            'Vorgang Übernehmen?? 
                            Try
                                'We must find out, if the Vorgang should even be considered for the import.
                                blnImportVorgangUebernehmen = BooleanNotDBnull(LL.EvaluateExpression(strVorgangBedingungImportUebernehmen, False), False)
                                ' Acceptance uses the import condition, so a document can be
                                ' accepted in one pass, in both or in neither; one accepted in
                                ' both passes gets two VORGANG rows, one per direction.
                                Protokoll.WriteEntry("Import_Vorgang_Uebernehmen (BOOLEAN): " & blnImportVorgangUebernehmen.ToString, 10)
                            Catch ex As Exception
                                msg = "Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob der Vorgang überhaupt übernommen werden soll." & vbNewLine
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strVorgangBedingungImportUebernehmen & vbNewLine & ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try
                            'Belegnummer feststellen
                            Try
                                strBPBelegNr = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.BELEGNR)", False), "")
                                Protokoll.WriteEntry("BPBelegNr (STRING): " & strBPBelegNr.ToString, 10)
                            Catch ex As Exception
                                msg = "Ein Fehler ist aufgetreten beim Versuch die Belegnummer des Vorgangs herauszufinden." & vbNewLine
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strVorgangBedingungImportUebernehmen & vbNewLine & ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try


                            If Not blnImportVorgangUebernehmen Then
                                Protokoll.WriteEntry("Der Vorgang " & strBPBelegNr & " wurde gefunden, soll aber nicht übernommen werden.", 999)
                                Continue For
                            End If
                            'Hier soll der Vorgang übernommen werden
                            msg = "Gefundener Vorgang: " & strBPBelegNr
                            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                            BGWPROGRESS.Meldung = msg
                            BG.ReportProgress(0, BGWPROGRESS)

                            'Geschäftsart bestimmen 
                            Try
                                ' Import Geschäftsart formula; as in export, an exception skips
                                ' the document before its VORGANG row.
                                intGeschaeftsArt = IntegerNotDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_Geschaeftsart, False), 0)
                                Protokoll.WriteEntry("Geschäftsart (INTEGER): " & intGeschaeftsArt.ToString, 10)
                            Catch ex As Exception
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Geschäftsart zu bestimmen: "
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strBPSammlerVorgangArchiv_Geschaeftsart & vbNewLine)
                                msg &= (ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try

                            'Lieferland Nummer bestimmen
                            Try
                                ' Import destination country, stored per position as
                                ' VERSENDUNGSLAND as in export.
                                intLiEmpfangsLandNummer = IntegerNotDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_Zielland, False), 0)
                                Protokoll.WriteEntry("ZiellandNr (INTEGER): " & intLiEmpfangsLandNummer.ToString, 10)
                            Catch ex As Exception
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Zielland-Nummer zu bestimmen: "
                                msg &= "Formel: " & strBPSammlerVorgangArchiv_Zielland & vbNewLine
                                msg &= (ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Zielland-Nummer zu bestimmen!"
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                Continue For
                            End Try

                            'Währungsfaktor bestimmen
                            Try
                                ' Import currency factor; a result of 0 or null becomes 1 right
                                ' below.
                                dblWaehrungsfaktor = DoubleNOTDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_Waehrungsfaktor, False), 0.0)
                                Protokoll.WriteEntry("Währungsfaktor (DOUBLE): " & dblWaehrungsfaktor.ToString, 10)
                            Catch ex As Exception
                                msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch den Währungsfaktor zu bestimmen: " & ex.Message
                                BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                BGWPROGRESS.Meldung = msg
                                BG.ReportProgress(0, BGWPROGRESS)
                                msg = ("Formel: " & strBPSammlerVorgangArchiv_Waehrungsfaktor & vbNewLine)
                                msg &= (ex.Message)
                                Protokoll.WriteErrorEntry(msg)
                                Continue For
                            End Try
                            'Falls der Währungsfaktor den Wert 0 hat, so ist die Währung der Buchung in Euro.
                            'Der Euorumwechselkurs beträgt in diesem Fall 1
                            If dblWaehrungsfaktor = 0.0 Then
                                dblWaehrungsfaktor = 1.0
                            End If

                            'Adressnummer feststellen
                            strAdrNr_Lieferant = ""
                            Try
                                ' No VAT number is read in this pass; the address number falls
                                ' back to 10000 as in export.
                                strAdrNr_Lieferant = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.ADRNR)", False), "")
                                Protokoll.WriteEntry("VorgangArchiv_AdrNR (STRING): " & strAdrNr_Lieferant.ToString, 10)
                            Catch ex As Exception
                                Protokoll.WriteErrorEntry("Fehler beim Erfassen der Adressnummer des Kunden: " & ex.Message)
                                strAdrNr_Lieferant = "10000"
                            End Try


                            '##################################################################################################################################################
                            'lese die Lieferdaten für die Spedition aus VORGANGARCHIV
                            'Prozess beginnt
                            '##################################################################################################################################################
                            hashVORGANG.Clear()
                            ' The VORGANG row is built from the same name fields and with the same
                            ' joining rules as in export.
                            hashVORGANG.Add("BELEGNR", strBPBelegNr)

                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_LiNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.LINA1)", False), "")
                                strBPVorgangArchiv_LiNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_LiNa = ""
                                Protokoll.WriteEntry("LiNa1 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strAbsender = strBPVorgangArchiv_LiNa
                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_LiNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.LINA2)", False), "")
                                strBPVorgangArchiv_LiNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_LiNa = ""
                                Protokoll.WriteEntry("LiNa2 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strAbsender &= strBPVorgangArchiv_LiNa
                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_LiNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.LINA3)", False), "")
                            Catch ex As Exception
                                strBPVorgangArchiv_LiNa = ""
                                Protokoll.WriteEntry("LiNa3 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strAbsender &= strBPVorgangArchiv_LiNa
                            ' Same trailing-separator strip and 252-character cut as in export.
                            If strAbsender.EndsWith(" - ") Then strAbsender = Strings.Left(strAbsender, (strAbsender.Length - 3))
                            strAbsender = Strings.Left(strAbsender, 252)
                            Protokoll.WriteEntry("LiEmpfaenger (STRING): " & strAbsender.ToString, 10)
                            hashVORGANG.Add("LIEMPFAENGER", strAbsender)

                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_ReNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.RENA1)", False), "")
                                strBPVorgangArchiv_ReNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_ReNa = ""
                                Protokoll.WriteEntry("ReNa1 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strEmpfaenger = strBPVorgangArchiv_ReNa
                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_ReNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.RENA2)", False), "")
                                strBPVorgangArchiv_ReNa &= " - "
                            Catch ex As Exception
                                strBPVorgangArchiv_ReNa = ""
                                Protokoll.WriteEntry("ReNa2 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strEmpfaenger &= strBPVorgangArchiv_ReNa
                            '------------------------------------------------------
                            Try
                                strBPVorgangArchiv_ReNa = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGARCHIV.RENA3)", False), "")
                            Catch ex As Exception
                                strBPVorgangArchiv_ReNa = ""
                                Protokoll.WriteEntry("ReNa3 des Vorgangs konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                            End Try
                            strEmpfaenger &= strBPVorgangArchiv_ReNa
                            If strEmpfaenger.EndsWith(" - ") Then strEmpfaenger = Strings.Left(strEmpfaenger, (strEmpfaenger.Length - 3))
                            strEmpfaenger = Strings.Left(strEmpfaenger, 252)
                            Protokoll.WriteEntry("ReEmpfaenger (STRING): " & strEmpfaenger.ToString, 10)
                            hashVORGANG.Add("REEMPFAENGER", strEmpfaenger)
                            ' IMPORT marks the direction; the clean-up deletes rows by this value
                            ' when only export is wanted.
                            hashVORGANG.Add("EXPORTIMPORT", "IMPORT")
                            hashVORGANG.Add("BELEGDATUM", dateCheckDate)
                            '##################################################################################################################################################
                            'lese die Lieferdaten für die Spedition aus VORGANGARCHIV
                            'Prozess endet
                            '##################################################################################################################################################

                            FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "VORGANG", hashVORGANG, "")

                            'AB HIER VORGANGPOSITION
                            If BPVorgangpositionArchiv.IsRanged Then BPVorgangpositionArchiv.CancelRange()
                            ' Position range for the document number, built as in export after
                            ' cancelling any previous range.
                            BPVorgangpositionArchiv.Indices("Nr").Select()
                            BPVorgangpositionArchiv.SetRangeStart()
                            BPVorgangpositionArchiv.Fields("Belegnr").AsString = strBPBelegNr
                            BPVorgangpositionArchiv.KeyFieldCount = 1
                            BPVorgangpositionArchiv.SetRangeEnd()
                            BPVorgangpositionArchiv.Fields("Belegnr").AsString = strBPBelegNr
                            BPVorgangpositionArchiv.KeyFieldCount = 1
                            'recordcount nach dem ApplyRange
                            BPVorgangpositionArchiv.ApplyRange()

                            'Anzahl Positionen feststellen
                            If BPVorgangpositionArchiv.RecordCount = 0 Then
                                msg = "Keine Vorgangpositionen gefunden - nichts zu melden."
                                Protokoll.WriteEntryProcedure(msg, 999)
                            Else
                                'Calculate and check each position
                                intModelCnt_VorgangPos = 0
                                Do While True
                                    ' Position chunks are read as in export.
                                    objModel_VorgangPos = BPVorgangpositionArchiv.ReadFieldListValuesChunk(intBPVorgangPosArchivFelder, intMaxMemoryArraysize, intRecordsRead_VorgangPos)

                                    If intRecordsRead_VorgangPos = 0 Then
                                        If intModelCnt_VorgangPos = 0 Then
                                            msg = " - an diesem Tag wurde keine Vorgangposition im Archiv gefunden."
                                            Protokoll.WriteEntryProcedure(msg, 999)
                                        End If
                                        Exit Do
                                    End If
                                    'read Vorgangpositionen in Chunks of Recordsets
                                    '#########################################################################################################################################################################

                                    arrModel_VorgangPos = CType(objModel_VorgangPos, Array)

                                    For lngRecCountPos = 0 To intRecordsRead_VorgangPos - 1
                                        'Jedes Element enthält die gelesenen Feldwerte einer Vorgangposition
                                        objModels_VorgangPos = CType(arrModel_VorgangPos.GetValue(lngRecCountPos), Object())

                                        ' ----------------------------------------
                                        'Initializiere Prüfhilfsvariablen
                                        ' ----------------------------------------
                                        blnSammlerArtikel = False
                                        ' Problem flags are reset per position; the import error
                                        ' condition below does not include blnUstDidNr.
                                        blnStattistischeWarennummer = False
                                        blnUrsprungsland = False
                                        blnUrsprungsregion = False
                                        blnGewicht = False
                                        blnMengeneinheit = False

                                        strFehlerInfo = ""

                                        '##################################################################################################################################################
                                        'STEP INITIALIZE LL FIELDS FROM CHUNK ARRAY OBJECT - VORBEREITUNG !!! 
                                        '##################################################################################################################################################
                                        '...................nun werden alle gelesenen Felder in LL_Variablen festgeschrieben
                                        LL.Variables.Clear()
                                        ' Cleared so only position fields, and after the lookup
                                        ' the article's fields, are present for the position
                                        ' formulas.
                                        lngX = 0
                                        For Each LLFELD In ImportVorgangPos_FelderListe
                                            Try
                                                LL.Variables.Add(LLFELD, objModels_VorgangPos(lngX))
                                            Catch ex As Exception
                                                msg = ("Fehler beim Versuch eine LL Variable hinzuzufügen: " & LLFELD & vbNewLine)
                                                msg &= (StringNOTDBNull(objModels_VorgangPos(lngX), ""))
                                                Protokoll.WriteErrorEntry(msg)
                                            End Try
                                            lngX += 1
                                        Next

                                        '##################################################################################################################################################
                                        'Start read Vorgangpositionarchiv
                                        '##################################################################################################################################################
                                        Try
                                            ' An article-number error skips the position, as in
                                            ' export.
                                            strBPArtNr = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGPOSITIONARCHIV.ARTNR)", False), "")
                                            Protokoll.WriteEntry("BPArtNr (STRING): " & strBPArtNr.ToString, 10)
                                        Catch ex As Exception
                                            msg = "Belegnr: " & strBPBelegNr & " ein Fehler ist aufgetreten beim Versuch die Artikelnummer eine rPosition zu bestimmen: " & ex.Message
                                            BGWPROGRESS.Art = BGWProgressArt.PROTOKOLLMELDUNG
                                            BGWPROGRESS.Meldung = msg
                                            BG.ReportProgress(0, BGWPROGRESS)
                                            msg &= ex.Message
                                            Protokoll.WriteErrorEntry(msg)
                                            Continue For
                                        End Try
                                        'Zeilennummer der Vorgangposition feststellen
                                        Try
                                            strBPVorgangPosition_Zeilennr = StringNOTDBNull(LL.EvaluateExpression("NULLSAFE(VORGANGPOSITIONARCHIV.ZEILENNR)", False), "")
                                            Protokoll.WriteEntry("BPVorgangPositionArchiv_Zeilennr (STRING): " & strBPVorgangPosition_Zeilennr.ToString, 10)
                                        Catch ex As Exception
                                            strBPVorgangPosition_Zeilennr = ""
                                            Protokoll.WriteEntry("Die Zeilennummer der Vorgangposition konnte nicht erkannt werden:" & vbNewLine & ex.Message, 999)
                                            strBPVorgangPosition_Zeilennr = ""
                                        End Try

                                        ' Positions without an article number are skipped without
                                        ' any row.
                                        If strBPArtNr = "" Then
                                            msg = "-- Vorgang: " & strBPBelegNr & " - Keine Artikelnummer bei Zeilenposition: " & strBPVorgangPosition_Zeilennr
                                            Protokoll.WriteEntryProcedure(msg, 999)
                                            Continue For
                                        End If
                                        msg = "--- Artikelnummer in Bearbeitung: " & strBPArtNr
                                        Protokoll.WriteEntryProcedure(msg, 999)

                                        '#########################################################################################################################################################################
                                        'ist Teil eines Stücklistenartikels?
                                        'Teständerung 25.05.2014
                                        Try
                                            ' Bill-of-materials parts are detected and skipped as
                                            ' in export.
                                            blnistStueLiArtikel = BooleanNotDBnull(LL.EvaluateExpression("NULLSAFE(VORGANGPOSITIONARCHIV.ARTSLIPOSKZ)", False), False)
                                            Protokoll.WriteEntry("IstStueLiArtikel (BOOLEAN): " & blnistStueLiArtikel.ToString, 10)
                                        Catch ex As Exception
                                            blnistStueLiArtikel = False
                                        End Try
                                        'Teständerung 25.05.2014

                                        If blnistStueLiArtikel Then
                                            msg = "-- Vorgang: " & strBPBelegNr & "  Zeilenposition: " & strBPVorgangPosition_Zeilennr & " Artikel: " & strBPArtNr & " dieser Artikel ist Bestandteil eines Artikels mit Stückliste - er wird nicht übernommen."
                                            Protokoll.WriteEntryProcedure(msg, 999)
                                            Continue For
                                        End If

                                        'Artkel der Vorgangposition aus büro+ auslesen
                                        '#########################################################################################################################################################################
                                        'Die Query innerhalb der Schleife wird mit folgendem Code realisiert
                                        BPArtikel.Indices("Nr").Select()
                                        ' Article lookup by key, as in export.
                                        BPArtikel.SetKey()
                                        BPArtikel.Fields("ARTNR").AsString = strBPArtNr

                                        'Es wird geprüft, ob der Artikel EXISTIERT ODER NICHT!!! !!! !!! !!!
                                        If Not BPArtikel.GotoKey Then
                                            'Das Vorgehen ist recht sportlich. Ist das Artikelatom nicht gefunden, wird die übernahme in die ARTIKELMELDUNG hier verweigert.. simple as that
                                            blnStattistischeWarennummer = True
                                            ' A missing article raises all five value flags,
                                            ' stores its message without prefix as FEHLERINFO, and
                                            ' skips both the MELDUNG row and the import demo
                                            ' counter.
                                            blnUrsprungsland = True
                                            blnUrsprungsregion = True
                                            blnGewicht = True
                                            blnMengeneinheit = True
                                            msg = "Vorgang: " & strBPBelegNr & " - die Artikelnummer " & strBPArtNr & " ist nicht In der Artikeldatenbank im büro+ vorhanden - Zeile kann nicht übernommen werden."
                                            Protokoll.WriteErrorEntry(msg)
                                            strFehlerInfo = msg
                                        Else
                                            'Artikelfelder in LL_Variablen übernehmen
                                            ArtikelLLFelderListe.Clear()
                                            ArtikelLLFelderListe.Add(strArtikelAccessString)

                                            ' Adds the found article's fields for the import
                                            ' formulas below.
                                            LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", False, ArtikelLLFelderListe, False, True)

                                            strFehlerInfo = ""
                                            'Formel für das Ausschließen von Artikeln
                                            Try
                                                ' The import exclusion formula decides whether the
                                                ' article is reported; an exception jumps to
                                                ' ImportArtikelFehler with blnSammlerArtikel set.
                                                blnArtikelNichtMelden = BooleanNotDBnull(LL.EvaluateExpression(strBPImportArtikel_NichtMelden, True), False)
                                                Protokoll.WriteEntry("ArtikelNichtMelden (BOOLEAN): " & blnArtikelNichtMelden.ToString, 10)
                                            Catch ex As Exception
                                                blnSammlerArtikel = True
                                                msg = "Belegnr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " es gab einen Fehler zu bestimmen, ob der Artikel zu melden ist oder nicht."
                                                strFehlerInfo = " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                GoTo ImportArtikelFehler
                                            End Try

                                            ' Excluded import positions produce neither a MELDUNG
                                            ' nor an ARTIKELFEHLER row.
                                            If blnArtikelNichtMelden Then
                                                msg = "Belegnr: " & strBPBelegNr & " - Artikel: " & strBPArtNr & " der Artikel soll wegen der Ausschlußformel nicht gemeldet werden."
                                                Protokoll.WriteEntryProcedure(msg, 999)
                                                ' ... should not be reported, we drop this record, jump to next column record
                                                Continue For
                                            End If

                                            hashMELDUNG.Clear()
                                            hashMELDUNG.Add("ARTNR", strBPArtNr)
                                            ' USTDIDNR is empty for every import row, and no flag
                                            ' is raised for it.
                                            hashMELDUNG.Add("USTDIDNR", "")

                                            '#########################################################################################################################################################################
                                            'bestimme den Rechnungswert aus der Vorgangposition
                                            strFehlerInfo = ""
                                            Try
                                                ' Price error handling matches export: 1.0 as the
                                                ' price plus blnSammlerArtikel.
                                                dblPositionsPreis = DoubleNOTDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_GPreis, True), 0.0)
                                                Protokoll.WriteEntry("Positionspreis (DOUBLE): " & dblPositionsPreis.ToString, 10)
                                            Catch ex As Exception
                                                msg = "Vorgang: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Ein Fehler ist aufgetreten beim Versuch den Positionspreis zu bestimmen."
                                                strFehlerInfo = " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                dblPositionsPreis = 1.0
                                                blnSammlerArtikel = True
                                            End Try

                                            '##################################################################################################################################################
                                            'Dann gleich hier den Rechnungswert in EURO wechseln
                                            '##################################################################################################################################################
                                            Protokoll.WriteEntry("Positionspreis: " & dblPositionsPreis.ToString & " wird mit Währungsfaktor: " & dblWaehrungsfaktor.ToString & " multipliziert", 10)
                                            ' For example a price of 80.0 with factor 1.25 is
                                            ' reported as 100.0; the log lines around it record
                                            ' the price, the factor and the result.
                                            dblPositionsPreis = dblPositionsPreis * dblWaehrungsfaktor
                                            Protokoll.WriteEntry("gemeldeter Rechnungswert: " & dblPositionsPreis.ToString, 10)
                                            hashMELDUNG.Add("RECHNUNGSWERT", dblPositionsPreis)
                                            Protokoll.WriteEntry("Geschäftsart: " & intGeschaeftsArt.ToString, 10)
                                            hashMELDUNG.Add("GESCHAEFTSART", intGeschaeftsArt)
                                            Protokoll.WriteEntry("ZiellandNr: " & intLiEmpfangsLandNummer.ToString, 10)
                                            hashMELDUNG.Add("VERSENDUNGSLAND", intLiEmpfangsLandNummer)
                                            Protokoll.WriteEntry("Prüfdatum: " & dateCheckDate.ToString, 10)
                                            hashMELDUNG.Add("PRUEFDATUM", dateCheckDate)
                                            Protokoll.WriteEntry("Lieferant: " & strAdrNr_Lieferant, 10)
                                            hashMELDUNG.Add("LIEFERANT", strAdrNr_Lieferant)
                                            ' IM marks import rows in MELDUNG; the clean-up
                                            ' deletes EX or IM rows by this column.
                                            hashMELDUNG.Add("VERKEHRSRICHTUNG", "IM")

                                            '#########################################################################################################################################################################
                                            'Statistische Warennummer bestimmen
                                            Try
                                                ' Commodity number rules as in export: spaces
                                                ' removed, digits only, exactly 8 characters,
                                                ' present in Stammdaten; each failure flags the
                                                ' position and adds a reason.
                                                strWarennummer = Replacestr(StringNOTDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_StatWarNr, False), "").Trim, " ", "")
                                                Protokoll.WriteEntry("Warennummer (STRING): " & strWarennummer.ToString, 10)
                                            Catch ex As Exception
                                                msg = "Vorgang: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Ein Fehler ist aufgetreten beim Versuch die stat. Warennummer zu bestimmen."
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnStattistischeWarennummer = True
                                                strWarennummer = ""
                                            End Try

                                            'Prüfe, dass die Warennummer nur Ziffern enthält
                                            For intZeichen As Integer = 1 To Len(strWarennummer)
                                                If InStr(strAcceptChars, Mid(strWarennummer, intZeichen, 1), CompareMethod.Binary) = 0 Then
                                                    blnStattistischeWarennummer = True
                                                    msg = "Ungültige Zeichen gefunden in der gefunden Warennummer: " & strWarennummer
                                                    strFehlerInfo &= " ### " & msg
                                                    Protokoll.WriteErrorEntry(msg)
                                                    Exit For
                                                End If
                                            Next

                                            If Len(strWarennummer) > 8 Then
                                                blnStattistischeWarennummer = True
                                                msg = "Die aus büro+ ausgelesene Zolltarifnummer ist zu lang! " & strWarennummer
                                                strFehlerInfo &= " ### " & msg
                                                Protokoll.WriteErrorEntry(msg)
                                            End If

                                            If Len(strWarennummer) < 8 Then
                                                blnStattistischeWarennummer = True
                                                msg = "Die aus büro+ ausgelesene Zolltarifnummer ist zu kurz! " & strWarennummer
                                                Protokoll.WriteErrorEntry(msg)
                                                strFehlerInfo &= " ### " & msg
                                            End If

                                            'Jetzt prüfe ob die statistische Warennummer auch tatsächlich in den Stammdaten gefunden werden kann...
                                            If FBGetIDVALUE("Select ID from Stammdaten where stammdaten.warennr='" & strWarennummer.Replace("'", "''") & "';", Nothing) = 0 Then
                                                ' A result of 0 from the Stammdaten lookup flags the
                                                ' number, as in export.
                                                blnStattistischeWarennummer = True
                                                msg = "Warennummer kann nicht in den Stammdaten gefunden werden."
                                                strFehlerInfo &= " ### " & msg
                                                msg = "Belegnr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Kann die stat. Warennummer " & strWarennummer & " in den Stammdaten nicht finden."
                                                Protokoll.WriteErrorEntry(msg)
                                            End If

                                            ' The number is stored cut to 20 characters even when
                                            ' flagged.
                                            strWarennummer = Strings.Left(strWarennummer, 20)
                                            hashMELDUNG.Add("WARENNUMMER", strWarennummer)

                                            'Ursprungsland auslesen
                                            blnUrsprungsland = False
                                            Try
                                                ' Origin country as in export: trimmed, cut to 20
                                                ' characters, flagged when empty or failing.
                                                strUrsprungsland = StringNOTDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_UrsprungsLand, False), "").Trim
                                                Protokoll.WriteEntry("Ursprungsland (STRING): " & strUrsprungsland.ToString, 10)
                                            Catch ex As Exception
                                                strUrsprungsland = ""
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler das Ursprungsland zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnUrsprungsland = True
                                            End Try

                                            strUrsprungsland = Strings.Left(strUrsprungsland, 20)
                                            If strUrsprungsland = "" And Not blnUrsprungsland Then
                                                msg = "Belegnr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " kein Ursprungsland gefunden."
                                                Protokoll.WriteErrorEntry(msg)
                                                blnUrsprungsland = True
                                                strFehlerInfo &= " ### " & msg
                                            End If
                                            hashMELDUNG.Add("URSPRUNGSLAND", strUrsprungsland)

                                            'Ursprungsregion auslesen
                                            blnUrsprungsregion = False
                                            Try
                                                strUrsprungsregion = StringNOTDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_UrsprungsRegion, True).ToString.Trim, "")
                                                Protokoll.WriteEntry("Ursprungsregion (STRING): " & strUrsprungsregion.ToString, 10)
                                            Catch ex As Exception
                                                strUrsprungsregion = ""
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler die Ursprungsregion zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnUrsprungsregion = True
                                            End Try
                                            ' Empty import region: a DE origin is flagged, any
                                            ' other origin gets 99 with the flag cleared.
                                            If strUrsprungsregion.Length = 0 Then
                                                If strUrsprungsland = "DE" Then
                                                    blnUrsprungsregion = True
                                                    msg = "Ursprungsland ist DE, aber keine Ursprungsregion hinterlegt."
                                                    strFehlerInfo &= " ### " & msg
                                                Else
                                                    msg = "Keine Ursprungsregion gefunden - es wird 99 gesetzt."
                                                    strUrsprungsregion = "99"
                                                    blnUrsprungsregion = False
                                                End If
                                            Else
                                                strUrsprungsregion = Strings.Left(strUrsprungsregion, 20)
                                                msg = "Ursprungsregion gefunden: " & strUrsprungsregion
                                            End If
                                            hashMELDUNG.Add("URSPRUNGSREGION", strUrsprungsregion)

                                            'Menge bestimmen und melden
                                            dblGewicht = 0.0
                                            Try
                                                ' Quantity as in export; only an exception flags it,
                                                ' a value of 0.0 is just logged.
                                                dblMenge = DoubleNOTDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_Masseinheit, True), 0.0)
                                                Protokoll.WriteEntry("Menge (DOUBLE): " & dblMenge.ToString, 10)
                                            Catch ex As Exception
                                                dblMenge = 0.0
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler die Masseinheit (Menge) zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnMengeneinheit = True
                                            End Try
                                            If dblMenge = 0.0 Then
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " keine Menge (Masseinheit) bei der Vorgangposition gefunden. Menge = 0"
                                            Else
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " Menge (Masseinheit) gefunden: " & dblMenge.ToString
                                            End If
                                            Protokoll.WriteEntryProcedure(msg, 999)

                                            'Gewicht bestimmen und melden
                                            Try
                                                ' Weight as in export; only an exception flags it.
                                                dblGewicht = DoubleNOTDBNull(LL.EvaluateExpression(strBPSammlerVorgangArchiv_Gewicht, True), 0.0)
                                                Protokoll.WriteEntry("Gewicht (DOUBLE): " & dblGewicht.ToString, 10)
                                            Catch ex As Exception
                                                dblGewicht = 0.0
                                                msg = "BelegNr: " & strBPBelegNr & " Artikel: " & strBPArtNr & " - es gab einen Fehler das Gewicht zu bestimmen: "
                                                strFehlerInfo &= " ### " & msg
                                                msg &= vbNewLine & ex.Message
                                                Protokoll.WriteErrorEntry(msg)
                                                blnGewicht = True
                                            End Try
                                            Protokoll.WriteEntry("Gesamtgewicht: " & dblGewicht.ToString & " - das wird als Kilogramm für diese Position übernommen.", 10)
                                            ' EIGENMASSE receives the weight and MASSEINHEIT the
                                            ' quantity, as in export.
                                            hashMELDUNG.Add("EIGENMASSE", dblGewicht)
                                            hashMELDUNG.Add("MASSEINHEIT", dblMenge)
                                            ' The import allowance is counted separately, so
                                            ' without a valid licence ten import rows can still be
                                            ' inserted after ten export rows.
                                            If CSProgrammLizenz.LizenzIstGueltig Or intCntPositionsImport < 10 Then
                                                FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "MELDUNG", hashMELDUNG, "")
                                            Else
                                                msg = "*****   DEMO VERSION - Datensatz wurde nicht übernommen!"
                                                Protokoll.WriteEntryProcedure(msg, 999)
                                            End If

                                            ' Counted after the insert attempt, so counter values
                                            ' 0 to 9 are inserted.
                                            intCntPositionsImport += 1

                                        End If
' Reached by every position that passed the early skips, including the jump from the exclusion
' formula's Catch.
ImportArtikelFehler:
                                            ' blnSammlerArtikel triggers a row but has no column
                                            ' of its own, so its reason shows only in FEHLERINFO;
                                            ' blnUstDidNr is not part of this test.
                                            If blnUrsprungsregion Or blnUrsprungsland Or blnGewicht Or blnStattistischeWarennummer Or blnSammlerArtikel Or blnMengeneinheit Then
                                                hashARTIKELFEHLER.Clear()
                                                hashARTIKELFEHLER.Add("ARTNR", strBPArtNr)
                                                If blnStattistischeWarennummer Then
                                                    hashARTIKELFEHLER.Add("WARENNR", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("WARENNR", 0)
                                                End If
                                                If blnUrsprungsregion Then
                                                    hashARTIKELFEHLER.Add("URSPRUNGSREGION", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("URSPRUNGSREGION", 0)
                                                End If
                                                If blnUrsprungsland Then
                                                    hashARTIKELFEHLER.Add("URSPRUNGSLAND", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("URSPRUNGSLAND", 0)
                                                End If
                                                If blnGewicht Then
                                                    hashARTIKELFEHLER.Add("GEWICHT", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("GEWICHT", 0)
                                                End If
                                                If blnMengeneinheit Then
                                                    hashARTIKELFEHLER.Add("MASSEINHEIT", 1)
                                                Else
                                                    hashARTIKELFEHLER.Add("MASSEINHEIT", 0)
                                                End If
                                                hashARTIKELFEHLER.Add("VORGANG", strBPBelegNr)
                                                ' Strips the leading " ### " as in export; the
                                                ' import pass adds no VAT note.
                                                If strFehlerInfo.StartsWith(" ### ") And strFehlerInfo.Length > 5 Then
                                                    strFehlerInfo = Strings.Mid(strFehlerInfo, 6)
                                                End If
                                                hashARTIKELFEHLER.Add("FEHLERINFO", strFehlerInfo)
                                                ' One row per faulty import position, written even
                                                ' when the demo limit blocked its MELDUNG row.
                                                FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "ARTIKELFEHLER", hashARTIKELFEHLER, "")
                                            End If
                                    Next
                                    ' Counts finished position chunks for the empty-chunk message.
                                    intModelCnt_VorgangPos += 1
                                Loop
                            End If
                        Next
                        ' Counts finished document chunks for the empty-day message.
                        intModelCnt_Vorgang += 1
                    Loop        'Do while with column chunk collecting loop - bring in more records

                End If
                'Report progress
                'On the BGWProgress object we report what we do and how many records have passed in which record count.

                BGWPROGRESS.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                ' Day progress report as in export: ii + 1 out of intDayCount with the date as
                ' label text.
                BGWPROGRESS.Counter = ii + 1
                BGWPROGRESS.Rekordanzahl = intDayCount
                BGWPROGRESS.Labeltext = dateCheckDate.ToShortDateString
                BG.ReportProgress(0, BGWPROGRESS)

                ' Cancellation between import days skips the clean-up and Result 100; inserted
                ' rows stay.
                If BG.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next

        End If

        ' When exactly one direction is wanted, rows of the other direction are deleted from
        ' Meldung and Vorgang, which also removes such rows left from earlier runs. With both
        ' directions or neither wanted, nothing is deleted here.
        If blnExport And Not blnImport Then
            'Lösche die Meldungen in IMPORTRICHTUNG
            Dim strD_Meldung As String = "Delete from Meldung where Meldung.Verkehrsrichtung='IM';"
            Dim strMessage As String = ""
            ' The Meldung delete runs before the Vorgang delete; each call receives a freshly
            ' emptied strMessage.
            FBExecuteSQLNonQuery(strD_Meldung, Nothing, strMessage)
            Dim strD_Vorgang As String = "Delete from Vorgang where Vorgang.ExportImport='IMPORT';"
            strMessage = ""
            FBExecuteSQLNonQuery(strD_Vorgang, Nothing, strMessage)
            msg = "Da nur EXPORT Meldungen gewünscht sind wurden die Import-Meldungen aus der Liste der zu meldenen Artikel entfernt."
            Protokoll.WriteEntry(msg, 999)
        ElseIf Not blnExport And blnImport Then
            'Lösche die Meldungen in EXPORTRICHTUNG
            Dim strD_Meldung As String = "Delete from Meldung where Meldung.Verkehrsrichtung='EX';"
            Dim strMessage As String = ""
            FBExecuteSQLNonQuery(strD_Meldung, Nothing, strMessage)
            Dim strD_Vorgang As String = "Delete from Vorgang where Vorgang.ExportImport='EXPORT';"
            strMessage = ""
            FBExecuteSQLNonQuery(strD_Vorgang, Nothing, strMessage)
            msg = "Da nur IMPORT Meldungen gewünscht sind wurden die Export-Meldungen aus der Liste der zu meldenden Artikel entfernt."
            Protokoll.WriteEntry(msg, 999)
        End If
        ' Reached only when neither a setup failure nor a cancellation left the method earlier.
        e.Result = 100
    End Sub
End Class
