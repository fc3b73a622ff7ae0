Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Friend Class Encryption

    ' fixed key and initialization vector (placeholders, replace with the real values)
    Private Shared ms_abytKey() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
    Private Shared ms_abytIV() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}

    ' encrypts a string
    Friend Shared Function Encrypt(ByVal strData As String) As String
        Try

            ' convert string to array of unicode characters
            Dim abytData() As Byte = Encoding.UTF8.GetBytes(strData)

            ' create triple des service provider
            Dim tdcspEncrypt As New TripleDESCryptoServiceProvider()

            ' set key and initialization vector
            tdcspEncrypt.Key = ms_abytKey
            tdcspEncrypt.IV = ms_abytIV

            ' encrypt and return
            Dim abytEncrypted() As Byte
            Using tdcspKey As TripleDESCryptoServiceProvider = tdcspEncrypt
                Using ictrEncryptor As ICryptoTransform = tdcspKey.CreateEncryptor(tdcspKey.Key, tdcspKey.IV)
                    Using msEncrypt As MemoryStream = New MemoryStream
                        Using cstEncrypt As CryptoStream = New CryptoStream(msEncrypt, ictrEncryptor, CryptoStreamMode.Write)
                            cstEncrypt.Write(abytData, 0, abytData.Length)
                            cstEncrypt.FlushFinalBlock()
                            cstEncrypt.Close()
                        End Using
                        abytEncrypted = msEncrypt.ToArray
                    End Using
                End Using
            End Using
            Return Convert.ToBase64String(abytEncrypted)
        Catch ex As Exception
            ' exception encrypting input, return failure value
        End Try
        Return String.Empty
    End Function

    ' decrypts an encrypted string
    Friend Shared Function Decrypt(ByVal strData As String) As String
        Try

            ' convert string to array of unicode characters
            Dim abytEncrypted() As Byte = Convert.FromBase64String(strData)

            ' create service provider
            Dim tdcspDecrypt As New TripleDESCryptoServiceProvider()

            ' set key and initialization vector
            tdcspDecrypt.Key = ms_abytKey
            tdcspDecrypt.IV = ms_abytIV

            ' decrypt and return
            Dim abytData() As Byte
            Using tdcspKey As TripleDESCryptoServiceProvider = tdcspDecrypt
                Using ictrDecryptor As ICryptoTransform = tdcspKey.CreateDecryptor(tdcspKey.Key, tdcspKey.IV)
                    Using msDecrypt As MemoryStream = New MemoryStream
                        Using cstDecrypt As CryptoStream = New System.Security.Cryptography.CryptoStream(msDecrypt, ictrDecryptor, System.Security.Cryptography.CryptoStreamMode.Write)
                            cstDecrypt.Write(abytEncrypted, 0, abytEncrypted.Length)
                            cstDecrypt.FlushFinalBlock()
                            cstDecrypt.Close()
                        End Using
                        abytData = msDecrypt.ToArray

                    End Using
                End Using
            End Using
            Return Encoding.UTF8.GetString(abytData)
        Catch
            ' exception decrypting input, return failure value
        End Try
        Return String.Empty
    End Function
End Class
