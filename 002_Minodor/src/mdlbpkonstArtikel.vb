' Declares public module-level variables shared across the project: three AutoDataSet references
' and two strings, all left at Nothing here.
Imports System.Data.SqlClient
Imports WelbeVex
Imports PureComponents.RichText
Imports PureComponents.EntrySet
Partial Module mdlbpkonstArtikel
    Public BPArtikel, BPArtikelFTP, BPArtikelHaupt As AutoDataSet
    Public BPArtikel_WebshopkennzeichenIndexfeld, BPArtikel_Webshopkennzeichenfeld As String
End Module
