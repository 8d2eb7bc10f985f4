' A ComboBox trigger action that, on a selection change, takes the first newly selected item,
' stores it as the command parameter and runs the bound command through the base class's
' TryExecute. Command and CommandParameter are backed by dependency properties registered on this
' class, which lets them take bindings.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interactivity
Imports Talnotec.Silverlight.MVVM

Public Class ComboBoxSelectionChangedAction
    Inherits CommandActionBase(Of ComboBox, Object)

    Public Shared Shadows ReadOnly CommandProperty As DependencyProperty = DependencyProperty.Register("Command", GetType(RelayCommand(Of Object)), GetType(ComboBoxSelectionChangedAction), Nothing)

    Public Shared Shadows ReadOnly CommandParameterProperty As DependencyProperty = DependencyProperty.Register("CommandParameter", GetType(Object), GetType(ComboBoxSelectionChangedAction), Nothing)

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

        ' The exact type match means a subclass of SelectionChangedEventArgs would not pass, and
        ' other event arguments are ignored. When the selection is cleared, AddedItems is empty
        ' and no command runs.
        If parameter.GetType Is GetType(Controls.SelectionChangedEventArgs) Then
            Dim changedParameter = CType(parameter, Controls.SelectionChangedEventArgs)
            If changedParameter.AddedItems.Count > 0 Then
                ' The parameter is written before TryExecute so that CanExecute and Execute see
                ' the new item. This replaces any value bound to CommandParameter.
                CommandParameter = changedParameter.AddedItems(0)
                TryExecute()
            End If
        End If

    End Sub

End Class
