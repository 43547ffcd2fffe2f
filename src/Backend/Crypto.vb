Namespace Passwordstate

    Public Class Crypto

        ' The text's bytes XORed with the key's, in hex, so that the result holds no ":".
        Public Shared Function XOREncryption(Key As String, Text As String) As String
            Dim keyBytes As Byte() = Encoding.UTF8.GetBytes(Key)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(Text)
            For i As Integer = 0 To bytes.Length - 1
                bytes(i) = bytes(i) Xor keyBytes(i Mod keyBytes.Length)
            Next
            Return ToHexString(bytes)
        End Function

        ' AES (CBC) with the Base64 key of the AESKey setting in web.config; the random IV leads the output.
        Public Shared Function AES_Encrypt(Text As String) As Byte()
            Using cipher As Aes = Aes.Create()
                cipher.Key = Convert.FromBase64String(ConfigurationManager.AppSettings("AESKey"))
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(Text)
                Using encryptor As ICryptoTransform = cipher.CreateEncryptor()
                    Return cipher.IV.Concat(encryptor.TransformFinalBlock(bytes, 0, bytes.Length)).ToArray()
                End Using
            End Using
        End Function

        Public Shared Function ToHexString(Bytes As Byte()) As String
            Return BitConverter.ToString(Bytes).Replace("-", "")
        End Function

    End Class

End Namespace
