' Resolves field names to index names and SEL field numbers on the WelbeVex data sets, stamps
' change data on articles, renumbers a document's positions by an article field, clears supplier
' default flags and appends chart-of-accounts records. Every routine works on shared module-level
' data set objects such as BPArtikel and BPVorgangPosition, so a call moves their selected index
' and current record and callers cannot assume either is kept. Index-name lookups are cached in
' BPIndexSelName_Hash under a key of table prefix plus upper-cased name. Failures are mostly
' written to Protokoll and reported through return values rather than thrown.
Imports WelbeVex

Partial Module mdlBPNext
#Region "SelFelder in Bürop Erkennen"

    ''' <summary>
    ''' Returns the Name of the index whose Info matches Indexname, ignoring case. Cached entries
    ''' are answered without touching the data set; otherwise the first matching index is cached and
    ''' returned. Returns "" when no index matches, and "FEHLER" when the data set cannot be fetched
    ''' or its indices cannot be walked.
    ''' </summary>
    Public Function BPGetIndexSelName(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As String
        Dim SuchString As String = ""
        Dim Rückgabe As String = ""
        Dim bpinfo As WelbeVex.AutoIndexInfo
        Dim bpds As WelbeVex.AutoDataSetInfo = Nothing

        Select Case Tabelle
            Case mdlBPNext.BPTabellenname_Auswahl.ABWARTIKELDATEN
                SuchString = "ABWARTIKELDATEN-"
            Case mdlBPNext.BPTabellenname_Auswahl.ADRESSEN
                SuchString = "ADRESSEN-"
            Case mdlBPNext.BPTabellenname_Auswahl.ANSPRECHPARTNER
                SuchString = "ANSPRECHPARTNER-"
            Case mdlBPNext.BPTabellenname_Auswahl.ANSCHRIFTEN
                SuchString = "ANSCHRIFTEN-"
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKEL
                SuchString = "ARTIKEL-"
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                SuchString = "ARTIKELKATEGORIEN-"
            Case mdlBPNext.BPTabellenname_Auswahl.MANDANT
                SuchString = "MANDANT-"
            Case mdlBPNext.BPTabellenname_Auswahl.VORGANGPOSITION
                SuchString = "VORGANGPOSITION-"
            Case mdlBPNext.BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                SuchString = "VORGANGPOSITIONARCHIV-"
            ' Tables without a case here, such as ANSCHRIFTEN2, leave SuchString empty, so the key
            ' is only the upper-cased index name. The second Select then assigns nothing, bpds
            ' stays Nothing, and walking its indices fails into the "FEHLER" branch.
            Case Else
                Protokoll.WriteErrorEntry("mdlBPNext: BPGetIndexSelName: Eine unbekannte Tabelle wurde abgefragt")
                Try
                    Protokoll.WriteErrorEntry(Tabelle.ToString)
                Catch ex As Exception

                End Try
        End Select
        ' Example: ARTIKEL with Indexname "sel1" gives the key "ARTIKEL-SEL1", so the same name in
        ' different tables is cached separately.
        SuchString = SuchString & Indexname.ToUpper
        ' On a cache hit bpds is never fetched, so the COM release at the end is skipped.
        If BPIndexSelName_Hash.Contains(SuchString) Then
            Rückgabe = BPIndexSelName_Hash.Item(SuchString)
        Else
            Try
                Select Case Tabelle
                    Case BPTabellenname_Auswahl.ABWARTIKELDATEN
                        bpds = BPapp.DataSetInfos("AbwArtikelDaten")
                    Case BPTabellenname_Auswahl.ADRESSEN
                        bpds = BPapp.DataSetInfos("Adressen")
                    Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                        bpds = BPapp.DataSetInfos("Ansprechpartner")
                    Case BPTabellenname_Auswahl.ANSCHRIFTEN
                        bpds = BPapp.DataSetInfos("Anschriften")
                    Case BPTabellenname_Auswahl.ARTIKEL
                        bpds = BPapp.DataSetInfos("Artikel")
                    Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                        bpds = BPapp.DataSetInfos("ArtikelKategorien")
                    Case BPTabellenname_Auswahl.MANDANT
                        bpds = BPapp.DataSetInfos("Mandant")
                    Case BPTabellenname_Auswahl.VORGANGPOSITION
                        bpds = BPapp.DataSetInfos("Vorgangposition")
                    Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                        bpds = BPapp.DataSetInfos("Vorgangpositionarchiv")
                End Select
            Catch ex As Exception
                Meldung = "BPGetIndexSelName: Ein Fehler ist aufgetreten beim Versuch aus der Tabelle-Selektionsfeldname: " & SuchString & " das Indexfeld zu ermitteln.." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                Return "FEHLER"
            End Try
            Try
                ' The scan stops at the first match, so if several indices share the same Info,
                ' the earliest one in enumeration order wins.
                For Each bpinfo In bpds.Indices
                    If bpinfo.Info.ToLower = Indexname.ToLower Then
                        Try
                            ' A failed Add, for example on a duplicate key, is only logged; the
                            ' found name is still returned.
                            BPIndexSelName_Hash.Add(SuchString, bpinfo.Name)
                        Catch ex As Exception
                            Meldung = "Ein Fehler ist aufgetreten beim Versuch den Indexname: " & bpinfo.Name & " des Feldes: " & SuchString & " aufzulisten." & vbCrLf & ex.Message
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                        Rückgabe = bpinfo.Name
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Meldung = "Ein Fehler ist aufgetreten im Modul: BPGetIndexSelName beim Versuch alle Indices durchzulaufen um den Index für " & Indexname & "(" & SuchString & ") zu finden." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                Rückgabe = "FEHLER"
            End Try
        End If

        ' Releases the COM reference fetched above; this happens only on a cache miss, where bpds
        ' was assigned.
        If IsNothing(bpds) = False Then
            Try
                Runtime.InteropServices.Marshal.ReleaseComObject(bpds)
            Catch ex As System.Exception

            End Try
        End If
        Return Rückgabe
    End Function
#End Region
    ''' <summary>
    ''' Probes the fields SEL1 to SEL300 of the shared data set for the given table and returns the
    ''' first "SELn" whose Info equals Selfeldname, ignoring case. A field that does not exist
    ''' throws, and that exception is swallowed so probing continues. Returns "" when nothing
    ''' matches or for tables without a loop.
    ''' </summary>
    Public Function BPGetSelNrfromSelName(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Selfeldname As String) As String
        Dim Rückgabe As String = ""
        Dim i As Integer
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ARTIKEL
                For i = 1 To 300
                    Try
                        ' Example: if SEL12 has the Info "Farbe", Selfeldname "FARBE" returns
                        ' "SEL12" and stops probing at once.
                        If Selfeldname.ToUpper = StringNOTDBNull(BPArtikel.Fields("SEL" & Trim(i.ToString)).Info, "").ToUpper Then
                            Rückgabe = "SEL" & i.ToString
                            Return Rückgabe
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Case BPTabellenname_Auswahl.ADRESSEN
                For i = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAdressen.Fields("SEL" & Trim(i.ToString)).Info, "").ToUpper Then
                            Rückgabe = "SEL" & i.ToString
                            Return Rückgabe
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                For i = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAnsprechpartner.Fields("SEL" & Trim(i.ToString)).Info, "").ToUpper Then
                            Rückgabe = "SEL" & i.ToString
                            Return Rückgabe
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                For i = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAnschriften.Fields("SEL" & Trim(i.ToString)).Info, "").ToUpper Then
                            Rückgabe = "SEL" & i.ToString
                            Return Rückgabe
                        End If
                    Catch ex As Exception

                    End Try
                Next
            ' These two tables are accepted but searched nowhere, so they always yield "".
            Case BPTabellenname_Auswahl.ANSCHRIFTEN2
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER2
        End Select
        Return Rückgabe
    End Function


    ''' <summary>
    ''' Only ARTIKEL with MitDSSuche False does any work, and it acts on the current record of
    ''' BPArtikel. The creation date and user are passed unchanged to SetSatzDatum together with the
    ''' current time and "COM", and the record is then posted. A failed Post is cancelled. Every
    ''' path shown returns True.
    ''' </summary>
    Public Function BPChangeLastAendDat(ByVal Tabelle As BPTabellenname_Auswahl, Optional ByVal MitDSSuche As Boolean = False) As Boolean
        Dim Rückgabe As Boolean
        Dim Aennat As Date
        Dim AendBzr As String
        Dim aktdate As Date = Now
        Rückgabe = True
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ARTIKEL
                If MitDSSuche = False Then
                    ' Creation values are read before entering edit mode so they can be passed
                    ' back unchanged with the new change time.
                    Aennat = BPArtikel.Fields("ErstDat").Value
                    AendBzr = BPArtikel.Fields("ErstBzr").Text
                    ' The record is stamped only when BPArtikel_Edit returns an empty string;
                    ' otherwise nothing is written.
                    If BPArtikel_Edit() = "" Then
                        BPArtikel.SetSatzDatum(Aennat, AendBzr, aktdate, "COM")
                        Try
                            BPArtikel.Post()
                        Catch ex As Exception
                            BPArtikel.Cancel()
                            Return Rückgabe
                        End Try
                    End If
                End If
                Rückgabe = True
        End Select
        Return Rückgabe
    End Function

    ''' <summary>
    ''' Renumbers the positions of one document in the order of the numeric value of an article
    ''' field, in three passes. The first pass collects the positions whose article exists. The
    ''' second moves each of them to 900 plus a running number. The third subtracts 900 again.
    ''' Positions whose article is not found keep their numbers.
    ''' </summary>
    Public Sub BPSortVorgangPositionen(ByVal Belegnr As String, ByVal Sortfeld As String)
        'Positionen sortieren
        Dim SortArray As New SortedDictionary(Of String, String)
        ' Holds the highest line number among positions whose article is missing, so renumbered
        ' positions start after them and do not collide with them.
        Dim MaxAlteZeile As Integer = 0

        'XX. zu Sortierenden Vorgang ermitteln
        BPVorgangPosition.Indices("Nr").Select
        BPVorgangPosition.SetKey
        ' Only the document number is used as key, so GotoKey lands on the document's first
        ' position and the loop walks until Belegnr changes.
        BPVorgangPosition.KeyFieldCount = 1
        BPVorgangposition_Belegnr.asstring = Belegnr
        If BPVorgangPosition.GotoKey = True Then
            Do While BPVorgangposition_Belegnr.Text = Belegnr And BPVorgangPosition.Eof = False
                'Artikeldaten holen

                BPArtikel.Indices("nr").Select
                BPArtikel.SetKey
                BPARTIKEL_ARTNR.AsString = BPVorgangposition_ArtNr.Text
                If BPArtikel.GotoKey = True Then
                    Select Case CStr(CInt(Val(BPArtikel.Fields(Sortfeld).Text))).Length
                        Case 1
                            ' The value keeps the old line number and the article number joined by
                            ' "|", and the second pass splits them apart again.
                            SortArray.Add("00" & CInt(Val(BPArtikel.Fields(Sortfeld).Text)) & "-" & CInt(Val(BPVorgangPosition.Fields("Zeilennr").Text)).ToString("000"), BPVorgangPosition.Fields("Zeilennr").Text & "|" & BPVorgangposition_ArtNr.Text)
                        Case 2
                            SortArray.Add("0" & CInt(Val(BPArtikel.Fields(Sortfeld).Text)) & "-" & CInt(Val(BPVorgangPosition.Fields("Zeilennr").Text)).ToString("000"), BPVorgangPosition.Fields("Zeilennr").Text & "|" & BPVorgangposition_ArtNr.Text)
                        Case Else
                            SortArray.Add(CInt(Val(BPArtikel.Fields(Sortfeld).Text)) & "-" & CInt(Val(BPVorgangPosition.Fields("Zeilennr").Text)).ToString("000"), BPVorgangPosition.Fields("Zeilennr").Text & "|" & BPVorgangposition_ArtNr.Text)
                    End Select
                Else
                    MaxAlteZeile = Math.Max(MaxAlteZeile, CInt(Val(BPVorgangPosition.Fields("Zeilennr").Text)))
                End If
                BPVorgangPosition.Next
            Loop
        End If
        'XX. Vorgangpositionen ändern
        Dim Lfd As Integer = MaxAlteZeile + 1
        For Each op As KeyValuePair(Of String, String) In SortArray
            ' Each collected position is found again through the ArtNr index, using article,
            ' document and old line number together.
            BPVorgangPosition.Indices("ArtNr").Select
            BPVorgangPosition.SetKey
            BPVorgangposition_ArtNr.AsString = Mid(op.Value, InStr(op.Value, "|") + 1)
            BPVorgangposition_Belegnr.asstring = Belegnr
            ' The text before "|" is the old line number and the text after it is the article
            ' number.
            BPVorgangPosition.Fields("Zeilennr").AsInteger = Left(op.Value, InStr(op.Value, "|") - 1)
            If BPVorgangPosition.GotoKey = True Then
                BPVorgangPosition.Edit
                ' The offset of 900 keeps new numbers clear of existing ones during the rewrite.
                ' Example: with MaxAlteZeile 2, the first sorted position gets 903 here and ends
                ' up as 3 after the third pass.
                BPVorgangPosition.Fields("Zeilennr").Value = 900 + Lfd
                BPVorgangPosition.Fields("PosNr").Value = 900 + Lfd
                Dim pcount As Integer = 0
