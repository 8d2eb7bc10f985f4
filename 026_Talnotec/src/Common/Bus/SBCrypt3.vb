Namespace Common.Bus
''' <summary>
''' Shared routines that shift each character by the code of a cycling key character, wrapping
''' within a mode-specific range. They can re-encode each shifted value as two or three letter
''' digits in base 27 or base 53. The CheckSum entry points also append an encrypted checksum of the
''' shifted body, which decryption verifies before it returns anything.
''' </summary>
Public Class SBCrypt3

#Region "Constants"
    ''' <summary>
    ''' Digit count for the base-27 pair encoding. Digit characters run from '@' (value 0) to 'Z'
    ''' (value 26).
    ''' </summary>
    Private Const NUM_RANGE27       As Int16 = 27
    Private Const FIRST_CHAR27      As Int16 = 64   ' Asc("A") - 1
    ''' <summary>
    ''' Equals 27*27-1, the largest value two base-27 digits can hold. ConvertCharTo2x27 writes "aa"
    ''' for anything above it.
    ''' </summary>
    Private Const MAX_CHAR27        As Int16 = 728
    ''' <summary>
    ''' Digit count for base 53: '@' is 0, 'A' through 'Z' are 1 to 26, and 'a' through 'z' are 27
    ''' to 52.
    ''' </summary>
    Private Const NUM_RANGE53       As Int32 = 53
    Private Const FIRST_CHAR53MIN   As Int16 = AscW("A") - 1
    ''' <summary>
    ''' Codes up to 'Z' read as the first block of digits. Codes above it are shifted down by 6 so
    ''' that 'a' follows 'Z' directly.
    ''' </summary>
    Private Const FIRST_CHAR53MAX   As Int16 = AscW("Z")
    Private Const SECOND_CHAR53MIN  As Int16 = AscW("a")
    Private Const SECOND_CHAR53MAX  As Int16 = AscW("z")
    ''' <summary>
    ''' Equals 53*53-1, the largest two-digit base-53 value. It is also the wrap bound for the 2x53
    ''' shift.
    ''' </summary>
    Private Const MAX_CHAR2x53      As Int16 = 2808
    ''' <summary>
    ''' Equals 53*53*53-1, the largest three-digit base-53 value. It is also the wrap bound for the
    ''' 3x53 shift.
    ''' </summary>
    Private Const MAX_CHAR3x53      As Int32 = 148876
