''' <summary>
''' Opens the ArtikelKategorien table and adds lookups over it: the main category numbers, the SEL
''' fields, the count of ARTKAT fields on BPArtikel, and the ID path of a category.
''' BPArtikelKategorien_Initialisieren must run first, because the other routines read
''' BPArtikelkategorien without checking it. Separate markers in BPTabelleInitialisiert guard the
''' creation of the set, the field binding and a second FTP set. BPArtikelKategorien_GetIDTree
''' instead relies on BPArtikelkategorien2 and shares the Nr-to-ID cache with all callers.
''' </summary>
Module mdlBPKonstArtikelkategorien
    Public BPArtikelkategorien As WelbeVex.AutoDataSet
    Public BPArtikelkategorienFTP As WelbeVex.AutoDataSet
    ''' <summary>
    ''' Nr text to category ID, filled lazily by BPArtikelKategorien_GetIDTree and never cleared
    ''' here, so it can go stale if categories change.
    ''' </summary>
    Public BPArtikelkategorien_Nr_ID_Hash As New Hashtable
    Public BPSelFeldArtikelKategorien As New SortedList
    Public BPArtikelkategorien_Nr As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien_LtzAend As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien_Bez As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien_index As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien_ParentNr As WelbeVex.AutoField = Nothing

    Sub BPKonstArtikelkategorien_init()
        On Error Resume Next
        BPArtikelkategorien_Nr = BPArtikelkategorien.Fields("Nr")
        BPArtikelkategorien_LtzAend = BPArtikelkategorien.Fields("LtzAend")
        BPArtikelkategorien_Bez = BPArtikelkategorien.Fields("Bez")
        BPArtikelkategorien_index = BPArtikelkategorien.Fields("Index")
        BPArtikelkategorien_ParentNr = BPArtikelkategorien.Fields("ParentNr")

    End Sub

    ''' <summary>
    ''' Probes ARTKAT1, ARTKAT2 and so on until a field lookup throws, checking at most 300 names.
    ''' Example: if ARTKAT1 to ARTKAT5 exist, ARTKAT6 fails at Zaehler 6, and the function returns
    ''' 5.
    ''' </summary>
    Function BPArtikelkategorien_GetAnzahl_bei_Artikel() As Integer
        Dim Zaehler As Integer = 1
        Dim Buf As String
        Do Until Zaehler > 300
            Try
                Buf = BPArtikel.Fields("ARTKAT" & Zaehler.ToString).Text
            Catch ex As Exception
                Exit Do
            End Try
            Zaehler += 1
        Loop
        Return Zaehler - 1
    End Function

    ''' <summary>
    ''' Finds the category by ID in BPArtikelkategorien2, splits its NrPath on "/" and maps each Nr
    ''' to an ID through the cache or the Nr index. Example: a path of "1/4/9" gives up to three IDs
    ''' in path order. A number that cannot be found is skipped, and an unknown KatID gives an empty
    ''' list.
    ''' </summary>
    Public Function BPArtikelKategorien_GetIDTree(KatID As Int64) As List(Of Int64)
        Dim tmp As New List(Of Int64)
        tmp.Clear()


        BPArtikelkategorien2.Indices.Item("ID").Select()
        BPArtikelkategorien2.First()
        BPArtikelkategorien2.SetKey()
        BPArtikelkategorien2.Fields.Item("ID").AsVariant = KatID
        If BPArtikelkategorien2.GotoKey Then
            Dim BufStr As String
            Dim NrPath = StringNOTDBNull(BPArtikelkategorien2.Fields.Item("NrPath").Text, "").Split("/")
            For Each BufStr In NrPath
                If BPArtikelkategorien_Nr_ID_Hash.ContainsKey(BufStr) Then

                    tmp.Add(BPArtikelkategorien_Nr_ID_Hash(BufStr))
                Else
                    ' The range is dropped before the index switch so that GotoKey searches the
                    ' whole table. After a cache miss the set is left on the Nr index.
                    If BPArtikelkategorien2.IsRanged() Then BPArtikelkategorien2.CancelRange()
                    BPArtikelkategorien2.Indices.Item("Nr").Select()
                    BPArtikelkategorien2.SetKey()
                    BPArtikelkategorien2.Fields.Item("Nr").AsInteger = BufStr
                    If BPArtikelkategorien2.GotoKey Then
                        BPArtikelkategorien_Nr_ID_Hash.Add(BufStr, BPArtikelkategorien2.Fields.Item("Id").Value)
                        tmp.Add(BPArtikelkategorien2.Fields.Item("ID").Value)
                    End If
                End If
            Next

        End If

        Return tmp
    End Function

    ''' <summary>
    ''' The set, the field binding and the FTP set each have their own marker. A first call with
    ''' MitInit False can therefore be followed by a call that binds the fields.
    ''' </summary>
    Function BPArtikelKategorien_Initialisieren(Optional MitInit As Boolean = True, Optional Mit_SelFeldLaden As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN") = False Then
            Try
                BPArtikelkategorien = Nothing
            Catch ex As Exception
            End Try
            Try
                BPArtikelkategorien = BPapp.DataSetInfos.Item("ArtikelKategorien").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelKategorien zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteErrorEntry("BPArtikelKategorien_Initialisieren:" & Meldung)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN")
            BPArtikelkategorien.First()
            If Mit_SelFeldLaden Then BPSelFeldArtikelkategorienLaden()
        End If

        If MitInit And BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN_INIT") = False Then
            BPKonstArtikelkategorien_init()
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN_INIT")
        End If


        ' A failure here is silent: the FTP set stays Nothing, the marker is still set so it is
        ' not retried, and the function still returns True.
        If BPTabelleInitialisiert.Contains("ARTIKELKATEGORIENFTP") = False Then
            Try
                BPArtikelkategorienFTP = BPapp.DataSetInfos.Item("ArtikelKategorien").CreateDataSet()
            Catch ex As Exception
                BPArtikelkategorienFTP = Nothing
            End Try
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIENFTP")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Seeks the first record with ParentNr 0 and collects Nr values in index order. It stops when
    ''' ParentNr is no longer 0 or an Nr comes up again, so the loop also ends if Next leaves the
    ''' record unchanged.
    ''' </summary>
    Public Function BPGetHauptKategorien() As ArrayList
        Dim Hash As New ArrayList
        BPArtikelkategorien.Indices.Item("ParentNr").Select()
        BPArtikelkategorien.SetKey()
        BPArtikelkategorien.KeyFieldCount = 1
        BPArtikelkategorien.Fields("ParentNr").AsInteger = 0
        BPArtikelkategorien.GotoKey()

        Do Until IntegerNotDBNull(BPArtikelkategorien.Fields("ParentNr").Value, 0) <> 0 OrElse Hash.Contains(BPArtikelkategorien.Fields("Nr").Value)
            Hash.Add(BPArtikelkategorien.Fields("Nr").Value)
            BPArtikelkategorien.Next()
        Loop
        Return Hash
    End Function
    ''' <summary>
    ''' Collects SEL fields whose name does not end in KZ and whose type is readable, keyed by the
    ''' number after "SEL" (SEL12 gives 12). A duplicate key is silently dropped by the inner Try.
    ''' </summary>
    Sub BPSelFeldArtikelkategorienLaden()
        Dim Buf As WelbeVex.IAutoField
        Dim num As Integer
        BPSelFeldArtikelKategorien.Clear()

        For Each Buf In BPArtikelkategorien.Fields
            Try
                If Buf.Name.ToUpper.StartsWith("SEL") = True Then
                    If Buf.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        If Buf.Name.ToUpper.EndsWith("KZ") = False Then
                            num = Val(Mid(Buf.Name, 4))
                            BPSelFeld.Fieldinfo = Buf.Info
                            BPSelFeld.SelNumber = Mid(Buf.Name, 4)
                            BPSelFeld.Fieldtype = Buf.FieldType
                            Try
                                BPSelFeldArtikelKategorien.Add(num, BPSelFeld)
                            Catch ex As Exception
                            End Try
                        End If

                    End If
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Retries Edit up to 1001 times with a 5-second pause, so a caller can block for about 5000
    ''' seconds. It returns "" on success or the last error message after attempt 1000, which does
    ''' not pause.
    ''' </summary>
    Public Function BPArtikelkategorien_Edit() As String
        Dim Zaehler As Integer = 0
        BPArtikelkategorien_Edit = ""
        For Zaehler = 0 To 1000
            Try
                BPArtikelkategorien.Edit()
                BPArtikelkategorien_Edit = ""
                Exit For
            Catch ex As Exception
                ' Cancel discards any partial edit state before the next attempt.
                BPArtikelkategorien.Cancel()
                Meldung = "(" & Zaehler.ToString & ") " & "Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikelkategorien zu editieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteErrorEntry("BPArtikelkategorien_Edit: " & Meldung)
                If Zaehler = 1000 Then
                    BPArtikelkategorien_Edit = Meldung
                    Exit For
                End If
                Threading.Thread.Sleep(5000)
            End Try
        Next
    End Function
End Module
