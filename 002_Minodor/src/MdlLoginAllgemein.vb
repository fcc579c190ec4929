' Sets up the program's runtime environment: a per-program data folder and log file, command-line
' switches, the Firebird connection settings, SMTP settings read from stored program parameters, a
' temporary article folder, and shutdown. Protokolldatei_erstellen has to run first, because it
' builds CommonAppDataFolder and creates Protokoll, which the connection and temp-folder code use
' for paths and log entries. FB_Database_Connectionstring fills the shared FBcsb builder. It
' chooses between an embedded database file under CommonAppDataFolder\Datenbank and a Firebird
' server named in an INI file in the same folder. StartParameterCheck records switches in shared
' globals and, for /?, shows help and ends the process through Programm_beenden, which releases
' resources and terminates with End.
Imports System.Text.RegularExpressions

Module MdlLoginAllgemein

    ''' <summary>
    ''' Set by StartParameterCheck to the last recognised mode switch (dbsync, noauto, noshutdown,
    ''' auto, importh134), and stays "" when none is given; /maxprot and /? leave it unchanged.
    ''' </summary>
    Public ProgrammStartParameter As String
    ''' <summary>
    ''' Holds the TEMP_ARTIKEL path for the two program names handled in Tempordner_Initialisieren,
    ''' otherwise "", so callers can test for "" to know that no temp folder is in use.
    ''' </summary>
    Public TempOrdner_Artikel As String = ""

    ''' <summary>
    ''' Verbindungsparameter für die Firebird Datenbank zusammenstellen - Embedded Datenbankdatei oder Datenbankserver laut INI Datei
    ''' </summary>
    Public Sub FB_Database_Connectionstring()
        ' FBcsb is replaced before any check, so every early Exit Sub below leaves a fresh builder
        ' with none of the settings applied, rather than keeping the previous connection data.
        FBcsb = New FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder
        Dim ServerEingabe As String
        Dim Zugriffsart As String
        Dim DatenbankAlias As String = ""
        Dim PortNummer As String = ""
        Dim INIDatei As String
        Dim INIText As String
        Dim DateigroesseMB As Double = 0

        ' The Datenbank folder holds both the embedded .FDB file and the INI file;
        ' CommonAppDataFolder must already have been set by Protokolldatei_erstellen.
        If System.IO.Directory.Exists(CommonAppDataFolder & "\Datenbank\") = False Then
            Try
                System.IO.Directory.CreateDirectory(CommonAppDataFolder & "\Datenbank\")
            Catch ex As Exception
                Meldung = "Den Ordner: " & CommonAppDataFolder & "\Datenbank\ gibt es nicht - er kann aber auch nicht angelegt werden..." & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        INIDatei = CommonAppDataFolder & "\Datenbank\" & CSProgrammName & ".INI"

        ' The server prompt appears only when neither the local database file nor the INI exists;
        ' once the INI has been written, later starts skip the prompt and read it instead.
        If System.IO.File.Exists(CommonAppDataFolder & "\Datenbank\" & CSProgrammName & ".FDB") = False Then
            Protokoll.WriteEntry("Die Datenbankdatei: " & CommonAppDataFolder & "\Datenbank\" & CSProgrammName & ".FDB konnte nicht gefunden werden - es wird geprüft, ob ein Zugriff über einen Firebird Datenbankserver möglich ist.", 999)

            If System.IO.File.Exists(INIDatei) = False Then
                Meldung = "Wie lautet die IP Adresse (oder der Name) des Servers, auf dem die Datenbank und der Firebird Datenbankserver läuft?" & vbNewLine
                Meldung = Meldung & vbNewLine & "Der Wert wird in dieser INI Datei gespeichert:" & vbNewLine & INIDatei
                ' InputBox returns "" both for empty input and for Cancel, so either one ends the
                ' method below without writing an INI.
                ServerEingabe = InputBox(Meldung, "Server-IP = ?", "")

                If ServerEingabe = "" Then
                    Meldung = "Ohne die Eingabe einer IP Adresse, unter auf der der Firebird Datenbankserver läuft kann hier nicht fortgesetzt werden."
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' The lines starting with an apostrophe are explanatory text; only the FBSERVER
                ' line under [DATABASE] carries a value, taken from the user's input. PORT and
                ' DATABASEALIAS can be added by hand under the same section, and the reader below
                ' falls back when they are absent.
                INIText = "'Über diese INI Datei haben Sie die Möglichkeit die Datenbank über einen Firebird Server anzusprechen." & vbNewLine
                INIText = INIText & "'Die Datenbank selbst muss als Alias Name '" & CSProgrammName & "' vergeben sein " & vbNewLine
                INIText &= "'Den Alias Namen geben Sie in der Datei " & vbNewLine
                INIText &= "'C:\Programme\Firebird\Firebird_2_5\aliases.conf" & vbNewLine
                INIText &= "'an." & vbNewLine
                INIText &= "'Bitte beachten Sie, dass die Datensicherung auch die Firebird Datenbank mitsichert." & vbNewLine
                INIText &= "'damit das korrekt funktioniert müssen Sie die Firebird eigenen Programme GBAK oder nbackup einsetzen" & vbNewLine
                INIText &= "'oder aber den Firebirdserver zum Zeitpunkt der Datenbanksicherung ausschalten und anschließend wieder" & vbNewLine
                INIText &= "'einschalten." & vbNewLine & vbNewLine
                INIText = INIText & "'Parameter für das " & CSProgrammName & " - Programm" & vbNewLine
                INIText &= vbNewLine
                INIText &= "'*******  Hier zunächst die Beschreibung - die Werte stehen ganz unten ************************" & vbNewLine
                INIText &= vbNewLine
                INIText &= "'Database:" & vbNewLine
                INIText &= "'FBServer: IP Adresse / Hostname des Firebird Datenbankservers" & vbNewLine
                INIText &= "'     wird das Feld leer gelassen, dann wird die Embedded Datenbankdatei benutzt." & vbNewLine
                INIText &= "'Optional kann man noch die Portnummer des Firebird Datenbankservers angeben." & vbNewLine
                INIText &= "'PORT=3051    (Port 3050 wäre der Standardport, der verwendet wird, wenn dieser Parameter nicht angegeben ist!)" & vbNewLine
                INIText &= "'*******  Ab hier kommen die Werte, die Sie ändern können. ************************" & vbNewLine & vbNewLine
                INIText &= "[DATABASE]" & vbNewLine
                INIText = INIText & "FBSERVER=" & ServerEingabe & vbNewLine
                ' Append mode is passed, but the file does not exist at this point, so the call
                ' creates it with exactly this text.
                My.Computer.FileSystem.WriteAllText(INIDatei, INIText, True)
            End If
        End If

        ' An existing INI is read even when the local .FDB exists, so a server entry in it takes
        ' precedence over the embedded file.
        If System.IO.File.Exists(INIDatei) = False Then
            Zugriffsart = "EMBEDDED"
            Protokoll.WriteEntryProcedure("Datenbankzugriff soll über Embedded Database erfolgen: " & CommonAppDataFolder & "\Datenbank\" & CSProgrammName & ".FDB", 999)
        Else
            Dim INI As New INIAccess
            FBserver = INI.INIRead(INIDatei, "Database", "FBServer", "")
            DatenbankAlias = INI.INIRead(INIDatei, "Database", "DATABASEALIAS", "")
            ' PORT falls back to "3050" when the key is missing; an explicitly empty value is
            ' replaced further down.
            PortNummer = INI.INIRead(INIDatei, "Database", "PORT", "3050")

            If FBserver = "" Then
                Zugriffsart = "EMBEDDED"
                Protokoll.WriteEntryProcedure("Ini Datei gefunden - aber kein Datenbankserver hinterlegt. Datenbankzugriff erfolgt über Embedded Database", 999)
            Else
                Try
                    ' The ping waits 250 ms. A False result only warns and continues in server
                    ' mode, while an exception leads to a dialog whose OK result calls
                    ' Programm_Abbruch.
                    If My.Computer.Network.Ping(FBserver, 250) = False Then
                        Meldung = "Der FBSERVER: " & FBserver & " kann nicht angepingt werden - evtl. besteht kein Zugriff auf den Rechner." & vbNewLine & "Prüfen Sie die INI Datei." & vbNewLine & "Es wird versucht weiter zu machen..."
                        Protokoll.WriteErrorEntry("FB_Database_Connectionstring: " & Meldung)
                        MessageBox.Show(Meldung, "FBSERVER nicht erreichbar.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2, 0, False)
                    End If
                Catch ex As Exception
                    Meldung = "Der FBSERVER: " & FBserver & " kann nicht angepingt werden - evtl. besteht kein Zugriff auf den Rechner." & vbNewLine & "Prüfen Sie die INI Datei." & vbNewLine & ex.Message
                    Protokoll.WriteErrorEntry("FB_Database_Connectionstring: " & Meldung)
                    If MessageBox.Show(Meldung, "FBSERVER evtl. nicht erreichbar.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2, 0, False) = DialogResult.OK Then
                        Programm_Abbruch()
                    End If
                End Try
                ' Reached after either ping outcome, so an unreachable host still gets server
                ' settings; nothing here opens a connection.
                Zugriffsart = "SERVER"
            End If
        End If

        If Zugriffsart = "SERVER" Then
            ' Without DATABASEALIAS the program name is used as the server-side alias, which
            ' matches what the generated INI text asks to be registered on the server.
            If DatenbankAlias = "" Then
                DatenbankAlias = CSProgrammName
            End If
            ' In server mode Database holds only the alias, not a file path; Firebird resolves the
            ' alias on the server side.
            FBcsb.Database = DatenbankAlias
            FBcsb.ServerType = FirebirdSql.Data.FirebirdClient.FbServerType.Default
            FBcsb.DataSource = FBserver
            FBcsb.Pooling = False
            FBcsb.MinPoolSize = 0
            FBcsb.MaxPoolSize = 50
            Meldung = "Datenbankserver: " & FBserver & " - Alias: " & DatenbankAlias
            Protokoll.WriteEntryProcedure(Meldung, 999)
        Else
            FBcsb.Database = IO.Path.Combine(CommonAppDataFolder, "Datenbank", CSProgrammName & ".FDB")
            Try
                ' FileLen throws when the file is missing, and the empty Catch swallows that, so
                ' size logging is skipped and the existence check below reports the problem
                ' instead. A size above 500 only writes an error entry and does not stop the
                ' method.
                DateigroesseMB = BytesToMegabytes(FileLen(CommonAppDataFolder & "\Datenbank\" & CSProgrammName & ".FDB"))
                Protokoll.WriteEntry("Die Datenbankdatei hat diese Dateigröße: " & DateigroesseMB.ToString & " MB", 999)
                If DateigroesseMB > 500 Then
                    Protokoll.WriteErrorEntry("Die Datenbankdatei ist mittlerweile größer als 500MB und sollte komprimiert werden --> gegebenenfalls Allerex kontaktieren")
                End If
            Catch ex As Exception

            End Try
            FBcsb.ServerType = FirebirdSql.Data.FirebirdClient.FbServerType.Embedded
            ' Embedded mode uses localhost as DataSource, with Database holding the full path
            ' built on the line above.
            FBcsb.DataSource = "localhost"
            FBcsb.Pooling = False

            If System.IO.File.Exists(FBcsb.Database) = False Then
                Meldung = "ACHTUNG - die lokale Datenbankdatei: " & vbNewLine & FBcsb.Database & vbNewLine & " kann nicht gefunden werden!"
                MessageBox.Show(Meldung)
                Protokoll.WriteErrorEntry(Meldung)
            Else
                Meldung = "Embedded Datenbank wird verwendet: " & FBcsb.Database
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If
        End If

        ' These settings follow the branch, so user, password, dialect 3, charset, port and pool
        ' limits apply to both modes; the pool sizes repeat the server-branch values.
        FBcsb.UserID = "SYSDBA"
        FBcsb.Password = "masterkey"
        FBcsb.Dialect = 3
        FBcsb.Charset = "NONE"
        ' Example: "3051" gives port 3051. Val reads only the leading digits, so "3051x" also
        ' gives 3051, and a non-numeric value gives 0.
        If PortNummer = "" Then
            PortNummer = "3050"
        End If
        FBcsb.Port = CInt(Val(PortNummer))
        FBcsb.Role = ""
        FBcsb.ConnectionLifeTime = 30
        FBcsb.MinPoolSize = 0
        FBcsb.MaxPoolSize = 50
        FBcsb.PacketSize = 8192
        ' Both access modes load fbclient.dll as the client library.
        FBcsb.ClientLibrary = "fbclient.dll"
    End Sub

    ''' <summary>
    ''' Abschließende Arbeiten vor dem Programm verlassen
    ''' </summary>
    Public Sub Programm_beenden()
        ' Each step has its own Try with an empty Catch, so a failure in one cleanup step does not
        ' skip the later ones before End.
        Try
            ' The ComputerName parameter is cleared only while the table connection is open and
            ' the stored name equals this computer's name, compared case-insensitively, so an
            ' entry written by another computer stays in place.
            If IsNothing(FB_Tabellen) = False AndAlso FB_Tabellen.State <> ConnectionState.Closed Then
                If FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.ToUpper = My.Computer.Name.ToUpper Then
                    FBSetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
                End If
            End If

        Catch ex As Exception

        End Try

        ' The COM object cleanup runs whether or not the database step above succeeded.
        BPAPP_ComObject_loeschen(True)

        ' Protokoll stays Nothing if Protokolldatei_erstellen returned before creating it, hence
        ' the check before closing.
        If IsNothing(Protokoll) = False Then
            Try
                Protokoll.Close()
            Catch ex As Exception

            End Try
        End If

        Try
            FrmLogin.Close()
        Catch ex As Exception

        End Try

        ' After the splash screen is closed, the End statement terminates the process at once, so
        ' a caller such as StartParameterCheck never resumes after calling this method.
        Try
            FrmSplashScreen.Close()
        Catch ex As Exception

        End Try

        End
    End Sub

    ''' <summary>
    ''' Fills the shared SMTPProtokollParameter from stored parameters in the APPPARAMETER group.
    ''' Each value except the password passes through a conversion helper with a fallback ("", False
    ''' or 0), and Prio is fixed at 1.
    ''' </summary>
    Public Sub Email_ProtokollParameter_Zusammenstellen()
        SMTPProtokollParameter.AuthPassword = FBGetProgrammParameter("smtpauthpassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing)
        SMTPProtokollParameter.AuthUser = StringNOTDBNull(FBGetProgrammParameter("smtpAuthUser", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        SMTPProtokollParameter.EmailNotice_Hard_Error = BooleanNotDBnull(FBGetProgrammParameter("EmailNotice_Hard_Error", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        SMTPProtokollParameter.SMTPServer = StringNOTDBNull(FBGetProgrammParameter("smtpserver", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        ' The port is read with STRING type and converted to an integer, with 0 as the fallback.
        SMTPProtokollParameter.SMTPPort = IntegerNotDBNull(FBGetProgrammParameter("SMTPport", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), 0)
        SMTPProtokollParameter.Mailfrom = StringNOTDBNull(FBGetProgrammParameter("SMTPAbsender", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        SMTPProtokollParameter.Mailto = StringNOTDBNull(FBGetProgrammParameter("SMTPEmpfaenger", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        SMTPProtokollParameter.Prio = 1
        SMTPProtokollParameter.EnableSSL = BooleanNotDBnull(FBGetProgrammParameter("SMTPEnableSSL", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        SMTPProtokollParameter.EmailNotice_10Plus = BooleanNotDBnull(FBGetProgrammParameter("EmailNotice_10Plus", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
    End Sub

    ''' <summary>
    ''' Die Startparameter prüfen
    ''' </summary>
    Public Sub StartParameterCheck()

        Dim MyRegEx As Regex
        Dim ShowCommandLine As Boolean
        Dim ParamName As String
        Dim ParamValue As String
        Dim MyMatches As MatchCollection
        Dim MyMatch As Match

        ShowCommandLine = False

        'Parameter für den Programmstart: 
        '/?
        'maxprotokollierung
        MyRegEx = New System.Text.RegularExpressions.Regex("^/(?<name>\w+)(?:\:(?<value>.+)$|\:$|$)", RegexOptions.Compiled)
        ProgrammStartParameter = ""

        ' GetCommandLineArgs includes the executable path as the first element; it is passed over
        ' because only items starting with "/" are examined.
        For Each item As String In System.Environment.GetCommandLineArgs()

            If item.StartsWith("/") = True Then
                ' The name ends before the first colon and any text after the colon is ignored.
                ' Example: for "/maxprot:1" the colon is at index 8, so Substring(1, 7) gives
                ' "maxprot". "/:x" yields "", which matches no case.
                Dim FoundIndex As Integer = item.IndexOf(":"c)

                If FoundIndex <> -1 Then
                    'Name und Value extrahieren
                    ParamName = item.Substring(1, FoundIndex - 1)
                Else
                    'Nur einen Namen gefunden
                    ParamName = item.Substring(1)
                End If

                ' ToLower makes switches case-insensitive, and unknown names are ignored. Each
                ' mode switch overwrites ProgrammStartParameter, so with "/noauto /auto" the last
                ' one, "auto", wins.
                Select Case ParamName.ToLower
                    Case "?"
                        ShowCommandLine = True
                    Case "dbsync"
                        ProgrammStartParameter = "dbsync"
                        ' /dbsync also forces Protokollfunktion on in addition to setting the
                        ' mode.
                        Protokollfunktion = True
                    Case "noauto"
                        ProgrammStartParameter = "noauto"
                    Case "noshutdown"
                        ProgrammStartParameter = "noshutdown"
                    Case "maxprot", "maxprotokollierung"
                        ' Raises the log level to 10 without touching ProgrammStartParameter, so
                        ' it can be combined with a mode switch.
                        Protokoll_Protokollierstufe = 10
                    Case "auto"
                        ProgrammStartParameter = "auto"
                    Case "importh134"
                        ProgrammStartParameter = "importh134"

                End Select

            End If
        Next item


        ' The help text is shown only after all arguments have been processed, so other switches
        ' given together with /? are still recorded first.
        If ShowCommandLine = True Then


            Meldung = "Folgende Parameter sind möglich:" & vbNewLine

            ' The help text is chosen by the upper-cased program name; a name not listed here
            ' shows only the heading line.
            Select Case CSProgrammName.ToUpper
                Case "MINODOR"
                    Meldung &= "/MaxProt aktiviert die maximale Protokollierung dauerhaft" & vbNewLine
                Case "SHOPCONNECTFLEX6"
                    Meldung &= "/DBSync  Startet die notwendige, regelmäßige Datenbanksynchronisierung. ShopConnectFlex wird anschließend beendet." & vbNewLine
                    Meldung &= "/noAuto  deaktiviert alle Automatiken im Programm." & vbNewLine
                    Meldung &= "/MaxProt aktiviert die maximale Protokollierung dauerhaft" & vbNewLine
                    Meldung &= vbNewLine
                    Meldung &= "Der Aufruf des Programmes sieht dann beispielsweise so aus:" & vbNewLine
                    Meldung &= """" & Application.ExecutablePath & """ /DBSync"


                Case "YEASTARBP"
                    Meldung &= "/noAuto deaktiviert alle Automatiken im Programm." & vbNewLine
                    Meldung &= "/auto meldet automatisch an, macht einen Abgleich und beendet dann wieder."

                Case "SHOPCONNECTFLEXSHOPIFY"
                    Meldung &= "/DBSync  Startet die notwendige, regelmäßige Datenbanksynchronisierung. ShopConnectFlex wird anschließend beendet." & vbNewLine
                    Meldung &= "/noAuto deaktiviert alle Automatiken im Programm." & vbNewLine
                    Meldung &= vbNewLine
                    Meldung &= "Der Aufruf des Programmes sieht dann beispielsweise so aus:" & vbNewLine
                    Meldung &= """" & Application.ExecutablePath & """ /DBSync"

                Case "CYVENOIMPORT2"
                    Meldung &= "/IMPORTH134  Startet den B2B Import der Halle H134 und sortiert im Anschluß die Positionen. Wenn fertig, dann wird EI2 beendet. Die Daten müssen anderweitig per FTP geladen werden - das passiert hier nicht." & vbNewLine
                    Meldung &= vbNewLine
                    Meldung &= "Der Aufruf des Programmes sieht dann beispielsweise so aus:" & vbNewLine
                    Meldung &= """" & Application.ExecutablePath & """ /IMPORTH134"

            End Select

            MessageBox.Show(Meldung, "Mögliche Startparameter", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, 0, False)
            ' Programm_beenden ends the process, so /? never lets the program start normally.
            If IsNothing(BPapp) = False Then BPAPP_ComObject_loeschen(True)
            Programm_beenden()
        End If

    End Sub

    ''' <summary>
    ''' Datei an der Stelle anlegen, an dem sie auch ins Programmverzeichnis passt
    ''' MINODOR: Allerex\MINODOR Ordner unterhalb von ApplicationData anlegen, ebenso wie die weiteren Programm _Unterordner
    ''' Für alle anderen Programme: Allerex\Programmname
    ''' </summary>
    Public Sub Protokolldatei_erstellen()
        Dim Protokolldatei As String = "\Protokoll"
        Dim Unterordner As String

        ' CommonAppDataFolder is built in three stages: the machine-wide application data folder,
        ' a fixed subfolder, then a program-specific subfolder. Each Exit Sub below returns before
        ' Protokoll is created and before Protokollfunktion is set.
        CommonAppDataFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)


        'Wenn es den allgemeinen Applikationsordner nicht geben soll, dann kann man auch nichts machen ....
        If System.IO.Directory.Exists(CommonAppDataFolder) = False Then
            MessageBox.Show("Den allgemeinen Programmordner: " & CommonAppDataFolder & " gibt es nicht - das ist ein Windows System Ordner - hier stimmt was nicht!", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        CommonAppDataFolder = IO.Path.Combine(CommonAppDataFolder, "Allerex")

        If System.IO.Directory.Exists(CommonAppDataFolder) = False Then
            Try
                System.IO.Directory.CreateDirectory(CommonAppDataFolder)

            Catch ex As Exception
                Meldung = "Der Ordner " & CommonAppDataFolder & " kann nicht angelegt werden." & vbNewLine & ex.Message
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        End If

        ' For the one program name checked here, the subfolder is the name of the folder holding
        ' the executable, so installations in different folders get separate data folders.
        ' Example: an executable folder of C:\Prog\Kasse gives "Kasse", because InStrRev finds the
        ' last backslash at position 8 and Mid starts at 9.
        If CSProgrammName.ToUpper = "MINODOR" Then
            'Beim Minodor Installer ist das anders ...
            Unterordner = Mid(System.IO.Path.GetDirectoryName(Application.ExecutablePath), InStrRev(System.IO.Path.GetDirectoryName(Application.ExecutablePath), IO.Path.DirectorySeparatorChar) + 1)
            ' When IsIde is True, the program name is used instead of the executable's folder
            ' name.
            If IsIde() = True Then
                CommonAppDataFolder = IO.Path.Combine(CommonAppDataFolder, CSProgrammName)
            Else
                CommonAppDataFolder = IO.Path.Combine(CommonAppDataFolder, Unterordner)
            End If
        Else
            CommonAppDataFolder = IO.Path.Combine(CommonAppDataFolder, CSProgrammName)
        End If

        If System.IO.Directory.Exists(CommonAppDataFolder) = False Then
            Try
                System.IO.Directory.CreateDirectory(CommonAppDataFolder)

            Catch ex As Exception
                Meldung = "Der Ordner " & CommonAppDataFolder & " kann nicht angelegt werden." & vbNewLine & ex.Message
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' Now.ToString contains ":" and, depending on culture, "/", neither usable inside a file
        ' name, so both are replaced by "-"; for example, a time part "14:05:09" becomes
        ' "14-05-09". The leading backslash joins the name directly onto the Protokoll folder,
        ' giving ...\Protokoll\Protokoll <timestamp>.txt.
        Protokolldatei &= " " & Now.ToString & ".txt"
        Protokolldatei = Replacestr(Protokolldatei, ":", "-")
        Protokolldatei = Replacestr(Protokolldatei, "/", "-")

        'Unterordner Protokoll anlegen
        If IO.Directory.Exists(CommonAppDataFolder & "\Protokoll") = False Then
            ' The Protokoll subfolder has to exist before its path is handed to Protokolldatei on
            ' the next step.
            IO.Directory.CreateDirectory(CommonAppDataFolder & "\Protokoll")
        End If

        Protokoll = New Protokolldatei(CommonAppDataFolder & "\Protokoll" & Protokolldatei)
        ' Logging is switched on only once the log object exists, so earlier failures in this
        ' method leave it unchanged.
        Protokollfunktion = True

        Meldung = "Das Programm wurde gestartet." & vbNewLine & "Die Startparameter waren: " & vbNewLine & System.Environment.CommandLine
        ' The first entries record the full command line and the program version, before the
        ' system information is added.
        Protokoll.WriteEntry(Meldung, 999)
        Protokoll.WriteEntry("Programmversion: " & GetProgrammversion(True) & " (" & (4509001).ToString & ")", 999)

        DeleteFilesAfterXDays(CommonAppDataFolder & "\Protokoll", 10, "TXT")

        'Systeminfo in Protokolldatei aufzeichnen
        SysInfo_in_Protokoll()

    End Sub

    ''' <summary>
    ''' For the two program names listed, creates TEMP_ARTIKEL under CommonAppDataFolder and calls
    ''' Tempordner_Leeren for it, while every other program gets TempOrdner_Artikel = "". The match
    ''' is case-sensitive, unlike the ToUpper comparisons elsewhere in this module, so the name must
    ''' match exactly as written.
    ''' </summary>
    Public Sub Tempordner_Initialisieren()

        Select Case CSProgrammName
            Case "ShopConnectFlex6", "ShopConnectFlexShopify"
                'Unterordner TEMP_ARTIKEL anlegen
                TempOrdner_Artikel = CommonAppDataFolder & "\TEMP_ARTIKEL"
                ' A failure to create the folder is swallowed, and Tempordner_Leeren is still
                ' called with the folder name.
                If IO.Directory.Exists(TempOrdner_Artikel) = False Then
                    Try
                        IO.Directory.CreateDirectory(TempOrdner_Artikel)
                    Catch ex As Exception

                    End Try
                End If
                Tempordner_Leeren("TEMP_ARTIKEL")

            Case Else

                TempOrdner_Artikel = ""

        End Select

    End Sub


End Module
