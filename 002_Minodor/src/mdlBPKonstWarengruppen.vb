' Gives access to the Warengruppen table through a module-wide data set.
' BPWarengruppen_Initialisieren creates the set once and caches two of its fields. After that,
' code can look up a group number by designation or create a new group, and both work on this
' shared record position.
Option Explicit On
Imports WelbeVex

Module mdlBPKonstWarengruppen

#Region "Deklarationen"
    ''' <summary>
    ''' The functions below only work after BPWarengruppen_Initialisieren has returned True.
    ''' </summary>
    Public BPWarengruppen As WelbeVex.AutoDataSet
    Public BPWarengruppen_Bez As AutoField = Nothing
    Public BPWarengruppen_WGRNR As AutoField = Nothing

#End Region 'Deklarationen


#Region "BPKosntWarengruppen_Init"

    Public Sub BPKonstWarengruppen_init()
        ' On Error Resume Next means a missing field leaves its variable at its earlier value,
        ' which is Nothing on first use.
        On Error Resume Next
        BPWarengruppen_Bez = BPWarengruppen.Fields("Bez")
        BPWarengruppen_WGRNR = BPWarengruppen.Fields("WGRNR")
    End Sub

#End Region 'BPKosntWarengruppen_Init

#Region "BPKonstWarengruppen_Initialisieren"


    Public Function BPWarengruppen_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' The keys in BPTabelleInitialisiert make the data set creation and the field caching each
        ' happen at most once, however often this is called.
        If Not BPTabelleInitialisiert.Contains("WARENGRUPPEN") Then
            Try
                BPWarengruppen = BPapp.DataSetInfos.Item("Warengruppen").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Warengruppen zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPWarengruppen_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, ("Fehler beim Zugriff auf " & BPProgrammversion))
                Return False
            End Try
            BPWarengruppen.First()
            BPTabelleInitialisiert.Add("WARENGRUPPEN")
        End If

        ' Calling with MitInit False skips the field cache, but BPNexT_Warengruppen_Anlegen needs
        ' BPWarengruppen_WGRNR to be set.
        If MitInit And Not BPTabelleInitialisiert.Contains("WARENGRUPPEN_INIT") Then
            BPKonstWarengruppen_init()
            BPTabelleInitialisiert.Add("WARENGRUPPEN_INIT")
        End If

        Return True

    End Function 'Warengruppen_Initialisieren

#End Region 'BPKonstWarengruppen_Initialisieren

#Region "BPGetWgrnr_from_Bez"

    Public Function BPGetWgrnr_from_Bez(Warengruppenbezeichnung As String) As String
        BPWarengruppen.First()
        ' The search follows SetKey, then writing the key field, then GotoKey, on the "Bez" index.
        ' The record found is left as the current record of the shared set.
        BPWarengruppen.Indices("Bez").Select()
        BPWarengruppen.SetKey()
        BPWarengruppen.Fields("Bez").AsString = Warengruppenbezeichnung

        If BPWarengruppen.GotoKey Then
            Return BPWarengruppen.Fields("WgrNr").Text
        Else
            Return ""
        End If

    End Function 'BPGetWgrnr_from_Bez

#End Region 'BPGetWgrnr_from_Bez

#Region "BPNexT_Warengruppen_Anlegen"

    Public Function BPNexT_Warengruppen_Anlegen(Warengruppenname As String) As String
        Dim I As Integer = 0
        Dim Zeichen As String
        Dim Zeichenänderung As String
        Dim gültig As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜß&/()*_>+#-.,<>&"

        ' The code is the name in upper case, with each character outside the allowed set replaced
        ' by "-", cut to 15 characters. For example, "Obst & Gemüse frisch" becomes
        ' "OBST-&-GEMÜSE-FRISCH" and then "OBST-&-GEMÜSE-F".
        If Warengruppenname = "" Then Return ""
        Zeichenänderung = UCase(Warengruppenname)
        For I = 1 To Len(Zeichenänderung)
            Zeichen = Mid(Zeichenänderung, I, 1)
            ' Replace changes every copy of that character at once and keeps the length, so the
            ' loop bound from Len stays valid.
            If InStr(gültig, Zeichen) = 0 Then Zeichenänderung = Zeichenänderung.Replace(Zeichen, "-")
        Next
        Zeichenänderung = Left(Zeichenänderung, 15)
        BPWarengruppen.Indices("Nr").Select()
        BPWarengruppen.SetKey()
        BPWarengruppen_WGRNR.AsString = Zeichenänderung
        ' When an entry with this code already exists, its code is returned and nothing is
        ' appended, even if it was made from a different name.
        If BPWarengruppen.GotoKey Then Return Zeichenänderung

        ' The new record stores the name as given, not in upper case, and gets the generated code
        ' as its number.
        BPWarengruppen.Append
        BPWarengruppen.Fields("Bez").Text = Warengruppenname
        BPWarengruppen.Fields("WGRNR").Text = Zeichenänderung
        BPNexT_Warengruppen_Anlegen = Zeichenänderung
        BPWarengruppen.Post

    End Function 'BPNexT_Warengruppen_Anlegen

#End Region 'BPNexT_Warengruppen_Anlegen

End Module 'mdlBPKonstWarengruppen
