' Shows a help dialog whose title, introductory text and help content all come from the public
' constructor. The private parameterless constructor keeps outside callers from creating an empty
' one, and OK closes it through DialogResult.
Imports System
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class HelpWindow
    Inherits ChildWindow

    Private Sub New()
        Me.InitializeComponent()
    End Sub

    Public Sub New(ByVal title As String, ByVal introductoryText As String, ByVal helpContent As String)
        Me.InitializeComponent()


        Me.Title = title
        Me.txtIntroductoryText.Text = introductoryText
        Me.txtHelpContent.Text = helpContent
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles OKButton.Click
        Me.DialogResult = True
    End Sub
End Class
