' Encrypts a string to Base64 AES ciphertext and reverses it. Both methods turn the key string
' into UTF-8 bytes and build the same 16-byte IV, so only the key used to encrypt can decrypt.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class DataEncryptor

    Public Shared Function EncryptString(key As String, plainText As String) As String
        Dim iv As Byte() = New Byte(15) {}
        Dim encrypted As Byte()

        Using aesAlg As Aes = Aes.Create()
            ' AES accepts 16, 24 or 32 key bytes: a 16-character ASCII key gives AES-128, and any
            ' other byte length makes this assignment throw.
            aesAlg.Key = Encoding.UTF8.GetBytes(key)
            aesAlg.IV = iv
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
                    Using sw As New StreamWriter(cs)
                        sw.Write(plainText)
                    End Using
                    ' Read only after the writer is disposed, which closes the CryptoStream and
                    ' writes the final padded block; ToArray still works on the closed
                    ' MemoryStream.
                    encrypted = ms.ToArray()
                End Using
            End Using
        End Using

        Return Convert.ToBase64String(encrypted)
    End Function

    Public Shared Function DecryptString(key As String, cipherText As String) As String
        Dim iv As Byte() = New Byte(15) {}
        ' Text that is not valid Base64 throws FormatException here, before any decryption starts.
        Dim buffer As Byte() = Convert.FromBase64String(cipherText)

        Using aesAlg As Aes = Aes.Create()
            aesAlg.Key = Encoding.UTF8.GetBytes(key)
            aesAlg.IV = iv
            Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV)

            Using ms As New MemoryStream(buffer)
                Using cs As New CryptoStream(ms, decryptor, CryptoStreamMode.Read)
                    Using sr As New StreamReader(cs)
                        Return sr.ReadToEnd()
                    End Using
                End Using
            End Using
        End Using
    End Function

End Class
