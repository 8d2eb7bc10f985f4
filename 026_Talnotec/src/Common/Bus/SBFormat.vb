' Converts values between three forms: text from the user interface, typed business values (Long,
' Integer, Short, Double, Date, Boolean, Guid, String) and SQL literal text for building
' statements. The RecoToBus parsers sit at the centre: UiToBus and RecoToUi just call them, and
' the UiToSQL and RecoToSQL helpers chain a parser into a BusToSQL writer. Each parser turns
' missing, DBNull, blank or unparseable input into a default (0, "", Guid.Empty, DateTime's
' default) or, in the Nullable variants, into Nothing, rather than throwing. BusToSQL writers emit
' the unquoted word Null for a missing value unless a fallback value is given. Every member is
' Shared and no state is kept between calls.
Imports System.Text

Namespace Common.Bus

    ''' <summary>
    ''' Holds no fields, so calls can come in any order from any caller; culture-dependent steps
    ''' read the current culture at each call.
    ''' </summary>
    Public Class SBFormat

        ''' <summary>
        ''' UI text is parsed by the same routine as database record values, so blank input gives 0
        ''' and text like "12 kg" is reduced to its digits, as traced in RecoToBus_Long.
        ''' </summary>
        Public Shared Function UiToBus_Long(ByVal vValue As String) As Long
            Return RecoToBus_Long(vValue)
        End Function

        Public Shared Function UiToBus_Int(ByVal vValue As String) As Integer
            Return RecoToBus_Int(vValue)
        End Function

        Public Shared Function UiToBus_Guid(ByVal vValue As String) As Guid
            Return RecoToBus_Guid(vValue)
        End Function

        Public Shared Function UiToBus_Short(ByVal vValue As String) As Short
            Return RecoToBus_Short(vValue)
        End Function

        Public Shared Function UiToBus_Dbl(ByVal vValue As String) As Double
            Return RecoToBus_Dbl(vValue)
        End Function

        Public Shared Function UiToBus_Date(ByVal vValue As String) As DateTime
            Return RecoToBus_Date(vValue)
        End Function

        ''' <summary>
        ''' Text "1", "-1" or "true" in any letter case all give True, following the rules in
        ''' RecoToBus_TF.
        ''' </summary>
        Public Shared Function UiToBus_TF(ByVal vValue As String) As Boolean
            Return RecoToBus_TF(vValue)
        End Function

        Public Shared Function UiToBus_S(ByVal vValue As String) As String
            Return RecoToBus_S(vValue)
        End Function

        Public Shared Function UiToBus_NullableGuid(ByVal vValue As String) As Guid?
            ' Len returns an Integer that is used as a Boolean, so any non-zero trimmed length
            ' takes the parse branch; Trim turns Nothing into "", so Nothing also gives Nothing.
            ' Non-blank text that is not a GUID gives Guid.Empty, not Nothing.
            If Len(Trim(vValue)) Then
                Return RecoToBus_Guid(vValue)
            Else
                Return Nothing
            End If
        End Function

        Public Shared Function UiToBus_NullableDate(ByVal vValue As String) As Date?
            ' Blank or Nothing text gives Nothing, but non-blank text that does not parse still
            ' gives DateTime's default value, because RecoToBus_Date never returns Nothing as a
            ' Date?.
            If Len(Trim(vValue)) Then
                Return RecoToBus_Date(vValue)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Blank text becomes the SQL word Null; any other text becomes a quoted GUID string, which
        ''' for unparseable text is the quoted Guid.Empty.
        ''' </summary>
        Public Shared Function UiToSQL_Guid(ByVal vValue As String) As String
            Return BusToSQL_Guid(UiToBus_NullableGuid(vValue))
        End Function

        ''' <summary>
        ''' RecoToBus_S has already replaced null or empty input with "" before the quoting step, so
        ''' this path never passes Nothing on to BusToSQL_S.
        ''' </summary>
        Public Shared Function UiToSQL_S(ByVal vValue As String) As String
            Return BusToSQL_S(UiToBus_S(vValue))
        End Function

        Public Shared Function UiToSQL_Date(ByVal vValue As String, ByVal vReturnTime As Boolean, ByVal vDatabasetype As enuFormatDatabasetype) As String
            ' UiToBus_NullableDate gives Nothing for blank text, which BusToSQL_Date writes as
            ' Null. Unparseable non-blank text still gives Date's default value as a date literal.
            Return BusToSQL_Date(UiToBus_NullableDate(vValue), vReturnTime, vDatabasetype)
        End Function

        '****************************************************************************************
        '                      BusToUi
        '
        Public Shared Function BusToUi_Dbl(ByVal vValue As Double?, ByVal vDesimaaleja As Integer) As String
            ' Uses the defaults: a zero stays visible, trailing zero decimals are kept and digits
            ' are grouped with spaces.
            Return BusToUi_Dbl(vValue, vDesimaaleja, False, False, False)
        End Function

        Public Shared Function BusToUi_Dbl(ByVal vValue As Double?, ByVal vDesimaaleja As Integer, ByVal vTyhjatDesimaalitPois As Boolean) As String
            ' The third argument is passed on in the 5-argument overload's third position, which
            ' is the flag that blanks a zero result; the last two flags are off.
            Return BusToUi_Dbl(vValue, vDesimaaleja, vTyhjatDesimaalitPois, False, False)
        End Function

        ''' <summary>
        ''' Builds a custom format pattern for Microsoft.VisualBasic.Format step by step: integer
        ''' part, then a decimal part, then optional blanking of zero and dropping of an all-zero
        ''' fraction. Example: 1234.5 with 2 decimals and all flags off builds "# ### ### ##0.#0"
        ''' and shows 1 234.50, with the current culture's decimal separator. A null value always
        ''' gives "".
        ''' </summary>
        Public Shared Function BusToUi_Dbl(ByVal vValue As Double?, ByVal vDesimaaleja As Integer, ByVal vNaytaNollaTyhjana As Boolean, ByVal vTyhjatDesimaalitPois As Boolean, ByVal vFormatIlmanValeja As Boolean) As String

            Dim lvReturnValue As String
            Dim i As Integer
            Dim lvFormat As New StringBuilder

            If vValue.HasValue Then
                ' The pattern without spaces gives a plain digit run; the other places literal
                ' spaces between three-digit groups, so 1234567 shows as 1 234 567.
                If vFormatIlmanValeja Then
                    lvFormat.Append("#########0")  'ei erotusta
                Else
                    lvFormat.Append("# ### ### ##0")
                End If

                ' 999 means "show as many decimals as exist" and is handled separately; zero or
                ' negative counts add no fraction, so the value is rounded to a whole number.
                If vDesimaaleja <> 999 Then
                    If vDesimaaleja > 0 Then
                        lvFormat.Append(".")
                        ' Every position before the last is "#" and the last is "0"; for 3
                        ' decimals this appends ".##0". The final "0" makes the formatter show all
                        ' decimal positions up to it, so 2.5 with 3 decimals shows 2.500.
                        For i = 1 To vDesimaaleja
                            If i < vDesimaaleja Then
                                lvFormat.Append("#")
                            Else
                                lvFormat.Append("0")
                            End If
                        Next
                    End If
                Else
                    ' Up to ten optional decimals, so trailing zeros are dropped: 2.5 shows 2.5
                    ' and 2 shows 2 without a separator.
                    lvFormat.Append(".##########") 'Ei erotusta
                End If

                ' LTrim removes any leading spaces left in front of the digits by the spaced
                ' pattern. The "." in the pattern is the decimal placeholder, so the output uses
                ' the current culture's separator.
                lvReturnValue = LTrim(Microsoft.VisualBasic.Format(vValue, lvFormat.ToString))

                ' Tests the unrounded value, so 0.001 with 2 decimals is not blanked and still
                ' shows 0.00.
                If vNaytaNollaTyhjana AndAlso RecoToBus_Dbl(vValue) = 0 Then
                    lvReturnValue = ""
                End If

                ' The check for "" keeps a blanked zero blank. For a whole value such as 5 with 2
                ' decimals, the text 5.00 is replaced by 5, using the same grouping choice as
                ' above.
                If vTyhjatDesimaalitPois AndAlso lvReturnValue <> "" Then
                    If RecoToBus_Dbl(vValue) - Fix(RecoToBus_Dbl(vValue)) = 0 Then

                        If vFormatIlmanValeja Then
                            lvReturnValue = LTrim(Microsoft.VisualBasic.Format(vValue, "#########0"))
                        Else
                            lvReturnValue = LTrim(Microsoft.VisualBasic.Format(vValue, "# ### ### ##0"))
                        End If

                    End If
                End If

            Else
                lvReturnValue = ""
            End If
            Return lvReturnValue
        End Function

        Public Shared Function BusToUi_S(ByVal vValue As String) As String
            Dim lvRet As String = String.Empty
            ' Nothing gives "" instead of failing, so callers can pass an unset string straight to
            ' a text control.
            If Not IsNothing(vValue) Then lvRet = vValue.ToString
            Return lvRet
        End Function

        Public Shared Function BusToUi_Guid(ByVal vValue As Guid?) As String
            Dim lvRet As String = String.Empty
            If vValue.HasValue Then
                ' Nullable ToString gives the GUID's standard hyphenated form, which
                ' RecoToBus_Guid can parse back.
                lvRet = vValue.ToString
            Else
                lvRet = ""
            End If
            Return lvRet
        End Function

        Public Shared Function BusToUi_TF(ByVal vValue As Boolean?) As String
            Dim lvRet As String
            If vValue.HasValue Then
                ' Boolean.ToString always gives True or False whatever the culture, and
                ' RecoToBus_TF accepts that text back in any letter case.
                lvRet = vValue.Value.ToString
            Else
                lvRet = ""
            End If
            Return lvRet
        End Function

        Public Shared Function BusToUi_Date(ByVal vValue As Date?) As String
            ' The one-argument form always includes the time part.
            Return BusToUi_Date(vValue, True)
        End Function

        Public Shared Function BusToUi_Date(ByVal vValue As Date?, ByVal vReturnTime As Boolean) As String
            Dim lvRet As String
            If vValue.HasValue Then
                If vReturnTime Then
                    ' Both branches format with the current culture, so the same date shows
                    ' differently on machines with different regional settings.
                    lvRet = vValue.Value.ToString
                Else
                    lvRet = vValue.Value.ToShortDateString
                End If
            Else
                lvRet = ""
            End If
            Return lvRet
        End Function

        '****************************************************************************************
        '                      BusToSQL
        '
        Public Shared Function BusToSQL_Short(ByVal vValue As Short?) As String
            ' Passing Nothing as the fallback means a null value gives Null.
            Return BusToSQL_Short(vValue, Nothing)
        End Function

        Public Shared Function BusToSQL_Short(ByVal vValue As Short?, ByVal vUseThisValueIfNull As Short?) As String

            Dim lvString As String
            Dim lvReturnValue As String

            ' Nullness is decided by SBYle.YleOnkoArvoNull here, while the Long and Integer
            ' writers test HasValue. The "General number" named format writes the plain number
            ' without grouping.
            If SBYle.YleOnkoArvoNull(vValue) = False Then
                lvString = Microsoft.VisualBasic.Format(vValue, "General number")
                ' Normalises any comma to a period and strips spaces, so the literal does not
                ' depend on culture grouping or separator settings.
                lvReturnValue = lvString.Replace(",", ".")
                lvReturnValue = lvReturnValue.Replace(" ", "")
            Else
                If vUseThisValueIfNull.HasValue Then
                    ' The recursive call passes Nothing as its own fallback, so the fallback is
                    ' used at most once and recursion stops after one level.
                    lvReturnValue = BusToSQL_Short(vUseThisValueIfNull.Value, Nothing)
                Else
                    ' Written without quotes so that it reads as the SQL keyword rather than as
                    ' text.
                    lvReturnValue = "Null"
                End If
            End If
            Return lvReturnValue
        End Function

        Public Shared Function BusToSQL_Long(ByVal vValue As Long?) As String
            Return BusToSQL_Long(vValue, Nothing)
        End Function

        Public Shared Function BusToSQL_Long(ByVal vValue As Long?, ByVal vUseThisValueIfNull As Long?) As String

            Dim lvString As String
            Dim lvReturnValue As String

            ' Same steps as the Short writer, with the null test done by HasValue.
            If vValue.HasValue Then
                lvString = Microsoft.VisualBasic.Format(vValue, "General number")
                lvReturnValue = lvString.Replace(",", ".")
                lvReturnValue = lvReturnValue.Replace(" ", "")
            Else
                If vUseThisValueIfNull.HasValue Then
                    lvReturnValue = BusToSQL_Long(vUseThisValueIfNull.Value, Nothing)
                Else
                    lvReturnValue = "Null"
                End If
            End If
            Return lvReturnValue
        End Function

        Public Shared Function BusToSQL_Int(ByVal vValue As Integer?) As String
            Return BusToSQL_Int(vValue, Nothing)
        End Function

        Public Shared Function BusToSQL_Int(ByVal vValue As Integer?, ByVal vUseThisValueIfNull As Integer?) As String

            Dim lvString As String
            Dim lvReturnValue As String

            If vValue.HasValue Then
                ' Same conversion as the Long writer: plain number text with any comma turned into
                ' a period and spaces removed.
                lvString = Microsoft.VisualBasic.Format(vValue, "General number")
                lvReturnValue = lvString.Replace(",", ".")
                lvReturnValue = lvReturnValue.Replace(" ", "")
            Else
                If vUseThisValueIfNull.HasValue Then
                    lvReturnValue = BusToSQL_Int(vUseThisValueIfNull.Value, Nothing)
                Else
                    lvReturnValue = "Null"
                End If
            End If
            Return lvReturnValue
        End Function

        Public Shared Function BusToSQL_TF(ByVal vValue As Boolean?) As String
            ' Nothing for the enum argument becomes the enum's zero value, so this overload's
            ' output style is the member whose value is zero.
            Return BusToSQL_TF(vValue, Nothing, Nothing)
        End Function

        Public Shared Function BusToSQL_TF(ByVal vValue As Boolean?, ByVal vUseThisValueIfNull As Boolean?) As String
            ' Uses the style that writes True as -1 and False as 0.
            Return BusToSQL_TF(vValue, vUseThisValueIfNull, enuDBBooleanType.eniReturnSBDBBoolean)
        End Function

        Public Shared Function BusToSQL_TF(ByVal vValue As Boolean?, ByVal vUseThisValueIfNull As Boolean?, ByVal vReturnValue As enuDBBooleanType) As String

            Dim lvReturnValue As String = ""

            If vValue.HasValue Then
                If vValue = True Then
                    ' Three styles: -1/0, True/False, or 1/0. An enum value that matches no Case
                    ' leaves the result as "".
                    Select Case vReturnValue
                        Case enuDBBooleanType.eniReturnSBDBBoolean : lvReturnValue = "-1"
                        Case enuDBBooleanType.eniReturnTrueOrFalse : lvReturnValue = "True"
                        Case enuDBBooleanType.eniReturn1Or0 : lvReturnValue = "1"
                    End Select
                Else
                    Select Case vReturnValue
                        Case enuDBBooleanType.eniReturnSBDBBoolean, enuDBBooleanType.eniReturn1Or0 : lvReturnValue = "0"
                        Case enuDBBooleanType.eniReturnTrueOrFalse : lvReturnValue = "False"
                    End Select
                End If
            Else
                If vUseThisValueIfNull.HasValue Then
                    ' The fallback is written in the same style as a real value would be.
                    lvReturnValue = BusToSQL_TF(vUseThisValueIfNull.Value, Nothing, vReturnValue)
                Else
                    lvReturnValue = "Null"
                End If
            End If

            Return lvReturnValue

        End Function

        Public Shared Function BusToSQL_Guid(ByVal vValue As Guid?) As String
            Return BusToSQL_Guid(vValue, Nothing)
        End Function

        Public Shared Function BusToSQL_Guid(ByVal vValue As Guid?, ByVal vUseThisValueIfNull As Guid?) As String

            Dim lvReturnValue As String

            If vValue.HasValue Then
                ' The GUID text contains no single quotes, so BusToSQL_S only wraps it in quotes.
                lvReturnValue = BusToSQL_S(vValue.Value.ToString)
            Else
                If vUseThisValueIfNull.HasValue Then
                    lvReturnValue = BusToSQL_S(vUseThisValueIfNull.Value.ToString)
                Else
                    lvReturnValue = "Null"
                End If
            End If
            Return lvReturnValue
        End Function

        Public Shared Function BusToSQL_S(ByVal vValue As String) As String
            Return BusToSQL_S(vValue, Nothing)
        End Function

        ''' <summary>
        ''' Produces a quoted SQL string literal with each embedded single quote doubled, or a
        ''' fallback, or Null. What counts as null is decided by SBYle.YleOnkoArvoNull. Text with no
        ''' quotes is only wrapped.
        ''' </summary>
        Public Shared Function BusToSQL_S(ByVal vValue As String, ByVal vUseThisValueIfNull As String) As String

            Dim lvPointer, lvStop As Integer
            Dim lvReturnValue As String

            If SBYle.YleOnkoArvoNull(vValue) = False Then
                lvStop = Len(vValue)
                lvReturnValue = vValue

                ' Trace for it's: lvStop is 4 and the quote is found at position 3. The splice
                ' gives it''s, lvPointer becomes 5 and lvStop becomes 5. The next search from 5
                ' finds nothing, so the loop ends and the result is 'it''s'.
                If InStr(1, vValue, "'") Then
                    lvPointer = 1
                    Do While lvPointer <= lvStop
                        Dim lvQuoutePosition As Integer = InStr(lvPointer, lvReturnValue, "'")
                        If lvQuoutePosition <= 0 Then Exit Do
                        ' Left keeps the text up to and including the quote, one extra quote is
                        ' added, and Right takes the remaining lvStop minus position characters.
                        ' This is why lvStop has to follow the growing length.
                        lvReturnValue = Left(lvReturnValue, lvQuoutePosition) & "'" + Right(lvReturnValue, lvStop - lvQuoutePosition)
                        ' Moves past both the original and the inserted quote, so the quote just
                        ' added is not found again and doubled without end.
                        lvPointer = lvQuoutePosition + 2
                        lvQuoutePosition = 0
                        ' Keeps lvStop equal to the current length after each inserted character,
                        ' so later Right calls take the correct tail.
                        lvStop = lvStop + 1
                    Loop
                Else
                    lvReturnValue = vValue
                End If
                lvReturnValue = "'" & lvReturnValue & "'"
            Else
                ' The fallback goes through the same quoting; passing Nothing on stops recursion
                ' after one level.
                If IsNothing(vUseThisValueIfNull) = False Then
                    lvReturnValue = BusToSQL_S(vUseThisValueIfNull, Nothing)
                Else
                    lvReturnValue = "Null"
                End If
            End If
            Return lvReturnValue
        End Function

        Public Shared Function BusToSQL_Date(ByVal vValue As Date?, ByVal vReturnTime As Boolean, ByVal vDatabasetype As enuFormatDatabasetype) As String
            Return BusToSQL_Date(vValue, vReturnTime, vDatabasetype, Nothing)
        End Function

        ''' <summary>
        ''' Builds the date text from numeric parts as month/day/year, so the order does not depend
        ''' on the current culture, then wraps it for the target database.
        ''' </summary>
        Public Shared Function BusToSQL_Date(ByVal vValue As Date?, ByVal vReturnTime As Boolean, ByVal vDatabasetype As enuFormatDatabasetype, ByVal vUseThisValueIfNull As Date?) As String

            Dim lvMonth As String
            Dim lvDay As String
            Dim lvHour As String
            Dim lvMinute As String
            Dim lvSecond As String
            Dim lvYear As String
            Dim lvQuote As String
            Dim lvReturnValue As String

            If SBYle.YleOnkoArvoNull(vValue) = False Then
                ' A non-null Date? always counts as a date here, so the Null branch below is
                ' reached only if IsDate rejects the boxed value.
                If IsDate(vValue) Then
                    Dim lvDate As Date = vValue
                    lvMonth = DateAndTime.Month(lvDate)
                    lvDay = DateAndTime.Day(lvDate)
                    lvYear = DateAndTime.Year(lvDate)
                    ' Month and day are padded to two digits, so month 3 and day 7 give 03/07; the
                    ' year is appended as its plain number.
                    If Len(lvMonth) = 1 Then lvMonth = "0" & lvMonth
                    If Len(lvDay) = 1 Then lvDay = "0" & lvDay
                    lvYear = lvYear
                    lvReturnValue = lvMonth & "/" & lvDay & "/" & lvYear
                    If vReturnTime Then
                        lvHour = DateAndTime.Hour(lvDate)
                        lvMinute = DateAndTime.Minute(lvDate)
                        lvSecond = DateAndTime.Second(lvDate)
                        ' Time parts are not padded: hour 9, minute 5 and second 3 give 9:5:3.
                        lvReturnValue = lvReturnValue & " " & lvHour & ":" & lvMinute & ":" & lvSecond
                    End If
                    ' Access gets a #-delimited literal and SQL Server gets a CONVERT call; any
                    ' other database type returns the bare text with no quotes or wrapper.
                    Select Case vDatabasetype
                        Case enuFormatDatabasetype.eniAccess
                            lvQuote = "#"
                            lvReturnValue = lvQuote & lvReturnValue & lvQuote
                        Case enuFormatDatabasetype.eniSQLServer
                            ' Style 101 tells SQL Server to read the text as month/day/year, which
                            ' matches the order built above.
                            lvReturnValue = "CONVERT(DATETIME, '" & lvReturnValue & "', 101)"
                    End Select
                Else
                    lvReturnValue = "Null"
                End If
            Else
                If vUseThisValueIfNull.HasValue Then
                    ' The fallback date is formatted with the same time flag and database type.
                    lvReturnValue = BusToSQL_Date(vUseThisValueIfNull.Value, vReturnTime, vDatabasetype, Nothing)
                Else
                    lvReturnValue = "Null"
                End If
            End If
            Return lvReturnValue
        End Function

        '****************************************************************************************
        '                      RecoToUi
        '
        Public Shared Function RecoToUi_Guid(ByVal vValue As Object) As String
            ' Unreadable or null record values show as "" because the Nullable parser gives
            ' Nothing for them.
            Return BusToUi_Guid(RecoToBus_NullableGuid(vValue))
        End Function

        Public Shared Function RecoToUi_S(ByVal vValue As Object) As String
            ' Null, DBNull and empty values show as "".
            Return BusToUi_S(RecoToBus_S(vValue))
        End Function

        Public Shared Function RecoToUi_Date(ByVal vValue As Object) As String
            ' An empty or DBNull field gives Nothing and shows "", while an invalid non-empty
            ' field still shows the default date text.
            Return BusToUi_Date(RecoToBus_NullableDate(vValue))
        End Function

        '****************************************************************************************
        '                      RecoToBus
        '
        Public Shared Function RecoToBus_Long(ByVal vValue As Object) As Long
            ' Turns a record or UI value into a Long through four stages: null or blank gives 0,
            ' values SBUtils.IsNumeric accepts are converted directly, then Long.TryParse is
            ' tried, and last a character scan cleans the text. The scan drops the minus sign, so
            ' "-12 kg" gives 12.
            Dim lvIndex As Integer
            Dim lvReturnValue As Long
            Dim lvReturnString As StringBuilder = New StringBuilder
            Dim lvValue, lvSeparator As String
            Dim lvChar As Integer
            Dim lvSeparatorFirstOccurenceFound As Boolean
            Dim lvNewSeparator As Integer

            ' Or evaluates both tests, which is harmless because IsDBNull also accepts Nothing.
            If IsNothing(vValue) Or IsDBNull(vValue) Then
                lvReturnValue = 0
            Else
                If Len(Trim(vValue)) = 0 Then
                    lvReturnValue = 0
                Else
                    ' The assignment relies on Visual Basic's implicit conversion from Object to
                    ' Long.
                    If SBUtils.IsNumeric(vValue) Then
                        lvReturnValue = vValue
                    Else
                        ' TryParse uses the current culture and allows surrounding spaces and a
                        ' leading sign, so plain integer text returns here before the scan.
                        If Long.TryParse(RecoToBus_S(vValue), lvReturnValue) Then
                            Return lvReturnValue
                        End If

                        lvValue = BusToUi_S(vValue)
                        ' Read at each call, so the scan follows the current culture's decimal
                        ' separator.
                        lvSeparator = YLEPalautaWindowsErotin()

                        lvReturnString.Append("")

                        lvNewSeparator = SBUtils.Asc(lvSeparator)
                        lvSeparatorFirstOccurenceFound = False
                        ' Scans from right to left and builds the result by inserting at the
                        ' front. Digits are kept, the first comma, period or culture separator met
                        ' from the right becomes the culture separator, and all other characters
                        ' are dropped. With a comma separator, 1.234,50 € becomes 1234,50.
                        For lvIndex = Len(lvValue) To 1 Step -1
                            lvChar = SBUtils.Asc(Mid(lvValue, lvIndex, 1))
                            If lvChar >= 48 And lvChar <= 57 Then
                                lvChar = lvChar ' 0-9
                            Else
                                If lvSeparatorFirstOccurenceFound = False Then
                                    ' Only the rightmost separator survives; a thousands mark
                                    ' further left, such as the period in 1.234,50, is dropped.
                                    If lvChar = 44 Or lvChar = 46 Then ' ,
                                        lvChar = lvNewSeparator
                                        lvSeparatorFirstOccurenceFound = True
                                    ElseIf lvChar = lvNewSeparator Then '" . and , characters
                                        lvChar = lvChar
                                        lvSeparatorFirstOccurenceFound = True
                                    Else
                                        lvChar = 0
                                    End If
                                Else
                                    lvChar = 0
                                End If
                            End If
                            ' A character code of 0 marks a dropped character and is skipped.
                            If lvChar Then lvReturnString.Insert(0, CStr(SBUtils.Chr(lvChar)))
                        Next lvIndex

                        ' If nothing usable remains, for example text with no digits that the
                        ' check rejects, the result is 0; otherwise the cleaned text is converted
                        ' implicitly.
                        If SBUtils.IsNumeric(lvReturnString.ToString) Then
                            lvReturnValue = lvReturnString.ToString
                        Else
                            lvReturnValue = 0
                        End If
                    End If
                End If
            End If

            Return lvReturnValue
        End Function

        ''' <summary>
        ''' Same stages and scan as RecoToBus_Long, with Integer.TryParse and an Integer result.
        ''' </summary>
        Public Shared Function RecoToBus_Int(ByVal vValue As Object) As Integer
            Dim lvIndex As Integer
            Dim lvReturnValue As Integer
            Dim lvReturnString As StringBuilder = New StringBuilder
            Dim lvValue, lvSeparator As String
            Dim lvChar As Integer
            Dim lvSeparatorFirstOccurenceFound As Boolean
            Dim lvNewSeparator As Integer

            If IsNothing(vValue) Or IsDBNull(vValue) Then
                lvReturnValue = 0
            Else
                If Len(Trim(vValue)) = 0 Then
                    lvReturnValue = 0
                Else
                    If SBUtils.IsNumeric(vValue) Then
                        lvReturnValue = vValue
                    Else
                        ' Plain integer text in the current culture returns here without the
                        ' character scan.
                        If Integer.TryParse(RecoToBus_S(vValue), lvReturnValue) Then
                            Return lvReturnValue
                        End If

                        lvValue = BusToUi_S(vValue)
                        lvSeparator = YLEPalautaWindowsErotin()

                        lvReturnString.Append("")

                        lvNewSeparator = SBUtils.Asc(lvSeparator)
                        lvSeparatorFirstOccurenceFound = False
                        For lvIndex = Len(lvValue) To 1 Step -1
                            lvChar = SBUtils.Asc(Mid(lvValue, lvIndex, 1))
                            If lvChar >= 48 And lvChar <= 57 Then
                                lvChar = lvChar ' 0-9
                            Else
                                If lvSeparatorFirstOccurenceFound = False Then
                                    If lvChar = 44 Or lvChar = 46 Then ' ,
                                        lvChar = lvNewSeparator
                                        lvSeparatorFirstOccurenceFound = True
                                    ElseIf lvChar = lvNewSeparator Then '" . and , characters
                                        lvChar = lvChar
                                        lvSeparatorFirstOccurenceFound = True
                                    Else
                                        lvChar = 0
                                    End If
                                Else
                                    lvChar = 0
                                End If
                            End If
                            If lvChar Then lvReturnString.Insert(0, CStr(SBUtils.Chr(lvChar)))
                        Next lvIndex

                        If SBUtils.IsNumeric(lvReturnString.ToString) Then
                            lvReturnValue = lvReturnString.ToString
                        Else
                            lvReturnValue = 0
                        End If
                    End If
                End If
            End If
            Return lvReturnValue
        End Function

        ''' <summary>
        ''' Same stages as RecoToBus_Long, except that the scan can keep a minus sign and the final
        ''' conversion uses CDbl.
        ''' </summary>
        Public Shared Function RecoToBus_Dbl(ByVal vValue As Object) As System.Double
            Dim lvIndex As Integer
            Dim lvReturnValue As Double
            Dim lvReturnString As StringBuilder = New StringBuilder
            Dim lvValue, lvSeparator As String
            Dim lvChar As Integer
            Dim lvSeparatorFirstOccurenceFound As Boolean
            Dim lvNewSeparator As Integer

            If IsNothing(vValue) Or IsDBNull(vValue) Then
                lvReturnValue = 0
            Else
                If Len(Trim(vValue)) = 0 Then
                    lvReturnValue = 0
                Else
                    If SBUtils.IsNumeric(vValue) Then
                        lvReturnValue = vValue
                    Else
                        ' Double.TryParse uses the current culture and accepts decimals, grouping
                        ' marks and exponents, so most ordinary number text returns here.
                        If Double.TryParse(BusToUi_S(vValue), lvReturnValue) Then
                            Return lvReturnValue
                        End If

                        lvValue = BusToUi_S(vValue)
                        lvSeparator = YLEPalautaWindowsErotin()

                        lvReturnString.Append("")

                        lvNewSeparator = SBUtils.Asc(lvSeparator)
                        lvSeparatorFirstOccurenceFound = False
                        For lvIndex = Len(lvValue) To 1 Step -1
                            lvChar = SBUtils.Asc(Mid(lvValue, lvIndex, 1))
                            If lvChar >= 48 And lvChar <= 57 Then
                                lvChar = lvChar ' 0-9
                            Else
                                If lvSeparatorFirstOccurenceFound = False Then
                                    If lvChar = 44 Or lvChar = 46 Then ' ,
                                        lvChar = lvNewSeparator
                                        lvSeparatorFirstOccurenceFound = True
                                    ElseIf lvChar = lvNewSeparator Then '" . and , characters
                                        lvChar = lvChar
                                        lvSeparatorFirstOccurenceFound = True
                                    Else
                                        lvChar = 0
                                    End If
                                Else
                                    ' A minus is kept only once a separator has been met to its
                                    ' right. With a comma culture, -12,5 kg gives -12,5, but -12
                                    ' kg gives 12 because no separator was found before the minus.
                                    If lvChar = SBUtils.Asc("-") Then
                                        lvChar = lvChar
                                    Else
                                        lvChar = 0
                                    End If
                                End If
                            End If
                            If lvChar Then lvReturnString.Insert(0, CStr(SBUtils.Chr(lvChar)))
                        Next lvIndex

                        If SBUtils.IsNumeric(lvReturnString.ToString) Then
                            ' CDbl reads the cleaned text with the current culture's separator,
                            ' which is the separator the scan wrote.
                            lvReturnValue = CDbl(lvReturnString.ToString)
                        Else
                            lvReturnValue = 0
                        End If
                    End If
                End If
            End If
            Return lvReturnValue
        End Function

        ''' <summary>
        ''' Same stages and scan as RecoToBus_Long, with a Short result; here the text is taken with
        ''' vValue.ToString.
        ''' </summary>
        Public Shared Function RecoToBus_Short(ByVal vValue As Object) As Short
            Dim lvIndex As Integer
            Dim lvReturnValue As Short
            Dim lvReturnString As StringBuilder = New StringBuilder
            Dim lvValue, lvSeparator As String
            Dim lvChar As Integer
            Dim lvSeparatorFirstOccurenceFound As Boolean
            Dim lvNewSeparator As Integer

            If IsNothing(vValue) Or IsDBNull(vValue) Then
                lvReturnValue = 0
            Else
                If Len(Trim(vValue.ToString)) = 0 Then
                    lvReturnValue = 0
                Else
                    If SBUtils.IsNumeric(vValue) Then
                        lvReturnValue = vValue
                    Else
                        ' Plain integer text in the current culture returns here without the
                        ' character scan.
                        If Short.TryParse(RecoToBus_S(vValue), lvReturnValue) Then
                            Return lvReturnValue
                        End If

                        lvValue = BusToUi_S(vValue.ToString)
                        lvSeparator = YLEPalautaWindowsErotin()

                        lvReturnString.Append("")

                        lvNewSeparator = SBUtils.Asc(lvSeparator)
                        lvSeparatorFirstOccurenceFound = False
                        For lvIndex = Len(lvValue) To 1 Step -1
                            lvChar = SBUtils.Asc(Mid(lvValue, lvIndex, 1))
                            If lvChar >= 48 And lvChar <= 57 Then
                                lvChar = lvChar ' 0-9
                            Else
                                If lvSeparatorFirstOccurenceFound = False Then
                                    If lvChar = 44 Or lvChar = 46 Then ' ,
                                        lvChar = lvNewSeparator
                                        lvSeparatorFirstOccurenceFound = True
                                    ElseIf lvChar = lvNewSeparator Then '" . and , characters
                                        lvChar = lvChar
                                        lvSeparatorFirstOccurenceFound = True
                                    Else
                                        lvChar = 0
                                    End If
                                Else
                                    lvChar = 0
                                End If
                            End If
                            If lvChar Then lvReturnString.Insert(0, CStr(SBUtils.Chr(lvChar)))
                        Next lvIndex

                        If SBUtils.IsNumeric(lvReturnString.ToString) Then
                            lvReturnValue = lvReturnString.ToString
                        Else
                            lvReturnValue = 0
                        End If
                    End If
                End If
            End If

            Return lvReturnValue

        End Function

        ''' <summary>
        ''' Returns DateTime's default value (DateTime.MinValue) for anything IsDate rejects or
        ''' TryParse cannot read, including Nothing, so callers cannot tell a missing date from that
        ''' value.
        ''' </summary>
        Public Shared Function RecoToBus_Date(ByVal vValue As Object) As DateTime
            Dim lvReturnValue As DateTime

            If IsDate(vValue) = True Then
                ' The value is turned into text and parsed again with the current culture, so a
                ' Date input comes back through its own culture text.
                If DateTime.TryParse(vValue.ToString, lvReturnValue) Then
                    Return lvReturnValue
                Else
                    lvReturnValue = Nothing
                End If
            Else
                lvReturnValue = Nothing
            End If
            Return lvReturnValue

        End Function

        ''' <summary>
        ''' Any value that RecoToBus_Int reads as non-zero, such as 1 or -1, gives True. Otherwise
        ''' only text equal to TRUE, ignoring letter case, gives True.
        ''' </summary>
        Public Shared Function RecoToBus_TF(ByVal vValue As Object) As Boolean
            Dim lvReturnValue As Boolean

            ' Comparing an Integer with False turns False into 0, so this branch is taken when
            ' RecoToBus_Int gives 0.
            If RecoToBus_Int(vValue) = False Then
                If UCase(Convert.ToString(vValue)) = "TRUE" Then
                    lvReturnValue = True
                Else
                    lvReturnValue = False
                End If
            Else
                lvReturnValue = True
            End If
            Return lvReturnValue
        End Function

        Public Shared Function RecoToBus_S(ByVal vValue As Object) As System.String
            Return RecoToBus_S(vValue, False)
        End Function

        ''' <summary>
        ''' With the second argument True, Nothing is passed through as Nothing. Otherwise whatever
        ''' SBYle.YLEOnkoArvoTyhjaTaiNull reports as empty or null becomes "", and any other value
        ''' is converted to String implicitly.
        ''' </summary>
        Public Shared Function RecoToBus_S(ByVal vValue As Object, ByVal vReturnNothing As Boolean) As System.String
            Dim lvReturnValue As String

            If IsNothing(vValue) And vReturnNothing Then
                lvReturnValue = Nothing
            Else
                If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
                    lvReturnValue = ""
                Else
                    lvReturnValue = vValue
                End If
            End If
            Return lvReturnValue
        End Function

        ''' <summary>
        ''' Byte arrays and text are both accepted; input that is null, DBNull or cannot be turned
        ''' into a GUID gives Guid.Empty.
        ''' </summary>
        Public Shared Function RecoToBus_Guid(ByVal vValue As Object) As Guid
            Dim lvReturnValue As Guid

            If IsNothing(vValue) Or IsDBNull(vValue) Then
                lvReturnValue = Guid.Empty
            Else
                Try
                    ' The Guid byte-array constructor needs exactly 16 bytes; any other length
                    ' throws and is caught below.
                    If TypeOf vValue Is Byte() Then
                        lvReturnValue = New Guid(CType(vValue, Byte()))
                    Else
                        ' Text must be in one of the standard GUID text formats, or the
                        ' constructor throws.
                        lvReturnValue = New Guid(vValue.ToString)
                    End If
                Catch ex As Exception
                    lvReturnValue = Guid.Empty
                End Try
            End If

            Return lvReturnValue
        End Function

        ''' <summary>
        ''' Same parsing as RecoToBus_Guid, but gives Nothing instead of Guid.Empty, so callers can
        ''' tell a missing GUID from an empty one.
        ''' </summary>
        Public Shared Function RecoToBus_NullableGuid(ByVal vValue As Object) As Guid?
            Dim lvReturnValue As Guid?

            If IsNothing(vValue) Or IsDBNull(vValue) Then
                lvReturnValue = Nothing
            Else
                Try
                    If TypeOf vValue Is Byte() Then
                        lvReturnValue = New Guid(CType(vValue, Byte()))
                    Else
                        lvReturnValue = New Guid(vValue.ToString)
                    End If
                Catch ex As Exception
                    lvReturnValue = Nothing
                End Try
            End If

            Return lvReturnValue
        End Function

        ''' <summary>
        ''' Only what the helper reports as empty or null becomes Nothing; an invalid non-empty
        ''' value still gives DateTime's default value.
        ''' </summary>
        Public Shared Function RecoToBus_NullableDate(ByVal vValue As Object) As Date?
            Dim lvReturnValue As Date?
            If SBYle.YLEOnkoArvoTyhjaTaiNull(vValue) Then
                lvReturnValue = Nothing
            Else
                lvReturnValue = RecoToBus_Date(vValue)
            End If
            Return lvReturnValue
        End Function

        '****************************************************************************************
        '                      RecoToSQL
        '
        Public Shared Function RecoToSQL_S(ByVal vValue As Object) As String
            ' Passes True so a Nothing value reaches BusToSQL_S as Nothing instead of "" first.
            Return BusToSQL_S(RecoToBus_S(vValue, True))
        End Function

        Public Shared Function RecoToSQL_Guid(ByVal vValue As Object) As String
            ' Null, DBNull and unparseable values all become the SQL word Null.
            Return BusToSQL_Guid(RecoToBus_NullableGuid(vValue))
        End Function

        Public Shared Function RecoToSQL_Date(ByVal vValue As Object, ByVal vReturnTime As Boolean, ByVal vDatabasetype As enuFormatDatabasetype) As String
            ' Empty or null record values become Null; other values are written as date literals,
            ' unparseable ones as DateTime's default value.
            Return BusToSQL_Date(RecoToBus_NullableDate(vValue), vReturnTime, vDatabasetype)
        End Function

        Public Shared Function YLEPalautaWindowsErotin() As String
            ' Formats 1.2 in the current culture and takes the character after the 1, which is the
            ' culture's decimal separator, for example "." or ",".
            Return (1.2).ToString.Substring(1, 1)
        End Function

        ''' <summary>
        ''' Rounds to vLength decimal places. Negative values round to tens, hundreds and so on, and
        ''' 999 leaves the number unchanged, matching the 999 meaning in BusToUi_Dbl.
        ''' </summary>
        Public Shared Function SBRound(ByVal vNumber As Double, ByVal vLength As Integer) As System.Double

            Const cnInCaseZerosNeeded As Short = 999

            Dim lvROUND As System.Double

            If vLength <> cnInCaseZerosNeeded Then
                If vLength > -1 Then
                    ' Math.Round without a MidpointRounding argument rounds halves to the even
                    ' digit, so 2.5 with 0 places gives 2; more than 15 places makes it throw.
                    lvROUND = Math.Round(vNumber, vLength)
                Else
                    ' Example: 1234 with -2 divides by 100 to 12.34, rounds to 12 and multiplies
                    ' back to 1200.
                    lvROUND = Math.Round(vNumber / (Math.Pow(10, Math.Abs(vLength))), 0) * Math.Pow(10, Math.Abs(vLength))
                End If
            Else
                lvROUND = vNumber
            End If
            Return lvROUND
        End Function

        ''' <summary>
        ''' Rounds first and then formats, so the zero-blanking test sees the rounded value: 0.004
        ''' with 2 places becomes 0 and shows as "" when blanking is on.
        ''' </summary>
        Public Shared Function SBRound_ToUi(ByVal vNumber As Double, ByVal vLength As Integer, ByVal vShowZeroAsEmpty As Boolean) As String

            Dim lvRoundedBusValue As Double
            Dim lvUiValue As String

            Const cnInCaseZerosNeeded As Short = 999

            lvRoundedBusValue = SBRound(vNumber, vLength)

            If vLength <> cnInCaseZerosNeeded Then
                Dim lvLength As Short
                ' A negative length has already rounded to tens or more, so the display uses no
                ' decimals: 1234 with -2 shows 1 200.
                If vLength >= 0 Then
                    lvLength = vLength
                Else
                    lvLength = 0
                End If
                ' The three-argument overload passes the show-zero-as-empty flag on as
                ' BusToUi_Dbl's zero-blanking flag.
                lvUiValue = BusToUi_Dbl(lvRoundedBusValue, lvLength, vShowZeroAsEmpty)
            Else
                ' With 999 the number keeps all its digits and is shown by Double.ToString in the
                ' current culture, with no grouping spaces.
                lvUiValue = lvRoundedBusValue.ToString
                If vShowZeroAsEmpty AndAlso RecoToBus_Dbl(lvRoundedBusValue) = 0 Then
                    lvUiValue = ""
                End If
            End If

            Return lvUiValue

        End Function

    End Class

End Namespace
