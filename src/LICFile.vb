''' <summary>
''' Stores license values as encrypted files and reads them back, using a Scripting.FileSystemObject
''' for file work and niZERHash to produce the values. GenerateLIC and GenerateDKF write a hashed
''' host or date key as one line to a plain text file under BIN in the current directory. They then
''' pass that file to EncryptFile, which produces the LIC file beside it or the DKF file in the temp
''' folder. GetHashedKeyFromLICorDKF runs the reverse: DecryptFile restores the text file, its first
''' line is read, and the text file is deleted. Each method touches files only when the caller's key
''' equals the class passcode, and it reports encryption and decryption failures as coded strings
''' rather than exceptions.
''' </summary>
Class LICFile


    Private Const niZERPasscode As String = "PASSCODE_PLACEHOLDER"

    Public Function GetHashedKeyFromLICorDKF(ByVal sLICorDKF As String, ByVal sSecretKey As String) As String

        Dim niZERHashVar As New niZERHash
        Dim sBINFile, sLICFile As String

        Dim FSO As Object = CreateObject("Scripting.FileSystemObject")
        Dim sLine As String
        ' Both flags start as "Unverified" and are set to "True" only when the encrypted file for
        ' the chosen type is missing; either flag being set skips decryption below.
        Dim sBINFileExists As String = "Unverified"
        Dim sLICFileExists As String = "Unverified"

        Dim VarReader

        If sSecretKey = niZERPasscode Then
            ' Only "LIC" and "DKF" select paths; any other type marks both paths "INVALID", which
            ' also skips decryption.
            Select Case sLICorDKF
                Case "LIC"
                    sBINFile = IO.Directory.GetCurrentDirectory() & "\BIN\LIC.txt"
                    sLICFile = IO.Directory.GetCurrentDirectory() & "\BIN\LIC"
                    If Not FSO.FileExists(sLICFile) Then
                        sLICFileExists = "True"
                    End If
                Case "DKF"
                    sBINFile = IO.Directory.GetCurrentDirectory() & "\BIN\DKF.txt"
                    ' The encrypted DKF lives in the temp folder, while its decrypted text goes
                    ' under BIN, matching where GenerateDKF writes them.
                    sLICFile = IO.Path.GetTempPath() & "DKF"
                    If Not FSO.FileExists(sLICFile) Then
                        sBINFileExists = "True"
                    End If
                Case Else
                    sLICFile = "INVALID"
                    sBINFile = "INVALID"
            End Select

            If Not (sLICFile = "INVALID" Or sLICFileExists = "True" Or sBINFileExists = "True") Then
                Try
                    ' DecryptFile is expected to leave the plain text in sBINFile; any exception
                    ' ends the method with error code 103 followed by the type name.
                    DecryptFile(sLICFile, sBINFile, niZERPasscode)
                Catch ex As Exception
                    GetHashedKeyFromLICorDKF = "niZER:103 -- Error in decrypting license key " & sLICorDKF

                    Exit Function
                End Try

                ' Mode 1 opens the file for reading; only the first line, the hashed key written
                ' by GenerateLIC or GenerateDKF, is returned.
                VarReader = FSO.OpenTextFile(sBINFile, 1)
                sLine = VarReader.ReadLine
                VarReader.Close()

                ' The decrypted text is removed once read, so the plain key is left only in its
                ' encrypted form.
                If FSO.FileExists(sBINFile) Then
                    FSO.DeleteFile(sBINFile)
                End If

                FSO = Nothing
                VarReader = Nothing

                Return sLine
            Else
                Return "Check file type is LIC or DKF and if they exist"
            End If

        Else
            Return "Incorrect secret key"
        End If


    End Function

    Public Function GenerateLIC(ByVal sHostKeyValue As String, ByVal sSecretKey As String)

        Dim niZERHashVar As New niZERHash
        Dim sBINFile, sLICFile As String
        Dim sHashedHostKey As String
        Dim FSO As Object = CreateObject("Scripting.FileSystemObject")

        Dim VarWriter

        sBINFile = IO.Directory.GetCurrentDirectory() & "\BIN\LIC.txt"
        sLICFile = IO.Directory.GetCurrentDirectory() & "\BIN\LIC"


        If sSecretKey = niZERPasscode Then

            ' Any earlier text file is removed and a fresh empty one created, then reopened in
            ' mode 2 (for writing) to hold the single hashed line.
            If FSO.FileExists(sBINFile) Then
                FSO.DeleteFile(sBINFile)
            End If

            VarWriter = FSO.CreateTextFile(sBINFile, True)
            VarWriter.Close()
            sHashedHostKey = niZERHashVar.CreateHashForHostKey(sHostKeyValue, sSecretKey)
            VarWriter = FSO.OpenTextFile(sBINFile, 2)
            VarWriter.WriteLine(sHashedHostKey)
            VarWriter.Close()

            Try
                ' An encryption failure returns code 104 at once, skipping the existence check
                ' below.
                EncryptFile(sBINFile, sLICFile, niZERPasscode)
            Catch ex As Exception
                Return "niZER:104 -- Error in encrypting license key "
            End Try
        End If

        ' This check is also reached when the passcode does not match, so the result reflects only
        ' whether a LIC file exists at that path, possibly from an earlier run.
        If FSO.FileExists(sLICFile) Then
            Return "Success"
        Else
            Return "Unable to create LIC file"
        End If

    End Function

    Public Function GenerateDKF(ByVal sDateKeyValue As String, ByVal sSecretKey As String)

        Dim niZERHashVar As New niZERHash
        Dim sBINFile, sDKFFile As String
        Dim sHashedDateKey As String
        Dim FSO As Object = CreateObject("Scripting.FileSystemObject")
        Dim VarWriter

        sBINFile = IO.Directory.GetCurrentDirectory() & "\BIN\DKF.txt"
        sDKFFile = IO.Path.GetTempPath() & "DKF"

        If sSecretKey = niZERPasscode Then

            ' The date key is hashed before any file work; an "ERROR" or passcode message returned
            ' by the hash is written and encrypted the same way as a real value.
            sHashedDateKey = niZERHashVar.CreateHashForDateKey(sDateKeyValue, sSecretKey)

            If FSO.FileExists(sBINFile) Then
                FSO.DeleteFile(sBINFile)
            End If

            VarWriter = FSO.CreateTextFile(sBINFile, True)
            VarWriter.Close()

            VarWriter = FSO.OpenTextFile(sBINFile, 2)
            VarWriter.WriteLine(sHashedDateKey)
            VarWriter.Close()

            Try
                ' A failure returns code 105; as in GenerateLIC, the final existence check also
                ' runs when the passcode check fails.
                EncryptFile(sBINFile, sDKFFile, niZERPasscode)
            Catch ex As Exception
                Return "niZER:105 -- Error in encrypting license key "
            End Try
        End If

        If FSO.FileExists(sDKFFile) Then
            Return "Success"
        Else
            Return "Unable to create DKF file"
        End If

    End Function

End Class
