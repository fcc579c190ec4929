''' <summary>
''' Opens the "Vorgang" table twice through BPapp as BPVorgang and BPVorgang2, caches handles to its
''' commonly used fields in module-level variables, and builds a sorted list of its selection
''' fields. BPVorgang_Initialisieren drives the setup, and each step it finishes is recorded as a
''' key in BPTabelleInitialisiert, so later calls skip that step. BPVorgang_Initialisieren must run
''' before the other routines, because they all read BPVorgang. BPVorgang_Edit retries putting the
''' current record of BPVorgang into edit mode until it succeeds or runs out of attempts.
''' </summary>
Module mdlBPKonstVorgang
    Public BPVorgang As WelbeVex.AutoDataSet
    Public BPVorgang2 As WelbeVex.AutoDataSet
    ''' <summary>
    ''' Keyed by the selection number taken from each field name, so entries stay sorted by that
    ''' number; BPSelFeldVorgangLaden clears and refills it.
    ''' </summary>
    Public BPSelFeldVorgang As New SortedList

    ''' <summary>
    ''' These field handles stay Nothing until BPKonstVorgang_init assigns them, or until the
    ''' fallback branch of BPVorgang_Initialisieren sets BelegNr.
    ''' </summary>
    Public BPVorgang_BelegNr As WelbeVex.AutoField = Nothing
    Public BPVorgang_Art As WelbeVex.AutoField = Nothing
    Public BPVorgang_AdrNr As WelbeVex.AutoField = Nothing
    Public BPVorgang_AuftrNr As WelbeVex.AutoField = Nothing
    Public BPVorgang_Bez As WelbeVex.AutoField = Nothing
    Public BPVorgang_SuchBeg As WelbeVex.AutoField = Nothing
    Public BPVorgang_GebuchtKz As WelbeVex.AutoField = Nothing
    Public BPVorgang_Liefdat As WelbeVex.AutoField = Nothing
    Public BPVorgang_Aenddat As WelbeVex.AutoField = Nothing
    Public BPVorgang_Dat As WelbeVex.AutoField = Nothing
    Public BPVorgang_LiLand As WelbeVex.AutoField = Nothing
    Public BPVorgang_ReLand As WelbeVex.AutoField = Nothing
    Public BPVorgang_LiNa1 As WelbeVex.AutoField = Nothing
    Public BPVorgang_LiNa2 As WelbeVex.AutoField = Nothing
    Public BPVorgang_LiNa3 As WelbeVex.AutoField = Nothing
    Public BPVorgang_ReNa1 As WelbeVex.AutoField = Nothing
    Public BPVorgang_ReNa2 As WelbeVex.AutoField = Nothing
    Public BPVorgang_ReNa3 As WelbeVex.AutoField = Nothing
    Public BPVorgang_ErledigtKZ As WelbeVex.AutoField = Nothing

    Public Sub BPKonstVorgang_init()
        ' A failing Fields lookup skips only its own assignment and leaves that handle at its
        ' previous value, so the remaining handles are still set.
        On Error Resume Next
        BPVorgang_BelegNr = BPVorgang.Fields("BelegNr")
        BPVorgang_Art = BPVorgang.Fields("Art")
        BPVorgang_AdrNr = BPVorgang.Fields("AdrNr")
        BPVorgang_AuftrNr = BPVorgang.Fields("AuftrNr")
        BPVorgang_Bez = BPVorgang.Fields("Bez")
        BPVorgang_SuchBeg = BPVorgang.Fields("SuchBeg")
        BPVorgang_GebuchtKz = BPVorgang.Fields("GebuchtKz")
        BPVorgang_Liefdat = BPVorgang.Fields("Liefdat")
        BPVorgang_Aenddat = BPVorgang.Fields("Aenddat")
        BPVorgang_Dat = BPVorgang.Fields("Dat")
        BPVorgang_LiLand = BPVorgang.Fields("LiLand")
        BPVorgang_ReLand = BPVorgang.Fields("ReLand")
        BPVorgang_LiNa1 = BPVorgang.Fields("LiNa1")
        BPVorgang_LiNa2 = BPVorgang.Fields("LiNa2")
        BPVorgang_LiNa3 = BPVorgang.Fields("LiNa3")
        BPVorgang_ReNa1 = BPVorgang.Fields("ReNa1")
        BPVorgang_ReNa2 = BPVorgang.Fields("ReNa2")
        BPVorgang_ReNa3 = BPVorgang.Fields("ReNa3")
        BPVorgang_ErledigtKZ = BPVorgang.Fields("ErledigtKz")
    End Sub

    ''' <summary>
    ''' Returns False only when a dataset cannot be created, after the error is logged and shown in
    ''' a message box; in every other case it returns True, even if a field lookup failed.
    ''' </summary>
    Public Function BPVorgang_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("VORGANG") = False Then
            Try
                BPVorgang = BPapp.DataSetInfos.Item("Vorgang").createDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Vorgang zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgang_Initialisieren: " & Meldung, EventLogEntryType.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPVorgang_Initialisieren = False
                Exit Function
            End Try
            BPVorgang.first()
            BPTabelleInitialisiert.Add("VORGANG")
            ' The selection list is built only when BPVorgang is first created, so later calls do
            ' not rebuild it.
            BPSelFeldVorgangLaden()
        End If
        If BPTabelleInitialisiert.Contains("VORGANG2") = False Then
            Try
                ' A separate dataset from its own createDataSet call on the same table, created
                ' once and tracked by its own key.
                BPVorgang2 = BPapp.DataSetInfos.Item("Vorgang").createDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Vorgang(2) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgang_Initialisieren: " & Meldung, EventLogEntryType.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPVorgang_Initialisieren = False
                Exit Function
            End Try
            BPVorgang2.first()
            BPTabelleInitialisiert.Add("VORGANG2")
        End If
        ' If MitInit is False, or the handles were cached on an earlier call, only BelegNr is
        ' fetched again, and any error from that lookup is ignored.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANG_INIT") Then
            BPKonstVorgang_init()
            BPTabelleInitialisiert.Add("VORGANG_INIT")
        Else
            Try
                BPVorgang_BelegNr = BPVorgang.Fields("BelegNr")
            Catch ex As Exception
            End Try
        End If
        BPVorgang_Initialisieren = True
    End Function

    ''' <summary>
    ''' Lists every readable field of BPVorgang whose name starts with "Sel" and does not end with
    ''' "KZ", keyed by the number after "Sel"; a field that throws anywhere in the checks is
    ''' skipped.
    ''' </summary>
    Public Sub BPSelFeldVorgangLaden()
        Dim SelNr As Integer

        BPSelFeldVorgang.Clear()
        For Each Feld As WelbeVex.AutoField In BPVorgang.Fields
            Try
                If Feld.Name.ToUpper.StartsWith("SEL") = True Then
                    ' Fields whose type text reads as access denied are skipped; the type text is
                    ' lowercased before the compare.
                    If Feld.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        ' Names ending in KZ, such as "Sel12Kz", are left out, so each number
                        ' keeps only its value field.
                        If Feld.Name.ToUpper.EndsWith("KZ") = False Then
                            ' Example: for "Sel12", Mid(…, 4) gives "12" and the key is 12; Val
                            ' stops at the first non-digit, so "Sel12a" also gets key 12.
                            SelNr = Val(Mid(Feld.Name, 4))
                            BPSelFeld.Fieldinfo = Feld.info
                            BPSelFeld.SelNumber = Mid(Feld.Name, 4)
                            BPSelFeld.Fieldtype = Feld.FieldType
                            Try
                                ' SortedList.Add throws on a duplicate key and the exception is
                                ' swallowed here, so the first field found for a number is the one
                                ' kept.
                                BPSelFeldVorgang.Add(SelNr, BPSelFeld)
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
    ''' Returns "" once edit() succeeds, or the text of the last error after 1001 failed attempts (Z
    ''' runs from 0 to 1000).
    ''' </summary>
    Public Function BPVorgang_Edit() As String
        Dim Z As Integer = 0

        BPVorgang_Edit = ""
        For Z = 0 To 1000
            Try
                BPVorgang.edit()
                BPVorgang_Edit = ""
            Catch ex As Exception
                ' Each failure is cancelled and logged with its attempt number, then followed by a
                ' 5-second pause, so in the worst case the caller waits through 1000 pauses, about
                ' 83 minutes.
                BPVorgang.Cancel()
                Meldung = "(" & Z.ToString & ") " + "Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Vorgang zu editieren." & vbNewLine
                Meldung = Meldung + ex.Message
                Protokoll.WriteErrorEntry("BPVorgang_Edit: " & Meldung)
                ' On the final attempt the error text is returned straight away, with no pause.
                If Z = 1000 Then
                    BPVorgang_Edit = Meldung
                    Exit For
                End If
                Threading.Thread.Sleep(5000)
                Continue For
            End Try
            ' Reached only after edit() succeeds, which ends the retries.
            Exit For
        Next

    End Function

    Public Sub BPVorgang_Anlegen_Beispiel()
    End Sub
End Module
