Imports System.Windows.Data
Imports System.Globalization

''' <summary>
''' Returns the [EditingType] enum value according to the bool value. Intended to be used as
''' lock state between [SetBusy].Busy and the [EditingType] property of the grid.
''' </summary>
Public Class IsLockedToAllowCellEditingConverter : Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' CBool turns Nothing into False, so an unset lock still allows cell editing. A value
        ' that cannot convert to Boolean throws.
        If CBool(value) = True Then
            Return Infragistics.Controls.Grids.EditingType.None
        Else
            Return Infragistics.Controls.Grids.EditingType.Cell
        End If
    End Function

    ''' <summary>
    ''' One-way only. The editing mode is never written back to the lock.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack

        Return Nothing

    End Function


End Class
