''' <summary>
''' Opens the "Ansprechpartner" data set once, caches its columns in module-level field handles, and
''' wraps record append and edit in retry loops that report failures as text.
''' BPAnsprechpartner_Initialisieren must run first: it creates BPAnsprechpartner, records progress
''' as markers in the shared BPTabelleInitialisiert collection, fills the handles through
''' BPKonstAnsprechpartner_init and builds BPSelFeldAnsprechpartner through
''' BPSelFeldAnsprechpartnerLaden. Append and Edit return an empty string on success and the Meldung
''' text on failure, so callers test the result instead of catching exceptions.
''' </summary>
Module mdlBPKonstAnsprechpartner
Public BPAnsprechpartner As WelbeVex.AutoDataSet
Public BPSelFeldAnsprechpartner As New SortedList

''' <summary>
''' Each handle stays Nothing until initialisation looks it up by column name.
''' </summary>
Public BPAnsprechpartner_ID As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_AdrNr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_AnsNr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_AspNr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_VNa As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_NNa As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_Email1 As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_Anr As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_Anrsb As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_GebDat As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_Tel1 As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_Fax As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_StdKz As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_WSeite As WelbeVex.AutoField = Nothing
Public BPAnsprechpartner_Verteiler As WelbeVex.AutoField = Nothing
Sub BPKonstAnsprechpartner_init()
    ' Each lookup can fail on its own; a failed Item call skips only that assignment, so that
    ' handle keeps its previous value and the rest are still filled.
    On Error Resume Next
    BPAnsprechpartner_ID = BPAnsprechpartner.Fields.Item("ID")
    BPAnsprechpartner_AdrNr = BPAnsprechpartner.Fields.Item("AdrNr")
    BPAnsprechpartner_AnsNr = BPAnsprechpartner.Fields.Item("AnsNr")
    BPAnsprechpartner_AspNr = BPAnsprechpartner.Fields.Item("AspNr")
    BPAnsprechpartner_VNa = BPAnsprechpartner.Fields.Item("VNa")
    BPAnsprechpartner_NNa = BPAnsprechpartner.Fields.Item("NNa")
    BPAnsprechpartner_Email1 = BPAnsprechpartner.Fields.Item("Email1")
    BPAnsprechpartner_Anr = BPAnsprechpartner.Fields.Item("Anr")
    BPAnsprechpartner_Anrsb = BPAnsprechpartner.Fields.Item("Anrsb")
    BPAnsprechpartner_GebDat = BPAnsprechpartner.Fields.Item("GebDat")
    BPAnsprechpartner_Tel1 = BPAnsprechpartner.Fields.Item("Tel1")
    BPAnsprechpartner_Fax = BPAnsprechpartner.Fields.Item("Fax")
    BPAnsprechpartner_StdKz = BPAnsprechpartner.Fields.Item("stdKZ")
    BPAnsprechpartner_WSeite = BPAnsprechpartner.Fields.Item("WSeite")
    BPAnsprechpartner_Verteiler = BPAnsprechpartner.Fields.Item("Verteiler")
