' Picks the text colour for a cost item: blue when CostItemID is positive and
' LowerLevelQuantityLinkDifferent is set, black otherwise. It sits beside the background
' converter, which tests the link flag and not the difference flag.
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows.Media
Imports Selranix.QuantityBrowser.Server


Public Class CostItemConnectionDisplayForegroundConverter : Implements IValueConverter

    Public Function Convert(ByVal value As Object, _
                            ByVal targetType As System.Type, _
                            ByVal parameter As Object, _
                            ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert

        Dim vResult As SolidColorBrush = New SolidColorBrush(Colors.Black)

        ' Only an exact CostItemBasic passes, so null, other types and subclasses fall through to
        ' the default black brush.
        If value IsNot Nothing AndAlso value.[GetType]() Is GetType(Model.CostItemBasic) Then
            Dim costItem As Model.CostItemBasic = CType(value, Model.CostItemBasic)
            If costItem.CostItemID > 0 AndAlso costItem.LowerLevelQuantityLinkDifferent Then
                vResult = New Windows.Media.SolidColorBrush(Colors.Blue)
            End If
        End If

        Return vResult

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function

End Class
