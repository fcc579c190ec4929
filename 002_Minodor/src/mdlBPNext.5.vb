' Checks whether a named index may be used on one of the program's tables, and brackets record
' edits on the Artikel and Artikellieferanten tables with a transaction. The index check walks the
' table object's Indices collection and, for some tables, falls back to BPGetIndexSelName.
' BPStartTransaction must run before an edit: it sets the module-wide flag BPTransactionStarted.
' If the edit fails, BPAppendDataError reads that flag to choose between rolling back the
' transaction and cancelling the pending edit. Both transaction routines act only on Artikel and
' Artikellieferanten; other table selectors pass through without effect. Error text is built in
' the shared Meldung variable and written to Protokoll.
Partial Module mdlBPNext

#Region "Indizes freischalten"
    ' =============================================================================================
    Public Function BPIstIndexFreigeschaltet(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As Boolean
        ' Ergebnis starts False, so any table selector that has no Case below reports the index as
        ' not enabled without touching any table object.
        Dim Ergebnis As Boolean = False

        ' Every Case follows one pattern: it searches the table object's Indices by name and, on a
        ' hit, leaves the Select at once with True. If nothing matches, some tables ask
        ' BPGetIndexSelName for a name and count any non-empty answer as enabled. The rest end
        ' with False.
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ADRESSEN
                Try
                    ' Names are compared after ToLower on both sides, so the search ignores case.
                    ' For example, a requested "KundenNr" matches an index called "kundennr". If
                    ' BPAdressen or Indexname is Nothing, the access throws and the Catch below
                    ' handles it.
                    For Each ind As WelbeVex.AutoIndex In BPAdressen.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            ' Exit Select leaves the loop, the Try and the whole Select together.
                            ' It skips the fallback lookup and goes straight to Return with True.
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    ' A failure while reading the indices is logged only when Protokoll exists,
                    ' and it makes the result False. Exit Select then skips the fallback lookup,
                    ' so no exception from the search reaches the caller.
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Adressen: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                ' This runs only when no index of that name was found. Indexname is ByVal, so
                ' overwriting it with the lookup result does not change the caller's variable. Any
                ' non-empty string returned by BPGetIndexSelName makes the index count as enabled,
                ' and an empty string makes it False.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ADRESSEN, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                Try
                    For Each ind As WelbeVex.AutoIndex In BPAnschriften.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Anschriften: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ANSCHRIFTEN, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                Try
                    For Each ind As WelbeVex.AutoIndex In BPAnsprechpartner.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Ansprechpartner: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.ARTIKEL
                Try
                    For Each ind As WelbeVex.AutoIndex In BPArtikel.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Artikel: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.ABWARTIKELDATEN
                Try
                    For Each ind As WelbeVex.AutoIndex In BPAbwArtikelDaten.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle AbwArtikelDaten: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ABWARTIKELDATEN, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                Try
                    For Each ind As WelbeVex.AutoIndex In BPArtikelStueckliste.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle ArtikelStueckliste: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                ' ArtikelStueckliste has no fallback lookup, so a name missing from its indices
                ' yields False. Artikellieferanten, Artikelzusaetze, Dokumente, Lager,
                ' Lagerbestand, Vorgang, Vorgangarchiv and Warengruppen end the same way.
                Ergebnis = False
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                Try
                    For Each ind As WelbeVex.AutoIndex In BPArtikelkategorien.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Artikelkategorien: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                Try
                    For Each ind As WelbeVex.AutoIndex In BPArtikelLieferanten.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Artikellieferanten: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                Try
                    For Each ind As WelbeVex.AutoIndex In BPArtikelZusaetze.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Artikelzusaetze: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
            Case BPTabellenname_Auswahl.DOKUMENTE
                Try
                    For Each ind As WelbeVex.AutoIndex In BPDokumente.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Dokumente: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
            Case BPTabellenname_Auswahl.LAGER
                Try
                    For Each ind As WelbeVex.AutoIndex In BPLager.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Lager: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
            Case BPTabellenname_Auswahl.LAGERBESTAND
                ' Here a Lagerbestand table object that is not set is not treated as an error. The
                ' index then counts as enabled and no search is done, whatever name was passed.
                If IsNothing(BPLagerbestand) Then
                    Ergebnis = True
                    Exit Select
                End If
                Try
                    For Each ind As WelbeVex.AutoIndex In BPLagerbestand.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Lagerbestand: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
            Case BPTabellenname_Auswahl.MANDANT
                Try
                    For Each ind As WelbeVex.AutoIndex In BPMandant.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Mandant: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.MANDANT, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.VORGANG
                Try
                    For Each ind As WelbeVex.AutoIndex In BPVorgang.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Vorgang: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
            Case BPTabellenname_Auswahl.VORGANGARCHIV
                Try
                    For Each ind As WelbeVex.AutoIndex In BPVorgangarchiv.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Vorgangarchiv: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
            Case BPTabellenname_Auswahl.VORGANGPOSITION
                Try
                    For Each ind As WelbeVex.AutoIndex In BPVorgangPosition.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Vorgangposition: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITION, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                Try
                    For Each ind As WelbeVex.AutoIndex In BPVorgangpositionArchiv.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Vorgangpositionarchiv: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV, Indexname)
                If Indexname <> "" Then
                    Ergebnis = True
                Else
                    Ergebnis = False
                End If
            Case BPTabellenname_Auswahl.WARENGRUPPEN
                Try
                    For Each ind As WelbeVex.AutoIndex In BPWarengruppen.Indices
                        If ind.Name.ToLower = Indexname.ToLower Then
                            Ergebnis = True
                            Exit Select
                        End If
                    Next
                Catch ex As Exception
                    If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("Fehler beim Erkennen des Index: " & Indexname & " in der Tabelle Warengruppen: " & ex.Message)
                    Ergebnis = False
                    Exit Select
                End Try
                Ergebnis = False
        End Select

        ' Every path ends here with the value last assigned to Ergebnis, including the early exits
        ' through Exit Select from inside the loops and Catch blocks.
        Return Ergebnis
    End Function
