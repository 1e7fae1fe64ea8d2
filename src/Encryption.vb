' Encrypts and decrypts strings with Rijndael using a 256-bit key derived from a passphrase, and
' uses this to find a license line in a file. GetLicenseInfo decrypts each line with Decrypt until
' one contains the serial number, and ParseLicenseInfo splits such a line into the shared license
' date, name, number and expiry variables. Encrypt and Decrypt both get their cipher from
' getAlgorithm, so text only decrypts under the passphrase it was encrypted with.
' DownloadSingleFile copies a remote file into a local folder.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module Encryption
    ' Used For Level 1, Adjustable Key Variables
    Public Function GetLicenseInfo(ByVal snumber As String, ByVal sInputFilename As String, ByVal sKey As String) As String
        ' Dir returns an empty string when the file is absent, so a missing file gives the same
        ' text as an unmatched serial.
        If Dir(sInputFilename) = "" Then Return "Serial number not found"
        FileOpen(1, sInputFilename, OpenMode.Input)

        ' Each line must be one Base64 cipher text from Encrypt. The first line whose plain text
        ' contains snumber anywhere is returned.
        Do
            Dim sBuffer As String
            sBuffer = LineInput(1)
            Dim decryptedtext As String
            decryptedtext = Decrypt(sBuffer, sKey)

            ' InStr returns the 1-based position of the match or 0, so any match counts as True.
            If InStr(decryptedtext, snumber) Then
                FileClose(1)
                Return decryptedtext
            End If

        Loop Until EOF(1)

        ' This is reached only after every line has been read without a match.
        GetLicenseInfo = "Serial number not found"
        FileClose(1)

    End Function

    Public Function Encrypt(plainText As String, secretKey As String) As String
        Dim encryptedText As String = Nothing
        Using inStream As New MemoryStream
            Dim alg = getAlgorithm(secretKey)
            ' Bytes written here pass through the encryptor into inStream. FlushFinalBlock must
            ' come before ToArray, or the padded last block would be missing. For example, "ab" is
            ' 4 UTF-16 bytes, which pads to one 16-byte block and gives 24 Base64 characters.
            Using enStream As New CryptoStream(inStream, alg.CreateEncryptor, CryptoStreamMode.Write)
                Dim buffer = System.Text.Encoding.Unicode.GetBytes(plainText)
                enStream.Write(buffer, 0, buffer.Length)
                enStream.FlushFinalBlock()
                encryptedText = Convert.ToBase64String(inStream.ToArray)
            End Using ' CryptoStream
        End Using ' MemoryStream
        Return encryptedText
    End Function

    Public Function Decrypt(encryptedBytes As String, secretKey As String) As String
        Dim plainText As String = Nothing
        Using deStream As New MemoryStream(Convert.FromBase64String(encryptedBytes))
            Dim alg = getAlgorithm(secretKey)
            Using enStream As New CryptoStream(deStream, alg.CreateDecryptor, CryptoStreamMode.Read)
                ' Padding only adds bytes, so a buffer the size of the cipher text holds the plain
                ' text. bytesread gives the length after padding is removed.
                Dim buffer(deStream.Length - 1) As Byte
                Dim bytesread = enStream.Read(buffer, 0, deStream.Length)
                plainText = System.Text.Encoding.Unicode.GetString(buffer, 0, bytesread)
            End Using ' CryptoStream
        End Using ' MemoryStream
        Return plainText
    End Function

    Private Function getAlgorithm(secretKey As String) As RijndaelManaged
        ' PBKDF2 over the passphrase with a fixed salt, so the same secretKey always yields the
        ' same key and IV.
        Dim keyGen As New Rfc2898DeriveBytes(secretKey, System.Text.Encoding.Unicode.GetBytes("Florence2017"))
        Dim alg As New RijndaelManaged
        alg.KeySize = 256 ' KeySize must be set first
        ' The IV is taken first and the key second from the same byte stream: 16 bytes for the
        ' 128-bit block, then 32 bytes for the 256-bit key. Reordering these calls changes both
        ' values and breaks decryption of existing text.
        alg.IV = keyGen.GetBytes(CInt(alg.BlockSize / 8))
        alg.Key = keyGen.GetBytes(CInt(alg.KeySize / 8))
        alg.Padding = Security.Cryptography.PaddingMode.PKCS7
        Return alg
    End Function

    Public Sub ParseLicenseInfo(ByVal licenseinfo As String)
        ' System key:Purchasedate|Name|Cooperative|Expiredate|LicenseNumber|AssessmentSystem
        Dim linfo() As String = Nothing

        ' Index 0 and index 3 must be dd/MM/yyyy dates, and index 2 is stored as licensenum.
        ' Fields after index 3 are ignored, and a line with fewer than four fields throws.
        linfo = licenseinfo.Split("|")
        licensedate = Date.ParseExact(linfo(0), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        licenseename = linfo(1)
        licensenum = linfo(2)
        licenseexpire = Date.ParseExact(linfo(3), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    Public Function DownloadSingleFile(ByVal ftpAddress As String, ByVal ftpUser As String, ByVal ftpPassword As String, ByVal fileToDownload As String, ByVal downloadTargetFolder As String) As Boolean
        Dim success As Boolean = False
        Dim fileName
        Try
            ' The two parts are joined as they are, so ftpAddress needs its trailing slash. The
            ' local name is the last path part appended to downloadTargetFolder, which also needs
            ' its trailing separator.
            Dim source As String = ftpAddress + fileToDownload
            fileName = Path.GetFileName(source)
            fileName = fileName.Replace("/", "\")
            fileName = downloadTargetFolder & fileName
            My.Computer.Network.DownloadFile(source, fileName, ftpUser, ftpPassword)
            success = True
        Catch ex As Exception
            MsgBox(ex)
            success = False
        End Try
        Return success
    End Function
End Module
