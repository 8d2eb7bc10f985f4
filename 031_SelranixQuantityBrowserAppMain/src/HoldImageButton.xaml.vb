Imports System.Windows
Imports System.Threading
Imports System.Windows.Input

''' <summary>
''' Repeats HoldCommand while the left button is held. A worker thread paces the repeats and sends
''' each execution to the UI thread.
''' </summary>
Public Class HoldImageButton
    Inherits ImageButton1

#Region "Declarations"
    Private holdThread As Thread
    Private holdThreadRunning As Boolean = False
    Public Shared ReadOnly HoldEnabledProperty As DependencyProperty = DependencyProperty.Register("HoldEnabled", GetType(Boolean), GetType(HoldImageButton), New PropertyMetadata(True))
    Public Shared ReadOnly HoldCommandParameterProperty As DependencyProperty = DependencyProperty.Register("HoldCommandParameter", GetType(Object), GetType(HoldImageButton), New PropertyMetadata(Nothing))
    Public Shared ReadOnly HoldCommandProperty As DependencyProperty = DependencyProperty.Register("HoldCommand", GetType(ICommand), GetType(HoldImageButton), New PropertyMetadata(New PropertyChangedCallback(AddressOf HoldCommandPropertyChanged)))
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Gets or sets a value indicating whether the control should hold.
    ''' </summary>
    Public Property HoldEnabled() As Boolean
        Get
            Return CBool(GetValue(HoldEnabledProperty))
        End Get
        Set(value As Boolean)
            SetValue(HoldEnabledProperty, value)
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets a value invoked on hold.
    ''' </summary>
    Public Property HoldCommandParameter() As Object
        Get
            Return GetValue(HoldCommandParameterProperty)
        End Get
        Set(value As Object)
            SetValue(HoldCommandParameterProperty, value)
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets a value used to specify a command to invoke on hold.
    ''' </summary>
    Public Property HoldCommand() As ICommand
        Get
            Return CType(GetValue(HoldCommandProperty), ICommand)
        End Get
        Set(value As ICommand)
            SetValue(HoldCommandProperty, value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Unhooks and hooks the command change event.
    ''' </summary>
    ''' <param name="d">The sender.</param>
    ''' <param name="e">The event args.</param>
    Private Shared Sub HoldCommandPropertyChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim source As HoldImageButton = CType(d, HoldImageButton)
        If e.OldValue IsNot Nothing Then
            RemoveHandler CType(e.OldValue, ICommand).CanExecuteChanged, AddressOf source.HoldCommandCanExecuteChanged
        End If
        If e.NewValue IsNot Nothing Then
            AddHandler CType(e.NewValue, ICommand).CanExecuteChanged, AddressOf source.HoldCommandCanExecuteChanged
            ' The enabled state is refreshed only when a command is set. Clearing the command
            ' leaves IsEnabled as it was.
            source.UpdateEnabled(source.HoldCommandParameter)
        End If
    End Sub
    Private Sub HoldCommandCanExecuteChanged(sender As Object, e As EventArgs)
        UpdateEnabled(HoldCommandParameter)
    End Sub
    ''' <summary>
    ''' HoldCommand must not be Nothing here. The callers run only after a command has been set.
    ''' </summary>
    Protected Overridable Sub UpdateEnabled(parameter As Object)
        IsEnabled = HoldCommand.CanExecute(parameter)
    End Sub

#Region "UIElement overriders"
    ''' <summary>
    ''' Provides class handling for the System.Windows.UIElement.MouseLeftButtonDown routed event that occurs when the left mouse button is pressed while the mouse pointer is over the System.Windows.UIElement.
    ''' </summary>
    ''' <param name="e">The MouseButtonEventArgs that contains the event data.</param>
    Protected Overrides Sub OnMouseLeftButtonDown(e As MouseButtonEventArgs)
        If HoldEnabled AndAlso HoldCommand IsNot Nothing Then
            ' A new worker starts on each press. Executions come at about 50, 500, 850, 1100, 1250
            ' and 1300 ms, then every 50 ms, because the extra wait shrinks 400, 300, 200, 100, 0
            ' and then stays at 0.
            holdThreadRunning = True
            holdThread = New Thread(Sub()
                                        Dim interval As Integer = 400
                                        While holdThreadRunning
                                            System.Threading.Thread.Sleep(50)
                                            ' The loop runs off the UI thread, so CheckAccess is
                                            ' False. CanExecute is checked again on the UI thread
                                            ' before every execution.
                                            If Not Dispatcher.CheckAccess() Then
                                                Dispatcher.BeginInvoke(Sub()
                                                                           If HoldCommand.CanExecute(HoldCommandParameter) Then
                                                                               HoldCommand.Execute(HoldCommandParameter)
                                                                           End If
                                                                       End Sub)
                                            End If
                                            System.Threading.Thread.Sleep(interval)
                                            If interval > 0 Then
                                                interval = interval - 100
                                            End If
                                        End While
                                    End Sub)
            holdThread.Start()
        End If
        MyBase.OnMouseLeftButtonDown(e)
    End Sub
    ''' <summary>
    ''' Provides class handling for the System.Windows.UIElement.MouseLeftButtonUp routed event that occurs when the left mouse button is released while the mouse pointer is over the System.Windows.UIElement.
    ''' </summary>
    ''' <param name="e">The MouseButtonEventArgs that contains the event data.</param>
    Protected Overrides Sub OnMouseLeftButtonUp(e As MouseButtonEventArgs)
        ' The worker stops after its current sleep. An execution already queued with BeginInvoke
        ' still runs.
        holdThreadRunning = False
        MyBase.OnMouseLeftButtonUp(e)
    End Sub
#End Region

End Class