#End Region

    ''' <summary>
    ''' Selects how GetCheckSum folds the characters into a number. The result is always rendered as
    ''' decimal text.
    ''' </summary>
    Public Enum SBCheckSumType
        Ascii
        Hash
        CompatibilityModeAscii
    End Enum

    ''' <summary>
    ''' Convenience overload for string input. It converts to a char array and uses the padded,
    ''' fixed-length form.
    ''' </summary>
    Private Shared Function GetCheckSum(ByVal vText As String, _
                                        ByVal vLength As Integer, _
                                        ByVal vType As SBCheckSumType) As String
        Dim lo As Char() = vText.ToCharArray()
        Return GetCheckSum(lo, vLength, vType)
    End Function

    ''' <summary>
    ''' Returns the raw checksum as unpadded decimal text. An empty array gives "0" for both Ascii
    ''' modes.
    ''' </summary>
    Private Shared Function GetCheckSum(ByVal vTextCharArray As Char(), _
                                        ByVal vType As SBCheckSumType) As String
        Dim lCS As Long = 0
        Dim lIdx As Integer = 0
        Dim li, i As Integer

        Select Case vType
            ' Plain sum of code points, so "AB" gives 65+66 = 131. Reordering the characters does
            ' not change it.
            Case SBCheckSumType.Ascii
                li = vTextCharArray.Length
                For lIdx = 0 To li - 1
                    lCS = lCS + AscW(vTextCharArray(lIdx))
                Next
            ' Weights each code by its 1-based position, so "AB" gives 65*1+66*2 = 197, and order
            ' matters.
            Case SBCheckSumType.CompatibilityModeAscii
                i = vTextCharArray.Length
                For lIdx = 0 To i - 1
                    lCS = lCS + (AscW(vTextCharArray(lIdx)) * (lIdx + 1))
                Next
            Case SBCheckSumType.Hash
                ' String.GetHashCode can be negative, so the text may start with '-'. The padded
                ' overload keeps only the rightmost digits.
                lCS = (New String(vTextCharArray)).GetHashCode
        End Select

        Return lCS.ToString
    End Function

    Private Shared Function GetCheckSum(ByVal vTextCharArray As Char(), _
                                        ByVal vLength As Integer, _
                                        ByVal vType As SBCheckSumType) As String
        ' Forces the result to exactly vLength characters. For length 3, "7" becomes "007", "131"
        ' stays "131", and "1234" becomes "234", because Right drops the leading digits.
        Return Right(GetCheckSum(vTextCharArray, vType).PadLeft(vLength, CType("0", Char)), vLength)
    End Function

    ''' <summary>
    ''' Encrypt String. CheckSum Type = Ascii, 3-base encrypt 
    ''' </summary>
    ''' <param name="vOrigTxt">String, Original string</param>
    ''' <param name="vCryptKey">String, Crypt Key</param>
    ''' <returns>String, Encrypted string</returns>
    ''' <remarks></remarks>
    Public Shared Function EnCrypt(ByVal vOrigTxt As String, ByVal vCryptKey As String) As String
        ' Each input character becomes three base-53 letters, followed by 3*3 = 9 checksum
        ' letters. A 5-character input therefore gives 15+9 = 24 characters.
        Return IB1300StringCryptWithCheckSum(vOrigTxt, vCryptKey, 3, SBCryptModeEnum.EncryptBase3x53, SBCheckSumType.Ascii)
    End Function

    ''' <summary>
    ''' Decrypt string
    ''' </summary>
    ''' <param name="vCryptedText">String, Encrypted text</param>
    ''' <param name="vCryptKey">String, Crypt Key</param>
    ''' <returns>String, Deecrypted text</returns>
    ''' <remarks></remarks>
    Public Shared Function DeCrypt(ByVal vCryptedText As String, ByVal vCryptKey As String) As String
        ' A checksum mismatch or any caught failure yields an empty string here. New String over a
        ' Nothing array produces String.Empty.
        Return IB1300StringCryptWithCheckSum(vCryptedText, vCryptKey, 3, SBCryptModeEnum.DecryptBase3x53, SBCheckSumType.Ascii)
    End Function

    Public Shared Function IB1300StringCryptWithCheckSum(ByVal OrigTxt As String, ByVal CryptKey As String, ByVal vCheckSumLenght As Integer, _
                                                         ByVal vAction As SBCryptModeEnum, ByVal vCheckSumType As SBCheckSumType) As String
        ' OrigTxt.ToCharArray runs outside the inner Try, so a Nothing OrigTxt throws to the
        ' caller instead of returning an empty result.
        Return New String(IB1300CharArrayCryptWithCheckSum(OrigTxt.ToCharArray, CryptKey, vCheckSumLenght, vAction, vCheckSumType))
    End Function

    ''' <summary>
    ''' On encrypt, the text is shifted first, then a checksum of the shifted body is taken, shifted
    ''' under a key derived from CryptKey, and appended. Decrypt reverses this and returns Nothing
    ''' unless the tail matches the body's checksum.
    ''' </summary>
    Public Shared Function IB1300CharArrayCryptWithCheckSum(ByVal OrigTxtCharA As Char(), ByVal CryptKey As String, ByVal vCheckSumLenght As Integer, _
                                                            ByVal Action As SBCryptModeEnum, ByVal vCheckSumType As SBCheckSumType) As Char()
        Dim lReturnA() As Char = Nothing
        Dim lCS As String = Nothing


        Try
            Select Case Action
                Case SBCryptModeEnum.Decrypt, _
                     SBCryptModeEnum.DecryptBase2x27, _
                     SBCryptModeEnum.DecryptBase2x53, _
                     SBCryptModeEnum.DecryptBase3x53
                    ' This compares against the checksum length alone, not the encoded tail
                    ' length. Input shorter than the encoded tail makes Mid below throw, and the
                    ' Catch turns that into Nothing.
                    If OrigTxtCharA.Length >= vCheckSumLenght = True Then
                        Dim lStr As String = New String(OrigTxtCharA)
                        Dim lMul As Integer
                        ' lMul is the number of encoded characters per original character, so the
                        ' tail is vCheckSumLenght*lMul long. For DecryptBase3x53 with length 3,
                        ' the tail is 9 characters.
                        If Action = SBCryptModeEnum.DecryptBase3x53 Then
                            lMul = 3
                        ElseIf Action = SBCryptModeEnum.DecryptBase2x27 Or _
                                Action = SBCryptModeEnum.DecryptBase2x53 Then
                            lMul = 2
                        Else
                            lMul = 1
                        End If
                        ' Everything before the tail is the still-encrypted body. It is both
                        ' checksummed and decrypted from this one copy.
                        Dim laOriginaltAlkuperainenMerkkijono As Char() = Mid(lStr, 1, lStr.Length - (vCheckSumLenght * lMul)).ToCharArray
                        ' The tail is decrypted with the key's own Ascii checksum text, not with
                        ' CryptKey. This has to mirror the encrypt branches exactly.
                        lCS = IB1300StringCrypt(Right(lStr, vCheckSumLenght * lMul), GetCheckSumCryptKey(CryptKey), Action)
                        ' The checksum is taken over the encrypted body, matching the encrypt
                        ' side, which also sums the shifted characters rather than the plaintext.
                        If lCS = GetCheckSum(laOriginaltAlkuperainenMerkkijono, vCheckSumLenght, vCheckSumType) = True Then
                            lReturnA = IB1300CharArrayCrypt(laOriginaltAlkuperainenMerkkijono, CryptKey, Action)
                        Else
                            lReturnA = Nothing
                        End If
                    Else
                        lReturnA = Nothing
                    End If

                Case SBCryptModeEnum.Encrypt
                    Dim laAlkuperainenMerkkijono As Char() = IB1300CharArrayCrypt(OrigTxtCharA, CryptKey, Action)
                    lCS = GetCheckSum(laAlkuperainenMerkkijono, vCheckSumLenght, vCheckSumType)
                    ' In plain mode the shifted checksum keeps the length of lCS, which is already
                    ' vCheckSumLenght after padding, so Right leaves it whole.
                    lReturnA = JoinCharArray(laAlkuperainenMerkkijono, Right(IB1300StringCrypt(lCS, GetCheckSumCryptKey(CryptKey), Action), vCheckSumLenght).ToCharArray)

                Case SBCryptModeEnum.EncryptBase2x27, _
                     SBCryptModeEnum.EncryptBase2x53
                    Dim laAlkuperainenMerkkijono As Char() = IB1300CharArrayCrypt(OrigTxtCharA, CryptKey, Action)
                    lCS = GetCheckSum(laAlkuperainenMerkkijono, vCheckSumLenght, vCheckSumType)
                    ' Each checksum digit becomes two letters, so Right keeps vCheckSumLenght*2
                    ' characters, which is the whole encoded checksum.
                    lReturnA = JoinCharArray(laAlkuperainenMerkkijono, Right(IB1300StringCrypt(lCS, GetCheckSumCryptKey(CryptKey), Action), vCheckSumLenght * 2).ToCharArray)

                Case SBCryptModeEnum.EncryptBase3x53
                    Dim laAlkuperainenMerkkijono As Char() = IB1300CharArrayCrypt(OrigTxtCharA, CryptKey, Action)
                    lCS = GetCheckSum(laAlkuperainenMerkkijono, vCheckSumLenght, vCheckSumType)
                    ' Each checksum digit becomes three letters, so the appended tail is
                    ' vCheckSumLenght*3 characters long.
                    lReturnA = JoinCharArray(laAlkuperainenMerkkijono, Right(IB1300StringCrypt(lCS, GetCheckSumCryptKey(CryptKey), Action), vCheckSumLenght * 3).ToCharArray)

            End Select


        Catch ex As Exception
            ' Any exception, including one from IB1300CharArrayCrypt's input indexing, is reported
            ' only as a Nothing result.
            lReturnA = Nothing

        End Try
        Return lReturnA
    End Function

    Private Shared Function GetCheckSumCryptKey(ByVal vCryptKey As String) As String
        ' The Ascii sum of the key as decimal text serves as the key for the checksum tail. For
        ' example, key "AB" gives "131", so the tail is shifted by the codes of '1', '3' and '1'
        ' in turn.
        Return GetCheckSum(vCryptKey.ToCharArray, SBCheckSumType.Ascii)
    End Function

    ''' <summary>
    ''' Output length follows the mode. Base2 modes double or halve the length, and base3 modes
    ''' triple it or divide it by three.
    ''' </summary>
    Public Shared Function IB1300StringCrypt(ByVal OrigTxt As String, ByVal CryptKey As String, ByVal Action As SBCryptModeEnum) As String
        Return New String(IB1300CharArrayCrypt(OrigTxt.ToCharArray, CryptKey, Action))
    End Function

    Public Shared Function IB1300CharArrayCrypt(ByVal vOrigCharA As Char(), ByVal CryptKey As String, ByVal Action As SBCryptModeEnum) As Char()

        Dim lcnt1 As Integer = 0
        Dim k2 As Integer = 0
        Dim KryptoA() As Char
        Dim OrigNroi As Integer
        Dim lChar As Integer = 0
        Dim kCode As Integer = 0
        Dim fChar As Integer = 0
        Dim vChar As Integer = 0
        Dim klen As Integer = 0
        Dim rChar As Integer = 0
        Dim kk As Integer = 0

        ' vChar is the top of the shift range, which always starts at fChar = 0. Sums above vChar
        ' wrap around, and input codes above vChar pass through unshifted.
        Select Case Action
            Case SBCryptModeEnum.Encrypt, _
                 SBCryptModeEnum.Decrypt, _
                 SBCryptModeEnum.EncryptBase2x27, _
                 SBCryptModeEnum.DecryptBase2x27
                fChar = 0
                vChar = 255
            Case SBCryptModeEnum.EncryptBase2x53, _
                 SBCryptModeEnum.DecryptBase2x53
                fChar = 0
                vChar = MAX_CHAR2x53
            Case SBCryptModeEnum.EncryptBase3x53, _
                 SBCryptModeEnum.DecryptBase3x53
                fChar = 0
                vChar = MAX_CHAR3x53
        End Select

        Try
            kk = 1
            ' A Nothing CryptKey throws here, inside the Try, and the method then returns an empty
            ' array.
            Dim laCryptKeyCharA As Char() = CryptKey.ToCharArray()
            klen = laCryptKeyCharA.Length
            KryptoA = Nothing
            Select Case Action
                Case SBCryptModeEnum.Encrypt
                    OrigNroi = vOrigCharA.Length
                    ReDim KryptoA(OrigNroi - 1)

                Case SBCryptModeEnum.Decrypt
                    OrigNroi = vOrigCharA.Length
                    ReDim KryptoA(OrigNroi - 1)

                Case SBCryptModeEnum.DecryptBase2x27, SBCryptModeEnum.DecryptBase2x53
                    ' The / is floating division, and assigning it to an Integer rounds half to
                    ' even. Encoded input is expected to be an exact multiple of 2 here, and of 3
                    ' in the base3 case below.
                    OrigNroi = vOrigCharA.Length / 2
                    ReDim KryptoA(OrigNroi - 1)

                Case SBCryptModeEnum.EncryptBase2x27, SBCryptModeEnum.EncryptBase2x53
                    OrigNroi = vOrigCharA.Length
                    ReDim KryptoA((OrigNroi * 2) - 1)

                Case SBCryptModeEnum.DecryptBase3x53
                    OrigNroi = vOrigCharA.Length / 3
                    ReDim KryptoA(OrigNroi - 1)

                Case SBCryptModeEnum.EncryptBase3x53
                    OrigNroi = vOrigCharA.Length
                    ReDim KryptoA((OrigNroi * 3) - 1)

            End Select

            For lcnt1 = 1 To OrigNroi
                ' kk cycles through 1..klen. With a 3-character key, positions 1,2,3,4,5 use key
                ' characters 1,2,3,1,2.
                kk = ((kk - 1) Mod klen) + 1

                Select Case Action
                    Case SBCryptModeEnum.Encrypt
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        lChar = AscW(vOrigCharA(lcnt1 - 1))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            ' Net effect: rChar = lChar + kCode, minus (vChar+1) on overflow. With
                            ' vChar 255, code 200 and key code 100 give 300, which wraps to
                            ' 300-256 = 44.
                            k2 = lChar - fChar + 1
                            rChar = kCode - 1 + k2
                            If rChar > vChar Then
                                rChar = fChar - 1 + rChar - vChar
                            End If
                        End If
                        KryptoA(lcnt1 - 1) = ChrW(rChar)

                    Case SBCryptModeEnum.EncryptBase2x27
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        lChar = AscW(vOrigCharA(lcnt1 - 1))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            k2 = lChar - fChar + 1
                            rChar = kCode - 1 + k2
                            If rChar > vChar Then
                                rChar = fChar - 1 + rChar - vChar
                            End If
                        End If
                        ' Shifted values never exceed 255 here, which is within the 728 limit of
                        ' two base-27 digits.
                        Dim laChA As Char() = ConvertCharTo2x27(rChar)
                        KryptoA((lcnt1 - 1) * 2) = laChA(0)
                        KryptoA(((lcnt1 - 1) * 2) + 1) = laChA(1)

                    Case SBCryptModeEnum.Decrypt
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        lChar = AscW(vOrigCharA(lcnt1 - 1))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            ' Net effect: rChar = lChar - kCode, plus (vChar+1) when k2 is
                            ' negative. Code 44 with key code 100 gives k2 = -55, which is reset
                            ' to 255-100+1+45 = 201, so rChar = 200.
                            k2 = lChar - kCode + 1
                            If k2 < 0 Then k2 = vChar - kCode + 1 + (lChar - fChar + 1)
                            rChar = fChar + k2 - 1
                        End If
                        KryptoA(lcnt1 - 1) = ChrW(rChar)

                    Case SBCryptModeEnum.DecryptBase2x27
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        ' Each original character is rebuilt from the pair at positions 2n and
                        ' 2n+1 of the input.
                        lChar = AscW(Convert2x27ToChar(vOrigCharA((lcnt1 - 1) * 2), vOrigCharA(((lcnt1 - 1) * 2) + 1)))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            k2 = lChar - kCode + 1
                            If k2 < 0 Then k2 = vChar - kCode + 1 + (lChar - fChar + 1)
                            rChar = fChar + k2 - 1
                        End If
                        KryptoA(lcnt1 - 1) = ChrW(rChar)

                    Case SBCryptModeEnum.DecryptBase2x53
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        ' The key code is clamped to the range, so the shift never exceeds vChar.
                        ' Encrypt applies the same clamp, which keeps the two sides symmetric.
                        If kCode > vChar Then kCode = vChar
                        lChar = AscW(Convert2x53ToChar(vOrigCharA((lcnt1 - 1) * 2), vOrigCharA(((lcnt1 - 1) * 2) + 1)))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            k2 = lChar - kCode + 1
                            If k2 < 0 Then k2 = vChar - kCode + 1 + (lChar - fChar + 1)
                            rChar = fChar + k2 - 1
                        End If
                        KryptoA(lcnt1 - 1) = ChrW(rChar)

                    Case SBCryptModeEnum.EncryptBase2x53
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        If kCode > vChar Then kCode = vChar
                        lChar = AscW(vOrigCharA(lcnt1 - 1))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            k2 = lChar - fChar + 1
                            rChar = kCode - 1 + k2
                            If rChar > vChar Then
                                rChar = fChar - 1 + rChar - vChar
                            End If
                        End If
                        Dim laChA As Char() = ConvertCharTo2x53(rChar)
                        KryptoA((lcnt1 - 1) * 2) = laChA(0)
                        KryptoA(((lcnt1 - 1) * 2) + 1) = laChA(1)

                    Case SBCryptModeEnum.DecryptBase3x53
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        If kCode > vChar Then kCode = vChar
                        ' Each original character is rebuilt from the triple at positions 3n, 3n+1
                        ' and 3n+2.
                        lChar = AscW(Convert3x53ToChar(vOrigCharA((lcnt1 - 1) * 3), vOrigCharA(((lcnt1 - 1) * 3) + 1), vOrigCharA(((lcnt1 - 1) * 3) + 2)))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            k2 = lChar - kCode + 1
                            If k2 < 0 Then k2 = vChar - kCode + 1 + (lChar - fChar + 1)
                            rChar = fChar + k2 - 1
                        End If
                        KryptoA(lcnt1 - 1) = ChrW(rChar)

                    Case SBCryptModeEnum.EncryptBase3x53
                        kCode = AscW(laCryptKeyCharA(kk - 1))
                        If kCode > vChar Then kCode = vChar
                        lChar = AscW(vOrigCharA(lcnt1 - 1))
                        If lChar > vChar Then
                            rChar = lChar
                        Else
                            k2 = lChar - fChar + 1
                            rChar = kCode - 1 + k2
                            If rChar > vChar Then
                                rChar = fChar - 1 + rChar - vChar
                            End If
                        End If
                        ' Values above MAX_CHAR3x53 cannot occur here for shifted codes, because
                        ' the wrap keeps them at or below vChar.
                        Dim laChA As Char() = ConvertCharTo3x53(rChar)
                        KryptoA((lcnt1 - 1) * 3) = laChA(0)
                        KryptoA(((lcnt1 - 1) * 3) + 1) = laChA(1)
                        KryptoA(((lcnt1 - 1) * 3) + 2) = laChA(2)

                End Select
                kk += 1
            Next
            Return KryptoA

        Catch ex As Exception
            ' Any exception, such as indexing past the end of the input, gives an empty array
            ' instead of propagating.
            Return "".ToCharArray

        End Try

    End Function

    Public Shared Function JoinCharArray(ByVal vFirstArray As Array, ByVal vSecArray As Array) As Char()
        ' The bound is first.Length + second.Length - 1, so the array holds exactly both inputs.
        ' For example, 15 and 9 give 24 slots.
        Dim lReturnA(vFirstArray.Length + (vSecArray.Length - 1)) As Char
        vFirstArray.CopyTo(lReturnA, 0)
        vSecArray.CopyTo(lReturnA, vFirstArray.Length)
        Return lReturnA
    End Function

#Region "27 Base"
    Private Shared Function Convert2x27ToChar(ByVal vChar1 As Char, ByVal vChar2 As Char) As Char
        ' Reverses ConvertCharTo2x27. "GK" decodes to (71-64)*27 + (75-64) = 189+11 = 200.
        Return ChrW(((AscW(vChar1) - FIRST_CHAR27) * NUM_RANGE27) + (AscW(vChar2) - FIRST_CHAR27))
    End Function

    Private Shared Function Convert2x27ToChar(ByVal vArray() As Char) As Char
        Return Convert2x27ToChar(vArray(0), vArray(1))
    End Function

    Private Shared Function ConvertCharTo2x27(ByVal vChar As Integer) As Char()
        Dim lReturnA() As Char
        ' Values that two digits cannot hold are written as the fixed pair "aa", so decoding does
        ' not recover them.
        If vChar > MAX_CHAR27 Then
            ReDim lReturnA(1)
            lReturnA(0) = "a"
            lReturnA(1) = "a"
            Return lReturnA
        Else
            ReDim lReturnA(1)
            ' The floating division is truncated by Fix, which for non-negative values equals
            ' integer division. For example, 200 gives Fix(7.4)+64 = 71 'G' and 200 Mod 27 = 11,
            ' giving 75 'K'.
            lReturnA(0) = ChrW(Fix((vChar / NUM_RANGE27) + FIRST_CHAR27))
            lReturnA(1) = ChrW(Fix(vChar Mod NUM_RANGE27 + FIRST_CHAR27))
            Return lReturnA
        End If
    End Function
#End Region

#Region "53 Base"
    Private Shared Function Convert2x53ToChar(ByVal vChar1 As Char, ByVal vChar2 As Char) As Char
        Return ChrW(Convert53ToChar(vChar1, NUM_RANGE53) + Convert53ToChar(vChar2, 1))
    End Function

    Private Shared Function Convert53ToChar(ByVal vChar As Char, ByVal vMulti As Integer) As Integer
        ' Converts one base-53 digit character to its digit value times vMulti. For example, 'C'
        ' gives 3 and 'o' gives 111-64-6 = 41.
        If vChar <= ChrW(FIRST_CHAR53MAX) Then
            Return ((AscW(vChar) - FIRST_CHAR53MIN) * vMulti)
        Else
            Return (((AscW(vChar) - FIRST_CHAR53MIN) - 6) * vMulti)
        End If
    End Function

    Private Shared Function Convert2x53ToChar(ByVal vArray() As Char) As Char
        Return Convert2x53ToChar(vArray(0), vArray(1))
    End Function

    Private Shared Function ConvertCharTo2x53(ByVal vChar As Integer) As Char()
        Dim lReturnA() As Char
        If vChar > MAX_CHAR2x53 Then
            ReDim lReturnA(1)
            lReturnA(0) = "a"
            lReturnA(1) = "a"
            Return lReturnA
        Else
            ReDim lReturnA(1)
            lReturnA(0) = ChrW(ConvertCharTo53(vChar, NUM_RANGE53, 0))
            lReturnA(1) = ChrW(ConvertCharTo53(vChar, 1, NUM_RANGE53))
            Return lReturnA
        End If
    End Function

    Private Shared Function ConvertCharTo53(ByVal vAsc As Integer, ByVal vDiv As Integer, ByVal vMod As Integer) As Integer
        Dim lReturnValue As Integer
        If vMod = 0 Then
            ' vMod = 0 selects the highest digit, vAsc / vDiv. Otherwise the digit is (vAsc Mod
            ' vMod) / vDiv, which picks out a lower digit.
            lReturnValue = Fix(vAsc / vDiv) + FIRST_CHAR53MIN
        Else
            lReturnValue = CInt(Fix((vAsc Mod vMod) / vDiv)) + FIRST_CHAR53MIN
        End If
        ' Digit values 27 to 52 would land on the six codes between 'Z' and 'a'. Adding 6 moves
        ' them into 'a' through 'z'.
        If lReturnValue > FIRST_CHAR53MAX Then lReturnValue += 6
        Return lReturnValue
    End Function
#End Region

#Region "53 base - 3 aakkosta"
    Private Shared Function Convert3x53ToChar(ByVal vChar1 As Char, ByVal vChar2 As Char, ByVal vChar3 As Char) As Char
        ' 2809 is 53*53, the place value of the first of three digits. "@Co" decodes to 0*2809 +
        ' 3*53 + 41 = 200.
        Return ChrW(Convert53ToChar(vChar1, 2809) + Convert53ToChar(vChar2, NUM_RANGE53) + Convert53ToChar(vChar3, 1))
    End Function

    Private Shared Function Convert3x53ToChar(ByVal vArray() As Char) As Char
        Return Convert3x53ToChar(vArray(0), vArray(1), vArray(2))
    End Function

    Private Shared Function ConvertCharTo3x53(ByVal vChar As Integer) As Char()
        Dim lReturnA() As Char
        If vChar > MAX_CHAR3x53 Then
            ReDim lReturnA(2)
            lReturnA(0) = "a"
            lReturnA(1) = "a"
            lReturnA(2) = "a"
            Return lReturnA
        Else
            ReDim lReturnA(2)
            ' For 200, the digits are 200/2809 = 0 ('@'), (200 Mod 2809)/53 = 3 ('C') and 200 Mod
            ' 53 = 41 ('o'), so the result is "@Co".
            lReturnA(0) = ChrW(ConvertCharTo53(vChar, 2809, 0))
            lReturnA(1) = ChrW(ConvertCharTo53(vChar, NUM_RANGE53, 2809))
            lReturnA(2) = ChrW(ConvertCharTo53(vChar, 1, NUM_RANGE53))
            Return lReturnA
        End If
    End Function
#End Region

    ''' <summary>
    ''' Encrypt and Decrypt keep one character per character within 0 to 255. The Base2x27, Base2x53
    ''' and Base3x53 modes write each shifted value as two or three letter digits and use wider wrap
    ''' ranges for the 53 variants.
    ''' </summary>
    Public Enum SBCryptModeEnum
        Encrypt
        Decrypt
        EncryptBase2x27
        DecryptBase2x27
        EncryptBase2x53
        DecryptBase2x53
        EncryptBase3x53
        DecryptBase3x53
    End Enum

End Class
End Namespace
