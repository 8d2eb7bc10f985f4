' Turns a numeric library-type value into a column Visibility: only the Budget library type shows
' the column, and every other value collapses it.
Imports System.Windows
Imports System.Windows.Data
Imports System.Globalization
Imports Selranix.QuantityBrowser.Server


Public Class ApplyRulesResourceColumnVisibilityConverter : Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' The bound value is converted to Short first and only then cast to RIA.LetterLibraryType,
        ' so the source can supply the enum's underlying number instead of the enum itself.
        Dim libraryType = CType(CType(value, Short), RIA.LetterLibraryType)
        Dim result As Windows.Visibility
        If (libraryType = RIA.LetterLibraryType.Budget) Then
            result = Visibility.Visible
        Else
            result = Visibility.Collapsed
        End If

        Return result
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
