' Maintains a database table that records, for each table and field of the host application's data
' sets, its field type, size and description. It also turns that record into the "Name:Type" lists
' used to acquire data sets. BPFelder_TabelleAnlegen creates the table, its indexes, a timestamp
' trigger and an ID trigger only where they are missing. BPFelder_Plausibelprüfung calls it first
' and then checks marker rows, the stored version, and the field and table counts. The
' acquire-string functions resolve types through BPGetFieldType_from_BPFelder, which caches each
' lookup in the module-wide BPFelderTypHash so that a repeated table and field pair costs one
' query only.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports WelbeVex


Module MdlBPFelderFB

    Public WithEvents BGW_BPFelderInFBTable As New System.ComponentModel.BackgroundWorker
    Dim bgwrueckmeldung As mdlAllgemein.BGWProgress
    ''' <summary>
    ''' Cache of mapped field types keyed "Tabelle.Feldname" as passed by the caller. It is filled
    ''' by BPGetFieldType_from_BPFelder and shared by every acquire-string function in this module;
    ''' nothing here clears it.
    ''' </summary>
    Public BPFelderTypHash As New Hashtable

    ''' <summary>
    ''' Creates each schema object only when its existence check fails, so calling it again on an
    ''' existing schema changes nothing. Msg is reset before each statement and ignored afterwards,
    ''' and the function returns True whatever the statements did.
    ''' </summary>
    Function BPFelder_TabelleAnlegen() As Boolean

        Dim Msg As String
        If mdlFBDatenbank.FBExistsTable("BPFelder", Nothing) = False Then

            Dim cmd As String = "CREATE TABLE BPFelder (" &
                                " ID BIGINT NOT NULL PRIMARY KEY," &
                                " Tabelle VARCHAR(255)," &
                                " Feldname VARCHAR(255)," &
                                " Feldtyp VARCHAR(255)," &
                                " Feldgroesse Integer," &
                                " Feldbeschreibung VARCHAR(255)," &
                                " CanAccess SmallInt," &
                                " CHANGETIME TIMESTAMP" &
                                ");"
            Msg = ""  'akTable=pk
            mdlFBDatenbank.FBExecuteSQLNonQuery(cmd, Nothing, Msg)
        End If

        If mdlFBDatenbank.FBExistsIndex("BPFELDER", "BPFELDER_TABELLE", Nothing) = False Then
            Dim indexcmd As String = "CREATE INDEX BPFELDER_TABELLE ON BPFELDER (Tabelle);"
            Msg = "" 'akTable=k1
            mdlFBDatenbank.FBExecuteSQLNonQuery(indexcmd, Nothing, Msg)
        End If


        If mdlFBDatenbank.FBExistsIndex("BPFELDER", "BPFELDER_FELDNAME", Nothing) = False Then
            Dim indexcmd As String = "CREATE INDEX BPFELDER_FELDNAME ON BPFELDER (Feldname);"
            Msg = "" 'akTable=k1
            mdlFBDatenbank.FBExecuteSQLNonQuery(indexcmd, Nothing, Msg)
        End If

        If mdlFBDatenbank.FBExistsIndex("BPFELDER", "BPFELDER_TAB_FELDNAME", Nothing) = False Then
            Dim indexcmd As String = "CREATE INDEX BPFELDER_TAB_FELDNAME ON BPFELDER (Tabelle,Feldname);"
            Msg = "" 'akTable=k1
            mdlFBDatenbank.FBExecuteSQLNonQuery(indexcmd, Nothing, Msg)
        End If

        ' Stamps CHANGETIME on every insert and update; the marker rows EinlesenBeginn and
        ' EinlesenEnde read in BPFelder_Plausibelprüfung get their times from this trigger.
        If mdlFBDatenbank.FBExistsTRIGGER("BPFELDER", "TGBPF_CHANGETIME", Nothing) = False Then
            Dim triggercmd As String = "CREATE TRIGGER TGBPF_CHANGETIME FOR BPFELDER " &
                                        " ACTIVE BEFORE INSERT OR UPDATE POSITION 0 " &
                                        " AS BEGIN " & vbCrLf &
                                        " new.changetime = current_timestamp;" & vbCrLf &
                                        "  END;"
            Msg = ""  'pkTrigger
            mdlFBDatenbank.FBExecuteSQLNonQuery(triggercmd, Nothing, Msg)
        End If

        ' The ID trigger below draws its values from GBPF_ID, so the generator is checked for here
        ' first.
        If mdlFBDatenbank.FBExistsGenerator("GBPF_ID", Nothing) = False Then
            mdlFBDatenbank.FBCreateGenerator("ID", "BPF", Nothing)
        End If

        ' Fills ID from the generator only when the insert leaves it NULL, so rows can be inserted
        ' without an ID while an explicitly given ID is kept.
        If mdlFBDatenbank.FBExistsTRIGGER("BPFELDER", "BPFELDERID_TG", Nothing) = False Then
            Dim triggercmd As String = "CREATE TRIGGER BPFELDERID_TG FOR BPFELDER " &
                                        " ACTIVE BEFORE INSERT POSITION 0 " &
                                        " AS BEGIN " & vbCrLf &
                                        " IF (NEW.ID IS NULL) THEN " &
                                        " NEW.ID = GEN_ID(GBPF_ID,1);" & vbCrLf &
                                        "  END;"
            Msg = ""  'pkTrigger
            mdlFBDatenbank.FBExecuteSQLNonQuery(triggercmd, Nothing, Msg)
        End If

        Return True

    End Function


    ''' <summary>
    ''' Returns an empty string when every check passes, otherwise the message of the first failing
    ''' check with a request to reload appended. The checks are nested, so a later check runs only
    ''' if all earlier ones passed; Meldung is the shared module-level message and is overwritten
    ''' here.
    ''' </summary>
    Function BPFelder_Plausibelprüfung() As String
        ' Ensures the table exists so the queries below do not fail on a fresh database.
        BPFelder_TabelleAnlegen()
        Meldung = ""
        Dim BPFelderAnzahl As Integer
        Dim TabAnzahl As Integer
        Dim cmd As String

        cmd = "Select Changetime from BPFelder where bpfelder.tabelle='ALLEREX' and bpfelder.Feldname='EinlesenBeginn';"
        ' Begin defaults to 1.1.1901 and end to 1.1.1900. A missing begin row is recognized by its
        ' default, and a begin row without an end row always compares later than the end default,
        ' so it is reported as an interrupted read, as is a begin at 10:00 with an end at 09:55 on
        ' the same day.
        Dim Beginndatum As Date = mdlFBDatenbank.FBGetOneDateValue(cmd, CDate("01.01.1901"), Nothing)
        cmd = "Select Changetime from BPFelder where bpfelder.tabelle='ALLEREX' and bpfelder.Feldname='EinlesenEnde';"
        Dim Endedatum As Date = mdlFBDatenbank.FBGetOneDateValue(cmd, #1/1/1900#, Nothing)
        If Beginndatum = CDate("01.01.1901") Then
            Meldung = "Die Liste mit den büro+ Feldern wurde noch gar nicht eingelesen!"
            mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
        ElseIf Beginndatum > Endedatum Then
            Meldung = "Das Einlesen der Liste mit den büro+ Feldern wurde offensichtlich abgebrochen!"
            mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
        Else
            Dim Versionstring As String
            cmd = "Select Feldbeschreibung from BPFelder where bpfelder.tabelle='ALLEREX' and bpfelder.Feldname='BPVERSION';"
            ' When no BPVERSION row exists this sentinel comes back; it cannot match the program
            ' version and selects the "never fully read" message below.
            Versionstring = mdlFBDatenbank.FBGetOneStringValue(cmd, "FEHLERFEHLERFEHLER", Nothing)
            ' "RD " is removed from both sides and whitespace is trimmed before comparing, so "RD
            ' 5.1" and "5.1 " count as equal.
            If Replacestr(Versionstring, "RD ", "").Trim <> Replacestr(BPapp.GetVersionEx, "RD ", "").Trim Then
                If Versionstring = "FEHLERFEHLERFEHLER" Then
                    Meldung = "Die Feldliste mit den büro+ Feldern wurde noch nie vollständig eingelesen!" & vbNewLine & "Hier kann nicht fortgesetzt werden!"
                Else
                    Meldung = "Die aktuelle Programmversion vom büro+ ist die: " & BPapp.GetVersionEx & " - die Version, mit der die Felder zuletzt eingelesen wurde war die: " & Versionstring
                End If

                mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
            Else
                ' Counts only the Artikel rows whose type is not DataString.
                cmd = "select count(*) as anz from bpfelder where bpfelder.Tabelle='Artikel' and BPFelder.Feldtyp<>'DataString';"
                BPFelderAnzahl = mdlFBDatenbank.FBGetRecordcount("BPFELDER", cmd, Nothing)
                ' der Feldname _Rtf ist in der BPFelder_Tabelle nicht enthalten
                If BPFelderAnzahl <> mdlbpkonstArtikel.BPArtikel.Fields.Count - 2 Then
                    Meldung = "Die Felderanzahl der Artikel-Datenbanktabelle im büro+ " & "(insgesamt: " & mdlbpkonstArtikel.BPArtikel.Fields.Count.ToString & " Felder) " & "unterscheidet sich von der Anzahl an Feldern, die bislang bekannt sind: " & BPFelderAnzahl.ToString
                    mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                Else
                    ' The grouped subquery yields one row per distinct Tabelle value, so the count
                    ' is the number of tables recorded.
                    cmd = "select count(*) as anz from (SELECT BPFELDER.TABELLE FROM BPFELDER GROUP BY BPFELDER.TABELLE);"
                    TabAnzahl = mdlFBDatenbank.FBGetRecordcount("BPFELDER", cmd, Nothing)
                    'muss immer plus 1 gerechnet werden, weil die BPJobliste nicht dabei ist!
                    If TabAnzahl <> BPTabelleInitialisiert_Lower.Count + 1 Then
                        Meldung = "Die Anzahl an Datenbanktabellen im büro+ " & "(insgesamt: " & BPapp.DataSetInfos.Count & " Tabellen) " & "unterscheidet sich von der Datenbanktabellen, die bislang bekannt sind: " & TabAnzahl.ToString
                        mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                    End If
                End If
            End If
        End If

        ' Only a failed check gets the reload request, so an empty result still means success.
        If Meldung <> "" Then Meldung = Meldung & vbNewLine & "Lesen Sie die Liste mit den büro+ Feldern neu ein!"

        Return Meldung

    End Function

    'Übergeben wird der Tabellenname im büro+ (kann Anschriften oder Adressen sein, es wird der Table aus BPFelder genommen.
    'Die Funktion gibt einen String zurück, der als AcquireString zur Initialisierung der Standard-Tabel,en verwendet werden kann.
    Public Function BPGetAcquireStringFromHashtable(BPTabelle As String, BPHashfelder As Hashtable) As String
        Dim Feldtype As String
        Dim AcquireString As String = ""
        For Each hashfeld As DictionaryEntry In BPHashfelder
            'Get the feldtype from the BPFelder_Datatable!
            Feldtype = BPGetFieldType_from_BPFelder(BPTabelle, hashfeld.Key.ToString)
            'Key war Tabelle.Feldname  --> jetzt wird nur der Feldname selected!
            AcquireString = AcquireString & hashfeld.Key.ToString & ":" & Feldtype & ","
        Next
        ' Drops the trailing comma left by the loop; the length check keeps Left from running on
        ' an empty string.
        If AcquireString.Length > 0 Then AcquireString = Left(AcquireString, AcquireString.Length - 1)
        Return AcquireString
    End Function

    'Tabelle ist hier ein Datatable vom BPFelder-Typ. 
    ' Aus der Tabelle wird der AcquireString erzeugt und über ByRef an die aufrufende Prozedur übergeben
    Public Function BPGetAcquireString_from_BPFelder_Table(Tabelle As DataTable, ByRef AcquireString As String) As String
        Dim BPFeldname As String = ""
        Dim BPFeldtyp As String = ""

        AcquireString = ""
        For Each BPFelder_tableRow As DataRow In Tabelle.Rows
            BPFeldname = BPFelder_tableRow.Item("Feldname").ToString.Trim
            BPFeldtyp = BPFelder_tableRow.Item("Feldtyp").ToString.Trim
            Select Case BPFeldtyp.ToUpper
                Case "AUTOINC", "SMALLINT"
                    BPFeldtyp = "Integer"
                Case "BLOB"
                    BPFeldtyp = "DataString"
                Case "BYTE"
                    BPFeldtyp = "BYTE"
                Case "BYTES"
                    Continue For
                Case "DATE", "TIME"
                    BPFeldtyp = "DateTime"
                Case "WIDESTRING"
                    BPFeldtyp = "Text"
            End Select
            ' An upper-case "_RTF" suffix is cut off, e.g. "BEMERKUNG_RTF" becomes "BEMERKUNG";
            ' EndsWith is case-sensitive here, so "_rtf" stays.
            If BPFeldname.EndsWith("_RTF") Then BPFeldname = Left(BPFeldname, Len(BPFeldname) - 4)
            AcquireString = AcquireString & BPFeldname & ":" & BPFeldtyp & ","
        Next

        ' With no rows the string stays empty and no trimming happens.
        If AcquireString.Length > 0 Then
            If AcquireString.EndsWith(",") Then
                AcquireString = Left(AcquireString, Len(AcquireString) - 1)
            End If
        End If

        Return ""

    End Function

    'Vorteil bei Verwendung der Hashtabelle ist es auf jeden Fall, dass nicht bei jedem Aufruf 
    ' der Datenbank eine Abfrage gemacht werden muss.
    ' Der AcquireFeldtype soll für bpApp.DataSetInfos immer unmodifiziert sein, Nur innerhalb der Datenbank sind AUTOINC,SMALLINT, etc (IB-Standard) notwendig
    Public Function BPGetFieldType_from_BPFelder(BPTabellenname As String, BPFeldname As String) As String
        Dim BPFeldtyp As String
        Dim BPTabellenname_INT As String

        If BPFelderTypHash.ContainsKey(BPTabellenname & "." & BPFeldname) Then
            BPFeldtyp = BPFelderTypHash.Item(BPTabellenname & "." & BPFeldname).ToString
            Return BPFeldtyp
        End If

        'Sonderfall: Die Tabenllen Lager , Adressen_BnkVb, Adressen_Ums, Bestelleingang, Mandant_ZaB, Mandant_FrW, Mandant_LagS, Mandant_ArtAP, Mandant_Sts, Mandant_USt, Mandant_AdrVtl, Mandant_Einh
        'Bei diesen Tabellen ist der Nutzername immer die Tabelle, in der Seriennummer beinhaltet ist (Interner Tabellenname): Seriennummer_Seriennummer: Lager_NR
        'Genauso beim Tabellenname "Anschriften": Seriennummer_Seriennummer: Anschriften_SerNr
        'Bei AdressenDaten ist der Nutzername immer die Tabelle, in der Seriennummer beinhaltet ist (Interner Tabellenname): Seriennummer_Seriennummer: DatevKonten_SerNr
        Select Case True
            ' Cases are tested top to bottom with substring matching, so the first hit wins:
            ' "Anschriften_Adr" gives "Anschriften", and any name containing LAGER maps to
            ' "Lager". "Mandant_LagS" does not contain LAGER and reaches its own case.
            Case BPTabellenname.ToUpper.Contains("LAGER")
                BPTabellenname_INT = "Lager"
            Case BPTabellenname.ToUpper.Contains("ADRESSEN_BNKVB")
                BPTabellenname_INT = "Adressen_BnkVb"
            Case BPTabellenname.ToUpper.Contains("ADRESSEN_UMS")
                BPTabellenname_INT = "Adressen_Ums"
            Case BPTabellenname.ToUpper.Contains("ANSCHRIFT")
                BPTabellenname_INT = "Anschriften"
            Case BPTabellenname.ToUpper.Contains("BESTELLEINGANG")
                BPTabellenname_INT = "Bestelleingang"
            Case BPTabellenname.ToUpper.Contains("GLOBALDATA_LAE")
                BPTabellenname_INT = "GlobalData_Lae"
            Case BPTabellenname.ToUpper.Contains("MANDANT_ADRVTL")
                BPTabellenname_INT = "Mandant_AdrVtl"
            Case BPTabellenname.ToUpper.Contains("MANDANT_ARTAP")
                BPTabellenname_INT = "Mandant_ArtAP"
            Case BPTabellenname.ToUpper.Contains("MANDANT_EINH")
                BPTabellenname_INT = "Mandant_Einh"
            Case BPTabellenname.ToUpper.Contains("MANDANT_FRW")
                BPTabellenname_INT = "Mandant_FrW"
            Case BPTabellenname.ToUpper.Contains("MANDANT_LAGS")
                BPTabellenname_INT = "Mandant_LagS"
            Case BPTabellenname.ToUpper.Contains("MANDANT_STS")
                BPTabellenname_INT = "Mandant_Sts"
            Case BPTabellenname.ToUpper.Contains("MANDANT_UST")
                BPTabellenname_INT = "Mandant_USt"
            Case BPTabellenname.ToUpper.Contains("MANDANT_ZAB")
                BPTabellenname_INT = "Mandant_ZaB"
            Case Else
                BPTabellenname_INT = BPTabellenname
        End Select

        Dim cmd As String
        ' Both sides are compared in upper case and single quotes are doubled inside the SQL
        ' literals, so "Artikel"/"anr" finds a row stored as "ARTIKEL"/"ANR".
        cmd = "Select Feldtyp from BPFelder where upper(BPFelder.Tabelle)='" & BPTabellenname_INT.ToUpper.Replace("'", "''") & "' and upper(BPFelder.Feldname)='" & BPFeldname.ToUpper.Replace("'", "''") & "';"
        BPFeldtyp = mdlFBDatenbank.FBGetOneStringValue(cmd, "", Nothing).Trim
        ' An empty result, whether from no row or from a blank type, is logged and turned into the
        ' marker "FEHLER", which callers test for.
        If BPFeldtyp = "" Then
            Meldung = "Ein gravierender Fehler ist aufgetreten. Gesucht wird der Feldtyp vom Feld: " & BPFeldname & " aus der Tabelle: " & BPTabellenname & " / " & BPTabellenname_INT.ToUpper & " - das kann so aber nicht gefunden werden. Bitte lesen Sie die BPFelder neu ein!"
            mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
            BPFeldtyp = "FEHLER"
        End If
        ' "FEHLER" matches no case and is returned unchanged.
        Select Case BPFeldtyp.ToUpper
            Case "AUTOINC", "SMALLINT"
                BPFeldtyp = "Integer"
            Case "BLOB"
                BPFeldtyp = "DataString"
            Case "BYTE"
                BPFeldtyp = "BYTE"
            Case "BYTES"
                BPFeldtyp = ""
            Case "DATE", "TIME"
                BPFeldtyp = "DateTime"
            Case "WIDESTRING"
                BPFeldtyp = "String"
        End Select

        ' The key uses the caller's table name, not the mapped internal one, so it matches the
        ' lookup at the top of the function.
        If Not BPFelderTypHash.ContainsKey(BPTabellenname & "." & BPFeldname) Then
            BPFelderTypHash.Add(BPTabellenname & "." & BPFeldname, BPFeldtyp)
        End If

        Return BPFeldtyp

    End Function

    'Zukünftig soll die Verwendung des AcquireStrings reduziert werden, weil in den Programmen auch alle Standardfelder (mit dem Prefix <Tabellenname>) enthalten sind
    ' beim GetStringValue ist das nämlich nicht mehr der Fall, da kann man auf den Zusatz auch verzichten.
    'in AcquireStr eine Alle Felder mit dem Tabellenname Prefixname beginnen, werden hier alle Felder in einem AcquireString zurückgegeben
    'in Feldliste werden die SQL-Bezeichner (z.B. ARTIKEL.ANR) verwaltet, Rückgabe aus PROGRAMMCODE Feldliste aber ohne Vorname
    Public Function BPGetAcquireString_From_UsedString(BPTabellenname As String, UsedString As String, ByRef Feldliste As List(Of String), ByRef FeldListeString_Mit_Tabellenname As String) As String
        Dim UsedStr() As String
        Dim tmp As String
        Dim FeldType As String
        Dim FeldliteString As String = ""
        Dim FeldlisteMitTab As String = ""
        UsedStr = UsedString.Split(","c)
        ' Feldliste is cleared up front, so afterwards it holds only this call's fields.
        Feldliste.Clear()
        For Each tmp In UsedStr
            If tmp <> "" Then
                If tmp.ToUpper.StartsWith(BPTabellenname.ToUpper) Then
                    If Not tmp.Contains(".") Then
                        'das sollte dann auch bearbeitet werden!
                        mdlAllgemein.Protokoll.WriteErrorEntry("Das Feld: " & tmp & " kann nicht bzgl. notwendigem AcquireString geprüft werden.")
                        Continue For
                    End If
                    If Not Feldliste.Contains(tmp) Then 'Preventions, falls das Feld nicht doppelt in der Liste enthalten ist.
                        Feldliste.Add(tmp)

                        'Ist nicht Tabelle.Feldname --> jetzt aber nur noch Feldtyp
                        FeldType = BPGetFieldType_from_BPFelder(BPTabellenname, Mid(tmp, InStr(tmp, ".") + 1))
                        ' On the first unknown field both outputs become "FEHLER" and the loop
                        ' stops; Feldliste keeps the fields added until then.
                        If FeldType = "FEHLER" Then
                            FeldliteString = "FEHLER"
                            FeldlisteMitTab = "FEHLER"
                            GoTo ENDE
                        End If
                        FeldlisteMitTab = FeldlisteMitTab & tmp & ":" & FeldType & ","

                        ' The prefix removal is case-sensitive, so an entry written "ARTIKEL.ANR"
                        ' for table "Artikel" keeps its prefix in the returned list.
                        tmp = tmp.Replace(BPTabellenname & ".", "")

                        FeldliteString = FeldliteString & tmp & ":" & FeldType & ","
                    End If
                End If
            End If
        Next
        If FeldliteString.EndsWith(",") Then FeldliteString = Left(FeldliteString, FeldliteString.Length - 1)
        If FeldlisteMitTab.EndsWith(",") Then FeldlisteMitTab = Left(FeldlisteMitTab, FeldlisteMitTab.Length - 1)
' The jump lands here and skips the trailing-comma trimming, which the "FEHLER" values don't need.
ENDE:   FeldListeString_Mit_Tabellenname = FeldlisteMitTab
        Return FeldliteString
    End Function

End Module
