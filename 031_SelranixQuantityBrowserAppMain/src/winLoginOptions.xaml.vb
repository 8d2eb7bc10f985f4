' Login-options child window: OK sets DialogResult to True and Cancel to False, so the caller can
' tell which button closed it.
Imports System.Windows.Controls

Public Class winLoginOptions
    Inherits ChildWindow

    Public Sub New()
        Me.InitializeComponent()
        ' Insert code required for object creation below this point.
    End Sub

    Private Sub OKButton_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles OKButton.Click
        Me.DialogResult = True
    End Sub

    Private Sub CancelButton_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles CancelButton.Click
        Me.DialogResult = False
    End Sub
End Class
