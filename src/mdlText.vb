' Provides symmetric text encryption, a machine fingerprint string, an MD5 hex digest and the
' license data structure. Text_Verschluesseln and Text_Entschluesseln are a matched pair: both
' derive a 16-byte Rijndael key from the MD5 of the passphrase's UTF-32 bytes, and both treat the
' Base64 payload as a 16-byte IV followed by ciphertext. Changing the encoding, hash or IV layout
' in one therefore requires the same change in the other. GetHashLizenz builds its fingerprint
' from OS and registry values, turning each into eight hex characters through HexLizenz.
Imports System.Security.Cryptography
Imports System.IO

Module mdlVerschlüsselung

    Public Const Lizenzschlüssel As String = "<LICENSE-KEY-PLACEHOLDER>"

    ''' <summary>
    ''' A plain value type that groups the customer, validity and per-module end-date fields. The
    ''' structure itself ties no flag to its date.
    ''' </summary>
    Public Structure CSProgrammLizenzInformation

        Dim LizenzMindestDatum As Date
        Dim LizenzIstGueltig As Boolean
        Dim KDNr As String
        Dim KDName As String
        Dim KDOrt As String
        Dim KDPLZ As String
        Dim ProgrammName As String
        Dim LizenzEndeDatum As Date
        Dim IST_DEMOVERSION As Boolean


        Dim ModulKundenspezifischePreise As Boolean
        Dim ModulKundenspezifischePreiseEndeDatum As Date
        Dim ModulCustomProducts As Boolean
        Dim ModulCustomProductsEndeDatum As Date

    End Structure

    'Encryption
    '----------------------
    Public Function Text_Verschluesseln(ByVal curKey As String, _
                                        ByVal curText As String) As String
        ' The output is Base64 of the IV followed by the ciphertext. Text is encoded as UTF-32, 4
        ' bytes per character, so "abc" gives 12 bytes, padded to one 16-byte block, for 32 bytes
        ' in total and a 44-character string.
        Dim Rijn As RijndaelManaged
        Dim MD5 As MD5CryptoServiceProvider

        Dim strRes As String = ""
        Dim curHash() As Byte

        ' Empty input skips encryption and returns "", which Text_Entschluesseln maps back to "".
        If curText = "" Then Return ""

        Rijn = New RijndaelManaged()
        MD5 = New MD5CryptoServiceProvider()

        Try
            curHash = MD5.ComputeHash _
            (System.Text.Encoding.UTF32.GetBytes(curKey))
            MD5.Clear()

            ' MD5 yields 16 bytes, so the key is 128-bit. The same passphrase always gives the
            ' same key, and only the fresh IV makes repeated encryptions of the same text differ.
            Rijn.Key = curHash
            Rijn.GenerateIV()

            Dim curIV() As Byte = Rijn.IV
            Dim msEncrypt As New IO.MemoryStream()
            ' The IV is written first and unencrypted, so the decryptor can read it back from the
            ' first 16 bytes.
            msEncrypt.Write(curIV, 0, curIV.Length)

            Dim encStream As New CryptoStream _
           (msEncrypt, Rijn.CreateEncryptor(), _
            CryptoStreamMode.Write)

            Dim curBytes() As _
            Byte = System.Text.Encoding.UTF32.GetBytes(curText)
            encStream.Write(curBytes, 0, curBytes.Length)
            ' FlushFinalBlock writes the padded last block, and ToArray must come after it or that
            ' block is missing.
            encStream.FlushFinalBlock()

            Dim encBytes() As Byte = msEncrypt.ToArray()
            strRes = Convert.ToBase64String(encBytes)

            encStream.Close()
            Rijn.Clear()

        Catch exp As Exception
            ' On failure a message box is shown and "" is returned, since strRes was never set.
            MsgBox(exp.Message)
        End Try

        Return strRes
    End Function

    ' Decryption
    ' ----------------------
    Public Function Text_Entschluesseln(ByVal curKey As String, _
     ByVal curText As String, Optional MitFehlerausgabe As Boolean = True) As String

        If curText = "" Then Return ""
        Dim Rijn As RijndaelManaged = New RijndaelManaged()

        Dim strRes As String
        Dim curHash() As Byte
        Dim curBytes() As Byte

        ' 16 matches Rijndael's default 128-bit block, which is the IV size Text_Verschluesseln
        ' writes.
        Dim intIVLent As Integer = 16


        Dim MD5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()

        Try
            curHash = MD5.ComputeHash _
            (System.Text.Encoding.UTF32.GetBytes(curKey))
            MD5.Clear()

            curBytes = Convert.FromBase64String(curText)

            Dim msDecrypt As New IO.MemoryStream(curBytes)

            Dim curIV(15) As Byte
            msDecrypt.Read(curIV, 0, intIVLent)
            Rijn.IV = curIV
            Rijn.Key = curHash

            Dim decStream As New CryptoStream _
            (msDecrypt, _
             Rijn.CreateDecryptor(), _
             CryptoStreamMode.Read)

            ' VB array bounds are inclusive, so the buffer holds Length - 15 bytes, which is at
            ' least the plaintext length. For a 32-byte payload it holds 17 bytes, and "abc" fills
            ' 12 of them, which is decBytesCnt.
            Dim decBytes(msDecrypt.Length - intIVLent) As Byte
            Dim decBytesCnt As Integer = _
            decStream.Read(decBytes, 0, decBytes.Length)

            strRes = System.Text.Encoding.UTF32.GetString _
            (decBytes, 0, decBytesCnt)

            decStream.Close()
            Rijn.Clear()

        Catch exp As Exception
            ' Errors are shown only when MitFehlerausgabe is True. The invalid Base-64 length
            ' message is suppressed only when the framework reports it in this German wording.
            ' Every error returns "".
            If MitFehlerausgabe AndAlso Not exp.Message.StartsWith("Ungültige Länge für einen Base-64-Zeichenarray") Then
                MsgBox(exp.Message)
            End If
            strRes = ""
        End Try
        Return strRes

    End Function

    ''' <summary>
    ''' Module-level, so one instance is shared by all callers. Being a Structure, assigning it to a
    ''' variable copies its fields.
    ''' </summary>
    Public CSProgrammLizenz As CSProgrammLizenzInformation
    Public CSProgrammName As String

    ''' <summary>
    ''' Hex gives uppercase digits, with 8 digits for negative values in two's complement. Shorter
    ''' results are padded with zeros on the right, e.g. 255 → "FF" → "FF000000".
    ''' </summary>
    Public Function HexLizenz(ByVal I As Integer) As String
        Dim strErg As String

        strErg = Hex(I)

        While strErg.Length < 8
            strErg += "0"
        End While

        Return strErg
    End Function

    ''' <summary>
    ''' Concatenates one 8-character chunk each for OS name, platform, version, CPU 0 speed and BIOS
    ''' manufacturer, then a chunk hashed from that concatenation. A part whose read throws, such as
    ''' OpenSubKey returning Nothing, is skipped, so the result has 8 to 48 characters.
    ''' </summary>
    Public Function GetHashLizenz() As String
        Dim strErg As String = ""
        Try
            strErg += HexLizenz(My.Computer.Info.OSFullName.GetHashCode())
        Catch ex As Exception
        End Try

        Try
            strErg += HexLizenz(My.Computer.Info.OSPlatform.GetHashCode())
        Catch ex As Exception
        End Try

        Try
            strErg += HexLizenz(My.Computer.Info.OSVersion.GetHashCode())
        Catch ex As Exception
        End Try

        Try
            ' ~MHZ is a DWORD read as Integer, and its GetHashCode is the number itself. For
            ' example, 2400 MHz gives Hex 960 and the chunk "96000000".
            strErg += HexLizenz(My.Computer.Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0\").GetValue("~MHZ").GetHashCode())
        Catch ex As Exception
        End Try

        Try
            strErg += HexLizenz(My.Computer.Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\BIOS\").GetValue("SystemManufacturer").GetHashCode())
        Catch ex As Exception
        End Try

        strErg += HexLizenz(strErg.GetHashCode())

        Return UCase(strErg)
    End Function


    ''' <summary>
    ''' Returns the MD5 of the string's ASCII bytes as 32 uppercase hex characters. Characters
    ''' outside ASCII are encoded as "?" before hashing.
    ''' </summary>
    Public Function MD5StringHash(ByVal strString As String) As String

        Dim objMD5 As New MD5CryptoServiceProvider
        Dim strResult As String = ""
        Dim arrData As Byte()
        Dim arrHash As Byte()
        Dim i As Integer
        Dim strTemp As String

        ' first convert the string to bytes (using ASCII encoding)
        arrData = System.Text.ASCIIEncoding.ASCII.GetBytes(strString)

        ' hash contents of this byte array
        arrHash = objMD5.ComputeHash(arrData)

        ' Loop through each byte of the hashed data and format each one as a hexadecimal string.
        For i = 0 To arrHash.Length - 1
            strTemp = Hex(arrHash(i))

            ' Hex drops leading zeros, e.g. byte 10 gives "A", so it is padded to "0A" to keep two
            ' characters per byte.
            If Len(strTemp) = 1 Then
                strTemp = "0" & strTemp
            End If

            strResult = strResult & strTemp
        Next i

        Return strResult

    End Function

End Module
