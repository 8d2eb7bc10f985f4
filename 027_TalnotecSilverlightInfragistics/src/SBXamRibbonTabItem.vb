' Tab item that raises Selected whenever its IsSelected property turns true.
Imports System
Imports Infragistics.Controls.Menus
Imports System.Windows.Data
Imports System.Windows
Imports System.Windows.Controls

Public Class SBXamRibbonTabItem
	Inherits XamRibbonTabItem
       Public Sub New()
           MyBase.New()
           BindSelected()
       End Sub

       Private Sub BindSelected()
           ' The handler fires only on a change to True, so deselecting the tab raises nothing.
           RegisterForNotification("IsSelected", Me, Sub(d, e) If CBool(e.NewValue) = True Then RaiseEvent Selected(Me, EventArgs.Empty))
       End Sub

       Sub RegisterForNotification(vPropertyName As String, voElement As FrameworkElement, voCallback As PropertyChangedCallback)
           Dim oBinding As New Binding(vPropertyName)
           oBinding.Source = voElement

           ' Registers a new attached property whose change callback is the given handler and
           ' binds it to the element's own property, so each change of that property runs the
           ' callback.
           voElement.SetBinding( _
             DependencyProperty.RegisterAttached("ListenAttached" + vPropertyName, _
             GetType(Object), GetType(UserControl), New PropertyMetadata(voCallback)), oBinding)
       End Sub

       Public Event Selected As EventHandler

   End Class
