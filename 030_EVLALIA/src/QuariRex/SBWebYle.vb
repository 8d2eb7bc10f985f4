' Shared, stateless helpers that convert values between database rows, SQL text and user input.
' Values read from a data row pass through the YLEFormatDB* functions, which turn DBNull into an
' empty string, zero or False. The YLEFormatSQL* functions go the other way: they render values as
' SQL literals, with quotes doubled, booleans as -1/0 and numbers using a dot as the decimal
' separator. YLEFormatN is the numeric parser that YLEFormatSQLN and YLEFormatTF build on, and it
' gets the culture's decimal separator from YLEPalautaWindowsErotin. The replace helpers work on
' 1-based string positions, and the SQL-aware replace asks SQLOnkoLainausMerkkiPaalla whether a
' match sits inside a quoted literal.
Namespace QuariRex
''' <summary>
''' Every member is Shared and no fields are kept, so calls do not depend on each other or on call
''' order.
''' </summary>
Public Class SBWebYle
    Public Enum pnuTiedostoErotusTapa
        eniKokonaan = 0
        eniTiedostoOsa = 1
        eniTiedostolaajennin = 2
        eniPelkkaPolku = 3
    End Enum

#Region "Miscellaneous"
    ''' <summary>
    ''' Accepts any value that IsDate recognises, as long as its year is above 1000; the string year
    ''' is compared numerically, so year 0999 gives False and 2024 gives True.
    ''' </summary>
    Public Shared Function YLEOnkoPaivays(ByVal vDate As Object) As Boolean
        If IsDate(vDate) Then
            If CStr(Year(CDate(vDate))) > 1000 Then
                YLEOnkoPaivays = True
            Else
                YLEOnkoPaivays = False
            End If
        Else
            YLEOnkoPaivays = False
        End If
    End Function
    ''' <summary>
    ''' Builds a SQL Server CONVERT expression with style 101, which expects month/day/year; for
    ''' example 5 March 2024 becomes CONVERT(DATETIME, '03/05/2024', 101). A value that is not a
    ''' date becomes the unquoted word Null, so the result can be spliced straight into a statement.
    ''' </summary>
    Public Shared Function YLEFormatSQLD(ByVal vDate As Object, Optional vKlo As Boolean = False) As String
        Dim tsDay As String
        Dim tsMonth As String
        Dim tsYear As String
        Dim vTuloste As String
        If IsDate(vDate) Then
            tsMonth = CStr(Month(CDate(vDate)))
            tsDay = CStr(Day(CDate(vDate)))
            tsYear = CStr(Year(CDate(vDate)))

            ' Month and day are padded to two digits so the text fits the fixed mm/dd/yyyy form of
            ' style 101.
            If Len(tsMonth) = 1 Then
                tsMonth = "0" & tsMonth
            End If
            If Len(tsDay) = 1 Then
                tsDay = "0" & tsDay
            End If
            tsYear = tsYear

            vTuloste = tsMonth & "/" & tsDay & "/" & tsYear

            ' When vKlo is set, the time is appended as hour:minute:second taken from the same
            ' date, without zero padding.
            If vKlo Then
                Dim tsHour As String
                Dim tsMinute As String
                Dim tsSecond As String

                tsHour = CStr(Hour(CDate(vDate)))
                tsMinute = CStr(Minute(CDate(vDate)))
                tsSecond = CStr(Second(CDate(vDate)))
                vTuloste = vTuloste & " " & tsHour & ":" & tsMinute & ":" & tsSecond
            End If
            vTuloste = "CONVERT(DATETIME, '" & vTuloste & "', 101)"
        Else
            vTuloste = "Null"
        End If
        YLEFormatSQLD = vTuloste
    End Function
    ''' <summary>
    ''' Turns text into a quoted SQL string literal by doubling each embedded single quote. DBNull
    ''' becomes Null, or an empty string when vNull is False.
    ''' </summary>
    Public Shared Function YLEFormatSQLS(ByVal vTeksti As Object, Optional ByVal vNull As Boolean = True) As String
        Dim TsMark As Integer
        Dim vTuloste As String
        Dim Pituus As Integer


        If Not (IsDBNull(vTeksti)) Then
            Pituus = Len(vTeksti)
            vTuloste = vTeksti
            If Not (InStr(1, vTeksti, "'") = 0) Then
                Dim PiteusIndeksi As Integer = 1
                ' Trace for O'Brien: the quote is found at 2, the text becomes O + ' + ' + Brien,
                ' the search resumes at 4 past the doubled pair and Pituus grows to 8; no further
                ' quote is found, so the loop exits.
                Do While PiteusIndeksi <= Pituus
                    TsMark = InStr(PiteusIndeksi, vTuloste, "'")
                    If TsMark > 0 Then
                        vTuloste = Left(vTuloste, TsMark) & "'" & Right(vTuloste, Pituus - TsMark)
                        PiteusIndeksi = TsMark + 2
                        TsMark = 0
                        Pituus = Pituus + 1
                    Else
                        Exit Do
                    End If
                Loop
            Else
                vTuloste = vTeksti
            End If
            vTuloste = "'" & vTuloste & "'"
        ElseIf vNull Then
            vTuloste = "Null"
        Else
            vTuloste = ""
        End If
        YLEFormatSQLS = vTuloste
    End Function
    ''' <summary>
    ''' Passes non-blank text through unchanged and maps empty or whitespace-only text to the SQL
    ''' keyword NULL.
    ''' </summary>
    Public Shared Function YLEFormatSQLL(ByVal vArvo As String) As String
        If Len(Trim(vArvo)) > 0 Then
            YLEFormatSQLL = vArvo
        Else
            YLEFormatSQLL = "NULL"
        End If
    End Function
    ''' <summary>
    ''' Overload used when NULL is not wanted: blank input becomes 0 when vNumeric is True,
    ''' otherwise an empty string.
    ''' </summary>
    Public Shared Function YLEFormatSQLL(ByVal vArvo As String, ByVal vNumeric As Boolean) As String
        If Len(Trim(vArvo)) > 0 Then
            YLEFormatSQLL = vArvo
        Else
            If vNumeric Then
                YLEFormatSQLL = 0
            Else
                YLEFormatSQLL = ""
            End If
        End If
    End Function
    ''' <summary>
    ''' Writes True as -1 and False as 0; YLEFormatDBB reads back only -1 as True, so the two stay
    ''' symmetric.
    ''' </summary>
    Public Shared Function YLEFormatSQLB(ByVal vArvo As Boolean) As Integer
        If vArvo Then
            YLEFormatSQLB = -1
        Else
            YLEFormatSQLB = 0
        End If
    End Function
    ''' <summary>
    ''' Parses the value with YLEFormatN, using type code vTyyppi and vFormat as the number of
    ''' rounding decimals, then makes the text SQL-ready. Nothing becomes Null, and with
    ''' vKasitteleMiinusYksiNullina a result of exactly -1 also becomes Null.
    ''' </summary>
    Public Shared Function YLEFormatSQLN(ByVal vNumero As Object, Optional ByVal vTyyppi As Integer = 3, Optional ByVal vFormat As String = Nothing, Optional ByVal vKasitteleMiinusYksiNullina As Boolean = False) As String
        Dim tsuNumero As String
        Dim tsmNumero As String
        If Not (IsNothing(vNumero)) Then

            If IsNothing(vFormat) Then
                tsmNumero = YLEFormatN(vNumero, vTyyppi, 0)
            Else
                tsmNumero = YLEFormatN(vNumero, vTyyppi, CInt(vFormat))
            End If
            tsmNumero = Format(tsmNumero, "General number")
            ' Commas become dots and spaces are stripped, so a culture that prints 1,5 or 1 234
            ' yields 1.5 or 1234, which SQL accepts.
            tsuNumero = ChangeChars(Format(tsmNumero, "General number"), ",", ".")
            tsuNumero = ChangeChars(tsuNumero, " ", "")

        Else
            tsuNumero = "Null"
        End If

        If vKasitteleMiinusYksiNullina Then
            If tsuNumero = "-1" Then
                tsuNumero = "Null"
            End If
        End If
        YLEFormatSQLN = tsuNumero
    End Function
    ''' <summary>
    ''' Replaces every occurrence of valiEtsittava. When vUpper is True the search runs on an
    ''' upper-cased copy, so matching ignores case while the replacement is built from the
    ''' original-case text.
    ''' </summary>
    Public Shared Function ChangeChars(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, Optional ByVal vUpper As Object = True) As String
        Dim iPos As Integer
        Dim tsLoppu As String
        Dim s_Muutettava As String
        Dim s_Etsittava As String
        Dim s_Korvattava As String
        Dim s_Kaannettava As String
        Dim b_Upper As Boolean = CBool(vUpper)
        s_Kaannettava = valiTeksti
        If b_Upper Then
            s_Etsittava = UCase(valiEtsittava)
            s_Muutettava = UCase(s_Kaannettava)
            s_Korvattava = s_Kaannettava
        Else
            s_Etsittava = valiEtsittava
            s_Muutettava = s_Kaannettava
            s_Korvattava = s_Kaannettava
        End If

        iPos = 1

        ' Trace: replacing "," with "." in a,b,c finds 2, builds a. plus the last 3 characters
        ' b,c, then moves iPos past the inserted text to 3 and finds the next comma at 4, giving
        ' a.b.c. Because iPos skips the inserted replacement, a replacement that contains the
        ' search text is not matched again.
        Do While InStr(iPos, s_Muutettava, s_Etsittava) 'find space
            iPos = InStr(iPos, s_Muutettava, s_Etsittava)
            s_Kaannettava = Left(s_Korvattava, iPos - 1) & valiKorvattava
            tsLoppu = Right(s_Korvattava, Len(valiTeksti) - iPos - Len(valiEtsittava) + 1)
            valiTeksti = s_Kaannettava & tsLoppu
            iPos = iPos + Len(valiKorvattava)
            s_Korvattava = valiTeksti
            If b_Upper Then
                s_Muutettava = UCase(valiTeksti)
            Else
                s_Muutettava = valiTeksti
            End If
        Loop
        ChangeChars = valiTeksti
    End Function
    ''' <summary>
    ''' Only a stored value of -1 counts as True; DBNull, 0, 1 and any other number give False.
    ''' </summary>
    Public Shared Function YLEFormatDBB(ByVal vArvo As Object) As Boolean
        If IsDBNull(vArvo) Then
            YLEFormatDBB = False
        Else
            If vArvo = -1 Then
                YLEFormatDBB = True
            Else
                YLEFormatDBB = False
            End If
        End If
    End Function
    ''' <summary>
    ''' DBNull becomes an empty string; any other value uses its own ToString.
    ''' </summary>
    Public Shared Function YLEFormatDBS(ByVal vArvo As Object) As String
        If IsDBNull(vArvo) Then
            YLEFormatDBS = ""
        Else
            YLEFormatDBS = vArvo.ToString
        End If
    End Function
    ''' <summary>
    ''' DBNull becomes 0; any other value is implicitly converted to Double.
    ''' </summary>
    Public Shared Function YLEFormatDBN(ByVal vArvo As Object) As Double
        If IsDBNull(vArvo) Then
            YLEFormatDBN = 0
        Else
            YLEFormatDBN = vArvo
        End If
    End Function
    ''' <summary>
    ''' Nothing, DBNull and blank input give 0, and numeric input is used as it is. Other text is
    ''' cleaned to digits and one decimal separator before being converted by type code: 3 uses
    ''' CInt, 20 uses CLng, and 5 uses CDbl followed by SBRound when vRoundDesimals is not zero. Any
    ''' other code leaves the value unconverted.
    ''' </summary>
    Public Shared Function YLEFormatN(ByVal vArvo As Object, Optional ByVal vTyyppi As Integer = 3, Optional ByVal vRoundDesimals As Integer = 0, Optional ByVal vTyhjanArvo As Object = 0) As Object
        Dim Apu As String
        Dim vTuloste As Object

        Dim vTeksti As String
        Dim vErotin As Integer
        Dim s_Asc As Integer
        Dim nCurrent As Integer

        If IsNothing(vArvo) Or IsDBNull(vArvo) Then
            vTuloste = 0
        Else
            If Len(Trim(vArvo)) = 0 Then
                vTuloste = 0
            Else
                If IsNumeric(vArvo) Then
                    vTuloste = vArvo
                Else
                    vTeksti = YLEFormatS(vArvo)
                    Apu = ""
                    vErotin = Asc(YLEPalautaWindowsErotin())
                    Dim tsDotUsed As Boolean = False
                    ' Scans from the right, keeping digits and only the rightmost comma, period or
                    ' culture separator, which is rewritten as the culture separator. Signs,
                    ' letters and grouping marks are dropped. With a comma culture, EUR 1.234,5
                    ' keeps ",5" first, then drops the period, giving 1234,5.
                    For nCurrent = Len(vTeksti) To 1 Step -1
                        s_Asc = Asc(Mid(vTeksti, nCurrent, 1))
                        If s_Asc >= 48 And s_Asc <= 57 Then
                            s_Asc = s_Asc
                        Else
                            If Not tsDotUsed Then
                                If s_Asc = 44 Or s_Asc = 46 Then
                                    s_Asc = vErotin
                                    tsDotUsed = True
                                ElseIf s_Asc = vErotin Then
                                    s_Asc = s_Asc
                                    tsDotUsed = True
                                Else
                                    s_Asc = 0
                                End If
                            Else
                                s_Asc = 0
                            End If
                        End If
                        If s_Asc Then
                            Apu = Chr(s_Asc) & Apu
                        End If
                    Next nCurrent
                    ' If the cleaned text is still not numeric, for example when it has no digits,
                    ' the result falls back to 0.
                    If IsNumeric(Apu) Then
                        vTuloste = Apu
                    Else
                        vTuloste = 0
                    End If
                End If
            End If
        End If

        Select Case vTyyppi
            Case 3
                vTuloste = CInt(vTuloste)
            Case 20
                vTuloste = CLng(vTuloste)
            Case 5
                vTuloste = CDbl(vTuloste)
                If Not vRoundDesimals = 0 Then
                    vTuloste = SBRound(vTuloste, vRoundDesimals)
                End If
        End Select

        ' vTyhjanArvo sets what blank input returns: Nothing returns Nothing, 0 keeps the default
        ' of 0, and any other value is returned as it stands, bypassing the type conversion.
        If IsNothing(vTyhjanArvo) Then
            If Len(Trim(YLEFormatS(vArvo))) = 0 Then
                vTuloste = Nothing
            End If
        ElseIf Not CStr(vTyhjanArvo) = "0" AndAlso Len(Trim(YLEFormatS(vArvo))) = 0 Then
            vTuloste = vTyhjanArvo
        End If
        YLEFormatN = vTuloste
    End Function
    ''' <summary>
    ''' A vLength of 999 leaves the number unrounded, and zero or a positive count rounds to that
    ''' many decimals with Math.Round's default to-even rule. A negative count rounds to powers of
    ''' ten, so 1234 with -2 gives 12.34, then 12, then 1200.
    ''' </summary>
    Private Shared Function SBRound(ByVal vNumber As Double, ByVal vLength As Integer) As Double
        If vLength = 999 Then
            SBRound = vNumber
        ElseIf vLength > -1 Then
            SBRound = Math.Round(vNumber, vLength)
        Else
            SBRound = Math.Round(vNumber / 10 ^ Math.Abs(vLength), 0) * 10 ^ Math.Abs(vLength)
        End If

    End Function
    ''' <summary>
    ''' Nothing, DBNull and zero-length values become an empty string; anything else is implicitly
    ''' converted to String.
    ''' </summary>
    Public Shared Function YLEFormatS(ByVal vArvo As Object) As String
        If YLEOnkoArvoTyhjaTaiNull(vArvo) Then
            YLEFormatS = ""
        Else
            YLEFormatS = vArvo
        End If
    End Function
    Public Shared Function YLEIsObjValid(ByVal vArvo As Object) As Boolean
        'This function checks if object passed is valid.
        If IsNothing(vArvo) Then
            YLEIsObjValid = False
        Else
            YLEIsObjValid = True
        End If
    End Function
    ''' <summary>
    ''' True for Nothing, DBNull or a zero-length value; whitespace-only text counts as non-empty
    ''' because it is not trimmed.
    ''' </summary>
    Public Shared Function YLEOnkoArvoTyhjaTaiNull(ByVal vArvo As Object) As Boolean
        If Not IsNothing(vArvo) Then
            If Not IsDBNull(vArvo) Then
                If Len(vArvo) = 0 Then
                    YLEOnkoArvoTyhjaTaiNull = True
                Else
                    YLEOnkoArvoTyhjaTaiNull = False
                End If
            Else
                YLEOnkoArvoTyhjaTaiNull = True
            End If
        Else
            YLEOnkoArvoTyhjaTaiNull = True
        End If
    End Function
    ''' <summary>
    ''' Returns the upper-cased text after the last slash, so /app/Sivu.aspx gives SIVU.ASPX. A URL
    ''' with no slash is returned whole and upper-cased, and any query string is kept.
    ''' </summary>
    Public Shared Function ReturnASPXName(ByVal vUrl As String) As String
        Dim tsCurrentIndex As Integer
        Dim tsAlotIndex As Integer

        ReturnASPXName = vUrl
        tsCurrentIndex = 0
        Do
            tsAlotIndex = tsCurrentIndex
            ' The loop walks from slash to slash; tsAlotIndex keeps the previous hit, so when
            ' InStr finally returns 0 it holds the position of the last slash.
            tsCurrentIndex = InStr(tsCurrentIndex + 1, ReturnASPXName, "/")
        Loop While Not tsCurrentIndex = 0
        ReturnASPXName = Right(ReturnASPXName, ReturnASPXName.Length - tsAlotIndex)
        ReturnASPXName = UCase(ReturnASPXName)
    End Function
    Public Shared Function RandomGenerateFilename(ByVal vNChars As Integer) As String
        'Generates a filename with given length
        Dim i As Integer
        Dim tsName As String
        Dim AllowedChars() As Integer

        tsName = ""
        ' Slots 0-24 hold a to y, slots 25-34 hold the digits 0-9 and slot 35 holds an underscore.
        ' CInt(Rnd() * 35) picks an index from 0 to 35, so slot 36 is never chosen.
        ReDim AllowedChars(36)
        For i = 0 To 24
            AllowedChars(i) = 97 + i
        Next i
        For i = 25 To 34
            AllowedChars(i) = 48 + i - 25
        Next i
        AllowedChars(35) = 95
        For i = 1 To vNChars
            Randomize()
            tsName = tsName & Chr(AllowedChars(CInt(Rnd() * 35)))
        Next i
        RandomGenerateFilename = tsName
    End Function
    ''' <summary>
    ''' A value that is not a date returns Nothing, which for Date is its default value rather than
    ''' a null reference.
    ''' </summary>
    Public Shared Function YLEFormatD(ByVal vAika As Object) As Date
        If IsDate(vAika) Then
            YLEFormatD = CDate(vAika)
        Else
            YLEFormatD = Nothing
        End If
    End Function
    ''' <summary>
    ''' Formats a non-DBNull database value as a short date in the current culture; DBNull becomes
    ''' an empty string.
    ''' </summary>
    Public Shared Function YLEFormatDBD(ByVal vAika As Object) As String
        If Not IsDBNull(vAika) Then
            YLEFormatDBD = CDate(vAika).ToShortDateString
        Else
            YLEFormatDBD = ""
        End If
    End Function
    ''' <summary>
    ''' Same pattern as YLEFormatDBD but returns the short time string.
    ''' </summary>
    Public Shared Function YLEFormatDBT(ByVal vKlo As Object) As String
        If Not IsDBNull(vKlo) Then
            YLEFormatDBT = CDate(vKlo).ToShortTimeString
        Else
            YLEFormatDBT = ""
        End If
    End Function
    ''' <summary>
    ''' Any value CDate cannot convert gives the Date default instead of throwing.
    ''' </summary>
    Public Shared Function YLEFormatCDate(ByVal vAika As Object) As Date

        Try
            vAika = CDate(vAika)
            YLEFormatCDate = CDate(vAika)
        Catch e As Exception
            YLEFormatCDate = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Case-insensitive replace that skips matches inside single-quoted SQL literals, for example
    ''' when rewriting keywords in a WHERE clause without touching quoted values.
    ''' </summary>
    Public Shared Function SQLVaihdaLainaustenUlkopuolisetMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String) As String
        Dim vMerkki As Integer
        Dim tsLoppu As String
        Dim s_Muutettava, s_Etsittava As String
        Dim s_Korvattava, s_Kaannettava As String
        Dim b_Upper As Boolean = True
        s_Kaannettava = valiTeksti
        If b_Upper Then
            s_Etsittava = UCase(valiEtsittava)
            s_Muutettava = UCase(s_Kaannettava)
            s_Korvattava = s_Kaannettava
        Else
            s_Etsittava = valiEtsittava
            s_Muutettava = s_Kaannettava
            s_Korvattava = s_Kaannettava
        End If

        vMerkki = 1
        Do While InStr(vMerkki, s_Muutettava, s_Etsittava) 'find space
            vMerkki = InStr(vMerkki, s_Muutettava, s_Etsittava)
            ' The quote test runs on the upper-cased copy, whose quote positions match the
            ' original. A skipped match moves the search one character forward, so the next InStr
            ' can still find later matches.
            If Not SQLOnkoLainausMerkkiPaalla(s_Muutettava, vMerkki) Then
                s_Kaannettava = Left(s_Korvattava, vMerkki - 1) & valiKorvattava
                tsLoppu = Right(s_Korvattava, Len(valiTeksti) - vMerkki - Len(valiEtsittava) + 1)
                valiTeksti = s_Kaannettava & tsLoppu
                vMerkki = vMerkki + Len(valiKorvattava)
                s_Korvattava = valiTeksti
                If b_Upper Then
                    s_Muutettava = UCase(valiTeksti)
                Else
                    s_Muutettava = valiTeksti
                End If
            Else
                vMerkki = vMerkki + 1
            End If
        Loop
        Return valiTeksti
    End Function
    ''' <summary>
    ''' Formats 1.2 with the current culture and takes its second character, which is the decimal
    ''' separator, for example a period or a comma; a single-character separator is assumed.
    ''' </summary>
    Public Shared Function YLEPalautaWindowsErotin() As String
        YLEPalautaWindowsErotin = 1.2.ToString.Substring(1, 1)
    End Function
    ''' <summary>
    ''' Joins two strings with valiErotin only when both are non-blank: (a, b, "; ") gives a; b,
    ''' while (a, blank) gives a and (blank, b) gives b. A whitespace-only first value is dropped.
    ''' </summary>
    Public Shared Function YLEYhdistaMJ(ByVal valiM1 As String, ByVal valiM2 As String, ByVal valiErotin As String) As String
        Dim vTuloste As String
        If Not Len(Trim(valiM1)) = 0 Then
            vTuloste = valiM1
        Else
            vTuloste = ""
        End If
        If Not Len(Trim(valiM2)) = 0 Then
            If Not Len(Trim(vTuloste)) = 0 Then
                vTuloste = vTuloste & valiErotin & valiM2
            Else
                vTuloste = valiM2
            End If
        End If
        YLEYhdistaMJ = vTuloste
    End Function
    ''' <summary>
    ''' Returns True when position vMerkki lies inside a quoted literal, by toggling state for each
    ''' quote before it. An odd count means inside, so in 'ab' c position 6 follows two quotes and
    ''' gives False. An escaped '' toggles twice and leaves the state unchanged.
    ''' </summary>
    Public Shared Function SQLOnkoLainausMerkkiPaalla(ByVal vTeksti As String, ByVal vMerkki As Integer) As Boolean
        Dim nIndexAlku As Integer
        Dim LainausMerkkiPaalla As Boolean = True
        Dim vTuloste As Boolean
        nIndexAlku = 1
        nIndexAlku = InStr(nIndexAlku, vTeksti, "'")
        Do While nIndexAlku > 0 And nIndexAlku < vMerkki
            If LainausMerkkiPaalla Then
                LainausMerkkiPaalla = False
            Else
                LainausMerkkiPaalla = True
            End If
            nIndexAlku = InStr(nIndexAlku + 1, vTeksti, "'")
        Loop
        If LainausMerkkiPaalla Then
            vTuloste = False
        Else
            vTuloste = True
        End If
        SQLOnkoLainausMerkkiPaalla = vTuloste


    End Function
    ''' <summary>
    ''' Same algorithm as ChangeChars, with the same case handling through vUpper and the same skip
    ''' past each inserted replacement.
    ''' </summary>
    Public Shared Function VaihdaMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, Optional ByVal vUpper As Object = True) As String
        Dim iPos As Integer
        Dim tsLoppu As String
        Dim s_Muutettava As String
        Dim s_Etsittava As String
        Dim s_Korvattava As String
        Dim s_Kaannettava As String
        Dim b_Upper As Boolean = CBool(vUpper)
        s_Kaannettava = valiTeksti
        If b_Upper Then
            s_Etsittava = UCase(valiEtsittava)
            s_Muutettava = UCase(s_Kaannettava)
            s_Korvattava = s_Kaannettava
        Else
            s_Etsittava = valiEtsittava
            s_Muutettava = s_Kaannettava
            s_Korvattava = s_Kaannettava
        End If

        iPos = 1

        Do While InStr(iPos, s_Muutettava, s_Etsittava) 'find space
            iPos = InStr(iPos, s_Muutettava, s_Etsittava)
            s_Kaannettava = Left(s_Korvattava, iPos - 1) & valiKorvattava
            tsLoppu = Right(s_Korvattava, Len(valiTeksti) - iPos - Len(valiEtsittava) + 1)
            valiTeksti = s_Kaannettava & tsLoppu
            iPos = iPos + Len(valiKorvattava)
            s_Korvattava = valiTeksti
            If b_Upper Then
                s_Muutettava = UCase(valiTeksti)
            Else
                s_Muutettava = valiTeksti
            End If
        Loop
        VaihdaMerkit = valiTeksti
    End Function
    ''' <summary>
    ''' Builds a date by adding years, months and days to 1.1.1900. A year above 1900 is treated as
    ''' absolute, while anything else is an offset from 1900, so 24 gives 1924. Out-of-range parts
    ''' roll over, so day 32 of month 1 gives 1 February.
    ''' </summary>
    Public Shared Function YLEPalautaPaivays(ByVal vPaiva As Integer, ByVal vKuukausi As Integer, ByVal vVuosi As Integer) As Object
        Dim Apu As Object
        Dim nAdd As Integer
        Dim nDApu As Integer

        If vVuosi > 1900 Then
            nAdd = vVuosi - 1900
        Else
            nAdd = vVuosi
        End If
        nDApu = vKuukausi - 1
        ' Day and month are both 1 in this start date, so it reads the same whichever order the
        ' current culture expects.
        Apu = DateAdd("yyyy", nAdd, "1.1.1900")
        Apu = DateAdd("m", nDApu, Apu)
        Apu = DateAdd("d", vPaiva - 1, Apu)
        YLEPalautaPaivays = Apu
    End Function
    ''' <summary>
    ''' Text that IsDate accepts is converted directly. Otherwise the text is taken as compact input
    ''' chosen by its length and turned into dotted text: 4 chars give d.m.yy, 6 give dd.mm.yy, 8
    ''' give dd.mm.yyyy, and 10 read positions 0-1, 3-4 and 6-9. Other lengths or unparsable text
    ''' return the Date default.
    ''' </summary>
    Public Shared Function DUiToC(ByVal vPvm As String) As Date
        Dim aPvm As String
        DUiToC = Nothing 'CD2.20.010
        If IsDate(vPvm) Then
            DUiToC = CDate(vPvm)
        Else
            Select Case Len(vPvm)
                Case 4
                    aPvm = vPvm.Substring(0, 1) & "." & vPvm.Substring(1, 1) & "." & vPvm.Substring(2, 2)
                    If IsDate(aPvm) Then
                        DUiToC = CDate(aPvm)
                    End If
                Case 6
                    aPvm = vPvm.Substring(0, 2) & "." & vPvm.Substring(2, 2) & "." & vPvm.Substring(4, 2)
                    If IsDate(aPvm) Then
                        DUiToC = CDate(aPvm)
                    End If
                Case 8
                    aPvm = vPvm.Substring(0, 2) & "." & vPvm.Substring(2, 2) & "." & vPvm.Substring(4, 4)
                    If IsDate(aPvm) Then
                        DUiToC = CDate(aPvm)
                    Else
                        ' Second attempt for eight characters: reads positions 0-1, 3-4 and 6-7,
                        ' skipping separators at positions 2 and 5 of a form like dd-mm-yy.
                        aPvm = vPvm.Substring(0, 2) & "." & vPvm.Substring(3, 2) & "." & vPvm.Substring(6, 2)
                        If IsDate(aPvm) Then
                            DUiToC = CDate(aPvm)
                        End If
                    End If
                Case 10
                    aPvm = vPvm.Substring(0, 2) & "." & vPvm.Substring(3, 2) & "." & vPvm.Substring(6, 4)
                    If IsDate(aPvm) Then
                        DUiToC = CDate(aPvm)
                    End If
            End Select
        End If
    End Function
    ''' <summary>
    ''' Empty or null values give False. Input that parses as a non-zero Long gives True, so -1 and
    ''' 5 are True. Input that parses to zero is True only if its text is TRUE in any case, so 0,
    ''' abc and yes are False.
    ''' </summary>
    Public Shared Function YLEFormatTF(ByVal vArvo As Object) As Boolean
        If Not YLEOnkoArvoTyhjaTaiNull(vArvo) Then
            If YLEFormatN(vArvo, 20) = 0 Then
                If UCase(vArvo) = "TRUE" Then
                    YLEFormatTF = True
                Else
                    YLEFormatTF = False
                End If
            Else
                YLEFormatTF = True
            End If
        Else
            YLEFormatTF = False
        End If
    End Function
    ''' <summary>
    ''' Late-bound lookup by key that returns Nothing whenever Item throws. Error numbers 5 and 429
    ''' and number 0 are not logged, 35601 is logged with its own label, and any other number is
    ''' written to voLogiWriter.
    ''' </summary>
    Public Shared Function YLEPalautaCollectionItemKeylla(ByVal vcCollection As Object, ByVal vKey As String, ByVal voLogiWriter As clsBWriteLog) As Object
        'Palauttaa collectionista objektin annetulla key:lla
        Dim voObjekti As Object
        ' Setting Nothing before the Try means every failing path, including the empty Case 0,
        ' returns Nothing.
        voObjekti = Nothing
        Try
            voObjekti = vcCollection.Item(vKey)
        Catch exc As Exception
            Select Case Err.Number
                Case 5, 429
                    voObjekti = Nothing
                Case 35601
                    voObjekti = Nothing
                    voLogiWriter.WriteLog("SBWebYle.YlePalautaCollectionItemKeylla", "35601_Element not found", Err.Description.ToString, "")
                Case 0
                Case Else
                    voObjekti = Nothing
                    voLogiWriter.WriteLog("SBWebYle.YlePalautaCollectionItemKeylla", Err.Number.ToString, Err.Description.ToString, "")
            End Select
        End Try

        Return voObjekti
    End Function

    ''' <summary>
    ''' Splits text on valiErotin into the ByRef array, growing it with ReDim Preserve, and returns
    ''' UBound + 1. After each piece, the piece plus 1 character is removed, or plus 2 when
    ''' valiEkaPois is non-zero. For example, a;b;c with ; and 0 gives a, b, then the remaining c,
    ''' returning 3.
    ''' </summary>
    Public Shared Function YLETeeTekstiTaulukko(ByVal valiMultiTeksti As String, ByRef valiTaulu() As Object, ByRef valiErotin As String, ByRef valiEkaPois As Integer) As Integer
        ' osallistuu melkein kaikkialle
        Dim valiTeksti As String
        Dim nIndexAlku As Integer
        Dim nMaara As Integer
        Dim nSeparatorSize As Integer
        Dim nSubIndex As Integer

        valiTeksti = valiMultiTeksti
        nIndexAlku = 1
        nMaara = 0
        nSubIndex = 0
        If valiEkaPois Then
            nSeparatorSize = 2
        Else
            nSeparatorSize = 1
        End If
        ' The text remaining after the last separator is appended only while nSubIndex is 0. It
        ' becomes -1 only when the piece plus nSeparatorSize would run past the end, for example
        ' a; with valiEkaPois set, so no empty trailing element is added then.
        Do While InStr(valiTeksti, valiErotin)
            ReDim Preserve valiTaulu(nMaara)
            valiTaulu(nMaara) = Left(valiTeksti, InStr(nIndexAlku, valiTeksti, valiErotin) - 1)
            If (nSeparatorSize + Len(valiTaulu(nMaara))) <= Len(valiTeksti) Then
                valiTeksti = Right(valiTeksti, Len(valiTeksti) - nSeparatorSize - Len(valiTaulu(nMaara)))
                nSubIndex = 0
            Else
                valiTeksti = ""
                nSubIndex = -1
            End If
            nMaara = nMaara + 1
        Loop
        ' Not is bitwise here, so Not 0 gives -1 (True) and Not -1 gives 0 (False).
        If Not (nSubIndex) Then
            ReDim Preserve valiTaulu(nMaara)
            valiTaulu(nMaara) = valiTeksti
        Else
            nMaara = nMaara - 1
        End If
        ' The count comes from the array bounds, not nMaara, so it includes any elements the
        ' caller's array held beyond those written here.
        YLETeeTekstiTaulukko = UBound(valiTaulu) + 1
    End Function

#End Region
End Class


End Namespace
