' Picks the background brush for a cost item: light gray marks an item with a positive CostItemID
' that has no letter code but is linked to a lower-level quantity, and everything else stays
' transparent.
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows.Media

Public Class CostItemConnectionDisplayBackgroundConverter : Implements IValueConverter

    Public Function Convert(ByVal value As Object, _
                            ByVal targetType As System.Type, _
                            ByVal parameter As Object, _
                            ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert

        Dim vResult As SolidColorBrush = New SolidColorBrush(Colors.Transparent)

        ' The type test is an exact match, so a null value, another type or a subclass of
        ' CostItemBasic all keep the transparent brush.
        If value IsNot Nothing AndAlso value.[GetType]() Is GetType(Server.Model.CostItemBasic) Then
            Dim costItem As Server.Model.CostItemBasic = CType(value, Server.Model.CostItemBasic)
            ' All three conditions must hold: ID 7 with LetterCode "" and linked True gives gray,
            ' while ID 0 or any letter code that is set gives transparent.
            If costItem.CostItemID > 0 AndAlso String.IsNullOrEmpty(costItem.LetterCode) AndAlso costItem.LowerLevelQuantityLinked Then
                vResult = New Windows.Media.SolidColorBrush(Colors.LightGray)
            End If
        End If

        Return vResult

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return Nothing
    End Function

End Class
