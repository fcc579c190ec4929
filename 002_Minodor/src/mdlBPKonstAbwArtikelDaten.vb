' Holds the shared data set for deviating article data and wraps its creation, appending and
' editing. BPAbwArtikelDaten_Initialisieren has to run before the other functions, because they
' work on the data set it creates. Its entries in BPTabelleInitialisiert make creation and the
' init step each happen once. The append and edit wrappers retry after failures with five-second
' pauses and return the final error text, with an empty string meaning success.
Imports WelbeVex

Module mdlBPKonstAbwArtikelDaten
    Public BPAbwArtikelDaten As AutoDataSet

    ''' <summary>
    ''' Diese Prozedur wird automatisch aufgerufen, sofern bei BPKonst_init das Flag itemp auf 0 gesetzt ist (nls itemp= 0 then bpkonstabwartikeldaten_init ()
    ''' Die Tabelle Abweichende Artikeldaten wird dann als Vorschlagswert für die BPArtikel Tabelle herangezogen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BPKonstAbwArtikelDaten_init()
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' On a creation error it logs, shows a message box and returns False without adding the
    ''' marker, so the next call tries again. After success the data set is moved to its first
    ''' record.
    ''' </summary>
    Public Function BPAbwArtikelDaten_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("ABWARTIKELDATEN") = False Then
            Try
                BPAbwArtikelDaten = BPapp.DataSetInfos.Item("AbwArtikelDaten").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle abweichende Artikeldaten zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                mdlAllgemein.Protokoll.WriteEntry("BPAbwArtikelDaten_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ABWARTIKELDATEN")
            BPAbwArtikelDaten.First()
        End If
        ' A separate marker lets the init step run once, even when earlier calls passed MitInit =
        ' False.
        If MitInit = True And BPTabelleInitialisiert.Contains("ABWARTIKELDATEN_INIT") = False Then
            BPKonstAbwArtikelDaten_init()
            BPTabelleInitialisiert.Add("ABWARTIKELDATEN_INIT")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Tries twice, cancelling the pending state and waiting five seconds after the first failure.
    ''' Only the second failure is logged and returned, prefixed with the result of
    ''' GetCallingProcedure.
    ''' </summary>
    Public Function BPAbwArtikelDaten_Append() As String
        Try
            BPAbwArtikelDaten.Append()
        Catch ex As Exception
            BPAbwArtikelDaten.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Adressen zu hängen." & vbNewLine & ex.Message
            'DIeses Programm fing irgendwie an im Step-Over zu "hängen", wenn die Meldung als Messagebox angezeigt worden ist.
            System.Threading.Thread.Sleep(5000) 'Fünf Sekunden Pause
            Try
                BPAbwArtikelDaten.Append()
            Catch ex2 As Exception
                BPAbwArtikelDaten.Cancel()
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle 'abweichende Artikeldaten' zu hängen." & vbNewLine & ex2.Message
                Meldung = GetCallingProcedure() & vbNewLine & Meldung
                mdlAllgemein.Protokoll.WriteErrorEntry("BPAbwArtikelDaten_Append: " & Meldung)
                Return (Meldung) 'Fehlerfaelle nicht in ProtokollErrorMeldung zurückgeben
            End Try
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Tries up to 1001 times (cou 0 to 1000), cancelling and logging after each failure and
    ''' sleeping five seconds after every failure but the last. A permanently failing edit therefore
    ''' blocks the calling thread for about 1000 × 5 s, roughly 83 minutes, before the last message
    ''' is returned.
    ''' </summary>
    Public Function BPAbwArtikelDaten_Edit() As String
        Dim cou As Integer = 0
        Dim Ret_val As String = ""

        For cou = 0 To 1000
            Try
                BPAbwArtikelDaten.Edit()
                Ret_val = ""
                Exit For
            Catch ex As Exception
                BPAbwArtikelDaten.Cancel()
                Meldung = "(" & cou.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle 'abweichende Artikeldaten' zu editieren." & vbNewLine & ex.Message
                mdlAllgemein.Protokoll.WriteErrorEntry("BPAbwArtikelDaten_Edit: " & Meldung)
                If cou = 1000 Then
                    Ret_val = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Next cou
        Return (Ret_val)
    End Function

End Module
