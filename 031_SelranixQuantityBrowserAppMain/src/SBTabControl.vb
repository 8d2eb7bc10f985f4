' Adds a bindable SBSelectedIndex dependency property to the tab control. Each change of it is
' copied to SelectedIndex through the static change callback, so a view model can drive tab
' selection through a binding.
Imports System.Windows
Imports System.Windows.Controls

Public Class SBTabControl
    Inherits TabControl

    Public Shared ReadOnly SBSelectedIndexProperty As DependencyProperty = DependencyProperty.Register("SBSelectedIndex", GetType(Integer), GetType(SBTabControl), New PropertyMetadata(AddressOf SBSelectedIndex_Changed))

    Public Property SBSelectedIndex() As Integer
        Get
            Return GetValue(SBSelectedIndexProperty)
        End Get
        Set(ByVal value As Integer)
            Me.SetValue(SBSelectedIndexProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' The callback fires only when the value changes, and it only copies toward SelectedIndex.
    ''' Selecting a tab by hand leaves SBSelectedIndex unchanged, so setting it again to its current
    ''' number does nothing.
    ''' </summary>
    Private Shared Sub SBSelectedIndex_Changed(ByVal d As DependencyObject, _
                                             ByVal e As DependencyPropertyChangedEventArgs)
        Dim myControl As SBTabControl = CType(d, SBTabControl)
        myControl.ChangeSelectedIndex(e.NewValue)
    End Sub

    Private Sub ChangeSelectedIndex(ByVal vIndex As Integer)
        Me.SelectedIndex = vIndex
    End Sub

End Class
