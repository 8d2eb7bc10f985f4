' Calls TryExecute from the base action whenever it is invoked and ignores the event parameter
' entirely. Command, a non-generic RelayCommand, and CommandParameter are dependency properties,
' so both can be bound.
Imports System.Windows

Imports Talnotec.Silverlight.MVVM

Public Class GridRowFocusLostAction
    Inherits CommandActionBase(Of QBXamGrid)

    Public Shared ReadOnly CommandProperty As DependencyProperty = DependencyProperty.Register("Command", GetType(RelayCommand), GetType(GridRowFocusLostAction), Nothing)

    Public Shared ReadOnly CommandParameterProperty As DependencyProperty = DependencyProperty.Register("CommandParameter", GetType(Object), GetType(GridRowFocusLostAction), Nothing)

    Public Overrides Property Command As RelayCommand
        Get
            Return GetValue(CommandProperty)
        End Get
        Set(ByVal value As RelayCommand)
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

    ''' <summary>
    ''' The parameter is neither inspected nor copied, so CommandParameter keeps whatever its
    ''' binding or setter gave it.
    ''' </summary>
    Protected Overrides Sub Invoke(ByVal parameter As Object)
        TryExecute()
    End Sub

End Class
