' Shows error details in a child dialog, built from an exception, a failed navigation, or a
' message and details pair supplied by the caller. Each constructor loads the XAML, sets the title
' through ReturnErrorTitle, then fills the error text box. The OK button closes the dialog by
' setting DialogResult.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Navigation

Partial Public Class ErrorWindow
    Inherits ChildWindow

    Public Sub New(ByVal e As Exception)
        Me.InitializeComponent()

        Me.Title = ReturnErrorTitle()

        If Not e Is Nothing Then
            ' The text box shows the message, a blank line, then the stack trace; a Nothing
            ' exception leaves the text box as the XAML defines it.
            Me.ErrorTextBox.Text = e.Message & Environment.NewLine & Environment.NewLine & e.StackTrace
        End If
    End Sub

    Public Sub New(ByVal e As NavigationFailedEventArgs)
        Me.InitializeComponent()

        Me.Title = ReturnErrorTitle()

        If Not e.Uri Is Nothing Then
            Me.ErrorTextBox.Text = "Page not found: """ & e.Uri.ToString & """"
        End If

        If Not IsNothing(e.Exception) Then

            ' The &= operator appends the exception text after the page-not-found line; when Uri
            ' is Nothing, the appended text starts with a line break.
            Me.ErrorTextBox.Text &= Environment.NewLine &
                e.Exception.Message & Environment.NewLine & Environment.NewLine &
                e.Exception.StackTrace
        End If
    End Sub

    Public Sub New(ByVal message As String, ByVal details As String)
        Me.InitializeComponent()

        Me.Title = ReturnErrorTitle()

        IntroductoryText.Text = message
        ErrorTextBox.Text = details
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.DialogResult = True
    End Sub

    Private Function ReturnErrorTitle() As String
        Dim errorTitle As String
        If clsApp.TEMPPI_TUOTANTO = True Then
            errorTitle = My.Resources.UIStrings.Error_Title_Production
        Else
            errorTitle = My.Resources.UIStrings.Error_Title
        End If
        Return errorTitle
    End Function
End Class
