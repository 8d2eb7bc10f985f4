' Pushes the Text binding to its source on every text change, not on focus loss, by calling
' UpdateSource from the TextChanged handler.
Imports System.Windows.Controls
Imports System.Windows.Data


Public Class SBTextChangedTextBox
    Inherits TextBox

    Private Sub SBTextChangeTextBox_TextChanged(sender As Object, e As TextChangedEventArgs) Handles Me.TextChanged
        If sender IsNot Nothing Then
            Dim be As BindingExpression = CType(sender, TextBox).GetBindingExpression(TextBox.TextProperty)
            ' Text without a binding has no binding expression and is skipped.
            If be IsNot Nothing Then
                be.UpdateSource()
            End If

        End If
    End Sub

End Class
