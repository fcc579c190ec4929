' Binds WelbeVex data sets of the application to module-wide globals and caches their columns as
' AutoField handles. Each module pairs a public AutoDataSet variable with an _Initialisieren
' function and, where it has fields, an _init Sub that looks those fields up by column name. The
' shared BPTabelleInitialisiert collection records which tables are already open, so each data set
' is created once and later calls return True at once. A failed creation is logged to Protokoll,
' shown in a MsgBox and returns False. Field handles stay Nothing until the matching
' _Initialisieren has run, so callers must call it first.
Imports System.Threading

Module mdlBPKonstMandant_ZKL_ZklSz

    ''' <summary>
    ''' Filled by BPMandant_Zkl_ZklSz_Initialisieren as the "ZklSz" set nested under "Zkl" inside
    ''' BPMandant, so BPMandant must already be open.
    ''' </summary>
    Public BPMandant_Zkl_ZklSz As WelbeVex.AutoDataSet


    ''' <summary>
    ''' Each handle is bound to the column of the same name by BPKonstMandant_ZKL_ZKLSZ_init and
    ''' stays Nothing before that.
    ''' </summary>
    Public BPMandant_ZKL_ZKLSZ_Nr As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_MinVkBerechKz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_MinVkZusBet As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_MinVkRdGrp As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLW1BerechKz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1ZusSz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1ZusBet As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1RdGrp As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLW2BerechKz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2ZusSz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2ZusBet As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2RdGrp As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_IstNtKz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_ArbZtMinVKBerechKz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_MinVkArbZtZusSz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_ArbZtVkLw1BerechKz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw1ArbZtZusSz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_ArbZtVkLw2BerechKz As WelbeVex.AutoField = Nothing
    Public BPMandant_ZKL_ZKLSZ_VkLw2ArbZtZusSz As WelbeVex.AutoField = Nothing


    ''' <summary>
    ''' On Error Resume Next means a column that cannot be found skips only its own assignment. That
    ''' handle keeps its previous value (Nothing on the first run), and no error reaches the caller.
    ''' </summary>
    Sub BPKonstMandant_ZKL_ZKLSZ_init()
        ON ERROR RESUME NEXT

        BPMandant_ZKL_ZKLSZ_Nr = BPMandant_Zkl_ZklSz.Fields("Nr")
        BPMandant_ZKL_ZKLSZ_MinVkBerechKz = BPMandant_Zkl_ZklSz.Fields("MinVkBerechKz")
        BPMandant_ZKL_ZKLSZ_MinVkZusBet = BPMandant_Zkl_ZklSz.Fields("MinVkZusBet")
        BPMandant_ZKL_ZKLSZ_MinVkRdGrp = BPMandant_Zkl_ZklSz.Fields("MinVkRdGrp")
        BPMandant_ZKL_ZKLSZ_VkLW1BerechKz = BPMandant_Zkl_ZklSz.Fields("VkLW1BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw1ZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw1ZusSz")
        BPMandant_ZKL_ZKLSZ_VkLw1ZusBet = BPMandant_Zkl_ZklSz.Fields("VkLw1ZusBet")
        BPMandant_ZKL_ZKLSZ_VkLw1RdGrp = BPMandant_Zkl_ZklSz.Fields("VkLw1RdGrp")
        BPMandant_ZKL_ZKLSZ_VkLW2BerechKz = BPMandant_Zkl_ZklSz.Fields("VkLW2BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw2ZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw2ZusSz")
        BPMandant_ZKL_ZKLSZ_VkLw2ZusBet = BPMandant_Zkl_ZklSz.Fields("VkLw2ZusBet")
        BPMandant_ZKL_ZKLSZ_VkLw2RdGrp = BPMandant_Zkl_ZklSz.Fields("VkLw2RdGrp")
        BPMandant_ZKL_ZKLSZ_IstNtKz = BPMandant_Zkl_ZklSz.Fields("IstNtKz")
        BPMandant_ZKL_ZKLSZ_ArbZtMinVKBerechKz = BPMandant_Zkl_ZklSz.Fields("ArbZtMinVKBerechKz")
        BPMandant_ZKL_ZKLSZ_MinVkArbZtZusSz = BPMandant_Zkl_ZklSz.Fields("MinVkArbZtZusSz")
        BPMandant_ZKL_ZKLSZ_ArbZtVkLw1BerechKz = BPMandant_Zkl_ZklSz.Fields("ArbZtVkLw1BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw1ArbZtZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw1ArbZtZusSz")
        BPMandant_ZKL_ZKLSZ_ArbZtVkLw2BerechKz = BPMandant_Zkl_ZklSz.Fields("ArbZtVkLw2BerechKz")
        BPMandant_ZKL_ZKLSZ_VkLw2ArbZtZusSz = BPMandant_Zkl_ZklSz.Fields("VkLw2ArbZtZusSz")
    End Sub

    ''' <summary>
    ''' Returns True when the nested set is open, including on any repeat call. If BPMandant or its
    ''' nested sets cannot be reached, the exception is caught, reported and the function returns
    ''' False.
    ''' </summary>
    Public Function BPMandant_Zkl_ZklSz_Initialisieren() As Boolean
        If BPTabelleInitialisiert.Contains("MANDANT_ZKL_ZKLSZ") = False Then
            Try
                BPMandant_Zkl_ZklSz = BPMandant.NestedDataSets("Zkl").NestedDataSets("ZklSz")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ZklSz (Parameter - Zuschlagskalkulationen - Zuschlagskalkulationssätze) zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_Zkl_ZklSz_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' Here the key is recorded before First and the field binding run, so an exception
            ' from First would not be caught, and later calls would not repeat these steps.
            BPTabelleInitialisiert.Add("MANDANT_ZKL_ZKLSZ")
            BPMandant_Zkl_ZklSz.First()
            BPKonstMandant_ZKL_ZKLSZ_init()
        End If
        Return True
    End Function

End Module

''' <summary>
''' Same pattern as above, but the set is created from BPapp.DataSetInfos by name instead of being
''' nested.
''' </summary>
Module mdlBPKonstOffenePosten

    Public BPOffenePosten As WelbeVex.AutoDataSet

    ' Felder 


    Public BPOffenePosten_AuftrNr As WelbeVex.AutoField = Nothing



    Sub BPKonstOffenePosten_init()
        ON ERROR RESUME NEXT

        BPOffenePosten_AuftrNr = BPOffenePosten.Fields("Auftrnr")
    End Sub

    Public Function BPOffenePosten_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("OFFENEPOSTEN") Then
            Try
                BPOffenePosten = BPapp.DataSetInfos.Item("OffenePosten").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle OffenePosten zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPOffenePosten_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The key is added only after First and the field binding, so if First throws, the key
            ' is not recorded and the next call creates the data set again.
            BPOffenePosten.First()
            BPKonstOffenePosten_init()
            BPTabelleInitialisiert.Add("OFFENEPOSTEN")
        End If
        Return True
    End Function

End Module

''' <summary>
''' Open-items history set; its two field handles are bound after the set is positioned on its first
''' record.
''' </summary>
Module mdlBPKonstOffenePostenHistory

    Public BPOffenePostenHistory As WelbeVex.AutoDataSet

    ' Felder 


    Public BPOffenePostenHistory_AuftrNr As WelbeVex.AutoField = Nothing
    Public BPOffenePostenHistory_BezBet As WelbeVex.AutoField = Nothing


    Sub BPKonstOffenePostenHistory_init()
        ON ERROR RESUME NEXT

        ' The lookup uses the column name "Auftrnr"; the variable name's spelling plays no part in
        ' the lookup.
        BPOffenePostenHistory_AuftrNr = BPOffenePostenHistory.Fields("Auftrnr")
        BPOffenePostenHistory_BezBet = BPOffenePostenHistory.Fields("BezBet")
    End Sub

    Public Function BPOffenePostenHistory_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("OFFENEPOSTENHISTORY") Then
            Try
                BPOffenePostenHistory = BPapp.DataSetInfos.Item("OffenePostenHistory").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle OffenePostenHistory zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPOffenePostenHistory_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPOffenePostenHistory.First()
            BPKonstOffenePostenHistory_init()
            BPTabelleInitialisiert.Add("OFFENEPOSTENHISTORY")
        End If
        Return True
    End Function

End Module

''' <summary>
''' Postal-code table with four cached columns, following the same create-once, first-record,
''' bind-fields order.
''' </summary>
Module mdlBPKonstPostleitzahlen

    Public BPPostleitzahlen As WelbeVex.AutoDataSet

    ' Felder 


    Public BPPostleitzahlen_Land As WelbeVex.AutoField = Nothing
    Public BPPostleitzahlen_PLZ As WelbeVex.AutoField = Nothing
    Public BPPostleitzahlen_Ort As WelbeVex.AutoField = Nothing
    Public BPPostleitzahlen_Vw As WelbeVex.AutoField = Nothing


    Sub BPKonstPostleitzahlen_init()
        ON ERROR RESUME NEXT

        BPPostleitzahlen_Land = BPPostleitzahlen.Fields("Land")
        BPPostleitzahlen_PLZ = BPPostleitzahlen.Fields("PLZ")
        BPPostleitzahlen_Ort = BPPostleitzahlen.Fields("Ort")
        BPPostleitzahlen_Vw = BPPostleitzahlen.Fields("Vw")
    End Sub

    Public Function BPPostleitzahlen_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("POSTLEITZAHLEN") Then
            Try
                BPPostleitzahlen = BPapp.DataSetInfos.Item("Postleitzahlen").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Postleitzahlen zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPPostleitzahlen_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPPostleitzahlen.First()
            BPKonstPostleitzahlen_init()
            BPTabelleInitialisiert.Add("POSTLEITZAHLEN")
        End If
        Return True
    End Function

End Module

Module mdlBPSepaMandate

    Public BPSepaMandate As WelbeVex.AutoDataSet

#Disable Warning BCV2301 ' Given parameter is never used.
    ''' <summary>
    ''' MitInit is never read. This module has no field handles, so the function only creates the
    ''' set, records "SEPAMANDATE" and moves to the first record.
    ''' </summary>
    Public Function BPSepaMandate_Initialisieren(Optional MitInit As Boolean = True) As Boolean
#Enable Warning BCV2301 ' Given parameter is never used.
        If Not BPTabelleInitialisiert.Contains("SEPAMANDATE") Then
            Try
                BPSepaMandate = BPapp.DataSetInfos.Item("SepaMandate").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle SepaMandate zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPSepaMandate_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("SEPAMANDATE")
            BPSepaMandate.First()
        End If
        Return True
    End Function
    ''' <summary>
    ''' Puts the current SepaMandate record into edit mode, retrying on failure. It tries up to 1001
    ''' times (ix 0 to 1000) and sleeps 5 seconds after each failure but the last. A table that
    ''' stays locked therefore blocks the calling thread for up to 1000 × 5 s = 5000 s, about 83
    ''' minutes. It returns "" on success, or the last error message when every attempt fails.
    ''' </summary>
    Public Function BPSepaMandate_Edit() As String
        Dim ix As Integer = 0
        ' Assigning to the function name sets the return value; an empty string is what callers
        ' get on success.
        BPSepaMandate_Edit = ""
        ix = 0
        Do
            Try
                BPSepaMandate.Edit()
                BPSepaMandate_Edit = ""
                Exit Do
            Catch ex As Exception
                ' Cancel discards the failed edit attempt so the next Edit call starts from the
                ' unedited record.
                BPSepaMandate.Cancel()
                ' The attempt index prefixes the message, e.g. "(3) ..." for the fourth attempt,
                ' so log entries show how far the retries got.
                Meldung = "(" & ix.ToString & ") " & "Es gab einen Fehler beim Versuch einen Datensatz der Tabelle SepaMandate zu editieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPSepaMandate_Edit: " & Meldung)
                ' Only the final attempt turns the message into the return value; earlier failures
                ' are only logged.
                If ix = 1000 Then
                    BPSepaMandate_Edit = Meldung
                    Exit Do
                Else
                    Thread.Sleep(5000)
                End If
            End Try
            ix = ix + 1
        Loop Until ix > 1000
    End Function

End Module

''' <summary>
''' Shipping table whose field binding can be deferred through the Mitinit argument.
''' </summary>
Module mdlBPKonstVersand

    Public BPVersand As WelbeVex.AutoDataSet

    ' Felder 

    Public BPVersand_BelegNr As WelbeVex.AutoField = Nothing


    Sub BPKonstVersand_init()
        ON ERROR RESUME NEXT
        BPVersand_BelegNr = BPVersand.Fields("BelegNr")
    End Sub

    ''' <summary>
    ''' Creating the data set and binding its fields are tracked under separate keys ("VERSAND" and
    ''' "VERSAND_INIT"). A call with Mitinit = False opens the set without binding, and a later call
    ''' with True still binds the fields once.
    ''' </summary>
    Public Function BPVersand_Initialisieren(Optional Mitinit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("VERSAND") Then
            Try
                BPVersand = BPapp.DataSetInfos.Item("Versand").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Versand zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVersand_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPVersand.First()
            BPTabelleInitialisiert.Add("VERSAND")
        End If

        ' Runs at most once per session, even if the set was opened earlier without binding.
        If Mitinit = True And Not BPTabelleInitialisiert.Contains("VERSAND_INIT") Then
            BPKonstVersand_init()
            BPTabelleInitialisiert.Add("VERSAND_INIT")
        End If

        Return True
    End Function

End Module

Module mdlBPKonstVersandarchiv

    Public BPVersandArchiv As WelbeVex.AutoDataSet
    ''' <summary>
    ''' SortedList keyed by the integer number taken from each "Sel" column name, rebuilt by
    ''' BPSelFeldVersandarchivLaden.
    ''' </summary>
    Public BPSelFeldVersandarchiv As New SortedList

    ' Felder 
    Public BPVersandarchiv_BelegNr As WelbeVex.AutoField = Nothing
    Public BPVersandarchiv_PktNr As WelbeVex.AutoField = Nothing
    Public BPVersandarchiv_VsdArtInfo As WelbeVex.AutoField = Nothing
    Public BPVersandarchiv_Dat As WelbeVex.AutoField = Nothing


    Sub BPKonstVersandarchiv_init()
        ON ERROR RESUME NEXT
        BPVersandarchiv_BelegNr = BPVersandArchiv.Fields("BelegNr")
        BPVersandarchiv_PktNr = BPVersandArchiv.Fields("PktNr")
        BPVersandarchiv_VsdArtInfo = BPVersandArchiv.Fields("VsdArtInfo")
        BPVersandarchiv_Dat = BPVersandArchiv.Fields("Dat")
    End Sub

    ''' <summary>
    ''' Same two-key scheme as BPVersand_Initialisieren, followed by a rebuild of the
    ''' selection-field list on every successful call.
    ''' </summary>
    Public Function BPVersandArchiv_Initialisieren(Optional Mitinit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("VERSANDARCHIV") Then
            Try
                BPVersandArchiv = BPapp.DataSetInfos.Item("Versandarchiv").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VersandArchiv zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVersandArchiv_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPVersandArchiv.First()
            BPTabelleInitialisiert.Add("VERSANDARCHIV")
        End If
        ' When binding is skipped (Mitinit False, or already done), only BelegNr is looked up
        ' again, with any error ignored. This happens on each such call.
        If Mitinit = True And Not BPTabelleInitialisiert.Contains("VERSANDARCHIV_INIT") Then
            BPKonstVersandarchiv_init()
            BPTabelleInitialisiert.Add("VERSANDARCHIV_INIT")
        Else
            Try
                BPVersandarchiv_BelegNr = BPVersandArchiv.Fields("BelegNr")
            Catch ex As Exception

            End Try


        End If

        ' Runs on every successful call, including repeat calls, so BPSelFeldVersandarchiv always
        ' reflects the current field list. It is reached only when the data set exists, because a
        ' failed creation returns earlier.
        BPSelFeldVersandarchivLaden()

        Return True
    End Function

    ''' <summary>
    ''' Collects the set's selection fields into BPSelFeldVersandarchiv, keyed by their number. A
    ''' field qualifies when its name starts with "SEL" (any case), its lower-cased FieldType is not
    ''' "(zugriff verwährt!)", and its name does not end in "KZ". Any error while examining one
    ''' field is swallowed, and the loop moves to the next field.
    ''' </summary>
    Sub BPSelFeldVersandarchivLaden()
        ' Füllen der Selektionsfeldername aus allen benötigten Namen
        Dim ix As Integer
        ' The list is cleared first so a repeat call does not keep entries from an earlier field
        ' list.
        BPSelFeldVersandarchiv.Clear()
        For Each fx As WelbeVex.AutoField In BPVersandArchiv.Fields
            Try
                If fx.Name.ToUpper.StartsWith("SEL") Then
                    If fx.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        If Not fx.Name.ToUpper.EndsWith("KZ") Then
                            ' Mid is 1-based, so the text from the fourth character on is the
                            ' number: "Sel12" gives "12" and key 12. A suffix that does not start
                            ' with digits, such as "SelA", gives Val = 0 and key 0.
                            ix = CInt(Val(Mid(fx.Name, 4)))
                            BPSelFeld.Fieldinfo = fx.Info
                            ' SelNumber keeps the suffix as text ("12"), while the list key is its
                            ' integer value.
                            BPSelFeld.SelNumber = Mid(fx.Name, 4)
                            BPSelFeld.Fieldtype = fx.FieldType
                            Try
                                ' SortedList.Add throws on a key that already exists. That
                                ' exception is swallowed, so the first field with a given number
                                ' is the one listed.
                                BPSelFeldVersandarchiv.Add(ix, BPSelFeld)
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

''' <summary>
''' Shipping types table, handled like Versand with a separate binding key.
''' </summary>
Module mdlBPKonstVersandarten

    Public BPVersandarten As WelbeVex.AutoDataSet

    ' Felder 
    Public BPVersandarten_Nr As WelbeVex.AutoField = Nothing
    Public BPVersandarten_VsdArt As WelbeVex.AutoField = Nothing
    Public BPVersandarten_Bez As WelbeVex.AutoField = Nothing


    Sub BPKonstVersandarten_init()
        ON ERROR RESUME NEXT
        ' The three handles are bound by column name, and a missing column leaves its handle at
        ' Nothing.
        BPVersandarten_Nr = BPVersandarten.Fields("Nr")
        BPVersandarten_VsdArt = BPVersandarten.Fields("VsdArt")
        BPVersandarten_Bez = BPVersandarten.Fields("Bez")
    End Sub

    ''' <summary>
    ''' Returns True whenever the set is open. A call with mitinit = False opens the set without
    ''' binding, and binding happens once on the first call with mitinit = True.
    ''' </summary>
    Public Function BPVersandarten_Initialisieren(Optional mitinit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("VERSANDARTEN") Then
            Try
                BPVersandarten = BPapp.DataSetInfos.Item("Versandarten").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Versandarten zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVersandarten_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPVersandarten.First()
            BPTabelleInitialisiert.Add("VERSANDARTEN")
        End If
        If mitinit = True And Not BPTabelleInitialisiert.Contains("VERSANDARTEN_INIT") Then
            BPKonstVersandarten_init()
            BPTabelleInitialisiert.Add("VERSANDARTEN_INIT")
        End If
        Return True
    End Function

End Module
