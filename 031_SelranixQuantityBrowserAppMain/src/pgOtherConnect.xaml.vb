' Plain Silverlight Page that only loads its XAML, with no title, view model or access check, and
' an empty navigation handler.
Imports Selranix.QuantityBrowser.Bus.clientLayer
Imports System.Windows.Controls
Partial Public Class pgOtherConnect
    Inherits Page

#Region "Constructor"

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#End Region

#Region "Fields"
#End Region

#Region "Events"

    Protected Overridable Sub OnNavigatedTo(ByVal e As System.Windows.Navigation.NavigationEventArgs)
    End Sub

#End Region

End Class
