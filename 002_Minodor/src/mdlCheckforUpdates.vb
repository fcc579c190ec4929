' Holds the shared Updatecheck settings and the server query used by FrmCheckforUpdates.
' UpdatesSuchen fills the settings and then opens that form, which reads them during its Load.
Imports System.Windows.Forms

Module mdlCheckForUpdates
    Public Updatecheck As UpdateCheck_Struct

    Public Structure UpdateCheck_Struct
        Dim CheckforBeta As Boolean
        Dim CheckforFull As Boolean
        Dim URL_PHP_BETA As String
        Dim URL_PHP_FULL As String
        Dim CurrentBETAVersion As Integer
        Dim CurrentFullVersion As Integer
        Dim ChangeURLPath As String
        Dim Silent As Boolean
    End Structure

    ''' <summary>
    ''' Returns True whenever the server answers with any text other than exactly "Kein Update
    ''' vorhanden". A request error or a Nothing answer is logged when Protokoll exists, and returns
    ''' False.
    ''' </summary>
    Public Function CheckForUpdate(ByVal sUrl As String, ByVal AktuelleVersion As Integer) As Boolean
        ChilKatHTTP_Unlocked = False
        ChilkatHTTP_Unlock_and_initialize()
        ' The version travels as a query parameter; for version 4509 the URL ends in
        ' "?prgversion=4509".
        sUrl = sUrl & "?prgversion=" & AktuelleVersion.ToString

        Dim ZielVersion As String

        Try
            ZielVersion = ChilKatHTTP.QuickGetStr(sUrl)
        Catch ex As Exception
            If Not IsNothing(Protokoll) Then Protokoll.WriteEntry("CheckForUpdate: " & ex.Message & vbCrLf & sUrl, 999)
            Return False
        End Try

        If IsNothing(ZielVersion) Then
            If Not IsNothing(Protokoll) Then Protokoll.WriteErrorEntry("CheckForUpdate: " & "Fehler beim Versuch die aktuelle Version rauszufinden" & vbCrLf & sUrl)
            Return False
        ElseIf ZielVersion = "Kein Update vorhanden" Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Sets up a full-version check only, not silent, so the dialog is always shown. The beta URL
    ''' stays empty, and Using disposes the dialog after it closes.
    ''' </summary>
    Sub UpdatesSuchen()
        Updatecheck.CheckforBeta = False
        Updatecheck.CheckforFull = True
        Updatecheck.URL_PHP_BETA = ""
        Updatecheck.URL_PHP_FULL = "https://www.updates.example/Dateien/V5/" & CSProgrammName & "/" & CSProgrammName & ".php"
        Updatecheck.CurrentFullVersion = 4509
        Updatecheck.ChangeURLPath = "https://www.updates.example/Dateien/V5/" & CSProgrammName & "/" & CSProgrammName & "Change.txt"
        Updatecheck.Silent = False

        Using CU_Dialog As New FrmCheckforUpdates()
            CU_Dialog.ShowDialog()
        End Using
    End Sub
End Module
