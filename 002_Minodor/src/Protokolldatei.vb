''' <summary>
''' Writes a log file line by line with timestamps, controlled by the shared Protokollfunktion
''' switch and the level threshold Protokoll_Protokollierstufe. The constructor deletes any old file
''' at the path, opens a flushing writer and stores the path in shared state. WriteEntry and
''' WriteEntryProcedure skip a line equal to the last one written, which is kept in the shared
''' Protokoll_LetzterEintrag. WriteErrorEntry adds the calling procedure and can also send the line
''' by mail through SendSMTPeMail, counting the mails in shared state. Close releases the writer and
''' then the stream.
''' </summary>
Public Class Protokolldatei
	Private ReadOnly ProtokollFilestream As IO.FileStream
	Private ReadOnly ProtokollStreamWriter As IO.StreamWriter
	Public Sub New(ByVal Pfad As String)
		' An empty path leaves both streams unset, so no file is created.
		If Pfad <> "" Then
			Try
				' Each construction starts a fresh file. If the old one cannot be deleted, the
				' message is shown and End stops the application.
				If System.IO.File.Exists(Pfad) Then
					System.IO.File.Delete(Pfad)
				End If
			Catch ex As Exception
				MsgBox("Die Protokolldatei ist durch ein anderes Programm gesperrt und kann nicht überschrieben werden. Das Programm wird beendet.", MsgBoxStyle.Critical, "Protokolldatei kann nicht erstellt werden.")
				End
			End Try
			' Mails for hard errors are turned off here, so WriteErrorEntry sends nothing until
			' the flag is set True again.
			SMTPProtokollParameter.EmailNotice_Hard_Error = False

			' FileShare.Read lets other programs read the log while it is open.
			ProtokollFilestream = New IO.FileStream(Pfad, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Read)
			ProtokollStreamWriter = New IO.StreamWriter(ProtokollFilestream)
			' AutoFlush sends each line to the file at once, without an explicit Flush.
			ProtokollStreamWriter.AutoFlush = True
			Protokoll_AktuellerProtokollDateiname = Pfad
		End If
	End Sub
	Public Sub WriteEntry(ByVal message As String, Optional ByVal Protokollstufe As Integer = 999)
		If Protokollfunktion Then
			If Not IsNothing(ProtokollStreamWriter.BaseStream) Then
				' Levels 999 and 987 skip the threshold check. Any other level is written only if
				' it is nonzero and not above the threshold: with a threshold of 10, level 10 is
				' kept, level 11 is dropped and 0 is always dropped.
				If Not (Protokollstufe = 999 Or Protokollstufe = 987) Then
					If Protokollstufe = 0 OrElse Protokollstufe > Protokoll_Protokollierstufe Then Exit Sub
				End If

				message = message.Replace(vbNewLine, vbNewLine & Space(22))

				Dim m As String
				' Level 987 writes the message as it is, with no timestamp.
				If Protokollstufe = 987 Then
					m = message
				Else
					m = Now.ToString & " - " & message
				End If

				' The stored line includes the timestamp, so a repeated message is dropped only
				' when it falls on the same displayed time.
				If Protokoll_LetzterEintrag = m Then Exit Sub

				Try
					' The marker is set before writing, so a line whose write fails still counts
					' as the last entry.
					Protokoll_LetzterEintrag = m
					ProtokollStreamWriter.WriteLine(m)
				Catch ex As Exception

				End Try
			End If
		End If
	End Sub
	Public Sub WriteEntryProcedure(ByVal message As String, Optional ByVal Protokollstufe As Integer = 999)
		If Protokollfunktion Then
			If Not IsNothing(ProtokollStreamWriter.BaseStream) Then
				If IsDBNull(message) OrElse IsNothing(message) Then message = ""
				' Here only 999 skips the threshold; 987 gets no special treatment.
				If Not (Protokollstufe = 999) Then
					If Protokollstufe = 0 OrElse Protokollstufe > Protokoll_Protokollierstufe Then Exit Sub
				End If

				message = message.Replace(vbNewLine, vbNewLine & Space(22))

				Try
					' If GetCallingProcedure throws, the message is logged without the caller
					' prefix.
					message = GetCallingProcedure() & ":" & message
				Catch ex As Exception

				End Try

				Dim m As String = Now.ToString & " - " & message

				If Protokoll_LetzterEintrag = m Then Exit Sub

				Try
					Protokoll_LetzterEintrag = m
					ProtokollStreamWriter.WriteLine(m)
				Catch ex As Exception

				End Try
			End If
		End If
	End Sub
	Public Sub WriteErrorEntry(ByVal message As String)
		' Error entries ignore the level threshold. The line is built even when Protokollfunktion
		' is off, so the mail can still go out.
		If ProtokollStreamWriter IsNot Nothing AndAlso Not IsNothing(ProtokollStreamWriter.BaseStream) Then
			message = message.Replace(vbNewLine, vbNewLine & Space(22))
			message = Now.ToString & " - !!! AUSNAHMEFEHLER - " & GetCallingProcedure() & ":" & message

			If Protokollfunktion Then
				Try
					ProtokollStreamWriter.WriteLine(message)
				Catch ex As Exception

				End Try
			End If

			If Not IsNothing(SMTPProtokollParameter) AndAlso SMTPProtokollParameter.EmailNotice_Hard_Error Then
				Dim strReturn As String
				' The counter goes up first, so the first mail is numbered 1. With
				' EmailNotice_10Plus every error is mailed. Otherwise mails 1 to 9 are sent, mail
				' 10 carries a notice, and from 11 on the success text skips both sending and the
				' log line below.
				SMTPProtokollParameter_EmailNoticeCounter += 1

				Dim mailbody As String = message
				If SMTPProtokollParameter.EmailNotice_10Plus Then
					strReturn = SendSMTPeMail(SMTPProtokollParameter.Mailto, SMTPProtokollParameter.Mailfrom, SMTPProtokollParameter_EmailNoticeCounter.ToString & ". Ausnahmefehler im " & Reflection.Assembly.GetExecutingAssembly().GetName().Name, mailbody, SMTPProtokollParameter.SMTPServer, SMTPProtokollParameter.Prio, Nothing, SMTPProtokollParameter.AuthUser, SMTPProtokollParameter.AuthPassword, SMTPProtokollParameter.SMTPPort, "", SMTPProtokollParameter.EnableSSL)
				ElseIf SMTPProtokollParameter_EmailNoticeCounter < 10 Then
					strReturn = SendSMTPeMail(SMTPProtokollParameter.Mailto, SMTPProtokollParameter.Mailfrom, SMTPProtokollParameter_EmailNoticeCounter.ToString & ". Ausnahmefehler im " & Reflection.Assembly.GetExecutingAssembly().GetName().Name, mailbody, SMTPProtokollParameter.SMTPServer, SMTPProtokollParameter.Prio, Nothing, SMTPProtokollParameter.AuthUser, SMTPProtokollParameter.AuthPassword, SMTPProtokollParameter.SMTPPort, "", SMTPProtokollParameter.EnableSSL)
				ElseIf SMTPProtokollParameter_EmailNoticeCounter = 10 Then
					mailbody &= vbNewLine & vbNewLine & "Es wurden nun 10 Mails bzgl. Ausnahmefehler verschickt - es werden bis zum Neustart der Anwendung keine weiteren Mails verschickt - im Protokoll werden die Fehler aber wie gewohnt protokolliert."
					strReturn = SendSMTPeMail(SMTPProtokollParameter.Mailto, SMTPProtokollParameter.Mailfrom, SMTPProtokollParameter_EmailNoticeCounter.ToString & ". Ausnahmefehler im " & Reflection.Assembly.GetExecutingAssembly().GetName().Name, mailbody, SMTPProtokollParameter.SMTPServer, SMTPProtokollParameter.Prio, Nothing, SMTPProtokollParameter.AuthUser, SMTPProtokollParameter.AuthPassword, SMTPProtokollParameter.SMTPPort, "", SMTPProtokollParameter.EnableSSL)
				Else
					strReturn = "Mail wurde verschickt."
				End If

				' Any return text other than the success text is logged as a normal level-999
				' entry.
				If strReturn <> "Mail wurde verschickt." AndAlso Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Ausnahmefehler - Protokoll Emailversand: " & strReturn)
			End If
		End If
	End Sub
	Public Sub Close()
		' The writer is closed before the stream it wraps.
		If ProtokollStreamWriter IsNot Nothing Then ProtokollStreamWriter.Close()
		If ProtokollFilestream IsNot Nothing Then ProtokollFilestream.Close()
	End Sub
End Class
