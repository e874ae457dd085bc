Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Public Class Crypto
    ''' <summary>
    ''' Both methods derive key and IV from this salt, so changing it makes every string already
    ''' encrypted unreadable.
    ''' </summary>
    Private Shared _salt As Byte() = System.Text.Encoding.ASCII.GetBytes("<SALT_PLACEHOLDER>")


    ''' <summary>
    ''' Encrypt the given string using AES.  The string can be decrypted using 
    ''' DecryptStringAES().  The sharedSecret parameters must match.
    ''' </summary>
    ''' <param name="plainText">The text to encrypt.</param>
    ''' <param name="sharedSecret">A password used to generate a key for encryption.</param>
    Public Shared Function EncryptStringAES(ByVal plainText As String, ByVal sharedSecret As String) As String
        ' An empty string is rejected as well as Nothing, so an empty value cannot be
        ' round-tripped.
        If String.IsNullOrEmpty(plainText) Then
            Throw New ArgumentNullException("plainText")
        End If
        If String.IsNullOrEmpty(sharedSecret) Then
            Throw New ArgumentNullException("sharedSecret")
        End If

        Dim outStr As String = Nothing
        Dim aesAlg As RijndaelManaged = Nothing

        Try
            ' generate the key from the shared secret
            Dim key As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(sharedSecret, _salt)

            ' Create a RijndaelManaged object
            ' with the specified key and IV.
            aesAlg = New RijndaelManaged()
            ' Key is taken before IV from the same derived byte stream, with default sizes 32
            ' bytes then 16 bytes. Swapping the order or the sizes changes both values.
            aesAlg.Key = key.GetBytes(CInt(aesAlg.KeySize / 8))
            aesAlg.IV = key.GetBytes(CInt(aesAlg.BlockSize / 8))

            ' Create a encrytor to perform the stream transform.
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

            ' Create the streams used for encryption.
            Using msEncrypt As MemoryStream = New MemoryStream()
                ' The writer and crypto stream must be closed before ToArray below, or the
                ' final padded block is not yet in the memory stream.
                Using csEncrypt As CryptoStream = New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)
                    Using swEncrypt As StreamWriter = New StreamWriter(csEncrypt)
                        'Write all data to the stream.
                        swEncrypt.Write(plainText)
                    End Using
                End Using
                ' The output is Base64, which DecryptStringAES expects as input.
                outStr = Convert.ToBase64String(msEncrypt.ToArray())
            End Using
        Finally
            ' Clear the RijndaelManaged object.
            If aesAlg IsNot Nothing Then
                ' Runs even when encryption throws.
                aesAlg.Clear()
            End If
        End Try

        ' Return the encrypted bytes from the memory stream.
        Return outStr

    End Function


    ''' <summary>
    ''' Decryptes the given string which has the shared secret.
    ''' String must have been encrypted with EncryptStringAES()
    ''' </summary>
    ''' <param name="cipherText"></param>
    ''' <param name="sharedSecret"></param>
    ''' <returns></returns>
    Public Shared Function DecryptStringAES(ByVal cipherText As String, ByVal sharedSecret As String) As String
        If String.IsNullOrEmpty(cipherText) Then
            Throw New ArgumentNullException("cipherText")
        End If
        If String.IsNullOrEmpty(sharedSecret) Then
            Throw New ArgumentNullException("sharedSecret")
        End If
        Dim aesAlg As RijndaelManaged = Nothing
        Dim plaintext As String = Nothing

        Try
            ' generate the key from the shared secret
            Dim key As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(sharedSecret, _salt)

            ' Create a RijndaelManaged object
            ' with the specified key and IV.
            aesAlg = New RijndaelManaged()
            ' Must match the order and sizes in EncryptStringAES exactly.
            aesAlg.Key = key.GetBytes(CInt(aesAlg.KeySize / 8))
            aesAlg.IV = key.GetBytes(CInt(aesAlg.BlockSize / 8))

            ' Create a decrytor to perform the stream transform.
            Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV)

            ' Create the streams used for decryption.
            Dim bytes As Byte() = Convert.FromBase64String(cipherText)

            ' Input that is not Base64 throws FormatException. A wrong secret or altered data
            ' normally fails on padding with CryptographicException rather than returning
            ' text.
            Using msDecrypt As MemoryStream = New MemoryStream(bytes)
                Using csDecrypt As CryptoStream = New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
                    Using srDecrypt As StreamReader = New StreamReader(csDecrypt)
                        ' Read the decrypted bytes from the decrypting stream
                        ' and place them in a string.
                        plaintext = srDecrypt.ReadToEnd()
                    End Using
                End Using
            End Using
        Finally
            ' Clear the RijndaelManaged object.
            If aesAlg IsNot Nothing Then
                aesAlg.Clear()
            End If
        End Try

        Return plaintext
    End Function
End Class
