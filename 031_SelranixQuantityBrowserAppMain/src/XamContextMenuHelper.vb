' Adjusts grid selection when a context menu opens, so the menu acts on the cell that was clicked.
Imports System
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Menus
Imports System.Collections.Generic
Imports System.Linq

Public Class XamContextMenuHelper

    Shared Sub SetXamContextMenuClickSelection(grid As QBXamGrid, e As Infragistics.Controls.Menus.OpeningEventArgs, selectionType As XamContextMenuSelectionType)

        Dim cells As List(Of CellControl) = e.GetClickedElements(Of CellControl)()

        Select Case selectionType
            ' If the first clicked cell is not among the selected cells, it becomes selected and
            ' active; a click inside an existing selection leaves it alone, and a click on no cell
            ' changes nothing.
            Case XamContextMenuSelectionType.SelectClickedCellIfNotSelected
                If cells.Count > 0 Then
                    Dim clickedCell As CellBase = cells.First().Cell

                    If grid.SelectedCells.Count = 0 OrElse Not grid.SelectedCells.Contains(CType(clickedCell, Cell)) Then
                        clickedCell.IsSelected = True
                        clickedCell.IsActive = True
                    End If
                End If

        End Select

    End Sub

End Class
