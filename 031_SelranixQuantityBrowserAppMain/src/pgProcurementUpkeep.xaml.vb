' Code-behind for a page that maintains two lists, procurement types and responsibility titles,
' each edited in its own grid, and supplies the controls for a "more actions" popup. InitViewModel
' subscribes to the view model's events and Terminate removes the same subscriptions. For each
' list, the view model raises Adding or Removing so the page can veto the action while the grid
' cannot leave edit mode, Added to receive the grid's add-new row object, Filled to start editing
' that row, and Edit to open the Code cell of an existing item. The grids' own row adds are
' cancelled and sent to the view model instead, and every row leaving edit mode triggers
' SaveChanges. The popup manager reads popup and panel properties that depend on the view model's
' current selection, so it is rebuilt whenever that selection changes.
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports Infragistics.Controls.Grids
Imports Talnotec.Silverlight.ui.Extensions
Imports Selranix.QuantityBrowser.Server.Model

Public Class pgProcurementUpkeep
    Inherits QBPage
    Implements IMoreActionsPopupOwner

    Public Sub New()
        Me.InitializeComponent()
        ' The manager is created after InitializeComponent, so the named buttons and panels
        ' returned by the owner properties already exist.
        MoreActionsManager = New MoreActionsPopupManager(Me)
        Me.Title = My.Resources.ProdStrings.ProcurementUpkeep_Title
    End Sub

    ''' <summary>
    ''' Passes straight through, so this page applies the same access rule as the base page.
    ''' </summary>
    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return MyBase.CheckUserAccess
    End Function

    ''' <summary>
    ''' Every handler attached here has a matching RemoveHandler in Terminate, so a new event needs
    ''' entries in both places; the view model is stored in _viewmodel only after all handlers are
    ''' attached.
    ''' </summary>
    Public Overrides Sub InitViewModel()
        Dim vmTmp As New vmProcurementUpkeep(clsApp.QBApp.QBAppBus)
        AddHandler vmTmp.ProcurementTypeAdding, AddressOf VM_ProcurementTypeAdding
        AddHandler vmTmp.ProcurementTypeAdded, AddressOf VM_ProcurementTypeAdded
        AddHandler vmTmp.ProcurementTypeFilled, AddressOf VM_ProcurementTypeFilled
        AddHandler vmTmp.ProcurementTypeEdit, AddressOf VM_ProcurementTypeEdit
        AddHandler vmTmp.ProcurementTypeRemoving, AddressOf VM_ProcurementTypeRemoving

        AddHandler vmTmp.ResponsibilityTitleAdding, AddressOf VM_ResponsibilityTitleAdding
        AddHandler vmTmp.ResponsibilityTitleAdded, AddressOf VM_ResponsibilityTitleAdded
        AddHandler vmTmp.ResponsibilityTitleFilled, AddressOf VM_ResponsibilityTitleFilled
        AddHandler vmTmp.ResponsibilityTitleEdit, AddressOf VM_ResponsibilityTitleEdit
        AddHandler vmTmp.ResponsibilityTitleRemoving, AddressOf VM_ResponsibilityTitleRemoving

        AddHandler vmTmp.SelectedUpkeepSettingsChanged, AddressOf VM_SelectedUpkeepSettingsChanged
        _viewmodel = vmTmp
    End Sub

    ''' <summary>
    ''' Detaches the same eleven handlers added in InitViewModel, then disposes the popup manager
    ''' and clears its field before the base class finishes terminating.
    ''' </summary>
    Protected Overrides Sub Terminate()
        If _viewmodel IsNot Nothing Then
            Dim vm As vmProcurementUpkeep = _viewmodel
            RemoveHandler vm.ProcurementTypeAdding, AddressOf VM_ProcurementTypeAdding
            RemoveHandler vm.ProcurementTypeAdded, AddressOf VM_ProcurementTypeAdded
            RemoveHandler vm.ProcurementTypeFilled, AddressOf VM_ProcurementTypeFilled
            RemoveHandler vm.ProcurementTypeEdit, AddressOf VM_ProcurementTypeEdit
            RemoveHandler vm.ProcurementTypeRemoving, AddressOf VM_ProcurementTypeRemoving
            RemoveHandler vm.ResponsibilityTitleAdding, AddressOf VM_ResponsibilityTitleAdding
            RemoveHandler vm.ResponsibilityTitleAdded, AddressOf VM_ResponsibilityTitleAdded
            RemoveHandler vm.ResponsibilityTitleFilled, AddressOf VM_ResponsibilityTitleFilled
            RemoveHandler vm.ResponsibilityTitleEdit, AddressOf VM_ResponsibilityTitleEdit
            RemoveHandler vm.ResponsibilityTitleRemoving, AddressOf VM_ResponsibilityTitleRemoving
            RemoveHandler vm.SelectedUpkeepSettingsChanged, AddressOf VM_SelectedUpkeepSettingsChanged
        End If
        If MoreActionsManager IsNot Nothing Then
            MoreActionsManager.Dispose()
            MoreActionsManager = Nothing
        End If
        MyBase.Terminate()

    End Sub