End Sub
''' <summary>
''' Returns False only when the data set cannot be created; Extended switches to CreateDataSetEx,
''' and MitInit chooses between a full handle fetch and a refresh of the key handles.
''' </summary>
Public Function BPAnsprechpartner_Initialisieren(Optional MitInit As Boolean = True, Optional Extended As Boolean = False) As Boolean
    If BPTabelleInitialisiert.Contains("ANSPRECHPARTNER") = False Then
        Try
            If Extended Then
                If IsIde() Then System.Diagnostics.Debugger.Break()
                BPAnsprechpartner = BPapp.DataSetInfos.Item("Ansprechpartner").CreateDataSetEx()
            Else
                BPAnsprechpartner = BPapp.DataSetInfos.Item("Ansprechpartner").CreateDataSet()
            End If
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Ansprechpartner zu initialisieren." & vbNewLine
            Meldung += ex.Message
            Protokoll.WriteEntry("BPAnsprechpartner_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
            ' No marker is added on failure, so the next call tries to create the data set again.
            Return False
        End Try
        BPTabelleInitialisiert.Add("ANSPRECHPARTNER")
        BPAnsprechpartner.First()
        BPSelFeldAnsprechpartnerLaden()
    End If
    ' A full fetch runs only on the first call with MitInit; any other call falls to the Else
    ' branch and re-reads just AdrNr, AnsNr, AspNr and ID, each in its own Try so one failed
    ' lookup keeps the old handle without stopping the others.
    If MitInit And BPTabelleInitialisiert.Contains("ANSPRECHPARTNER_INIT") = False Then
        BPKonstAnsprechpartner_init()
        BPTabelleInitialisiert.Add("ANSPRECHPARTNER_INIT")
    Else
        Try
            BPAnsprechpartner_AdrNr = BPAnsprechpartner.Fields.Item("AdrNr")
        Catch ex As Exception

        End Try
        Try
            BPAnsprechpartner_AnsNr = BPAnsprechpartner.Fields.Item("AnsNr")
        Catch ex As Exception

        End Try
        Try
            BPAnsprechpartner_AspNr = BPAnsprechpartner.Fields.Item("Aspnr")
        Catch ex As Exception

        End Try
        Try
            BPAnsprechpartner_ID = BPAnsprechpartner.Fields.Item("ID")
        Catch ex As Exception

        End Try
    End If
    Return True
End Function
''' <summary>
''' Clears the list, then adds one entry per field whose name starts with SEL in any case, does not
''' end with KZ and whose FieldType is not "(zugriff verwährt!)"; any error on one field skips only
''' that field.
''' </summary>
Sub BPSelFeldAnsprechpartnerLaden()
    Dim i As Integer
    BPSelFeldAnsprechpartner.Clear()
    For Each feld As WelbeVex.AutoField In BPAnsprechpartner.Fields
        Try
            If feld.Name.ToUpper.StartsWith("SEL") AndAlso
                feld.FieldType.ToLower <> "(zugriff verwährt!)" AndAlso
                feld.Name.ToUpper.EndsWith("KZ") = False Then
                ' The key is Val of the name from the fourth character: "Sel12" gives 12 and
                ' "SelX" gives 0; a duplicate key makes Add throw, which is swallowed, so the
                ' first entry stays.
                i = Val(Mid(feld.Name, 4))
                BPSelFeld.Fieldinfo = feld.Info
                BPSelFeld.SelNumber = Mid(feld.Name, 4)
                BPSelFeld.Fieldtype = feld.FieldType
                Try
                    BPSelFeldAnsprechpartner.Add(i, BPSelFeld)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
    Next
End Sub
''' <summary>
''' Tries Append twice with a 5-second pause, calling Cancel after each failure; if either attempt
''' succeeds the result is empty, otherwise both error texts are joined, prefixed with
''' GetCallingProcedure, logged and returned.
''' </summary>
Public Function BPAnsprechpartner_Append() As String
    Try
        BPAnsprechpartner.Append()
    Catch ex As Exception
        BPAnsprechpartner.Cancel()
        Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Ansprechpartner zu hängen." & vbNewLine
        Meldung += ex.Message
        System.Threading.Thread.Sleep(5000)
        Try
            BPAnsprechpartner.Append()
        Catch ex2 As Exception
            BPAnsprechpartner.Cancel()
            Meldung += vbNewLine
            Meldung += "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Ansprechpartner zu hängen." & vbNewLine
            Meldung += ex2.Message
            Meldung = GetCallingProcedure() & vbNewLine & Meldung
            Protokoll.WriteErrorEntry("BPAnsprechpartner_Append: " & Meldung)
            Return Meldung
        End Try
    End Try
    Return ""
End Function
''' <summary>
''' Loops Count from 0 to 1000, so up to 1001 attempts, logging each failure and sleeping 5 seconds
''' between them; a lasting failure blocks the caller about 1000 × 5 s before the last message is
''' returned.
''' </summary>
Public Function BPAnsprechpartner_Edit() As String
    Dim Count As Integer = 0
    Dim ReturnCode As String = ""
    For Count = 0 To 1000
        Try
            BPAnsprechpartner.Edit()
            Return ""
        Catch ex As Exception
            BPAnsprechpartner.Cancel()
            Meldung = "(" & Count.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Ansprechpartner zu editieren." & vbNewLine
            Meldung += ex.Message
            Protokoll.WriteErrorEntry("BPAnsprechpartner_Edit: " & Meldung)
            If Count = 1000 Then
                Return Meldung
            End If
            System.Threading.Thread.Sleep(5000)
        End Try
    Next Count
    Return ReturnCode
End Function
End Module
