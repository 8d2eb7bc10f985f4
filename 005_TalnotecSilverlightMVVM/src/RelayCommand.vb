' Two ICommand implementations that forward Execute and CanExecute to delegates supplied at
' construction. One is parameterless; the other casts the command parameter to T. Neither one
' tracks when its condition changes, so the owner must call RaiseCanExecuteChanged to make bound
' controls query CanExecute again. Dispose drops both delegates the first time it is called, so
' the command no longer holds references to the owner's methods.
Imports System.Windows.Input

Public Class RelayCommand : Implements ICommand, IDisposable
#Region "Properties"
    Private prExecute As Action
#End Region

#Region "New"
    Public Sub New(ByVal Execute As Action)
        Me.New(Execute, Nothing)

        prExecute = Execute
    End Sub

    Public Sub New(ByVal Execute As Action, ByVal CanExecute As Func(Of Boolean))
        prExecute = Execute
        prCanExecute = CanExecute
    End Sub
#End Region

#Region "Terminate"
    Private Sub Terminate()
        prExecute = Nothing
        prCanExecute = Nothing
    End Sub
#End Region

#Region "Can Execute"
    Private prCanExecute As Func(Of Boolean)

    ''' <summary>
    ''' The command parameter is ignored. With no predicate, including after Dispose, this returns
    ''' True.
    ''' </summary>
    Public Function CanExecute(ByVal parameter As Object) As Boolean Implements System.Windows.Input.ICommand.CanExecute
        If prCanExecute IsNot Nothing Then
            Return prCanExecute.Invoke()
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Call this whenever the state read by the predicate changes; nothing else raises
    ''' CanExecuteChanged.
    ''' </summary>
    Public Sub RaiseCanExecuteChanged()
        RaiseEvent CanExecuteChanged(Me, EventArgs.Empty)
    End Sub

    Public Event CanExecuteChanged As System.EventHandler Implements System.Windows.Input.ICommand.CanExecuteChanged
#End Region

#Region "Execute"
    Public Sub Execute(ByVal parameter As Object) Implements System.Windows.Input.ICommand.Execute
        ' After Dispose the delegate is Nothing, so Execute does nothing.
        If prExecute IsNot Nothing Then prExecute.Invoke()
    End Sub
#End Region

#Region "Dispose"
    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Runs only on the first explicit Dispose. The flag is set either way, so later
                ' calls do nothing.
                Terminate()
            End If
        End If

        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class

Public Class RelayCommand(Of T) : Implements ICommand, IDisposable
#Region "Properties"
    Private _execute As Action(Of T)
#End Region

#Region "Constructor"
    Public Sub New(ByVal execute As Action(Of T))
        Me.New(execute, Nothing)
    End Sub

    Public Sub New(ByVal execute As Action(Of T), ByVal canExecute As Predicate(Of T))
        ' Only the execute delegate is mandatory. A missing predicate means CanExecute returns
        ' True.
        If (execute Is Nothing) Then
            Throw New ArgumentNullException("execute")
        End If

        Me._execute = execute
        Me._canExecute = canExecute

    End Sub
#End Region

#Region "Terminate"
    Private Sub Terminate()
        Me._execute = Nothing
        Me._canExecute = Nothing

    End Sub
#End Region

#Region "Can Execute"
    Private _canExecute As Predicate(Of T)

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Function CanExecute(ByVal parameter As Object) As Boolean Implements ICommand.CanExecute
        ' The parameter is converted with CType, so a value that cannot convert to T throws here.
        ' A Nothing parameter becomes the default of T when T is a value type, for example 0 for
        ' Integer.
        Return ((Me._canExecute Is Nothing) OrElse Me._canExecute(CType(parameter, T)))
    End Function

    Public Sub RaiseCanExecuteChanged()
        RaiseEvent CanExecuteChanged(Me, EventArgs.Empty)
    End Sub

    Public Event CanExecuteChanged As System.EventHandler Implements System.Windows.Input.ICommand.CanExecuteChanged
#End Region

#Region "Execute"
    Public Sub Execute(ByVal parameter As Object) Implements ICommand.Execute
        Me._execute(CType(parameter, T))
    End Sub
#End Region

#Region "Dispose"
    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Terminate()
            End If
        End If

        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
