' Helpers that prepare values for the business software's datasets and record its structure in the
' protocol. BPBildnameKorrektur turns free text into file-safe image names, and
' BPAdrSuchbegriffKorrektur builds an uppercase address search term, optionally following flag
' bits read from the mandant parameters. BPBuchungskonto_Anlegen finds or creates an account in
' the shared BPKontenplan dataset. BPSetSatzDatum_Now restamps the current article record. The
' remaining routines write dataset, field and index metadata into Protokoll at debug level. The
' routines share module-level state, including Meldung, the positioned datasets and the cached
' valid-character string.
Imports System.Collections.Generic
Imports System.Linq
Imports BPWin = PureComponents.EntrySet
Imports BPFolderBrowserDialog = PureComponents.BrowseForFolder.FolderBrowserDialog
Imports WelbeVex
Imports Minodor.mdlBPNext.BPSuchbegriffBildung

Imports System.Data
Imports System.Windows.Forms
Imports Minodor.mdlBPNext.BPTabellenname_Auswahl

Partial Module mdlBPNext

    ''' <summary>
    ''' Cleans the name in three passes: delete or transliterate known characters, turn any
    ''' character outside the whitelist into "-", then reduce doubled hyphens. Example with
    ''' PunktErlaubt False: "Größe (rot).jpg" loses its brackets and becomes "Groesse_rot.jpg", and
    ''' the dot then becomes "-", giving "Groesse_rot-jpg". With PunktErlaubt True the result stays
    ''' "Groesse_rot.jpg".
    ''' </summary>
    Public Function BPBildnameKorrektur(Bildname As String, Optional PunktErlaubt As Boolean = False) As String
        Dim j As Integer
        Dim Gueltig As String
        Dim testChar As String

        ' Empty input is returned unchanged. Bildname must not be Nothing, because .Length is read
        ' first.
        If Bildname.Length = 0 Then
            Return Bildname
        End If

        Bildname = Bildname.Replace("/", "")
        Bildname = Bildname.Replace("\", "")
        Bildname = Bildname.Replace(":", "")
        Bildname = Bildname.Replace("*", "")
        Bildname = Bildname.Replace("?", "")
        Bildname = Bildname.Replace("""", "")
        Bildname = Bildname.Replace("<", "")
        Bildname = Bildname.Replace(">", "")
        Bildname = Bildname.Replace("|", "")
        Bildname = Bildname.Replace("(", "")
        Bildname = Bildname.Replace(")", "")
        Bildname = Bildname.Replace(",", "")
        Bildname = Bildname.Replace("+", "")
        Bildname = Bildname.Replace("&", "")
        Bildname = Bildname.Replace("[", "")
        Bildname = Bildname.Replace("]", "")
        Bildname = Bildname.Replace("^", "")
        Bildname = Bildname.Replace("~", "")
        ' CR and LF are deleted here so that line breaks disappear instead of reaching the
        ' whitelist pass as "-".
        Bildname = Bildname.Replace(ControlChars.Cr, "")
        Bildname = Bildname.Replace(ControlChars.Lf, "")
        ' Umlauts, ß, superscripts and µ are spelled out before the whitelist check, which would
        ' otherwise turn each of them into "-".
        Bildname = Bildname.Replace("ü", "ue")
        Bildname = Bildname.Replace("ö", "oe")
        Bildname = Bildname.Replace("ä", "ae")
        Bildname = Bildname.Replace("Ü", "UE")
        Bildname = Bildname.Replace("Ö", "OE")
        Bildname = Bildname.Replace("Ä", "AE")
        Bildname = Bildname.Replace("ß", "ss")
        Bildname = Bildname.Replace("²", "2")
        Bildname = Bildname.Replace("³", "3")
        Bildname = Bildname.Replace("µ", "micro")
        Bildname = Bildname.Replace("'", "")
        ' Spaces become underscores, and the following Replacestr call reduces the doubled
        ' underscores this can produce.
        Bildname = Bildname.Replace(" ", "_")
        Bildname = Replacestr(Bildname, "__", "_")

        'Die Bildnamen die Punkte als Endung hatten und mehrere Punkte enthalten, werden
        'In Imagefactory durch _ ersetzt, wir müssen dies hier auch beachten, um die
        'angezeigten Bilder richtig zu iterieren
        'GGFD <- Hier ein "." wobei "." nicht als Dateiende gilt
        'GgfD.Jpg
        'oder GgfD.800x600.jpg -> Dann gilt das letzte "." als Dateiende
        If PunktErlaubt Then
            Gueltig = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz._-"
        Else
            Gueltig = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_-"
        End If

        ' Each invalid character is replaced one for one, so the length read once at loop start
        ' stays correct. String.Replace also fixes every later occurrence of the same character in
        ' one step.
        For j = 1 To Len(Bildname)
            testChar = Mid$(Bildname, j, 1)
            If InStr(Gueltig, testChar) = 0 Then
                Bildname = Bildname.Replace(testChar, "-")
            End If
        Next

        ' Neighbouring invalid characters each became "-", and this call reduces such runs.
        Bildname = Replacestr(Bildname, "--", "-")

        Return Bildname
    End Function

    ''' <summary>
    ''' Only ARTIKEL is handled, and any other table returns True without doing anything. The
    ''' original creation date and creator are read before editing and passed back through
    ''' SetSatzDatum. The change date is set to one hour before now with the tag "COM".
    ''' </summary>
    Public Function BPSetSatzDatum_Now(Tab As BPTabellenname_Auswahl) As Boolean
        Dim myEDatum As Date
        Dim myADatum As Date
        Dim myEBez As String

        Select Case Tab
            Case ARTIKEL
                myEDatum = CDate(mdlbpkonstArtikel.BPArtikel.Fields("ErstDat").Value)
                myADatum = DateAdd(DateInterval.Hour, -1, Now)
                myEBez = mdlbpkonstArtikel.BPArtikel.Fields("ErstBzr").Text

                ' A non-empty return from BPArtikel_Edit ends the call with False before any value
                ' is written.
                If mdlbpkonstArtikel.BPArtikel_Edit() <> "" Then
                    Return False
                End If

                'Alter EDatum wird als Wert übergeben und Alter ADatum wird gesetzt.
                mdlbpkonstArtikel.BPArtikel.SetSatzDatum(myEDatum, myEBez, myADatum, "COM")
                ' A failed Post is cancelled so the article dataset leaves edit mode. The function
                ' still returns True in that case.
                Try
                    mdlbpkonstArtikel.BPArtikel.Post()
                Catch ex As Exception
                    mdlbpkonstArtikel.BPArtikel.Cancel()
                End Try


        End Select

        Return True
    End Function

    ''' <summary>
    ''' Writes the dataset header, then each field, then each index with its fields, then recurses
    ''' into nested datasets with two more spaces of indentation. Calculated fields get a "*" before
    ''' their name, and fields are suffixed " +" when CanAccess is true and " /" otherwise.
    ''' </summary>
    Public Sub WriteDataSetInfo2Protocol(aSpaces As String, aDataSetInfo As AutoDataSetInfo, aName As String)
        Dim myField As AutoFieldInfo
        Dim myIndex As AutoIndexInfo
        Dim myIndexField As AutoFieldInfo
        Dim myNestedDataset As AutoDataSetInfo
        Dim Readable As String

        Try
            Meldung = aSpaces & aName & aDataSetInfo.Name & " - " & aDataSetInfo.Bez
            Protokoll.WriteEntry(Meldung, ProtkollTraceLevel.Debug)


            For Each myField In aDataSetInfo.Fields
                If myField.CanAccess = True Then
                    Readable = " +"
                Else
                    Readable = " /"
                End If
                If myField.IsCalcField = True Then
                    Meldung = aSpaces & "  Field: *" & myField.Name & " - " & myField.Info & " (" & myField.FieldType & ")" & Readable
                Else
                    Meldung = aSpaces & "  Field: " & myField.Name & " - " & myField.Info & " (" & myField.FieldType & ")" & Readable
                End If
                Protokoll.WriteEntry(Meldung, ProtkollTraceLevel.Debug)
            Next

            For Each myIndex In aDataSetInfo.Indices
                Meldung = aSpaces & "  Index: " & myIndex.Name & " - " & myIndex.Info
                Protokoll.WriteEntry(Meldung, ProtkollTraceLevel.Debug)

                For Each myIndexField In myIndex.IndexFields
                    Meldung = aSpaces & "    IndexField:" & myIndexField.Name & " - " & myIndexField.Info
                    Protokoll.WriteEntry(Meldung, ProtkollTraceLevel.Debug)
                Next
            Next

            For Each myNestedDataset In aDataSetInfo.NestedDataSets
                ' Each recursive call has its own Try. An error inside a nested dataset is logged
                ' there, and the parent continues with its remaining nested datasets.
                WriteDataSetInfo2Protocol("  " & aSpaces, myNestedDataset, "NestedDataSet: ")
            Next
        Catch ex As Exception
            Meldung = "ein Fehler ist aufgetreten beim Versuch die Datenfelder in das Protokoll zu schreiben: " & ex.Message
            Protokoll.WriteErrorEntry("WriteDataSetInfo2Protocol: " & Meldung)
        End Try
    End Sub
    ''' <summary>
    ''' Dumps every dataset known to BPapp, writing an empty protocol line after each one as a
    ''' separator. Exceptions are swallowed without any protocol entry.
    ''' </summary>
    Public Sub WriteDatasetsinfo2Protokoll()
        Dim myDatasetInfo As WelbeVex.AutoDataSetInfo

        Try

            For Each myDatasetInfo In BPapp.DataSetInfos
                WriteDataSetInfo2Protocol("", myDatasetInfo, "DataSet: ")
                Meldung = ""
                Protokoll.WriteEntry(Meldung, ProtkollTraceLevel.Debug)
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the address search term from the company, or failing that from last name followed by
    ''' first name. The result is uppercased, HTML is stripped, characters outside the valid set are
    ''' dropped, and the term is cut to 25 characters.
    ''' </summary>
    Public Function BPAdrSuchbegriffKorrektur(BPSuchbegriffVorgabe As BPSuchbegriffBildung) As String
        Dim Ergebnis As String
        Dim Temp As String
        Dim SingleChar As String
        Dim i As Integer
        Dim Bildungsart As Byte

        ' The valid-character list is read from the field info only once, on the first call, and
        ' reused from the module variable afterwards.
        If BPValidChars_Adressen_Suchbeg = "" Then
            BPValidChars_Adressen_Suchbeg = BPAdressen_Suchbeg.FieldInfo.ValidChars
        End If

        ' With Bildungaus = 0 the mandant parameters are not consulted at all, and all spaces are
        ' removed.
        If BPSuchbegriffVorgabe.Bildungaus = 0 Then
            If StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                Temp = BPSuchbegriffVorgabe.Company
            Else
                Temp = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
            End If
            Temp = UCase(StripHTML(Temp))
            Temp = Temp.Replace(" ", "")
        Else
            ' Both mandant datasets are moved to their first record. The byte at index 1 of the
            ' "Prm" array is then used as a flag set.
            BPMandant.First()
            BPMandant_AdrP.First()
            Bildungsart = CByte(CType(BPMandant_AdrP.Fields("Prm").Value, Array).GetValue(1))
            ' Flag 4 keeps word separation. For a company, the words WO, DER, DIE, DAS and UND are
            ' dropped; because the text is already uppercase, "und" is caught as well. Example:
            ' "Müller und Söhne" becomes "MÜLLER SÖHNE".
            If (Bildungsart And 4) = 4 Then
                'vordere Wörter bei Adresse
                'unter Berücksichtigung der Vorgaben
                If StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                    Temp = BPSuchbegriffVorgabe.Company
                    Temp = UCase(StripHTML(Temp))
                    Temp = String.Join(" ", Temp.Split(" "c).Where(Function(w) Array.IndexOf({"WO", "DER", "DIE", "DAS", "UND"}, w) < 0)) '"WO", "DER", "DIE", "DAS" und "UND"
                Else
                    Temp = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname

                    Temp = UCase(StripHTML(Temp))
                    ' Last name and first name are joined without a space, so only spaces inside
                    ' them count. "Meier" and "Hans" give "MEIERHANS", which has no space;
                    ' InStrRev then returns 0 and Mid keeps the whole string.
                    Temp = Mid(Temp, InStrRev(Temp, " ") + 1)
                End If
                ' Flag 16 appends ", " and the city, which is not uppercased here. The character
                ' pass below still removes whatever the valid set excludes.
                If (Bildungsart And 16) = 16 Then
                    'Stadt soll angefügt werden
                    Dim aCity As String = StripHTML(BPSuchbegriffVorgabe.City)
                    Temp = Temp & ", " & aCity
                End If


            Else
                'Nichts vorne abscheiden
                If StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                    Temp = BPSuchbegriffVorgabe.Company
                Else
                    Temp = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
                End If

                Temp = UCase(StripHTML(Temp))
                Temp = Temp.Replace(" ", "")
            End If
        End If

        ' Invalid characters are first marked "-" one for one, which keeps the loop bound valid.
        ' The markers are then removed, so invalid characters vanish instead of showing up in the
        ' term.
        For i = 1 To Len(Temp)
            SingleChar = Mid$(Temp, i, 1)
            If InStr(BPValidChars_Adressen_Suchbeg, SingleChar) = 0 Then
                'Ungültige Sonderzeichen ersetzen
                Temp = Temp.Replace(SingleChar, "-")
            End If
        Next
        Temp = Replacestr(Temp, "-", "")
        ' Left returns shorter strings unchanged, so the term is at most 25 characters long.
        Ergebnis = Left(Temp, 25)
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Can be called again for the same account. An existing account only gets its empty search
    ''' term or description filled in, and the account number is returned. "FEHLER" is returned when
    ''' appending or posting a new account fails.
    ''' </summary>
    Public Function BPBuchungskonto_Anlegen(BPAdrNr As String, Suchbeg As String, Optional ReNa2 As String = "", Optional ReNa3 As String = "", Optional BktoNr As String = "") As String 'Muss problemlos mehrfach ausgeführt werden können!
        Dim myBez As String 'Für die Bezeichnung des Buchungskontos wird im Normalfall die 2. Rechnungszeile verwendet

        ' Without an explicit account number, the address number is used as the account number.
        If BktoNr.Trim = "" Then BktoNr = BPAdrNr
        Protokoll.WriteEntry("Das Buchungskonto der Adresse: " & BPAdrNr & " mit dem Suchbegriff: " & Suchbeg & " soll angelegt werden", ProtkollTraceLevel.Info)
        Suchbeg = Left(Suchbeg.Trim, BPKontenplan.Fields("Suchbeg").FieldInfo.Size)

        ReNa2 = Trim(ReNa2)
        ReNa3 = Trim(ReNa3)

        ' Both invoice lines are joined only when both are non-empty. If ReNa2 is empty, ReNa3 is
        ' ignored and the search term becomes the description. Example: "Firma X" and "Abt. Y"
        ' give "Firma X Abt. Y".
        If ReNa2 <> "" AndAlso ReNa3 <> "" Then
            ReNa2 = ReNa2 & " " & ReNa3
        End If
        If ReNa2 = "" Then ReNa2 = Suchbeg

        Try
            ' Description and search term are cut to the field sizes defined in the chart of
            ' accounts.
            myBez = Left(ReNa2, BPKontenplan.Fields("Bez").FieldInfo.Size)
        Catch ex As Exception
            myBez = ""
        End Try

        ' The dataset is positioned on its first record, and index "Nr" is selected before SetKey.
        ' KtoNr is then filled as the key value, so GotoKey searches by account number.
        BPKontenplan.First()
        BPKontenplan.Indices("Nr").Select()
        BPKontenplan.SetKey()
        BPKontenplan.Fields("KtoNr").AsString = BktoNr

        If BPKontenplan.GotoKey Then
            'Falls ein Konto-Datensatz gefunden wurde, Suchbegriff aktualisieren
            Try
                If StringNOTDBNull(BPKontenplan.Fields("Suchbeg").Text, "") = "" Then
                    'Nur eintragen, wenn leer, um die Erstbildung nicht zu überschreiben!
                    BPKontenplan.Edit()
                    BPKontenplan.Fields("Suchbeg").Text = Suchbeg
                    BPKontenplan.Post()
                End If
            Catch ex As Exception
                Protokoll.WriteErrorEntry("BPKontenplan Suchbeg editieren: " & ex.Message)
                BPKontenplan.Cancel()
            End Try
            'Falls ein Konto-Datensatz gefunden wurde, Bezeichnung aktualisieren
            Try
                If StringNOTDBNull(BPKontenplan.Fields("Bez").Text, "") = "" Then
                    'Nur eintragen, wenn leer, um die Erstbildung nicht zu überschreiben!
                    ReNa2 = Trim(ReNa2)
                    BPKontenplan.Edit()
                    BPKontenplan.Fields("Bez").Text = myBez
                    BPKontenplan.Post()
                End If
            Catch ex As Exception
                Protokoll.WriteErrorEntry("BPKontenplan Bez editieren: " & ex.Message)
            End Try


            BPBuchungskonto_Anlegen = BktoNr
            Protokoll.WriteEntry("Das Buchungskonto mit der Kontonummer: " & BktoNr & " existierte bereits", ProtkollTraceLevel.Info)
            Exit Function
        End If
        ' An empty string from BPKontenplan_Append counts as success, and any other value stops
        ' the routine with "FEHLER".
        If BPKontenplan_Append() = "" Then 'Konto anlegen
        Else
            BPBuchungskonto_Anlegen = "FEHLER"
            Protokoll.WriteEntry("Es gab einen Fehler beim Versuch ein neues Buchungskonto anzulegen (Appen Problem) - hier wird die Routine übersprungen.", ProtkollTraceLevel.Debug)
            Exit Function
        End If

        'Falls es keinen Konto-Datensatz gibt, anlegen!
        BPKontenplan.AutoSetSatzDatum = True
        BPKontenplan.Fields("KtoNr").Text = BktoNr
        BPKontenplan.Fields("Suchbeg").Text = Suchbeg 'Der Suchbegriff soll immer mit der Adresse überstimmen!!!
        BPKontenplan.Fields("Bez").Text = myBez

        ' These fixed values are set only on newly created accounts. An existing account keeps its
        ' own values.
        BPKontenplan.Fields("Stschl").Value = 254
        BPKontenplan.Fields("Sammelkz").AsBoolean = False
        BPKontenplan.Fields("EBBuchKz").AsBoolean = True
        BPKontenplan.Fields("KeineOpKz").AsBoolean = False
        BPKontenplan.Fields("Kategorie").AsInteger = CInt(&H8000200)


        Try
            BPKontenplan.Post()
            Protokoll.WriteEntryProcedure("Ein Kontenplan wurde mit der Kontonummer: " & BktoNr & " angelegt.", ProtkollTraceLevel.Debug)
            BPBuchungskonto_Anlegen = BktoNr
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch einen Kontenplan anzulegen für AdrNr: " & BktoNr & ControlChars.CrLf & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            ' A failed Post is cancelled so the shared BPKontenplan dataset does not remain in
            ' append mode.
            BPKontenplan.Cancel()
            BPBuchungskonto_Anlegen = "FEHLER"
        End Try

    End Function
    ''' <summary>
    ''' Maps the table selection to a dataset name, creates a fresh dataset from its info, and lists
    ''' each field with the " +" or " /" access marker. Table values not listed leave myTabName at
    ''' its initial value.
    ''' </summary>
    Public Sub BPFelder2Protokoll(Tabname As BPTabellenname_Auswahl)
        Dim myBPTabelle As AutoDataSet
        Dim myFeld As AutoField
        Dim myReadable As String
        Dim myTabName As String = ""
        Protokoll.WriteEntry("-------------------------------------------------", ProtkollTraceLevel.Debug)

        Select Case Tabname
            Case ARTIKEL
                myTabName = "Artikel"
            Case ADRESSEN
                myTabName = "Adressen"
            Case ANSCHRIFTEN
                myTabName = "Anschriften"
            Case ANSPRECHPARTNER
                myTabName = "Ansprechpartner"
            Case ARTIKELKATEGORIEN
                myTabName = "Artikelkategorien"
            Case ARTIKELLIEFERANTEN
                myTabName = "Artikellieferanten"
            Case ARTIKELSTUECKLISTE
                myTabName = "ARTIKELSTUECKLISTE"
            Case ARTIKELZUSAETZE
                myTabName = "ARTIKELZUSAETZE"
            Case DOKUMENTE
                myTabName = "DOKUMENTE"
            Case LAGER
                myTabName = "LAGER"
            Case LAGERBESTAND
                myTabName = "LAGERBESTAND"
            Case MANDANT
                myTabName = "MANDANT"
            Case VORGANG
                myTabName = "VORGANG"
            Case VORGANGPOSITION
                myTabName = "VORGANGPOSITION"
        End Select

        Try
            myBPTabelle = BPapp.DataSetInfos(myTabName).CreateDataSet()
        Catch ex As Exception
            Meldung = "Die Tabelle: " & myTabName & " kann nicht initialisiert werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub
        End Try

        ' The uppercase table name is recorded only after CreateDataSet succeeded, because a
        ' failure exits the routine earlier.
        BPTabelleInitialisiert.Add(myTabName.ToUpper())

        Protokoll.WriteEntry("", ProtkollTraceLevel.Debug)
        Protokoll.WriteEntry("DATENFELDER TABELLE " & myTabName.ToUpper, ProtkollTraceLevel.Debug)
        Protokoll.WriteEntry("", ProtkollTraceLevel.Debug)


        Protokoll.WriteEntry("-------------------------------------------------", ProtkollTraceLevel.Debug)

        For Each myFeld In myBPTabelle.Fields
            If myFeld.CanAccess Then
                myReadable = " +"
            Else
                myReadable = " /"
            End If
            Protokoll.WriteEntry("  " & myFeld.Name & " - " & myFeld.Info & " (" & myFeld.FieldType & ")" & myReadable, ProtkollTraceLevel.Debug)
        Next
    End Sub

End Module