#Region "Dialog Handling"

    ''' <summary>
    ''' Runs once the view model has prepared the new item: puts the add-new row into edit mode,
    ''' makes its first cell active and selected, and scrolls the last row into view.
    ''' </summary>
    Private Sub VM_ProcurementTypeFilled(ByVal vrLetter As ProcurementTypeBasic)
        Me.gridProcurementTypes.EnterEditMode(gridProcurementTypes.SBGetAddNewRow())
        gridProcurementTypes.SBGetAddNewRow.Cells(0).IsActive = True
        gridProcurementTypes.SBGetAddNewRow.Cells(0).IsSelected = True
        gridProcurementTypes.SBScrollLastRowIntoView()
    End Sub

    ''' <summary>
    ''' Because vrLetter is ByRef, the view model ends up with the grid's own add-new row object
    ''' rather than one it created. Selection is cleared and focus moved off the grid before that
    ''' row is shown.
    ''' </summary>
    Private Sub VM_ProcurementTypeAdded(ByRef vrLetter As ProcurementTypeBasic)
        Me.gridProcurementTypes.SBClearSelection()
        Me.Focus()
        gridProcurementTypes.SBShowAddNewRow()
        vrLetter = gridProcurementTypes.SBGetAddNewRow.Data
        'remove all existing validation messages from the new data object
        vrLetter.ValidationErrors.Clear()
    End Sub


    ''' <summary>
    ''' Lets the view model's add go ahead only if the grid can first leave edit mode.
    ''' </summary>
    Private Sub VM_ProcurementTypeAdding(ByRef vrCancel As Boolean)
        IsGridEditingWithCancelAndMessage(Me.gridProcurementTypes, vrCancel, My.Resources.ProdStrings.ProcurementUpkeep_ProcurementTypeAddError1)
    End Sub

    ''' <summary>
    ''' Turns the busy indicator off and runs a layout pass before focusing the grid, then opens the
    ''' Code cell of the row bound to obj for editing.
    ''' </summary>
    Private Sub VM_ProcurementTypeEdit(ByVal obj As ProcurementTypeBasic)
        Me.busyIndicator.SetPropertyValuePersistingBindings(System.Windows.Controls.BusyIndicator.IsBusyProperty, False)
        Me.busyIndicator.UpdateLayout()
        Me.gridProcurementTypes.Focus()
        Me.gridProcurementTypes.SBSetCellToEditModeByData(obj, "Code")

    End Sub

    ''' <summary>
    ''' Same veto as adding, but with the delete message.
    ''' </summary>
    Private Sub VM_ProcurementTypeRemoving(ByRef vrCancel As Boolean)
        IsGridEditingWithCancelAndMessage(Me.gridProcurementTypes, vrCancel, My.Resources.ProdStrings.ProcurementUpkeep_ProcurementTypeDeleteError1)
    End Sub

    ''' <summary>
    ''' Shared so that either grid, or another page, can use it. The grid is asked to leave edit
    ''' mode with the cancel argument False, meaning pending edits are kept. If it reports success,
    ''' cancel is cleared. If it refuses, for example because the cell being edited holds a value
    ''' the grid will not accept, cancel becomes True and the message is shown under the app title.
    ''' The caller then abandons its add or delete.
    ''' </summary>
    Public Shared Sub IsGridEditingWithCancelAndMessage(ByVal grid As QBXamGrid, ByRef cancel As Boolean, ByVal message As String)
        If grid.ExitEditMode(False) = True Then
            cancel = False
        Else
            cancel = True
            clsApp.QBApp.QBAppBus.EServer.Navigator.OnShowMessage(message, My.Resources.ProdStrings.Title)
        End If
    End Sub

