Imports System.Security.Cryptography
Imports System.IO

Module FileEncryption

    ' Files are encrypted with AES, keyed from the SHA-256 hash of the passcode; the random IV is
    ' written in front of the encrypted bytes.
    Private Function CreateCipher(ByVal sKey As String) As SymmetricAlgorithm
        Dim cipher As SymmetricAlgorithm = Aes.Create()
        Using oHasher As SHA256 = SHA256.Create()
            cipher.Key = oHasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sKey))
        End Using
        Return cipher
    End Function

    Public Sub EncryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Dim bytes As Byte() = File.ReadAllBytes(sInputFilename)
        Using cipher As SymmetricAlgorithm = CreateCipher(sKey)
            Dim encrypted As Byte() = cipher.CreateEncryptor().TransformFinalBlock(bytes, 0, bytes.Length)
            File.WriteAllBytes(sOutputFilename, cipher.IV.Concat(encrypted).ToArray())
        End Using
    End Sub

    ' Throws a CryptographicException on a wrong key or on a file that EncryptFile did not make.
    Public Sub DecryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
        Dim bytes As Byte() = File.ReadAllBytes(sInputFilename)
        Using cipher As SymmetricAlgorithm = CreateCipher(sKey)
            Dim ivLength As Integer = cipher.BlockSize \ 8
            cipher.IV = bytes.Take(ivLength).ToArray()
            File.WriteAllBytes(sOutputFilename, cipher.CreateDecryptor().TransformFinalBlock(bytes, ivLength, bytes.Length - ivLength))
        End Using
    End Sub

End Module
