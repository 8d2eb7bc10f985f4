' Backs the page where a user edits the saved column layouts (data views) of one project's
' building elements, components or resources. InitializeWithParams reads owner and project from
' the parameters, fetches project info when needed, loads the stored views into Views and selects
' one. The name combo (ViewNames, SelectedViewName) drives SelectedView, which always holds a
' clone of the chosen entry, so edits stay apart from the stored originals. Save copies the clone
' back into its original and writes every view to settings; cancel re-clones the original or drops
' an unsaved new view. Commands must be wired before ViewNames is first set, because its setter
' refreshes the delete command.
Imports Selranix.QuantityBrowser.AppMain.DataViewHelper.ViewOwnerEnum
Imports Selranix.QuantityBrowser.Bus
Imports System.IO.IsolatedStorage
Imports System.Collections.ObjectModel
Imports System.Windows
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.RIA
Imports System.ServiceModel.DomainServices.Client

Public Class vmViewSettings
  Inherits vmPageBase
  Public Sub New(voBApp As QBAppBus(Of QBNavigator))
    MyBase.New(My.Resources.QMStrings.String40, voBApp)
  End Sub

  ''' <summary>
  ''' Creates every command the page binds to; the view re-reads each predicate, and the delete
  ''' predicate is refreshed from the ViewNames setter.
  ''' </summary>
  Private Sub WireCommands()
    _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects(), Function() _BApp.DataWS.CanViewProjects)
    _BreadCrumb2Command = New RelayCommand(Sub() NavigateBackToView(), Function() True)
    _SaveCommand = New RelayCommand(Sub() SaveCurrentView(), Function() Me.CanSave)
    _CancelCommand = New RelayCommand(Sub() CancelCurrentViewAndNavigateBack(), Function() Me.CanCancel)
    _CopyCommand = New RelayCommand(Sub() CopyCurrentView(), Function() Me.CanAddNewOrCopy)
    _DeleteCommand = New RelayCommand(Sub() DeleteView(True), Function() CanDelete())
    _NewCommand = New RelayCommand(Sub() CreateNewView(), Function() Me.CanAddNewOrCopy)
    _BackCommand = New RelayCommand(Sub() NavigateBack(), Function() True)
    _SelectAllCommand = New RelayCommand(Of Boolean)(Sub(ByVal checked As Boolean)
                                                       SelectAll(checked)
                                                     End Sub, Function() True)
  End Sub

  ''' <summary>
  ''' Cleared while the selected view is an unsaved new one (see RefreshAddNewState), which disables
  ''' New and Copy.
  ''' </summary>
  Private _CanAddNewOrCopy As Boolean = True
  Public Property CanAddNewOrCopy() As Boolean
    Get
      Return _CanAddNewOrCopy
    End Get
    Set(ByVal value As Boolean)
      SetValueAndNotify(_CanAddNewOrCopy, value)
    End Set
  End Property

  Private _CanSave As Boolean = True
  Public Property CanSave() As Boolean
    Get
      Return _CanSave
    End Get
    Set(ByVal value As Boolean)
      SetValueAndNotify(_CanSave, value)
    End Set
  End Property

  Private _CanCancel As Boolean = True
  Public Property CanCancel() As Boolean
    Get
      Return _CanCancel
    End Get
    Set(ByVal value As Boolean)
      SetValueAndNotify(_CanCancel, value)
    End Set
  End Property

  ''' <summary>
  ''' Returns to the list page for the same project that matches the owner; an owner outside the
  ''' three cases leaves the page where it is.
  ''' </summary>
  Private Sub NavigateBackToView()
    Select Case prOwner
      Case ViewOwnerEnum.BuildingElement
        Navigator.OnShowElements(prProjectID)
      Case ViewOwnerEnum.Component
        Navigator.OnShowComponents(prProjectID)
      Case ViewOwnerEnum.Resource
        Navigator.OnShowResources(prProjectID)
    End Select
  End Sub

  ''' <summary>
  ''' True only when a view is selected and it is a new one not yet saved.
  ''' </summary>
  Private Function IsCurrentAdded() As Boolean
    If Not IsNothing(SelectedView) AndAlso SelectedView.IsAdded Then
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Drops the references this page holds to its commands and collections.
  ''' </summary>
  Private Sub Terminate()
    Me._SaveCommand = Nothing
    Me._DeleteCommand = Nothing
    Me._BackCommand = Nothing
    Me._SelectAllCommand = Nothing
    Me._NewCommand = Nothing
    Me._CancelCommand = Nothing
    Me._ViewTypes = Nothing
    Me._SelectedView = Nothing
    Me._Views = Nothing
    Me._Groups = Nothing
  End Sub

  ''' <summary>
  ''' Sets the page up from its parameters; missing parameters send the user straight to the
  ''' projects page. StartLoading and CompleteLoading come in pairs: the outer pair wraps the
  ''' synchronous setup, and the inner pair wraps the project-info query, which completes in its
  ''' callback.
  ''' </summary>
  Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
    If CheckParams(voParams, voSessionCache) Then

      If Me.StartLoading() Then
        WireCommands()
        ' Project info is fetched from the server only when the stored current project differs;
        ' the setup below runs without waiting for that result.
        If Not _BApp.DataWS.IsCurrentProjectSame(prProjectID) Then
          If Me.StartLoading() Then
            Dim loContext As QBContext = _BApp.DataWS.CreateConnection
            loContext.Load(Of QBProjectInfo)(loContext.GetProjectInfoQuery(Me.prProjectID),
                  Sub(voResult As LoadOperation(Of QBProjectInfo))
                    Me.CompleteLoading()
                    If Not voResult.HasError Then
                      ' No entity means the project was not found, so a message is shown and the
                      ' user is sent back to the project list.
                      If voResult.Entities.Count > 0 Then
                        Dim loQBProjectInfo As QBProjectInfo = voResult.Entities.ElementAtOrDefault(0)
                        _BApp.DataWS.CurrentProject = ProjectHelper.ReturnProjectBasicDataFromQBProjectInfo(loQBProjectInfo)
                        SetProjectHeader()
                      Else
                        Navigator.OnShowMessage(My.Resources.QMStrings.String18, My.Resources.QMStrings.String40)
                        Navigator.OnShowProjects()
                      End If
                    Else
                      ' HandleError reports the failure and its result decides whether to leave
                      ' for the project list; the error is then marked handled on the operation.
                      Dim lbError As Boolean = Me.HandleError(voResult.Error, My.Resources.QMStrings.String40)
                      voResult.MarkErrorAsHandled()
                      If lbError Then
                        Navigator.OnShowProjects()
                      End If
                    End If

                  End Sub, Nothing)
          End If
        Else
          SetProjectHeader()
        End If

        ' Views is rebuilt from local settings on each initialization.
        Me._Views = New System.Collections.ObjectModel.ObservableCollection(Of DataViewSettings)
        Select Case Me.prOwner
          Case ViewOwnerEnum.BuildingElement
            BreadCrumb2Text = My.Resources.QMStrings.String35
          Case ViewOwnerEnum.Component
            BreadCrumb2Text = My.Resources.QMStrings.String34
          Case ViewOwnerEnum.Resource
            BreadCrumb2Text = My.Resources.QMStrings.String36
        End Select
        LoadFromSettings()
        ' The first stored view is the default selection, so LoadFromSettings must yield at least
        ' one view.
        Dim lvSelectedViewKey As Guid = Me._Views.Item(0).Key
        ' Len gives the trimmed length, and any non-zero length counts as True, so a blank or
        ' whitespace-only name skips this block.
        If Len(Trim(prInitialSelectedView)) Then
          Dim loFoundView As DataViewSettings = Me.FindViewByName(Me.prInitialSelectedView)
          If Not IsNothing(loFoundView) Then
            'Stored Key will be selected in the view 
            lvSelectedViewKey = loFoundView.Key
            'Clear SessionCache setting of selected view so only a redirect open this view
            'otherwise each view refresh will open this view
            UIStorage.DataViewUISettings.ClearUIStorageIf(loFoundView.Name, prProjectID, prOwner)
            'Reset sorting order from stored settings
            loFoundView.SortColumns(UIStorage.DataViewUISettings.DataViewColumnOrders)

          End If
        End If
        RefreshViewNames(lvSelectedViewKey)

        ' The two view types carry the values 0 and 1.
        Me._ViewTypes = New System.Collections.ObjectModel.ObservableCollection(Of ViewType)
        Me._ViewTypes.Add(New ViewType With {.Name = My.Resources.QMStrings.String22, .Value = 0})
        Me._ViewTypes.Add(New ViewType With {.Name = My.Resources.QMStrings.String23, .Value = 1})

        Me._Groups = New System.Collections.ObjectModel.ObservableCollection(Of GroupType)
        ' A group choice is offered only for components and resources; building elements get an
        ' empty list, in line with ShowGroup.
        If prOwner <> ViewOwnerEnum.BuildingElement Then
          Me._Groups.Add(New GroupType With {.Name = My.Resources.QMStrings.String46, .Value = 0})
        End If
        Me.CompleteLoading()
      End If
    Else
      Navigator.OnShowProjects()
    End If
  End Sub

  Private Sub SetProjectHeader()
    BreadCrumb1Text = My.Resources.QMStrings.String32
  End Sub

  ''' <summary>
  ''' Both "owner" and "id" must be present; owner is parsed as a Short and cast to the enum, and id
  ''' as an Integer. The initial view name comes from the session cache, not from the parameters.
  ''' </summary>
  Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
    If voParams.ContainsKey("owner") AndAlso voParams.ContainsKey("id") Then
      prOwner = CType(CShort(voParams.Item("owner")), ViewOwnerEnum)
      prProjectID = CInt(voParams.Item("id"))
      prInitialSelectedView = voSessionCache.ReadPageParameter_String("ViewSettings", "view")
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' When False, assigning SelectedView skips the unsaved-changes prompt; CancelCurrentView turns
  ''' it off around its own assignment.
  ''' </summary>
  Private prAskForSave As Boolean = True
  ''' <summary>
  ''' Wraps each stored DataView in a DataViewSettings for the current owner and price visibility
  ''' and appends it to Views in stored order.
  ''' </summary>
  Private Sub LoadFromSettings()
    Dim loViews As ObservableCollection(Of DataView) = DataViewHelper.LoadFromSettings(prOwner, ShowPricesAndHours)

    For Each lodv As DataView In loViews
      Dim loDVSetting As New DataViewSettings(prOwner, ShowPricesAndHours)
      loDVSetting.SetValues(lodv)
      Me._Views.Add(loDVSetting)
    Next
  End Sub

  ''' <summary>
  ''' True only for a detailed view of a component or resource.
  ''' </summary>
  Public ReadOnly Property ShowGroup() As Boolean
    Get
      If Not IsNothing(Me.SelectedView) AndAlso SelectedView.IsDetailedView Then
        Return prOwner <> ViewOwnerEnum.BuildingElement
      End If
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Rebuilds the name combo from Views in their order, then selects the item with the given key.
  ''' Setting SelectedViewName in turn replaces SelectedView, which may prompt to save the previous
  ''' view. A key with no item yields Nothing, which the SelectedViewName setter ignores.
  ''' </summary>
  Private Sub RefreshViewNames(ByVal vSelectThisKey As Guid)
    Dim loViewNames As New System.Collections.ObjectModel.ObservableCollection(Of SBNotifyComboItem(Of Guid))
    Dim loDispObj As SBNotifyComboItem(Of Guid)

    For Each loDVS As DataViewSettings In Me._Views
      loDispObj = New SBNotifyComboItem(Of Guid)
      loDispObj.DisplayText = loDVS.Name
      loDispObj.Value = loDVS.Key
      loViewNames.Add(loDispObj)
      loDispObj = Nothing
    Next
    Me.ViewNames = loViewNames
    Dim loSelectedItem As SBNotifyComboItem(Of Guid) = Nothing
    If Not IsNothing(vSelectThisKey) Then
      loSelectedItem = FindViewNameItemByKey(vSelectThisKey)
      Me.SelectedViewName = loSelectedItem
      loSelectedItem = Nothing
    End If
  End Sub


  ''' <summary>
  ''' Linear search that returns the first combo item whose value equals the key, or Nothing.
  ''' </summary>
  Private Function FindViewNameItemByKey(ByVal vKey As Guid) As SBNotifyComboItem(Of Guid)
    Dim loRetValue As SBNotifyComboItem(Of Guid) = Nothing
    For Each loDispObj As SBNotifyComboItem(Of Guid) In _ViewNames
      If loDispObj.Value.Equals(vKey) Then
        loRetValue = loDispObj
        Exit For
      End If
    Next
    Return loRetValue
  End Function

  Private _ViewNames As System.Collections.ObjectModel.ObservableCollection(Of SBNotifyComboItem(Of Guid))
  Public Property ViewNames() As System.Collections.ObjectModel.ObservableCollection(Of SBNotifyComboItem(Of Guid))
    Get
      Return _ViewNames
    End Get
    Set(ByVal value As System.Collections.ObjectModel.ObservableCollection(Of SBNotifyComboItem(Of Guid)))
      ' The view count may have changed and CanDelete depends on it, so the delete command is told
      ' to re-query.
      SetValueAndNotify(_ViewNames, value)
      _DeleteCommand.RaiseCanExecuteChanged()
    End Set
  End Property

  Private _SelectedViewName As SBNotifyComboItem(Of Guid)
  Public Property SelectedViewName() As SBNotifyComboItem(Of Guid)
    Get
      Return _SelectedViewName
    End Get
    Set(ByVal value As SBNotifyComboItem(Of Guid))
      ' Nothing is ignored, so clearing the combo leaves the previous selection and SelectedView
      ' untouched.
      If Not IsNothing(value) Then
        SetValueAndNotify(_SelectedViewName, value)
        SelectedView = FindViewByKey(value.Value)
      End If
    End Set
  End Property

#Region "CRUD"
  ''' <summary>
  ''' Copies the edited clone back into the original entry with the same key and marks both as
  ''' saved. It then renames the combo item to the possibly edited name, records that name in
  ''' DataViewStorage and persists all views.
  ''' </summary>
  Protected Sub SaveCurrentView()
    'Set values to the original item
    Dim lvSaveFromKey As Guid
    If Not IsNothing(SelectedView) Then
      lvSaveFromKey = SelectedView.Key

      Dim loOriginalView As DataViewSettings = Me.FindViewByKey(lvSaveFromKey)
      loOriginalView.SetValues(SelectedView)
      SelectedView.IsAdded = False
      loOriginalView.IsAdded = False
      Me.RefreshAddNewState()
      'To refresh Name combo with correct text
      Dim loChagned As SBNotifyComboItem(Of Guid) = Me.FindViewNameItemByKey(SelectedView.Key)
      loChagned.DisplayText = SelectedView.Name
    End If
    'Set current name in SessionStorage
    DataViewStorage.SelectedDataViewName = SelectedView.Name

    SaveToSettings()
  End Sub

  Protected Sub NavigateBack()
    Navigator.OnGoBack()
  End Sub

  ''' <summary>
  ''' Edits are discarded first, then the user returns to the owner's list page.
  ''' </summary>
  Protected Sub CancelCurrentViewAndNavigateBack()
    CancelCurrentView()
    NavigateBackToView()
  End Sub

  ''' <summary>
  ''' A new unsaved view is removed without asking. An existing view is re-cloned from its original
  ''' with the prompt suppressed, which drops the edits.
  ''' </summary>
  Protected Sub CancelCurrentView()
    If Not IsNothing(SelectedView) Then
      If SelectedView.IsAdded Then
        DeleteView(False)
      Else
        Dim loOriginalView As DataViewSettings = FindViewByKey(SelectedView.Key)
        prAskForSave = False
        SelectedView = loOriginalView
        prAskForSave = True
      End If
      RefreshAddNewState()
    End If
  End Sub

  ''' <summary>
  ''' Each DataViewSettings in Views is passed on as a DataView. An isolated storage failure is
  ''' shown to the user instead of being thrown.
  ''' </summary>
  Private Sub SaveToSettings()
    Dim loViews As New ObservableCollection(Of DataView)
    For Each loView As DataView In _Views
      loViews.Add(loView)
    Next
    Try
      DataViewHelper.SaveToSettings(loViews, prOwner, ShowPricesAndHours)
    Catch ex As IsolatedStorageException
      Me.Navigator.OnShowError(My.Resources.UIStrings.String9, My.Resources.UIStrings.String10)

    End Try
  End Sub

  ''' <summary>
  ''' The copy gets a formatted name and a fresh key so FindViewByKey keeps it apart from its
  ''' source, and it stays flagged as added until saved. Selecting it through RefreshViewNames makes
  ''' SelectedView a clone of this copy.
  ''' </summary>
  Protected Sub CopyCurrentView()
    Dim loCopyView As DataViewSettings = SelectedView.Clone
    loCopyView.Name = String.Format(My.Resources.QMStrings.String24, loCopyView.Name)
    loCopyView.Key = Guid.NewGuid
    loCopyView.IsAdded = True
    Me._Views.Add(loCopyView)
    Me.RefreshViewNames(loCopyView.Key)
    RefreshAddNewState()
  End Sub

  ''' <summary>
  ''' New and Copy are enabled again once the selected view is no longer an unsaved new one.
  ''' </summary>
  Private Sub RefreshAddNewState()
    If IsCurrentAdded() Then
      CanAddNewOrCopy = False
    Else
      CanAddNewOrCopy = True
    End If
  End Sub

  ''' <summary>
  ''' New views start as Basic with a default name and a fresh key, and they stay flagged as added
  ''' until saved.
  ''' </summary>
  Protected Sub CreateNewView()
    Dim loNew As New DataViewSettings(prOwner, ShowPricesAndHours)
    loNew.Type = DataView.enuViewType.Basic
    loNew.Name = My.Resources.QMStrings.String91
    loNew.Key = Guid.NewGuid
    loNew.IsAdded = True
    Me._Views.Add(loNew)
    Me.RefreshViewNames(loNew.Key)
    RefreshAddNewState()
  End Sub

  ''' <summary>
  ''' Restricted users see no prices or hours; this flag goes into each load, save and new
  ''' DataViewSettings here.
  ''' </summary>
  Private Function ShowPricesAndHours() As Boolean
    Return Me._BApp.DataWS.UserRole <> UserRoleEnum.RestrictedUser
  End Function

  ''' <summary>
  ''' Deleting through the command needs more than one view, so the last view cannot be deleted from
  ''' the UI; DeleteView(False), called on cancel, bypasses this check.
  ''' </summary>
  Private Function CanDelete() As Boolean
    If Me._Views.Count > 1 Then
      Return True
    End If
    Return False
  End Function

  Private _SaveCommand As RelayCommand
  Public ReadOnly Property SaveCommand() As RelayCommand
    Get
      Return _SaveCommand
    End Get
  End Property

  Private _CancelCommand As RelayCommand
  Public ReadOnly Property CancelCommand() As RelayCommand
    Get
      Return _CancelCommand
    End Get
  End Property

  Private _NewCommand As RelayCommand
  Public ReadOnly Property NewCommand() As RelayCommand
    Get
      Return _NewCommand
    End Get
  End Property

  Private _CopyCommand As RelayCommand
  Public ReadOnly Property CopyCommand() As RelayCommand
    Get
      Return _CopyCommand
    End Get
  End Property

  Private _DeleteCommand As RelayCommand
  Public ReadOnly Property DeleteCommand() As RelayCommand
    Get
      Return _DeleteCommand
    End Get
  End Property

#End Region

  Private _BackCommand As RelayCommand
  Public ReadOnly Property BackCommand() As System.Windows.Input.ICommand
    Get
      Return _BackCommand
    End Get
  End Property

#Region "Toggle commands"
  Private _SelectAllCommand As RelayCommand(Of Boolean)
  Public ReadOnly Property SelectAllCommand As RelayCommand(Of Boolean)
    Get
      Return _SelectAllCommand
    End Get
  End Property
  ''' <summary>
  ''' Ticks or clears every column of the working copy only; the change reaches settings when the
  ''' view is saved.
  ''' </summary>
  Protected Sub SelectAll(ByVal vSelected As Boolean)
    For Each COlumn As DataViewColumn In SelectedView.Columns
      COlumn.Selected = vSelected
    Next
  End Sub
#End Region

  ''' <summary>
  ''' Removes the original entry matching the selected key, asking first when vAskForDelete is True.
  ''' The removal is written to settings at once, then the first remaining view is selected.
  ''' </summary>
  Protected Sub DeleteView(ByVal vAskForDelete As Boolean)
    Dim loOriginalView As DataViewSettings = FindViewByKey(SelectedView.Key)
    Dim loResult As MessageBoxResult
    If vAskForDelete Then
      Navigator.OnShowMessageWithResult(
        String.Format(My.Resources.QMStrings.String26, loOriginalView.Name),
        My.Resources.QMStrings.String25,
        loResult)
    Else
      loResult = MessageBoxResult.Yes
    End If

    If loResult = Windows.MessageBoxResult.Yes Then
      'Removing is done in setting and in screen view model,
      Dim lvSelectKey As Guid
      Me._Views.Remove(loOriginalView)
      SaveToSettings()

      ' With no view left, the combo is rebuilt empty and no item matches, so the SelectedViewName
      ' setter keeps the old selection.
      If Me._Views.Count > 0 Then
        lvSelectKey = Me._Views.Item(0).Key
      Else
        lvSelectKey = Nothing
      End If
      RefreshViewNames(lvSelectKey)

      RefreshAddNewState()

    End If
  End Sub

  ''' <summary>
  ''' Returns the first view whose name equals vName, or Nothing.
  ''' </summary>
  Private Function FindViewByName(ByVal vName As String) As DataViewSettings
    Dim loRetValue As DataViewSettings = Nothing
    For Each loView As DataViewSettings In Me._Views
      If loView.Name = vName Then
        loRetValue = loView
        Exit For
      End If
    Next
    Return loRetValue
  End Function

  ''' <summary>
  ''' New and copied views get Guid.NewGuid keys; this returns the first view with the key, or
  ''' Nothing.
  ''' </summary>
  Private Function FindViewByKey(ByVal vKey As Guid) As DataViewSettings
    Dim loRetValue As DataViewSettings = Nothing
    For Each loView As DataViewSettings In Me._Views
      If loView.Key = vKey Then
        loRetValue = loView
        Exit For
      End If
    Next
    Return loRetValue
  End Function

  Private _Views As System.Collections.ObjectModel.ObservableCollection(Of DataViewSettings)
  Public ReadOnly Property Views() As System.Collections.ObjectModel.ObservableCollection(Of DataViewSettings)
    Get
      Return _Views
    End Get
  End Property

  Private _ViewTypes As System.Collections.ObjectModel.ObservableCollection(Of ViewType)
  Public ReadOnly Property ViewTypes() As System.Collections.ObjectModel.ObservableCollection(Of ViewType)
    Get
      Return _ViewTypes
    End Get
  End Property

  Private _Groups As System.Collections.ObjectModel.ObservableCollection(Of GroupType)
  Public ReadOnly Property Groups() As System.Collections.ObjectModel.ObservableCollection(Of GroupType)
    Get
      Return _Groups
    End Get
  End Property

  Private _SelectedView As DataViewSettings
  Private prProjectID As Integer
  Private prInitialSelectedView As String
  Private prOwner As ViewOwnerEnum

  ''' <summary>
  ''' The working copy that the page edits; the original stays in Views until saved.
  ''' </summary>
  Public Property SelectedView() As DataViewSettings
    Get
      Return _SelectedView
    End Get
    Set(ByVal value As DataViewSettings)
      ' Before the switch, the user may be asked to save unsaved edits of the previous working
      ' copy.
      If prAskForSave Then
        Me.AskUserForSaveIfNeeded()
      End If
      ' The old clone is disposed and a fresh clone is stored, so the caller's object and the
      ' entry in Views are not edited through SelectedView.
      If Not IsNothing(_SelectedView) Then
        _SelectedView.Dispose()
        _SelectedView = Nothing
      End If
      _SelectedView = value.Clone
      Me.NotifyPropertyChanged("SelectedView")
    End Set
  End Property

  ''' <summary>
  ''' Compares the working copy with its original by key; if they differ, the user is asked, and Yes
  ''' saves the copy. When no original is found there is no prompt. The result is always True.
  ''' </summary>
  Private Function AskUserForSaveIfNeeded() As Boolean
    Dim lbCanContinue As Boolean = True
    Dim loResult As MessageBoxResult
    If Not IsNothing(SelectedView) Then
      Dim loofView As DataViewSettings = FindViewByKey(SelectedView.Key)
      If Not IsNothing(loofView) Then
        If Me._SelectedView.HasChanges(loofView) Then
          Navigator.OnShowMessageWithResult(My.Resources.QMStrings.String27,
            My.Resources.QMStrings.String28,
           loResult)
          If loResult = MessageBoxResult.Yes Then
            SaveCurrentView()
          End If
        End If
      End If
    End If
    Return lbCanContinue
  End Function

  ''' <summary>
  ''' True only for non-restricted users viewing building elements or components.
  ''' </summary>
  Public ReadOnly Property ShowAllCostClasses() As Boolean
    Get
      If _BApp.DataWS.UserRole <> UserRoleEnum.RestrictedUser Then
        'Admin or Client see all costclasses.
        Select Case Me.prOwner
          Case ViewOwnerEnum.BuildingElement, ViewOwnerEnum.Component
            Return True
        End Select
      End If

      Return False
    End Get

  End Property

End Class
