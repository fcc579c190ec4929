' Program-wide shared state and constants: version numbers, the program prefix, integer IDs for
' Firebird data adapters, parameter IDs, the BPAktuellerMandant string, shared forms, a connection
' for reorganisation, a dataset for relations and one set of watermark settings. Everything is
' module-level, so all code in the program reads and writes the same instances.
Option Strict On
Option Explicit On

Imports Minodor.PRP
Imports FirebirdSql.Data.FirebirdClient

Friend Module mdlGlobal

    Public Einstform As Form

    Public Const Lizenzschlüssel_Individuell As String = ""

    ''' <summary>
    ''' Long and short forms share their leading digits: 4509001 begins with 4509.
    ''' </summary>
    Public Const InterneProgrammVersionNummerLang As Integer = 4509001
    Public Const InterneProgrammVersionNummerKurz As Integer = 4509

    Public Const ProgrammPräfix As String = "MINODOR:"

    Public Const InterneProgrammVersionNummer_Kurz As Integer = 4509

    ''' <summary>
    ''' Data adapter IDs must stay unique, including those declared in mdlMinodor.
    ''' </summary>
    Public Const FBDataAdapter_BPParameter As Integer = 11

    Public Const FBDataAdapter_ShowTables As Integer = 12

    '7.3.2018 Einzelzuweisungstabelle

    Public Const FBDataAdapter_FELDZUWEISUNGEN_Einzel As Integer = 99

    ''' <summary>
    ''' IDs in use are 11, 12, 99, 100, 110 and 120 here, plus 130 and 140 in mdlMinodor; a new ID
    ''' must avoid all of them.
    ''' </summary>
    Public Const FBDataadapter_STAMMDATEN As Integer = 100
    Public Const FBDataadapter_MELDUNG As Integer = 110

    'Neu für Feuerbird.
    Public Const FBDataAdapter_BPFelder As Integer = 120

    Public BPParameter_ID As Long
    Public BPParameter2_ID As Long
    Public BPAktuellerMandant As String

    Public MediaQueueFormular As Form

    ''' <summary>
    ''' Starts as Nothing, so reading it before it is assigned yields no connection.
    ''' </summary>
    Public FBDataBaseConnection_for_Reorg As FbConnection = Nothing
    Friend RelationenEigenDataset As New DataSet

    Structure Wasserzeichen_Felder
        'Hinweise Wasserzeichen:
        'http://www.codeproject.com/Articles/13068/Watermarking-Images-in-C
        Public Originalbild As Bitmap
        Public LOGOBILD As Bitmap
        Public GRAPHIC_AUTOTRANSPARENCY As Boolean
        Public GRAPHIC_CONVERT2GREY As Boolean
        Public GRAPHIC_POSITION As String
        Public GRAPHIC_SCALE As Integer
        Public GRAPHIC_TRANSPARENCY As String
        Public GRAPHIC_TRANSPARENCY_COLOR As Color
        Public USE_GRAPHIC As Boolean
        Public WATERMARK_TEXT As PureComponents.EntrySet.Controls.EditBox
        Public TEXT_POSITION As String
        Public TEXT_TRANSPARENCY As String
        Public USE_TEXT As Boolean
    End Structure

    Public Wasserzeichen As Wasserzeichen_Felder

End Module
