Imports System.Convert
Imports Microsoft.VisualBasic

Namespace Common.Bus
''' <summary>
''' Reversible character shift cipher keyed by a string: each character code is raised by the code
''' of the matching key character, with the key repeating, and wrapped back below a mode-dependent
''' maximum. Depending on SBCryptModeEnum, the result keeps one character per input character or
''' spells each code as two or three letter digits. The checksummed entry points append an encrypted
''' decimal checksum of the cipher text, which decryption checks before decoding.
''' </summary>
Public Class SBCrypt3
    ''' <summary>
    ''' Two base-27 digits, written with the 27 characters '@' (64) to 'Z' (90), cover the codes 0
    ''' to 728.
    ''' </summary>
    Private Const NUM_RANGE27 As Short = 27
    Private Const FIRST_CHAR27 As Short = 64
    Private Const MAX_CHAR27 As Short = 728 '= (NUM_RANGE27 ^ FACTOR_LENGHT) - 1 (Factor = 2)

    ''' <summary>
    ''' The base-53 digit alphabet is '@' to 'Z' (64 to 90) for values 0 to 26, then 'a' to 'z' (97
    ''' to 122) for values 27 to 52.
    ''' </summary>
    Private Const NUM_RANGE53 As Int32 = 53
    Private Const FIRST_CHAR53MIN As Short = 64
    Private Const FIRST_CHAR53MAX As Short = 90
    Private Const SECOND_CHAR53MIN As Short = 97
    Private Const SECOND_CHAR53MAX As Short = 122

    ''' <summary>
    ''' These are the largest codes two and three base-53 digits can hold: 53^2 - 1 = 2808 and 53^3
    ''' - 1 = 148876.
    ''' </summary>
    Private Const MAX_CHAR2x53 As Short = 2808
    Private Const MAX_CHAR3x53 As Int32 = 148876

    Public Shared Function EnCrypt(ByVal vOrigTxt As String, ByVal vCryptKey As String) As String

        Return IB1300StringCryptWithCheckSum(vOrigTxt, vCryptKey, 3, SBCrypt3.SBCryptModeEnum.EncryptBase3x53, SBCheckSumType.Ascii)

    End Function

    ''' <summary>
    ''' The string overload converts the text to characters and applies the padded, fixed-length
    ''' checksum below.
    ''' </summary>
    Private Shared Function GetCheckSum(ByVal vText As String, _
                                        ByVal vLength As Integer, _
                                        ByVal vType As SBCrypt3.SBCheckSumType) As String
        Dim vCharr() As Char

        vCharr = vText.ToCharArray

        Return GetCheckSum(vCharr, vLength, vType)

    End Function

    ''' <summary>
    ''' Returns the raw checksum as a decimal string. Ascii sums the character codes ("AB" gives 65
    ''' + 66 = 131). CompatibilityModeAscii weights each code by its 1-based position ("AB" gives 65
    ''' + 132 = 197). Hash uses String.GetHashCode and can be negative. Any other type leaves the
    ''' result "0".
    ''' </summary>
    Private Shared Function GetCheckSum(ByVal vTextCharArray As Char(), _
                                        ByVal vType As SBCrypt3.SBCheckSumType) As String
        Dim vErg As Long = 0
        Dim vTextLeng As Integer
        Dim i As Integer = 0


        Select Case vType
            Case SBCheckSumType.Ascii
                vTextLeng = vTextCharArray.Length
                For i = 0 To vTextLeng - 1
                    vErg += AscW(vTextCharArray(i))
                Next i

            Case SBCheckSumType.CompatibilityModeAscii

                vTextLeng = vTextCharArray.Length
                For i = 0 To vTextLeng - 1
                    vErg += AscW(vTextCharArray(i)) * (i + 1)
                Next i

            Case SBCheckSumType.Hash
                ' String.GetHashCode is not guaranteed to give the same value across .NET runtime
                ' versions or processes, so Hash checksums only compare equal where both sides
                ' share that behaviour.
                vErg = (New String(vTextCharArray)).GetHashCode
        End Select

        Return vErg.ToString

    End Function

    Public Enum SBCheckSumType
        Ascii = 0
        Hash = 1
        CompatibilityModeAscii = 2
    End Enum

    Private Shared Function GetCheckSum(ByVal vTextCharArray As Char(), _
                                        ByVal vLength As Integer, _
                                        ByVal vType As SBCrypt3.SBCheckSumType) As String

        ' Pads with zeros on the left and keeps the rightmost vLength characters. For length 3, a
        ' sum of 7 becomes "007" and a sum of 1234 becomes "234", so the checksum has exactly
        ' vLength characters.
        Return Microsoft.VisualBasic.Right(GetCheckSum(vTextCharArray, vType).PadLeft(vLength, "0"c), vLength)

    End Function


    ''' <summary>
    ''' Reverses EnCrypt with the same key. Input whose checksum does not verify, or that is shorter
    ''' than its 9 checksum characters, ends as an empty string.
    ''' </summary>
    Public Shared Function DeCrypt(ByVal vCryptedText As String, ByVal vCryptKey As String) As String

        Return IB1300StringCryptWithCheckSum(vCryptedText, vCryptKey, 3, SBCryptModeEnum.DecryptBase3x53, SBCheckSumType.Ascii)

    End Function

    Public Shared Function IB1300StringCryptWithCheckSum(ByVal OrigTxt As String, _
                ByVal CryptKey As String, _
                ByVal vCheckSumLenght As Integer, _
                ByVal vAction As SBCryptModeEnum, ByVal vCheckSumType As SBCheckSumType) As String

        ' A Nothing array from the char-array version becomes an empty string through the String
        ' constructor.
        Return New String(IB1300CharArrayCryptWithCheckSum(OrigTxt.ToCharArray, CryptKey, vCheckSumLenght, vAction, vCheckSumType))

    End Function


    ''' <summary>
    ''' Encrypt modes cipher the text and take the checksum of the cipher text, not of the plain
    ''' text. They then encrypt those checksum digits with a key derived from CryptKey and append
    ''' them. Decrypt modes split off that tail, decrypt it and recompute the checksum over the
    ''' remaining cipher text. They decode only if both agree; otherwise, and on any exception, the
    ''' result is Nothing.
    ''' </summary>
    Public Shared Function IB1300CharArrayCryptWithCheckSum(ByVal OrigTxtCharA As Char(), _
                ByVal CryptKey As String, _
                ByVal vCheckSumLenght As Integer, _
                ByVal Action As SBCryptModeEnum, ByVal vCheckSumType As SBCheckSumType) As Char()

        Dim result() As Char = Nothing

        Dim vCheckSum As String = Nothing


        Try
            Dim vTempArray() As Char

            Select Case Action
                Case SBCryptModeEnum.Encrypt
                    vTempArray = SBCrypt3.IB1300CharArrayCrypt(OrigTxtCharA, CryptKey, Action)
                    vCheckSum = GetCheckSum(vTempArray, vCheckSumLenght, vCheckSumType)
                    ' In plain mode each encrypted checksum digit stays one character, so exactly
                    ' vCheckSumLenght characters are appended.
                    result = JoinCharArray(vTempArray, _
                                           Microsoft.VisualBasic.Right(IB1300StringCrypt(vCheckSum, GetCheckSumCryptKey(CryptKey), Action), vCheckSumLenght).ToCharArray)

                Case SBCryptModeEnum.EncryptBase2x27, SBCryptModeEnum.EncryptBase2x53
                    vTempArray = SBCrypt3.IB1300CharArrayCrypt(OrigTxtCharA, CryptKey, Action)
                    vCheckSum = GetCheckSum(vTempArray, vCheckSumLenght, vCheckSumType)
                    result = JoinCharArray(vTempArray, _
                                           Microsoft.VisualBasic.Right(IB1300StringCrypt(vCheckSum, GetCheckSumCryptKey(CryptKey), Action), vCheckSumLenght * 2).ToCharArray)

                Case SBCryptModeEnum.EncryptBase3x53
                    vTempArray = SBCrypt3.IB1300CharArrayCrypt(OrigTxtCharA, CryptKey, Action)
                    vCheckSum = GetCheckSum(vTempArray, vCheckSumLenght, vCheckSumType)
                    ' Each checksum digit becomes three characters here, so a length of 3 appends
                    ' 9 characters; the two-digit modes above use twice the length.
                    result = JoinCharArray(vTempArray, _
                                           Microsoft.VisualBasic.Right(IB1300StringCrypt(vCheckSum, GetCheckSumCryptKey(CryptKey), Action), vCheckSumLenght * 3).ToCharArray)

                Case SBCryptModeEnum.Decrypt, SBCryptModeEnum.DecryptBase2x27, SBCryptModeEnum.DecryptBase2x53, SBCryptModeEnum.DecryptBase3x53
                    If OrigTxtCharA.Length >= vCheckSumLenght Then
                        Dim vCryptedString As String = New String(OrigTxtCharA)
                        Dim vCheckSumLenghtMultiplier As Integer

                        ' The multiplier must match the encoding that produced the tail: 3 for
                        ' DecryptBase3x53, 2 for the two-digit modes and 1 for Decrypt.
                        If Action = SBCryptModeEnum.DecryptBase3x53 Then
                            vCheckSumLenghtMultiplier = 3
                        ElseIf Action = SBCryptModeEnum.DecryptBase2x27 Or Action = SBCryptModeEnum.DecryptBase2x53 Then
                            vCheckSumLenghtMultiplier = 2
                        Else
                            vCheckSumLenghtMultiplier = 1
                        End If

                        ' Everything before the checksum tail is the cipher text. For
                        ' "@CC@Ax@BD@BD" with length 3 and multiplier 3, that is "@CC", and the
                        ' tail is "@Ax@BD@BD".
                        vTempArray = Microsoft.VisualBasic.Mid(vCryptedString, _
                                     1, _
                                     vCryptedString.Length - (vCheckSumLenght * vCheckSumLenghtMultiplier)).ToCharArray
                        ' Decrypting the tail with the derived key gives back the checksum digits,
                        ' "198" in that example, as a string.
                        vCheckSum = SBCrypt3.IB1300StringCrypt(Microsoft.VisualBasic.Right(vCryptedString, (vCheckSumLenght * vCheckSumLenghtMultiplier)), _
                                                               GetCheckSumCryptKey(CryptKey), _
                                                               Action)
                        ' The checksum is recomputed over the still-encrypted body, the same text
                        ' it was computed from during encryption, so a mismatch is detected before
                        ' any decoding.
                        If vCheckSum = GetCheckSum(vTempArray, vCheckSumLenght, vCheckSumType) Then
                            result = IB1300CharArrayCrypt(vTempArray, CryptKey, Action)
                        Else
                            result = Nothing
                        End If
                    Else
                        result = Nothing
                    End If
            End Select


        Catch ex As Exception
            result = Nothing
        End Try

        Return result

    End Function

    ''' <summary>
    ''' The checksum digits use their own key: the unpadded decimal Ascii checksum of CryptKey. Key
    ''' "A" gives "65" and key "AB" gives "131".
    ''' </summary>
    Private Shared Function GetCheckSumCryptKey(ByVal vCryptKey As String) As String
        Return GetCheckSum(vCryptKey.ToCharArray, SBCheckSumType.Ascii)
    End Function

    ''' <summary>
    ''' Encrypt and Decrypt emit one character per character and shift only codes up to 255. The
    ''' Base2x27 modes shift within 0 to 255 and write two '@' to 'Z' digits. Base2x53 and Base3x53
    ''' shift within 0 to 2808 or 0 to 148876 and write two or three base-53 digits.
    ''' </summary>
    Public Enum SBCryptModeEnum
        Encrypt = 0
        Decrypt = 1
        EncryptBase2x27 = 2
        DecryptBase2x27 = 3
        EncryptBase2x53 = 4
        DecryptBase2x53 = 5
        EncryptBase3x53 = 6
        DecryptBase3x53 = 7
        ' The names the callers of SBCrypt use for the plain modes.
        enuEncrypt = Encrypt
        enuDecrypt = Decrypt
        mDeCrypt = Decrypt
        ' The admin site's name for the checksummed mode that EnCrypt uses.
        EncryptWithSalt = EncryptBase3x53
    End Enum

    ''' <summary>
    ''' Sum of each character code times its position (from 1): the CompatibilityModeAscii checksum.
    ''' </summary>
    Public Shared Function CountAsciiCodeTotalFromCode(ByVal vCode As String) As Long
        ' For "AB" this returns 65 * 1 + 66 * 2 = 197.
        Return CLng(GetCheckSum(vCode.ToCharArray, SBCheckSumType.CompatibilityModeAscii))
    End Function

    ''' <summary>
    ''' String wrapper around IB1300CharArrayCrypt, with no checksum.
    ''' </summary>
    Public Shared Function IB1300StringCrypt(ByVal OrigTxt As String, _
                                             ByVal CryptKey As String, _
                                             ByVal Action As SBCryptModeEnum) As String

        Return New String(IB1300CharArrayCrypt(OrigTxt.ToCharArray, CryptKey, Action))

    End Function

    ''' <summary>
    ''' Core cipher with no checksum. Input position i uses key character p, cycling through
    ''' CryptKey. Encryption adds the key code and decryption subtracts it, both wrapping within 0
    ''' to MAX_CHAR. Codes above MAX_CHAR pass through unchanged, and any exception returns an empty
    ''' array instead of throwing.
    ''' </summary>
    Public Shared Function IB1300CharArrayCrypt(ByVal vOrigCharA() As Char, _
                                                ByVal CryptKey As String, _
                                                ByVal Action As SBCryptModeEnum) As Char()
        Dim result As Char()
        Dim i As Integer

        Dim oChar As String = ""

        Dim p As Integer = 0
        Dim PosVal As Integer = 0
        Dim MAX_CHAR As Integer = 0
        Dim Diff As Integer = 0
        Dim OrigChar As Integer = 0
        Dim CryptChar As Integer = 0
        Dim CorrectCrypt As Integer = 0
        Dim DeCryptChar As Integer = 0
        Dim CorrectOrig As Integer = 0


        Select Case Action
            Case SBCryptModeEnum.Encrypt, SBCryptModeEnum.Decrypt, SBCryptModeEnum.EncryptBase2x27, SBCryptModeEnum.DecryptBase2x27
                ' Diff is 0 in every mode, so below CorrectOrig is the code plus 1 and the shifted
                ' code is simply key code plus plain code before wrapping.
                Diff = 0
                MAX_CHAR = 255
            Case SBCryptModeEnum.EncryptBase2x53, SBCryptModeEnum.DecryptBase2x53
                Diff = 0
                MAX_CHAR = 2808
            Case SBCryptModeEnum.EncryptBase3x53, SBCryptModeEnum.DecryptBase3x53
                Diff = 0
                MAX_CHAR = MAX_CHAR3x53
        End Select


        Try
            p = 1
            Dim cryptlen As Integer = CryptKey.ToCharArray.Length

            Dim OutA() As Char = Nothing
            Dim OrigLen As Integer = 0

            ' Encrypting to digits multiplies the output length by 2 or 3, and decrypting from
            ' digits divides the input length by the same factor, so digit input must have a
            ' length that is a multiple of 2 or 3.
            Select Case Action
                Case SBCryptModeEnum.Encrypt
                    OrigLen = vOrigCharA.Length
                    ReDim OutA(OrigLen - 1)
                Case SBCryptModeEnum.Decrypt
                    OrigLen = vOrigCharA.Length
                    ReDim OutA(OrigLen - 1)
                Case SBCryptModeEnum.DecryptBase2x27, SBCryptModeEnum.DecryptBase2x53
                    OrigLen = vOrigCharA.Length / 2
                    ReDim OutA(OrigLen - 1)
                Case SBCryptModeEnum.EncryptBase2x27, SBCryptModeEnum.EncryptBase2x53
                    OrigLen = vOrigCharA.Length
                    ReDim OutA((OrigLen * 2) - 1)
                Case SBCryptModeEnum.DecryptBase3x53
                    OrigLen = vOrigCharA.Length / 3
                    ReDim OutA(OrigLen - 1)
                Case SBCryptModeEnum.EncryptBase3x53
                    OrigLen = vOrigCharA.Length
                    ReDim OutA((OrigLen * 3) - 1)
            End Select

            For i = 1 To OrigLen

                ' Cycles p through 1 to cryptlen: with a three-character key, characters 1 to 5
                ' use key positions 1, 2, 3, 1, 2.
                p = ((p - 1) Mod cryptlen) + 1

                Select Case Action
                    Case SBCryptModeEnum.Encrypt
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        OrigChar = AscW(vOrigCharA(i - 1))
                        ' Codes above MAX_CHAR (255 here) are copied unchanged, and the decrypt
                        ' branch copies them back unchanged, which keeps the round trip exact.
                        If OrigChar > MAX_CHAR Then
                            CryptChar = OrigChar
                        Else
                            CorrectOrig = OrigChar - Diff + 1
                            CryptChar = ((PosVal - 1) + CorrectOrig)

                            If CryptChar > MAX_CHAR Then
                                ' Wrap-around: with key 'A' (65) and a character of code 200, the
                                ' sum 265 exceeds 255 and becomes 265 - 255 - 1 = 9.
                                CryptChar = (Diff + CryptChar - MAX_CHAR) - 1
                            End If
                        End If
                        OutA(i - 1) = ChrW(CryptChar)

                    Case SBCryptModeEnum.Decrypt
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        OrigChar = AscW(vOrigCharA(i - 1))
                        If OrigChar > MAX_CHAR Then
                            DeCryptChar = OrigChar
                        Else
                            CorrectCrypt = (OrigChar - PosVal) + 1

                            If CorrectCrypt <= 0 Then
                                ' Undoes the wrap: for cipher code 9 and key 65, 9 - 65 + 1 = -55
                                ' is not positive, so CorrectCrypt = (255 - 65 + 1) + (9 + 1) =
                                ' 201 and the result is 200. An unwrapped code gives CorrectCrypt
                                ' = plain code + 1 directly.
                                CorrectCrypt = (MAX_CHAR - PosVal + 1) + (OrigChar - Diff + 1)
                            End If
                            DeCryptChar = (Diff + CorrectCrypt) - 1

                        End If
                        OutA(i - 1) = ChrW(DeCryptChar)

                    Case SBCryptModeEnum.EncryptBase2x27
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        OrigChar = AscW(vOrigCharA(i - 1))
                        If OrigChar > MAX_CHAR Then
                            CryptChar = OrigChar
                        Else
                            CorrectOrig = OrigChar - Diff + 1
                            CryptChar = ((PosVal - 1) + CorrectOrig)

                            If CryptChar > MAX_CHAR Then
                                CryptChar = (Diff + CryptChar - MAX_CHAR) - 1
                            End If
                        End If
                        ' The shifted code is written as two base-27 digits.
                        Dim voChar2x27 As Char() = ConvertCharTo2x27(CryptChar)
                        OutA((i - 1) * 2) = voChar2x27(0)
                        OutA(((i - 1) * 2) + 1) = voChar2x27(1)


                    Case SBCryptModeEnum.DecryptBase2x27
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        OrigChar = AscW(Convert2x27ToChar(vOrigCharA((i - 1) * 2), vOrigCharA(((i - 1) * 2) + 1)))
                        If OrigChar > MAX_CHAR Then
                            DeCryptChar = OrigChar
                        Else
                            CorrectCrypt = (OrigChar - PosVal) + 1

                            If CorrectCrypt <= 0 Then
                                CorrectCrypt = (MAX_CHAR - PosVal + 1) + (OrigChar - Diff + 1)
                            End If
                            DeCryptChar = (Diff + CorrectCrypt) - 1

                        End If
                        OutA(i - 1) = ChrW(DeCryptChar)

                    Case SBCryptModeEnum.DecryptBase2x53
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        ' Key codes above MAX_CHAR are capped, keeping the key shift within the
                        ' mode's range.
                        If PosVal > MAX_CHAR Then
                            PosVal = MAX_CHAR
                        End If
                        OrigChar = AscW(Convert2x53ToChar(vOrigCharA((i - 1) * 2), vOrigCharA(((i - 1) * 2) + 1)))
                        If OrigChar > MAX_CHAR Then
                            DeCryptChar = OrigChar
                        Else
                            CorrectCrypt = (OrigChar - PosVal) + 1

                            If CorrectCrypt <= 0 Then
                                CorrectCrypt = (MAX_CHAR - PosVal + 1) + (OrigChar - Diff + 1)
                            End If
                            DeCryptChar = (Diff + CorrectCrypt) - 1
                        End If
                        OutA(i - 1) = ChrW(DeCryptChar)

                    Case SBCryptModeEnum.EncryptBase2x53
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        If PosVal > MAX_CHAR Then
                            PosVal = MAX_CHAR
                        End If
                        OrigChar = AscW(vOrigCharA(i - 1))
                        If OrigChar > MAX_CHAR Then
                            CryptChar = OrigChar
                        Else
                            CorrectOrig = OrigChar - Diff + 1
                            CryptChar = ((PosVal - 1) + CorrectOrig)

                            If CryptChar > MAX_CHAR Then
                                CryptChar = (Diff + CryptChar - MAX_CHAR) - 1
                            End If
                        End If
                        Dim voChar2x54 As Char() = ConvertCharTo2x53(CryptChar)
                        OutA((i - 1) * 2) = voChar2x54(0)
                        OutA(((i - 1) * 2) + 1) = voChar2x54(1)

                    Case SBCryptModeEnum.DecryptBase3x53
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        If PosVal > MAX_CHAR Then
                            PosVal = MAX_CHAR
                        End If
                        ' Three digits rebuild the cipher code: "@CC" gives 0 * 2809 + 3 * 53 + 3
                        ' = 162. With key 'A' (65), 162 - 65 + 1 = 98, so the result is 97, 'a'.
                        OrigChar = AscW(Convert3x53ToChar(vOrigCharA(((i - 1) * 3)), vOrigCharA(((i - 1) * 3) + 1), vOrigCharA(((i - 1) * 3) + 2)))
                        If OrigChar > MAX_CHAR Then
                            DeCryptChar = OrigChar
                        Else
                            CorrectCrypt = (OrigChar - PosVal) + 1

                            If CorrectCrypt < 0 Then
                                CorrectCrypt = (MAX_CHAR - PosVal + 1) + (OrigChar - Diff + 1)
                            End If
                            DeCryptChar = (Diff + CorrectCrypt) - 1
                        End If
                        OutA(i - 1) = ChrW(DeCryptChar)

                    Case SBCryptModeEnum.EncryptBase3x53
                        PosVal = AscW(CryptKey.Chars(p - 1))
                        If PosVal > MAX_CHAR Then
                            PosVal = MAX_CHAR
                        End If
                        OrigChar = AscW(vOrigCharA(i - 1))
                        If OrigChar > MAX_CHAR Then
                            CryptChar = OrigChar
                        Else
                            CorrectOrig = OrigChar - Diff + 1
                            CryptChar = ((PosVal - 1) + CorrectOrig)

                            If CryptChar > MAX_CHAR Then
                                CryptChar = (Diff + CryptChar - MAX_CHAR) - 1
                            End If
                        End If
                        ' With key 'A' (65) and 'a' (97) the shifted code is 162, written as
                        ' "@CC".
                        Dim voChar3x54 As Char() = ConvertCharTo3x53(CryptChar)
                        OutA((i - 1) * 3) = voChar3x54(0)
                        OutA(((i - 1) * 3) + 1) = voChar3x54(1)
                        OutA(((i - 1) * 3) + 2) = voChar3x54(2)

                End Select
                p = p + 1
            Next
            result = OutA
        Catch ex As Exception
            result = "".ToCharArray
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Returns a new array holding vFirstArray followed by vSecArray; the upper bound Length1 +
    ''' Length2 - 1 makes its length the sum of both lengths.
    ''' </summary>
    Public Shared Function JoinCharArray(ByVal vFirstArray As Array, _
                                         ByVal vSecArray As Array) As Char()

        Dim vNewArray( _
            (vFirstArray.Length) + (vSecArray.Length - 1) _
            ) As Char
        vFirstArray.CopyTo(vNewArray, 0)
        vSecArray.CopyTo(vNewArray, vFirstArray.Length)

        Return vNewArray
    End Function


    ''' <summary>
    ''' Inverse of ConvertCharTo2x27, with '@' as digit 0: "F@" gives (70 - 64) * 27 + 0 = 162.
    ''' </summary>
    Private Shared Function Convert2x27ToChar(ByVal vChar1 As Char, _
                        ByVal vChar2 As Char) As Char

        Return ChrW(((AscW(vChar1) - 64) * 27) + (AscW(vChar2) - 64))

    End Function

    Private Shared Function Convert2x27ToChar(ByVal vArray() As Char) As Char

        Return Convert2x27ToChar(vArray(0), vArray(1))

    End Function

    ''' <summary>
    ''' Splits a code into two base-27 digits counted from '@': 162 gives 162 / 27 = 6, which is
    ''' 'F', and 162 Mod 27 = 0, which is '@'. Codes above 728 cannot be written and all become
    ''' "aa".
    ''' </summary>
    Private Shared Function ConvertCharTo2x27(ByVal vChar As Integer) As Char()
        Dim vRes(1) As Char

        If vChar > MAX_CHAR27 Then
            vRes(0) = "a"c
            vRes(1) = "a"c
            Return vRes
        Else
            vRes(0) = ChrW(Fix(vChar / NUM_RANGE27 + 64))
            vRes(1) = ChrW(Fix(vChar Mod NUM_RANGE27 + 64))

            Return vRes
        End If

    End Function

    Private Shared Function Convert2x53ToChar(ByVal vChar1 As Char, _
                                              ByVal vChar2 As Char) As Char

        Return ChrW( _
                    Convert53ToChar( _
                                       vChar1, NUM_RANGE53 _
                                    ) _
                    + _
                    ( _
                        Convert53ToChar( _
                                                 vChar2, 1 _
                                       ) _
                        ) _
                    )
    End Function

    ''' <summary>
    ''' Returns one base-53 digit's value times its place value vMulti. Characters up to 'Z' count
    ''' from '@' as 0, and later ones subtract 70, so 'a' (97) is 27 and 'z' is 52.
    ''' </summary>
    Private Shared Function Convert53ToChar(ByVal vChar As Char, ByVal vMulti As Integer) As Integer


        If vChar <= "Z"c Then
            'Min
            Return (AscW(vChar) - 64) * vMulti
        Else
            'Max
            Return (AscW(vChar) - 64 - 6) * vMulti
        End If

    End Function

    Private Shared Function Convert2x53ToChar(ByVal vArray() As Char) As Char

        Return Convert2x53ToChar(vArray(0), vArray(1))

    End Function

    ''' <summary>
    ''' Writes two base-53 digits: 162 becomes 162 / 53 = 3, which is 'C', then 162 Mod 53 = 3, also
    ''' 'C', giving "CC". Codes above 2808 all become "aa".
    ''' </summary>
    Private Shared Function ConvertCharTo2x53(ByVal vChar As Integer) As Char()
        Dim vRes(1) As Char

        If vChar > MAX_CHAR2x53 Then
            vRes(0) = "a"c
            vRes(1) = "a"c
            Return vRes
        Else

            vRes(0) = ChrW(ConvertCharTo53(vChar, NUM_RANGE53, 0))
            vRes(1) = ChrW(ConvertCharTo53(vChar, 1, NUM_RANGE53))

            Return vRes
        End If

    End Function

    ''' <summary>
    ''' Computes one digit. With vMod 0 it takes the whole quotient as the top digit. Otherwise it
    ''' first reduces by vMod to drop higher digits, then truncates the division by vDiv and adds 64
    ''' so that 0 maps to '@'.
    ''' </summary>
    Private Shared Function ConvertCharTo53(ByVal vAsc As Integer, _
                                            ByVal vDiv As Integer, _
                                            ByVal vMod As Integer) As Integer
        Dim vCharNew As Integer

        If vMod = 0 Then
            vCharNew = Fix(vAsc / vDiv) + 64
        Else
            vCharNew = Fix((vAsc Mod vMod) / vDiv) + 64
        End If

        ' Digit values 27 to 52 would fall on codes 91 to 116; adding 6 moves them to 97 to 122
        ' ('a' to 'z'), skipping the six characters after 'Z'.
        If vCharNew > 90 Then
            vCharNew += 6
        End If

        Return vCharNew

    End Function

    ''' <summary>
    ''' Rebuilds a code from three base-53 digits with place values 2809 (53^2), 53 and 1.
    ''' </summary>
    Private Shared Function Convert3x53ToChar(ByVal vChar1 As Char, _
                                              ByVal vChar2 As Char, _
                                              ByVal vChar3 As Char) As Char

        Return ChrW( _
                    Convert53ToChar( _
                                       vChar1, 2809 _
                                    ) _
                    + _
                    Convert53ToChar( _
                                       vChar2, NUM_RANGE53 _
                                    ) _
                    + _
                    Convert53ToChar( _
                                       vChar3, 1 _
                                    ) _
                    )
    End Function

    Private Shared Function Convert3x53ToChar(ByVal vArray() As Char) As Char

        Return Convert3x53ToChar(vArray(0), vArray(1), vArray(2))

    End Function

    ''' <summary>
    ''' The top digit is the quotient by 2809 without reduction. It stays within 0 to 52 only
    ''' because codes above 148876 are turned into "aaa" first.
    ''' </summary>
    Private Shared Function ConvertCharTo3x53(ByVal vChar As Integer) As Char()
        Dim vRes(2) As Char

        If vChar > MAX_CHAR3x53 Then
            vRes(0) = "a"c
            vRes(1) = "a"c
            vRes(2) = "a"c
            Return vRes
        Else

            vRes(0) = ChrW(ConvertCharTo53(vChar, 2809, 0))
            vRes(1) = ChrW(ConvertCharTo53(vChar, NUM_RANGE53, 2809))
            vRes(2) = ChrW(ConvertCharTo53(vChar, 1, NUM_RANGE53))

            Return vRes
        End If

    End Function
End Class
End Namespace
