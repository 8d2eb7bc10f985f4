Imports System.Windows.Data

''' <summary>
''' Asks the name of a new letter library for the project in DataContext (an ICreateLetterLibrary).
''' </summary>
Public Class ctlCreateLetterLibrary
    Inherits UserControl

    Public Sub New()
        Dim loPanel As New StackPanel
        Dim loProject As New TextBlock
        loProject.SetBinding(TextBlock.TextProperty, New Binding("ProjectName"))
        Dim loName As New TextBox
        loName.SetBinding(TextBox.TextProperty, New Binding("LetterLibraryName") With {.Mode = BindingMode.TwoWay})
        loPanel.Children.Add(loProject)
        loPanel.Children.Add(loName)
        Me.Content = loPanel
    End Sub
End Class
