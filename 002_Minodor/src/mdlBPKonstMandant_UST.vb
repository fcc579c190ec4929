' Fetches the nested data set "Ust" of BPMandant, binds its field handles, and looks up the rate
' in column "Sz" for a key in column "STschl". BPMandant_Get_MwsT_Satz depends on BPMandant_Ust
' having been fetched already. It keeps found rates in HashBPMandant_MwsT_Satz, so each key
' reaches the data set only until its first successful lookup.
Imports WelbeVex

Imports System.Collections
Imports System.Data
Module mdlBPKonstMandant_UST

    Public BPMandant_Ust As AutoDataSet


    ''' <summary>
    ''' Cache from key (a boxed Integer) to rate. This module only adds entries, and failed lookups
    ''' are not stored, so they are retried on every call.
    ''' </summary>
    Public HashBPMandant_MwsT_Satz As New Hashtable
#Region "Felder"

    Public BPMandant_Ust_STschl As AutoField = Nothing
    Public BPMandant_Ust_Sz As AutoField = Nothing
    Public BPMandant_Ust_Bez As AutoField = Nothing


#End Region

    Public Sub BPKonstMandant_UST_init()

        On Error Resume Next

        BPMandant_Ust_STschl = BPMandant_Ust.Fields("STschl")
        BPMandant_Ust_Sz = BPMandant_Ust.Fields("Sz")
        BPMandant_Ust_Bez = BPMandant_Ust.Fields("Bez")

    End Sub

    Public Function BPMandant_UST_Initialisieren(Optional MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_UST") = False Then

            Try

                BPMandant_Ust = BPMandant.NestedDataSets("Ust")

            Catch MyException As Exception
                Meldung = "Fehler beim Versuch die Tabelle Ust (Umsatzsteuer) zu initialisieren." & vbNewLine
                Meldung &= MyException.Message
                Protokoll.WriteEntry("BPMandant_UST_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_UST")

            BPMandant_Ust.First()

        End If

        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_UST_INIT") Then

            Call BPKonstMandant_UST_init()

            BPTabelleInitialisiert.Add("MANDANT_UST_INIT")


        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns 100 when the key is not found or any exception occurs, for example when
    ''' BPMandant_Ust has not been fetched yet.
    ''' </summary>
    Public Function BPMandant_Get_MwsT_Satz(Stschl As Integer) As Double


        Try

            If HashBPMandant_MwsT_Satz.ContainsKey(Stschl) Then

                Return CDbl(HashBPMandant_MwsT_Satz(Stschl))

            End If


            ' The lookup moves the current records of BPMandant and BPMandant_Ust, so callers lose
            ' any position they held there.
            BPMandant.First()
            BPMandant_Ust.First()
            BPMandant_Ust.Indices("Nr").Select()
            BPMandant_Ust.SetKey()

            ' Uses Fields directly rather than BPMandant_Ust_STschl, so the lookup works even if
            ' field binding never ran.
            BPMandant_Ust.Fields("STschl").AsInteger = Stschl

            If BPMandant_Ust.GotoKey() = False Then
                Protokoll.WriteEntry("BPMandant_Get_MwSt_Satz: Der Steuersatz kann für den Steuerschlüssel: " & Stschl.ToString & " nicht ermittelt werden.", 999)
                Return 100
            End If

            Dim MwsT_Satz = DoubleNOTDBNull(BPMandant_Ust.Fields("Sz").value, 0)

            ' Hashtable.Add throws on an existing key, hence the check.
            If HashBPMandant_MwsT_Satz.ContainsKey(Stschl) = False Then
                HashBPMandant_MwsT_Satz.Add(Stschl, MwsT_Satz)
            End If


            Return MwsT_Satz

        Catch MyException As Exception
            Meldung = "Fehler: StSchl: " & Stschl.ToString() & " - " & MyException.Message
            Protokoll.WriteErrorEntry("BPMandant_Get_MwSt_Satz: " & Meldung)
            Return 100
        End Try


    End Function

End Module
