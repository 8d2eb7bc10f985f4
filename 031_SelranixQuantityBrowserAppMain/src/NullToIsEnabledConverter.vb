' Maps a binding value to a Boolean: Nothing gives False, and any other value, whatever its type
' or content, gives True.
Imports System.Windows.Data
Imports System.Globalization


''' <summary>
''' Checks if the current CostItem has reference object [RuleType] loaded.
''' </summary>
Public Class NullToIsEnabledConverter : Implements IValueConverter


    Public Function Convert(ByVal value As Object, _
                            ByVal targetType As System.Type, _
                            ByVal parameter As Object, _
                            ByVal culture As System.Globalization.CultureInfo) As Object _
                            Implements System.Windows.Data.IValueConverter.Convert

        Dim vResult As Boolean = False

        ' Only a null reference counts as missing; an empty string, zero or an empty collection
        ' still returns True.
        If value Is Nothing Then
            vResult = False
        Else
            vResult = True
        End If

        Return vResult

    End Function


    Public Function ConvertBack(ByVal value As Object, _
                                ByVal targetType As System.Type, _
                                ByVal parameter As Object, _
                                ByVal culture As System.Globalization.CultureInfo) As Object _
                                Implements System.Windows.Data.IValueConverter.ConvertBack

        ' Returning Nothing here means the converter is only meaningful on a one-way binding.
        Return Nothing

    End Function

End Class
