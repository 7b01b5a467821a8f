Imports System.Security.Cryptography

Public Class Crypto

    Public Enum Algorithm
        SHA1
    End Enum

    Public Enum EncodingType
        BASE_64
    End Enum

    Public Shared EncryptionAlgorithm As Algorithm
    Public Shared Encoding As EncodingType
    Public Shared Content As String
    Public Shared CryptoException As Exception

    ' Hashes the text with EncryptionAlgorithm and leaves it, encoded, in Content. On failure the
    ' exception is left in CryptoException and False is returned.
    Public Shared Function GenerateHash(ByVal sText As String) As Boolean
        Try
            Using oHasher As HashAlgorithm = HashAlgorithm.Create(EncryptionAlgorithm.ToString())
                Content = Convert.ToBase64String(oHasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sText)))
            End Using
            Return True
        Catch ex As Exception
            CryptoException = ex
            Return False
        End Try
    End Function

End Class
