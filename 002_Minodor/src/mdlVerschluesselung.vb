Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Module mdlVerschlüsselung


    ''' <summary>
    ''' Holds one program license: a validity flag and dates, the customer fields, and a Boolean
    ''' switch per module. Most module flags have their own end date field.
    ''' StaffelpreiseKundengruppen and SAHNEXMLExport have none, and ModulGeschwindigkeitEndeDatum
    ''' is declared apart from its flag.
    ''' </summary>
    Public Structure CSProgrammLizenzInformation
        Public LizenzMindestDatum As Date
        Public LizenzIstGueltig As Boolean
        Public KDNr As String
        Public KDName As String
        Public KDOrt As String
        Public KDPLZ As String
        Public ProgrammName As String
        Public LizenzEndeDatum As Date
        Public IST_DEMOVERSION As Boolean
        Public ModulKundenspezifischePreise As Boolean
        Public ModulKundenspezifischePreiseEndeDatum As Date
        Public ModulCustomProducts As Boolean
        Public ModulCustomProductsEndeDatum As Date
        Public ModulGeschwindigkeit As Boolean
        Public StaffelpreiseKundengruppen As Boolean
        Public EnterpriseEdition As Boolean
        Public EnterpriseEditionEndeDatum As Date
        Public ModulGeschwindigkeitEndeDatum As Date
        Public SAHNEXMLExport As Boolean
        Public ModulAdressupload As Boolean
        Public ModulAdressuploadEndedatum As Date
        Public ModulVorgangPDFupload As Boolean
        Public ModulVorgangPDFUploadEndedatum As Date
        Public ModulB2BVorgang As Boolean
        Public ModulB2BVorgangEndedatum As Date
    End Structure

    ''' <summary>
    ''' Key text for Text_Verschluesseln and Text_Entschluesseln. Both hash it with MD5 first, so
    ''' its length does not matter, but data encrypted under it can only be read back with the
    ''' identical text.
    ''' </summary>
    Public Const Lizenzschlüssel As String = "LICENSE_KEY_PLACEHOLDER"    ' Zum Verschlüsseln der Lizenzdateien
    ''' <summary>
    ''' Shared module-level instance. Until something assigns it, its Booleans are False and its
    ''' dates hold the default Date value.
    ''' </summary>
    Public CSProgrammLizenz As CSProgrammLizenzInformation
    Public CSProgrammName As String = ""


    ''' <summary>
    ''' The key text becomes 16 bytes via MD5 over its UTF-32 bytes, which gives an AES-128 key for
    ''' Rijndael's default 128-bit block. A fresh random IV is generated per call and written in
    ''' front of the ciphertext, so encrypting the same text twice gives different output. The
    ''' output is Base64 of the IV plus the ciphertext. Empty input returns "" without encrypting,
    ''' and on failure a message box shows and "" is returned.
    ''' </summary>
    Public Function Text_Verschluesseln(ByVal curKey As String, ByVal curText As String) As String  ' aufrufen mit:    mdlVerschlüsselung.Text_Verschluesseln(Lizenzschlüssel, curText)
        Text_Verschluesseln = ""
        If curText = "" Then Text_Verschluesseln = "" : Exit Function  ' nichts zu entschlüsseln
        Dim curRijndaelManaged As New RijndaelManaged
        Dim curMD5 As New MD5CryptoServiceProvider

        Try

            Dim curBytesKey As Byte() = curMD5.ComputeHash(System.Text.Encoding.UTF32.GetBytes(curKey))
            curMD5.Clear()
            curRijndaelManaged.Key = curBytesKey
            curRijndaelManaged.GenerateIV()

            Dim curIVData() As Byte = curRijndaelManaged.IV

            Dim curMemStream As New MemoryStream
            curMemStream.Write(curIVData, 0, curIVData.Length)

            Dim curCryptoStream As New CryptoStream(curMemStream, curRijndaelManaged.CreateEncryptor, CryptoStreamMode.Write)

            ' UTF-32 makes each character four bytes, so a 10-character text becomes 40 bytes. The
            ' encryptor pads this to 48, and the Base64 output encodes 16 + 48 = 64 bytes.
            Dim curTextByte() As Byte = System.Text.Encoding.UTF32.GetBytes(curText)
            curCryptoStream.Write(curTextByte, 0, curTextByte.Length)
            ' FlushFinalBlock writes the padded last block; reading the memory stream before this
            ' would miss that block.
            curCryptoStream.FlushFinalBlock()

            Text_Verschluesseln = Convert.ToBase64String(curMemStream.ToArray)

            curCryptoStream.Close()
            curRijndaelManaged.Clear()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Reverses Text_Verschluesseln. The key must be the same text so MD5 yields the same 16 bytes,
    ''' and the first 16 decoded bytes are taken as the IV. On any failure the result is "". A
    ''' message box appears only when MitFehlerausgabe is True and the message does not start with
    ''' the German Base64 length text.
    ''' </summary>
    Public Function Text_Entschluesseln(ByVal curKey As String, ByVal curText As String, Optional ByVal MitFehlerausgabe As Boolean = True) As String  ' aufrufen mit:   mdlVerschlüsselung.Text_Entschluesseln(Lizenzschlüssel, curText)
        Text_Entschluesseln = ""
        If curText = "" Then Text_Entschluesseln = "" : Exit Function  ' nichts zu entschlüsseln


        Dim curRijndaelManaged As New RijndaelManaged
        Dim curIvLength As Integer = 16
        Dim curMD5 As New MD5CryptoServiceProvider

        Try

            Dim curBytesKey As Byte() = curMD5.ComputeHash(System.Text.Encoding.UTF32.GetBytes(curKey))
            curMD5.Clear()

            Dim curMemStream As New MemoryStream(Convert.FromBase64String(curText))
            Dim curIvData(15) As Byte
            curMemStream.Read(curIvData, 0, curIvLength)


            curRijndaelManaged.IV = curIvData
            curRijndaelManaged.Key = curBytesKey

            Dim curCryptoStream As New CryptoStream(curMemStream, curRijndaelManaged.CreateDecryptor, CryptoStreamMode.Read)

            ' VB array bounds are inclusive, so this buffer holds the ciphertext length plus one
            ' byte. Decrypted text is never longer than the ciphertext, and only the count that
            ' Read returns is decoded.
            Dim curBytesText(CInt(curMemStream.Length - curIvLength)) As Byte
            Dim curBytesTextLength As Integer = curCryptoStream.Read(curBytesText, 0, curBytesText.Length)
            Text_Entschluesseln = System.Text.Encoding.UTF32.GetString(curBytesText, 0, curBytesTextLength)


            curCryptoStream.Close()
            curRijndaelManaged.Clear()

        Catch ex As Exception
            If MitFehlerausgabe Then
                If ex.Message.StartsWith("Ungültige Länge für einen Base-64-Zeichenarray") = False Then
                    MsgBox(ex.Message)
                End If
            Else
                ' nichts
            End If
            Text_Entschluesseln = ""
        End Try
    End Function

    ''' <summary>
    ''' Hex gives uppercase digits without leading zeros, and shorter results are padded with zeros
    ''' on the right: 255 gives "FF" and then "FF000000". Negative values already give eight digits,
    ''' e.g. -1 gives "FFFFFFFF".
    ''' </summary>
    Public Function HexLizenz(ByVal I As Integer) As String
        Dim Rückgabe As String = Hex(I)
        While Rückgabe.Length < 8
            Rückgabe = Rückgabe & "0"
        End While
        Return Rückgabe
    End Function

    ''' <summary>
    ''' Builds a machine string from the hash codes of the OS name, platform and version, the first
    ''' CPU's ~MHZ registry value and the BIOS SystemManufacturer, eight hex digits each. Any part
    ''' that fails to read is skipped, so the length varies. The hash of everything gathered is
    ''' appended as a final eight-digit block, and the whole string is upper-cased.
    ''' </summary>
    Public Function GetHashLizenz() As String
        Dim Rückgabe As String = ""
        Try
            Rückgabe = Rückgabe & HexLizenz(My.Computer.Info.OSFullName.GetHashCode)
        Catch ex As Exception
        End Try
        Try
            Rückgabe = Rückgabe & HexLizenz(My.Computer.Info.OSPlatform.GetHashCode)
        Catch ex As Exception
        End Try
        Try
            Rückgabe = Rückgabe & HexLizenz(My.Computer.Info.OSVersion.GetHashCode)
        Catch ex As Exception
        End Try
        Try
            Rückgabe = Rückgabe & HexLizenz(My.Computer.Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0\").GetValue("~MHZ").GetHashCode)
        Catch ex As Exception
        End Try
        Try
            Rückgabe = Rückgabe & HexLizenz(My.Computer.Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\BIOS\").GetValue("SystemManufacturer").GetHashCode)
        Catch ex As Exception
        End Try
        Rückgabe = Rückgabe & HexLizenz(Rückgabe.GetHashCode)
        Return UCase(Rückgabe)
    End Function

    ''' <summary>
    ''' Hashes the ASCII bytes of the string with MD5 and writes each of the 16 bytes as two hex
    ''' digits, giving 32 uppercase characters. A byte of 10 becomes "A" and is padded to "0A".
    ''' Characters outside ASCII are encoded as "?" before hashing.
    ''' </summary>
    Public Function MD5StringHash(ByVal strString As String) As String
        Dim ByteSourceText() As Byte
        Dim ByteHash() As Byte

        Dim i As Integer
        Dim CodedText As String = ""
        Dim TempCodedText As String
        Dim Md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

        'Verschlüsselung des vorhandenen Textes
        'Erstellen des byte arrays aus dem bisherigen String
        ByteSourceText = System.Text.ASCIIEncoding.ASCII.GetBytes(strString)
        'Verschlüsselung
        ByteHash = Md5.ComputeHash(ByteSourceText)

        'Konvertieren des byte arrays in ein lesebares format 
        For i = 0 To ByteHash.Length - 1
            TempCodedText = (Hex(ByteHash(i)))
            If Len(TempCodedText) = 1 Then
                TempCodedText = "0" & TempCodedText
            End If
            CodedText = CodedText + TempCodedText
        Next


        Return CodedText
    End Function
End Module