' Post is retried up to 10 times with a one-second pause; after the 10th failure an error is
' logged and the loop moves on to the next position.
write_BPvorgangpoatlocal:
                Try
                    BPVorgangPosition.Post()
                Catch ex As Exception
                    pcount = pcount + 1
                    Dim meldung As String = "Zum: " & pcount.ToString & ". mal ist ein Fehler ist aufgetreten beim Versuch die Vorgangposition im Büro+ zu speichern: " & ex.Message
                    Protokoll.WriteEntry(meldung, 999)
                    System.Threading.Thread.Sleep(1000)
                    If pcount < 10 Then
                        GoTo write_BPvorgangpoatlocal
                    Else
                        Protokoll.WriteErrorEntry("Auch nach dem 10. Versuch ist es nicht geglückt die Vorgangposition im büro+ zu speichern.")
                        Exit Try
                    End If
                End Try
            End If
            ' Lfd advances even when GotoKey fails, which leaves a gap in the numbering.
            Lfd += 1
        Next
        BPVorgangPosition.Indices("Nr").Select
        BPVorgangPosition.SetKey
        BPVorgangPosition.KeyFieldCount = 1
        BPVorgangposition_Belegnr.asstring = Belegnr
        If BPVorgangPosition.GotoKey = True Then
            Do While BPVorgangposition_Belegnr.Text = Belegnr And BPVorgangPosition.Eof = False
                ' Every position numbered above 899 is shifted back by 900, in both Zeilennr and
                ' Posnr, with the same retry scheme for Post.
                If CInt(Val(BPVorgangPosition.Fields("Zeilennr").Value)) > 899 Then
                    BPVorgangPosition.Edit
                    BPVorgangPosition.Fields("Zeilennr").Text = Val(BPVorgangPosition.Fields("Zeilennr").Text) - 900
                    BPVorgangPosition.Fields("Posnr").Text = Val(BPVorgangPosition.Fields("Posnr").Text) - 900
                    Dim pcount As Integer = 0
