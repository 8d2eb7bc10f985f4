' Saves whether an accordion item is expanded, keyed by its LayoutSettingsKey in the "Accordion"
' section of the client-side isolated-storage settings. On Loaded the stored state is applied to
' IsSelected. After that, each Selected or Unselected event writes the new state and saves right
' away. A guard flag stops the load step from writing its own change back into storage.
Imports System.Windows
Imports System.Windows.Controls

Public Class QBAccordionItem
  Inherits AccordionItem

  Public Shared ReadOnly LayoutSettingsKeyProperty As DependencyProperty = DependencyProperty.Register _
    ("LayoutSettingsKey", GetType(String), GetType(QBAccordionItem), New PropertyMetadata(""))


  Public Property LayoutSettingsKey() As String
    Get
      Return GetValue(LayoutSettingsKeyProperty)
    End Get
    Set(ByVal value As String)
      Me.SetValue(LayoutSettingsKeyProperty, value)
    End Set
  End Property

  ''' <summary>
  ''' Runs once the item is in the tree. With a blank key nothing is read, and the IsSelected value
  ''' from markup stays.
  ''' </summary>
  Private Sub QBAccordionItem_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
    If UseLayoutSettings() Then
      Dim vSelected As Boolean = clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.GetValue(Of Boolean)("Accordion", Me.LayoutSettingsKey, True)
      If Me.IsSelected <> vSelected Then
        ' Changing IsSelected raises Selected or Unselected, and the flag makes those handlers
        ' skip saving the value that was just read.
        _SuspendInternalEvents = True
        Me.IsSelected = vSelected
        _SuspendInternalEvents = False
      End If
    End If
  End Sub

  Private _SuspendInternalEvents As Boolean

  Private Sub QBAccordionItem_Selected(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Selected
    If Not _SuspendInternalEvents Then
      SaveSelected(True)
    End If
  End Sub

  Private Sub QBAccordionItem_Unselected(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unselected
    If Not _SuspendInternalEvents Then
      SaveSelected(False)
    End If
  End Sub

  Private Sub SaveSelected(ByVal vSelected As Boolean)
    If UseLayoutSettings() Then
      clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.SetValue(Of Boolean)("Accordion", Me.LayoutSettingsKey, vSelected)
      clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.SaveSettings()
    End If
  End Sub

  ''' <summary>
  ''' A key that is Nothing, empty or only spaces, for example "  ", trims to length 0 and turns
  ''' persistence off.
  ''' </summary>
  Private Function UseLayoutSettings() As Boolean
    Return Len(Trim(Me.LayoutSettingsKey)) <> 0
  End Function

End Class
