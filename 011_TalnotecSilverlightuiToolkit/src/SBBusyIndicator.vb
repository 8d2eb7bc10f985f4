' Extends the toolkit busy indicator so that it shows at once and gives keyboard focus back after
' a busy period. When busy turns on, it records the focused control unless a caller has pinned
' one. When busy turns off, it refocuses that control after the base handling and the
' IsBusyChanged event, and clears a pin set to last once.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Input

Public Class SBBusyIndicator
    Inherits BusyIndicator

    Public Event IsBusyChanged As DependencyPropertyChangedEventHandler

    ''' <summary>
    ''' While true, SaveFocus keeps the caller's control instead of capturing the current keyboard
    ''' focus.
    ''' </summary>
    Protected _IsUserSetFocusedControl As Boolean = False
    Private _IsFocusedOnce As Boolean = False
    Private _FocusedControl As Control


    Public Sub New()
        MyBase.New()
        ' A zero delay makes the overlay appear as soon as IsBusy becomes true.
        MyBase.DisplayAfter = TimeSpan.Zero
    End Sub

    Public Property FocusedControl As Control
        Get
            Return _FocusedControl
        End Get
        Protected Set(value As Control)
            Me._FocusedControl = value
        End Set
    End Property

    Public Sub SetFocusedControl(ByVal voControl As Control)
        Me._IsUserSetFocusedControl = True
        Me.FocusedControl = voControl
    End Sub

    ''' <summary>
    ''' The pin lasts one busy cycle, because RestoreFocusIF clears it after refocusing.
    ''' </summary>
    Public Sub SetFocusedControlOnce(ByVal voControl As Control)
        Me._IsFocusedOnce = True
        Me.SetFocusedControl(voControl)
    End Sub

    Public Sub ClearFocusedControl()
        Me._IsUserSetFocusedControl = False
        Me._IsFocusedOnce = False
        Me.FocusedControl = Nothing
    End Sub

    Protected Overrides Sub OnIsBusyChanged(e As DependencyPropertyChangedEventArgs)
        ' Focus is captured before the base reacts to going busy, and restored only after the base
        ' and listeners have handled going idle.
        If CBool(e.NewValue) Then
            Me.SaveFocus()
            MyBase.OnIsBusyChanged(e)
            RaiseEvent IsBusyChanged(Me, e)
        Else
            MyBase.OnIsBusyChanged(e)
            RaiseEvent IsBusyChanged(Me, e)
            Me.RestoreFocusIF()
        End If
    End Sub

    Private Sub SaveFocus()
        If Not Me._IsUserSetFocusedControl Then
            Dim loControl As Object = Keyboard.FocusedElement

            ' Only a Control is kept, since Focus is called on that type, so any other focused
            ' element leaves nothing to restore.
            If loControl IsNot Nothing AndAlso GetType(Control).IsAssignableFrom(loControl.GetType) Then
                Me.FocusedControl = DirectCast(loControl, Control)
            Else
                Me.FocusedControl = Nothing
            End If
        End If
    End Sub

    Private Sub RestoreFocusIF()
        If Me.FocusedControl IsNot Nothing Then
            Me.FocusedControl.Focus()

            If Me._IsFocusedOnce Then
                Me.ClearFocusedControl()
            End If
        End If
    End Sub
End Class
