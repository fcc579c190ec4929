''' <summary>
''' Reads the client's nested salutation table and looks up form-letter salutations in it.
''' BPMandant_Anr_Initialisieren must succeed first. It fetches the nested "ANR" dataset from
''' BPMandant once, caches its field handles, and records "MANDANT_ANR" in BPTabelleInitialisiert so
''' later calls skip this work. BPGetMandant_Anr_Std_AnrSB then scans every row and returns either a
''' matching salutation or the default one.
''' </summary>
Module mdlBPKonstMandant_Anr

    ''' <summary>
    ''' Stays Nothing until initialisation has fetched the nested dataset; the lookup function uses
    ''' it directly without checking.
    ''' </summary>
    Public BPMandant_Anr As WelbeVex.AutoDataSet

    ' Erstellen der Felder
    Public BPMandant_Anr_bez As WelbeVex.AutoField = Nothing
    Public BPMandant_Anr_AnrSb As WelbeVex.AutoField = Nothing
    Public BPMandant_Anr_StdKz As WelbeVex.AutoField = Nothing
    Public BPMandant_Anr_STDAnsKz As WelbeVex.AutoField = Nothing

    ' Prozedur zum verfügbar machen der Felder
    Public Sub BPKonstMandant_Anr_init()
        ' Fields that cannot be resolved stay Nothing; the remaining assignments still run.
        On Error Resume Next
        BPMandant_Anr_bez = BPMandant_Anr.Fields("BEZ")
        BPMandant_Anr_AnrSb = BPMandant_Anr.Fields("AnrSB")
        BPMandant_Anr_StdKz = BPMandant_Anr.Fields("STDKz")
        BPMandant_Anr_STDAnsKz = BPMandant_Anr.Fields("STDAnsKz")
    End Sub
    Public Function BPMandant_Anr_Initialisieren() As Boolean
        ' The shared name list keeps this to one initialisation per table for the whole program.
        If Not BPTabelleInitialisiert.Contains("MANDANT_ANR") Then
            Try
                BPMandant_Anr = BPMandant.NestedDataSets("ANR")
            Catch ex As Exception
                meldung = "Fehler beim Versuch die Tabelle Anreden (Mandant) zu initialisieren." & vbNewLine
                meldung = meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_Anr_Initialisieren: " & meldung, 999)
                MsgBox(meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' Unlike the catalog table, an error here is not caught: it goes to the caller and the
            ' table is not marked, so the next call starts again.
            BPMandant_Anr.First()
            Call BPKonstMandant_Anr_init()
            BPTabelleInitialisiert.Add("MANDANT_ANR")
        End If
        Return True
    End Function

    ' Serienbrief-Funktionen
    Public Function BPGetMandant_Anr_Std_AnrSB(Optional Bezeichnung As String = "") As String
        Dim Std_AnrSB As String = ""
        Dim res As String = ""
        ' Puts the parent client dataset on its first record before the salutation rows are
        ' scanned from the start.
        BPMandant.First()
        BPMandant_Anr.First()
        While Not BPMandant_Anr.Eof
            ' Every row is visited, so if several rows carry the default flag, the last one wins.
            If BooleanNotDBnull(BPMandant_Anr.Fields("StdKz").Value, False) = True Then
                Std_AnrSB = StringNOTDBNull(BPMandant_Anr.Fields("AnrSb").Text, "")
            End If
            If Bezeichnung <> "" Then
                ' The match ignores case, so "herr" matches "Herr"; with several matching rows the
                ' last one wins.
                If StringNOTDBNull(BPMandant_Anr.Fields("Bez").Text, "").ToLower = Bezeichnung.ToLower Then
                    res = StringNOTDBNull(BPMandant_Anr.Fields("AnrSb").Text, "")
                End If
            End If
            BPMandant_Anr.Next()
        End While

        If Bezeichnung = "" Then
            If Std_AnrSB = "" Then
                Protokoll.WriteEntry("GetMandant_Anr_Std_AnrSB: " & "Keine Standardanrede gefunden.", 999)
            End If
            Return Std_AnrSB
        ElseIf Bezeichnung <> "" And res = "" Then
            Protokoll.WriteEntry("GetMandant_Anr_Std_AnrSB: " & "Keine passende Serienbriefanrede gefunden zu: " & Bezeichnung & " - Standard-Anrede wird verwendet.", 999)
            If Std_AnrSB = "" Then
                Protokoll.WriteEntry("GetMandant_Anr_Std_AnrSB: " & "Keine Standardanrede gefunden.", 999)
            End If
            Return Std_AnrSB
        Else
            Return res
        End If

    End Function

End Module
