' Copies an article under a new article number, together with its supplier rows, its stock rows
' and its pictures. Each table is used as a pair: BPArtikel, BPArtikelLieferanten and BPLager are
' read, and BPArtikel2, BPArtikelLieferanten2 and BPLager2 receive the new records. The order is
' fixed: first the article record, then every supplier row, then every stock row, and last the
' pictures on the target record. Every step writes its status to the shared Meldung text and the
' Protokoll log. The Boolean result reflects only the last Post that was attempted, not the whole
' copy.
Option Explicit On
Option Strict On

Imports System.Threading
Imports WelbeVex
Partial Module mdlbpkonstArtikel


    ''' <summary>
    ''' Returns False unless a Post succeeds. An early Exit Function keeps whatever value was set
    ''' last, so a later failure can still end with True.
    ''' </summary>
    Function  BPArtikel_Kopieren(ByVal QuellArtNr As String, ByVal Zielartnr As String) As Boolean

        Meldung = "Der Artikel soll kopiert werden: " & QuellArtNr & " --> " & Zielartnr
        Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)


        ' Both numbers are upper-cased first. The supplier and stock loops compare the stored key
        ' text with QuellArtNr, so the source key has to match in case. For example, "ab-100"
        ' becomes "AB-100".
        QuellArtNr = UCase(QuellArtNr)
        Zielartnr = UCase(Zielartnr)
        Dim field As WelbeVex.IAutoField

        'keine Vergleiche ob Datensatz schon vorhanden ist. 
        BPArtikel.Indices("Nr").Select()
        ' The "Nr" index is selected before the key is entered, so the GotoKey below searches for
        ' the article number in that index.
        BPArtikel.EditKey()
        BPARTIKEL_ARTNR.AsString = QuellArtNr
        ' Positions BPArtikel on the source article. Every field below is read from that
        ' record. If it is not found, the copy ends here.
        If Not BPArtikel.GotoKey() Then
            Meldung = "Der Quellartikel wurde nicht gefunden: " & QuellArtNr
            Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
            Exit Function
        End If

        Try
            ' A failed Append is cancelled and logged, then retried once after a five-second
            ' pause. If the second attempt also fails, the function ends before anything has been
            ' written.
            BPArtikel2.Append()
        Catch EX As Exception
            BPArtikel2.Cancel()
            Meldung = "Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Artikel(2) zu hängen." & EX.Message
            Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
            Thread.Sleep(5000)
            Try
                BPArtikel2.Append()
            Catch EX2 As Exception
                BPArtikel2.Cancel()
                Meldung = "Es gab auch beim zweiten Versuch einen Fehler beim Versuch einen Datensatz an die Tabelle Artikel(2) zu hängen." & EX2.Message
                Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
                Exit Function
            End Try

        End Try

        ' SatzDat, ErstDat and AendDat are in the exclusion list below, so the new record does not
        ' take over the source's date fields.
        BPArtikel2.AutoSetSatzDatum = True


        ' Fields in the list are not copied: the ID, the info fields, the date and change fields,
        ' ArtNr, Barcd, all quantity and turnover fields, and any field whose name starts with
        ' "SLI" in any case. Every other field is copied by its type.
        For Each field In BPArtikel.Fields


            'Felder die nicht eingestellt werden sollen:
            If Not (field.Name = "ID" Or _
                   field.Name = "HstAdrNrInfo" Or _
                   field.Name = "LagNrInfo" Or _
                   field.Name = "LiefNrInfo" Or _
                   field.Name = "SatzDat" Or _
                   field.Name = "ErstDat" Or _
                   field.Name = "AendDat" Or _
                   field.Name = "AendBzr" Or _
                   field.Name = "LtzAend" Or _
                   field.Name = "QuickInfo" Or field.Name = "ArtNr" Or _
                   field.Name = "Barcd" Or field.Name = "Verkauft" Or _
                   field.Name = "LagMge" Or field.Name = "ResMge" Or _
                   field.Name = "KBstMge" Or field.Name = "KBstLDMge" Or _
                   field.Name = "KBstResMge" Or field.Name = "VerfMge" Or _
                   field.Name = "LBstMge" Or field.Name = "WKbMge" Or _
                   field.Name = "BstEgMge" Or field.Name = "Ums" Or _
                   field.Name = "LtzUmsDat" Or _
                   field.Name = "SatzDat" Or _
                   field.Name = "LtzAend" Or _
                   UCase(field.Name).StartsWith("SLI") Or _
                   field.Name = "LtzUmsDat") Then

                'Rechte beachten und Zwangsabbruch vermeiden. 
                Try
                    ' A value that shows the access-denied marker is skipped through the label
                    ' below, so the new record keeps its default there. If this check throws, the
                    ' Catch lets the field fall through to the normal copy.
                    If InStr(StringNOTDBNull(BPArtikel.Fields(field.Name).Value, ""), "(Zugriff verwährt!)") > 0 Then GoTo NaechstesFeld
                Catch ex As Exception
                End Try

                ' The type is matched by its name string. For numeric, Boolean and byte fields, a
                ' DBNull source is not assigned, so the target keeps its own default value.
                If field.FieldType = "Integer" Or _
                    field.FieldType = "Double" Or _
                    field.FieldType = "Boolean" Or _
                    field.FieldType = "Float" Or _
                    field.FieldType = "Bytes" Then
                    If Not IsDBNull(BPArtikel.Fields(field.Name).Value) Then
                        Try
                            BPArtikel2.Fields(field.Name).Value = BPArtikel.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    End If
                ElseIf (InStr(field.FieldType.ToUpper, "STRING")) > 0 Or (field.FieldType = "Blob") Or (field.FieldType = "Info") Then
                    If Not IsDBNull(BPArtikel.Fields(field.Name).Text) Then
                        Try
                            ' Each assignment has its own empty Catch, so a field that cannot be
                            ' written is left out without a log entry and the loop goes on.
                            BPArtikel2.Fields(field.Name).Text = Trim(BPArtikel.Fields(field.Name).Text)
                        Catch ex As Exception
                        End Try
                    End If
                ElseIf field.FieldType = "Date" Then
                    If Not IsDBNull(BPArtikel.Fields(field.Name).Value) Then
                        Try
                            BPArtikel2.Fields(field.Name).Value = BPArtikel.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    If Not IsDBNull(BPArtikel.Fields(field.Name).Value) Then
                        Try
                            BPArtikel2.Fields(field.Name).Value = BPArtikel.Fields(field.Name).Value
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If

