Imports System.IO
Public Class INIAccess
	''' <summary>
	''' Both calls use the UTF-16 variants. Passing Nothing sends a null pointer. For writing, a
	''' null value deletes the key and a null key deletes the section; for reading, a null key lists
	''' key names and a null section lists section names.
	''' </summary>
	' Managed replacements for the kernel32 profile functions (no Windows API here): same names and
	' arguments, sections and keys matched without regard to case; the read result comes back ByRef.
	Private Shared Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
		Dim Zeilen As New List(Of String)
		If File.Exists(lpFileName) Then Zeilen.AddRange(File.ReadAllLines(lpFileName, System.Text.Encoding.Default))
		Dim s As Integer = Zeilen.FindIndex(Function(z) z.Trim.Equals("[" & lpApplicationName & "]", StringComparison.OrdinalIgnoreCase))
		Dim e As Integer = If(s < 0, -1, Zeilen.FindIndex(s + 1, Function(z) z.Trim.StartsWith("[")))
		If e < 0 Then e = Zeilen.Count
		If lpKeyName Is Nothing Then
			If s >= 0 Then Zeilen.RemoveRange(s, e - s)
		Else
			Dim k As Integer = If(s < 0, -1, Zeilen.FindIndex(s + 1, e - s - 1, Function(z) z.Contains("=") AndAlso z.Substring(0, z.IndexOf("=")).Trim.Equals(lpKeyName, StringComparison.OrdinalIgnoreCase)))
			If lpString Is Nothing Then
				If k >= 0 Then Zeilen.RemoveAt(k)
			ElseIf k >= 0 Then
				Zeilen(k) = lpKeyName & "=" & lpString
			ElseIf s >= 0 Then
				Do While e - 1 > s AndAlso Zeilen(e - 1).Trim = ""
					e -= 1
				Loop
				Zeilen.Insert(e, lpKeyName & "=" & lpString)
			Else
				Zeilen.Add("[" & lpApplicationName & "]")
				Zeilen.Add(lpKeyName & "=" & lpString)
			End If
		End If
		Try
			File.WriteAllLines(lpFileName, Zeilen, System.Text.Encoding.Default)
			Return 1
		Catch ex As Exception
			Return 0
		End Try
	End Function
	Private Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
		Dim Namen As New List(Of String)
		Dim Wert As String = Nothing
		Dim Abschnitt As String = Nothing
		If File.Exists(lpFileName) Then
			For Each Zeile As String In File.ReadAllLines(lpFileName, System.Text.Encoding.Default)
				Dim z As String = Zeile.Trim
				If z.StartsWith("[") AndAlso z.EndsWith("]") Then
					Abschnitt = z.Substring(1, z.Length - 2).Trim
					If lpApplicationName Is Nothing Then Namen.Add(Abschnitt)
				ElseIf z.Contains("=") AndAlso lpApplicationName IsNot Nothing AndAlso String.Equals(Abschnitt, lpApplicationName, StringComparison.OrdinalIgnoreCase) Then
					Dim Schluessel As String = z.Substring(0, z.IndexOf("=")).Trim
					If lpKeyName Is Nothing Then
						Namen.Add(Schluessel)
					ElseIf Wert Is Nothing AndAlso Schluessel.Equals(lpKeyName, StringComparison.OrdinalIgnoreCase) Then
						Wert = z.Substring(z.IndexOf("=") + 1).Trim
					End If
				End If
			Next
		End If
		' Name lists: each name followed by a null character, as the API returns them.
		Dim Ergebnis As String = If(lpApplicationName Is Nothing OrElse lpKeyName Is Nothing, String.Concat(Namen.Select(Function(n) n & vbNullChar)), If(Wert, If(lpDefault, "")))
		If Ergebnis.Length > nSize - 1 Then Ergebnis = Ergebnis.Substring(0, Math.Max(nSize - 1, 0))
		lpReturnedString = Ergebnis
		Return Ergebnis.Length
	End Function

	' *****************************************************************************************
	' INIRead
	'
	'   liest den Inhalt eines Eintrags aus einer (Init-)Datei
	'
	' Argumente:
	'   INIPath     (String) enthält den Pfad der zu lesenden Init-Datei
	'   SectionName (String) der Name des Abschnitts (innerhalb der Init-Datei), wo der
	'                        zu lesende Eintrag steht
	'   KeyName     (String) der Name des zu lesenden Eintrags (Key-Wert)
	'   DefaultValue (String) (wahlweise) Wert, der zurückgegeben wird, wenn der
	'                         einzulesende Eintrag nicht gefunden wurde
	'
	' Rückgabe:
	'   - (String) den ausgelesenen Wert
	'
	' Bemerkungen:
	'   - mehrzeilige Einträge können nicht ausgelesen werden (Exception)
	'   - bis zu 1KByte können eingelesen werden
	' *****************************************************************************************
	Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String
		Dim Result As String
		Dim ResultSize As Integer
		' Declare passes a ByVal String in and out, so the API fills sTemp. At most 1023
		' characters come back; longer values are cut off.
		Dim sTemp As String = Space(1024) ' so viel Platz bieten wir

		Try
			' On an exception ResultSize stays 0, and the caller gets "" instead of DefaultValue.
			ResultSize = GetPrivateProfileString(SectionName, KeyName, DefaultValue, sTemp, sTemp.Length, INIPath)
		Catch ex As System.SystemException
			Console.WriteLine(ex.Message)
		End Try

		' The API copies DefaultValue into the buffer, so a non-empty default gives a size above
		' 0. A missing key with an empty default returns "".
		If ResultSize > 0 Then
			' When listing names, the text holds the names separated by null characters.
			Result = sTemp.Substring(0, ResultSize)
		Else
			Result = ""
		End If

		Return Result
	End Function

	' *****************************************************************************************
	' INIRead
	'
	'   wie INIRead(...,String)
	'   jedoch ohne wahlweises Argument; leerer String wird als Default angenommen
	' *****************************************************************************************
	Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String) As String
		Return INIRead(INIPath, SectionName, KeyName, "")
	End Function

	' *****************************************************************************************
	' INIRead
	'
	'   wie INIRead(...,String)
	'   jedoch nur lesen der Abschnitt ohne die Schlüssel
	' *****************************************************************************************
	Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String) As String
		' Nothing as key returns all key names of the section.
		Return INIRead(INIPath, SectionName, Nothing, "")
	End Function

	' *****************************************************************************************
	' INIRead
	'
	'   wie INIRead(...,String)
	'   jedoch nur lesen der Init-datei ohne die Schlüssel
	' *****************************************************************************************
	Public Function INIRead(ByVal INIPath As String) As String
		' Nothing as section returns all section names of the file.
		Return INIRead(INIPath, Nothing, Nothing, "")
	End Function

	' *****************************************************************************************
	' INIWrite
	'
	'   schreibt den Inhalt eines Eintrags in eine (Init-)Datei
	'
	' Argumente:
	'   INIPath     (String) enthält den Pfad der zu schreibenden (Init-) Datei
	'   SectionName (String) der Name des Abschnitts (innerhalb der Init-Datei),
	'                        in dem der Eintrag stehen soll; existiert er nicht,
	'                        wird er neu angelegt
	'                        (WORKAROUND: wenn Nothing übergeben wird, wird der
	'                        ganze Eintrag gelöscht; d.h. der vorhandene Wert wird
	'                        aufgefasst als Verzeichnis der hier vertretenen
	'                        Verzeichnis-Ebene und ist exakt dieses Verzeichnisses
	'                        samt aller Unterverzeichnisse und Werte
	'
	'  KeyName      (String) der Name des zu schreibenden Eintrags (Key-Wert) in der
	'                        angegebenen Section; er wird (erst einmal) ungeachtet des
	'                        vorhanden Eintrags mit diesem Namen neu angelegt
	'                        (WORKAROUND: wenn Nothing übergeben wird, wird der
	'                        Eintrag gelöscht, d.h. der vorhandene Wert wird aufgefasst
	'                        als Schlüssel und Wert dieses Verzeichnisses)
	'
	'  TheValue     (String) der zu schreibende String
	'
	' Rückgabe:
	'   keiner
	'
	' Bemerkungen:
	'   - Nothing wird als Stringwert nicht akzeptiert, die Null wohl. (Exception)
	' *****************************************************************************************
	Public Sub INIWrite(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal TheValue As String)
		' The API result is ignored, so a failed write goes unreported.
		WritePrivateProfileString(SectionName, KeyName, TheValue, INIPath)
	End Sub

	' *****************************************************************************************
	' INIDelete
	'
	'   löscht einen Eintrag in einer (Init-)Datei
	'
	' Argumente:
	'   INIPath     (String) enthält den Pfad der zu manipulierenden (Init-) Datei
	'   SectionName (String) der Name des Abschnitts (innerhalb der Init-Datei),
	'                        in dem der Eintrag gelöscht werden soll
	'  KeyName      (String) der Name des zu löschenden Eintrags (Key-Wert) in der
	'                        angegebenen Section
	'
	' Rückgabe:
	'   keiner
	'
	' Anmerkungen:
	'   Die beiden Varianten mit zwei Argumenten (siehe unten) sind WORKAROUNDs,
	'   weil Nothing offensichtlich als Stringwert für die Unicode-Funktion abgewiesen
	'   wird. (Exception)
	' *****************************************************************************************
	Public Sub INIDelete(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String)
		Dim myNull As String

		myNull = CType(Nothing, String)
		' A null value removes just this key.
		WritePrivateProfileString(SectionName, KeyName, myNull, INIPath)
	End Sub

	Public Sub INIDelete(ByVal INIPath As String, ByVal SectionName As String)
		Dim myNull As String

		myNull = CType(Nothing, String)
		' A null key removes the section with all its keys.
		WritePrivateProfileString(SectionName, myNull, CType(Nothing, String), INIPath)
	End Sub

	' *****************************************************************************************
	' RemoveWriteProtection
	'
	'   hebt evt. vorhandenen Schreibschutz für das übergebene File auf
	'
	' Argumente:
	'   sFile  (String) enthält den Pfad der zu "entschreibenden" Datei
	'
	' Rückgabe:
	'   - die Funktion gibt TRUE zurück, falls die File beschreibbar ist
	'          oder es nach der Ausführung ist.
	'     Ansonsten (auch wenn die File nicht existiert) wird FALSE zurückgegeben.
	' *****************************************************************************************
	Public Function RemoveWriteProtection(ByVal sFile As String) As Boolean
		Dim fi As FileInfo

		' Returns True if the file exists and is writable, or became writable. Returns False for a
		' missing file or a failed change.
		RemoveWriteProtection = True
		If File.Exists(sFile) = False Then
			RemoveWriteProtection = False
			Exit Function
		End If

		fi = New FileInfo(sFile)

		Try
			If (fi.Attributes And FileAttributes.ReadOnly) <> 0 Then
				' The bit is known to be set, so Xor clears it and leaves the other attributes
				' untouched.
				fi.Attributes = fi.Attributes Xor FileAttributes.ReadOnly
				If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Schreibschutz wurde von der Datei: " & sFile & " entfernt.")
			End If
		Catch
			' A failure to read or change the attributes is logged and reported as False.
			If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Schreibschutz konnte von der Datei: " & sFile & " nicht entfernt werden.")
			RemoveWriteProtection = False
		End Try

		fi = Nothing
	End Function
End Class
