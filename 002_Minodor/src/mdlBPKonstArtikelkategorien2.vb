''' <summary>
''' Keeps a second, independent data set over the ArtikelKategorien table, with its own index and
''' record position, separate from BPArtikelkategorien. BPArtikelKategorien_GetIDTree in the
''' categories module depends on this set and changes its index. Initialisation follows the same
''' marker pattern as the first set. The SEL fields are probed by number instead of by listing the
''' fields, and an edit routine retries locks.
''' </summary>
Module mdlBPKonstArtikelkategorien2
    Public BPArtikelkategorien2 As WelbeVex.AutoDataSet
    Public BPSelFeldArtikel2Kategorien As New SortedList
    Public BPArtikelkategorien2_Nr As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien2_LtzAend As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien2_Bez As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien2_index As WelbeVex.AutoField = Nothing
    Public BPArtikelkategorien2_ParentNr As WelbeVex.AutoField = Nothing


    Sub BPKonstArtikelkategorien2_init()
        On Error Resume Next
        BPArtikelkategorien2_Nr = BPArtikelkategorien2.Fields("Nr")
        BPArtikelkategorien2_LtzAend = BPArtikelkategorien2.Fields("LtzAend")
        BPArtikelkategorien2_Bez = BPArtikelkategorien2.Fields("Bez")
        BPArtikelkategorien2_index = BPArtikelkategorien2.Fields("Index")
        BPArtikelkategorien2_ParentNr = BPArtikelkategorien2.Fields("ParentNr")

    End Sub

    ''' <summary>
    ''' Uses its own markers, ARTIKELKATEGORIEN2 and ARTIKELKATEGORIEN2_INIT, so it is independent
    ''' of the first categories set.
    ''' </summary>
    Function BPArtikelKategorien2_Initialisieren(Optional MitInit As Boolean = True, Optional Mit_SelFeldLaden As Boolean = True) As Boolean


        ' Tabelle nicht doppelt bzw. mehrfach intitialisieren

        If BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN2") = False Then
            Try
                BPArtikelkategorien2 = Nothing
            Catch ex As Exception
            End Try
            Try
                BPArtikelkategorien2 = BPapp.DataSetInfos.Item("ArtikelKategorien").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelKategorien2 zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteErrorEntry("BPArtikelKategorien2_Initialisieren:" & Meldung)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN2")
            BPArtikelkategorien2.First()
            If Mit_SelFeldLaden Then BPSelFeldArtikelkategorien2Laden()
        End If

        If MitInit And BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN2_INIT") = False Then
            BPKonstArtikelkategorien2_init()
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN2_INIT")
        End If


        Return True
    End Function

    ''' <summary>
    ''' Probes SEL1 to SEL300 by name. A missing field throws and is skipped, as is a field whose
    ''' type text marks denied access. Unlike the first set's loader, names such as SEL5KZ are never
    ''' tried, and SEL numbers above 300 are ignored.
    ''' </summary>
    Sub BPSelFeldArtikelkategorien2Laden()
        Dim Buf As String
        Dim Num As Integer
        BPSelFeldArtikel2Kategorien.Clear()

        For Num = 1 To 300
            Try
                If BPArtikelkategorien2.Fields("SEL" & Trim(Num.ToString)).FieldInfo.FieldType.ToLower = "(zugriff verwährt!)" Then
                    Buf = "NICHT ZUGEWIESEN"
                Else
                    ' The current record's text only serves as a flag. A value that is literally
                    ' "NICHT ZUGEWIESEN" would also cause the field to be skipped.
                    Buf = StringNOTDBNull(BPArtikelkategorien2.Fields("SEL" & Trim(Num.ToString)).Text, "")
                End If
            Catch ex As Exception
                Buf = "NICHT ZUGEWIESEN"
            End Try
            If Buf <> "NICHT ZUGEWIESEN" Then
                BPSelFeld.Fieldinfo = BPArtikelkategorien2.Fields("SEL" & Trim(Num.ToString)).Info
                BPSelFeld.SelNumber = Num.ToString
                BPSelFeld.Fieldtype = BPArtikelkategorien2.Fields("SEL" & Trim(Num.ToString)).FieldInfo.FieldType
                Try
                    ' Num is an Integer key, so the list sorts numerically. A duplicate Add is
                    ' ignored.
                    BPSelFeldArtikel2Kategorien.Add(Num, BPSelFeld)
                Catch ex As Exception
                End Try
            End If

        Next
    End Sub
    ''' <summary>
    ''' Same lock retry as BPArtikelkategorien_Edit: up to 1001 attempts with 5 seconds between
    ''' them, returning "" or the last message.
    ''' </summary>
    Public Function BPArtikelkategorien2_Edit() As String
        Dim Zaehler As Integer = 0
        BPArtikelkategorien2_Edit = ""
        For Zaehler = 0 To 1000
            Try
                BPArtikelkategorien2.Edit()
                BPArtikelkategorien2_Edit = ""
                Exit For
            Catch ex As Exception
                BPArtikelkategorien2.Cancel()
                Meldung = "(" & Zaehler.ToString & ") " & "Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikelkategorien2 zu editieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteErrorEntry("BPArtikelkategorien2_Edit: " & Meldung)
                If Zaehler = 1000 Then
                    BPArtikelkategorien2_Edit = Meldung
                    Exit For
                End If
                Threading.Thread.Sleep(5000)
            End Try
        Next
    End Function

End Module
