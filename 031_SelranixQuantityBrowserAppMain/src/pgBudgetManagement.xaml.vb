' Code-behind for a budget page that shows a grid of budget letters above two cost item grids, one
' built with component location columns and one with resource location columns. Which cost item
' grid is visible depends on the view model's loaded quantity source. InitViewModel must run
' first: it creates the view model, initializes the report handler and subscribes to view model
' events, and Terminate removes the same handlers. When the page loads it builds both cost item
' grids, and the first non-empty letters load adds cost class columns. Grid filter events become
' filter descriptors on the view model's domain data sources, followed by a reload.
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.Common.Bus
Imports Talnotec.Silverlight.ui.Extensions
Imports Talnotec.Silverlight.Infragistics.Extensions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Collections.Generic

Partial Public Class pgBudgetManagement
    Inherits ProdManagementPage
    Implements IMoreActionsPopupOwner
    Implements IReportContainer

    ''' <summary>
    ''' Currency code taken from the loaded project and inserted into the price and total headers.
    ''' Headers are formatted with whatever value this holds when they are built. Only the
    ''' KuaTotalSum header is reformatted later, in VM_ProjectLoaded.
    ''' </summary>
    Private prCurrency As String = ""

    '''<summary>
    ''' A manager to the popup display of the "More Actions" button.
    ''' </summary>
    ''' <remarks>It is initialized in the constructor.</remarks>
    Private MoreActionsManager As MoreActionsPopupManager

#Region "Report Code"
    ''' <summary>
    ''' Created in the constructor, initialized in InitViewModel once the view model exists, and
    ''' disposed and cleared in Terminate.
    ''' </summary>
    Private _ReportViewHandler As ReportViewHandler

#End Region


    ''' <summary>
    ''' Rebuilt on every loaded quantity change so that it is bound to the cost item grid visible at
    ''' that moment. The previous instance is removed from SBProfiles first, so this page keeps only
    ''' one registered at a time.
    ''' </summary>
    Private _CostItemProfile As LetterAddRemoveProfile(Of BudgetLetter, LetterConnectComponentLocation, LetterConnectResourceLocation)

    ''' <summary>
    ''' Cached the first time the pager placeholder is found. While it is still Nothing, the lookup
    ''' is retried on each non-null letter selection.
    ''' </summary>
    Private letterHeaderTextBlock As TextBlock = Nothing

    ''' <summary>
    ''' Stops the cost class columns from being added twice. It becomes True only after a pass in
    ''' which ProjectCostClasses was not Nothing.
    ''' </summary>
    Private prCostClassColumnsCreated As Boolean = False

    ''' <summary>
    ''' Positions of the two child items under the quantity source context menu item. The values are
    ''' used directly as item indexes, so they must follow the menu's item order.
    ''' </summary>
    Private Enum ContextSubMenuItems As Integer
        Component = 0
        Resource = 1
    End Enum

    ''' <summary>
    ''' Indexes into each cost item grid's context menu. Only the three set-sum entries are read in
    ''' this page.
    ''' </summary>
    Private Enum CostItemContextMenuItems As Integer
        SetSumCheckedForSelected = 0
        SetSumCheckedForAll = 1
        SetSumUncheckedForSelected = 2
        Add = 3
        Delete = 4
        Show = 5
    End Enum

    ''' <summary>
    ''' Indexes into the letter grid's context menu. QuantitySource is used to locate the submenu
    ''' whose check icons are updated.
    ''' </summary>
    Private Enum ManagementContextMenuItems As Integer
        Add = 0
        Delete = 1
        Connect = 2
        Reports = 3
        ShowCostClasses = 4
        QuantitySource = 5
    End Enum

    ''' <summary>
    ''' The report handler and the More Actions manager are created here. The view model is not, so
    ''' anything that needs it waits for InitViewModel.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Only constructed here. Initialize needs _viewmodel and is therefore called from
        ' InitViewModel.
        _ReportViewHandler = New ReportViewHandler(Me)

        ' Add any initialization after the InitializeComponent() call.
        busyIndicator1.SetFocusedControlOnce(gridBudgetManagement)
        gridBudgetManagement.Focus()
        Me.Title = My.Resources.ProdStrings.Budget_Title

        ' The page passes itself as the popup owner, exposing its button, popup, panel, commands
        ' and child popups through the More Actions region below.
        MoreActionsManager = New MoreActionsPopupManager(Me)

    End Sub


    ''' <summary>
    ''' Builds the columns of both cost item grids, but only once a view model has been assigned.
    ''' Each build also loads the saved layout and applies the visibility rules.
    ''' </summary>
    Private Sub pgProcurementManagement_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        If _viewmodel IsNot Nothing Then

            CreateColumnAndSetItemsSource(gridBudgetCostItemComponents, _
                                          LetterQuantitySumLevel.Component)

            CreateColumnAndSetItemsSource(gridBudgetCostItemResources, _
                                          LetterQuantitySumLevel.Resource)

        End If

    End Sub

    ''' <summary>
    ''' Adds no checks of its own and returns the base result unchanged.
    ''' </summary>
    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess
    End Function

    ''' <summary>
    ''' The order matters: _viewmodel is assigned before the report handler is initialized. Every
    ''' AddHandler here has a matching RemoveHandler in Terminate, so any new subscription needs
    ''' both.
    ''' </summary>
    Public Overrides Sub InitViewModel()

        Dim lvm As vmBudgetManagement = New vmBudgetManagement(clsApp.QBApp.QBAppBus)
        _viewmodel = lvm

        ' Must be called after _viewmodel has been instantiated, because _ReportViewHandler.Initialize uses it.
        _ReportViewHandler.Initialize()

        AddHandler lvm.ProjectLoaded, AddressOf VM_ProjectLoaded

        AddHandler lvm.RIAUpdating, AddressOf VM_RIAUpdating

        AddHandler lvm.QuantitySourceChanged, AddressOf VM_QuantitySourceChanged
        AddHandler lvm.LoadedQuantityChanged, AddressOf VM_LoadedQuantityChanged
        AddHandler lvm.LetterUnitChanged, AddressOf VM_BudgetLetterUnitChanged

        AddHandler lvm.CostItemConnectionRemoving, AddressOf VM_CostItemConnectionRemoving
        AddHandler lvm.InvalidColumnValueEntered, AddressOf VM_InvalidcolumnValueEntered

        AddHandler lvm.LettersLoaded, AddressOf VM_LettersLoaded
        AddHandler lvm.IsLockedChanged, AddressOf VM_IsLockedChanged

        AddHandler lvm.SelectedLetterChanged, AddressOf VM_SelectedLetterChanged

        AddHandler lvm.AddOnRemoveFileDownloadCompleted, AddressOf VM_AddOnRemoveFileDownloadCompleted

    End Sub

    ''' <summary>
    ''' Writes the selected letter into the pager placeholder of the letter grid. For example, Code
    ''' "A1", Name "Walls", Quantity 12345.6 and Unit "m2" give "A1 Walls, 12,346 m2": #,0 rounds to
    ''' a whole number and groups thousands by culture. A Nothing letter leaves the header
    ''' unchanged.
    ''' </summary>
    Private Sub VM_SelectedLetterChanged(ByVal letter As BudgetLetter)

        If letter IsNot Nothing Then

            If letterHeaderTextBlock Is Nothing Then
                ' The placeholder is searched for by name inside the letter grid's visual tree,
                ' and its style is replaced the first time it is found.
                Dim txtPagerControl As TextBlock = SBVisualTreeHelper.GetChildByName(Of TextBlock)("txtPagerControlPlaceholder", Me.gridBudgetManagement)
                If txtPagerControl IsNot Nothing Then
                    txtPagerControl.Style = TryCast(Application.Current.Resources("SubTitleTextBlockStyle"), System.Windows.Style)
                    letterHeaderTextBlock = txtPagerControl
                End If
            End If

            If letterHeaderTextBlock IsNot Nothing Then
                letterHeaderTextBlock.Text = String.Format("{0} {1}, {2:#,0} {3}", letter.Code, letter.Name, letter.Quantity, letter.Unit)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Stores the project's calculation currency and renames the KuaTotalSum column header with it.
    ''' If the letter grid has no columns yet, or no column with that key, only the stored currency
    ''' changes.
    ''' </summary>
    Private Sub VM_ProjectLoaded(ByVal sender As Object, ByVal e As SBSingleValueEventArgs(Of BudgetProjectInfo))
        prCurrency = e.Value.CalculationCurrency

        If Me.gridBudgetManagement IsNot Nothing Then

            If Me.gridBudgetManagement.Columns.Count > 0 Then
                Dim Col As Infragistics.Controls.Grids.ColumnBase = _
                    Me.gridBudgetManagement.Columns.FirstOrDefault(Function(c) c.Key = "KuaTotalSum")
                If Col IsNot Nothing Then
                    Col.HeaderText = String.Format(My.Resources.ProdStrings.BudgetManagement_BudgetLetters_columnKuaTotalSum, prCurrency)
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' The cancel flag is passed by reference and may already be set by another handler. In that
    ''' case it is left alone. Otherwise the update is cancelled when editing in the active cost
    ''' item grid and the letter grid cannot be ended.
    ''' </summary>
    Private Sub VM_RIAUpdating(ByRef vrCancel As Boolean)

        If Not vrCancel Then
            vrCancel = Not QBXamGrid.SBExitGridEditMode("", Me.ActiveCostItemGrid, Me.gridBudgetManagement)
        End If

    End Sub


    ''' <summary>
    ''' Chosen only from the component grid's visibility. The resource grid is returned whenever the
    ''' component grid is not Visible, even if the resource grid is collapsed too.
    ''' </summary>
    Protected ReadOnly Property ActiveCostItemGrid As ProdCostItemXamGrid
        Get

            If gridBudgetCostItemComponents.Visibility = Visibility.Visible Then
                Return gridBudgetCostItemComponents
            Else
                Return gridBudgetCostItemResources
            End If

        End Get
    End Property


    ''' <summary>
    ''' Ends editing in the letter grid, re-evaluates both cost item grids so their Sum column and
    ''' set-sum menu items match the new selection, then marks the chosen source in the letter
    ''' grid's context menu.
    ''' </summary>
    Private Sub VM_QuantitySourceChanged(ByVal sender As Object, _
                                         ByVal voSource As LetterQuantitySumLevel)

        Me.gridBudgetManagement.ExitEditMode(True)
        SetCostItemGridVisibility(gridBudgetCostItemComponents)
        SetCostItemGridVisibility(gridBudgetCostItemResources)

        ' Update the context menu item checked status.
        UpdateContextMenuItems(Me.gridBudgetManagement, voSource, _
                               CInt(ManagementContextMenuItems.QuantitySource))

    End Sub


    ''' <summary>
    ''' Visibility is updated before ActiveCostItemGrid is read. That way the menu update and the
    ''' new profile both use the grid that just became visible, not the one that was just hidden.
    ''' </summary>
    Private Sub VM_LoadedQuantityChanged(ByVal voCostItemType As LetterQuantitySumLevel)
        SetCostItemGridVisibility(gridBudgetCostItemComponents)
        SetCostItemGridVisibility(gridBudgetCostItemResources)
        UpdateContextMenuItems(Me.ActiveCostItemGrid, voCostItemType, CInt(ManagementContextMenuItems.QuantitySource))

        ' Reinitialising the cost item profile is necessary here to make the Show command show the right data when the user has changed the loaded quantity type into something else than resource locations.
        If SBProfiles.Contains(_CostItemProfile) Then
            SBProfiles.Remove(_CostItemProfile)
        End If

        ' The profile receives the view model, the letter grid, the now active cost item grid and
        ' the busy indicator.
        _CostItemProfile = New LetterAddRemoveProfile(Of BudgetLetter, LetterConnectComponentLocation, LetterConnectResourceLocation)( _
                                           _viewmodel, Me.gridBudgetManagement, Me.ActiveCostItemGrid, Me.busyIndicator1)
        SBProfiles.Add(_CostItemProfile)

    End Sub

    ''' <summary>
    ''' Finds the submenu at quantitySourceItemIndex in the grid's context menu and enables both
    ''' children. It then gives the current source the checked icon and disables it so it cannot be
    ''' chosen again, and gives the other the unchecked icon. For any other level both stay enabled
    ''' and their icons are left as they were. Every item at these indexes must be a XamMenuItem for
    ''' the DirectCast calls to succeed.
    ''' </summary>
    Private Sub UpdateContextMenuItems(ByVal voGrid As QBXamGrid, _
                                       ByVal voCostItemType As LetterQuantitySumLevel, _
                                       ByVal quantitySourceItemIndex As Integer)

        Dim menuItemQuantitySource = _
            DirectCast(Infragistics.Controls.Menus.ContextMenuService.GetManager(voGrid).ContextMenu.Items(quantitySourceItemIndex), _
                       Infragistics.Controls.Menus.XamMenuItem)
        Dim menuItemQuantitySourceComponent = _
            DirectCast(menuItemQuantitySource.Items(ContextSubMenuItems.Component), Infragistics.Controls.Menus.XamMenuItem)
        Dim menuItemQuantitySourceResource = _
            DirectCast(menuItemQuantitySource.Items(ContextSubMenuItems.Resource), Infragistics.Controls.Menus.XamMenuItem)
        menuItemQuantitySourceComponent.IsEnabled = True
        menuItemQuantitySourceResource.IsEnabled = True

        Select Case voCostItemType
            Case LetterQuantitySumLevel.Component
                menuItemQuantitySourceComponent.Icon = GetMenuCheckedIcon()
                menuItemQuantitySourceResource.Icon = GetMenuUncheckedImage()
                menuItemQuantitySourceComponent.IsEnabled = False
            Case LetterQuantitySumLevel.Resource
                menuItemQuantitySourceResource.Icon = GetMenuCheckedIcon()
                menuItemQuantitySourceComponent.Icon = GetMenuUncheckedImage()
                menuItemQuantitySourceResource.IsEnabled = False
        End Select

    End Sub

    
    ''' <summary>
    ''' A unit change only redraws the cost item grid that is currently active.
    ''' </summary>
    Private Sub VM_BudgetLetterUnitChanged(ByVal voLetter As BudgetLetter)

        RefreshGrid(ActiveCostItemGrid)

    End Sub


    ''' <summary>
    ''' Like VM_RIAUpdating, a flag that is already set is left untouched. Here only the letter grid
    ''' has to leave edit mode, and the resource message is passed to the helper.
    ''' </summary>
    Private Sub VM_CostItemConnectionRemoving(ByRef vrCancel As Boolean)

        If Not vrCancel Then
            vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String41, Me.gridBudgetManagement)
        End If

    End Sub

    ''' <summary>
    ''' Returns the user to the letter cell that was rejected. Objects that are not BudgetLetter are
    ''' ignored. The busy indicator is turned off while keeping its bindings, so the grid can
    ''' receive focus before the cell is put into edit mode.
    ''' </summary>
    Private Sub VM_InvalidcolumnValueEntered(ByVal sender As Object, ByVal e As InvalidColumnValueEventArgs)

        Dim ClickedLetter As BudgetLetter = TryCast(e.Obj, BudgetLetter)

        If ClickedLetter IsNot Nothing Then

            'put grid in edit mode at the correct cell
            Me.busyIndicator1.SetPropertyValuePersistingBindings(System.Windows.Controls.BusyIndicator.IsBusyProperty, False)
            ' Applies the cleared busy state to the layout before focus and edit mode are set on
            ' the grid.
            Me.busyIndicator1.UpdateLayout()
            Me.gridBudgetManagement.Focus()
            Me.gridBudgetManagement.SBSetCellToEditModeByData(ClickedLetter, e.ColumnKey)

        End If

    End Sub


    ''' <summary>
    ''' Adds a sum column, and when hours are used an hours column, for each project cost class.
    ''' sumIndex counts every class, while CostClassIndex counts only classes with UseHours.
    ''' Example: classes A (hours), B (no hours), C (hours) give CostClass1/2/3TotalSum, plus
    ''' CostClass1TotalHours headed "A H" and CostClass2TotalHours headed "C H". The saved layout is
    ''' loaded on every call, even after the columns exist.
    ''' </summary>
    Private Sub VM_LettersLoaded(ByVal obj As System.Collections.Generic.IEnumerable(Of Selranix.QuantityBrowser.Server.Model.BudgetLetter))

        If prCostClassColumnsCreated Then
            Return
        End If

        Dim lvm As vmBudgetManagement = CType(Me._viewmodel, vmBudgetManagement)

        If lvm.ProjectCostClasses IsNot Nothing Then

            Dim CostClassIndex As Integer = 1 ' Cost classes are numbered starting from 1.
            Dim sumIndex As Integer = 1
            Dim vCostClass As ProjectCostClass

            For Each vCostClass In lvm.ProjectCostClasses

                Dim vksumkey As String = GetTotalSumColumnKey(sumIndex)
                Dim vKSumHead As String = GetTotalSumHeader(sumIndex, vCostClass, lvm.ProjectCostClasses.Count)
                ' An empty key means the index is past 14, so at most fourteen sum columns are
                ' created. The fourteenth uses the key CostClassOtherTotalSum.
                If Not String.IsNullOrWhiteSpace(vksumkey) Then
                    Me.gridBudgetManagement.Columns.AddSBXamNumericEditorTemplateColumn(vksumkey, vKSumHead, True, "auto", 0, "{0:#}")
                End If

                ' The hours key comes from the hours counter, so numbering has no gaps for classes
                ' without hours. Past the sixth hours class the key is empty and no column is
                ' added, although the counter still advances.
                If vCostClass.UseHours Then

                    Dim vKHourKey As String = GetTotalHoursColumnKey(CostClassIndex)
                    ' The hours header is chosen with sumIndex and the fourteen-class threshold,
                    ' not with the hours counter used for the key.
                    Dim vKHourHead As String = GetTotalHoursHeader(sumIndex, vCostClass, lvm.ProjectCostClasses.Count)
                    If Not String.IsNullOrWhiteSpace(vKHourKey) Then
                        Me.gridBudgetManagement.Columns.AddSBXamNumericEditorTemplateColumn(vKHourKey, vKHourHead, True, "auto", 0, "{0:#}")
                    End If
                    CostClassIndex += 1
                End If

                sumIndex += 1

            Next

            ' Set only inside the branch where cost classes exist. A load with no cost classes
            ' leaves the flag False and allows another attempt.
            prCostClassColumnsCreated = True

        End If

        ' Runs after the columns are added, so the saved layout can also cover the cost class
        ' columns.
        Me.gridBudgetManagement.LoadLayoutSettingsIF()

    End Sub

    ''' <summary>
    ''' Maps the hours counter to a column key: 1 to 5 give CostClass1TotalHours to
    ''' CostClass5TotalHours, 6 gives CostClassOtherTotalHours, and anything above 6 gives an empty
    ''' string that the caller skips.
    ''' </summary>
    Private Function GetTotalHoursColumnKey(ByVal vIndex As Integer) As String

        Dim vKHourKey As String = ""

        If vIndex < 6 Then
            vKHourKey = String.Format("CostClass{0}TotalHours", vIndex.ToString)
        ElseIf vIndex = 6 Then
            vKHourKey = String.Format("CostClass{0}TotalHours", "Other")
        End If

        Return vKHourKey

    End Function

    ''' <summary>
    ''' Maps the class position to a sum key: 1 to 13 give CostClass1TotalSum to
    ''' CostClass13TotalSum, 14 gives CostClassOtherTotalSum, and larger values give an empty key.
    ''' </summary>
    Private Function GetTotalSumColumnKey(ByVal vIndex As Integer) As String

        Dim vKKey As String = ""

        If vIndex < 14 Then
            vKKey = String.Format("CostClass{0}TotalSum", vIndex)
        ElseIf vIndex = 14 Then
            vKKey = String.Format("CostClass{0}TotalSum", "Other")
        Else
            vKKey = String.Empty 'create only 14 cost class sums
        End If

        Return vKKey

    End Function

    ''' <summary>
    ''' With fourteen or fewer classes, every header is the class definition. With more, positions 1
    ''' to 13 keep their definitions and position 14 gets the summary resource text. Example: with
    ''' 20 classes, positions 15 to 20 also get the summary text, but their empty keys mean no
    ''' column is created for them.
    ''' </summary>
    Private Function GetTotalSumHeader(ByVal vSumIndex As Integer, ByVal voCostClass As ProjectCostClass, ByVal voCostClassCount As Integer) As String

        Dim vKeyHead As String = ""

        If voCostClassCount > 14 Then

            If vSumIndex < 14 Then
                vKeyHead = voCostClass.Definition
            ElseIf vSumIndex >= 14 Then 'add one summary as the last cost class sum
                vKeyHead = My.Resources.ProdStrings.String77
            End If

        Else
            vKeyHead = voCostClass.Definition
        End If

        Return vKeyHead

    End Function

    ''' <summary>
    ''' Follows the same threshold as the sum header, but appends " H" to the definition, and past
    ''' position 13 it uses its own summary resource text.
    ''' </summary>
    Private Function GetTotalHoursHeader(ByVal vSumIndex As Integer, ByVal voCostClass As ProjectCostClass, ByVal voCostClassCount As Integer) As String

        Dim vKeyHead As String = ""

        If voCostClassCount > 14 Then

            If vSumIndex < 14 Then
                vKeyHead = voCostClass.Definition & " H"
            ElseIf vSumIndex >= 14 Then 'add one summary as the last cost class hours
                vKeyHead = My.Resources.ProdStrings.String78
            End If

        Else
            vKeyHead = voCostClass.Definition & " H"
        End If

        Return vKeyHead

    End Function


    ''' <summary>
    ''' Applies three rules to one cost item grid. The Sum column, and the three set-sum context
    ''' menu items, are collapsed when the selected and loaded sources are Component and Resource in
    ''' either order, and visible in every other case. The grid itself is visible only when it
    ''' matches the loaded source. Example: selected Resource and loaded Component leave the
    ''' component grid visible, with its Sum column and set-sum items hidden.
    ''' </summary>
    Private Sub SetCostItemGridVisibility(ByVal grid As QBXamGrid)

        Dim vmBudget = CType(Me._viewmodel, vmBudgetManagement)

        Dim prGridVisibility As Visibility = Visibility.Collapsed
        If (vmBudget.SelectedQuantitySourceType = LetterQuantitySumLevel.Component AndAlso vmBudget.LoadedQuantitySourceType = LetterQuantitySumLevel.Resource) OrElse _
                (vmBudget.SelectedQuantitySourceType = LetterQuantitySumLevel.Resource AndAlso vmBudget.LoadedQuantitySourceType = LetterQuantitySumLevel.Component) Then
            prGridVisibility = Visibility.Collapsed
        Else
            prGridVisibility = Visibility.Visible
        End If

        ' The Sum column is changed only when the lookup returns a column.
        If grid.Columns.Item("Sum") IsNot Nothing Then
            grid.Columns.Item("Sum").Visibility = prGridVisibility
        End If

        If (vmBudget.LoadedQuantitySourceType = LetterQuantitySumLevel.Component AndAlso grid Is Me.gridBudgetCostItemComponents) Then
            grid.Visibility = Visibility.Visible
        ElseIf vmBudget.LoadedQuantitySourceType = LetterQuantitySumLevel.Resource AndAlso grid Is Me.gridBudgetCostItemResources Then
            grid.Visibility = Visibility.Visible
        Else
            grid.Visibility = Visibility.Collapsed
        End If

        ' The set-sum items are taken by their fixed positions in the grid's context menu, so they
        ' follow the Sum column's visibility.
        Dim cm = Infragistics.Controls.Menus.ContextMenuService.GetManager(grid).ContextMenu

        Dim SetSumCheckedForAllItem = DirectCast(cm.Items.Item(CostItemContextMenuItems.SetSumCheckedForAll), Infragistics.Controls.Menus.XamMenuItem)
        Dim SetSumCheckedForSelectedItem = DirectCast(cm.Items.Item(CostItemContextMenuItems.SetSumCheckedForSelected), Infragistics.Controls.Menus.XamMenuItem)
        Dim SetSumUncheckedForSelectedItem = DirectCast(cm.Items.Item(CostItemContextMenuItems.SetSumUncheckedForSelected), Infragistics.Controls.Menus.XamMenuItem)

        SetSumCheckedForAllItem.Visibility = prGridVisibility
        SetSumCheckedForSelectedItem.Visibility = prGridVisibility
        SetSumUncheckedForSelectedItem.Visibility = prGridVisibility

    End Sub


    ''' <summary>
    ''' Adds the columns for the given level, loads the saved layout onto them and applies the
    ''' visibility rules, in that order. An exception from any step ends the method without a
    ''' message, leaving whatever columns were added before it.
    ''' </summary>
    Private Sub CreateColumnAndSetItemsSource(ByVal voGrid As QBXamGrid, _
                                              ByVal voCostItemTypeOptions As LetterQuantitySumLevel)
        Try
            Select Case voCostItemTypeOptions
                Case LetterQuantitySumLevel.Component
                    CreateComponentLocationsColumns(voGrid)
                Case LetterQuantitySumLevel.Resource
                    CreateResourceLocationColumns(voGrid)
            End Select

            voGrid.LoadLayoutSettingsIF()

            SetCostItemGridVisibility(voGrid)

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The Sum check box column is added with lvm.IsLocked as an argument and then set to always
    ''' show its editor. When the view model is locked, the component grid's Sum editor is set back
    ''' to the default display afterwards.
    ''' </summary>
    Private Sub CreateComponentLocationsColumns(ByVal voGrid As QBXamGrid)
        Dim lvm As vmBudgetManagement = CType(Me._viewmodel, vmBudgetManagement)

        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("Code", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnCode, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnName, True, "auto")
        ' Shows one decimal with thousands grouping: 1234.56 appears as "1,234.6". The empty
        ' negative section reuses the positive pattern with a minus sign, and the "#" zero section
        ' leaves a zero quantity blank.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnQuantity, True, "auto", 1, "{0:#,0.0;;#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnUnit, True, "auto")

        voGrid.Columns.AddCheckBoxColumn("Sum", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnSum, lvm.IsLocked, "auto")
        ' Prices show two decimals (3.5 as "3.50") and totals show whole numbers (1234.6 as
        ' "1235"). In both columns a zero value is shown blank.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("PricePerUnit", String.Format(My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnPricePerUnit, prCurrency), True, "auto", 2, "{0:0.00;;#}")
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("TotalSum", String.Format(My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnTotalSum, prCurrency), True, "auto", 0, "{0:#}")

        voGrid.Columns.AddTextColumn("LocationCode", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnLocationCode, True, "auto")
        voGrid.Columns.AddTextColumn("BuildingElement", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnBuildingElement, True, "auto")
        voGrid.Columns.AddTextColumn("Space", My.Resources.ProdStrings.BudgetManagement_ComponentLocations_columnSpace, True, "auto")

        SetSumColumnToAlwaysEditMode(voGrid)

        SetColumnsCommonProperties(Of LetterConnectComponentLocation)(voGrid)

        If lvm.IsLocked Then
            CType(gridBudgetCostItemComponents.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Default
        End If
    End Sub


    ''' <summary>
    ''' Mirrors the component builder with resource columns. Prices here show three decimals, and
    ''' the lock adjustment applies to the resource grid's Sum column.
    ''' </summary>
    Private Sub CreateResourceLocationColumns(ByVal voGrid As QBXamGrid)
        Dim lvm As vmBudgetManagement = CType(Me._viewmodel, vmBudgetManagement)

        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceClass", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnResourceClass, True, "auto")
        voGrid.Columns.AddTextColumn("Resource", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnResource, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnName, True, "auto")

        ' The zero section "#,#" also produces an empty cell, so a zero quantity is shown blank.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnQuantity, True, "auto", 1, "{0:#,0.0;;#,#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnUnit, True, "auto")

        voGrid.Columns.AddCheckBoxColumn("Sum", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnSum, lvm.IsLocked, "auto")
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("PricePerUnit", String.Format(My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnPricePerUnit, prCurrency), True, "auto", 3, "{0:0.000;;#}")
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("TotalSum", String.Format(My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnTotalSum, prCurrency), True, "auto", 0, "{0:#}")

        voGrid.Columns.AddTextColumn("Component", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnComponent, True, "auto")
        voGrid.Columns.AddTextColumn("BuildingElement", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnBuildingElement, True, "auto")
        voGrid.Columns.AddTextColumn("Space", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnSpace, True, "auto")
        voGrid.Columns.AddTextColumn("LocationCode", My.Resources.ProdStrings.BudgetManagement_ResourceLocations_columnLocationCode, True, "auto")

        SetSumColumnToAlwaysEditMode(voGrid)

        SetColumnsCommonProperties(Of LetterConnectResourceLocation)(voGrid)

        If lvm.IsLocked Then
            CType(gridBudgetCostItemResources.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Default
        End If
    End Sub

    ''' <summary>
    ''' Sets the Sum check box to display its editor at all times rather than only during editing.
    ''' Grids without a Sum check box column are left unchanged.
    ''' </summary>
    Private Sub SetSumColumnToAlwaysEditMode(ByVal voGrid As QBXamGrid)
        Dim checkBoxColumn = CType(voGrid.Columns.Item("Sum"), Infragistics.Controls.Grids.CheckBoxColumn)
        If checkBoxColumn IsNot Nothing Then
            checkBoxColumn.EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Always
        End If
    End Sub

    ''' <summary>
    ''' Sets a filter operand by column key: starts-with for codes and building elements, contains
    ''' for names, units and spaces, equals for LetterCode, and numeric filters for quantity, price,
    ''' hours and total columns. Any other column whose type is exactly TextColumn gets the default
    ''' operand, and other column types get no filter change. Every column also gets a minimum width
    ''' of 5.
    ''' </summary>
    Private Sub SetColumnsCommonProperties(Of EntityType)(ByVal voGrid As QBXamGrid)
        For Each vrColumn In voGrid.Columns
            Select Case vrColumn.Key
                Case "Code", "BuildingElement", "ClassCode"
                    CType(vrColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.StartsWithOperand()
                Case "Name", "Unit", "Space"
                    CType(vrColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.ContainsOperand()
                Case "LetterCode"
                    CType(vrColumn, Infragistics.Controls.Grids.TemplateColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.EqualsOperand()
                Case "Quantity", "TotalHours", "HoursPerUnit", "PricePerUnit", "TotalSum"
                    CType(vrColumn, Infragistics.Controls.Grids.TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()
                Case Else
                    If vrColumn.[GetType]() Is GetType(Infragistics.Controls.Grids.TextColumn) Then
                        CType(vrColumn, Infragistics.Controls.Grids.TextColumn).SetFilterOperand()
                    End If
            End Select

            QBXamGrid.TrySetColumnMinimumWidth(vrColumn, 5)
        Next
    End Sub


    ''' <summary>
    ''' Removes the handlers added in InitViewModel, disposes the report handler and the More
    ''' Actions manager, turns off data source filtering on all three grids and detaches the letter
    ''' grid's items. The base Terminate runs last.
    ''' </summary>
    Protected Overrides Sub Terminate()

        Dim lvm As vmBudgetManagement = CType(Me._viewmodel, vmBudgetManagement)
        If lvm IsNot Nothing Then
            RemoveHandler lvm.ProjectLoaded, AddressOf VM_ProjectLoaded

            RemoveHandler lvm.RIAUpdating, AddressOf VM_RIAUpdating

            RemoveHandler lvm.QuantitySourceChanged, AddressOf VM_QuantitySourceChanged
            RemoveHandler lvm.LoadedQuantityChanged, AddressOf VM_LoadedQuantityChanged
            RemoveHandler lvm.LetterUnitChanged, AddressOf VM_BudgetLetterUnitChanged

            RemoveHandler lvm.CostItemConnectionRemoving, AddressOf VM_CostItemConnectionRemoving
            RemoveHandler lvm.InvalidColumnValueEntered, AddressOf VM_InvalidcolumnValueEntered

            RemoveHandler lvm.LettersLoaded, AddressOf VM_LettersLoaded
            RemoveHandler lvm.IsLockedChanged, AddressOf VM_IsLockedChanged

            RemoveHandler lvm.SelectedLetterChanged, AddressOf VM_SelectedLetterChanged

            RemoveHandler lvm.AddOnRemoveFileDownloadCompleted, AddressOf VM_AddOnRemoveFileDownloadCompleted

        End If

        If Me._ReportViewHandler IsNot Nothing Then
            ' Clearing the field after Dispose means a repeated Terminate skips the dispose call.
            _ReportViewHandler.Dispose() : _ReportViewHandler = Nothing
        End If

        gridBudgetCostItemComponents.SBUseDDSFiltering = False
        gridBudgetCostItemResources.SBUseDDSFiltering = False
        gridBudgetManagement.SBUseDDSFiltering = False
        gridBudgetManagement.ItemsSource = Nothing

        If MoreActionsManager IsNot Nothing Then
            MoreActionsManager.Dispose() : MoreActionsManager = Nothing
        End If

        MyBase.Terminate()

    End Sub

    ''' <summary>
    ''' Moving to another letter cell ends any edit in progress in the active cost item grid,
    ''' passing True to ExitEditMode.
    ''' </summary>
    Private Sub gridManagement_ActiveCellChanging(ByVal sender As System.Object, ByVal e As Infragistics.Controls.Grids.ActiveCellChangingEventArgs) Handles gridBudgetManagement.ActiveCellChanging
        Me.ActiveCostItemGrid.ExitEditMode(True)
    End Sub

    ''' <summary>
    ''' While a letter row is being edited, cell editing is switched off in both grids and the
    ''' active grid's Sum editor returns to the default display. RowExitedEditMode below reverses
    ''' all three changes.
    ''' </summary>
    Private Sub ProdManagementXamGrid_RowEnteredEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.EditingRowEventArgs) Handles gridBudgetManagement.RowEnteredEditMode
        gridBudgetManagement.AllowCellEdit = False
        ActiveCostItemGrid.AllowCellEdit = False

        CType(ActiveCostItemGrid.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Default
    End Sub
    Private Sub ProdManagementXamGrid_RowExitedEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.EditingRowEventArgs) Handles gridBudgetManagement.RowExitedEditMode
        gridBudgetManagement.AllowCellEdit = True
        ActiveCostItemGrid.AllowCellEdit = True

        CType(ActiveCostItemGrid.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Always
    End Sub

    ''' <summary>
    ''' Sets up the letter grid's filter operands and gives its columns a minimum width of 5 once
    ''' the grid has loaded.
    ''' </summary>
    Private Sub gridManagement_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles gridBudgetManagement.Loaded
        Me.SetGridManagementFilters()
        QBXamGrid.SetColumnsMinimumWidth(CType(sender, Infragistics.Controls.Grids.XamGrid), 5)
    End Sub

    ''' <summary>
    ''' Filters only the columns present when it runs: starts-with for Code, numeric filters for
    ''' Quantity and KuaTotalSum, contains for Name and Unit, and the default operand for any other
    ''' column whose type is exactly TextColumn.
    ''' </summary>
    Private Sub SetGridManagementFilters()

        For Each vrColumn In Me.gridBudgetManagement.Columns
            Select Case vrColumn.Key
                Case "Code"
                    CType(vrColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.StartsWithOperand()
                Case "Quantity", "KuaTotalSum"
                    CType(vrColumn, Infragistics.Controls.Grids.TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()
                Case "Name", "Unit"
                    CType(vrColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.ContainsOperand()
                Case Else
                    If vrColumn.[GetType]() Is GetType(Infragistics.Controls.Grids.TextColumn) Then
                        CType(vrColumn, Infragistics.Controls.Grids.TextColumn).SetFilterOperand()
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The grid's own row insertion is always cancelled. The new row's BudgetLetter has its pending
    ''' edit ended through IEditableObject and is then handed to the view model's AddLetter, so the
    ''' view model decides whether the letter is added.
    ''' </summary>
    Private Sub gridManagement_RowAdding(ByVal sender As System.Object, ByVal e As Infragistics.Controls.Grids.CancellableRowAddingEventArgs) Handles gridBudgetManagement.RowAdding

        e.Cancel = True

        Dim lvm As vmBudgetManagement = CType(Me._viewmodel, vmBudgetManagement)

        Dim Letter As Server.Model.BudgetLetter = (CType(e.Row.Data, Server.Model.BudgetLetter))
        CType(e.Row.Data, System.ComponentModel.IEditableObject).EndEdit()

        lvm.AddLetter(Letter)
    End Sub


    ''' <summary>
    ''' Whenever either cost item grid reports that its layout has loaded, the visibility rules are
    ''' applied to that grid again, provided a view model exists.
    ''' </summary>
    Private Sub gridCostItems_SBLayoutLoaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridBudgetCostItemComponents.SBLayoutLoaded, gridBudgetCostItemResources.SBLayoutLoaded
        If _viewmodel IsNot Nothing Then
            Me.SetCostItemGridVisibility(CType(sender, QBXamGrid))
        End If
    End Sub

    Private Sub gridManagement_Filtered(ByVal e As Infragistics.Controls.Grids.RowFiltersCollection) Handles gridBudgetManagement.SBFiltered

        ' Filtering is done through the domain data source, so we're using the filters of gridBudgetManagement to add filter descriptors to the DDS.
        FilterLetters(e)

    End Sub

    Private Sub gridCostItems_Filtered(ByVal e As Infragistics.Controls.Grids.RowFiltersCollection) Handles gridBudgetCostItemComponents.SBFiltered, gridBudgetCostItemResources.SBFiltered
        ' Filtering is done through the domain data source, so we're using the filters of the cost item grids to add filter descriptors to the DDS.
        FilterCostItems(e)
    End Sub

    ''' <summary>
    ''' The descriptors are filled on the letters data source before LoadLetters runs, so the reload
    ''' uses the new filters.
    ''' </summary>
    Private Sub FilterLetters(ByVal voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        Dim loDDS = CType(Me._viewmodel, vmBudgetManagement).DDSLetters

        FillFilterDescriptors(loDDS, voFilters)
        CType(Me._viewmodel, vmBudgetManagement).LoadLetters()

    End Sub
    ''' <summary>
    ''' The data source is chosen by the loaded quantity source. For any value other than Component
    ''' or Resource, the descriptor call receives Nothing, and LoadCostItems still runs.
    ''' </summary>
    Private Sub FilterCostItems(ByVal voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        Dim lvm = CType(Me._viewmodel, vmBudgetManagement)
        Dim loDDS As System.Windows.Controls.DomainDataSource = Nothing

        Select Case lvm.LoadedQuantitySourceType
            Case LetterQuantitySumLevel.Component
                loDDS = lvm.DDSComponents
            Case LetterQuantitySumLevel.Resource
                loDDS = lvm.DDSResources
        End Select

        FillFilterDescriptors(loDDS, voFilters)
        CType(Me._viewmodel, vmBudgetManagement).LoadCostItems()

    End Sub

    ''' <summary>
    ''' On a right-click over a data row that is not selected, that row is selected and the clicked
    ''' cell activated before the menu opens. Rows that are already selected keep the existing
    ''' selection, and clicks outside data rows change nothing.
    ''' </summary>
    Private Sub XamContextMenu_Opening(ByVal sender As System.Object, ByVal e As Infragistics.Controls.Menus.OpeningEventArgs)

        Dim clickedElements = e.GetClickedElements(Of Infragistics.Controls.Grids.CellControl)()

        If clickedElements.Count > 0 Then
            Dim cell As Infragistics.Controls.Grids.CellBase = clickedElements.First().Cell
            Dim row As Infragistics.Controls.Grids.Row = CType(cell.Row, Infragistics.Controls.Grids.Row)

            If row.RowType = Infragistics.Controls.Grids.RowType.DataRow AndAlso Not row.IsSelected Then
                row.IsSelected = True
                cell.IsActive = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clicking a tab header moves keyboard focus to that tab's content: the active cost item grid
    ''' here, and the memo box in the next handler.
    ''' </summary>
    Private Sub tabCostItems_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles tabCostItems.MouseLeftButtonUp
        Me.ActiveCostItemGrid.Focus()
    End Sub

    Private Sub tabMemo_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles tabMemo.MouseLeftButtonUp
        Me.txtMemo.Focus()
    End Sub

    ''' <summary>
    ''' Locking makes the Sum column read-only in both cost item grids and sets its editor to the
    ''' default display. Unlocking makes it editable again with the editor always shown.
    ''' </summary>
    Private Sub VM_IsLockedChanged(ByVal sender As Object, ByVal e As SBSingleValueEventArgs(Of Boolean))

        'Make the column Read Only
        CType(Me.gridBudgetCostItemComponents.Columns("Sum"), Infragistics.Controls.Grids.EditableColumn).IsReadOnly = e.Value
        CType(Me.gridBudgetCostItemResources.Columns("Sum"), Infragistics.Controls.Grids.EditableColumn).IsReadOnly = e.Value

        If e.Value Then
            CType(gridBudgetCostItemComponents.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Default
            CType(gridBudgetCostItemResources.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Default
        Else
            CType(gridBudgetCostItemComponents.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Always
            CType(gridBudgetCostItemResources.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn).EditorDisplayBehavior = Infragistics.Controls.Grids.EditorDisplayBehaviors.Always
        End If

    End Sub

    ''' <summary>
    ''' The downloaded file info is kept in the confirmation panel's Tag until the user answers with
    ''' OK or Cancel.
    ''' </summary>
    Private Sub VM_AddOnRemoveFileDownloadCompleted(ByVal sender As Object, _
                                                    ByVal e As SBSingleValueEventArgs(Of RemoteFileInfo))

        Me.gridSaveAddonDataConfirm.Tag = e.Value
        Me.gridSaveAddonDataConfirm.Visibility = Windows.Visibility.Visible

    End Sub

    ''' <summary>
    ''' Hides the panel, then takes the file info from Tag and clears it. With file info present, a
    ''' save dialog is shown and the file's bytes are written to the chosen stream. Without it, an
    ''' argument-null message is shown. Any exception is reported in a message box with its full
    ''' text.
    ''' </summary>
    Private Sub btnSaveAddonDataConfirmOK_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        Try
            Me.gridSaveAddonDataConfirm.Visibility = Windows.Visibility.Collapsed

            Dim loDBInfo As RemoteFileInfo = CType(Me.gridSaveAddonDataConfirm.Tag, RemoteFileInfo)
            Me.gridSaveAddonDataConfirm.Tag = Nothing

            If loDBInfo IsNot Nothing Then

                'When downloading big amounts of HCS data, system produces out of memory Exception
                Dim loSaveFileDialog As SaveFileDialog = SaveDialogHelper.CreateSaveFileDialogFromRemoteFileInfo(loDBInfo)

                ' ShowDialog returns a nullable Boolean, and the file is written only on a True
                ' result. Cancelling the dialog writes nothing.
                If loSaveFileDialog.ShowDialog() Then
                    Using loSaveStream As IO.Stream = loSaveFileDialog.OpenFile()
                        Using loWriter As New IO.BinaryWriter(loSaveStream)
                            loWriter.Write(loDBInfo.FileByteStream)
                            loWriter.Flush()
                        End Using
                    End Using
                End If

            Else
                MessageBox.Show(New ArgumentNullException("file").Message, _
                                My.Resources.UIStrings.ErrorMessage, MessageBoxButton.OK)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Dropping the stored file info along with the panel means a later OK cannot save a stale
    ''' download.
    ''' </summary>
    Private Sub btnSaveAddonDataConfirmCancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Me.gridSaveAddonDataConfirm.Tag = Nothing
        Me.gridSaveAddonDataConfirm.Visibility = Windows.Visibility.Collapsed
    End Sub

#Region "More Actions Code"

    ''' <summary>
    ''' These properties hand the page's controls to the More Actions manager created in the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property Accordion() As System.Windows.Controls.AccordionItem Implements Selranix.QuantityBrowser.AppMain.IMoreActionsPopupOwner.Accordion
        Get
            Return AccordionItem1
        End Get
    End Property

    ''' <summary>
    ''' Built on first read and reused afterwards, so every caller gets the same list containing the
    ''' same five buttons in this order.
    ''' </summary>
    Private _MoreActionsCommands As List(Of Button)
    Public ReadOnly Property Commands As System.Collections.Generic.IEnumerable(Of System.Windows.Controls.Button) Implements Selranix.QuantityBrowser.AppMain.IMoreActionsPopupOwner.Commands
        Get
            If _MoreActionsCommands Is Nothing Then
                _MoreActionsCommands = New List(Of Button)
                _MoreActionsCommands.Add(Me.cmdRemoveSum)
                _MoreActionsCommands.Add(Me.cmdDeleteUnusedClassifications)
                _MoreActionsCommands.Add(Me.cmdChangeLibrary)
                _MoreActionsCommands.Add(Me.cmdShowCostClasses)
                _MoreActionsCommands.Add(Me.cmdPublishToTCMCostControl)
            End If

            Return _MoreActionsCommands
        End Get
    End Property

    Public ReadOnly Property MoreActionsButton() As System.Windows.Controls.Primitives.ToggleButton Implements Selranix.QuantityBrowser.AppMain.IMoreActionsPopupOwner.MoreActionsButton
        Get
            Return Me.cmdMoreActions
        End Get
    End Property

    Public ReadOnly Property MoreActionsPopup() As System.Windows.Controls.Primitives.Popup Implements Selranix.QuantityBrowser.AppMain.IMoreActionsPopupOwner.MoreActionsPopup
        Get
            Return Me.popupMoreActions
        End Get
    End Property

    ''' <summary>
    ''' Built once, with a single entry that pairs the publish-to-other command with the popup it
    ''' opens.
    ''' </summary>
    Private _OtherPopups As List(Of ChildPopupInfo)
    Public ReadOnly Property ChildPopups() As System.Collections.Generic.IEnumerable(Of ChildPopupInfo) Implements IMoreActionsPopupOwner.ChildPopups
        Get
            If _OtherPopups Is Nothing Then
                _OtherPopups = New List(Of ChildPopupInfo)

                Dim otherPopupInfo As New ChildPopupInfo
                otherPopupInfo.OpeningCommand = cmdPublishToOtherCostControl
                otherPopupInfo.Popup = popupOtherPublishTargets
                _OtherPopups.Add(otherPopupInfo)
            End If
            Return _OtherPopups
        End Get
    End Property

    Public ReadOnly Property Panel() As System.Windows.Controls.Panel Implements Selranix.QuantityBrowser.AppMain.IMoreActionsPopupOwner.Panel
        Get
            Return Me.panMoreActions
        End Get
    End Property

    ''' <summary>
    ''' Closes the More Actions popup, if it is open, when a button using this handler is clicked.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        MoreActionsManager.ClosePopupIfOpen()
    End Sub
#End Region

    ''' <summary>
    ''' Returns Nothing until InitViewModel has run, or if the view model does not derive from
    ''' vmManagementBase.
    ''' </summary>
    Public ReadOnly Property ManagementVM As vmManagementBase Implements IReportContainer.ManagementVM
        Get
            Return TryCast(Me._viewmodel, vmManagementBase)
        End Get
    End Property
    
    ''' <summary>
    ''' The same confirmation panel that the download-completed handler fills and shows.
    ''' </summary>
    Public ReadOnly Property PopupSaveAddonDataConfirm() As System.Windows.FrameworkElement Implements IReportContainer.PopupSaveAddonDataConfirm
        Get
            Return Me.gridSaveAddonDataConfirm
        End Get
    End Property

#Region "Report Code"
    ''' <summary>
    ''' These properties expose the page's report button and report windows to the report handler.
    ''' </summary>
    Public ReadOnly Property ReportButton() As System.Windows.Controls.Button Implements IReportContainer.ReportButton
        Get
            Return Me.cmdReports
        End Get
    End Property
    Public ReadOnly Property ReportParameterSelectionWindow() As winReportParameterSelection Implements IReportContainer.ReportParameterSelectionWindow
        Get
            Return Me.winReportParameterSelection
        End Get
    End Property
    Public ReadOnly Property ReportWindow() As winReportViewerAR12 Implements IReportContainer.ReportWindow
        Get
            Return Me.winReportViewerAR12
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Returns the page itself as the report container's element.
    ''' </summary>
    Public ReadOnly Property ContainerUIElement() As QBPage Implements Selranix.QuantityBrowser.AppMain.IReportContainer.ContainerUIElement
        Get
            Return Me
        End Get
    End Property

End Class
