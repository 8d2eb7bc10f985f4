' Holds one shared set of grid filter and column order settings, tagged with the view, project and
' owner they belong to. ClearUIStorageIf discards the settings unless all three tags equal the
' given ones.
Namespace UIStorage
Public Class DataViewUISettings
    Public Shared Property SelectedViewName As String
    Public Shared Property SelectedProjectID As Integer
    Public Shared Property SelectedViewOwner As DataViewHelper.ViewOwnerEnum
    Public Shared Property DataViewColumnFilters As Infragistics.Controls.Grids.RowFiltersCollection
    Public Shared Property DataViewColumnOrders As List(Of String)

    Friend Shared Sub ClearUIStorageIf(vSelectedViewName As String, vSelectedProjectID As Integer, vSelectedViewOwner As DataViewHelper.ViewOwnerEnum)
        ' Only the filters and orders are cleared; the stored tags keep their previous values.
        If Not (SelectedViewName = vSelectedViewName AndAlso SelectedProjectID = vSelectedProjectID AndAlso SelectedViewOwner = vSelectedViewOwner) Then
            ClearUIStorage()
        End If
    End Sub

    Friend Shared Sub ClearUIStorage()
        DataViewColumnFilters = Nothing
        DataViewColumnOrders = Nothing
    End Sub
End Class
End Namespace
