' Holds the shared state for the Adressen table: two data sets built from the same definition,
' cached column handles and a sorted map of SEL columns. BPAdressen_Initialisieren must run first.
' It creates the sets once per process, guarded by name flags in BPTabelleInitialisiert, loads the
' SEL map and binds the column handles through BPKonstADressen_init.
' BPAdressen_BnkVb_Initialisieren then opens the nested bank set, which BPBankanlegen_Prüfen uses
' to add an IBAN to an address. The Append and Edit wrappers retry failing calls after five-second
' pauses; they return an empty string on success and the message text on failure.
Imports WelbeVex

Module mdlBPKonstAdressen

    ''' <summary>
    ''' Created by BPAdressen_Initialisieren. The other methods here work on its current record and
    ''' cursor.
    ''' </summary>
    Public BPAdressen As AutoDataSet
    ''' <summary>
    ''' Second set from the same Adressen definition. It stays Nothing when its creation fails.
    ''' </summary>
    Public BPAdressenFTP As AutoDataSet

    ''' <summary>
    ''' Keyed by the integer after the SEL prefix of a column name and filled by
    ''' BPSelFeldAdressenLaden.
    ''' </summary>
    Public BPSelFeldAdressen As New SortedList

    ''' <summary>
    ''' Column handles stay Nothing until BPKonstADressen_init binds them. With MitInit False,
    ''' BPAdressen_Initialisieren rebinds only AdrNr and Suchbeg.
    ''' </summary>
    Public BPAdressen_AdrNr As AutoField = Nothing
    Public BPAdressen_ReAnsNr As AutoField = Nothing
    Public BPAdressen_LiAnsNr As AutoField = Nothing
    Public BPAdressen_Status As AutoField = Nothing
    Public BPAdressen_WShopAdrKz As AutoField = Nothing
    Public BPAdressen_UStId As AutoField = Nothing
    Public BPAdressen_UStKat As AutoField = Nothing
    Public BPAdressen_IklStKz As AutoField = Nothing
    Public BPAdressen_Mahnzt As AutoField = Nothing
    Public BPAdressen_BKtoNr As AutoField = Nothing
    Public BPAdressen_ArtPrGrp As AutoField = Nothing
    Public BPAdressen_BLZ As AutoField = Nothing
    Public BPAdressen_BLZNR As AutoField = Nothing
    Public BPAdressen_BkKuBez As AutoField = Nothing
    Public BPAdressen_KNr As AutoField = Nothing
    Public BPAdressen_KInhab As AutoField = Nothing
    Public BPAdressen_Zahlart As AutoField = Nothing
    Public BPAdressen_Kartart As AutoField = Nothing
    Public BPAdressen_TextKz1 As AutoField = Nothing
    Public BPAdressen_TextKz2 As AutoField = Nothing
    Public BPAdressen_TextKz3 As AutoField = Nothing
    Public BPAdressen_TextKz4 As AutoField = Nothing
    Public BPAdressen_TextKz5 As AutoField = Nothing
    Public BPAdressen_Suchbeg As AutoField = Nothing
    Public BPAdressen_Zahlbed As AutoField = Nothing
    Public BPAdressen_LtzAend As AutoField = Nothing
    Public BPAdressen_Rabkz As AutoField = Nothing
    Public BPAdressen_ErstDat As AutoField = Nothing
    Public BPAdressen_KontDurch As AutoField = Nothing
    Public BPAdressen_Memo As AutoField = Nothing
    Public BPAdressen_ValutaTg As AutoField = Nothing
    Public BPAdressen_SktoTg1 As AutoField = Nothing
    Public BPAdressen_SktoSz1 As AutoField = Nothing
    Public BPAdressen_SktoTg2 As AutoField = Nothing
    Public BPAdressen_SktoSz2 As AutoField = Nothing
    Public BPAdressen_NettoTg As AutoField = Nothing
    Public BPAdressen_AuslKdEUKz As AutoField = Nothing
    Public BPAdressen_AucWebID As AutoField = Nothing
    Public BPAdressen_AucWebKz As AutoField = Nothing
    Public BPAdressen_WShopID As AutoField = Nothing

    ''' <summary>
    ''' Binds each column handle to the BPAdressen column of that name. BPAdressen_Initialisieren
    ''' calls it once, after which the ADRESSEN_INIT flag blocks repeats.
    ''' </summary>
    Sub BPKonstADressen_init()
        ' Each lookup below is by name. On Error Resume Next lets a missing column skip only its
        ' own assignment, so that handle keeps its previous value (Nothing on the first run) and
        ' the others are still bound.
        On Error Resume Next

        ' Holds the upper-cased names of all columns, so the optional AucWebID and AucWebKz
        ' columns are looked up only when the table has them, whatever their spelling case.
        Dim bpFeldnamen As New HashSet(Of String)
        For fldx As Integer = 0 To BPAdressen.Fields.Count - 1
            bpFeldnamen.Add(BPAdressen.Fields(fldx).Name.ToUpper)
        Next
        BPAdressen_AdrNr = BPAdressen.Fields("AdrNr")
        BPAdressen_ReAnsNr = BPAdressen.Fields("ReAnsNr")
        BPAdressen_LiAnsNr = BPAdressen.Fields("LiAnsNr")
        BPAdressen_Status = BPAdressen.Fields("Status")
        BPAdressen_WShopAdrKz = BPAdressen.Fields("WShopAdrKz")
        BPAdressen_UStId = BPAdressen.Fields("UStId")
        BPAdressen_UStKat = BPAdressen.Fields("UStKat")
        BPAdressen_IklStKz = BPAdressen.Fields("IklStKz")
        BPAdressen_Mahnzt = BPAdressen.Fields("Mahnzt")
        BPAdressen_BKtoNr = BPAdressen.Fields("BKtoNr")
        BPAdressen_ArtPrGrp = BPAdressen.Fields("ArtPrGrp")
        BPAdressen_BLZ = BPAdressen.Fields("BLZ")
        BPAdressen_BLZNR = BPAdressen.Fields("BLZNR")
        BPAdressen_BkKuBez = BPAdressen.Fields("BKKuBez")
        BPAdressen_KNr = BPAdressen.Fields("KNr")
        BPAdressen_KInhab = BPAdressen.Fields("KInhab")
        BPAdressen_Zahlart = BPAdressen.Fields("Zahlart")
        BPAdressen_Kartart = BPAdressen.Fields("Kartart")
        BPAdressen_TextKz1 = BPAdressen.Fields("TextKz1")
        BPAdressen_TextKz2 = BPAdressen.Fields("TextKz2")
        BPAdressen_TextKz3 = BPAdressen.Fields("TextKz3")
        BPAdressen_TextKz4 = BPAdressen.Fields("TextKz4")
        BPAdressen_TextKz5 = BPAdressen.Fields("TextKz5")
        BPAdressen_Suchbeg = BPAdressen.Fields("Suchbeg")
        BPAdressen_Zahlbed = BPAdressen.Fields("Zahlbed")
        BPAdressen_LtzAend = BPAdressen.Fields("LtzAend")
        BPAdressen_Rabkz = BPAdressen.Fields("Rabkz")
        BPAdressen_ErstDat = BPAdressen.Fields("ErstDat")
        BPAdressen_KontDurch = BPAdressen.Fields("KontDurch")
        BPAdressen_Memo = BPAdressen.Fields("Memo")
        BPAdressen_ValutaTg = BPAdressen.Fields("ValutaTg")
        BPAdressen_SktoTg1 = BPAdressen.Fields("SktoTg1")
        BPAdressen_SktoSz1 = BPAdressen.Fields("SktoSz1")
        BPAdressen_SktoTg2 = BPAdressen.Fields("SktoTg2")
        BPAdressen_SktoSz2 = BPAdressen.Fields("SktoSz2")
        BPAdressen_NettoTg = BPAdressen.Fields("NettoTg")
        BPAdressen_AuslKdEUKz = BPAdressen.Fields("AuslKdEUKz")
        If bpFeldnamen.Contains("AUCWEBID") Then
            BPAdressen_AucWebID = BPAdressen.Fields("AucWebID")
        End If
        If bpFeldnamen.Contains("AUCWEBKZ") Then
            BPAdressen_AucWebKz = BPAdressen.Fields("AucWebKz")
        End If

    End Sub
    ''' <summary>
    ''' Opens the Adressen sets, using the extended creation when Extended is True. It returns False
    ''' only when the main set can't be created; in that case the error is logged and shown first.
    ''' </summary>
    Public Function BPAdressen_Initialisieren(Optional MitInit As Boolean = True, Optional Extended As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("ADRESSEN") Then
            Try
                If Extended Then
                    ' Stops in the debugger only when IsIde() returns True; the set is then
                    ' created as usual.
                    If IsIde() Then Debugger.Break()
                    BPAdressen = BPDataSets("Adressen").CreateDataSetEx
                Else
                    BPAdressen = BPDataSets("Adressen").CreateDataSet
                End If
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Adressen zu initialisieren." + vbNewLine + ex.Message
                Protokoll.WriteEntry("BPAdressen_Initialisieren: " & Meldung, eTypeOfEntry.Errordesc)
                MsgBox(Meldung, vbCritical + vbOKOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The flag is added only after success, so a failed creation is attempted again on the
            ' next call.
            BPTabelleInitialisiert.Add("ADRESSEN")
            ' The cursor starts on the first record. The SEL map is built from this set's columns
            ' once, together with its creation.
            BPAdressen.First
            BPSelFeldAdressenLaden()
        End If
        ' The full binding runs once when MitInit is True. On every other call only AdrNr and
        ' Suchbeg are rebound, each in its own Try, so one missing column doesn't block the other.
        If MitInit And Not BPTabelleInitialisiert.Contains("ADRESSEN_INIT") Then
            BPKonstADressen_init()
            BPTabelleInitialisiert.Add("ADRESSEN_INIT")
        Else
#Disable Warning BC42016 ' Konvertierung von "'AutoField' in 'AutoField'" möglich.
            Try
                BPAdressen_AdrNr = BPAdressen.Fields("AdrNr")
            Catch ex As Exception
            End Try
            Try
                BPAdressen_Suchbeg = BPAdressen.Fields("Suchbeg")
            Catch ex As Exception

            End Try
#Enable Warning BC42016 ' Konvertierung von "'AutoField' in 'AutoField'" möglich.
        End If
        ' Failure here is silent: the set becomes Nothing without a flag, creation is retried on
        ' the next call, and the method still returns True.
        If Not BPTabelleInitialisiert.Contains("ADRESSENFTP") Then
            Try
                If Extended Then
                    If IsIde() Then Debugger.Break()
                    BPAdressenFTP = BPDataSets("Adressen").CreateDataSetEx
                Else
                    BPAdressenFTP = BPDataSets("Adressen").CreateDataSet
                End If
                BPTabelleInitialisiert.Add("ADRESSENFTP")
            Catch ex As Exception
                BPAdressenFTP = Nothing
            End Try

        End If
        Return True
    End Function

    ''' <summary>
    ''' Needs BPAdressen to exist, because the bank set is its nested set named BnkVb. Returns True
    ''' when the set is open now or was opened before.
    ''' </summary>
    Public Function BPAdressen_BnkVb_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("ADRESSEN_BNKVB") Then
            Try
                BPAdressen_BnkVb = BPAdressen.NestedDataSets.Item("BnkVb")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Adressen - Bankverbindungen zu initialisieren." + vbNewLine + ex.Message
                Protokoll.WriteEntry("BPAdressen_BnkVb_Initialisieren: " & Meldung, eTypeOfEntry.Errordesc)
                MsgBox(Meldung, vbCritical + vbOKOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPAdressen_BnkVb.First()
            BPTabelleInitialisiert.Add("ADRESSEN_BNKVB")
        End If
        Return True

    End Function
    ''' <summary>
    ''' Tries Append twice with a five-second pause, cancelling the pending row after each failure.
    ''' If both attempts fail, it logs and returns both messages, prefixed with the calling
    ''' procedure. A first failure alone is not logged.
    ''' </summary>
    Public Function BPAdressen_Append() As String
        'Für den Fall das die Laufzeitfehler auftauchen
        ' Fehlerabfang...
        Try
            BPAdressen.Append()
        Catch ex As Exception
            BPAdressen.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Adressen zu hängen." + vbNewLine + ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPAdressen.Append()
            Catch ex2 As Exception
                BPAdressen.Cancel()
                Meldung = Meldung + vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Adressen zu hängen." + vbNewLine + ex2.Message
                Meldung = GetCallingProcedure() & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPAdressen_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Makes up to 1001 Edit calls (x runs from 0 to 1000). Each failure is cancelled, logged and
    ''' followed by a five-second pause, so the worst case blocks for about 5000 seconds. The first
    ''' success leaves the loop through Exit For with the result still empty; only the failure at x
    ''' = 1000 returns the message.
    ''' </summary>
    Public Function BPAdressen_Edit() As String
        'Sorgt für Fehlerabfang.....
        Dim x As Integer = 0
        BPAdressen_Edit = ""
        For x = 0 To 1000
            Try
                BPAdressen.Edit()
                BPAdressen_Edit = ""
            Catch ex As Exception
                BPAdressen.Cancel()
                Meldung = "(" & x.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Adressen zu editieren." + vbNewLine + ex.Message
                Protokoll.WriteErrorEntry("BPAdressen_Edit: " & Meldung)
                If x = 1000 Then
                    Return Meldung
                Else
                    System.Threading.Thread.Sleep(5000)
                    Continue For
                End If
            End Try
            Exit For
        Next x
    End Function

    ''' <summary>
    ''' Uses the same two-attempt pattern as BPAdressen_Append, applied to the nested bank set.
    ''' </summary>
    Public Function BPAdressen_BnkVb_Append() As String
        'Insbesondere Probleme mit BTRIEVE
        'Aber gibt auch immer wieder Laufzeitfehler ... Die versuchen wir abzufangen....
        Try
            BPAdressen_BnkVb.Append()
        Catch ex As Exception
            BPAdressen_BnkVb.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Adressen_Bankverbindung zu hängen." + vbNewLine + ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPAdressen_BnkVb.Append()
            Catch ex2 As Exception
                BPAdressen_BnkVb.Cancel()
                Meldung = Meldung + vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Adressen_Bankverbindung zu hängen." + vbNewLine + ex2.Message
                Meldung = GetCallingProcedure() & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPAdressen_BnkVb_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds BPSelFeldAdressen from the columns whose names start with SEL. It skips names
    ''' ending in KZ and columns whose field type reads as the access-denied text; any error on one
    ''' column skips only that column.
    ''' </summary>
    Public Sub BPSelFeldAdressenLaden()
        BPSelFeldAdressen.Clear()

        For Each ObjAutoField As AutoField In BPAdressen.Fields
            Try
                If ObjAutoField.Name.ToUpper.StartsWith("SEL") _
            AndAlso Not ObjAutoField.FieldType.ToLower = "(zugriff verwährt!)" _
            AndAlso Not ObjAutoField.Name.ToUpper.EndsWith("KZ") Then

                    ' Val reads the leading digits after the third character: SEL12 gives 12, and
                    ' a bare SEL gives 0.
                    Dim Nummer As Integer = Val(Mid(ObjAutoField.Name, 4))

                    ' BPSelFeld is filled again for each column and then added under its number.
                    BPSelFeld.Fieldinfo = ObjAutoField.Info
                    BPSelFeld.SelNumber = Mid(ObjAutoField.Name, 4)
                    BPSelFeld.Fieldtype = ObjAutoField.FieldType
                    Try
                        ' A duplicate number makes SortedList.Add throw. The exception is
                        ' swallowed, so the first column with that number stays in the map.
                        BPSelFeldAdressen.Add(Nummer, BPSelFeld)
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Input for BPBankanlegen_Prüfen, which reads Adrnr, IBAN, Bic and KInhab. As a structure
    ''' passed ByVal, it is copied, so the trimming done there on IBAN and Bic stays local.
    ''' </summary>
    Public Structure BPAdressen_BankDatenStruct
        Dim Adrnr As String
        Dim IBAN As String
        Dim Bic As String
        Dim KNR As String
        Dim BKKubez As String
        Dim BLZ As String
        Dim Zahlart As Integer
        Dim KInhab As String
    End Structure
    ''' <summary>
    ''' Adds an IBAN as the new standard bank connection of an address, unless the address already
    ''' has that IBAN. Needs BPKonstADressen_init to have bound BPAdressen_AdrNr and the bank set to
    ''' be open. Nr stays -1 while no matching bank row is known.
    ''' </summary>
    Public Sub BPBankanlegen_Prüfen(ByVal BPAdressen_BankDaten As BPAdressen_BankDatenStruct)
        Dim Nr As Integer = -1
        'ist keine IBAN - gibt es nichts zu tun...
        If BPAdressen_BankDaten.IBAN.Trim = "" Then
            Protokoll.WriteEntry("Keine IBAN gefunden - Bank wird nicht angelegt.", eTypeOfEntry.Warning)
            Exit Sub
        End If

        'Adresse suchen
        BPAdressen.Indices.Item("Nr").Select()
        ' SetKey, writing the key field and GotoKey search the Nr index for the given address
        ' number; on a hit that address becomes the current record.
        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = BPAdressen_BankDaten.Adrnr
        If Not BPAdressen.GotoKey Then
            Protokoll.WriteEntry("Die IBAN: " + BPAdressen_BankDaten.IBAN + " soll bei der Adresse: " + BPAdressen_BankDaten.Adrnr + " hinterlegt werden - diese Adresse gibt es aber gar nicht", eTypeOfEntry.Errordesc)
            Exit Sub
        End If

        Protokoll.WriteEntryProcedure("Die IBAN: " + BPAdressen_BankDaten.IBAN + " wird nun eingetragen/ geprüft bei Adresse: " + BPAdressen_BankDaten.Adrnr, eTypeOfEntry.Errordesc)

        ' Spaces are removed so stored and new IBANs compare in one form, e.g. DE12 3456 7890
        ' becomes DE1234567890.
        BPAdressen_BankDaten.IBAN = Replacestr(BPAdressen_BankDaten.IBAN, " ", "").Trim()

        'Sind schon Bankverbindungen hinterlegt?
        BPAdressen_BnkVb.First()
        While (Not BPAdressen_BnkVb.Eof)
            ' Both sides are compared without spaces. A null stored IBAN counts as empty and can't
            ' match, since an empty IBAN has already led to an exit.
            If Replacestr(StringNOTDBNull(BPAdressen_BnkVb.Fields("IBAN").Text, ""), " ", "").Trim = BPAdressen_BankDaten.IBAN Then
#Disable Warning BC42016 ' Konvertierung von "'Object' in 'Integer'" möglich.
                Nr = IntegerNotDBNull(BPAdressen_BnkVb.Fields("Nr").Value, 0)
#Enable Warning BC42016 ' Konvertierung von "'Object' in 'Integer'" möglich.
                Protokoll.WriteEntryProcedure("Die IBAN: " + BPAdressen_BankDaten.IBAN + " existiert bereits bei der Adresse - keine neue Bankverbindung wird eingetragen.", eTypeOfEntry.Errordesc)
                Exit While
            End If
            BPAdressen_BnkVb.Next()
        End While

        ' A match ends here. The existing row's BIC and holder are not compared, and the address's
        ' own IBAN, BIC and BLZNR stay as they were.
        If Nr <> -1 Then
            Protokoll.WriteEntry("Die IBAN wurde gefunden - die übrigen Werte der Bankverbindung werden nicht weiter kontrolliert.", eTypeOfEntry.Errordesc)
            Exit Sub
        End If

        'Die Existenz der IBAN wurde noch nicht bestätigt....
        Protokoll.WriteEntryProcedure("Eine neue Bankverbindung mit " + BPAdressen_BankDaten.IBAN + ", " + BPAdressen_BankDaten.Bic + " wird eingetragen.", eTypeOfEntry.Errordesc)

        ' The address is put into edit mode before any bank row changes and stays in it until the
        ' Post at the end. If editing fails after all retries, nothing is changed.
        If BPAdressen_Edit() <> "" Then
            Protokoll.WriteErrorEntry("Die Adresse: " + BPAdressen_BankDaten.Adrnr + " konnte nicht bearbeitet werden - Bank wird nicht angelegt.")
            Exit Sub
        End If
        BPAdressen_BnkVb.First()
        ' Clears the standard flag on every existing bank row, so the row appended below is the
        ' only one marked as standard.
        While (Not BPAdressen_BnkVb.Eof)
            BPAdressen_BnkVb.Edit()
            BPAdressen_BnkVb.Fields("StdKz").Value = False
            BPAdressen_BnkVb.Post()
            BPAdressen_BnkVb.Next()
        End While
        Protokoll.WriteEntry("Bei allen Banken dieser Adresse wurde der Haken: 'ist Standard' zunächst entfernt.", eTypeOfEntry.Warning)

        BPAdressen_BankDaten.IBAN = BPAdressen_BankDaten.IBAN.Trim
        BPAdressen_BankDaten.Bic = BPAdressen_BankDaten.Bic.Trim

        Meldung = "Eine neue Bankverbindung wird eingetragen mit folgenden Werten: "
        ' IBAN, BIC and holder are each written in their own Try, so a rejected value is logged
        ' and the row is still posted without it. An empty BIC or holder is left unset, and
        ' Meldung lists only the values written.
        BPAdressen_BnkVb.Append()
        Try
            BPAdressen_BnkVb.Fields("IBAN").Text = BPAdressen_BankDaten.IBAN
            Meldung += "Iban: " + BPAdressen_BankDaten.IBAN
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Fehler beim Schreiben der IBAN: " & ex.Message)
        End Try
        BPAdressen_BnkVb.Fields("ZAHLART").Value = ZahlartTypen.IBAN

        If BPAdressen_BankDaten.Bic <> "" Then
            Try
                BPAdressen_BnkVb.Fields("BIC").Text = BPAdressen_BankDaten.Bic
                Meldung += " BIC: " + BPAdressen_BankDaten.Bic
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim Schreiben der BIC: " & ex.Message)
            End Try
        End If

        If BPAdressen_BankDaten.KInhab <> "" Then
            Try
                BPAdressen_BnkVb.Fields("Inhab").Text = BPAdressen_BankDaten.KInhab
                Meldung += " BKInhaber: " + BPAdressen_BankDaten.KInhab
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim Schreiben des Inhabers: " & ex.Message)
            End Try
        End If

        BPAdressen_BnkVb.Fields("StdKz").Value = True
        BPAdressen_BnkVb.Post()
        ' The nested rows are posted before the second scan, which has to find the Nr of the new
        ' row.
        BPAdressen_BnkVb.PostNestedDataSet()
        Protokoll.WriteEntry(Meldung, eTypeOfEntry.Warning)

        'Hier wir die laufende Nummer gesucht
        Nr = -1
        BPAdressen_BnkVb.First()
        While (Not BPAdressen_BnkVb.Eof)
            ' This scan compares the stored text with the already space-free IBAN directly and
            ' takes the first row that equals it.
            If StringNOTDBNull(BPAdressen_BnkVb.Fields("IBAN").Text, "") = BPAdressen_BankDaten.IBAN Then
#Disable Warning BC42016 ' Konvertierung von "'Object' in 'Integer'" möglich.
                Nr = IntegerNotDBNull(BPAdressen_BnkVb.Fields("Nr").Value, 0)
#Enable Warning BC42016 ' Konvertierung von "'Object' in 'Integer'" möglich.
                Protokoll.WriteEntryProcedure("Die IBAN: " + BPAdressen_BankDaten.IBAN + " existiert bereits bei der Adresse - keine neue Bankverbindung wird eingetragen.", eTypeOfEntry.Errordesc)
                Exit While
            End If
            BPAdressen_BnkVb.Next()
        End While

        ' If the new row can't be found, 0 is written as the bank number, so the address still
        ' gets its IBAN and BIC.
        If Nr < 0 Then
            Protokoll.WriteErrorEntry("Die gerade angelegte Bank kann nun nicht mehr gefunden werden... Bitte Protokoll prüfen")
            Nr = 0
        End If

        ' The address keeps a copy of the standard IBAN and BIC, and BLZNR holds the Nr of that
        ' bank row, e.g. 3 when the new row was given Nr 3.
        BPAdressen.Fields("IBAN").Text = BPAdressen_BankDaten.IBAN
        BPAdressen.Fields("BIC").Text = BPAdressen_BankDaten.Bic
        BPAdressen.Fields("BLZNR").Value = Nr

        BPAdressen.Post()
        Protokoll.WriteEntryProcedure("Die IBAN: " + BPAdressen_BankDaten.IBAN + " wurde geprüft.", eTypeOfEntry.Warning)

    End Sub

    ''' <summary>
    ''' Turns a search term into upper case and replaces every character outside the column's valid
    ''' set with a space. The valid set is read from the Suchbeg field info while the cache
    ''' BPValidChars_Adressen_Suchbeg is empty, so BPAdressen_Suchbeg must already be bound.
    ''' </summary>
    Function BPAdresseSuchbegAnpassen(Suchbeg As String) As String
        Suchbeg = UCase(Suchbeg)
        If BPValidChars_Adressen_Suchbeg = "" Then BPValidChars_Adressen_Suchbeg = BPAdressen_Suchbeg.FieldInfo.ValidChars
        ' Each replacement swaps one character for one, so the length and the loop bound stay
        ' correct. For example, if '-' is not valid, MEIER-BAU becomes MEIER BAU.
        For I = 1 To Len(Suchbeg)
            Dim Zeichen As String = Mid(Suchbeg, I, 1)
            If InStr(BPValidChars_Adressen_Suchbeg, Zeichen) = 0 Then
                Suchbeg = Suchbeg.Replace(Zeichen, " ")
            End If
        Next
        Suchbeg = Replacestr(Suchbeg, "  ", " ")
        Return Suchbeg
    End Function
End Module
