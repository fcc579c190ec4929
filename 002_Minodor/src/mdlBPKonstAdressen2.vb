''' <summary>
''' Keeps a second cursor on the address table and uses it to pick the next address number to
''' assign. BPAdressen2_Initialisieren creates the dataset once, and BPKonstADressen2_init then
''' binds its columns to the module-level field variables. Both number finders move that same
''' dataset and write to BPAdressen2_AdrNr, so initialisation with MitInit True must come first.
''' BPgetNewLastAdrNr takes the highest number in a range and adds one, while BPgetNewAdrNr probes
''' for the first gap. Both move on from the range von1..bis1 to numbers from von2 upward.
''' </summary>
Module mdlBPKonstAdressen2

#Region "definieren"

    ''' <summary>
    ''' The finder functions change this dataset's selected index, range and position and do not
    ''' restore them, so callers find the cursor moved afterwards.
    ''' </summary>
    Public BPAdressen2 As WelbeVex.AutoDataSet
    ''' <summary>
    ''' Each field variable stays Nothing until BPKonstADressen2_init binds it to the column of the
    ''' same name.
    ''' </summary>
    Public BPAdressen2_AdrNr As WelbeVex.AutoField = Nothing
    Public BPAdressen2_ReAnsNr As WelbeVex.AutoField = Nothing
    Public BPAdressen2_LiAnsNr As WelbeVex.AutoField = Nothing
    Public BPAdressen2_Status As WelbeVex.AutoField = Nothing
    Public BPAdressen2_WShopAdrKz As WelbeVex.AutoField = Nothing
    Public BPAdressen2_UStId As WelbeVex.AutoField = Nothing
    Public BPAdressen2_UStKat As WelbeVex.AutoField = Nothing
    Public BPAdressen2_IklStKz As WelbeVex.AutoField = Nothing
    Public BPAdressen2_Mahnzt As WelbeVex.AutoField = Nothing
    Public BPAdressen2_BKtoNr As WelbeVex.AutoField = Nothing 'QUERY Feldname ohne Wert löschen
    Public BPAdressen2_ArtPrGrp As WelbeVex.AutoField = Nothing
    Public BPAdressen2_BLZ As WelbeVex.AutoField = Nothing
    Public BPAdressen2_BLZNR As WelbeVex.AutoField = Nothing
    Public BPAdressen2_BkKuBez As WelbeVex.AutoField = Nothing
    Public BPAdressen2_KNr As WelbeVex.AutoField = Nothing
    Public BPAdressen2_KInhab As WelbeVex.AutoField = Nothing
    Public BPAdressen2_Zahlart As WelbeVex.AutoField = Nothing
    Public BPAdressen2_Kartart As WelbeVex.AutoField = Nothing
    Public BPAdressen2_TextKz1 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_TextKz2 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_TextKz3 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_TextKz4 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_TextKz5 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_Suchbeg As WelbeVex.AutoField = Nothing
    Public BPAdressen2_Zahlbed As WelbeVex.AutoField = Nothing
    Public BPAdressen2_LtzAend As WelbeVex.AutoField = Nothing
    Public BPAdressen2_Rabkz As WelbeVex.AutoField = Nothing
    Public BPAdressen2_ErstDat As WelbeVex.AutoField = Nothing
    Public BPAdressen2_KontDurch As WelbeVex.AutoField = Nothing ' QUERY-Feldname ohne Wert löschen 2021-04-27
    Public BPAdressen2_ValutaTg As WelbeVex.AutoField = Nothing
    Public BPAdressen2_SktoTg1 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_SktoSz1 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_SktoTg2 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_SktoSz2 As WelbeVex.AutoField = Nothing
    Public BPAdressen2_NettoTg As WelbeVex.AutoField = Nothing

#End Region

