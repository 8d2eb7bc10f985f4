' Turns a grid cell's exit from edit mode into a command call carrying the cell's value. Invoke
' checks the event args and the cell type, copies Cell.Value into CommandParameter, then calls
' TryExecute. Command and CommandParameter are dependency properties, so both can be bound.
Imports System.Windows

Imports Talnotec.Silverlight.MVVM

Imports Infragistics.Controls.Grids.Primitives
Imports Infragistics.Controls.Grids

Public Class GridCellExitedEditModeAction
    Inherits CommandActionBase(Of QBXamGrid, Object)

    Public Shared ReadOnly CommandProperty As DependencyProperty = DependencyProperty.Register("Command", GetType(RelayCommand(Of Object)), GetType(GridCellExitedEditModeAction), Nothing)

    Public Shared ReadOnly CommandParameterProperty As DependencyProperty = DependencyProperty.Register("CommandParameter", GetType(Object), GetType(GridCellExitedEditModeAction), Nothing)

    Public Overrides Property Command As RelayCommand(Of Object)
        Get
            Return GetValue(CommandProperty)
        End Get
        Set(ByVal value As RelayCommand(Of Object))
            SetValue(CommandProperty, value)
        End Set
    End Property

    Public Overrides Property CommandParameter As Object
        Get
            Return GetValue(CommandParameterProperty)
        End Get
        Set(ByVal value As Object)
            SetValue(CommandParameterProperty, value)
        End Set
    End Property

    Protected Overrides Sub Invoke(ByVal parameter As Object)
        ' The type comparison is exact, so a null parameter or a subclass of
        ' CellExitedEditingEventArgs returns without calling TryExecute.
        If parameter Is Nothing OrElse Not parameter.GetType() Is GetType(CellExitedEditingEventArgs) Then Return

        Dim eventargs As CellExitedEditingEventArgs = DirectCast(parameter, CellExitedEditingEventArgs)
        ' Only a cell whose runtime type is exactly Cell passes; any cell type derived from Cell
        ' is skipped.
        If Not eventargs.Cell.GetType() Is GetType(Cell) Then Return

        CommandParameter = eventargs.Cell.Value
        TryExecute()
    End Sub
End Class
