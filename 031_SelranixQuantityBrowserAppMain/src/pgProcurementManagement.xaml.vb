' Builds a Silverlight page for managing procurement letters: a letters grid, a preliminary-plan
' grid, and two cost item grids (component and resource) of which only one is shown at a time.
' InitViewModel creates the view model and subscribes to its events. The handlers refresh grids,
' switch which cost item grid is visible, update context menu check icons, and rebuild the
' add/remove profile for the visible cost item grid. Column filters typed by the user go to the
' view model's DomainDataSource objects, and the view model then reloads the matching data. The
' page also supplies the controls used by the More Actions popup and the report machinery, and
' Terminate undoes the subscriptions and releases the helpers.
Imports Infragistics.Controls.Grids
Imports Talnotec.Silverlight.Infragistics
Imports Talnotec.Silverlight.Infragistics.Extensions
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports Talnotec.Common.Bus
Imports System.IO
Imports Infragistics.Controls.Reports
Imports Infragistics.Controls.Layouts
Imports Talnotec.Silverlight.ui.Toolkit
Imports Talnotec.Silverlight.ui
Imports Talnotec.Silverlight.ui.Extensions
Imports System.Windows.Controls.DomainServices
Imports System.Windows.Graphics
Imports Infragistics.Controls.Menus


Partial Public Class pgProcurementManagement
    Inherits ProdManagementPage
    Implements IMoreActionsPopupOwner
    Implements IReportContainer

