' Manages the connection to the WelbeVex COM application and the data the rest of the program
' reads from it. BPInitialisieren creates the shared BPapp object once. It runs a first Init
' session to read customer data and version into BPKundendaten, ends that session, then logs in
' with the user's credentials, selects the mandant and stores counts of enabled features in
' module-level variables. BPGetKundendaten and BPCheckIfClientisInstalled create and release their
' own application objects, so they never touch BPapp. BPBanken_Initialisieren and
' BPAnzahl_Artikelwebshopkategorien go through the shared object (bpApp and BPapp are one
' identifier, since VB is case-insensitive), so they rely on BPInitialisieren having succeeded
' first. Failures are reported through Meldung, the Protokoll log and message boxes, and the
' Boolean functions then return False.
Option Explicit On

Imports WelbeVex
Imports System.Data.OleDb
Imports System.Management
Imports FirebirdSql.Data.FirebirdClient
Imports System.Security.Cryptography
Imports System.Web

Partial Module mdlBPNext


    ''' <summary>
    ''' Öffnet die Datensätze als DataSet in BPBanken
    ''' </summary>
    Public Function BPBanken_Initialisieren() As Boolean
        ' BPTabelleInitialisiert works as a set of table names already opened, so the Banken
        ' dataset is created at most once per run; a second call skips straight to Return True.
        If Not BPTabelleInitialisiert.Contains("BANKEN") Then
            Try
                ' Uses the shared application object, so BPInitialisieren must have logged in and
                ' selected a mandant before this call, or the access fails and lands in the Catch.
                BPBanken = bpApp.DataSetInfos("Banken").CreateDataSet
            Catch ex As Exception

                Meldung = "Fehler beim Versuch die Tabelle Banken zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPBanken_Initialisieren: " & Meldung, 999)

                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)

                ' The name is not added to BPTabelleInitialisiert on failure, so a later call
                ' tries to create the dataset again.
                Return False
            End Try
            ' Positions the new dataset on its first record so callers can read fields right away.
            BPBanken.First


            ' The name is recorded only after creation and positioning both succeeded.
            BPTabelleInitialisiert.Add("BANKEN")
        End If

        Return True

    End Function


    ''' <summary>
    ''' Prüfen, ob büro+ installiert ist, und wenn, den Namen ermitteln.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function BPGetKundendaten() As Boolean

        ' A separate, local application object is used here rather than BPapp, so reading customer
        ' data never disturbs an existing login session.
        Dim app As New WelbeVex.Application

        'Kundendaten ermitteln
        '---------------------
        Try

            ' Init is called with "GetKundendaten" as its first argument; each later call in this
            ' function depends on this session being open.
            app.Init("GetKundendaten", "", "", "")

        Catch ex As Exception
            Meldung = "Modul: BPgetKundendaten: Bei dem Versuch die Kundendaten aus " & BPProgrammversion & " zu ermitteln ist ein Fehler aufgetreten: " & vbNewLine


            Meldung = Meldung & ex.Message
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(Meldung)
            End If

            MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)

            ' The raw exception text is searched for the interface names IAutoApplication18 to
            ' IAutoApplication22; only those cases get the extra repair instructions, and the help
            ' address is also passed to Webshopadresse_im_Browser_Öffnen.
            If Meldung.Contains("IAutoApplication18") Or Meldung.Contains("IAutoApplication19") Or Meldung.Contains("IAutoApplication20") _
            Or Meldung.Contains("IAutoApplication21") Or Meldung.Contains("IAutoApplication22") Then
                Meldung = "Dieses Problem ist ein büro+ Problem, das man wie folgt lösen kann:" & vbNewLine
                Meldung = Meldung & "Starten Sie büro+ am Arbeitsplatz als 'Administrator' (Rechtsklick --> als admin starten)" & vbNewLine
                Meldung = Meldung & "Nicht anmelden ! " & vbNewLine
                Meldung = Meldung & "Links unten auf PLUS klicken --> Programmreparatur" & vbNewLine
                Meldung = Meldung & "Dieser Vorgang dauert nur wenige Sekunden. Danach starten diese Anwendung ohne Fehler!" & vbNewLine
                Meldung = Meldung & "Mehr Infos auch hier: " & vbNewLine
                Meldung = Meldung & "https://www.softwarehaus.example/com-fehlermeldung-beim-starten-unserer-anwendungen/"


                MessageBox.Show(Meldung)
                Webshopadresse_im_Browser_Öffnen("https://www.softwarehaus.example/com-fehlermeldung-beim-starten-unserer-anwendungen")

            End If

            BPGetKundendaten = False
            ' On every failure path after Init was attempted, the session is closed with DeInit
            ' before leaving, so the COM object does not stay initialised.
            If Not IsNothing(app) Then
                app.DeInit()
            End If

            Exit Function

        End Try

        Try
            ' The three values are filled into the shared BPKundendaten structure, which
            ' BPInitialisieren also fills, so whichever runs last wins.
            app.GetKundendaten(BPKundendaten.Kundennummer, BPKundendaten.Firmenname, BPKundendaten.Postleitzahl)
        Catch ex As Exception

            Meldung = "Modul: BPgetKundendaten: Ein Fehler ist aufgetreten bei BPKundendatenapp.GetKundendaten" & vbNewLine & ex.Message

            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(Meldung)
            End If

            MessageBox.Show(Meldung,
                                   "Fehler",
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)

            BPGetKundendaten = False
            If Not IsNothing(app) Then
                app.DeInit()
            End If

            Exit Function

        End Try

        Try
            'Versionabfrage gesicher zur App
            BPKundendaten.Version = app.GetVersion
        Catch ex As Exception

            Meldung = "Modul: BPgetKundendaten: Ein Fehler ist aufgetreten bei BPKundendatenapp.GetVersion" & vbNewLine & ex.Message
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry("BPgetKundendaten: " & Meldung, 999)
            End If

            MessageBox.Show(Meldung,
                                   "Fehler",
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)

            BPGetKundendaten = False
            If Not IsNothing(app) Then
                app.DeInit()
            End If

            Exit Function

        End Try

        Try
            'https://vb.net-informations.com/communications/vb-dispose-object.htm
            GC.Collect()
            ' Collecting, waiting for finalizers and collecting again lets objects that were only
            ' freed by their finalizers be reclaimed in the second pass, before the COM reference
            ' itself is released.
            GC.WaitForPendingFinalizers()
            GC.Collect()
            ' ReleaseComObject is only called when app really is a COM wrapper; on the success
            ' path there is no DeInit call, only this release.
            If System.Runtime.InteropServices.Marshal.IsComObject(app) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(app)
        Catch ex As Exception

            Meldung = "Modul: BPgetKundendaten: Ein Fehler ist aufgetreten bei ReleaseCom: " & ex.Message
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry("BPgetKundendaten: " & Meldung, 999)
            End If

            MessageBox.Show(Meldung,
                                   "Fehler",
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)

            ' After a release failure the function returns False although customer data and
            ' version were already read successfully.
            BPGetKundendaten = False
            Exit Function


        End Try

        Try
            ' Clearing the local reference is the last step; the function reports True only when
            ' all four stages above completed.
            app = Nothing
        Catch ex As Exception

        End Try

        BPGetKundendaten = True

    End Function

    ''' <summary>
    ''' Überprüft, ob der Client in Windows - Software installiert ist.
    ''' </summary>
    ''' <returns></returns>
    Public Function BPCheckIfClientisInstalled() As Boolean
        Try
            ' Creating the COM object is the whole test: if the class cannot be created, the
            ' constructor throws and the result becomes False.
            Dim Testclient As New WelbeVex.Application
            BPCheckIfClientisInstalled = True
            ' The probe object is released at once, so the check leaves no COM instance behind.
            If System.Runtime.InteropServices.Marshal.IsComObject(Testclient) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Testclient)
        Catch ex As Exception
            BPCheckIfClientisInstalled = False
        End Try
        ' Only generation 0 is collected here, a lighter cleanup than the full double collection
        ' in BPGetKundendaten.
        GC.Collect(0)
        GC.WaitForPendingFinalizers()

        Try
        Catch ex As Exception

        End Try


    End Function

    ''' <summary>bpapp - init- verändern - Prozedur im Hintergrund was laufen muss - Anmeldedetails</summary>
    ''' <param name="BPBenutzername"></param>
    ''' <param name="BPKennwort"></param>
    ''' <param name="BPMandant"></param>
    ''' <param name="BPFirmenname"></param>
    ''' <returns></returns>
    Public Function BPInitialisieren(BPBenutzername As String, BPKennwort As String, BPMandant As String, BPFirmenname As String, Optional Anwendung As String = "NEXT") As Boolean

        ' Everything below runs only when BPapp does not exist yet; if it is already set, the
        ' function skips all steps and returns True, marking BPIstInitialisiert without logging in
        ' again.
        If IsNothing(BPapp) Then


            Try
                ' From here on BPapp is module-wide state, so every failure path must go to
                ' Fehler, where BPAPP_ComObject_loeschen is called to dispose of the half-built
                ' object.
                BPapp = New WelbeVex.Application

            Catch ex As Exception
                Meldung = "Bei dem Versuch eine Ammeldung an " & BPProgrammversion & " herzustellen ist ein Fehler aufgetreten: " & vbNewLine
                Meldung = Meldung & ex.Message & vbNewLine
                Meldung = Meldung & BPProgrammversion & " ist möglicherweise nicht richtig installiert." & vbNewLine

                Protokoll.WriteEntry("BPInitialisieren: " & Meldung, 999)
                MessageBox.Show(Meldung,
                                   "Fehler beim Zugriff auf " & BPProgrammversion,
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)



                GoTo Fehler
            End Try

            Try
                ' Setting the timeout is the first real call on the new object, so a failure here
                ' means the object was created but the application behind it cannot be reached;
                ' the messages say exactly that.
                BPapp.RequestTimeOut = 5000
            Catch ex As Exception
                Meldung = "Die Anmeldung an büro+ hat funktioniert - ein Datenzugriff aber nicht. " & vbNewLine
                Meldung = Meldung & "Versuchen Sie, ob büro+ auf diesem Arbeitsplatz ohne jegliche Fehlermeldungen startet." & vbNewLine
                Meldung = Meldung & "Nur wenn das funktioniert kann diese Anwendung hier überhaupt funktionieren!" & vbNewLine
                Meldung = Meldung & ex.Message & vbNewLine
                Meldung = Meldung & BPProgrammversion & " ist möglicherweise nicht richtig installiert." & vbNewLine

                Protokoll.WriteEntry("BPInitialisieren: " & Meldung, 999)
                MessageBox.Show(Meldung,
                       "Fehler beim Zugriff auf " & BPProgrammversion,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Error,
                MessageBoxDefaultButton.Button1)

                GoTo Fehler
            End Try


            ' Together with the 5000 timeout, 60 retries give the application roughly the minute
            ' the comment below mentions to become available.
            BPapp.RequestRetryCount = 60
            Windows.Forms.Application.DoEvents()

            'em. 60 Sekunden versuchen bpapp zu starten bis zum Zugriff
            'https://www.microtech.de/support/downloadscategory/29-buero-entwicklerpaket/

            Err.Clear()

            'https://www.microtech.de/fileadmin/user_upload/SoftwareentwicklungDokumente/neu_Download_ab_Juni_2019/BPNextDoku225/index2.htm#CreateObject_GetSpecialObject.htm

            Try

                ' The first Init session only reads customer data and version; it is closed again
                ' further down before the real login.
                BPapp.Init("GetKundendaten", "", "", "")
            Catch ex As Exception

                Meldung = "Modul: BPInitialisieren: Bei dem Versuch die Kundendaten aus " & BPProgrammversion & " zu ermitteln ist ein Fehler aufgetreten: " & vbNewLine
                Meldung = Meldung & ex.Message
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(Meldung)
                End If

                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)

                GoTo Fehler

            End Try

            Try

                ' Fills the shared BPKundendaten, the same target BPGetKundendaten writes to.
                BPapp.GetKundendaten(BPKundendaten.Kundennummer, BPKundendaten.Firmenname, BPKundendaten.Postleitzahl)
            Catch ex As Exception

                Meldung = "Modul: BPInitialisieren: Ein Fehler ist aufgetreten bei BPKundendatenapp.GetKundendaten" & vbNewLine & ex.Message
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(Meldung)
                End If

                MessageBox.Show(Meldung,
                                   "Fehler",
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)

                GoTo Fehler

            End Try

            Try

                BPKundendaten.Version = BPapp.GetVersion

            Catch ex As Exception

                Meldung = "Modul: BPInitialisieren: Ein Fehler ist aufgetreten bei BPKundendatenapp.GetVersion" & vbNewLine & ex.Message
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteEntry("BPgetKundendaten: " & Meldung, 999)
                End If

                MessageBox.Show(Meldung,
                                   "Fehler",
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)

                GoTo Fehler

            End Try

            Try
                ' The extended version text is only logged; any error from reading or logging it
                ' is ignored, because the login does not depend on it.
                Meldung = BPapp.GetVersionEx
                Try
                    If Not IsNothing(Protokoll) Then
                        Protokoll.WriteEntry("büro+ Version - aus der Anwendung ausgelesen: " & Meldung, 999)
                    End If
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try

            ' The customer-data session must be ended here, because the same BPapp object is
            ' initialised a second time with the login data right after.
            BPapp.DeInit()

            Try
                ' The comparison uses ToUpper, so "next", "Next" and "NEXT" all choose the first
                ' login path; any other value chooses the second Init form.
                If Anwendung.ToUpper = "NEXT" Then
                    BPapp.Init(BPFirmenname, "", BPBenutzername, BPKennwort)
                    Try
                        Protokoll.WriteEntry("mdlBPNext: Anmeldedaten für büro+ wurden verwendet.", 999)
                    Catch ex As Exception

                    End Try
                Else
                    ' For other applications the first two Init arguments are fixed values instead
                    ' of the company name and an empty string.
                    BPapp.Init("Blue:solution", "LIZENZSCHLUESSEL-PLATZHALTER", BPBenutzername, BPKennwort)
                    Try
                        Protokoll.WriteEntry("mdlBPNext: Anmeldedaten für Topkontor ERP wurden verwendet.", 999)
                    Catch ex As Exception

                    End Try
                End If


            Catch ex As Exception
                ' The error handling depends on which path failed: only the "NEXT" path offers a
                ' second attempt, the other path ends at once.
                If Anwendung.ToUpper = "NEXT" Then
                    Meldung = "Beim Versuch eine Anmeldung an die Datenbank herzustellen ist ein Fehler aufgetreten." & vbNewLine
                    Meldung = Meldung & "Prüfen Sie als 1. Schritt, ob büro+ auf diesem Rechner problemlos startet!" & vbNewLine
                    Meldung = Meldung & "Prüfen Sie als 2. Schritt, ob die Firmendaten korrekt hinterlegt sind (Button mit 3 Punkten klicken!)" & vbNewLine & vbNewLine
                    Meldung = Meldung & "Ist büro+ nicht endgültig freigeschaltet klappt die Anmeldung mit diesen Zugangsdaten ohnehin nicht." & vbNewLine
                    Meldung = Meldung & "Soll versucht werden mit einer alternativen Anmeldemethode die Anwendung zu starten?"
                    Try
                        Protokoll.WriteErrorEntry(Meldung)
                    Catch ex1 As Exception

                    End Try

                    ' Only an explicit Yes leads to the second attempt with the alternative Init
                    ' arguments; No, like a second failure, goes to Fehler.
                    If MessageBox.Show(Meldung, "Alternativen Zugriff versuchen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

                        Try
                            BPapp.Init("Blue:solution", "LIZENZSCHLUESSEL-PLATZHALTER", BPBenutzername, BPKennwort)
                            'Ausnahmeklausel für diese eine Person, bei der das login nicht klappt, wohl aber das andere
                        Catch ex2 As Exception
                            Meldung = "Auch beim 2. Versuch hat die Verbindung nicht funktioniert. Startet büro+ selbst korrekt? Die Fehlermeldung lautet: " & vbNewLine & ex2.Message
                            Try
                                Protokoll.WriteErrorEntry(Meldung)
                            Catch ex1 As Exception

                            End Try

                            MessageBox.Show(Meldung,
                                   "Fehler beim Zugriff auf " & BPProgrammversion,
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)

                            GoTo Fehler
                        End Try
                    Else
                        GoTo Fehler

                    End If


                Else

                    Meldung = "Bei dem Versuch eine Ammeldung an " & BPProgrammversion & " herzustellen ist ein Fehler aufgetreten: " & vbNewLine & vbNewLine
                    Meldung = Meldung & "Prüfen Sie, ob büro+ als Anwendung auf diesem PC korrekt startet!" & vbNewLine & vbNewLine
                    Meldung = Meldung & ex.Message & vbNewLine
                    Meldung = Meldung & "Sind evtl. alle BPNexT Benutzerlizenzen verbraucht?"

                    Try
                        Protokoll.WriteEntry("BPInitialisieren: " & Meldung, 999)
                    Catch ex1 As Exception

                    End Try


                    MessageBox.Show(Meldung,
                       "Fehler beim Zugriff auf " & BPProgrammversion,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Error,
                MessageBoxDefaultButton.Button1)

                    GoTo Fehler

                End If

            End Try


            ' Lets pending window messages be handled between login and mandant selection.
            Windows.Forms.Application.DoEvents()


            Try
                ' The mandant can only be selected after one of the Init calls above succeeded; a
                ' failure here still leaves BPapp logged in until Fehler is reached.
                BPapp.SelectMand(BPMandant)
            Catch ex As Exception
                Meldung = "Bei dem Versuch eine Anmeldung an " & BPProgrammversion & " an den Mandant: " & BPMandant & " herzustellen ist ein Fehler aufgetreten: " & vbNewLine
                Meldung = Meldung & ex.Message

                ' InStr returns the 1-based position or 0, so the hint about logging in manually
                ' after an update is appended only when the exception text contains "Abweichende
                ' Dateibeschreibungen".
                If InStr(Meldung, "Abweichende Dateibeschreibungen") > 0 Then
                    Meldung = Meldung & vbNewLine
                    Meldung = Meldung & "Hinweis: Wenn Sie das " & BPProgrammversion & " aktualisiert haben, dann müssen Sie sich zunächst manuell bei diesem Mandanten anmelden, weil dann Datenbankänderungen vorgenommen werden."
                End If

                Try
                    Protokoll.WriteEntry("BPInitialisieren: " & Meldung, 999)
                Catch ex1 As Exception

                End Try


                MessageBox.Show(Meldung,
                       "Fehler beim Zugriff auf " & BPProgrammversion,
                       MessageBoxButtons.OK,
                       MessageBoxIcon.Error,
                MessageBoxDefaultButton.Button1)

                GoTo Fehler
            End Try

            ' The feature counts are gathered only after mandant selection succeeded and are kept
            ' in module-level variables for the rest of the program.
            BPAnzahl_freigeschalteter_Preise = BPAnzahl_Verkaufspreise()

            BPAnzahl_Freigeschalteter_Rabattgruppen = BPAnzahl_Rabattgruppen()

            BPAnzahl_freigeschalteter_Artikelbilder = BPAnzahl_Artikelbilder()
            BPAnzahl_freigeschalteter_Artikelbezeichnungen = BPAnzahl_Artikelbezeichnungen()

            BPAnzahl_freigeschalteter_Artikelwebshopkategorien = BPAnzahl_Artikelwebshopkategorien()

            BPAnzahl_freigeschalteter_Artikelvarianten = BPAnzahl_Varianten()

            ' BPEreignisse runs once the counts are stored, and BPMoveComWarning comes next to
            ' deal with a warning window the COM server may have opened.
            BPEreignisse()

            BPMoveComWarning()

            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry("--------------------- Microtech ---------------------", 999)

                Protokoll.WriteEntry("Mandant: " & BPMandant, 999)
                Protokoll.WriteEntry("Benutzername: " & BPBenutzername, 999)
                ' The password is written as a fixed mask; only mandant and user name reach the
                ' log in plain text.
                Protokoll.WriteEntry("Kennwort: ********", 999)

                Protokoll.WriteEntry("Anzahl freigeschalteter Artikelpreisgruppen: " & BPAnzahl_Verkaufspreise.ToString, 999)

                Protokoll.WriteEntry("Anzahl freigeschalteter Artikelpreisrabattgruppen: " & BPAnzahl_Freigeschalteter_Rabattgruppen.ToString, 999)

                Protokoll.WriteEntry("Anzahl freigeschalteter Artikelbilder: " & BPAnzahl_freigeschalteter_Artikelbilder.ToString, 999)
                Protokoll.WriteEntry("Anzahl freigeschalteter Artikelbezeichnungen: " & BPAnzahl_freigeschalteter_Artikelbezeichnungen.ToString, 999)
                ' Webshop categories appear in the log only when at least one was found, while
                ' variants always get a line, either the count or the "keine Varianten" text.
                If BPAnzahl_freigeschalteter_Artikelwebshopkategorien > 0 Then
                    Protokoll.WriteEntry("Anzahl freigeschalteter Artikelwebshopkategorien: " & BPAnzahl_freigeschalteter_Artikelwebshopkategorien.ToString, 999)
                End If


                If BPAnzahl_freigeschalteter_Artikelvarianten = 0 Then
                    Protokoll.WriteEntry("keine Varianten freigeschaltet.", 999)
                Else
                    Protokoll.WriteEntry("Anzahl freigeschalteter Artikelvarianten: " & BPAnzahl_freigeschalteter_Artikelvarianten.ToString, 999)
                End If

                Protokoll.WriteEntry("-----------------------------------------------------", 999)
            End If

        End If

        BPInitialisieren = True
        ' Both flags are set only on this path; every failed step exits through Fehler, where the
        ' result is False.
        BPIstInitialisiert = True
        Exit Function

' Every failed step jumps here, so BPapp is handed to BPAPP_ComObject_loeschen and
' BPIstInitialisiert is not set to True; a later call starts again from New WelbeVex.Application only
' if that routine leaves BPapp as Nothing.
Fehler:

        BPAPP_ComObject_loeschen(True)

        BPInitialisieren = False
    End Function

    ''' <summary>
    ''' Looks for a window from the COM server with a fixed warning title and hides it so it does
    ''' not sit in front of the user.
    ''' </summary>
    Public Sub BPMoveComWarning()

        Try
            For Each p As Process In Process.GetProcesses
                ' Title and literal are both upper case, so the match ignores case; processes
                ' without a main window have an empty title and never match.
                If p.MainWindowTitle.ToString.ToUpper = "WARNUNG DES COM-SERVERS" Then
                    ' Only the first matching process is handled, because the loop exits after it;
                    ' any exception while reading processes is swallowed.
                    SetWindowPos(p.MainWindowHandle, -2, 10, -10, 0, 0, SWP_HIDEWINDOW)
                    Exit For
                End If
            Next p
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns how many article webshop categories are enabled, first through the special
    ''' application object and otherwise by probing article fields.
    ''' </summary>
    Public Function BPAnzahl_Artikelwebshopkategorien() As Integer

        Dim wert As Integer = 0
        Try
            ' The special object is kept in the module-level BPSpecialObjectsoAppObject; the
            ' numbers 4 and 5 are passed to the COM API as they are.
            BPSpecialObjectsoAppObject = bpApp.GetSpecialObject(4)
            wert = BPSpecialObjectsoAppObject.GetAppVar(5)
        Catch ex As Exception

            ' The fallback reads fields of the BPArtikel dataset, so that dataset must already be
            ' open for this count to work.
            Protokoll.WriteEntryProcedure("Die Anzahl an Artikelkategorien konnte über die internen Funktionen nicht ermittelt werden - nun wird iterativ geprüft.", 999)

            Dim Zähler As Integer
            ' Each index from 1 to 300 is probed; every field ARTKATn that can be read adds 1 to
            ' wert. Example: if ARTKAT1 to ARTKAT12 exist, wert ends at 12, and indices 13 to 300
            ' each write a log entry.
            For Zähler = 1 To 300
                Try
                    ' Only whether the read throws matters; the returned value itself is not used.
                    StringNOTDBNull(BPArtikel.Fields("ARTKAT" & Zähler.ToString).Value, "")
                    wert += 1
                Catch ex1 As Exception
                    Meldung = "auf die " & Zähler.ToString & ". Artikelkategorie konnte nicht mehr zugegriffen werden - somit sind es: " & wert.ToString & " Artikelkategorien."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                End Try

            Next Zähler

        End Try


        ' Returns 0 when neither the COM call nor any probed field yielded a count.
        Return wert


    End Function

End Module
