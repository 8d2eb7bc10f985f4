Imports System.Globalization
Imports System.Windows.Data

Namespace Global.Talnotec.Silverlight.ui
    ''' <summary>
    ''' Shows a UTC date/time as local time, and turns an edited local time back to UTC.
    ''' </summary>
    Public Class DateTimeUtcToLocalValueConverter
        Implements IValueConverter

        ''' <summary>
        ''' Any DateTime is relabelled as UTC whatever Kind it already carries, then shifted to the
        ''' machine's local zone; for example, 12:00 on a UTC+2 machine shows as 14:00. Values that
        ''' are not DateTime, Nothing included, pass through unchanged.
        ''' </summary>
        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            If TypeOf value Is DateTime Then
                Return DateTime.SpecifyKind(DirectCast(value, DateTime), DateTimeKind.Utc).ToLocalTime()
            End If
            Return value
        End Function

        ''' <summary>
        ''' This is the inverse of Convert: the edited value is taken as local time and shifted to
        ''' UTC, so 14:00 on a UTC+2 machine is stored as 12:00.
        ''' </summary>
        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            If TypeOf value Is DateTime Then
                Return DateTime.SpecifyKind(DirectCast(value, DateTime), DateTimeKind.Local).ToUniversalTime()
            End If
            Return value
        End Function
    End Class
End Namespace
