''' <summary>
''' Turns license inputs into key strings behind a passcode check. A date in yyyymmdd form is
''' encoded reversibly: its digits are reordered, multiplied by 72 and reduced by ALPHA, and
''' DeHashDateKey undoes these steps in reverse to recover the date. A host key is instead hashed
''' one way with SHA1 through the Crypto helper, after being uppercased and having ALPHA appended.
''' Each method returns a message string instead of a value when the passcode is wrong.
''' </summary>
Public Class niZERHash


    ''' <summary>
    ''' This offset is shared by the date encoding and its inverse, and it is appended as text to
    ''' host keys before hashing, so changing it invalidates every existing key.
    ''' </summary>
    Private Const ALPHA As Integer = 71581
    Private Const FDRPasscode As String = "PASSCODE_PLACEHOLDER"


    Public Function CreateHashForDateKey(ByVal yyyymmdd, ByVal PassCode) As String

        Dim s1, s2, s3, s4, s5, s6, s7, s8, DateKey As String, ReadableDate As String

        If PassCode = FDRPasscode Then

            ' Only the length is checked; the characters must still be digits for Int and CDbl
            ' below to succeed.
            If Len(Trim(yyyymmdd)) <> 8 Then

                Return "ERROR"
            Else

                s1 = Mid(CStr(yyyymmdd), 1, 1)
                s2 = Mid(CStr(yyyymmdd), 2, 1)
                s3 = Mid(CStr(yyyymmdd), 3, 1)
                s4 = Mid(CStr(yyyymmdd), 4, 1)
                s5 = Mid(CStr(yyyymmdd), 5, 1)
                s6 = Mid(CStr(yyyymmdd), 6, 1)
                s7 = Mid(CStr(yyyymmdd), 7, 1)
                s8 = Mid(CStr(yyyymmdd), 8, 1)

                ' Digits are taken in the order 1,7,6,8,4,5,2,3: for input 12345678 this gives
                ' 17684523, then 17684523 * 72 = 1273285656, and subtracting 71581 gives
                ' 1273214075.
                DateKey = s1 & s7 & s6 & s8 & s4 & s5 & s2 & s3

                DateKey = Int(DateKey)

                DateKey = CDbl(DateKey) * 72

                DateKey = CDbl(DateKey) - ALPHA

                DateKey = Trim(DateKey)

                ReadableDate = Mid(CStr(yyyymmdd), 5, 2) & "/" & Mid(CStr(yyyymmdd), 7, 2) & "/" & Mid(CStr(yyyymmdd), 1, 4)

                ' A result of zero or less is returned as "ERROR" instead of a key.
                If CDbl(DateKey) > 0 Then
                    CreateHashForDateKey = DateKey
                Else
                    CreateHashForDateKey = "ERROR"
                End If
            End If
        Else
            Return "Passcode to invoke this function is incorrect"
        End If

    End Function


    Public Function DeHashDateKey(ByVal strKey, ByVal PassCode) As String
        Dim s1, s2, s3, s4, s5, s6, s7, s8 As String

        If PassCode = FDRPasscode Then

            ' Reverses the arithmetic: 1273214075 + 71581 = 1273285656, and dividing by 72 gives
            ' 17684523.
            strKey = Val(strKey) + ALPHA

            Dim tmpDouble As Double = Val(strKey) / 72
            Dim sDecimalDetector As String
            Dim lDecimalPosition As Integer

            ' Str shows a decimal point only for a fractional quotient, so any value the encoding
            ' could not produce is rejected here, including non-numeric text, where Val gives 0
            ' and 71581 / 72 is fractional.
            lDecimalPosition = InStr(1, Str(tmpDouble), ".", vbTextCompare)

            If lDecimalPosition > 0 Then
                DeHashDateKey = "Invalid license key"
                Exit Function
            Else
                sDecimalDetector = Trim(Str(tmpDouble))
            End If

            s1 = Mid(sDecimalDetector, 1, 1)
            s7 = Mid(sDecimalDetector, 7, 1)
            s8 = Mid(sDecimalDetector, 8, 1)
            s5 = Mid(sDecimalDetector, 5, 1)
            s6 = Mid(sDecimalDetector, 6, 1)
            s3 = Mid(sDecimalDetector, 3, 1)
            s2 = Mid(sDecimalDetector, 2, 1)
            s4 = Mid(sDecimalDetector, 4, 1)

            ' Positions 1,7,8,5,6,3,2,4 invert the encoding order, so 17684523 becomes 12345678
            ' again; a quotient shorter than eight digits yields a shorter string.
            DeHashDateKey = s1 & s7 & s8 & s5 & s6 & s3 & s2 & s4

        Else
            Return "Passcode to invoke this function is incorrect"
        End If


    End Function


    Public Function CreateHashForHostKey(ByVal strKey, ByVal Passcode)

        If Passcode = FDRPasscode Then

            ' Both settings are assigned before every hash, so the digest is always SHA1 output
            ' encoded as Base64.
            Crypto.EncryptionAlgorithm = Crypto.Algorithm.SHA1
            Crypto.Encoding = Crypto.EncodingType.BASE_64

            ' For example, abc becomes ABC71581, so host keys that differ only in letter case hash
            ' to the same value.
            strKey = UCase(strKey) & ALPHA


            If Crypto.GenerateHash(CStr(strKey)) Then

                CreateHashForHostKey = Crypto.Content

            Else
                ' On failure the exception message is returned in place of a hash, and both come
                ' back as plain strings.
                CreateHashForHostKey = Crypto.CryptoException.Message
            End If
        Else
            Return "Passcode to invoke this function is incorrect"
        End If


    End Function

End Class
