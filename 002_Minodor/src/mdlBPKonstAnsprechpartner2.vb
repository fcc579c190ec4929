''' <summary>
''' Keeps a second data set built from the same "Ansprechpartner" info, apart from
''' BPAnsprechpartner, and uses it to compute the next AspNr for an AdrNr and AnsNr pair.
''' BPAnsprechpartner2_Initialisieren must run first; it creates the data set once, guarded by its
''' own markers in BPTabelleInitialisiert, and fills the field handles. The two numbering functions
''' move only this data set's cursor and index selection, and the edit wrapper retries like the one
''' for the first data set.
''' </summary>
Module mdlBPKonstAnsprechpartner2
Public BPAnsprechpartner2 As WelbeVex.AutoDataSet

Public BPAnsprechpartner2_AdrNr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_AnsNr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_AspNr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_VNa As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_NNa As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_Email1 As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_Anr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_Anrsb As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_GebDat As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_Tel1 As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_Fax As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_StdKz As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_WSeite As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner2_Verteiler As WelbeVex.AutoField = Nothing
Sub BPKonstAnsprechpartner2_init()
    ' A failing column lookup is skipped and leaves that handle Nothing; this data set gets no ID
    ' handle.
    On Error Resume Next
    BPAnsprechpartner2_AdrNr = BPAnsprechpartner2.Fields.Item("AdrNr")
    BPAnsprechpartner2_AnsNr = BPAnsprechpartner2.Fields.Item("AnsNr")
    BPAnsprechpartner2_AspNr = BPAnsprechpartner2.Fields.Item("AspNr")
    BPAnsprechpartner2_VNa = BPAnsprechpartner2.Fields.Item("VNa")
    BPAnsprechpartner2_NNa = BPAnsprechpartner2.Fields.Item("NNa")
    BPAnsprechpartner2_Email1 = BPAnsprechpartner2.Fields.Item("Email1")
    BPAnsprechpartner2_Anr = BPAnsprechpartner2.Fields.Item("Anr")
    BPAnsprechpartner2_Anrsb = BPAnsprechpartner2.Fields.Item("Anrsb")
    BPAnsprechpartner2_GebDat = BPAnsprechpartner2.Fields.Item("GebDat")
    BPAnsprechpartner2_Tel1 = BPAnsprechpartner2.Fields.Item("Tel1")
    BPAnsprechpartner2_Fax = BPAnsprechpartner2.Fields.Item("Fax")
    BPAnsprechpartner2_StdKz = BPAnsprechpartner2.Fields.Item("stdKZ")
    BPAnsprechpartner2_WSeite = BPAnsprechpartner2.Fields.Item("WSeite")
    BPAnsprechpartner2_Verteiler = BPAnsprechpartner2.Fields.Item("Verteiler")
