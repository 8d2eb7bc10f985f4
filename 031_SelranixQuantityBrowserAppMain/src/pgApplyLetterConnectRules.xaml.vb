' Code-behind for a page that shows letter-connect rules in a grid and reacts to events from its
' view model. InitViewModel creates the view model and subscribes the handlers, and Terminate
' removes the same handlers, disposes the popup manager and then calls the base. Before a rule is
' added or removed, or the rules are applied, the view model raises a cancellable event; the page
' cancels it with a message when the grid cannot leave edit mode. The column headers depend on the
' library type and are set when the grid loads, so that only works after InitViewModel has run.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Collections.ObjectModel
Imports Infragistics.Controls.Grids

Partial Public Class pgApplyLetterConnectRules
	Inherits QBPage
	Implements IMoreActionsPopupOwner

#Region "Protected and Private Declarations"

	''' <summary>
	''' Kept with its concrete type so the page can attach and later detach the rule event handlers;
	''' the same object is also stored in the base _viewmodel.
	''' </summary>
	Private proViewModel As vmApplyLetterConnectRules
	''' <summary>
	''' Created in the constructor with this page as its IMoreActionsPopupOwner, and disposed in
	''' Terminate.
	''' </summary>
	Private MoreActionsManager As MoreActionsPopupManager
