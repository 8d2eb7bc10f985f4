' Turns a numeric count that arrives as text into an Infragistics WindowState for a binding. Zero
' hides the window and any other count shows it normally.
Imports Infragistics.Controls.Interactions
Imports System.Windows.Data

Public Class CountToWindowStateConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' Integer.Parse throws on text that is not a whole number. For example, "3" gives Normal
        ' and "-1" also gives Normal, because only exactly zero hides.
        Dim s As Integer = Integer.Parse(CType(value, String))
        If s = 0 Then
            Return WindowState.Hidden
        Else
            Return WindowState.Normal
        End If
    End Function

    ''' <summary>
    ''' The reverse direction always yields Nothing, so the converter works only for one-way
    ''' bindings.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