#End Region

#Region "MoreActions Popup Handling"

    ''' <summary>
    ''' Replaced with a new instance on every change of the selected upkeep setting.
    ''' </summary>
    Private MoreActionsManager As MoreActionsPopupManager
    ''' <summary>
    ''' Built once on first access and holds all six add, delete and edit buttons for both lists,
    ''' whichever list is selected.
    ''' </summary>
    Private _MoreActionsCommands As List(Of Button)
    ''' <summary>
    ''' Nothing ever adds to this list, so ChildPopups always returns an empty list.
    ''' </summary>
    Private _OtherPopups As List(Of ChildPopupInfo)

    ''' <summary>
    ''' This page has no accordion item, so the owner interface always gets Nothing here.
    ''' </summary>
    Public ReadOnly Property Accordion As System.Windows.Controls.AccordionItem Implements IMoreActionsPopupOwner.Accordion
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Commands() As IEnumerable(Of Button) Implements IMoreActionsPopupOwner.Commands
        Get
            If _MoreActionsCommands Is Nothing Then
                _MoreActionsCommands = New List(Of Button)
                _MoreActionsCommands.Add(Me.cmdAddProcurementType)
                _MoreActionsCommands.Add(Me.cmdDeleteProcurementType)
                _MoreActionsCommands.Add(Me.cmdEditProcurementType)

                _MoreActionsCommands.Add(Me.cmdAddResponsibilityTitle)
                _MoreActionsCommands.Add(Me.cmdDeleteResponsibilityTitle)
                _MoreActionsCommands.Add(Me.cmdEditResponsibilityTitle)

            End If
            Return _MoreActionsCommands
        End Get
    End Property

    Public ReadOnly Property MoreActionsButton As ToggleButton Implements IMoreActionsPopupOwner.MoreActionsButton
        Get
            Return Me.cmdMoreActions
        End Get
    End Property

    ''' <summary>
    ''' Picks the popup for the list selected in the view model and returns Nothing for any other
    ''' setting. It reads _viewmodel, so it must not be called before InitViewModel.
    ''' </summary>
    Public ReadOnly Property MoreActionsPopup As System.Windows.Controls.Primitives.Popup Implements IMoreActionsPopupOwner.MoreActionsPopup
        Get
            Dim vmTmp As vmProcurementUpkeep = _viewmodel
            Select Case vmTmp.SelectedUpkeepSettings
                Case ProcurementUpkeepSettings.ProcurementType
                    Return popupMoreActionsProcurementType

                Case ProcurementUpkeepSettings.ResponsibilityTitle
                    Return popupMoreActionsResponsibilityTitle

                Case Else
                    Return Nothing

            End Select
        End Get
    End Property

    Public ReadOnly Property ChildPopups As IEnumerable(Of ChildPopupInfo) Implements IMoreActionsPopupOwner.ChildPopups
        Get
            If _OtherPopups Is Nothing Then
                _OtherPopups = New List(Of ChildPopupInfo)
            End If
            Return _OtherPopups
        End Get
    End Property

    ''' <summary>
    ''' Follows the same selection rule as MoreActionsPopup. pnlTmp stays Nothing when the setting
    ''' matches neither case.
    ''' </summary>
    Public ReadOnly Property Panel As System.Windows.Controls.Panel Implements IMoreActionsPopupOwner.Panel
        Get
            Dim pnlTmp As StackPanel = Nothing
            Dim vmTmp As vmProcurementUpkeep = _viewmodel
            Select Case vmTmp.SelectedUpkeepSettings
                Case ProcurementUpkeepSettings.ProcurementType
                    pnlTmp = panMoreActionsProcurementType

                Case ProcurementUpkeepSettings.ResponsibilityTitle
                    pnlTmp = panMoreActionsResponsibilityTitle
            End Select
            Return pnlTmp
        End Get
    End Property

    ''' <summary>
    ''' A click on the top area or on the page background closes the popup if it is open.
    ''' </summary>
    Private Sub grdTop_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles grdTop.MouseLeftButtonDown, grdPageBG.MouseLeftButtonDown
        Me.MoreActionsManager.ClosePopupIfOpen()
    End Sub

