' Ergänzungen zu mdlBPNext: Datensatzinfos, Ereignisse, Artikelfelder, Schrift aus Text, Bild aus einem ERP-Bildfeld.
Imports System.IO
Imports WelbeVex

Partial Module mdlBPNext

    ' Werte des ERP-Felds ZAHLART (Bankverbindungen).
    Public Enum ZahlartTypen
        IBAN = 1
    End Enum

    ''' <summary>
    ''' Read through on every access, so it always reflects the current BPapp.
    ''' </summary>
    Public ReadOnly Property BPDataSets As AutoDataSetInfos
        Get
            Return BPapp.DataSetInfos
        End Get
    End Property

    ' Das Programm wertet keine ERP-Ereignisse aus; BPAutoNotifications, BPAutoSpecialNachricht und
    ' BPAutoSpecialEvents bleiben leer (BPAPP_ComObject_loeschen gibt sie frei, falls gesetzt).
    Public Sub BPEreignisse()
    End Sub

    ''' <summary>
    ''' The four core fields go through BPArtikelFeld, which logs a failure and returns Nothing.
    ''' KUBEZ1 is optional: a failure there is ignored without a log entry, and the field keeps its
    ''' previous value.
    ''' </summary>
    Public Sub BPKonstArtikel_init()
        BPARTIKEL_ARTNR = BPArtikelFeld("ArtNR")
        BPARTIKEL_STSCHL = BPArtikelFeld("STSCHL")
        BPARTIKEL_EINH = BPArtikelFeld("EinH")
        BPARTIKEL_ARTIKELART = BPArtikelFeld("Artikelart")
        Try
            BPARTIKEL_KUBEZ1 = BPArtikel.Fields("KUBEZ1")
        Catch ex As Exception
        End Try
    End Sub

    Private Function BPArtikelFeld(ByVal Feldname As String) As AutoField
        Try
            Return BPArtikel.Fields(Feldname)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Fehler beim Setzen vom Artikelfeld " & Feldname & ": " & ex.Message)
            Return Nothing
        End Try
    End Function

    ' Text wie von FontConverter erzeugt, z.B. "Arial; 12pt; style=Bold"; leer oder ungültig ergibt Nothing.
    Public Function String2Font(ByVal Schrifttext As Object) As Font
        ' Nothing, DBNull and whitespace-only text all give Nothing. ConvertFromInvariantString
        ' ignores the current culture, so the size needs '.' as decimal point, e.g. "Arial;
        ' 8.25pt".
        Dim Text As String = StringNOTDBNull(Schrifttext, "")
        If Text.Trim = "" Then Return Nothing
        Try
            Return CType(New FontConverter().ConvertFromInvariantString(Text), Font)
        Catch ex As Exception
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("Schrift kann nicht gelesen werden: " & Text & " - " & ex.Message, 999)
            Return Nothing
        End Try
    End Function

    ' Liest Bild Nr. SET_Bildnummer (Feld "Bild", "Bild2", ...) des Artikels SET_IDFeld bzw. des aktuellen
    ' Mandantensatzes und speichert es als SET_Speicherort_mit_Name_ohne_Endung (+ 4-stellige Nummer ab Bild 2) + Endung.
    Public Function BPBild_extrahieren(ByVal Bildinfo As BPBildstruktur) As BPBildstruktur
        ' The result fields are reset first, so a reused structure does not carry results of an
        ' earlier call into the early returns below.
        Bildinfo.GET_Fehlermeldung = ""
        Bildinfo.GET_Linkpfad = ""
        Bildinfo.GET_Endung = ""
        Bildinfo.GET_Bildname_ohne_Endung = ""
        Bildinfo.GET_Bildname_mit_Endung = ""
        Bildinfo.GET_Bildtyp = BPBildType.EMPTY
        Bildinfo.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
        Try
            Dim Datensatz As AutoDataSet
            Select Case Bildinfo.SET_Tabellenname
                Case BPTabellenname_Auswahl.ARTIKEL
                    Datensatz = BPArtikel
                    ' With SET_MitGotoKeySuche the article is looked up by ArtNr through index
                    ' "Nr". Otherwise the record BPArtikel currently stands on is used. A failed
                    ' lookup returns with a message and writes no file.
                    If Bildinfo.SET_MitGotoKeySuche Then
                        BPArtikel.Indices("Nr").Select()
                        BPArtikel.SetKey()
                        BPArtikel.Fields("ArtNr").AsString = Bildinfo.SET_IDFeld
                        If Not BPArtikel.GotoKey() Then
                            Bildinfo.GET_Fehlermeldung = "Artikel " & Bildinfo.SET_IDFeld & " nicht gefunden."
                            Return Bildinfo
                        End If
                    End If
                Case BPTabellenname_Auswahl.MANDANT
                    ' For MANDANT the current record is used and SET_IDFeld is ignored.
                    Datensatz = BPMandant
                Case Else
                    Bildinfo.GET_Fehlermeldung = "Bilder der Tabelle " & Bildinfo.SET_Tabellenname.ToString & " werden nicht unterstützt."
                    Return Bildinfo
            End Select

            ' Bildnummer 0 or 1 reads field "Bild"; 2 reads "Bild2", and 12 reads "Bild12".
            Dim Feldname As String = If(Bildinfo.SET_Bildnummer <= 1, "Bild", "Bild" & Bildinfo.SET_Bildnummer.ToString)
            Dim Bild As IAutoImage = CType(Datensatz.Fields(Feldname).GetEditObject(CType(4, EditTyp)), IAutoImage)

            Dim Link As String = StringNOTDBNull(Bild.LinkFileName, "")
            ' A linked picture is not copied. Its link path is returned as the name, and no file
            ' is written.
            If Link <> "" Then
                Bildinfo.GET_Linkpfad = Link
                Bildinfo.GET_Bildtyp = BPBildType.LINK
                Bildinfo.GET_Endung = Path.GetExtension(Link)
                Bildinfo.GET_Bildname_ohne_Endung = Path.GetFileNameWithoutExtension(Link)
                Bildinfo.GET_Bildname_mit_Endung = Link
                Bildinfo.GET_Integration = BPBildintegration.AUF_PLATTE_VERLINKT
                Return Bildinfo
            End If

            Dim Ziel As String = Bildinfo.SET_Speicherort_mit_Name_ohne_Endung
            ' The suffix is only added from picture 2 on. For example, Ziel C:\x\A100 with
            ' Bildnummer 3 becomes C:\x\A1000003 before the extension.
            If Bildinfo.SET_Bildnummer > 1 Then Ziel &= Bildinfo.SET_Bildnummer.ToString("0000")
            ' The file is saved under .tmp first because the extension is only known after reading
            ' its header. An old .tmp is removed so that stale data is never renamed after a
            ' failed save.
            Dim Temp As String = Ziel & ".tmp"
            If File.Exists(Temp) Then File.Delete(Temp)
            Bild.SaveToFile(Temp)
            ' No file or an empty file means there is no picture. The method returns
            ' KEIN_BILD_VORHANDEN with an empty error text.
            If Not File.Exists(Temp) OrElse New FileInfo(Temp).Length = 0 Then
                If File.Exists(Temp) Then File.Delete(Temp)
                Return Bildinfo
            End If

            ' Bildtyp aus den ersten Bytes der Datei.
            Dim Kopf(3) As Byte
            Using Datei As FileStream = File.OpenRead(Temp)
                Datei.Read(Kopf, 0, 4)
            End Using
            ' The checks run in this order and the first match wins. If none matches, the data is
            ' kept under .dat as UNKNOWN.
            If Kopf(0) = &HFF AndAlso Kopf(1) = &HD8 Then
                Bildinfo.GET_Bildtyp = BPBildType.JPG : Bildinfo.GET_Endung = ".jpg"
            ElseIf Kopf(0) = &H89 AndAlso Kopf(1) = &H50 AndAlso Kopf(2) = &H4E AndAlso Kopf(3) = &H47 Then
                Bildinfo.GET_Bildtyp = BPBildType.PNG : Bildinfo.GET_Endung = ".png"
            ElseIf Kopf(0) = &H42 AndAlso Kopf(1) = &H4D Then
                Bildinfo.GET_Bildtyp = BPBildType.BMP : Bildinfo.GET_Endung = ".bmp"
            ElseIf Kopf(0) = 0 AndAlso Kopf(1) = 0 AndAlso Kopf(2) = 1 AndAlso Kopf(3) = 0 Then
                Bildinfo.GET_Bildtyp = BPBildType.ICON : Bildinfo.GET_Endung = ".ico"
            ElseIf (Kopf(0) = &HD7 AndAlso Kopf(1) = &HCD AndAlso Kopf(2) = &HC6 AndAlso Kopf(3) = &H9A) OrElse (Kopf(0) = 1 AndAlso Kopf(1) = 0 AndAlso Kopf(2) = 0 AndAlso Kopf(3) = 0) Then
                Bildinfo.GET_Bildtyp = BPBildType.METAFILE : Bildinfo.GET_Endung = ".wmf"
            Else
                Bildinfo.GET_Bildtyp = BPBildType.UNKNOWN : Bildinfo.GET_Endung = ".dat"
            End If
            ' An existing file with the same name and extension is replaced, because File.Move
            ' fails when the target exists.
            If File.Exists(Ziel & Bildinfo.GET_Endung) Then File.Delete(Ziel & Bildinfo.GET_Endung)
            File.Move(Temp, Ziel & Bildinfo.GET_Endung)
            Bildinfo.GET_Bildname_ohne_Endung = Path.GetFileName(Ziel)
            Bildinfo.GET_Bildname_mit_Endung = Ziel & Bildinfo.GET_Endung
            Bildinfo.GET_Integration = BPBildintegration.IN_DB_EINGEBUNDEN
        Catch ex As Exception
            Bildinfo.GET_Fehlermeldung = ex.Message
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("BPBild_extrahieren: " & ex.Message, 999)
        End Try
        Return Bildinfo
    End Function

End Module
