''' <summary>
''' Plain value containers for FTP, SSH tunnel and HTTP connection settings, for one listed FTP file
''' entry, and for the results an upload can report. They hold data only and carry no logic.
''' </summary>
Friend Structure Chilkat_FTPZugang_Struktur
    Dim FTP_Benutzername As String
    Dim FTP_Kennwort As String
    Dim FTP_Ordneradresse As Uri
    Dim FTP_Rootfolder As String
    Dim FTP_UsePassive As Boolean
    Dim FTP_Hostname As String
    Dim FTP_Port As Integer
    Dim FTP_SSLArt As String
    Dim FTP_TimeOut As Integer
    Dim FTP_SSH As Boolean
End Structure

Public Structure Chilkat_FTPDatei_struktur
    Public FullFileName As String
    Public Pathname As String
    Public Filename As String
    ''' <summary>
    ''' Int64 so that file sizes beyond the Int32 limit of about 2 GB still fit.
    ''' </summary>
    Public FileLength As Int64
    Public Permissions As String
    Public IsDirectory As Boolean
    Public LastWriteTime As Date
End Structure

Friend Structure Chilkat_SSHTunnel_Struktur
    Dim SSHTunnelUsername As String
    Dim SSHTunnelPassword As String
    Dim SSHTunnelHost As String
    Dim SSHTunnelListenIP As String
    ''' <summary>
    ''' Three separate ports are kept: remote, tunnel and local.
    ''' </summary>
    Dim SSHTunnelRemotePort As Integer
    Dim SSHTunnelPort As Integer
    Dim SSHTunnelLocalPort As Integer
End Structure

Friend Structure Chilkat_HTTPDaten_Struktur
    Dim Shopadresse As String
    Dim APIUser As String
    Dim APIPassword As String
    Dim UseDigestAuth As Boolean
    Dim UseBasicAuth As Boolean
End Structure

''' <summary>
''' Upload outcome as an enum, so callers compare named values instead of strings.
''' </summary>
Public Enum Chilkat_Upload_Result
    empty
    sourcenotfound
    success
    existing
    [error]
End Enum
