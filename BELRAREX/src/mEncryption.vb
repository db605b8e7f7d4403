Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module mEncryption

    ''' <summary>
    ''' Reversible text cipher for passwords kept in site files. The AES key is the SHA-256 hash of
    ''' the key string, each encryption uses a fresh IV, and the output is Base64 of IV followed by
    ''' the cipher text, so it is safe in a CSV field.
    ''' </summary>
    Public Class TextEncrypter

        Private ReadOnly KeyBytes() As Byte

        Public Sub New(ByVal Key As String)
            Using Hasher As SHA256 = SHA256.Create()
                KeyBytes = Hasher.ComputeHash(Encoding.UTF8.GetBytes(Key))
            End Using
        End Sub

        ''' <summary>
        ''' The meaning of the Boolean is not known from the callers; the result is the same
        ''' either way. An empty text gives "".
        ''' </summary>
        Public Function EncryptData(ByVal PlainText As String, ByVal Flag As Boolean) As String
            If String.IsNullOrEmpty(PlainText) Then Return ""
            Using Cipher As Aes = Aes.Create()
                Cipher.Key = KeyBytes
                Cipher.GenerateIV()
                Using Buffer As New MemoryStream
                    Buffer.Write(Cipher.IV, 0, Cipher.IV.Length)
                    Using Crypto As New CryptoStream(Buffer, Cipher.CreateEncryptor(), CryptoStreamMode.Write)
                        Dim PlainBytes() As Byte = Encoding.UTF8.GetBytes(PlainText)
                        Crypto.Write(PlainBytes, 0, PlainBytes.Length)
                        Crypto.FlushFinalBlock()
                        Return Convert.ToBase64String(Buffer.ToArray())
                    End Using
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Returns "" for an empty text and for anything that is not a cipher text made with the
        ''' same key; it never throws.
        ''' </summary>
        Public Function DecryptData(ByVal CipherText As String) As String
            If String.IsNullOrEmpty(CipherText) Then Return ""
            Try
                Dim AllBytes() As Byte = Convert.FromBase64String(CipherText)
                Using Cipher As Aes = Aes.Create()
                    Dim IV(Cipher.BlockSize \ 8 - 1) As Byte
                    If AllBytes.Length <= IV.Length Then Return ""
                    Array.Copy(AllBytes, IV, IV.Length)
                    Cipher.Key = KeyBytes
                    Cipher.IV = IV
                    Using Decryptor As ICryptoTransform = Cipher.CreateDecryptor()
                        Dim PlainBytes() As Byte = Decryptor.TransformFinalBlock(AllBytes, IV.Length, AllBytes.Length - IV.Length)
                        Return Encoding.UTF8.GetString(PlainBytes)
                    End Using
                End Using
            Catch
                Return ""
            End Try
        End Function

    End Class

End Module
