Imports System.IO
Imports Xunit

Public Class KeyTests

    Private ReadOnly oHash As New niZERHash

    <Fact>
    Public Sub LicenceFileErrorAnswers()
        Using s As New Scratch
            Dim lic As New LICFile
            ' The passcode is expected to be checked before the files: with no LIC present, a
            ' wrong passcode still gets the secret-key answer.
            Assert.Equal("Incorrect secret key", lic.GetHashedKeyFromLICorDKF("LIC", "wrong"))
            ' Scratch starts from an empty folder and deletes the DKF in the temp path, so neither
            ' file exists for this call or the next.
            Assert.Equal("Check file type is LIC or DKF and if they exist", lic.GetHashedKeyFromLICorDKF("LIC", Scratch.Passcode))
            Assert.Equal("Check file type is LIC or DKF and if they exist", lic.GetHashedKeyFromLICorDKF("DKF", Scratch.Passcode))
            ' Writing through the BIN link puts plain text where the LIC is read from, so
            ' DecryptFile throws and the call answers with error 103.
            File.WriteAllText(Path.Combine(s.Folder, "BIN", "LIC"), "not made by EncryptFile")
            Assert.Equal("niZER:103 -- Error in decrypting license key LIC", lic.GetHashedKeyFromLICorDKF("LIC", Scratch.Passcode))
        End Using
    End Sub

    <Fact>
    Public Sub DateKeyRoundTrip()
        Dim sKey = oHash.CreateHashForDateKey("20261215", Scratch.Passcode)
        Assert.NotEqual("20261215", sKey)
        ' Only the same passcode turns the hashed key back into the eight-digit date.
        Assert.Equal("20261215", oHash.DeHashDateKey(sKey, Scratch.Passcode))
    End Sub

    <Fact>
    Public Sub KeyErrorAnswers()
        Const sWrongPasscode = "Passcode to invoke this function is incorrect"
        ' Each hashing call is expected to refuse a wrong passcode before looking at its key
        ' argument.
        Assert.Equal(sWrongPasscode, oHash.CreateHashForDateKey("20261215", "wrong"))
        Assert.Equal(sWrongPasscode, oHash.DeHashDateKey("1530367763", "wrong"))
        Assert.Equal(sWrongPasscode, oHash.CreateHashForHostKey("HOST", "wrong"))
        ' A seven-digit date is refused with "ERROR", and a five-digit key is refused as invalid.
        Assert.Equal("ERROR", oHash.CreateHashForDateKey("2026121", Scratch.Passcode))
        Assert.Equal("Invalid license key", oHash.DeHashDateKey("12345", Scratch.Passcode))
    End Sub

End Class
