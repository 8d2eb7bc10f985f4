' Context-menu action that hides rows of the enclosing grid by setting their height to zero. Whole
' selected rows take priority; the rows of selected cells are hidden only when no whole rows are
' selected.
Imports System.Windows
Imports Infragistics.Controls.Grids

Public Class XamContextMenuHideRowAction
    Inherits XamContextMenuActionBase

    Protected Overrides Sub Invoke(ByVal parameter As Object)

        Dim ogGrid As QBXamGrid = FindVisualParent(AssociatedObject)
        If ogGrid IsNot Nothing Then
            ' 1. Check, if entire Rows are selected
            If ogGrid.SelectionSettings.SelectedRows.Count > 0 Then
                ' First check, whether WHOLE rows are selected
                For Each oRow As Row In ogGrid.SelectionSettings.SelectedRows
                    HideRow(oRow)
                Next
                '   2. Check, if Cells are selected
            ElseIf ogGrid.SelectedCells.Count > 0 Then
                ' Distinct hides a row with several selected cells only once. For example, three
                ' selected cells spread over two rows hide two rows.
                For Each oRow As RowBase In From c As Cell In ogGrid.SelectedCells Select c.Row Distinct
                    HideRow(oRow)
                Next

            End If
        End If
    End Sub


    Private Sub HideRow(ByVal voRow As RowBase)
        ' A zero height collapses the row visually, but the row stays in the grid's rows and its
        ' data is untouched.
        voRow.Height = New RowHeight(0)
    End Sub



End Class
