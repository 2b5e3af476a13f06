' Wraps .NET Rijndael encryption of text to bytes and decryption back to text. EncryptText turns a
' text key (UTF-8) and a hex IV into bytes, then calls EncryptBytes. EncryptBytes and DecryptBytes
' take raw key and IV bytes and reject null or empty arguments. Both use Rijndael.Create defaults,
' so a ciphertext decrypts only with the same key and IV.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public NotInheritable Class RijndaelCrypto
    Public Shared Function EncryptText(ByVal plainText As String, ByVal key As String, ByVal ivHex As String) As Byte()
        Dim encrypted As Byte() = Nothing
        Using rijndaelAlg As Rijndael = Rijndael.Create()
            ' The UTF-8 key length must be a size Rijndael accepts (16, 24 or 32 bytes), otherwise
            ' the Key setter throws.
            rijndaelAlg.Key = Encoding.UTF8.GetBytes(key)
            ' Under the default 128-bit block, the IV must decode to 16 bytes, that is 32 hex
            ' digits.
            rijndaelAlg.IV = HexToBytes(ivHex)
            encrypted = EncryptBytes(plainText, rijndaelAlg.Key, rijndaelAlg.IV)
        End Using
        Return encrypted
    End Function

    Private Shared Function HexToBytes(ByVal hex As String) As Byte()
        Dim length As Integer = hex.Length
        ' Two hex digits make one byte. Example: "0A1B" has length 4, which gives a 2-byte array
        ' holding 0x0A and 0x1B.
        Dim bytes As Byte() = New Byte(length / 2 - 1) {}
        For index As Integer = 0 To length - 1 Step 2
            bytes(index / 2) = Convert.ToByte(hex.Substring(index, 2), 16)
        Next
        Return bytes
    End Function

    Public Shared Function EncryptBytes(ByVal plainText As String, ByVal key As Byte(), ByVal iv As Byte()) As Byte()
        ' Empty input is rejected the same way as null, with ArgumentNullException.
        If plainText Is Nothing OrElse plainText.Length <= 0 Then
            Throw New ArgumentNullException(StringTable.Lookup(-1251881002))
        End If
        If key Is Nothing OrElse key.Length <= 0 Then
            Throw New ArgumentNullException(StringTable.Lookup(-1251880997))
        End If
        If iv Is Nothing OrElse iv.Length <= 0 Then
            Throw New ArgumentNullException(StringTable.Lookup(-1251881012))
        End If
        Dim encrypted As Byte()
        Using rijndaelAlg As Rijndael = Rijndael.Create()
            rijndaelAlg.Key = key
            rijndaelAlg.IV = iv
            Dim encryptor As ICryptoTransform = rijndaelAlg.CreateEncryptor(rijndaelAlg.Key, rijndaelAlg.IV)
            Using msEncrypt As New MemoryStream()
                Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)
                    ' Disposing the writer flushes it and closes the CryptoStream, which writes
                    ' the final padded block.
                    Using swEncrypt As New StreamWriter(csEncrypt)
                        swEncrypt.Write(plainText)
                    End Using
                    ' Read after the writer is disposed so the padded final block is included.
                    ' MemoryStream.ToArray still works on a closed stream.
                    encrypted = msEncrypt.ToArray()
                End Using
            End Using
        End Using
        Return encrypted
    End Function

    Public Shared Function DecryptBytes(ByVal cipherText As Byte(), ByVal key As Byte(), ByVal iv As Byte()) As String
        If cipherText Is Nothing OrElse cipherText.Length <= 0 Then
            Throw New ArgumentNullException(StringTable.Lookup(-1251881039))
        End If
        If key Is Nothing OrElse key.Length <= 0 Then
            Throw New ArgumentNullException(StringTable.Lookup(-1251881030))
        End If
        If iv Is Nothing OrElse iv.Length <= 0 Then
            Throw New ArgumentNullException(StringTable.Lookup(-1251881041))
        End If
        Dim plainText As String = Nothing
        ' Explicit Try/Finally blocks dispose the reader, the streams and the algorithm in reverse
        ' order of creation, even when decryption throws.
        Dim rijndaelAlg As Rijndael = Rijndael.Create()
        Try
            rijndaelAlg.Key = key
            rijndaelAlg.IV = iv
            Dim decryptor As ICryptoTransform = rijndaelAlg.CreateDecryptor(rijndaelAlg.Key, rijndaelAlg.IV)
            Dim msDecrypt As New MemoryStream(cipherText)
            Try
                Dim csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
                Try
                    Dim srDecrypt As New StreamReader(csDecrypt)
                    Try
                        ' A wrong key or IV, or damaged ciphertext, usually fails here with a
                        ' CryptographicException during the padding check.
                        plainText = srDecrypt.ReadToEnd()
                    Finally
                        srDecrypt.Dispose()
                    End Try
                Finally
                    csDecrypt.Dispose()
                End Try
            Finally
                msDecrypt.Dispose()
            End Try
        Finally
            If rijndaelAlg IsNot Nothing Then
                rijndaelAlg.Dispose()
            End If
        End Try
        Return plainText
    End Function
End Class
