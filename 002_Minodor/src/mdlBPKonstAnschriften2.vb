''' <summary>
''' Keeps a second dataset on the address table, BPAnschriften2, with its own column handles, and
''' uses it to compute the next address number for an AdrNr value. BPAnschriften2_Initialisieren
''' creates the dataset once and binds the handles through BPKonstAnschriften2_init, tracked by keys
''' in BPTabelleInitialisiert. BPgetNewLastAnsNr and BPGetNewAnsNr both position this dataset on the
''' AdrNrAnsNr index. The first leaves a range applied, and the second cancels any range before
''' searching. BPAnschriften2_Edit retries Edit on this dataset.
''' </summary>
Module mdlBPKonstAnschriften2
    '*******************************************************************************************************************************************
    '1.) Spaltenüberschriften der Datenbanktabelle ins Array speichern
    ' BPAnschriften2_Initialisieren()
    '--------------------------------------------------------------------------
    '2.) Programm - Konstanten bei Programmstart neu besetzen
    ' BPKonstAnschriften2_init()
    '######################################################################################
    'BPAnschriften2
    Public BPAnschriften2 As WelbeVex.AutoDataSet
    '######################################################################################

    Sub BPKonstAnschriften2_init()
        ' A failed lookup is skipped silently and leaves its handle unchanged.
        On Error Resume Next
        '--------------------------------------------------------------
        'ansnr
        BPAnschriften2_AnsNr = BPAnschriften2.Fields.Item("AnsNr")
        '--------------------------------------------------------------
        'adrnr
        BPAnschriften2_AdrNr = BPAnschriften2.Fields.Item("AdrNr")
        '--------------------------------------------------------------
        'StdReKz
        BPAnschriften2_StdReKz = BPAnschriften2.Fields.Item("StdReKz")
        '--------------------------------------------------------------
        'NA1
        BPAnschriften2_Na1 = BPAnschriften2.Fields.Item("Na1")
        '--------------------------------------------------------------
        'NA2
        BPAnschriften2_Na2 = BPAnschriften2.Fields.Item("Na2")
        '--------------------------------------------------------------
        'NA3
        BPAnschriften2_Na3 = BPAnschriften2.Fields.Item("Na3")
        '--------------------------------------------------------------
        'STR
        BPAnschriften2_Str = BPAnschriften2.Fields.Item("Str")
        '--------------------------------------------------------------
        'Land
        BPAnschriften2_Land = BPAnschriften2.Fields.Item("Land")
        '--------------------------------------------------------------
        'PLZ
        BPAnschriften2_PLZ = BPAnschriften2.Fields.Item("PLZ")
        '--------------------------------------------------------------
        'ORT
        BPAnschriften2_Ort = BPAnschriften2.Fields.Item("Ort")
        '--------------------------------------------------------------
        'Tel                                        T(30)       9*
        BPAnschriften2_Tel = BPAnschriften2.Fields.Item("Tel")
        '--------------------------------------------------------------
        'Fax                                        T(2O)       10
        BPAnschriften2_Fax = BPAnschriften2.Fields.Item("Fax")
        '--------------------------------------------------------------
        'Email1
        BPAnschriften2_Email1 = BPAnschriften2.Fields.Item("Email1")
        '--------------------------------------------------------------
        'WSeite
        BPAnschriften2_WSeite = BPAnschriften2.Fields.Item("WSeite")
        '--------------------------------------------------------------
        'StdLiKz        Integer
        BPAnschriften2_StdLiKz = BPAnschriften2.Fields.Item("StdLiKz")
        '--------------------------------------------------------------
        'LandKennz      String
        BPAnschriften2_LandKennz = BPAnschriften2.Fields.Item("LandKennz")
        '--------------------------------------------------------------
        'ILN        T(14)       27
        BPAnschriften2_ILN = BPAnschriften2.Fields.Item("ILN")
        '--------------------------------------------------------------
        'PLZInfo        T(12)       29
        BPAnschriften2_PLZInfo = BPAnschriften2.Fields.Item("PLZInfo")
        '--------------------------------------------------------------
        'PLZOrtInfo     T(50)       30 *
        BPAnschriften2_PLZOrtInfo = BPAnschriften2.Fields.Item("PLZOrtInfo")
        '--------------------------------------------------------------
        'Postf      String
        BPAnschriften2_Postf = BPAnschriften2.Fields.Item("Postf")
        '--------------------------------------------------------------
        'PfPLZ      Long
        BPAnschriften2_PfPLZ = BPAnschriften2.Fields.Item("PfPLZ")
        '--------------------------------------------------------------
        'Leitcode       T(6)        33
        BPAnschriften2_Leitcode = BPAnschriften2.Fields.Item("Leitcode")
        '--------------------------------------------------------------
        'LCManuellKz    L           34
        BPAnschriften2_LCManuellKz = BPAnschriften2.Fields.Item("LCManuellKz")
        '--------------------------------------------------------------
        'PFOrt      T(35)       35 *
        BPAnschriften2_PFOrt = BPAnschriften2.Fields.Item("PFOrt")
        '--------------------------------------------------------------
        'Email2     T(50)       37 *
        BPAnschriften2_Email2 = BPAnschriften2.Fields.Item("Email2")
        '--------------------------------------------------------------
        'FZnr       T(5)        38
        BPAnschriften2_FZnr = BPAnschriften2.Fields.Item("FZnr")
        '--------------------------------------------------------------
        'Verteiler
        BPAnschriften2_Verteiler = BPAnschriften2.Fields.Item("Verteiler")
        '--------------------------------------------------------------


    End Sub

    ''' <summary>
    ''' Unlike BPAnschriften_Initialisieren, it has no Extended option and loads no SEL fields. When
    ''' MitInit is False or the handles are already bound, it refreshes nothing. Returns False only
    ''' if CreateDataSet throws, after showing and logging the error.
    ''' </summary>
    Function BPAnschriften2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("ANSCHRIFTEN2") Then
            Try
                ' Uses the same "Anschriften" entry as BPAnschriften, giving a separate dataset
                ' object. The lookups below move this object's cursor and range, not those of
                ' BPAnschriften.
                BPAnschriften2 = BPapp.DataSetInfos.Item("Anschriften").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Anschriften (2) zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPAnschriften2_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' Recorded only after success, so a failed creation is retried on the next call.
            BPTabelleInitialisiert.Add("ANSCHRIFTEN2")
            BPAnschriften2.First()
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("ANSCHRIFTEN2_INIT") Then
            BPKonstAnschriften2_init()
            BPTabelleInitialisiert.Add("ANSCHRIFTEN2_INIT")
        End If
        Return True
    End Function
    ''' <summary>
    ''' Handles stay Nothing until BPKonstAnschriften2_init binds them, or for good if their column
    ''' is missing.
    ''' </summary>
    Public BPAnschriften2_AnsNr As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_AdrNr As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_StdReKz As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_Na1 As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_Na2 As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_Na3 As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_Str As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_Land As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_PLZ As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_Ort As WelbeVex.AutoField = Nothing


    Public BPAnschriften2_Tel As WelbeVex.AutoField = Nothing
    'T()            30  9*
    Public BPAnschriften2_Fax As WelbeVex.AutoField = Nothing
    'T()            2O
    Public BPAnschriften2_Email1 As WelbeVex.AutoField = Nothing
    'T()
    Public BPAnschriften2_WSeite As WelbeVex.AutoField = Nothing
    'T()
    Public BPAnschriften2_StdLiKz As WelbeVex.AutoField = Nothing 'Integer
    Public BPAnschriften2_LandKennz As WelbeVex.AutoField = Nothing 'String
    Public BPAnschriften2_ILN As WelbeVex.AutoField = Nothing
    'T(14)          27
    Public BPAnschriften2_PLZInfo As WelbeVex.AutoField = Nothing
    'T(12)          29
    Public BPAnschriften2_PLZOrtInfo As WelbeVex.AutoField = Nothing
    'T(50)          30 *
    Public BPAnschriften2_Postf As WelbeVex.AutoField = Nothing 'String
    Public BPAnschriften2_PfPLZ As WelbeVex.AutoField = Nothing 'Long
    'Neu:     24.11.17
    Public BPAnschriften2_Leitcode As WelbeVex.AutoField = Nothing
    'T(6)           33
    Public BPAnschriften2_LCManuellKz As WelbeVex.AutoField = Nothing
    'L              34
    Public BPAnschriften2_PFOrt As WelbeVex.AutoField = Nothing
    'T(35)          35 *
    Public BPAnschriften2_Email2 As WelbeVex.AutoField = Nothing
    'T(5)           38
    Public BPAnschriften2_FZnr As WelbeVex.AutoField = Nothing
    Public BPAnschriften2_Verteiler As WelbeVex.AutoField = Nothing

    ''' <summary>
    ''' Returns the AnsNr of the last record in the range (AdrNr, 0) to (AdrNr, 99999) of index
    ''' AdrNrAnsNr, plus one. Example: AnsNr values 0, 1 and 3 give 3 + 1 = 4. AnsNr values above
    ''' 99999 fall outside the range and are not seen.
    ''' </summary>
    Function BPgetNewLastAnsNr(ByVal AdrNr As String) As Long
        '--------------------------------------------------------------
        BPAnschriften2.First()
        '--------------------------------------------------------------
        BPAnschriften2.Indices.Item("AdrNrAnsNr").Select()
        ' Values written after SetRangeStart form the lower bound, values written after
        ' SetRangeEnd form the upper bound, and ApplyRange activates both.
        BPAnschriften2.SetRangeStart()
        BPAnschriften2.Indices.Item("AdrNrAnsNr").IndexFields.Item("AdrNr").AsString = AdrNr
        BPAnschriften2.Indices.Item("AdrNrAnsNr").IndexFields.Item("AnsNr").AsInteger = CInt(0)
        BPAnschriften2.SetRangeEnd()
        BPAnschriften2.Indices.Item("AdrNrAnsNr").IndexFields.Item("AdrNr").AsString = AdrNr
        BPAnschriften2.Indices.Item("AdrNrAnsNr").IndexFields.Item("AnsNr").AsInteger = CInt(99999)
        ' The range is still applied on return, so later navigation on BPAnschriften2 sees only
        ' this AdrNr until the range is cancelled.
        BPAnschriften2.ApplyRange()
        '--------------------------------------------------------------
        BPAnschriften2.Last()
        ' IntegerNotDBNull gets -1 as its fallback, so a fallback gives -1 + 1 = 0 as the first
        ' number.
        Return CLng(IntegerNotDBNull(BPAnschriften2.Fields.Item("AnsNr").Value, -1)) + 1
        '--------------------------------------------------------------

    End Function

    ''' <summary>
    ''' Seeks to the first record of BPadrnr, scans forward while AdrNr matches and returns the
    ''' highest AnsNr found plus one. Starting at -1 gives 0 when no record matches, and a null
    ''' AnsNr counts as 0. Example: 0, 2 and 5 give 6. Returns Integer, unlike the Long of
    ''' BPgetNewLastAnsNr.
    ''' </summary>
    Function BPGetNewAnsNr(ByVal BPadrnr As String) As Integer
        '--------------------------------------------------------------
        Dim BPAnsNr As Integer = -1
        '--------------------------------------------------------------
        ' A range left by BPgetNewLastAnsNr would hide other customers' addresses.
        If BPAnschriften2.IsRanged Then BPAnschriften2.CancelRange()
        BPAnschriften2.First()
        '--------------------------------------------------------------
        BPAnschriften2.Indices.Item("AdrNrAnsNr").Select()
        BPAnschriften2.SetKey()
        BPAnschriften2.Fields.Item("AdrNr").AsString = BPadrnr
        ' Only AdrNr is set as the key value; AnsNr, the other field of AdrNrAnsNr, is left unset.
        BPAnschriften2.KeyFieldCount = 1
        BPAnschriften2.GotoKey()

        ' The scan stops at the first record whose AdrNr text differs, or at end of file. It
        ' relies on the index keeping one AdrNr's records adjacent. If GotoKey lands on a
        ' different AdrNr, the loop does not run and 0 is returned.
        Do While BPAnschriften2.Fields.Item("AdrNr").Text = BPadrnr And Not BPAnschriften2.Eof
            ' Keeping the maximum rather than the last value read makes the result independent of
            ' the order within the AdrNr.
            If IntegerNotDBNull(BPAnschriften2.Fields.Item("AnsNr").Value, 0) > BPAnsNr Then
                BPAnsNr = IntegerNotDBNull(BPAnschriften2.Fields.Item("AnsNr").Value, 0)
            End If
            BPAnschriften2.Next()
        Loop
        BPAnsNr += 1
        '--------------------------------------------------------------
        Return BPAnsNr
        '--------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Same retry scheme as BPAnschriften_Edit, applied to BPAnschriften2: up to 1001 attempts five
    ''' seconds apart, returning "" on success or the last error text.
    ''' </summary>
    Public Function BPAnschriften2_Edit() As String
        Dim BPi As Integer = 0
        Dim BPMeldung As String = ""

        For BPi = 0 To 1000
            Try
                BPAnschriften2.Edit()
                ' Set only after a successful Edit, after which the Exit For below ends the loop.
                BPMeldung = ""
            Catch ex As Exception
                BPAnschriften2.Cancel()
                Meldung = "(" & BPi.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Anschriften2 zu editieren." & vbCrLf & ex.Message
                Protokoll.WriteErrorEntry("BPAnschriften2_Edit: " & Meldung)
                ' No pause follows the final failure; its message is returned.
                If BPi = 1000 Then
                    BPMeldung = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)
                    Continue For
                End If
            End Try
            Exit For
        Next

        Return BPMeldung
    End Function

End Module
