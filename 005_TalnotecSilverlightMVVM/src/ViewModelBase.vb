' Base view model that captures the creating thread's synchronization context and uses it to raise
' loading notifications and events. StartLoading and CompleteLoading form a counted pair, so
' overlapping loads keep IsLoading true until the last one completes.
Imports System.Collections.Generic
Imports System.Threading
Imports System.Windows.Input

Public MustInherit Class ViewModelBase : Inherits NotifyPropertyBase : Implements IDisposable
#Region "Events"
    Public Event OnLoad()
    Public Event OnLoaded()
#End Region

#Region "Loading"
    Private _IsLoading As Boolean
    Private _LoadingProcessCount As Integer

    Public ReadOnly Property IsLoading() As Boolean
        Get
            Return _IsLoading
        End Get
    End Property

    Public Overridable Function StartLoading() As Boolean
        If _LoadingProcessCount = 0 Then
            _IsLoading = True
            ' Only the first of several overlapping loads flips IsLoading. Send runs the lambda
            ' synchronously on the captured context.
            SyncContext.Send(Sub(o) NotifyPropertyChanged("IsLoading"), Nothing)
        End If
        _LoadingProcessCount += 1
        SyncContext.Send(Sub(o) RaiseEvent OnLoad(), Nothing)
        ' Returns False if Errors already holds entries. The counter has been incremented either
        ' way, so each call still needs a matching CompleteLoading.
        Return Not HasErrors
    End Function

    Public Overridable Sub CompleteLoading()
        ' Example: two StartLoading calls make the count 2. The first CompleteLoading leaves 1,
        ' and IsLoading stays True. The second reaches 0 and raises OnLoaded. An unmatched extra
        ' call is clamped back to 0 and raises both notifications again.
        _LoadingProcessCount -= 1
        If _LoadingProcessCount <= 0 Then
            _LoadingProcessCount = 0
            _IsLoading = False
            SyncContext.Send(Sub(o) NotifyPropertyChanged("IsLoading"), Nothing) 'tell the view it is done loading
            SyncContext.Send(Sub(o) RaiseEvent OnLoaded(), Nothing)
        End If
    End Sub

#End Region

#Region "Errors"
    Public Errors As List(Of Exception)

    Public ReadOnly Property HasErrors() As Boolean
        Get
            ' An Errors list left as Nothing counts as having no errors.
            If Not IsNothing(Errors) AndAlso Errors.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

#Region "Context"
    Public Property SyncContext() As SynchronizationContext

    Public Sub New()
        ' Construct the view model on the UI thread so that the captured context, which every
        ' loading notification goes through, is the UI one.
        SyncContext = SynchronizationContext.Current
    End Sub
#End Region

#Region "Command Helpers"
    Protected Sub TerminateCommand(ByRef vorCommand As ICommand)
        If Not vorCommand Is Nothing Then
            If vorCommand.GetType.IsAssignableFrom(GetType(RelayCommand)) Then
                CType(vorCommand, RelayCommand).Dispose()
                vorCommand = Nothing
            End If
            ' The caller's variable is cleared whether or not the type check passed and the
            ' command was disposed.
            vorCommand = Nothing
        End If
    End Sub
#End Region

#Region "Dispose"
    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