#End Region

	Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
		Return MyBase.CheckUserAccess()
	End Function

	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		MoreActionsManager = New MoreActionsPopupManager(Me)

	End Sub

	Public Overrides Sub InitViewModel()
		proViewModel = New vmApplyLetterConnectRules(clsApp.QBApp.QBAppBus)

		AddHandler proViewModel.RuleMovedDown, AddressOf VM_RuleMoved
		AddHandler proViewModel.RuleMovedUp, AddressOf VM_RuleMoved
		AddHandler proViewModel.RuleAdded, AddressOf VM_RuleAdded
		AddHandler proViewModel.RuleAdding, AddressOf VM_RuleAdding
		AddHandler proViewModel.RuleRemoving, AddressOf VM_RuleRemoving
		AddHandler proViewModel.RulesApplying, AddressOf VM_RulesApplying
		AddHandler proViewModel.RulesLoaded, AddressOf VM_RulesLoaded
		AddHandler proViewModel.RuleLibraryChanged, AddressOf VM_RuleLibraryChanged
		AddHandler proViewModel.RuleLibraryChangeCancelled, AddressOf VM_RuleLibraryChangeCancelled

		' The base page receives the view model only after every handler is attached.
		Me._viewmodel = proViewModel
	End Sub

	''' <summary>
	''' Closes the drop-down and forces a layout pass before selecting the new library.
	''' SelectedIndex is then set from the item's position in Items so both selection properties
	''' agree.
	''' </summary>
	Private Sub VM_RuleLibraryChanged(sender As Object, e As SBSingleValueEventArgs(Of YleRuleLibraryBasic))
		comboProjects.IsDropDownOpen = False
		comboProjects.UpdateLayout()
		comboProjects.SelectedItem = e.Value
		' IndexOf gives -1 when e.Value is not among the items, and that clears the selection.
		comboProjects.SelectedIndex = comboProjects.Items.IndexOf(e.Value)
	End Sub

	''' <summary>
	''' A cancelled change only closes the drop-down; the current selection is left unchanged.
	''' </summary>
	Private Sub VM_RuleLibraryChangeCancelled(sender As Object, e As SBSingleValueEventArgs(Of YleRuleLibraryBasic))
		comboProjects.IsDropDownOpen = False
	End Sub

	''' <summary>
	''' Handles both move events: re-sorting by OrderNo ascending shows the moved rule in its new
	''' place.
	''' </summary>
	Private Sub VM_RuleMoved(voRule As RuleBasic)
		gridRules.SBSortByColumn("OrderNo", Infragistics.Controls.Grids.SortDirection.Ascending)
	End Sub

	''' <summary>
	''' Puts the row bound to the new rule into edit mode so it can be filled in at once.
	''' </summary>
	Private Sub VM_RuleAdded(voRule As RuleBasic)
		gridRules.SBSetRowToEditModeByData(voRule)
	End Sub

	''' <summary>
	''' Adding goes ahead only if the grid leaves edit mode; otherwise the add is cancelled and the
	''' user sees a message.
	''' </summary>
	Private Sub VM_RuleAdding(ByRef vCancel As Boolean)
		If gridRules.ExitEditMode(False) Then
			vCancel = False
		Else
			vCancel = True
			clsApp.QBApp.QBAppBus.EServer.Navigator.OnShowMessage(ProdStrings.String48, ProdStrings.Title)
		End If
	End Sub

	''' <summary>
	''' Follows the same rule as VM_RuleAdding, but with its own message.
	''' </summary>
	Private Sub VM_RuleRemoving(ByRef vCancel As Boolean)
		If gridRules.ExitEditMode(False) Then
			vCancel = False
		Else
			vCancel = True
			clsApp.QBApp.QBAppBus.EServer.Navigator.OnShowMessage(ProdStrings.String49, ProdStrings.Title)
		End If
	End Sub

	''' <summary>
	''' Follows the same rule as VM_RuleAdding, but with its own message.
	''' </summary>
	Private Sub VM_RulesApplying(ByRef vCancel As Boolean)
		If gridRules.ExitEditMode(False) Then
			vCancel = False
		Else
			vCancel = True
			clsApp.QBApp.QBAppBus.EServer.Navigator.OnShowMessage(ProdStrings.String47, ProdStrings.Title)
		End If
	End Sub

	''' <summary>
	''' This handler is attached and detached but does nothing.
	''' </summary>
	Private Sub VM_RulesLoaded(sender As Object, e As SBSingleValueEventArgs(Of System.Collections.ObjectModel.ObservableCollection(Of RuleBasic)))
	End Sub

	''' <summary>
	''' Detaches every handler added in InitViewModel so the view model no longer holds a reference
	''' to this page. The Nothing checks let this run before InitViewModel or a second time without
	''' failing.
	''' </summary>
	Protected Overrides Sub Terminate()
		If Not proViewModel Is Nothing Then
			RemoveHandler proViewModel.RuleMovedDown, AddressOf VM_RuleMoved
			RemoveHandler proViewModel.RuleMovedUp, AddressOf VM_RuleMoved
			RemoveHandler proViewModel.RuleAdded, AddressOf VM_RuleAdded
			RemoveHandler proViewModel.RuleAdding, AddressOf VM_RuleAdding
			RemoveHandler proViewModel.RuleRemoving, AddressOf VM_RuleRemoving
			RemoveHandler proViewModel.RulesApplying, AddressOf VM_RulesApplying
			RemoveHandler proViewModel.RulesLoaded, AddressOf VM_RulesLoaded
			RemoveHandler proViewModel.RuleLibraryChanged, AddressOf VM_RuleLibraryChanged
			RemoveHandler proViewModel.RuleLibraryChangeCancelled, AddressOf VM_RuleLibraryChangeCancelled

			proViewModel = Nothing
		End If
		If Not MoreActionsManager Is Nothing Then
			MoreActionsManager.Dispose()
			MoreActionsManager = Nothing
		End If
		MyBase.Terminate()
	End Sub

	Private Sub gridRules_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles gridRules.Loaded
		SetColumnHeaders()
	End Sub

	''' <summary>
	''' Sets the LetterCode and Sum header texts for the Scheduling, Procurement and Budget library
	''' types; any other type keeps the headers it already has.
	''' </summary>
	Private Sub SetColumnHeaders()

		If proViewModel Is Nothing Then Return

		Select Case proViewModel.LetterLibraryType
			Case RIA.LetterLibraryType.Scheduling
				gridRules.Columns.Item("LetterCode").HeaderText = ProdStrings.ApplyLetterConnectRules_Schedule_columnLetterCode
				gridRules.Columns.Item("Sum").HeaderText = ProdStrings.ApplyLetterConnectRules_Schedule_columnSum

			Case RIA.LetterLibraryType.Procurement
				gridRules.Columns.Item("LetterCode").HeaderText = ProdStrings.ApplyLetterConnectRules_Procurement_columnLetterCode
				gridRules.Columns.Item("Sum").HeaderText = ProdStrings.ApplyLetterConnectRules_Procurement_columnSum

			Case RIA.LetterLibraryType.Budget
				gridRules.Columns.Item("LetterCode").HeaderText = ProdStrings.ApplyLetterConnectRules_Budget_columnLetterCode
				gridRules.Columns.Item("Sum").HeaderText = ProdStrings.ApplyLetterConnectRules_Budget_columnSum

		End Select

	End Sub

#Region "More Actions Popup"
	''' <summary>
	''' Built on the first read of Commands and reused after that.
	''' </summary>
	Private _MoreActionsCommands As List(Of Button)
	Private _OtherPopups As List(Of ChildPopupInfo)

	''' <summary>
	''' Returns Nothing because this page gives the popup manager no accordion.
	''' </summary>
	Public ReadOnly Property Accordion As System.Windows.Controls.AccordionItem Implements IMoreActionsPopupOwner.Accordion
		Get
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Gives the popup manager the five rule buttons in a fixed order.
	''' </summary>
	Public ReadOnly Property Commands As System.Collections.Generic.IEnumerable(Of System.Windows.Controls.Button) Implements IMoreActionsPopupOwner.Commands
		Get
			If _MoreActionsCommands Is Nothing Then
				_MoreActionsCommands = New List(Of Button)
				_MoreActionsCommands.Add(cmdAddRule)
				_MoreActionsCommands.Add(cmdInsertRule)
				_MoreActionsCommands.Add(cmdRemoveRule)
				_MoreActionsCommands.Add(cmdMoveDown)
				_MoreActionsCommands.Add(cmdMoveUp)
			End If
			Return _MoreActionsCommands
		End Get
	End Property

	Public ReadOnly Property MoreActionsButton As System.Windows.Controls.Primitives.ToggleButton Implements IMoreActionsPopupOwner.MoreActionsButton
		Get
			Return cmdMoreActions
		End Get
	End Property

	Public ReadOnly Property MoreActionsPopup As System.Windows.Controls.Primitives.Popup Implements IMoreActionsPopupOwner.MoreActionsPopup
		Get
			Return popupMoreActions
		End Get
	End Property

	''' <summary>
	''' Always returns an empty list, since no child popups are registered.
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
			Return panMoreActions
		End Get
	End Property
	
	''' <summary>
	''' A click on either background grid closes the More Actions popup.
	''' </summary>
	Private Sub grdTop_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles grdTop.MouseLeftButtonDown, grdPageBG.MouseLeftButtonDown
		MoreActionsManager.ClosePopupIfOpen()
	End Sub

#End Region

End Class
