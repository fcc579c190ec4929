' Wraps write and lookup operations on the BPArtikel dataset with retries, logging and error
' strings. It also cleans article numbers and search terms against the field's allowed characters,
' and reads chosen fields into a shared hashtable. The write helpers return "" on success and a
' non-empty string otherwise, with the detail left in Meldung. A transactional edit is
' BPArtikel_Edit_Transaction followed by BPArtikel_POST_Transaction; the two share
' BPArtikel_TransactionStarted, which decides whether a commit happens. Article-ID lookups use
' their own dataset, BPArtikelHaupt, so BPArtikel's position and index are left alone.
Imports WelbeVex
Imports System.Data.Odbc

Partial Module mdlbpkonstArtikel
    ''' <summary>
    ''' Set by BPArtikel_Edit_Transaction and read by BPArtikel_POST_Transaction; it is not reset
    ''' after a commit, so it keeps its value until the next BPArtikel_Edit_Transaction call.
    ''' </summary>
    Public BPArtikel_TransactionStarted As Boolean
    ''' <summary>
    ''' Reused by BPArtikel_GetFields on every call and handed back as its result, so a caller that
    ''' keeps it sees later reads overwrite or clear it; it must already hold a Hashtable before
    ''' that call.
    ''' </summary>
    Public BPArtikelHash As Hashtable
    Public Function BPArtikel_Append() As String
        Try
            ' Makes two attempts 5 s apart and calls Cancel after each failure; only the second
            ' failure is logged, with the calling procedure put in front of both messages.
            BPArtikel.Append()
        Catch ex As Exception
            BPArtikel.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Artikel zu hängen." & vbNewLine & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPArtikel.Append()
            Catch ex2 As Exception
                BPArtikel.Cancel()
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Artikel zu hängen." & vbNewLine & ex2.Message
                Meldung = GetCallingProcedure() & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPArtikel_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function
    Public Function BPArtikel_Edit() As String
        Dim versuch As Integer = 0

        BPArtikel_Edit = ""
        ' Makes up to 1001 attempts 5 s apart, but an exception text containing "Record/Key
        ' deleted" ends the loop at once, because waiting cannot bring the record back.
        For versuch = 0 To 1000
            Try
                BPArtikel.Edit()
                BPArtikel_Edit = ""
            Catch ex As Exception
                BPArtikel.Cancel()
                Meldung = "(" & versuch.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikel zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPArtikel_Edit: " & Meldung)
                If versuch = 1000 Or Meldung.Contains("Record/Key deleted") Then
                    Return Meldung
                Else
                    System.Threading.Thread.Sleep(5000)
                    Continue For
                End If
            End Try
            Exit For
        Next

        Return BPArtikel_Edit
    End Function
    Public Function BPArtikel_Edit_Transaction() As String
        ' Ten immediate TryStartTransaction attempts, with no pause between them.
        For zeile As Integer = 0 To 9
            BPArtikel_TransactionStarted = BPArtikel.TryStartTransaction()
            If BPArtikel_TransactionStarted Then Exit For
        Next
        If BPArtikel_TransactionStarted = False Then
            Meldung = "Eine Transaktion konnte nicht für BPARTIKEL gestartet werden."
            Protokoll.WriteErrorEntry("BPArtikel_Edit_Transaction: " & Meldung)
            Return Meldung
        Else
            Select Case BPArtikel_Edit()
                Case ""
                    Return ""
                ' Any edit failure is reduced to "FEHLER"; the full text stays in Meldung and the
                ' log.
                Case Else
                    Return "FEHLER"
            End Select
        End If
    End Function
    ''' <summary>
    ''' On a failed Post the record keeps its changes and, after 5 s, Post is tried again. If that
    ''' succeeds, the function goes on to the commit step and returns "".
    ''' </summary>
    Public Function BPArtikel_POST_Transaction() As String
        Try
            BPArtikel.Post()
        Catch ex As Exception
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikel zu editieren." & vbNewLine & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPArtikel.Post()
            Catch ex2 As Exception
                BPArtikel.Cancel()
                Meldung = Meldung & vbNewLine
                Meldung += "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz der Tabelle Artikel zu editieren." & vbNewLine & ex2.Message
                Meldung = GetCallingProcedure() & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPArtikel_POST_Transaction: " & Meldung)
                Return Meldung
            End Try
        End Try

        ' Commits only when the paired BPArtikel_Edit_Transaction started a transaction; otherwise
        ' a successful Post alone yields "".
        If BPArtikel_TransactionStarted Then
            Try
                BPArtikel.Commit()
            Catch ex As Exception
                ' A failed commit is rolled back and its message returned, even though the Post
                ' itself already succeeded.
                BPArtikel.Rollback()
                Meldung = "BPARTIKEL: Es gab einen Fehler beim Versuch die Transaktion zu übermitteln:" & ex.Message
                Protokoll.WriteErrorEntry("BPArtikel_POST_Transaction: " & Meldung)
                Return Meldung
            End Try
        End If
        Return ""
    End Function
    Public Function BPArtNrSonderzeichencheck(BPArtNr As String) As Boolean
        ' The allowed characters are read once and cached in BPValidChars_Artikel_ArtNR, a cache
        ' that BPArtikelnummerAnpassen shares.
        If BPValidChars_Artikel_ArtNR = "" Then BPValidChars_Artikel_ArtNR = BPARTIKEL_ARTNR.FieldInfo.ValidChars
        ' Rejects a number that is blank after trimming, but the 25-character limit below counts
        ' the untrimmed string, spaces included.
        If Trim(BPArtNr) = "" Then
            Meldung = "Die Artikelnummer für büro+ ist leer."
            MessageBox.Show(Meldung)
            Return False
        End If
        If BPArtNr.Length > 25 Then
            Meldung = "Die Artikelnummer: " & BPArtNr & " ist zu lang (max. 25 Zeichen)"
            MessageBox.Show(Meldung)
            Return False
        End If
        Dim ch As String
        ' Each character is looked up in the allowed set, and the first one missing stops the
        ' check with a message naming it; for example, "A-1" with "-" absent from the set is
        ' rejected at its second character.
        For zaehler As Integer = 1 To Len(BPArtNr)
            ch = Mid(BPArtNr, zaehler, 1)
            If InStr(BPValidChars_Artikel_ArtNR, ch) = 0 Then
                Meldung = "In der Artikelnummer ist das Sonderzeichen: " & Mid(BPArtNr, zaehler, 1) & " enthalten. Das darf nicht sein."
                MessageBox.Show(Meldung)
                Return False
            End If
        Next
        Return True
    End Function
    Public Function BPArtikelnummerAnpassen(ArtNr As String) As String
        ' Because the input is upper-cased first, lower-case letters are tested, and returned, in
        ' their upper-case form.
        ArtNr = UCase(ArtNr)
        Dim ch As String, i As Integer = 0
        If BPValidChars_Artikel_ArtNR = "" Then BPValidChars_Artikel_ArtNR = BPArtikel.Fields.Item("ARTNR").FieldInfo.ValidChars
        For i = 1 To Len(ArtNr)
            ch = Mid(ArtNr, i, 1)
            ' Each disallowed character, and every other occurrence of it, becomes a space rather
            ' than being removed, so the length stays fixed and the loop index stays aligned; the
            ' Replacestr call with an empty replacement then takes out those spaces along with any
            ' spaces in the input.
            If InStr(BPValidChars_Artikel_ArtNR, ch) = 0 Then
                ArtNr = ArtNr.Replace(ch, " ")
            End If
        Next
        ArtNr = Replacestr(ArtNr, " ", "")
        ' A result longer than the field size is cut to that size and logged; for example, with a
        ' size of 20, a 23-character result keeps its first 20 characters.
        If ArtNr.Length > BPArtikel.Fields.Item("ArtNr").FieldInfo.Size Then
            Meldung = "Die Artikelnummer ist zu lang: " & vbNewLine
            Meldung += "(" & ArtNr.Length & " Zeichen): " & ArtNr & vbNewLine
            Meldung += "wird zu: " & vbNewLine
            Meldung += "(" & BPArtikel.Fields.Item("ArtNr").FieldInfo.Size.ToString & " Zeichen): " & Left(ArtNr, BPArtikel.Fields.Item("ArtNr").FieldInfo.Size) & vbNewLine
            Protokoll.WriteErrorEntry(Meldung)
            ArtNr = Left(ArtNr, BPArtikel.Fields.Item("ArtNr").FieldInfo.Size)
        End If
        Return ArtNr
    End Function
    Public Function BPArtikelSuchbegAnpassen(Suchbeg As String) As String
        Suchbeg = UCase(Suchbeg)
        Dim ch As String
        ' Follows the same scheme as BPArtikelnummerAnpassen, with its own cached set from
        ' SUCHBEG, but applies no length cut.
        If BPValidChars_Artikel_Suchbeg = "" Then
            BPValidChars_Artikel_Suchbeg = BPArtikel.Fields.Item("SUCHBEG").FieldInfo.ValidChars
        End If
        For zaehler As Integer = 1 To Len(Suchbeg)
            ch = Mid(Suchbeg, zaehler, 1)
            If InStr(BPValidChars_Artikel_Suchbeg, ch) = 0 Then
                Suchbeg = Suchbeg.Replace(ch, " ")
            End If
        Next
        Suchbeg = Replacestr(Suchbeg, " ", "")
        Return Suchbeg
    End Function

    Public Function BPGetArtikelID(ArtNr As String) As Long
        ' Created once under the key "ARTIKELHAUPT"; a creation failure returns 0 and is retried
        ' on the next call.
        If Not BPTabelleInitialisiert.Contains("ARTIKELHAUPT") Then
            Try
                BPArtikelHaupt = BPapp.DataSetInfos.Item("Artikel").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel (für Hauptartikelnummer) zu initialisieren." & vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPGetArtikelID: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return 0
            End Try
            BPTabelleInitialisiert.Add("ARTIKELHAUPT")
        End If
        BPArtikelHaupt.Indices.Item("Nr").Select()
        'muss an den Anfang gesetzt werden, sonst wird das Feld weiß geschrieben...
        BPArtikelHaupt.First()
        ' SetKey followed by writing ArtNr fills the search key for the "Nr" index, and GotoKey's
        ' result serves as the found flag.
        BPArtikelHaupt.SetKey()
        BPArtikelHaupt.Fields.Item("ArtNr").AsString = ArtNr
        If BPArtikelHaupt.GotoKey Then
            ' A null ID becomes 0 through LongNotDBNull's default, so a result of 0 can mean not
            ' found, failed creation or a null ID.
            Return LongNotDBNull(BPArtikelHaupt.Fields.Item("ID").Value, 0)
        Else
            Return 0
        End If
    End Function
    Public Function BPArtikel_GetFields(BPArtikelFeldliste As List(Of String), Optional Hashleeren As Boolean = True) As Hashtable
        Dim readField As Integer
        Dim know As Boolean
        Dim concatfeldliste As String = ""
        Dim fldname As String = ""
        Dim i As Integer = 0
        ' With Hashleeren False, entries from earlier calls stay and only the listed names are
        ' overwritten or added; an empty list returns the hash right after this step.
        If Hashleeren = True Then
            BPArtikelHash.Clear()
        End If

        'Wenn es gar keine Felder sind, kann gleich zurückgegangen werden
        If BPArtikelFeldliste.Count = 0 Then
            Return BPArtikelHash
        End If

        'jetzt wird einmal aus der Feldliste die Konkatenierte Feldliste ermittelt
        For Each Feld As String In BPArtikelFeldliste
            fldname = Feld
            If fldname.Length >= 2 Then
                ' The first letter picks the read type and the rest is the field name: t
                ' DisplayText, r DataString, f Float, i Integer, b Boolean, anything else String;
                ' for example, {"tName", "fVK"} becomes "Name:DisplayText,VK:Float".
                Select Case Left(fldname.ToLower, 1)
                    Case "t"
                        concatfeldliste += Mid(fldname, 2) & ":" & "DisplayText"
                    Case "r"
                        concatfeldliste += Mid(fldname, 2) & ":" & "DataString"
                    Case "f"
                        concatfeldliste += Mid(fldname, 2) & ":" & "Float"
                    Case "i"
                        concatfeldliste += Mid(fldname, 2) & ":" & "Integer"
                    Case "b"
                        concatfeldliste += Mid(fldname, 2) & ":" & "Boolean"
                    Case Else
                        concatfeldliste += Mid(fldname, 2) & ":" & "String"
                End Select
                i += 1
                If i < BPArtikelFeldliste.Count Then concatfeldliste += ","
            End If
        Next

        'Datensatz holen in den Cache
        readField = BPArtikel.AcquireFieldList(concatfeldliste)


        ' With one field, ReadFieldListValues gives a single value, which is converted by prefix:
        ' b to Boolean, f to Double, and anything else, i included, to String.
        If BPArtikelFeldliste.Count = 1 Then
            '-----------------------------------------------------------
            ' BpArtikelFelder aus Hash holen
            '-----------------------------------------------------------
            For Each Feld As String In BPArtikelFeldliste
                'BpArtikelHash: ich teste mal ob es in der Hash vorhanden ist
                'dann kann es überschrieben werden....
                know = BPArtikelHash.Contains(Feld)
                If know = True Then
                    Select Case Left(Feld.ToLower, 1)
                        Case "b" 'wegen Bool!
                            BPArtikelHash.Item(Feld) = CBool(BPArtikel.ReadFieldListValues(readField))
                        Case "f"
                            BPArtikelHash.Item(Feld) = CDbl(BPArtikel.ReadFieldListValues(readField))
                        Case Else
                            BPArtikelHash.Item(Feld) = CStr(BPArtikel.ReadFieldListValues(readField))
                    End Select
                Else
                    Select Case Left(Feld.ToLower, 1)
                        Case "b" 'wegen Bool!
                            BPArtikelHash.Add(Feld, CBool(BPArtikel.ReadFieldListValues(readField)))
                        Case "f"
                            BPArtikelHash.Add(Feld, CDbl(BPArtikel.ReadFieldListValues(readField)))
                        Case Else
                            BPArtikelHash.Add(Feld, CStr(BPArtikel.ReadFieldListValues(readField)))
                    End Select
                End If
            Next
        Else
            '-----------------------------------------------------------
            '  BpArtikelFelder aus Hash holen
            '-----------------------------------------------------------
            Dim result() As Object = BPArtikel.ReadFieldListValues(readField)
            ' With several fields, the values come back as an array in list order and are stored
            ' unconverted, matched to names by position.
            i = 0
            For Each Feld As String In BPArtikelFeldliste
                'BpArtikelHash: ich teste mal ob es in der Hash vorhanden ist
                'dann kann es überschrieben werden....
                know = BPArtikelHash.Contains(Feld)
                If know = True Then
                    ' Keys are the full prefixed names, such as "fVK", not the bare field names.
                    BPArtikelHash.Item(Feld) = result(i)
                Else
                    BPArtikelHash.Add(Feld, result(i))
                End If
                i += 1
            Next
        End If

        ' A failure while releasing the acquired list is ignored, so the values already read are
        ' still returned.
        Try
            'release
            BPArtikel.ReleaseFieldList(readField)
        Catch ex As Exception
        End Try

        'Ergebnis
        Return BPArtikelHash
    End Function

End Module
