' Base class for splitters that remember their position: it holds the LayoutSettingsKey and
' decides whether saving and restoring apply. The two constants name the settings sections for the
' first and last track of the parent grid.
Imports System.Windows
Imports System.Windows.Controls
Public Class QBGridSplitterBase
  Inherits GridSplitter

  Protected Const STR_Splitter2 As String = "Splitter2"
  Protected Const STR_Splitter1 As String = "Splitter1"


  Public Shared ReadOnly LayoutSettingsKeyProperty As DependencyProperty = DependencyProperty.Register _
    ("LayoutSettingsKey", GetType(String), GetType(QBGridSplitterBase), New PropertyMetadata(""))


  Public Property LayoutSettingsKey() As String
    Get
      Return GetValue(LayoutSettingsKeyProperty)
    End Get
    Set(ByVal value As String)
      Me.SetValue(LayoutSettingsKeyProperty, value)
    End Set
  End Property


  ''' <summary>
  ''' True only with a non-blank key and a parent Grid of exactly three rows (horizontal) or three
  ''' columns (vertical), so that tracks 0 and 2 sit on either side of the splitter. Otherwise the
  ''' function reaches its end without a Return and yields False.
  ''' </summary>
  Protected Function UseLayoutSettings(ByVal vHorizontal As Boolean) As Boolean
    If Len(Trim(Me.LayoutSettingsKey)) <> 0 AndAlso TypeOf Me.Parent Is Grid Then
      Dim vGrid As Grid = CType(Me.Parent, Grid)
      If vHorizontal AndAlso vGrid.RowDefinitions.Count = 3 Then
        Return True
      ElseIf Not vHorizontal AndAlso vGrid.ColumnDefinitions.Count = 3 Then
        Return True
      End If
    End If
  End Function

End Class
