''' <summary>
''' A thin horizontal line between page sections.
''' </summary>
Public Class ctlSeparator
    Inherits UserControl

    Public Sub New()
        Me.Content = New Border With {.Height = 1, .Background = New SolidColorBrush(Colors.LightGray), .Margin = New Thickness(0, 4, 0, 4)}
    End Sub
End Class

''' <summary>
''' A thin vertical line between side-by-side sections.
''' </summary>
Public Class ctlSeparatorVertical
    Inherits UserControl

    Public Sub New()
        Me.Content = New Border With {.Width = 1, .Background = New SolidColorBrush(Colors.LightGray), .Margin = New Thickness(4, 0, 4, 0)}
    End Sub
End Class