#Region "Feldnamen zuordnen"

    Public Sub BPKonstADressen2_init()
        ' A failing lookup is skipped and the next line still runs, so a missing column leaves
        ' only its own variable at its previous value, which is Nothing on the first run.
        On Error Resume Next

        BPAdressen2_AdrNr = BPAdressen2.Fields("AdrNr")
        BPAdressen2_ReAnsNr = BPAdressen2.Fields("ReAnsNr")
        BPAdressen2_LiAnsNr = BPAdressen2.Fields("LiAnsNr")
        BPAdressen2_Status = BPAdressen2.Fields("Status")
        BPAdressen2_WShopAdrKz = BPAdressen2.Fields("WShopAdrKz")
        BPAdressen2_UStId = BPAdressen2.Fields("UStId")
        BPAdressen2_UStKat = BPAdressen2.Fields("UStKat")
        BPAdressen2_IklStKz = BPAdressen2.Fields("IklStKz")
        BPAdressen2_Mahnzt = BPAdressen2.Fields("Mahnzt")
        BPAdressen2_BKtoNr = BPAdressen2.Fields("BKtoNr") 'QUERY Feldname ohne Wert löschen
        BPAdressen2_ArtPrGrp = BPAdressen2.Fields("ArtPrGrp")
        BPAdressen2_BLZ = BPAdressen2.Fields("BLZ")
        BPAdressen2_BLZNR = BPAdressen2.Fields("BLZNR")
        BPAdressen2_BkKuBez = BPAdressen2.Fields("BKKuBez")
        BPAdressen2_KNr = BPAdressen2.Fields("KNr")
        BPAdressen2_KInhab = BPAdressen2.Fields("KInhab")
        BPAdressen2_Zahlart = BPAdressen2.Fields("Zahlart")
        BPAdressen2_Kartart = BPAdressen2.Fields("Kartart")
        BPAdressen2_TextKz1 = BPAdressen2.Fields("TextKz1")
        BPAdressen2_TextKz2 = BPAdressen2.Fields("TextKz2")
        BPAdressen2_TextKz3 = BPAdressen2.Fields("TextKz3")
        BPAdressen2_TextKz4 = BPAdressen2.Fields("TextKz4")
        BPAdressen2_TextKz5 = BPAdressen2.Fields("TextKz5")
        BPAdressen2_Suchbeg = BPAdressen2.Fields("Suchbeg")
        BPAdressen2_Zahlbed = BPAdressen2.Fields("Zahlbed")
        BPAdressen2_LtzAend = BPAdressen2.Fields("LtzAend")
        BPAdressen2_Rabkz = BPAdressen2.Fields("Rabkz")
        BPAdressen2_ErstDat = BPAdressen2.Fields("ErstDat")
        ' This field is read from BPAdressen2, like all the others.
        BPAdressen2_KontDurch = BPAdressen2.Fields("KontDurch") ' QUERY-Feldname ohne Wert löschen
        BPAdressen2_ValutaTg = BPAdressen2.Fields("ValutaTg")
        BPAdressen2_SktoTg1 = BPAdressen2.Fields("SktoTg1")
        BPAdressen2_SktoSz1 = BPAdressen2.Fields("SktoSz1")
        BPAdressen2_SktoTg2 = BPAdressen2.Fields("SktoTg2")
        BPAdressen2_SktoSz2 = BPAdressen2.Fields("SktoSz2")
        BPAdressen2_NettoTg = BPAdressen2.Fields("NettoTg")

    End Sub

#End Region


#Region "Initialisieren"

    Public Function BPAdressen2_Initialisieren(Optional MitInit As Boolean = True) As Boolean

        ' The marker in BPTabelleInitialisiert makes the dataset get created only once, however
        ' often this is called, for as long as the marker stays there.
        If Not BPTabelleInitialisiert.Contains("ADRESSEN2") Then
            Try
                BPAdressen2 = BPapp.DataSetInfos.Item("Adressen").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Adressen(2) zu initialisieren." & vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPAdressen2_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The marker is not added on failure, so the next call tries again.
                Return False
            End Try
            BPTabelleInitialisiert.Add("ADRESSEN2")
            BPAdressen2.First()
        End If

        ' Field binding has its own marker: a first call with MitInit False opens the table
        ' without binding, and a later call with True binds the fields once.
        If MitInit And Not BPTabelleInitialisiert.Contains("ADRESSEN2_INIT") Then
            BPKonstADressen2_init()
            BPTabelleInitialisiert.Add("ADRESSEN2_INIT")
        End If

        Return True

    End Function

#End Region

