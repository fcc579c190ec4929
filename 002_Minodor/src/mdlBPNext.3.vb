' Helpers around the BPapp automation object and the local registry. They count article variants,
' sales prices and discount groups, list client numbers, read and write "KEY:value" lines in memo
' text, detect the installed program's version and server address, run an expiry check and
' normalize bank codes. The methods share module-level state rather than passing values: Meldung
' is a scratch buffer for log text, BPArtikel is the article table, and BPVersion_Registry fills
' BPProgrammversion, BPProgrammversionHauptnummer and BPProgrammversionBuildNummer. BPMeldfenster
' later puts BPProgrammversion into its hint text, so the version lookup should run first.
Partial Module mdlBPNext

    ''' <summary>
    ''' Returns the number of article variants and also stores it in the module field
    ''' BPAnzahl_freigeschalteter_Artikelvarianten. The field is reset to 0 first, so a failed
    ''' lookup never leaves a count from an earlier call.
    ''' </summary>
    Public Function BPAnzahl_Varianten() As Integer
        BPAnzahl_freigeschalteter_Artikelvarianten = 0
        Try
            BPSpecialObjectsoAppObject = BPapp.GetSpecialObject(WelbeVex.SpecialObjects.soAppObject)
            BPAnzahl_freigeschalteter_Artikelvarianten = BPSpecialObjectsoAppObject.GetAppVar(WelbeVex.AppVariablen.avArtvar)
        Catch ex As System.Exception
            ' Fallback probe: each field ArtAusPVar1 to ArtAusPVar30 of BPArtikel that can be read
            ' adds one, so the result lies between 0 and 30. The loop does not stop at the first
            ' field that fails.
            Protokoll.WriteEntryProcedure("Die Anzahl an Artikelvarianten konnte über die internen Funktionen nicht ermittelt werden - nun wird iterativ geprüft.", 999)
            For i = 1 To 30
                Try
                    ' The converted value is discarded. The read only tests whether the field
                    ' exists, and an exception means it does not.
                    StringNOTDBNull(BPArtikel.Fields("ArtAusPVar" & i.ToString).Value, "")
                    BPAnzahl_freigeschalteter_Artikelvarianten += 1
                Catch ex2 As System.Exception
                    Meldung = "auf die " & i.ToString & ". Variante konnte nicht mehr zugegriffen werden - somit sind es: " & BPAnzahl_freigeschalteter_Artikelvarianten.ToString & " Artikelvarianten."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                End Try
            Next
        End Try
        Return BPAnzahl_freigeschalteter_Artikelvarianten
    End Function

    ''' <summary>
    ''' The "VKS" entry of DataSetInfos holds one more than the number of sales prices. A missing or
    ''' DBNull entry converts to 0 and gives -1, while an exception gives 2.
    ''' </summary>
    Public Function BPAnzahl_Verkaufspreise() As Integer
        Try
            Return IntegerNotDBNull(BPapp.DataSetInfos.Values("VKS"), 0) - 1
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPAnzahl_Verkaufspreise: Fehler beim Auslesen der Anzahl der Verkaufspreise: " & ex.Message)
            Return 2
        End Try
    End Function

    ''' <summary>
    ''' Same scheme as BPAnzahl_Verkaufspreise with the "RAB" entry, but an exception gives 0. A
    ''' missing or DBNull entry gives -1.
    ''' </summary>
    Public Function BPAnzahl_Rabattgruppen() As Integer
        Try
            Return IntegerNotDBNull(BPapp.DataSetInfos.Values("RAB"), 0) - 1
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPAnzahl_Rabattgruppen: Fehler beim Auslesen der Anzahl der Rabattgruppen: " & ex.Message)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Builds a comma-separated list that starts with EigenerMandant and continues with every other
    ''' MandNr from BPapp.MandList in list order. Example: own "2" and list 1,2,3 give "2,1,3". The
    ''' own number is included even when it is not in the list.
    ''' </summary>
    Public Function BPMandanten_Auflisten(ByVal EigenerMandant As String) As String
        Dim MandantenListe As WelbeVex.AutoDataSet
        Dim Ergebnis As String
        MandantenListe = BPapp.MandList
        Ergebnis = EigenerMandant & ","

        ' Rewind before walking the set, so the loop covers every row from the first one onward.
        MandantenListe.First()
        While Not MandantenListe.Eof
            If Not (MandantenListe.Fields("MandNr").Text = EigenerMandant) Then
                Ergebnis = Ergebnis & MandantenListe.Fields("MandNr").Text & ","

            End If
            MandantenListe.Next()
        End While
        ' The COM wrapper is released only after the loop has finished reading it. Any error from
        ' the release is ignored so that the list is still returned.
        If Not IsNothing(MandantenListe) Then
            Try
                Runtime.InteropServices.Marshal.ReleaseComObject(MandantenListe)
            Catch ex As Exception

            End Try
        End If
        ' Removes the trailing comma. The string is never empty here, because it always starts
        ' with EigenerMandant followed by ",".
        Ergebnis = Ergebnis.Substring(0, Ergebnis.Length - 1)
        Return Ergebnis

    End Function

    Public Function BPNachricht_Senden(ByVal Nachrichtentext As String) As Boolean
        Return True

    End Function

    Public Sub BPNachricht_einblenden()

    End Sub
    ''' <summary>
    ''' Enriches and logs a message but shows nothing. Text containing "ÜBER COM" (matched in any
    ''' case) gets a hint about competing COM sessions and goes to the error log. Text containing
    ''' "Dokument wird geladen" (matched case-sensitively) is not logged. All other text is logged
    ''' as a normal entry.
    ''' </summary>
    Private Sub BPMeldfenster(ByVal Fehlermeldung As String, ByVal Buttons As Object, ByRef BtnResult As Integer)

        Meldung = Trim(Fehlermeldung)

        If InStr(Meldung.ToUpper, "ÜBER COM") > 0 Then
            Meldung = Meldung & vbNewLine
            Meldung = Meldung & "Der Fehler ist wahrscheinlich darauf zurückzuführen, dass eine weitere COM Anwendung aktuell den Zugriff auf die Datenbank sperrt." & vbNewLine
            Meldung = Meldung & "Wenn Sie sicher sind, dass ausser dieser Anwendung keine weiteren COM Anwendungen arbeiten, dann beenden Sie diese Anwendung hier und prüfen " & vbNewLine
            ' BPProgrammversion comes from BPVersion_Registry, and it is empty if that function
            ' has not run yet.
            Meldung = Meldung & "mit der 'Serverkonfiguration' vom " & BPProgrammversion & " ob nicht evtl. COM Benutzer noch angemeldet sind, die Sie dann trennen müssen."

            Protokoll.WriteErrorEntry("BPMeldfenster: " & Meldung)
        Else

            If Not (InStr(Meldung, "Dokument wird geladen") = 0) Then

            Else

                Protokoll.WriteEntry("BPMeldFenster: " & Meldung, 999)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads the value for Key from memo text made of lines like "KEY:value". The match ignores
    ''' case, and the value comes back trimmed and in upper case. It returns "" for Nothing or empty
    ''' memo text, or when the key is absent.
    ''' </summary>
    Public Function BPMEMOWERTlesen(ByVal Memo As String, ByVal Key As String) As String
        Dim Res As String

        If IsNothing(Memo) Then
            Return ""
        End If
        If Memo = "" Then
            Return ""
        End If

        Memo = UCase(Memo)
        Key = UCase(Key)

        ' Putting CRLF in front of both the memo and the key makes the key match only at the start
        ' of a line, so "XFARBE:" cannot match "FARBE". The two extra characters shift the
        ' position back onto the memo. Example: in "A:1<CRLF>FARBE: rot", Pos is 6, which is where
        ' FARBE starts in the memo itself.
        Dim Pos As Integer = InStr(Chr(13) & Chr(10) & Memo, Chr(13) & Chr(10) & Key & ":")

        If Pos = 0 Then
            Return ""
        End If


        ' Pos plus the key length plus one skips the key and its colon. In the example, 6 + 5 + 1
        ' = 12 starts at " ROT".
        Res = (Mid(Memo, Pos + Len(Key) + 1))
        Pos = InStr(Res, Chr(13) & Chr(10))

        ' The last line may have no CRLF after it, so the value then runs to the end of the text.
        If Pos = 0 Then Pos = Len(Res) + 1

        Res = Left(Res, Pos - 1)
        Res = Trim(Res)

        Return Res

    End Function

    ''' <summary>
    ''' Sets Key to Wert in memo text and returns the new text. Apart from the empty case, the whole
    ''' result comes back in upper case, because the memo is upper-cased before it is searched. An
    ''' empty memo (or Nothing, which VB compares as equal to "") gives a single line with the key
    ''' as it was passed in.
    ''' </summary>
    Public Function BPMemoWertSchreiben(ByVal memo As String, ByVal key As String, ByVal Wert As String) As String
        Dim z1, z2, Res As String
        Dim pos As Integer
        Dim pos2 As Integer

        If memo = "" Then
            Res = key & ":" & Wert & Chr(13) & Chr(10)
            Return Res
        End If

        memo = UCase(memo)
        key = UCase(key)

        ' Uses the same line-start CRLF search as BPMEMOWERTlesen, so Pos is the position of the
        ' key in the memo.
        pos = InStr(Chr(13) & Chr(10) & memo, Chr(13) & Chr(10) & key & ":")

        If pos = 0 Then
            ' A missing key is appended directly after the existing text with no separator added.
            ' The memo therefore needs to end with CRLF for the new entry to start on its own
            ' line.
            Return memo & key & ":" & Wert & Chr(13) & Chr(10)
        Else
            ' z1 keeps everything up to and including the colon, and z2 is the old value plus the
            ' rest of the text. Example: "A:1<CRLF>FARBE: ROT<CRLF>X:2" with Pos 6 gives z1
            ' "A:1<CRLF>FARBE:" and z2 " ROT<CRLF>X:2".
            z1 = Left(memo, pos + Len(key))
            z2 = Mid(memo, pos + Len(key) + 1)
            pos2 = InStr(z2, Chr(13) & Chr(10))

            If pos2 = 0 Then
                z2 = ""

            Else
                ' Drops the old value and its CRLF, leaving the following lines, which in the
                ' example is "X:2".
                z2 = Mid(z2, pos2 + 2)

            End If

            Return z1 & Wert & vbCrLf & z2

        End If

    End Function

    ''' <summary>
    ''' Finds the program executable through the "Programmpfad" registry value and reads its file
    ''' version. It tries four keys in order: the native key, its Wow6432Node twin, and the two DEMO
    ''' variants, which are only tried while no build number has been found. It returns
    ''' "&lt;name&gt; &lt;FileVersion&gt;|&lt;build&gt;", or a "0|0" text when nothing is found.
    ''' </summary>
    Public Function BPVersion_Registry() As String
        Dim BPVersion As String
        Dim Buildnummer As Integer

        Dim RegKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\microtech\Buero Plus\NexT\"
        Dim RegValue As String
        Try
            ' A missing key or value yields Nothing, and any other registry error is also treated
            ' as "not found".
            RegValue = My.Computer.Registry.GetValue(RegKey, "Programmpfad", Nothing)
        Catch ex As Exception
            RegValue = Nothing
        End Try

        Dim Topkontorprogrammversion As Integer = 0
        If Not IsNothing(RegValue) Then
            If System.IO.File.Exists(RegValue) Then
                Dim BPVer As FileVersionInfo = FileVersionInfo.GetVersionInfo(RegValue)
                Dim z As String
                z = "0"
                ' The build number is the last of the four version parts, checked in this order,
                ' that exceeds 3000, so the build part wins over the others. Example: 2.0.4512.7
                ' gives z "4512". If no part exceeds 3000, z stays "0", which counts as not found.
                If BPVer.FilePrivatePart > 3000 Then z = BPVer.FilePrivatePart
                If BPVer.FileMinorPart > 3000 Then z = BPVer.FileMinorPart
                If BPVer.FileMajorPart > 3000 Then z = BPVer.FileMajorPart
                If BPVer.FileBuildPart > 3000 Then z = BPVer.FileBuildPart
                BPVersion = "Büroplus NexT " & New String(BPVer.FileVersion.ToCharArray) & "|" & z
                BPProgrammversionHauptnummer = BPVer.FileMajorPart
                Buildnummer = CInt(z)
                BPProgrammversionBuildNummer = Buildnummer
                Meldung = RegKey & " in Registry gefunden." & BPVersion
                Protokoll.WriteEntry("BPVersion_Registry: " & Meldung, 999)

            Else
                ' The path exists in the registry but the file does not. The build then stays 0,
                ' so the DEMO keys are still tried below.
                BPVersion = "Büroplus NexT 0|0"
                BPProgrammversionHauptnummer = 0
                Buildnummer = 0
                Meldung = RegKey & " in Registry zwar gefunden - er verweist aber auf die nicht vorhandene Datei: " & RegValue & BPVersion
                Protokoll.WriteEntry("BPVersion_Registry: " & Meldung, 999)
            End If


        Else

            RegKey = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\microtech\Buero Plus\NexT\"
            Try
                RegValue = My.Computer.Registry.GetValue(RegKey, "Programmpfad", Nothing)
            Catch ex As Exception
                RegValue = Nothing
            End Try

            If Not IsNothing(RegValue) Then
                If System.IO.File.Exists(RegValue) Then
                    Dim BPVer As FileVersionInfo = FileVersionInfo.GetVersionInfo(RegValue)
                    Dim z As String
                    z = "0"
                    If BPVer.FilePrivatePart > 3000 Then z = BPVer.FilePrivatePart
                    If BPVer.FileMinorPart > 3000 Then z = BPVer.FileMinorPart
                    If BPVer.FileMajorPart > 3000 Then z = BPVer.FileMajorPart
                    If BPVer.FileBuildPart > 3000 Then z = BPVer.FileBuildPart
                    BPVersion = "Büroplus NexT " & New String(BPVer.FileVersion.ToCharArray) & "|" & z
                    Buildnummer = CInt(z)
                    BPProgrammversionBuildNummer = Buildnummer
                    BPProgrammversionHauptnummer = BPVer.FileMajorPart
                    Meldung = RegKey & " in Registry gefunden." & BPVersion
                    Protokoll.WriteEntry("BPVersion_Registry: " & Meldung, 999)

                Else
                    BPVersion = "Büroplus NexT 0|0"
                    BPProgrammversionHauptnummer = 0
                    Buildnummer = 0
                    Meldung = RegKey & " in Registry zwar gefunden - er verweist aber auf die nicht vorhandene Datei: " & RegValue & BPVersion
                    Protokoll.WriteEntry("BPVersion_Registry: " & Meldung, 999)
                End If

            Else
                BPVersion = "Büroplus NexT 0|0"
                BPProgrammversionHauptnummer = 0
                Buildnummer = 0
            End If
        End If

        ' The DEMO installation is looked up only if neither regular key produced a build above
        ' 3000.
        If Buildnummer = 0 Then
            RegKey = "HKEY_LOCAL_MACHINE\SOFTWARE\microtech (DEMO)\Buero Plus\NexT\"
            Try
                RegValue = My.Computer.Registry.GetValue(RegKey, "Programmpfad", Nothing)
            Catch ex As Exception
                RegValue = Nothing
            End Try


            If Not IsNothing(RegValue) Then


                If System.IO.File.Exists(RegValue) Then

                    Dim BPVer As FileVersionInfo = FileVersionInfo.GetVersionInfo(RegValue)
                    Dim z As String
                    z = "0"
                    If BPVer.FilePrivatePart > 3000 Then z = BPVer.FilePrivatePart
                    If BPVer.FileMinorPart > 3000 Then z = BPVer.FileMinorPart
                    If BPVer.FileMajorPart > 3000 Then z = BPVer.FileMajorPart
                    If BPVer.FileBuildPart > 3000 Then z = BPVer.FileBuildPart
                    BPVersion = "Büroplus NexT " & New String(BPVer.FileVersion.ToCharArray) & "|" & z
                    BPProgrammversionHauptnummer = BPVer.FileMajorPart

                    Buildnummer = CInt(z)
                    BPProgrammversionBuildNummer = Buildnummer
                    Meldung = RegKey & " in Registry gefunden." & BPVersion
                    Protokoll.WriteEntry("BPVersion_Registry (DEMO): " & Meldung, 999)

                Else
                    BPVersion = "Büroplus NexT 0|0"
                    BPProgrammversionHauptnummer = 0
                    Buildnummer = 0
                    Meldung = RegKey & " in Registry zwar gefunden - er verweist aber auf die nicht vorhandene Datei: " & RegValue & BPVersion
                    Protokoll.WriteEntry("BPVersion_Registry (DEMO): " & Meldung, 999)
                End If


            Else
                RegKey = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\microtech (DEMO)\Buero Plus\NexT\"
                Try
                    RegValue = My.Computer.Registry.GetValue(RegKey, "Programmpfad", Nothing)
                Catch ex As Exception
                    RegValue = Nothing
                End Try

                If Not IsNothing(RegValue) Then
                    If System.IO.File.Exists(RegValue) Then

                        Dim BPVer As FileVersionInfo = FileVersionInfo.GetVersionInfo(RegValue)
                        Dim z As String
                        z = "0"
                        If BPVer.FilePrivatePart > 3000 Then z = BPVer.FilePrivatePart
                        If BPVer.FileMinorPart > 3000 Then z = BPVer.FileMinorPart
                        If BPVer.FileMajorPart > 3000 Then z = BPVer.FileMajorPart
                        If BPVer.FileBuildPart > 3000 Then z = BPVer.FileBuildPart
                        BPVersion = "Büroplus NexT " & New String(BPVer.FileVersion.ToCharArray) & "|" & z
                        Buildnummer = CInt(z)
                        BPProgrammversionBuildNummer = Buildnummer
                        BPProgrammversionHauptnummer = BPVer.FileMajorPart
                        Meldung = RegKey & " in Registry gefunden." & BPVersion
                        Protokoll.WriteEntry("BPVersion_Registry (DEMO): " & Meldung, 999)

                    Else
                        BPVersion = "Büroplus NexT 0|0"
                        BPProgrammversionHauptnummer = 0
                        Buildnummer = 0
                        Meldung = RegKey & " in Registry zwar gefunden - er verweist aber auf die nicht vorhandene Datei: " & RegValue & BPVersion
                        Protokoll.WriteEntry("BPVersion_Registry (DEMO): " & Meldung, 999)
                    End If


                Else

                    BPVersion = "Büroplus NexT 0|0"
                    BPProgrammversionHauptnummer = 0
                    Buildnummer = 0
                End If
            End If
        End If

        ' Topkontorprogrammversion is still 0 as set above, so any nonzero build takes the second
        ' branch and returns without the combined log message.
        If Buildnummer > 0 AndAlso Buildnummer >= Topkontorprogrammversion Then
            If Topkontorprogrammversion > 0 Then


                Meldung = "Sowohl Büro+ wurde mit der Version: " & Buildnummer.ToString & " als auch Topkontor ERP mit der Version: " & Topkontorprogrammversion.ToString & " gefunden. Büro+ Anmeldung wird verwendet."
                Protokoll.WriteEntry("BPVersion_Registry: " & Meldung, 999)
                BPProgrammversion = "büro+"
                Return BPVersion


            Else

                BPProgrammversion = "büro+"
                Return BPVersion

            End If


        Else

            ' A build of 0 means no executable was found under any key. The error log then lists
            ' the keys that were searched, and the same program identifier is still set.
            If Buildnummer = 0 And Topkontorprogrammversion = 0 Then


                Meldung = "Weder büro+ noch Topkontor ERP gefunden. In folgenden Registry Schlüsseln wird nach den Programmen geprüft:" & vbNewLine
                Meldung = Meldung & "HKEY_LOCAL_MACHINE\SOFTWARE\microtech\Buero Plus\NexT\" & vbNewLine

                Meldung = Meldung & "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\microtech\Buero Plus\NexT\" & vbNewLine

                Meldung = Meldung & "HKEY_LOCAL_MACHINE\SOFTWARE\microtech (DEMO)\Buero Plus\NexT\" & vbNewLine

                Meldung = Meldung & "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\microtech (DEMO)\Buero Plus\NexT\" & vbNewLine

                Meldung = Meldung & "HKEY_LOCAL_MACHINE\SOFTWARE\BlueSolution\TopKontor ERP\Buero Plus\NexT\" & vbNewLine
                Meldung = Meldung & "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\BlueSolution\TopKontor ERP\Buero Plus\NexT\" & vbNewLine

                Protokoll.WriteErrorEntry("BPVersion_Registry: " & Meldung)

            End If
            BPProgrammversion = "büro+"
            Return BPVersion

        End If

    End Function

    Public Function BPGetServerIP_Registry() As String

        Dim ServerName As String = ""

        Dim RegKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\microtech\Buero Plus\NexT\Serveranbindung\"
        Dim RegValueMicrotech As String
        Try
            RegValueMicrotech = My.Computer.Registry.GetValue(RegKey, "Name", Nothing)
        Catch ex As Exception
            RegValueMicrotech = Nothing
        End Try

        ' The native key is preferred and the Wow6432Node twin is only a fallback. The same order
        ' is used for the second key pair.
        If IsNothing(RegValueMicrotech) Then

            RegKey = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\microtech\Buero Plus\NexT\Serveranbindung\"
            Try
                RegValueMicrotech = My.Computer.Registry.GetValue(RegKey, "Name", Nothing)
            Catch ex As Exception
                RegValueMicrotech = Nothing
            End Try

        End If

        RegKey = "HKEY_LOCAL_MACHINE\SOFTWARE\BlueSolution\TopKontor ERP\Buero Plus\NexT\Serveranbindung\"
        Dim RegValueTopKontor As String
        Try
            RegValueTopKontor = My.Computer.Registry.GetValue(RegKey, "Name", Nothing)
        Catch ex As Exception
            RegValueTopKontor = Nothing
        End Try


        If IsNothing(RegValueTopKontor) Then

            RegKey = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\BlueSolution\TopKontor ERP\Buero Plus\NexT\Serveranbindung\"
            Try
                RegValueTopKontor = My.Computer.Registry.GetValue(RegKey, "Name", Nothing)
            Catch ex As Exception
                RegValueTopKontor = Nothing
            End Try
        End If


        If IsNothing(RegValueMicrotech) And IsNothing(RegValueTopKontor) Then

            'nichts vorhanden!

            Return ""

        Else
            ' When both key pairs hold a name, the first pair wins and the second is ignored.
            If Not IsNothing(RegValueMicrotech) Then


                If InStr(RegValueMicrotech, "@") > 0 Then
                    Return Mid(RegValueMicrotech, InStr(RegValueMicrotech, "@") + 1)
                Else
                    Return "127.0.0.1"
                End If
            Else
                If Not IsNothing(RegValueTopKontor) Then

                    If InStr(RegValueTopKontor, "@") > 0 Then
                        Return Mid(RegValueTopKontor, InStr(RegValueTopKontor, "@") + 1)
                    Else
                        Return "127.0.0.1"
                    End If
                End If
            End If
        End If

        Return ServerName

    End Function


    ''' <summary>
    ''' Returns False once the current time is more than one day past Prüfdatum. Except for the
    ''' program name YEASTARBP, it also returns False when the article data already contains changes
    ''' made after that day.
    ''' </summary>
    Public Function CheckAblaufdatum(ByVal Prüfdatum As DateTime) As Boolean

        If Now > DateAdd(DateInterval.Day, 1, Prüfdatum) Then
            MessageBox.Show("Diese Programmversion ist zu alt - bitte besorgen Sie sich die neueste Version.", "Version zu alt", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1, CType(0, System.Windows.Forms.MessageBoxOptions), False)
            Return False
        End If

        Select Case CSProgrammName.ToUpper
            Case "YEASTARBP"
                Return True
            Case Else
                Try
                    ' Exceptions from initialization are swallowed, so a table that failed to
                    ' initialize is still used by the steps below.
                    If Not BPArtikel_Initialisieren(False) Then
                        MessageBox.Show("Es gab einen Fehler die Tabelle ARTIKEL zu initialisieren - hier wird abgebrochen.")
                        Return False
                    End If
                Catch ex As Exception
                End Try
                ' The range query below depends on the LtzAend index, so the check stops early if
                ' that index is not enabled.
                If Not BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "LtzAend") Then
                    MessageBox.Show("Der Index für die 'Letzte Datensatzänderung' in der Tabelle 'ARTIKEL' fehlt. Bitte setzen Sie den entsprechenden Haken laut Anleitung im DBManager von büro+")
                    Return False
                End If
                ' Any existing range is cleared so that the new bounds replace it instead of
                ' combining with an old filter.
                If BPArtikel.IsRanged Then
                    BPArtikel.CancelRange()
                End If
                BPArtikel.First()
                ' The range is built on the LtzAend index, from Prüfdatum plus one day up to
                ' Prüfdatum plus one year. Example: with a check date of day D, the range covers
                ' D+1 to D plus one year.
                BPArtikel.Indices("LtzAend").Select()
                BPArtikel.SetRangeStart()
                BPArtikel.Fields("LtzAend").AsDateTime = DateAdd(DateInterval.Day, 1, Prüfdatum)
                BPArtikel.SetRangeEnd()
                BPArtikel.Fields("LtzAend").AsDateTime = DateAdd(DateInterval.Year, 1, Prüfdatum)
                BPArtikel.ApplyRange()
                ' More than one article changed inside that window makes the check fail. A single
                ' changed article is tolerated.
                If BPArtikel.RecordCount > 1 Then
                    BPArtikel.CancelRange()
                    MessageBox.Show("Diese Programmversion ist zu alt - bitte besorgen Sie sich die neueste Version. (Fehler 1902)", "Version zu alt", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information, System.Windows.Forms.MessageBoxDefaultButton.Button1, CType(0, System.Windows.Forms.MessageBoxOptions), False)
                    Return False
                End If
                ' The range is removed on the success path as well, so BPArtikel is left
                ' unfiltered for later callers.
                BPArtikel.CancelRange()
                Return True

        End Select


    End Function

    ''' <summary>
    ''' Normalizes a bank code. It upper-cases the text, turns characters outside the BLZ field's
    ''' ValidChars into spaces, removes all spaces, and cuts the result to 15 characters.
    ''' </summary>
    Public Function BPBLZAnpassen(ByVal BLZ As String) As String
        Dim tmp As String
        BLZ = UCase(BLZ)

        ' ValidChars is read from the field info once and cached in the module field. This
        ' requires BPAdressen_BnkVb to be open on the first call.
        If BPValidChars_Adressen_BnkVb_BLZ = "" Then
            BPValidChars_Adressen_BnkVb_BLZ = BPAdressen_BnkVb.Fields("BLZ").FieldInfo.ValidChars

        End If

        ' Replacing a character with a space keeps the length the same, so the positions the loop
        ' has not reached yet stay aligned. Replace changes every occurrence of that character at
        ' once.
        For i = 1 To Len(BLZ)

            tmp = Mid(BLZ, i, 1)
            If InStr(BPValidChars_Adressen_BnkVb_BLZ, tmp) = 0 Then

                BLZ = BLZ.Replace(tmp, " ")
            End If
        Next

        ' Spaces are removed even when they are valid characters. Example: "de-12 34", with "-"
        ' invalid, becomes "DE 12 34" and then "DE1234".
        BLZ = Replacestr(BLZ, " ", "")

        BLZ = Left(BLZ, 15)
        Return BLZ

    End Function
End Module
