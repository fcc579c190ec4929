' Produces Visual Basic source text for field variables of the article table. For
' BPTabellenname_Auswahl.ARTIKEL it collects the upper-cased names of BPArtikel's fields and adds
' generated names for numbered series. It then sorts the list, writes one file of Public
' declarations and one of assignment lines to C:\TEMP, and opens that folder. It returns the
' assignment text; any other table choice returns an empty string. BPArtikel must be set before
' the call.
Option Strict Off
Option Explicit On

Imports WelbeVex
Module mdlBPGetValues
	Public Function BPGetValuesMake(ByVal BPTabelle As BPTabellenname_Auswahl) As String
		Dim VarDeklaration As String = ""
		Dim VarBefüllung As String = ""

		Dim p As New ProcessStartInfo
		Dim z As Integer = 0

		Dim alleBPFelder As New Generic.List(Of String)
		alleBPFelder.Clear()
		Select Case BPTabelle
			Case BPTabellenname_Auswahl.ARTIKEL
				BPArtikel.First()

				BPArtikel.Indices("Nr").Select()

				' Names are stored upper-case so that the case-sensitive Contains checks below
				' match the generated upper-case names. A field whose name throws is skipped.
				For Each fld As WelbeVex.IAutoField In BPArtikel.Fields
					Try
						alleBPFelder.Add(fld.Name.ToUpper)
					Catch ex As Exception

					End Try
				Next

				' Each series name is added only if it is missing, so real fields are not listed
				' twice. BEZ1 to BEZ30 and KUBEZ1 to KUBEZ30 add at most 60 names.
				For z = 1 To 30
					If Not alleBPFelder.Contains("BEZ" & z.ToString) Then alleBPFelder.Add("BEZ" & z.ToString)
					If Not alleBPFelder.Contains("KUBEZ" & z.ToString) Then alleBPFelder.Add("KUBEZ" & z.ToString)
				Next

				' This adds up to 1000 names. Each Contains scans the whole list, so the cost
				' grows with the square of the list length.
				For z = 1 To 1000
					If Not alleBPFelder.Contains("SEL" & z.ToString) Then alleBPFelder.Add("SEL" & z.ToString)
				Next

				For z = 1 To 10
					If Not alleBPFelder.Contains("VGBAUSPVAR" & z.ToString) Then alleBPFelder.Add("VGBAUSPVAR" & z.ToString)
					If Not alleBPFelder.Contains("ARTAUSPVAR" & z.ToString) Then alleBPFelder.Add("ARTAUSPVAR" & z.ToString)
					If Not alleBPFelder.Contains("ARTAUSPVARBEZ" & z.ToString) Then alleBPFelder.Add("ARTAUSPVARBEZ" & z.ToString)
				Next

				' Groups VK0 to VK20 each get 26 subfield names, plus RAB0 to RAB9 with 5
				' subfields each. That makes up to 21 × (26 + 50) = 1596 names.
				For z = 0 To 20
					If Not alleBPFelder.Contains("VK" & z.ToString & ".AVKG") Then alleBPFelder.Add("VK" & z.ToString & ".AVKG")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".MINVK") Then alleBPFelder.Add("VK" & z.ToString & ".MINVK")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".PREIS") Then alleBPFelder.Add("VK" & z.ToString & ".PREIS")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".PREISNT") Then alleBPFelder.Add("VK" & z.ToString & ".PREISNT")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".PREISBT") Then alleBPFelder.Add("VK" & z.ToString & ".PREISBT")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".ROHSZ") Then alleBPFelder.Add("VK" & z.ToString & ".ROHSZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".ROHBET") Then alleBPFelder.Add("VK" & z.ToString & ".ROHBET")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".ZUSCHLBET") Then alleBPFelder.Add("VK" & z.ToString & ".ZUSCHLBET")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".PFGRPL2") Then alleBPFelder.Add("VK" & z.ToString & ".PFGRPL2")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".PRL2") Then alleBPFelder.Add("VK" & z.ToString & ".PRL2")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".W1BET") Then alleBPFelder.Add("VK" & z.ToString & ".W1BET")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".W2BET") Then alleBPFelder.Add("VK" & z.ToString & ".W2BET")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".VKFLAGS") Then alleBPFelder.Add("VK" & z.ToString & ".VKFLAGS")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".IKLSTKZ") Then alleBPFelder.Add("VK" & z.ToString & ".IKLSTKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SVONDAT") Then alleBPFelder.Add("VK" & z.ToString & ".SVONDAT")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SBISDAT") Then alleBPFelder.Add("VK" & z.ToString & ".SBISDAT")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SPR") Then alleBPFelder.Add("VK" & z.ToString & ".SPR")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SPRL2") Then alleBPFelder.Add("VK" & z.ToString & ".SPRL2")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SABWPRKZ") Then alleBPFelder.Add("VK" & z.ToString & ".SABWPRKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SRABKZ") Then alleBPFelder.Add("VK" & z.ToString & ".SRABKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SNOZUSCHLKZ") Then alleBPFelder.Add("VK" & z.ToString & ".SNOZUSCHLKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".SSKTOKZ") Then alleBPFelder.Add("VK" & z.ToString & ".SSKTOKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".RABKZ") Then alleBPFelder.Add("VK" & z.ToString & ".RABKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".RABKARABKZ") Then alleBPFelder.Add("VK" & z.ToString & ".RABKARABKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".RABSKTOKZ") Then alleBPFelder.Add("VK" & z.ToString & ".RABSKTOKZ")
					If Not alleBPFelder.Contains("VK" & z.ToString & ".MAXRABSZ") Then alleBPFelder.Add("VK" & z.ToString & ".MAXRABSZ")

					For stzr As Integer = 0 To 9
						If Not alleBPFelder.Contains("VK" & z.ToString & ".RAB" & stzr.ToString & ".ARABG") Then alleBPFelder.Add("VK" & z.ToString & ".RAB" & stzr.ToString & ".ARABG")
						If Not alleBPFelder.Contains("VK" & z.ToString & ".RAB" & stzr.ToString & ".MGE") Then alleBPFelder.Add("VK" & z.ToString & ".RAB" & stzr.ToString & ".MGE")
						If Not alleBPFelder.Contains("VK" & z.ToString & ".RAB" & stzr.ToString & ".SZ") Then alleBPFelder.Add("VK" & z.ToString & ".RAB" & stzr.ToString & ".SZ")
						If Not alleBPFelder.Contains("VK" & z.ToString & ".RAB" & stzr.ToString & ".PR") Then alleBPFelder.Add("VK" & z.ToString & ".RAB" & stzr.ToString & ".PR")
						If Not alleBPFelder.Contains("VK" & z.ToString & ".RAB" & stzr.ToString & ".PRL2") Then alleBPFelder.Add("VK" & z.ToString & ".RAB" & stzr.ToString & ".PRL2")
					Next
				Next

				' The sort compares names as text, so "SEL10" comes before "SEL2".
				alleBPFelder.Sort()
				For Each fieldname As String In alleBPFelder
					' Replacestr with "." and "_" builds the identifier, while the unchanged
					' dotted name stays in the quoted Fields lookup.
					VarDeklaration &= "Public BPARTIKEL_" & Replacestr(fieldname, ".", "_") & " AS WelbeVex.AutoField = Nothing ' = BPArtikel.Fields(""" & fieldname & """)" & vbNewLine
				Next
				' Passing False overwrites the file. The C:\TEMP folder must exist, and an
				' exception here is not caught.
				My.Computer.FileSystem.WriteAllText("C:\TEMP\Public.txt", VarDeklaration, False)
				' The declaration text is cleared; only the assignment text is returned.
				VarDeklaration = ""

				For Each fieldname As String In alleBPFelder
					' The prefix here is BPArtikel_ in mixed case. VB identifiers ignore case, so
					' these names match the BPARTIKEL_ declarations.
					VarBefüllung &= "BPArtikel_" & Replacestr(fieldname, ".", "_") & " = BPArtikel.fields(""" & fieldname & """)" & vbNewLine
				Next
				My.Computer.FileSystem.WriteAllText("C:\TEMP\Deklaration.txt", VarBefüllung, False)

				Try
					' Starting a folder path opens it in the shell's file browser. Errors are
					' ignored, since both files are already written.
					p.FileName = "C:\TEMP"
					p.WindowStyle = ProcessWindowStyle.Normal
					Process.Start(p)
				Catch ex As Exception

				End Try
		End Select

		' For any table other than ARTIKEL, this is still the empty starting value.
		Return VarBefüllung
	End Function
End Module
