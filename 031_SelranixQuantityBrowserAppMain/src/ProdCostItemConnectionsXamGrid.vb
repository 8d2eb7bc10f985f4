' A QBXamGrid that colors the LetterCode cell of each row to flag lower-level quantity links. When
' a cell control is attached, rows whose data is one of three cost item types get a background
' computed from the letter code and the linked flag, and a foreground computed from the
' link-different flag. Both colorings use one highlight color from GetColorDifferent. Otherwise
' the background is transparent and the text is black.
Imports System

Imports Talnotec.Silverlight.MVVM

Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Model

Imports Infragistics.Controls
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Grids.Primitives
Imports Infragistics.Controls.Menus
Imports Infragistics.Controls.Editors
Imports System.Windows.Media


Public Class ProdCostItemConnectionsXamGrid
    Inherits QBXamGrid

    Public Sub New()
        MyBase.New()

        IsAlternateRowsEnabled = False
    End Sub

    ''' <summary>
    ''' Runs for every attached cell control, but returns at once unless the cell exists, belongs to
    ''' the LetterCode column and its row has data.
    ''' </summary>
    Private Sub ProdCostItemConnectionsXamGrid_CellControlAttached(sender As Object, e As Infragistics.Controls.Grids.CellControlAttachedEventArgs) Handles MyBase.CellControlAttached
        ' Coloring the cells lettercode, link different, depending on boolean values
        If e.Cell Is Nothing OrElse e.Cell.Column.Key <> "LetterCode" OrElse e.Cell.Row.Data Is Nothing Then
            Return
        End If

        ' Types are matched exactly, so a subclass of any of the three types gets no coloring.
        ' Each branch does the same work on its own type's properties.
        If e.Cell.Row.Data.GetType Is GetType(CostItemBasic) Then

            Dim vRow As CostItemBasic = CType(e.Cell.Row.Data, CostItemBasic)

            e.IsDirty = True

            e.Cell.Control.Background = GetLowerLevelQuantityLinkedBackgroundBrush(vRow.LetterCode,
                                                               vRow.LowerLevelQuantityLinked)

            SetLowerLevelQuantityLinkDifferentForegroundBrush(vRow.LowerLevelQuantityLinkDifferent,
                                                               e.Cell.Control)
        ElseIf e.Cell.Row.Data.GetType Is GetType(CostItemLocationBasic) Then

            Dim vRow As CostItemLocationBasic = CType(e.Cell.Row.Data, CostItemLocationBasic)

            e.IsDirty = True

            e.Cell.Control.Background = GetLowerLevelQuantityLinkedBackgroundBrush(vRow.LetterCode,
                                                               vRow.LowerLevelQuantityLinked)

            SetLowerLevelQuantityLinkDifferentForegroundBrush(vRow.LowerLevelQuantityLinkDifferent,
                                                               e.Cell.Control)
        ElseIf e.Cell.Row.Data.GetType Is GetType(ResourceCostItemBasic) Then
            Dim vRow As ResourceCostItemBasic = CType(e.Cell.Row.Data, ResourceCostItemBasic)

            e.IsDirty = True

            e.Cell.Control.Background = GetLowerLevelQuantityLinkedBackgroundBrush(vRow.LetterCode,
                                                               vRow.LowerLevelQuantityLinked)

            SetLowerLevelQuantityLinkDifferentForegroundBrush(vRow.LowerLevelQuantityLinkDifferent,
                                                               e.Cell.Control)
        End If
    End Sub

    Private Function GetLowerLevelQuantityLinkedBackgroundBrush(vLetterCode As String, _
                                                                vLowerLevelQuantityLinked As Boolean) _
                                                                As SolidColorBrush
        Dim vBrush As SolidColorBrush

        ' Highlights only when the letter code is null or empty and the link flag is True. For
        ' example, an empty code with the flag set gives the highlight, while code "A" with the
        ' flag set, or any code with the flag cleared, gives transparent.
        If String.IsNullOrEmpty(vLetterCode) AndAlso vLowerLevelQuantityLinked <> False Then
            vBrush = GetColorDifferent()
        Else
            vBrush = New SolidColorBrush(Colors.Transparent)
        End If

        Return vBrush
    End Function

    Private Sub SetLowerLevelQuantityLinkDifferentForegroundBrush(vLowerLevelQuantityLinkDifferent As Boolean, _
                                                                    voControl As CellControlBase)
        If vLowerLevelQuantityLinkDifferent Then
            voControl.Foreground = GetColorDifferent()
        Else
            ' When the link is not different, an existing SolidColorBrush is recolored black in
            ' place rather than replaced; a missing brush or a brush of another kind is replaced
            ' by a new black one.
            If voControl.Foreground IsNot Nothing _
            AndAlso voControl.Foreground.GetType Is GetType(SolidColorBrush) Then

                CType(voControl.Foreground, SolidColorBrush).Color = Colors.Black
            Else
                voControl.Foreground = New SolidColorBrush(Colors.Black)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new opaque brush is created on each call, so every cell gets its own instance.
    ''' </summary>
    Private Function GetColorDifferent() As SolidColorBrush
        Return New SolidColorBrush(Color.FromArgb(255, 230, 140, 83))
    End Function

End Class
