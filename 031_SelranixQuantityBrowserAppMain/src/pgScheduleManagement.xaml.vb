' Code-behind for a schedule page that shows schedule letters in a master grid and, for the
' selected letter, cost items and working group resources in two detail grids beside a memo tab.
' InitViewModel creates the view model, registers the add/remove profiles and subscribes page
' handlers to the view model's events. Terminate removes those same handlers, turns off DDS
' filtering, detaches item sources and disposes the more-actions manager before calling the base.
' When a grid loads, its filter operands are set; when a grid is filtered, its row filters are
' copied into the matching view model DDS object and that collection is reloaded. The page also
' acts as the IMoreActionsPopupOwner that the constructor's MoreActionsPopupManager reads its
' button, popup, panel, accordion and command list from.
Imports System.ComponentModel
Imports System.Windows.Controls.Primitives
Imports Infragistics.Controls.Menus
Imports Talnotec.Silverlight.Infragistics.Extensions
Imports Talnotec.Silverlight.ui.Extensions
Imports System.Threading.Tasks
Imports System.Threading
Imports System.Windows.Browser
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.Silverlight.ui.Toolkit

Partial Public Class pgScheduleManagement
    Inherits ProdManagementPage

    Implements IMoreActionsPopupOwner

#Region "Creating Print tab page required modifications in activereport-sb common library"
    ''' <summary>
    ''' Created on the first print request and added to LayoutRoot only then; later requests reuse
    ''' the same window instead of adding another child.
    ''' </summary>
    Dim voReportWindow As winReportViewer = Nothing
    ''' <summary>
    ''' Built in the constructor with this page as owner, and disposed and cleared in Terminate.
    ''' </summary>
    Dim MoreActionsManager As MoreActionsPopupManager
    ''' <summary>
    ''' Cached placeholder text block from the letter grid that shows the selected letter's header;
    ''' it stays Nothing while the lookup fails, so the lookup is tried again on the next letter
    ''' change.
    ''' </summary>
    Dim letterHeaderTextBlock As TextBlock = Nothing
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Shows a XamDialogWindow and waits on a worker task for one of the given buttons to be
    ''' clicked. It must be called on the UI thread, because the SynchronizationContext captured
    ''' here is what marshals every window and handler call back to that thread. The returned
    ''' task ends with True once a button is clicked; the UI thread must not block on it.
    ''' </summary>
    Class XamDialogWindowModal
        Public Shared Function ShowDialog(ByVal xamDialogWindow As Infragistics.Controls.Interactions.XamDialogWindow, ByVal closeButtons As IEnumerable(Of Button)) As Task(Of Boolean)
            ' Read here, before StartNew, because the worker thread has no UI context of its own
            ' to send window and button calls to.
            Dim syncContext = SynchronizationContext.Current

            ' The whole wait runs on a worker task so that completion.Task.Wait blocks that worker
            ' and not the UI thread that must process the button click.
            Return Task.Factory.StartNew(Function()
                                      Dim completion = New TaskCompletionSource(Of Boolean)()
                                      ' One delegate instance is shared by every close button, so
                                      ' the same instance can be removed from each of them in the
                                      ' Finally block.
                                      Dim closeHandler = New RoutedEventHandler(
                                          Sub(s, e)
                                              completion.SetResult(True)
                                              syncContext.Send(Sub(o) xamDialogWindow.Close(), Nothing)
                                          End Sub)
                                      ' Handlers are attached through Send because the buttons
                                      ' belong to the UI thread; Send waits for each add, so all
                                      ' handlers are in place before the window is shown.
                                      For Each closeButton In closeButtons
                                          syncContext.Send(Sub(o)
                                                               AddHandler closeButton.Click, closeHandler
                                                           End Sub, Nothing)
                                      Next

                                      Try
                                          syncContext.Send(Sub(o) xamDialogWindow.Show(), Nothing)
                                          ' Blocks the worker until a click handler calls
                                          ' SetResult.
                                          completion.Task.Wait()
                                      Catch ex As TaskCanceledException
                                          'catching this so the exception does not get raised to the caller
                                      Finally
                                          ' Detaching the same delegate from every button keeps
                                          ' repeated calls from stacking handlers on buttons that
                                          ' stay alive between dialogs.
                                          For Each closeButton In closeButtons
                                              syncContext.Send(Sub(o)
                                                                   RemoveHandler closeButton.Click, closeHandler
                                                               End Sub, Nothing)
                                          Next
                                      End Try

                                      ' Returns the value set by the click handler, which is True
                                      ' in the shown handler.
                                      Return completion.Task.Result
                                  End Function)
        End Function
    End Class
