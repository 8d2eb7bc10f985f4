' Maintains the working data for schedule letters: each letter's cost components, its working
' group resources, and the hour and consumption figures derived from them. Choosing a letter loads
' its components and resources. Edits to the selected letter, the selected resource or a
' component's Sum flag are recalculated in handlers and then saved through the DomainDataSources.
' CallPropertyChange and prCallPropertyChangeComponent stop the handlers from reacting to their
' own assignments, and the backup copies let rejected edits be put back. The constructor hooks the
' handlers and creates the commands, and Terminate unhooks them again.
Imports Talnotec.Silverlight.MVVM
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports Selranix.QuantityBrowser.AppMain.My.Resources

Imports SB = Talnotec.Silverlight
Imports P = Selranix.QuantityBrowser.Server.Model
Imports R = Selranix.QuantityBrowser.Server.RIA
Imports AF = Talnotec.AppFramework.Silverlight
Imports RD = System.ServiceModel.DomainServices.Client
Imports Service = Selranix.QuantityBrowser.Server
Imports System.Collections.ObjectModel

''' <summary>
''' Letters are ScheduleLetter, components are ScheduleComponentLocation, and resources are plain
''' RD.Entity. The resource-side overrides below are empty and GetGetResourcesEntityQuery returns
''' Nothing, so working group resources go through their own DomainDataSource instead of the base
''' resource handling.
''' </summary>
Public Class vmScheduleManagement
    Inherits vmManagementBase(Of P.ScheduleLetter, P.ScheduleComponentLocation, RD.Entity)

    ''' <summary>
    ''' Raised before a new working group resource is created. The Boolean is read back after
    ''' raising, so a handler sets it to True to stop the add.
    ''' </summary>
    Public Event WorkingGroupResourceAdding As CancellableDelegate

    ''' <summary>
    ''' Raised with a reference that starts as Nothing. The handler supplies the new resource
    ''' instance through it, and StartAddingWorkGroupResource then selects and fills that instance.
    ''' </summary>
    Public Event WorkingGroupResourceAdded As ReferenceDelegate(Of P.WorkingGroupResource)

    ''' <summary>
    ''' Raised before the delete confirmation is shown. It uses the same cancel pattern as
    ''' WorkingGroupResourceAdding.
    ''' </summary>
    Public Event WorkingGroupResourceRemoving As CancellableDelegate

    ''' <summary>
    ''' Raised once for each resource actually taken out of the data view. Read-only resources, and
    ''' resources whose letter is read-only, are skipped and raise nothing.
    ''' </summary>
    Public Event WorkingGroupResourceRemoved As System.Action(Of P.WorkingGroupResource)

    ''' <summary>
    ''' Raised after ComponentSumChanged has flipped a component's Sum flag back because the user
    ''' declined the confirmation.
    ''' </summary>
    Public Event SumChangeCancelled As Action

    ''' <summary>
    ''' Guards against re-entry. The letter and resource PropertyChanged handlers set it to False
    ''' while they assign derived properties, so the events those assignments raise are ignored. The
    ''' handlers set it back to True at the end. The Unit case turns it on early on purpose, so that
    ''' zeroing Capacity runs the Capacity recalculation.
    ''' </summary>
    Public Property CallPropertyChange As Boolean = True

    ''' <summary>
    ''' The order matters. SelectedLetters and the commands exist before any handler can fire, and
    ''' the component set is hooked before the estimate changer is created.
    ''' </summary>
    Public Sub New(ByVal voAppBus As Bus.QBAppBus(Of QBNavigator))
        MyBase.New(ProdStrings.String3, voAppBus)
        SelectedLetters = New ObservableCollection(Of Object)()
        WireCommands()

        ' Each component added to the set gets its PropertyChanged routed to
        ' SelectedComponent_PropertyChanged, and each removed component is unhooked. That is how
        ' Sum checkbox edits reach ComponentSumChanged. Terminate removes these same two handlers.
        Dim locationSet As RD.EntitySet(Of P.ScheduleComponentLocation) = GetEntitySet(Of P.ScheduleComponentLocation)(DDSComponents)

        If locationSet IsNot Nothing Then ' Only add an event handler if there already are existing components
            AddHandler locationSet.EntityAdded, AddressOf ComponentSet_ComponentAdded
            AddHandler locationSet.EntityRemoved, AddressOf ComponentSet_ComponentRemoved
        End If

        ' The changer receives this view model. When its CostEstimateHoursChanged fires, the
        ' letters are saved, or reloaded if the save call returns False.
        ScheduleCostHourEstimateChanger = New ScheduleCostHourEstimateChanger(_BApp, Me)
        AddHandler ScheduleCostHourEstimateChanger.CostEstimateHoursChanged, AddressOf ScheduleCostHourEstimateChanger_CostEstimateHoursChanged
    End Sub

    ''' <summary>
    ''' Hooks each component added to the set so a later change to its Sum flag is noticed.
    ''' </summary>
    Private Sub ComponentSet_ComponentAdded(ByVal sender As Object, ByVal e As RD.EntityCollectionChangedEventArgs(Of P.ScheduleComponentLocation))
        AddHandler e.Entity.PropertyChanged, AddressOf SelectedComponent_PropertyChanged
    End Sub

    ''' <summary>
    ''' Unhooks removed components so a component that is no longer in the set cannot trigger sum
    ''' recalculation.
    ''' </summary>
    Private Sub ComponentSet_ComponentRemoved(ByVal sender As Object, ByVal e As System.ServiceModel.DomainServices.Client.EntityCollectionChangedEventArgs(Of Server.Model.ScheduleComponentLocation))
        RemoveHandler e.Entity.PropertyChanged, AddressOf SelectedComponent_PropertyChanged
    End Sub

    ''' <summary>
    ''' Tears down in reverse of the constructor. It releases the commands and clears the
    ''' selections, then detaches the set and changer handlers. Assigning Nothing to
    ''' DDSWorkingGroupResources makes its setter detach the source's handlers. The base Terminate
    ''' runs last, so the base state is still there during these steps.
    ''' </summary>
    Public Overrides Sub Terminate()
        TerminateCommand(PublishToPlannerCommand)
        TerminateCommand(DeletePlannerInfoCommand)
        TerminateCommand(UpdateProjectLocationsCommand)
        TerminateCommand(PlannerDateCommand)
        TerminateCommand(AddWorkGroupCommand)
        TerminateCommand(DeleteWorkGroupsCommand)

        ' _SelectedWorkingGroupResource is declared WithEvents, so assigning Nothing also drops
        ' the Handles subscription to the old resource's PropertyChanged.
        SelectedWorkingGroupResource = Nothing
        SelectedComponent = Nothing
        SelectedComponents = Nothing

        Dim locationSet As RD.EntitySet(Of P.ScheduleComponentLocation) = GetEntitySet(Of P.ScheduleComponentLocation)(DDSComponents)
        If locationSet IsNot Nothing Then
            RemoveHandler locationSet.EntityAdded, AddressOf ComponentSet_ComponentAdded
            RemoveHandler locationSet.EntityRemoved, AddressOf ComponentSet_ComponentRemoved
        End If

        ' The handler is removed before the field is cleared, while the instance can still be
        ' reached.
        RemoveHandler ScheduleCostHourEstimateChanger.CostEstimateHoursChanged, AddressOf ScheduleCostHourEstimateChanger_CostEstimateHoursChanged
        ScheduleCostHourEstimateChanger = Nothing

        ' The setter sees Nothing and calls TerminateDDSWorkingGroupResources while the field
        ' still holds the old source. Only then does it store Nothing.
        DDSWorkingGroupResources = Nothing

        MyBase.Terminate()
    End Sub

    ''' <summary>
    ''' Each lambda reads ProjectID, ProjectLetterLibraryID, SelectedLetter and the other values
    ''' when the command executes, not when it is created. Commands therefore always act on the
    ''' current project and selection.
    ''' </summary>
    Private Sub WireCommands()

        ' Publishing and cancelling the publication share one method; only the Boolean differs.
        _PublishToPlannerCommand = New RelayCommand(
            Sub()
                AskConfirmAndPublishToPlanner(ProjectID, True)
            End Sub)

        _CancelPublishToPlannerCommand = New RelayCommand(
            Sub()
                AskConfirmAndPublishToPlanner(ProjectID, False)
            End Sub)

        _DeletePlannerInfoCommand = New RelayCommand(
            Sub()
                DeletePlannerInfo(ProjectLetterLibraryID)
            End Sub)

        _UpdateProjectLocationsCommand = New RelayCommand(
            Sub()
                UpdateProjectLocations(ProjectID, ProjectLetterLibraryID)
            End Sub)

        _PlannerDateCommand = New RelayCommand(
            Sub()
                ShowPlannerDate(ProjectID, ProjectLetterLibraryID)
            End Sub)

        _AddWorkGroupCommand = New RelayCommand(
            Sub()
                ' The entity set is fetched at execution. Reading DDSWorkingGroupResources creates
                ' and configures the source if it does not exist yet.
                StartAddingWorkGroupResource(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), SelectedLetter, ProjectLetterLibraryID, ProjectInfo)
            End Sub)

        _DeleteWorkGroupsCommand = New RelayCommand(
            Sub()
                AskConfirmAndDeleteWorkGroupResource(SelectedWorkingGroupResources, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
            End Sub)
    End Sub

    ''' <summary>
    ''' RefreshLettersAfterSubmitting is True while RIASaveChanges runs, then keeps its return
    ''' value. When the call returns False, the letters are refreshed here directly: the list is
    ''' cleared, the selection is dropped and LoadLetters runs again.
    ''' </summary>
    Private Sub ScheduleCostHourEstimateChanger_CostEstimateHoursChanged(sender As System.Object, e As System.EventArgs)
        RefreshLettersAfterSubmitting = True
        RefreshLettersAfterSubmitting = RIASaveChanges(DDSLetters)
        If Not RefreshLettersAfterSubmitting Then
            ClearLetters()
            SelectedLetter = Nothing
            LoadLetters()
        End If
    End Sub

    Private _DDSWorkingGroupResources As DomainDataSource
    ''' <summary>
    ''' The source is created lazily. Every read calls InitializeDDSWorkingGroupResources, which
    ''' builds the source only the first time. Writing Nothing detaches the handlers before the
    ''' value is replaced.
    ''' </summary>
    Public Property DDSWorkingGroupResources As DomainDataSource
        Get
            InitializeDDSWorkingGroupResources()
            Return _DDSWorkingGroupResources
        End Get
        Set(ByVal value As DomainDataSource)
            If value Is Nothing Then
                TerminateDDSWorkingGroupResources()
            End If
            SetValueAndNotify(_DDSWorkingGroupResources, value, "DDSWorkingGroupResources")
        End Set
    End Property

    ''' <summary>
    ''' Assigning through the property raises the change notification. The reads that follow go
    ''' through the getter again, but the field is no longer Nothing, so initialization does not
    ''' repeat. The parameter order is relied on: LoadWorkingGroupResources sets the LetterID by
    ''' index 1, so inserting a parameter before it would send the wrong value.
    ''' </summary>
    Protected Overridable Sub InitializeDDSWorkingGroupResources()
        If _DDSWorkingGroupResources Is Nothing Then
            DDSWorkingGroupResources = New DomainDataSource()
            DDSWorkingGroupResources.DomainContext = _BApp.DataWS.CreateBudgetConnection
            DDSWorkingGroupResources.QueryName = "GetLetterWorkingGroupResourcesQuery"
            ' The library ID is captured when the source is created. Nothing in this class updates
            ' this parameter afterwards.
            DDSWorkingGroupResources.QueryParameters.Add(New Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = ProjectLetterLibraryID})
            ' LetterID starts at -1 and is replaced with the selected letter's ID before each
            ' load.
            DDSWorkingGroupResources.QueryParameters.Add(New Parameter() With {.ParameterName = "LetterID", .Value = -1})
            AddHandler DDSWorkingGroupResources.LoadedData, AddressOf DDSWorkingGroupResources_Loaded
            AddHandler DDSWorkingGroupResources.LoadingData, AddressOf DDSLoadingData
            AddHandler DDSWorkingGroupResources.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If
    End Sub

    ''' <summary>
    ''' Reads of DDSWorkingGroupResources here go through the getter, which does nothing because the
    ''' field is already set. The source itself is kept and only emptied of parameters and handlers.
    ''' </summary>
    Protected Overridable Sub TerminateDDSWorkingGroupResources()
        If _DDSWorkingGroupResources IsNot Nothing Then
            DDSWorkingGroupResources.QueryParameters.Clear()
            RemoveHandler DDSWorkingGroupResources.LoadedData, AddressOf DDSWorkingGroupResources_Loaded
            RemoveHandler DDSWorkingGroupResources.LoadingData, AddressOf DDSLoadingData
            RemoveHandler DDSWorkingGroupResources.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If
    End Sub

    ''' <summary>
    ''' Once the selected letter's components arrive, its QuantityLocked and sum-check flags are
    ''' refreshed from them. If no letter is selected, nothing is changed.
    ''' </summary>
    Private Sub vmScheduleManagement_ComponentsLoaded(ByVal components As IEnumerable(Of P.ScheduleComponentLocation)) Handles Me.ComponentsLoaded
        If SelectedLetter IsNot Nothing Then
            SetQuantityLockedForScheduleLetter(SelectedLetter, components)
        End If
    End Sub

    ''' <summary>
    ''' Runs when the project loads. IsLocked follows the project's ScheduleLocked value, and the
    ''' publication state is then fetched asynchronously.
    ''' </summary>
    Protected Sub InitializeAfterProjectLoaded(ByVal sender As Object, ByVal e As SBSingleValueEventArgs(Of P.BudgetProjectInfo)) Handles Me.ProjectLoaded
        IsLocked = e.Value.ScheduleLocked
        SetIsPublishedToPlanner(ProjectID)
    End Sub

    ''' <summary>
    ''' If StartLoading returns False, no query is sent and IsPublishedToPlanner keeps its current
    ''' value. Otherwise CompleteLoading runs in the callback on both the success path and the error
    ''' path, which closes the loading state that StartLoading opened.
    ''' </summary>
    Protected Sub SetIsPublishedToPlanner(ByVal vProjectID As Integer)
        Dim context As Server.RIA.BudgetContext = _BApp.DataWS.CreateBudgetConnection

        If StartLoading() Then
            context.GetPublishedToPlanner(vProjectID, _
                                          Sub(voResult As RD.InvokeOperation(Of Boolean))
                                              If Not voResult.HasError Then

                                                  ' The property is set from the server's answer, not
                                                  ' from what the user last requested.
                                                  IsPublishedToPlanner = voResult.Value
                                              Else
                                                  '  navigator là poikkeukset error-eventin kautta. eli HandleError(message)
                                                  HandleError(voResult.Error, ProdStrings.Title)
                                                  ' Marking the error as handled stops the failed
                                                  ' invoke operation from throwing after HandleError
                                                  ' has already reported it.
                                                  voResult.MarkErrorAsHandled()
                                              End If
                                              CompleteLoading()
                                          End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens the connect view for this letter library, tagged as a Scheduling library so the target
    ''' view knows the letter type.
    ''' </summary>
    Protected Overrides Sub NavigateToConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        OnNavigating(Sub()
                         Navigator.OnShowConnect(vProjectID, vProjectLetterLibraryID, R.LetterLibraryType.Scheduling)
                     End Sub)
    End Sub

    ''' <summary>
    ''' The previous letter's working group resources are cleared first, so the new letter does not
    ''' show them. The letter is then stamped with the current project, library, user and a UTC
    ''' change time.
    ''' </summary>
    Protected Overrides Sub FillNewLetter(voLetter As P.ScheduleLetter)
        ClearWorkingGroupResources()

        voLetter.ProjectID = ProjectID
        voLetter.ProjectLetterLibraryID = ProjectLetterLibraryID
        voLetter.ChangeDate = Date.UtcNow
        voLetter.User = UserID
    End Sub

    ''' <summary>
    ''' Copies the letter's identity, quantity and rate fields from the source letter. Duration,
    ''' hour totals and dates are not copied; the change handlers derive them from Quantity and
    ''' Capacity.
    ''' </summary>
    Protected Overrides Sub FillNewLetter(voNewLetter As P.ScheduleLetter, voLetter As P.ScheduleLetter)
        FillNewLetter(voNewLetter)
        With voNewLetter
            .Code = voLetter.Code
            .Quantity = voLetter.Quantity
            .Name = voLetter.Name
            .Unit = voLetter.Unit
            .Capacity = voLetter.Capacity
        End With
    End Sub

    ''' <summary>
    ''' Schedule letters need nothing more once they have been added.
    ''' </summary>
    Protected Overrides Sub FillAddedLetter(voLetter As P.ScheduleLetter)
    End Sub

    ''' <summary>
    ''' Only the project and library keys are set; all other fields keep their defaults.
    ''' </summary>
    Protected Overrides Function CreateEmptyLetter(vProjectID As Integer, vProjectLetterLibraryID As Integer) As P.ScheduleLetter
        Return New P.ScheduleLetter() With {.ProjectLetterLibraryID = vProjectLetterLibraryID, .ProjectID = vProjectID}
    End Function

    Protected Overrides Function GetGetResourcesEntityQuery() As String
        ' Controls the resource filling. Leave this Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs after components are removed. Pending submits are cancelled first, then the lock flags
    ''' and the quantity are recomputed from the remaining components. Assigning Quantity can raise
    ''' the letter's PropertyChanged, which SelectedScheduleLetter_PropertyChanged uses to update
    ''' duration and resource hours. All three sources are saved last, so the changes go out
    ''' together.
    ''' </summary>
    Protected Sub MyBase_CostItemRemoved(ByVal voCostItems As IEnumerable(Of P.ScheduleComponentLocation)) Handles Me.ComponentsRemoved
        CancelAllSubmits()
        SetQuantityLockedForScheduleLetter(SelectedLetter, GetEntitySet(Of P.ScheduleComponentLocation)(DDSComponents))
        ReCalculateSumForScheduleLetter(SelectedLetter, GetEntitySet(Of P.ScheduleComponentLocation)(DDSComponents))

        ' For a read-only letter, the letter submit queued by the recalculation is cancelled
        ' again.
        If SelectedLetter IsNot Nothing AndAlso SelectedLetter.IsReadOnly Then
            DDSLetters.CancelSubmit()
        End If

        If SelectedLetter IsNot Nothing AndAlso Not SelectedLetter.IsReadOnly Then
            ' Kua totals are refreshed only for editable letters, and from the components that are
            ' still in the set.
            CalculateKuaTotalHours(SelectedLetter, GetEntitySet(Of P.ScheduleComponentLocation)(DDSComponents))
            CalculateKuaWorkingConsumption(SelectedLetter)
        End If

        RIASaveChanges(DDSLetters)
        RIASaveChanges(DDSComponents)
        RIASaveChanges(DDSWorkingGroupResources)
    End Sub

    ''' <summary>
    ''' result starts as Cancel, so any answer other than OK aborts. On success the state is read
    ''' again with SetIsPublishedToPlanner instead of being set from vPublish.
    ''' </summary>
    Private Sub AskConfirmAndPublishToPlanner(ByVal vProjectID As Integer, ByVal vPublish As Boolean)
        Dim result As MessageBoxResult = MessageBoxResult.Cancel
        ' vPublish selects the question text: the publish question or the cancel-publication
        ' question.
        Dim qMessage As String = IIf(vPublish, "Haluatko varmasti julkaista tiedot Altalin Aikatauluun?", "Haluatko varmasti peruuttaa tietojen julkaisun Altalin Aikatauluun?")
        Navigator.OnShowMessageWithResult(qMessage, ProdStrings.Title, result)

        If result = MessageBoxResult.OK Then
            If StartLoading() Then
                _BApp.DataWS.CreateBudgetConnection.PublishToPlanner(vProjectID, vPublish,
                                                          Sub(voResult As RD.InvokeOperation(Of Boolean))
                                                              If Not voResult.HasError Then

                                                                  SetIsPublishedToPlanner(vProjectID)
                                                              Else
                                                                  '  navigator là poikkeukset error-eventin kautta. eli HandleError(message)
                                                                  HandleError(voResult.Error, ProdStrings.Title)
                                                                  voResult.MarkErrorAsHandled()
                                                              End If
                                                              CompleteLoading()
                                                          End Sub, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the planner data of the whole library. After a
    ''' successful delete the letter list is cleared and reloaded for the same library, so no stale
    ''' letters stay in view.
    ''' </summary>
    Private Sub DeletePlannerInfo(ByVal vProjectLetterLibraryID As Integer)
        Dim result As MessageBoxResult = MessageBoxResult.Cancel
        Navigator.OnShowMessageWithResult(ProdStrings.String80, ProdStrings.Title, result)

        If result = MessageBoxResult.OK Then
            If StartLoading() Then
                _BApp.DataWS.CreateBudgetConnection.DeletePlannerData(vProjectLetterLibraryID,
                                                          Sub(voResult As RD.InvokeOperation)
                                                              If Not voResult.HasError Then
                                                                  ClearLetters()
                                                                  LoadLetters(vProjectLetterLibraryID)

                                                              Else
                                                                  '  navigator là poikkeukset error-eventin kautta. eli HandleError(message)
                                                                  HandleError(voResult.Error, ProdStrings.Title)
                                                                  voResult.MarkErrorAsHandled()
                                                              End If
                                                              CompleteLoading()
                                                          End Sub, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Navigation goes through OnNavigating, so the base class can run its own steps before the
    ''' update view opens.
    ''' </summary>
    Private Sub UpdateProjectLocations(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        OnNavigating(Sub()
                         Navigator.OnShowUpdateProjectLocation(vProjectID, vProjectLetterLibraryID, R.LetterLibraryType.Scheduling)
                     End Sub)
    End Sub

    ''' <summary>
    ''' Unlike the other server calls, CompleteLoading runs before any message is shown, so the busy
    ''' state ends before the dialog appears. A Nothing date shows String6; otherwise the short date
    ''' in the current culture is inserted into String5.
    ''' </summary>
    Private Sub ShowPlannerDate(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        If StartLoading() Then
            _BApp.DataWS.CreateBudgetConnection.GetPlannerDataDate(vProjectID, vProjectLetterLibraryID,
                                                      Sub(voResult As RD.InvokeOperation(Of Nullable(Of Date)))
                                                          CompleteLoading()

                                                          If Not voResult.HasError Then
                                                              If voResult.Value.HasValue Then
                                                                  Dim vDate As String = voResult.Value.Value.ToShortDateString()
                                                                  Navigator.OnShowMessage(String.Format(ProdStrings.String5, vDate), ProdStrings.Title)
                                                              Else
                                                                  Navigator.OnShowMessage(ProdStrings.String6, ProdStrings.Title)

                                                              End If
                                                          Else
                                                              HandleError(voResult.Error, ProdStrings.Title)
                                                              voResult.MarkErrorAsHandled()
                                                          End If
                                                      End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' If CanAdd is False, nothing happens. If no letter is selected, a message is shown. Otherwise
    ''' the Adding event may cancel, the Added event supplies the instance, and the resource is
    ''' selected and filled with defaults. Putting it into the data view and saving are left to
    ''' AddWorkGroupResource.
    ''' </summary>
    Private Sub StartAddingWorkGroupResource(ByVal voCollection As RD.EntitySet(Of P.WorkingGroupResource), ByVal voScheduleLetter As P.ScheduleLetter, ByVal vProjectLetterLibraryID As Integer, ByVal voProject As P.BudgetProjectInfo)
        If voCollection.CanAdd Then
            If voScheduleLetter IsNot Nothing Then
                Dim cancel As Boolean = False
                RaiseEvent WorkingGroupResourceAdding(cancel)

                If Not cancel Then
                    Dim voResource As P.WorkingGroupResource = Nothing
                    RaiseEvent WorkingGroupResourceAdded(voResource)
                    ' The resource is selected before it is filled. The setter's backup therefore
                    ' copies the unfilled resource, and the fill's assignments to Amount and
                    ' ParticipantPercent can pass through
                    ' SelectedWorkingGroupResource_PropertyChanged.
                    SelectedWorkingGroupResource = voResource
                    FillNewWorkGroupResource(voResource, vProjectLetterLibraryID, voScheduleLetter, voProject)
                End If
            Else
                Navigator.OnShowMessage(ProdStrings.String7, ProdStrings.Title)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Needs SelectedLetter and ProjectInfo to be set. Duration comes from the letter, and
    ''' TotalHours is computed before HoursPerUnit, the same order used everywhere in this class.
    ''' The resource then joins the data view, so the letter totals below already include it.
    ''' </summary>
    Public Sub AddWorkGroupResource(ByVal voResource As P.WorkingGroupResource)
        voResource.Duration = SelectedLetter.Duration
        voResource.TotalHours = CalculationFormulas.WorkingGroupResource.CalculateTotalHours2(voResource, ProjectInfo.ShiftHours)
        voResource.HoursPerUnit = CalculationFormulas.WorkingGroupResource.CalculateHoursPerUnit2(voResource, Me.SelectedLetter)
        voResource.ChangeDate = Date.UtcNow

        DDSWorkingGroupResources.DataView.Add(voResource)
        SelectedWorkingGroupResource = voResource

        ' update sums that are on the root letter
        SelectedLetter.TotalHours = CalculationFormulas.ScheduleLetter.CalculateTotalHours(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
        SelectedLetter.WorkingConsumption = CalculationFormulas.ScheduleLetter.CalculateWorkingConsumption(SelectedLetter, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
        ' Resources are saved before letters, matching the delete path.
        RIASaveChanges(DDSWorkingGroupResources)
        RIASaveChanges(DDSLetters)
    End Sub

    ''' <summary>
    ''' The fields are assigned in dependency order. Amount, ParticipantPercent and Duration are set
    ''' before TotalHours and HoursPerUnit are computed from the resource, so the formulas see the
    ''' new values. The letter key links the resource to the letter, and a new Guid is its own key.
    ''' </summary>
    Private Sub FillNewWorkGroupResource(ByVal voResource As P.WorkingGroupResource, ByVal vProjectLetterLibraryID As Integer, ByVal voScheduleLetter As P.ScheduleLetter, ByVal voProject As P.BudgetProjectInfo)

        voResource.ProjectLetterLibraryID = vProjectLetterLibraryID
        voResource.LetterID = voScheduleLetter.LetterID

        ' A new Guid is generated on the client, so the resource has a unique key before it is
        ' ever saved.
        voResource.LetterWorkingGroupID = System.Guid.NewGuid
        voResource.ParticipantPercent = 100R
        voResource.Amount = 1
        voResource.Unit = ProdStrings.String8
        voResource.Duration = voScheduleLetter.Duration
        voResource.TotalHours = CalculationFormulas.WorkingGroupResource.CalculateTotalHours2(voResource, voProject.ShiftHours)
        voResource.HoursPerUnit = CalculationFormulas.WorkingGroupResource.CalculateHoursPerUnit2(voResource, voScheduleLetter)
        voResource.User = UserID
        voResource.ChangeDate = Date.UtcNow
    End Sub

    ''' <summary>
    ''' If CanRemove is False, nothing happens. If nothing is selected, an information message is
    ''' shown. Otherwise the Removing event may cancel and the user must confirm. The removal
    ''' itself, the change of selection and both saves happen only after the OK.
    ''' </summary>
    Private Sub AskConfirmAndDeleteWorkGroupResource(ByVal voResources As IEnumerable(Of Object), ByVal voCollection As RD.EntitySet(Of P.WorkingGroupResource))
        If voCollection.CanRemove Then
            ' Count here is the LINQ extension, which enumerates the selection to count it.
            If voResources IsNot Nothing AndAlso voResources.Count > 0 Then
                Dim cancel As Boolean = False
                RaiseEvent WorkingGroupResourceRemoving(cancel)

                If Not cancel Then
                    Dim result As MessageBoxResult = MessageBoxResult.Cancel
                    Navigator.OnShowMessageWithResult(ProdStrings.String98, ProdStrings.Title, result)

                    If result = MessageBoxResult.OK Then
                        ' ToArray takes a snapshot of the selection, so removing items from the
                        ' data view during the loop cannot change the sequence being iterated.
                        Dim voRes As P.WorkingGroupResource() = voResources.Cast(Of P.WorkingGroupResource).ToArray
                        ' The item to select afterwards is chosen before anything is removed,
                        ' while every selected item is still in the set.
                        Dim voNextOrPrevious As P.WorkingGroupResource = voCollection.GetNextOrPrevious(voRes)

                        For Each voR As P.WorkingGroupResource In voRes
                            DeleteWorkGroupResource(voR, SelectedLetter)
                        Next

                        SelectedWorkingGroupResource = voNextOrPrevious

                        RIASaveChanges(DDSWorkingGroupResources)
                        RIASaveChanges(DDSLetters)
                    End If
                End If
            Else
                ' The same String9 message is shown when the selection is Nothing and when it is
                ' empty.
                _BApp.EServer.Navigator.OnShowMessage(ProdStrings.String9, ProdStrings.Title)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing if either the owning letter or the resource is read-only. After a removal, the
    ''' remaining resources' hours and the letter totals are recomputed from the updated set. The
    ''' caller passes SelectedLetter as the owner.
    ''' </summary>
    Private Sub DeleteWorkGroupResource(ByVal voResource As P.WorkingGroupResource, ByVal voOwner As P.ScheduleLetter)
        If Not voOwner.IsReadOnly AndAlso Not voResource.IsReadOnly Then
            DDSWorkingGroupResources.DataView.Remove(voResource)
            CalculateResourceTotalHoursAndHoursPerUnit(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), voOwner)

            ' update sums that are on the root letter
            UpdateLetterTotalHoursAndWorkingConsumption(voOwner, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))

            RaiseEvent WorkingGroupResourceRemoved(voResource)
        End If
    End Sub

    ''' <summary>
    ''' The resource and component selections are cleared first, so nothing stays selected from the
    ''' previous letter. A new letter loads its cost items and resources; Nothing clears both lists.
    ''' The backup taken last is what the letter handler uses to undo rejected edits.
    ''' </summary>
    Protected Sub MyBase_SelectedLetterChanged(ByVal voNewLetter As P.ScheduleLetter) Handles Me.SelectedLetterChanged
        SelectedWorkingGroupResource = Nothing
        SelectedComponent = Nothing
        SelectedComponents = Nothing

        If voNewLetter IsNot Nothing Then
            LoadCostItems(voNewLetter, ProjectLetterLibraryID, SelectedQuantitySourceType)
            LoadWorkingGroupResources(voNewLetter.LetterID, ProjectLetterLibraryID, ProjectInfo)
        Else
            ClearCostItems()
            ClearWorkingGroupResources()
        End If
        TakeLetterBackUp(voNewLetter)
    End Sub

    ''' <summary>
    ''' Keeps a copy of the resource as it stood after the last change handled in
    ''' SelectedWorkingGroupResource_PropertyChanged.
    ''' </summary>
    Private Sub TakeWorkingGroupResourceBackUp(ByVal voResource As P.WorkingGroupResource)
        _SelectedWorkingGroupResourceBackUp = CopyEntity(voResource)
    End Sub

    ''' <summary>
    ''' Loads by the letter's Code, taking the library ID and the quantity source type from the
    ''' instance properties (LoadedQuantitySourceType) instead of the arguments.
    ''' </summary>
    Protected Overrides Sub LoadCostItems(ByVal voLetter As P.ScheduleLetter, ByVal vProjectLetterLibraryID As Integer, ByVal vSelectedCostItemType As R.LetterQuantitySumLevel)
        LoadCostItems(voLetter.Code, ProjectLetterLibraryID, LoadedQuantitySourceType)
    End Sub

    ''' <summary>
    ''' WithEvents plus the Handles clause means that assigning this field moves the PropertyChanged
    ''' subscription to the newly selected resource.
    ''' </summary>
    Private WithEvents _SelectedWorkingGroupResource As P.WorkingGroupResource

    Private _ScheduleCostHourEstimateChanger As ScheduleCostHourEstimateChanger
    Public Property ScheduleCostHourEstimateChanger As ScheduleCostHourEstimateChanger
        Get
            Return _ScheduleCostHourEstimateChanger
        End Get
        Set(ByVal value As ScheduleCostHourEstimateChanger)
            SetValueAndNotify(_ScheduleCostHourEstimateChanger, value, "ScheduleCostHourEstimateChanger")
        End Set
    End Property

    ''' <summary>
    ''' The lambda passed to SetValueAndNotify copies the new value into
    ''' _SelectedWorkingGroupResourceBackUp whenever the selection is set.
    ''' </summary>
    Public Property SelectedWorkingGroupResource As P.WorkingGroupResource
        Get
            Return _SelectedWorkingGroupResource
        End Get
        Set(ByVal value As P.WorkingGroupResource)
            SetValueAndNotify(_SelectedWorkingGroupResource, value, "SelectedWorkingGroupResource",
                              Sub()
                                  _SelectedWorkingGroupResourceBackUp = CopyEntity(value)
                              End Sub
                              )
        End Set
    End Property

    Private WithEvents _SelectedWorkingGroupResources As IEnumerable(Of Object)
    ''' <summary>
    ''' The multi-selection that DeleteWorkGroupsCommand deletes. The items are cast to
    ''' WorkingGroupResource only at deletion time.
    ''' </summary>
    Public Property SelectedWorkingGroupResources As IEnumerable(Of Object)
        Get
            Return _SelectedWorkingGroupResources
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedWorkingGroupResources, value, "SelectedWorkingGroupResources")
        End Set
    End Property

    Private _IsLocked As Boolean = False
    ''' <summary>
    ''' Notification is raised only when the value actually changes. ProjectLoaded sets it from the
    ''' project's ScheduleLocked flag.
    ''' </summary>
    Public Property IsLocked() As Boolean
        Get
            Return _IsLocked
        End Get
        Set(ByVal value As Boolean)
            If _IsLocked <> value Then
                _IsLocked = value
                NotifyPropertyChanged("IsLocked")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SetKuaWorkingConsumption is applied to every loaded letter, whether or not it is selected.
    ''' </summary>
    Protected Sub InitializeAfterLettersLoaded(ByVal voLetters As IEnumerable(Of P.ScheduleLetter)) Handles Me.LettersLoaded
        'Calculate the sums
        For Each l As P.ScheduleLetter In voLetters
            CalculateKuaWorkingConsumption(l)
        Next
    End Sub

    Protected Overrides Function GetGetCostItemsEntityQuery() As String
        Return "GetScheduleCostItemsQuery"
    End Function


    ''' <summary>
    ''' Any resources already in the set are cleared first. The lambda passed to DDSLoad puts the
    ''' letter ID into query parameter index 1. The result arrives in
    ''' DDSWorkingGroupResources_Loaded.
    ''' </summary>
    Private Sub LoadWorkingGroupResources(ByVal vLetterID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal voProject As P.BudgetProjectInfo)
        ClearWorkingGroupResources()
        DDSLoad(DDSWorkingGroupResources,
                Sub()
                    DirectCast(DDSWorkingGroupResources.QueryParameters(1), Parameter).Value = vLetterID
                End Sub)
    End Sub

    ''' <summary>
    ''' Reloads the resources of the current letter. SelectedLetter must not be Nothing.
    ''' </summary>
    Public Sub LoadWorkingGroupResources()
        LoadWorkingGroupResources(SelectedLetter.LetterID, ProjectLetterLibraryID, ProjectInfo)
    End Sub

    ''' <summary>
    ''' After a successful load, every editable resource's hours are recalculated against the
    ''' selected letter. If the selection became Nothing while loading, the loaded resources are
    ''' discarded. CompleteLoading runs on every path.
    ''' </summary>
    Private Sub DDSWorkingGroupResources_Loaded(ByVal sender As Object, ByVal e As LoadedDataEventArgs)
        If Not e.HasError Then
            If SelectedLetter IsNot Nothing Then
                CalculateResourceTotalHoursAndHoursPerUnit(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), SelectedLetter)
            Else
                ClearWorkingGroupResources()
            End If
        Else
            HandleError(e.Error, ProdStrings.Title)
            e.MarkErrorAsHandled()
        End If
        CompleteLoading()
    End Sub

    ''' <summary>
    ''' The entity set can still be Nothing before the first load, so the check avoids calling Clear
    ''' on it.
    ''' </summary>
    Private Sub ClearWorkingGroupResources()
        If GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources) IsNot Nothing Then
            GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources).Clear()
        End If
    End Sub

    ''' <summary>
    ''' Runs only for editable letters and only while CallPropertyChange is True. Derived values are
    ''' assigned with the flag off so they do not cascade. For planner letters (IsPlannerData),
    ''' edits to Code, Name, Unit or Duration are undone from _SelectedLetterBackUp. Any accepted
    ''' change stamps the user and a UTC time and takes a new backup. Resources are saved only when
    ''' bSubmitToServer is set.
    ''' </summary>
    Private Sub SelectedScheduleLetter_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _SelectedLetter.PropertyChanged
        Dim voChangedLetter As P.ScheduleLetter = DirectCast(sender, Server.Model.ScheduleLetter)
        If Not voChangedLetter.IsReadOnly Then

            Dim bChanged As Boolean = False
            Dim bSubmitToServer As Boolean = False
            If CallPropertyChange Then
                CallPropertyChange = False

                ' Each case compares e.PropertyName with the entity property name, the same
                ' strings as in ScheduleLetterColumnKeyConsts.
                Select Case e.PropertyName
                    Case "Code"
                        If IsPlannerData(voChangedLetter) Then
                            ' The undo assignment runs while the flag is off, so it does not come
                            ' back through this handler.
                            voChangedLetter.Code = _SelectedLetterBackUp.Code
                        Else
                            bChanged = True
                        End If

                    Case "Name"
                        If IsPlannerData(voChangedLetter) Then
                            voChangedLetter.Name = _SelectedLetterBackUp.Name
                        Else
                            bChanged = True
                        End If

                    ' Without planner data, Duration is derived from Quantity and then pushed down
                    ' to the resources. Their hours and the letter totals follow, and then Kua
                    ' consumption. With planner data, only Duration and the planner total hours
                    ' are recomputed, and the scheduled dates are cleared. The new quantity is
                    ' kept on both paths and is always submitted.
                    Case "Quantity" 'alkaa vaikuttaa moneen muuhunkin
                        If IsPlannerData(voChangedLetter) = False Then
                            'update durations
                            voChangedLetter.Duration = CalculationFormulas.ScheduleLetter.CalculateDuration(voChangedLetter)
                            UpdateResourcesDuration(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), voChangedLetter)
                            CalculateResourceTotalHoursAndHoursPerUnit(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), voChangedLetter)

                            ' update sums that are on the root letter
                            UpdateLetterTotalHoursAndWorkingConsumption(voChangedLetter, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
                            voChangedLetter.SetKuaWorkingConsumption(CalculationFormulas.ScheduleLetter.CalculateKuaWorkingConsumption(voChangedLetter))
                        Else
                            voChangedLetter.Duration = CalculationFormulas.ScheduleLetter.CalculateDuration(voChangedLetter)
                            voChangedLetter.TotalHours = CalculationFormulas.ScheduleLetter.CalculateTotalHoursPlanner(voChangedLetter)
                            voChangedLetter.EndDate = Nothing
                            voChangedLetter.StartDate = Nothing
                        End If
                        bChanged = True
                        bSubmitToServer = True

                    ' A unit change is accepted only on non-planner letters whose quantity does
                    ' not come from sum checks; otherwise the old unit is restored. An unsaved
                    ' letter (LetterID 0) keeps the new unit with no further work. A nonzero
                    ' Capacity needs confirmation before it is reset. Declining restores the old
                    ' unit.
                    Case "Unit" 'voiko vaihtua jos on sumeja? no ei koska ei saa valita niitä
                        If IsPlannerData(voChangedLetter) = False AndAlso Not voChangedLetter.QuantityFromSumChecks Then
                            If voChangedLetter.LetterID = 0 Then
                                Exit Select
                            ElseIf voChangedLetter.Capacity <> 0R Then
                                Dim mbResult As MessageBoxResult = MessageBoxResult.Cancel
                                Navigator.OnShowMessageWithResult(ProdStrings.String100, ProdStrings.Title, mbResult)

                                If mbResult = MessageBoxResult.OK Then
                                    OnLetterUnitChanged(voChangedLetter)
                                    ' The flag is turned on before Capacity is zeroed. The
                                    ' resulting Capacity change then runs this handler again,
                                    ' through the Capacity case, which recomputes Duration and the
                                    ' resource figures.
                                    CallPropertyChange = True
                                    voChangedLetter.Capacity = 0.0R
                                    bChanged = True
                                    bSubmitToServer = True
                                Else
                                    voChangedLetter.Unit = _SelectedLetterBackUp.Unit
                                End If
                            Else
                                OnLetterUnitChanged(voChangedLetter)
                                CallPropertyChange = True
                                voChangedLetter.Capacity = 0.0R
                                bChanged = True
                                bSubmitToServer = True
                            End If
                        Else
                            voChangedLetter.Unit = _SelectedLetterBackUp.Unit
                        End If

                    ' Without planner data, Capacity is derived back from the new Duration, and
                    ' the resources and letter totals are updated as for Quantity. Because
                    ' Capacity is assigned with the flag off, its own case does not run. Planner
                    ' letters get the old Duration back.
                    Case "Duration" 'alkaa vaikuttaa moneen muuhunkin
                        If IsPlannerData(voChangedLetter) = False Then
                            ' update Capacity
                            voChangedLetter.Capacity = CalculationFormulas.ScheduleLetter.CalculateCapacity(voChangedLetter)
                            UpdateResourcesDuration(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), voChangedLetter)
                            CalculateResourceTotalHoursAndHoursPerUnit(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), voChangedLetter)

                            ' update sums that are on the root letter
                            UpdateLetterTotalHoursAndWorkingConsumption(voChangedLetter, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
                            voChangedLetter.SetKuaWorkingConsumption(CalculationFormulas.ScheduleLetter.CalculateKuaWorkingConsumption(voChangedLetter))
                            bChanged = True
                            bSubmitToServer = True
                        Else
                            voChangedLetter.Duration = _SelectedLetterBackUp.Duration
                        End If

                    ' Without planner data, Duration is recomputed from the new Capacity, and the
                    ' same resource and total updates as for Duration follow.
                    Case "Capacity"
                        If IsPlannerData(voChangedLetter) = False Then
                            voChangedLetter.Duration = CalculationFormulas.ScheduleLetter.CalculateDuration(voChangedLetter)
                            UpdateResourcesDuration(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), voChangedLetter)
                            CalculateResourceTotalHoursAndHoursPerUnit(GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources), voChangedLetter)

                            ' update sums that are on the root letter
                            UpdateLetterTotalHoursAndWorkingConsumption(voChangedLetter, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
                            bChanged = True
                            bSubmitToServer = True
                        End If

                    ' Pending submits are cancelled and the letter is stamped as changed. No
                    ' resource save is triggered, because bSubmitToServer stays False.
                    Case "Memo"
                        CancelAllSubmits()
                        bChanged = True

                End Select
                ' The flag is reset after every case, including the early Exit Select for unsaved
                ' letters.
                CallPropertyChange = True
            End If

            If bChanged Then
                voChangedLetter.User = UserID
                voChangedLetter.ChangeDate = Date.UtcNow
                TakeLetterBackUp(voChangedLetter)

                If bSubmitToServer Then
                    RIASaveChanges(DDSWorkingGroupResources)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies the letter's Duration to every editable resource; read-only resources keep their
    ''' value.
    ''' </summary>
    Private Sub UpdateResourcesDuration(ByVal voResources As IEnumerable(Of P.WorkingGroupResource), ByVal voLetter As P.ScheduleLetter)
        For Each voResource As P.WorkingGroupResource In voResources
            If Not voResource.IsReadOnly Then
                voResource.Duration = voLetter.Duration
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each editable resource, TotalHours is computed first and HoursPerUnit second, the same
    ''' order used when adding and filling resources.
    ''' </summary>
    Private Sub CalculateResourceTotalHoursAndHoursPerUnit(ByVal voResources As IEnumerable(Of P.WorkingGroupResource), ByVal voLetter As P.ScheduleLetter)
        For Each voResource As P.WorkingGroupResource In voResources
            If Not voResource.IsReadOnly Then
                voResource.TotalHours = CalculationFormulas.WorkingGroupResource.CalculateTotalHours2(voResource, ProjectInfo.ShiftHours)
                voResource.HoursPerUnit = CalculationFormulas.WorkingGroupResource.CalculateHoursPerUnit2(voResource, voLetter)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Written on every selection change and after every handled resource change.
    ''' </summary>
    Dim _SelectedWorkingGroupResourceBackUp As P.WorkingGroupResource
    ''' <summary>
    ''' This handler is skipped entirely when the selected letter is planner data, so no figures
    ''' change and no backup is taken. Only Amount and ParticipantPercent trigger recalculation of
    ''' the resource and the letter totals. Any other change only refreshes the backup.
    ''' </summary>
    Private Sub SelectedWorkingGroupResource_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _SelectedWorkingGroupResource.PropertyChanged
        If Not IsPlannerData(SelectedLetter) Then
            Dim voChangedResource As P.WorkingGroupResource = DirectCast(sender, P.WorkingGroupResource)

            Dim bChanged As Boolean = False
            If CallPropertyChange Then
                CallPropertyChange = False

                Select Case e.PropertyName
                    Case "Amount"
                        voChangedResource.TotalHours = CalculationFormulas.WorkingGroupResource.CalculateTotalHours2(voChangedResource, ProjectInfo.ShiftHours)
                        voChangedResource.HoursPerUnit = CalculationFormulas.WorkingGroupResource.CalculateHoursPerUnit2(voChangedResource, Me.SelectedLetter)
                        UpdateLetterTotalHoursAndWorkingConsumption(Me.SelectedLetter, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
                        bChanged = True

                    Case "ParticipantPercent"
                        voChangedResource.TotalHours = CalculationFormulas.WorkingGroupResource.CalculateTotalHours2(voChangedResource, ProjectInfo.ShiftHours)
                        voChangedResource.HoursPerUnit = CalculationFormulas.WorkingGroupResource.CalculateHoursPerUnit2(voChangedResource, Me.SelectedLetter)
                        UpdateLetterTotalHoursAndWorkingConsumption(Me.SelectedLetter, GetEntitySet(Of P.WorkingGroupResource)(DDSWorkingGroupResources))
                        bChanged = True

                End Select
                CallPropertyChange = True
            End If

            If bChanged Then
                voChangedResource.User = UserID
                voChangedResource.ChangeDate = Date.UtcNow
            End If

            TakeWorkingGroupResourceBackUp(voChangedResource)
        End If
    End Sub

    ''' <summary>
    ''' The totals are written to SelectedLetter, while the working consumption formula reads
    ''' voLetter. TotalHours and WorkingConsumption are not cases in the letter handler, so these
    ''' assignments do not cascade.
    ''' </summary>
    Private Sub UpdateLetterTotalHoursAndWorkingConsumption(ByVal voLetter As P.ScheduleLetter, ByVal voResources As IEnumerable(Of P.WorkingGroupResource))
        SelectedLetter.TotalHours = CalculationFormulas.ScheduleLetter.CalculateTotalHours(voResources)
        SelectedLetter.WorkingConsumption = CalculationFormulas.ScheduleLetter.CalculateWorkingConsumption(voLetter, voResources)
    End Sub

    ''' <summary>
    ''' A separate guard for component events. While it is False, the Sum flip-back in
    ''' ComponentSumChanged does not re-enter the handler.
    ''' </summary>
    Dim prCallPropertyChangeComponent As Boolean = True
    ''' <summary>
    ''' Only changes to Sum are acted on, and only while a letter is selected. Pending submits are
    ''' cancelled before the recalculation so they do not go out half done.
    ''' </summary>
    Private Sub SelectedComponent_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        If prCallPropertyChangeComponent Then
            Dim ClickedCostItem As P.ScheduleComponentLocation = DirectCast(sender, P.ScheduleComponentLocation)

            prCallPropertyChangeComponent = False
            If SelectedLetter IsNot Nothing Then
                Select Case e.PropertyName
                    Case "Sum"
                        CancelAllSubmits()
                        ComponentSumChanged(SelectedLetter, ClickedCostItem)
                End Select
            End If
            prCallPropertyChangeComponent = True
        End If
    End Sub

    ''' <summary>
    ''' Confirmation is needed only for a planner letter whose Quantity still equals PlannerQuantity
    ''' and which has a start or end date. Every other letter goes straight on. When the change goes
    ''' ahead, the lock flags and the quantity are recomputed and all three sources are saved. When
    ''' the user declines, Sum is flipped back and SumChangeCancelled is raised.
    ''' </summary>
    Private Sub ComponentSumChanged(ByVal voScheduleLetter As P.ScheduleLetter, ByVal voComponent As P.ScheduleComponentLocation)
        Dim ok As Boolean = False
        If IsPlannerData(voScheduleLetter) AndAlso voScheduleLetter.Quantity = voScheduleLetter.PlannerQuantity Then

            If voScheduleLetter.EndDate IsNot Nothing OrElse voScheduleLetter.StartDate IsNot Nothing Then
                Dim result As MessageBoxResult = MessageBoxResult.Cancel
                Navigator.OnShowMessageWithResult(ProdStrings.String108, ProdStrings.Title, result)
                ok = (result = MessageBoxResult.OK)
            Else
                ok = True
            End If
        Else
            ok = True
        End If

        If ok Then
            SetQuantityLockedForScheduleLetter(voScheduleLetter, GetEntitySet(Of P.ScheduleComponentLocation)(DDSComponents))
            ReCalculateSumForScheduleLetter(voScheduleLetter, GetEntitySet(Of P.ScheduleComponentLocation)(DDSComponents))
            RIASaveChanges(DDSComponents)
            RIASaveChanges(DDSLetters)
            RIASaveChanges(DDSWorkingGroupResources)
        Else
            ' Inverting puts back the value from before the click. The component guard is off at
            ' this point, so the flip does not start another round.
            voComponent.Sum = Not voComponent.Sum 'laitetaan takasin
            RaiseEvent SumChangeCancelled()
        End If
    End Sub

    ''' <summary>
    ''' QuantityLocked is True whenever the letter has any components, summed or not.
    ''' QuantityFromSumChecks is True if at least one component has Sum checked. An empty list
    ''' clears both. For example, two components with neither checked give True and False.
    ''' </summary>
    Private Sub SetQuantityLockedForScheduleLetter(ByVal voScheduleLetter As P.ScheduleLetter, ByVal voCostItems As IEnumerable(Of P.ScheduleComponentLocation))
        Dim vLocked As Boolean = voCostItems.Count > 0
        Dim vSum As Boolean = voCostItems.FirstOrDefault(Function(voCostItem) voCostItem.Sum) IsNot Nothing
        voScheduleLetter.QuantityLocked = vLocked
        voScheduleLetter.SetQuantityFromSumChecks(vSum)
    End Sub

    ''' <summary>
    ''' Only components with Sum checked count toward the letter's quantity. For example, quantities
    ''' 3 (checked), 2 (unchecked) and 5 (checked) set Quantity to 8. With nothing checked, Quantity
    ''' becomes 0.
    ''' </summary>
    Private Sub ReCalculateSumForScheduleLetter(ByVal voLetter As P.ScheduleLetter, ByVal voCostItems As IEnumerable(Of P.ScheduleComponentLocation))
        ' Because value may have been reduced from sum, reduce it from Letter also
        Dim vSum As Double = voCostItems _
            .Where(Function(voCostItem) voCostItem.Sum).Select(Function(voCostItem) voCostItem.Quantity).Sum()
        voLetter.Quantity = vSum
    End Sub

    ''' <summary>
    ''' Unchecks Sum on every component whose Unit differs from the letter's Unit. Components with a
    ''' matching unit, or with Sum already off, are left alone.
    ''' </summary>
    Private Sub RemoveSumsIfWrongUnit(ByVal voLetter As P.ScheduleLetter, ByVal voCostItems As IEnumerable(Of P.ScheduleComponentLocation))
        Dim sumRemovedCostItems = voCostItems.Where(Function(voCostItem) voCostItem.Unit <> voLetter.Unit AndAlso voCostItem.Sum) _
            .Select(Function(voCostItem) voCostItem)
        For Each voCostItem As P.ScheduleComponentLocation In sumRemovedCostItems
            voCostItem.Sum = False
        Next
    End Sub


    ''' <summary>
    ''' The sum is accumulated as Decimal and converted back to Double. For example, 0.1 and 0.2 add
    ''' up to exactly 0.3 instead of 0.30000000000000004. With no components the result is 0.
    ''' </summary>
    Private Sub CalculateKuaTotalHours(ByVal voScheduleLetter As P.ScheduleLetter, ByVal voCostItems As IEnumerable(Of P.ScheduleComponentLocation))
        voScheduleLetter.KuaTotalHours = Convert.ToDouble(voCostItems.Sum(Function(costitem As P.ScheduleComponentLocation) CDec(costitem.TotalHours)))
    End Sub

    ''' <summary>
    ''' The value is set through the letter's SetKuaWorkingConsumption method, not through a
    ''' property assignment.
    ''' </summary>
    Private Sub CalculateKuaWorkingConsumption(ByVal voScheduleLetter As P.ScheduleLetter)
        voScheduleLetter.SetKuaWorkingConsumption(CalculationFormulas.ScheduleLetter.CalculateKuaWorkingConsumption(voScheduleLetter))
    End Sub

    ''' <summary>
    ''' Clears the change date together with the scheduled start and end dates of a letter.
    ''' </summary>
    Private Sub RemoveDatesFromScheduleLetter(ByVal voLetter As P.ScheduleLetter)
        voLetter.ChangeDate = Nothing
        voLetter.EndDate = Nothing
        voLetter.StartDate = Nothing
    End Sub

    ''' <summary>
    ''' Applies RemoveDatesFromCostItem to each item in turn.
    ''' </summary>
    Private Sub RemoveDatesFromCostItems(ByVal voCostItems As IEnumerable(Of P.ScheduleComponentLocation))
        For Each voCostItem As P.ScheduleComponentLocation In voCostItems
            RemoveDatesFromCostItem(voCostItem)
        Next
    End Sub

    Private Sub RemoveDatesFromCostItem(ByVal voCostItem As P.ScheduleComponentLocation)
        voCostItem.ChangeDate = Nothing
        voCostItem.EndDate = Nothing
        voCostItem.StartDate = Nothing
    End Sub

    ''' <summary>
    ''' A letter counts as planner data when its Locked flag is set. Nothing returns False, so
    ''' callers may pass SelectedLetter without checking it first.
    ''' </summary>
    Public Shared Function IsPlannerData(ByVal voScheduleLetter As P.ScheduleLetter) As Boolean
        Dim vLocked As Boolean = False
        If voScheduleLetter IsNot Nothing Then
            vLocked = voScheduleLetter.Locked
        End If
        Return vLocked
    End Function

    ''' <summary>
    ''' The command properties expose the RelayCommand instances that WireCommands creates once, in
    ''' the constructor.
    ''' </summary>
    Private _PublishToPlannerCommand As RelayCommand
    Public ReadOnly Property PublishToPlannerCommand() As System.Windows.Input.ICommand
        Get
            Return _PublishToPlannerCommand
        End Get
    End Property

    Private _CancelPublishToPlannerCommand As RelayCommand
    Public ReadOnly Property CancelPublishToPlannerCommand() As System.Windows.Input.ICommand
        Get
            Return _CancelPublishToPlannerCommand
        End Get
    End Property

    Private _DeletePlannerInfoCommand As RelayCommand
    Public ReadOnly Property DeletePlannerInfoCommand() As System.Windows.Input.ICommand
        Get
            Return _DeletePlannerInfoCommand
        End Get
    End Property

    Private _UpdateProjectLocationsCommand As RelayCommand
    Public ReadOnly Property UpdateProjectLocationsCommand() As System.Windows.Input.ICommand
        Get
            Return _UpdateProjectLocationsCommand
        End Get
    End Property

    Private _PlannerDateCommand As RelayCommand
    Public ReadOnly Property PlannerDateCommand() As System.Windows.Input.ICommand
        Get
            Return _PlannerDateCommand
        End Get
    End Property

    Private _AddWorkGroupCommand As RelayCommand
    Public ReadOnly Property AddWorkGroupCommand() As System.Windows.Input.ICommand
        Get
            Return _AddWorkGroupCommand
        End Get
    End Property

    Private _DeleteWorkGroupsCommand As RelayCommand
    Public ReadOnly Property DeleteWorkGroupsCommand() As System.Windows.Input.ICommand
        Get
            Return _DeleteWorkGroupsCommand
        End Get
    End Property

    ''' <summary>
    ''' Terminate also runs MyBase.Terminate, so base teardown happens before the base Dispose.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Terminate()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' These overrides supply resource strings for the base class's messages about letters.
    ''' </summary>
    Protected Overrides Function GetNoLettersErrorString() As String
        Return ProdStrings.String26
    End Function

    Protected Overrides Function GetSelectLettersErrorString() As String
        Return ProdStrings.String27
    End Function

    ''' <summary>
    ''' Schedule components have no quantities to clear here, so the override is empty.
    ''' </summary>
    Protected Overrides Sub RemoveQuantitiesFromComponents(ByVal voComponents As IEnumerable(Of Server.Model.ScheduleComponentLocation))
    End Sub

    ''' <summary>
    ''' The resource counterpart is empty too; working group resources are handled separately.
    ''' </summary>
    Protected Overrides Sub RemoveQuantitiesFromResources(ByVal voResources As IEnumerable(Of System.ServiceModel.DomainServices.Client.Entity))
    End Sub

    ''' <summary>
    ''' After the base finishes setting sum checks, the working group resources are saved as well,
    ''' so resource figures changed during that step are submitted too.
    ''' </summary>
    Protected Overrides Sub EndSetSumCheckedComponents()
        MyBase.EndSetSumCheckedComponents()
        RIASaveChanges(DDSWorkingGroupResources)
    End Sub

    Protected Overrides Sub EndSetSumCheckedResources()
        MyBase.EndSetSumCheckedResources()
        RIASaveChanges(DDSWorkingGroupResources)
    End Sub

    Protected Overrides Function GetSelectLetterForCostItemRemovalErrorString() As String
        Return ProdStrings.String69
    End Function

    Protected Overrides Function GetLettersQueryName() As String
        Return "GetScheduleLettersQuery"
    End Function

    ''' <summary>
    ''' Reading DDSWorkingGroupResources here creates the source if it does not exist yet, so the
    ''' list always contains a configured instance.
    ''' </summary>
    Protected Overrides Function GetAllDomainDataSources() As IEnumerable(Of System.Windows.Controls.DomainDataSource)
        Return {DDSComponents, DDSLetters, DDSProjectInfo, DDSResources, DDSWorkingGroupResources}
    End Function

    ''' <summary>
    ''' All schedule letters of the library are loaded through loCtx, not DDSLetters. Each letter's
    ''' TotalHours and Kua consumption are recomputed before the report data is built.
    ''' CompleteLoading runs first, so the busy state ends before the report is requested or the
    ''' error is shown.
    ''' </summary>
    Protected Overrides Sub Print()
        If StartLoading() Then
            Dim loCtx As Server.RIA.BudgetContext = _BApp.DataWS.CreateBudgetConnection

            loCtx.Load(loCtx.GetScheduleLettersQuery(ProjectLetterLibraryID),
                       Sub(voResult As RD.LoadOperation(Of P.ScheduleLetter))
                           CompleteLoading()

                           If Not voResult.HasError Then
                               For Each soLetter As P.ScheduleLetter In voResult.AllEntities
                                   ' This overload computes TotalHours from the letter alone,
                                   ' because the resources of every letter are not loaded here.
                                   soLetter.TotalHours = CalculationFormulas.ScheduleLetter.CalculateTotalHours(soLetter)
                                   CalculateKuaWorkingConsumption(soLetter)
                               Next

                               ' TargetDataSource names link each item source to a data source in
                               ' the report, so they must match the names the report defines.
                               Dim soLetterDataSource As Infragistics.Controls.Reports.DataSource = New Infragistics.Controls.Reports.DataSource() With {.ItemsSource = voResult.AllEntities, .TargetDataSource = "ScheduleLetter"}
                               Dim soProjectInfoDataSource As Infragistics.Controls.Reports.DataSource = New Infragistics.Controls.Reports.DataSource() With {.ItemsSource = {ProjectInfo}, .TargetDataSource = "BudgetProjectInfo"}

                               Dim soReportParameters As New Infragistics.Controls.Reports.ParameterCollection

                               ' The report is addressed by its component resource path, built
                               ' from the report name, and receives both data sources and an empty
                               ' parameter collection.
                               OnPrintRequested(New IGPrintEventArgs(String.Format("/Selranix.QuantityBrowser.AppMain;component/AppUI/Reports/Production/{0}.igr", "rptSchedule"), {soLetterDataSource, soProjectInfoDataSource}, soReportParameters))
                           Else
                               HandleError(voResult.Error, ProdStrings.Title)
                               voResult.MarkErrorAsHandled()
                           End If
                       End Sub, Nothing)
        End If
    End Sub

    Protected Overrides Function GetLetterCode(voLetter As P.ScheduleLetter) As String
        Return voLetter.Code
    End Function

    Protected Overrides Function GetDoesLetterHaveLetterConnectionsError() As String
        Return ProdStrings.String81
    End Function

    Protected Overrides Function GetCantChangeLetterLibraryErrorText() As String
        Return ProdStrings.String92
    End Function


    ''' <summary>
    ''' Marks this view model's letters as belonging to a Scheduling library.
    ''' </summary>
    Public Overrides ReadOnly Property LetterLibraryType As R.LetterLibraryType
        Get
            Return R.LetterLibraryType.Scheduling
        End Get
    End Property

    ''' <summary>
    ''' Only components whose unit matches the selected letter's unit are checked or unchecked; all
    ''' others are left as they are. SelectedLetter must be set.
    ''' </summary>
    Protected Overrides Sub SetSumCheckForComponents(ByVal voComponents As IEnumerable(Of Server.Model.ScheduleComponentLocation), ByVal vCheck As Boolean)
        P.ScheduleComponentLocation.SetSumCheckedForComponents(P.ScheduleComponentLocation.GetComponentsWithSpecificUnit(voComponents, SelectedLetter.Unit), vCheck)
    End Sub

    ''' <summary>
    ''' There are no resource sum checks for schedule letters, so the override is empty.
    ''' </summary>
    Protected Overrides Sub SetSumCheckForResources(ByVal voResources As IEnumerable(Of System.ServiceModel.DomainServices.Client.Entity), ByVal vCheck As Boolean)
    End Sub

    Protected Overrides Function GetConfirmDeleteLettersQuestion() As String
        Return ProdStrings.String95
    End Function

    Protected Overrides Function GetConfirmDeleteLettersQuestionWithConnections() As String
        Return ProdStrings.String119
    End Function

    Private _IsPublishedToPlanner As Boolean
    ''' <summary>
    ''' Set only from the result of the GetPublishedToPlanner query.
    ''' </summary>
    Public Property IsPublishedToPlanner As Boolean
        Get
            Return _IsPublishedToPlanner
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_IsPublishedToPlanner, value, "IsPublishedToPlanner")
        End Set
    End Property

    ''' <summary>
    ''' A cancellation made by an earlier handler is kept. The same planner conditions as in
    ''' ComponentSumChanged apply. The user is asked only when at least one of the selected
    ''' components has Sum checked; declining sets vrCancel so the removal stops.
    ''' </summary>
    Private Sub vmScheduleManagement_CostItemConnectionRemoving(ByRef vrCancel As Boolean) Handles Me.CostItemConnectionRemoving
        If Not vrCancel AndAlso IsPlannerData(SelectedLetter) AndAlso SelectedLetter.Quantity = SelectedLetter.PlannerQuantity Then
            If SelectedLetter.EndDate IsNot Nothing OrElse SelectedLetter.StartDate IsNot Nothing Then
                Dim ok As Boolean = False
                If SelectedComponents.Cast(Of P.ScheduleComponentLocation).Where(Function(costitem) costitem.Sum).Select(Function(costitem) costitem).FirstOrDefault IsNot Nothing Then
                    Dim result As MessageBoxResult = MessageBoxResult.Cancel
                    Navigator.OnShowMessageWithResult(ProdStrings.String108, ProdStrings.Title, result)
                    ok = (result = MessageBoxResult.OK)
                Else
                    ok = True
                End If
                vrCancel = Not ok
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty array rather than Nothing when no letters are selected. The selection is
    ''' cast to ScheduleLetter, so it may hold only schedule letters.
    ''' </summary>
    Public Overrides Function GetSelectedLetterCodes() As String()
        Dim voLetterCodes As String()
        If SelectedLetters IsNot Nothing AndAlso SelectedLetters.Count > 0 Then
            voLetterCodes = SelectedLetters.Cast(Of P.ScheduleLetter)().Select(Function(l As P.ScheduleLetter) l.Code).ToArray()
        Else
            voLetterCodes = New String() {}
        End If
        Return voLetterCodes
    End Function

    ''' <summary>
    ''' The key values equal the WorkingGroupResource property names, including Amount and
    ''' ParticipantPercent, which the resource handler compares against e.PropertyName.
    ''' </summary>
    Friend Class WorkingGroupResourceColumnKeyConsts
        Friend Const Name As String = "Name"
        Friend Const Amount As String = "Amount"
        Friend Const Unit As String = "Unit"
        Friend Const HoursPerUnit As String = "HoursPerUnit"
        Friend Const TotalHours As String = "TotalHours"
        Friend Const ParticipantPercent As String = "ParticipantPercent"
        Friend Const Duration As String = "Duration"
        Friend Const User As String = "User"
    End Class

    ''' <summary>
    ''' The key values equal the ScheduleLetter property names, the same strings as the letter
    ''' handler's cases.
    ''' </summary>
    Friend Class ScheduleLetterColumnKeyConsts
        Friend Const Memo As String = "Memo"
        Friend Const Code As String = "Code"
        Friend Const Name As String = "Name"
        Friend Const Quantity As String = "Quantity"
        Friend Const Unit As String = "Unit"
        Friend Const Capacity As String = "Capacity"
        Friend Const Duration As String = "Duration"
        Friend Const WorkingConsumption As String = "WorkingConsumption"
        Friend Const TotalHours As String = "TotalHours"
        Friend Const KuaWorkingConsumption As String = "KuaWorkingConsumption"
        Friend Const KuaTotalHours As String = "KuaTotalHours"
        Friend Const StartDate As String = "StartDate"
        Friend Const EndDate As String = "EndDate"
    End Class
End Class
