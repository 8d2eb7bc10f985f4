Imports System.Windows.Input
Imports Infragistics.Controls.Menus
Imports System.Windows
''' <summary>
''' Ribbon button that also runs a bound ICommand with CommandParameter when it is clicked.
''' </summary>
Public Class SBButtonTool
    Inherits ButtonTool

#Region "Dependency properties"
    '    /// Identifies the <see cref="Command"/> dependency property.
    Public Shared ReadOnly CommandProperty As DependencyProperty = _
        DependencyProperty.Register("Command", GetType(ICommand), GetType(SBButtonTool), Nothing)

    '/// Identifies the <see cref="CommandParameter"/> dependency property.
    Public Shared ReadOnly CommandParameterProperty As DependencyProperty = _
        DependencyProperty.Register("CommandParameter", GetType(Object), GetType(SBButtonTool), Nothing)

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Gets or sets the Command that will be called when the Tool is clicked.
    ''' </summary>
    ''' <seealso cref="CommandProperty"/>
    ''' <seealso cref="CommandParameter"/>
    ''' <seealso cref="ButtonTool.ToolClick"/>
    Public Property Command As ICommand
        Get
            Return DirectCast(MyBase.GetValue(CommandProperty), ICommand)
        End Get
        Set(ByVal value As ICommand)
            MyBase.SetValue(CommandProperty, value)
        End Set
    End Property

    ''' <summary>
    '''  Gets or sets the data that will be passed to the Command.
    ''' </summary>
    ''' <seealso cref="CommandProperty"/>
    ''' <seealso cref="Command"/>
    Public Property CommandParameter As Object
        Get
            Return MyBase.GetValue(CommandParameterProperty)
        End Get
        Set(ByVal value As Object)
            MyBase.SetValue(CommandParameterProperty, value)
        End Set
    End Property

    Protected Overrides Function ResolveToolControl() As RibbonToolBaseControl
        ' Returning the custom control is what links clicks to the command. With the base control,
        ' Command would never be invoked.
        Return New SBButtonToolControl(Me)
    End Function
End Class

Public Class SBButtonToolControl
    Inherits ButtonToolControl
    Private _SBButtonTool As SBButtonTool

    Public Sub New(ByVal voTool As RibbonToolBase)
        ' DirectCast throws if voTool is not an SBButtonTool, so this control works only with that
        ' tool.
        _SBButtonTool = DirectCast(voTool, SBButtonTool)
        MyBase.Tool = voTool
    End Sub

    ' implementare il comando
    Private Sub ExecuteCommand()
        Dim parameter As Object = _SBButtonTool.CommandParameter
        Dim cmd = _SBButtonTool.Command
        ' When no command is bound, or CanExecute rejects the current parameter, the click does
        ' nothing extra.
        If (cmd IsNot Nothing AndAlso cmd.CanExecute(parameter)) Then
            cmd.Execute(parameter)
        End If


    End Sub

    ' override di RaiseToolClick 
    Protected Overrides Sub RaiseToolClick()
        ' The base ToolClick event is raised first, so its handlers run before the command.
        MyBase.RaiseToolClick()
        ExecuteCommand()
    End Sub
End Class
