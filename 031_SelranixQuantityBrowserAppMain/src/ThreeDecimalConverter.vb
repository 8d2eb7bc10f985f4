' Formats a bound value with up to three decimals in the binding's culture and drops trailing
' zeros, so 2.5 shows as "2.5" and 1.23456 as "1.235". ConvertBack hands the value back unchanged.
#Region "Imports"
Imports System
Imports System.Windows.Data
Imports System.Globalization
#End Region

Public Class ThreeDecimalConverter
    Implements IValueConverter

#Region "Methods"
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert

        Return String.Format(culture, "{0:0.###}", value)

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return value

    End Function
#End Region

End Class
