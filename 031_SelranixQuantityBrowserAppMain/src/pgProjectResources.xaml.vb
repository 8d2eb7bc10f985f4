' Shows project resources in the grid inside ctlViewBar1, driven by a vmProjectItemResources view
' model. SelectedViewChanged rebuilds the grid for the newly selected data view and reapplies
' stored row filters. BeforeModifyViews first saves the column order, filters and view identity
' into UIStorage.DataViewUISettings. Terminate unhooks both handlers before the base teardown.
Imports Talnotec.AppFramework.Silverlight
Imports Infragistics.Controls.Grids

Partial Public Class pgProjectResources
    Inherits QBPage

    Public Sub New()
        InitializeComponent()
        Me.Title = QMStrings.Resources_Title
    End Sub

#Region "Page security"
    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function
#End Region


    Protected Overrides Sub OnNavigatedTo(ByVal e As System.Windows.Navigation.NavigationEventArgs)
        MyBase.OnNavigatedTo(e)
    End Sub


    Public Overrides Sub InitViewModel()
        _viewmodel = New AppVM.vmProjectItemResources(clsApp.QBApp.QBAppBus)

        'add event handler for basic ViewModel events
        AddHandler CType(_viewmodel, AppVM.vmProjectItemBase).SelectedViewChanged, AddressOf SelectedViewChanged
        AddHandler CType(_viewmodel, AppVM.vmProjectItemBase).BeforeModifyViews, AddressOf BeforeModifyViews
    End Sub

    Private Sub SelectedViewChanged()
        Dim dataview As DataView = CType(_viewmodel, AppVM.vmProjectItemBase).SelectedView

        ' The grid is fully reset: old rows and columns are removed before the new list is bound
        ' and columns are rebuilt from the view definition and its cost classes.
        Me.ctlViewBar1.mainGrid.ItemsSource = Nothing
        Me.ctlViewBar1.mainGrid.Columns.Clear()

        Me.ctlViewBar1.mainGrid.ItemsSource = CType(_viewmodel, AppVM.vmProjectItemBase).ListItems
        Call DataViewHelper.CreateGridColumns(dataview, Me.ctlViewBar1.mainGrid, CType(_viewmodel, AppVM.vmProjectItemBase).GetCostClassesForView(dataview))

        ' Stored settings are checked against this view's name, project and owner before their
        ' filters are reapplied, so filters saved by BeforeModifyViews come back after the view is
        ' rebuilt.
        UIStorage.DataViewUISettings.ClearUIStorageIf(dataview.Name, CType(_viewmodel, AppVM.vmProjectItemBase).ProjectID, CType(_viewmodel, AppVM.vmProjectItemResources).ViewOwner)
        Call DataViewHelper.SetGridRowFilters(Me.ctlViewBar1.mainGrid, UIStorage.DataViewUISettings.DataViewColumnFilters)
    End Sub

    Private Sub BeforeModifyViews()
        ' Store grid layouts

        If CType(_viewmodel, AppVM.vmProjectItemBase).SelectedView IsNot Nothing Then
            UIStorage.DataViewUISettings.SelectedProjectID = CType(Me._viewmodel, AppVM.vmProjectItemBase).ProjectID
            UIStorage.DataViewUISettings.SelectedViewOwner = CType(Me._viewmodel, AppVM.vmProjectItemResources).ViewOwner
            UIStorage.DataViewUISettings.SelectedViewName = CType(Me._viewmodel, AppVM.vmProjectItemBase).SelectedView.Name
            ' Keys are collected in the grid's current column order.
            UIStorage.DataViewUISettings.DataViewColumnOrders = (From c As ColumnBase In Me.ctlViewBar1.mainGrid.Columns Select c.Key).ToList
            UIStorage.DataViewUISettings.DataViewColumnFilters = Me.ctlViewBar1.mainGrid.FilteringSettings.RowFiltersCollection
        Else
            ' With no selected view there is no layout to keep, so the stored settings are wiped.
            UIStorage.DataViewUISettings.ClearUIStorage()
        End If

    End Sub

    Protected Overrides Sub Terminate()
        ' Guards against Terminate running before InitViewModel has created the view model.
        If Not IsNothing(_viewmodel) Then
            ' Remove handlers
            RemoveHandler CType(_viewmodel, AppVM.vmProjectItemBase).SelectedViewChanged, AddressOf SelectedViewChanged
            RemoveHandler CType(_viewmodel, AppVM.vmProjectItemBase).BeforeModifyViews, AddressOf BeforeModifyViews
        End If
        MyBase.Terminate()
    End Sub


End Class
