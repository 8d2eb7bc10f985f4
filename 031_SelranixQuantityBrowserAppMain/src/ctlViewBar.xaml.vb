' Code-behind for a view bar whose Infragistics grid, mainGrid, is driven by both toolbar buttons
' and context-menu items. Each pair calls the same grid operation: copy selected rows with or
' without headers, hide selected rows or columns, or unhide everything. When the context menu
' opens, the clicked cell is selected first if it was not already, so the menu commands act on
' what the user right-clicked. As each cell control is attached, schedule, procurement and budget
' cells are recoloured whenever their row's detailed data object reports a differing lower link.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Menus
Imports Selranix.QuantityBrowser.Server.Model

Partial Public Class ctlViewBar

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub mainGrid_ActiveCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainGrid.ActiveCellChanged
    End Sub

    Private Sub SelectAll()
        For Each gridRow As Row In mainGrid.Rows
            gridRow.IsSelected = True
        Next
    End Sub


#Region "ctlToolbar"
    ''' <summary>
    ''' The toolbar handlers below and the menuItem handlers further down pass the same arguments to
    ''' the same grid calls, so a change to one copy action belongs in both places; the True or
    ''' False argument chooses whether column headers are copied.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdCopy.Click
        mainGrid.CopyRowsToClipboard(False)
    End Sub

    Private Sub cmdCopyWithHeaders_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdCopyWithHeaders.Click
        mainGrid.CopyRowsToClipboard(True)
    End Sub

    Private Sub cmdUnhideAll_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdUnhideAll.Click
        mainGrid.UnhideAllColumnsAndRows()
    End Sub

    Private Sub cmdHideRows_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdHideRows.Click
        mainGrid.HideSelectedRows()
    End Sub


    Private Sub cmdHideColumns_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdHideColumns.Click
        mainGrid.HideSelectedColumns()
    End Sub


#End Region

    ''' <summary>
    ''' The selection mode is applied before the menu shows. Right-clicking an unselected cell makes
    ''' that cell the selection, while right-clicking inside an existing selection keeps that
    ''' selection for the menu commands.
    ''' </summary>
    Private Sub XamContextMenu_Opening(ByVal sender As Object, ByVal e As OpeningEventArgs)
        XamContextMenuHelper.SetXamContextMenuClickSelection(mainGrid, e, XamContextMenuSelectionType.SelectClickedCellIfNotSelected)
    End Sub

    Private Sub menuItemCopyWithHeaders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mainGrid.CopyRowsToClipboard(True)
    End Sub

    Private Sub menuItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mainGrid.CopyRowsToClipboard(False)
    End Sub

    Private Sub menuItemUnhide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mainGrid.UnhideAllColumnsAndRows()
    End Sub

    Private Sub menuItemHideRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mainGrid.HideSelectedRows()
    End Sub


    Private Sub menuItemHideColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mainGrid.HideSelectedColumns()
    End Sub

    ''' <summary>
    ''' The row data is checked by exact runtime type, so a derived class of the three detailed
    ''' types is not matched, and its cells keep their normal foreground.
    ''' </summary>
    Private Sub mainGrid_CellControlAttached(ByVal sender As Object, ByVal e As CellControlAttachedEventArgs) Handles mainGrid.CellControlAttached
        ' Stays False unless one of the type cases below sets it. A row of any other type
        ' therefore gets no colour change, but still has IsDirty set for these columns.
        Dim differentLinks As Boolean = False

        If e.Cell IsNot Nothing AndAlso e.Cell.Row.Data IsNot Nothing Then
            ' Only these eight column keys are handled. Cells in any other column pass through
            ' with neither a colour change nor IsDirty set.
            Select Case e.Cell.Column.Key
                Case "ScheduleCode", "ScheduleName", "ScheduleEndDate", "ScheduleStartDate"
                    ' Select Case True runs the first case whose condition is true. For example, a
                    ' ComponentDetailed row fails the first test and takes its
                    ' ScheduleLowerLinkDifferent flag from the second case.
                    Select Case True
                        Case e.Cell.Row.Data.GetType Is GetType(BuildingElementDetailed)
                            differentLinks = CType(e.Cell.Row.Data, BuildingElementDetailed).ScheduleLowerLinkDifferent
                        Case e.Cell.Row.Data.GetType Is GetType(ComponentDetailed)
                            differentLinks = CType(e.Cell.Row.Data, ComponentDetailed).ScheduleLowerLinkDifferent
                        Case e.Cell.Row.Data.GetType Is GetType(ResourceDetailed)
                            differentLinks = CType(e.Cell.Row.Data, ResourceDetailed).ScheduleLowerLinkDifferent
                    End Select

                    ' The brush is looked up in the application resources for each matching cell.
                    ' When the flag is False, the foreground is left as the control already has
                    ' it.
                    If differentLinks Then CType(e.Cell.Control, Control).Foreground = CType(Application.Current.Resources("GridCellDifferentLinksBrush"), SolidColorBrush)
                    ' Set for schedule, procurement and budget columns alike.
                    e.IsDirty = True

                ' This case follows the same type dispatch as the schedule case but reads the
                ' Procurement flag.
                Case "ProcurementCode", "ProcurementName"
                    Select Case True
                        Case e.Cell.Row.Data.GetType Is GetType(BuildingElementDetailed)
                            differentLinks = CType(e.Cell.Row.Data, BuildingElementDetailed).ProcurementLowerLinkDifferent
                        Case e.Cell.Row.Data.GetType Is GetType(ComponentDetailed)
                            differentLinks = CType(e.Cell.Row.Data, ComponentDetailed).ProcurementLowerLinkDifferent
                        Case e.Cell.Row.Data.GetType Is GetType(ResourceDetailed)
                            differentLinks = CType(e.Cell.Row.Data, ResourceDetailed).ProcurementLowerLinkDifferent
                    End Select

                    If differentLinks Then CType(e.Cell.Control, Control).Foreground = CType(Application.Current.Resources("GridCellDifferentLinksBrush"), SolidColorBrush)
                    e.IsDirty = True

                ' This case follows the same dispatch again and reads the Budget flag, so all
                ' three link kinds share one brush resource.
                Case "BudgetCode", "BudgetName"
                    Select Case True
                        Case e.Cell.Row.Data.GetType Is GetType(BuildingElementDetailed)
                            differentLinks = CType(e.Cell.Row.Data, BuildingElementDetailed).BudgetLowerLinkDifferent
                        Case e.Cell.Row.Data.GetType Is GetType(ComponentDetailed)
                            differentLinks = CType(e.Cell.Row.Data, ComponentDetailed).BudgetLowerLinkDifferent
                        Case e.Cell.Row.Data.GetType Is GetType(ResourceDetailed)
                            differentLinks = CType(e.Cell.Row.Data, ResourceDetailed).BudgetLowerLinkDifferent
                    End Select

                    If differentLinks Then CType(e.Cell.Control, Control).Foreground = CType(Application.Current.Resources("GridCellDifferentLinksBrush"), SolidColorBrush)
                    e.IsDirty = True
            End Select

        End If
    End Sub

End Class
