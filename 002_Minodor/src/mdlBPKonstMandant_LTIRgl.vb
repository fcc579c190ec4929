' Binds the mandant's nested LTIRgl data set to a module-wide AutoDataSet and keeps references to
' its columns in AutoField globals. BPMandant_LTIRgl_Initialisieren must run before any of these
' fields are used. Entries in the shared BPTabelleInitialisiert list make repeated calls skip each
' step once it has succeeded.
Option Strict Off
Option Explicit On

Imports WelbeVex
Imports WelbeVex.AutoTable

Module mdlBPKonstMandant_LTIRgl
	
	Public BPMandant_LTIRgl As AutoDataSet
	
	Public BPMandant_LTIRgl_Bez As AutoField = Nothing
	Public BPMandant_LTIRgl_Typ As AutoField = Nothing
	
	Public BPMandant_LTIRgl_Flags As AutoField = Nothing
	Public BPMandant_LTIRgl_BenutztKz As AutoField = Nothing
	
	
	
	Public BPMandant_LTIRgl_Data As AutoField = Nothing
	
	Public Sub BPKonstMandant_LTIRgl_init()
		' An error on any lookup skips only that assignment, so a field whose column cannot be
		' fetched keeps its previous value, which is Nothing on the first run.
		On Error Resume Next
		
		BPMandant_LTIRgl_Bez = BPMandant_LTIRgl.Fields("Bez")
		BPMandant_LTIRgl_Typ = BPMandant_LTIRgl.Fields("Typ")
		
		BPMandant_LTIRgl_Flags = BPMandant_LTIRgl.Fields("Flags")
		BPMandant_LTIRgl_BenutztKz = BPMandant_LTIRgl.Fields("BenutztKz")
		
		BPMandant_LTIRgl_Data = BPMandant_LTIRgl.Fields("Data")
	End Sub
	
	Public Function BPMandant_LTIRgl_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
		' The flag is added only after the lookup succeeds, so a failed call is retried next time.
		' With MitInit False the data set is bound but the fields stay Nothing until a later call
		' passes True.
		If Not BPTabelleInitialisiert.Contains("MANDANT_LTIRGL") Then
			Try
				BPMandant_LTIRgl = BPMandant.NestedDataSets("LTIRgl")
			Catch Exept As Exception
				Meldung = "Fehler beim Versuch die Tabelle LetsTradeImportRegeln zu initialisieren." & vbNewLine
				
				Meldung &= Exept.Message
				
				
				Protokoll.WriteEntry("BPMandant_LTIRgl_Initialisieren: " & Meldung, 999)
				MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
				Return False
			End Try
			
			BPTabelleInitialisiert.Add("MANDANT_LTIRGL")
			BPMandant_LTIRgl.First()
		End If
		
		If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_LTIRGL_INIT") Then
			Call BPKonstMandant_LTIRgl_init()
			BPTabelleInitialisiert.Add("MANDANT_LTIRGL_INIT")
		End If
		
		BPMandant_LTIRgl_Initialisieren = True
	End Function
	
End Module