write_BPvorgangpoatlocal2:
                    Try
                        BPVorgangPosition.Post()
                    Catch ex As Exception
                        pcount = pcount + 1
                        Dim meldung = "Zum: " & pcount.ToString & ". mal ist ein Fehler ist aufgetreten beim Versuch die Vorgangposition im Büro+ zu speichern: " & ex.Message
                        Protokoll.WriteEntry(meldung, 999)
                        Threading.Thread.Sleep(1000)
                        If pcount < 10 Then
                            GoTo write_BPvorgangpoatlocal2
                        Else
                            Protokoll.WriteErrorEntry("Auch nach dem 10. Versuch ist es nicht geglückt die Vorgangposition im büro+ zu speichern.")
                            Exit Try
                        End If
                    End Try
                End If
                BPVorgangPosition.Next
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Sets StdKZ to 0 on every supplier record of MasterArtNr. It seeks the ARTNRADRNR index on
    ''' the article number only and walks on until the number changes or the end is reached. A
    ''' record is posted only when BPArtikellieferanten_Edit returns an empty string. Always returns
    ''' True.
    ''' </summary>
    Public Function BPArtikellieferantenRemoveStdkz(ByVal MasterArtNr As String) As Boolean
        BPArtikelLieferanten.First
        BPArtikelLieferanten.Indices("ARTNRADRNR").Select
        BPArtikelLieferanten.SetKey
        BPArtikelLieferanten.KeyFieldCount = 1
        BPArtikelLieferanten_ArtNr.asstring = MasterArtNr
        BPArtikelLieferanten.GotoKey
        'Standardflags löschen
        Do While BPArtikelLieferanten.Eof = False And BPArtikelLieferanten_ArtNr.Text = MasterArtNr
            If BPArtikellieferanten_Edit() = "" Then
                BPArtikelLieferanten.Fields("StdKZ").Value = 0
                BPArtikelLieferanten.Post()
            End If
            BPArtikelLieferanten.Next()
        Loop
        Return True
    End Function
    ''' <summary>
    ''' Appends a new record to BPKontenplan, and after a failure cancels, waits five seconds and
    ''' tries once more. Returns "" on success. If both attempts fail, it logs and returns both
    ''' error texts headed by the calling procedure's name. The message is built in the shared
    ''' Meldung variable.
    ''' </summary>
    Public Function BPKontenplan_Append() As String
        Try
            BPKontenplan.Append
        Catch ex As Exception
            BPKontenplan.Cancel
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Kontenplan zu hängen." & vbCrLf & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPKontenplan.Append
            Catch ex2 As Exception
                BPKontenplan.Cancel
                Meldung = Meldung & vbCrLf
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Kontenplan zu hängen." & vbCrLf & ex2.Message
                Meldung = GetCallingProcedure() & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPKontenplan_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function

End Module
