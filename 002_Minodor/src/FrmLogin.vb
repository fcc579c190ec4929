' Runs program start-up and sign-in. The Load handler checks the stored version state, opens the
' Firebird database, applies database updates and stored parameters, then either logs in
' automatically or waits for the user. CmdOK_Click opens the BP session, checks the licence, saves
' the form fields and calls BP_Tabellen_Initialisieren. That function loads a table set chosen by
' CSProgrammName and advances the progress bar through PBarPlus. On success the main form replaces
' this one; on failure the COM object is released and the form is re-enabled for another try. Most
' state is shared through globals such as Meldung, FBcsb, ProgrammStartParameter and the
' APPPARAMETER store.
Imports System.IO
Imports System.Xml.XPath
Imports System.Diagnostics
Imports Microsoft.VisualBasic.FileIO
Imports PureComponents.EntrySet

Imports System.Data.Odbc
Imports System.Web

''' <summary>
''' Holds only two fields of its own. Everything else it reads and writes goes through globals and
''' the APPPARAMETER store, so its handlers depend on Load having run before CmdOK_Click and
''' ToolTipSetzen.
''' </summary>
Public Class FrmLogin

    ''' <summary>
    ''' Client remembered at load: the first entry of a comma-separated stored client text. It stays
    ''' empty when that text has no comma, and an empty value makes CmdOK_Click skip its
    ''' client-change check.
    ''' </summary>
    Private BPBisherigerMandant As String = ""
    ''' <summary>
    ''' Controls collected by PureAllControls in Load. The same list is used to load and save the
    ''' form fields and by ToolTipSetzen, so it is Nothing until Load has run.
    ''' </summary>
    Private AlleControls As ArrayList

    ''' <summary>
    ''' Fetches the company name through BPGetKundendaten and shows it in the read-only field. The
    ''' field stays unchanged when the fetch returns False, and the wait cursor is reset either way.
    ''' </summary>
    Private Sub CmdBPFirmenname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBPFirmenname.Click

        Cursor = Cursors.WaitCursor
        If BPGetKundendaten() Then
            ' The box is enabled only around the assignment, so the user can fill it only through
            ' this button. A DBNull name becomes an empty string, which CmdOK_Click then rejects.
            TxtBPFirmenname.Enabled = True
            TxtBPFirmenname.Text = StringNOTDBNull(BPKundendaten.Firmenname, "")
            TxtBPFirmenname.Enabled = False
        End If
        Cursor = Cursors.Default

    End Sub

    Public Sub New()

        ' The PureComponents runtime licence key has to be set before InitializeComponent creates
        ' the EntrySet controls of this form.
        PureComponents.EntrySet.Licensing.RunTimeLicenseKey = "<PURECOMPONENTS-LIZENZSCHLUESSEL>"

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Hides the splash screen when the login form closes. Any exception from that call is
    ''' swallowed, so closing is not blocked by it.
    ''' </summary>
    Private Sub FrmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' 25492
        Try
            FrmSplashScreen.Hide()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs start-up in a fixed order. The database connection must exist before any
    ''' FBGetProgrammParameter call, updates are applied before parameters are read, and the stored
    ''' form values must be loaded before the client list is split and the autologon decision is
    ''' made.
    ''' </summary>
    Private Sub FrmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim BPVersionAnzeige As String
        Dim BPVersion As String
        Dim BPLetzterVersionsstand As String


        ' aus Versehen nicht ausgeblendet wenn die tlbx nicht registriert ist, deshalb hier nochmal Cmddiag.visible prüfen
        ' und nur unsichtbar machen, wenn kein Ide gestartet werden soll (da kann das sichtbar bleiben).
        CmdDiag.Visible = IsIde()

        ' aktuelle BP-Version anzeigen
        BPVersionAnzeige = BPVersion_Registry()
        ' BPVersion_Registry is expected to return two parts joined by "|". Left with InStr - 1
        ' keeps the text before the first "|" as the version.
        BPVersion = Strings.Left(BPVersionAnzeige, InStr(BPVersionAnzeige, "|", CompareMethod.Binary) - 1)
        ' Mid from the position after the "|" keeps the rest as the last version state, e.g.
        ' "x|7000" gives BPLetzterVersionsstand "7000".
        BPLetzterVersionsstand = Mid(BPVersionAnzeige, InStr(BPVersionAnzeige, "|") + 1)


        '******
        'Programmversion anzeigen
        LblVersion.Text = GetProgrammversion(False)

        '******
        'Überschrift festlegen
        Me.Text = CSProgrammName & " - Login"


        '******
        ' aktuelle Programmversion prüfen

        If Val(BPLetzterVersionsstand) < "6990" Then

            ' Reached when Val of the version state is below 6990: "6800" gets here, "7000"
            ' passes. The text is built in the shared Meldung variable like every message in this
            ' form.
            Meldung = "ACHTUNG - Ihre Version vom büro+ ist zu alt." & vbNewLine
            Meldung = Meldung & "Ihr Versionsstand: " & BPLetzterVersionsstand & vbNewLine
            Meldung = Meldung & "Mindestversionsstand: 6990" & vbNewLine
            Meldung = Meldung & "Das Programm kann nicht fortgesetzt werden."

            MessageBox.Show(Meldung, _
            "Programmversion zu alt!", _
        MessageBoxButtons.OK, _
        MessageBoxIcon.Stop, _
        MessageBoxDefaultButton.Button1, _
        DirectCast(0, MessageBoxOptions), False)

            ' Ends through Programm_beenden once the user has confirmed the stop message.
            Programm_beenden()

        End If

        '******
        ' Firebird Datenbank initialisieren
        Call FB_Database_Connectionstring()

        ' FB_Database_Connectionstring fills the shared builder FBcsb, and its string is used
        ' here. When the connection fails, the form stays open with the login fields disabled, so
        ' only cancel, help and the licence-folder link remain usable.
        If Not FBConnectToDatabase(FBcsb.ToString) Then
            Meldung = "Fehler beim Versuch die Datenbank zu initialisieren."

            ' DataSource and Port are each read in their own Try block, so a failure reading one
            ' still leaves the other details in the message.
            Try
                Meldung = Meldung & vbNewLine & "Datasource: " & FBcsb.DataSource
            Catch ex As Exception

            End Try

            Try
                Meldung = Meldung & vbNewLine & "Port: " & FBcsb.Port
            Catch ex As Exception

            End Try


            ' The alias is appended without a guard, unlike DataSource and Port.
            Meldung = Meldung & vbNewLine & "Datenbankaliasname: " & FBcsb.Database

            ' The server hints are added only for FbServerType.Default, i.e. a connection to a
            ' Firebird server rather than an embedded database.
            If FBcsb.ServerType = FirebirdSql.Data.FirebirdClient.FbServerType.Default Then

                Meldung = Meldung & vbNewLine & vbNewLine
                Meldung = Meldung & "Zugriff über Firebird Server nicht möglich!" & vbNewLine
                Meldung = Meldung _
                    & "Prüfen Sie den Servernamen: " _
                    & FBcsb.DataSource.ToString _
                    & ", den Port: " _
                    & FBcsb.Port.ToString _
                    & " und die aliases.conf Datei (bzw. die databases.conf bei einem Firebird 3 Server), ob es da einen Verweis auf: " _
                    & FBcsb.Database.ToString _
                    & " gibt."

            End If

            ' The form is shown and repainted before the message box, so the user sees the login
            ' form behind the error.
            FrmSplashScreen.Left = 2
            Me.Show()

            Me.Refresh()

            Protokoll.WriteEntry("FrmLogin_Load: " & Meldung, 999)


            ' Every later step needs the database, so the login inputs, OK and the backup hint are
            ' disabled before Load exits.
            TxtBPAnmeldename.Enabled = False
            TxtBPFirmenname.Enabled = False
            TxtBPKennwort.Enabled = False
            ComboBPMandant.Enabled = False
            CmdOK.Enabled = False
            CmdDatensicherung.Enabled = False
            MsgBox(Meldung, MsgBoxStyle.Information, "FEHLER!")

            Exit Sub

        End If


        '******
        ' prüfen ob versucht wird das Programm auf einem anderen als dem "Firebird-Servercomputer" zu starten
        ' wenn nicht, erfolgt eine Fehlermeldung und das Programm wird beendet
        If FBCheckComputerName() = False Then
            Programm_beenden()
        End If


        '******
        ' Iniparameter - und Reg-Einträge sowie Lizenzkey schreiben
        Call Email_ProtokollParameter_Zusammenstellen()


        '******
        ' Datenbank auf Updates prüfen
        Call Datenbank_auf_Updates_Pruefen()


        '******
        ' Parameter einlesen
        Dim Protokolldateien_Loeschen_Tage As Integer = FBGetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)
        ' A value of 0 is treated as unset: 60 days are used and written back, so later starts
        ' read 60 directly.
        If Protokolldateien_Loeschen_Tage = 0 Then
            Protokolldateien_Loeschen_Tage = 60
            FBSetProgrammParameter("Protokolldateien_Loeschen_Tage", FBProgramParameterType.INTEGER, 60, "APPPARAMETER", Nothing)
        End If

        '******
        ' Protokolle löschen, wenn vorhanden und älter als der Parameter in Tagen
        ' aber nur Protokolle im Format *.txt ansonsten wurden *.lkg gelöscht
        DeleteFilesAfterXDays(CommonAppDataFolder & "\Protokoll", Protokolldateien_Loeschen_Tage, "TXT")

        ' Vergleich der Programmversion und der Versionsnummer in der Datenbank durchführen
        Dim Programmversion_Datenbank As Integer = FBGetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)


        ' A stored version of 0 is treated as unset and replaced by this build's version 4509001,
        ' which is written back. Below this point the value is never 0.
        If Programmversion_Datenbank = 0 Then
            ' wurde im SplashScreen.Load ermittelt
            Programmversion_Datenbank = 4509001
            FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, Programmversion_Datenbank, "APPPARAMETER", Nothing)
        End If


        ' ShopConnectFlex6 only. An older stored version, or the start parameter "dbsync", resets
        ' DBSYNCDATUM to its fixed initial date. PRECHECKOK is set to False as well, except under
        ' "dbsync".
        If CSProgrammName.ToUpper = "SHOPCONNECTFLEX6" Then
            If (Programmversion_Datenbank < 4509001 Or ProgrammStartParameter.ToLower = "dbsync") Then

                ' nur wenn nicht DBSYNC gestartet wurde
                If ProgrammStartParameter.ToLower <> "dbsync" Then
                    FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                End If

                ' Written for both triggers, including a plain "dbsync" start on an up-to-date
                ' database.
                FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)

            End If
        End If


        ' A stored value above 4509001, e.g. 4510000, means a newer build last ran on this
        ' database. That case is logged and shown, then start-up goes on.
        If Programmversion_Datenbank > 4509001 Then

            Meldung = "Laut Datenbank wurde diese Software zuletzt mit der Version: " & Programmversion_Datenbank.ToString & " gestartet." & vbNewLine
            Meldung = Meldung & "Ihre Programmversion hier ist aber die veraltete Version: " & 4509001.ToString & vbNewLine
            Meldung = Meldung & "Sie müssen auch die gleiche " & CSProgrammName & " Version auf diesem Rechner aktualisieren - ansonsten kann es zu Fehlern kommen!" & vbNewLine

            Protokoll.WriteErrorEntry(Meldung)

            ' Weitermachen da noch alte Version gestartet werden könnte, um anhand PLOs oder Preisen zu helfen ....

            MessageBox.Show(Meldung)

        ElseIf Programmversion_Datenbank < 4509001 Then
            ' A lower stored version, e.g. 4508000, is raised to this build's value. Equal values
            ' leave the parameter untouched.
            FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, 4509001, "APPPARAMETER", Nothing)

        End If


        '******
        ' Programmparameter mit dem Startparameter "noAuto" löschen
        If ProgrammStartParameter.ToLower = "noauto" Then

            ' Each product names the stored parameters that start it automatically, and "noauto"
            ' hands them to FB_NoAutoStart_Update. A product not listed passes an empty list.
            Dim No_Auto_Start_Parameter_Names As New List(Of String)

            Select Case CSProgrammName.ToUpper
                Case "MINODOR"
                    No_Auto_Start_Parameter_Names.Add("AUTOLOGON")

                Case "YEASTARBP"
                    No_Auto_Start_Parameter_Names.Add("AUTOLOGON")
                    No_Auto_Start_Parameter_Names.Add("AUTOSTARTABGLEICH")

                Case "SHOPCONNECTFLEX6"
                    No_Auto_Start_Parameter_Names.Add("AUTOLOGON")
                    No_Auto_Start_Parameter_Names.Add("AUTOSTARTABGLEICH")
                    No_Auto_Start_Parameter_Names.Add("AUTOSTARTARTIKELABGLEICH")
                    No_Auto_Start_Parameter_Names.Add("AUTOSTARTBESTELLUNGABGLEICH")
                    No_Auto_Start_Parameter_Names.Add("MYSQLAUTOCONNECTONOPENSETTINGS")

            End Select

            FB_NoAutoStart_Update(No_Auto_Start_Parameter_Names)

        End If

        ShowInTaskbar = True

        LblVersion.Text = GetProgrammversion(False)

        ' The splash screen is kept at the left edge and in front while the stored form fields are
        ' loaded.
        FrmSplashScreen.Left = 2
        FrmSplashScreen.Refresh()
        FrmSplashScreen.BringToFront()

        '******
        ' Pure alle Felder holen
        AlleControls = PureAllControls(Me)

        '******
        ' Formularfelder aus Datenbank befüllen
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, AlleControls)

        ' Letzten Mandanten raussuchen um nötige Zuweisungsänderungen prüfen zu können
        If InStr(ComboBPMandant.Text, ",") > 0 Then
            ' The stored client text may hold several clients separated by commas. "A,B" adds the
            ' items A and B, selects the first and remembers it in BPBisherigerMandant; text
            ' without a comma stays as loaded.
            Dim Mandanten As String()
            Mandanten = ComboBPMandant.Text.Split(","c)
            For i = 0 To Mandanten.Length - 1
                ComboBPMandant.Items.Add(Mandanten(i))
            Next
            ' Selecting index 0 replaces the comma list in the box's text with the first item.
            ComboBPMandant.SelectedIndex = 0
            BPBisherigerMandant = ComboBPMandant.Text
        End If

        Me.Refresh()

        '******
        ' Dezimaltrenner prüfen
        Call Dezimaltrennerzeichen_Pruefen()

        ' TopMost keeps the splash screen above the login form during the autologon that may
        ' follow.
        FrmSplashScreen.Left = 2
        FrmSplashScreen.TopMost = True


        ' The stored AUTOLOGON can be forced on only by the start parameters "auto" (YEASTARBP)
        ' and "importh134" (CYVENOIMPORT2). For all other products these parameters change
        ' nothing.
        Dim CSProgrammFunktionstart_Autologon As Boolean = FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)

        If ProgrammStartParameter.ToLower = "auto" Then

            Select Case CSProgrammName.ToUpper

                Case "YEASTARBP"
                    CSProgrammFunktionstart_Autologon = True

            End Select

        End If


        If ProgrammStartParameter.ToLower = "importh134" Then

            Select Case CSProgrammName.ToUpper

                Case "CYVENOIMPORT2"
                    CSProgrammFunktionstart_Autologon = True

            End Select

        End If

        '******
        ' Prüfen ob Autologon vorgegeben ist
        If (CSProgrammFunktionstart_Autologon) Or (ProgrammStartParameter = "dbsync") Then

            ' Autologon path, taken for a stored or forced AUTOLOGON or for start parameter
            ' "dbsync" (compared case-sensitively here). The appended " - AUTOLOGON läuft..." is
            ' 21 characters long, which is the amount the failure path in CmdOK_Click cuts from
            ' the title.
            Me.Text &= " - AUTOLOGON läuft..."
            Me.Refresh()

            ' Both buttons are disabled while CmdOK_Click runs directly with Nothing as sender and
            ' e, which the handler doesn't read.
            CmdAbbruch.Enabled = False
            CmdOK.Enabled = False

            Call CmdOK_Click(Nothing, Nothing)


        Else
            '******
            ' auf neue Programmversion prüfen
            If CSProgrammName.ToUpper <> "CYVENOIMPORT2" Then

                ' The update check runs only on a manual login and never for CYVENOIMPORT2.
                If CheckForUpdate("https://www.allerex-fn.example/Dateien/V5/" & CSProgrammName & "/" & CSProgrammName & ".php", 4509) Then
                    ' A True result only shows a notice; the login itself is not affected.
                    Meldung = "Eine neue Programmversion ist verfügbar." & vbNewLine _
                     & "https://www.allerex-fn.example"

                    MessageBox.Show(Meldung, "Neue Version verfügbar",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Information,
                         MessageBoxDefaultButton.Button1,
                         DirectCast(0, MessageBoxOptions), False)

                End If

            End If


            '******
            ' Anmeldekennwort löschen
            TxtBPKennwort.Text = ""
            ' The password is cleared on every manual start. Focus here has no effect while the
            ' form is still hidden, which is why FrmLogin_Shown sets it again.
            TxtBPKennwort.Focus()

        End If


    End Sub

    ''' <summary>
    ''' Also called directly by Load for autologon. The successful path ends with Exit Sub after
    ''' hiding this form; a failed BPInitialisieren or table initialisation falls through to the
    ''' reset block at the end.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click

        ' Used only to open the licence folder when the licence is invalid.
        Dim start As New ProcessStartInfo

        '******
        ' Parameter prüfen
        If TxtBPFirmenname.Text = "" Then
            ' Buttons are re-enabled on each early exit because the autologon path disabled them
            ' before calling this handler.
            MessageBox.Show("Der Firmenname darf nicht leer sein. Klicken Sie auf den Button mit den 3 Punkten.")
            CmdOK.Enabled = True
            CmdAbbruch.Enabled = True
            Exit Sub

        ElseIf TxtBPFirmenname.Text.ToLower = "<firmenname>" Then
            ' The placeholder "<firmenname>" is rejected in any letter case.
            MessageBox.Show("Der Firmenname ist noch nicht korrekt. Klicken Sie auf den Button mit den 3 Punkten.")
            CmdOK.Enabled = True
            CmdAbbruch.Enabled = True
            Exit Sub

        End If

        Cursor = Cursors.WaitCursor

        ' The 0 to 100 range only lasts until BP_Tabellen_Initialisieren sets Maximum to the table
        ' count.
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Maximum = 100
        PBarFortschritt.Value = 1
        PBarFortschritt.Visible = True

        '******
        ' Initialisieren
        Me.Refresh()

        ' Logged before BPInitialisieren, so a hang or failure there still leaves a start entry in
        ' the log.
        Protokoll.WriteEntry("Login: Initialisierung startet...", 999)


        ' BPInitialisieren opens the BP session with user, password, client and company. False
        ' skips everything up to the failure block below.
        If BPInitialisieren(TxtBPAnmeldename.Text, TxtBPKennwort.Text, ComboBPMandant.Text, TxtBPFirmenname.Text, "NEXT") Then

            '******
            ' Lizenz prüfen
            CSProgrammLizenzcheck()
            ' CSProgrammLizenzcheck fills CSProgrammLizenz. An invalid licence opens the licence
            ' folder and lets the user continue in demo mode with OK or quit with Cancel.
            If CSProgrammLizenz.LizenzIstGueltig = False Then

                Meldung = "Entweder ist das Lizenzdatum überschritten oder es wurde keine gültige Lizenzdatei gefunden." & vbNewLine
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & vbNewLine & "Bitte setzen Sie sich mit der Firma Allerex Hard- & Software GmbH in Verbindung." & vbNewLine
                Meldung = Meldung & vbNewLine & "Die Lizenzdatei muss in folgenden Ordner kopiert werden: "
                Meldung = Meldung & vbNewLine & CommonAppDataFolder & "\Lizenz"
                Meldung = Meldung & vbNewLine & vbNewLine
                Meldung = Meldung & "Das Programm startet als DEMO VERSION." & vbNewLine
                Meldung = Meldung & "Bitte bestätigen oder abbrechen."

                ' Process.Start on a folder path opens it in the shell.
                start.FileName = CommonAppDataFolder & "\Lizenz"
                start.WindowStyle = ProcessWindowStyle.Normal
                Try
                    ' An error while opening the folder is ignored; the message below names the
                    ' folder path anyway.
                    Dim proc As Process = Process.Start(start)
                Catch ex As Exception
                End Try

                Call Protokoll.WriteEntryProcedure(Meldung, 999)

                If MessageBox.Show(Meldung, _
                        "Ungültige Lizenz", _
                        MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Hand, _
                        MessageBoxDefaultButton.Button1, _
                        DirectCast(0, MessageBoxOptions), _
                        False) = DialogResult.Cancel Then

                    ' On Cancel the log is written and closed before the form closes and
                    ' Programm_beenden runs.
                    Protokoll.WriteEntry("Das Programm wurde beendet.", 999)
                    Protokoll.Close()

                    Me.Close()

                    Programm_beenden()

                Else
                    ' OK continues the whole login with the licence still marked invalid, so the
                    ' end-date checks below are skipped.
                    Protokoll.WriteEntry("Das Programm startet im DEMO Modus - das wurde bestätigt.", 999)

                End If

            End If


            '******
            ' Tempordner initialisieren
            Call Tempordner_Initialisieren()


            '******
            'Start Login und testen ob der eingetragene Mandant auch vorhanden ist.
            ComboBPMandant.Text = ComboBPMandant.Text.ToUpper

            '******
            ' Formularfelder in Datenbank schreiben
            Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, AlleControls)

            '******
            ' alle Tabellen initialisieren
            If BP_Tabellen_Initialisieren() Then


                ' Lizenzenddatumscheck wenn eine Hauptlizenz vorhanden ist
                If CSProgrammLizenz.LizenzIstGueltig = True Then

                    ' 27411
                    If CheckAblaufdatum(CSProgrammLizenz.LizenzEndeDatum) = False Then
                        ' CheckAblaufdatum receives the licence end date. False ends the program
                        ' and leaves the handler without running the failure block.
                        Programm_beenden()
                        Exit Sub
                    End If


                    '******
                    ' 5 Tage vor Ablauf der Lizenz eine Meldung anzeigen
                    If CSProgrammLizenz.LizenzIstGueltig = True Then

                        ' Warns when the end date lies within five days from now.
                        If DateAdd(DateInterval.Day, 5, Now) > CSProgrammLizenz.LizenzEndeDatum Then
                            Dim DiffTage As Long
                            ' DateDiff counts calendar-day boundaries and 1 is added: an end date
                            ' three days ahead gives 3 + 1 = 4, one later today gives 0 + 1 = 1.
                            DiffTage = DateDiff(DateInterval.Day, Now, CSProgrammLizenz.LizenzEndeDatum) + 1

                            Meldung = "Die Lizenz von " & CSProgrammName & " läuft in " & DiffTage & " Tagen ab - bitte setzen Sie sich rechtzeitig mit der Firma Allerex Hard- & Software GmbH in Verbindung." & vbNewLine _
                                & "Das Programm wird sonst nicht starten."

                            Protokoll.WriteEntryProcedure(Meldung, 999)

                            ' FrmMessageboxTimer is configured through its properties before
                            ' ShowDialog, with MessageboxCloseTime 20 and a single OK button.
                            FrmMessageboxTimer.Messageboxmeldung = Meldung
                            FrmMessageboxTimer.MessageboxTitel = "Lizenz läuft ab..."
                            FrmMessageboxTimer.Bild = FrmMessageboxTimer.BildEnum.Ausrufezeichen
                            FrmMessageboxTimer.MessageboxCloseTime = 20
                            FrmMessageboxTimer.Btn = FrmMessageboxTimer.ButtonEnum.OKButton
                            FrmMessageboxTimer.ShowInTaskbar = True
                            FrmMessageboxTimer.BringToFront()
                            FrmMessageboxTimer.TopMost = True
                            FrmMessageboxTimer.ShowDialog()

                        End If

                    End If

                End If

                '******
                ' Datenbank erstellen
                Dim FBScriptStruct As New FBDaSiScriptStruct

                ' The backup script struct uses the program name both as database file name and as
                ' program name.
                FBScriptStruct.Datenbankdateiname = CSProgrammName
                FBScriptStruct.ProgrammName = CSProgrammName

                FBDaSiScript_erstellen(FBScriptStruct)

                ' ggf. Parameter zurück setzen:
                ' Wenn eine andere Datenbank bzw. ein anderer Mandant ausgewählt wurde
                Select Case CSProgrammName.ToUpper
                    ' Only the products named here get a branch; all others pass this Select
                    ' without changes.
                    Case "MINODOR"
                        ' keine Datenbankänderung

                    Case "SHOPCONNECTFLEX6"
                        ' Parameter zurück setzen wenn eine andere Datenbank geöffnet wurde
                        If BPBisherigerMandant.ToUpper <> "" Then
                            ' Client-change check. BPBisherigerMandant from Load is compared with
                            ' the now uppercased client: "A" remembered and "B" entered resets
                            ' PRECHECKOK and DBSYNCDATUM, logs the change and asks the user to
                            ' check the field assignments.
                            If BPBisherigerMandant <> ComboBPMandant.Text.ToUpper Then

                                FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)

                                FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)

                                Meldung = "Sie haben den Mandanten gewechselt - Prüfen Sie die Feldzuweisungen!" & vbNewLine
                                Meldung = Meldung & "der bisherige Mandant war: " & BPBisherigerMandant & vbNewLine
                                Meldung = Meldung & "der neue Mandant ist: " & ComboBPMandant.Text.ToUpper

                                Protokoll.WriteEntryProcedure(Meldung, 999)

                                MessageBox.Show(Meldung)

                            End If
                        End If

                        ' Same version parameter as in Load. A 0 read here is again set to 4509001
                        ' before the comparison.
                        Dim Programmversion_Datenbank As Integer = FBGetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)

                        If Programmversion_Datenbank = 0 Then
                            ' wurde im SplashScreen.Load ermittelt
                            Programmversion_Datenbank = 4509001

                            FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, Programmversion_Datenbank, "APPPARAMETER", Nothing)

                        End If

                        ' Here any value other than 4509001 triggers the reset, not only a lower
                        ' one. Load has already raised lower values, so a higher stored version or
                        ' "dbsync" is what reaches this branch.
                        If Programmversion_Datenbank <> 4509001 Or ProgrammStartParameter.ToLower = "dbsync" Then

                            If ProgrammStartParameter.ToLower <> "dbsync" Then
                                FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                            End If

                            FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)

                        End If

                End Select


                '******
                ' Mandanten prüfen und für die Firebird-Datenbank zurückgeben
                Dim BPMandantenzurückgabe As String
                ' The result replaces the stored BPMANDANT parameter on every successful login.
                BPMandantenzurückgabe = BPMandanten_Auflisten(ComboBPMandant.Text)
                FBSetProgrammParameter("BPMANDANT", FBProgramParameterType.STRING, BPMandantenzurückgabe, "APPPARAMETER", Nothing)


                '******
                ' Initialisierung abgeschlossen
                Meldung = BPProgrammversion & " wurde erfolgreich initialisiert."

                Protokoll.WriteEntryProcedure(Meldung, 999)


                ' FrmSplashScreen ausblenden
                FrmSplashScreen.Hide()
                '***********************************************************************************
                ' Weitermachen

                ' sämtliche Feldzuweisungen auf Protokollstufe 0 setzen, wenn es denn eine Tabelle Feldzuweisungen gibt
                If FBCheckIfTableExists("Feldzuweisungen", Nothing) = True Then
                    ' Sets Protokollstufe to 0 in every row of Feldzuweisungen. The table check
                    ' keeps products without that table out of this statement. SQLMeldung receives
                    ' any message from the call and is not evaluated.
                    Dim SQL As String = "Update Feldzuweisungen set Protokollstufe=0;"
                    Dim SQLMeldung As String = ""
                    FBExecuteSQLNonQuery(SQL, Nothing, SQLMeldung)
                End If

                ' FrmHauptform is shown first; its title and status bar are filled in afterwards.
                Call FrmHauptform.Show()

                ' Compared case-sensitively, so only "noshutdown" in lower case adds the warning
                ' to the title.
                If ProgrammStartParameter = "noshutdown" Then
                    FrmHauptform.Text = CSProgrammName & " - Mandant: " _
                               & ComboBPMandant.Text & " !!! noshutdown !!! keine Uhrzeitabschaltung aktiv !!!"

                Else

                    FrmHauptform.Text = CSProgrammName & " - Mandant: " _
                                    & ComboBPMandant.Text

                End If

                Protokoll.WriteEntry("büro+ Mandant: " & ComboBPMandant.Text, 999)

                ' BPAktuellerMandant carries the logged-in client beyond this form.
                BPAktuellerMandant = ComboBPMandant.Text

                ' testen, ob ein Berechtigungslevel in der entsprechenden Enumlisten existiert
                Dim BPBerechtigungszuweisung As String
                ' An empty permission name gives the plain "ANGEMELDET" status; otherwise it is
                ' appended after a comma.
                BPBerechtigungszuweisung = BPBenutzer_Berechtigungsbezeichnung(TxtBPAnmeldename.Text)

                If BPBerechtigungszuweisung.Length > 0 Then
                    FrmHauptform.lblToolStripStatusAnmeldestatus.Text = "ANGEMELDET," & BPBerechtigungszuweisung
                Else
                    FrmHauptform.lblToolStripStatusAnmeldestatus.Text = "ANGEMELDET"
                End If

                ' Only the green status light stays visible after a successful login.
                FrmHauptform.ToolStripStatusAmpelGelb.Visible = False
                FrmHauptform.ToolStripStatusAmpelGrün.Visible = True
                FrmHauptform.ToolStripStatusAmpelRot.Visible = False

                ' The version text comes from the COM object BPapp through the interface
                ' WelbeVex.IAutoApplication21.
                FrmHauptform.lblToolStripStatusBPversion.Text = CType(BPapp, WelbeVex.IAutoApplication21).GetVersionEx()
                FrmHauptform.LblStatusleiste_Programmversion.Text = GetProgrammversion(False)
                FrmHauptform.StatusStrip.Refresh()
                FrmHauptform.StatusStrip.Update()

                Cursor = Cursors.Default
                ' The form is hidden, not closed, so FormClosing doesn't run and the form's state
                ' stays available. The splash screen is hidden once more right after.
                Me.Hide()

                FrmSplashScreen.Hide()

                Exit Sub

            End If

        End If

        ' Failure path. A stored AUTOLOGON is switched off so the next start doesn't retry. The
        ' 21-character suffix is then replaced, e.g. "X - Login - AUTOLOGON läuft..." becomes "X -
        ' Login Autologon fehlgeschlagen!".
        If FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing) Then
            FBSetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            ' den " - AUTOLOGON läuft..." aus dem Formulartitel entfernen.
            Me.Text = Strings.Left(Me.Text, Strings.Len(Me.Text) - 21) & " Autologon fehlgeschlagen!"
        End If

        ' ist der Login NICHT OK gelaufen ...
        PBarFortschritt.Visible = False

        Meldung = "Fehler beim Versuch eine Verbindung zu " & BPProgrammversion & " herzustellen."

        ' The log entry is written only when Protokoll exists.
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry("Login: OK: " & Meldung, 999)
        End If

        '******
        ' Prüfen ob BP geöffnet ist und COM-Objekt löschen
        Call BPAPP_ComObject_loeschen(True)

        ' BPAPP_ComObject_loeschen has released the session just before. The password is cleared
        ' and both buttons re-enabled so the user can try again.
        Cursor = Cursors.Default
        TxtBPKennwort.Text = ""

        CmdOK.Enabled = True
        CmdAbbruch.Enabled = True


    End Sub

    ''' <summary>
    ''' Cancel ends the program through Programm_beenden without further cleanup in this form.
    ''' </summary>
    Private Sub CmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAbbruch.Click

        Call Programm_beenden()

    End Sub

    ''' <summary>
    ''' Opens the licence folder under CommonAppDataFolder. If that fails, the user is told to
    ''' create it and the parent folder opens instead; a failure there too is reported with the
    ''' exception message.
    ''' </summary>
    Private Sub LblLizenzordnerOeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblLizenzordnerOeffnen.Click

        Dim start As New ProcessStartInfo

        start.FileName = CommonAppDataFolder & "\Lizenz"
        start.WindowStyle = ProcessWindowStyle.Normal
        Try
            Dim proc As Process = Process.Start(start)
        Catch ex As Exception
            Meldung = "Der Ordner 'LIZENZ' existiert nicht." & vbNewLine
            Meldung = Meldung & "Bitte erstellen Sie einen neuen Ordner 'Lizenz' und kopieren da die Lizenzdatei von Allerex rein." & vbNewLine
            Meldung = Meldung & "Der Ordner, in dem der Unterordner erstellt werden muss öffnet sich bei OK."

            MessageBox.Show(Meldung, "Ordner fehlt",
                MessageBoxButtons.OK,
                MessageBoxIcon.Stop,
                MessageBoxDefaultButton.Button1,
                DirectCast(0, MessageBoxOptions), False)

            ' The same ProcessStartInfo is reused with the parent folder as target.
            start.FileName = CommonAppDataFolder
            start.WindowStyle = ProcessWindowStyle.Normal
            Try
                Dim proc As Process = Process.Start(start)
            Catch ex2 As Exception
                Meldung = "Der Ordner " & CommonAppDataFolder & " kann nicht geöffnet werden: " & ex2.Message
                MessageBox.Show(Meldung)
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Needs AlleControls from Load, and BPProgrammversion should be set, since several tooltip
    ''' texts include it.
    ''' </summary>
    Public Sub ToolTipSetzen()

        ' Tooltip konfigurieren
        TT.SetToolTip(LblLizenzordnerOeffnen, "Öffnet den Ordner, in dem die Lizenzdatei enthalten ist.")
        TT.SetToolTip(CmdAbbruch, "ABBRUCH")
        TT.SetToolTip(CmdOK, "OK - die Anmeldung an " & BPProgrammversion & " wird versucht.")
        TT.SetToolTip(CmdDatensicherung, "Hinweise für die Datensicherung.")


        TT.SetToolTip(TxtBPAnmeldename, "Hier geben Sie den " & BPProgrammversion & " Anmeldename ein, wie Sie ihn auch eingeben, wenn Sie Ihr büro+ starten. Beachten Sie Groß- & Kleinschreibung!")
        TT.SetToolTip(TxtBPFirmenname, "Klicken Sie auf die 3 Punkte rechts auf dem Button - dann wird der Firmenname automatisch geholt.")
        TT.SetToolTip(TxtBPKennwort, "Das Kennwort ist identisch zum Kennwort, das Sie benötigen, wenn Sie Ihr büro+ starten. Beachten Sie Groß- & Kleinschreibung!")
        TT.SetToolTip(ComboBPMandant, "Hier ist die Mandant-Nummer bzw. der Mandantname einzutragen - so wie er bei der Anmeldung am büro+ vorgegeben ist.")

        ' Each control whose name starts with "txt" in any case is cast to a PureComponents
        ' EditBox. Only active screen tips are styled: they get the first ILScreentip image and
        ' the name from its fourth character on, so "TxtBPKennwort" gives "BPKENNWORT:".
        For Each ctl In AlleControls
            If ctl.Name.ToLower.StartsWith("txt") Then
                If DirectCast(ctl, PureComponents.EntrySet.Controls.EditBox).ScreenTip.Active = True Then
                    DirectCast(ctl, PureComponents.EntrySet.Controls.EditBox).ScreenTip.FadeColor = Color.LightYellow
                    DirectCast(ctl, PureComponents.EntrySet.Controls.EditBox).ScreenTip.FillStyle = PureComponents.EntrySet.FillStyle.Solid
                    DirectCast(ctl, PureComponents.EntrySet.Controls.EditBox).ScreenTip.Image = ILScreentip.Images.Item(0)
                    DirectCast(ctl, PureComponents.EntrySet.Controls.EditBox).ScreenTip.Text = Mid(ctl.Name, 4).ToUpper & ":"
                End If
            End If
        Next


        TT.SetToolTip(CmdHilfe, "Öffnet die Hilfedatei")

        TT.SetToolTip(CmdBPFirmenname, "Holt den im " & BPProgrammversion & " hinterlegten Firmenname")

    End Sub

    ''' <summary>
    ''' The manual is expected next to the executable as "&lt;program name&gt; Anleitung.pdf". A
    ''' missing file is logged and reported, and errors from opening it with the associated program
    ''' are ignored.
    ''' </summary>
    Private Sub CmdHilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHilfe.Click
        Dim FileName As String
        FileName = System.Windows.Forms.Application.StartupPath & "\" & CSProgrammName & " Anleitung.pdf"

        If Not (File.Exists(FileName)) Then
            Meldung = "Kann Hilfedatei: " & FileName & " nicht finden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            MsgBox(Meldung)
            Exit Sub
        End If

        Try
            Process.Start(FileName)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds the table list for the current product and sizes the progress bar from it, then
    ''' initializes the tables in a fixed order. Any failed step jumps to IniFehler, which releases
    ''' the COM object and returns False. A product missing from the Select gets an empty list and
    ''' only articles are loaded.
    ''' </summary>
    Function BP_Tabellen_Initialisieren() As Boolean

        '******
        ' alle Tabellen initialisieren

        Dim BPTabellenauswahl As New List(Of BPTabellenname_Auswahl)

        BPTabellenauswahl.Clear()

        ' An ARTIKEL entry only counts for the progress bar; articles are initialized for every
        ' product further down without checking the list.
        Select Case CSProgrammName.ToUpper

            Case "MINODOR"
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKEL)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ADRESSEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.GLOBALDATA_LAE)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARTEN)

            Case "CYVENOIMPORT2"
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ADRESSEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKEL)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_UST)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANG)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGPOSITION)

            Case "SHOPCONNECTFLEX6"
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ABWARTIKELDATEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ADRESSEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSCHRIFTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSCHRIFTEN2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSPRECHPARTNER)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSPRECHPARTNER2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKEL)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKEL2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELKATEGORIEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELKATEGORIEN2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELLIEFERANTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELSTUECKLISTE)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELZUSAETZE)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.BILDER)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.DOKUMENTE)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.GLOBALDATA)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.GLOBALDATA_LAE)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.KONTENPLAN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.LAGER)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.LAGER2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.LAGERBESTAND)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_AVKBEZ)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_ARTAP)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_LAGS)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_STS)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_UST)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_ZAB)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_ZAZVK)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.OFFENEPOSTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.OFFENEPOSTENHISTORY)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VERSAND)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VERSANDARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VERSANDARTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANG)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGPOSITION)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.WARENGRUPPEN)

            Case "SHOPCONNECTFLEXSHOPIFY"
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ADRESSEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSCHRIFTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSCHRIFTEN2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSPRECHPARTNER)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSPRECHPARTNER2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKEL)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKEL2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELKATEGORIEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELKATEGORIEN2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELLIEFERANTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ARTIKELSTUECKLISTE)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.BILDER)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.KONTENPLAN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.LAGER)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.LAGER2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_ARTAP)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.MANDANT_LAGS)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANG)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGPOSITION)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.WARENGRUPPEN)

            Case "YEASTARBP"
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ADRESSEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSCHRIFTEN)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSCHRIFTEN2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSPRECHPARTNER)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.ANSPRECHPARTNER2)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.KONTAKTE)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.KONTAKTEARCHIV)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANG)
                BPTabellenauswahl.Add(BPTabellenname_Auswahl.VORGANGARCHIV)
        End Select


        ' 26370
        PBarFortschritt.Minimum = 0
        ' Maximum is the number of listed tables. With tables listed Value starts at 1; with none
        ' it starts at 0 after a warning.
        PBarFortschritt.Maximum = BPTabellenauswahl.Count
        If BPTabellenauswahl.Count = 0 Then
            ' 26370 eingefügt
            MessageBox.Show("ACHTUNG - keine büro+ Tabelle konnte initialisiert werden")
            PBarFortschritt.Value = 0
        Else
            PBarFortschritt.Value = 1
        End If

        PBarFortschritt.Visible = True


        '******
        ' Artikelinitialisierung
        If BPArtikel_Initialisieren(True) Then
            '*******

            PBarPlus()


            '******
            ' AbwArtikelDaten
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ABWARTIKELDATEN) Then
                ' Each block below follows the same pattern: only a listed table is initialized, a
                ' False result jumps to IniFehler, and success advances the bar by one.
                If BPAbwArtikelDaten_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Adressen
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ADRESSEN) Then
                If BPAdressen_Initialisieren(False, False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Adressen_BnkVb
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ADRESSEN_BNKVB) Then
                If BPAdressen_BnkVb_Initialisieren() = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Adressen_Ums
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ADRESSEN_UMS) Then
                If BPAdressen_Ums_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Anschriften
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ANSCHRIFTEN) Then
                If BPAnschriften_Initialisieren(False, False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Anschriften2
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ANSCHRIFTEN2) Then
                If BPAnschriften2_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Ansprechpartner
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ANSPRECHPARTNER) Then
                If BPAnsprechpartner_Initialisieren(False, False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Ansprechpartner2
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ANSPRECHPARTNER2) Then
                If BPAnsprechpartner2_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Artikel2
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ARTIKEL2) Then
                If BPArtikel2_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            ' 26724
            '******
            ' Artikelkategorien
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ARTIKELKATEGORIEN) Then
                If BPArtikelKategorien_Initialisieren(False, True) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Artikelkategorien2
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ARTIKELKATEGORIEN2) Then
                ' This block can advance the bar twice, after the table and after the assignment
                ' step; PBarPlus absorbs the extra step by raising Maximum.
                If BPArtikelKategorien2_Initialisieren(False, False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()


                ' 26989
                '******
                ' Artikelkategoriezuordnung festlegen
                If BPArtikelKategorie_Fixe_Zuordnung = False Then
                    ' With variable assignment BPArtikelKategorienZO_Initialisieren runs. Its
                    ' return value is not checked and any exception is ignored, so this step never
                    ' stops the login.
                    Protokoll.WriteEntryProcedure("Die Kategoriezuordnung ist variabel eingestellt.", 999)


                    ' 27026
                    Try
                        BPArtikelKategorienZO_Initialisieren(False)

                    Catch ex As Exception
                        ' keine Fehlermeldung dazu
                    End Try

                Else
                    Protokoll.WriteEntryProcedure("Die Kategoriezuordnung im büro+ ist nicht Variabel eingestellt (freie Zuordnung).", 999)

                End If
                ' Runs for both assignment settings.
                PBarPlus()

            End If


            '******
            ' Artikellieferanten
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ARTIKELLIEFERANTEN) Then
                If BPArtikellieferanten_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Artikelstückliste
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ARTIKELSTUECKLISTE) Then
                If BPArtikelStueckliste_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Artikelzusätze
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.ARTIKELZUSAETZE) Then
                If BPArtikelzusaetze_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            'Benutzer
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.BENUTZER) Then
                If BPBenutzer_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            'BPBestelleingang
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.BESTELLEINGANG) Then
                If BPBestelleingang_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            '26724
            ' Bilder
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.BILDER) Then
                If BPbilder_initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            ' 26724
            '******
            ' Dokumente
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.DOKUMENTE) Then
                If BPDokumente_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            '27552
            ' FreieTabelle
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.FREIETABELLE) Then
                If BPFreieTabelle_Initialisieren() = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            'GlobalData
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.GLOBALDATA) Then
                If BPGlobalData_Initialisieren() = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Kontakte
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.KONTAKTE) Then
                If BPKontakte_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' KontakteArchiv
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.KONTAKTEARCHIV) Then
                If BPKontakteArchiv_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Kontenplan
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.KONTENPLAN) Then
                If BPKontenplan_Initialisieren() = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Lager
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.LAGER) Then
                If BPLager_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Lager2
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.LAGER2) Then
                If BPLager2_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Lagerbestand
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.LAGERBESTAND) Then
                If BPLagerbestand_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            ' 26803
            '******
            ' GlobalData_Lae
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.GLOBALDATA_LAE) Then
                ' falls bisher noch nicht mit initialisiert
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.GLOBALDATA) Then
                    ' GLOBALDATA_LAE needs GlobalData loaded first. When GLOBALDATA isn't listed,
                    ' as for Minodor, it is initialized here; otherwise the GlobalData block above
                    ' has already run.
                    If Not BPGlobalData_Initialisieren() Then
                        GoTo IniFehler
                    End If
                End If

                ' Counted as one progress step even when GlobalData was loaded here as well.
                If BPGlobalData_Lae_Initialisieren() = False Then
                    GoTo IniFehler
                End If
                PBarPlus()

            End If


            '******
            ' Mandant
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                If BPMandant_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Mandant_AdrVtl
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_ADRVTL) Then
                ' Mandant sub-tables follow this pattern: when MANDANT itself isn't listed,
                ' BPMandant_Initialisieren(True) runs first, once per listed sub-table. With
                ' MANDANT listed, the Mandant block above has already run it with False.
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_AdrVtl_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            ' 27072
            '******
            ' Mandant_ArtAP
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_ARTAP) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_ArtAP_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Mandant_AVkBez
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_AVKBEZ) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_AVkBez_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Mandant_Einh
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_EINH) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_Einh_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            ' 26724
            '******
            ' Mandant_Frw
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_FRW) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_Frw_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Mandant_Lags
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_LAGS) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_Lags_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                'aufgenommen, da sonst aufgerufen und initialisiert alle Lager beinhaltet
                BPLager_Stammlagerliste = BPGetLager_Stammlagerliste()
                PBarPlus()

            End If


            '******
            ' Mandant_STS
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_STS) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_STS_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Mandant_Ust
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_UST) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If

                ' Only CYVENOIMPORT2 passes True here; every other product loads the VAT table
                ' with False.
                If CSProgrammName.ToUpper = "CYVENOIMPORT2" Then
                    'Crystal und PDFs Ust.% statt Ust_Schluessel anzeigen
                    If BPMandant_UST_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                Else
                    If BPMandant_UST_Initialisieren(False) = False Then
                        GoTo IniFehler
                    End If
                End If
                PBarPlus()
            End If


            '******
            ' Mandant_ZaB
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_ZAB) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_ZAB_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Mandant_ZAZvk
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT_ZAZVK) Then
                If Not BPTabellenauswahl.Contains(BPTabellenname_Auswahl.MANDANT) Then
                    ' falls diese noch nicht initialisiert wurde ...
                    If BPMandant_Initialisieren(True) = False Then
                        GoTo IniFehler
                    End If
                End If
                If BPMandant_ZAZvk_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' OffenePosten
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.OFFENEPOSTEN) Then
                If BPOffenePosten_Initialisieren() = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            ' 26724
            '******
            ' OffenePostenHistory
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.OFFENEPOSTENHISTORY) Then
                If BPOffenePostenHistory_Initialisieren() = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Sepamandate
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.SEPAMANDATE) Then
                If BPSepaMandate_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' Versand
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VERSAND) Then
                If BPVersand_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            '******
            ' VersandArchiv
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VERSANDARCHIV) Then
                If BPVersandarchiv_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            ' 26724
            '******
            ' Versandarten
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VERSANDARTEN) Then
                If BPVersandarten_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Vorgang
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VORGANG) Then
                If BPVorgang_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' VorgangArchiv
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VORGANGARCHIV) Then
                If BPVorgangArchiv_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Vorgangarten
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VORGANGARTEN) Then
                If BPVorgangarten_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Vorgangposition
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VORGANGPOSITION) Then
                If BPVorgangPosition_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Vorgangposition_Archiv
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV) Then
                If BPVorgangpositionArchiv_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If


            '******
            ' Warengruppen
            If BPTabellenauswahl.Contains(BPTabellenname_Auswahl.WARENGRUPPEN) Then
                If BPWarengruppen_Initialisieren(False) = False Then
                    GoTo IniFehler
                End If
                PBarPlus()
            End If

            ' BPTabelleInitialisiert is shared and not filled here; it is sorted and copied in
            ' lowercase.
            Call BPTabelleInitialisiert.Sort()

            ' Clearing first keeps names from an earlier login attempt out of the copy.
            BPTabelleInitialisiert_Lower.Clear()

            ' ohne die Erweiterung mit + ...
            For Each dn In BPTabelleInitialisiert
                BPTabelleInitialisiert_Lower.Add(dn.ToLower)
            Next

            ' The copy drops secondary, helper and ftp names such as "artikel2" or "adressenftp";
            ' only base table names stay in the lowercase list.
            BPTabelleInitialisiert_Lower.Remove("anschriften2")
            BPTabelleInitialisiert_Lower.Remove("ansprechpartner2")
            BPTabelleInitialisiert_Lower.Remove("artikelkategorien2")
            BPTabelleInitialisiert_Lower.Remove("artikel2")

            BPTabelleInitialisiert_Lower.Remove("artikel_init")
            BPTabelleInitialisiert_Lower.Remove("adressenftp")
            BPTabelleInitialisiert_Lower.Remove("artikelftp")
            BPTabelleInitialisiert_Lower.Remove("artikelkategorienftp")
            BPTabelleInitialisiert_Lower.Remove("bilderftp")
            BPTabelleInitialisiert_Lower.Remove("dokumenteftp")
            BPTabelleInitialisiert_Lower.Remove("lager2")
            BPTabelleInitialisiert_Lower.Remove("mandant_ust_init")
            BPTabelleInitialisiert_Lower.Remove("vorgang2")
            BPTabelleInitialisiert_Lower.Remove("vorgangarchiv2")


            '******
            ' Initialisierung abgeschlossen
            PBarFortschritt.Visible = False

            ' True is returned only after every listed table succeeded.
            Return True

        End If

' Reached by every GoTo above and by a False from BPArtikel_Initialisieren, which skips the whole
' If block.
IniFehler:
        '******
        ' Prüfen ob BP geöffnet ist und COM-Objekt löschen
        PBarFortschritt.Visible = False

        ' Releases the BP COM object here; CmdOK_Click releases it once more in its own failure
        ' block.
        Call BPAPP_ComObject_loeschen(True)
        Return False

    End Function

    ''' <summary>
    ''' Advances the bar by one and raises Maximum first when the bar is full, so Value never
    ''' exceeds Maximum. Minodor: 7 listed tables give Maximum 7 and Value 1. Articles, ADRESSEN,
    ''' GLOBALDATA_LAE, MANDANT, VORGANGARCHIV and VORGANGARTEN bring Value to 7;
    ''' VORGANGPOSITIONARCHIV then raises Maximum to 8 and Value to 8.
    ''' </summary>
    Sub PBarPlus()

        If PBarFortschritt.Value = PBarFortschritt.Maximum Then
            ' With an empty table list both are 0, so the first step makes Maximum 1 and Value 1.
            PBarFortschritt.Maximum += 1
        End If

        PBarFortschritt.Value += 1

    End Sub


    ''' <summary>
    ''' Shows where to back up the data and opens that folder in the shell.
    ''' </summary>
    Private Sub CmdDatensicherung_Click(sender As Object, e As EventArgs) Handles CmdDatensicherung.Click
        Dim start As New ProcessStartInfo

        Meldung = "Zur Datensicherung beenden Sie bitte die Anwendung und sichern Sie folgenden Ordner komplett inkl. Unterordnern: " & vbNewLine
        Meldung = Meldung & CommonAppDataFolder & vbNewLine & vbNewLine

        ' Any server type other than embedded means the database file is on the server, so the
        ' note to back it up there is added.
        If FBcsb.ServerType <> FirebirdSql.Data.FirebirdClient.FbServerType.Embedded Then
            Meldung = Meldung & "Da der Datenbankzugriff über einen Firebirdserver erfolgt, ist die entsprechende Datenbankdatei auf dem Firebirdserver zusätzlich zu sichern."
        End If

        start.FileName = CommonAppDataFolder
        start.WindowStyle = ProcessWindowStyle.Normal

        ' Opening a folder fails where no program is registered for it; the hint is shown anyway.
        Try
            Dim proc As Process = Process.Start(start)
        Catch ex As Exception
        End Try

        MessageBox.Show(Meldung, "Datensicherung",
        MessageBoxButtons.OK,
        MessageBoxIcon.Information,
        MessageBoxDefaultButton.Button1,
        DirectCast(0, MessageBoxOptions), False)

    End Sub

    ''' <summary>
    ''' CmdDiag is visible only when IsIde returned True in Load. Clicking hides the splash screen
    ''' and the button itself.
    ''' </summary>
    Private Sub CmdDiag_Click(sender As Object, e As EventArgs) Handles CmdDiag.Click

        ' bei der Autoanmeldung ist das Splashscreen nicht sichtbar
        FrmSplashScreen.Hide()

        CmdDiag.Visible = False

    End Sub


    ''' <summary>
    ''' Shown fires once the form is visible, so focusing the password box works here even where the
    ''' Focus call in Load had no effect.
    ''' </summary>
    Private Sub FrmLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        TxtBPKennwort.Focus()

    End Sub


End Class
