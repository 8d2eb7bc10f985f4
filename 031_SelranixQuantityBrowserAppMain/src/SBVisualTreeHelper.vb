' Performs a depth-first search of the visual tree below uiElem for the first FrameworkElement
' with the given Name, checking each child before descending into it.
Imports System.Windows

Public Class SBVisualTreeHelper

    Public Shared Function GetChildByName(Of T)(ByVal name As String, ByVal uiElem As DependencyObject) As T
        Dim childrenCount As Integer = System.Windows.Media.VisualTreeHelper.GetChildrenCount(uiElem)

        If childrenCount > 0 Then
            For i As Integer = 0 To childrenCount - 1
                Dim childElem = TryCast(System.Windows.Media.VisualTreeHelper.GetChild(uiElem, i), FrameworkElement)
                If childElem IsNot Nothing Then
                    If childElem.Name = name Then
                        ' A name match is cast straight to T, so a matching element of another
                        ' type throws InvalidCastException instead of letting the search continue.
                        Return DirectCast(CObj(childElem), T)
                    Else
                        Dim grandChild As T = GetChildByName(Of T)(name, childElem)
                        If grandChild IsNot Nothing Then
                            Return grandChild
                        End If
                    End If
                End If
            Next
        End If

        ' Reached when no descendant matches, including when uiElem has no visual children.
        Return Nothing
    End Function

End Class
