' Shows project components in a grid whose columns follow the data view the view model has
' selected. InitViewModel subscribes to two view-model events and Terminate detaches them.
' SelectedViewChanged rebuilds the grid columns and reapplies stored filters. BeforeModifyViews
' saves the current project, owner, view name, column order and filters into
' UIStorage.DataViewUISettings. That shared storage is the state passed between the two handlers,
' so the filters reapplied on a rebuild are the ones last saved, unless the conditional clear
' discards them.
Imports System.Windows.Controls
Imports Infragistics.Controls.Grids
Imports System.Windows.Navigation
Imports Talnotec.Silverlight.MVVM
Imports Talnotec.Silverlight.ui
Imports Talnotec.Silverlight.Common
Imports Talnotec.Common.Bus

Partial Public Class pgProjectComponents
    Inherits QBPage

#Region "Constructor"

    Public Sub New()
        InitializeComponent()

        Me.Title = My.Resources.QMStrings.Components_Title
    End Sub

#End Region

    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    Protected Overrides Sub OnNavigatedTo(e As NavigationEventArgs)
        MyBase.OnNavigatedTo(e)

    End Sub

    Public Overrides Sub InitViewModel()
        MyBase._viewmodel = New vmProjectItemComponents(clsApp.QBApp.QBAppBus)
        ' Both casts assume the view model created above derives from vmProjectItemBase; Terminate
        ' must remove these same delegates.
        AddHandler CType(MyBase._viewmodel, vmProjectItemBase).SelectedViewChanged, AddressOf SelectedViewChanged
        AddHandler CType(MyBase._viewmodel, vmProjectItemBase).BeforeModifyViews, AddressOf BeforeModifyViews
    End Sub

    Private Sub SelectedViewChanged()
        Dim sbView As DataView = CType(MyBase._viewmodel, vmProjectItemBase).SelectedView

        ' The source is detached and then reattached only after Columns.Clear, so ListItems is
        ' bound to an empty column set that CreateGridColumns then fills for sbView.
        ctlViewBar1.mainGrid.ItemsSource = Nothing

        ctlViewBar1.mainGrid.Columns.Clear()
        ctlViewBar1.mainGrid.ItemsSource = CType(MyBase._viewmodel, vmProjectItemBase).ListItems

        DataViewHelper.CreateGridColumns(sbView, ctlViewBar1.mainGrid, CType(MyBase._viewmodel, vmProjectItemBase).GetCostClassesForView(sbView))

        'Clear filter and selection when user select a different view
        UIStorage.DataViewUISettings.ClearUIStorageIf(sbView.Name, CType(MyBase._viewmodel, vmProjectItemBase).ProjectID, CType(MyBase._viewmodel, vmProjectItemComponents).ViewOwner)
        DataViewHelper.SetGridRowFilters(ctlViewBar1.mainGrid, UIStorage.DataViewUISettings.DataViewColumnFilters)
    End Sub

    Private Sub BeforeModifyViews()
        ' With a view selected, this records the same project, owner and view name that
        ' SelectedViewChanged passes to ClearUIStorageIf, together with the column keys and
        ' filters; with no view, storage is emptied instead.
        If Not CType(MyBase._viewmodel, vmProjectItemBase).SelectedView Is Nothing Then
            UIStorage.DataViewUISettings.SelectedProjectID = CType(MyBase._viewmodel, vmProjectItemBase).ProjectID
            UIStorage.DataViewUISettings.SelectedViewOwner = CType(MyBase._viewmodel, vmProjectItemComponents).ViewOwner
            UIStorage.DataViewUISettings.SelectedViewName = CType(MyBase._viewmodel, vmProjectItemBase).SelectedView.Name
            UIStorage.DataViewUISettings.DataViewColumnOrders = (From loColumn As ColumnBase In ctlViewBar1.mainGrid.Columns
                                                                 Select loColumn.Key).ToList
            UIStorage.DataViewUISettings.DataViewColumnFilters = ctlViewBar1.mainGrid.FilteringSettings.RowFiltersCollection
        Else
            UIStorage.DataViewUISettings.ClearUIStorage()
        End If

    End Sub

    Protected Overrides Sub Terminate()
        ' _viewmodel is Nothing if InitViewModel never ran, so detaching is guarded; the base
        ' Terminate runs either way.
        If Not IsNothing(MyBase._viewmodel) Then
            RemoveHandler CType(MyBase._viewmodel, vmProjectItemBase).SelectedViewChanged, AddressOf SelectedViewChanged
            RemoveHandler CType(MyBase._viewmodel, vmProjectItemBase).BeforeModifyViews, AddressOf BeforeModifyViews
        End If
        MyBase.Terminate()
    End Sub

End Class
