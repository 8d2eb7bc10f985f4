Imports System.Globalization

Namespace Common.Bus
Public Class SBDate

    ''' <summary>
    ''' Is time inside of time period.
    ''' This method can also handle time periods over midnight.
    ''' Example: start time 22:00 (10 PM) and end time 4:00 (4 AM). Check if time 01:00 (1 AM) inside of time period.
    ''' </summary>
    ''' <param name="vTime">TimeSpan, Time to check</param>
    ''' <param name="vStartTime">TimeSpan, Start of time period</param>
    ''' <param name="vEndTime">TimeSpan, End of time period</param>
    ''' <returns>Boolean, True time is inside of PRE time period otherwise False</returns>
    ''' <remarks></remarks>
    Friend Shared Function Is24TimeInArea(ByVal vTime As TimeSpan, ByVal vStartTime As TimeSpan, ByVal vEndTime As TimeSpan) As Boolean
        If vStartTime <= vEndTime = True Then
            If vTime >= vStartTime And vTime <= vEndTime = True Then
                Return True
            Else
                Return False
            End If
        Else
            ' Check if time is over midnight
            If vTime >= vStartTime And vTime < New TimeSpan(1, 0, 0, 0) Or _
                vTime >= New TimeSpan(0, 0, 0) And vTime <= vEndTime = True Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Friend Shared Function GetDateWithoutTime(ByVal vDate As DateTime) As DateTime
        Return New DateTime(vDate.Year, vDate.Month, vDate.Day)
    End Function

    ''' <summary>
    ''' Get Iso8601 Week of year
    ''' </summary>
    ''' <param name="vDate">DateTime, Date</param>
    ''' <param name="vYear">Integer, Year of Iso8601 Week</param>
    ''' <returns>Integer, Iso8601 Week</returns>
    ''' <remarks></remarks>
    Public Shared Function GetIso8601WeekOfYear(ByVal vDate As DateTime, ByRef vYear As Integer) As SBFunctionResult(Of Integer)
        Dim loCalendar As Calendar = CultureInfo.InvariantCulture.Calendar
        Dim loResult As New SBFunctionResult(Of Integer)
        Dim loDay As DayOfWeek

        ' Get weekday
        loDay = loCalendar.GetDayOfWeek(vDate)

        Try
            ' Move date three days forward if weekday is Monday, Tuesday or Wednesday
            If CType(loDay, Integer) >= 1 And CType(loDay, Integer) <= 3 = True Then
                vDate = vDate.AddDays(3)
            End If

            ' Return Year and Week of year
            vYear = vDate.Year
            loResult.ReturnValue = loCalendar.GetWeekOfYear(vDate, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)

            ' If Week 52 or 53 is the first week of the year then it belongs to the year before
            If loResult.ReturnValue >= 52 And vDate.Month < 12 = True Then
                vYear -= 1
            End If
        Catch ex As Exception
            loResult.SBErr.SetError(ex)
        End Try
        Return loResult
    End Function

    Public Shared Function FirstDayInMonth(ByVal vYear As Integer, ByVal vMonth As Integer) As DateTime
        Return New DateTime(vYear, vMonth, 1)
    End Function

    Public Shared Function LastDayInMonth(ByVal vYear As Integer, ByVal vMonth As Integer) As DateTime
        Return New DateTime(vYear, vMonth, DateTime.DaysInMonth(vYear, vMonth))
    End Function

    Public Shared Function getMonthName(ByVal vDate As DateTime, ByVal vCultureInfo As System.Globalization.CultureInfo) As String
        Return vCultureInfo.DateTimeFormat.MonthNames(vDate.Month - 1)
    End Function

    Public Shared Function getDayName(ByVal vDate As DateTime, ByVal vCultureInfo As System.Globalization.CultureInfo) As String
        Return vCultureInfo.DateTimeFormat.DayNames(vDate.DayOfWeek)
    End Function
End Class
End Namespace
