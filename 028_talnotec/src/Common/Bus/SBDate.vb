Imports System.Data.OleDb
Imports System.Globalization

Namespace Common.Bus


    ''' <summary>
    ''' Conversions between DateTime/TimeSpan and fixed-width digit strings, plus week and month
    ''' boundary helpers.
    ''' </summary>
    Public Class SBDate
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the length of a SortableHoursMinutes string.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function SBSHHMMLength() As Integer

            ' Three hour digits followed by two minute digits, e.g. "00830" is 8 hours 30 minutes.
            Return 5

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Converts a SortableHoursMinuntes string to TimeSpan.
        ''' </summary>
        ''' <param name="vSHHMM"></param>
        ''' <param name="vDefaultValue"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function ConvertSHHMMToTimeSpan(ByVal vSHHMM As String, ByVal vDefaultValue As TimeSpan) As TimeSpan

            Dim lcTimeSpan As TimeSpan = Nothing

            ' The input is not trimmed, and any length other than 5 returns vDefaultValue.
            If vSHHMM.Length = SBSHHMMLength() Then

                ' Characters 0-2 are hours and 3-4 are minutes. TimeSpan normalises minutes above
                ' 59, e.g. "00175" becomes 2:15.
                lcTimeSpan = New TimeSpan(SBFormat.UiToBus_Int(vSHHMM.Substring(0, 3)), SBFormat.UiToBus_Int(vSHHMM.Substring(3, 2)), 0)

            Else

                lcTimeSpan = vDefaultValue

            End If


            Return lcTimeSpan

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Converts a TimeSpan to SortableHoursMinutes string.
        ''' </summary>
        ''' <param name="vTimeSpan"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function ConvertTimeSpanToSHHMM(ByVal vTimeSpan As TimeSpan) As String

            Dim lcRV As String = Nothing

            ' Whole hours are the total hours of the span. For example, 1 day 2 h 30 min gives
            ' "02630".
            lcRV = CInt(Math.Truncate(vTimeSpan.TotalHours)).ToString.PadLeft(3, "0")
            lcRV += vTimeSpan.Minutes.ToString.PadLeft(2, "0")

            Return lcRV

        End Function
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Converts a DateTime value to Talnotec database DateTime format YYYYMMDD.
        ''' </summary>
        ''' <param name="vDateTime"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function ConvertDateToSBStringDate(ByVal vDateTime As DateTime) As String

            Dim lcRV As String = Nothing

            ' Fixed width (year 4, month 2, day 2), so plain string comparison orders these values
            ' chronologically.
            lcRV = vDateTime.Year.ToString.PadLeft(4, "0")
            lcRV += vDateTime.Month.ToString.PadLeft(2, "0")
            lcRV += vDateTime.Day.ToString.PadLeft(2, "0")

            Return lcRV

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Converts a Talnotec database DateTime formatted string YYYYMMDD to DateTime value.
        ''' </summary>
        ''' <param name="vDateTimeString"></param>
        ''' <returns></returns>
        ''' <remarks> </remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function ConvertSBStringDateToDate(ByVal vDateTimeString As String) As DateTime?


            ' The length test uses the trimmed string, but Mid reads the untrimmed one. Only the
            ' first 8 characters are used, so a 14-character date-time string yields its date
            ' part. Shorter input returns a null DateTime?.
            If Len(Trim(vDateTimeString)) >= SBStringDateLength() Then

                Return New DateTime(SBFormat.UiToBus_Int(Mid(vDateTimeString, 1, 4)), _
                                    SBFormat.UiToBus_Int(Mid(vDateTimeString, 5, 2)), _
                                    SBFormat.UiToBus_Int(Mid(vDateTimeString, 7, 2)))
            Else

                Return Nothing


            End If

        End Function
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the length of a string presentation of a date aux in the Talnotec database: YYYYMMDD.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function SBStringDateLength() As Integer

            Return 8

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the first date of the week of the given date. 
        ''' Dates are in local format.
        ''' </summary>
        ''' <param name="vDate"></param>
        ''' <param name="vWeekStartDay">Matching .NET standard Day of Week values</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function GetFirstDateOfWeek(ByVal vDate As DateTime, ByVal vWeekStartDay As DayOfWeek) As DateTime

            Dim lcDay As Integer

            ' When the start day is not after the date's day, the date moves back by the
            ' difference, e.g. start Monday (1), date Thursday (4) gives -3.
            If vWeekStartDay <= vDate.DayOfWeek Then
                lcDay = vWeekStartDay - vDate.DayOfWeek
            Else
                lcDay = vWeekStartDay - vDate.DayOfWeek - 7
            End If

            ' DateAdd keeps the time of day of vDate.
            Return DateAdd("d", lcDay, vDate)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Converts a DateTime value to Talnotec's DateTime format YYYYMMDDHHMMSS.
        ''' </summary>
        ''' <param name="vDateTime"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function ConvertDateTimeToSBStringDateTime(ByVal vDateTime As DateTime) As String

            Dim lcRV As String = Nothing

            ' 14 characters on a 24-hour clock. Milliseconds are dropped, so a round trip loses
            ' them.
            lcRV = vDateTime.Year.ToString.PadLeft(4, "0")
            lcRV += vDateTime.Month.ToString.PadLeft(2, "0")
            lcRV += vDateTime.Day.ToString.PadLeft(2, "0")
            lcRV += vDateTime.Hour.ToString.PadLeft(2, "0")
            lcRV += vDateTime.Minute.ToString.PadLeft(2, "0")
            lcRV += vDateTime.Second.ToString.PadLeft(2, "0")


            Return lcRV

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Converts a Talnotec's DateTime formatted string YYYYMMDDHHMMSS to DateTime value.
        ''' </summary>
        ''' <param name="vDateTimeString"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function ConvertSBStringDateTimeToDateTime(ByVal vDateTimeString As String) As DateTime?

            ' Only the first 14 characters are read, and Mid is 1-based.
            If Len(Trim(vDateTimeString)) >= SBStringDateTimeLength() Then

                Return New DateTime(SBFormat.UiToBus_Int(Mid(vDateTimeString, 1, 4)), _
                                    SBFormat.UiToBus_Int(Mid(vDateTimeString, 5, 2)), _
                                    SBFormat.UiToBus_Int(Mid(vDateTimeString, 7, 2)), _
                                    SBFormat.UiToBus_Int(Mid(vDateTimeString, 9, 2)), _
                                    SBFormat.UiToBus_Int(Mid(vDateTimeString, 11, 2)), _
                                    SBFormat.UiToBus_Int(Mid(vDateTimeString, 13, 2)))
            Else

                Return Nothing

            End If

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the length of a Talnotec's string presentation of DateTime: YYYYMMDDHHMMSS.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function SBStringDateTimeLength() As Integer

            Return 14

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns true if the time is in time area, in 24 hour clock format.
        ''' </summary>
        ''' <param name="vTime"></param>
        ''' <param name="vStartTime"></param>
        ''' <param name="vEndTime"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' Compares time values, does not support seconds.
        ''' </remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function Is24TimeInArea(ByVal vTime As TimeSpan, ByVal vStartTime As TimeSpan, ByVal vEndTime As TimeSpan) As Boolean

            ' An inclusive range when start <= end. Otherwise the window wraps past midnight, e.g.
            ' 22:00 to 06:00 contains both 23:30 and 05:00.
            If vStartTime <= vEndTime Then

                If vTime >= vStartTime And vTime <= vEndTime Then

                    Return True

                Else

                    Return False

                End If

            Else

                ' VB And binds tighter than Or, so this reads as (start to midnight) Or (00:00 to
                ' end).
                If vTime >= vStartTime And vTime < New TimeSpan(1, 0, 0, 0) Or vTime >= New TimeSpan(0, 0, 0) And vTime <= vEndTime Then

                    Return True

                Else

                    Return False

                End If

            End If


        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the date of the given date's time to 0:00:00.000.
        ''' </summary>
        ''' <param name="vDate"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function GetDateWithoutTime(ByVal vDate As DateTime) As DateTime

            ' Drops the time part. The result's Kind is Unspecified whatever vDate's Kind was.
            Return New DateTime(vDate.Year, vDate.Month, vDate.Day)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Get ISO 8601 week of year.
        ''' </summary>
        ''' <param name="vDate"></param>
        ''' <param name="vYear">ISO year containing the date. The date can be later in a year than the first week of the year.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function GetIso8601WeekOfYear(ByVal vDate As DateTime, ByRef vYear As Integer) As SBFunctionResult(Of Integer)

            ' The invariant calendar makes the result independent of the current culture.
            Dim lo_ci As CultureInfo = CultureInfo.InvariantCulture
            Dim lcRV As New SBFunctionResult(Of Integer)
            Dim lodow As DayOfWeek = lo_ci.Calendar.GetDayOfWeek(vDate)

            Try

                ' Moving Monday to Wednesday forward 3 days lands on Thursday to Saturday of the
                ' same ISO week. With Thursday to Sunday, FirstFourDayWeek then gives the ISO
                ' number, which it alone does not do at year ends.
                If lodow >= DayOfWeek.Monday And lodow <= DayOfWeek.Wednesday Then

                    vDate = vDate.AddDays(3)

                End If

                ' The year is taken from the shifted date, so a late-December date whose week is
                ' week 1 reports the following year.
                vYear = vDate.Year
                lcRV.ReturnValue = lo_ci.Calendar.GetWeekOfYear(vDate, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)

                ' Week 52 or 53 outside December means an early-January date that belongs to the
                ' last week of the previous year.
                If lcRV.ReturnValue >= 52 And vDate.Month < 12 Then

                    vYear = vYear - 1

                End If

            Catch ex As Exception

                ' Exceptions are stored in the result's SBErr rather than thrown. vYear may
                ' already have been changed.
                lcRV.SBErr.SetError(ex)
            End Try

            Return lcRV

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the date of the first day in the given year and month.
        ''' </summary>
        ''' <param name="vYear"></param>
        ''' <param name="vMonth"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function FirstDayInMonth(ByVal vYear As Integer, ByVal vMonth As Integer) As DateTime

            Return New DateTime(vYear, vMonth, 1)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the date of the last day in the given year and month.
        ''' </summary>
        ''' <param name="vYear"></param>
        ''' <param name="vMonth"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function LastDayInMonth(ByVal vYear As Integer, ByVal vMonth As Integer) As DateTime

            ' DaysInMonth accounts for leap years: month 2 gives 29 in a leap year and 28
            ' otherwise.
            Return New DateTime(vYear, vMonth, DateTime.DaysInMonth(vYear, vMonth))

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the date of the last day in the given year and month with time fields are set to max.
        ''' </summary>
        ''' <param name="vYear"></param>
        ''' <param name="vMonth"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function LastDayInMonthWithMaxTime(ByVal vYear As Integer, ByVal vMonth As Integer) As DateTime

            ' This is the last millisecond, not the last tick. A value later than .999 on that day
            ' compares greater.
            Return New DateTime(vYear, vMonth, DateTime.DaysInMonth(vYear, vMonth), 23, 59, 59, 999)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the name of the month of the given date.
        ''' </summary>
        ''' <param name="vDate"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function getMonthName(ByVal vDate As Date, ByVal vCultureInfo As System.Globalization.CultureInfo) As String

            ' MonthNames is zero-based and has 13 entries, so month 1 maps to index 0.
            Return vCultureInfo.DateTimeFormat.MonthNames(vDate.Month - 1)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <summary>
        ''' Returns the name of the day of week of given date.
        ''' </summary>
        ''' <param name="vDate"></param>
        ''' <param name="vCultureInfo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' --------------------------------------------------------------------------------
        ''' 
        Public Shared Function getDayName(ByVal vDate As Date, ByVal vCultureInfo As System.Globalization.CultureInfo) As String

            ' DayNames is indexed by DayOfWeek, where Sunday is 0.
            Return vCultureInfo.DateTimeFormat.DayNames(vDate.DayOfWeek)

        End Function


    End Class
End Namespace
