' Keeps module-wide state for working with an external application through the WelbeVex library:
' the application object, dataset handles, special interface objects, counters, valid-character
' strings and a list of tables already set up. BPGetFeldInfo maps a table name or relation path to
' one of these datasets and reads the field's type and description, falling back to "*" when the
' table is not listed or the lookup fails. BPKontenplan_Initialisieren creates the Kontenplan
' dataset from BPapp on first call and records that in BPTabelleInitialisiert, so BPapp must be
' set before it runs.
Imports WelbeVex
Partial Module mdlBPNext
    ''' <summary>
    ''' Win32 flag for SetWindowPos that hides the window; it can be combined with other SWP_ flags
    ''' in wFlags.
    ''' </summary>
    Private Const SWP_HIDEWINDOW As Integer = 128
    ''' <summary>
    ''' Win32 insert-after value for SetWindowPos that places the window above all non-topmost
    ''' windows but below topmost ones.
    ''' </summary>
    Private Const HWND_NOTOPMOST As Integer = -2
    Public Const BPMindestversion As String = "6990"
    Public BPapp As WelbeVex.Application
    Public BPKundendaten As BPKundendatenStruktur
    Public BPMandPfad As String
    Public BPSelFeld As BPSelFeldStruct
    Public BPMandant_AdrVtl As AutoDataSet
    Public BPMandant_AdrP As AutoDataSet
    Public BPAdressen_BnkVb As AutoDataSet
    Public BPBanken As AutoDataSet
    Public BPKontenplan As AutoDataSet
    Public BPSpecialObjectVorgangWandeln As IAutoWandeln2
    Public BPSpecialObjectVorgangAnlegen As IAutoVorgang
    Public BPSpecialObjectVorgangBuchen As IAutoVorgang3
    Public BPSpecialObjectVorgangNeuberechnen As IAutoVorgang4
    Public BPSpecialObjectsoAppObject As IAutoAppObject2
    Public BPBetragGrp As AutoBetragGrp
    Public BPSpecialObjectVorgang As IAutoVorgang
    Public BPIAutoStrings As IAutoStrings
    Public BPRichtext As AutoRichText
    Public BPSpecialObjectDoublette As IAutoDoublette
    Public BPAutoNotifications As AutoNotifications
    Public BPAutoSpecialNachricht As AutoSpecialNachricht
    Public BPAutoSpecialEvents As AutoSpecialEvents
    Public LizenzDatum As Date

    ''' <summary>
    ''' Win32 SetWindowPos. hWndInsertAfter is an Integer here, so a special value such as
    ''' HWND_NOTOPMOST (-2) can be passed directly. It returns nonzero on success.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' A dedicated instance whose only role is to be a SyncLock target for code that shares this
    ''' module's state.
    ''' </summary>
    Public BPNextLock As Object = New Object
    Public BPAnzahl_freigeschalteter_Preise As Integer = 0
    Public BPAnzahl_Freigeschalteter_Rabattgruppen As Integer = 0
    Public BPAnzahl_freigeschalteter_Artikelbilder As Integer = 1
    Public BPAnzahl_freigeschalteter_Artikelbezeichnungen As Integer = 1
    Public BPAnzahl_freigeschalteter_Artikelwebshopkategorien As Integer = 0
    Public BPAnzahl_freigeschalteter_Artikelvarianten As Integer = 0
    Public BPAnzahl_freigeschalteter_Einkaufspreise As Integer = 1
    Public BPProgrammversion As String = "büro+"
    Public BPProgrammversionHauptnummer As Integer = 10
    Public BPProgrammversionBuildNummer As Integer = 0
    Public BPValidChars_Adressen_Suchbeg As String = ""
    Public BPValidChars_Adressen_BnkVb_BLZ As String = ""
    Public BPValidChars_Adressen_BnkVb_Knr As String = ""
    Public BPValidChars_Artikel_Suchbeg As String = ""
    Public BPValidChars_Artikel_ArtNR As String = ""

    Public BPIndexSelName_Hash As New Collections.Hashtable
    Public BPTransactionStarted As Boolean = False
    Public MandantName As String = ""
    Public BPIstInitialisiert As Boolean = False
    Public BPFeldliste As New List(Of String)
    ''' <summary>
    ''' Holds upper-case table names, such as "KONTENPLAN" from BPKontenplan_Initialisieren.
    ''' List.Contains compares strings exactly, so a name added in another casing is not found.
    ''' </summary>
    Public BPTabelleInitialisiert As New List(Of String)
    Public BPTabelleInitialisiert_Lower As New List(Of String)

    ''' <summary>
    ''' Returns the type and description of one field of a dataset chosen by table name or relation
    ''' path. Several spellings and paths share one dataset, and each case reads the same two
    ''' properties. A name that matches no case returns "*" for both values.
    ''' </summary>
    Public Function BPGetFeldInfo(ByVal BPTabellenname As String, ByVal BPFeldname As String) As BPFeldInfo
        ' Preset to "*" so that an unmatched BPTabellenname still returns a filled structure
        ' instead of empty strings.
        BPGetFeldInfo.BPFeldBeschreibung = "*"
        BPGetFeldInfo.BPFeldTyp = "*"

        Select Case BPTabellenname
            Case "ARTIKEL"
                ' Fields.Item throws when the field does not exist or the dataset variable is
                ' Nothing. The catch resets both values, so a type read before a failing
                ' FieldInfo.Info is not left beside a "*" description. Every other case follows
                ' this pattern.
                Try
                    BPGetFeldInfo.BPFeldTyp = BPArtikel.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPArtikel.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            ' Singular and plural spellings of the table name share the same dataset.
            Case "ADRESSEN", "ADRESSE"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPAdressen.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPAdressen.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            ' The relation path from an article through its tax key to the tenant's tax table is
            ' served by the same dataset as "UST".
            Case "UST", "ARTIKEL->STSCHL->MANDANT->UST"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPMandant_Ust.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPMandant_Ust.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "ARTIKEL->STDLIEFERANT", "ARTIKELLIEFERANTEN"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPArtikelLieferanten.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPArtikelLieferanten.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try

            ' All ten ARTAP paths read the same BPMandant_ArtAP dataset, so the number in the path
            ' does not change the result.
            Case "ARTIKEL->MANDANT->ARTAP1", "ARTIKEL->MANDANT->ARTAP2", "ARTIKEL->MANDANT->ARTAP3", "ARTIKEL->MANDANT->ARTAP4", "ARTIKEL->MANDANT->ARTAP5",
                  "ARTIKEL->MANDANT->ARTAP6", "ARTIKEL->MANDANT->ARTAP7", "ARTIKEL->MANDANT->ARTAP8", "ARTIKEL->MANDANT->ARTAP9", "ARTIKEL->MANDANT->ARTAP10"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPMandant_ArtAP.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPMandant_ArtAP.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "ARTIKEL->MANDANT->ARTAP1->ARTAPS", "ARTIKEL->MANDANT->ARTAP2->ARTAPS", "ARTIKEL->MANDANT->ARTAP3->ARTAPS", "ARTIKEL->MANDANT->ARTAP4->ARTAPS", "ARTIKEL->MANDANT->ARTAP5->ARTAPS",
                   "ARTIKEL->MANDANT->ARTAP6->ARTAPS", "ARTIKEL->MANDANT->ARTAP7->ARTAPS", "ARTIKEL->MANDANT->ARTAP8->ARTAPS", "ARTIKEL->MANDANT->ARTAP9->ARTAPS", "ARTIKEL->MANDANT->ARTAP10->ARTAPS",
                   "ARTAPS"
                ' A field name containing a dot is not looked up in the dataset. For example, with
                ' BPFeldname "X.2", InStr returns 2, so the Else branch returns the fixed type
                ' "Integer" and a fixed description. A plain name such as "X" gives 0 and is read
                ' from BPMandant_ArtAP_ArtAPs.
                If InStr(BPFeldname, ".") = 0 Then
                    Try
                        BPGetFeldInfo.BPFeldTyp = BPMandant_ArtAP_ArtAPs.Fields.Item(BPFeldname).FieldType
                        BPGetFeldInfo.BPFeldBeschreibung = BPMandant_ArtAP_ArtAPs.Fields.Item(BPFeldname).FieldInfo.Info
                    Catch ex As Exception
                        BPGetFeldInfo.BPFeldBeschreibung = "*"
                        BPGetFeldInfo.BPFeldTyp = "*"
                    End Try
                Else
                    ' This branch needs no Try because it touches no dataset.
                    BPGetFeldInfo.BPFeldTyp = "Integer"
                    BPGetFeldInfo.BPFeldBeschreibung = "Position der Variante innerhalb der Ausprägung"
                End If
            Case "ARTIKEL->WGRNR", "ARTIKEL->WGRNR->WARENGRUPPEN"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPWarengruppen.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPWarengruppen.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "LAGER"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPLager.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPLager.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "EINH"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPMandant_Einh.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPMandant_Einh.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "ANSCHRIFTEN", "ANSCHRIFT", "ADRESSEN->ANSCHRIFTEN"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPAnschriften.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPAnschriften.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "ARTIKEL->ARTIKELZUSAETZE", "ARTIKELZUSAETZE"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPArtikelZusaetze.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPArtikelZusaetze.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "ANSPRECHPARTNER", "ADRESSE->ANSCHRIFTEN->ANSPRECHPARTNER"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPAnsprechpartner.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPAnsprechpartner.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try

            ' Only this one relation path reaches the bank connection dataset. Plain "BNKVB" falls
            ' through and returns "*".
            Case "ADRESSEN->BNKVB"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPAdressen_BnkVb.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPAdressen_BnkVb.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try
            Case "DOKUMENTE"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPDokumente.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPDokumente.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try

            ' Last case. Names not listed above leave the "*" preset from the start of the
            ' function.
            Case "ARTIKELKATEGORIEN"
                Try
                    BPGetFeldInfo.BPFeldTyp = BPArtikelkategorien.Fields.Item(BPFeldname).FieldType
                    BPGetFeldInfo.BPFeldBeschreibung = BPArtikelkategorien.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPGetFeldInfo.BPFeldBeschreibung = "*"
                    BPGetFeldInfo.BPFeldTyp = "*"
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Returns True when the Kontenplan dataset already exists or was just created, and False when
    ''' creation threw. In the failure case it has already logged the error and shown a critical
    ''' message box, so callers need only check the result.
    ''' </summary>
    Public Function BPKontenplan_Initialisieren() As Boolean
        ' The guard means later calls skip creation, so BPKontenplan is not replaced by a new
        ' dataset once set up.
        If BPTabelleInitialisiert.Contains("KONTENPLAN") = False Then
            Try
                ' If BPapp is Nothing or the dataset info cannot be found, the exception is caught
                ' below and the function returns False without marking the table.
                BPKontenplan = BPapp.DataSetInfos("Kontenplan").CreateDataSet
            Catch ex As Exception
                ' The message joins a fixed text and the exception text with a line break. The
                ' same string goes to the log, prefixed with the method name, and to the message
                ' box.
                Meldung = "Fehler beim Versuch die Tabelle Kontenplan zu initialisieren." & vbCrLf & ex.Message
                Protokoll.WriteEntry("BPKontenplan_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' First is outside the Try. An exception from it therefore reaches the caller, and
            ' "KONTENPLAN" is not added.
            BPKontenplan.First()
            ' The name is recorded only after creation and positioning succeed, so a failed
            ' attempt is tried again on the next call.
            BPTabelleInitialisiert.Add("KONTENPLAN")
        End If
        Return True
    End Function

End Module
