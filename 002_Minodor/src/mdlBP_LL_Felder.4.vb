' Counts the entries in a duplicate-number table, which is chosen by program name, and logs and
' returns that count. It also builds the shared Wasserzeichen watermark settings from application
' parameters and clears old LOGO.* files from a temp folder under CommonAppDataFolder. When a
' graphic watermark is wanted, it extracts the client's logo through BPBild_extrahieren and loads
' it into Wasserzeichen.LOGOBILD. Many steps log failures through Protokoll and then continue
' instead of stopping.
Imports WelbeVex
Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.Controls
Imports System.Windows.Forms

Partial Module mdlBP_LL_Felder

#Region "Dublettenprüfung"
	''' <summary>
	''' Funktion kontrolliert, ob alle Nummern in der Datenbank eindeutig und einmalig sind
	''' </summary>
	Function DublettenPruefung() As Integer
		Dim iZähler As Integer
		' The three listed program names read USER_DUBLETTE. Every other program name reads
		' CUSTOMER_Dublette.
		Select Case CSProgrammName
			Case "SCSWFLEX", "SHOPCONNECTOXID", "SHOPCONNECTPRESTA"
				Try
					iZähler = FBGetRecordcount("USER_DUBLETTE", "", Nothing)
				Catch ex As Exception
					Protokoll.WriteErrorEntry("Beim Versuch die Anzahl an Datensätzen aus der Tabelle USER_DUBLETTE auszulesen gab es einen Fehler." & ex.Message)
					' A failed count is treated as zero, so the function returns 0 and logs no
					' count message.
					iZähler = 0
				End Try
			Case Else
				Try
					iZähler = FBGetRecordcount("CUSTOMER_Dublette", "", Nothing)
				Catch ex As Exception
					Protokoll.WriteErrorEntry("Beim Versuch die Anzahl an Datensätzen aus der Tabelle CUSTOMER_Dublette auszulesen gab es einen Fehler." & ex.Message)
					iZähler = 0
				End Try
		End Select
		' Zero and negative counts both return 0. For example, a count of 3 logs "In der
		' Dublettendatenbank sind 3 Einträge vorhanden." and returns 3.
		If iZähler <= 0 Then
			DublettenPruefung = 0
		Else
			If iZähler = 1 Then Meldung = "In der Dublettendatenbank ist 1 Eintrag vorhanden." Else Meldung = "In der Dublettendatenbank sind " & iZähler.ToString & " Einträge vorhanden."
			Protokoll.WriteEntryProcedure(Meldung, 999)
			DublettenPruefung = iZähler
		End If
	End Function

#End Region

	''' <summary>
	''' Wasserzeichen initialisieren
	''' </summary>
	Public Sub Wasserzeichen_Initialisieren()
		Dim Logo As String = ""
		Dim Logopfad As String = ""
		Dim Bildinfo As New BPBildstruktur
		Dim LogoNr As String = ""
		Try
			Wasserzeichen.WATERMARK_TEXT = New EditBox
			Wasserzeichen.WATERMARK_TEXT.Text = ""
		Catch ex As Exception
		End Try
		' Any exception in this block, other than one from the transparency colour, is swallowed.
		' The settings after the failing line then keep their previous values.
		Try
			Wasserzeichen.GRAPHIC_AUTOTRANSPARENCY = False
			Wasserzeichen.GRAPHIC_CONVERT2GREY = FBGetProgrammParameter("WATERMARK_GRAPHIC_CONVERT2GREY", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
			Wasserzeichen.GRAPHIC_POSITION = FBGetProgrammParameter("WATERMARK_GRAPHIC_POSITION", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
			Wasserzeichen.GRAPHIC_SCALE = FBGetProgrammParameter("WATERMARK_GRAPHIC_SCALE", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
			Wasserzeichen.GRAPHIC_TRANSPARENCY = FBGetProgrammParameter("WATERMARK_GRAPHIC_TRANSPARENCY", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
			' A value that does not convert to Integer is logged, and the settings below are still
			' read.
			Try
				Wasserzeichen.GRAPHIC_TRANSPARENCY_COLOR = Color.FromArgb(FBGetProgrammParameter("WATERMARK_GRAPHIC_TRANSPARENCY_COLOR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
			Catch ex As Exception
				Protokoll.WriteErrorEntry("Beim Versuch den Parameter WATERMARK_GRAPHIC_TRANSPARENCY_COLOR auszulesen gab es einen Fehler." & ex.Message)
			End Try

			Wasserzeichen.WATERMARK_TEXT.Text = FBGetProgrammParameter("WATERMARK_TEXT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
			Wasserzeichen.WATERMARK_TEXT.Font = String2Font(FBGetProgrammParameter("WATERMARK_TEXT_FONT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
			' The parameter passes through IntegerNotDBNull with 0 as its fallback argument before
			' it is used as an ARGB integer.
			Wasserzeichen.WATERMARK_TEXT.ForeColor = Color.FromArgb(IntegerNotDBNull(FBGetProgrammParameter("WATERMARK_TEXT_FONTCOLOR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), 0))

			Wasserzeichen.TEXT_POSITION = FBGetProgrammParameter("WATERMARK_TEXT_POSITION", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
			Wasserzeichen.TEXT_TRANSPARENCY = FBGetProgrammParameter("WATERMARK_TEXT_TRANSPARENCY", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
			Wasserzeichen.USE_TEXT = FBGetProgrammParameter("WATERMARK_USE_TEXT", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
			Wasserzeichen.USE_GRAPHIC = FBGetProgrammParameter("WATERMARK_USE_GRAPHIC", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
		Catch ex As Exception
		End Try

		'Path herausfinden, wo die temporären Bilder liegen
		Logo = CommonAppDataFolder & "\TEMP_ARTIKEL"
		' The folder is created first so that GetFiles below has a directory to search.
		If Not My.Computer.FileSystem.DirectoryExists(Logo) Then My.Computer.FileSystem.CreateDirectory(Logo)
		If IO.Directory.GetFiles(Logo, "LOGO.*").Length > 0 Then
			Try
				' Removing old LOGO files keeps a logo from an earlier run from being loaded.
				' Errors while deleting are ignored.
				Kill(Logo & "\LOGO.*")
			Catch ex As Exception
			End Try
		End If

		'Kein Logo bedurft
		If Wasserzeichen.USE_GRAPHIC = False Then
			Meldung = "Kein Wasserzeichen Bild gewünscht."
			Protokoll.WriteEntry(Meldung, 999)
			Wasserzeichen.LOGOBILD = Nothing
			Exit Sub
		End If
		'Logo extrahieren
		'Mandantenlogos brauchen keine EK-Berücksichtigung, da diese nicht bei jedem Artikel Aufpreise bekommen
		BPMandant.First()
		' Only the base name is given here. The extension comes back from extraction in
		' GET_Bildname_mit_Endung.
		LogoPfad = Logo & "\LOGO"
		LogoNr = FBGetProgrammParameter("WATERMARK_LOGONR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
		' An empty WATERMARK_LOGONR parameter falls back to logo number "1".
		If LogoNr = "" Then LogoNr = "1"
		Bildinfo.SET_Bildnummer = LogoNr
		Bildinfo.SET_IDFeld = "1"
		Bildinfo.SET_Tabellenname = BPTabellenname_Auswahl.MANDANT
		Bildinfo.SET_Speicherort_mit_Name_ohne_Endung = LogoPfad
		Bildinfo.SET_USEQUEUE = False
		Bildinfo = BPBild_extrahieren(Bildinfo)
		' An EMPTY image type or a non-empty error message clears LOGOBILD and ends the method.
		If Bildinfo.GET_Bildtyp = BPBildType.EMPTY Then
			Meldung = "Das Logo " & Bildinfo.SET_Bildnummer.ToString & " des Mandanten existiert nicht."
			Protokoll.WriteErrorEntry(Meldung)
			Wasserzeichen.LOGOBILD = Nothing
			Exit Sub
		ElseIf Not Bildinfo.GET_Fehlermeldung = "" Then
			Meldung = "Das Logo " & Bildinfo.SET_Bildnummer.ToString & " des Mandanten existiert nicht. Es gab ein Fehler dieses zu lesen."
			Protokoll.WriteErrorEntry(Meldung)
			Wasserzeichen.LOGOBILD = Nothing
			Exit Sub
		End If
		'Bild aus dem temporärem Artikel Verzeichnis in ein Image Objekt laden
		Dim LargeImage As Image
		' The image is copied into a new Bitmap inside both Using blocks. An image read from a
		' stream needs that stream to stay open, so the copy lets the file be closed and later
		' deleted by the next call.
		Using fileStream = IO.File.Open(Bildinfo.GET_Bildname_mit_Endung, IO.FileMode.Open)
			Using tmpImage = Image.FromStream(fileStream)
				LargeImage = New Bitmap(tmpImage)
			End Using
		End Using
		Wasserzeichen.LOGOBILD = LargeImage
	End Sub

End Module
