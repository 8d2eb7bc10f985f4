' Hosts a grid of project locations whose order vmUpdateProjectLocation can change. When a
' location moves up or down, the view model raises an event carrying it, and the page re-sorts the
' grid by OrderNo and scrolls to that row. The typed proViewModel field holds the same object as
' the base _viewmodel, so Terminate can detach the handlers.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.ui
Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.Infragistics.Extensions
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Editors
Imports System.Windows

Partial Public Class pgUpdateProjectLocation
    Inherits QBPage

    Private proViewModel As vmUpdateProjectLocation

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess
    End Function

    Public Overrides Sub InitViewModel()
        proViewModel = New vmUpdateProjectLocation(clsApp.QBApp.QBAppBus)
        AddHandler proViewModel.ProjectLocationMovedDown, AddressOf ProjectLocationMoved
        AddHandler proViewModel.ProjectLocationMovedUp, AddressOf ProjectLocationMoved
        MyBase._viewmodel = proViewModel
    End Sub

    Private Sub ProjectLocationMoved(ByVal voLocation As Server.Model.ProjectLocationBasic)
        ' The sort runs first so that scrolling targets the row at its position under the new
        ' order numbers.
        gridLocations.SBSortByColumn("OrderNo", SortDirection.Ascending)
        gridLocations.SBScrollCellIntoView(voLocation)
    End Sub

    Protected Overrides Sub Terminate()
        If Not proViewModel Is Nothing Then
            RemoveHandler proViewModel.ProjectLocationMovedDown, AddressOf ProjectLocationMoved
            RemoveHandler proViewModel.ProjectLocationMovedUp, AddressOf ProjectLocationMoved
            ' Clearing the field makes a second Terminate skip the detach.
            proViewModel = Nothing
        End If
        MyBase.Terminate()
    End Sub

    Private Sub gridLocations_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles gridLocations.Loaded
        Dim loGridLocations As QBXamGrid = DirectCast(sender, QBXamGrid)

        ' Scale gets numeric filter operands. Other columns whose exact type is TextColumn get
        ' SetFilterOperand, so TextColumn subclasses and any other column types are left
        ' unchanged.
        For Each loColumn As ColumnBase In loGridLocations.Columns
            If loColumn.Key = "Scale" Then
                DirectCast(loColumn, TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()
            ElseIf loColumn.GetType Is GetType(TextColumn) Then
                DirectCast(loColumn, TextColumn).SetFilterOperand()
            End If
        Next
    End Sub

End Class
