' Encrypt turns a string's UTF-16 bytes into AES ciphertext returned as Base64, and Decrypt
' reverses that. Both methods derive the same 32-byte key and 16-byte IV from a fixed passphrase
' and a fixed salt through Rfc2898DeriveBytes. Text encrypted here can therefore only be read back
' while both methods keep identical passphrase, salt and derivation order. Empty or Nothing input
' is returned unchanged without any crypto work.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Public Module MdlVerschluesseln

    Public Function Decrypt(cipherText As String) As String
        If Not Len(cipherText) > 0 Then Return cipherText

        Dim EncryptionKey As String = "<ENCRYPTION_KEY>"

        ' Input that is not Base64 throws a FormatException, and a wrong key or damaged data
        ' throws a CryptographicException when the stream closes. Neither is caught here.
        Dim cipherBytes = Convert.FromBase64String(cipherText)

        Using encryptor As Aes = Aes.Create()
            Dim Namen As Byte() = {&H53, &H61, &H6C, &H74, &H50, &H6C, &H61,
                &H63, &H65, &H68, &H6F, &H6C, &H64}
            Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, Namen)

            ' Key and IV are read in sequence from the same derived stream, so changing this order
            ' in only one method breaks the round trip.
            encryptor.Key = pdb.GetBytes(32)
            encryptor.IV = pdb.GetBytes(16)

            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, encryptor.CreateDecryptor(),
                    CryptoStreamMode.Write)
                    cs.Write(cipherBytes, 0, cipherBytes.Length)
                    ' Close flushes the final padded block into ms, which must happen before
                    ' ms.ToArray is read.
                    cs.Close()
                End Using

                cipherText = Encoding.Unicode.GetString(ms.ToArray())
            End Using
        End Using

        Return cipherText
    End Function

    Public Function Encrypt(clearText As String) As String

        If Not Len(clearText) > 0 Then Return clearText

        Dim EncryptionKey As String = "<ENCRYPTION_KEY>"
        Dim clearBytes As Byte() = Encoding.Unicode.GetBytes(clearText)

        Using encryptor As Aes = Aes.Create()
            Dim Namen As Byte() = {&H53, &H61, &H6C, &H74, &H50, &H6C, &H61,
                &H63, &H65, &H68, &H6F, &H6C, &H64}
            Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, Namen)
            encryptor.Key = pdb.GetBytes(32)
            encryptor.IV = pdb.GetBytes(16)

            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, encryptor.CreateEncryptor(),
                    CryptoStreamMode.Write)
                    cs.Write(clearBytes, 0, clearBytes.Length)
                    cs.Close()
                End Using

                clearText = Convert.ToBase64String(ms.ToArray())
            End Using
        End Using

        Return clearText
    End Function

End Module
