' Allgemeine Hilfsfunktionen und globale Werte des Programms (Protokoll, Meldung, NULL-sichere Umwandlungen, Dateien, Mailversand).
Imports System.IO

Module mdlAllgemein

    ''' <summary>
    ''' Shared scratch text. Several procedures here overwrite it before logging or showing it, so
    ''' it only holds the last message built.
    ''' </summary>
    Public Meldung As String = ""
    ''' <summary>
    ''' Every write to Protokoll in this module first checks it with IsNothing, so these helpers
    ''' also work before the log is set up.
    ''' </summary>
    Public Protokoll As Protokolldatei
    ''' <summary>
    ''' Base folder for Tempordner_Leeren and Protokollordneröffnen. While it is empty, Path.Combine
    ''' returns just the subfolder name, which is a path relative to the working directory.
    ''' </summary>
    Public CommonAppDataFolder As String = ""
    Public Protokollfunktion As Boolean = False
    ' 0 = nur Einträge der Stufen 999/987, 10 = maximale Protokollierung (/maxprot).
    Public Protokoll_Protokollierstufe As Integer = 0
    Public Protokoll_LetzterEintrag As String = ""
    Public Protokoll_AktuellerProtokollDateiname As String = ""
    Public SMTPProtokollParameter As SMTPParameterStruktur
    Public SMTPProtokollParameter_EmailNoticeCounter As Integer = 0

    ''' <summary>
    ''' Mirrors the server, sender, recipient, priority, credential, port and SSL parameters of
    ''' SendSMTPeMail. The two EmailNotice flags have no counterpart there.
    ''' </summary>
    Public Structure SMTPParameterStruktur
        Public SMTPServer As String
        Public SMTPPort As Integer
        Public AuthUser As String
        Public AuthPassword As String
        Public Mailfrom As String
        Public Mailto As String
        Public Prio As Integer
        Public EnableSSL As Boolean
        Public EmailNotice_Hard_Error As Boolean
        Public EmailNotice_10Plus As Boolean
    End Structure

    ' Protokollstufen: ein Eintrag mit Stufe 1..10 wird geschrieben, wenn er <= Protokoll_Protokollierstufe ist; 999 immer.
    Public Enum eLogLevel
        NoLogging = 0
        Debug = 5
        Trace = 10
    End Enum

    Public Enum ProtkollTraceLevel
        Info = 1
        Debug = 5
    End Enum

    Public Enum LogEntryType
        NOTICE = 5
    End Enum

    Public Enum enmProtokoll
        Warning = 1
    End Enum

    ''' <summary>
    ''' Warning and Errordesc both have the value 1, so comparisons and Select Case cannot tell them
    ''' apart.
    ''' </summary>
    Public Enum eTypeOfEntry
        Warning = 1
        Errordesc = 1
    End Enum

    Public Class Logdatei
        Public Enum Error_Typen
            Only_Log = 999
        End Enum
    End Class

    Public Enum enmFB_Value_Type
        [STRING] = 0
        [INTEGER] = 1
        [DOUBLE] = 2
        [BOOLEAN] = 3
        [DATE] = 4
    End Enum

    Public Enum BGWProgressArt
        FORTSCHRITTSANZEIGE
        MELDUNG
        FEHLER
        PROTOKOLLMELDUNG
        TEXTMELDUNG
    End Enum

    ' Eine Structure: ReportProgress übergibt so eine Kopie, die der Hintergrundthread nicht mehr verändert.
    Public Structure BGWProgress
        Public Art As BGWProgressArt
        Public Counter As Long
        Public Rekordanzahl As Long
        Public Meldung As String
        Public Labeltext As String
    End Structure

    Public Enum Ampel
        GRUEN
        GELB
        ROT
    End Enum

    ''' <summary>
    ''' True only while a debugger is attached. A build started from the IDE without debugging
    ''' returns False.
    ''' </summary>
    Public Function IsIde() As Boolean
        Return Debugger.IsAttached
    End Function

    ''' <summary>
    ''' Central null handling: Nothing and DBNull.Value both return the default. Any other value
    ''' goes through ToString, so 0 becomes "0", not the default.
    ''' </summary>
    Public Function StringNOTDBNull(ByVal Wert As Object, ByVal Standardwert As String) As String
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Standardwert
        Return Wert.ToString
    End Function

    Public Function StringNotNothing(ByVal Wert As Object, ByVal Standardwert As String) As String
        Return StringNOTDBNull(Wert, Standardwert)
    End Function

    ''' <summary>
    ''' The converters below share one pattern. Nothing and DBNull give the default, and a value the
    ''' VB conversion rejects, such as "abc" or "3000000000" (overflow), is caught and also gives
    ''' the default. CInt rounds half to even, so 2.5 gives 2 and 3.5 gives 4.
    ''' </summary>
    Public Function IntegerNotDBNull(ByVal Wert As Object, ByVal Standardwert As Integer) As Integer
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Standardwert
        Try
            Return CInt(Wert)
        Catch ex As Exception
            Return Standardwert
        End Try
    End Function

    Public Function LongNotDBNull(ByVal Wert As Object, ByVal Standardwert As Long) As Long
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Standardwert
        Try
            Return CLng(Wert)
        Catch ex As Exception
            Return Standardwert
        End Try
    End Function

    ''' <summary>
    ''' CBool accepts "True", "False" and numbers, where 0 is False and any other number is True. A
    ''' string such as "ja" throws and gives the default.
    ''' </summary>
    Public Function BooleanNotDBnull(ByVal Wert As Object, ByVal Standardwert As Boolean) As Boolean
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Standardwert
        Try
            Return CBool(Wert)
        Catch ex As Exception
            Return Standardwert
        End Try
    End Function

    ''' <summary>
    ''' CDate parses strings with the current culture, so "05.06.2024" is 5 June under German
    ''' settings.
    ''' </summary>
    Public Function DateNOTDBNull(ByVal Wert As Object, ByVal Standardwert As Date) As Date
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Standardwert
        Try
            Return CDate(Wert)
        Catch ex As Exception
            Return Standardwert
        End Try
    End Function

    Public Function DoubleNOTDBNull(ByVal Wert As Object, ByVal Standardwert As Double) As Double
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Standardwert
        Try
            Return CDbl(Wert)
        Catch ex As Exception
            Return Standardwert
        End Try
    End Function

    ''' <summary>
    ''' The guards cover the inputs String.Replace rejects: a Nothing text returns "", and an empty
    ''' search text returns the text unchanged. A Nothing replacement deletes the matches. Matching
    ''' is ordinal and case-sensitive.
    ''' </summary>
    Public Function Replacestr(ByVal Text As String, ByVal Suchtext As String, ByVal Ersatz As String) As String
        If Text Is Nothing Then Return ""
        If String.IsNullOrEmpty(Suchtext) Then Return Text
        Return Text.Replace(Suchtext, If(Ersatz, ""))
    End Function

    Public Sub DeleteFilesAfterXDays(ByVal Ordner As String, ByVal Tage As Integer, ByVal Endung As String)
        If Not Directory.Exists(Ordner) Then Exit Sub
        ' Only files directly in Ordner are checked. Subfolders are not searched.
        For Each Datei As String In Directory.GetFiles(Ordner)
            ' The leading dot and the case are ignored on both sides, so "log", ".log" and ".LOG"
            ' all match Datei.LOG.
            If Not Path.GetExtension(Datei).TrimStart("."c).Equals(Endung.TrimStart("."c), StringComparison.OrdinalIgnoreCase) Then Continue For
            ' Files written at or after now minus Tage days are kept. With Tage 30, a file last
            ' written 31 days ago is deleted and one written 29 days ago stays. With Tage 0, every
            ' matching file written before the call is deleted.
            If File.GetLastWriteTime(Datei) >= Now.AddDays(-Tage) Then Continue For
            ' Each delete is guarded on its own, so a locked file is logged at level 999 and the
            ' remaining files are still processed.
            Try
                File.Delete(Datei)
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Alte Datei gelöscht: " & Datei, eLogLevel.Debug)
            Catch ex As Exception
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Alte Datei kann nicht gelöscht werden: " & Datei & " - " & ex.Message, 999)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Deletes the files directly in CommonAppDataFolder\Unterordner but keeps the folder and its
    ''' subfolders. A failure is logged per file and does not stop the loop.
    ''' </summary>
    Public Sub Tempordner_Leeren(ByVal Unterordner As String)
        Dim Ordner As String = Path.Combine(CommonAppDataFolder, Unterordner)
        If Not Directory.Exists(Ordner) Then Exit Sub
        For Each Datei As String In Directory.GetFiles(Ordner)
            Try
                File.Delete(Datei)
            Catch ex As Exception
                If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Temporäre Datei kann nicht gelöscht werden: " & Datei & " - " & ex.Message, 999)
            End Try
        Next
    End Sub

    Public Function BytesToKilobytes(ByVal Bytes As Double) As Double
        ' Rounded to two decimals: 1536 bytes give 1.5, and 1000 bytes give 0.98.
        Return Math.Round(Bytes / 1024, 2)
    End Function

    Public Function BytesToMegabytes(ByVal Bytes As Double) As Double
        ' Example: 1572864 bytes / 1024 / 1024 = 1.5.
        Return Math.Round(Bytes / 1024 / 1024, 2)
    End Function

    Public Function SekundenInZeit(ByVal Sekunden As Long) As String
        ' Whole days are split off, so the hour part stays below 24. For example, 90061 seconds
        ' give "1 Tage 01:01:01".
        Dim Dauer As TimeSpan = TimeSpan.FromSeconds(Sekunden)
        Return String.Format("{0} Tage {1:00}:{2:00}:{3:00}", Dauer.Days, Dauer.Hours, Dauer.Minutes, Dauer.Seconds)
    End Function

    ' Sekunden von Uhrzeit2 bis Uhrzeit1.
    Public Function ZeitdifferenzZweiUhrzeiten(ByVal Uhrzeit1 As Date, ByVal Uhrzeit2 As Date) As Long
        ' The result is positive when Uhrzeit1 is later, so 10:00:30 against 10:00:00 gives 30.
        ' CLng rounds fractional seconds half to even.
        Return CLng((Uhrzeit1 - Uhrzeit2).TotalSeconds)
    End Function

    ' Name der Prozedur, die die aufrufende Prozedur aufgerufen hat (Klasse.Methode).
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Function GetCallingProcedure() As String
        ' Frame 0 is this function, frame 1 its caller and frame 2 the caller's caller. NoInlining
        ' keeps this function's own frame on the stack so the count holds. Methode is Nothing when
        ' the stack has fewer frames.
        Dim Methode As Reflection.MethodBase = New StackFrame(2, False).GetMethod()
        If Methode Is Nothing Then Return ""
        If Methode.DeclaringType Is Nothing Then Return Methode.Name
        Return Methode.DeclaringType.Name & "." & Methode.Name
    End Function

    ' Text in DOS-Codepage 850; jedes Byte wird wieder ein Zeichen (wie CharToOem, verlustfrei über ISO-8859-1).
    Public Function ANSI_To_DOS(ByVal Text As String) As String
        If String.IsNullOrEmpty(Text) Then Return ""
        Try
            ' Empty or Nothing input returns "" before any encoding is fetched. If an encoding
            ' cannot be obtained or conversion throws, the text is returned unchanged.
            Return System.Text.Encoding.GetEncoding(28591).GetString(System.Text.Encoding.GetEncoding(850).GetBytes(Text))
        Catch ex As Exception
            Return Text
        End Try
    End Function

    ' Liest auch Dateien, die gerade geschrieben werden (z.B. das laufende Protokoll).
    Public Function ReadTextFiletoString(ByVal Dateiname As String) As String
        Using Datenstrom As New FileStream(Dateiname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' The BOM detection flag lets a UTF-16 or UTF-32 byte order mark override UTF8.
            ' Without a BOM the bytes are decoded as UTF8, even for an ANSI file.
            Using Leser As New StreamReader(Datenstrom, System.Text.Encoding.UTF8, True)
                Return Leser.ReadToEnd()
            End Using
        End Using
    End Function

    ' Anhaenge: Dateinamen getrennt durch "|". Empfänger: mehrere getrennt durch "," oder ";".
    Public Function SendSMTPeMail(ByVal Mailto As String, ByVal Mailfrom As String, ByVal Betreff As String, ByVal Nachricht As String,
                                  ByVal SMTPServer As String, ByVal Prio As Integer, ByVal MailCC As String,
                                  ByVal AuthUser As String, ByVal AuthPassword As String, ByVal SMTPPort As Integer,
                                  ByVal Anhaenge As String, ByVal EnableSSL As Boolean) As String
        ' Nothing is thrown to the caller. The result is either the success text or a failure text
        ' with the exception message and any inner message, so callers must check the string.
        Try
            Using Mail As New System.Net.Mail.MailMessage()
                Mail.From = New System.Net.Mail.MailAddress(Mailfrom)
                Mail.To.Add(Replacestr(Mailto, ";", ","))
                If Not String.IsNullOrEmpty(MailCC) Then Mail.CC.Add(Replacestr(MailCC, ";", ","))
                Mail.Subject = Betreff
                Mail.Body = Nachricht
                ' Priority scale: 1 or 2 gives High, 4 or 5 gives Low, and 3 or any value outside
                ' 1..5 gives Normal.
                Select Case Prio
                    Case 1, 2
                        Mail.Priority = System.Net.Mail.MailPriority.High
                    Case 4, 5
                        Mail.Priority = System.Net.Mail.MailPriority.Low
                    Case Else
                        Mail.Priority = System.Net.Mail.MailPriority.Normal
                End Select
                ' Blank entries are skipped, so "a.pdf||b.pdf|" attaches two files. A file that
                ' cannot be attached throws and aborts the whole send through the Catch.
                For Each Anhang As String In Split(If(Anhaenge, ""), "|")
                    If Anhang.Trim <> "" Then Mail.Attachments.Add(New System.Net.Mail.Attachment(Anhang.Trim))
                Next
                ' A port of 0 or less falls back to 25. Credentials are only set when AuthUser is
                ' not empty.
                Using Client As New System.Net.Mail.SmtpClient(SMTPServer, If(SMTPPort > 0, SMTPPort, 25))
                    Client.EnableSsl = EnableSSL
                    If Not String.IsNullOrEmpty(AuthUser) Then Client.Credentials = New System.Net.NetworkCredential(AuthUser, AuthPassword)
                    Client.Send(Mail)
                End Using
            End Using
            Return "Mail wurde verschickt."
        Catch ex As Exception
            Return "Mail konnte nicht verschickt werden: " & ex.Message & If(ex.InnerException Is Nothing, "", " " & ex.InnerException.Message)
        End Try
    End Function

    Public Sub Webshopadresse_im_Browser_Öffnen(ByVal Adresse As String)
        Try
            ' Any failure to start the address is caught. The text is left in Meldung, logged at
            ' level 999 and shown to the user.
            Process.Start(Adresse)
        Catch ex As Exception
            Meldung = "Die Adresse " & Adresse & " kann nicht geöffnet werden: " & ex.Message
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry(Meldung, 999)
            MessageBox.Show(Meldung, "Browser", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ' Die Auswertung arbeitet mit dem deutschen Dezimalkomma; eine andere Einstellung wird protokolliert.
    Public Sub Dezimaltrennerzeichen_Pruefen()
        ' Only logs; the culture is not changed. A comma is logged at Debug level, and any other
        ' separator at 999 together with the culture name.
        Dim Trenner As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If Not IsNothing(Protokoll) Then
            If Trenner = "," Then
                Protokoll.WriteEntry("Dezimaltrennzeichen: ,", eLogLevel.Debug)
            Else
                Protokoll.WriteEntry("ACHTUNG: Das Dezimaltrennzeichen ist '" & Trenner & "' und nicht ',' (Kultur: " & Globalization.CultureInfo.CurrentCulture.Name & ").", 999)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Depth-first: each control is followed by all its descendants before its next sibling, e.g.
    ''' Panel1, then TextBox1 inside Panel1, then Button1.
    ''' </summary>
    Public Function AllControls(ByVal Container As Control) As ArrayList
        Dim Liste As New ArrayList
        PureAddContainerControls(Container, Liste)
        Return Liste
    End Function

    Public Function ExportDataSet2CSV(ByVal Daten As DataSet, ByVal Tabellenname As String, ByVal Trenner As String, ByVal Dateiname As String, ByVal MitSpaltennamen As Boolean) As Boolean
        Try
            ' An unknown table name makes Tables() return Nothing, so the first access throws and
            ' the Catch returns False; IO errors end the same way. The file is overwritten as
            ' UTF-8 with a BOM, and an empty or partial file can remain after a failure.
            Dim Tabelle As DataTable = Daten.Tables(Tabellenname)
            Using Schreiber As New StreamWriter(Dateiname, False, System.Text.Encoding.UTF8)
                If MitSpaltennamen Then
                    Schreiber.WriteLine(String.Join(Trenner, Tabelle.Columns.Cast(Of DataColumn).Select(Function(Spalte) CSVFeld(Spalte.ColumnName, Trenner))))
                End If
                For Each Zeile As DataRow In Tabelle.Rows
                    ' Values are converted with ToString of the current culture. A Double 2.5 is
                    ' written as "2,5" under German settings and is then quoted when Trenner is
                    ' ",".
                    Schreiber.WriteLine(String.Join(Trenner, Zeile.ItemArray.Select(Function(Wert) CSVFeld(StringNOTDBNull(Wert, ""), Trenner))))
                Next
            End Using
            Return True
        Catch ex As Exception
            If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("ExportDataSet2CSV: " & Dateiname & " - " & ex.Message)
            Return False
        End Try
    End Function

    Private Function CSVFeld(ByVal Wert As String, ByVal Trenner As String) As String
        ' A field containing the separator, a quote or a line break is enclosed in quotes, with
        ' inner quotes doubled: a"b becomes "a""b". All other fields are written unchanged.
        If Wert.Contains(Trenner) OrElse Wert.Contains("""") OrElse Wert.Contains(vbCr) OrElse Wert.Contains(vbLf) Then
            Return """" & Wert.Replace("""", """""") & """"
        End If
        Return Wert
    End Function

    Public Sub Protokollordneröffnen()
        Try
            ' The path is built by concatenation, so an empty CommonAppDataFolder gives \Protokoll
            ' on the current drive.
            Process.Start(CommonAppDataFolder & "\Protokoll")
        Catch ex As Exception
            Meldung = "Der Ordner " & CommonAppDataFolder & "\Protokoll kann nicht geöffnet werden: " & ex.Message
            MessageBox.Show(Meldung, "Protokollordner", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ' Julianisches Datum (Tage seit 1.1.4713 v.Chr. 12 Uhr); der OLE-Tag 0 (30.12.1899) ist JD 2415018,5.
    Public Function GetDatefromJulianDate(ByVal JulianischesDatum As Double) As Date
        ' Example: JD 2451544.5 gives OA date 36526, which is 1 January 2000 00:00. The fraction
        ' of the day carries the time.
        Return Date.FromOADate(JulianischesDatum - 2415018.5)
    End Function

    Public Function IsBitSet(ByVal Wert As Long, ByVal Bit As Integer) As Boolean
        ' Bits are counted from 0 at the least significant bit. IsBitSet(5, 0) and IsBitSet(5, 2)
        ' are True, IsBitSet(5, 1) is False. The shift count of a Long is masked to 0..63.
        Return (Wert And (1L << Bit)) <> 0
    End Function

    ' Entfernt HTML-Tags und wandelt Entitäten (&amp; usw.) in Zeichen.
    Public Function StripHTML(ByVal Text As String) As String
        If String.IsNullOrEmpty(Text) Then Return ""
        ' Tags are removed before entities are decoded. An encoded "&lt;b&gt;" therefore survives
        ' as the text "<b>" instead of being stripped.
        Return System.Net.WebUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Replace(Text, "<[^>]*>", ""))
    End Function

    Public Function TextStringToByteArray(ByVal Text As String) As Byte()
        ' Nothing gives an empty array. No BOM is added, and "ä" takes two bytes.
        Return System.Text.Encoding.UTF8.GetBytes(If(Text, ""))
    End Function

End Module