#End Region

#Region "Grid Event Hnadling"

    ''' <summary>
    ''' Cancelling the grid's add stops it from inserting its own empty item. The row's data object
    ''' is committed with EndEdit and passed to AddProcurementType. The grid then scrolls to that
    ''' object and, if a row bound to it exists, makes its Code cell active.
    ''' </summary>
    Private Sub gridProcurementTypes_RowAdding(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.CancellableRowAddingEventArgs)
        'cancel the IG add item process and call the view model AddProcurementType()
        'The Grid adds an emtpy data item by itself, which is causing problems further down the line.
        e.Cancel = True

        'add the newly added item
        Dim pi As ProcurementTypeBasic = e.Row.Data
        CType(e.Row.Data, System.ComponentModel.IEditableObject).EndEdit()
        Dim vmTmp As vmProcurementUpkeep = _viewmodel
        vmTmp.AddProcurementType(pi)
        Me.gridProcurementTypes.SBScrollCellIntoView(pi)
        Dim rowTmp As Row = Me.gridProcurementTypes.SBGetRowByData(e.Row.Data)
        If rowTmp IsNot Nothing Then
            Me.gridProcurementTypes.ActiveCell = rowTmp.Cells("Code")
        End If
    End Sub

    ''' <summary>
    ''' Any procurement-type row leaving edit mode, whether new or existing, triggers a save of the
    ''' view model's pending changes.
    ''' </summary>
    Private Sub gridProcurementTypes_RowExitedEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.EditingRowEventArgs)
        Dim vmTmp As vmProcurementUpkeep = _viewmodel
        vmTmp.SaveChanges()
    End Sub

    ''' <summary>
    ''' Mirrors gridProcurementTypes_RowAdding, but for responsibility titles and
    ''' AddResponsibilityTitle.
    ''' </summary>
    Private Sub gridResponsibilityTitles_RowAdding(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.CancellableRowAddingEventArgs)
        'cancel the IG add item process and call the view model AddResponsibilityTitle()
        'The Grid adds an emtpy data item by itself, which is causing problems further down the line.
        e.Cancel = True

        'add the newly added item
        Dim pi As ResponsibilityTitleBasic = e.Row.Data
        CType(e.Row.Data, System.ComponentModel.IEditableObject).EndEdit()
        Dim vmTmp As vmProcurementUpkeep = _viewmodel
        vmTmp.AddResponsibilityTitle(pi)
        Me.gridResponsibilityTitles.SBScrollCellIntoView(pi)
        Dim rowTmp As Row = Me.gridResponsibilityTitles.SBGetRowByData(e.Row.Data)
        If rowTmp IsNot Nothing Then
            Me.gridResponsibilityTitles.ActiveCell = rowTmp.Cells("Code")
        End If
    End Sub

    ''' <summary>
    ''' Saves through the same SaveChanges call as the procurement grid.
    ''' </summary>
    Private Sub gridResponsibilityTitles_RowExitedEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.EditingRowEventArgs)
        Dim vmTmp As vmProcurementUpkeep = _viewmodel
        vmTmp.SaveChanges()
    End Sub

