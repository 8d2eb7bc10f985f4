Imports System.Windows.Data

''' <summary>
''' Shows the basic facts of the project in DataContext (an IProjectBasicInfo): name, number, version,
''' creation date and the finished flag.
''' </summary>
Public Class ctlProjectBasicInfo
    Inherits UserControl

    Public Sub New()
        Dim loPanel As New StackPanel
        For Each vPath As String In {"Name", "ProjectNumber", "Version", "CreationDate"}
            Dim loText As New TextBlock
            loText.SetBinding(TextBlock.TextProperty, New Binding(vPath))
            loPanel.Children.Add(loText)
        Next
        Dim loFinished As New CheckBox With {.Content = My.Resources.UIStrings.Projects_TabFinished}
        loFinished.SetBinding(CheckBox.IsCheckedProperty, New Binding("IsFinished") With {.Mode = BindingMode.TwoWay})
        loPanel.Children.Add(loFinished)
        Me.Content = loPanel
    End Sub
End Class
