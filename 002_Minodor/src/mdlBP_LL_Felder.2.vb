Option Strict Off
Option Explicit On

Imports WelbeVex
Imports Minodor.mdlAllgemein
Partial Module mdlBP_LL_Felder
	'Aktualisierungsroutinen
	Public Function Post2BP(ByVal ll_fxwert As LL_FXWertStruct) As Boolean

		' Prufsize holds the target field's declared size for text values. It stays 0 when the
		' size cannot be read, and 0 turns off the length warning below.
		Dim Prufsize As Integer
		Dim TestDatum As Date

		' FeldTyp is compared case-sensitively, so a spelling such as "date" falls through to the
		' text branch.
		Select Case ll_fxwert.FeldTyp
			Case "DATE"
				' Each sentinel check has its own Try, so a value that cannot convert to Date is
				' only logged, and the write below is still attempted.
				Try
					TestDatum = ll_fxwert.FXWert
					' A result equal to 01.01.1900 counts as empty. Nothing is written, and the
					' early return also skips the parts-list step at the end.
					If TestDatum = CDate("01.01.1900") Then
						Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ": " & ll_fxwert.FeldTyp.ToUpper & " Feld wird nicht angepasst - es ist NULL ", 10)
						Return True
					End If
				Catch ex As Exception
					Protokoll.WriteEntryProcedure("Fehler beim Versuch zu erkennen, ob der Datum-Wert '01.01.1900' ergibt: " & ex.Message, 999)
				End Try
				Try
					TestDatum = ll_fxwert.FXWert
					' The same pattern applies to 11.11.1911, which the log ties to the inactive
					' flag. The field keeps its current value.
					If TestDatum = CDate("11.11.1911") Then
						Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ": " & ll_fxwert.FeldTyp.ToUpper & " Feld wird nicht angepasst - der Wert ist '11.11.1911' und triggert damit den INAKTIV Haken ", 10)
						Return True
					End If
				Catch ex As Exception
					Protokoll.WriteEntryProcedure("Fehler beim Versuch zu erkennen, ob der Datum-Wert '11.11.1911' ergibt (Inaktiv Trigger): " & ex.Message, 999)
				End Try
				Try
					Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ": " & ll_fxwert.FeldTyp.ToUpper & " Feld wird angepasst: " & ll_fxwert.Feldname.ToString, 10)
					' The raw value is assigned through Value. A failure is logged together with
					' the formula text and does not stop the method.
					ll_fxwert.Zieldataset.Fields.Item(ll_fxwert.Feldname).Value = ll_fxwert.FXWert
				Catch ex As Exception
					Meldung = ll_fxwert.Zieltabelle & ": (" & ll_fxwert.Feldname.ToString & ")(" & ll_fxwert.FeldTyp & "): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & ll_fxwert.FXFormel & " nicht auswerten und als Wert im büro+ eintragen!"
					Protokoll.WriteErrorEntry(Meldung)
				End Try
			' These types have no sentinel check and are written unchanged.
			Case "BOOLEAN", "DATETIME"
				Try
					Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ": " & ll_fxwert.FeldTyp.ToUpper & " Feld wird angepasst: " & ll_fxwert.Feldname.ToString, 10)
					ll_fxwert.Zieldataset.Fields.Item(ll_fxwert.Feldname).Value = ll_fxwert.FXWert
				Catch ex As Exception
					Meldung = ll_fxwert.Zieltabelle & ": (" & ll_fxwert.Feldname.ToString & ")(" & ll_fxwert.FeldTyp & "): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & ll_fxwert.FXFormel & " nicht auswerten und als Wert im büro+ eintragen!"
					Protokoll.WriteErrorEntry(Meldung)
				End Try
			Case "INTEGER", "DOUBLE"
				Try
					' Converting to Double lets INTEGER and DOUBLE share one check. For example, a
					' result of -12345 skips the write, while -12345.5 is stored.
					Dim Zahlwert As Double = ll_fxwert.FXWert
					If Zahlwert = -12345 Then
						Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ": " & ll_fxwert.FeldTyp.ToUpper & " Feld wird nicht angepasst - der Wert ist -12345 und triggert damit den INAKTIV Haken", 10)
						Return True
					End If
				Catch ex As Exception
					Protokoll.WriteEntryProcedure("Fehler beim Versuch zu erkennen, ob der Zahl-Wert '-12345' ergibt: " & ex.Message, 999)
				End Try
				Try
					Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ": " & ll_fxwert.FeldTyp.ToUpper & " Feld wird angepasst: " & ll_fxwert.Feldname.ToString, 10)
					ll_fxwert.Zieldataset.Fields.Item(ll_fxwert.Feldname).Value = ll_fxwert.FXWert
				Catch ex As Exception
					Meldung = ll_fxwert.Zieltabelle & ": (" & ll_fxwert.Feldname.ToString & ")(" & ll_fxwert.FeldTyp & "): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & ll_fxwert.FXFormel & " nicht auswerten und als Wert im büro+ eintragen!"
					Protokoll.WriteErrorEntry(Meldung)
				End Try
			Case Else 'als Text eintragen
				Try
					' A Nothing result makes Trim throw. That is caught and logged, and the write
					' is still attempted.
					Dim CheckString As String = ll_fxwert.FXWert
					' Trim and ToLower let the marker match regardless of surrounding spaces or
					' case, for example " <!INAKTIV!> ".
					If CheckString.Trim.ToLower = "<!inaktiv!>" Then
						Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ": " & ll_fxwert.FeldTyp.ToUpper & " Feld wird nicht angepasst - der Wert ist '<!inaktiv!>' und triggert damit den INAKTIV Haken", 10)
						Return True
					End If
				Catch ex As Exception
					Protokoll.WriteEntryProcedure("Fehler beim Versuch zu erkennen, ob der String-Wert '<!inaktiv!>' ergibt: " & ex.Message, 999)
				End Try
				Try
					Prufsize = ll_fxwert.Zieldataset.Fields.Item(ll_fxwert.Feldname.ToString).FieldInfo.Size
				Catch ex As Exception
					Prufsize = 0
				End Try
				Try
					Protokoll.WriteEntryProcedure(ll_fxwert.Zieltabelle & ":  " & ll_fxwert.FeldTyp.ToUpper & " Feld wird angepasst: " & ll_fxwert.Feldname.ToString, 10)
					' With Prufsize 40 and a 55-character result, the warning reports both lengths
					' and the full value, but the text is still assigned afterwards. A size of 0
					' never warns.
					If Prufsize > 0 And Prufsize < Len(CStr(ll_fxwert.FXWert)) Then
						Meldung = "!!! - " & ll_fxwert.Zieltabelle & ": (" & ll_fxwert.Feldname.ToString & ") kann nur: " & Prufsize & " es sollen aber: " & Len(CStr((ll_fxwert.FXWert))).ToString & " eingetragen werden - das Feld wird abgeschnitten." & vbCrLf
						Meldung = Meldung & CStr(ll_fxwert.FXWert)
						Protokoll.WriteEntry(Meldung, 999)
					End If
					' Here the value is assigned through Text rather than Value, unlike the other
					' branches.
					ll_fxwert.Zieldataset.Fields.Item(ll_fxwert.Feldname.ToString).Text = ll_fxwert.FXWert
				Catch ex As Exception
					Meldung = ll_fxwert.Zieltabelle & ": (" & ll_fxwert.Feldname.ToString & ")(" & ll_fxwert.FeldTyp & "): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & ll_fxwert.FXFormel & " nicht auswerten und als Wert im büro+ eintragen!"
					Protokoll.WriteErrorEntry(Meldung)
				End Try
		End Select
		'Nicht in die Feld Behandlung gehört dieser Teil, deshalb mal einfach so reingemogelt...
		Try
			' This step runs after the write for every field type, unless a sentinel returned
			' early. It acts only for field FERTARTKZ in table VORGANGPOSITION, compared
			' case-insensitively.
			If ll_fxwert.Feldname.ToUpper = "FERTARTKZ" And ll_fxwert.Zieltabelle.ToUpper = "VORGANGPOSITION" Then
				' Zielobjekt must be an IAutoVorgang. Any other type makes DirectCast throw, and
				' the error is logged.
				If Not IsNothing(ll_fxwert.Zielobjekt) Then
					' A True result collapses the parts list, and any other result expands it.
					If BooleanNotDBnull(ll_fxwert.FXWert, False) Then
						DirectCast(ll_fxwert.Zielobjekt, WelbeVex.IAutoVorgang).Positionen.StkListeEinrollen()
						Protokoll.WriteEntryProcedure("Stückliste wurde eingerollt.", 999)
					Else
						DirectCast(ll_fxwert.Zielobjekt, WelbeVex.IAutoVorgang).Positionen.StkListeAufrollen()
						Protokoll.WriteEntryProcedure("Stückliste wurde aufgerollt.", 999)
					End If
				End If
			End If
		Catch ex As Exception
			Protokoll.WriteErrorEntry("Fehler beim Ein-/Aufrollen der Stückliste: " & ex.Message)
		End Try

		' Every path returns True, so a failed write shows up only in the log, never in the
		' result.
		Return True
	End Function

End Module