#End Region

#Region "View Model Event Handling"

    ''' <summary>
    ''' Same hand-back as VM_ProcurementTypeAdded: the ByRef argument is replaced with the grid's
    ''' add-new row object, and that object's validation errors are cleared.
    ''' </summary>
    Private Sub VM_ResponsibilityTitleAdded(ByRef vrLetter As ResponsibilityTitleBasic)
        Me.gridResponsibilityTitles.SBClearSelection()
        Me.Focus()
        Me.gridResponsibilityTitles.SBShowAddNewRow()
        vrLetter = gridResponsibilityTitles.SBGetAddNewRow.Data
        'remove all existing validation messages from the new data object
        vrLetter.ValidationErrors.Clear()
    End Sub

    Private Sub VM_ResponsibilityTitleFilled(ByVal obj As ResponsibilityTitleBasic)
        'The view model has created an empty new date object and put it into edit model. Set the first editable cell of the Add New Row to edit-mode
        Me.gridResponsibilityTitles.EnterEditMode(Me.gridResponsibilityTitles.SBGetAddNewRow())
        ' Cell 0 becomes active and selected so typing starts in the first column of the add-new
        ' row.
        Me.gridResponsibilityTitles.SBGetAddNewRow.Cells(0).IsActive = True
        Me.gridResponsibilityTitles.SBGetAddNewRow.Cells(0).IsSelected = True

        'scroll the last record into view
        gridResponsibilityTitles.SBScrollLastRowIntoView()
    End Sub

    ''' <summary>
    ''' Vetoes the view model's add while the titles grid cannot leave edit mode.
    ''' </summary>
    Private Sub VM_ResponsibilityTitleAdding(ByRef vrCancel As Boolean)
        IsGridEditingWithCancelAndMessage(Me.gridResponsibilityTitles, vrCancel, My.Resources.ProdStrings.ProcurementUpkeep_ResponsibilityTitleAddError1)
    End Sub

    ''' <summary>
    ''' Same sequence as VM_ProcurementTypeEdit: hide the busy indicator, update layout, focus the
    ''' grid, then edit the Code cell of obj's row.
    ''' </summary>
    Private Sub VM_ResponsibilityTitleEdit(ByVal obj As ResponsibilityTitleBasic)
        Me.busyIndicator.SetPropertyValuePersistingBindings(System.Windows.Controls.BusyIndicator.IsBusyProperty, False)
        Me.busyIndicator.UpdateLayout()
        Me.gridResponsibilityTitles.Focus()
        Me.gridResponsibilityTitles.SBSetCellToEditModeByData(obj, "Code")
    End Sub

    ''' <summary>
    ''' Vetoes the view model's delete while the titles grid cannot leave edit mode.
    ''' </summary>
    Private Sub VM_ResponsibilityTitleRemoving(ByRef vrCancel As Boolean)
        IsGridEditingWithCancelAndMessage(Me.gridResponsibilityTitles, vrCancel, My.Resources.ProdStrings.ProcurementUpkeep_ResponsibilityTitleDeleteError1)
    End Sub

    ''' <summary>
    ''' The old manager is disposed and replaced, so the new one is built against the popup and
    ''' panel for the newly selected setting.
    ''' </summary>
    Private Sub VM_SelectedUpkeepSettingsChanged(ByVal obj As ProcurementUpkeepSettings)
        If MoreActionsManager IsNot Nothing Then
            MoreActionsManager.Dispose()
        End If
        MoreActionsManager = New MoreActionsPopupManager(Me)
    End Sub

#End Region

End Class
