' Checks the program's license file and writes the result into the shared CSProgrammLizenz
' structure. The file is read from the common application data folder and decrypted. It is then
' searched for CR-terminated "KEY:value" entries, which are compared against the customer data in
' BPKundendaten, loaded on demand through BPGetKundendaten. Only one path, where every check
' passes and LizenzMindestDatum is not in the future, sets LizenzIstGueltig to True and leaves
' early. Every other path, including a missing file, ends at Ausstieg, which may show a mismatch
' dialog and then resets the structure to an invalid demo state. The routine also uses the
' module-level Meldung text and the Protokoll log.
Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Net.Mail

Partial Module mdlBPNext


    Public Sub CSProgrammLizenzcheck()
        Dim sLizenzinhalt As String
        Dim lPos As Int32

        Dim LizenzDatei As String
        Dim sDatum As String
        Dim FehlerKDName As Boolean = False
        Dim FehlerKDPLZ As Boolean = False
        Dim Fehlerdatum As Boolean = False

        ' The file name is the program name plus ".CS" inside a "Lizenz" subfolder, so each
        ' program looks for its own license file.
        LizenzDatei = mdlAllgemein.CommonAppDataFolder & "\Lizenz\" & CSProgrammName & ".CS"
        ' These three module flags are cleared first, so an early jump to Ausstieg or a program
        ' without the module section below never leaves them switched on from an earlier call.
        CSProgrammLizenz.EnterpriseEdition = False
        CSProgrammLizenz.ModulVorgangPDFupload = False
        CSProgrammLizenz.ModulAdressupload = False
        ' LizenzMindestDatum must be set by the caller before this runs. An unset Date equals the
        ' default 01.01.0001, which aborts the check with a message to the developer. Date strings
        ' in this routine are parsed by CDate under the current culture and are written
        ' day.month.year.
        If DateNOTDBNull(CSProgrammLizenz.LizenzMindestDatum, #1/1/1900#) = CDate("01.01.0001") Then 'Nothing
            MessageBox.Show("Kein Lizenzmindestdatum angegeben! - FRMSplashscreen - da wo auch der Programmname definiert wird")
            GoTo Ausstieg
        End If
        ' Customer data is fetched only if no Version has been loaded yet. An explicit False
        ' result goes straight to the invalid state. An exception is swallowed and the check
        ' continues with whatever customer data is present.
        If BPKundendaten.Version = "" Then
            Try
                If BPGetKundendaten() = False Then
                    GoTo Ausstieg
                End If
            Catch ex As Exception

            End Try

        End If
        ' With no license file, all error flags are still False, so Ausstieg shows no dialog and
        ' only resets the license to invalid.
        If IO.File.Exists(LizenzDatei) Then
            ' The decrypted text is expected to hold one "KEY:value" entry per line, each ended by
            ' a carriage return, which every extraction below relies on.
            sLizenzinhalt = My.Computer.FileSystem.ReadAllText(LizenzDatei)
            If Not IsNothing("") Then
                sLizenzinhalt = Text_Entschluesseln("LIZENZ_SCHLUESSEL_PLATZHALTER", sLizenzinhalt, True)
            Else
                sLizenzinhalt = Text_Entschluesseln("LIZENZ_SCHLUESSEL_PLATZHALTER", sLizenzinhalt, True)
            End If


            ' The name test is case-insensitive and uses Contains, so the entry may appear
            ' anywhere in the text.
            If Not sLizenzinhalt.ToUpper.Contains("PROGRAMMNAME:" & CSProgrammName.ToUpper) Then
                CSProgrammLizenz.ProgrammName = ""
                Protokoll.WriteEntry(CSProgrammName & " als Programmname in der Lizenzdatei nicht gefunden!", 999)
                'Die Lizenzdatei ist nicht für dieses Programm
            Else
                CSProgrammLizenz.ProgrammName = CSProgrammName.ToUpper

                '****** Kundennamen überprüfen ******
                lPos = InStr(sLizenzinhalt.ToUpper, "FIRMENNAME:")
                ' InStr is 1-based and points at the key, so Mid from lPos + 11 (the length of
                ' "FIRMENNAME:") starts right after the colon. Left then cuts at the first CR. For
                ' "FIRMENNAME:Muster" + CR, Mid gives "Muster" + CR, the CR is at 7 and Left(…, 6)
                ' gives "Muster". The key is found case-insensitively, but the value keeps its
                ' original case from the file.
                If lPos > 0 Then
                    CSProgrammLizenz.KDName = Mid(sLizenzinhalt, lPos + 11)
                    lPos = InStr(CSProgrammLizenz.KDName, Chr(13))
                    CSProgrammLizenz.KDName = Left(CSProgrammLizenz.KDName, lPos - 1)
                    ' The whole extracted value is compared with the customer's company name, so a
                    ' stray leading or trailing space makes them differ. That is why the log wraps
                    ' both values in * characters.
                    If CSProgrammLizenz.KDName <> StringNOTDBNull(BPKundendaten.Firmenname, "") Then
                        Meldung = "Kundenname aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDName & "*" & vbCrLf
                        Meldung = Meldung & "Kundenname aus büro+ - mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)
                        FehlerKDName = True
                    End If
                Else
                    CSProgrammLizenz.KDName = ""
                    Protokoll.WriteEntry("FIRMENNAME als Wert in der Lizenzdatei nicht gefunden.", 999)
                    FehlerKDName = True
                End If

                '****** Kundenort überprüfen ******

                lPos = InStr(sLizenzinhalt.ToUpper, "POSTLEITZAHL:")
                ' Same extraction as the company name, with an offset of 13 for "POSTLEITZAHL:".
                ' The postal code must match the customer data exactly.
                If lPos > 0 Then
                    CSProgrammLizenz.KDPLZ = Mid(sLizenzinhalt, lPos + 13)
                    lPos = InStr(CSProgrammLizenz.KDPLZ, Chr(13))
                    CSProgrammLizenz.KDPLZ = Left(CSProgrammLizenz.KDPLZ, lPos - 1)
                    If CSProgrammLizenz.KDPLZ <> StringNOTDBNull(BPKundendaten.Postleitzahl, "") Then
                        Meldung = "PLZ aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDPLZ & "*" & vbCrLf
                        Meldung = Meldung & "PLZ aus büro+ mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)
                        FehlerKDPLZ = True
                    End If
                Else
                    FehlerKDPLZ = True
                    Protokoll.WriteEntry("POSTLEITZAHL als Wert in der Lizenzdatei nicht gefunden.", 999)
                    'Lizenzdatei fehlerhaft
                    CSProgrammLizenz.KDPLZ = ""
                End If

                lPos = InStr(sLizenzinhalt.ToUpper, "KUNDENNUMMER:")
                ' The customer number is only stored, not compared. The Try makes a value without
                ' a following CR, where Left would get a negative length, end up as an empty
                ' number instead of aborting the check.
                If lPos > 0 Then
                    Try
                        CSProgrammLizenz.KDNr = Mid(sLizenzinhalt, lPos + 13)
                        lPos = InStr(CSProgrammLizenz.KDNr, Chr(13))
                        CSProgrammLizenz.KDNr = Left(CSProgrammLizenz.KDNr, lPos - 1)

                    Catch ex As Exception
                        CSProgrammLizenz.KDNr = ""
                    End Try
                Else
                    CSProgrammLizenz.KDNr = ""
                End If

                '****** Demoversion überprüfen ******
                lPos = InStr(sLizenzinhalt.ToUpper, "DEMO:")
                ' An empty DEMO value or any value other than exactly "NEIN" marks a demo version.
                ' Without a DEMO entry, the license counts as a full version.
                If lPos > 0 Then
                    sDatum = Mid(sLizenzinhalt, lPos + 5)
                    lPos = InStr(sDatum, Chr(13))
                    sDatum = Left(sDatum, lPos - 1)
                    If Len(sDatum) = 0 Then
                        CSProgrammLizenz.IST_DEMOVERSION = True
                    Else
                        If sDatum <> "NEIN" Then
                            Meldung = "Es handelt sich um eine DEMO Version"
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            CSProgrammLizenz.IST_DEMOVERSION = True
                        Else
                            CSProgrammLizenz.IST_DEMOVERSION = False
                        End If
                    End If
                Else
                    CSProgrammLizenz.IST_DEMOVERSION = False
                End If
                '****** XML freigeschaltet prüfen ******
                If sLizenzinhalt.ToUpper.Contains("SAHNE XML EXPORT FREIGESCHALTET: JA") Then
                    ' Enabled only when the exact phrase, including the single space after the
                    ' colon, is present. Case does not matter because the text is upper-cased.
                    CSProgrammLizenz.SAHNEXMLExport = True
                Else
                    CSProgrammLizenz.SAHNEXMLExport = False
                End If


                '****** Lizenzdatum überprüfen ******
                lPos = InStr(sLizenzinhalt.ToUpper, "LIZENZENDEDATUM:")
                ' The offset 16 is the length of "LIZENZENDEDATUM:".
                If lPos > 0 Then
                    sDatum = Mid(sLizenzinhalt, lPos + 16)
                    lPos = InStr(sDatum, Chr(13))
                    sDatum = Left(sDatum, lPos - 1)

                    ' An empty end date fails the date check. The 31.12.1999 value is the sentinel
                    ' this routine stores for an absent or expired date.
                    If Len(sDatum) = 0 Then
                        'Kein Lizenzendedatum in Lizenz
                        Fehlerdatum = True
                        CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                        Protokoll.WriteEntry("KEIN Lizenzendedatum in der Lizenzdatei gefunden.", 999)
                    Else
                        ' Adding one day keeps the license usable for the whole end day. With an
                        ' end date of 31.03, the limit is 01.04 00:00, so 31.03 at 23:59 still
                        ' passes and any time after midnight fails.
                        If (CDate(sDatum).AddDays(1) < Now()) Then
                            CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                            'Demoversion
                            Meldung = "Lizenzendedatum aus Lizenz: *" & CDate(sDatum).AddDays(1).ToString
                            Protokoll.WriteEntry(Meldung, 999)
                            Fehlerdatum = True
                        Else
                            CSProgrammLizenz.LizenzEndeDatum = CDate(sDatum)
                            Fehlerdatum = False
                        End If
                    End If
                Else
                    ' With no end date entry at all, the license does not expire, shown by the
                    ' far-future 31.12.2099.
                    Fehlerdatum = False
                    CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.2099")
                End If

                ' Module entries are read only for this program name. Unlike the entries above,
                ' they are searched case-sensitively in the original text, so the key must match
                ' exactly as written here.
                If CSProgrammName.ToUpper = "SHOPCONNECTFLEX6" Then


                    '****** Modul Enterprise Edition ******
                    lPos = InStr(sLizenzinhalt, "MODUL1:Enterprise,Modul1EndeDatum:")
                    ' The offset 34 is the length of the whole key
                    ' "MODUL1:Enterprise,Modul1EndeDatum:", so sDatum starts at the date. Each
                    ' module follows the same rules: an empty, expired or missing date disables it
                    ' with the 31.12.1999 sentinel.
                    If lPos > 0 Then
                        sDatum = Mid(sLizenzinhalt, lPos + 34)
                        lPos = InStr(sDatum, Chr(13))
                        sDatum = Left(sDatum, lPos - 1)
                        If Len(sDatum) = 0 Then
                            'Kein Lizenzendedatum in Lizenz
                            CSProgrammLizenz.EnterpriseEditionEndeDatum = CDate("31.12.1999")
                            CSProgrammLizenz.EnterpriseEdition = False
                            Protokoll.WriteEntry("Modul: Enterprise Edition - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                        Else
                            ' The same one-day grace applies as for the main license end date. The
                            ' log message records both the shifted end date and the current time.
                            If (CDate(sDatum).AddDays(1) < Now()) Then
                                Meldung = "Modul: Enterprise Edition Lizenz abgelaufen: *" & CDate(sDatum).AddDays(1).ToString & "* ist kleiner als: " & vbCrLf
                                Meldung = Meldung & "Now: " & Now.ToString
                                Protokoll.WriteEntry(Meldung, 999)
                                CSProgrammLizenz.EnterpriseEditionEndeDatum = CDate("31.12.1999")
                                CSProgrammLizenz.EnterpriseEdition = False
                            Else
                                CSProgrammLizenz.EnterpriseEditionEndeDatum = CDate(sDatum)
                                CSProgrammLizenz.EnterpriseEdition = True
                            End If
                        End If
                    Else
                        CSProgrammLizenz.EnterpriseEditionEndeDatum = CDate("31.12.1999")
                        CSProgrammLizenz.EnterpriseEdition = False
                        Protokoll.WriteEntry("Modul Enterprise Edition nicht freigeschaltet.", 999)
                    End If

                    '****** Modul Adressupload ******
                    lPos = InStr(sLizenzinhalt, "MODUL2:Adressupload,Modul2EndeDatum:")
                    ' The offset 36 equals the length of "MODUL2:Adressupload,Modul2EndeDatum:".
                    If lPos > 0 Then
                        sDatum = Mid(sLizenzinhalt, lPos + 36)
                        lPos = InStr(sDatum, Chr(13))
                        sDatum = Left(sDatum, lPos - 1)
                        If Len(sDatum) = 0 Then
                            'Kein Lizenzendedatum in Lizenz
                            CSProgrammLizenz.ModulAdressuploadEndedatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulAdressupload = False
                            Protokoll.WriteEntry("Modul: Adressupload - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                        Else
                            If (CDate(sDatum).AddDays(1) < Now()) Then
                                Meldung = "Modul: Adressupload Lizenz abgelaufen: *" & CDate(sDatum).AddDays(1).ToString & "* ist kleiner als: " & vbCrLf
                                Meldung = Meldung & "Now: " & Now.ToString
                                Protokoll.WriteEntry(Meldung, 999)
                                CSProgrammLizenz.ModulAdressuploadEndedatum = CDate("31.12.1999")
                                CSProgrammLizenz.ModulAdressupload = False
                            Else
                                CSProgrammLizenz.ModulAdressuploadEndedatum = CDate(sDatum)
                                CSProgrammLizenz.ModulAdressupload = True
                            End If
                        End If
                    Else
                        CSProgrammLizenz.ModulAdressuploadEndedatum = CDate("31.12.1999")
                        CSProgrammLizenz.ModulAdressupload = False
                        Protokoll.WriteEntry("Modul Adressupload nicht freigeschaltet.", 999)
                    End If

                    '****** Modul Vorgang PDFupload ******
                    lPos = InStr(sLizenzinhalt, "MODUL3:VorgangPDFupload,Modul3EndeDatum:")
                    ' The offset 40 equals the length of
                    ' "MODUL3:VorgangPDFupload,Modul3EndeDatum:".
                    If lPos > 0 Then
                        sDatum = Mid(sLizenzinhalt, lPos + 40)
                        lPos = InStr(sDatum, Chr(13))
                        sDatum = Left(sDatum, lPos - 1)
                        If Len(sDatum) = 0 Then
                            'Kein Lizenzendedatum in Lizenz
                            CSProgrammLizenz.ModulVorgangPDFUploadEndedatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulVorgangPDFupload = False
                            Protokoll.WriteEntry("Modul: VorgangPDFupload - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                        Else
                            If (CDate(sDatum).AddDays(1) < Now()) Then
                                Meldung = "Modul: VorgangPDFupload Lizenz abgelaufen: *" & CDate(sDatum).AddDays(1).ToString & "* ist kleiner als: " & vbCrLf
                                Meldung = Meldung & "Now: " & Now.ToString
                                Protokoll.WriteEntry(Meldung, 999)
                                CSProgrammLizenz.ModulVorgangPDFUploadEndedatum = CDate("31.12.1999")
                                CSProgrammLizenz.ModulVorgangPDFupload = False
                            Else
                                CSProgrammLizenz.ModulVorgangPDFUploadEndedatum = CDate(sDatum)
                                CSProgrammLizenz.ModulVorgangPDFupload = True
                            End If
                        End If
                    Else
                        CSProgrammLizenz.ModulVorgangPDFUploadEndedatum = CDate("31.12.1999")
                        CSProgrammLizenz.ModulVorgangPDFupload = False
                        Protokoll.WriteEntry("Modul VorgangPDFupload nicht freigeschaltet.", 999)
                    End If

                    '****** Modul Kundenspezifische Preise ******
                    lPos = InStr(sLizenzinhalt, "MODUL4:KundenindividuellePreise,Modul4EndeDatum:")
                    ' The offset 48 equals the length of
                    ' "MODUL4:KundenindividuellePreise,Modul4EndeDatum:". These fields are set
                    ' only inside this program-specific block.
                    If lPos > 0 Then
                        sDatum = Mid(sLizenzinhalt, lPos + 48)
                        lPos = InStr(sDatum, Chr(13))
                        sDatum = Left(sDatum, lPos - 1)
                        If Len(sDatum) = 0 Then
                            'Kein Lizenzendedatum in Lizenz
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulKundenspezifischePreise = False
                            Protokoll.WriteEntry("Modul: Kundenspezifische Preise - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                        Else
                            If (CDate(sDatum).AddDays(1) < Now()) Then
                                Meldung = "Modul: Kundenspezifische Preise Lizenz abgelaufen: *" & CDate(sDatum).AddDays(1).ToString & "* ist kleiner als: " & vbCrLf
                                Meldung = Meldung & "Now: " & Now.ToString
                                Protokoll.WriteEntry(Meldung, 999)
                                CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                                CSProgrammLizenz.ModulKundenspezifischePreise = False
                            Else
                                CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate(sDatum)
                                CSProgrammLizenz.ModulKundenspezifischePreise = True
                            End If
                        End If
                    Else
                        CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                        CSProgrammLizenz.ModulKundenspezifischePreise = False
                        Protokoll.WriteEntry("Modul Kundenspezifische Preise nicht freigeschaltet.", 999)
                    End If

                    '****** Modul B2B Vorgangsdaten berücksichtigen ******
                    lPos = InStr(sLizenzinhalt, "MODUL5:B2BVORGANG,Modul5EndeDatum:")
                    ' The offset 34 equals the length of "MODUL5:B2BVORGANG,Modul5EndeDatum:". The
                    ' key here is upper case, so the file must spell it the same way.
                    If lPos > 0 Then
                        sDatum = Mid(sLizenzinhalt, lPos + 34)
                        lPos = InStr(sDatum, Chr(13))
                        sDatum = Left(sDatum, lPos - 1)
                        If Len(sDatum) = 0 Then
                            'Kein Lizenzendedatum in Lizenz
                            CSProgrammLizenz.ModulB2BVorgangEndedatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulB2BVorgang = False
                            Protokoll.WriteEntry("Modul: B2B Vorgangsdaten berücksichtigen - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                        Else
                            If (CDate(sDatum).AddDays(1) < Now()) Then
                                Meldung = "Modul: B2B Vorgangsdaten Lizenz abgelaufen: *" & CDate(sDatum).AddDays(1).ToString & "* ist kleiner als: " & vbCrLf
                                Meldung = Meldung & "Now: " & Now.ToString
                                Protokoll.WriteEntry(Meldung, 999)
                                CSProgrammLizenz.ModulB2BVorgangEndedatum = CDate("31.12.1999")
                                CSProgrammLizenz.ModulB2BVorgang = False
                            Else
                                CSProgrammLizenz.ModulB2BVorgangEndedatum = CDate(sDatum)
                                CSProgrammLizenz.ModulB2BVorgang = True
                            End If
                        End If
                    Else
                        CSProgrammLizenz.ModulB2BVorgangEndedatum = CDate("31.12.1999")
                        CSProgrammLizenz.ModulB2BVorgang = False
                        Protokoll.WriteEntry("Modul B2B Vorgangsdaten nicht freigeschaltet.", 999)
                    End If

                End If

                ' Only the first failing reason is logged, in this priority: name, postal code,
                ' demo, end date. Any of them skips the success branch and falls through to
                ' Ausstieg.
                If FehlerKDName Then
                    Protokoll.WriteEntry("Firmenname falsch!", 999)
                ElseIf FehlerKDPLZ Then
                    Protokoll.WriteEntry("PLZ falsch!", 999)
                ElseIf CSProgrammLizenz.IST_DEMOVERSION Then
                    Protokoll.WriteEntry("Demoversion erkannt", 999)
                ElseIf Fehlerdatum Then
                    Protokoll.WriteEntry("Lizenzendedatum falsch!", 999)
                Else
                    ' Even with every file check passing, a LizenzMindestDatum later than now
                    ' shows a warning and falls through to the invalid demo state instead of
                    ' validating.
                    If CSProgrammLizenz.LizenzMindestDatum > Now Then
                        Meldung = "FEHLER 1722 beim Anmelden an die Datenbank." & vbCrLf
                        Meldung = Meldung & "Bitte kontaktieren Sie die Fa. Allerex Hard- & Software GmbH" & vbCrLf
                        Meldung = Meldung & "Das Programm läuft im DEMO Modus."
                        Protokoll.WriteEntry("Lizenzprüfung: " & Meldung, 999)
                        MessageBox.Show(Meldung, "FEHLER 1722", MessageBoxButtons.OK, MessageBoxIcon.Warning,
                        MessageBoxDefaultButton.Button1, 0, False)
                    Else
                        ' This is the only place that marks the license valid. Exit Sub is needed
                        ' so the reset block after Ausstieg does not immediately undo the values
                        ' read above.
                        CSProgrammLizenz.LizenzIstGueltig = True
                        Exit Sub

                    End If

                End If

            End If
        End If
Ausstieg:
        ' A mismatch dialog appears only for a postal code mismatch, or a company name mismatch
        ' outside the development environment as reported by IsIde. Date and demo failures are
        ' only logged. The dialog must be built before the reset below clears KDName.
        If FehlerKDPLZ Or (FehlerKDName And Not IsIde()) Then
            Meldung = "Die Lizenzdatei passt nicht zu den Kundendaten im büro+" & vbCrLf
            Meldung = Meldung & "Folgende Informationen sind hinterlegt:" & vbCrLf
            Meldung = Meldung & "Die zusätzlichen * Zeichen dienen nur der Abgrenzung um eventuell Leerzeichen zu finden." & vbCrLf
            ' Values from the license file go in the left column and the customer data in the
            ' right one. Each value is wrapped in * so that whitespace differences become visible.
            Meldung = Meldung & "Lizenzdatei" & Space(40) & "büro+ Kundendaten" & vbCrLf
            Meldung = Meldung & "-------------" & Space(40) & "-------------------------" & vbCrLf
            Meldung = Meldung & "*" & CSProgrammLizenz.KDPLZ & "*" & Space(47) & "*" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*" & vbCrLf
            Meldung = Meldung & "*" & CSProgrammLizenz.KDName & "*" & Space(10) & "*" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*" & vbCrLf

            Protokoll.WriteEntry("Lizenzprüfung: " & Meldung, 999)
            MessageBox.Show(Meldung, "Falsche Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

        ' The end date is set to yesterday, so any later comparison against the current date
        ' treats the license as expired.
        CSProgrammLizenz.LizenzEndeDatum = DateAdd(DateInterval.Day, -1, Date.Now())
        CSProgrammLizenz.KDName = ""
        CSProgrammLizenz.KDNr = ""
        CSProgrammLizenz.KDOrt = ""
        CSProgrammLizenz.ProgrammName = ""

        ' The fallback state is demo mode with modules off, whatever the file contained or how the
        ' routine got here.
        CSProgrammLizenz.IST_DEMOVERSION = True
        CSProgrammLizenz.EnterpriseEdition = False
        CSProgrammLizenz.ModulAdressupload = False
        CSProgrammLizenz.ModulVorgangPDFupload = False
        ' The two modules read only for this program are also reset only for it.
        If CSProgrammName.ToUpper = "SHOPCONNECTFLEX6" Then

            CSProgrammLizenz.ModulKundenspezifischePreise = False
            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("01.01.1900")

            CSProgrammLizenz.ModulB2BVorgang = False
            CSProgrammLizenz.ModulB2BVorgangEndedatum = CDate("01.01.1900")

        End If
        ' The final invalid flag marks every path that reaches Ausstieg, including a missing file
        ' and an aborted customer data load.
        CSProgrammLizenz.LizenzIstGueltig = False
    End Sub

End Module
