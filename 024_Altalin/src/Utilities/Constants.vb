' Shared read-only settings for Finnish culture and week numbering: weeks begin on Monday, and
' week 1 is the first week with at least four days in the new year.
Namespace Utilities

Public Class Constants

    Private Sub New()

    End Sub

    Public Shared ReadOnly Property CultureInfo() As System.Globalization.CultureInfo
        Get

            ' Each access builds a new CultureInfo, so callers never share one instance.
            Return New System.Globalization.CultureInfo("fi-FI")
        End Get
    End Property
    Public Shared ReadOnly Property FirstDayOfWeek() As Microsoft.VisualBasic.FirstDayOfWeek
        Get
            Return Microsoft.VisualBasic.FirstDayOfWeek.Monday
        End Get
    End Property

    Public Shared ReadOnly Property CalendarWeekRule() As System.Globalization.CalendarWeekRule
        Get
            Return System.Globalization.CalendarWeekRule.FirstFourDayWeek
        End Get
    End Property
End Class
End Namespace
