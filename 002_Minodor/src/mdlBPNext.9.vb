' Helper functions over WelbeVex table objects kept in module-level variables. One sets a flag bit
' in an article record's VarFlags field. One turns loosely typed database values into a Double
' with a fallback. Two work together to test whether a named field exists on a chosen table and to
' name that table in error messages. BPFieldExists probes a field by reading it, takes one
' exception text to mean the field is absent, and calls BPGetTabellenname only when it must log
' some other failure.
Imports WelbeVex

Partial Module mdlBPNext
    ''' <summary>
    ''' Sets bit 6 of VarFlags on the BPArtikel2 record whose "Nr" key equals BPArtNr, and only when
    ''' BPAnzahl_freigeschalteter_Artikelvarianten is above zero. Returns True only when it actually
    ''' wrote the record. A missing record, a zero counter or an already set bit all leave the table
    ''' untouched and return False.
    ''' </summary>
    Function BPCheckVarFlags_IndivSelektionen(BPArtNr As String) As Boolean

        ' Refreshes the shared field reference BPArtikel2_VarFlags, so later reads and writes
        ' through it in this method address the VarFlags field of BPArtikel2.
        BPArtikel2_VarFlags = BPArtikel2.Fields("VarFlags")

        Dim BPIstGeaendert As Boolean = False

        If BPAnzahl_freigeschalteter_Artikelvarianten > 0 Then
            ' The order matters: the "Nr" index must be active before SetKey, and the key value is
            ' written into the key buffer between SetKey and GotoKey. GotoKey then reports whether
            ' a matching record became current.
            BPArtikel2.Indices("Nr").Select()
            BPArtikel2.SetKey()
            BPArtikel2_ArtNr.AsString = BPArtNr
            If BPArtikel2.GotoKey() Then

                ' A null VarFlags counts as 0, so such a record ends up with VarFlags 64.
                Dim BPVarFlags As Integer = IntegerNotDBNull(BPArtikel2_VarFlags.Value, 0)
                ' Adding 64 below is only correct while IsBitSet reports bit 6 as clear. If the
                ' bit were already set, the addition would carry into a higher bit instead of
                ' leaving the value unchanged. Example: 5 becomes 69, and 69 is then skipped on
                ' later calls.
                If IsBitSet(BPVarFlags, 6) = False Then
                    ' The LtzAend value is read before Edit and handed to SetupLtzAendDat inside
                    ' the edit, before the flag changes and Post writes the record.
                    Dim BPLtzAendDat As Date = BPArtikel2.Fields("LtzAend").Value
                    BPArtikel2.Edit()
                    BPArtikel2.SetupLtzAendDat(BPLtzAendDat)
                    BPArtikel2_VarFlags.Value = BPVarFlags + 64
                    BPArtikel2.Post()

                    BPIstGeaendert = True

                End If

            End If
        End If

        Return BPIstGeaendert
    End Function
    ''' <summary>
    ''' Converts obj to Double. DBNull, Nothing and the empty string give StandardwertWennNull. An
    ''' AutoField is converted through its Value. Anything else goes through CDbl. A conversion that
    ''' throws also yields the default, so "abc" returns StandardwertWennNull rather than an error.
    ''' </summary>
    Function BPDoubleNOTDBNull(obj As Object, Optional StandardwertWennNull As Double = 0) As Double
        Try
            ' Or does not short-circuit, so both checks run. Neither can throw for any input.
            If IsDBNull(obj) = True Or IsNothing(obj) = True Then
                Return StandardwertWennNull
            ElseIf TypeOf obj Is String Then
                If CStr(obj) = "" Then
                    Return StandardwertWennNull
                Else
                    Return CDbl(obj)
                End If
            ElseIf TypeOf obj Is AutoField Then
                ' An AutoField whose Value is DBNull makes CDbl throw InvalidCastException, which
                ' the Catch turns into the default.
                Return CDbl(DirectCast(obj, AutoField).Value)
            Else
                Return CDbl(obj)
            End If
        Catch ex As Exception
            Return StandardwertWennNull
        End Try
    End Function
    ''' <summary>
    ''' Probes Feldname by reading its Text on the table variable chosen by BPTabelle. The result
    ''' starts at True and becomes False only for the "not found" exception text. Any other
    ''' exception is logged and still returns True. An enum value with no Case here reads nothing
    ''' and also returns True.
    ''' </summary>
    Function BPFieldExists(BPTabelle As BPTabellenname_Auswahl, Feldname As String) As Boolean
        Dim BPDasFeldExistiert As Boolean = True
        Try
            Select Case BPTabelle
                Case BPTabellenname_Auswahl.ABWARTIKELDATEN
                    ' The read value is discarded. The lookup matters only for whether it throws.
                    Dim blah = BPAbwArtikelDaten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ADRESSEN
                    Dim BPBlah = BPAdressen.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ADRESSEN_BNKVB
                    Dim BPBlah = BPAdressen_BnkVb.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ADRESSEN_UMS
                    Dim blah = BPAdressen_Ums.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSCHRIFTEN
                    Dim blah = BPAnschriften.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSCHRIFTEN2
                    Dim blah = BPAnschriften2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                    Dim blah = BPAnsprechpartner.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER2
                    Dim blah = BPAnsprechpartner2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKEL
                    Dim blah = BPArtikel.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKEL2
                    Dim BPBlah = BPArtikel2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                    Dim blah = BPArtikelkategorien.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN2
                    Dim blah = BPArtikelkategorien2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIENZO
                    Dim blah = BPArtikelkategorienZO.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                    Dim blah = BPArtikelLieferanten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                    Dim blah = BPArtikelStueckliste.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                    Dim blah = BPArtikelZusaetze.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.BENUTZER
                    Dim BPBlah = BPBenutzer.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.BESTELLEINGANG
                    Dim blah = BPBestelleingang.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.BILDER
                    Dim blah = BPBilder.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.DOKUMENTE
                    Dim blah = BPDokumente.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.FREIETABELLE
                    ' Only the first entry of BPFreieTabelle is probed.
                    Dim blah = BPFreieTabelle(1).Fields(Feldname).Text
                Case BPTabellenname_Auswahl.GLOBALDATA
                    Dim blah = BPGlobaldata.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.GLOBALDATA_LAE
                    Dim blah = BPGlobalData_Lae.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.KONTAKTEARCHIV
                    Dim blah = BPKontakteArchiv.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.KONTENPLAN
                    Dim BPBlah = BPKontenplan.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.LAGER
                    Dim blah = BPLager.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.LAGER2
                    Dim blah = BPLager2.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.LAGERBESTAND
                    Dim blah = BPLagerbestand.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT
                    Dim blah = BPMandant.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_ADRVTL
                    Dim blah = BPMandant_AdrVtl.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_ARTAP
                    Dim blah = BPMandant_ArtAP.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_EINH
                    Dim blah = BPMandant_Einh.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_FRW
                    Dim blah = BPMandant_FRW.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_LAGS
                    Dim blah = BPMandant_Lags.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_STS
                    Dim blah = BPMandant_STS.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_UST
                    Dim blah = BPMandant_Ust.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.MANDANT_ZAB
                    Dim blah = BPMandant_Zab.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.SEPAMANDATE
                    Dim blah = BPSepaMandate.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANG
                    Dim blah = BPVorgang.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANGARCHIV
                    Dim blah = BPVorgangarchiv.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANGPOSITION
                    Dim blah = BPVorgangPosition.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VERSAND
                    Dim blah = BPVersand.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VERSANDARCHIV
                    Dim blah = BPVersandArchiv.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VERSANDARTEN
                    Dim blah = BPVersandarten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.VORGANGARTEN
                    Dim blah = BPVorgangarten.Fields(Feldname).Text
                Case BPTabellenname_Auswahl.WARENGRUPPEN
                    Dim blah = BPWarengruppen.Fields(Feldname).Text
            End Select
        Catch ex As Exception
            ' Absence is detected solely by this German message fragment in the exception text. An
            ' exception with different wording is treated as a real error, and the method then
            ' reports the field as existing.
            If ex.Message.Contains("konnte nicht gefunden werden") Then
                BPDasFeldExistiert = False
            Else

                ' Builds the detailed message with the table name. If building it fails, the inner
                ' Catch falls back to a message without the table name, so logging still happens.
                Try
                    Meldung = "Beim Versuch herauszufinden, ob das Feld " & Feldname & " aus der Tabelle " & BPGetTabellenname(BPTabelle) & " existiert ist ein Fehler aufgetreten." & vbNewLine & ex.Message
                Catch exb As Exception
                    Meldung = "Beim Versuch herauszufinden, ob ein Feld existiert ist ein Fehler aufgetreten: " & ex.Message
                End Try
                ' Meldung is shared module state, and it is overwritten here before being written
                ' to the error log.
                Protokoll.WriteErrorEntry(Meldung)
            End If
        End Try

        Return BPDasFeldExistiert
    End Function
    ''' <summary>
    ''' Maps a BPTabellenname_Auswahl value to a table name string, used here for error messages.
    ''' Values with no Case return the empty string.
    ''' </summary>
    Function BPGetTabellenname(BPTabelle As BPTabellenname_Auswahl) As String
        Dim BPName As String = ""
        Select Case BPTabelle
            Case BPTabellenname_Auswahl.ABWARTIKELDATEN
                BPName = "AbwArtikeldaten"
            Case BPTabellenname_Auswahl.ADRESSEN
                BPName = "Adressen"
            Case BPTabellenname_Auswahl.ADRESSEN_BNKVB
                BPName = "Adressen_BnkVB"
            Case BPTabellenname_Auswahl.ADRESSEN_UMS
                BPName = "Adressen_Ums"
            ' Each numbered companion value (ANSCHRIFTEN2, ARTIKEL2, LAGER2 and the like) returns
            ' the same name as its base value, so log messages do not tell the two apart.
            Case BPTabellenname_Auswahl.ANSCHRIFTEN, BPTabellenname_Auswahl.ANSCHRIFTEN2
                BPName = "Anschriften"
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER, BPTabellenname_Auswahl.ANSPRECHPARTNER2
                BPName = "Ansprechpartner"
            Case BPTabellenname_Auswahl.ARTIKEL, BPTabellenname_Auswahl.ARTIKEL2
                BPName = "Artikel"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN, BPTabellenname_Auswahl.ARTIKELKATEGORIEN2
                BPName = "Artikelkategorien"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIENZO
                BPName = "ArtikelkategorienZO"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                BPName = "Artikellieferanten"
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                ' The names contain umlauts (Artikelstückliste, Artikelzusätze), so anyone
                ' comparing them with ASCII-only text must allow for that.
                BPName = "Artikelstückliste"
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                BPName = "Artikelzusätze"
            Case BPTabellenname_Auswahl.BENUTZER
                BPName = "Benutzer"
            Case BPTabellenname_Auswahl.BESTELLEINGANG
                BPName = "Bestelleingang"
            Case BPTabellenname_Auswahl.BILDER
                BPName = "Bilder"
            Case BPTabellenname_Auswahl.DOKUMENTE
                BPName = "Dokumente"
            Case BPTabellenname_Auswahl.FREIETABELLE
                BPName = "FreieTabelle"
            Case BPTabellenname_Auswahl.GLOBALDATA
                BPName = "Globaldata"
            Case BPTabellenname_Auswahl.GLOBALDATA_LAE
                BPName = "Globaldata_Lae"
            Case BPTabellenname_Auswahl.KONTAKTEARCHIV
                BPName = "Kontaktearchiv"
            Case BPTabellenname_Auswahl.KONTENPLAN
                BPName = "Kontenplan"
            Case BPTabellenname_Auswahl.LAGER, BPTabellenname_Auswahl.LAGER2
                BPName = "Lager"
            Case BPTabellenname_Auswahl.LAGERBESTAND
                BPName = "Lagerbestand"
            Case BPTabellenname_Auswahl.MANDANT
                BPName = "Mandant"
            Case BPTabellenname_Auswahl.MANDANT_ADRVTL
                BPName = "Mandant_AdrVtl"
            Case BPTabellenname_Auswahl.MANDANT_ARTAP
                BPName = "Mandant_ArtAp"
            Case BPTabellenname_Auswahl.MANDANT_EINH
                BPName = "Mandant_Einh"
            Case BPTabellenname_Auswahl.MANDANT_FRW
                BPName = "Mandant_Frw"
            Case BPTabellenname_Auswahl.MANDANT_LAGS
                BPName = "Mandant_Lags"
            Case BPTabellenname_Auswahl.MANDANT_STS
                BPName = "Mandant_STS"
            Case BPTabellenname_Auswahl.MANDANT_UST
                BPName = "Mandant_Ust"
            Case BPTabellenname_Auswahl.MANDANT_ZAB
                BPName = "Mandant_ZAB"
            Case BPTabellenname_Auswahl.SEPAMANDATE
                BPName = "SEPAMandate"
            Case BPTabellenname_Auswahl.VERSAND
                BPName = "Versand"
            Case BPTabellenname_Auswahl.VERSANDARCHIV
                BPName = "Versandarchiv"
            Case BPTabellenname_Auswahl.VERSANDARTEN
                BPName = "Versandarten"
            Case BPTabellenname_Auswahl.VORGANG
                BPName = "Vorgang"
            Case BPTabellenname_Auswahl.VORGANGARCHIV
                BPName = "Vorgangarchiv"
            Case BPTabellenname_Auswahl.VORGANGARTEN
                BPName = "Vorgangarten"
            Case BPTabellenname_Auswahl.VORGANGPOSITION
                BPName = "Vorgangposition"
            Case BPTabellenname_Auswahl.WARENGRUPPEN
                BPName = "Warengruppen"
        End Select
        ' Returns the empty string when BPTabelle matched none of the cases.
        Return BPName
    End Function
End Module
