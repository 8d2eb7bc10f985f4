' Numeric editor that can block arrow-key spinning and select all of its text when it gets focus,
' with each behaviour switched by its own dependency property.
Imports Infragistics.Controls.Editors
Imports System.Windows
Imports System.Windows.Input

Public Class SBXamNumericInput
    Inherits XamNumericInput

    ''' <summary>
    ''' Select-all on focus is on by default, and arrow-key spinning is off by default.
    ''' </summary>
    Public Shared ReadOnly IsSelectAllOnFocusEnabledProperty As DependencyProperty = DependencyProperty.Register("IsSelectAllOnFocusEnabled", GetType(Boolean), GetType(SBXamNumericInput), New PropertyMetadata(True))
    Public Shared ReadOnly IsSpinButtonsEnabledProperty As DependencyProperty = DependencyProperty.Register("IsSpinButtonsEnabled", GetType(Boolean), GetType(SBXamNumericInput), New PropertyMetadata(False))

    Public Sub New()
        MyBase.New()
        ' Shows 0 while the value is empty.
        NullText = "0"
    End Sub

    Protected Overrides Sub ProcessKeyDown(ByVal e As System.Windows.Input.KeyEventArgs)
        Dim enabled As Boolean = True

        ' While spinning is off, Up and Down are dropped before the base editor sees them. Every
        ' other key always passes through, and so do all keys when spinning is on.
        If Not IsSpinButtonsEnabled Then
            If e.Key = Key.Up OrElse e.Key = Key.Down Then
                enabled = False
            End If
        End If

        If enabled Then
            MyBase.ProcessKeyDown(e)
        End If
    End Sub

    Public Property IsSelectAllOnFocusEnabled() As Boolean
        Get
            Return CBool(GetValue(IsSelectAllOnFocusEnabledProperty))
        End Get
        Set(ByVal value As Boolean)
            SetValue(IsSelectAllOnFocusEnabledProperty, value)
        End Set
    End Property

    Private Sub SBXamNumericInput_GotFocus(sender As Object, e As RoutedEventArgs) Handles Me.GotFocus
        ' The property is read on each focus, so a change to it takes effect at the next focus.
        If IsSelectAllOnFocusEnabled Then
            Me.SelectAll()
        End If
    End Sub

    Public Property IsSpinButtonsEnabled() As Boolean
        Get
            Return CBool(GetValue(IsSpinButtonsEnabledProperty))
        End Get
        Set(ByVal value As Boolean)
            SetValue(IsSpinButtonsEnabledProperty, value)
        End Set
    End Property
End Class
