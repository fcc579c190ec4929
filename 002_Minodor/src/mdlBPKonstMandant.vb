''' <summary>
''' Opens the shared Mandant dataset and tables nested in it, each step recorded once in
''' BPTabelleInitialisiert, and reads Mandant-wide values from it. The nested tables are taken from
''' BPMandant, so BPMandant_Initialisieren has to succeed before them. BPDatumCheck and
''' BPMandant_Get_GlbIDs read BPMandant's fields directly rather than through the bound variables.
''' Collecting the Mandant list replaces the shared BPapp first.
''' </summary>
Module mdlBPKonstMandant

    Public BPMandant As WELBEVEX.AutoDataSet

#Region "Konstanten"

    Public BPMandant_Dat As WELBEVEX.AutoField = Nothing

    Public Sub BPKonstMandant_init()
        ' As in the other modules, a missing Dat field leaves BPMandant_Dat as Nothing without
        ' error.
        On Error Resume Next

        BPMandant_Dat = BPMandant.Fields("Dat")
    End Sub

#End Region

    Public Function BPGetMandantList() As List(Of String)
        Dim Mandanten As New List(Of String)
        Dim BPMand As WELBEVEX.AutoDataSet

        ' Replaces the shared BPapp with a new Application object, which the Initialisieren
        ' functions then use to create their datasets.
        BPapp = New WELBEVEX.Application

        BPMand = BPapp.MandList

        BPMand.First()

        While Not BPMand.Eof
            ' A Mandant number without a value is added as an empty string, so the list has one
            ' entry per record of MandList.
            Mandanten.Add(StringNOTDBNull(BPMand.Fields("Mandnr").Text, ""))
            BPMand.Next()
        End While

        Return Mandanten
    End Function

    Public Function BPMandant_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT") Then
            Try
                BPMandant = BPapp.DataSetInfos.Item("Mandant").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Mandant zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion & "")
                Return False
            End Try
            BPMandant.First()
            BPTabelleInitialisiert.Add("MANDANT")
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_INIT") Then
            BPKonstMandant_init()
            BPTabelleInitialisiert.Add("MANDANT_INIT")
        End If

        Return True
    End Function

    Public Function BPMandant_ADRP_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If Not BPTabelleInitialisiert.Contains("MANDANT_ADRP") Then
            Try
                ' The nested table comes from BPMandant, so BPMandant_Initialisieren must have
                ' created it. The MANDANT_ADRP key is added before First is called.
                BPMandant_AdrP = BPMandant.NestedDataSets.Item("AdrP")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle AdrP (Parameter - Adressen) zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_ADRP_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("MANDANT_ADRP")
            BPMandant_AdrP.First()
        End If

        Return True
    End Function

    Public Function BPMandant_AdrVtl_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If Not BPTabelleInitialisiert.Contains("MANDANT_ADRVTL") Then
            Try
                BPMandant_AdrVtl = BPMandant.NestedDataSets.Item("AdrVtl")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle AdrVtl (Adressen Verteiler) zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_AdrVtl_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPMandant_AdrVtl.First()
            BPTabelleInitialisiert.Add("MANDANT_ADRVTL")
        End If

        Return True
    End Function

    Public Function BPDatumCheck() As Boolean
        BPDatumCheck = True

        ' Reads the Dat field of the first Mandant record and leaves the cursor there. If
        ' LizenzDatum lies before it, for example one day earlier, a warning is shown and False is
        ' returned. An equal or later license date keeps True.
        BPMandant.First()
        If LizenzDatum < CDate(BPMandant.Fields("Dat").Value) Then
            Meldung = "Hinweis: Das Datum der Lizenzdatei ist durch das Mandantendatum vom " & BPProgrammversion & " überschritten. Das Programm" & "läuft im DEMO Modus!"
            Protokoll.WriteEntry("BPDatumCheck: " & Meldung, 999)
            MessageBox.Show(Meldung, "Datum stimmt nicht", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            BPDatumCheck = False
        End If
    End Function

    Public Function BPMandant_Get_GlbIDs() As String

        ' Reads the current Mandant record, so the result depends on where earlier calls such as
        ' BPDatumCheck left the cursor. No value gives an empty string.
        BPMandant_Get_GlbIDs = StringNOTDBNull(BPMandant.Fields("GlbIDs").Text, "")

    End Function

    Public Function BPMandant_Edit() As String
        Dim Zähler As Integer = 0

        BPMandant_Edit = ""

        ' Same retry as BPLager_Edit: up to 1001 Edit attempts, 5 seconds apart, returning an
        ' empty string on success or the last error message.
        For Zähler = 0 To 1000
            Try
                BPMandant.Edit()
                BPMandant_Edit = ""
            Catch ex As Exception
                BPMandant.Cancel()
                Meldung = "(" & Zähler.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Mandant zu editieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteErrorEntry("BPMandant_Edit: " & Meldung)
                If Zähler = 1000 Then
                    BPMandant_Edit = Meldung
                    Exit For
                End If
                System.Threading.Thread.Sleep(5000)
                Continue For
            End Try
            Exit For
        Next

    End Function


End Module