#Region "extra"

    ''' <summary>
    ''' Returns the number after the highest AdrNr in von1..bis1, or continues from von2 when that
    ''' range is used up to bis1. Example: von1 1000, bis1 1999, von2 5000; if the last number in
    ''' the range is 1999, the von2 range is searched, and if it is empty nr becomes 4999, so 5000
    ''' is returned.
    ''' </summary>
    Public Function BPgetNewLastAdrNr(von1 As String, bis1 As String, von2 As String) As Long

        Meldung = "von1: *" & von1 & "*  -  bis1: *" & bis1 & "* - von2: *" & von2 & "*"
        Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)

        Dim nr As Long = 0

        ' The range is applied only when von1 and von2 are both given; otherwise Last below reads
        ' the end of the dataset in whatever index and range are currently active.
        If von1 <> "" And von2 <> "" Then

            BPAdressen2.First()
            BPAdressen2.Indices("NrNum").Select()
            BPAdressen2.SetRangeStart()
            BPAdressen2_AdrNr.value = CType(von1, Long)
            BPAdressen2.SetRangeEnd()
            BPAdressen2_AdrNr.value = CType(bis1, Long)
            BPAdressen2.ApplyRange()

        End If

        Protokoll.WriteEntry("BPgetNewLastAdrNr: Adresse von: " & von1.ToString & " Adresse bis: " & bis1.ToString, 999)

        ' With the range applied, the last record is taken as the highest number in use.
        BPAdressen2.Last()

        If IsNumeric(BPAdressen2_AdrNr.value) Then

            nr = (BPAdressen2_AdrNr.value)
            Meldung = "BPgetNewLastAdrNr: Gefunden letzte Nummer: " & nr.ToString
            Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)

            ' Only hitting bis1 exactly switches ranges; a last number below bis1 is simply
            ' incremented.
            If nr = CType(bis1, Long) Then '  QUERY-Nummer bis1
                BPAdressen2.CancelRange()
                BPAdressen2.First()
                BPAdressen2.Indices("NrNum").Select()
                BPAdressen2.SetRangeStart()
                BPAdressen2_AdrNr.value = von2 '  QUERY-Nummer von2
                BPAdressen2.SetRangeEnd()
                BPAdressen2_AdrNr.value = CType(999999999999, Long)
                BPAdressen2.ApplyRange()
                BPAdressen2.Last()
                ' An empty von2 range yields von2 - 1, so the increment below returns von2 itself.
                nr = If(IsNumeric(BPAdressen2_AdrNr.value), CType(BPAdressen2_AdrNr.value, Long), CType(von2, Long) - 1)
                Meldung = "BPgetNewLastAdrNr: Letzte gefundene Nummer war = Nummer bis1... Neue gefundene Nummer: " & nr.ToString
                Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)
            End If

            nr = nr + 1
            Meldung = "Neue Nummer für Adresse: " & nr.ToString
            Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)

        Else

            ' When the last record has no numeric AdrNr, the loop walks backwards until it finds a
            ' numeric one. That value plus one is the result, so there is no further increment
            ' after the loop.
            While Not BPAdressen2.Bof And nr = 0
                BPAdressen2.Prior()
                If IsNumeric(BPAdressen2_AdrNr.value) Then
                    nr = CType(BPAdressen2_AdrNr.value, Long) + 1
                    Meldung = "BPgetNewLastAdrNr: nicht numerische Nummern: Letzte gefundene Nummer: " & nr
                    Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)
                End If
            End While

            ' If nothing numeric is found, numbering starts at 1, or at von1 when both range
            ' bounds are given.
            If nr = 0 Then
                nr = 1

                If von1 <> "" And bis1 <> "" Then
                    nr = CType(von1, Long)
                End If

            End If

        End If

        Meldung = "BPgetNewLastAdrNr: endgültige Nummer, die neu vergeben wird: " & nr
        Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)

        Return nr
    End Function

    ''' <summary>
    ''' Probes candidates one at a time with key lookups, so a gap left anywhere in the range is
    ''' reused.
    ''' </summary>
    Public Function BPgetNewAdrNr(von1 As String, bis1 As String, von2 As String) As Long
        'funktion findet heraus welche Adressnummer noch frei ist.
        'gesucht wird von von1 bis bis1, wenn etwas frei ist, wird dieses zurückgegeben, sonst wird ab von2 gesucht
        Meldung = "von1: *" & von1 & "*  -  bis1: *" & bis1 & "* - von2: *" & von2 & "*"
        Protokoll.WriteEntry("BPgetNewAdrNr: " & Meldung, 999)

        ' Zero is the failure result, so callers must treat 0 as no number.
        If Not IsNumeric(von1) Or Not IsNumeric(bis1) Or Not IsNumeric(von2) Then
            Meldung = "Einer der Werte ist nicht numerisch - 0 wird zurückgegeben."
            Protokoll.WriteEntry("BPgetNewAdrNr: " & Meldung, 999)
            Return 0
        End If

        Dim nr As Long = 0

        ' SetKey enters key search on the "Nr" index. Each iteration then edits the key, writes
        ' the candidate as text, and GotoKey reports whether a record with that number exists.
        BPAdressen2.Indices("Nr").Select()
        BPAdressen2.SetKey()

        For n = CType(von1, Integer) To CType(bis1, Integer)
            BPAdressen2.EditKey()
            BPAdressen2_AdrNr.AsString = n.ToString
            ' A failed GotoKey means the number is free.
            If Not BPAdressen2.GotoKey Then
                nr = n
                Exit For
            End If
        Next

        ' A free number equal to bis1 is also dropped, so the last number of the first range is
        ' never handed out and the search moves to von2. Example: von1 100, bis1 105 with 100–104
        ' taken finds 105, which is discarded. A free 0 is treated as nothing found, because 0
        ' marks the not-found case.
        If nr = 0 Or nr = Val(bis1) Then
            nr = 0
            ' If every number from von2 to 99999999 is taken, nr stays 0.
            For nn = CType(von2, Integer) To (99999999)
                BPAdressen2.EditKey()
                BPAdressen2_AdrNr.AsString = nn.ToString
                If Not BPAdressen2.GotoKey Then
                    nr = nn
                    Exit For
                End If
            Next
        End If

        Return nr
    End Function

#End Region

End Module
