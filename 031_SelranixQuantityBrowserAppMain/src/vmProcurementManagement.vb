' Manages procurement letters for one project letter library, extending the generic management
' base with precursive plan rows, lookup lists, detail levels, planner schedules and printing. The
' selected letter drives the rest: changing it reloads its cost items and its precursive plans,
' and edits to plans or to summed cost items feed back into the letter's totals and quantity
' before the affected data sources are saved. Cost item sets are watched through entity add and
' remove events, so every loaded item reports changes to its Sum flag. Letters load only after
' both procurement types and responsibility titles have arrived, and a shared re-entrancy flag
' keeps the property-change handlers from reacting to values they set themselves.
Imports System.ServiceModel.DomainServices.Client
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA
Imports Talnotec.Silverlight.MVVM
Imports System.Collections.Generic


''' <summary>
''' View model for the procurement letter screen, with component and resource locations as its two
''' kinds of cost item connection.
''' </summary>
Public Class vmProcurementManagement
    Inherits vmManagementBase(Of ProcurementLetter, LetterConnectComponentLocation, LetterConnectResourceLocation)

#Region "Events"

    ''' <summary>
    ''' Raised after the precursive plan data source finishes a load, whether or not that load
    ''' reported an error.
    ''' </summary>
    Public Event PrecursivePlansLoaded As Action

    ''' <summary>
    ''' Raised when the user changes a letter's Unit while its quantity is not locked, before the
    ''' base class reacts through OnLetterUnitChanged.
    ''' </summary>
    Public Event ProcurementLetterUnitChanged(ByVal voLetter As ProcurementLetter)

    ''' <summary>
    ''' Its subscribers supply the new plan instance through the argument: StartAddingPrecursivePlan
    ''' passes a variable holding Nothing and then uses whatever the variable holds afterwards.
    ''' </summary>
    Public Event PrecursivePlanAdded As ReferenceDelegate(Of PrecursivePlanBasic)
    ''' <summary>
    ''' Cancellable: StartAddingPrecursivePlan reads the flag it passed once the event returns, and
    ''' skips the add when the flag is True.
    ''' </summary>
    Public Event PrecursivePlanAdding As CancellableDelegate
    Public Event PrecursivePlanRemoved(voPlan As PrecursivePlanBasic)
    Public Event PrecursivePlanRemoving As CancellableDelegate

    ''' <summary>
    ''' Declared for views that show the difference total; the shown code recalculates
    ''' DifferenceTotalSum without raising this event.
    ''' </summary>
    Public Event DifferenceTotalSumChanged As Action

    Public Event PlannerScheduleReceived As Action

    Public Event DetailLevelChanged As Action