#End Region

#Region "Transaktionen"
    ' =============================================================================================
    Public Function BPAppendDataError(ByVal Tabname As BPTabellenname_Auswahl,
                                      ByVal Fehlermeldung As String) As Boolean
        ' ---------------------------------------------------------------------------------------------
        ' Beschreibung: Sollte während einer Transaktion ein Fehler auftreten, dann wird die Funktion zwangsläufig 
        '               aufgerufen
        ' Erstellt am: 16.07.2019
        ' Änderungen: 
        ' ---------------------------------------------------------------------------------------------
        Dim Tabellenname As String
        ' Returns True when the caller may go on. It returns False when the user chose to stop or
        ' when the rollback itself threw. Which branch runs depends on BPTransactionStarted, which
        ' BPStartTransaction set before the edit began.
        Dim Ergebnis As Boolean = True

        ' The table name only feeds the message text. Any selector other than Artikel and
        ' Artikellieferanten appears as "???" in the message and log.
        Select Case Tabname
            Case BPTabellenname_Auswahl.ARTIKEL
                Tabellenname = "Artikel"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                Tabellenname = "Artikellieferanten"
            Case Else
                Tabellenname = "???"
        End Select

        If BPTransactionStarted = True Then
            ' Meldung is a shared module variable, so whatever it held before is replaced here.
            ' Other routines that read it later will see this error text.
            Meldung = "Ein Fehler ist aufgetreten beim Versuch einen Datensatz in der Tabelle: " & Tabellenname & " hinzuzufügen / zu editieren. Die Fehlermeldung lautet: " & vbNewLine
            Meldung += vbNewLine
            Meldung += Fehlermeldung & vbNewLine & vbNewLine
            Meldung += "Wenn Sie nun fortsetzen kann es zu falschen Datensätzen im " & BPProgrammversion & " kommen." & vbNewLine
            ' The text is logged before the closing question is appended, so the log entry holds
            ' the error without "Fortsetzen ?". Protokoll is used without a Nothing check in this
            ' routine, so it must exist whenever a transaction is open.
            Protokoll.WriteErrorEntry("FEHLER: " & Meldung)
            Meldung += "Fortsetzen ?"

            ' The default button is No (Button2), so pressing Enter stops processing. Only an
            ' explicit Yes keeps Ergebnis True.
            If MessageBox.Show(Meldung, "FEHLER!", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2, Nothing, False) = DialogResult.No Then
                Protokoll.WriteEntry("Abbruch wurde ausgewählt.", 999)
                Ergebnis = False
            End If

            ' The rollback runs whatever the user answered, and the answer only decides the return
            ' value. Only Artikel and Artikellieferanten are rolled back here; for any other table
            ' nothing is undone in this branch.
            Try
                Select Case Tabname
                    Case BPTabellenname_Auswahl.ARTIKEL
                        BPArtikel.Rollback()
                    Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                        BPArtikelLieferanten.Rollback()
                End Select
            Catch ex As Exception
                ' If Rollback throws, the message is written only to the log and not shown. The
                ' routine then returns False even when the user had answered Yes, and Meldung now
                ' holds the rollback error instead of the original one.
                Meldung = "Beim Versuch die Transaktion rückgängig zu machen ist ein Fehler aufgetreten, der es nicht möglich macht, das Programm weiterlaufen zu lassen. " & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("FEHLER: " & Meldung)
                Ergebnis = False
            End Try
        Else
            ' With no open transaction there is nothing to roll back, so the pending Artikel or
            ' Artikellieferanten edit is cancelled instead. The result stays True and the caller
            ' goes on. Other tables are left untouched.
            Select Case Tabname
                Case BPTabellenname_Auswahl.ARTIKEL
                    BPArtikel.Cancel()
                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                    BPArtikelLieferanten.Cancel()
            End Select
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Tries to open a transaction on the Artikel or Artikellieferanten table and records the
    ''' outcome in the module-wide BPTransactionStarted. BPAppendDataError later reads that flag for
    ''' the same table.
    ''' </summary>
    Public Function BPStartTransaction(ByVal Tabname As BPTabellenname_Auswahl) As Boolean
        ' ---------------------------------------------------------------------------------------------
        ' Beschreibung: Fordert eine Sperrung des aktuellen Datensatzes (falls eine Sequenz verwendet
        '               wird). Gesteuerte Variante um das auftauchende Popup bei der Schleife
        '               zu unterdrücken.
        ' Erstellt am: 21.06.2011
        ' Änderungen: 
        ' ---------------------------------------------------------------------------------------------
        BPTransactionStarted = False
        ' The flag was cleared just before this, so two cases leave BPTransactionStarted False: a
        ' selector without a Case, and a TryStartTransaction that returns False. Later errors on
        ' that table then take the Cancel path in BPAppendDataError instead of a rollback.
        Try

            Select Case Tabname
                Case BPTabellenname_Auswahl.ARTIKEL
                    ' The Boolean result of TryStartTransaction becomes the flag directly. If the
                    ' call throws, the assignment is skipped and control moves to the Catch.
                    BPTransactionStarted = BPArtikel.TryStartTransaction
                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                    BPTransactionStarted = BPArtikelLieferanten.TryStartTransaction
            End Select
            ' True only means that no exception occurred, not that a transaction is open. For
            ' example, if TryStartTransaction returns False, this still returns True, so a caller
            ' must test BPTransactionStarted to know whether a rollback is possible.
            Return True
        Catch ex As Exception
            ' An exception during the attempt leaves the flag False. The False return here is the
            ' only way this routine signals failure to its caller.
            BPTransactionStarted = False
            Return False
        End Try

    End Function

#End Region

End Module
