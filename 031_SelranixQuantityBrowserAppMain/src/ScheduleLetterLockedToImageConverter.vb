' Turns a Boolean binding value into the small lock icon. True yields a bitmap loaded from a pack
' URI in a resources assembly. Any other value yields Nothing, so no image shows.
#Region "Imports"
Imports System
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports Talnotec.Common.Bus
#End Region

Public Class ScheduleLetterLockedToImageConverter
    Implements IValueConverter

#Region "Methods"
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert

        Dim imgSrc As ImageSource = Nothing

        ' The exact type check means only a real Boolean True gives the icon; a string such as
        ' "True" gives none.
        If Not value Is Nothing AndAlso value.GetType() Is GetType(Boolean) AndAlso CType(value, Boolean) Then
            imgSrc = New BitmapImage(New Uri("/Selranix.QuantityBrowser.CommonResources;component/Images/lock_small.png", UriKind.RelativeOrAbsolute))
        End If

        Return imgSrc

    End Function
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
#End Region

End Class