End Sub
''' <summary>
''' Unlike the first data set, no selection fields are loaded and nothing is re-read when MitInit is
''' False or the fetch already ran.
''' </summary>
Public Function BPAnsprechpartner2_Initialisieren(Optional MitInit As Boolean = True) As Boolean
    If BPTabelleInitialisiert.Contains("ANSPRECHPARTNER2") = False Then
        Try
            BPAnsprechpartner2 = BPapp.DataSetInfos.Item("Ansprechpartner").CreateDataSet()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Ansprechpartner (2) zu initialisieren." & vbNewLine
            Meldung += ex.Message
            Protokoll.WriteEntry("BPAnsprechpartner2_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
            ' No marker is added on failure, so the next call retries the creation.
            Return False
        End Try
        BPTabelleInitialisiert.Add("ANSPRECHPARTNER2")
        BPAnsprechpartner2.First()
    End If
    If MitInit And BPTabelleInitialisiert.Contains("ANSPRECHPARTNER2_INIT") = False Then
        BPKonstAnsprechpartner2_init()
        BPTabelleInitialisiert.Add("ANSPRECHPARTNER2_INIT")
    End If
    Return True
End Function
''' <summary>
''' Scans the records of one AdrNr and AnsNr pair through the AdrNrAnsNrAspNr index and returns the
''' largest AspNr plus one, with a null AspNr counted as 0; AspNr 1, 2 and 5 give 6, and no matching
''' record gives 1.
''' </summary>
Public Function BPgetNewLastAspNr(AdrNr As String, Ansnr As Integer) As Integer
    Dim newNr As Integer = 0
    BPAnsprechpartner2.Indices.Item("AdrNrAnsNrAspNr").Select()
    BPAnsprechpartner2.EditKey()
    ' Two key fields make GotoKey match on AdrNr and AnsNr only; the loop then stops at end of
    ' data or at the first row of another pair.
    BPAnsprechpartner2.KeyFieldCount = 2
    BPAnsprechpartner2.Fields.Item("AdrNr").AsString = AdrNr
    BPAnsprechpartner2.Fields.Item("AnsNr").AsInteger = Ansnr
    BPAnsprechpartner2.GotoKey()
    Do Until BPAnsprechpartner2.Eof = True Or BPAnsprechpartner2.Fields.Item("AdrNr").AsString <> AdrNr Or BPAnsprechpartner2.Fields.Item("AnsNr").AsInteger <> Ansnr
        If (IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AspNr").Value, 0)) > newNr Then
            newNr = IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AspNr").Value, 0)
        End If
        BPAnsprechpartner2.Next()
    Loop
    newNr += 1
    BPgetNewLastAspNr = newNr
End Function
''' <summary>
''' Same scan as BPgetNewLastAspNr but starting from -1, so no matching record yields 0 instead of
''' 1; with AspNr 3 and 4 both functions give 5.
''' </summary>
Public Function BPGetNewAspNr(BPadrnr As String, BPAnsNr As Integer) As Integer
    BPGetNewAspNr = -1
    BPAnsprechpartner2.First()
    BPAnsprechpartner2.Indices.Item("AdrNrAnsNrAspNr").Select()
    BPAnsprechpartner2.SetKey()
    BPAnsprechpartner2.Fields.Item("AdrNr").AsString = BPadrnr
    BPAnsprechpartner2.Fields.Item("AnsNr").AsInteger = BPAnsNr
    BPAnsprechpartner2.KeyFieldCount = 2
    BPAnsprechpartner2.GotoKey()
    Do Until BPAnsprechpartner2.Fields.Item("AdrNr").AsString <> BPadrnr Or BPAnsprechpartner2.Fields.Item("AnsNr").AsInteger <> BPAnsNr Or BPAnsprechpartner2.Eof
        If (IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AspNr").Value, 0)) > BPGetNewAspNr Then
            BPGetNewAspNr = IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AspNr").Value, 0)
        End If
        BPAnsprechpartner2.Next()
    Loop
    BPGetNewAspNr += 1
    Return BPGetNewAspNr
End Function

''' <summary>
''' Up to 1001 Edit attempts, each failure followed by Cancel, a logged message and a 5-second
''' sleep; returns an empty string on success or the message after the last attempt.
''' </summary>
Public Function BPAnsprechpartner2_Edit() As String
    Dim Count As Integer = 0
    Dim ReturnCode As String = ""
    For Count = 0 To 1000
        Try
            BPAnsprechpartner2.Edit()
            Return ""
        Catch ex As Exception
            BPAnsprechpartner2.Cancel()
            Meldung = "(" & Count.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Ansprechpartner2 zu editieren." & vbNewLine
            Meldung += ex.Message
            Protokoll.WriteErrorEntry("BPAnsprechpartner2_Edit: " & Meldung)
            If Count = 1000 Then
                Return Meldung
            End If
            System.Threading.Thread.Sleep(5000)
        End Try
    Next Count
    Return ReturnCode
End Function
End Module
