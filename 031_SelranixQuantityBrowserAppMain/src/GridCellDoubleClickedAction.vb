' Turns a grid cell-click event into a command call: Invoke accepts only a CellClickedEventArgs,
' copies the clicked row's data item into CommandParameter, then calls TryExecute from the base
' action. Command and CommandParameter are dependency properties, so both can be bound.
Imports System.Windows

Imports Talnotec.Silverlight.MVVM

Imports Infragistics.Controls.Grids.Primitives
Imports Infragistics.Controls.Grids

Public Class GridCellDoubleClickedAction
    Inherits CommandActionBase(Of QBXamGrid, Object)

    Public Shared ReadOnly CommandProperty As DependencyProperty = DependencyProperty.Register("Command", GetType(RelayCommand(Of Object)), GetType(GridCellDoubleClickedAction), Nothing)

    Public Shared ReadOnly CommandParameterProperty As DependencyProperty = DependencyProperty.Register("CommandParameter", GetType(Object), GetType(GridCellDoubleClickedAction), Nothing)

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
        ' The type test is exact, so a null parameter or any subclass of CellClickedEventArgs
        ' returns without calling TryExecute.
        If parameter Is Nothing OrElse Not parameter.GetType() Is GetType(CellClickedEventArgs) Then Return

        Dim eventargs As CellClickedEventArgs = DirectCast(parameter, CellClickedEventArgs)

        ' CommandParameter is set before TryExecute is called, replacing any value that was bound
        ' or set earlier.
        CommandParameter = eventargs.Cell.Row.Data
        TryExecute()
    End Sub
End Class