#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Extension helper applied to the busy indicator with the letter grid as its target,
        ' followed by a direct focus call on that grid.
        busyIndicator1.SetFocusedControlOnce(gridScheduleManagement)
        gridScheduleManagement.Focus()

        Me.Title = My.Resources.ProdStrings.Schedule_Title
        ' The manager is given this page as IMoreActionsPopupOwner, so the owner properties below
        ' read controls that InitializeComponent has already created.
        MoreActionsManager = New MoreActionsPopupManager(Me)
    End Sub
#End Region

#Region ""
    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess()
    End Function

    ''' <summary>
    ''' Stores the view model in _viewmodel, which the filter methods and Terminate cast back to
    ''' vmScheduleManagement.
    ''' </summary>
    Public Overrides Sub InitViewModel()

        Dim vmScheduleManagement As New vmScheduleManagement(clsApp.QBApp.QBAppBus)
        Me._viewmodel = vmScheduleManagement

        ' Add profiles
        '
        Me.SBProfiles.Add(New LetterAddRemoveProfileWithThirdGrid(Of ScheduleLetter, ScheduleComponentLocation, System.ServiceModel.DomainServices.Client.Entity) _
            (vmScheduleManagement, gridScheduleManagement, gridScheduleCostItem, gridScheduleWorkingGroupResource, busyIndicator1))

        ' Second profile works on the letter grid and the working group resource grid only,
        ' sharing the same busy indicator.
        Me.SBProfiles.Add(New WorkingGroupResourceAddRemoveProfile(vmScheduleManagement, gridScheduleManagement, gridScheduleWorkingGroupResource, busyIndicator1))


        ' Each handler added here has a matching RemoveHandler in Terminate; a new subscription
        ' needs its removal there too, or the view model's event keeps a reference to this page.
        AddHandler vmScheduleManagement.RIAUpdating, AddressOf VM_RIAUpdating
        AddHandler vmScheduleManagement.LetterUnitChanged, AddressOf VM_ScheduleLetterUnitChanged
        AddHandler vmScheduleManagement.CostItemConnectionRemoving, AddressOf VM_CostItemConnectionRemoving
        AddHandler vmScheduleManagement.SelectedLetterChanged, AddressOf VM_SelectedLetterChanged
        AddHandler vmScheduleManagement.PrintRequested, AddressOf VM_PrintRequested
        AddHandler vmScheduleManagement.InvalidColumnValueEntered, AddressOf VM_InvalidcolumnValueEntered
        AddHandler vmScheduleManagement.LettersLoaded, AddressOf VM_LettersLoaded
        AddHandler vmScheduleManagement.SumChangeCancelled, AddressOf VM_SumChangeCancelled
        AddHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursConfirmationRequired, AddressOf VM_UseCostEstimateHoursConfirmationRequired
        AddHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursConfirmationOK, AddressOf VM_UseCostEstimateHoursConfirmationOK
        AddHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursConfirmationCancel, AddressOf VM_UseCostEstimateHoursConfirmationCancel
        AddHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursMessageDisplayRequested, AddressOf VM_UseCostEstimateHoursMessageDisplayRequested

    End Sub

    ''' <summary>
    ''' The cancel flag is passed by reference; it is only changed when not already set, and becomes
    ''' True when SBExitGridEditMode returns False for the three grids.
    ''' </summary>
    Private Sub VM_RIAUpdating(ByRef vrCancel As Boolean)
        If vrCancel = False Then
            vrCancel = Not QBXamGrid.SBExitGridEditMode("", gridScheduleCostItem, gridScheduleManagement, gridScheduleWorkingGroupResource)
        End If
    End Sub

    ''' <summary>
    ''' A letter's unit change affects the cost items shown for it, so only that grid is refreshed.
    ''' </summary>
    Private Sub VM_ScheduleLetterUnitChanged(ByVal voScheduleLetter As ScheduleLetter)
        'Refresh the cost item grid.
        RefreshGrid(gridScheduleCostItem)
    End Sub

    ''' <summary>
    ''' Same pattern as VM_RIAUpdating, but passes a message resource and checks only the letter
    ''' grid and the working group resource grid.
    ''' </summary>
    Private Sub VM_CostItemConnectionRemoving(ByRef vrCancel As Boolean)
        If vrCancel = False Then
            vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String41, gridScheduleManagement, gridScheduleWorkingGroupResource)
        End If
    End Sub

    Private Sub VM_SelectedLetterChanged(ByVal voLetter As ScheduleLetter)

        ' When IsPlannerData is true the working group tab is hidden; if it was the selected tab,
        ' cost items is selected first so a collapsed tab is not left selected.
        If vmScheduleManagement.IsPlannerData(voLetter) Then
            'Do not display working group resources if plannerdata is selected (or no data is selected).
            If tabCtrlScheduleLetterProperties.SelectedItem Is tabWorkGroup Then
                tabCtrlScheduleLetterProperties.SelectedItem = tabCostItems
            End If
            tabWorkGroup.Visibility = Windows.Visibility.Collapsed
        Else
            tabWorkGroup.Visibility = Windows.Visibility.Visible
        End If

        'Set header
        If voLetter IsNot Nothing Then
            ' The lookup searches the letter grid's visual tree by name and styles the block once
            ' when found; the reference is then reused.
            If letterHeaderTextBlock Is Nothing Then
                'Get textblock (if not found will be null).

                Dim myTypeBlock = SBVisualTreeHelper.GetChildByName(Of TextBlock)("txtPagerControlPlaceholder", Me.gridScheduleManagement)
                If myTypeBlock IsNot Nothing Then
                    myTypeBlock.Style = TryCast(Application.Current.Resources("SubTitleTextBlockStyle"), Style)
                    letterHeaderTextBlock = myTypeBlock
                End If

            End If

            If letterHeaderTextBlock IsNot Nothing Then
                ' For Code "A1", Name "Walls", Quantity 1234.4 and Unit "m2" this gives "A1 Walls,
                ' 1,234 m2": the #,0 format drops decimals and adds group separators for the
                ' current culture.
                letterHeaderTextBlock.Text = String.Format("{0} {1}, {2:#,0} {3}", voLetter.Code, voLetter.Name, voLetter.Quantity, voLetter.Unit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The report window is initialized again on every request with the event's report URI, data
    ''' source array and parameters before it is shown.
    ''' </summary>
    Private Sub VM_PrintRequested(ByVal sender As Object, e As IGPrintEventArgs)
        If voReportWindow Is Nothing Then
            voReportWindow = New winReportViewer()
            Me.LayoutRoot.Children.Add(voReportWindow)
        End If
        voReportWindow.InitializeReport(e.Uri, e.DataSources.ToArray, e.Parameters)
        voReportWindow.Show()
    End Sub

    ''' <summary>
    ''' Only handled when the offending object is a ScheduleLetter; other objects are ignored here.
    ''' </summary>
    Private Sub VM_InvalidcolumnValueEntered(sender As Object, e As InvalidColumnValueEventArgs)

        Dim voScheduleLetter = TryCast(e.Obj, ScheduleLetter)

        If voScheduleLetter Is Nothing = False Then

            'Flush busy cursor
            busyIndicator1.SetPropertyValuePersistingBindings(System.Windows.Controls.BusyIndicator.IsBusyProperty, False)
            ' The busy state is cleared and layout updated first, so the grid can take focus and
            ' the cell can enter edit mode for the column named by e.ColumnKey.
            busyIndicator1.UpdateLayout()
            gridScheduleManagement.Focus()

            'Update the row to set focus.
            gridScheduleManagement.SBSetCellToEditModeByData(voScheduleLetter, e.ColumnKey)

        End If


    End Sub

    Private Sub VM_LettersLoaded(obj As System.Collections.Generic.IEnumerable(Of ScheduleLetter))
    End Sub

    Private Sub VM_SumChangeCancelled()

        'The active cell would normally exit edit mode, loose its color and end up in default state.
        'SOLUTION: reset the item source to ensure the color and edit mode is retained.

        gridScheduleCostItem.SBRefreshByResettingItemsSource()

    End Sub

    ''' <summary>
    ''' The IsTerminated guard keeps the cleanup from running twice, while MyBase.Terminate is still
    ''' called in either case.
    ''' </summary>
    Protected Overrides Sub Terminate()

        If Not Me.IsTerminated Then

            'Deregister the event handlers. 
            '-----------------------------------------------------------------------------

            Dim vmScheduleManagement As vmScheduleManagement = DirectCast(Me._viewmodel, vmScheduleManagement)

            ' DirectCast of Nothing gives Nothing, so this check covers a page whose view model
            ' was never created.
            If vmScheduleManagement IsNot Nothing Then
                RemoveHandler vmScheduleManagement.RIAUpdating, AddressOf VM_RIAUpdating
                RemoveHandler vmScheduleManagement.LetterUnitChanged, AddressOf VM_ScheduleLetterUnitChanged
                RemoveHandler vmScheduleManagement.CostItemConnectionRemoving, AddressOf VM_CostItemConnectionRemoving
                RemoveHandler vmScheduleManagement.SelectedLetterChanged, AddressOf VM_SelectedLetterChanged
                RemoveHandler vmScheduleManagement.PrintRequested, AddressOf VM_PrintRequested
                RemoveHandler vmScheduleManagement.InvalidColumnValueEntered, AddressOf VM_InvalidcolumnValueEntered
                RemoveHandler vmScheduleManagement.LettersLoaded, AddressOf VM_LettersLoaded
                RemoveHandler vmScheduleManagement.SumChangeCancelled, AddressOf VM_SumChangeCancelled
                RemoveHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursConfirmationRequired, AddressOf VM_UseCostEstimateHoursConfirmationRequired
                RemoveHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursConfirmationOK, AddressOf VM_UseCostEstimateHoursConfirmationOK
                RemoveHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursConfirmationCancel, AddressOf VM_UseCostEstimateHoursConfirmationCancel
                RemoveHandler vmScheduleManagement.ScheduleCostHourEstimateChanger.UseCostEstimateHoursMessageDisplayRequested, AddressOf VM_UseCostEstimateHoursMessageDisplayRequested
            End If


            'Set the datasource to nothing to allow the grids to disconnect from events and close efficiently.
            '-----------------------------------------------------------------------------
            gridScheduleManagement.SBUseDDSFiltering = False
            ' DDS filtering is turned off on all three grids before their item sources are
            ' detached.
            gridScheduleCostItem.SBUseDDSFiltering = False
            gridScheduleWorkingGroupResource.SBUseDDSFiltering = False

            Me.gridScheduleManagement.ItemsSource = Nothing
            Me.gridScheduleWorkingGroupResource.ItemsSource = Nothing

            ' The manager is disposed and the field cleared, so the check also holds if this block
            ' is reached again.
            If (Not (Me.MoreActionsManager) Is Nothing) Then
                Me.MoreActionsManager.Dispose()
                Me.MoreActionsManager = Nothing
            End If


        End If
        MyBase.Terminate()
    End Sub

    ''' <summary>
    ''' Before the active letter cell changes, both detail grids leave edit mode with True passed,
    ''' so no detail edit stays open while the rows of another letter are loaded.
    ''' </summary>
    Private Sub gridManagement_ActiveCellChanging(sender As Object, e As Infragistics.Controls.Grids.ActiveCellChangingEventArgs) Handles gridScheduleManagement.ActiveCellChanging
        gridScheduleCostItem.ExitEditMode(True)
        gridScheduleWorkingGroupResource.ExitEditMode(True)
    End Sub

    ''' <summary>
    ''' Each grid's Loaded handler sets a minimum column width of 5 and then its filter operands;
    ''' the letter grid also takes focus.
    ''' </summary>
    Private Sub gridManagement_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles gridScheduleManagement.Loaded
        QBXamGrid.SetColumnsMinimumWidth(sender, 5)
        SetGridFiltersManagement()
        Me.gridScheduleManagement.Focus()
    End Sub

    Private Sub gridCostItems_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles gridScheduleCostItem.Loaded
        QBXamGrid.SetColumnsMinimumWidth(sender, 5)
        SetGridFiltersCostItems()
    End Sub

    Private Sub gridWorkingGroupResources_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles gridScheduleWorkingGroupResource.Loaded
        QBXamGrid.SetColumnsMinimumWidth(sender, 5)
        SetGridFiltersWorkingGroupResources()
    End Sub

    ''' <summary>
    ''' Column keys must stay bound to the column types cast here (TextColumn or TemplateColumn), or
    ''' DirectCast throws when the grid loads. Other columns get SetFilterOperand only when their
    ''' type is exactly TextColumn, so subclasses are skipped.
    ''' </summary>
    Private Sub SetGridFiltersManagement()
        'Set filter operands for the columns.

        For Each oColumn As Infragistics.Controls.Grids.ColumnBase In gridScheduleManagement.Columns
            Select Case oColumn.Key
                Case "Code"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.StartsWithOperand()
                Case "Quantity", "Duration", "KuaTotalHours", "TotalHours", "Capacity", "WorkingConsumption", "KuaWorkingConsumption"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()
                Case "Name", "Unit"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.ContainsOperand()
                Case Else
                    If oColumn.[GetType]() Is GetType(Infragistics.Controls.Grids.TextColumn) Then
                        DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).SetFilterOperand()
                    End If
            End Select
        Next

    End Sub

    Private Sub SetGridFiltersCostItems()
        For Each oColumn As Infragistics.Controls.Grids.ColumnBase In gridScheduleCostItem.Columns
            Select Case oColumn.Key
                Case "Code", "BuildingElement"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.StartsWithOperand()
                Case "Name", "Unit", "Space"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.ContainsOperand()
                Case "Quantity", "TotalHours", "HoursPerUnit"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()
                Case Else
                    If oColumn.[GetType]() Is GetType(Infragistics.Controls.Grids.TextColumn) Then
                        DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).SetFilterOperand()
                    End If
            End Select
        Next
        ' After the operands are set, those the DDS object cannot handle are removed from the cost
        ' item grid.
        gridScheduleCostItem.SBRemoveFilterOperandsNotSupportedByDDS()
    End Sub

    Private Sub SetGridFiltersWorkingGroupResources()
        For Each oColumn As Infragistics.Controls.Grids.ColumnBase In gridScheduleWorkingGroupResource.Columns
            Select Case oColumn.Key
                Case "Duration", "Amount", "TotalHours", "ParticipantPercent", "HoursPerUnit"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TemplateColumn).FilterColumnSettings.RowFilterOperands.SBSetNumericEditorFilters()

                Case "Name", "Unit"
                    DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).FilterColumnSettings.FilteringOperand = New Infragistics.Controls.Grids.ContainsOperand()
                Case Else
                    If oColumn.[GetType]() Is GetType(Infragistics.Controls.Grids.TextColumn) Then
                        DirectCast(oColumn, Infragistics.Controls.Grids.TextColumn).SetFilterOperand()
                    End If
            End Select
        Next

        gridScheduleWorkingGroupResource.SBRemoveFilterOperandsNotSupportedByDDS()
    End Sub

    ''' <summary>
    ''' The grid's SBFiltered event passes its row filter collection on to the view model reload
    ''' below.
    ''' </summary>
    Private Sub gridManagement_Filtered(e As Infragistics.Controls.Grids.RowFiltersCollection) Handles gridScheduleManagement.SBFiltered
        FilterLetters(e)
    End Sub

    Private Sub gridCostItems_Filtered(e As Infragistics.Controls.Grids.RowFiltersCollection) Handles gridScheduleCostItem.SBFiltered
        FilterCostItems(e)
    End Sub

    Private Sub gridWorkingGroupResources_Filtered(e As Infragistics.Controls.Grids.RowFiltersCollection) Handles gridScheduleWorkingGroupResource.SBFiltered
        FilterWorkingGroupResources(e)
    End Sub

    ''' <summary>
    ''' Filters are copied into DDSLetters before LoadLetters runs; in the other order the reload
    ''' would use the previous filters. The two methods below follow the same steps for their own
    ''' DDS object and load call.
    ''' </summary>
    Private Sub FilterLetters(voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        Dim oDDS = DirectCast(_viewmodel, vmScheduleManagement).DDSLetters
        FillFilterDescriptors(oDDS, voFilters)
        DirectCast(_viewmodel, vmScheduleManagement).LoadLetters()
    End Sub

    Private Sub FilterCostItems(voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        Dim oDDS = DirectCast(_viewmodel, vmScheduleManagement).DDSComponents
        FillFilterDescriptors(oDDS, voFilters)
        DirectCast(_viewmodel, vmScheduleManagement).LoadCostItems()
    End Sub

    Private Sub FilterWorkingGroupResources(voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        Dim oDDS = DirectCast(_viewmodel, vmScheduleManagement).DDSWorkingGroupResources
        FillFilterDescriptors(oDDS, voFilters)
        DirectCast(_viewmodel, vmScheduleManagement).LoadWorkingGroupResources()

    End Sub

    ''' <summary>
    ''' Right-clicking a cell in a data row that is not selected selects that row and makes the
    ''' clicked cell active, so menu commands apply to the clicked row; clicks outside a cell or on
    ''' other row types leave the selection as it is.
    ''' </summary>
    Private Sub XamContextMenu_Opening(sender As Object, e As OpeningEventArgs)

        'Overrides for context menu entries in drop down

        Dim clicked_coolmenu = e.GetClickedElements(Of Infragistics.Controls.Grids.CellControl)()

        If clicked_coolmenu.Count > 0 Then
            Dim voCell = clicked_coolmenu.First.Cell
            Dim voRow = DirectCast(voCell.Row, Infragistics.Controls.Grids.Row)

            If voRow.RowType = Infragistics.Controls.Grids.RowType.DataRow Then
                If voRow.IsSelected = False Then
                    voRow.IsSelected = True
                    voCell.IsActive = True
                End If
            End If


        End If

    End Sub

    'Allow moving focus between cost item and working group grids.
    Private Sub tabCostItems_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles tabCostItems.MouseLeftButtonUp

        Me.gridScheduleCostItem.Focus()

    End Sub

    'Allow moving focus between cost item and working group grids.
    Private Sub tabWorkGroup_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles tabWorkGroup.MouseLeftButtonUp

        Me.gridScheduleWorkingGroupResource.Focus()

    End Sub

    ''' <summary>
    ''' Clicking the memo tab moves focus to the memo text box.
    ''' </summary>
    Private Sub tabMemo_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles tabMemo.MouseLeftButtonUp
        Me.txtMemo.Focus()

    End Sub

    ''' <summary>
    ''' Owner members read by MoreActionsPopupManager: the accordion item, toggle button, popup and
    ''' panel it works with.
    ''' </summary>
    Public ReadOnly Property Accordion() As System.Windows.Controls.AccordionItem Implements IMoreActionsPopupOwner.Accordion
        Get
            Return Me.AccordionItem1
        End Get
    End Property

    Private _MoreActionsCommands As List(Of Button)
    ''' <summary>
    ''' The command list is built on first read and reused; its order is the order the buttons are
    ''' added below.
    ''' </summary>
    Public ReadOnly Property Commands() As System.Collections.Generic.IEnumerable(Of System.Windows.Controls.Button) Implements IMoreActionsPopupOwner.Commands
        Get
            If _MoreActionsCommands Is Nothing Then
                _MoreActionsCommands = New List(Of Button)
                _MoreActionsCommands.Add(Me.cmdDeletePlanner)
                _MoreActionsCommands.Add(Me.cmdLocations)
                _MoreActionsCommands.Add(Me.cmdPublish)
                _MoreActionsCommands.Add(Me.cmdPlannerDate)
                _MoreActionsCommands.Add(Me.cmdChangeLibrary)
                _MoreActionsCommands.Add(Me.cmdCancelPublish)
                _MoreActionsCommands.Add(Me.cmdUseCostEstimateHoursForSelected)
                _MoreActionsCommands.Add(Me.cmdUseCostEstimateHoursForAll)
            End If
            Return _MoreActionsCommands
        End Get
    End Property

    Public ReadOnly Property MoreActionsButton() As System.Windows.Controls.Primitives.ToggleButton Implements IMoreActionsPopupOwner.MoreActionsButton
        Get
            Return Me.cmdMoreActions
        End Get
    End Property

    Public ReadOnly Property MoreActionsPopup() As System.Windows.Controls.Primitives.Popup Implements IMoreActionsPopupOwner.MoreActionsPopup
        Get
            Return Me.popupMoreActions
        End Get
    End Property

    Private _OtherPopups As List(Of ChildPopupInfo)
    ''' <summary>
    ''' Created empty on first read and not filled by this page, so the manager gets an empty
    ''' sequence.
    ''' </summary>
    Public ReadOnly Property ChildPopups() As System.Collections.Generic.IEnumerable(Of ChildPopupInfo) Implements IMoreActionsPopupOwner.ChildPopups
        Get
            If _OtherPopups Is Nothing Then
                _OtherPopups = New List(Of ChildPopupInfo)
            End If
            Return _OtherPopups
        End Get
    End Property

    Public ReadOnly Property Panel() As System.Windows.Controls.Panel Implements IMoreActionsPopupOwner.Panel
        Get
            Return Me.panMoreActions
        End Get
    End Property


#Region " === Use Cost Estimate Hours Methods ===================== "

    Private Sub cmdUseCostEstimateHoursForAll_Click(sender As Object, e As System.Windows.RoutedEventArgs)
    End Sub

    ''' <summary>
    ''' Raised by the view model's cost-hour estimate changer; the OK and Cancel events from the
    ''' same changer both close this window.
    ''' </summary>
    Private Sub VM_UseCostEstimateHoursConfirmationRequired()
        winUseCostEstimateConfirm.Show()
    End Sub

    Private Sub VM_UseCostEstimateHoursConfirmationOK()
        winUseCostEstimateConfirm.Close()
    End Sub

    Private Sub VM_UseCostEstimateHoursConfirmationCancel()
        winUseCostEstimateConfirm.Close()
    End Sub

    ''' <summary>
    ''' Dispatcher.BeginInvoke runs the text update and Show on the UI thread after current work,
    ''' whatever thread raised the event.
    ''' </summary>
    Private Sub VM_UseCostEstimateHoursMessageDisplayRequested(obj As String)
        Me.Dispatcher.BeginInvoke( _
            Sub()
                txtWinUseCostEstimateMessage.Text = obj
                winUseCostEstimateMessage.Show()
            End Sub)
    End Sub

#End Region

#Region " === winUseCostEstimateMessage_Button_OK_Click ===================== "
    ''' <summary>
    ''' Closes the message window opened by VM_UseCostEstimateHoursMessageDisplayRequested.
    ''' </summary>
    Private Sub btnWinUseCostEstimateMessageOK_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        winUseCostEstimateMessage.Close()
    End Sub
#End Region

#End Region

End Class
