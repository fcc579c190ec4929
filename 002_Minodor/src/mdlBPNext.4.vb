' Normalizes a customer number (KNr) against the character rules of a dataset field, and tears
' down the COM objects this module keeps in shared module-level variables. BPKNrAnpassen reads the
' allowed characters and the maximum length from the KNr field of BPAdressen_BnkVb, so that object
' must still be set when it runs. BPAPP_ComObject_loeschen goes the other way and releases that
' object along with the others. Once it finishes, those variables are Nothing and
' BPIstInitialisiert is False.
Option Strict Off
Option Explicit On

Imports WelbeVex
Imports PureComponents

Partial Module mdlBPNext
    'BP-Variablen

    Public Function BPKNrAnpassen(ByVal KNr As String) As String
        Dim i As Integer
        Dim ZChar As String

        ' Uppercasing comes before the character check, so a lowercase letter is tested in its
        ' uppercase form.
        KNr = UCase(KNr)

        ' The allowed characters are read from the field only while the cached string is empty, so
        ' later calls reuse the module-level value.
        If BPValidChars_Adressen_BnkVb_Knr = "" Then
            BPValidChars_Adressen_BnkVb_Knr = BPAdressen_BnkVb.Fields("KNr").FieldInfo.ValidChars
        End If

        ' The loop bound is fixed at the starting length, and each Replace swaps every occurrence
        ' of the character for one space, so the length never changes and Mid stays in range. For
        ' example, "ab-1/2" with "-" and "/" not allowed becomes "AB 1 2".
        For i = 1 To Len(KNr)
            ZChar = Mid(KNr, i, 1)
            If InStr(BPValidChars_Adressen_BnkVb_Knr, ZChar) = 0 Then
                KNr = KNr.Replace(ZChar, " ")
            End If
        Next

        ' Turning invalid characters into spaces lets this one Replacestr call with an empty
        ' replacement handle them together with any spaces the input already had, so "AB 1 2"
        ' becomes "AB12".
        KNr = Replacestr(KNr, " ", "")
        ' Truncation happens after cleaning, so removed characters do not count toward the field
        ' Size. Left returns shorter strings unchanged.
        KNr = Left(KNr, BPAdressen_BnkVb.Fields("KNr").FieldInfo.Size)

        BPKNrAnpassen = KNr
    End Function

    ''' <summary>
    ''' Teardown runs in this order: log off, release each DataSetInfos entry, release each
    ''' module-level object, collect, release BPapp down to zero references, collect again, then
    ''' clear the flag. WriteToProtocol only controls logging, and nothing is logged while Protokoll
    ''' is Nothing.
    ''' </summary>
    Public Sub BPAPP_ComObject_loeschen(Optional ByVal WriteToProtocol As Boolean = True)
        Dim Def As WelbeVex.AutoDataSetInfo

        If Not IsNothing(Protokoll) Then
            If WriteToProtocol = True Then
                Protokoll.WriteEntry("Alle COM Verbindungen werden freigegeben...", 999)
            End If
        End If

        ' LogOff runs first while BPapp is still usable. If it throws, the error is logged and the
        ' teardown goes on.
        If Not IsNothing(BPapp) Then
            Try
                BPapp.LogOff()
                If Not IsNothing(Protokoll) Then
                    If WriteToProtocol = True Then
                        Protokoll.WriteEntry("BPAPP: Logoff wurde durchgeführt.", 999)
                    End If
                End If
            Catch ex As Exception
                If Not IsNothing(Protokoll) Then
                    If WriteToProtocol = True Then
                        Protokoll.WriteEntry("Problem beim Schließen (1b): " & ex.Message, 999)
                    End If
                End If
            End Try
        End If

        If Not IsNothing(BPapp) Then
            Try
                ' Each dataset info is released once. Setting Def to Nothing clears only the loop
                ' variable, not the collection entry.
                For Each Def In BPapp.DataSetInfos
                    If Not IsNothing(Def) Then
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(Def)
                        Def = Nothing
                    End If
                Next Def
                If Not IsNothing(Protokoll) Then
                    If WriteToProtocol = True Then
                        Protokoll.WriteEntry("Alle Datasets wurden geschlossen.", 999)
                    End If
                End If
            Catch ex As Exception
                If Not IsNothing(Protokoll) Then
                    If WriteToProtocol = True Then
                        Protokoll.WriteEntry("Problem beim Schließen (1a): " & ex.Message, 999)
                    End If
                End If
            End Try
        End If

        ' Every object below gets its own Try with an empty Catch, so one failing release does not
        ' stop the rest. A variable is set to Nothing only when its release returns normally.
        If Not IsNothing(BPMandant_AdrVtl) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPMandant_AdrVtl)
                BPMandant_AdrVtl = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPMandant_AdrP) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPMandant_AdrP)
                BPMandant_AdrP = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPAdressen_BnkVb) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPAdressen_BnkVb)
                BPAdressen_BnkVb = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPBanken) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPBanken)
                BPBanken = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPKontenplan) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPKontenplan)
                BPKontenplan = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPSpecialObjectVorgangWandeln) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPSpecialObjectVorgangWandeln)
                BPSpecialObjectVorgangWandeln = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPSpecialObjectVorgangAnlegen) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPSpecialObjectVorgangAnlegen)
                BPSpecialObjectVorgangAnlegen = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPSpecialObjectVorgangBuchen) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPSpecialObjectVorgangBuchen)
                BPSpecialObjectVorgangBuchen = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPSpecialObjectsoAppObject) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPSpecialObjectsoAppObject)
                BPSpecialObjectsoAppObject = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPBetragGrp) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPBetragGrp)
                BPBetragGrp = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPSpecialObjectVorgang) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPSpecialObjectVorgang)
                BPSpecialObjectVorgang = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPIAutoStrings) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPIAutoStrings)
                BPIAutoStrings = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPRichtext) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPRichtext)
                BPRichtext = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPSpecialObjectDoublette) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPSpecialObjectDoublette)
                BPSpecialObjectDoublette = Nothing
            Catch ex As Exception

            End Try
        End If
        If Not IsNothing(BPAutoNotifications) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPAutoNotifications)
                BPAutoNotifications = Nothing
            Catch ex As Exception

            End Try
        End If

        If Not IsNothing(BPAutoSpecialNachricht) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPAutoSpecialNachricht)
                BPAutoSpecialNachricht = Nothing
            Catch ex As Exception

            End Try
        End If

        If Not IsNothing(BPAutoSpecialEvents) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPAutoSpecialEvents)
                BPAutoSpecialEvents = Nothing
            Catch ex As Exception

            End Try
        End If

        ' A generation 0 collection, followed by the wait for finalizers, runs before BPapp itself
        ' is released.
        Try
            GC.Collect(0)
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
            If Not IsNothing(Protokoll) Then
                If WriteToProtocol = True Then
                    Protokoll.WriteEntry("Problem beim Schließen (1c): " & ex.Message, 999)
                End If
            End If
        End Try

        If Not IsNothing(BPapp) Then
            Try
                ' ReleaseComObject returns the remaining reference count, and the loop repeats
                ' until it reaches 0. With a count of 3 it returns 2, 1 and 0, then stops after
                ' three calls.
                Do While System.Runtime.InteropServices.Marshal.ReleaseComObject(BPapp) > 0
                Loop
            Catch ex As Exception

            End Try
            Try
                ' If either of these calls throws, the Catch logs it as (1d) and still sets BPapp
                ' to Nothing. The Finally runs a full collection in either case.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(BPapp)
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(BPapp)
                BPapp = Nothing
            Catch ex As Exception
                If Not IsNothing(Protokoll) Then
                    If WriteToProtocol = True Then
                        Protokoll.WriteEntry("Problem beim Schließen (1d): " & ex.Message, 999)
                    End If
                End If

                BPapp = Nothing
            Finally
                GC.Collect()
                GC.WaitForPendingFinalizers()
            End Try
        End If

        ' A second generation 0 collection runs after BPapp is gone. It logs failures with the
        ' same (1c) tag as the earlier pass.
        Try
            GC.Collect(0)
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
            If Not IsNothing(Protokoll) Then
                If WriteToProtocol = True Then
                    Protokoll.WriteEntry("Problem beim Schließen (1c): " & ex.Message, 999)
                End If
            End If
        End Try

        ' Every failure above is caught, so the flag is always cleared once the method reaches
        ' this point.
        BPIstInitialisiert = False
    End Sub

End Module
