' Trigger actions that run a relay command when their trigger fires. There is an untyped base, a
' base typed by parameter, and a concrete untyped action. Subclasses supply Command and
' CommandParameter, here as dependency properties, and call TryExecute from Invoke so every run
' passes the same null and CanExecute checks.
Imports System.Windows
Imports System.Windows.Interactivity
Imports Talnotec.Silverlight.MVVM

Public MustInherit Class CommandActionBase(Of T As DependencyObject)
    Inherits TriggerAction(Of T)

    Public MustOverride Property Command As RelayCommand
    Public MustOverride Property CommandParameter As Object

    Protected Sub New()

    End Sub

    ''' <summary>
    ''' Does nothing when no command is bound. It asks CanExecute with the current parameter first,
    ''' so Execute runs only when that returns True.
    ''' </summary>
    Protected Sub TryExecute()

        If Not Command Is Nothing Then

            If Command.CanExecute(CommandParameter) Then
                Command.Execute(CommandParameter)
            End If

        End If

    End Sub

End Class

Public MustInherit Class CommandActionBase(Of T As DependencyObject, Parameter)
    Inherits TriggerAction(Of T)

    Public MustOverride Property Command As RelayCommand(Of Parameter)
    Public MustOverride Property CommandParameter As Parameter

    Protected Sub New()

    End Sub

    ''' <summary>
    ''' Uses the same null and CanExecute checks as the untyped base, with the parameter typed.
    ''' </summary>
    Protected Sub TryExecute()

        If Not Command Is Nothing Then

            If Command.CanExecute(CommandParameter) Then
                Command.Execute(CommandParameter)
            End If

        End If

    End Sub

End Class

Public Class CommandAction
    Inherits CommandActionBase(Of DependencyObject)

    ''' <summary>
    ''' Registered on CommandAction so the abstract Command and CommandParameter can be backed by
    ''' bindable values.
    ''' </summary>
    Public Shared Shadows ReadOnly CommandProperty As DependencyProperty = DependencyProperty.Register("Command", GetType(RelayCommand), GetType(CommandAction), Nothing)

    Public Shared Shadows ReadOnly CommandParameterProperty As DependencyProperty = DependencyProperty.Register("CommandParameter", GetType(Object), GetType(CommandAction), Nothing)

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
    ''' The trigger's event argument is ignored, and the command always receives the bound
    ''' CommandParameter.
    ''' </summary>
    Protected Overrides Sub Invoke(ByVal parameter As Object)
        TryExecute()
    End Sub

End Class