#End Region

    ''' <summary>
    ''' Column keys for the letter grid; four of them also serve as property names in
    ''' SelectedProcurementLetter_PropertyChanged, where they mark derived totals that must not
    ''' stamp the user and change date.
    ''' </summary>
    Friend Class ProcurementLetterColumnKeyConsts
        Friend Const Code As String = "Code"
        Friend Const Name As String = "Name"
        Friend Const Quantity As String = "Quantity"
        Friend Const Unit As String = "Unit"
        Friend Const KuaTotalHours As String = "KuaTotalHours"
        Friend Const KuaTotalSum As String = "KuaTotalSum"
        Friend Const PreliminaryPlanTotalSum As String = "PreliminaryPlanTotalSum"
        Friend Const DifferenceTotalSum As String = "DifferenceTotalSum"
        Friend Const ProcurementType_ID As String = "ProcurementType_ID"
        Friend Const ResponsibilityTitle_ID As String = "ResponsibilityTitle_ID"
        Friend Const Memo As String = "Memo"
        Friend Const StartDate As String = "StartDate"
        Friend Const EndDate As String = "EndDate"
        Friend Const State As String = "State"
    End Class

    ''' <summary>
    ''' Column keys for the precursive plan grid, kept beside the letter keys so views can refer to
    ''' plan columns by name.
    ''' </summary>
    Friend Class PrecursivePlanColumnKeyConsts
        Friend Const Code As String = "Code"
        Friend Const PrecursivePlanDate As String = "PrecursivePlanDate"
        Friend Const Name As String = "Name"
        Friend Const Quantity As String = "Quantity"
        Friend Const Unit As String = "Unit"
        Friend Const Price As String = "Price"
        Friend Const TotalSum As String = "TotalSum"
        Friend Const User As String = "User"
    End Class

    ''' <summary>
    ''' Commands are created before the cost item sets are hooked, so the command properties are
    ''' ready as soon as a view binds to the model.
    ''' </summary>
    Sub New(ByVal voBApp As Bus.QBAppBus(Of QBNavigator))
        MyBase.New(ProdStrings.String43, voBApp)
        WireCommands()

        ' Either set may be Nothing when its data source has not produced an entity set yet; each
        ' is hooked only when present.
        Dim voComponentSet = GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents)
        Dim voResourceSet = GetEntitySet(Of LetterConnectResourceLocation)(DDSResources)

        ' Hooking the set's add and remove events, rather than each entity once, means items
        ' loaded later also get their PropertyChanged handler and lose it when they leave the set.
        If Not voComponentSet Is Nothing Then
            AddHandler voComponentSet.EntityAdded, AddressOf ComponentSet_ComponentAdded
            AddHandler voComponentSet.EntityRemoved, AddressOf ComponentSet_ComponentRemoved
        End If

        If Not voResourceSet Is Nothing Then
            AddHandler voResourceSet.EntityAdded, AddressOf ResourceSet_ResourceAdded
            AddHandler voResourceSet.EntityRemoved, AddressOf ResourceSet_ResourceRemoved
        End If
    End Sub

    ''' <summary>
    ''' Every component entering the set is watched for changes to its Sum flag, which drives the
    ''' letter's quantity and lock state.
    ''' </summary>
    Private Sub ComponentSet_ComponentAdded(ByVal sender As Object, ByVal e As System.ServiceModel.DomainServices.Client.EntityCollectionChangedEventArgs(Of LetterConnectComponentLocation))
        AddHandler e.Entity.PropertyChanged, AddressOf SelectedComponent_PropertyChanged
    End Sub

    ''' <summary>
    ''' Mirrors the add handler so removed components no longer trigger recalculation of the
    ''' selected letter.
    ''' </summary>
    Private Sub ComponentSet_ComponentRemoved(ByVal sender As Object, ByVal e As System.ServiceModel.DomainServices.Client.EntityCollectionChangedEventArgs(Of LetterConnectComponentLocation))
        RemoveHandler e.Entity.PropertyChanged, AddressOf SelectedComponent_PropertyChanged
    End Sub

    Private Sub ResourceSet_ResourceAdded(ByVal sender As Object, ByVal e As System.ServiceModel.DomainServices.Client.EntityCollectionChangedEventArgs(Of LetterConnectResourceLocation))
        AddHandler e.Entity.PropertyChanged, AddressOf SelectedResource_PropertyChanged
    End Sub

    Private Sub ResourceSet_ResourceRemoved(ByVal sender As Object, ByVal e As System.ServiceModel.DomainServices.Client.EntityCollectionChangedEventArgs(Of LetterConnectResourceLocation))
        RemoveHandler e.Entity.PropertyChanged, AddressOf SelectedResource_PropertyChanged
    End Sub

    ''' <summary>
    ''' Tears down in reverse of construction: plan commands first, then the set-level handlers
    ''' hooked in New, then the plan data source, before the base class cleans up its own state.
    ''' </summary>
    Public Overrides Sub Terminate()
        TerminateCommand(AddPrecursivePlanCommand)
        TerminateCommand(DeletePrecursivePlanCommand)

        Dim voComponentSet = GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents)
        Dim voResourceSet = GetEntitySet(Of LetterConnectResourceLocation)(DDSResources)

        If Not voComponentSet Is Nothing Then
            RemoveHandler voComponentSet.EntityAdded, AddressOf ComponentSet_ComponentAdded
            RemoveHandler voComponentSet.EntityRemoved, AddressOf ComponentSet_ComponentRemoved
        End If

        If Not voResourceSet Is Nothing Then
            RemoveHandler voResourceSet.EntityAdded, AddressOf ResourceSet_ResourceAdded
            RemoveHandler voResourceSet.EntityRemoved, AddressOf ResourceSet_ResourceRemoved
        End If

        ' Setting Nothing runs TerminateDDSPrecursivePlans through the property setter, which
        ' detaches the load, loading and submit handlers before the field is cleared.
        DDSPrecursivePlans = Nothing

        MyBase.Terminate()
    End Sub

    ''' <summary>
    ''' Add and delete read the plan entity set at the moment the command runs, so they act on the
    ''' plans of whichever letter is selected then.
    ''' </summary>
    Private Sub WireCommands()
        ' Both plan commands report that they can always execute; the checks on CanAdd, CanRemove,
        ' selection and read-only state happen inside the methods they call.
        Me._AddPrecursivePlanCommand = New RelayCommand(Sub() StartAddingPrecursivePlan(GetEntitySet(Of PrecursivePlanBasic)(DDSPrecursivePlans), SelectedLetter), Function() True)
        Me._DeletePrecursivePlanCommand = New RelayCommand(Sub() AskConfirmAndDeletePrecursivePlan(SelectedPrecursivePlans, GetEntitySet(Of PrecursivePlanBasic)(DDSPrecursivePlans)), Function() True)

        Me._DetailLevelFromComponentsCommand = New RelayCommand(Sub() DetailLevelFromComponents())
        Me._DetailLevelFromResourcesCommand = New RelayCommand(Sub() DetailLevelFromResources())
        Me._GetPlannerScheduleCommand = New RelayCommand(Sub() GetPlannerSchedule())
        ' Project and library IDs are read when the command runs, not when it is wired.
        Me._UpkeepCommand = New RelayCommand(Sub() NavigateToUpkeep(ProjectID, ProjectLetterLibraryID))
    End Sub

#Region "Sums"

    ''' <summary>
    ''' Collapses the detail levels of all selected letters into one value. For example Component,
    ''' Component gives Component; Component, Resource gives Mixed, and the loop stops at the first
    ''' mismatch. With no letters selected, or a Nothing selection, the result stays None.
    ''' </summary>
    Public ReadOnly Property DetailLevelForSelectedLetters As ProcurementLetterDetailLevelEnum
        Get
            DetailLevelForSelectedLetters = ProcurementLetterDetailLevelEnum.None
            If Not SelectedLetters Is Nothing Then
                For Each _letter As ProcurementLetter In SelectedLetters
                    ' While the running value is still None the current letter's level is adopted;
                    ' a letter whose own level is None therefore does not by itself turn the
                    ' result into Mixed.
                    If DetailLevelForSelectedLetters = ProcurementLetterDetailLevelEnum.None Then
                        DetailLevelForSelectedLetters = _letter.DetailLevel
                    ElseIf DetailLevelForSelectedLetters <> _letter.DetailLevel Then
                        DetailLevelForSelectedLetters = ProcurementLetterDetailLevelEnum.Mixed
                        Exit For
                    End If
                Next
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Asks the server for the planner schedule of each selected letter, one request per letter.
    ''' Nothing happens when no letters are selected or when StartLoading refuses to begin a new
    ''' load.
    ''' </summary>
    Private Sub GetPlannerSchedule()
        If (Not SelectedLetters Is Nothing AndAlso SelectedLetters.Count > 0 AndAlso StartLoading()) Then
            Dim voWS As BudgetContext = _BApp.DataWS.CreateBudgetConnection()
            ' Counts outstanding replies so that loading completes once, on the last reply. With
            ' three selected letters the counter goes 3, 2, 1, 0 and CompleteLoading runs on the
            ' third reply, whatever order the replies arrive in.
            Dim vnPendingReplies As Integer = SelectedLetters.Count
            For Each _letter As ProcurementLetter In SelectedLetters
                ' The callback closes over the shared counter and the current letter, so each
                ' reply updates the letter it was requested for.
                voWS.GetLetterPlannerSchedule(Me.ProjectLetterLibraryID, _letter.Code, Sub(result)
                                                                                           vnPendingReplies -= 1
                                                                                           If vnPendingReplies = 0 Then
                                                                                               CompleteLoading()
                                                                                           End If
                                                                                           ' On success both the editable dates and the planner
                                                                                           ' dates receive the same server values, and
                                                                                           ' listeners are told once per letter; on failure
                                                                                           ' that letter keeps its dates and the error is shown
                                                                                           ' and marked handled.
                                                                                           If Not result.HasError Then
                                                                                               _letter.StartDate = result.Value.StartDate
                                                                                               _letter.EndDate = result.Value.EndDate
                                                                                               _letter.PlannerStartDate = result.Value.StartDate
                                                                                               _letter.PlannerEndDate = result.Value.EndDate

                                                                                               RaiseEvent PlannerScheduleReceived()
                                                                                           Else
                                                                                               HandleError(result.Error, ProdStrings.Title)
                                                                                               result.MarkErrorAsHandled()
                                                                                           End If
                                                                                       End Sub, Nothing)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets every selected letter to component detail, saves, then tells listeners that the detail
    ''' level changed.
    ''' </summary>
    Private Sub DetailLevelFromComponents()
        SetDetailLevelForSelectedLetters(ProcurementLetterDetailLevelEnum.Component)
        RaiseEvent DetailLevelChanged()
    End Sub

    Private Sub DetailLevelFromResources()
        SetDetailLevelForSelectedLetters(ProcurementLetterDetailLevelEnum.Resource)
        RaiseEvent DetailLevelChanged()
    End Sub

    ''' <summary>
    ''' A Nothing selection skips both the assignment and the save; an empty selection still reaches
    ''' SaveAllChanges.
    ''' </summary>
    Private Sub SetDetailLevelForSelectedLetters(ByVal level As ProcurementLetterDetailLevelEnum)
        If (Not SelectedLetters Is Nothing) Then
            For Each _letter As ProcurementLetter In SelectedLetters
                _letter.DetailLevel = level
            Next
            ' One save after the loop writes all letters' new levels together instead of one
            ' submit per letter.
            SaveAllChanges()
        End If
    End Sub

    ''' <summary>
    ''' The aggregated detail level depends on the selection, so bindings are told to re-read it
    ''' whenever the selected letters change.
    ''' </summary>
    Protected Overrides Sub OnSelectedLettersChanged()
        NotifyPropertyChanged(NameOf(DetailLevelForSelectedLetters))
    End Sub

    ''' <summary>
    ''' Adding needs an entity set that allows adding and a selected letter; without a letter the
    ''' user gets a message, and without CanAdd nothing happens.
    ''' </summary>
    Private Sub StartAddingPrecursivePlan(ByVal voCollection As EntitySet(Of PrecursivePlanBasic), voProcurementLetter As ProcurementLetter)
        If voCollection.CanAdd Then
            If Not voProcurementLetter Is Nothing Then

                '' Cancellable Event
                Dim vbIsCancelled As Boolean = False
                ' Subscribers can veto the add through the flag, which starts as False.
                RaiseEvent PrecursivePlanAdding(vbIsCancelled)

                If Not vbIsCancelled Then
                    '' Add Request Event
                    Dim voPlan As PrecursivePlanBasic = Nothing
                    RaiseEvent PrecursivePlanAdded(voPlan)
                    ' Selecting before filling means the defaults set in FillNewPrecursivePlan are
                    ' made on the selected plan, whose property-change handler is attached through
                    ' WithEvents.
                    SelectedPrecursivePlan = voPlan
                    FillNewPrecursivePlan(voPlan)
                End If
            Else
                Navigator.OnShowMessage(ProdStrings.String56, ProdStrings.Title)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts a finished plan into the selected letter's plan list: computes its total, adds and
    ''' selects it, recomputes the letter's totals from all plans, then saves.
    ''' </summary>
    Public Sub AddPrecursivePlan(ByVal voPlan As PrecursivePlanBasic)
        ' The total is computed before the plan enters the view, so the recomputed preliminary
        ' plan total below already includes it.
        voPlan.TotalSum = CalculationFormulas.PrecursivePlan.CalculateTotalSum(voPlan)

        DDSPrecursivePlans.DataView.Add(voPlan)
        SelectedPrecursivePlan = voPlan

        ' The preliminary plan total is recomputed over every loaded plan, and the difference is
        ' derived afterwards because it reads the letter's totals.
        SelectedLetter.PreliminaryPlanTotalSum = CalculationFormulas.ProcurementLetter.CalculatePreliminaryPlanTotalSum(DDSPrecursivePlans.Data.Cast(Of PrecursivePlanBasic)())
        SelectedLetter.DifferenceTotalSum = CalculationFormulas.ProcurementLetter.CalculateDifferenceTotalSum(SelectedLetter)


        ' Plans are saved before letters; the letter's new totals depend on the plan just added.
        RIASaveChanges(DDSPrecursivePlans)
        RIASaveChanges(DDSLetters)
    End Sub

    ''' <summary>
    ''' Gives a new plan today's date with the time removed, zeroed amounts, an empty name and the
    ''' current user, and links it to the selected letter.
    ''' </summary>
    Private Sub FillNewPrecursivePlan(ByVal voPlan As PrecursivePlanBasic)

        ' Built from the UTC year, month and day, so the stored date has no time part; a call at
        ' 23:30 UTC on the 4th gives the 4th at midnight.
        Dim vuDate As DateTime = DateTime.UtcNow
        voPlan.PrecursivePlanDate = New DateTime(vuDate.Year, vuDate.Month, vuDate.Day)

        voPlan.Name = String.Empty
        voPlan.Quantity = 0
        voPlan.Price = 0
        voPlan.TotalSum = 0
        voPlan.User = UserID

        ' Requires a selected letter; StartAddingPrecursivePlan only reaches this after checking
        ' that one was passed.
        voPlan.LetterID = SelectedLetter.LetterID
    End Sub


    ''' <summary>
    ''' Deletes the selected plans after a veto check and a confirmation dialog, then moves the
    ''' selection to a neighbouring plan and saves plans and letters.
    ''' </summary>
    Private Sub AskConfirmAndDeletePrecursivePlan(ByVal voPlans As IEnumerable(Of Object), voCollection As EntitySet(Of PrecursivePlanBasic))
        If voCollection.CanRemove Then
            If Not voPlans Is Nothing AndAlso voPlans.Count > 0 Then
                ' Cancellable Event
                Dim vbIsCancelled As Boolean = False
                RaiseEvent PrecursivePlanRemoving(vbIsCancelled)

                If Not vbIsCancelled Then
                    Dim voDialogResult As MessageBoxResult = MessageBoxResult.Cancel
                    ' The result starts as Cancel, so anything other than an explicit OK from the
                    ' dialog leaves the plans untouched.
                    Navigator.OnShowMessageWithResult(ProdStrings.String99, ProdStrings.Title, voDialogResult)
                    If voDialogResult = MessageBoxResult.OK Then
                        ' The selection is copied into an array before removal, so removing plans
                        ' from the view does not change the sequence being looped over.
                        Dim voSelectedPlans As PrecursivePlanBasic() = voPlans.Cast(Of PrecursivePlanBasic).ToArray()
                        ' The neighbouring plan is chosen while the selected plans are still in
                        ' the set, so it can be found relative to them.
                        Dim voPlan As PrecursivePlanBasic = voCollection.GetNextOrPrevious(voSelectedPlans)

                        For Each _plan As PrecursivePlanBasic In voSelectedPlans
                            ' Each plan is checked on its own; read-only plans, or all of them
                            ' when the selected letter is read-only, are skipped without a
                            ' message.
                            DeletePrecursivePlan(_plan, SelectedLetter)
                        Next

                        SelectedPrecursivePlan = voPlan

                        RIASaveChanges(DDSPrecursivePlans)
                        RIASaveChanges(DDSLetters)
                    End If
                End If
            Else
                _BApp.EServer.Navigator.OnShowMessage(ProdStrings.String57, ProdStrings.Title)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes one plan unless it or its letter is read-only, recomputes the letter's totals, and
    ''' raises PrecursivePlanRemoved; saving is left to the caller so several deletions share one
    ''' submit.
    ''' </summary>
    Private Sub DeletePrecursivePlan(ByVal voPlan As PrecursivePlanBasic, voOwner As ProcurementLetter)
        If Not (voOwner.IsReadOnly OrElse voPlan.IsReadOnly) Then
            DDSPrecursivePlans.DataView.Remove(voPlan)

            ' Totals are recomputed after each removal, so after the loop in
            ' AskConfirmAndDeletePrecursivePlan they reflect only the remaining plans.
            SelectedLetter.PreliminaryPlanTotalSum = CalculationFormulas.ProcurementLetter.CalculatePreliminaryPlanTotalSum(DDSPrecursivePlans.Data.Cast(Of PrecursivePlanBasic)())
            SelectedLetter.DifferenceTotalSum = CalculationFormulas.ProcurementLetter.CalculateDifferenceTotalSum(voOwner)

            RaiseEvent PrecursivePlanRemoved(voPlan)

        End If
    End Sub


    ''' <summary>
    ''' WithEvents lets _SelectedPrecursivePlan_PropertyChanged follow whichever plan is assigned
    ''' here, detaching from the previous one automatically.
    ''' </summary>
    Private WithEvents _SelectedPrecursivePlan As PrecursivePlanBasic

    Public Property SelectedPrecursivePlan As PrecursivePlanBasic
        Get
            Return _SelectedPrecursivePlan
        End Get
        Set(value As PrecursivePlanBasic)
            SetValueAndNotify(_SelectedPrecursivePlan, value, NameOf(SelectedPrecursivePlan))
        End Set
    End Property

    ''' <summary>
    ''' Holds the grid's multi-selection as untyped objects; deletion casts the items to plans.
    ''' </summary>
    Private _SelectedPrecursivePlans As IEnumerable(Of Object)

    Public Property SelectedPrecursivePlans As IEnumerable(Of Object)
        Get
            Return _SelectedPrecursivePlans
        End Get
        Set(value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedPrecursivePlans, value, NameOf(SelectedPrecursivePlans))
        End Set
    End Property

    Protected Sub NavigateToUpkeep(vProjectID As Integer, vProjectLetterLibraryID As Integer)
        Navigator.OnShowProcurementUpkeep(vProjectID, vProjectLetterLibraryID)
    End Sub

    ''' <summary>
    ''' Opens the connect view for this library with the procurement library type.
    ''' </summary>
    Protected Overrides Sub NavigateToConnect(vProjectID As Integer, vProjectLetterLibraryID As Integer)
        Navigator.OnShowConnect(vProjectID, vProjectLetterLibraryID, LetterLibraryType.Procurement)
    End Sub

    ''' <summary>
    ''' Stamps a new letter with the current project, library, user and UTC change time, and starts
    ''' it at component detail level.
    ''' </summary>
    Protected Overrides Sub FillNewLetter(voLetter As ProcurementLetter)
        voLetter.ProjectID = ProjectID
        voLetter.ProjectLetterLibraryID = ProjectLetterLibraryID
        voLetter.ChangeDate = DateTime.UtcNow
        voLetter.User = UserID

        voLetter.DetailLevel = ProcurementLetterDetailLevelEnum.Component
    End Sub

    ''' <summary>
    ''' Builds a letter from an existing one: the defaults come first, then code, unit, quantity,
    ''' name and the two lookup IDs are copied.
    ''' </summary>
    Protected Overrides Sub FillNewLetter(voNewLetter As ProcurementLetter, voLetter As ProcurementLetter)
        FillNewLetter(voNewLetter)

        voNewLetter.Code = voLetter.Code
        voNewLetter.Unit = voLetter.Unit
        voNewLetter.Quantity = voLetter.Quantity
        voNewLetter.Name = voLetter.Name
        voNewLetter.ProcurementType_ID = voLetter.ProcurementType_ID
        voNewLetter.ResponsibilityTitle_ID = voLetter.ResponsibilityTitle_ID

        ' The detail level is not copied from the source; the copy starts at component level like
        ' any new letter.
        voNewLetter.DetailLevel = ProcurementLetterDetailLevelEnum.Component
    End Sub

    ''' <summary>
    ''' Procurement letters need no extra setup once added.
    ''' </summary>
    Protected Overrides Sub FillAddedLetter(ByVal voLetter As ProcurementLetter)
    End Sub

    ''' <summary>
    ''' Empty lookup IDs are Guid.Empty, the same value Print treats as having no procurement type
    ''' or responsibility title.
    ''' </summary>
    Protected Overrides Function CreateEmptyLetter(vProjectID As Integer, vProjectLetterLibraryID As Integer) As ProcurementLetter
        Dim voLetter = New ProcurementLetter()

        voLetter.ProjectID = vProjectID
        voLetter.ProjectLetterLibraryID = vProjectLetterLibraryID

        voLetter.ProcurementType_ID = Guid.Empty
        voLetter.ResponsibilityTitle_ID = Guid.Empty

        voLetter.DetailLevel = ProcurementLetterDetailLevelEnum.Component
        Return voLetter
    End Function

    ''' <summary>
    ''' Names of the domain service queries the base class uses to load component and resource cost
    ''' items for procurement.
    ''' </summary>
    Protected Overrides Function GetGetCostItemsEntityQuery() As String
        Return "GetComponentCostItemsQuery"
    End Function

    Protected Overrides Function GetGetResourcesEntityQuery() As String
        Return "GetResourceCostItemsQuery"
    End Function

    Protected Overrides Function GetNoLettersErrorString() As String
        Return ProdStrings.String45
    End Function

    Protected Overrides Function GetSelectLettersErrorString() As String
        Return ProdStrings.String44
    End Function

    ''' <summary>
    ''' Reacts to edits of the selected letter. Content edits stamp the user and change time and
    ''' refresh the backup; Unit edits are reverted while the quantity is locked; derived totals are
    ''' ignored.
    ''' </summary>
    Private Sub SelectedProcurementLetter_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _SelectedLetter.PropertyChanged
        Dim voLetter As ProcurementLetter = sender

        If Not voLetter.IsReadOnly Then
            ' The shared flag is cleared while this handler sets properties itself, so reverting
            ' Unit does not re-enter the handler and treat the revert as a user change.
            If prCallPropertyChange Then
                prCallPropertyChange = False

                Dim vbHasChanged As Boolean = False
                Select Case e.PropertyName
                    Case NameOf(voLetter.Code),
                        NameOf(voLetter.Name),
                        NameOf(voLetter.Quantity)
                        vbHasChanged = True
                    Case NameOf(voLetter.Unit)
                        ' A locked quantity comes from summed cost items, so the unit is put back
                        ' from the backup and the user is told why.
                        If voLetter.QuantityLocked Then
                            voLetter.Unit = _SelectedLetterBackUp.Unit

                            Navigator.OnShowMessage(ProdStrings.String79, ProdStrings.Title)
                            ' The backup is refreshed after the revert so it still matches the
                            ' letter's current values.
                            TakeLetterBackUp(voLetter)

                        Else
                            RaiseEvent ProcurementLetterUnitChanged(voLetter)
                            ' Listeners of ProcurementLetterUnitChanged run before the base
                            ' class's own handling of the unit change.
                            OnLetterUnitChanged(voLetter)

                            vbHasChanged = True
                        End If

                    ' These derived totals are recalculated by code, so they leave vbHasChanged
                    ' False and do not stamp the user or change date.
                    Case ProcurementLetterColumnKeyConsts.KuaTotalHours,
                    ProcurementLetterColumnKeyConsts.KuaTotalSum,
                    ProcurementLetterColumnKeyConsts.PreliminaryPlanTotalSum,
                    ProcurementLetterColumnKeyConsts.DifferenceTotalSum

                    Case NameOf(voLetter.ProcurementType_ID),
                    NameOf(voLetter.ResponsibilityTitle_ID),
                    NameOf(voLetter.Memo)
                        vbHasChanged = True

                End Select
                ' The flag is restored before the stamping below, so the User and ChangeDate
                ' changes do reach this handler; neither matches a case, so nothing further
                ' happens.
                prCallPropertyChange = True

                ' Refreshing the backup after each accepted change gives the Unit revert a
                ' last-good value to return to.
                If vbHasChanged Then
                    'add here the user and update
                    voLetter.User = UserID
                    voLetter.ChangeDate = DateTime.UtcNow

                    TakeLetterBackUp(voLetter)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Only a change to a component's Sum flag matters: pending submits are cancelled, then the
    ''' selected letter's lock and quantity are rebuilt from the whole component set and saved.
    ''' </summary>
    Private Sub SelectedComponent_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case NameOf(LetterConnectComponentLocation.Sum)
                CancelAllSubmits()
                ComponentSumChanged(GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents), SelectedLetter)
        End Select

    End Sub

    Private Sub SelectedResource_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case NameOf(LetterConnectResourceLocation.Sum)
                CancelAllSubmits()
                ResourceSumChanged(GetEntitySet(Of LetterConnectResourceLocation)(DDSResources), SelectedLetter)
        End Select
    End Sub

    ''' <summary>
    ''' For an editable letter, locks its quantity when any component is summed, sets the quantity
    ''' to the summed components' total, and saves components before letters.
    ''' </summary>
    Private Sub ComponentSumChanged(ByVal voComponents As EntitySet(Of LetterConnectComponentLocation), ByVal voProcurementLetter As ProcurementLetter)
        If Not voProcurementLetter.IsReadOnly Then
            SetQuantityLockedForProcurementLetter(voProcurementLetter, HasSumChecks(voComponents))
            ReCalculateSumForProcurementLetter(voProcurementLetter, voComponents)
            RIASaveChanges(DDSComponents)
            RIASaveChanges(DDSLetters)
        End If
    End Sub
    Private Sub ResourceSumChanged(ByVal voResources As EntitySet(Of LetterConnectResourceLocation), ByVal voProcurementLetter As ProcurementLetter)
        If Not voProcurementLetter.IsReadOnly Then
            SetQuantityLockedForProcurementLetter(voProcurementLetter, HasSumChecks(voResources))
            ReCalculateSumForProcurementLetter(voProcurementLetter, voResources)
            RIASaveChanges(DDSResources)
            RIASaveChanges(DDSLetters)
        End If
    End Sub


    ''' <summary>
    ''' True when at least one location in the set has its Sum flag set; an empty set gives False.
    ''' </summary>
    Private Function HasSumChecks(ByVal voResources As EntitySet(Of LetterConnectComponentLocation)) As Boolean
        Return voResources.FirstOrDefault(Function(voCostItem)
                                              Return voCostItem.Sum
                                          End Function) IsNot Nothing

    End Function

    Private Function HasSumChecks(ByVal voResources As EntitySet(Of LetterConnectResourceLocation)) As Boolean
        Return voResources.FirstOrDefault(Function(voCostItem)
                                              Return voCostItem.Sum
                                          End Function) IsNot Nothing

    End Function

    ''' <summary>
    ''' The lock follows the sum checks exactly: any checked item locks the letter's quantity, none
    ''' unlocks it.
    ''' </summary>
    Private Sub SetQuantityLockedForProcurementLetter(ByVal voProcurementLetter As ProcurementLetter, vHasSumChecks As Boolean)
        If vHasSumChecks Then
            voProcurementLetter.QuantityLocked = True
        Else
            voProcurementLetter.QuantityLocked = False
        End If
    End Sub


    ''' <summary>
    ''' The letter quantity becomes the total quantity of summed components only. For example
    ''' quantities 2 checked, 5 unchecked and 3 checked give 5; with no checked items the result is
    ''' 0.
    ''' </summary>
    Private Sub ReCalculateSumForProcurementLetter(ByVal voProcurementLetter As ProcurementLetter, ByVal voComponents As IEnumerable(Of LetterConnectComponentLocation))
        Dim vuSum = voComponents.Where(Function(voCostItem)
                                           Return voCostItem.Sum
                                       End Function).Sum(Function(voCostItem)
                                                             Return voCostItem.Quantity
                                                         End Function)
        voProcurementLetter.Quantity = vuSum

    End Sub


    Private Sub ReCalculateSumForProcurementLetter(ByVal voProcurementLetter As ProcurementLetter, ByVal voResources As IEnumerable(Of LetterConnectResourceLocation))
        Dim vuSum = voResources.Where(Function(voCostItem)
                                          Return voCostItem.Sum
                                      End Function).Sum(Function(voCostItem)
                                                            Return voCostItem.Quantity
                                                        End Function)
        voProcurementLetter.Quantity = vuSum

    End Sub


    ''' <summary>
    ''' Once the project is loaded, both lookup lists and the quantity source are requested; letters
    ''' follow only after both lookups arrive, see LoadLetters.
    ''' </summary>
    Private Sub vmProcurementManagement_ProjectLoaded(sender As Object, e As SBSingleValueEventArgs(Of BudgetProjectInfo)) Handles MyBase.ProjectLoaded
        LoadProcurementTypes()
        LoadResponsibilityTitles()
        LoadQuantitySource(ProjectLetterLibraryID)
    End Sub

    ''' <summary>
    ''' After components are removed, the quantity is rebuilt only when components are the selected
    ''' quantity source; the KUA total and the difference are recalculated in every case, then
    ''' letters, components and plans are saved.
    ''' </summary>
    Protected Sub MyBase_CostItemRemoved(voCostItems As IEnumerable(Of LetterConnectComponentLocation)) Handles MyBase.ComponentsRemoved
        CancelAllSubmits()

        ' With resources as the quantity source, removing components leaves the letter's quantity
        ' and lock state untouched.
        If SelectedQuantitySourceType = LetterQuantitySumLevel.Component Then
            SetQuantityLockedForProcurementLetter(SelectedLetter, HasSumChecks(GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents)))
            ReCalculateSumForProcurementLetter(SelectedLetter, GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents))
        End If
        ' The difference is derived after the KUA total because it reads that freshly computed
        ' value from the letter.
        SelectedLetter.KuaTotalSum = CalculationFormulas.ProcurementLetter.CalculateKuaTotalSum(SelectedLetter, GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents))
        SelectedLetter.DifferenceTotalSum = CalculationFormulas.ProcurementLetter.CalculateDifferenceTotalSum(SelectedLetter)

        RIASaveChanges(DDSLetters)
        RIASaveChanges(DDSComponents)
        RIASaveChanges(DDSPrecursivePlans)
    End Sub

    ''' <summary>
    ''' Resource counterpart of the component removal handler, with the resource set and resource
    ''' quantity source.
    ''' </summary>
    Protected Sub MyBase_CostItemsRemoved(voCostItems As IEnumerable(Of LetterConnectResourceLocation)) Handles MyBase.ResourcesRemoved
        CancelAllSubmits()

        If SelectedQuantitySourceType = LetterQuantitySumLevel.Resource Then
            SetQuantityLockedForProcurementLetter(SelectedLetter, HasSumChecks(GetEntitySet(Of LetterConnectResourceLocation)(DDSResources)))
            ReCalculateSumForProcurementLetter(SelectedLetter, GetEntitySet(Of LetterConnectResourceLocation)(DDSResources))
        End If
        SelectedLetter.KuaTotalSum = CalculationFormulas.ProcurementLetter.CalculateKuaTotalSum(SelectedLetter, GetEntitySet(Of LetterConnectResourceLocation)(DDSResources))
        SelectedLetter.DifferenceTotalSum = CalculationFormulas.ProcurementLetter.CalculateDifferenceTotalSum(SelectedLetter)

        RIASaveChanges(DDSLetters)
        RIASaveChanges(DDSResources)
        RIASaveChanges(DDSPrecursivePlans)
    End Sub

    ''' <summary>
    ''' Clears every plan and cost item selection first, so nothing still points into the previous
    ''' letter's data while the new data loads.
    ''' </summary>
    Protected Sub MyBase_SelectedLetterChanged(voNewLetter As ProcurementLetter) Handles MyBase.SelectedLetterChanged
        SelectedPrecursivePlan = Nothing
        SelectedResource = Nothing
        SelectedResources = Nothing
        SelectedComponent = Nothing
        SelectedComponents = Nothing

        ' A letter loads its cost items by code and its plans by ID; no letter empties both lists.
        If Not voNewLetter Is Nothing Then
            LoadCostItems(voNewLetter, ProjectLetterLibraryID, LoadedQuantitySourceType)
            LoadPrecursivePlans(voNewLetter.LetterID)
        Else
            ClearCostItems()
            ClearPrecursivePlans()
        End If

        ' Runs for Nothing too, so the backup matches the current selection whatever it is.
        TakeLetterBackUp(voNewLetter)
    End Sub

#Region "Precursive Plan Services"

    ''' <summary>
    ''' Precusive Plan fileds Boundary connection with DDS and DomainContext
    ''' </summary>
    Public Property DDSPrecursivePlans As DomainDataSource
        Get
            ' Lazily creates the data source on first read, so any access, even from Terminate,
            ' can create it when the field is empty.
            InitializeDDSPrecursivePlans()
            Return _DDSPrecursivePlans
        End Get
        Set(ByVal value As DomainDataSource)
            ' Handlers are detached from the old source before the field is replaced; a later read
            ' creates a fresh source.
            If value Is Nothing Then
                TerminateDDSPrecursivePlans()
            End If

            SetValueAndNotify(_DDSPrecursivePlans, value, NameOf(DDSPrecursivePlans))
        End Set
    End Property

    ''' <summary>
    ''' Creates the plan source with its own domain context, the plan query and a single LetterID
    ''' parameter, and hooks load, loading and submit handlers.
    ''' </summary>
    Protected Overridable Sub InitializeDDSPrecursivePlans()
        If _DDSPrecursivePlans Is Nothing Then
            DDSPrecursivePlans = New DomainDataSource
            DDSPrecursivePlans.DomainContext = _BApp.DataWS.CreateBudgetConnection()
            DDSPrecursivePlans.QueryName = "GetLetterPrecursivePlanRowsQuery"
            ' LetterID must stay the only and first parameter: LoadPrecursivePlans sets it through
            ' QueryParameters.Item(0) before each load.
            DDSPrecursivePlans.QueryParameters.Add(New System.Windows.Controls.Parameter() With {.ParameterName = "LetterID", .Value = -1})
            AddHandler DDSPrecursivePlans.LoadedData, AddressOf DDSPrecursivePlans_Loaded
            AddHandler DDSPrecursivePlans.LoadingData, AddressOf DDSLoadingData
            AddHandler DDSPrecursivePlans.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If

    End Sub

    ''' <summary>
    ''' Re-entrancy guard shared by the letter and plan property handlers; each clears it while
    ''' making its own property changes and sets it back afterwards.
    ''' </summary>
    Private prCallPropertyChange As Boolean = True


    ''' <summary>
    ''' Detaches the three handlers added in InitializeDDSPrecursivePlans; the source object itself
    ''' is left to the caller.
    ''' </summary>
    Protected Overridable Sub TerminateDDSPrecursivePlans()
        If _DDSPrecursivePlans IsNot Nothing Then
            RemoveHandler DDSPrecursivePlans.LoadedData, AddressOf DDSPrecursivePlans_Loaded
            RemoveHandler DDSPrecursivePlans.LoadingData, AddressOf DDSLoadingData
            RemoveHandler DDSPrecursivePlans.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If

    End Sub

    ''' <summary>
    ''' Loading is completed and listeners notified even after an error, which is shown and marked
    ''' handled, so the busy state does not stay on.
    ''' </summary>
    Private Sub DDSPrecursivePlans_Loaded(ByVal sender As Object, ByVal e As System.Windows.Controls.LoadedDataEventArgs)
        If e.HasError Then
            HandleError(e.Error, ProdStrings.Title)
            e.MarkErrorAsHandled()
        End If

        CompleteLoading()
        RaiseEvent PrecursivePlansLoaded()
    End Sub

    ''' <summary>
    ''' The old plans are cleared before the new query, so the previous letter's rows are not shown
    ''' while the load runs.
    ''' </summary>
    Protected Sub LoadPrecursivePlans(vLetterID As Integer)
        ClearPrecursivePlans()
        ' The lambda sets the letter ID on the first query parameter before DDSLoad starts the
        ' load.
        DDSLoad(DDSPrecursivePlans, Sub() DDSPrecursivePlans.QueryParameters.Item(0).Value = vLetterID)
    End Sub

    ''' <summary>
    ''' Reloads plans for the current selection; requires SelectedLetter to be set.
    ''' </summary>
    Public Sub LoadPrecursivePlans()
        LoadPrecursivePlans(SelectedLetter.LetterID)
    End Sub

    ''' <summary>
    ''' Does nothing when the source has no entity set yet.
    ''' </summary>
    Protected Sub ClearPrecursivePlans()
        If Not GetEntitySet(Of PrecursivePlanBasic)(DDSPrecursivePlans) Is Nothing Then
            GetEntitySet(Of PrecursivePlanBasic)(DDSPrecursivePlans).Clear()
        End If
    End Sub

    ''' <summary>
    ''' Loads the library's responsibility titles, adds a blank first entry, and on the first
    ''' success tries to load letters.
    ''' </summary>
    Public Sub LoadResponsibilityTitles()
        If StartLoading() Then
            Dim voWS As BudgetContext = _BApp.DataWS.CreateBudgetConnection()
            voWS.Load(voWS.GetResponsibilityTitlesQuery(ProjectLetterLibraryID), Sub(result As LoadOperation(Of ResponsibilityTitleBasic))
                                                                                     If Not result.HasError Then
                                                                                         Dim vuTitles = result.AllEntities.Cast(Of ResponsibilityTitleBasic).ToList()

                                                                                         ' The entry with an empty code sits at index 0,
                                                                                         ' giving lists bound to this property a blank choice
                                                                                         ' ahead of the real titles.
                                                                                         vuTitles.Insert(0, New ResponsibilityTitleBasic() With {.Code = String.Empty})

                                                                                         ResponsibilityTitles = vuTitles

                                                                                         ' The flag is set only once, so a later reload of
                                                                                         ' titles replaces the list without reloading
                                                                                         ' letters.
                                                                                         If Not prResponsibilityTitlesLoaded Then
                                                                                             prResponsibilityTitlesLoaded = True
                                                                                             LoadLetters(ProjectLetterLibraryID)
                                                                                         End If
                                                                                     Else
                                                                                         HandleError(result.Error, ProdStrings.Title)
                                                                                         result.MarkErrorAsHandled()
                                                                                     End If
                                                                                     ' Runs on both success and error, ending the load
                                                                                     ' begun by StartLoading.
                                                                                     CompleteLoading()

                                                                                 End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as LoadResponsibilityTitles for procurement types; whichever of the two loads
    ''' finishes last is the one whose LoadLetters call passes the gate.
    ''' </summary>
    Public Sub LoadProcurementTypes()
        If StartLoading() Then
            Dim voWS As BudgetContext = _BApp.DataWS.CreateBudgetConnection()
            voWS.Load(voWS.GetProcurementTypesQuery(ProjectLetterLibraryID), Sub(result As LoadOperation(Of ProcurementTypeBasic))
                                                                                 If Not result.HasError Then
                                                                                     Dim vuTypes = result.AllEntities.Cast(Of ProcurementTypeBasic).ToList()

                                                                                     vuTypes.Insert(0, New ProcurementTypeBasic() With {.Code = String.Empty})

                                                                                     ProcurementTypes = vuTypes

                                                                                     If Not prProcurementTypesLoaded Then
                                                                                         prProcurementTypesLoaded = True
                                                                                         LoadLetters(ProjectLetterLibraryID)
                                                                                     End If
                                                                                 Else
                                                                                     HandleError(result.Error, ProdStrings.Title)
                                                                                     result.MarkErrorAsHandled()
                                                                                 End If

                                                                                 CompleteLoading()
                                                                             End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Both flags must be True before letters load; a failed load leaves its flag False, so that
    ''' path does not load letters.
    ''' </summary>
    Private prProcurementTypesLoaded As Boolean = False
    Private prResponsibilityTitlesLoaded As Boolean = False


    ''' <summary>
    ''' Lookup list with the blank entry first; Print resolves responsibility title text from it.
    ''' </summary>
    Private _ResponsibilityTitles As IEnumerable(Of ResponsibilityTitleBasic)
    Public Property ResponsibilityTitles As IEnumerable(Of ResponsibilityTitleBasic)
        Get
            Return _ResponsibilityTitles
        End Get
        Set(value As IEnumerable(Of ResponsibilityTitleBasic))
            SetValueAndNotify(_ResponsibilityTitles, value, NameOf(ResponsibilityTitles))
        End Set
    End Property

    Private _ProcurementTypes As IEnumerable(Of ProcurementTypeBasic)
    Public Property ProcurementTypes As IEnumerable(Of ProcurementTypeBasic)
        Get
            Return _ProcurementTypes
        End Get
        Set(value As IEnumerable(Of ProcurementTypeBasic))
            SetValueAndNotify(_ProcurementTypes, value, NameOf(ProcurementTypes))
        End Set
    End Property

    ''' <summary>
    ''' Gates the base load so letters, whose lookup IDs Print resolves against these lists, load
    ''' only once both lists are present.
    ''' </summary>
    Protected Overrides Sub LoadLetters(vProjectLetterLibraryID As Integer)
        If prProcurementTypesLoaded AndAlso prResponsibilityTitlesLoaded Then
            MyBase.LoadLetters(vProjectLetterLibraryID)
        End If
    End Sub

#End Region

#Region "Precursive Plan Rows"

    Private _DDSPrecursivePlans As DomainDataSource
    Private _UpkeepCommand As RelayCommand

    ''' <summary>
    ''' Reacts to edits of the selected plan: amount changes recalculate the plan and the letter's
    ''' totals, and content changes stamp the user and change time.
    ''' </summary>
    Private Sub _SelectedPrecursivePlan_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _SelectedPrecursivePlan.PropertyChanged
        Dim voPrecursivePlan As PrecursivePlanBasic = sender
        Dim vbMustSave As Boolean = False

        ' The flag is cleared so setting TotalSum or Price below does not re-enter this handler
        ' and recalculate in a loop.
        If prCallPropertyChange Then
            prCallPropertyChange = False

            Select Case e.PropertyName
                Case NameOf(voPrecursivePlan.PrecursivePlanDate),
                    NameOf(voPrecursivePlan.Name)
                    vbMustSave = True

                Case NameOf(voPrecursivePlan.Quantity)

                    ' Quantity and price feed the plan total; every plan change then recomputes
                    ' the letter's preliminary total over all plans and the difference from it.
                    voPrecursivePlan.TotalSum = CalculationFormulas.PrecursivePlan.CalculateTotalSum(voPrecursivePlan)

                    SelectedLetter.PreliminaryPlanTotalSum = CalculationFormulas.ProcurementLetter.CalculatePreliminaryPlanTotalSum(DDSPrecursivePlans.Data.Cast(Of PrecursivePlanBasic)())
                    SelectedLetter.DifferenceTotalSum = CalculationFormulas.ProcurementLetter.CalculateDifferenceTotalSum(SelectedLetter)

                    vbMustSave = True

                Case NameOf(voPrecursivePlan.Unit)
                    vbMustSave = True


                Case NameOf(voPrecursivePlan.Price)
                    voPrecursivePlan.TotalSum = CalculationFormulas.PrecursivePlan.CalculateTotalSum(voPrecursivePlan)

                    SelectedLetter.PreliminaryPlanTotalSum = CalculationFormulas.ProcurementLetter.CalculatePreliminaryPlanTotalSum(DDSPrecursivePlans.Data.Cast(Of PrecursivePlanBasic)())
                    SelectedLetter.DifferenceTotalSum = CalculationFormulas.ProcurementLetter.CalculateDifferenceTotalSum(SelectedLetter)

                    vbMustSave = True

                ' Editing the total works backwards: the price is recalculated from the new total,
                ' then the letter totals are refreshed as for the other amounts.
                Case NameOf(voPrecursivePlan.TotalSum)
                    voPrecursivePlan.Price = CalculationFormulas.PrecursivePlan.CalculatePrice(voPrecursivePlan)

                    SelectedLetter.PreliminaryPlanTotalSum = CalculationFormulas.ProcurementLetter.CalculatePreliminaryPlanTotalSum(DDSPrecursivePlans.Data.Cast(Of PrecursivePlanBasic)())
                    SelectedLetter.DifferenceTotalSum = CalculationFormulas.ProcurementLetter.CalculateDifferenceTotalSum(SelectedLetter)

                    vbMustSave = True

                ' A User change is listed so it does not count as content; this handler itself
                ' sets User below.
                Case NameOf(voPrecursivePlan.User)


            End Select
            ' Restored before the stamping below, so the User change re-enters the handler,
            ' matches the User case, and stops there.
            prCallPropertyChange = True

        End If

        ' ChangeDate and User are stamped outside the guarded block, after the flag is back on.
        If vbMustSave Then
            'add here the user and update
            voPrecursivePlan.User = UserID
            voPrecursivePlan.ChangeDate = DateTime.UtcNow

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Procurement cost items are looked up by the letter's code.
    ''' </summary>
    Protected Overrides Sub LoadCostItems(voLetter As ProcurementLetter, vProjectLetterLibraryID As Integer, vQuantitySourceType As LetterQuantitySumLevel)
        LoadCostItems(voLetter.Code, vProjectLetterLibraryID, vQuantitySourceType)
    End Sub

    Public ReadOnly Property UpkeepCommand As ICommand
        Get
            Return _UpkeepCommand
        End Get
    End Property

#Region "Add & Delete Recursive Plan Commands"

    Private _AddPrecursivePlanCommand As RelayCommand
    Private _DeletePrecursivePlanCommand As RelayCommand

    Public ReadOnly Property AddPrecursivePlanCommand As ICommand
        Get
            Return _AddPrecursivePlanCommand
        End Get
    End Property

    Public ReadOnly Property DeletePrecursivePlanCommand As ICommand
        Get
            Return _DeletePrecursivePlanCommand
        End Get
    End Property

#End Region

#Region "Sum Mngt"
    Private _DetailLevelFromComponentsCommand As RelayCommand
    Private _DetailLevelFromResourcesCommand As RelayCommand
    Private _GetPlannerScheduleCommand As RelayCommand

    Public ReadOnly Property DetailLevelFromComponentsCommand As ICommand
        Get
            Return _DetailLevelFromComponentsCommand
        End Get
    End Property

    Public ReadOnly Property DetailLevelFromResourcesCommand As ICommand
        Get
            Return _DetailLevelFromResourcesCommand
        End Get
    End Property

    Public ReadOnly Property GetPlannerScheduleCommand As ICommand
        Get
            Return _GetPlannerScheduleCommand
        End Get
    End Property

#End Region

#Region "Fix SumCheck Issues"

    ''' <summary>
    ''' Clearing the Sum flag on each item fires its PropertyChanged, so each item passes through
    ''' the component or resource Sum handler, which recalculates and saves the selected letter.
    ''' </summary>
    Protected Overrides Sub RemoveQuantitiesFromComponents(voComponents As IEnumerable(Of LetterConnectComponentLocation))
        For Each voCostItem As LetterConnectComponentLocation In voComponents
            voCostItem.Sum = False
        Next
    End Sub

    Protected Overrides Sub RemoveQuantitiesFromResources(voResources As IEnumerable(Of LetterConnectResourceLocation))
        For Each voCostItem As LetterConnectResourceLocation In voResources
            voCostItem.Sum = False
        Next
    End Sub

#End Region

    Protected Overrides Function GetSelectLetterForCostItemRemovalErrorString() As String
        Return ProdStrings.String70
    End Function

    Protected Overrides Function GetLettersQueryName() As String
        Return "GetProcurementLettersQuery"
    End Function

    ''' <summary>
    ''' Lists five sources, including the precursive plan source added by this class alongside the
    ''' base class's sources.
    ''' </summary>
    Protected Overrides Function GetAllDomainDataSources() As IEnumerable(Of DomainDataSource)
        Return {DDSComponents, DDSLetters, DDSPrecursivePlans, DDSProjectInfo, DDSResources}
    End Function


    Protected Overrides Function GetLetterCode(voLetter As ProcurementLetter) As String
        Return voLetter.Code
    End Function

    Protected Overrides Function GetDoesLetterHaveLetterConnectionsError() As String
        Return ProdStrings.String82
    End Function

    Protected Overrides Function GetCantChangeLetterLibraryErrorText() As String
        Return ProdStrings.String93
    End Function

#Region "DomainContext"

    Public Overrides ReadOnly Property LetterLibraryType As Server.RIA.LetterLibraryType
        Get
            Return Server.RIA.LetterLibraryType.Procurement
        End Get
    End Property

#End Region

#Region "Update Unit For Cost Item"

    ''' <summary>
    ''' Only components whose unit matches the selected letter's unit get the Sum flag changed.
    ''' </summary>
    Protected Overrides Sub SetSumCheckForComponents(voComponents As IEnumerable(Of LetterConnectComponentLocation), vCheck As Boolean)
        LetterConnectComponentLocation.SetSumCheckedForComponents(LetterConnectComponentLocation.GetComponentsWithSpecificUnit(voComponents, SelectedLetter.Unit), vCheck)
    End Sub

    Protected Overrides Sub SetSumCheckForResources(voResources As IEnumerable(Of LetterConnectResourceLocation), vCheck As Boolean)
        ' Resources must match the letter's unit and also have PricingWithResources set before
        ' their Sum flag changes.
        LetterConnectResourceLocation.SetSumCheckedForResources(LetterConnectResourceLocation.GetResourcesWithSpecificUnit(voResources, SelectedLetter.Unit).Where(Function(resource As LetterConnectResourceLocation) resource.PricingWithResources), vCheck)
    End Sub

#End Region

    Protected Overrides Function GetConfirmDeleteLettersQuestion() As String
        Return ProdStrings.String96
    End Function

    Protected Overrides Function GetConfirmDeleteLettersQuestionWithConnections() As String
        Return ProdStrings.String120
    End Function

    ''' <summary>
    ''' Pairs a display text with a detail level value for selection lists; the enum values are
    ''' stored as Short.
    ''' </summary>
    Public Class DetailLevelWrapper
        Public Property Text As String
        Public Property DetailLevel As Short
    End Class

    ''' <summary>
    ''' A new array on each read offers component and resource levels; None and Mixed are not
    ''' offered.
    ''' </summary>
    Public ReadOnly Property AvailableDetailLevels As IEnumerable(Of DetailLevelWrapper)
        Get
            Return New DetailLevelWrapper() {
                                    New DetailLevelWrapper() With {.DetailLevel = ProcurementLetterDetailLevelEnum.Component, .Text = ProdStrings.String122},
                                    New DetailLevelWrapper() With {.DetailLevel = ProcurementLetterDetailLevelEnum.Resource, .Text = ProdStrings.String123}
                                    }
        End Get
    End Property

    ''' <summary>
    ''' A new array on each read holding the two values 0 and 1.
    ''' </summary>
    Public ReadOnly Property AvailableStates As IEnumerable(Of Short)
        Get
            Return New Short() {0, 1}
        End Get
    End Property

#Region "Mngt"

    ''' <summary>
    ''' get Codes Of Selected Letters
    ''' </summary>
    Public Overrides Function GetSelectedLetterCodes() As String()
        ' Returns an empty array instead of Nothing when no letters are selected, so callers can
        ' loop without a null check.
        Return If(SelectedLetters IsNot Nothing AndAlso SelectedLetters.Count > 0,
                  SelectedLetters.Cast(Of ProcurementLetter)().Select(Function(l As ProcurementLetter) l.Code).ToArray(),
                  New String() {})

    End Function

#End Region

#Region "IG"

    ''' <summary>
    ''' Loads every procurement letter of the library, fills in lookup texts, and requests a report
    ''' with the letters, the project info and a currency parameter.
    ''' </summary>
    Protected Overrides Sub Print()
        If StartLoading() Then
            Dim voWS As BudgetContext = _BApp.DataWS.CreateBudgetConnection()
            voWS.Load(voWS.GetProcurementLettersQuery(ProjectLetterLibraryID),
                      Sub(voResult As LoadOperation(Of ProcurementLetter))
                          ' Loading ends as soon as the reply arrives, before error handling or
                          ' report preparation.
                          CompleteLoading()
                          If Not voResult.HasError Then

                              ' prepare for datasource
                              For Each voLetter As ProcurementLetter In voResult.AllEntities
                                  ' The lookup IDs can be Nothing; both Nothing and Guid.Empty
                                  ' leave the text unset, and an ID missing from the lookup list
                                  ' gives Nothing from FirstOrDefault.
                                  If voLetter.ProcurementType_ID IsNot Nothing AndAlso voLetter.ProcurementType_ID <> Guid.Empty Then
                                      voLetter.ProcurementTypeText = ProcurementTypes.Where(Function(proc) proc.ProcurementTypeID = voLetter.ProcurementType_ID).Select(Function(proc) proc.Code).FirstOrDefault
                                  End If
                                  If voLetter.ResponsibilityTitle_ID IsNot Nothing AndAlso voLetter.ResponsibilityTitle_ID <> Guid.Empty Then
                                      voLetter.ResponsibilityTitleText = ResponsibilityTitles.Where(Function(resp) resp.ResponsibilityTitleID = voLetter.ResponsibilityTitle_ID).Select(Function(resp) resp.Code).FirstOrDefault
                                  End If
                              Next


                              ' Two sources feed the report: all letters under one name and the
                              ' single project info row under another.
                              Dim vsDataSource = New Infragistics.Controls.Reports.DataSource() With {
                                  .ItemsSource = voResult.AllEntities,
                                  .TargetDataSource = "ProcurementLetter"}
                              Dim vsDataSource2 = New Infragistics.Controls.Reports.DataSource() With {
                                  .ItemsSource = {ProjectInfo},
                                  .TargetDataSource = "BudgetProjectInfo"}

                              ' Parameters
                              Dim vsParamList As Infragistics.Controls.Reports.ParameterCollection = New Infragistics.Controls.Reports.ParameterCollection()
                              ' The currency comes from the loaded project info, so printing
                              ' requires ProjectInfo to be set.
                              vsParamList.Add(New Infragistics.Controls.Reports.Parameter() With {.ParameterName = "CURRENCY", .ParameterValue = ProjectInfo.CalculationCurrency})

                              ' The report resource path is built from a fixed report name inside
                              ' the application's report folder.
                              OnPrintRequested(New IGPrintEventArgs(String.Format("/Selranix.QuantityBrowser.AppMain;component/AppUI/Reports/Production/{0}.igr", "rptProcurement"), {vsDataSource, vsDataSource2}, vsParamList))
                          Else
                              HandleError(voResult.Error, ProdStrings.Title)
                              voResult.MarkErrorAsHandled()
                          End If
                      End Sub, Nothing)
        End If
    End Sub


#End Region


End Class