' Reached both by normal flow and by the GoTo for protected fields. DoEvents runs once per field,
' so the message queue is pumped during long copies.
NaechstesFeld:
            Windows.Forms.Application.DoEvents()
        Next
        ' ArtNr was left out of the field loop, so the new number is set here, before the Post.
        BPArtikel2_ArtNr.Text = Zielartnr

        Try
            ' If this Post fails, the error is logged and the copy ends without suppliers
            ' and stock.
            BPArtikel2.Post()
            ' True is set here, but each later supplier or stock Post sets the result again.
            BPArtikel_Kopieren = True
            Meldung = "Tabelle Artikel erfolgreich angelegt."
            Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)

        Catch ex As Exception
            BPArtikel2.Cancel()
            BPArtikel_Kopieren = False
            Meldung = "Tabelle Artikel: Es gab einen Fehler: " & ex.Message
            Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)
            Exit Function
        End Try


        'Hier geht es an die Lieferanten:
        BPArtikelLieferanten.Indices("ARTNRADRNR").Select()
        ' KeyFieldCount = 1 limits the key search to the first field of the ARTNRADRNR index.
        ' GotoKey therefore lands on the first supplier row of the source article, whatever its
        ' address number.
        BPArtikelLieferanten.First()
        BPArtikelLieferanten.SetKey()
        BPArtikelLieferanten.KeyFieldCount = 1
        BPArtikelLieferanten_ArtNr.AsString = QuellArtNr


        If BPArtikelLieferanten.GotoKey Then
            ' The loop runs over the consecutive rows with the source number and stops at the
            ' first row with a different ArtNr, or at the end of the table.
            Do While BPArtikelLieferanten.Eof = False And (BPArtikelLieferanten_ArtNr.AsString = QuellArtNr)

                Try
                    BPArtikelLieferanten2.Append()
                Catch EX As Exception
                    BPArtikelLieferanten2.Cancel()
                    Meldung = "Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle ArtikelLieferanten(2) zu hängen." & EX.Message
                    Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
                    Thread.Sleep(5000)
                    Try
                        BPArtikelLieferanten2.Append()
                    Catch EX2 As Exception
                        BPArtikelLieferanten2.Cancel()
                        Meldung = "Es gab auch beim zweiten Versuch einen Fehler beim Versuch einen Datensatz an die Tabelle Artikellieferanten(2) zu hängen." & EX2.Message
                        Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
                        ' Ending here skips the remaining supplier rows, all stock rows and the
                        ' pictures. The result stays at the value from the last Post.
                        Exit Function
                    End Try

                End Try

                BPArtikelLieferanten2.AutoSetSatzDatum = True

                ' Unlike the article loop, this copy has no DBNull check, and ArtNr is not
                ' excluded. The source number is copied first and then replaced after the loop.
                For Each field In BPArtikelLieferanten.Fields
                    'Felder die nicht eingestellt werden sollen:
                    If field.Name = "ID" Or _
                       field.Name = "LtzLiefDat" Or _
                       field.Name = "LtzEkDat" Or _
                       field.Name = "QuickInfo" Or _
                       field.Name = "LtzUmsDat" Then Continue For

                    'Rechte beachten und Zwangsabbruch vermeiden. 
                    Try
                        ' Continue For skips only this field. The rest of the row is still copied.
                        If InStr(StringNOTDBNull(BPArtikelLieferanten.Fields(field.Name).Value, ""), "(Zugriff verwährt!)") > 0 Then Continue For
                    Catch ex As Exception
                    End Try

                    If field.FieldType = "Integer" Or _
                        field.FieldType = "Double" Or _
                        field.FieldType = "Boolean" Or _
                        field.FieldType = "Float" Or _
                        field.FieldType = "Bytes" Then
                        Try
                            BPArtikelLieferanten2.Fields(field.Name).Value = BPArtikelLieferanten.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    ElseIf (InStr(field.FieldType.ToUpper, "STRING")) > 0 Or (field.FieldType = "Blob") Or (field.FieldType = "Info") Then
                        Try
                            BPArtikelLieferanten2.Fields(field.Name).Text = Trim(BPArtikelLieferanten.Fields(field.Name).Text)
                        Catch ex As Exception
                        End Try
                    ElseIf field.FieldType = "Date" Then
                        Try
                            BPArtikelLieferanten2.Fields(field.Name).Value = BPArtikelLieferanten.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    Else
                        Try
                            BPArtikelLieferanten2.Fields(field.Name).Value = BPArtikelLieferanten.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    End If

                Next

                ' This must come after the field loop, because the loop has just copied the source
                ' ArtNr into the new row.
                BPArtikelLieferanten2_ArtNr.Text = Zielartnr

                Try
                    BPArtikelLieferanten2.Post()
                    ' The result changes with each row. For example, if the article posts (True),
                    ' supplier 1 fails (False) and supplier 2 posts (True), the result after the
                    ' suppliers is True.
                    BPArtikel_Kopieren = True
                    Meldung = "1 Eintrag in der Tabelle Artikellieferanten erfolgreich angelegt."
                    Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)

                Catch ex As Exception
                    ' A failed row is cancelled and logged, and the loop goes on to the next
                    ' supplier row instead of stopping.
                    BPArtikelLieferanten2.Cancel()
                    BPArtikel_Kopieren = False
                    Meldung = "Es gab einen Fehler einen Eintrag in der Tabelle Artikellieferanten anzulegen. " & ex.Message
                    Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)

                End Try
                ' Next is called whether the Post worked or not, so one bad row cannot make the
                ' loop repeat forever.
                BPArtikelLieferanten.Next()
                Windows.Forms.Application.DoEvents()
            Loop

        End If


        'Hier geht es an die Lager:
        BPLager.Indices("ArtNrLagNr").Select()
        ' The lookup works as in the supplier section: only the first field of "ArtNrLagNr" is
        ' used as the key, so every stock row of the source article is visited in index order.
        BPLager.First()
        BPLager.SetKey()
        BPLager.KeyFieldCount = 1
        BPLager_ArtNR.AsString = QuellArtNr


        If BPLager.GotoKey Then
            Do While BPLager.Eof = False And (BPLager_ArtNR.AsString = QuellArtNr)

                Try
                    BPLager2.Append()
                Catch EX As Exception
                    BPLager2.Cancel()
                    Meldung = "Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Lager(2) zu hängen." & EX.Message
                    Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
                    Thread.Sleep(5000)
                    Try
                        BPLager2.Append()

                    Catch EX2 As Exception
                        BPLager2.Cancel()

                        Meldung = "Es gab auch beim zweiten Versuch einen Fehler beim Versuch einen Datensatz an die Tabelle Lager(2) zu hängen." & EX2.Message
                        Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
                        ' As in the supplier section, ending here also skips the pictures, and the
                        ' last result value is kept.
                        Exit Function
                    End Try

                End Try

                BPLager2.AutoSetSatzDatum = True

                ' Stock quantities, inventory values, the last movement and turnover are left out,
                ' so the new stock rows start without the source's quantities.
                For Each field In BPLager.Fields
                    'Felder die nicht eingestellt werden sollen:
                    If field.Name = "ID" Or _
                       field.Name = "Mge" Or _
                       field.Name = "ResMge" Or _
                       field.Name = "KBstMge" Or _
                       field.Name = "KBstLDMge" Or _
                       field.Name = "KBstResMge" Or _
                       field.Name = "LBstMge" Or _
                       field.Name = "WKbMge" Or _
                       field.Name = "BstEgMge" Or _
                       field.Name = "GspMge" Or _
                       field.Name = "InvMge" Or _
                       field.Name = "InvDat" Or _
                       field.Name = "InvLagMge" Or _
                       field.Name = "LtzLagBew" Or _
                       field.Name = "Ums" Or _
                       field.Name = "LtzUmsDat" Then Continue For

                    'Rechte beachten und Zwangsabbruch vermeiden. 
                    Try
                        If InStr(StringNOTDBNull(BPLager.Fields(field.Name).Value, ""), "(Zugriff verwährt!)") > 0 Then Continue For
                    Catch ex As Exception
                    End Try
                    If field.FieldType = "Integer" Or _
                        field.FieldType = "Double" Or _
                        field.FieldType = "Boolean" Or _
                        field.FieldType = "Float" Or _
                        field.FieldType = "Bytes" Then
                        Try
                            BPLager2.Fields(field.Name).Value = BPLager.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    ElseIf (InStr(field.FieldType.ToUpper, "STRING")) > 0 Or (field.FieldType = "Blob") Then
                        Try
                            BPLager2.Fields(field.Name).Text = Trim(BPLager.Fields(field.Name).Text)
                        Catch ex As Exception
                        End Try
                    ElseIf field.FieldType = "Date" Then
                        Try
                            BPLager2.Fields(field.Name).Value = BPLager.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    Else
                        Try
                            BPLager2.Fields(field.Name).Value = BPLager.Fields(field.Name).Value
                        Catch ex As Exception
                        End Try
                    End If

                Next

                ' Replaces the source ArtNr that the field loop copied into this stock row.
                BPLager2_ArtNR.Text = Zielartnr

                Try
                    BPLager2.Post()
                    BPArtikel_Kopieren = True
                    Meldung = "1 Eintrag in der Tabelle Artikel Lager erfolgreich angelegt."
                    Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)


                Catch ex As Exception
                    ' A failed stock row sets the result to False, but a later stock row that
                    ' posts successfully sets it back to True.
                    BPArtikel_Kopieren = False
                    BPLager2.Cancel()
                    Meldung = "Es gab einen Fehler einen Eintrag in der Tabelle Artikel Lager anzulegen. " & ex.Message
                    Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)

                End Try
                BPLager.Next()
                Windows.Forms.Application.DoEvents()
            Loop

        End If


        'hier wird das Bild mitgenommen. 
        '******************************************************
        Dim BPBildstruktur As New BPBildstruktur

        ' The target record is found again by its new number through SetKey and GotoKey, because
        ' the pictures are written onto the record that was posted above. If it is missing, the
        ' function ends with the last result value.
        BPArtikel2.Indices("nr").Select()
        BPArtikel2.SetKey()
        BPArtikel2_ArtNr.AsString = Zielartnr
        If Not BPArtikel2.GotoKey() Then
            Meldung = "Der Zielartikel wurde nicht gefunden: " & Zielartnr
            Protokoll.writeErrorEntry("BPArtikel_Kopieren: " & Meldung)
            Exit Function
        End If
        ' One pass is made for each enabled picture slot. The count comes from
        ' mdlBPNext.BPAnzahl_freigeschalteter_Artikelbilder.
        For i = 1 To mdlBPNext.BPAnzahl_freigeschalteter_Artikelbilder
            With BPBildstruktur
                .SET_Bildnummer = i
                .SET_IDFeld = QuellArtNr
                .SET_MitGotoKeySuche = True
                .SET_Speicherort_mit_Name_ohne_Endung = CommonAppDataFolder & "\" & "BPBILD"
                .SET_Tabellenname = mdlBPNext.BPTabellenname_Auswahl.ARTIKEL
                .SET_USEQUEUE = False

                ' BPBild_extrahieren returns a filled-in structure, which replaces the variable.
                ' The structure is looked up by the source article number in the ARTIKEL table,
                ' and the file location is based on CommonAppDataFolder plus "BPBILD".
                BPBildstruktur = BPBild_extrahieren(BPBildstruktur)
            End With
            ' When slot i of the source has no picture, nothing happens for that slot, and the
            ' target field keeps whatever it already has.
            If BPBildstruktur.GET_Integration = mdlBPNext.BPBildintegration.KEIN_BILD_VORHANDEN Then
            Else
                Try
                    ' If the target cannot be put into edit mode, that picture is skipped without
                    ' a log entry and the next slot is tried.
                    BPArtikel2.Edit()
                Catch exOn1 As Exception
                    BPArtikel2.Cancel()
                    Continue For
                End Try


                Dim BPImageField1 As WelbeVex.IAutoImage
                ' Slot 1 uses the field "Bild", and the other slots append the number. For
                ' example, slot 3 writes into "Bild3".
                If i = 1 Then
                    BPImageField1 = DirectCast(BPArtikel2.Fields("Bild").GetEditObject(CType(4, WelbeVex.EditTyp)), WelbeVex.AutoImage)
                Else
                    BPImageField1 = DirectCast(BPArtikel2.Fields("Bild" & i.ToString).GetEditObject(CType(4, WelbeVex.EditTyp)), WelbeVex.AutoImage)
                End If

                ' A non-empty link path is stored as a link. Otherwise the extracted picture file
                ' is loaded into the field.
                If BPBildstruktur.GET_Linkpfad <> "" Then
                    BPImageField1.LinkFileName = BPBildstruktur.GET_Linkpfad
                    BPImageField1.Save()
                Else
                    BPImageField1.LoadFromFile(BPBildstruktur.GET_Bildname_mit_Endung)
                    BPImageField1.Save()

                End If

                Try
                    ' Each picture is posted on its own. A failure is cancelled silently and does
                    ' not change the result.
                    BPArtikel2.Post()
                Catch exOn1 As Exception
                    BPArtikel2.Cancel()
                End Try

            End If
        Next
        ' This message is logged even when some supplier rows, stock rows or pictures failed,
        ' since those failures only appear as their own log entries.
        Meldung = "Artikel komplett kopiert."
        Protokoll.writeEntry("mdlBPNexT BPArtikel_Kopieren: " & Meldung, 999)
    End Function


End Module
