Option Explicit On
Imports System.Collections.Generic

Partial Module mdlBPNext

#Region "Diverse Enumeratoren und Strukturen"
    ''' <summary>
    ''' Values are set explicitly. A new type should take the next free number, so numbers already
    ''' in use keep their meaning.
    ''' </summary>
    Public Enum BPBildType
        JPG = 0
        BMP = 1
        PNG = 2
        EMPTY = 3
        ICON = 4
        LINK = 5
        METAFILE = 6
        UNKNOWN = 7
    End Enum


    ''' <summary>
    ''' EIGEN and BP are the only values. Bildungaus in BPSuchbegriffBildung holds one of them.
    ''' </summary>
    Public Enum BPSuchbegriffBildungEnum
        EIGEN = 0
        BP = 1
    End Enum

    ''' <summary>
    ''' Bildungaus records which BPSuchbegriffBildungEnum choice applies to the name, company and
    ''' city parts stored alongside.
    ''' </summary>
    Public Structure BPSuchbegriffBildung
        Dim Firstname As String
        Dim Lastname As String
        Dim Company As String
        Dim City As String
        Dim Bildungaus As BPSuchbegriffBildungEnum
    End Structure

    ''' <summary>
    ''' The customer fields are typed Object, so they can carry DBNull or any value type. They must
    ''' be converted before use as text or numbers. Version alone is a String.
    ''' </summary>
    Public Structure BPKundendatenStruktur
        Dim Kundennummer As Object
        Dim Firmenname As Object
        Dim Postleitzahl As Object
        Dim Version As String
    End Structure

    ''' <summary>
    ''' The numbers run without gaps from 0 to 55 in alphabetical order. Inserting a member anywhere
    ''' but the end shifts every later value, so a number already kept would then name a different
    ''' table.
    ''' </summary>
    Public Enum BPTabellenname_Auswahl
        ABWARTIKELDATEN = 0
        ADRESSEN = 1
        ADRESSEN_BNKVB = 2
        ADRESSEN_UMS = 3
        ANSCHRIFTEN = 4
        ANSCHRIFTEN2 = 5
        ANSPRECHPARTNER = 6
        ANSPRECHPARTNER2 = 7
        ARTIKEL = 8
        ARTIKELBILD = 9
        ARTIKEL2 = 10
        ARTIKELKATEGORIEN = 11
        ARTIKELKATEGORIENBILD = 12
        ARTIKELKATEGORIEN2 = 13
        ARTIKELKATEGORIENZO = 14
        ARTIKELLIEFERANTEN = 15
        ARTIKELSTUECKLISTE = 16
        ARTIKELZUSAETZE = 17
        BENUTZER = 18
        BESTELLEINGANG = 19
        BILDER = 20
        DOKUMENTE = 21
        FREIETABELLE = 22
        GLOBALDATA = 23
        GLOBALDATA_LAE = 24
        HERSTELLER = 25
        HERSTELLERBILD = 26
        KONTAKTE = 27
        KONTAKTEARCHIV = 28
        KONTENPLAN = 29
        LAGER = 30
        LAGER2 = 31
        LAGERBESTAND = 32
        MANDANT = 33
        MANDANT_ADRVTL = 34
        MANDANT_ARTAP = 35
        MANDANT_AVKBEZ = 36
        MANDANT_EINH = 37
        MANDANT_FRW = 38
        MANDANT_LAGS = 39
        MANDANT_STS = 40
        MANDANT_UST = 41
        MANDANT_ZAB = 42
        MANDANT_ZAZVK = 43
        OFFENEPOSTEN = 44
        OFFENEPOSTENHISTORY = 45
        SEPAMANDATE = 46
        VERSAND = 47
        VERSANDARCHIV = 48
        VERSANDARTEN = 49
        VORGANG = 50
        VORGANGARCHIV = 51
        VORGANGARTEN = 52
        VORGANGPOSITION = 53
        VORGANGPOSITIONARCHIV = 54
        WARENGRUPPEN = 55

    End Enum

    ''' <summary>
    ''' All three members are strings, so a selection number has to be parsed before any numeric
    ''' comparison.
    ''' </summary>
    Public Structure BPSelFeldStruct
        Dim SelNumber As String
        Dim Fieldinfo As String
        Dim Fieldtype As String
    End Structure

    ''' <summary>
    ''' Both parts are plain strings with no check against a fixed set of type names.
    ''' </summary>
    Public Structure BPFeldInfo
        Dim BPFeldTyp As String
        Dim BPFeldBeschreibung As String
    End Structure
    ''' <summary>
    ''' These match the explanations on GET_Integration. Only AUF_PLATTE_VERLINKT comes with
    ''' GET_Linkpfad filled.
    ''' </summary>
    Public Enum BPBildintegration
        IN_DB_EINGEBUNDEN = 0
        IN_BILDERDB_EINGEBUNDEN = 1
        AUF_PLATTE_VERLINKT = 2
        KEIN_BILD_VORHANDEN = 3
    End Enum

    ''' <summary>
    ''' A Structure is copied on assignment and when passed ByVal. A routine filling the GET_ fields
    ''' only reaches the caller if it takes the value ByRef or returns it. SET_ fields are inputs,
    ''' GET_ fields outputs.
    ''' </summary>
    Public Structure BPBildstruktur

        ''' <summary>einzugebender Wert: BPTabellenname.ARTIKELBILD als Beispiel</summary>
        Public SET_Tabellenname As BPTabellenname_Auswahl

        ''' <summary>einzugebender Wert: Name des Identifikationsfeldes z.B.: (in Tabelle ARTIKELBILD Feld ID ANR oder ANRS)</summary>
        Public SET_IDFeld As String

        ''' <summary>einzugebender Wert: der Wert dieses Feldes muss abgespeichert werden auch wenn er leer ist:<para></para></summary>
        ''' <example>ANR muss hier abgelegt werden bei Tabelle ARTIKELBILD <para></para>
        ''' ANR bei Tabelle Vorgangposition <para></para>
        ''' KdNR bei Kontakte usw.</example>
        ''' <remarks>Alle Bildeinobjekte werden zumindest in der DB mit Verknüpfung zum Identifikationsfeld und seinem Wert abgelegt.</remarks>
        Public SET_BPID As Integer

        ''' <summary> einzugebender Wert: gibt an, wo das Bild abgelegt werden soll.</summary>
        ''' <example>"C:\test\testbild" ohne Endung</example>
        Public SET_Speicherort_mit_Name_ohne_Endung As String

        ''' <summary>einzugebender Wert: Bildnummer, wenn ihr davon ausgeht, dass es mehrere Bilder geben kann.<para></para>Mit mehr als 1 Bild pro Artikel wird erst einmal nicht gerechnet.</summary>
        ''' <remarks>Wenn Bildnummer >1 als Namen am Speicherort <example><para>("C:\test\testbild001" )</para><para></para></example> zusätzlich eine 4-stellige Nummer anhängen</remarks>
        Public SET_Bildnummer As Integer

        ''' <remarks>nicht implementiert, bitte immer auf false lassen!</remarks>
        Public SET_USEQUEUE As Boolean

        ''' <summary>einzugebender Wert: Wenn nicht alle Buchstaben als Initial in den Suchtabellen für den Bildnamen implementiert sind, dann auf True setzen, sonst false</summary>
        Public SET_MitGotoKeySuche As Boolean

        ''' <summary>Nur als Information gedacht, kann auch leer gelassen werden</summary>
        Public SET_BPTAB_UND_NUMMER_ALS_INFO As String

        ''' <summary>Ausgabe, der Name des Bildes. wird in der Suchtabelle und in der Tabelle auch so als Feld abgelegt.<para></para> </summary>
        ''' <example>Ein Artikelbild mit der ARTIKELNUMMER 123 läuft wie folgt: <example> "123" </example><para></para> Ein 2. Bild wäre "1230002"</example>
        ''' <remarks>Die Suche nach den Artikelbildern erfolgt nach dem Namen, so dass auch Links überall eingefügt werden können. Nach Anlage der Datei im Netz muss die Routine Link aufgerufen werden</remarks>
        Public GET_Bildname_ohne_Endung As String

        ''' <summary>Ausgabe, gibt den im System verwendeten Bildnamen zurück, so wie es gespeichert ist.</summary>
        Public GET_Bildname_mit_Endung As String

        ''' <summary>Ausgabe: Bildtyp wird über die Endung definiert, siehe BPBildType für die möglichen Typen</summary>
        ''' <remarks>Jedes Bild wird auf der Datenbank mit der Bildendung gespeichert</remarks>
        Public GET_Bildtyp As BPBildType

        ''' <summary>Ausgabe: wenn möglich die Endung vorgeben in der Form ".jpg" immer inkl. Punkt.</summary>
        ''' <remarks>Endungen die bis jetzt möglich sind:<para></para><list type="bullet">
        '''<item><description>JPG oder .jpg</description></item>
        '''<item><description>BMP oder .bmp</description></item>
        '''<item><description>PNG oder .png</description></item>
        '''<item><description>Link oder .link</description></item>
        '''<item><description>Empty oder .empty</description></item>
        '''<item><description>Icon oder .icon</description></item>
        '''<item><description>Metafile oder .metafile</description></item></list></remarks>
        Public GET_Endung As String

        ''' <summary>Ausgabe: Fehlermeldungen werden hier abgelegt.<para></para></summary>
        ''' <remarks>Wenn Funktion false zurückgibt und nicht crasht, dann schaut in diesen String</remarks>
        Public GET_Fehlermeldung As String

        ''' <summary>Ausgabe: Zeigt die Integration des Bildes an</summary>
        ''' <remarks>IN_DB_EINGEBUNDEN = der Bildinhalt wird als Objekt mit allen Informationen in der DB Tabelle Bilder gespeichert.
        '''                                                     Es wird zwar eine Verknüpfung (Bildname zu Name in Tabelle Bilder) angelegt, die Informationen im Bildnamen
        '''                                                     kann nur verwendet werden, wenn er in der Suchtabelle zu finden ist mittels GotoKey
        '''                                                     Suche, ansonsten müssen die wichtigsten Informationen im Bildnamen abgelegt werden.
        ''' <para></para>IN_BILDERDB_EINGEBUNDEN = der Bildinhalt wird als Objekt mit allen Informationen in der Bilder-DB Tabelle Bilder gespeichert.
        '''                                                     Es wird zwar eine Verknüpfung (Bildname zu Name in Tabelle Bilder) angelegt, die Informationen im Bildnamen
        '''                                                     kann nur verwendet werden, wenn er in der Suchtabelle zu finden ist min GotoKey
        '''                                                     Suche, ansonsten müssen die wichtigsten Informationen im Bildnamen abgelegt werden.        
        ''' <para></para>AUF_PLATTE_VERLINKT = Es können keine Informationen als Bildobjekt abgelegt werden, sondern es wird nur der Link zur Platte gespeichert.
        '''                                                     Jetzt sind die wichtigsten Informationen im Bildnamen gespeichert.
        ''' <para></para>KEIN_BILD_VORHANDEN = Achtung: Hier ist immer der Datensatz in der Bilder Tabelle zu sehen.</remarks>
        Public GET_Integration As BPBildintegration

        ''' <summary>Ausgabe: wird nur bei AUF_PLATTE_VERLINKT ausgefüllt</summary>
        Public GET_Linkpfad As String

    End Structure

#End Region


End Module
