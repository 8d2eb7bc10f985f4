' Menu action that reverses hiding in the grid the context menu belongs to: rows reduced to zero
' height get a height of 26 again, and collapsed columns become visible.
Imports System.Windows.Interactivity
Imports Infragistics.Controls.Menus
Imports System.Windows

Public Class XamContextMenuShowAllAction : Inherits XamContextMenuActionBase


    Protected Overrides Sub Invoke(ByVal parameter As Object)
        Dim grid As QBXamGrid = FindVisualParent(AssociatedObject)
        If grid IsNot Nothing Then
            ' Only rows with an explicit height of 0 change; rows with no set height, or with any
            ' other height, are left as they are.
            For Each row As Infragistics.Controls.Grids.Row In (From r As Infragistics.Controls.Grids.Row In grid.Rows Where r.Height.HasValue AndAlso r.Height.Value.Value = 0 Select r)
                row.Height = New Infragistics.Controls.Grids.RowHeight(26.0F)
            Next

            For Each column As Infragistics.Controls.Grids.ColumnBase In (From c As Infragistics.Controls.Grids.ColumnBase In grid.Columns Where c.Visibility = Visibility.Collapsed Select c)
                column.Visibility = Visibility.Visible
            Next
        End If
    End Sub

End Class
