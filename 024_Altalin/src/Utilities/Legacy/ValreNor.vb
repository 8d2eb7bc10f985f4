Imports Altalin.Utilities.Legacy.Yle

Namespace Utilities.Legacy
Friend Class ValreNor
    Friend KaannosAvain As String

    Friend Enum pnuRestrictionType
        enuNone = 0
        enuUntilDate = 1
        enuNumberOfDays = 2
        enuNumberOfStarts = 3
    End Enum


    ''' <summary>
    ''' Builds a licence code from a name and a base key. Every character of the cleaned,
    ''' upper-cased name plus key contributes to a running ASCII total and to a translated fragment.
    ''' A long code then gains a rights segment, a check digit and an optional suffix; a short code
    ''' keeps only its first and last five characters. PalautaOikeudet calls this again to check a
    ''' code, so any change here stops existing codes from verifying.
    ''' </summary>
    Public Function LaskeKoodi(ByVal vNimi As String, ByVal vPerusAvain As String, ByVal vKayttoOikeudet As Long, ByVal vPitkaAvain As Boolean, ByVal vAddToEndOfCode As String, ByVal vUseStandardLength As Boolean) As String
        Dim xYht As Long
        Dim i As Long, prevExp As String = ""
        Dim xKoodi As String, y As String, xLisaStr As String, xLisaOik As Long

        ' The rights number is appended to the base key as decimal text, so different rights give
        ' a different code for the same name.
        xKoodi = PalautaAvain(vPerusAvain, vKayttoOikeudet)


        ' Dots, commas, spaces, hyphens and apostrophes are removed before upper-casing, so "A.B
        ' Oy" and "ab oy" produce the same code.
        y = UCase(PoistaKaannosMerkit(vNimi & xKoodi))
        For i = 1 To Len(y)
            xYht = xYht + Asc(Mid$(y, i, 1))
            ' Letters in the pairs A/F, E/L, I/M, N/K and O/C swap with each other, and S becomes
            ' E. Because both S and L map to E, the fragment cannot be turned back into the name.
            Select Case Mid(y, i, 1)
                Case "A"
                    xLisaStr = "F"
                Case "E"
                    xLisaStr = "L"
                Case "I"
                    xLisaStr = "M"
                Case "F"
                    xLisaStr = "A"
                Case "L"
                    xLisaStr = "E"
                Case "M"
                    xLisaStr = "I"
                Case "S"
                    xLisaStr = "E"
                Case "N"
                    xLisaStr = "K"
                Case "K"
                    xLisaStr = "N"
                Case "O"
                    xLisaStr = "C"
                Case "C"
                    xLisaStr = "O"
                Case Else
                    ' Any other character becomes its ASCII code plus its 1-based position,
                    ' zero-filled to at least three digits. For example, "1" at position 1 gives
                    ' 49+1 = 50, which becomes "050".
                    xLisaStr = LTrim$(Str$(Asc(Mid$(y, i, 1)) + i))
                    Do Until Len(xLisaStr) > 2
                        xLisaStr = "0" & xLisaStr
                    Loop
            End Select
            ' Each fragment is prepended, so the fragments appear in reverse character order.
            prevExp = xLisaStr + prevExp
        Next


        ' Appends the last three digits of the ASCII total. A total below 100 adds fewer than
        ' three characters.
        prevExp = prevExp & Right$(xYht, 3)
        If vPitkaAvain Then

            ' Padding to at least ten characters ensures that Right(prevExp, 10) below always has
            ' ten characters to take.
            Do Until Len(prevExp) >= 10
                prevExp = prevExp & "0"
            Loop

            If vUseStandardLength Then
                ' The rights segment is computed from the untruncated prevExp, and the code keeps
                ' only its last ten characters. With vUseStandardLength the segment goes through
                ' YLETaytaMerkillaVasemmalta with "0" and 8. PalautaOikeudet relies on that fixed
                ' width when it cuts the segment back out.
                prevExp = Right(prevExp, 10) & YLETaytaMerkillaVasemmalta(LaskeOikeusAsteKoodi(prevExp, vPerusAvain), "0", 8)
            Else
                prevExp = Right(prevExp, 10) & LaskeOikeusAsteKoodi(prevExp, vPerusAvain)
            End If

            ' The check digit is the last digit of a sum. When a suffix is given, the sum also
            ' includes the suffix's position-weighted ASCII total, so changing the suffix changes
            ' the digit.
            If Len(Trim(vAddToEndOfCode)) <> 0 Then
                xLisaOik = Right(LaskeNumerotTekstistaYhteensa(prevExp) + CountAsciiCodeTotalFromCode(vAddToEndOfCode), 1)
            Else
                xLisaOik = Right(LaskeNumerotTekstistaYhteensa(prevExp), 1)
            End If

            ' For the standard long form with a six-character suffix, the layout is 10 characters,
            ' an 8-character segment, 1 check digit and the suffix, 25 characters in all.
            prevExp = prevExp & xLisaOik & vAddToEndOfCode
        Else

            ' If prevExp is shorter than ten characters, the two halves overlap and some
            ' characters appear twice.
            prevExp = Left$(prevExp, 5) & Right$(prevExp, 5)
        End If

        Return prevExp
    End Function


    ''' <summary>
    ''' Encodes a restriction as six digits and then encrypts them against the first 18 characters
    ''' of the licence code. ReturnRestrictionInfoFromCode reverses this, so the digit orders here
    ''' and there must stay in step.
    ''' </summary>
    Public Function CalculateRestrictionCode(ByVal vRestrictionType As Integer, ByVal vRestrictionDate As Object, ByVal vRestrictionCount As Integer, ByVal vBeginningOfCode As String) As String
        Dim rd As Date
        Dim s As String
        Dim dayStr As String
        Dim monthStr As String
        Dim yearStr As String
        Dim is24buddhist As Boolean
        Dim result As String = ""
        Select Case vRestrictionType
            Case pnuRestrictionType.enuNone
                ' The fixed string has "15" at positions 2–3, which the decoder reads as "no
                ' restriction". Only this case mixes a digit of the code's beginning into the
                ' encryption.
                result = "215952"
                is24buddhist = True
            Case pnuRestrictionType.enuUntilDate
                is24buddhist = False
                rd = YLEFormatD(vRestrictionDate)
                dayStr = YLETaytaMerkillaVasemmalta(CStr(DateAndTime.Day(rd)), "0", 2)
                monthStr = YLETaytaMerkillaVasemmalta(CStr(DateAndTime.Month(rd)), "0", 2)
                yearStr = Right(CStr(DateAndTime.Year(rd)), 2)
                ' The digits are stored in the order d1 m1 m2 d2 y2 y1. For example, 25.12.2031
                ' gives "2"&"12"&"5"&"1"&"3" = "212513". Positions 2–3 always hold the month,
                ' 01–12, which is how the decoder recognises a date.
                result = Mid(dayStr, 1, 1) & monthStr & Mid(dayStr, 2, 1) & Mid(yearStr, 2, 1) & Mid(yearStr, 1, 1)

            Case pnuRestrictionType.enuNumberOfDays
                is24buddhist = False
                s = YLETaytaMerkillaVasemmalta(YleFormatS(vRestrictionCount), "0", 4)
                ' A count of up to four digits is stored as n1 "13" n4 n2 n3. For example, 45
                ' becomes "0045", which gives "013504".
                result = Mid(s, 1, 1) & "13" & Mid(s, 4, 1) & Mid(s, 2, 1) & Mid(s, 3, 1)
            Case pnuRestrictionType.enuNumberOfStarts
                is24buddhist = False
                s = YLETaytaMerkillaVasemmalta(YleFormatS(vRestrictionCount), "0", 4)
                ' This uses the same layout as the day count, but the marker "14" tells the
                ' decoder it is a number of starts.
                result = Mid(s, 1, 1) & "14" & Mid(s, 4, 1) & Mid(s, 2, 1) & Mid(s, 3, 1)
        End Select
        CalculateRestrictionCode = CryptRestrictionCode(result, Left(vBeginningOfCode, 18), is24buddhist, vRestrictionType)
    End Function


    ''' <summary>
    ''' Removes only the spaces that separate five-character groups counted from the right: the
    ''' spaces at Len-5, Len-11, Len-17 and Len-23 of the input. For example, "ABCDE FGHIJ" becomes
    ''' "ABCDEFGHIJ". A space at any other position is kept.
    ''' </summary>
    Public Function PoistaTavutus(ByVal vKoodi As String) As String
        Dim xKoodi As String, i As Long
        xKoodi = ""
        For i = Len(vKoodi) To 1 Step -1
            If Mid(vKoodi, i, 1) <> " " Then
                xKoodi = Mid(vKoodi, i, 1) & xKoodi
            ElseIf Not (i = Len(vKoodi) - 5 Or i = Len(vKoodi) - 11 Or i = Len(vKoodi) - 17 Or i = Len(vKoodi) - 23) Then
                xKoodi = Mid$(vKoodi, i, 1) & xKoodi
            End If
        Next i
        PoistaTavutus = xKoodi
    End Function


    ''' <summary>
    ''' Decodes the restriction from the last six characters of the de-spaced code and returns it
    ''' through the ByRef arguments. It returns False on an empty decryption, an impossible date, or
    ''' any runtime error.
    ''' </summary>
    Public Function ReturnRestrictionInfoFromCode(ByVal vLicenseCode As String, ByRef vRestrictionType As Integer, ByRef vRestrictionDate As Object, ByRef vRestrictionCount As Integer) As Boolean
        Dim shortcode As String
        Dim bstr As String
        Dim datestr As String
        Dim valuestr As String
        Dim beginningf As String
        Dim day As String
        Dim month As String
        Dim year As String
        Dim s As String

        On Error GoTo errh

        ReturnRestrictionInfoFromCode = True


        s = Right(PoistaTavutus(vLicenseCode), 6)
        beginningf = Left(PoistaTavutus(vLicenseCode), 18)


        ' The first 18 characters must be the same ones CalculateRestrictionCode encrypted with,
        ' or the six digits come back wrong.
        s = DeCryptRestrictionCode(s, beginningf)

        If Len(Trim(s)) = 0 Then
            ReturnRestrictionInfoFromCode = False
        End If
        If ReturnRestrictionInfoFromCode Then
            bstr = Mid(s, 2, 2)
            ' Any month value of 12 or below, including 00, takes the date branch, where 00 is
            ' then rejected.
            If (YLEFormatN(bstr, 3, Nothing, 0) <= 12) Then
                vRestrictionType = pnuRestrictionType.enuUntilDate
                datestr = bstr
                ' Here "day" holds the two year digits (y1 y2) and "year" holds the day digits (d1
                ' d2). DateSerial is called with the arguments in that same swapped order. Day 0
                ' or above 31, month 0 or above 12, and two-digit years below 07 are rejected.
                day = Mid(s, 6, 1) & Mid(s, 5, 1)
                year = Mid(s, 1, 1) & Mid(s, 4, 1)
                If (year > 31 Or (year = 0)) Then
                    ReturnRestrictionInfoFromCode = False
                ElseIf (datestr = 0 Or (datestr > 12)) Then
                    ReturnRestrictionInfoFromCode = False
                ElseIf (day) < 7 Then
                    ReturnRestrictionInfoFromCode = False
                End If
                If ReturnRestrictionInfoFromCode Then
                    vRestrictionDate = DateSerial(2000 + YLEFormatN(day, 3, Nothing, 0), YLEFormatN(datestr, 3, Nothing, 0), YLEFormatN(year, 3, Nothing, 0))
                End If
            Else
                ' The markers 13, 14 and 15 set the type. Any other marker leaves vRestrictionType
                ' as the caller passed it, so the range check below tests the caller's value.
                Select Case CInt(YLEFormatN(bstr, 3, Nothing, 0))
                    Case 13
                        vRestrictionType = 2
                        ' Reverses the n1 "13" n4 n2 n3 layout. For example, "013504" gives
                        ' "0045", which is 45.
                        valuestr = Mid(s, 1, 1) & Mid(s, 5, 1) & Mid(s, 6, 1) & Mid(s, 4, 1)
                        vRestrictionCount = YLEFormatN(valuestr, 3, Nothing, 0)
                    Case 14
                        vRestrictionType = 3
                        valuestr = Mid(s, 1, 1) & Mid(s, 5, 1) & Mid(s, 6, 1) & Mid(s, 4, 1)
                        vRestrictionCount = YLEFormatN(valuestr, 3, Nothing, 0)
                    Case 15
                        vRestrictionType = 0
                        vRestrictionCount = 0
                        vRestrictionDate = Nothing

                End Select
            End If

            If vRestrictionType < 0 Or vRestrictionType > 3 Then
                ReturnRestrictionInfoFromCode = False
            End If
        End If

        Exit Function
