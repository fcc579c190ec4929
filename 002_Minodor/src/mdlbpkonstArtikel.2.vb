' Opens the shared article table, caches handles to its most used fields and builds helpers on
' that table. The helpers count the enabled picture and description fields, collect the numbered
' selection fields, look up a characteristic number by its description, clean search terms, read
' the server clock through a throwaway article, and compute available stock. BPArtikel, the
' BPARTIKEL_* handles and the markers in BPTabelleInitialisiert are module-level state shared by
' all of these. BPArtikel_Initialisieren must therefore run before any helper reads them. Its
' markers make repeated calls skip steps that already succeeded.
Option Strict Off
Option Explicit On

Imports Minodor.mdlAllgemein
Imports Minodor.mdlBPKonstSchichten
Imports Minodor.mdlBPKonstStkl
Partial Module mdlbpkonstArtikel
    'Tabelle ARTIKEL

    Public BPSelFeldArtikel As SortedList

    ''' <summary>
    ''' True when the app variable for spare parts with article management is anything but 1,
    ''' including when reading it throws (treated as 0). Set only while BPArtikel_Initialisieren
    ''' first opens the table.
    ''' </summary>
    Public BPArtikelKategorie_Fixe_Zuordnung As Boolean

    ''' <summary>
    ''' Field handles into BPArtikel. The fallback branch of BPArtikel_Initialisieren binds them.
    ''' BPUhrzeitCheck reads BPARTIKEL_ARTNR and BPGetVerfuegbareMenge reads BPARTIKEL_ARTIKELART
    ''' and BPARTIKEL_EINH, so those handles must be bound before either function is called.
    ''' </summary>
    Public BPARTIKEL_ARTIKELART As WelbeVex.AutoField
    Public BPARTIKEL_ARTNR As WelbeVex.AutoField
    Public BPARTIKEL_EINH As WelbeVex.AutoField
    Public BPARTIKEL_KUBEZ1 As WelbeVex.AutoField
    Public BPARTIKEL_STSCHL As WelbeVex.AutoField

    ''' <summary>
    ''' Returns False only when creating the main article dataset fails. Every later failure is
    ''' logged or swallowed, and the function still returns True. The "ARTIKEL" marker is added only
    ''' after creation succeeds, so a failed attempt is retried on the next call.
    ''' </summary>
    Public Function BPArtikel_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("ARTIKEL") = False Then
            Try
                BPArtikel = BPapp.DataSetInfos.Item("Artikel").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPArtikel_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("ARTIKEL")

            ' Selects the Nr index and moves to the first record, so the dataset has a defined
            ' current row before other code uses it.
            BPArtikel.Indices("Nr").Select()
            BPArtikel.First()
            BPArtikel.AutoSetSatzDatum = True


            ' Must follow dataset creation, because it walks BPArtikel.Fields.
            BPSelFeldArtikelLaden()
            Dim ErsatzteileMitArtikelverwaltung As Integer
            'Festlegung ob der System fixe Artikelzuordnung (1 - 20) oder freie Vergabe der Artikelsystemschlüssel (keine zugeordneten Artikel gemäß System 1 - 20)
            Try
                BPSpecialObjectsoAppObject = BPapp.GetSpecialObject(WelbeVex.SpecialObjects.soAppObject)
                ErsatzteileMitArtikelverwaltung = BPSpecialObjectsoAppObject.GetAppVar(WelbeVex.AppVariablen.AppVarAPErsatzteileMitArtikelverwaltung)
            Catch ex As Exception
                ErsatzteileMitArtikelverwaltung = 0
            End Try
            ' Example: an app value of 1 gives free key assignment (False). A value of 0, any
            ' other value, or an exception while reading gives fixed assignment (True).
            If (ErsatzteileMitArtikelverwaltung = 1) Then
                BPArtikelKategorie_Fixe_Zuordnung = False
            Else
                BPArtikelKategorie_Fixe_Zuordnung = True
            End If


            ' With MitInit True, the full constant setup runs at most once, guarded by the
            ' "ARTIKEL_INIT" marker. Otherwise only the five field handles are bound. Each binding
            ' has its own Try, so a missing field leaves just that handle unset. A KUBEZ1 failure
            ' is dropped without a log entry.
            If MitInit And BPTabelleInitialisiert.Contains("ARTIKEL_INIT") = False Then
                BPKonstArtikel_init()
                BPTabelleInitialisiert.Add("ARTIKEL_INIT")
            Else
                'auch hier dimensionieren
                Try
                    BPARTIKEL_ARTNR = BPArtikel.Fields("ArtNR")
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_ARTNR" & ex.Message)
                End Try
                Try
                    BPARTIKEL_STSCHL = BPArtikel.Fields("STSCHL")
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_STSCHL" & ex.Message)
                End Try
                Try
                    BPARTIKEL_EINH = BPArtikel.Fields("EinH")
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_EINH" & ex.Message)
                End Try
                Try
                    BPARTIKEL_ARTIKELART = BPArtikel.Fields("Artikelart")
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_ARTIKELART" & ex.Message)
                End Try
                Try
                    BPARTIKEL_KUBEZ1 = BPArtikel.Fields("KUBEZ1")
                Catch Fehler As Exception
                End Try
            End If
        End If

        ' A second, independent dataset over the same table. On failure it is set to Nothing and
        ' no marker is added, so creation is retried on the next call. This failure does not
        ' change the return value.
        If BPTabelleInitialisiert.Contains("ARTIKELFTP") = False Then
            Try
                BPArtikelFTP = BPapp.DataSetInfos.Item("Artikel").CreateDataSet()
                BPTabelleInitialisiert.Add("ARTIKELFTP")
            Catch ex As Exception
                BPArtikelFTP = Nothing
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Prefers the app variable. If reading it throws, the function probes fields Bild2 to Bild20
    ''' and stops at the first one that throws, storing the count in the module variable. Example:
    ''' Bild2 to Bild5 exist and Bild6 throws, giving 5. If Bild2 already throws, the variable's
    ''' earlier value is returned. BPArtikel must be initialized.
    ''' </summary>
    Public Function BPAnzahl_Artikelbilder() As Integer
        Dim i As Integer

        Try
            BPSpecialObjectsoAppObject = BPapp.GetSpecialObject(WelbeVex.SpecialObjects.soAppObject)
            Return BPSpecialObjectsoAppObject.GetAppVar(WelbeVex.AppVariablen.AppVarAnzBilder)
        Catch ex As Exception
            Protokoll.WriteEntryProcedure("Die Anzahl an Bildern konnte über die internen Funktionen nicht ermittelt werden - nun wird iterativ geprüft.", 999)
            For i = 2 To 20
                Try
                    Dim test As WelbeVex.AutoField
                    test = BPArtikel.Fields("Bild" & i.ToString)
                    BPAnzahl_freigeschalteter_Artikelbilder = i
                Catch ex2 As Exception
                    Meldung = "auf das " & i.ToString & ". Artikelbild konnte nicht mehr zugegriffen werden - somit sind es: " & BPAnzahl_freigeschalteter_Artikelbilder.ToString & " Artikelbilder."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Exit For
                End Try
            Next
            Return BPAnzahl_freigeschalteter_Artikelbilder
        End Try

    End Function

    ''' <summary>
    ''' Same pattern for descriptions, but with a local counter that starts at 1 and probes Bez1 to
    ''' Bez20. Example: Bez1 to Bez3 readable and Bez4 throws gives 3. If Bez1 throws, the result
    ''' stays 1. If all twenty are readable, the result is 20.
    ''' </summary>
    Public Function BPAnzahl_Artikelbezeichnungen() As Integer
        Dim i As Integer
        Dim AnzahlBez As Integer = 1

        Try
            BPSpecialObjectsoAppObject = BPapp.GetSpecialObject(WelbeVex.SpecialObjects.soAppObject)
            AnzahlBez = BPSpecialObjectsoAppObject.GetAppVar(WelbeVex.AppVariablen.AppVarAnzBez)
        Catch ex As Exception
            Protokoll.WriteEntryProcedure("Die Anzahl an Artikelbezeichnungen konnte über die internen Funktionen nicht ermittelt werden - nun wird iterativ geprüft.", 999)
            For i = 1 To 20

                Try
                    Dim test As String
                    test = CType(BPArtikel.Fields("Bez" & i.ToString), WelbeVex.AutoField).Text
                    AnzahlBez = i
                Catch ex2 As Exception
                    Meldung = "auf die " & i.ToString & ". Artikelbezeichnung konnte nicht mehr zugegriffen werden - somit sind es: " & AnzahlBez.ToString & " Artikelbezeichnungen."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Exit For
                End Try
            Next
        End Try

        Return AnzahlBez

    End Function

    ''' <summary>
    ''' Fills BPSelFeldArtikel, keyed by the numeric suffix of each field whose name starts with SEL
    ''' and does not end with KZ. Fields whose type text equals the literal compared below are
    ''' skipped. Example: "Sel05" is stored under key 5 with SelNumber "05". A second field mapping
    ''' to the same key makes Add throw, so the first entry is kept. Any error on one field skips
    ''' only that field.
    ''' </summary>
    Public Sub BPSelFeldArtikelLaden()
        Dim SelNumber As Integer
        Dim objFeld As WelbeVex.AutoField

        For Each objFeld In BPArtikel.Fields
            Try
                If objFeld.Name.ToUpper.StartsWith("SEL") = True Then
                    If objFeld.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        If objFeld.Name.ToUpper.EndsWith("KZ") = False Then
                            ' Val reads leading digits only. Example: "Sel12A" gives 12, and a
                            ' suffix without leading digits gives 0.
                            SelNumber = CInt(Val(Mid(objFeld.Name, 4)))
                            BPSelFeld.Fieldinfo = objFeld.Info

                            BPSelFeld.SelNumber = Mid(objFeld.Name, 4) 'Feldnummerierung lt. WELBEVEX alphanumerisch - z.B.: 01 nicht 1!
                            BPSelFeld.Fieldtype = objFeld.FieldType
                            Try
                                BPSelFeldArtikel.Add(SelNumber, BPSelFeld)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    Public Function BPGetAusprägungNR_from_Bez(Bez As String) As Integer
        ' in der Mandantendatei ist die Ausprägung als Nummer abgelegt
        ' der User gibt aber die Bezeichnung der Ausprägung an.
        ' somit geht man über den Index der Bezeichnung auf die Ausprägungsdatei - dort liegt der Sytemschlüssel

        BPMandant.First()
        BPMandant_ArtAP.First()

        ' Switches BPMandant_ArtAP to the Bez index and searches for an exact key. A match returns
        ' Nr, or 0 when Nr is DBNull. No match returns 1. The table's current index and position
        ' stay changed afterwards, so callers that need another index must select it again.
        BPMandant_ArtAP.Indices("Bez").Select()

        BPMandant_ArtAP.SetKey()
        BPMandant_ArtAP.Fields("Bez").AsString = Bez

        If BPMandant_ArtAP.GotoKey = True Then
            BPGetAusprägungNR_from_Bez = IntegerNotDBNull(BPMandant_ArtAP.Fields("Nr").Value, 0)
        Else
            BPGetAusprägungNR_from_Bez = 1
        End If

    End Function

    ''' <summary>
    ''' Creates a temporary article under an unused number from SC30000 to SC31999 (Random.Next
    ''' excludes the upper bound). It posts the article, reads the LTZAEND change stamp set on
    ''' saving, deletes the article and returns that stamp. Any failure along the way returns the
    ''' local Now instead.
    ''' </summary>
    Public Function BPUhrzeitCheck() As DateTime
        Dim myNumber As New Random()
        Dim myValue As Long
        Dim SachSuchbegriff As String = ""
        Dim Zähler As Integer = 0
        Dim Immernochda As Boolean = True
        Dim Fehler As Boolean = False

        BPArtikel.Indices("Nr").Select()
        '--------------------- generiertn einen noch nicht vorhandenen Sachnummer
        Do While Immernochda And Zähler < 1000
            ' Up to 1000 random draws are made. If every draw hits an existing number, the loop
            ' ends with Zähler at 1000 and Now is returned below.
            myValue = myNumber.Next(30000, 32000)
            SachSuchbegriff = "SC" & myValue.ToString

            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = SachSuchbegriff
            If BPArtikel.GotoKey = True Then
                Zähler = Zähler + 1
            Else
                Immernochda = False
            End If
        Loop

        If Immernochda And Zähler = 1000 Then
            Return Now
        End If

        ' A non-empty return from BPArtikel_Append counts as failure, and the article is not
        ' filled in.
        If BPArtikel_Append() <> "" Then
            Return Now
        End If

        BPARTIKEL_ARTNR.Text = SachSuchbegriff
        BPArtikel.Fields("Bez1").Text = "TESTARTIKEL VON DER COM APPLIKATION UM DIE UHRZEIT VOM SERVER ZU TESTEN."

        Try
            BPArtikel.Post()
        Catch ex As Exception
            Meldung = "Beim Anlegen eines Testartikels im " & BPProgrammversion & " gab es einen Fehler: " & ex.Message
            Protokoll.WriteErrorEntry("BPUhrzeitCheck: " & Meldung)
            Return Now
        End Try

        Dim ExistenteUhrzeit As DateTime
        'Uhrzeit auslesen
        Try
            ' If LTZAEND is DBNull, the date 1900-01-01 is kept and later returned without Fehler
            ' being set.
            ExistenteUhrzeit = DateNOTDBNull(BPArtikel.Fields("LTZAEND").Value, New Date(1900, 1, 1))
        Catch ex As Exception
            Meldung = "Beim Auslesen des letzten Änderungsdatum von einem Testartikel ist ein Fehler aufgetreten:" & vbNewLine
            Meldung = Meldung & "ist evtl. die Einstellung: 'Unterstützung für die Suche und Sortierung nach letzter Datensatzänderung' über den DBManager nicht freigeschaltet? " & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry("BPUhrzeitCheck: " & Meldung)
            Fehler = True
        End Try

        ' Edit must succeed before Delete. Delete errors are swallowed, so the stamp can still be
        ' returned while the test article remains.
        If BPArtikel_Edit() <> "" Then
            Fehler = True
        Else
            Try
                BPArtikel.Delete()
            Catch ex As Exception

            End Try
        End If


        If Fehler Then
            Return Now
        Else
            Return ExistenteUhrzeit
        End If

    End Function

    ''' <summary>
    ''' Uppercases the term and replaces every character missing from the field's valid set with
    ''' "-", then removes all "-". The valid set is read once from field Suchbeg and cached.
    ''' Example: with letters and digits valid, "ab c!" becomes "AB-C-" and then "ABC". A "-" in the
    ''' input is removed even when the valid set contains it.
    ''' </summary>
    Public Function BPSuchbegriffARTIKEL(Suchbegriff As String) As String
        Dim Laenge As Integer
        Dim Zaehler As Integer
        Dim Zeichen As String
        Dim ValideZeichen As String = ""

        Suchbegriff = UCase(Suchbegriff)
        If BPValidChars_Artikel_Suchbeg = "" Then
            BPValidChars_Artikel_Suchbeg = CType(BPArtikel.Fields.Item("Suchbeg").FieldInfo, WelbeVex.AutoFieldInfo2).ValidChars
        End If

        'Suchzeichen mit möglichen Zeichen vergleichen, ungültige Zeichen entfernen
        Laenge = Len(Suchbegriff)
        For Zaehler = 1 To Laenge
            Zeichen = Mid(Suchbegriff, Zaehler, 1)
            If InStr(BPValidChars_Artikel_Suchbeg, Zeichen) = 0 Then
                Suchbegriff = Suchbegriff.Replace(Zeichen, "-")
            End If
        Next
        Suchbegriff = Replacestr(Suchbegriff, "-", "")
        BPSuchbegriffARTIKEL = Suchbegriff
    End Function


    ''' <summary>
    ''' Works on the current BPArtikel record, so the caller must first position it on the article.
    ''' BPArtnr is used only in messages and for the customer-warehouse lookup. The result is
    ''' Meldung text plus a quantity divided by the unit's divisor.
    ''' </summary>
    Public Function BPGetVerfuegbareMenge(BPArtnr As String, Optional KundenlagerEinbeziehen As Boolean = True) As Double
        Dim VerfMge As Double = 0
        Dim Einheitenmengenteiler As Double
        Dim Einheit As String = ""

        Meldung = ""
        Protokoll.WriteEntry("Verfügbare Menge: Artikelart: " & IntegerNotDBNull(BPARTIKEL_ARTIKELART.Value, 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: Fertigungsartikel: " & IntegerNotDBNull(BPArtikel.Fields("FertArtKz").Value, 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: SLiVerfMge: " & DoubleNOTDBNull((BPArtikel.Fields("SLiVerfMge").Value), 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: VerfMge: " & DoubleNOTDBNull((BPArtikel.Fields("VerfMge").Value), 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: Einheit: " & StringNOTDBNull(BPARTIKEL_EINH.Text, "").ToString, 10)

        ' Locking on BPArtikel serializes these field reads with other code that locks on the same
        ' object.
        SyncLock BPArtikel
            ' Stock-list case: Artikelart 1 and FertArtKz 0. It uses SLiVerfMge, minus
            ' SLiKBstLDMge when customer warehouses count. Every other article uses VerfMge, minus
            ' BPGetMengeInKundenLagern when customer warehouses count.
            If IntegerNotDBNull(BPARTIKEL_ARTIKELART.Value, 0) = 1 And (IntegerNotDBNull(BPArtikel.Fields("FertArtKz").Value, 0) = 0) Then 'Stücklistenartikel
                Meldung = "Bestandsprüfung: Der Artikel " & BPArtnr & " ist ein Stücklistenartikel."
                If KundenlagerEinbeziehen Then
                    Meldung = Meldung & vbNewLine & "Kundenlager einbeziehen."
                    VerfMge = DoubleNOTDBNull(BPArtikel.Fields("SLiVerfMge").Value, 0) - DoubleNOTDBNull(BPArtikel.Fields("SLiKBstLDMge").Value, 0)
                    If DoubleNOTDBNull(BPArtikel.Fields("SLiVerfMge").Value, 0) = 0 Then
                        Meldung = Meldung & vbNewLine & "Kein Lagerbestand für den Artikel: " & BPArtnr & " gefunden. Sind evtl. die Lager der Stücklistenartikel unterschiedlich?"
                    End If
                Else
                    Meldung = Meldung & vbNewLine & "Kundenlager nicht einbeziehen."
                    VerfMge = DoubleNOTDBNull(BPArtikel.Fields("SLiVerfMge").Value, 0)
                End If
                Meldung = Meldung & vbNewLine & "Verfügbar: " & VerfMge.ToString
            Else
                Meldung = "Bestandsprüfung: Der Artikel " & BPArtnr & " ist kein Stücklistenartikel. Direkt verfügbare Menge: " & DoubleNOTDBNull(BPArtikel.Fields("VerfMge").Value, 0).ToString
                If KundenlagerEinbeziehen Then
                    Meldung = Meldung & vbNewLine & "Kundenlager einbeziehen."
                    VerfMge = DoubleNOTDBNull(BPArtikel.Fields("VerfMge").Value, 0) - BPGetMengeInKundenLagern(BPArtnr)
                Else
                    Meldung = Meldung & vbNewLine & "Kundenlager nicht einbeziehen."
                    VerfMge = DoubleNOTDBNull(BPArtikel.Fields("VerfMge").Value, 0)
                End If
            End If
            Meldung = Meldung & vbNewLine & "Verfügbar: " & VerfMge.ToString
            Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
        End SyncLock

        SyncLock BPArtikel
            Einheit = StringNOTDBNull(BPARTIKEL_EINH.Text, "")
        End SyncLock
        ' The divisor table is reloaded when it is Nothing, or when it is empty while the unit
        ' table has records. Example: 120 available with divisor 12 gives 10. A unit missing from
        ' the table, or a stored divisor of 0, is treated as 1. The zero case is logged as an
        ' error.
        If Einheit <> "" Then
            If IsNothing(BPMandant_Einh_Mengenfaktor_Hash) Then
                BPMandant_Einh_MengenfaktorHash_Einlesen()
            End If
            If BPMandant_Einh_Mengenfaktor_Hash.Count = 0 And BPMandant_Einh.RecordCount > 0 Then
                BPMandant_Einh_MengenfaktorHash_Einlesen()
            End If

            Try
                Einheitenmengenteiler = CDbl(BPMandant_Einh_Mengenfaktor_Hash.Item(Einheit))
            Catch ex As Exception
                Meldung = "Mengenteiler kann für die Einheit: " & Einheit & " nicht gefunden werden. 1 wird angenommen."
                Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
                Einheitenmengenteiler = 1
            End Try

            If Einheitenmengenteiler = 0 Then
                Meldung = "Bei der Einheit: " & Einheit & " ist ein Mengenteiler von 0 hinterlegt - das darf nicht sein!"
                Protokoll.WriteErrorEntry("BPGetVerfuegbareMenge: " & Meldung)
                Einheitenmengenteiler = 1
            End If

            Try
                VerfMge /= Einheitenmengenteiler
            Catch ex As Exception
                VerfMge = 0
                Meldung = "Verfügbare Menge: " & VerfMge & "  /  Mengenteiler: " & Einheitenmengenteiler
                Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
            End Try
        Else
            Meldung = "Beim Artikel: " & BPArtnr & " ist keine Einheit hinterlegt!"
            Protokoll.WriteErrorEntry("BPGetVerfuegbareMenge: " & Meldung)
        End If

        If IsNumeric(VerfMge) = False Then
            Meldung = "Die Abfrage der verfügbaren Menge erzeugte einen Fehler: " & VerfMge.ToString()
            Protokoll.WriteErrorEntry("BPGetVerfuegbareMenge: " & Meldung)
            VerfMge = 0
        Else
            Meldung = "Verfügbare Menge: " & VerfMge.ToString
            Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
        End If

        ' Meldung keeps the last message built here as a side effect visible to other module code.
        Return VerfMge
    End Function
End Module
