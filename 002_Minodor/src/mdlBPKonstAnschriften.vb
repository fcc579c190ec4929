''' <summary>
''' Opens the address table through the WelbeVex data layer as the shared dataset BPAnschriften and
''' binds each column to a public field handle, so other modules can use columns without looking
''' them up by name. BPAnschriften_Initialisieren must run first. It creates the dataset once, moves
''' to the first record and fills the SEL-field list, then lets BPKonstAnschriften_init bind the
''' handles. String keys in BPTabelleInitialisiert make repeated calls skip work already done.
''' BPAnschriften_Append and BPAnschriften_Edit wrap Append and Edit with retries and return an
''' error text, empty on success, instead of throwing.
''' </summary>
Module mdlBPKonstAnschriften
    ''' <summary>
    ''' Shared dataset, Nothing until BPAnschriften_Initialisieren succeeds; no member here checks
    ''' it for Nothing before use.
    ''' </summary>
    Public BPAnschriften As WelbeVex.AutoDataSet
    '1.) Spaltenüberschriften der Datenbanktabelle ins Array speichern
    ' BPAnschriften_Initialisieren()
    '--------------------------------------------------------------------------
    '2.) Programm - Konstanten bei Programmstart neu besetzen
    ' BPKonstAnschriften_init()
    '######################################################################################
    'BPAnschriften
    '######################################################################################

    Sub BPKonstAnschriften_init()
        ' Each lookup fails on its own. A column missing from the table leaves only its handle
        ' unchanged (Nothing on the first run) and the remaining assignments still run. If
        ' BPAnschriften is Nothing, every handle keeps its old value and no error reaches the
        ' caller.
        On Error Resume Next
        '--------------------------------------------------------------
        'ansnr
        BPAnschriften_AnsNr = BPAnschriften.Fields.Item("AnsNr")
        '--------------------------------------------------------------
        'adrnr
        BPAnschriften_AdrNr = BPAnschriften.Fields.Item("AdrNr")
        '--------------------------------------------------------------
        'StdReKz
        BPAnschriften_StdReKz = BPAnschriften.Fields.Item("StdReKz")
        '--------------------------------------------------------------
        'NA1
        BPAnschriften_Na1 = BPAnschriften.Fields.Item("Na1")
        '--------------------------------------------------------------
        'NA2
        BPAnschriften_Na2 = BPAnschriften.Fields.Item("Na2")
        '--------------------------------------------------------------
        'NA3
        BPAnschriften_Na3 = BPAnschriften.Fields.Item("Na3")
        '--------------------------------------------------------------
        'STR
        BPAnschriften_Str = BPAnschriften.Fields.Item("Str")
        '--------------------------------------------------------------
        'Land
        BPAnschriften_Land = BPAnschriften.Fields.Item("Land")
        '--------------------------------------------------------------
        'PLZ
        BPAnschriften_PLZ = BPAnschriften.Fields.Item("PLZ")
        '--------------------------------------------------------------
        'ORT
        BPAnschriften_Ort = BPAnschriften.Fields.Item("Ort")
        '--------------------------------------------------------------
        'Tel                                        T(30)       9*
        BPAnschriften_Tel = BPAnschriften.Fields.Item("Tel")
        '--------------------------------------------------------------
        'Fax                                        T(2O)       10
        BPAnschriften_Fax = BPAnschriften.Fields.Item("Fax")
        '--------------------------------------------------------------
        'Email1
        BPAnschriften_Email1 = BPAnschriften.Fields.Item("Email1")
        '--------------------------------------------------------------
        'WSeite
        BPAnschriften_WSeite = BPAnschriften.Fields.Item("WSeite")
        '--------------------------------------------------------------
        'StdLiKz        Integer
        BPAnschriften_StdLiKz = BPAnschriften.Fields.Item("StdLiKz")
        '--------------------------------------------------------------
        'LandKennz      String
        BPAnschriften_LandKennz = BPAnschriften.Fields.Item("LandKennz")
        '--------------------------------------------------------------
        'ILN        T(14)       27
        BPAnschriften_ILN = BPAnschriften.Fields.Item("ILN")
        '--------------------------------------------------------------
        'PLZInfo        T(12)       29
        BPAnschriften_PLZInfo = BPAnschriften.Fields.Item("PLZInfo")
        '--------------------------------------------------------------
        'PLZOrtInfo     T(50)       30 *
        BPAnschriften_PLZOrtInfo = BPAnschriften.Fields.Item("PLZOrtInfo")
        '--------------------------------------------------------------
        'Postf      String
        BPAnschriften_Postf = BPAnschriften.Fields.Item("Postf")
        '--------------------------------------------------------------
        'PfPLZ      Long
        BPAnschriften_PfPLZ = BPAnschriften.Fields.Item("PfPLZ")
        '--------------------------------------------------------------
        'Leitcode       T(6)        33
        BPAnschriften_Leitcode = BPAnschriften.Fields.Item("Leitcode")
        '--------------------------------------------------------------
        'LCManuellKz    L           34
        BPAnschriften_LCManuellKz = BPAnschriften.Fields.Item("LCManuellKz")
        '--------------------------------------------------------------
        'PFOrt      T(35)       35 *
        BPAnschriften_PFOrt = BPAnschriften.Fields.Item("PFOrt")
        '--------------------------------------------------------------
        'Email2     T(50)       37 *
        BPAnschriften_Email2 = BPAnschriften.Fields.Item("Email2")
        '--------------------------------------------------------------
        'FZnr       T(5)        38
        BPAnschriften_FZnr = BPAnschriften.Fields.Item("FZnr")
        '--------------------------------------------------------------
        'Verteiler
        BPAnschriften_Verteiler = BPAnschriften.Fields.Item("Verteiler")
        '--------------------------------------------------------------
        BPAnschriften_AucWebID = BPAnschriften.Fields.Item("AucWebID")
        '--------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Guarded by two keys: "ANSCHRIFTEN" marks the dataset as created and "ANSCHRIFTEN_INIT" marks
    ''' the handles as bound. Returns False only when creating the dataset throws; the user then
    ''' sees a message box and a log entry is written.
    ''' </summary>
    Function BPAnschriften_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Extended As Boolean = False) As Boolean
        If Not BPTabelleInitialisiert.Contains("ANSCHRIFTEN") Then
            Try
                ' Extended selects CreateDataSetEx instead of CreateDataSet. When IsIde() holds,
                ' the debugger breaks each time this branch runs.
                If Extended Then
                    If IsIde() Then
                        System.Diagnostics.Debugger.Break()
                    End If
                    BPAnschriften = BPapp.DataSetInfos.Item("Anschriften").CreateDataSetEx
                Else
                    BPAnschriften = BPapp.DataSetInfos.Item("Anschriften").CreateDataSet
                End If
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Anschriften zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPAnschriften_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The key is added only after creation succeeded, so a failed call leaves the table
            ' marked as not created and the next call tries again.
            BPTabelleInitialisiert.Add("ANSCHRIFTEN")
            ' BPSelFeldAnschriftenLaden runs only here, so the SEL list reflects the fields
            ' present when the dataset was first created.
            BPAnschriften.First()
            BPSelFeldAnschriftenLaden()

        End If
        ' When MitInit is False, or once the handles are bound, the Else branch refreshes only
        ' AdrNr and AnsNr. This happens on every such call, each in its own Try so that a missing
        ' column does not stop the other.
        If MitInit And Not BPTabelleInitialisiert.Contains("ANSCHRIFTEN_INIT") Then
            BPKonstAnschriften_init()
            BPTabelleInitialisiert.Add("ANSCHRIFTEN_INIT")
        Else
            ' Failures are swallowed and leave the previous handle in place.
            Try
                BPAnschriften_AdrNr = BPAnschriften.Fields.Item("AdrNr")
            Catch ex As Exception

            End Try

            Try
                BPAnschriften_AnsNr = BPAnschriften.Fields.Item("AnsNr")
            Catch ex As Exception

            End Try

        End If
        ' Also True when MitInit is False and no handle was bound.
        Return True
    End Function

    ''' <summary>
    ''' Calls Append at most twice, with a five-second pause between the attempts, and cancels the
    ''' pending change after each failure. Returns "" if either attempt succeeds. After two failures
    ''' it logs and returns a text holding the calling procedure and both error messages. The shared
    ''' Meldung keeps the first error text even when the retry succeeds.
    ''' </summary>
    Public Function BPAnschriften_Append() As String

        Try
            BPAnschriften.Append()
        Catch ex As Exception
            BPAnschriften.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Anschriften zu hängen." & vbCrLf & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPAnschriften.Append()
            Catch ex2 As Exception
                BPAnschriften.Cancel()
                Meldung &= vbCrLf
                Meldung &= "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Anschriften zu hängen." & vbCrLf & ex2.Message
                Meldung = GetCallingProcedure() & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPAnschriften_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Calls Edit up to 1001 times (BPi 0 to 1000), cancelling, logging and sleeping five seconds
    ''' after each failure. A record that keeps failing can therefore block the caller for about
    ''' 1000 × 5 s, roughly 83 minutes. Returns "" on success, otherwise only the message of the
    ''' last attempt.
    ''' </summary>
    Public Function BPAnschriften_Edit() As String
        Dim BPi As Integer = 0
        Dim BPMeldung As String = ""

        For BPi = 0 To 1000
            Try
                BPAnschriften.Edit()
                ' Reached only when Edit succeeded; the Exit For below then ends the loop.
                BPMeldung = ""
            Catch ex As Exception
                BPAnschriften.Cancel()
                Meldung = "(" & BPi.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Anschriften zu editieren." & vbCrLf & ex.Message
                Protokoll.WriteErrorEntry("BPAnschriften_Edit: " & Meldung)
                ' On the final pass there is no sleep, and its message becomes the result.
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

    ''' <summary>
    ''' Column handles, all Nothing until BPKonstAnschriften_init binds them; code using the handle
    ''' of a missing column gets Nothing.
    ''' </summary>
    Public BPAnschriften_AnsNr As WelbeVex.AutoField = Nothing
    Public BPAnschriften_AdrNr As WelbeVex.AutoField = Nothing
    Public BPAnschriften_StdReKz As WelbeVex.AutoField = Nothing
    Public BPAnschriften_Na1 As WelbeVex.AutoField = Nothing
    Public BPAnschriften_Na2 As WelbeVex.AutoField = Nothing
    Public BPAnschriften_Na3 As WelbeVex.AutoField = Nothing
    Public BPAnschriften_Str As WelbeVex.AutoField = Nothing
    Public BPAnschriften_Land As WelbeVex.AutoField = Nothing
    Public BPAnschriften_PLZ As WelbeVex.AutoField = Nothing
    Public BPAnschriften_Ort As WelbeVex.AutoField = Nothing


    Public BPAnschriften_Tel As WelbeVex.AutoField = Nothing
    'T()            30  9*
    Public BPAnschriften_Fax As WelbeVex.AutoField = Nothing
    'T()            2O
    Public BPAnschriften_Email1 As WelbeVex.AutoField = Nothing
    'T()
    Public BPAnschriften_WSeite As WelbeVex.AutoField = Nothing
    'T()
    Public BPAnschriften_StdLiKz As WelbeVex.AutoField = Nothing 'Integer
    Public BPAnschriften_LandKennz As WelbeVex.AutoField = Nothing 'String
    Public BPAnschriften_ILN As WelbeVex.AutoField = Nothing
    'T(14)          27
    Public BPAnschriften_PLZInfo As WelbeVex.AutoField = Nothing
    'T(12)          29
    Public BPAnschriften_PLZOrtInfo As WelbeVex.AutoField = Nothing
    'T(50)          30 *
    Public BPAnschriften_Postf As WelbeVex.AutoField = Nothing 'String
    Public BPAnschriften_PfPLZ As WelbeVex.AutoField = Nothing 'Long
    'Neu:     24.11.17
    Public BPAnschriften_Leitcode As WelbeVex.AutoField = Nothing
    'T(6)           33
    Public BPAnschriften_LCManuellKz As WelbeVex.AutoField = Nothing
    'L              34
    Public BPAnschriften_PFOrt As WelbeVex.AutoField = Nothing
    'T(35)          35 *
    Public BPAnschriften_Email2 As WelbeVex.AutoField = Nothing
    'T(5)           38

    Public BPAnschriften_FZnr As WelbeVex.AutoField = Nothing
    Public BPAnschriften_Verteiler As WelbeVex.AutoField = Nothing
    ''' <summary>
    ''' Only this module has an AucWebID handle; the BPAnschriften2 set has no counterpart.
    ''' </summary>
    Public BPAnschriften_AucWebID As WelbeVex.AutoField = Nothing

    ''' <summary>
    ''' Keyed by the integer number of each SEL column. Integer keys make the SortedList iterate in
    ''' numeric order, e.g. Sel2 before Sel10.
    ''' </summary>
    Public BPSelFeldAnschriften As New SortedList
    ''' <summary>
    ''' Rebuilds the list from the dataset's fields. It keeps names that start with SEL and do not
    ''' end with KZ, and whose type is not "(zugriff verwährt!)"; all these comparisons ignore case.
    ''' An error on one field is swallowed so the scan continues.
    ''' </summary>
    Sub BPSelFeldAnschriftenLaden()
        Dim BPSZW As Integer
        Dim BPZ As WelbeVex.IAutoField
        '-----------------------------------
        BPSelFeldAnschriften.Clear()
        '-----------------------------------
        For Each BPZ In BPAnschriften.Fields
            Try

                If BPZ.Name.ToUpper.StartsWith("SEL") Then
                    If BPZ.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        If Not BPZ.Name.ToUpper.EndsWith("KZ") Then
                            ' The key is the number after the prefix: Mid from position 4 of
                            ' "Sel12" gives "12", and Val gives 12. A name like "SelText" gives
                            ' key 0.
                            BPSZW = CInt(Val(Mid(BPZ.Name, 4)))
                            BPSelFeld.Fieldinfo = BPZ.Info
                            ' SelNumber keeps the text itself, so "Sel07" is stored as "07" under
                            ' key 7.
                            BPSelFeld.SelNumber = Mid(BPZ.Name, 4)
                            BPSelFeld.Fieldtype = BPZ.FieldType
                            Try
                                ' A duplicate key, e.g. "Sel7" and "Sel07" both giving 7, makes
                                ' Add throw. The exception is swallowed, so the first field keeps
                                ' the key.
                                BPSelFeldAnschriften.Add(BPSZW, BPSelFeld)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub
End Module
