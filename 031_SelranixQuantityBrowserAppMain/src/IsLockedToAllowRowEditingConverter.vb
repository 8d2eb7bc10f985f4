Imports System.Windows.Data
Imports System.Globalization

''' <summary>
''' Return the EditingType enum value, according to the Bool value. Intended to be used as binding
''' between a SetBusy locking variable and the EditingType property of a grid to disable or allow
''' flip the current state.
''' </summary>
Public Class IsLockedToAllowRowEditingConverter : Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' CBool turns Nothing into False, so an unset lock still allows row editing. A value
        ' that cannot convert to Boolean throws.
        If CBool(value) = True Then
            Return Infragistics.Controls.Grids.EditingType.None
        Else
            Return Infragistics.Controls.Grids.EditingType.Row
        End If
    End Function

    ''' <summary>
    ''' One-way only. The editing mode is never written back to the lock.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function


End Class
