' Base class for actions attached to XamMenuItem. FindVisualParent climbs from a menu element to
' its QBXamGrid, matched by exact type, and returns Nothing if none is found.
Imports System.Windows.Interactivity
Imports Infragistics.Controls.Menus
Imports System.Windows
Imports System.Windows.Media

Public MustInherit Class XamContextMenuActionBase : Inherits TriggerAction(Of XamMenuItem)

    Public Shared Function FindVisualParent(ByVal child As DependencyObject) As QBXamGrid
        Dim parentObject = VisualTreeHelper.GetParent(child)

        ' For a XamContextMenu, the climb continues from PlacementTargetResolved, the element the
        ' menu is placed on, instead of the menu's own visual parent.
        If TypeOf child Is XamContextMenu Then
            parentObject = DirectCast(child, XamContextMenu).PlacementTargetResolved
        End If

        If parentObject IsNot Nothing Then
            If parentObject.[GetType]() Is GetType(QBXamGrid) Then
                Return DirectCast(parentObject, QBXamGrid)
            Else
                Return FindVisualParent(parentObject)
            End If
        End If
        Return Nothing
    End Function

End Class
