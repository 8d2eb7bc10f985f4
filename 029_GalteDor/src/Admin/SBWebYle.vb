Imports System.Web.UI

Namespace Admin
''' <summary>
''' Holds only Shared helpers, so it keeps no state between calls. They build SQL literal text,
''' convert database and user-interface values, write client script into a response, fill HTML table
''' rows, and read or write values through clsBTCMSoapIniHandler. Several helpers call each other:
''' YLEFormatSQLN goes through YLEFormatN and ChangeChars, and YLEFormatN uses YLEFormatS and
''' YLEPalautaWindowsErotin.
''' </summary>
Public Class SBWebYle
    Inherits talnotec.Common.Bus.SBFormat

    ''' <summary>
    ''' Appends a trailing backslash unless one is already there. For example, "C:\Temp" becomes
    ''' "C:\Temp\", while "C:\Temp\" is returned unchanged. An empty string comes back as "\".
    ''' </summary>
    <DebuggerStepThrough()>
    Public Shared Function YLEReturnPhysicalDir(ByVal vPath As String) As String
        Dim vTmpPath As String

        vTmpPath = vPath

        If Right(vTmpPath, 1) <> "\" Then
            vTmpPath = vTmpPath & "\"
        End If

        Return vTmpPath

    End Function

    ''' <summary>
    ''' vObject is late bound, so it works with any object that has a Response with a Write method,
    ''' such as a Page. The script it writes runs when the browser parses the response.
    ''' </summary>
    Public Shared Sub YLESuljeIkkuna(ByVal vObject As Object)

        vObject.Response.Write("<script>javascript:Sulje=window.close()</script>")

    End Sub

    ''' <summary>
    ''' vOtsikko is used both as the JavaScript variable name and as the window name, so it must be
    ''' a valid script identifier. For example, width 400, height 300, scrollbars True and resizable
    ''' False give the features string "width=400,height=300,scrollbars=yes,resizable=no".
    ''' </summary>
    Public Shared Sub YLEAvaaUudessaIkkunassa(ByVal vObject As Object, ByVal vOtsikko As String, ByVal vLomakeNimi As String, ByVal vWidth As Integer, ByVal vHeight As Integer, ByVal vScrollBars As Boolean, ByVal vResizable As Boolean, Optional ByVal vLeft As Long = 0, Optional ByVal vTop As Long = 0)

        Dim strScrollBars, strResizable, strTmpOpenParam, strTmpScript As String

        If vScrollBars = True Then
            strScrollBars = "yes"
        Else
            strScrollBars = "no"
        End If

        If vResizable = True Then
            strResizable = "yes"
        Else
            strResizable = "no"
        End If

        strTmpOpenParam = "width=" & CStr(vWidth) & ",height=" & CStr(vHeight)
        strTmpOpenParam = strTmpOpenParam & ",scrollbars=" & strScrollBars & ",resizable=" & strResizable
        strTmpScript = "<script>javascript:var " & vOtsikko & "=window.open('" & vLomakeNimi & "','" & vOtsikko & "','" & strTmpOpenParam & "');" & vOtsikko & ".focus();</script>"

        vObject.Response.Write(strTmpScript)

    End Sub

    ''' <summary>
    ''' Returns a SQL Server CONVERT expression with style 101, which reads the text as mm/dd/yyyy
    ''' whatever the server language. A value that IsDate rejects gives the unquoted word Null, so
    ''' it can be placed straight into a statement.
    ''' </summary>
    Public Shared Function YLEFormatSQLD(ByVal vDate As Object, Optional ByVal vKlo As Boolean = False) As String
        Dim strTmpPaiva, strTmpKuukausi, strTmpVuosi As String
        Dim strTmpKlo, strTmpMinuutit, strTmpSekunnit As String
        Dim strTmp As String

        If IsDate(vDate) Then

            strTmpKuukausi = CStr(Month(vDate))

            strTmpPaiva = CStr(Day(vDate))
            strTmpVuosi = CStr(Year(vDate))

            ' Only the month and day get a leading zero. For example, 5 March 2021 becomes
            ' "03/05/2021".
            If Len(strTmpKuukausi) = 1 Then
                strTmpKuukausi = "0" & strTmpKuukausi
            End If

            If Len(strTmpPaiva) = 1 Then
                strTmpPaiva = "0" & strTmpPaiva
            End If

            strTmpVuosi = strTmpVuosi

            strTmp = strTmpKuukausi & "/" & strTmpPaiva & "/" & strTmpVuosi

            ' The time parts are not padded. For example, 14:07:09 gives "14:7:9", so the whole
            ' result is "CONVERT(DATETIME, '03/05/2021 14:7:9', 101)".
            If vKlo Then
                strTmpKlo = CStr(Hour(vDate))
                strTmpMinuutit = CStr(Minute(vDate))
                strTmpSekunnit = Second(vDate)
                strTmp = strTmp & " " & strTmpKlo & ":" & strTmpMinuutit & ":" & strTmpSekunnit
            End If

            strTmp = "CONVERT(DATETIME, '" & strTmp & "', 101)"

        Else
            strTmp = "Null"
        End If

        Return strTmp

    End Function

    ''' <summary>
    ''' Builds a quoted SQL string literal by doubling each apostrophe. DBNull gives Null when vNull
    ''' is True and an empty string otherwise. Nothing is not DBNull, so it gives the empty literal
    ''' ''.
    ''' </summary>
    Public Shared Function YLEFormatSQLS(ByVal vTeksti As Object, Optional ByVal vNull As Boolean = True) As String
        Dim strTmp, strTmpTeksti As String
        Dim intHypyt As Short
        Dim intTmpPaikka, intEtsiKohta As Integer

        If Not IsDBNull(vTeksti) Then

            ' intHypyt holds the current length of strTmp. Right() needs that length to take the
            ' tail after each apostrophe.
            intHypyt = Len(vTeksti)
            strTmp = CStr(vTeksti)

            If InStr(1, CStr(vTeksti), "'") Then

                intEtsiKohta = 1

                Do Until intEtsiKohta > intHypyt

                    intTmpPaikka = InStr(intEtsiKohta, strTmp, "'")
                    If intTmpPaikka > 0 Then

                        ' Jos putkesta löytyy hipsuja, lisätään jokaiseen tuplahipsu 
                        strTmp = Left(strTmp, intTmpPaikka) & "'" & Right(strTmp, intHypyt - intTmpPaikka)
                        ' Moving two places past the hit skips both the original apostrophe and
                        ' the one just inserted, so a pair is never doubled again. For example,
                        ' "O'Neil" becomes "O''Neil" and the search goes on from position 4.
                        intEtsiKohta = intTmpPaikka + 2
                        intTmpPaikka = 0
                        ' The text has grown by one character, so the length is updated before the
                        ' next Right() call.
                        intHypyt = intHypyt + 1
                    Else
                        Exit Do
                    End If
                Loop

            Else

                strTmp = CStr(vTeksti)

            End If

            strTmp = "'" & strTmp & "'"

        Else

            If vNull Then
                strTmp = "Null"
            Else
                strTmp = ""
            End If

        End If

        strTmpTeksti = strTmp

        Return strTmpTeksti

    End Function

    ''' <summary>
    ''' Adds the separator only when the builder already holds text and vText is non-empty. For
    ''' example, appending "b" with ", " to "a" gives "a, b", while an empty vText changes nothing.
    ''' </summary>
    Public Shared Sub YLEAppendToSB(ByVal voSB As Text.StringBuilder, ByVal vText As String, ByVal vSeparator As String)

        If vText.Length > 0 Then
            If voSB.Length > 0 Then
                voSB.Append(vSeparator)
            End If
            voSB.Append(vText)
        End If

    End Sub

    ''' <summary>
    ''' Passes the text through unquoted, for raw numbers or SQL fragments. Text that is empty or
    ''' only whitespace, including Nothing, becomes the word NULL.
    ''' </summary>
    Public Shared Function YLEFormatSQLL(ByVal vArvo As String) As String
        Dim strTmpText As String

        If Len(Trim(vArvo)) > 0 Then
            strTmpText = vArvo
        Else
            strTmpText = "NULL"
        End If

        Return strTmpText
    End Function

    ''' <summary>
    ''' For empty input, the integer 0 is converted to the string "0" when vNumeric is set.
    ''' Otherwise the result is an empty string, never NULL.
    ''' </summary>
    Public Shared Function YLEFormatSQLL(ByVal vArvo As String, ByVal vNumeric As Boolean) As String
        Dim strTmpText As String

        If Len(Trim(vArvo)) > 0 Then
            strTmpText = vArvo
        Else
            If vNumeric Then
                strTmpText = 0
            Else
                strTmpText = ""
            End If
        End If

        Return strTmpText
    End Function

    ''' <summary>
    ''' True maps to -1, the VB value of CInt(True). YLEFormatDBB reads only -1 back as True.
    ''' </summary>
    Public Shared Function YLEFormatSQLTF(ByVal vArvo As Boolean) As Integer
        Dim intTrueFalse As Integer

        If vArvo Then
            intTrueFalse = -1
        Else
            intTrueFalse = 0
        End If

        Return intTrueFalse
    End Function

    ''' <summary>
    ''' Produces numeric SQL text with a dot as the decimal separator. The value first goes through
    ''' YLEFormatN, whose default Integer type rounds away any fraction. Nothing gives Null, but
    ''' DBNull reaches YLEFormatN and comes out as 0.
    ''' </summary>
    Public Shared Function YLEFormatSQLN(ByVal vNumero As Object, Optional ByVal vTyyppi As Integer = VariantType.Integer, Optional ByVal vFormat As String = Nothing, Optional ByVal vKasitteleMiinusYksiNullina As Boolean = False) As String
        Dim strTmp As String

        If Not IsNothing(vNumero) Then
            Dim sTeksti As String

            If IsNothing(vFormat) Then
                sTeksti = YLEFormatN(vNumero, vTyyppi, , 0)
            Else
                sTeksti = YLEFormatN(vNumero, vTyyppi, vFormat, 0)
            End If

            ' Format output follows the current culture, which may use a comma as the decimal
            ' separator or spaces between digit groups. The two ChangeChars calls below normalise
            ' that. For example, the Double 1.5 under a comma culture gives "1,5" here and "1.5"
            ' after replacement.
            sTeksti = Format(sTeksti, "General number")

            strTmp = ChangeChars(Format(sTeksti, "General number"), ",", ".") ' Vaihdetaan pilkut pisteiksi
            strTmp = ChangeChars(strTmp, " ", "") ' Poistetaan välit

        Else
            strTmp = "Null"
        End If

        ' When this flag is set, a result of exactly "-1" is sent as Null, so -1 can stand for "no
        ' value".
        If vKasitteleMiinusYksiNullina Then
            If strTmp = "-1" Then
                strTmp = "Null"
            End If
        End If

        Return strTmp

    End Function

    ''' <summary>
    ''' Replaces every match. By default it compares uppercased copies but cuts the original text,
    ''' so unmatched parts keep their case. Searching resumes after the inserted text, so a
    ''' replacement that contains the search string is not scanned again. For example, ("aXbx", "x",
    ''' "-") gives "a-b-".
    ''' </summary>
    Public Shared Function ChangeChars(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, Optional ByVal vUpper As Object = True) As String
        Dim strSearchFrom As String
        Dim strEtsittava As String
        Dim intTmp As Integer

        Dim strLeft, strRight As String
        Dim strResult As String
        Dim strTmpText As String

        ' vUpper is an Object and is converted to Boolean here. Only a True value turns on
        ' case-insensitive matching.
        Dim bKoko As Boolean = vUpper

        strResult = valiTeksti

        If bKoko Then
            strEtsittava = UCase(valiEtsittava)
            strSearchFrom = UCase(strResult)
            strTmpText = strResult
        Else
            strEtsittava = valiEtsittava
            strSearchFrom = strResult
            strTmpText = strResult
        End If

        intTmp = 1

        Do While InStr(intTmp, strSearchFrom, strEtsittava) <> 0

            intTmp = InStr(intTmp, strSearchFrom, strEtsittava)

            strLeft = Left(strTmpText, intTmp - 1) & valiKorvattava

            ' Keeps the characters after the match. In "aXbx" with a match at 2 and a search
            ' length of 1, this is 4-2-1+1=2 characters, "bx".
            strRight = Right(strTmpText, Len(strResult) - intTmp - Len(valiEtsittava) + 1)


            strResult = strLeft & strRight
            intTmp = intTmp + Len(valiKorvattava)
            strTmpText = strResult
            If bKoko Then
                strSearchFrom = UCase(strResult)
            Else
                strSearchFrom = strResult
            End If
        Loop

        Return strResult

    End Function

    ''' <summary>
    ''' Only a database value equal to -1 counts as True, matching YLEFormatSQLTF. DBNull, 0 and any
    ''' other number, 1 included, give False.
    ''' </summary>
    Public Shared Function YLEFormatDBB(ByVal vArvo As Object) As Boolean
        Dim blnTmpFlag As Boolean

        If IsDBNull(vArvo) Then
            blnTmpFlag = False
        Else
            If vArvo = -1 Then
                blnTmpFlag = True
            Else
                blnTmpFlag = False
            End If
        End If

        Return blnTmpFlag
    End Function

    Public Shared Function YLEFormatDBS(ByVal vArvo As Object) As String
        Dim sTmpArvo As String

        If IsDBNull(vArvo) Then
            sTmpArvo = ""
        Else
            sTmpArvo = vArvo.ToString()
        End If

        Return sTmpArvo
    End Function

    ''' <summary>
    ''' DBNull becomes 0. Any other value goes through VB's implicit conversion to Double, which
    ''' throws for text that is not numeric.
    ''' </summary>
    Public Shared Function YLEFormatDBN(ByVal vArvo As Object) As Double
        Dim nTmpArvo As Double

        If IsDBNull(vArvo) Then
            nTmpArvo = 0
        Else
            nTmpArvo = vArvo
        End If

        Return nTmpArvo
    End Function

    ''' <summary>
    ''' Turns loose input into a number. Nothing, DBNull and blank text give 0. Numeric values pass
    ''' through unchanged. Any other text is rebuilt from its digits and at most one decimal
    ''' separator, which is then parsed under the current culture. After that, the value is
    ''' converted by vTyyppi, optionally formatted, and finally replaced by vTyhjanArvo for blank
    ''' input.
    ''' </summary>
    Public Shared Function YLEFormatN(ByVal vArvo As Object, Optional ByVal vTyyppi As Integer = VariantType.Integer, Optional ByVal vFormat As String = Nothing, Optional ByVal vTyhjanArvo As Object = 0) As Object
        Dim strTmp, strTeksti As String
        Dim lngErotinMerkki, lngAsc As Integer
        Dim blnOnkoErotin As Boolean
        Dim intTmp As Integer
        Dim varTmpNumero As Object

        If IsNothing(vArvo) Or IsDBNull(vArvo) Then
            varTmpNumero = 0
        Else
            If Len(Trim(vArvo)) = 0 Then
                varTmpNumero = 0
            Else
                If IsNumeric(vArvo) Then
                    varTmpNumero = vArvo
                Else
                    strTeksti = YLEFormatS(vArvo)

                    strTmp = ""

                    ' The current culture's decimal separator is used so that the rebuilt text
                    ' parses with IsNumeric and the CInt/CLng/CDbl calls.
                    lngErotinMerkki = Asc(YLEPalautaWindowsErotin)

                    blnOnkoErotin = False


                    ' Scanning runs from right to left, so only the rightmost '.', ',' or culture
                    ' separator is kept, as the decimal point. Every other character is dropped.
                    ' For example, under a comma culture "1.234,50 €" becomes "1234,50".
                    For intTmp = Len(strTeksti) To 1 Step -1

                        lngAsc = Asc(Mid(strTeksti, intTmp, 1))

                        If lngAsc >= 48 And lngAsc <= 57 Then
                            lngAsc = lngAsc
                        Else

                            If blnOnkoErotin = False Then
                                If (lngAsc = 44) Or (lngAsc = 46) Then
                                    lngAsc = lngErotinMerkki
                                    blnOnkoErotin = True
                                Else
                                    If lngAsc = lngErotinMerkki Then
                                        lngAsc = lngAsc
                                        blnOnkoErotin = True
                                    Else
                                        lngAsc = 0
                                    End If
                                End If
                            Else
                                lngAsc = 0
                            End If

                        End If

                        If lngAsc <> 0 Then
                            strTmp = Chr(lngAsc) & strTmp
                        End If

                    Next

                    If IsNumeric(strTmp) Then
                        ' The value is kept as text here. The Select below converts it by culture.
                        ' For example, "1234,50" with the Integer type becomes 1234, because CInt
                        ' rounds half to even.
                        varTmpNumero = strTmp
                    Else
                        varTmpNumero = 0
                    End If

                End If

            End If

        End If

        ' Type codes other than Integer, Long or Double leave the value exactly as it came from
        ' the steps above.
        Select Case vTyyppi
            Case VariantType.Integer
                varTmpNumero = CInt(varTmpNumero)
            Case VariantType.Long
                varTmpNumero = CLng(varTmpNumero)
            Case VariantType.Double
                varTmpNumero = CDbl(varTmpNumero)
        End Select

        ' For strings VB treats Nothing and "" as equal, so an empty format string also skips
        ' formatting. When a format is given, the result becomes a string.
        If vFormat <> Nothing Then
            varTmpNumero = Format(varTmpNumero, vFormat)
        End If

        ' Blank input normally returns 0. If vTyhjanArvo is Nothing, it returns Nothing instead.
        ' Any vTyhjanArvo whose text is not "0" is returned as is. This check uses the original
        ' vArvo, so a formatted or converted value is replaced too.
        If IsNothing(vTyhjanArvo) Then
            If Len(Trim(YLEFormatS(vArvo))) = 0 Then
                varTmpNumero = Nothing
            End If
        Else
            If CStr(vTyhjanArvo) <> "0" Then
                If Len(Trim(YLEFormatS(vArvo))) = 0 Then
                    varTmpNumero = vTyhjanArvo
                End If

            End If
        End If

        Return varTmpNumero

    End Function


    ''' <summary>
    ''' Nothing, DBNull and zero-length text give ""; anything else goes through VB's implicit
    ''' conversion to String.
    ''' </summary>
    Public Shared Function YLEFormatS(ByVal vArvo As Object) As String
        Dim strTmp As String

        If YLEOnkoArvoTyhjaTaiNull(vArvo) Then
            strTmp = ""
        Else
            strTmp = vArvo
        End If

        Return strTmp
    End Function

    ''' <summary>
    ''' Returns True for Nothing, DBNull, or a value whose Len is 0. Whitespace-only text is not
    ''' empty here; callers Trim first when that matters.
    ''' </summary>
    Public Shared Function YLEOnkoArvoTyhjaTaiNull(ByVal vArvo As Object) As Boolean
        Dim blnTmpFlag As Boolean


        If Not IsNothing(vArvo) Then
            If Not IsDBNull(vArvo) Then

                If Len(vArvo) = 0 Then
                    blnTmpFlag = True
                Else
                    blnTmpFlag = False
                End If

            Else
                blnTmpFlag = True
            End If
        Else
            blnTmpFlag = True
        End If

        Return blnTmpFlag

    End Function

    ''' <summary>
    ''' Returns the text after the last '/', in upper case. For example, "/app/Admin/Login.aspx?x=1"
    ''' gives "LOGIN.ASPX?X=1", query string included. Without any slash the whole string is
    ''' uppercased.
    ''' </summary>
    Public Shared Function ReturnASPXName(ByVal vUrl As String) As String
        Dim strTmpLomake As String

        Dim intTmp As Integer
        Dim intTmp2 As Integer

        strTmpLomake = vUrl

        intTmp = 0

        ' Each pass saves the previous hit before searching again. When InStr returns 0, intTmp2
        ' holds the position of the last slash, or 0.
        Do
            intTmp2 = intTmp
            intTmp = InStr(intTmp + 1, strTmpLomake, "/")
        Loop Until intTmp = 0

        strTmpLomake = Right(strTmpLomake, strTmpLomake.Length - intTmp2)
        strTmpLomake = UCase(strTmpLomake)

        Return strTmpLomake

    End Function

    ''' <summary>
    ''' Builds vNChars characters from a table of 36: the letters a to y (codes 97-121), the digits
    ''' 0-9 and the underscore. Each character takes one cryptographic random byte Mod 36, so only
    ''' indexes 0-35 of the 37-element array are ever read. A vNChars of 0 or less gives "".
    ''' </summary>
    Public Shared Function RandomGenerateFilename(ByVal vNChars As Integer) As String
        Dim strFilename As String
        Dim intMerkki() As Integer

        Dim i As Integer

        strFilename = ""

        ReDim intMerkki(36) ' 0-24 kirjaimia, 25-34 lukuja 0-9

        For i = 0 To 24
            intMerkki(i) = 97 + i
        Next

        For i = 25 To 34
            intMerkki(i) = 48 + (i - 25)
        Next

        intMerkki(35) = 95 ' Lisätään alaviiva ("_")

        Using oRng As New System.Security.Cryptography.RNGCryptoServiceProvider
            Dim bRandom(0) As Byte

            For i = 1 To vNChars

                oRng.GetBytes(bRandom)
                strFilename = strFilename & Chr(intMerkki(bRandom(0) Mod 36))

            Next
        End Using

        Return strFilename

    End Function

    ''' <summary>
    ''' A value that IsDate rejects gives Nothing, which for DateTime is DateTime.MinValue. Callers
    ''' therefore test against MinValue, not Nothing.
    ''' </summary>
    Public Shared Function YLEFormatD(ByVal vAika As Object) As DateTime
        Dim tdTmpAika As DateTime

        If IsDate(vAika) Then
            tdTmpAika = CDate(vAika)
        Else
            tdTmpAika = Nothing
        End If

        Return tdTmpAika
    End Function

    ''' <summary>
    ''' Formats a date using the current culture's short date pattern. DBNull gives "". A non-null
    ''' value that is not a date makes CDate throw.
    ''' </summary>
    Public Shared Function YLEFormatDBD(ByVal vAika As Object) As String
        Dim strTmpAika As String

        If Not IsDBNull(vAika) Then
            strTmpAika = CDate(vAika).ToShortDateString
        Else
            strTmpAika = ""
        End If

        Return strTmpAika
    End Function

    Public Shared Function YLEFormatDBT(ByVal vKlo As Object) As String
        Dim strTmpKlo As String

        If Not IsDBNull(vKlo) Then
            strTmpKlo = CDate(vKlo).ToShortTimeString
        Else
            strTmpKlo = ""
        End If

        Return strTmpKlo

    End Function

    ''' <summary>
    ''' Treats Monday as the first day of the week. For example, a Sunday steps back 6 days to the
    ''' Monday before it. The time of day is kept.
    ''' </summary>
    Public Shared Function GetFirstDayOfWeek(ByVal vDate As Date) As Date

        Select Case vDate.DayOfWeek
            Case DayOfWeek.Monday
                vDate = vDate
            Case DayOfWeek.Tuesday
                vDate = vDate.AddDays(-1)
            Case DayOfWeek.Wednesday
                vDate = vDate.AddDays(-2)
            Case DayOfWeek.Thursday
                vDate = vDate.AddDays(-3)
            Case DayOfWeek.Friday
                vDate = vDate.AddDays(-4)
            Case DayOfWeek.Saturday
                vDate = vDate.AddDays(-5)
            Case DayOfWeek.Sunday
                vDate = vDate.AddDays(-6)
        End Select

        Return vDate

    End Function

    ''' <summary>
    ''' Unlike YLEFormatD, this one relies on the exception from CDate. Any value that fails to
    ''' convert gives the default Date, MinValue.
    ''' </summary>
    Public Shared Function YLEFormatCDate(ByVal vAika As Object) As Date
        Dim dTmpDate As Date

        Try
            vAika = CDate(vAika)
            dTmpDate = CDate(vAika)
        Catch ex As Exception
            dTmpDate = Nothing
        End Try
        Return dTmpDate

    End Function

    ''' <summary>
    ''' Works like case-insensitive ChangeChars, but skips any match that lies inside a
    ''' single-quoted SQL literal.
    ''' </summary>
    Public Shared Function SQLVaihdaLainaustenUlkopuolisetMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String) As String
        Dim strSearchFrom As String
        Dim strEtsittava As String
        Dim intTmp As Integer

        Dim strLeft, strRight As String
        Dim strResult As String
        Dim strTmpText As String
        Dim bKoko As Boolean = True

        strResult = valiTeksti

        If bKoko Then
            strEtsittava = UCase(valiEtsittava)
            strSearchFrom = UCase(strResult)
            strTmpText = strResult
        Else
            strEtsittava = valiEtsittava
            strSearchFrom = strResult
            strTmpText = strResult
        End If

        intTmp = 1

        Do While InStr(intTmp, strSearchFrom, strEtsittava) <> 0

            intTmp = InStr(intTmp, strSearchFrom, strEtsittava)

            ' Quote state is checked on the uppercased copy, which has the same positions as the
            ' real text. For example, replacing "AND" with "OR" in "A AND B='C AND D'" gives "A OR
            ' B='C AND D'". The second match is inside quotes, so the search just moves one
            ' character on.
            If SQLOnkoLainausMerkkiPaalla(strSearchFrom, intTmp) Then
                intTmp = intTmp + 1
            Else
                strLeft = Left(strTmpText, intTmp - 1) & valiKorvattava
                strRight = Right(strTmpText, Len(strResult) - intTmp - Len(valiEtsittava) + 1)


                strResult = strLeft & strRight
                intTmp = intTmp + Len(valiKorvattava)
                strTmpText = strResult
                If bKoko Then
                    strSearchFrom = UCase(strResult)
                Else
                    strSearchFrom = strResult
                End If
            End If

        Loop

        Return strResult

    End Function

    ''' <summary>
    ''' Formats 1.2 with the current culture and takes its second character, giving "." or ",".
    ''' YLEFormatN depends on this.
    ''' </summary>
    Public Shared Function YLEPalautaWindowsErotin() As String
        Dim dTmp As Double
        Dim strTmp As String

        dTmp = 1.2

        strTmp = dTmp.ToString.Substring(1, 1)

        Return strTmp

    End Function

    ''' <summary>
    ''' Joins two fragments with the separator, " WHERE " by default, only when both are non-blank.
    ''' For example, ("SELECT * FROM T", "X=1") gives "SELECT * FROM T WHERE X=1", while a blank
    ''' first part returns just "X=1". If(Len(...)) relies on any non-zero length counting as True.
    ''' </summary>
    Public Shared Function YLEYhdistaMJ(ByVal valiM1 As String, ByVal valiM2 As String, Optional ByVal valiErotin As String = " WHERE ") As String
        Dim strTmpName As String

        If Len(Trim(valiM1)) Then
            strTmpName = valiM1
        Else
            strTmpName = ""
        End If

        If Len(Trim(valiM2)) Then

            If Len(Trim(strTmpName)) Then
                strTmpName = strTmpName & valiErotin & valiM2
            Else
                strTmpName = valiM2
            End If

        End If

        Return strTmpName

    End Function

    ''' <summary>
    ''' Counts the apostrophes before position vMerkki. An odd count means the position is inside a
    ''' literal, and the method returns True. A doubled '' counts twice and so leaves the state
    ''' unchanged, which matches the escaping done by YLEFormatSQLS.
    ''' </summary>
    Public Shared Function SQLOnkoLainausMerkkiPaalla(ByVal vTeksti As String, ByVal vMerkki As Integer) As Boolean
        Dim intTmp As Integer
        Dim blnFlag As Boolean

        blnFlag = True

        intTmp = 1

        intTmp = InStr(intTmp, vTeksti, "'")
        Do While intTmp > 0 And intTmp < vMerkki
            If blnFlag = True Then
                blnFlag = False
            Else
                blnFlag = True
            End If
            intTmp = InStr(intTmp + 1, vTeksti, "'")
        Loop

        If blnFlag Then
            blnFlag = False
        Else
            blnFlag = True
        End If

        Return blnFlag

    End Function

    ''' <summary>
    ''' Uses the same replacement loop and the same case rule as ChangeChars, so the two give
    ''' identical results for the same arguments.
    ''' </summary>
    Public Shared Function VaihdaMerkit(ByVal valiTeksti As String, ByVal valiEtsittava As String, ByVal valiKorvattava As String, Optional ByVal vUpper As Object = True) As String
        Dim strSearchFrom As String
        Dim strEtsittava As String
        Dim intTmp As Integer

        Dim strLeft, strRight As String
        Dim strResult As String
        Dim strTmpText As String

        Dim bKoko As Boolean = vUpper

        strResult = valiTeksti

        If bKoko Then
            strEtsittava = UCase(valiEtsittava)
            strSearchFrom = UCase(strResult)
            strTmpText = strResult
        Else
            strEtsittava = valiEtsittava
            strSearchFrom = strResult
            strTmpText = strResult
        End If

        intTmp = 1

        Do While InStr(intTmp, strSearchFrom, strEtsittava) <> 0

            intTmp = InStr(intTmp, strSearchFrom, strEtsittava)

            strLeft = Left(strTmpText, intTmp - 1) & valiKorvattava

            strRight = Right(strTmpText, Len(strResult) - intTmp - Len(valiEtsittava) + 1)


            strResult = strLeft & strRight
            intTmp = intTmp + Len(valiKorvattava)
            strTmpText = strResult
            If bKoko Then
                strSearchFrom = UCase(strResult)
            Else
                strSearchFrom = strResult
            End If
        Loop

        Return strResult

    End Function

    ''' <summary>
    ''' Builds a date from 1.1.1900 by adding years, then months minus one, then days minus one, so
    ''' values out of range roll over. A year above 1900 becomes an offset, and a year of 1900 or
    ''' less is itself used as the offset. For example, (15, 3, 2021) gives 15.3.2021, (31, 2, 2021)
    ''' rolls into March, and year 21 means 1921.
    ''' </summary>
    Public Shared Function YLEPalautaPaivays(ByVal vPaiva As Short, ByVal vKuukausi As Short, ByVal vVuosi As Short) As Object
        Dim sTeksti As Object
        Dim tTmpVuosi As Short
        Dim sTmpKuukausi As Short

        If vVuosi > 1900 Then
            tTmpVuosi = vVuosi - 1900
        Else
            tTmpVuosi = vVuosi
        End If

        sTmpKuukausi = vKuukausi - 1

        sTeksti = DateAdd("yyyy", CDbl(tTmpVuosi), "1.1.1900")
        sTeksti = DateAdd("m", sTmpKuukausi, sTeksti)


        sTeksti = DateAdd("d", vPaiva - 1, sTeksti)
        Return sTeksti
    End Function

    ''' <summary>
    ''' Tries the text as typed first, then digit-only shortcuts by length, rebuilt as dotted
    ''' strings for the current culture. "1321" becomes "1.3.21" and "150321" becomes "15.03.21".
    ''' For length 8, "15032021" becomes "15.03.2021", and if that fails the text is read as a
    ''' separated form, so "15/03/21" becomes "15.03.21". Anything that fails returns MinValue.
    ''' </summary>
    Public Shared Function DUiToC(ByVal vPvm As String) As Date
        Dim dTmpDate As Date
        Dim sTmpDateString As String

        dTmpDate = Nothing
        If IsDate(vPvm) Then
            dTmpDate = vPvm
        Else
            Select Case Len(vPvm)
                Case 4
                    sTmpDateString = vPvm.Substring(0, 1) & "." & vPvm.Substring(1, 1) & "." & vPvm.Substring(2, 2)
                    If IsDate(sTmpDateString) Then
                        dTmpDate = sTmpDateString
                    End If
                Case 6
                    sTmpDateString = vPvm.Substring(0, 2) & "." & vPvm.Substring(2, 2) & "." & vPvm.Substring(4, 2)
                    If IsDate(sTmpDateString) Then
                        dTmpDate = sTmpDateString
                    End If
                Case 8
                    sTmpDateString = vPvm.Substring(0, 2) & "." & vPvm.Substring(2, 2) & "." & vPvm.Substring(4, 4)
                    If IsDate(sTmpDateString) Then
                        dTmpDate = sTmpDateString
                    Else
                        sTmpDateString = vPvm.Substring(0, 2) & "." & vPvm.Substring(3, 2) & "." & vPvm.Substring(6, 2)
                        If IsDate(sTmpDateString) Then
                            dTmpDate = sTmpDateString
                        End If
                    End If
                Case 10
                    sTmpDateString = vPvm.Substring(0, 2) & "." & vPvm.Substring(3, 2) & "." & vPvm.Substring(6, 4)
                    If IsDate(sTmpDateString) Then
                        dTmpDate = sTmpDateString
                    End If

            End Select

        End If

        Return dTmpDate

    End Function

    ''' <summary>
    ''' A non-zero number gives True. Otherwise only the text "TRUE", in any case, gives True.
    ''' YLEFormatN strips non-digits, so "x1" counts as True and "yes" as False. A Boolean True
    ''' converts to -1 and so also gives True.
    ''' </summary>
    Public Shared Function YLEFormatTF(ByVal vArvo As Object) As Boolean
        Dim bTmpArvo As Boolean

        If YLEFormatN(vArvo, vbLong) = 0 Then
            If UCase(vArvo) = "TRUE" Then
                bTmpArvo = True
            Else
                bTmpArvo = False
            End If
        Else
            bTmpArvo = True
        End If

        Return bTmpArvo

    End Function

    Public Shared Function YLEPalautaCollectionItemKeylla(ByVal vcCollection As Object, ByVal vKey As String) As Object
        ' Tämä esimerkki ei kerro sitä kaikkea. Katso MSDN Collection Objekti

        Dim oItem As Object
        oItem = Nothing

        Try
            oItem = vcCollection.Item(vKey)

            ' Jos ei keytä löydy, "Item" palauttaa nollaksi (ei ERROR)
            ' Lisäksi DataTables ja DataViews palauttaa error  virhetilanteen

        Catch ex As Exception
            ' In this Catch block Err.Number comes from the caught exception. Codes 5 and 35601
            ' count as "key not found" and return Nothing. Any other non-zero code is raised again
            ' with SBWebYle as the source.
            Select Case Err.Number
                Case 5
                    oItem = Nothing
                Case 35601 ' Dataviews

                    oItem = Nothing

                Case 0  ' If this was it, don't do anything

                Case Else
                    Err.Raise(Err.Number, "SBWebYle", Err.Description)
            End Select
        End Try


        Return oItem

    End Function

    Public Shared Function YleFormatAttribute(ByVal vArvo As Object, ByVal vTyyppi As VariantType) As String

        Dim strTmp As String = CStr(vArvo)

        ' Do nothing (in new version) 20070125 !!!!

        Return strTmp

    End Function

    ''' <summary>
    ''' Removes every apostrophe rather than escaping it. For example, "it's" becomes "its".
    ''' </summary>
    Public Shared Function YleRemoveForbiddenScriptMarks(ByVal vText As String) As String

        Return vText.Replace("'", "")

    End Function

    ''' <summary>
    ''' Returns True when Dir, with the Directory attribute included, finds a name for the path. A
    ''' blank path or any exception from Dir gives False.
    ''' </summary>
    Public Shared Function YLEOnkoHakemisto(ByVal valiH As String) As Boolean
        Dim blnOn As Boolean


        Try

            If Len(Trim(valiH)) Then
                If Len(Trim(Dir(valiH, Microsoft.VisualBasic.FileAttribute.Directory))) Then
                    blnOn = True
                Else
                    blnOn = False
                End If
            Else
                blnOn = False
            End If

        Catch ex As Exception
            blnOn = False
        End Try

        Return blnOn

    End Function


    ''' <summary>
    ''' vRow gets a new cell holding a new Label for each call, since a control can sit in only one
    ''' parent. The CSS class is set only for a non-blank vStyle.
    ''' </summary>
    Public Shared Sub SBTableLisaaLabelSoluTaulukkoon(ByVal vTeksti As String, ByRef vRow As HtmlControls.HtmlTableRow, Optional ByVal vStyle As String = "")
        Dim htmlNewCelliLoginForm As New HtmlControls.HtmlTableCell
        Dim objNewLabelLoginForm As New WebControls.Label

        ' TaulukkoSoluun tarvittava Label elementti [Pitää luoda joka kerta uusi]
        objNewLabelLoginForm.Text = vTeksti
        If Len(Trim(vStyle)) Then objNewLabelLoginForm.CssClass = vStyle ' Lisätään stylesheet

        ' Sitten laitetaan textlabel osaksi tekstisoluja
        htmlNewCelliLoginForm.Controls.Add(objNewLabelLoginForm)

        ' Lopuksi laitetaan solu riviin
        vRow.Controls.Add(htmlNewCelliLoginForm)

        ' These lines only clear the local variables. The cell and label stay alive as part of
        ' vRow's control tree.
        htmlNewCelliLoginForm = Nothing
        objNewLabelLoginForm = Nothing

    End Sub

    ''' <summary>
    ''' When vVisible is False, the Image is not rendered but its cell still is, so the columns in
    ''' the row stay aligned.
    ''' </summary>
    Public Shared Sub SBTableLisaaImageSoluTaulukkoon(ByVal vImageUrl As String, ByRef vRow As HtmlControls.HtmlTableRow, Optional ByVal vVisible As Boolean = True)
        Dim htmlNewCelliLoginForm As New HtmlControls.HtmlTableCell
        Dim objNewImageLoginForm As New WebControls.Image

        ' TaulukkoSoluun tarvittava Image elementti [Pitää luoda joka kerta uusi]
        objNewImageLoginForm.ImageUrl = vImageUrl
        objNewImageLoginForm.Visible = vVisible
        ' Sitten laitetaan image osaksi tekstisoluja
        htmlNewCelliLoginForm.Controls.Add(objNewImageLoginForm)
        ' Lopuksi laitetaan solu riviin
        vRow.Controls.Add(htmlNewCelliLoginForm)

        htmlNewCelliLoginForm = Nothing
        objNewImageLoginForm = Nothing

    End Sub

    ''' <summary>
    ''' An exchange sort over the 1-based Collection. Each pair is compared by the uppercased value
    ''' of field vKentta, and Swap is called on the earlier item when the pair is out of order.
    ''' Values are compared as text, so "10" sorts before "9". The method always returns True.
    ''' </summary>
    Public Shared Function JarjestaSBItemCollection(ByVal vcCollection As Collection, ByVal vKentta As Object, Optional ByVal vASC As Object = True) As Boolean
        Dim lFor As Long
        Dim lFor2 As Long
        Dim oNimi1 As Object
        Dim oNimi2 As Object


        For lFor = 1 To vcCollection.Count
            For lFor2 = lFor + 1 To vcCollection.Count

                If CBool(vASC) Then

                    ' Järjestetään nimen mukaan (nousevasti)
                    oNimi1 = UCase(vcCollection(lFor).Fields(vKentta).Value)
                    oNimi2 = UCase(vcCollection(lFor2).Fields(vKentta).Value)

                    If oNimi1 > oNimi2 Then

                        vcCollection(lFor).Swap(vcCollection(lFor2))

                    End If
                Else


                    ' Järjestetään nimen mukaan (laskevasti)
                    oNimi1 = UCase(vcCollection(lFor).Fields(vKentta).Value)
                    oNimi2 = UCase(vcCollection(lFor2).Fields(vKentta).Value)

                    If oNimi1 < oNimi2 Then

                        vcCollection(lFor).Swap(vcCollection(lFor2))

                    End If
                End If
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' Each call creates a new clsBTCMSoapIniHandler and loads vFile again before looking up the
    ''' section and key with the given default.
    ''' </summary>
    Public Shared Function YleGetIniValueXML(ByVal vFile As String, ByVal vSection As String, ByVal vKey As String, ByVal vDefault As Object) As Object

        ' TÄMÄ ON VAIN OLEMASSAOLO TESTI !!!!!! EI 100% YHTÄSYVÄ VB6 TOIMINTOON NÄHDEN

        Dim lpObj As New clsBTCMSoapIniHandler

        lpObj.Load(vFile)

        Return lpObj.GetIniValue(vSection, vKey, vDefault)

    End Function

    ''' <summary>
    ''' Loads, sets and saves within one call, writing back to the same vFile path. Each call
    ''' repeats the full load and save.
    ''' </summary>
    Public Shared Sub YleSetIniValueXML(ByVal vFile As String, ByVal vSection As String, ByVal vKey As String, ByVal vValue As Object)

        ' TÄMÄ ON VAIN OLEMASSAOLO TESTI !!!!!! EI 100% YHTÄSYVÄ VB6 TOIMINTOON NÄHDEN

        Dim lpObj As New clsBTCMSoapIniHandler

        lpObj.Load(vFile)

        lpObj.SetIniValue(vSection, vKey, vValue)

        lpObj.Save(vFile)

    End Sub

    ''' <summary>
    ''' Replaces ? \ . ! and , with underscores. Dots include the one before an extension, so
    ''' "report.v1!.pdf" becomes "report_v1__pdf".
    ''' </summary>
    Public Shared Function RemoveForbiddenMarksFromFileName(ByVal vFileName As String) As String

        Dim strFilename As String

        strFilename = vFileName

        strFilename = strFilename.Replace("?", "_")
        strFilename = strFilename.Replace("\", "_")
        strFilename = strFilename.Replace(".", "_")
        strFilename = strFilename.Replace("!", "_")
        strFilename = strFilename.Replace(",", "_")

        Return strFilename

    End Function

    ''' <summary>
    ''' Compares column names without regard to case and stops at the first match. Callers can check
    ''' for a column before reading it by name.
    ''' </summary>
    Public Shared Function DoesSQLReaderContainField(ByVal voReader As System.Data.SqlClient.SqlDataReader, ByVal vFieldName As String) As Boolean

        Dim bRet As Boolean

        bRet = False

        For i As Integer = 0 To voReader.FieldCount - 1
            If UCase(voReader.GetName(i)) = UCase(vFieldName) Then
                bRet = True
                Exit For
            End If
        Next

        Return bRet

    End Function

End Class
End Namespace
