' Hosts five cost item grids (building elements, components, component quantities, resources and
' resource quantities) and shows one at a time as the view model reports loads. Setting
' OwnerQBPage wires its ViewModelInitialized event, which stores the view model. That event must
' fire before Loaded, because Loaded builds each grid's columns only when a view model is present,
' and the column builders read its LetterLibraryType. Two dependency properties hold the
' User/ChangeDate and TotalSum column visibility, and their change callbacks push the value into
' all five grids. The control also supplies the popup manager with its more-actions button, popup,
' panel and commands, and Unloaded detaches everything.
Option Strict Off

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Markup
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Interactions
Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.Infragistics
Imports Talnotec.Silverlight.Infragistics.Extensions
Imports System.Xml.Linq
Imports Talnotec.Silverlight.ui
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model

Partial Public Class ctlConnectCostItems
    Inherits UserControl
    Implements IMoreActionsPopupOwner

    ''' <summary>
    ''' Defaults to Collapsed. The callback fires only on a real change and only reaches columns
    ''' that already exist, so the column builders also read the current value when they create the
    ''' User and ChangeDate columns.
    ''' </summary>
    Public Shared ReadOnly UserAndChangeDateVisibilityProperty As DependencyProperty = DependencyProperty.Register("UserAndChangeDateVisibility", GetType(Visibility), GetType(ctlConnectCostItems), New PropertyMetadata(Visibility.Collapsed, AddressOf UserAndChangeDateVisibilityChanged))
    ''' <summary>
    ''' Defaults to Collapsed. Only grids that actually got a TotalSum column are affected when the
    ''' value changes.
    ''' </summary>
    Public Shared ReadOnly TotalSumVisibilityProperty As DependencyProperty = DependencyProperty.Register("TotalSumVisibility", GetType(Visibility), GetType(ctlConnectCostItems), New PropertyMetadata(Visibility.Collapsed, AddressOf TotalSumVisibilityChanged))
    Public Shared ReadOnly LettersLabelTextProperty As DependencyProperty = DependencyProperty.Register("LettersLabelText", GetType(String), GetType(ctlConnectCostItems), New PropertyMetadata(Nothing))

    ''' <summary>
    ''' Because the field is WithEvents, assigning it attaches the CostItemsLoaded,
    ''' BeginClearingCostItems and ProjectLoaded handlers, and setting it to Nothing detaches them.
    ''' </summary>
    Private WithEvents _ViewModel As vmConnectBase
    Private MoreActionsManager As MoreActionsPopupManager
    ''' <summary>
    ''' Assigning a page through OwnerQBPage hooks its ViewModelInitialized event, which is the only
    ''' place _ViewModel is set.
    ''' </summary>
    Private WithEvents _OwnerQBPage As QBPage

    Public Sub New()
        InitializeComponent()
        ' The manager is given this control as its IMoreActionsPopupOwner, so it reads the button,
        ' popup, panel and commands from the properties near the end of this class. Terminate
        ' disposes it.
        MoreActionsManager = New MoreActionsPopupManager(Me)
    End Sub

    ''' <summary>
    ''' Clearing both WithEvents fields unhooks the page and view model handlers, so no further
    ''' events reach this control after it unloads. The manager is disposed once and then set to
    ''' Nothing, so a second call skips it.
    ''' </summary>
    Protected Sub Terminate()
        OwnerQBPage = Nothing
        _ViewModel = Nothing
        If MoreActionsManager IsNot Nothing Then
            MoreActionsManager.Dispose()
            MoreActionsManager = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Columns are built only when the view model has already arrived, because every builder reads
    ''' _ViewModel.LetterLibraryType. If Loaded comes first, no columns are created. After
    ''' Terminate, _ViewModel is Nothing, so a later Loaded also builds nothing.
    ''' </summary>
    Private Sub ctlConnectCostItems_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If _ViewModel IsNot Nothing Then
            Me.CreateColumns(gridCostItemsBE, CostItemType.BuildingElement)
            Me.CreateColumns(gridCostItemsC, CostItemType.Component)
            Me.CreateColumns(gridCostItemsCQ, CostItemType.ComponentQuantity)
            Me.CreateColumns(gridCostItemsR, CostItemType.Resource)
            Me.CreateColumns(gridCostItemsRQ, CostItemType.ResourceQuantity)
        End If
    End Sub

    ''' <summary>
    ''' With Option Strict Off, the vmBase argument is converted to vmConnectBase when it is
    ''' assigned, and that conversion fails at run time for any other view model type. The
    ''' more-actions area is shown only for Procurement and Budget, which are also the only library
    ''' types that get a TotalSum column.
    ''' </summary>
    Private Sub Owner_ViewModelInitialized(voViewModel As vmBase) Handles _OwnerQBPage.ViewModelInitialized
        _ViewModel = voViewModel

        Select Case _ViewModel.LetterLibraryType
            Case LetterLibraryType.Procurement, LetterLibraryType.Budget
                sepMoreActions.Visibility = Windows.Visibility.Visible
                grdMoreActions.Visibility = Windows.Visibility.Visible
            Case Else
                sepMoreActions.Visibility = Windows.Visibility.Collapsed
                grdMoreActions.Visibility = Windows.Visibility.Collapsed
        End Select
    End Sub

    ''' <summary>
    ''' Reveals only the grid for the reported type. The clearing handler below hides all five
    ''' grids, so after a clear followed by a load, just that grid is visible. A type outside the
    ''' five cases changes nothing.
    ''' </summary>
    Private Sub VM_BeginLoadingCostItems(ByVal voCostItemTypeOptions As CostItemType) Handles _ViewModel.CostItemsLoaded
        Select Case voCostItemTypeOptions
            Case CostItemType.BuildingElement
                Me.gridCostItemsBE.Visibility = Windows.Visibility.Visible
            Case CostItemType.Component
                Me.gridCostItemsC.Visibility = Windows.Visibility.Visible
            Case CostItemType.ComponentQuantity
                Me.gridCostItemsCQ.Visibility = Windows.Visibility.Visible
            Case CostItemType.Resource
                Me.gridCostItemsR.Visibility = Windows.Visibility.Visible
            Case CostItemType.ResourceQuantity
                Me.gridCostItemsRQ.Visibility = Windows.Visibility.Visible
        End Select
    End Sub

    ''' <summary>
    ''' The type argument is ignored. Every grid is hidden whatever is being cleared.
    ''' </summary>
    Private Sub _ViewModel_BeginClearingCostItems(obj As CostItemType) Handles _ViewModel.BeginClearingCostItems
        Me.gridCostItemsBE.Visibility = Windows.Visibility.Collapsed
        Me.gridCostItemsC.Visibility = Windows.Visibility.Collapsed
        Me.gridCostItemsCQ.Visibility = Windows.Visibility.Collapsed
        Me.gridCostItemsR.Visibility = Windows.Visibility.Collapsed
        Me.gridCostItemsRQ.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub _ViewModel_ProjectLoaded(ByVal sender As System.Object, ByVal e As SBSingleValueEventArgs(Of Selranix.QuantityBrowser.Server.Model.BudgetProjectInfo)) Handles _ViewModel.ProjectLoaded

    End Sub

    ''' <summary>
    ''' Setting this property, including to Nothing, re-wires the ViewModelInitialized handler
    ''' through the WithEvents field.
    ''' </summary>
    Public Property OwnerQBPage As QBPage
        Get
            Return _OwnerQBPage
        End Get
        Set(ByVal value As QBPage)
            _OwnerQBPage = value
        End Set
    End Property

    Public Property UserAndChangeDateVisibility As Visibility
        Get
            Return DirectCast(GetValue(UserAndChangeDateVisibilityProperty), Visibility)
        End Get
        Set(ByVal value As Visibility)
            SetValue(UserAndChangeDateVisibilityProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' A shared callback: it casts the owning object back to this control and forwards the new
    ''' value to all five grids.
    ''' </summary>
    Private Shared Sub UserAndChangeDateVisibilityChanged(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        Dim lvctlConnectCostItems As ctlConnectCostItems = DirectCast(d, ctlConnectCostItems)
        Dim lvVisibility As Visibility = DirectCast(e.NewValue, Visibility)
        lvctlConnectCostItems.SetUserAndChangeDateColumnsVisibilityForAllGrids(lvVisibility)
    End Sub

    Private Sub SetUserAndChangeDateColumnsVisibilityForAllGrids(ByVal visibility As Visibility)
        Me.SetUserAndChangeDateColumnsVisibility(gridCostItemsBE, visibility)
        Me.SetUserAndChangeDateColumnsVisibility(gridCostItemsC, visibility)
        Me.SetUserAndChangeDateColumnsVisibility(gridCostItemsCQ, visibility)
        Me.SetUserAndChangeDateColumnsVisibility(gridCostItemsR, visibility)
        Me.SetUserAndChangeDateColumnsVisibility(gridCostItemsRQ, visibility)
    End Sub

    ''' <summary>
    ''' Columns are found by key. A grid that lacks either column, for example before CreateColumns
    ''' has run, is left unchanged for that column.
    ''' </summary>
    Private Sub SetUserAndChangeDateColumnsVisibility(ByVal grid As QBXamGrid, ByVal visibility As Visibility)
        Dim lvUserColumn As ColumnBase = grid.Columns.FirstOrDefault(Function(col As ColumnBase) col.Key = "User")
        If lvUserColumn IsNot Nothing Then
            lvUserColumn.Visibility = visibility
        End If
        Dim lvChangeDateColumn As ColumnBase = grid.Columns.FirstOrDefault(Function(col As ColumnBase) col.Key = "ChangeDate")
        If lvChangeDateColumn IsNot Nothing Then
            lvChangeDateColumn.Visibility = visibility
        End If
    End Sub


    Public Property TotalSumVisibility As Visibility
        Get
            Return DirectCast(GetValue(TotalSumVisibilityProperty), Visibility)
        End Get
        Set(ByVal value As Visibility)
            SetValue(TotalSumVisibilityProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the User/ChangeDate callback, but for the single TotalSum column of each
    ''' grid.
    ''' </summary>
    Private Shared Sub TotalSumVisibilityChanged(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        Dim lvctlConnectCostItems As ctlConnectCostItems = DirectCast(d, ctlConnectCostItems)
        Dim lvVisibility As Visibility = DirectCast(e.NewValue, Visibility)
        lvctlConnectCostItems.SetTotalSumColumnVisibilityForAllGrids(lvVisibility)
    End Sub

    Private Sub SetTotalSumColumnVisibilityForAllGrids(ByVal visibility As Visibility)
        Me.SetTotalSumColumnsVisibility(gridCostItemsBE, visibility)
        Me.SetTotalSumColumnsVisibility(gridCostItemsC, visibility)
        Me.SetTotalSumColumnsVisibility(gridCostItemsCQ, visibility)
        Me.SetTotalSumColumnsVisibility(gridCostItemsR, visibility)
        Me.SetTotalSumColumnsVisibility(gridCostItemsRQ, visibility)
    End Sub

    ''' <summary>
    ''' Only the component, component quantity and resource quantity grids get a TotalSum column,
    ''' and only for Budget or Procurement. For every other grid the lookup returns Nothing and the
    ''' grid is skipped.
    ''' </summary>
    Private Sub SetTotalSumColumnsVisibility(ByVal grid As QBXamGrid, ByVal visibility As Visibility)
        Dim lvTotalSumColumn As ColumnBase = grid.Columns.FirstOrDefault(Function(col As ColumnBase) col.Key = "TotalSum")
        If lvTotalSumColumn IsNot Nothing Then
            lvTotalSumColumn.Visibility = visibility
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the two visibility values. The dependency property callback then updates the
    ''' User and ChangeDate columns in every grid.
    ''' </summary>
    Private Sub cmdShowUser_Click(sender As Object, e As RoutedEventArgs)
        Select Case Me.UserAndChangeDateVisibility
            Case Windows.Visibility.Visible
                Me.UserAndChangeDateVisibility = Windows.Visibility.Collapsed
            Case Windows.Visibility.Collapsed
                Me.UserAndChangeDateVisibility = Windows.Visibility.Visible
        End Select
    End Sub

    ''' <summary>
    ''' The visibility is set before the button text is refreshed because SetShowTotalSumsButtonText
    ''' reads it. Showing sums also sets ReturnTotalSums and reloads the cost items so the rows
    ''' carry sums. Hiding only clears the flag, without reloading, so the rows already loaded keep
    ''' their values while the column is collapsed. A view model of neither connect type only has
    ''' its column visibility and button text changed.
    ''' </summary>
    Private Sub cmdShowTotalSums_Click(sender As Object, e As RoutedEventArgs)
        Select Case Me.TotalSumVisibility
            Case Windows.Visibility.Collapsed
                Me.TotalSumVisibility = Windows.Visibility.Visible

                Me.SetShowTotalSumsButtonText()

                If TypeOf _ViewModel Is vmBudgetConnect Then
                    DirectCast(_ViewModel, vmBudgetConnect).ReturnTotalSums = True
                    DirectCast(_ViewModel, vmBudgetConnect).RefreshCostItems()
                ElseIf TypeOf _ViewModel Is vmProcurementConnect Then
                    DirectCast(_ViewModel, vmProcurementConnect).ReturnTotalSums = True
                    DirectCast(_ViewModel, vmProcurementConnect).RefreshCostItems()
                End If
            Case Windows.Visibility.Visible
                Me.TotalSumVisibility = Windows.Visibility.Collapsed

                Me.SetShowTotalSumsButtonText()

                If TypeOf _ViewModel Is vmBudgetConnect Then
                    DirectCast(_ViewModel, vmBudgetConnect).ReturnTotalSums = False
                ElseIf TypeOf _ViewModel Is vmProcurementConnect Then
                    DirectCast(_ViewModel, vmProcurementConnect).ReturnTotalSums = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' When sums are visible, the "hide" text appears only if the selected cost item type is
    ''' ComponentQuantity or ResourceQuantity. For example, visible sums with Component selected, or
    ''' a view model of neither connect type (the flag stays False), still show the "show" text.
    ''' Collapsed always shows the "show" text.
    ''' </summary>
    Private Sub SetShowTotalSumsButtonText()
        Select Case Me.TotalSumVisibility
            Case Windows.Visibility.Collapsed
                Me.cmdShowTotalSums.Content = My.Resources.ProdStrings.Connect_btnShowTotalSumsShow
            Case Windows.Visibility.Visible
                Dim lvShowTotalSumValueIsTrue As Boolean
                If TypeOf _ViewModel Is vmBudgetConnect Then
                    lvShowTotalSumValueIsTrue = DirectCast(_ViewModel, vmBudgetConnect).SelectedCostItemTypeOption = CostItemType.ComponentQuantity Or DirectCast(_ViewModel, vmBudgetConnect).SelectedCostItemTypeOption = CostItemType.ResourceQuantity
                ElseIf TypeOf _ViewModel Is vmProcurementConnect Then
                    lvShowTotalSumValueIsTrue = DirectCast(_ViewModel, vmProcurementConnect).SelectedCostItemTypeOption = CostItemType.ComponentQuantity Or DirectCast(_ViewModel, vmProcurementConnect).SelectedCostItemTypeOption = CostItemType.ResourceQuantity
                End If
                If lvShowTotalSumValueIsTrue Then
                    Me.cmdShowTotalSums.Content = My.Resources.ProdStrings.Connect_btnShowTotalSumsHide
                Else
                    Me.cmdShowTotalSums.Content = My.Resources.ProdStrings.Connect_btnShowTotalSumsShow
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Saved layout settings are loaded only after the columns exist, so that the layout can be
    ''' matched to column keys. Moving that call before the builders would leave nothing to apply it
    ''' to.
    ''' </summary>
    Private Sub CreateColumns(ByVal voGrid As QBXamGrid, voCostItemTypeOptions As CostItemType)
        Select Case voCostItemTypeOptions
            Case CostItemType.BuildingElement
                CreateBuildingElementColumns(voGrid)
            Case CostItemType.Component
                CreateComponentColumns(voGrid)
            Case CostItemType.ComponentQuantity
                CreateComponentLocationsColumns(voGrid)
            Case CostItemType.Resource
                CreateResourceColumns(voGrid)
            Case CostItemType.ResourceQuantity
                CreateResourceLocationColumns(voGrid)
        End Select
        voGrid.LoadLayoutSettingsIF()
    End Sub

    Private Sub CreateBuildingElementColumns(ByVal voGrid As QBXamGrid)
        ' The text columns are added with the read-only flag set to True. Widths are "auto",
        ' except User and ChangeDate, which use a fixed "100".
        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.Connect_BuildingElements_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("ClassCode", My.Resources.ProdStrings.Connect_BuildingElements_columnClassCode, True, "auto")
        voGrid.Columns.AddTextColumn("ClassName", My.Resources.ProdStrings.Connect_BuildingElements_columnClassName, True, "auto")
        voGrid.Columns.AddTextColumn("Code", My.Resources.ProdStrings.Connect_BuildingElements_columnCode, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.Connect_BuildingElements_columnName, True, "auto")
        ' Zero decimals with the format "#": 12.6 displays as "13", and a zero quantity displays
        ' as an empty string because "#" prints no digit for zero.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.Connect_BuildingElements_columnQuantity, True, "auto", 0, "{0:#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.Connect_BuildingElements_columnUnit, True, "auto")
        ' The header text depends on the library type, and it is empty for types other than
        ' Scheduling, Procurement and Budget.
        Me.AddLetterColumn(voGrid.Columns, "LetterCode", Me.GetLetterCodeColumnHeader(_ViewModel.LetterLibraryType), "auto")
        Me.AddUserColumn(voGrid.Columns, "User", My.Resources.ProdStrings.Connect_BuildingElements_columnUser, True, "100")
        Me.AddChangeDateColumn(voGrid.Columns, "ChangeDate", My.Resources.ProdStrings.Connect_BuildingElements_columnChangeDate, True, "100")

        SetColumnsCommonProperties(voGrid)
    End Sub

    Private Sub CreateComponentColumns(ByVal voGrid As QBXamGrid)
        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.Connect_Components_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("ComponentGroup", My.Resources.ProdStrings.Connect_Components_columnComponentGroup, True, "auto")
        voGrid.Columns.AddTextColumn("Code", My.Resources.ProdStrings.Connect_Components_columnCode, True, "auto")
        voGrid.Columns.AddTextColumn("ClassCode", My.Resources.ProdStrings.Connect_Components_columnClassCode, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.Connect_Components_columnName, True, "auto")
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.Connect_Components_columnQuantity, True, "auto", 0, "{0:#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.Connect_Components_columnUnit, True, "auto")
        ' The component grid's TotalSum header comes from the ComponentsWithLocations resource.
        ' The column is added only for Budget or Procurement and starts with the current
        ' TotalSumVisibility.
        Me.AddTotalSumColumn(voGrid.Columns, "TotalSum", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnTotalSum, True, "auto")
        Me.AddLetterColumn(voGrid.Columns, "LetterCode", Me.GetLetterCodeColumnHeader(_ViewModel.LetterLibraryType), "auto")
        Me.AddUserColumn(voGrid.Columns, "User", My.Resources.ProdStrings.Connect_Components_columnUser, True, "100")
        Me.AddChangeDateColumn(voGrid.Columns, "ChangeDate", My.Resources.ProdStrings.Connect_Components_columnChangeDate, True, "100")

        SetColumnsCommonProperties(voGrid)
    End Sub

    Private Sub CreateComponentLocationsColumns(ByVal voGrid As QBXamGrid)
        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("Code", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnCode, True, "auto")
        voGrid.Columns.AddTextColumn("ClassCode", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnClassCode, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnName, True, "auto")
        ' One decimal with "{0:#,0.0;;#,#}". The empty middle section makes the first section
        ' format every nonzero value, negatives with a leading minus, so 1234.56 becomes "1,234.6"
        ' with culture separators. The third section handles zero, and "#,#" prints nothing for
        ' zero, so zero quantities show as blank cells.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnQuantity, True, "auto", 1, "{0:#,0.0;;#,#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnUnit, True, "auto")
        Me.AddTotalSumColumn(voGrid.Columns, "TotalSum", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnTotalSum, True, "auto")
        ' BuildingElement has a fixed width of "150" instead of "auto".
        voGrid.Columns.AddTextColumn("BuildingElement", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnBuildingElement, True, "150")
        voGrid.Columns.AddTextColumn("Space", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnSpace, True, "auto")
        voGrid.Columns.AddTextColumn("Location", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnLocation, True, "auto")
        Me.AddLetterColumn(voGrid.Columns, "LetterCode", Me.GetLetterCodeColumnHeader(_ViewModel.LetterLibraryType), "auto")
        Me.AddUserColumn(voGrid.Columns, "User", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnUser, True, "100")
        Me.AddChangeDateColumn(voGrid.Columns, "ChangeDate", My.Resources.ProdStrings.Connect_ComponentsWithLocations_columnChangeDate, True, "100")

        SetColumnsCommonProperties(voGrid)
    End Sub

    Private Sub CreateResourceColumns(ByVal voGrid As QBXamGrid)
        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.Connect_Resources_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceClass", My.Resources.ProdStrings.Connect_Resources_columnResourceClass, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceGroup", My.Resources.ProdStrings.Connect_Resources_columnResourceGroup, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceNumber", My.Resources.ProdStrings.Connect_Resources_columnResourceNumber, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.Connect_Resources_columnName, True, "auto")
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.Connect_Resources_columnQuantity, True, "auto", 0, "{0:#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.Connect_Resources_columnUnit, True, "auto")
        Me.AddLetterColumn(voGrid.Columns, "LetterCode", Me.GetLetterCodeColumnHeader(_ViewModel.LetterLibraryType), "auto")
        Me.AddUserColumn(voGrid.Columns, "User", My.Resources.ProdStrings.Connect_Resources_columnUser, True, "100")
        Me.AddChangeDateColumn(voGrid.Columns, "ChangeDate", My.Resources.ProdStrings.Connect_Resources_columnChangeDate, True, "100")

        SetColumnsCommonProperties(voGrid)
    End Sub

    ''' <summary>
    ''' The class, number and group headers reuse the Resources resource strings. ResourceNumber
    ''' comes before ResourceGroup here, unlike the resource grid.
    ''' </summary>
    Private Sub CreateResourceLocationColumns(ByVal voGrid As QBXamGrid)
        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceClass", My.Resources.ProdStrings.Connect_Resources_columnResourceClass, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceNumber", My.Resources.ProdStrings.Connect_Resources_columnResourceNumber, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceGroup", My.Resources.ProdStrings.Connect_Resources_columnResourceGroup, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnName, True, "auto")
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnQuantity, True, "auto", 1, "{0:#,0.0;;#,#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnUnit, True, "auto")
        Me.AddTotalSumColumn(voGrid.Columns, "TotalSum", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnTotalSum, True, "auto")
        ' Component and BuildingElement use fixed widths of "150".
        voGrid.Columns.AddTextColumn("Component", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnComponent, True, "150")
        voGrid.Columns.AddTextColumn("BuildingElement", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnBuildingElement, True, "150")
        voGrid.Columns.AddTextColumn("Space", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnSpace, True, "auto")
        voGrid.Columns.AddTextColumn("Location", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnLocation, True, "auto")
        Me.AddLetterColumn(voGrid.Columns, "LetterCode", Me.GetLetterCodeColumnHeader(_ViewModel.LetterLibraryType), "auto")
        Me.AddUserColumn(voGrid.Columns, "User", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnUser, True, "100")
        Me.AddChangeDateColumn(voGrid.Columns, "ChangeDate", My.Resources.ProdStrings.Connect_ResourcesWithLocations_columnChangeDate, True, "100")

        SetColumnsCommonProperties(voGrid)
    End Sub

    ''' <summary>
    ''' Assigns a filter operand to each column by key. The casts assume each key was created with
    ''' the matching column type, for example LetterCode as the TemplateColumn built by
    ''' AddLetterColumn. Any mismatch raises InvalidCastException. The same minimum width of 5 is
    ''' then applied to every column.
    ''' </summary>
    Private Sub SetColumnsCommonProperties(ByVal voGrid As QBXamGrid)
        For Each lvColumn As ColumnBase In voGrid.Columns
            Select Case lvColumn.Key
                ' Code-like columns filter by prefix, so typing "21" matches "210" and "21.3".
                Case "Code", "ClassCode", "BuildingElement"
                    DirectCast(lvColumn, TextColumn).FilterColumnSettings.FilteringOperand = New StartsWithOperand
                Case "LetterCode"
                    ' Letter codes filter by exact match.
                    DirectCast(lvColumn, TemplateColumn).FilterColumnSettings.FilteringOperand = New EqualsOperand
                Case "ResourceClass", "ResourceGroup", "ResourceNumber", "Component"
                    DirectCast(lvColumn, TextColumn).FilterColumnSettings.FilteringOperand = New StartsWithOperand
                Case "Quantity"
                    ' The numeric filter set is applied to the row filter operands rather than as
                    ' a single default operand.
                    FilterOperandCollectionExtensions.SBSetNumericEditorFilters(DirectCast(lvColumn, TemplateColumn).FilterColumnSettings.RowFilterOperands)
                Case Else
                    ' The exact type comparison excludes subclasses of TextColumn. The ChangeDate
                    ' column is created directly as a TextColumn, so it receives SetFilterOperand,
                    ' while template columns such as TotalSum get no filter setting here.
                    If lvColumn.GetType Is GetType(TextColumn) Then
                        DirectCast(lvColumn, TextColumn).SetFilterOperand()
                    End If
            End Select
            QBXamGrid.TrySetColumnMinimumWidth(lvColumn, 5)
        Next
    End Sub

    ''' <summary>
    ''' Library types not listed below get an empty header string.
    ''' </summary>
    Private Function GetLetterCodeColumnHeader(ByVal voLetterLibraryType As LetterLibraryType) As String
        Select Case voLetterLibraryType
            Case LetterLibraryType.Scheduling
                Return My.Resources.ProdStrings.ScheduleConnect_columnLetterCode
            Case LetterLibraryType.Procurement
                Return My.Resources.ProdStrings.ProcurementConnect_columnLetterCode
            Case LetterLibraryType.Budget
                Return My.Resources.ProdStrings.BudgetConnect_columnLetterCode
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The ChangeDate column is built by hand so it can attach a converter that shows UTC values in
    ''' local time. Its initial visibility is read from the property because the change callback
    ''' only reaches columns that already exist.
    ''' </summary>
    Private Sub AddChangeDateColumn(ByVal voColumnCollection As ColumnBaseCollection, ByVal vKey As String, ByVal vHeader As String, ByVal vIsReadOnly As Boolean, ByVal vWidth As String)
        Dim lvColumn As New TextColumn
        lvColumn.Key = vKey
        lvColumn.HeaderText = vHeader
        lvColumn.IsReadOnly = vIsReadOnly
        lvColumn.ValueConverter = New Talnotec.Silverlight.ui.DateTimeUtcToLocalValueConverter
        lvColumn.SetColumnWidth(vWidth)
        lvColumn.Visibility = Me.UserAndChangeDateVisibility
        voColumnCollection.Add(lvColumn)
    End Sub

    ''' <summary>
    ''' After the column is added, it is looked up again by key to set its visibility, which relies
    ''' on the key being unique in the collection.
    ''' </summary>
    Private Sub AddUserColumn(ByVal voColumnCollection As ColumnBaseCollection, ByVal vKey As String, ByVal vHeader As String, ByVal vIsReadOnly As Boolean, ByVal vWidth As String)
        voColumnCollection.AddTextColumn(vKey, vHeader, vIsReadOnly, vWidth)
        DirectCast(voColumnCollection(vKey), TextColumn).Visibility = Me.UserAndChangeDateVisibility
    End Sub

    ''' <summary>
    ''' Nothing is added for library types other than Budget and Procurement. Uses the same
    ''' one-decimal, blank-zero format as the quantity columns of the location grids.
    ''' </summary>
    Private Sub AddTotalSumColumn(ByVal voColumnCollection As ColumnBaseCollection, ByVal vKey As String, ByVal vHeader As String, ByVal vIsReadOnly As Boolean, ByVal vWidth As String)
        Select Case _ViewModel.LetterLibraryType
            Case LetterLibraryType.Budget, LetterLibraryType.Procurement
                voColumnCollection.AddSBXamNumericEditorTemplateColumn(vKey, vHeader, vIsReadOnly, vWidth, 1, "{0:#,0.0;;#,#}")
                DirectCast(voColumnCollection(vKey), TemplateColumn).Visibility = Me.TotalSumVisibility
        End Select
    End Sub

    ''' <summary>
    ''' This is the only column made editable. Its cell, filter, editor and filter editor templates
    ''' come from this control's resources under fixed keys, so those keys must exist in the
    ''' control's XAML resources.
    ''' </summary>
    Private Sub AddLetterColumn(ByVal voColumnCollection As ColumnBaseCollection, ByVal vKey As String, ByVal vHeader As String, ByVal vWidth As String)
        Dim lvColumn As New TemplateColumn
        lvColumn.Key = vKey
        lvColumn.IsReadOnly = False
        lvColumn.VerticalContentAlignment = VerticalAlignment.Center
        lvColumn.HorizontalContentAlignment = HorizontalAlignment.Stretch

        ' The header is a generated template rather than plain HeaderText. It is built at run time
        ' so the header text can vary with the library type.
        Dim lvHeaderTemplate As DataTemplate = Me.CreateLetterCodeHeaderTemplate(vHeader)
        With lvColumn
            .HeaderTemplate = lvHeaderTemplate
            .ItemTemplate = DirectCast(Me.Resources("LetterCodeItemTemplate"), DataTemplate)
            .FilterItemTemplate = DirectCast(Me.Resources("LetterCodeFilterItemTemplate"), DataTemplate)
            .EditorTemplate = DirectCast(Me.Resources("LetterCodeEditorTemplate"), DataTemplate)
            .FilterEditorTemplate = DirectCast(Me.Resources("LetterCodeFilterEditorTemplate"), DataTemplate)
            .SetColumnWidth(vWidth)
        End With
        voColumnCollection.Add(lvColumn)
    End Sub

    ''' <summary>
    ''' The header text is embedded through an XML literal, so XElement escapes characters such as
    ''' quotes or ampersands before XamlReader parses the result. The default namespace declaration
    ''' is required for the parser to resolve DataTemplate and TextBlock.
    ''' </summary>
    Private Function CreateLetterCodeHeaderTemplate(ByVal vHeaderText As String) As DataTemplate
        Dim lvDataTemplate As XElement = <DataTemplate xmlns="http://schemas.microsoft.com/client/2007" xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml">
                                             <TextBlock Text=<%= vHeaderText %>/>
                                         </DataTemplate>
        Return DirectCast(XamlReader.Parse(lvDataTemplate.ToString), DataTemplate)
    End Function

    ''' <summary>
    ''' Unloading releases the event hookups and the popup manager through Terminate.
    ''' </summary>
    Private Sub ctlConnectCostItems_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        Me.Terminate()
    End Sub

    ''' <summary>
    ''' Has no change callback. With Option Strict Off, the Object returned by GetValue is converted
    ''' to String implicitly.
    ''' </summary>
    Public Property LettersLabelText As String
        Get
            Return GetValue(LettersLabelTextProperty)
        End Get
        Set(ByVal value As String)
            SetValue(LettersLabelTextProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' The members below implement IMoreActionsPopupOwner and hand the popup manager the named
    ''' elements from this control's XAML.
    ''' </summary>
    Public ReadOnly Property Accordion As System.Windows.Controls.AccordionItem Implements IMoreActionsPopupOwner.Accordion
        Get
            Return Me.AccordionItem1
        End Get
    End Property

    Private _MoreActionsCommands As List(Of Button)
    ''' <summary>
    ''' Built lazily on first access. It always contains only the show-total-sums button, and later
    ''' calls return the same list instance.
    ''' </summary>
    Public ReadOnly Property Commands As System.Collections.Generic.IEnumerable(Of System.Windows.Controls.Button) Implements IMoreActionsPopupOwner.Commands
        Get
            If _MoreActionsCommands Is Nothing Then
                _MoreActionsCommands = New List(Of Button)
                _MoreActionsCommands.Add(Me.cmdShowTotalSums)
            End If
            Return _MoreActionsCommands
        End Get
    End Property

    Public ReadOnly Property MoreActionsButton As System.Windows.Controls.Primitives.ToggleButton Implements IMoreActionsPopupOwner.MoreActionsButton
        Get
            Return Me.cmdMoreActions
        End Get
    End Property

    Public ReadOnly Property MoreActionsPopup As System.Windows.Controls.Primitives.Popup Implements IMoreActionsPopupOwner.MoreActionsPopup
        Get
            Return Me.popupMoreActions
        End Get
    End Property

    Private _OtherPopups As List(Of ChildPopupInfo)
    ''' <summary>
    ''' Created lazily and never filled here, so the manager always receives an empty sequence.
    ''' </summary>
    Public ReadOnly Property ChildPopups As System.Collections.Generic.IEnumerable(Of ChildPopupInfo) Implements IMoreActionsPopupOwner.ChildPopups
        Get
            If _OtherPopups Is Nothing Then
                _OtherPopups = New List(Of ChildPopupInfo)
            End If
            Return _OtherPopups
        End Get
    End Property

    Public ReadOnly Property Panel As System.Windows.Controls.Panel Implements IMoreActionsPopupOwner.Panel
        Get
            Return Me.panMoreActions
        End Get
    End Property

    ''' <summary>
    ''' The button text depends on the selected cost item type, so it is recomputed whenever the
    ''' combo selection changes.
    ''' </summary>
    Private Sub comboCostItemTypes_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles comboCostItemTypes.SelectionChanged
        Me.SetShowTotalSumsButtonText()
    End Sub

End Class
