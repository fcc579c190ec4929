' Writes a diagnostic dump of database records to the log (`Protokoll`). The table is picked by
' `Tabellenname`, and the record is found by its key value `Suchwert1`. Each branch follows the
' same steps: log a banner with code 999, move the table to `First`, select an index, call
' `SetKey`, assign the key field(s), then call `GotoKey`. If the seek misses, a MessageBox appears
' and the sub exits. If it hits, every field of the current row is logged with code 987, as a "V:"
' line from `Value` for numeric, date and byte types or a "T:" line from `Text` otherwise. The
' module-level table objects, their bound field variables and `Meldung` are shared state: this sub
' overwrites `Meldung` and leaves each table's cursor and selected index changed for later
' callers.
Imports WelbeVex

Imports FirebirdSql.Data.FirebirdClient
Imports ChilkatDotNet47

Partial Module mdlBPNext


    ''' <summary>
    ''' `Suchwert1` is always passed as a string. The DOKUMENTE branch converts it with `CInt`, so a
    ''' non-numeric value throws there. SEPAMANDATE ignores it, and VORGANGARTEN, VORGANGARCHIV and
    ''' any other value do nothing at all.
    ''' </summary>
    Sub BPReadAllValues(Tabellenname As BPTabellenname_Auswahl, Suchwert1 As String)

        ' This loop variable is reused by every branch and by the nested loops in ADRESSEN; each
        ' `For Each` reassigns it.
        Dim BPFeld As IAutoField

        Select Case Tabellenname


            Case BPTabellenname_Auswahl.ARTIKEL

                ' `Meldung` is not declared in this sub, so building the banner here overwrites a
                ' value shared with the rest of the module.
                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     ARTIKEL     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                ' The order matters. The field assignment made after `SetKey` supplies the search
                ' value, and `GotoKey` then seeks it on the index selected just before.
                BPArtikel.First()
                BPArtikel.Indices("Nr").Select()
                BPArtikel.SetKey
                BPARTIKEL_ARTNR.AsString = Suchwert1
                ' On a miss, only the banner has been written; the MessageBox then blocks until
                ' the user closes it.
                If Not BPArtikel.GotoKey() Then
                    MessageBox.Show("Der Artikel kann nicht gefunden werden.")
                    Exit Sub
                End If

                ' The empty Catch swallows any exception per field, so one unreadable field does
                ' not stop the dump. Branches without this Try, such as ARTIKELLIEFERANTEN,
                ' ADRESSEN and VORGANG, let such an exception escape the sub.
                For Each BPFeld In BPArtikel.Fields()
                    Try
                        ' The field type name is upper-cased before matching. For example, a type
                        ' printing as "Float" becomes "FLOAT" and is logged through
                        ' `Value.ToString`, while any type not in the list is logged through
                        ' `Text`.
                        Select Case BPFeld.FieldType.ToString.ToUpper
                            Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                ' The field is looked up again by name rather than read through
                                ' `BPFeld`; the log code 987 marks field lines, and 999 marks
                                ' banners and separators.
                                Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPArtikel.Fields(BPFeld.Name).Value, Object).ToString, 987)
                            Case Else
                                Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPArtikel.Fields(BPFeld.Name).Text, 987)
                        End Select

                    Catch ex As Exception
                    End Try

                Next

            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                ' Only this banner includes the search value, so the log shows which category was
                ' requested.
                Meldung = Meldung + "**     ARTIKELKATEGORIEN  (" & Suchwert1 & ")   **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPArtikelkategorien.First()
                BPArtikelkategorien.Indices("Nr").Select()
                BPArtikelkategorien.SetKey
                ' The key is assigned through the field collection by name, since no bound field
                ' variable is used for this table.
                BPArtikelkategorien.Fields("Nr").AsString = Suchwert1

                If Not BPArtikelkategorien.GotoKey() Then
                    MessageBox.Show("Die Artikelkategorie kann nicht gefunden werden.")
                    Exit Sub
                End If

                For Each BPFeld In BPArtikelkategorien.Fields()
                    Try
                        Select Case BPFeld.FieldType.ToString.ToUpper
                            Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPArtikelkategorien.Fields(BPFeld.Name).Value, Object).ToString, 987)
                            Case Else
                                Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPArtikelkategorien.Fields(BPFeld.Name).Text, 987)
                        End Select

                    Catch ex As Exception
                    End Try

                Next

            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     ARTIKELLIEFERANTEN     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPArtikelLieferanten.First()
                BPArtikelLieferanten.Indices("ArtNrAdrNr").Select
                BPArtikelLieferanten.SetKey
                BPArtikelLieferanten_ArtNr.AsString = Suchwert1
                ' With `KeyFieldCount` 1, only the first field of the compound index `ArtNrAdrNr`
                ' takes part in the seek. `GotoKey` therefore lands on one supplier row of the
                ' article, and only that row is dumped.
                BPArtikelLieferanten.KeyFieldCount = 1
                If Not BPArtikelLieferanten.GotoKey() Then
                    MessageBox.Show("Der Artikel kann nicht gefunden werden.")
                    Exit Sub
                End If

                For Each BPFeld In BPArtikelLieferanten.Fields()
                    Select Case BPFeld.FieldType.ToString.ToUpper
                        Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                            Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPArtikelLieferanten.Fields(BPFeld.Name).Value, Object).ToString, 987)
                        Case Else
                            Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPArtikelLieferanten.Fields(BPFeld.Name).Text, 987)
                    End Select


                Next

            Case BPTabellenname_Auswahl.KONTAKTEARCHIV

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     Kontaktearchiv     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPKontakteArchiv.First()
                BPKontakteArchiv.Indices("Nr").Select
                BPKontakteArchiv.SetKey
                BPKontakteArchiv.Fields("Nr").AsString = Suchwert1
                ' `KeyFieldCount` is restricted to 1 here as well, so the seek matches on `Nr`
                ' alone.
                BPKontakteArchiv.KeyFieldCount = 1
                If Not BPKontakteArchiv.GotoKey() Then
                    MessageBox.Show("Der Kontaktearchiv Eintrag kann nicht gefunden werden.")
                    Exit Sub
                End If

                For Each BPFeld In BPKontakteArchiv.Fields()
                    Try
                        Select Case BPFeld.FieldType.ToString.ToUpper
                            Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPKontakteArchiv.Fields(BPFeld.Name).Value, Object).ToString, 987)
                            Case Else
                                Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPKontakteArchiv.Fields(BPFeld.Name).Text, 987)
                        End Select
                    Catch ex As Exception
                    End Try


                Next

            ' ADRESSEN dumps three levels: the address itself, every `Anschrift` of that address,
            ' and for each `Anschrift` its `Ansprechpartner` rows. The "ADR", "ANS" and "ASP"
            ' prefixes tell them apart in the log.
            Case BPTabellenname_Auswahl.ADRESSEN

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     ADRESSEN     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPAdressen.First()
                BPAdressen.Indices("Nr").Select()
                BPAdressen.SetKey
                BPAdressen_AdrNr.AsString = Suchwert1
                If Not BPAdressen.GotoKey() Then
                    MessageBox.Show("Die Adresse kann nicht gefunden werden.")
                    Exit Sub
                End If

                For Each BPFeld In BPAdressen.Fields()
                    Select Case BPFeld.FieldType.ToString.ToUpper
                        Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                            Protokoll.WriteEntry("ADR V: " & BPFeld.Name & " - " & CType(BPAdressen.Fields(BPFeld.Name).Value, Object).ToString, 987)
                        Case Else
                            Protokoll.WriteEntry("ADR T: " & BPFeld.Name & " - " & BPAdressen.Fields(BPFeld.Name).Text, 987)
                    End Select


                Next

                ' The index `AdrNrAnsNr` with `KeyFieldCount` 1 positions the cursor on the first
                ' `Anschrift` whose `AdrNr` equals `Suchwert1`.
                BPAnschriften.First()
                BPAnschriften.Indices("AdrNrAnsNr").Select
                BPAnschriften.SetKey
                BPAnschriften_AdrNr.AsString = Suchwert1
                BPAnschriften.KeyFieldCount = 1
                ' A missing `Anschrift` exits the sub after the address fields have already been
                ' logged.
                If Not BPAnschriften.GotoKey() Then
                    MessageBox.Show("Anschrift kann nicht gefunden werden")
                    Exit Sub
                End If

                ' The loop relies on the index order keeping all rows of one `AdrNr` together, and
                ' stops at the first row with another `AdrNr` or at `Eof`. `And` evaluates both
                ' operands, so `AdrNr.Text` is read even when `Eof` is true.
                While BPAnschriften_AdrNr.Text = Suchwert1 And BPAnschriften.Eof = False


                    Protokoll.WriteEntry(" - Anschrift Nr: " & BPAnschriften_AnsNr.Text & " ------------------", 999)

                    For Each BPFeld In BPAnschriften.Fields()
                        Select Case BPFeld.FieldType.ToString.ToUpper
                            Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                Protokoll.WriteEntry("ANS V: " & BPFeld.Name & " - " & CType(BPAnschriften.Fields(BPFeld.Name).Value, Object).ToString, 987)
                            Case Else
                                Protokoll.WriteEntry("ANS T: " & BPFeld.Name & " - " & BPAnschriften.Fields(BPFeld.Name).Text, 987)
                        End Select


                    Next


                    ' The contact table is re-sought for every `Anschrift`. This moves only
                    ' `BPAnsprechpartner`, so the outer cursor on `BPAnschriften` stays where it
                    ' is.
                    BPAnsprechpartner.First()
                    BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select
                    BPAnsprechpartner.SetKey
                    BPAnsprechpartner_AdrNr.AsString = Suchwert1
                    ' This is the second key field, taken from the current `Anschrift`. With
                    ' `KeyFieldCount` 2, an address "1000" with `Anschrift` 2 seeks the key
                    ' ("1000", 2).
                    BPAnsprechpartner_AnsNr.AsInteger = BPAnschriften_AnsNr.Value
                    BPAnsprechpartner.KeyFieldCount = 2
                    ' The result of `GotoKey` is ignored; the While condition below decides
                    ' whether the current row belongs to this `Anschrift`.
                    BPAnsprechpartner.GotoKey()

                    ' This condition continues while the contact row still has the same `AdrNr`
                    ' and `AnsNr`. Both `AnsNr` values pass through `IntegerNotDBNull` with the
                    ' same fallback 0 before being compared.
                    While BPAnsprechpartner.Eof = False And BPAnsprechpartner_AdrNr.Text = Suchwert1 And IntegerNotDBNull(BPAnsprechpartner_AnsNr.Value, 0) = IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0)

                        Protokoll.WriteEntry(" - Ansprechpartner Nr: " & BPAnsprechpartner_AspNr.Value.ToString & " ------------------", 999)
                        For Each BPFeld In BPAnsprechpartner.Fields()
                            Select Case BPFeld.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("ASP V: " & BPFeld.Name & " - " & CType(BPAnsprechpartner.Fields(BPFeld.Name).Value, Object).ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("ASP T: " & BPFeld.Name & " - " & BPAnsprechpartner.Fields(BPFeld.Name).Text, 987)
                            End Select
                        Next
                        ' Without this `Next`, the condition would never change and the loop would
                        ' repeat the same contact forever.
                        BPAnsprechpartner.Next
                    End While

                    ' This advances to the next `Anschrift`; the outer While then checks whether
                    ' it still belongs to the same address.
                    BPAnschriften.Next
                End While

            Case BPTabellenname_Auswahl.VORGANG


                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     VORGANG     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPVorgang.First()
                ' The index `BelegNr` is used with its full key, so exactly the matching `Vorgang`
                ' row is dumped.
                BPVorgang.Indices("BelegNr").Select
                BPVorgang.SetKey
                BPVorgang_BelegNr.AsString = Suchwert1
                If Not BPVorgang.GotoKey Then
                    MessageBox.Show("Der Vorgang kann nicht gefunden werden.")
                    Exit Sub
                End If
                For Each BPFeld In BPVorgang.Fields()
                    Select Case BPFeld.FieldType.ToString.ToUpper
                        Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                            Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPVorgang.Fields(BPFeld.Name).Value, Object).ToString, 987)
                        Case Else
                            Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPVorgang.Fields(BPFeld.Name).Text, 987)
                    End Select
                Next

            Case BPTabellenname_Auswahl.DOKUMENTE

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     Dokumente     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPDokumente.First()
                BPDokumente.Indices("ID").Select
                BPDokumente.SetKey
                ' The `ID` key is an integer. `CInt` converts the search string, so a non-numeric
                ' `Suchwert1` throws before any seek happens.
                BPDokumente.Fields("ID").AsInteger = CInt(Suchwert1)
                If Not BPDokumente.GotoKey Then
                    MessageBox.Show("Das Dokument kann nicht gefunden werden.")
                    Exit Sub
                End If
                For Each BPFeld In BPDokumente.Fields()
                    Select Case BPFeld.FieldType.ToString.ToUpper
                        Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                            Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPDokumente.Fields(BPFeld.Name).Value, Object).ToString, 987)
                        Case Else
                            Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPDokumente.Fields(BPFeld.Name).Text, 987)
                    End Select
                Next

            ' Unlike the other branches, no banner is written before the seek; instead a banner is
            ' logged for each position inside the loop.
            Case BPTabellenname_Auswahl.VORGANGPOSITION

                BPVorgangPosition.First()
                BPVorgangPosition.Indices("Nr").Select
                BPVorgangPosition.SetKey
                BPVorgangposition_Belegnr.AsString = Suchwert1
                ' With `KeyFieldCount` 1, the seek matches only `Belegnr` and lands on the first
                ' position of that document.
                BPVorgangPosition.KeyFieldCount = 1
                If Not BPVorgangPosition.GotoKey Then
                    MessageBox.Show("Die Vorgangposition kann nicht gefunden werden.")
                    Exit Sub
                End If

                ' All positions of the document are walked in index order until `Belegnr` changes
                ' or `Eof` is reached.
                While BPVorgangposition_Belegnr.AsString = Suchwert1 And BPVorgangPosition.Eof = False

                    Meldung = vbNewLine & vbNewLine & vbNewLine
                    Meldung = Meldung + "----------------------------------------" & vbNewLine
                    Meldung = Meldung + "**     VORGANGPOSITION     **" & vbNewLine
                    Meldung = Meldung + "----------------------------------------" & vbNewLine
                    Protokoll.WriteEntry(Meldung, 999)

                    For Each BPFeld In BPVorgangPosition.Fields()
                        Select Case BPFeld.FieldType.ToString.ToUpper
                            Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPVorgangPosition.Fields(BPFeld.Name).Value, Object).ToString, 987)
                            Case Else
                                Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPVorgangPosition.Fields(BPFeld.Name).Text, 987)
                        End Select

                    Next
                    ' Advancing here is required, or the same position would be logged forever.
                    BPVorgangPosition.Next()

                End While

            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     VORGANGPOSITIONARCHIV     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPVorgangpositionArchiv.First()
                BPVorgangpositionArchiv.Indices("Nr").Select
                BPVorgangpositionArchiv.SetKey
                BPVorgangpositionArchiv_Belegnr.AsString = Suchwert1
                BPVorgangpositionArchiv.Fields("ZeilenNr").AsInteger = 1
                If Not BPVorgangpositionArchiv.GotoKey Then
                    MessageBox.Show("Die VORGANGPOSITIONARCHIV kann nicht gefunden werden.")
                    Exit Sub
                End If

                For Each BPFeld In BPVorgangpositionArchiv.Fields()
                    Select Case BPFeld.FieldType.ToString.ToUpper
                        Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                            Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPVorgangpositionArchiv.Fields(BPFeld.Name).Value, Object).ToString, 987)
                        Case Else
                            Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPVorgangpositionArchiv.Fields(BPFeld.Name).Text, 987)
                    End Select
                Next


            Case BPTabellenname_Auswahl.SEPAMANDATE

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     SEPAMandate     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                ' No seek is done here: every SEPA mandate in the table is logged from `First` to
                ' `Eof`, regardless of `Suchwert1`.
                BPSepaMandate.First()
                While BPSepaMandate.Eof = False
                    For Each BPFeld In BPSepaMandate.Fields()
                        Select Case BPFeld.FieldType.ToString.ToUpper
                            Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                Protokoll.WriteEntry("SEPA V: " & BPFeld.Name & " - " & CType(BPSepaMandate.Fields(BPFeld.Name).Value, Object).ToString, 987)
                            Case Else
                                Protokoll.WriteEntry("SEPA T: " & BPFeld.Name & " - " & BPSepaMandate.Fields(BPFeld.Name).Text, 987)
                        End Select
                    Next
                    ' The cursor moves before the separator is written, so the separator follows
                    ' the record just logged.
                    BPSepaMandate.Next
                    Protokoll.WriteEntry("------------------------------------------", 999)
                End While

            Case BPTabellenname_Auswahl.LAGER

                Meldung = vbNewLine & vbNewLine & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Meldung = Meldung + "**     Lager     **" & vbNewLine
                Meldung = Meldung + "----------------------------------------" & vbNewLine
                Protokoll.WriteEntry(Meldung, 999)

                BPLager.First()

                BPLager.Indices("ArtNrLagNr").Select
                BPLager.SetKey
                BPLager_ArtNR.AsString = Suchwert1
                ' The index `ArtNrLagNr` restricted to its first key field lands on one storage
                ' row of the article, and only that row is dumped.
                BPLager.KeyFieldCount = 1
                If Not BPLager.GotoKey() Then
                    MessageBox.Show("Kann kein Lager finden.")
                    Exit Sub
                End If
                For Each BPFeld In BPLager.Fields()
                    Select Case BPFeld.FieldType.ToString.ToUpper
                        Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                            Protokoll.WriteEntry("V: " & BPFeld.Name & " - " & CType(BPLager.Fields(BPFeld.Name).Value, Object).ToString, 987)
                        Case Else
                            Protokoll.WriteEntry("T: " & BPFeld.Name & " - " & BPLager.Fields(BPFeld.Name).Text, 987)
                    End Select


                Next

            ' VORGANGARTEN, VORGANGARCHIV and any unlisted table write nothing to the log and show
            ' no message.
            Case BPTabellenname_Auswahl.VORGANGARTEN

            Case BPTabellenname_Auswahl.VORGANGARCHIV

            Case Else

        End Select
    End Sub

End Module
