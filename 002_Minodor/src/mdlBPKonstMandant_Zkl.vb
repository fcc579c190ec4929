' Fetches the nested data set "Zkl" of BPMandant, binds handles to its columns, and computes a
' selling price from it. BPPreisberechnung needs BPMandant_Zkl_Initialisieren to have run, because
' it sets the key through the BPMandant_Zkl_Nr handle. It then reads the row of
' BPMandant_Zkl_ZklSz for the price group to get the percentage, the fixed amount and the rounding
' group.
Imports WelbeVex

Module mdlBPKonstMandant_Zkl

        Public BPMandant_Zkl As AutoDataSet


#Region "Felder"

    Public BPMandant_Zkl_Nr As AutoField = Nothing

    Public BPMandant_Zkl_Bez As AutoField = Nothing

    Public BPMandant_Zkl_Flags As AutoField = Nothing

#End Region

    Public Sub BPKonstMandant_Zkl_init()

        On Error Resume Next

        BPMandant_Zkl_Nr = BPMandant_Zkl.Fields("Nr")
        BPMandant_Zkl_Bez = BPMandant_Zkl.Fields("Bez")

        BPMandant_Zkl_Flags = BPMandant_Zkl.Fields("Flags")

    End Sub

    Public Function BPMandant_Zkl_Initialisieren() As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_ZKL") = False Then
            Try

                BPMandant_Zkl = BPMandant.NestedDataSets("Zkl")

            Catch MyException As Exception
                Meldung = "Fehler beim Versuch die Tabelle Zkl (Parameter - Zuschlagskalkulationen) zu initialisieren." & vbNewLine
                Meldung &= MyException.Message
                Protokoll.WriteEntry("BPMandant_Zkl_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_ZKL")

            BPMandant_Zkl.First()

            Call BPKonstMandant_Zkl_init()

        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns 0 when the row for KalkZuschlagKalkulation or for the price group is missing.
    ''' Example: EKPreis 10 with ZusSZ 20 gives 12; a Zuschlagprozent of 50 gives 18; a fixed amount
    ''' of 1 gives 19; with InklMwSt and MwStSatz 19 it becomes 22.61 before BPrunden.
    ''' </summary>
    Public Function BPPreisberechnung(EKPreis As Double, ZusSZ As Double, KalkZuschlagKalkulation As Integer, Preisgruppe As Integer, InklMwSt As Boolean, MwStSatz As Double) As Double


        Dim Meldungstext = "BPPreisberechnung: EKPreis: " & EKPreis.ToString & " - EKZuschlag: " & ZusSZ.ToString

        ' A surcharge of 0 gives factor 1, which the formula below would also give; a surcharge of
        ' 20 gives (100 + 20) / 100 = 1.2.
        If ZusSZ = 0 Then
            ZusSZ = 1
        Else
            ZusSZ = (100 + ZusSZ) / 100
        End If

        EKPreis = EKPreis * ZusSZ

        Meldungstext &= " --> effEK: " & EKPreis.ToString


        ' The lookup changes the current records of BPMandant and BPMandant_Zkl, so callers should
        ' not rely on their earlier positions.
        BPMandant.First()
        BPMandant_Zkl.First()

        BPMandant_Zkl.Indices("NR").Select()
        BPMandant_Zkl.SetKey()

        BPMandant_Zkl_Nr.AsInteger = KalkZuschlagKalkulation

        If BPMandant_Zkl.GotoKey = False Then
            ' A missing calculation is logged only for a positive price; zero or negative prices
            ' return 0 without a log entry.
            If EKPreis > 0 Then
                Meldung = "Kann zum EK Preis: " & EKPreis.ToString & ", KalkZuschlagKalkulation: " & KalkZuschlagKalkulation.ToString & " die Zuschlagkalkulation im " & BPProgrammversion & " nicht finden. Preis: 0,- wird zurückgegeben."
                Protokoll.WriteErrorEntry("BPPreisberechnung:" & Meldung)
            End If
            Return 0
        End If

        BPMandant_Zkl_ZklSz.First()

        ' Linear scan from the first row until Nr matches Preisgruppe or the end is reached. The
        ' check below decides whether a match was found.
        Do While (BPMandant_Zkl_ZklSz.Eof = False) And (BPMandant_ZKL_ZKLSZ_Nr.AsInteger <> Preisgruppe)
            BPMandant_Zkl_ZklSz.Next()
        Loop

        If IntegerNOTDBNull(BPMandant_ZKL_ZKLSZ_Nr.Value, 0) <> Preisgruppe Then
            Meldung = "(2) Kann zum EK Preis: " & EKPreis.ToString & ", Preisgruppe: " & Preisgruppe.ToString & " keine Zuschlagkalkulation im " & BPProgrammversion & " finden. Preis: 0,- wird zurückgegeben."
            Protokoll.WriteErrorEntry("BPPreisberechnung:" & Meldung)
            Return 0
        End If

        Dim Zuschlagprozent = DoubleNOTDBNull(BPMandant_ZKL_ZKLSZ_VkLw1ZusSz.Value, 0)

        Meldungstext &= " Zuschlagprozent: " & Zuschlagprozent.ToString

        Dim VKPreis = EKPreis * (100 + Zuschlagprozent) / 100

        Meldungstext &= " errechneter VKPreis: " & VKPreis

        Dim ZuschlagBetrag = DoubleNOTDBNull(BPMandant_ZKL_ZKLSZ_VkLw1ZusBet.Value, 0)

        Meldungstext &= " Zuschlagbetrag: " & ZuschlagBetrag.ToString

        VKPreis += ZuschlagBetrag

        Meldungstext &= " neuer errechneter VKPreis: " & VKPreis

        Meldungstext &= " MwStSatz: " & MwStSatz.ToString

        If InklMwSt Then

            VKPreis = VKPreis * (100 + MwStSatz) / 100
            Meldungstext &= " Mehrwertsteuer hinzugefügt, neuer VK: " & VKPreis.ToString

        Else
            Meldungstext &= " keine MwSt. hinzugefügt - der VK Preis soll netto sein. VK: " & VKPreis.ToString

        End If


        ' Rounding is applied last, after tax, using the rounding group stored in the same row.
        VKPreis = BPrunden(IntegerNOTDBNull(BPMandant_ZKL_ZKLSZ_VkLw1RdGrp.Value, 0), VKPreis)

        Meldungstext &= " nach Runden: " & VKPreis.ToString

        Protokoll.WriteEntry(Meldungstext, 999)

        Return VKPreis

    End Function
    
End Module
