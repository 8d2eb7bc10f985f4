' Builds a status text for the cells selected in an Infragistics grid. It reports how many visible
' cells are selected and, when any of them hold values that parse as decimals, their average and
' sum rounded to two places. Rows whose height is zero are treated as hidden and left out of the
' count and the figures. Conversion works one way only.
#Region "Imports"
Imports System
Imports System.Windows.Data
Imports System.Globalization
Imports Infragistics.Controls.Grids
Imports System.Collections.ObjectModel
Imports Talnotec.Common.Bus
#End Region

Public Class SelectedGridCellsToCalculationsConverter
    Implements IValueConverter

#Region "Methods"
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert

        Dim output As String = ""

        ' Only an ObservableCollection of Cell matches this exact type check; any other value
        ' leaves the output empty.
        If Not value Is Nothing AndAlso value.GetType() Is GetType(ObservableCollection(Of Infragistics.Controls.Grids.Cell)) Then

            Dim GroupCellSelected As ObservableCollection(Of Infragistics.Controls.Grids.Cell) = DirectCast(value, System.Collections.ObjectModel.ObservableCollection(Of Infragistics.Controls.Grids.Cell))
            ' A row counts as visible when its height is unset or not zero. For example, three
            ' selected cells with one on a zero-height row gives 2.
            Dim selectedCount As Integer = (From c In GroupCellSelected Where c.Row.Height Is Nothing OrElse Not c.Row.Height.Value.Value = 0).Count
            If selectedCount > 0 Then
                ' Only non-null cells on visible rows whose text parses as Decimal feed the sum
                ' and average. If none parse, the message shows just the count.
                If (From c As Infragistics.Controls.Grids.Cell In GroupCellSelected Where Not c.Value Is Nothing AndAlso Decimal.TryParse(c.Value.ToString, Nothing) AndAlso (c.Row.Height Is Nothing OrElse Not c.Row.Height.Value.Value = 0) Select Decimal.Parse(c.Value.ToString)).Count > 0 Then
                    Dim sum As Decimal = (From c As Infragistics.Controls.Grids.Cell In GroupCellSelected Where Not c.Value Is Nothing AndAlso Decimal.TryParse(c.Value.ToString, Nothing) AndAlso (c.Row.Height Is Nothing OrElse Not c.Row.Height.Value.Value = 0) Select Decimal.Parse(c.Value.ToString)).Sum
                    Dim avg As Decimal = (From c As Infragistics.Controls.Grids.Cell In GroupCellSelected Where Not c.Value Is Nothing AndAlso Decimal.TryParse(c.Value.ToString, Nothing) AndAlso (c.Row.Height Is Nothing OrElse Not c.Row.Height.Value.Value = 0) Select Decimal.Parse(c.Value.ToString)).Average

                    ' Sum and average are converted to Double before rounding to two places for
                    ' display.
                    output = String.Format(My.Resources.QMStrings.String30, SBFormat.SBRound_ToUi(CDbl(avg), 2, False), SBFormat.SBRound_ToUi(CDbl(sum), 2, False), selectedCount)
                Else
                    output = String.Format(My.Resources.QMStrings.String31, selectedCount)
                End If
            End If
        End If

        Return output

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException
    End Function
#End Region

End Class
