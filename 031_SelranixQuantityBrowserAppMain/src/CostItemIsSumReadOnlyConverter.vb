' Supplies a constant False for whatever value is bound, so the target never receives True from
' it. Converting back throws NotImplementedException, so any binding that uses this converter has
' to be one-way.
Imports System.Windows.Data
Imports System.Globalization
Imports Selranix.QuantityBrowser.Server.Model

Public Class CostItemIsSumReadOnlyConverter : Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

        Return False

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function

End Class
