' Binds the mandant's nested Lags data set and keeps references to its columns. On first binding
' it also copies the address of the row flagged by SLNeuKz into BPMandant_Lags_Stammlager.
' BPMandant_Lags_Initialisieren runs the steps in order: fetch the data set, scan it for that row,
' then cache the fields if MitInit is set. Each step is recorded in BPTabelleInitialisiert so that
' it runs only once. BPGetLager_Stammlagerliste walks the same shared cursor, so calling it moves
' the current row that every other user of BPMandant_Lags sees.
Option Strict Off
Option Explicit On

Imports WelbeVex
Imports WelbeVex.AutoTable

Imports System.Data.SqlClient

Module mdlBPKonstMandant_Lags
	
	Public BPMandant_Lags As AutoDataSet
	Public BPMandant_Lags_NichtInGMgeKz As AutoField = Nothing
	
	Public BPMandant_Lags_LagNr As AutoField = Nothing
	Public BPMandant_Lags_Bez As AutoField = Nothing
	Public BPMandant_Lags_SLNeuKz As AutoField = Nothing
	Public BPMandant_Lags_Land As AutoField = Nothing
	Public BPMandant_Lags_Str As AutoField = Nothing
	Public BPMandant_Lags_Ort As AutoField = Nothing
	Public BPMandant_Lags_PLZ As AutoField = Nothing
	
	
	'Reorganisierte Daten Lagerstammlager des Mandanten
	Public BPMandant_Lags_Stammlager As BPKonstMandant_Lags_StammlagerStruct = Nothing
	Public BPLager_Stammlagerliste As List(Of String) = New List(Of String)
	
	
	Public Sub BPKonstMandant_Lags_init()
		On Error Resume Next
		
		BPMandant_Lags_NichtInGMgeKz = BPMandant_Lags.Fields("NichtInGMgeKz")
		BPMandant_Lags_LagNr = BPMandant_Lags.Fields("LagNr")
		BPMandant_Lags_Bez = BPMandant_Lags.Fields("Bez")
		BPMandant_Lags_SLNeuKz = BPMandant_Lags.Fields("SLNeuKz")
		BPMandant_Lags_Land = BPMandant_Lags.Fields("Land")
		BPMandant_Lags_Str = BPMandant_Lags.Fields("Str")
		BPMandant_Lags_Ort = BPMandant_Lags.Fields("Ort")
		BPMandant_Lags_PLZ = BPMandant_Lags.Fields("PLZ")
		
	End Sub
	
	
	Public Function BPMandant_Lags_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
		If Not BPTabelleInitialisiert.Contains("MANDANT_LAGS") Then
			Try
				BPMandant_Lags = BPMandant.NestedDataSets("Lags")
			Catch Exept As Exception
				Meldung = "Fehler beim Versuch die Tabelle Lager Stammlager (Mandant) zu initialisieren." & vbNewLine
				
				Meldung &= Exept.Message
				
				
				Protokoll.WriteEntry("BPMandant_Lags_Initialisieren: " & Meldung, 999)
				MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
				Return False
			End Try
			
			
			BPTabelleInitialisiert.Add("MANDANT_LAGS")
			BPMandant_Lags.First()
			' The scan runs before BPKonstMandant_Lags_init, which is why it reads columns by name
			' instead of through the cached fields.
			Call BPMandant_Lags_Stammlagernr()
		End If
		
		' With MitInit False the data set and the Stammlager data are ready, but the field globals
		' stay Nothing until a later call passes True.
		If (MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_LAGS_INIT")) Then
			Call BPKonstMandant_Lags_init()
			BPTabelleInitialisiert.Add("MANDANT_LAGS_INIT")
		End If
		
		
		BPMandant_Lags_Initialisieren = True
	End Function
	
	''' <summary>
	''' Stops at the first row whose SLNeuKz is true and leaves the cursor on that row; any later
	''' flagged rows are ignored. With no match the cursor ends at Eof and the structure is left
	''' untouched. Null columns become 0 or an empty string.
	''' </summary>
	Public Sub BPMandant_Lags_Stammlagernr()
		BPMandant_Lags.First()
		Do Until BPMandant_Lags.Eof
			If BooleanNotDBnull(BPMandant_Lags.Fields("SLNeuKz").Value, False) Then
				BPMandant_Lags_Stammlager.Land = IntegerNotDBNull(BPMandant_Lags.Fields("Land").Value, 0)
				BPMandant_Lags_Stammlager.Str = StringNOTDBNull(BPMandant_Lags.Fields("Str").Text, "")
				BPMandant_Lags_Stammlager.PLZ = StringNOTDBNull(BPMandant_Lags.Fields("PLZ").Text, "")
				BPMandant_Lags_Stammlager.Ort = StringNOTDBNull(BPMandant_Lags.Fields("Ort").Text, "")
				BPMandant_Lags_Stammlager.Stammlagernr = StringNOTDBNull(BPMandant_Lags.Fields("LagNr").Text, "")
				BPMandant_Lags_Stammlager.Bez = StringNOTDBNull(BPMandant_Lags.Fields("Bez").Text, "")
				Return
			Else
				BPMandant_Lags.Next()
			End If
		Loop
	End Sub
	
	''' <summary>
	''' Returns each distinct LagNr in data-set order, with a null LagNr counted as an empty string.
	''' The cursor is left at Eof afterwards.
	''' </summary>
	Public Function BPGetLager_Stammlagerliste() As List(Of String)
		Dim Liste As New List(Of String)
		Dim nr As String
		
		Liste.Clear()
		BPMandant_Lags.First()
		Do Until BPMandant_Lags.Eof
			nr = StringNOTDBNull(BPMandant_Lags.Fields("LagNr").Text, "")
			If Not Liste.Contains(nr) Then
				Liste.Add(nr)
			End If
			
			BPMandant_Lags.Next()
		Loop
		
		BPGetLager_Stammlagerliste = Liste
	End Function
	
	
	Public Structure BPKonstMandant_Lags_StammlagerStruct
		Dim Str As String
		Dim Land As Integer
		Dim Ort As String
		Dim PLZ As String
		
		Dim Stammlagernr As String
		Dim Bez As String
	End Structure
	
End Module