#Region "Construction and initialization"
    ''' <summary>
    ''' Currency code taken from the loaded project. It goes into the price and sum column headers,
    ''' so the cost item headers built in the Loaded handler show whatever value is stored here at
    ''' that moment.
    ''' </summary>
    Private prCurrency As String = "" 'Valuuta, mida kasutatakse arvutustes

    'Add Remove Profile for CostItems
    Private MoreActionsManager As MoreActionsPopupManager
    ''' <summary>
    ''' Created in the constructor and initialized in InitViewModel. Terminate disposes it and sets
    ''' it to Nothing.
    ''' </summary>
    Private _ReportViewHandler As ReportViewHandler
    ''' <summary>
    ''' Add/remove profile bound to the cost item grid that is visible now. VM_LoadedQuantityChanged
    ''' removes it from SBProfiles and replaces it each time the loaded quantity source changes.
    ''' </summary>
    Private _CostItemProfile As LetterAddRemoveProfileWithThirdGrid(Of ProcurementLetter, LetterConnectComponentLocation, LetterConnectResourceLocation)

    'Edasioleva kirja pealiskiri
    Private letterHeaderTextBlock As TextBlock = Nothing

    'More Actions support for IMoreActionsPopupOwner
    Private _MoreActionsCommands As List(Of Button)
    ''' <summary>
    ''' Built on first read of ChildPopups and reused after that.
    ''' </summary>
    Private _OtherPopups As List(Of ChildPopupInfo)

    ''' <summary>
    ''' Positions of the two sub-items under a quantity-source or detail-level menu item, with
    ''' Component first and Resource second. The menu's sub-item order must match these values.
    ''' </summary>
    Private Enum ContextSubMenuItems As Integer
        Component = 0
        Resource = 1
    End Enum

    ''' <summary>
    ''' Item positions in the context menus of the cost item grids. SetCostItemGridVisibility uses
    ''' them as indexes, so the menu's item order must match.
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
    ''' Item positions in the letters grid context menu. QuantitySource and DetailLevel are used as
    ''' indexes to reach those submenus.
    ''' </summary>
    Private Enum ManagementContextMenuItems As Integer
        Add = 0
        Delete = 1
        Connect = 2
        Reports = 3
        QuantitySource = 4
        DetailLevel = 5
        GetPlannerSchedule = 6
        Show = 7
    End Enum

    ''' <summary>
    ''' Returns the component grid while it is visible and the resource grid otherwise. The answer
    ''' therefore depends on SetCostItemGridVisibility having run first; before that, a collapsed
    ''' component grid yields the resource grid.
    ''' </summary>
    Protected ReadOnly Property ActiveCostItemGrid As ProdCostItemXamGrid
        Get
            If Me.gridProcurementCostItemComponents.Visibility = Visibility.Visible Then
                Return Me.gridProcurementCostItemComponents
            Else
                Return Me.gridProcurementCostItemResources
            End If
        End Get
    End Property

    ''' <summary>
    ''' Focus is set twice. The busy indicator passes focus to the letters grid once it goes away,
    ''' and the direct Focus call covers the case where the grid can take focus now.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me._ReportViewHandler = New ReportViewHandler(Me)
        'XamDataGrid eriliku fookuse kehtestamine: alguses näidatakse BusyIndicatorit, mis alla laaditakse ja alles siis 
        'tekib vajalik fookus XamGridile
        Me.busyIndicator1.SetFocusedControlOnce(Me.gridProcurementManagement)
        Me.gridProcurementManagement.Focus()
        Title = My.Resources.ProdStrings.Procurement_Title
        ' The popup manager gets this page as its IMoreActionsPopupOwner and reads the buttons and
        ' popups from the properties at the end of the class.
        Me.MoreActionsManager = New MoreActionsPopupManager(Me)
    End Sub


    ''' <summary>
    ''' Columns are added only when a view model exists, that is, after InitViewModel has run. Both
    ''' cost item grids get columns, even though only one is shown.
    ''' </summary>
    Private Sub pgProcurementManagement_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles MyBase.Loaded
        'Kui andmed on laetud serveri poolt, siis luuakse otsigrid
        If Me._viewmodel IsNot Nothing Then

            'CostItem
            'Veergude lisamine gridiin kululiikide andmetega
            CreateColumnAndSetItemsSource(Me.gridProcurementCostItemComponents, LetterQuantitySumLevel.Component)
            ' Each call also runs SetCostItemGridVisibility, so after this line exactly one of the
            ' two grids is visible, chosen by the view model's loaded quantity source.
            CreateColumnAndSetItemsSource(Me.gridProcurementCostItemResources, LetterQuantitySumLevel.Resource)

        End If

    End Sub

    ''' <summary>
    ''' Adds no checks of its own and returns the base result.
    ''' </summary>
    Protected Overrides Function CheckUserAccess() As SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    ''' <summary>
    ''' Builds the view model on the application bus and registers the profile that ties the letters
    ''' grid to the preliminary-plan grid. It then subscribes to every view-model event that
    ''' Terminate later unsubscribes.
    ''' </summary>
    Public Overrides Sub InitViewModel()
        Dim voVM = New vmProcurementManagement(clsApp.QBApp.QBAppBus)
        Me._viewmodel = voVM
        ' The preliminary-plan profile is added here and stays for the life of the page. The cost
        ' item profile is added later, in VM_LoadedQuantityChanged.
        Me.SBProfiles.Add(New PrecursivePlanAddRemoveProfile(voVM, Me.gridProcurementManagement, Me.gridProcurementPrecursivePlan, Me.busyIndicator1))
        Me._ReportViewHandler.Initialize()


        ' PROJECT
        AddHandler voVM.ProjectLoaded, AddressOf Me.VM_ProjectLoaded
        ' The two ByRef-cancel events, RIAUpdating and CostItemConnectionRemoving, let the page
        ' veto a server update or a link removal when a grid cannot leave edit mode.
        AddHandler voVM.RIAUpdating, AddressOf Me.VM_RIAUpdating
        AddHandler voVM.QuantitySourceChanged, AddressOf Me.VM_QuantitySourceChanged
        AddHandler voVM.LoadedQuantityChanged, AddressOf Me.VM_LoadedQuantityChanged
        AddHandler voVM.ProcurementLetterUnitChanged, AddressOf Me.VM_ProcurementLetterUnitChanged
        AddHandler voVM.CostItemConnectionRemoving, AddressOf Me.VM_CostItemConnectionRemoving
        AddHandler voVM.DifferenceTotalSumChanged, AddressOf Me.VM_DifferenceTotalSumChanged
        AddHandler voVM.InvalidColumnValueEntered, AddressOf Me.VM_InvalidcolumnValueEntered
        AddHandler voVM.LettersLoaded, AddressOf Me.VM_LettersLoaded
        AddHandler voVM.SelectedLetterChanged, AddressOf Me.VM_SelectedLetterChanged
        AddHandler voVM.AddOnRemoveFileDownloadCompleted, AddressOf Me.VM_AddOnRemoveFileDownloadCompleted
        'add-on return actions
        AddHandler voVM.PlannerScheduleReceived, AddressOf VM_PlannerScheduleReceived

        ' ProcurementLetterUnitChanged is wired to both VM_ProcurementLetterUnitChanged and
        ' VM_LetterUnitChanged, and each of them refreshes the active cost item grid.
        AddHandler voVM.DetailLevelChanged, AddressOf Me.VM_DetailLevelChanged
        AddHandler voVM.ProcurementLetterUnitChanged, AddressOf Me.VM_LetterUnitChanged
    End Sub


    ''' <summary>
    ''' Redraws whichever cost item grid is visible so that rows tied to the changed letter show new
    ''' values.
    ''' </summary>
    Private Sub VM_LetterUnitChanged(voScheduleLetter As ProcurementLetter)
        Me.RefreshGrid(Me.ActiveCostItemGrid)
    End Sub


    ''' <summary>
    ''' vmProject laseb projekti info.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VM_ProjectLoaded(ByVal sender As Object, ByVal e As SBSingleValueEventArgs(Of BudgetProjectInfo))
        ' The currency is put into each header format through String.Format. For example, a format
        ' of "Total ({0})" with currency EUR gives "Total (EUR)".
        prCurrency = e.Value.CalculationCurrency
        Me.gridProcurementManagement.Columns("KuaTotalSum").HeaderText = String.Format(My.Resources.ProdStrings.ProcurementManagement_ProcurementLetters_columnKuaTotalSum, prCurrency)
        Me.gridProcurementManagement.Columns("PreliminaryPlanTotalSum").HeaderText = String.Format(My.Resources.ProdStrings.ProcurementManagement_ProcurementLetters_columnPreliminaryPlanTotalSum, prCurrency)
        Me.gridProcurementManagement.Columns("DifferenceTotalSum").HeaderText = String.Format(My.Resources.ProdStrings.ProcurementManagement_ProcurementLetters_columnDifferenceTotalSum, prCurrency)

        Me.gridProcurementPrecursivePlan.Columns("Price").HeaderText = String.Format(My.Resources.ProdStrings.ProcurementManagement_PrecursivePlan_columnPrice, prCurrency)
        Me.gridProcurementPrecursivePlan.Columns("TotalSum").HeaderText = String.Format(My.Resources.ProdStrings.ProcurementManagement_PrecursivePlan_columnTotalSum, prCurrency)
    End Sub ' vmProject_Loaded

    ''' <summary>
    ''' Küsitakse kinnitust kulumaksumuse ridade salvestamise kohta.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Sub VM_RIAUpdating(ByRef vrCancel As Boolean)
        ' An earlier handler may already have cancelled; in that case the grids are not touched.
        ' Otherwise the update goes ahead only when both the cost item grid and the letters grid
        ' leave edit mode successfully.
        If Not vrCancel Then
            vrCancel = Not QBXamGrid.SBExitGridEditMode("", ActiveCostItemGrid, Me.gridProcurementManagement)
        End If
    End Sub
    ''' <summary>
    ''' Muutub valik kirjasse loodujate väärtuste summeerimise kohta.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="voSource"></param>
    ''' <remarks></remarks>
    Private Sub VM_QuantitySourceChanged(ByVal sender As Object, ByVal voSource As LetterQuantitySumLevel)
        ' Edits in the letters grid are ended with True before the visible grid changes. The grid
        ' swap below can hide cells that are still being edited.
        Me.gridProcurementManagement.ExitEditMode(True)
        Me.SetCostItemGridVisibility(Me.gridProcurementCostItemComponents)
        Me.SetCostItemGridVisibility(Me.gridProcurementCostItemResources)
        ' Updates the quantity-source submenu of the letters grid so its check icons follow the
        ' new value.
        UpdateQuantitySourceContextMenuItems(Me.gridProcurementManagement, voSource, ManagementContextMenuItems.QuantitySource)
    End Sub


    ''' <summary>
    ''' Muutub valik kirjasse sisestatud väärtuste summeerimise kohta.
    ''' </summary>
    ''' <param name="voCostItemType"></param>
    ''' <remarks></remarks>
    Private Sub VM_LoadedQuantityChanged(ByVal voCostItemType As LetterQuantitySumLevel)
        ' Visibility must be set on both grids before ActiveCostItemGrid is read below, because
        ' the menu update and the new profile must target the grid that has just become visible.
        Me.SetCostItemGridVisibility(Me.gridProcurementCostItemComponents)
        Me.SetCostItemGridVisibility(Me.gridProcurementCostItemResources)
        UpdateQuantitySourceContextMenuItems(Me.ActiveCostItemGrid, voCostItemType, ManagementContextMenuItems.DetailLevel)

        ' The old profile is removed first, so SBProfiles never holds two cost item profiles at
        ' once.
        If SBProfiles.Contains(_CostItemProfile) Then
            SBProfiles.Remove(_CostItemProfile)
        End If

        ' The new profile links the letters grid, the now-visible cost item grid and the
        ' preliminary-plan grid, with busyIndicator1 shown during its operations.
        Me._CostItemProfile = New LetterAddRemoveProfileWithThirdGrid(Of ProcurementLetter, LetterConnectComponentLocation, LetterConnectResourceLocation)(Me._viewmodel, gridProcurementManagement, Me.ActiveCostItemGrid, gridProcurementPrecursivePlan, busyIndicator1)

        Me.SBProfiles.Add(_CostItemProfile)
    End Sub

    Private Sub UpdateContextMenuItems()
    End Sub


    ''' <summary>
    ''' Lisatakse kontekstimenüüsse detailsuse tase.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateDetailLevelContextMenuItems()
        ' The detail-level submenu is read from the letters grid's context menu by position, and
        ' the state comes from the view model's value for the selected letters.
        Dim voVM = DirectCast(Me._viewmodel, vmProcurementManagement)
        Dim DetailLevelItem = DirectCast(Infragistics.Controls.Menus.ContextMenuService.GetManager(Me.gridProcurementManagement).ContextMenu.Items(ManagementContextMenuItems.DetailLevel), XamMenuItem)

        Dim LowestLevelItem = DirectCast((DetailLevelItem.Items(ContextSubMenuItems.Component)), XamMenuItem)
        Dim HighestLevelItem = DirectCast((DetailLevelItem.Items(ContextSubMenuItems.Resource)), XamMenuItem)

        ' Both items are enabled first. Each case below then disables only the option that is
        ' already in force, so the user cannot choose the current level again.
        LowestLevelItem.IsEnabled = True
        HighestLevelItem.IsEnabled = True

        ' Component checks the lowest item and disables it. Resource does the same for the highest
        ' item. Mixed checks both and keeps both enabled. None clears both. Any other value keeps
        ' the icons from the previous opening.
        Select Case voVM.DetailLevelForSelectedLetters
            Case ProcurementLetterDetailLevelEnum.Component
                LowestLevelItem.IsEnabled = False
                LowestLevelItem.Icon = GetMenuCheckedIcon()
                HighestLevelItem.Icon = GetMenuUncheckedImage()
            Case ProcurementLetterDetailLevelEnum.Resource
                HighestLevelItem.IsEnabled = False
                HighestLevelItem.Icon = GetMenuCheckedIcon()
                LowestLevelItem.Icon = GetMenuUncheckedImage()
            Case ProcurementLetterDetailLevelEnum.Mixed
                LowestLevelItem.Icon = GetMenuCheckedIcon()
                HighestLevelItem.Icon = GetMenuCheckedIcon()
            Case ProcurementLetterDetailLevelEnum.None
                LowestLevelItem.Icon = GetMenuUncheckedImage()
                HighestLevelItem.Icon = GetMenuUncheckedImage()
        End Select
    End Sub


    ''' <summary>
    ''' Lisatakse kontekstimenüüsse kirja loodud ja sisestatud väärtuste summeerimise valik.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateQuantitySourceContextMenuItems(ByVal grid As QBXamGrid, ByVal voCostItemType As LetterQuantitySumLevel, ByVal quantitySourceItemIndex As Integer)
        'ei saa grid-i kontekst menüüd, sest ta on juba loodud ja selle kohta enam ressursse ega komponente peale ei lisa!
        'Kontekstimenüü teeme ise
        Dim VolumeSourceItem = DirectCast(Infragistics.Controls.Menus.ContextMenuService.GetManager(grid).ContextMenu.Items(quantitySourceItemIndex), XamMenuItem)

        ' The Component sub-item stands for created volume and the Resource sub-item for
        ' calculated volume. Both are read by the ContextSubMenuItems positions.
        Dim CreatedVolumeItem = DirectCast((VolumeSourceItem.Items(ContextSubMenuItems.Component)), XamMenuItem)
        Dim CalculatedVolumeItem = DirectCast((VolumeSourceItem.Items(ContextSubMenuItems.Resource)), XamMenuItem)

        ' Both sub-items are re-enabled first. The case below then disables only the option that
        ' is in force.
        CreatedVolumeItem.IsEnabled = True
        CalculatedVolumeItem.IsEnabled = True

        ' If the value is neither Component nor Resource, no case runs and both items stay enabled
        ' with their earlier icons.
        Select Case voCostItemType
            Case LetterQuantitySumLevel.Component
                CreatedVolumeItem.Icon = GetMenuCheckedIcon()
                CalculatedVolumeItem.Icon = GetMenuUncheckedImage()
                CreatedVolumeItem.IsEnabled = False
            Case LetterQuantitySumLevel.Resource
                CalculatedVolumeItem.Icon = GetMenuCheckedIcon()
                CreatedVolumeItem.Icon = GetMenuUncheckedImage()
                CalculatedVolumeItem.IsEnabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Kinnitakse muutused kirjas.
    ''' </summary>
    ''' <param name="voLetter"></param>
    ''' <remarks></remarks>
    Private Sub VM_ProcurementLetterUnitChanged(ByVal voLetter As ProcurementLetter)
        ' Refreshes the cost item grid that is visible at the time of the event.
        RefreshGrid(Me.ActiveCostItemGrid)
    End Sub

    Private Sub VM_PlannerScheduleReceived()
        ' Redraws the letters grid so that letter values received with the planner schedule are
        ' shown.
        RefreshGrid(gridProcurementManagement)
    End Sub

    ''' <summary>
    ''' Redraws the letters grid so each letter shows its new detail level.
    ''' </summary>
    Private Sub VM_DetailLevelChanged()
        RefreshGrid(gridProcurementManagement)
    End Sub

    ''' <summary>
    ''' Kinnitakse kulumaksumuse lingi kustutamist vajadusel.
    ''' </summary>
    ''' <param name="vrCancel"></param>
    ''' <remarks></remarks>
    Private Sub VM_CostItemConnectionRemoving(ByRef vrCancel As Boolean)
        ' If not already cancelled, the letters grid and the preliminary-plan grid are asked to
        ' leave edit mode, with a resource string as the prompt. A False result cancels the link
        ' removal.
        If Not vrCancel Then
            vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String41, Me.gridProcurementManagement, gridProcurementPrecursivePlan)
        End If
    End Sub


    ''' <summary>
    ''' Kinnitakse erinevuste muutmise korral kontrolli tulemus.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub VM_DifferenceTotalSumChanged()
        ' Redraws the letters grid so the changed difference sum, and anything derived from it, is
        ' shown.
        RefreshGrid(gridProcurementManagement)
    End Sub

    ''' <summary>
    ''' Kui sisestati vale väärtus gridis, siis tuua see fokusesse tagasi
    ''' </summary>
    Private Sub VM_InvalidcolumnValueEntered(ByVal sender As Object, ByVal e As InvalidColumnValueEventArgs)
        ' Only errors reported for a procurement letter are handled. Errors on other objects are
        ' ignored here.
        Dim Letter = TryCast(e.Obj, ProcurementLetter)
        If Letter IsNot Nothing Then
            'Peitmine
            Me.busyIndicator1.SetPropertyValuePersistingBindings(BusyIndicator.IsBusyProperty, False)
            'BusyIndicatori maha võtmise kohe sunnitud jõustamine
            Me.busyIndicator1.UpdateLayout()
            'Fokuse andmine
            Me.gridProcurementManagement.Focus()
            ' Puts the same letter's cell, in the column named by the event, back into edit mode.
            ' The busy indicator is hidden and its layout is forced first so the grid can take the
            ' focus.
            gridProcurementManagement.SBSetCellToEditModeByData(Letter, e.ColumnKey)
        End If
    End Sub

    Private Sub VM_LettersLoaded(ByVal obj As System.Collections.Generic.IEnumerable(Of ProcurementLetter))

    End Sub

    ''' <summary>
    ''' Määratakse, kas summa tulp kuvada või peita
    ''' </summary>
    ''' <param name="grid"></param>
    ''' <remarks></remarks>
    Private Sub SetCostItemGridVisibility(ByVal grid As QBXamGrid)
        ' The two source types decide both the Sum column and which of the two grids is shown.
        Dim voVM = DirectCast(Me._viewmodel, vmProcurementManagement)
        Dim SumColumnVisibility As Visibility = Visibility.Collapsed

        'Kas summa tulba kuvada
        If (voVM.SelectedQuantitySourceType = LetterQuantitySumLevel.Component AndAlso voVM.LoadedQuantitySourceType = LetterQuantitySumLevel.Resource) OrElse (voVM.SelectedQuantitySourceType = LetterQuantitySumLevel.Resource AndAlso voVM.LoadedQuantitySourceType = LetterQuantitySumLevel.Component) Then
            SumColumnVisibility = Visibility.Collapsed
        Else
            SumColumnVisibility = Visibility.Visible
        End If


        'summa tulba nähtavus
        If grid.Columns("Sum") IsNot Nothing Then
            grid.Columns("Sum").Visibility = SumColumnVisibility
        End If

        ' Example: with the loaded source set to Component, the component grid becomes Visible and
        ' the resource grid Collapsed. Any other loaded value collapses both grids.
        If voVM.LoadedQuantitySourceType = LetterQuantitySumLevel.Component AndAlso grid Is Me.gridProcurementCostItemComponents Then
            grid.Visibility = Visibility.Visible
        ElseIf voVM.LoadedQuantitySourceType = LetterQuantitySumLevel.Resource AndAlso grid Is Me.gridProcurementCostItemResources Then
            grid.Visibility = Visibility.Visible
        Else
            grid.Visibility = Visibility.Collapsed
        End If

        'Summa tulba nähtavus kontekstimenüüdes
        Dim contextMenu = Infragistics.Controls.Menus.ContextMenuService.GetManager(grid).ContextMenu
        ' The three Sum menu items are reached by their CostItemContextMenuItems positions and
        ' take the same visibility as the Sum column.
        Dim SetSumCheckedForAll = DirectCast((contextMenu.Items(CostItemContextMenuItems.SetSumCheckedForAll)), XamMenuItem)
        Dim SetSumCheckedForSelected = DirectCast((contextMenu.Items(CostItemContextMenuItems.SetSumCheckedForSelected)), XamMenuItem)
        Dim SetSumUncheckedForSelected = DirectCast((contextMenu.Items(CostItemContextMenuItems.SetSumUncheckedForSelected)), XamMenuItem)

        SetSumCheckedForAll.Visibility = SumColumnVisibility
        SetSumCheckedForSelected.Visibility = SumColumnVisibility
        SetSumUncheckedForSelected.Visibility = SumColumnVisibility

    End Sub

    ''' <summary>
    ''' Veergude lisamine kululiikide gridile.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateColumnAndSetItemsSource(ByVal voGrid As QBXamGrid, ByVal voCostItemTypeOptions As LetterQuantitySumLevel)
        ' Columns are added first and the stored layout settings are loaded after them. Any
        ' exception is caught and dropped, which leaves the grid with whatever columns were added
        ' before it.
        Try
            Select Case voCostItemTypeOptions
                Case LetterQuantitySumLevel.Component
                    CreateComponentLocationsColumns(voGrid)
                Case LetterQuantitySumLevel.Resource
                    CreateResourceLocationColumns(voGrid)
            End Select
            ' Visibility is applied after the layout load so that the view-model state decides the
            ' Sum column and the grid, not the loaded layout.
            voGrid.LoadLayoutSettingsIF()
            Me.SetCostItemGridVisibility(voGrid)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds the component columns. The price and sum headers include prCurrency as it stands when
    ''' this runs.
    ''' </summary>
    Private Sub CreateComponentLocationsColumns(ByVal voGrid As QBXamGrid)
        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("Code", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnCode, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnName, True, "auto")
        ' With format "{0:#,0.0;;#}", 1234.56 shows as "1,234.6", a negative value takes the first
        ' section with a minus sign, and zero uses the "#" section and shows empty.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnQuantity, True, "auto", 1, "{0:#,0.0;;#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnUnit, True, "auto")
        voGrid.Columns.AddCheckBoxColumn("Sum", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnSum, False, "auto")
        ' With "{0:0.00;;#}", 3.456 shows as "3.46" and zero shows empty.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("PricePerUnit", String.Format(My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnPricePerUnit, prCurrency), True, "auto", 2, "{0:0.00;;#}")
        ' With "{0:#}", 1234.6 shows as "1235" and zero shows empty.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("TotalSum", String.Format(My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnTotalSum, prCurrency), True, "auto", 0, "{0:#}")
        voGrid.Columns.AddTextColumn("LocationCode", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnLocationCode, True, "auto")
        voGrid.Columns.AddTextColumn("BuildingElement", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnBuildingElement, True, "auto")
        voGrid.Columns.AddTextColumn("Space", My.Resources.ProdStrings.ProcurementManagement_ComponentLocations_columnSpace, True, "auto")

        ' The Sum editor is made always visible and the filters are set after every column exists,
        ' because both helpers look the columns up by key.
        SetSumColumnToAlwaysEditMode(voGrid)
        SetColumnsCommonProperties(Of LetterConnectComponentLocation)(voGrid)
    End Sub

    ''' <summary>
    ''' Adds the resource columns, which differ from the component ones by resource class, resource
    ''' and component columns and by a three-decimal unit price.
    ''' </summary>
    Private Sub CreateResourceLocationColumns(ByVal voGrid As QBXamGrid)
        voGrid.Columns.AddTextColumn("CalculationCode", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnCalculationCode, True, "auto")
        voGrid.Columns.AddTextColumn("ResourceClass", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnResourceClass, True, "auto")
        voGrid.Columns.AddTextColumn("Resource", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnResource, True, "auto")
        voGrid.Columns.AddTextColumn("Name", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnName, True, "auto")
        ' For zero the third section "#,#" gives an empty cell. For example, 1500 shows as
        ' "1,500.0".
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("Quantity", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnQuantity, True, "auto", 1, "{0:#,0.0;;#,#}")
        voGrid.Columns.AddTextColumn("Unit", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnUnit, True, "auto")
        voGrid.Columns.AddCheckBoxColumn("Sum", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnSum, False, "auto")
        ' With "{0:0.000;;#}", 2.5 shows as "2.500" and zero shows empty.
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("PricePerUnit", String.Format(My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnPricePerUnit, prCurrency), True, "auto", 3, "{0:0.000;;#}")
        voGrid.Columns.AddSBXamNumericEditorTemplateColumn("TotalSum", String.Format(My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnTotalSum, prCurrency), True, "auto", 0, "{0:#}")
        voGrid.Columns.AddTextColumn("Component", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnComponent, True, "auto")
        voGrid.Columns.AddTextColumn("BuildingElement", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnBuildingElement, True, "auto")
        voGrid.Columns.AddTextColumn("Space", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnSpace, True, "auto")
        voGrid.Columns.AddTextColumn("LocationCode", My.Resources.ProdStrings.ProcurementManagement_ResourceLocations_columnLocationCode, True, "auto")

        SetSumColumnToAlwaysEditMode(voGrid)
        SetColumnsCommonProperties(Of LetterConnectResourceLocation)(voGrid)
    End Sub


    ''' <summary>
    ''' Summa tulpa tuleb seadistada koheselt välja, et kasutaja ei peaks sinna jõudmise ajal peale klikkimist bindingut uuesti uuendama ja checkboxi kuvama
    ''' </summary> 
    ''' <param name="voGrid"></param>
    ''' <remarks></remarks>
    Private Sub SetSumColumnToAlwaysEditMode(voGrid As QBXamGrid)
        ' The Sum column is cast as a CheckBoxColumn, and the editor is set to always show only
        ' when that column exists.
        Dim SumColumn = DirectCast(voGrid.Columns("Sum"), Infragistics.Controls.Grids.CheckBoxColumn)
        If SumColumn IsNot Nothing Then
            SumColumn.EditorDisplayBehavior = EditorDisplayBehaviors.Always
        End If
    End Sub

    ''' <summary>
    ''' Sets a filter operand for each column by key: starts-with for code-like text, contains for
    ''' free text, equals for the letter code, and numeric filters for amounts. Each column also
    ''' gets a minimum width of 5.
    ''' </summary>
    Private Sub SetColumnsCommonProperties(Of EntityType)(voGrid As QBXamGrid)
        'tulpade ühiste omaduste muutmine
        For Each column As ColumnBase In voGrid.Columns
            Select Case column.Key
                Case "Code", "BuildingElement", "ClassCode"
                    DirectCast(column, TextColumn).FilterColumnSettings.FilteringOperand = New StartsWithOperand

                Case "Name", "Unit", "Space"
                    DirectCast(column, TextColumn).FilterColumnSettings.FilteringOperand = New ContainsOperand

                Case "LetterCode"
                    DirectCast(column, TemplateColumn).FilterColumnSettings.FilteringOperand = New EqualsOperand

                Case "Quantity", "TotalHours", "HoursPerUnit", "PricePerUnit", "TotalSum"
                    DirectCast(column, TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()

                Case Else
                    ' This is an exact type comparison, so columns of a TextColumn subclass get no
                    ' default operand here.
                    If column.GetType() Is GetType(TextColumn) Then
                        DirectCast(column, TextColumn).SetFilterOperand()
                    End If
            End Select
            QBXamGrid.TrySetColumnMinimumWidth(column, 5)
        Next column
    End Sub


    ''' <summary>
    ''' Undoes InitViewModel's subscriptions so the view model no longer calls into this page. It
    ''' then releases the report and popup helpers and calls the base Terminate last.
    ''' </summary>
    Protected Overrides Sub Terminate()
        'Sündmuste registreerimise kustutamine
        Dim voVM = DirectCast(Me._viewmodel, vmProcurementManagement)
        ' If InitViewModel never ran, the view model is Nothing and the unsubscribe step is
        ' skipped. RemoveHandler on a handler that is not attached does nothing.
        If voVM IsNot Nothing Then
            RemoveHandler voVM.ProjectLoaded, AddressOf Me.VM_ProjectLoaded
            RemoveHandler voVM.RIAUpdating, AddressOf Me.VM_RIAUpdating
            RemoveHandler voVM.QuantitySourceChanged, AddressOf Me.VM_QuantitySourceChanged
            RemoveHandler voVM.LoadedQuantityChanged, AddressOf Me.VM_LoadedQuantityChanged
            RemoveHandler voVM.ProcurementLetterUnitChanged, AddressOf Me.VM_ProcurementLetterUnitChanged
            RemoveHandler voVM.CostItemConnectionRemoving, AddressOf Me.VM_CostItemConnectionRemoving
            RemoveHandler voVM.DifferenceTotalSumChanged, AddressOf Me.VM_DifferenceTotalSumChanged
            RemoveHandler voVM.InvalidColumnValueEntered, AddressOf Me.VM_InvalidcolumnValueEntered
            RemoveHandler voVM.LettersLoaded, AddressOf Me.VM_LettersLoaded
            RemoveHandler voVM.SelectedLetterChanged, AddressOf Me.VM_SelectedLetterChanged
            RemoveHandler voVM.AddOnRemoveFileDownloadCompleted, AddressOf Me.VM_AddOnRemoveFileDownloadCompleted
            RemoveHandler voVM.ProcurementLetterUnitChanged, AddressOf Me.VM_LetterUnitChanged
            RemoveHandler voVM.PlannerScheduleReceived, AddressOf VM_PlannerScheduleReceived
            RemoveHandler voVM.DetailLevelChanged, AddressOf Me.VM_DetailLevelChanged
        End If

        ' Each helper is disposed and then set to Nothing, so a second Terminate skips it.
        If Me._ReportViewHandler IsNot Nothing Then
            Me._ReportViewHandler.Dispose()
            Me._ReportViewHandler = Nothing
        End If

        'Filtreerimised tablis
        Me.gridProcurementCostItemComponents.SBUseDDSFiltering = False
        ' DDS filtering is turned off on all four grids before they are detached.
        Me.gridProcurementCostItemResources.SBUseDDSFiltering = False
        Me.gridProcurementManagement.SBUseDDSFiltering = False
        Me.gridProcurementPrecursivePlan.SBUseDDSFiltering = False

        'Tabelite sidumise eristamine vaategrid-idest
        Me.gridProcurementManagement.ItemsSource = Nothing

        ' The popup manager is disposed after the grids have been released.
        If MoreActionsManager IsNot Nothing Then
            MoreActionsManager.Dispose()
            MoreActionsManager = Nothing
        End If

        MyBase.Terminate()
    End Sub


#End Region 'Construction and initialization

#Region "Grid management"

    ''' <summary>
    ''' Pending edits in the visible cost item grid and the preliminary-plan grid are ended before
    ''' the letters grid moves its active cell.
    ''' </summary>
    Private Sub gridManagement_ActiveCellChanging(ByVal sender As Object, ByVal e As ActiveCellChangingEventArgs) Handles gridProcurementManagement.ActiveCellChanging
        'Editeerimise väljastamine ja vaatgridi kohustuslik marsruutimine, kui saadakse peagrid-is uus fookus
        Me.ActiveCostItemGrid.ExitEditMode(True)
        Me.gridProcurementPrecursivePlan.ExitEditMode(True) 'True - kui sisu on muutunud ja veateadet ei näidata, siis salvestatakse
    End Sub


    ''' <summary>
    ''' XamDataGrid veeru filtrite setup
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub gridManagement_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles gridProcurementManagement.Loaded
        ' Filter operands are set on Loaded because the letters grid's columns are defined in
        ' markup and exist by then.
        SetGridFiltersManagement()
        QBXamGrid.SetColumnsMinimumWidth(CType(sender, XamGrid), 5)
    End Sub

    Private Sub gridPrecursivePlans_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles gridProcurementPrecursivePlan.Loaded
        SetGridFiltersPrecursivePlans()
        QBXamGrid.SetColumnsMinimumWidth(CType(sender, XamGrid), 5)
    End Sub


    ''' <summary>
    ''' The same pattern as SetColumnsCommonProperties, with keys for the letters grid: starts-with
    ''' on Code, numeric filters on amounts, contains on Name and Unit, and the default for any
    ''' other plain TextColumn.
    ''' </summary>
    Private Sub SetGridFiltersManagement()
        'Filtri kriteeriumid
        For Each column As ColumnBase In DirectCast(Me.gridProcurementManagement, XamGrid).Columns
            Select Case column.Key
                Case "Code"
                    DirectCast(column, TextColumn).FilterColumnSettings.FilteringOperand = New StartsWithOperand
                Case "Quantity", "Price", "TotalSum"
                    DirectCast(column, TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()
                Case "Name", "Unit"
                    DirectCast(column, TextColumn).FilterColumnSettings.FilteringOperand = New ContainsOperand
                Case Else
                    If column.GetType() Is GetType(TextColumn) Then
                        DirectCast(column, TextColumn).SetFilterOperand()
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Numeric filters go on amounts and contains goes on Name and Unit. Other plain text columns
    ''' get the default, and SBDateColumn columns get date filters.
    ''' </summary>
    Private Sub SetGridFiltersPrecursivePlans()
        For Each column As ColumnBase In DirectCast(Me.gridProcurementPrecursivePlan, XamGrid).Columns
            Select Case column.Key
                Case "Price", "Quantity", "TotalSum"
                    DirectCast(column, TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()
                Case "Name", "Unit"
                    DirectCast(column, TextColumn).FilterColumnSettings.FilteringOperand = New ContainsOperand
                Case Else
                    If column.GetType() Is GetType(TextColumn) Then
                        DirectCast(column, TextColumn).SetFilterOperand()
                    ElseIf column.GetType() Is GetType(SBDateColumn) Then
                        DirectCast(column, SBDateColumn).FilterColumnSettings.RowFilterOperands.SBSetSBDateColumnFilters()
                    End If
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Sama mis abstraktse baasklassi protseduur, kuid kuna laadimise perioodil kuvatakse tyhi grid ja paigutus vôib natuke muutuda, siis
    ''' seetottu kuvab see grid tyhja mitte pärast laadimist, vaid enne selle saabumist 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub gridCostItemsComponents_SBLayoutLoaded(ByVal sender As Object, ByVal e As EventArgs) Handles gridProcurementCostItemComponents.SBLayoutLoaded, gridProcurementCostItemResources.SBLayoutLoaded
        ' Handles layout loads of both cost item grids. Without a view model there is no state to
        ' apply, so the event is ignored.
        If Me._viewmodel IsNot Nothing Then
            Me.SetCostItemGridVisibility(CType(sender, QBXamGrid))
        End If
    End Sub


    ''' <summary>
    ''' Each grid's SBFiltered event sends its filters to the matching DomainDataSource, where they
    ''' are applied on the server side by a reload.
    ''' </summary>
    Private Sub gridManagement_Filtered(e As RowFiltersCollection) Handles gridProcurementManagement.SBFiltered
        Me.FilterLetters(e)
    End Sub
    Private Sub gridCostItemsComponents_Filtered(e As RowFiltersCollection) Handles gridProcurementCostItemComponents.SBFiltered, gridProcurementCostItemResources.SBFiltered
        Me.FilterCostItems(e)
    End Sub

    Private Sub gridPrecursivePlans_Filtered(e As RowFiltersCollection) Handles gridProcurementPrecursivePlan.SBFiltered
        Me.FilterPrecursivePlans(e)
    End Sub


    ''' <summary>
    ''' The filters are copied into the letters DomainDataSource before LoadLetters, so the reload
    ''' uses them.
    ''' </summary>
    Private Sub FilterLetters(voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        'DDS tulpade filtrite dataprovider-isse lisamine
        Dim DDS As System.Windows.Controls.DomainDataSource = DirectCast(Me._viewmodel, vmProcurementManagement).DDSLetters
        FillFilterDescriptors(DDS, voFilters)
        'DDS andmete laadimine
        DirectCast(Me._viewmodel, vmProcurementManagement).LoadLetters()
    End Sub

    ''' <summary>
    ''' The target DomainDataSource is picked by the loaded source type, which is the same value
    ''' that decides which cost item grid is visible.
    ''' </summary>
    Private Sub FilterCostItems(voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        Dim voVM = DirectCast(Me._viewmodel, vmProcurementManagement)
        Dim DDS As System.Windows.Controls.DomainDataSource = Nothing
        'laetakse see DDS kus filtreerida, mis on grid-is LoadedGrid
        Select Case voVM.LoadedQuantitySourceType
            Case LetterQuantitySumLevel.Component
                DDS = voVM.DDSComponents
            Case LetterQuantitySumLevel.Resource
                DDS = voVM.DDSResources

        End Select
        FillFilterDescriptors(DDS, voFilters)
        'DDS andmete laadimine
        DirectCast(Me._viewmodel, vmProcurementManagement).LoadCostItems()
    End Sub

    ''' <summary>
    ''' Same steps as FilterLetters, using the preliminary-plan DomainDataSource and its load
    ''' method.
    ''' </summary>
    Private Sub FilterPrecursivePlans(voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        'DDS tulpade filtrite dataprovider-isse lisamine
        Dim DDS As System.Windows.Controls.DomainDataSource = DirectCast(Me._viewmodel, vmProcurementManagement).DDSPrecursivePlans
        FillFilterDescriptors(DDS, voFilters)
        'DDS andmete laadimine
        DirectCast(Me._viewmodel, vmProcurementManagement).LoadPrecursivePlans()
    End Sub

#End Region 'Grid management


#Region "Context menu"

    ''' <summary>
    ''' Kontekstimenüü procedure
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub XamContextMenu_Opening(ByVal sender As Object, ByVal e As Infragistics.Controls.Menus.OpeningEventArgs)
        'Peale kontekstimenüü kutsumist selle elemendi valimine, kuhu hiirega vajutati
        Dim voClickedCells = e.GetClickedElements(Of CellControl)()

        ' Right-clicking a data row that is not selected selects it and activates the clicked
        ' cell, so the menu's commands act on the row under the mouse. Header or filter rows and
        ' rows that are already selected are left alone.
        If voClickedCells.Count > 0 Then
            Dim Cell As CellBase = voClickedCells.First.Cell
            Dim Row As Row = CType(Cell.Row, Row)
            If Row.RowType = Infragistics.Controls.Grids.RowType.DataRow AndAlso Not Row.IsSelected Then
                Row.IsSelected = True
                Cell.IsActive = True
            End If
        End If
        ' The detail-level submenu is refreshed on every opening, because it depends on the
        ' letters selected at that moment.
        UpdateDetailLevelContextMenuItems()

    End Sub


#End Region 'Context menu 

#Region "Tabcontrol handling"

    ''' <summary>
    ''' Each tab click moves keyboard focus into the content of that tab.
    ''' </summary>
    Private Sub tabMemo_MouseLeftButtonUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles tabMemo.MouseLeftButtonUp
        Me.txtMemo.Focus()
    End Sub

    Private Sub tabPreliminaryPlan_MouseLeftButtonUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles tabPreliminaryPlan.MouseLeftButtonUp
        Me.gridProcurementPrecursivePlan.Focus()
    End Sub

    Private Sub tabCostItems_MouseLeftButtonUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles tabCostItems.MouseLeftButtonUp
        ' Focuses whichever cost item grid is visible now.
        Me.ActiveCostItemGrid.Focus()
    End Sub

#End Region 'Tabcontrol handling

#Region "Selected letter caption handling"

    ''' <summary>
    ''' Shows the selected letter in the grid's pager area. A Nothing letter leaves the caption as
    ''' it was.
    ''' </summary>
    Private Sub VM_SelectedLetterChanged(letter As ProcurementLetter)
        If letter IsNot Nothing Then
            ' The placeholder text block is looked up in the grid's visual tree and styled once,
            ' then cached. If it is not found yet, the lookup is tried again on the next change.
            If Me.letterHeaderTextBlock Is Nothing Then
                Dim hdrTB = SBVisualTreeHelper.GetChildByName(Of TextBlock)("txtPagerControlPlaceholder", gridProcurementManagement)
                If hdrTB IsNot Nothing Then
                    hdrTB.Style = TryCast(Application.Current.Resources("SubTitleTextBlockStyle"), Style)
                    letterHeaderTextBlock = hdrTB
                End If
            End If
            If Me.letterHeaderTextBlock IsNot Nothing Then
                ' For example, code "A1", name "Pipes", quantity 1234.4 and unit "m" give "A1
                ' Pipes, 1,234 m".
                Me.letterHeaderTextBlock.Text = String.Format("{0} {1}, {2:#,0} {3}", letter.Code, letter.Name, letter.Quantity, letter.Unit)
            End If
        End If
    End Sub

#End Region 'Selected letter caption handling

#Region "Download handling for add-ons"

    ''' <summary>
    ''' The downloaded file is kept in the popup's Tag until the user answers. Silverlight opens a
    ''' SaveFileDialog only from a user-initiated event, so the save happens in the OK click
    ''' handler.
    ''' </summary>
    Private Sub VM_AddOnRemoveFileDownloadCompleted(sender As Object, e As SBSingleValueEventArgs(Of RemoteFileInfo))
        Me.popupSaveAddonDataConfirmGrid.Tag = e.Value
        Me.popupSaveAddonDataConfirmGrid.Visibility = Visibility.Visible
    End Sub

    Private Sub btnSaveAddonDataConfirmOK_Click(sender As Object, e As RoutedEventArgs)
        Dim FileInfo As RemoteFileInfo

        Try
            Me.popupSaveAddonDataConfirmGrid.Visibility = Visibility.Collapsed
            ' The Tag is read and then cleared, so the file data is not held after the answer.
            FileInfo = DirectCast(Me.popupSaveAddonDataConfirmGrid.Tag, RemoteFileInfo)
            Me.popupSaveAddonDataConfirmGrid.Tag = Nothing

            Dim VM = DirectCast(Me._viewmodel, vmProcurementManagement)

            Dim sfd As SaveFileDialog = SaveDialogHelper.CreateSaveFileDialogFromRemoteFileInfo(FileInfo)

            ' ShowDialog returns a nullable Boolean, and both False and Nothing skip the write.
            If sfd.ShowDialog() Then

                ' The streams are closed by the Using blocks even if the write fails. Any
                ' exception is shown in a message box with its full text.
                Using myStream As Stream = sfd.OpenFile()
                    Using bWriter As New BinaryWriter(myStream)
                        'Copy the temp file to the selected file
                        bWriter.Write(FileInfo.FileByteStream)
                        bWriter.Flush()
                    End Using
                End Using

            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling drops the file data and hides the popup without writing anything.
    ''' </summary>
    Private Sub btnSaveAddonDataConfirmCancel_Click(sender As Object, e As RoutedEventArgs)
        Me.popupSaveAddonDataConfirmGrid.Tag = Nothing
        Me.popupSaveAddonDataConfirmGrid.Visibility = Visibility.Collapsed
    End Sub

#End Region

#Region "More Actions support for IMoreActionsPopupOwner"
    Public ReadOnly Property Accordion As AccordionItem Implements IMoreActionsPopupOwner.Accordion
        Get
            Return Me.AccordionItem1
        End Get
    End Property

    ''' <summary>
    ''' Built once on first read. Later reads return the same list of three buttons.
    ''' </summary>
    Public ReadOnly Property Commands As IEnumerable(Of Button) Implements IMoreActionsPopupOwner.Commands
        Get
            If Me._MoreActionsCommands Is Nothing Then
                Me._MoreActionsCommands = New List(Of Button)

                Me._MoreActionsCommands.Add(cmdRemoveSum)
                Me._MoreActionsCommands.Add(cmdChangeLibrary)
                Me._MoreActionsCommands.Add(cmdUpkeep)
            End If

            Return Me._MoreActionsCommands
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

    ''' <summary>
    ''' Built once and holds one entry, which pairs the publish-to-other command with its target
    ''' popup.
    ''' </summary>
    Public ReadOnly Property ChildPopups As IEnumerable(Of ChildPopupInfo) Implements IMoreActionsPopupOwner.ChildPopups
        Get
            If Me._OtherPopups Is Nothing Then
                Me._OtherPopups = New List(Of ChildPopupInfo)

                Dim pi = New ChildPopupInfo
                pi.OpeningCommand = Me.cmdPublishToOtherCostControl
                pi.Popup = Me.popupOtherPublishTargets
                Me._OtherPopups.Add(pi)

            End If

            Return Me._OtherPopups
        End Get
    End Property

    Public ReadOnly Property Panel As System.Windows.Controls.Panel Implements IMoreActionsPopupOwner.Panel
        Get
            Return Me.panMoreActions
        End Get
    End Property

    ''' <summary>
    ''' Closes the More Actions popup, if it is open, when a button wired to this handler is
    ''' clicked.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        Me.MoreActionsManager.ClosePopupIfOpen()
    End Sub

    ''' <summary>
    ''' TryCast returns Nothing when the view model is not a vmManagementBase.
    ''' </summary>
    Public ReadOnly Property ManagementVM As vmManagementBase Implements IReportContainer.ManagementVM
        Get
            Return TryCast(Me._viewmodel, vmManagementBase)
        End Get
    End Property

    Public ReadOnly Property ReportParameterSelectionWindow As winReportParameterSelection Implements IReportContainer.ReportParameterSelectionWindow
        Get
            Return Me.winReportParameterSelection
        End Get
    End Property

    Public ReadOnly Property ReportWindow As winReportViewerAR12 Implements IReportContainer.ReportWindow
        Get
            Return Me.winReportViewerAR12
        End Get
    End Property

    Public ReadOnly Property PopupSaveAddonDataConfirm As System.Windows.FrameworkElement Implements IReportContainer.PopupSaveAddonDataConfirm
        Get
            Return Me.popupSaveAddonDataConfirmGrid
        End Get
    End Property

    Public ReadOnly Property ReportButton As System.Windows.Controls.Button Implements IReportContainer.ReportButton
        Get
            Return cmdReports
        End Get
    End Property

    ''' <summary>
    ''' The page itself is the container element handed to the report code.
    ''' </summary>
    Public ReadOnly Property ContainerUIElement As QBPage Implements IReportContainer.ContainerUIElement
        Get
            Return Me
        End Get
    End Property

#End Region 'More Actions support for IMoreActionsPopupOwner

End Class
