' Warning window whose view model is assigned before InitializeComponent. Button1 sets
' DialogResult to True.
Imports System.Windows.Controls.ChildWindow


Public Class winWarning

   Public Sub New(voViewModel As vmWinWarningBase)
      MyBase.New()
      DataContext = voViewModel
      InitializeComponent()
   End Sub


   Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
      Me.DialogResult = True
   End Sub

End Class
