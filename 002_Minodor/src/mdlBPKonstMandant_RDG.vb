' Rounds prices by mandant-defined rounding groups read from the nested RDG data set.
' BPMandant_RDG_Initialisieren binds the data set and its fields.
' BPMandant_Rundungsgruppe_einlesen then copies every row into the BPMandantRDG array, indexed by
' group number. BPrunden reads only that array, so the array must be filled first, or every group
' looks undefined. BPrunden scales the price so the chosen position becomes the units digit,
' rounds it up, down or half away from zero, and lets BPRunden_Ziffernprüfen move the last digit
' onto an allowed one. It then scales back and adds AddWert.
Option Strict Off
Option Explicit On

Imports WelbeVex
Imports WelbeVex.AutoTable

Module mdlBPKonstMandant_RDG
	
	Public BPMandant_Rdg As AutoDataSet
	Public BPMandant_Rdg_Nr As AutoField = Nothing
	Public BPMandant_Rdg_RStelle As AutoField = Nothing
	Public BPMandant_Rdg_Runden As AutoField = Nothing
	Public BPMandant_Rdg_Addwert As AutoField = Nothing
	Public BPMandant_Rdg_Z0Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z1Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z2Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z3Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z4Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z5Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z6Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z7Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z8Kz As AutoField = Nothing
	Public BPMandant_Rdg_Z9Kz As AutoField = Nothing
	Public BPMandant_Rdg_Bez As AutoField = Nothing
	
	''' <summary>
	''' Indexed directly by group number, so valid numbers are 0 to 1000. A slot whose Nummer is 0
	''' counts as an undefined group.
	''' </summary>
	Public BPMandantRDG(1000) As BPMandant_RDGStruktur
	
	Public Sub BPKonstMandant_RDG_init()
		On Error Resume Next
		
		BPMandant_Rdg_Nr = BPMandant_Rdg.Fields("Nr")
		BPMandant_Rdg_RStelle = BPMandant_Rdg.Fields("RStelle")
		BPMandant_Rdg_Runden = BPMandant_Rdg.Fields("Runden")
		BPMandant_Rdg_Addwert = BPMandant_Rdg.Fields("Addwert")
		BPMandant_Rdg_Z0Kz = BPMandant_Rdg.Fields("Z0Kz")
		BPMandant_Rdg_Z1Kz = BPMandant_Rdg.Fields("Z1Kz")
		BPMandant_Rdg_Z2Kz = BPMandant_Rdg.Fields("Z2Kz")
		BPMandant_Rdg_Z3Kz = BPMandant_Rdg.Fields("Z3Kz")
		BPMandant_Rdg_Z4Kz = BPMandant_Rdg.Fields("Z4Kz")
		BPMandant_Rdg_Z5Kz = BPMandant_Rdg.Fields("Z5Kz")
		BPMandant_Rdg_Z6Kz = BPMandant_Rdg.Fields("Z6Kz")
		BPMandant_Rdg_Z7Kz = BPMandant_Rdg.Fields("Z7Kz")
		BPMandant_Rdg_Z8Kz = BPMandant_Rdg.Fields("Z8Kz")
		BPMandant_Rdg_Z9Kz = BPMandant_Rdg.Fields("Z9Kz")
		BPMandant_Rdg_Bez = BPMandant_Rdg.Fields("Bez")
	End Sub
	
	''' <summary>
	''' Unlike the other tables, this only binds the data set and fields and always caches them; it
	''' does not fill BPMandantRDG.
	''' </summary>
	Public Function BPMandant_RDG_Initialisieren() As Boolean
		If Not BPTabelleInitialisiert.Contains("MANDANT_RDG") Then
			Try
				BPMandant_Rdg = BPMandant.NestedDataSets("RDG")
			Catch Exept As Exception
				Meldung = "Fehler beim Versuch die Tabelle Rundungsgruppen zu initialisieren." & vbNewLine
				
				Meldung &= Exept.Message
				
				
				Protokoll.WriteEntry("BPMandant_RDG_Initialisieren: " & Meldung, 999)
				MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
				Return False
			End Try
			BPMandant_Rdg.First()
			Call BPKonstMandant_RDG_init()
			BPTabelleInitialisiert.Add("MANDANT_RDG")
		End If
		
		BPMandant_RDG_Initialisieren = True
	End Function
	
	Public Function BPrunden(ByVal RdgNr As Integer, ByVal Preis As Double) As Double
		Dim RundeNach As Integer
		Dim Ziffernstelle As Integer
		Dim Ergebnis As Double
		
		' Group 0 means no rounding, so the price is returned unchanged.
		If RdgNr = 0 Then
			BPrunden = Preis
		Else
			
			If BPMandantRDG(RdgNr).Nummer = 0 Then
				Meldung = "ACHTUNG - laut der aktuellen Anwendung soll nach Rundungsgruppe " & RdgNr.ToString & " gerundet werden - diese gibt es aber nicht mehr! Das Runden wird abgebrochen!"
				Protokoll.WriteEntry("BPRunden: " & Meldung, 999)
				MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
				' For an undefined group the caller receives -999999 instead of a price, after the
				' message has been logged and shown.
				BPrunden = -999999
				Exit Function
			End If
			
			RundeNach = BPMandantRDG(RdgNr).Runden
			' Drops the first digit of RStelle and keeps the rest. For example, RStelle 12 gives
			' "12", then "2", so Ziffernstelle is 2. A single-digit RStelle leaves an empty
			' string, which gives 0.
			Ziffernstelle = Val(Mid(Trim(Str(BPMandantRDG(RdgNr).RStelle)), 2))
			
			' Below 5, Ziffernstelle counts the whole-number places rounded away. With
			' Ziffernstelle 2 and Runden 2, price 1234 becomes 12.34, the ceiling is 13, and times
			' 100 gives 1300 before the digit check. When Ziffernstelle is exactly 5, or Runden is
			' not 0, 1 or 2, no branch runs and Ergebnis stays 0, so only AddWert is returned.
			If RundeNach = 2 And Ziffernstelle < 5 Then
				Preis /= 10 ^ Ziffernstelle
				Ergebnis = Math.Ceiling(Preis)
				Ergebnis *= 10 ^ Ziffernstelle
				Ergebnis = BPRunden_Ziffernprüfen(Ergebnis, RdgNr)
			ElseIf RundeNach = 2 And Ziffernstelle > 5 Then
				Ziffernstelle = 10 - Ziffernstelle
				Preis = CDbl(CDec(Preis) * CDec(10 ^ Ziffernstelle))
				Ergebnis = Math.Ceiling(Preis)
				Ergebnis = BPRunden_Ziffernprüfen(Ergebnis, RdgNr)
				Ergebnis /= 10 ^ Ziffernstelle
			End If
			
			' Only one Runden value matches, so reassigning Ziffernstelle in an earlier block
			' cannot start another block.
			If RundeNach = 0 And Ziffernstelle < 5 Then
				Preis /= 10 ^ Ziffernstelle
				Ergebnis = Math.Floor(Preis)
				Ergebnis *= 10 ^ Ziffernstelle
				Ergebnis = BPRunden_Ziffernprüfen(Ergebnis, RdgNr)
			ElseIf RundeNach = 0 And Ziffernstelle > 5 Then
				Ziffernstelle = 10 - Ziffernstelle
				Preis = CDbl(CDec(Preis) * CDec(10 ^ Ziffernstelle))
				Ergebnis = Math.Floor(Preis)
				Ergebnis = BPRunden_Ziffernprüfen(Ergebnis, RdgNr)
				Ergebnis /= 10 ^ Ziffernstelle
			End If
			
			If RundeNach = 1 And Ziffernstelle < 5 Then
				Preis /= 10 ^ Ziffernstelle
				Ergebnis = Math.Round(Preis, 0, MidpointRounding.AwayFromZero)
				Ergebnis *= 10 ^ Ziffernstelle
				' Only this branch lifts a result below 1 up to 1, so a small price never rounds
				' to 0 here. The clamp happens before the digit check.
				If Ergebnis < 1 Then
					Ergebnis = 1
				End If
				
				Ergebnis = BPRunden_Ziffernprüfen(Ergebnis, RdgNr)
			ElseIf RundeNach = 1 And Ziffernstelle > 5 Then
				Ziffernstelle = 10 - Ziffernstelle
				' Unlike the ceiling and floor branches, this scaling uses Double arithmetic.
				Preis *= 10 ^ Ziffernstelle
				Ergebnis = Math.Round(Preis, 0, MidpointRounding.AwayFromZero)
				Ergebnis = BPRunden_Ziffernprüfen(Ergebnis, RdgNr)
				Ergebnis /= 10 ^ Ziffernstelle
			End If
			
			' AddWert is added after the digit check, so a nonzero AddWert can move the final
			' digit off the allowed set.
			Ergebnis += BPMandantRDG(RdgNr).AddWert
			
			BPrunden = Ergebnis
		End If
		
	End Function
	
	''' <summary>
	''' Each row's Nr chooses its slot. A null Nr lands in slot 0, a later row with the same Nr
	''' overwrites the earlier one, and an Nr outside 0 to 1000 raises an index error. Slots are
	''' never cleared. This needs the cached fields from BPMandant_RDG_Initialisieren.
	''' </summary>
	Public Sub BPMandant_Rundungsgruppe_einlesen()
		Dim rdgnummer As Integer
		
		
		BPMandant_Rdg.First()
		
		Do Until BPMandant_Rdg.Eof
			
			rdgnummer = IntegerNotDBNull(BPMandant_Rdg_Nr.Value, 0)
			
			'Einlesen MANDANT_RDG
			BPMandantRDG(rdgnummer).Nummer = rdgnummer
			BPMandantRDG(rdgnummer).RStelle = IntegerNotDBNull(BPMandant_Rdg_RStelle.Value, 0)
			BPMandantRDG(rdgnummer).Runden = IntegerNotDBNull(BPMandant_Rdg_Runden.Value, 0)
			BPMandantRDG(rdgnummer).AddWert = DoubleNOTDBNull(BPMandant_Rdg_Addwert.Value, 0)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt0 = BooleanNotDBnull(BPMandant_Rdg_Z0Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt1 = BooleanNotDBnull(BPMandant_Rdg_Z1Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt2 = BooleanNotDBnull(BPMandant_Rdg_Z2Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt3 = BooleanNotDBnull(BPMandant_Rdg_Z3Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt4 = BooleanNotDBnull(BPMandant_Rdg_Z4Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt5 = BooleanNotDBnull(BPMandant_Rdg_Z5Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt6 = BooleanNotDBnull(BPMandant_Rdg_Z6Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt7 = BooleanNotDBnull(BPMandant_Rdg_Z7Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt8 = BooleanNotDBnull(BPMandant_Rdg_Z8Kz.Value, False)
			BPMandantRDG(rdgnummer).Ziffer_erlaubt9 = BooleanNotDBnull(BPMandant_Rdg_Z9Kz.Value, False)
			
			BPMandant_Rdg.Next()
		Loop
	End Sub
	
	''' <summary>
	''' Reads the last character of Str(Ergebnis) as the units digit; this works because the callers
	''' pass whole numbers. It counts upward from that digit, adding 1 per disallowed digit and
	''' wrapping from 9 to 0, until it reaches an allowed digit. For example, 127 with only 5
	''' allowed steps through 128, 129 and 130 up to 135. If no digit is allowed, ten steps are
	''' taken and subtracting 10 returns the input.
	''' </summary>
	Private Function BPRunden_Ziffernprüfen(ByVal Ergebnis As Double, ByVal Rundungsgruppe As Integer) As Double
		Dim erlaubt(10) As Boolean
		Dim ergebnisZiffer As Integer
		Dim i As Integer
		Dim bereitserlaubt As Boolean = False
		
		erlaubt(0) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt0
		erlaubt(1) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt1
		erlaubt(2) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt2
		erlaubt(3) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt3
		erlaubt(4) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt4
		erlaubt(5) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt5
		erlaubt(6) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt6
		erlaubt(7) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt7
		erlaubt(8) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt8
		erlaubt(9) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt9
		
		ergebnisZiffer = Right(Str(Ergebnis), 1)
		
		For i = ergebnisZiffer To 9
			If Not erlaubt(i) Then
				Ergebnis += 1
			Else
				bereitserlaubt = True
				Exit For
			End If
		Next i
		
		If Not bereitserlaubt Then
			For i = 0 To ergebnisZiffer - 1
				If Not erlaubt(i) Then
					Ergebnis += 1
				Else
					bereitserlaubt = True
					Exit For
				End If
			Next i
		End If
		
		If Not bereitserlaubt Then
			Ergebnis -= 10
		End If
		
		BPRunden_Ziffernprüfen = Ergebnis
	End Function
	
	''' <summary>
	''' Runden picks the mode used by BPrunden: 2 takes the ceiling, 0 the floor, and 1 rounds half
	''' away from zero. Each Ziffer_erlaubtN permits N as the final digit.
	''' </summary>
	Public Structure BPMandant_RDGStruktur
		Dim Nummer As Integer
		Dim Runden As Integer
		Dim RStelle As Integer
		Dim AddWert As Double
		Dim Ziffer_erlaubt0 As Boolean
		Dim Ziffer_erlaubt1 As Boolean
		Dim Ziffer_erlaubt2 As Boolean
		Dim Ziffer_erlaubt3 As Boolean
		Dim Ziffer_erlaubt4 As Boolean
		Dim Ziffer_erlaubt5 As Boolean
		Dim Ziffer_erlaubt6 As Boolean
		Dim Ziffer_erlaubt7 As Boolean
		Dim Ziffer_erlaubt8 As Boolean
		Dim Ziffer_erlaubt9 As Boolean
	End Structure
End Module
