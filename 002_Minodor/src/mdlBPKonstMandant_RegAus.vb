' Binds the mandant's nested RegAus data set to a module-wide AutoDataSet and keeps references to
' four of its columns in AutoField globals. BPMandant_RegAus_Initialisieren does this once,
' guarded by an entry in the shared BPTabelleInitialisiert list. It always caches the fields and
' calls First() on the data set.
Option Strict Off
Option Explicit On

Imports WelbeVex
Imports WelbeVex.AutoTable

Module mdlBPKonstMandant_RegAus
	
	Public BPMandant_RegAus As AutoDataSet
	
	Public BPMandant_RegAus_bez As AutoField = Nothing
	Public BPMandant_RegAus_Nr As AutoField = Nothing
	Public BPMandant_RegAus_SuchAus As AutoField = Nothing
	Public BPMandant_RegAus_IsolierAus As AutoField = Nothing
	
	Public Sub BPKonstMandant_RegAus_init()
		' A failing lookup skips only that assignment, and the field keeps its previous value,
		' Nothing at first.
		On Error Resume Next
		
		BPMandant_RegAus_bez = BPMandant_RegAus.Fields("BEZ")
		BPMandant_RegAus_Nr = BPMandant_RegAus.Fields("Nr")
		BPMandant_RegAus_SuchAus = BPMandant_RegAus.Fields("SuchAus")
		BPMandant_RegAus_IsolierAus = BPMandant_RegAus.Fields("IsolierAus")
	End Sub
	
	Public Function BPMandant_RegAus_Initialisieren() As Boolean
		If Not BPTabelleInitialisiert.Contains("MANDANT_REGAUS") Then
			Try
				BPMandant_RegAus = BPMandant.NestedDataSets("RegAus")
			Catch Exept As Exception
				Meldung = "Fehler beim Versuch die Tabelle Reguläre Ausdrücke (Mandant) zu initialisieren." & vbNewLine
				
				Meldung &= Exept.Message
				
				
				Protokoll.WriteEntry("BPMandant_RegAus_Initialisieren: " & Meldung, 999)
				MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
				Return False
			End Try
			
			' The flag is set only after the lookup succeeds, so a failed call is retried next
			' time.
			BPTabelleInitialisiert.Add("MANDANT_REGAUS")
			BPMandant_RegAus.First()
			Call BPKonstMandant_RegAus_init()
		End If
		
		BPMandant_RegAus_Initialisieren = True
	End Function
	
End Module