errh:
        ReturnRestrictionInfoFromCode = False
    End Function


    ''' <summary>
    ''' Turns the six digits into hex text followed by one check digit. In every case except "no
    ''' restriction", digits 4–6 plus beginningNum go into s and digits 2,1,3 go into num. The s
    ''' value is hidden as Hex(s), and num is stored as Hex(num + 100 - sumnum), where sumnum
    ''' depends on Hex(s).
    ''' </summary>
    Private Function CryptRestrictionCode(ByVal vCode As String, ByVal vBeginningOfCode As String, ByVal vUseBeginningAsPartOfCode As Boolean, ByVal vRestrictionType As Integer) As String
        Dim s As Integer
        Dim num As Integer
        Dim sumnum As Integer
        Dim beginningNum As Integer
        Dim sumnumHex As String
        Dim numHex As String
        Dim newnumHex As String
        Dim checkSum As Integer

        ' beginningNum is 256 plus three digits, so it lies between 256 and 1255. This guarantees
        ' that Hex(s) is always three hex digits. DeCryptRestrictionCode derives it in exactly the
        ' same way. An empty beginning makes Left fail with a negative length.
        beginningNum = CInt(256 + YLEFormatN(Right(LaskeNumerotTekstistaYhteensa(Left(vBeginningOfCode, Len(vBeginningOfCode) - 1)), 3), 3, Nothing, 0))

        If vUseBeginningAsPartOfCode Then
            s = CInt(YLEFormatN(Mid(vCode, 4, 1) & Right(YleFormatS(beginningNum), 1) & Mid(vCode, 6, 1), 3, Nothing, 0) + beginningNum)
        Else
            s = CInt(YLEFormatN(Mid(vCode, 4, 3), 3, Nothing, 0) + beginningNum)
        End If
        num = CInt(YLEFormatN(Mid(vCode, 2, 1) & Mid(vCode, 1, 1) & Mid(vCode, 3, 1), 3, Nothing, 0))


        sumnum = CInt(YLEFormatN(Right(CountAsciiCodeTotalFromCode(YleFormatS(Hex(s))), 1), 3, Nothing, 0))

        ' The decoder reads this part as exactly two hex digits, so the layout assumes num + 100 -
        ' sumnum stays within two hex digits.
        sumnumHex = Hex(num + 100 - sumnum)

        numHex = Hex(s)
        newnumHex = sumnumHex & numHex
        ' The last digit of the weighted ASCII total of the first five characters acts as a check
        ' digit, and DeCryptRestrictionCode verifies it.
        checkSum = CInt(Right(YleFormatS(CountAsciiCodeTotalFromCode(newnumHex)), 1))
        newnumHex = newnumHex & checkSum

        CryptRestrictionCode = newnumHex
    End Function


    Private Function DeCryptRestrictionCode(ByVal vCode As String, ByVal vBeginningOfCode As String) As String
        Dim s As String
        Dim b As String
        Dim num As Integer
        Dim encNum As Integer
        Dim beginningNum As Integer
        Dim checkSum As Integer

        beginningNum = CInt(256 + YLEFormatN(Right(LaskeNumerotTekstistaYhteensa(Left(vBeginningOfCode, Len(vBeginningOfCode) - 1)), 3), 3, Nothing, 0))


        ' Characters 3–5 are Hex(s). Recomputing sumnum from those same three characters allows
        ' the encryption offset to be undone.
        num = CInt(HexToDec(Mid(vCode, 3, 3)))
        checkSum = CInt(YLEFormatN(Right(CountAsciiCodeTotalFromCode(Mid(vCode, 3, 3)), 1), 3, Nothing, 0))


        encNum = CInt(HexToDec(Mid(vCode, 1, 2)))
        encNum = encNum + checkSum - 100

        ' If the check digit does not match, the result is an empty string, which the caller
        ' treats as invalid.
        If CInt(Right(YleFormatS(CountAsciiCodeTotalFromCode(Mid(vCode, 1, 5))), 1)) = Right(vCode, 1) Then

            ' When the recovered digits 2,1,3 are all zero, encNum is 0 and the result is also
            ' empty.
            If encNum > 0 Then
                s = YLETaytaMerkillaVasemmalta(YleFormatS(encNum), "0", 3)
                b = Mid(s, 2, 1)
                b = b + Mid(s, 1, 1)
                b = b + Mid(s, 3, 1)
                ' Restores the original digit order, 1,2,3 followed by 4–6. Subtracting
                ' beginningNum turns s back into the last three digits.
                b = b + YLETaytaMerkillaVasemmalta(YleFormatS(num - beginningNum), "0", 3)
            Else
                b = ""
            End If
        Else
            b = ""
        End If
        DeCryptRestrictionCode = b
    End Function


    ''' <summary>
    ''' Maps a letter to 0–15 and returns -9999 for any other letter. ChangeTypeNumberToAlphabet is
    ''' the exact inverse.
    ''' </summary>
    Private Function ChangeTypeAlphabetToNumber(ByVal vAlphabet As String) As Integer
        Select Case vAlphabet
            Case "I"
                ChangeTypeAlphabetToNumber = 0
            Case "D"
                ChangeTypeAlphabetToNumber = 1
            Case "K"
                ChangeTypeAlphabetToNumber = 2
            Case "E"
                ChangeTypeAlphabetToNumber = 3
            Case "P"
                ChangeTypeAlphabetToNumber = 4
            Case "W"
                ChangeTypeAlphabetToNumber = 5
            Case "B"
                ChangeTypeAlphabetToNumber = 6
            Case "M"
                ChangeTypeAlphabetToNumber = 7
            Case "S"
                ChangeTypeAlphabetToNumber = 8
            Case "V"
                ChangeTypeAlphabetToNumber = 9
            Case "T"
                ChangeTypeAlphabetToNumber = 10
            Case "Q"
                ChangeTypeAlphabetToNumber = 11
            Case "U"
                ChangeTypeAlphabetToNumber = 12
            Case "Z"
                ChangeTypeAlphabetToNumber = 13
            Case "A"
                ChangeTypeAlphabetToNumber = 14
            Case "H"
                ChangeTypeAlphabetToNumber = 15
            Case Else
                ChangeTypeAlphabetToNumber = -9999
        End Select
    End Function


    ''' <summary>
    ''' Returns an empty string for numbers outside 0–15.
    ''' </summary>
    Private Function ChangeTypeNumberToAlphabet(ByVal vNumber As Integer) As String
        Dim s As String

        s = ""

        Select Case vNumber
            Case 0
                s = "I"
            Case 1
                s = "D"
            Case 2
                s = "K"
            Case 3
                s = "E"
            Case 4
                s = "P"
            Case 5
                s = "W"
            Case 6
                s = "B"
            Case 7
                s = "M"
            Case 8
                s = "S"
            Case 9
                s = "V"
            Case 10
                s = "T"
            Case 11
                s = "Q"
            Case 12
                s = "U"
            Case 13
                s = "Z"
            Case 14
                s = "A"
            Case 15
                s = "H"
        End Select
        ChangeTypeNumberToAlphabet = s
    End Function


    ''' <summary>
    ''' Maps a digit to a letter and returns an empty string outside 0–9.
    ''' ChangeAlphabetToSingleNumber reverses it.
    ''' </summary>
    Private Function ChangeSingleNumberToAlphabet(ByVal vNumber As Integer) As String
        Dim s As String

        s = ""

        Select Case vNumber
            Case 0
                s = "Y"
            Case 1
                s = "G"
            Case 2
                s = "O"
            Case 3
                s = "D"
            Case 4
                s = "R"
            Case 5
                s = "U"
            Case 6
                s = "N"
            Case 7
                s = "L"
            Case 8
                s = "X"
            Case 9
                s = "F"
        End Select
        ChangeSingleNumberToAlphabet = s
    End Function


    ''' <summary>
    ''' Uses a second letter set for digits 0–9. ChangeAlphabetToSingleNumber decodes these letters
    ''' with vIsNegative set to True.
    ''' </summary>
    Private Function ChangeNegativeTenToAlphabet(ByVal vTen As Integer) As String
        Dim s As String

        s = ""

        Select Case vTen
            Case 0
                s = "K"
            Case 1
                s = "B"
            Case 2
                s = "S"
            Case 3
                s = "Q"
            Case 4
                s = "A"
            Case 5
                s = "E"
            Case 6
                s = "M"
            Case 7
                s = "P"
            Case 8
                s = "J"
            Case 9
                s = "Z"
        End Select
        ChangeNegativeTenToAlphabet = s
    End Function


    ''' <summary>
    ''' Accepts letters from both digit tables and reports through vIsNegative which table the
    ''' letter came from. Unknown letters return -9999.
    ''' </summary>
    Private Function ChangeAlphabetToSingleNumber(ByVal vAlphabet As String, ByRef vIsNegative As Boolean) As Integer
        vIsNegative = False

        Select Case vAlphabet
            Case "Y"
                ChangeAlphabetToSingleNumber = 0
            Case "G"
                ChangeAlphabetToSingleNumber = 1
            Case "O"
                ChangeAlphabetToSingleNumber = 2
            Case "D"
                ChangeAlphabetToSingleNumber = 3
            Case "R"
                ChangeAlphabetToSingleNumber = 4
            Case "U"
                ChangeAlphabetToSingleNumber = 5
            Case "N"
                ChangeAlphabetToSingleNumber = 6
            Case "L"
                ChangeAlphabetToSingleNumber = 7
            Case "X"
                ChangeAlphabetToSingleNumber = 8
            Case "F"
                ChangeAlphabetToSingleNumber = 9
            Case "K"
                ChangeAlphabetToSingleNumber = 0
                vIsNegative = True
            Case "B"
                ChangeAlphabetToSingleNumber = 1
                vIsNegative = True
            Case "S"
                ChangeAlphabetToSingleNumber = 2
                vIsNegative = True
            Case "Q"
                ChangeAlphabetToSingleNumber = 3
                vIsNegative = True
            Case "A"
                ChangeAlphabetToSingleNumber = 4
                vIsNegative = True
            Case "E"
                ChangeAlphabetToSingleNumber = 5
                vIsNegative = True
            Case "M"
                ChangeAlphabetToSingleNumber = 6
                vIsNegative = True
            Case "P"
                ChangeAlphabetToSingleNumber = 7
                vIsNegative = True
            Case "J"
                ChangeAlphabetToSingleNumber = 8
                vIsNegative = True
            Case "Z"
                ChangeAlphabetToSingleNumber = 9
                vIsNegative = True
            Case Else
                ChangeAlphabetToSingleNumber = -9999
        End Select
    End Function


    Public Function PalautaAvain(ByVal vPerusAvain As String, ByVal vKayttoOikeudet As Long) As String
        ' For example, "ab12" with rights 5 gives "AB125".
        PalautaAvain = UCase$(vPerusAvain) & vKayttoOikeudet
    End Function


    ''' <summary>
    ''' Removing these characters makes names that differ only in punctuation or spacing produce the
    ''' same code.
    ''' </summary>
    Private Function PoistaKaannosMerkit(ByVal valiTeksti As String) As String
        Dim aputeksti As String
        aputeksti = valiTeksti.Replace(".", "")
        aputeksti = aputeksti.Replace(",", "")
        aputeksti = aputeksti.Replace(" ", "")
        aputeksti = aputeksti.Replace("-", "")
        aputeksti = aputeksti.Replace("'", "")
        PoistaKaannosMerkit = aputeksti
    End Function


    Private Function LaskeOikeusAsteKoodi(ByVal vKoodi As String, ByVal vPerusAvain As String) As String
        ' Adds LaskeNumerotTekstistaYhteensa of the first ten characters to the number formed by
        ' vPerusAvain without its first two characters. The key must therefore have at least two
        ' characters.
        LaskeOikeusAsteKoodi = YleFormatS(LaskeNumerotTekstistaYhteensa(Left(vKoodi, 10)) + YLEFormatN(Right(vPerusAvain, Len(vPerusAvain) - 2), 20, Nothing, 0))
    End Function


    Private Function LaskeNumerotTekstistaYhteensa(ByVal vPerusAvain As String) As Long
        Dim i As Long, lisa As Long
        lisa = 0
        For i = 1 To Len(vPerusAvain)
            If IsNumeric(Mid$(i, 1)) Then lisa = lisa + YLEFormatN(Mid$(i, 1), 20, Nothing, 0)
        Next i
        LaskeNumerotTekstistaYhteensa = lisa
    End Function


    ''' <summary>
    ''' Adds up the decimal digits and skips any other character. For example, "A1B23" gives 6.
    ''' </summary>
    Private Function CountNumberTotalFromCode(ByVal vCode As String) As Long
        Dim xTotalNum As Long
        Dim i As Long
        xTotalNum = 0
        For i = 1 To Len(vCode)
            If IsNumeric(Mid(vCode, i, 1)) Then xTotalNum = xTotalNum + YLEFormatN(Mid(vCode, i, 1), 20, Nothing, 0)
        Next
        CountNumberTotalFromCode = xTotalNum
    End Function


    ''' <summary>
    ''' Computes a position-weighted ASCII sum. For example, "AB" gives 65*1 + 66*2 = 197, and an
    ''' empty string gives 0.
    ''' </summary>
    Private Function CountAsciiCodeTotalFromCode(ByVal vCode As String) As Long
        Dim xTotalAsc As Long
        Dim i As Integer
        xTotalAsc = 0
        For i = 1 To Len(vCode)
            xTotalAsc = xTotalAsc + Asc(Mid(vCode, i, 1)) * i
        Next
        CountAsciiCodeTotalFromCode = xTotalAsc
    End Function


    Public Function PalautaLisenssinOikeudet(ByVal vKoodi As String, ByVal vYritys As String) As Long
        Dim t As Long
        vYritys = PoistaKaannosMerkit(vYritys)
        t = -1
        ' A code of ten characters or fewer returns -1 without being checked.
        If Len(vKoodi) > 10 Then
            t = PalautaOikeudet(vKoodi, vYritys)
        End If
        PalautaLisenssinOikeudet = t
    End Function


    ''' <summary>
    ''' Extracts the rights value z from the code, regenerates the whole code with KaannosAvain plus
    ''' z filled to eight digits as the base key, and accepts z only if the result matches exactly.
    ''' </summary>
    Private Function PalautaOikeudet(ByVal vKoodi As String, ByVal vYritys As String) As Long
        On Error GoTo errh

        Dim xKoodi As String
        Dim y As Long, z As Long

        xKoodi = PoistaTavutus(vKoodi)

        y = LaskeNumerotTekstistaYhteensa(Left$(xKoodi, 10))
        ' For a 25-character code, Mid(11, 25-17) is the eight-character rights segment.
        ' Subtracting y undoes the addition made in LaskeOikeusAsteKoodi. A code shorter than 17
        ' characters gives a negative length and ends at errh with -1.
        z = CLng(YLEFormatN(Mid$(xKoodi, 11, Len(xKoodi) - 11 - 6), 20, Nothing, 0)) - y

        ' Rights 0 are passed so that PalautaAvain appends "0". The code's own last six characters
        ' are used as the suffix, so the check digit is recomputed over the same suffix.
        If xKoodi = LaskeKoodi(vYritys, KaannosAvain & YLETaytaMerkillaVasemmalta(YleFormatS(z), "0", 8), 0, True, Right(xKoodi, 6), True) Then
            PalautaOikeudet = z
        Else
            PalautaOikeudet = -1
        End If

        Exit Function

errh:
        PalautaOikeudet = -1
    End Function

End Class
End Namespace
