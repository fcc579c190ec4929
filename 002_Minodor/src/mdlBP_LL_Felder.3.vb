' Copies the fields of the current record of one of many AutoDataSet tables into LL.Variables,
' naming each variable "Table.Field" with any dot inside the field name replaced by "__". The
' single Sub takes one of four paths. Either a caller-supplied field list or the whole table is
' the source, and each is read either field by field through the Fields collection or, when
' Speedlizenz is set, in one batch through AcquireFieldList and ReadFieldListValues. Every path
' maps a table name to a data set and converts each value by its type with fixed fallbacks; when
' DummyWerte is set it writes placeholders instead. The non-speed paths record unreadable fields
' in the shared BPCannotAccessField set so that later calls skip them. Read errors are written to
' Protokoll.WriteErrorEntry and do not stop the loop.
Imports WelbeVex
Imports combit.ListLabel19
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Xml
Partial Module mdlBP_LL_Felder

    ''' <summary>
    ''' Tabellenname selects the data set when no list is given; the speed list path also uses it
    ''' for the LAGER fallback and to choose between the two Anschriften sets. LLAnzeigenameVorgabe
    ''' filters the list entries and is the variable prefix in the whole-table paths. BPFeldliste
    ''' entries look like "TABLE.Field" or, for Speedlizenz, "TABLE.Field:Type", possibly as a comma
    ''' list. Nothing is returned; all output goes into LL.Variables.
    ''' </summary>
    Public Sub LL_GetVariables_From_BP(ByVal Tabellenname As String, LLAnzeigenameVorgabe As String, VariablenLeeren As Boolean, Optional ByVal BPFeldliste As List(Of String) = Nothing,
                                       Optional ByVal DummyWerte As Boolean = False, Optional ByVal Speedlizenz As Boolean = False)
        'Holt alle Feldwerte aus der Tabelle mit einer RecordId und hinterlegt sie in LL-Projekt unter dem UserString "Name_Laufendernummer"
        Dim BParrArtiK As AutoDataSet = Nothing
        Dim Felderzahl As Integer = 0
        ' Position counter. In both speed paths it indexes the Felder value array in step with the
        ' field list. In the whole-table non-speed path it counts the visited fields for the
        ' progress bar.
        Dim ItemNr As Integer = 0
        Dim BPFeldname As String = ""
        Dim BPTyp As String = ""
        Dim LLTabellenname As String = ""
        Dim BPVariableName As String = ""
        Dim Zahlenwert As Integer = 0
        Dim DatumFeld As Date = Nothing
        Dim LL_Name_BP As String = ""
        Dim BooleanFeld As Boolean = False
        Dim wert As Double = 0.0
        Dim BPStrArtiK As String
        ' The progress form is created only when a whole table is read field by field, and shown
        ' only when that table has more than 30 fields.
        Dim Fortschritt As FrmFortschrittsanzeige = Nothing
        Dim AcquireString As String = ""
        Dim FeldID As Integer = 0
        ' Value array from ReadFieldListValues in the speed paths. It is read only by position, so
        ' its order must match the order of the field specs handed to AcquireFieldList.
        Dim Felder As System.Array
        ' Field specs of one speed list entry after splitting on commas. They stay in the same
        ' order as the string given to AcquireFieldList, which is what lets ItemNr pair each spec
        ' with its value.
        Dim BPfeldliste2 = New List(Of String)


        Dim Feldname As String
        ' Set when a speed entry held a single field that was duplicated to form a two-item list.
        ' It makes the inner loop stop after the first item, so only one variable results.
        Dim SpeedLizenzUmbenennung As Boolean = False

        Dim Speedfeld As String

        Dim Mystopwatch As New System.Diagnostics.Stopwatch
        ' Without clearing, variables from earlier calls stay in place. The Contains guards used
        ' in the list paths then keep whichever value was added first under a name.
        If VariablenLeeren = True Then
            LL.Variables.Clear()
        End If
        Mystopwatch.Reset()
        Mystopwatch.Start()

        ' With a list, only the named fields are read. Without one (the Else far below), every
        ' field of the table chosen by Tabellenname is read.
        If IsNothing(BPFeldliste) = False Then

            ' Field-by-field list path: each entry is looked up individually through
            ' BParrArtiK.Fields.
            If Not Speedlizenz Then


                For Each LLName As String In BPFeldliste
                    ' Entries containing a colon use the speed format "Field:Type" and are left to
                    ' the Speedlizenz path.
                    If InStr(LLName, ":") > 0 Then
                        Continue For
                    End If

                    If LLName.Length = 0 Then Continue For
                    ' LL_Name_BP serves as the "unknown table" flag checked after the Select. It
                    ' must be reset for every entry because the string case below also stores
                    ' field text in it.
                    LL_Name_BP = ""
                    Try
                        ' The entry is split at its first dot. For "ARTIKEL.Preis.1" this gives
                        ' table "ARTIKEL" and field "Preis.1". An entry without a dot makes Left
                        ' receive -1 and throw, and the outer Catch then skips it silently.
                        LLTabellenname = Left(LLName, InStr(LLName, ".") - 1)
                        BPFeldname = Mid(LLName, InStr(LLName, ".") + 1)

                        ' This is an exact, case-sensitive match, so each call handles only the
                        ' entries of one table. Because of that, every entry reaching the Select
                        ' below carries the same table name.
                        If LLTabellenname <> LLAnzeigenameVorgabe Then Continue For


                        ' Several display names are aliases that share one data set; for example,
                        ' all five address-like names map to BPAnschriften. Names not listed set
                        ' the unknown flag.
                        Select Case LLTabellenname
                            Case "ARTIKEL"
                                BParrArtiK = mdlBPKonstArtikel.BPArtikel
                            Case "ARTIKEL_HSTADRNR_ADRESSEN", "ADRESSEN", "HERSTELLERADRESSE"
                                BParrArtiK = mdlBPKonstAdressen.BPAdressen
                            Case "ADRESSEN_UMS", "ADRESSEN_UMSVJ", "ADRESSEN_UMSVJ2"
                                BParrArtiK = mdlBPKonstAdressen_Ums.BPAdressen_Ums
                            Case "ANSCHRIFTEN", "ADRESSEN_RE_ANSCHRIFT", "ANSCHRIFTEN_RE", "ADRESSEN_LI_ANSCHRIFT", "ADRESSEN_ANSCHRIFT"
                                BParrArtiK = mdlBPKonstAnschriften.BPAnschriften
                            Case "ANSPRECHPARTNER", "ADRESSEN_RE_ANSCHRIFT_ASP", "ADRESSEN_LI_ANSCHRIFT_ASP", "ASP", "ADRESSEN_ANSCHRIFT_ASP"
                                BParrArtiK = mdlBPKonstAnsprechpartner.BPAnsprechpartner
                            Case "ARTIKEL_STSCHL_MANDANT_UST"
                                BParrArtiK = mdlBPKonstMandant_UST.BPMandant_Ust
                            Case "ARTIKEL_MANDANT_ARTAP1", "ARTIKEL_MANDANT_ARTAP2", "ARTIKEL_MANDANT_ARTAP3", "ARTIKEL_MANDANT_ARTAP4",
                            "ARTIKEL_MANDANT_ARTAP5", "ARTIKEL_MANDANT_ARTAP6", "ARTIKEL_MANDANT_ARTAP7", "ARTIKEL_MANDANT_ARTAP8",
                            "ARTIKEL_MANDANT_ARTAP9", "ARTIKEL_MANDANT_ARTAP10"
                                BParrArtiK = mdlBPKonstMandant_ArtAP.BPMandant_ArtAP
                            Case "ARTIKEL_MANDANT_EINH"
                                BParrArtiK = mdlBPKonstMandant_Einh.BPMandant_Einh
                            Case "ARTIKELKATEGORIEN"
                                BParrArtiK = mdlBPKonstArtikelkategorien.BPArtikelkategorien
                            Case "ARTIKEL_BESTELLEINGANG"
                                BParrArtiK = mdlbpkonstBestelleingang.BPBestelleingang
                            Case "ARTIKELZUSAETZE"
                                BParrArtiK = mdlBPKonstArtikelZusaetze.BPArtikelZusaetze
                            Case "DOKUMENTE"
                                BParrArtiK = mdlBPKonstDokumente.BPDokumente
                            Case "ARTIKELLIEFERANTEN", "ARTIKEL_STDLIEFERANT_ADRESSEN"
                                BParrArtiK = mdlBPKonstArtikellieferanten.BPArtikelLieferanten
                            Case "FREIETABELLE001"
                                BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(1)
                            Case "FREIETABELLE002"
                                BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(2)
                            Case "FREIETABELLE003"
                                BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(3)
                            Case "LAGER"
                                BParrArtiK = mdlBPKonstLager.BPLager
                            Case "WARENGRUPPEN"
                                BParrArtiK = mdlBPKonstWarengruppen.BPWarengruppen
                            Case "VERSANDARCHIV"
                                BParrArtiK = mdlBPKonstVersandarchiv.BPVersandArchiv
                            Case "VORGANG"
                                BParrArtiK = mdlBPKonstVorgang.BPVorgang
                            Case "VORGANGPOSITION"
                                BParrArtiK = mdlBPKonstVorgangposition.BPVorgangPosition
                            Case "VORGANGPOSITIONARCHIV"
                                BParrArtiK = mdlBPKonstVorgangpositionArchiv.BPVorgangpositionArchiv
                            Case "VORGANGARCHIV"
                                BParrArtiK = mdlBPKonstVorgangArchiv.BPVorgangarchiv
                            Case Else
                                LL_Name_BP = "UNBEKANNT"
                        End Select
                        ' For an unknown name, LAGER and ARTIKEL_LAGER prefixes fall back to
                        ' BPLager. Any other name is only logged, and BParrArtiK keeps its
                        ' previous value, which is Nothing on the first processed entry.
                        If LL_Name_BP <> "" Then
                            If LLTabellenname.ToUpper.StartsWith("LAGER") Or LLTabellenname.ToUpper.StartsWith("ARTIKEL_LAGER") Then
                                BParrArtiK = mdlBPKonstLager.BPLager
                            Else
                                Meldung = "Da soll eine unbekannte Datenbank angesprochen werden: " & LLTabellenname
                                Protokoll.WriteErrorEntry(Meldung)
                            End If
                        End If

                        ' Leaves the whole Sub, not just this entry. Since all processed entries
                        ' share one table name, an unresolved name would fail the same way for
                        ' every later entry.
                        If IsNothing(BParrArtiK) Then
                            Meldung = "Keine Feldbestimmung möglich für Tabelle: " & Tabellenname & " Vorgabename: " & LLAnzeigenameVorgabe
                            Protokoll.WriteErrorEntry("LL_GetVariables_From_BP:" & Meldung)
                            Exit Sub
                        End If

                        ' The variable name keeps the table prefix and turns inner dots into "__".
                        ' "ARTIKEL.Preis.1" becomes "ARTIKEL.Preis__1". The same key is used for
                        ' the BPCannotAccessField lookup.
                        BPVariableName = LLTabellenname & "." & Replace(BPFeldname, ".", "__")
                        ' Fields recorded as unreadable by an earlier call, or by the BYTES case
                        ' below, are skipped without a lookup.
                        If BPCannotAccessField.Contains(BPVariableName) Then
                            Continue For
                        End If
                        ' The type name decides the conversion. A field name the data set doesn't
                        ' know throws here, and the outer Catch skips the entry without logging.
                        Dim typename = BParrArtiK.Fields.Item(BPFeldname).FieldInfo.FieldType.ToString.ToUpper
                        Select Case typename

                            ' Floating-point fields become Double with 0 as the fallback passed to
                            ' DoubleNOTDBNull. The Contains guard keeps an existing variable of
                            ' the same name untouched.
                            Case "DOUBLE", "FLOAT"
                                Try
                                    If Not LL.Variables.Contains(BPVariableName) Then
                                        If DummyWerte = False Then
                                            wert = DoubleNOTDBNull(BParrArtiK.Fields(BPFeldname).Value, 0)
                                            LL.Variables.Add(BPVariableName, wert)
                                        Else
                                            LL.Variables.Add(BPVariableName, 0)
                                        End If
                                    End If
                                Catch ex As Exception
                                    Meldung = "Fehler beim Versuch 'Double' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                End Try

                            ' Boolean fields fall back to False. Placeholder mode also writes
                            ' False.
                            Case "BOOLEAN"
                                Try
                                    If Not LL.Variables.Contains(BPVariableName) Then
                                        If DummyWerte = False Then
                                            BooleanFeld = BooleanNotDBnull(BParrArtiK.Fields(BPFeldname).Value, False)
                                            LL.Variables.Add(BPVariableName, BooleanFeld)
                                        Else
                                            LL.Variables.Add(BPVariableName, False)
                                        End If
                                    End If
                                Catch ex As Exception
                                    Meldung = "Fehler beim Versuch 'Boolean' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                End Try

                            ' Integer fields fall back to 0 through IntegerNotDBNull.
                            Case "INTEGER"
                                Try
                                    If Not LL.Variables.Contains(BPVariableName) Then
                                        If DummyWerte = False Then
                                            Zahlenwert = IntegerNotDBNull(BParrArtiK.Fields(BPFeldname).Value, 0)
                                            LL.Variables.Add(BPVariableName, Zahlenwert)
                                        Else
                                            LL.Variables.Add(BPVariableName, 0)
                                        End If
                                    End If
                                Catch ex As Exception
                                    Meldung = "Fehler beim Versuch 'Integer' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                End Try

                            ' Byte fields go through the same Integer conversion as INTEGER, so
                            ' they reach the variable as Integer.
                            Case "BYTE"
                                Try
                                    If Not LL.Variables.Contains(BPVariableName) Then
                                        If DummyWerte = False Then
                                            Zahlenwert = IntegerNotDBNull(BParrArtiK.Fields(BPFeldname).Value, 0)
                                            LL.Variables.Add(BPVariableName, Zahlenwert)
                                        Else
                                            LL.Variables.Add(BPVariableName, 0)
                                        End If
                                    End If
                                Catch ex As Exception
                                    Meldung = "Fehler beim Versuch 'Byte' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                End Try

                            ' Binary fields are never turned into variables. Recording them lets
                            ' later calls skip them at the check above; the GoTo jumps to the end
                            ' of this entry's Try.
                            Case "BYTES"
                                BPCannotAccessField.Add(BPVariableName)
                                GoTo NextFieldname

                            ' A real date falls back to 1900-01-01 when the helper sees no value.
                            ' The placeholder date is parsed by CDate from a day.month.year string
                            ' using the current culture.
                            Case "DATE", "DATETIME"
                                Try
                                    If Not LL.Variables.Contains(BPVariableName) Then
                                        If DummyWerte = False Then
                                            DatumFeld = DateNOTDBNull(BParrArtiK.Fields(BPFeldname).Value, New Date(year:=1900, month:=1, day:=1))
                                            LL.Variables.Add(BPVariableName, DatumFeld)
                                        Else

                                            LL.Variables.Add(BPVariableName, CDate("01.01.2200 00:00:00"))
                                        End If
                                    End If
                                Catch ex As Exception
                                    Meldung = "Fehler beim Versuch 'Date' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                End Try

                            ' Every other type is treated as text. BLOB fields may also produce an
                            ' extra "_RTF" variable afterwards.
                            Case Else
                                Try
                                    ' Image BLOBs (variable name containing ".BILD") get an empty
                                    ' string here rather than their content, as the comment below
                                    ' explains. This Add has no Contains guard.
                                    If BParrArtiK.Fields(BPFeldname).FieldInfo.FieldType.ToString.ToUpper = "BLOB" And BPVariableName.ToUpper.Contains(".BILD") Then
                                        'Bilddateien werden über den DataString behandelt - da kommen binäre Daten (in Text codiert) - das macht RTF beim Navigieren sehr langsam!
                                        LL.Variables.Add(BPVariableName, "")
                                    Else
                                        If Not LL.Variables.Contains(BPVariableName) Then
                                            If DummyWerte = False Then
                                                ' Text is read rather than Value, so the variable
                                                ' receives the field's text form. LL_Name_BP is
                                                ' reused as a scratch string here; it is reset at
                                                ' the start of the next entry.
                                                LL_Name_BP = StringNOTDBNull(BParrArtiK.Fields(BPFeldname).Text, "")
                                                LL.Variables.Add(BPVariableName, LL_Name_BP)
                                            Else
                                                LL.Variables.Add(BPVariableName, "")
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    Meldung = "Fehler beim Versuch 'String' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                End Try
                                ' A non-image BLOB additionally yields "<name>_RTF". For example,
                                ' "ARTIKEL.Langtext" also produces "ARTIKEL.Langtext_RTF".
                                ' BPVariableName is changed in place, so anything after this uses
                                ' the suffixed name.
                                If BParrArtiK.Fields(BPFeldname).FieldType.ToString.ToUpper = "BLOB" And BPVariableName.ToUpper.Contains(".BILD") = False Then
                                    BPVariableName = BPVariableName & "_RTF"
                                    If Not LL.Variables.Contains(BPVariableName) Then
                                        Try
                                            If DummyWerte = False Then
                                                'Rich Text Formatting einführen
                                                BPIAutoStrings = CType(BParrArtiK.Fields.Item(BPFeldname).GetEditObject(1), IAutoStrings)
                                                LL.Variables.Add(BPVariableName, BPIAutoStrings.Text)
                                            Else
                                                LL.Variables.Add(BPVariableName, "")
                                            End If
                                        Catch ex As Exception
                                            Meldung = "Fehler beim Versuch Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                            Protokoll.WriteErrorEntry(Meldung)

                                        End Try
                                    End If
                                End If
                        End Select

' The label sits inside the Try just before the Catch, so the BYTES GoTo ends the entry normally
' and falls through to Next.
NextFieldname:
                    Catch ex As Exception
                        Continue For
                    End Try

                Next
            Else

                'SpeedLizenz

                For Each LLName As String In BPFeldliste
                    ' Blank entries are skipped. The prefix test below then drops every entry not
                    ' belonging to LLAnzeigenameVorgabe, compared case-insensitively.
                    If LLName.Trim = "" Then Continue For
                    If LLName.ToUpper.StartsWith(LLAnzeigenameVorgabe.ToUpper & ".") = False Then
                        Continue For
                    End If

                    'Speedfelder werden als ein Feld mit Doppelpunkt abgehandelt. 
                    'Dabei vor dem Doppelpunkt der Feldname und nach dem Doppelpunkt der Feldtyp
                    'Das erste Feld wird hinter dem Doppelpunkt um "Datastring"

                    ' Dies wird bei der nachfolgenden Umbenennung erkannt und es wird das Feld als solches auch wieder der Variable zugeordnet


                    If LLName.ToUpper.StartsWith("ABWARTIKELDATEN.") Then
                        ' The ElseIf chain tests the entry's prefix including its dot, so
                        ' "ADRESSEN." cannot match "ADRESSEN_UMS.x". Each branch sets both the
                        ' data set and BPStrArtiK, which only signals success or failure in this
                        ' path.
                        BPStrArtiK = "AbwArtikelDaten"
                        BParrArtiK = mdlBPKonstAbwArtikelDaten.BPAbwArtikelDaten

                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN.") Then
                        BPStrArtiK = "Adressen"
                        BParrArtiK = mdlBPKonstAdressen.BPAdressen

                    ElseIf LLName.ToUpper.StartsWith("HERSTELLERADRESSE.") Then
                        BPStrArtiK = "Adressen"
                        BParrArtiK = mdlBPKonstAdressen.BPAdressen

                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN_BNKVB.") Then
                        BPStrArtiK = "Adressen_BnkVb"
                        BParrArtiK = mdlBPNext.BPAdressen_BnkVb

                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN_UMS.") Then
                        BPStrArtiK = "Adressen_Ums"
                        BParrArtiK = mdlBPKonstAdressen_Ums.BPAdressen_Ums

                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN_UMSVJ.") Then
                        BPStrArtiK = "Adressen_Ums"
                        BParrArtiK = mdlBPKonstAdressen_Ums.BPAdressen_Ums

                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN_UMSVJ2.") Then
                        BPStrArtiK = "Adressen_Ums"
                        BParrArtiK = mdlBPKonstAdressen_Ums.BPAdressen_Ums

                    ElseIf LLName.ToUpper.StartsWith("ANSCHRIFTEN.") Then
                        BPStrArtiK = "Anschriften"
                        ' Plain ANSCHRIFTEN entries read BPAnschriften2 only when Tabellenname is
                        ' exactly "ANSCHRIFTEN2"; all other callers get BPAnschriften.
                        If Tabellenname = "ANSCHRIFTEN2" Then
                            BParrArtiK = mdlBPKonstAnschriften2.BPAnschriften2
                        Else
                            BParrArtiK = mdlBPKonstAnschriften.BPAnschriften 'For Anschriften_RE

                        End If
                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN_RE_ANSCHRIFT.") Then
                        BPStrArtiK = "Anschriften"
                        BParrArtiK = mdlBPKonstAnschriften.BPAnschriften


                    ElseIf LLName.ToUpper.StartsWith("ANSCHRIFTEN_RE.") Then
                        BPStrArtiK = "Anschriften"
                        BParrArtiK = mdlBPKonstAnschriften.BPAnschriften

                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN_LI_ANSCHRIFT.") Then
                        BPStrArtiK = "Anschriften"
                        BParrArtiK = mdlBPKonstAnschriften.BPAnschriften

                    ElseIf LLName.ToUpper.StartsWith("ADRESSEN_ANSCHRIFT.") Then
                        BPStrArtiK = "Anschriften"
                        BParrArtiK = mdlBPKonstAnschriften.BPAnschriften

                    ElseIf LLName.ToUpper.StartsWith("ANSPRECHPARTNER.") Then
                        BPStrArtiK = "Ansprechpartner"
                        BParrArtiK = mdlBPKonstAnsprechpartner.BPAnsprechpartner

                    ElseIf LLName.ToUpper.StartsWith("ARTIKEL.") Then
                        BPStrArtiK = "Artikel"
                        BParrArtiK = mdlbpkonstArtikel.BPArtikel

                    ElseIf LLName.ToUpper.StartsWith("ARTIKELKATEGORIEN.") Then
                        BPStrArtiK = "ArtikelKategorien"
                        BParrArtiK = mdlBPKonstArtikelkategorien.BPArtikelkategorien

                    ElseIf LLName.ToUpper.StartsWith("ARTIKELKATEGORIENZO.") Then
                        BPStrArtiK = "ArtikelKategorienZO"
                        BParrArtiK = mdlBPKonstArtikelkategorienZO.BPArtikelkategorienZO

                    ElseIf LLName.ToUpper.StartsWith("ARTIKELLIEFERANTEN.") Then
                        BPStrArtiK = "ArtikelLieferanten"
                        BParrArtiK = mdlBPKonstArtikellieferanten.BPArtikelLieferanten

                    ElseIf LLName.ToUpper.StartsWith("ARTIKELSTUECKLISTE.") Then
                        BPStrArtiK = "ArtikelStueckliste"
                        BParrArtiK = mdlBPKonstArtikelStueckliste.BPArtikelStueckliste

                    ElseIf LLName.ToUpper.StartsWith("ARTIKELZUSAETZE.") Then
                        BPStrArtiK = "ArtikelZusaetze"
                        BParrArtiK = mdlBPKonstArtikelZusaetze.BPArtikelZusaetze

                    ElseIf LLName.ToUpper.StartsWith("BENUTZER.") Then
                        BPStrArtiK = "Benutzer"
                        BParrArtiK = mdlbpkonstBenutzer.BPBenutzer

                    ElseIf LLName.ToUpper.StartsWith("BESTELLEINGANG.") Or LLName.ToUpper.StartsWith("ARTIKEL_BESTELLEINGANG.") Then
                        BPStrArtiK = "Bestelleingang"
                        BParrArtiK = mdlbpkonstBestelleingang.BPBestelleingang

                    ElseIf LLName.ToUpper.StartsWith("BILDER.") Then
                        BPStrArtiK = "Bilder"
                        BParrArtiK = mdlBPKonstBilder.BPBilder

                    ElseIf LLName.ToUpper.StartsWith("DOKUMENTE.") Then
                        BPStrArtiK = "Dokumente"
                        BParrArtiK = mdlBPKonstDokumente.BPDokumente

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE001.") Then
                        BPStrArtiK = "FreieTabelle001"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(1)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE002.") Then
                        BPStrArtiK = "FreieTabelle002"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(2)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE003.") Then
                        BPStrArtiK = "FreieTabelle003"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(3)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE004.") Then
                        BPStrArtiK = "FreieTabelle004"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(4)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE005.") Then
                        BPStrArtiK = "FreieTabelle005"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(5)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE006.") Then
                        BPStrArtiK = "FreieTabelle006"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(6)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE007.") Then
                        BPStrArtiK = "FreieTabelle007"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(7)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE008.") Then
                        BPStrArtiK = "FreieTabelle008"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(8)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE009.") Then
                        BPStrArtiK = "FreieTabelle009"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(9)

                    ElseIf LLName.ToUpper.StartsWith("FREIETABELLE010.") Then
                        BPStrArtiK = "FreieTabelle010"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(10)

                    ElseIf LLName.ToUpper.StartsWith("GLOBALDATA.") Then
                        BPStrArtiK = "GlobalData"
                        BParrArtiK = mdlBPKonstGlobalData.BPGlobaldata

                    ElseIf LLName.ToUpper.StartsWith("GLOBALDATA_LAE.") Then
                        BPStrArtiK = "GlobalData_Lae"
                        BParrArtiK = mdlBPKonstGlobalData_Lae.BPGlobalData_Lae

                    ElseIf LLName.ToUpper.StartsWith("KONTENPLAN.") Then
                        BPStrArtiK = "KontenPlan"
                        BParrArtiK = mdlBPNext.BPKontenplan

                    ElseIf LLName.ToUpper.StartsWith("LAGERBESTAND.") Then
                        BPStrArtiK = "LagerBestand"
                        BParrArtiK = mdlBPKonstLagerbestand.BPLagerbestand

                    ElseIf LLName.ToUpper.StartsWith("MANDANT.") Then
                        BPStrArtiK = "Mandant"
                        BParrArtiK = mdlBPKonstMandant.BPMandant

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_ADRVTL.") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_ADRVTL.") Then
                        BPStrArtiK = "Mandant_AdrVtl"
                        BParrArtiK = mdlBPNext.BPMandant_AdrVtl

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_ARTAP") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_ARTAP") Then
                        'kann im Laufe der Zeit ausgweitet werden
                        BPStrArtiK = "Mandant_ArtAP"
                        ' Unlike the other tests, the MANDANT_ARTAP prefixes have no trailing dot.
                        ' MANDANT_ARTAP1 through MANDANT_ARTAP10, and their ARTIKEL_ variants,
                        ' therefore all land on the single BPMandant_ArtAP set.
                        BParrArtiK = mdlBPKonstMandant_ArtAP.BPMandant_ArtAP

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_EINH.") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_EINH.") Then
                        BPStrArtiK = "Mandant_Einh"
                        BParrArtiK = mdlBPKonstMandant_Einh.BPMandant_Einh

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_FRW.") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_FRW.") Then
                        BPStrArtiK = "Mandant_FrW"
                        BParrArtiK = mdlBPKonstMandant_Frw.BPMandant_FRW

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_LAGS.") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_LAGS.") Then
                        BPStrArtiK = "Mandant_LagS"
                        BParrArtiK = mdlBPKonstMandant_Lags.BPMandant_Lags

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_STS.") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_STS.") Then
                        BPStrArtiK = "Mandant_Sts"
                        BParrArtiK = mdlBPKonstMandant_STS.BPMandant_Sts

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_UST.") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_UST.") Or
                        LLName.ToUpper.StartsWith("ARTIKEL_STSCHL_MANDANT_UST.") Then
                        BPStrArtiK = "Mandant_USt"
                        BParrArtiK = mdlBPKonstMandant_UST.BPMandant_Ust

                    ElseIf LLName.ToUpper.StartsWith("MANDANT_ZAB.") Or LLName.ToUpper.StartsWith("ARTIKEL_MANDANT_ZAB.") Then
                        BPStrArtiK = "Mandant_ZaB"
                        BParrArtiK = mdlBPKonstMandant_Zab.BPMandant_Zab

                    ElseIf LLName.ToUpper.StartsWith("VERSAND.") Then
                        BPStrArtiK = "Versand"
                        BParrArtiK = mdlBPKonstVersand.BPVersand

                    ElseIf LLName.ToUpper.StartsWith("VERSANDARCHIV.") Then
                        BPStrArtiK = "VersandArchiv"
                        BParrArtiK = mdlBPKonstVersandarchiv.BPVersandArchiv

                    ElseIf LLName.ToUpper.StartsWith("VERSANDARTEN.") Then
                        BPStrArtiK = "VersandArten"
                        BParrArtiK = mdlBPKonstVersandarten.BPVersandarten

                    ElseIf LLName.ToUpper.StartsWith("VORGANG.") Then
                        BPStrArtiK = "Vorgang"
                        BParrArtiK = mdlBPKonstVorgang.BPVorgang

                    ElseIf LLName.ToUpper.StartsWith("VORGANGARCHIV.") Then
                        BPStrArtiK = "VorgangArchiv"
                        BParrArtiK = mdlBPKonstVorgangArchiv.BPVorgangarchiv

                    ElseIf LLName.ToUpper.StartsWith("VORGANGARTEN.") Then
                        BPStrArtiK = "VorgangArten"
                        BParrArtiK = mdlBPKonstVorgangarten.BPVorgangarten

                    ElseIf LLName.ToUpper.StartsWith("VORGANGPOSITION.") Then
                        BPStrArtiK = "VorgangPosition"
                        BParrArtiK = mdlBPKonstVorgangposition.BPVorgangPosition

                    ElseIf LLName.ToUpper.StartsWith("VORGANGPOSITIONARCHIV.") Then
                        BPStrArtiK = "VorgangPositionArchiv"
                        BParrArtiK = mdlBPKonstVorgangpositionArchiv.BPVorgangpositionArchiv

                    ElseIf LLName.ToUpper.StartsWith("WARENGRUPPEN.") Then
                        BPStrArtiK = "Warengruppen"
                        BParrArtiK = mdlBPKonstWarengruppen.BPWarengruppen
                    Else
                        BPStrArtiK = "UNBEKANNT"
                    End If

                    ' The LAGER fallback tests Tabellenname, not the entry prefix. An entry with
                    ' an unmatched prefix is still read from BPLager when the caller's table name
                    ' starts with LAGER or ARTIKEL_LAGER.
                    If BPStrArtiK = "UNBEKANNT" Then
                        If Tabellenname.ToUpper.StartsWith("LAGER") Or Tabellenname.ToUpper.StartsWith("ARTIKEL_LAGER") Then

                            BPStrArtiK = "Lager"
                            BParrArtiK = mdlBPKonstLager.BPLager
                        Else

                            BPStrArtiK = ""
                            Meldung = "Da soll eine unbekannte Datenbank angesprochen werden: " & Tabellenname
                            Protokoll.WriteErrorEntry(Meldung)
                            ' When IsIde() returns True the debugger stops here. Otherwise
                            ' execution continues to the check below.
                            If IsIde() = True Then
                                Diagnostics.Debugger.Break()

                            End If

                        End If

                    End If
                    ' An unresolved table shows a message box and ends the whole Sub, so later
                    ' entries in the list are not processed either.
                    If BPStrArtiK = "" Then
                        MsgBox("Keine Tabelle angegeben: " & Tabellenname)
                        Exit Sub


                    End If
                    ' Feldname is the text before the first dot and becomes the variable prefix.
                    ' It equals LLAnzeigenameVorgabe apart from case, because of the filter above.
                    Feldname = Left(LLName, InStr(LLName, ".") - 1)
                    ' Replace removes every occurrence of the prefix, so a comma list that repeats
                    ' it, like "ARTIKEL.Nr:String,ARTIKEL.Name:String", becomes
                    ' "Nr:String,Name:String".
                    LLName = Replace(LLName, Feldname & ".", "")
                    ' The RTF variant of a field is requested from the data set under its base
                    ' name with type DataString. The "_RTF" suffix is added back to the variable
                    ' name in the inner loop.
                    LLName = Replace(LLName, "_RTF:DataString", ":DataString", Compare:=CompareMethod.Text)
                    SpeedLizenzUmbenennung = False
                    ' A single spec becomes a two-item list of itself. For example,
                    ' "Langtext:DataString" becomes "Langtext:DataString,Langtext:DataString", and
                    ' the flag limits the inner loop to the first item.
                    If LLName.Contains(",") = False Then
                        LLName = LLName & "," & LLName
                        SpeedLizenzUmbenennung = True

                    End If

                    BPfeldliste2.Clear()
                    ' Splitting the same string that goes to AcquireFieldList keeps the spec order
                    ' and the value order identical.
                    BPfeldliste2 = New List(Of String)(LLName.Split(New Char() {","c}))
                    ' The whole spec string, types included, is passed to AcquireFieldList. The
                    ' returned id is used to read all the values in one call.
                    FeldID = BParrArtiK.AcquireFieldList(LLName)

                    ' -1 marks a list the data set rejected. Inside the IDE the debugger stops and
                    ' the Sub ends; outside it, only this entry is skipped.
                    If FeldID = -1 Then
                        Meldung = "Gravierendes Problem beim Zugriff auf büro+ Daten. AcquireString: " & LLName & " - das ergibt so aber keine gültigen Daten aus vorhandenen Tabellen!" & vbCrLf
                        Meldung = Meldung & "Dataset Name: " & BParrArtiK.Name
                        Protokoll.WriteErrorEntry(Meldung)
                        If IsIde() = True Then
                            Diagnostics.Debugger.Break()
                            Exit Sub
                        End If
                        Continue For
                    End If

                    Felder = BParrArtiK.ReadFieldListValues(FeldID)

                    ' ItemNr restarts for each entry because Felder holds only this entry's
                    ' values.
                    ItemNr = 0

                    ' Worked example: for "Langtext:DataString", BPFeldname becomes "Langtext" and
                    ' BPTyp becomes "DataString". Since the name has no "bild", it becomes
                    ' "Langtext_RTF", the variable is "ARTIKEL.Langtext_RTF", it is filled from
                    ' Felder(0), and the loop exits.
                    For Each Speedfeld In BPfeldliste2
                        If IsNothing(Speedfeld) Then
                            Meldung = "Schwerer Fehler bei LL_GetVariables_From_BP - Speedfeld nicht erkannt "
                            Protokoll.WriteErrorEntry(Meldung)
                        Else
                            ' A spec without a colon is only logged. ItemNr still advances at the
                            ' bottom, so the following specs keep their correct positions in
                            ' Felder.
                            If Speedfeld.Contains(":") = False Then
                                Meldung = "Schwerer Fehler bei LL_GetVariables_From_BP - kein Doppelpunkt beim Feld hinterlegt: " & StringNOTDBNull(Speedfeld, "")
                                Protokoll.WriteErrorEntry(Meldung)
                            Else
                                ' The text before the first colon is the field name; everything
                                ' after it is the type, compared case-insensitively below.
                                BPFeldname = Left(Speedfeld, InStr(Speedfeld, ":") - 1)
                                BPTyp = Mid(Speedfeld, InStr(Speedfeld, ":") + 1)

                                ' DataString values of fields whose name contains "bild" in any
                                ' case keep their plain name. All other DataString fields get the
                                ' "_RTF" suffix, matching the names produced by the non-speed
                                ' path.
                                If BPFeldname.ToLower.Contains("bild") = False And BPTyp = "DataString" Then
                                    BPFeldname = BPFeldname & "_RTF"
                                End If
                                BPVariableName = Feldname & "." & Replace(BPFeldname, ".", "__")
                                ' An existing variable is never overwritten here. The value at
                                ' this position is simply not used.
                                If LL.Variables.Contains(BPVariableName) = False Then
                                    Select Case BPTyp.ToUpper
                                        Case "DOUBLE", "FLOAT"
                                            Try
                                                ' Placeholders are written both in dummy mode and
                                                ' when the value at this position is Nothing. If
                                                ' Felder is shorter than the list, GetValue throws,
                                                ' and the error is logged without adding the
                                                ' variable.
                                                If DummyWerte = False And IsNothing(Felder.GetValue(ItemNr)) = False Then
                                                    wert = DoubleNOTDBNull(Felder.GetValue(ItemNr), 0)
                                                    LL.Variables.Add(BPVariableName, wert)
                                                Else
                                                    LL.Variables.Add(BPVariableName, 0)
                                                End If
                                            Catch ex As Exception
                                                Meldung = "Fehler beim Versuch 'Double' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try

                                        Case "BOOLEAN"
                                            Try
                                                If DummyWerte = False And IsNothing(Felder.GetValue(ItemNr)) = False Then
                                                    BooleanFeld = BooleanNotDBnull(Felder.GetValue(ItemNr), False)
                                                    LL.Variables.Add(BPVariableName, BooleanFeld)
                                                Else
                                                    LL.Variables.Add(BPVariableName, False)
                                                End If
                                            Catch ex As Exception
                                                Meldung = "Fehler beim Versuch 'Boolean' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try

                                        Case "INTEGER"
                                            Try
                                                If DummyWerte = False And IsNothing(Felder.GetValue(ItemNr)) = False Then
                                                    Zahlenwert = IntegerNotDBNull(Felder.GetValue(ItemNr), 0)
                                                    LL.Variables.Add(BPVariableName, Zahlenwert)
                                                Else
                                                    LL.Variables.Add(BPVariableName, 0)
                                                End If
                                            Catch ex As Exception
                                                Meldung = "Fehler beim Versuch 'Integer' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try

                                        Case "BYTE"
                                            Try
                                                If DummyWerte = False And IsNothing(Felder.GetValue(ItemNr)) = False Then
                                                    Zahlenwert = IntegerNotDBNull(Felder.GetValue(ItemNr), 0)
                                                    LL.Variables.Add(BPVariableName, Zahlenwert)
                                                Else
                                                    LL.Variables.Add(BPVariableName, 0)
                                                End If
                                            Catch ex As Exception
                                                Meldung = "Fehler beim Versuch 'Byte' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try

                                        ' Binary specs produce no variable. The jump still passes
                                        ' through the ItemNr increment so that later positions
                                        ' stay aligned.
                                        Case "BYTES"
                                            GoTo NextSpeedField

                                        Case "DATE", "DATETIME"
                                            Try
                                                If DummyWerte = False And IsNothing(Felder.GetValue(ItemNr)) = False Then
                                                    DatumFeld = DateNOTDBNull(Felder.GetValue(ItemNr), New Date(year:=1900, month:=1, day:=1))

                                                    LL.Variables.Add(BPVariableName, DatumFeld)
                                                Else
                                                    ' The placeholder date is also used when the
                                                    ' position holds Nothing, not only in dummy mode.
                                                    LL.Variables.Add(BPVariableName, CDate("01.01.2200 00:00:00"))
                                                End If
                                            Catch ex As Exception
                                                Meldung = "Fehler beim Versuch 'Date' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try


                                        Case Else
                                            Try

                                                ' A DataString spec for an image field gets the
                                                ' literal "(BLOB)" instead of its encoded content,
                                                ' even outside dummy mode.
                                                If BPTyp.ToUpper = "DATASTRING" And BPVariableName.ToUpper.Contains(".BILD") Then
                                                    LL.Variables.Add(BPVariableName, "(BLOB)")
                                                ElseIf DummyWerte = False And IsNothing(Felder.GetValue(ItemNr)) = False Then
                                                    ' The value is converted with ToString before the
                                                    ' DBNull helper. Any object at this position is
                                                    ' stored as its string form.
                                                    LL_Name_BP = StringNOTDBNull(Felder.GetValue(ItemNr).ToString, "")
                                                    LL.Variables.Add(BPVariableName, LL_Name_BP)
                                                Else
                                                    LL.Variables.Add(BPVariableName, "")

                                                End If
                                            Catch ex As Exception
                                                Meldung = "Fehler beim Versuch 'String' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try

                                    End Select

                                End If
                            End If
                        End If
NextSpeedField:
                        ' Only for a duplicated single spec: the loop stops after the first item,
                        ' so its duplicate never produces a second variable.
                        If SpeedLizenzUmbenennung = True Then Exit For
                        ItemNr = ItemNr + 1
                    Next


                Next

            End If
        Else
            ' Whole-table, field-by-field path: every field of the chosen data set is visited.
            If Not Speedlizenz Then
                LL_Name_BP = ""
                ' This table list is shorter than the speed list below. Names missing here go to
                ' the LAGER fallback or to the error log.
                Select Case Tabellenname.ToUpper
                    Case "ADRESSEN", "HERSTELLERADRESSE"
                        BParrArtiK = mdlBPKonstAdressen.BPAdressen
                    Case "ADRESSEN_UMS", "ADRESSEN_UMSVJ", "ADRESSEN_UMSVJ2"
                        BParrArtiK = mdlBPKonstAdressen_Ums.BPAdressen_Ums
                    Case "ANSCHRIFTEN"
                        BParrArtiK = mdlBPKonstAnschriften.BPAnschriften
                    Case "ANSPRECHPARTNER"
                        BParrArtiK = mdlBPKonstAnsprechpartner.BPAnsprechpartner
                    Case "ARTIKEL"
                        BParrArtiK = mdlbpkonstArtikel.BPArtikel
                    Case "ARTIKELKATEGORIEN"
                        BParrArtiK = mdlBPKonstArtikelkategorien.BPArtikelkategorien
                    Case "ARTIKELLIEFERANTEN"
                        BParrArtiK = mdlBPKonstArtikellieferanten.BPArtikelLieferanten
                    Case "ARTIKELZUSAETZE"
                        BParrArtiK = mdlBPKonstArtikelZusaetze.BPArtikelZusaetze
                    Case "BESTELLEINGANG"
                        BParrArtiK = mdlbpkonstBestelleingang.BPBestelleingang
                    Case "DOKUMENTE"
                        BParrArtiK = mdlBPKonstDokumente.BPDokumente
                    Case "FREIETABELLE001"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(1)
                    Case "FREIETABELLE002"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(2)
                    Case "FREIETABELLE003"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(3)
                    Case "MANDANT_ARTAP1", "MANDANT_ARTAP2", "MANDANT_ARTAP3", "MANDANT_ARTAP4",
                       "MANDANT_ARTAP5", "MANDANT_ARTAP6", "MANDANT_ARTAP7", "MANDANT_ARTAP8",
                       "MANDANT_ARTAP9", "MANDANT_ARTAP10"
                        BParrArtiK = mdlBPKonstMandant_ArtAP.BPMandant_ArtAP
                    Case "MANDANT_EINH"
                        BParrArtiK = mdlBPKonstMandant_Einh.BPMandant_Einh
                    Case "MANDANT_UST"
                        BParrArtiK = mdlBPKonstMandant_UST.BPMandant_Ust
                    Case "VERSANDARCHIV"
                        BParrArtiK = mdlBPKonstVersandarchiv.BPVersandArchiv
                    Case "WARENGRUPPEN"
                        BParrArtiK = mdlBPKonstWarengruppen.BPWarengruppen
                    Case "VORGANG"
                        BParrArtiK = mdlBPKonstVorgang.BPVorgang
                    Case "VORGANGPOSITION"
                        BParrArtiK = mdlBPKonstVorgangposition.BPVorgangPosition
                    Case "VORGANGPOSITIONARCHIV"
                        BParrArtiK = mdlBPKonstVorgangpositionArchiv.BPVorgangpositionArchiv
                    Case "VORGANGARCHIV"
                        BParrArtiK = mdlBPKonstVorgangArchiv.BPVorgangarchiv

                    Case Else
                        LL_Name_BP = "UNBEKANNT"
                End Select

                ' Here only a LAGER prefix is accepted as fallback, without the ARTIKEL_LAGER
                ' variant used in the list path.
                If LL_Name_BP <> "" Then
                    If Tabellenname.ToUpper.StartsWith("LAGER") Then

                        BParrArtiK = mdlBPKonstLager.BPLager
                    Else
                        Meldung = "Da soll eine unbekannte Datenbank angesprochen werden: " & Tabellenname
                        Protokoll.WriteErrorEntry(Meldung)
                    End If
                End If
                ' An unresolved table leaves BParrArtiK as Nothing, and the Sub ends after
                ' logging.
                If IsNothing(BParrArtiK) Then
                    Meldung = "Keine Feldbestimmung möglich für Tabelle: " & Tabellenname & " Vorgabename: " & LLAnzeigenameVorgabe
                    Protokoll.WriteErrorEntry("LL_GetVariables_From_BP:" & Meldung)
                    Exit Sub
                End If
                ' The field count decides whether the progress form is shown and is the base for
                ' its scale.
                Felderzahl = BParrArtiK.Fields.Count
                Fortschritt = New FrmFortschrittsanzeige
                Fortschritt.Visible = False
                If Felderzahl > 30 Then
                    Dim BplacedPopup As Point
                    BplacedPopup.X = Control.MousePosition.X
                    ' The form is placed at the mouse pointer and moved back 100 pixels when that
                    ' would cross the working area edge. For example, pointer X 1870 on a
                    ' 1920-wide area gives 1970 > 1920, so X becomes 1770. The same rule applies
                    ' to Y.
                    If BplacedPopup.X + 100 > Screen.PrimaryScreen.WorkingArea.Width Then

                        BplacedPopup.X = BplacedPopup.X - 100
                    End If
                    BplacedPopup.Y = Control.MousePosition.Y
                    If BplacedPopup.Y + 100 > Screen.PrimaryScreen.WorkingArea.Height Then

                        BplacedPopup.Y = BplacedPopup.Y - 100
                    End If

                    Fortschritt.lblFortschritt.Text = Tabellenname & " holen..."
                    Fortschritt.PBarFortschritt.Minimum = 0 'Sicherstellen Maximum > Minimum sonst keine Anzeige!!!
                    ' Maximum is Felderzahl + 3. ItemNr ends at Felderzahl at most, so the Value
                    ' updates below stay within range. With 45 fields the maximum is 48 and Value
                    ' is set at 10, 20, 30 and 40.
                    Fortschritt.PBarFortschritt.Maximum = Felderzahl + 3
                    Fortschritt.PBarFortschritt.Value = 0
                    Fortschritt.Visible = True
                    Fortschritt.Left = BplacedPopup.X
                    Fortschritt.Top = BplacedPopup.Y
                    Fortschritt.BringToFront()

                End If
                ' Each IAutoField is checked for access, then turned into a variable by type. The
                ' NextField label ensures that skipped fields are still counted.
                For Each bpField As WelbeVex.IAutoField In BParrArtiK.Fields

                    ' The key here is LLAnzeigenameVorgabe plus the raw field name. This matches
                    ' what this path itself adds to BPCannotAccessField.
                    If BPCannotAccessField.Contains(LLAnzeigenameVorgabe & "." & bpField.Name) Then
                        GoTo NextField
                    End If

                    Try
                        ' A field reporting CanAccess False is recorded and skipped, both now and
                        ' in later calls.
                        If Not BParrArtiK.Fields(bpField.Name).CanAccess Then
                            BPCannotAccessField.Add(LLAnzeigenameVorgabe & "." & bpField.Name)
                            GoTo NextField
                        End If
                    Catch ex As Exception
                        ' When CanAccess itself throws, the field's Text decides. The literal
                        ' "(Zugriff verwährt!)" counts as denied, and so does a failing Text read,
                        ' because test then keeps that same literal as its initial value.
                        Dim test As String = "(Zugriff verwährt!)"
                        Try
                            test = StringNOTDBNull(BParrArtiK.Fields(bpField.Name).Text, "")
                        Catch ex1 As Exception
                        End Try
                        If test = "(Zugriff verwährt!)" Then
                            BPCannotAccessField.Add(LLAnzeigenameVorgabe & "." & bpField.Name)
                            GoTo NextField
                        End If
                    End Try


                    ' Field names in this path come from the data set itself. The prefix is
                    ' LLAnzeigenameVorgabe, not Tabellenname.
                    BPVariableName = LLAnzeigenameVorgabe & "." & Replace(bpField.Name, ".", "__")
                    ' This path reads FieldType straight from the field. None of the Add calls
                    ' below check Contains first, so whether duplicates occur depends on the state
                    ' of LL.Variables before the call.
                    Select Case bpField.FieldType.ToString.ToUpper

                        ' Double fields fall back to 0.
                        Case "DOUBLE", "FLOAT"
                            Try
                                If DummyWerte = False Then
                                    wert = DoubleNOTDBNull(BParrArtiK.Fields(bpField.Name).Value, 0)
                                    LL.Variables.Add(BPVariableName, wert)
                                Else
                                    LL.Variables.Add(BPVariableName, 0)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Double' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        ' Boolean fields fall back to False.
                        Case "BOOLEAN"
                            Try
                                If DummyWerte = False Then
                                    BooleanFeld = BooleanNotDBnull(BParrArtiK.Fields(bpField.Name).Value, False)
                                    LL.Variables.Add(BPVariableName, BooleanFeld)
                                Else
                                    LL.Variables.Add(BPVariableName, False)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Boolean' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        ' Integer fields fall back to 0.
                        Case "INTEGER"
                            Try
                                If DummyWerte = False Then
                                    Zahlenwert = IntegerNotDBNull(BParrArtiK.Fields(bpField.Name).Value, 0)
                                    LL.Variables.Add(BPVariableName, Zahlenwert)
                                Else
                                    LL.Variables.Add(BPVariableName, 0)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Integer' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        ' Byte values are stored as Integer, as in the other paths.
                        Case "BYTE"
                            Try
                                If DummyWerte = False Then
                                    Zahlenwert = IntegerNotDBNull(BParrArtiK.Fields(bpField.Name).Value, 0)
                                    LL.Variables.Add(BPVariableName, Zahlenwert)
                                Else
                                    LL.Variables.Add(BPVariableName, 0)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Byte' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        ' Binary fields are recorded as unreadable, so later calls skip them at
                        ' the check at the top of the loop.
                        Case "BYTES"
                            BPCannotAccessField.Add(LLAnzeigenameVorgabe & "." & bpField.Name)
                            GoTo NextField

                        ' Real dates fall back to 1900-01-01; the dummy date is parsed by CDate
                        ' from a string in the current culture.
                        Case "DATE", "DATETIME"
                            Try
                                If DummyWerte = False Then
                                    DatumFeld = DateNOTDBNull(BParrArtiK.Fields(bpField.Name).Value, New Date(year:=1900, month:=1, day:=1))
                                    LL.Variables.Add(BPVariableName, DatumFeld)
                                Else
                                    LL.Variables.Add(BPVariableName, CDate("01.01.2200 00:00:00"))
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Date' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try


                        Case Else
                            Try
                                ' Image BLOBs get an empty string. Every other text or BLOB field
                                ' gets its Text.
                                If BPVariableName.ToUpper.Contains(".BILD") And bpField.FieldType.ToString.ToUpper = "BLOB" Then
                                    'Bilddateien werden über den DataString behandelt - da kommen binäre Daten (in Text codiert) - das macht RTF beim Navigieren sehr langsam!
                                    LL.Variables.Add(BPVariableName, "")
                                Else
                                    If DummyWerte = False Then
                                        LL_Name_BP = StringNOTDBNull(BParrArtiK.Fields(bpField.Name).Text, "")
                                        LL.Variables.Add(BPVariableName, LL_Name_BP)
                                    Else

                                        LL.Variables.Add(BPVariableName, "")
                                    End If
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'String' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                            ' Non-image BLOBs also get a "<name>_RTF" variable. It is filled from
                            ' the IAutoStrings edit object, or with an empty string when that
                            ' object can't be read or dummy mode is on.
                            If BParrArtiK.Fields(bpField.Name).FieldType.ToString.ToUpper = "BLOB" And BPVariableName.ToUpper.Contains(".BILD") = False Then

                                If DummyWerte = False Then
                                    Try
                                        'Rich Text formatierung
                                        BPIAutoStrings = CType(BParrArtiK.Fields.Item(bpField.Name).GetEditObject(1), IAutoStrings)
                                        LL.Variables.Add(BPVariableName & "_RTF", BPIAutoStrings.Text)
                                    Catch ex As Exception
                                        LL.Variables.Add(BPVariableName & "_RTF", "")
                                    End Try
                                Else
                                    LL.Variables.Add(BPVariableName & "_RTF", "")
                                End If
                            End If

                    End Select
NextField:
                    ' Counting runs for every visited field, including skipped ones. The bar is
                    ' refreshed only on multiples of 10, so with 45 fields the final 5 are not
                    ' shown.
                    ItemNr = ItemNr + 1
                    If Felderzahl > 30 Then
                        If ItemNr Mod 10 = 0 Then
                            Fortschritt.PBarFortschritt.Value = ItemNr
                        End If
                    End If


                Next
                ' The form is created whatever the field count, so it is always hidden and
                ' disposed here.
                Fortschritt.Visible = False
                Fortschritt.Dispose()
            Else
                'Speedlizenz
                Dim Felderzahlname As String = ""
                ' Whole-table speed path: the field names and types come from the BPFelder table,
                ' not from the data set. BPStrArtiK is the table name used in that query.
                Select Case Tabellenname.ToUpper
                    Case "ABWARTIKELDATEN"
                        BPStrArtiK = "AbwArtikelDaten"
                        BParrArtiK = mdlBPKonstAbwArtikelDaten.BPAbwArtikelDaten
                    Case "ADRESSEN", "HERSTELLERADRESSE"
                        BPStrArtiK = "Adressen"
                        BParrArtiK = mdlBPKonstAdressen.BPAdressen
                    Case "ADRESSEN_BNKVB"
                        BPStrArtiK = "Adressen_BnkVb"
                        BParrArtiK = mdlBPNext.BPAdressen_BnkVb
                    Case "ADRESSEN_UMS", "ADRESSEN_UMSVJ", "ADRESSEN_UMSVJ2"
                        BPStrArtiK = "Adressen_Ums"
                        BParrArtiK = mdlBPKonstAdressen_Ums.BPAdressen_Ums
                    ' HERSTELLERANSCHRIFT is accepted only in this path and reads the same
                    ' BPAnschriften set as ANSCHRIFTEN.
                    Case "ANSCHRIFTEN", "HERSTELLERANSCHRIFT"
                        BPStrArtiK = "Anschriften"
                        BParrArtiK = mdlBPKonstAnschriften.BPAnschriften
                    Case "ANSPRECHPARTNER"
                        BPStrArtiK = "Ansprechpartner"
                        BParrArtiK = mdlBPKonstAnsprechpartner.BPAnsprechpartner
                    Case "ARTIKEL"
                        BPStrArtiK = "Artikel"
                        BParrArtiK = mdlbpkonstArtikel.BPArtikel
                    Case "ARTIKELKATEGORIEN"
                        BPStrArtiK = "ArtikelKategorien"
                        BParrArtiK = mdlBPKonstArtikelkategorien.BPArtikelkategorien
                    Case "ARTIKELKATEGORIENZO"
                        BPStrArtiK = "ArtikelKategorienZO"
                        BParrArtiK = mdlBPKonstArtikelkategorienZO.BPArtikelkategorienZO
                    Case "ARTIKELLIEFERANTEN"
                        BPStrArtiK = "ArtikelLieferanten"
                        BParrArtiK = mdlBPKonstArtikellieferanten.BPArtikelLieferanten
                    Case "ARTIKELSTUECKLISTE"
                        BPStrArtiK = "ArtikelStueckliste"
                        BParrArtiK = mdlBPKonstArtikelStueckliste.BPArtikelStueckliste
                    Case "ARTIKELZUSAETZE"
                        BPStrArtiK = "ArtikelZusaetze"
                        BParrArtiK = mdlBPKonstArtikelZusaetze.BPArtikelZusaetze
                    Case "BENUTZER"
                        BPStrArtiK = "Benutzer"
                        BParrArtiK = mdlbpkonstBenutzer.BPBenutzer
                    Case "BESTELLEINGANG"
                        BPStrArtiK = "Bestelleingang"
                        BParrArtiK = mdlbpkonstBestelleingang.BPBestelleingang
                    Case "BILDER"
                        BPStrArtiK = "Bilder"
                        BParrArtiK = mdlBPKonstBilder.BPBilder
                    Case "DOKUMENTE"
                        BPStrArtiK = "Dokumente"
                        BParrArtiK = mdlBPKonstDokumente.BPDokumente
                    Case "FREIETABELLE001"
                        BPStrArtiK = "FreieTabelle001"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(1)
                    Case "FREIETABELLE002"
                        BPStrArtiK = "FreieTabelle002"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(2)
                    Case "FREIETABELLE003"
                        BPStrArtiK = "FreieTabelle003"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(3)
                    Case "FREIETABELLE004"
                        BPStrArtiK = "FreieTabelle004"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(4)
                    Case "FREIETABELLE005"
                        BPStrArtiK = "FreieTabelle005"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(5)
                    Case "FREIETABELLE006"
                        BPStrArtiK = "FreieTabelle006"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(6)
                    Case "FREIETABELLE007"
                        BPStrArtiK = "FreieTabelle007"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(7)
                    Case "FREIETABELLE008"
                        BPStrArtiK = "FreieTabelle008"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(8)
                    Case "FREIETABELLE009"
                        BPStrArtiK = "FreieTabelle009"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(9)
                    Case "FREIETABELLE010"
                        BPStrArtiK = "FreieTabelle010"
                        BParrArtiK = mdlBPKonstFreieTabelle.BPFreieTabelle(10)
                    Case "GLOBALDATA"
                        BPStrArtiK = "GlobalData"
                        BParrArtiK = mdlBPKonstGlobalData.BPGlobaldata
                    Case "GLOBALDATA_LAE"
                        BPStrArtiK = "GlobalData_Lae"
                        BParrArtiK = mdlBPKonstGlobalData_Lae.BPGlobalData_Lae
                    Case "KONTENPLAN"
                        BPStrArtiK = "KontenPlan"
                        BParrArtiK = mdlBPNext.BPKontenplan
                    Case "LAGERBESTAND"
                        BPStrArtiK = "LagerBestand"
                        BParrArtiK = mdlBPKonstLagerbestand.BPLagerbestand
                    Case "MANDANT"
                        BPStrArtiK = "Mandant"
                        BParrArtiK = mdlBPKonstMandant.BPMandant
                    Case "MANDANT_ADRVTL"
                        BPStrArtiK = "Mandant_AdrVtl"
                        BParrArtiK = mdlBPNext.BPMandant_AdrVtl
                    ' MANDANT_ARTAP1 has its own Case but the same result as the Case for
                    ' MANDANT_ARTAP2 to MANDANT_ARTAP10.
                    Case "MANDANT_ARTAP1"
                        BPStrArtiK = "Mandant_ArtAP"
                        BParrArtiK = mdlBPKonstMandant_ArtAP.BPMandant_ArtAP
                    Case "MANDANT_ARTAP2", "MANDANT_ARTAP3", "MANDANT_ARTAP4", "MANDANT_ARTAP5",
                        "MANDANT_ARTAP6", "MANDANT_ARTAP7", "MANDANT_ARTAP8", "MANDANT_ARTAP9",
                        "MANDANT_ARTAP10"
                        BPStrArtiK = "Mandant_ArtAP"
                        BParrArtiK = mdlBPKonstMandant_ArtAP.BPMandant_ArtAP
                    Case "MANDANT_EINH"
                        BPStrArtiK = "Mandant_Einh"
                        BParrArtiK = mdlBPKonstMandant_Einh.BPMandant_Einh
                    Case "MANDANT_FRW"
                        BPStrArtiK = "Mandant_FrW"
                        BParrArtiK = mdlBPKonstMandant_Frw.BPMandant_FRW
                    Case "MANDANT_LAGS"
                        BPStrArtiK = "Mandant_LagS"
                        BParrArtiK = mdlBPKonstMandant_Lags.BPMandant_Lags
                    Case "MANDANT_STS"
                        BPStrArtiK = "Mandant_Sts"
                        BParrArtiK = mdlBPKonstMandant_STS.BPMandant_Sts
                    Case "MANDANT_UST"
                        BPStrArtiK = "Mandant_USt"
                        BParrArtiK = mdlBPKonstMandant_UST.BPMandant_Ust
                    Case "MANDANT_ZAB"
                        BPStrArtiK = "Mandant_ZaB"
                        BParrArtiK = mdlBPKonstMandant_Zab.BPMandant_Zab
                    Case "VERSAND"
                        BPStrArtiK = "Versand"
                        BParrArtiK = mdlBPKonstVersand.BPVersand
                    Case "VERSANDARCHIV"
                        BPStrArtiK = "VersandArchiv"
                        BParrArtiK = mdlBPKonstVersandarchiv.BPVersandArchiv
                    Case "VERSANDARTEN"
                        BPStrArtiK = "VersandArten"
                        BParrArtiK = mdlBPKonstVersandarten.BPVersandarten
                    Case "VORGANG"
                        BPStrArtiK = "Vorgang"
                        BParrArtiK = mdlBPKonstVorgang.BPVorgang
                    Case "VORGANGARCHIV"
                        BPStrArtiK = "VorgangArchiv"
                        BParrArtiK = mdlBPKonstVorgangArchiv.BPVorgangarchiv
                    Case "VORGANGARTEN"
                        BPStrArtiK = "VorgangArten"
                        BParrArtiK = mdlBPKonstVorgangarten.BPVorgangarten
                    Case "VORGANGPOSITION"
                        BPStrArtiK = "VorgangPosition"
                        BParrArtiK = mdlBPKonstVorgangposition.BPVorgangPosition
                    Case "VORGANGPOSITIONARCHIV"
                        BPStrArtiK = "VorgangPositionArchiv"
                        BParrArtiK = mdlBPKonstVorgangpositionArchiv.BPVorgangpositionArchiv
                    Case "WARENGRUPPEN"
                        BPStrArtiK = "Warengruppen"
                        BParrArtiK = mdlBPKonstWarengruppen.BPWarengruppen
                    Case Else
                        BPStrArtiK = "UNBEKANNT"
                End Select
                ' For an unmatched name, a LAGER prefix falls back to BPLager. Anything else
                ' clears BPStrArtiK, which ends the Sub below.
                If BPStrArtiK = "UNBEKANNT" Then
                    If Tabellenname.ToUpper.StartsWith("LAGER") Then
                        BPStrArtiK = "Lager"
                        BParrArtiK = mdlBPKonstLager.BPLager
                    Else
                        BPStrArtiK = ""
                        Meldung = "Da soll eine unbekannte Datenbank angesprochen werden: " & Tabellenname
                        Protokoll.WriteErrorEntry(Meldung)
                    End If
                End If
                If BPStrArtiK = "" Then
                    MsgBox("LL_GETVariables_From_BP: Keine Tabelle angegeben: " & Tabellenname)
                    Exit Sub


                End If

                ' The query returns only fields marked accessible and excludes type Bytes, ordered
                ' by name. BPStrArtiK is one of the fixed names set above.
                Felderzahlname = "Select Feldname,Feldtyp from BPFelder where bpfelder.Tabelle='"
                Felderzahlname = Felderzahlname & BPStrArtiK
                Felderzahlname = Felderzahlname & "' and bpfelder.CanAccess=1 and bpfelder.feldtyp<>'Bytes' order by feldname;"
                ' FBFillDataset runs the query, and the rows are then read from
                ' FBDataset.Tables("BPFelder").
                FBFillDataset("BPFELDER", 120, "", Felderzahlname, "", Nothing, Nothing)
                ' An empty result is reported both to the log and to the user, and the Sub ends
                ' without adding any variable.
                If FBDataset.Tables("BPFelder").Rows.Count = 0 Then
                    Meldung = "Da stimmt was nicht - es wurde versucht die möglichen Felder für die büro+ Tabelle: " & BPStrArtiK & " zu finden - dabei sind aber 0 Datensätze zurückgegeben worden." & vbCrLf &
                        "Bitte lesen Sie die büro+ Felder neu ein!" & vbCrLf &
                        "ACHTUNG ! Hier ist nicht das Einlesen der Feldliste bei der jeweiligen Felderdefinition gemeint." & vbCrLf &
                        "Es gibt einen sep. Programmpunkt: büro+ Felder!"
                    Protokoll.WriteErrorEntry(Meldung)
                    MessageBox.Show(Meldung)
                    Exit Sub

                End If

                ' AcquireString is passed to the helper together with the rows and then handed to
                ' AcquireFieldList. The helper's return value is stored in Meldung.
                Meldung = BPGetAcquireString_from_BPFelder_Table(FBDataset.Tables("BPFelder"), AcquireString)
                ' -1 means the data set rejected the field list. The Sub ends after logging, with
                ' no IDE break in this path.
                FeldID = BParrArtiK.AcquireFieldList(AcquireString)
                If FeldID = -1 Then
                    Meldung = "Gravierendes Problem beim Zugriff auf büro+ Daten. AcquireString: " & AcquireString & " - das ergibt so aber keine gültigen Daten aus vorhandenen Tabellen!" & vbCrLf
                    Meldung = Meldung & "Dataset Name: " & BParrArtiK.Name
                    Protokoll.WriteErrorEntry(Meldung)
                    Exit Sub
                End If
                ' All values of the listed fields are read in one call. They are later matched to
                ' the rows purely by position.
                Felder = BParrArtiK.ReadFieldListValues(FeldID)

                ItemNr = 0

                ' Rows are visited in the query's name order, with ItemNr as the index into
                ' Felder. The value array must follow the same order for names and values to pair
                ' correctly.
                For Each Datenzeile As DataRow In FBDataset.Tables("BPFelder").Rows

                    BPFeldname = Datenzeile.Item("Feldname").ToString.Trim
                    BPTyp = Datenzeile.Item("Feldtyp").ToString.Trim
                    ' As elsewhere, dots inside the field name become "__", and the prefix is
                    ' LLAnzeigenameVorgabe.
                    BPVariableName = LLAnzeigenameVorgabe & "." & Replace(BPFeldname, ".", "__")
                    Select Case BPTyp.ToUpper
                        Case "DOUBLE", "FLOAT"
                            Try
                                If DummyWerte = False Then
                                    ' CDbl converts before the DBNull helper sees the value. A
                                    ' value CDbl cannot convert throws, is logged, and leaves the
                                    ' variable out.
                                    wert = DoubleNOTDBNull(CDbl(Felder.GetValue(ItemNr)), 0)
                                    LL.Variables.Add(BPVariableName, wert)
                                Else
                                    LL.Variables.Add(BPVariableName, 0)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Double' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "BOOLEAN"
                            Try
                                If DummyWerte = False Then
                                    ' CBool also runs before the helper, so the False fallback
                                    ' applies only to what CBool lets through.
                                    BooleanFeld = BooleanNotDBnull(CBool(Felder.GetValue(ItemNr)), False)
                                    LL.Variables.Add(BPVariableName, BooleanFeld)
                                Else
                                    LL.Variables.Add(BPVariableName, False)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Boolean' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "INTEGER"
                            Try
                                If DummyWerte = False Then
                                    Zahlenwert = IntegerNotDBNull(Felder.GetValue(ItemNr), 0)
                                    LL.Variables.Add(BPVariableName, Zahlenwert)
                                Else
                                    LL.Variables.Add(BPVariableName, 0)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Integer' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "BYTE"
                            Try
                                If DummyWerte = False Then
                                    Zahlenwert = IntegerNotDBNull(Felder.GetValue(ItemNr), 0)
                                    LL.Variables.Add(BPVariableName, Zahlenwert)
                                Else
                                    LL.Variables.Add(BPVariableName, 0)
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Byte' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        ' The query already excludes Bytes. Should a row still carry this type, no
                        ' variable is added, but ItemNr still advances.
                        Case "BYTES"


                        Case "DATE", "DATETIME"
                            Try
                                If DummyWerte = False Then
                                    DatumFeld = DateNOTDBNull(Felder.GetValue(ItemNr), New Date(year:=1900, month:=1, day:=1))
                                    LL.Variables.Add(BPVariableName, DatumFeld)
                                Else
                                    LL.Variables.Add(BPVariableName, CDate("01.01.2200 00:00:00"))
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'Date' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try


                        Case Else
                            Try

                                ' Any name containing ".BILD" gets an empty string here, whatever
                                ' its type.
                                If BPVariableName.ToUpper.Contains(".BILD") Then
                                    LL.Variables.Add(BPVariableName, "")
                                Else
                                    If DummyWerte = False Then
                                        LL_Name_BP = StringNOTDBNull(CStr(Felder.GetValue(ItemNr)), "")
                                        LL.Variables.Add(BPVariableName, LL_Name_BP)
                                    Else
                                        LL.Variables.Add(BPVariableName, "")
                                    End If
                                End If
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch 'String' Daten zu lesen: " & BPVariableName & " ergibt die Fehlermeldung: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                    End Select
                    ' The index advances for every row, including the BYTES case, so rows and
                    ' values stay paired.
                    ItemNr = ItemNr + 1
                Next

            End If


        End If
    End Sub



End Module
