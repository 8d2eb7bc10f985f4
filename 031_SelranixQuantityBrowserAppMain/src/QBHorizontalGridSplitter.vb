' Restores and saves the heights of the rows on either side of a horizontal splitter in a
' three-row Grid. When the control loads, both stored values are applied as star heights to rows 0
' and 2. When mouse capture is lost after a drag, the current heights are stored under the key and
' saved. The Splitter1 and Splitter2 sections are shared with vertical splitters, so keys must
' differ between the two kinds.
Imports System.Windows

Imports System.Windows.Controls
Imports System.Windows.Input

Public Class QBHorizontalGridSplitter
  Inherits QBGridSplitterBase

  Private Sub QBGridSplitter_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
    LoadSplitter()
  End Sub

  ''' <summary>
  ''' Capture is lost when a drag ends, so storage is written after the drag rather than on each
  ''' move.
  ''' </summary>
  Private Sub QBGridSplitter_LostMouseCapture(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.LostMouseCapture
    SaveSplitter()
  End Sub

  Private Sub LoadSplitter()
    'Horizontal
    If UseLayoutSettings(True) Then
      Dim vGrid As Grid = CType(Me.Parent, Grid)
      Dim value As Double
      Dim vGridLength As GridLength
      'Splitter 1
      value = clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.GetValue(Of Double)(STR_Splitter1, Me.LayoutSettingsKey, 1.0)
      ' Stored numbers become star weights. For example, 2.0 and 1.0 give rows 0 and 2 a 2:1 share
      ' of the height left after row 1.
      vGridLength = New GridLength(value, GridUnitType.Star)
      vGrid.RowDefinitions(0).Height = vGridLength
      'Splitter 2
      value = clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.GetValue(Of Double)(STR_Splitter2, Me.LayoutSettingsKey, 1.0)
      Dim vGridLength2 As GridLength = New GridLength(value, GridUnitType.Star)
      vGrid.RowDefinitions(2).Height = vGridLength2
    End If
  End Sub

  Private Sub SaveSplitter()
    If UseLayoutSettings(True) Then
      Dim vGrid As Grid = CType(Me.Parent, Grid)
      ' Only GridLength.Value is kept, not its unit, and loading always treats the value as a star
      ' weight.
      Dim vGridLength As GridLength = vGrid.RowDefinitions(0).Height
      Dim vGridLength2 As GridLength = vGrid.RowDefinitions(2).Height
      clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.SetValue(Of Double)(STR_Splitter1, Me.LayoutSettingsKey, vGridLength.Value)
      clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.SetValue(Of Double)(STR_Splitter2, Me.LayoutSettingsKey, vGridLength2.Value)
      clsApp.QBApp.QBAppBus.SettingsClientSide.SettingsIsolateStorage.SaveSettings()
    End If
  End Sub
End Class
