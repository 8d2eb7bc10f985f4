' Generic view-model base for a screen that pairs a paged list of letters with the cost items
' linked to the selected letter, shown either as components or as resources depending on a
' quantity sum level. Three lazily created DomainDataSource instances hold letters, components and
' resources. Adding and deleting letters, removing cost-item connections and switching the
' quantity source each run through confirmation dialogs and budget-connection calls, and most end
' in RIASaveChanges, whose results come back through the SubmittedChanges and LoadedData handlers.
' Derived classes supply query names, message texts and the per-type fill, sum-check and
' quantity-removal logic through the MustOverride members. Each direct budget-connection call here
' runs only if StartLoading returns True and calls CompleteLoading in its callback.
Imports System.ComponentModel
Imports System.ServiceModel.DomainServices.Client
Imports System.Linq

Imports Selranix.QuantityBrowser
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.RIA
Imports Talnotec.Silverlight.MVVM.Common
Imports Talnotec.Silverlight.MVVM
Imports System.Windows.Input
Imports System.Threading
Imports System.Collections.ObjectModel
Imports Talnotec.Silverlight.Common
Imports System.Threading.Tasks
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Windows
Imports System.Windows.Controls
Imports Talnotec.AppFramework.Silverlight.UI.MainPage

''' <summary>
''' LetterType needs the New constraint because TakeLetterBackUp passes it to CopyEntity, which
''' builds a fresh instance. All three type parameters are entities, so they can be cast from the
''' DomainDataSource views and entity sets this class reads.
''' </summary>
Public MustInherit Class vmManagementBase(Of LetterType As {New, Entity}, ComponentType As Entity, ResourceType As Entity)
    Inherits vmManagementBase

    ''' <summary>
    ''' The cancellable events pass a Boolean that the raiser checks after RaiseEvent returns; a
    ''' handler sets it to True to stop the operation, as AddLetter,
    ''' CheckIfLetterHasConnectionsAndDelete and the cost-item removal methods do.
    ''' </summary>
    Public Event LetterAdding As CancellableDelegate
    ''' <summary>
    ''' AddLetter and the duplicate-ID path in DDSLetters_SubmittedChanges raise this with a Nothing
    ''' variable and then use that same variable as the new letter, so a handler is expected to
    ''' assign the instance through the argument.
    ''' </summary>
    Public Event LetterAdded As ReferenceDelegate(Of LetterType)
    Public Event NewLetterFilled As ReferenceDelegate(Of LetterType)
    Public Event LettersRemoving As CancellableDelegate
    Public Event LettersRemoved As EventHandler(Of LettersRemovedEventArgs(Of LetterType))
    Public Event CostItemConnectionRemoving As CancellableDelegate
    Public Event ComponentConnectionRemoved As Action(Of ComponentType)
    Public Event ResourceConnectionRemoved As Action(Of ResourceType)
    Public Event LettersLoaded As Action(Of IEnumerable(Of LetterType))
    Public Event ComponentRemoved As Action(Of ComponentType)
    Public Event ComponentsRemoved As Action(Of IEnumerable(Of ComponentType))
    Public Event ResourceRemoved As Action(Of ResourceType)
    Public Event ResourcesRemoved As Action(Of IEnumerable(Of ResourceType))
    Public Event SelectedLetterChanged As Action(Of LetterType)
    Public Event ComponentsLoaded As Action(Of IEnumerable(Of ComponentType))
    Public Event CostItemsLoading As CancellableDelegate(Of LetterQuantitySumLevel)
    Public Event ResourcesLoaded As Action(Of IEnumerable(Of ResourceType))
    ''' <summary>
    ''' Raised with event args carrying the current and requested level; the change goes ahead only
    ''' if no handler sets Cancel on those args.
    ''' </summary>
    Public Event QuantitySourceChanging As CancellableChangingDelegate(Of LetterQuantitySumLevel)
    Public Event QuantitySourceChanged As Action(Of Object, LetterQuantitySumLevel)
    Public Event PrintRequested As PrintEventHandler
    Public Event InvalidColumnValueEntered As EventHandler(Of InvalidColumnValueEventArgs)
    Public Event LetterAddedSuccesfully As Action(Of LetterType)
    Public Event LetterUnitChanged As Action(Of LetterType)
    Public Event LoadedQuantityChanged As Action(Of LetterQuantitySumLevel)

    ''' <summary>
    ''' Server error code that IsDublicateIDException compares against DomainException.ErrorCode to
    ''' recognise a rejected letter identifier.
    ''' </summary>
    Protected Const DUPLICATEID_DETAIL_NUMBER As Integer = -100008

    ''' <summary>
    ''' Derived classes provide the query names, user messages and type-specific work for letters,
    ''' components and resources; the logic below calls these hooks and never touches the concrete
    ''' entity types directly.
    ''' </summary>
    Protected MustOverride Sub SetSumCheckForComponents(ByVal voComponents As IEnumerable(Of ComponentType), ByVal vCheck As Boolean)
    Protected MustOverride Sub SetSumCheckForResources(ByVal voResources As IEnumerable(Of ResourceType), ByVal vCheck As Boolean)
    Protected MustOverride Function GetGetCostItemsEntityQuery() As String
    Protected MustOverride Function GetGetResourcesEntityQuery() As String
    Protected MustOverride Function CreateEmptyLetter(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) As LetterType
    Protected MustOverride Function GetSelectLettersErrorString() As String
    Protected MustOverride Function GetSelectLetterForCostItemRemovalErrorString() As String
    Protected MustOverride Function GetNoLettersErrorString() As String
    Protected MustOverride Sub RemoveQuantitiesFromComponents(ByVal voComponents As IEnumerable(Of ComponentType))
    Protected MustOverride Sub RemoveQuantitiesFromResources(ByVal voResources As IEnumerable(Of ResourceType))
    ''' <summary>
    ''' Takes the letter entity itself; the parameterless public LoadCostItems and
    ''' LoadComponentsIF/LoadResourcesIF pass SelectedLetter, so they resolve to this overload and
    ''' not to the Protected overload that takes a letter code.
    ''' </summary>
    Protected MustOverride Sub LoadCostItems(ByVal voLetter As LetterType, ByVal vProjectLetterLibraryID As Integer, ByVal vQuantitySourceType As LetterQuantitySumLevel)
    Protected MustOverride Function GetLettersQueryName() As String
    Protected MustOverride Sub FillNewLetter(ByVal voLetter As LetterType)
    ''' <summary>
    ''' Two-argument form used after a duplicate-ID rejection to move data from the rejected letter
    ''' into a fresh one.
    ''' </summary>
    Protected MustOverride Sub FillNewLetter(ByVal voNewLetter As LetterType, ByVal voLetter As LetterType)
    Protected MustOverride Sub FillAddedLetter(ByVal voLetter As LetterType)
    Protected MustOverride Sub Print()
    Protected MustOverride Function GetLetterCode(ByVal voLetter As LetterType) As String
    Protected MustOverride Function GetDoesLetterHaveLetterConnectionsError() As String
    Protected MustOverride Function GetCantChangeLetterLibraryErrorText() As String
    Protected MustOverride Function GetConfirmDeleteLettersQuestion() As String
    Protected MustOverride Function GetConfirmDeleteLettersQuestionWithConnections() As String

    Protected Sub OnQuantitySourceChanged(ByVal sender As Object, ByVal e As LetterQuantitySumLevel)
        RaiseEvent QuantitySourceChanged(sender, e)
    End Sub

    Protected Sub OnLetterUnitChanged(ByVal voLetter As LetterType)
        RaiseEvent LetterUnitChanged(voLetter)
    End Sub

    ''' <summary>
    ''' Commands are created before the RIAUpdating subscription, so every command property is
    ''' non-Nothing once construction finishes.
    ''' </summary>
    Protected Sub New(ByVal vTitle As String, ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(vTitle, voBApp)
        WireCommands()
        AddHandler RIAUpdating, AddressOf MyBase_RIAUpdating
    End Sub

    ''' <summary>
    ''' While a bulk sum-check runs, any RIAUpdating notification from the base class is cancelled.
    ''' EndSetSumCheckedComponents and EndSetSumCheckedResources clear the flag before their own
    ''' RIASaveChanges calls, and the Finally blocks clear it on failure, so saves resume
    ''' afterwards. A cancel already set by another handler is left as it is.
    ''' </summary>
    Protected Overridable Sub MyBase_RIAUpdating(ByRef vrCancel As Boolean)
        If IsCheckingMultipleCostItemSums AndAlso Not vrCancel Then
            vrCancel = True
        End If
    End Sub

    ''' <summary>
    ''' Teardown order matters: commands are released first, then selections, then the three data
    ''' sources. Setting a DDS property to Nothing runs its Terminate routine, which detaches the
    ''' handlers from the old instance. The base class is terminated last.
    ''' </summary>
    Public Overrides Sub Terminate()
        MyBase.TerminateCommand(AddLetterCommand)
        MyBase.TerminateCommand(ChangeLibraryCommand)
        MyBase.TerminateCommand(DeleteCostItemConnectionsCommand)
        MyBase.TerminateCommand(DeleteLettersCommand)
        MyBase.TerminateCommand(LoadComponentsCommand)
        MyBase.TerminateCommand(LoadResourcesCommand)
        MyBase.TerminateCommand(PrintCommand)
        MyBase.TerminateCommand(QuantityFromComponentsCommand)
        MyBase.TerminateCommand(QuantityFromResourcesCommand)
        MyBase.TerminateCommand(RemoveQuantitiesCommand)

        SelectedLetter = Nothing
        SelectedComponent = Nothing
        SelectedComponents = Nothing
        SelectedLetters = Nothing
        SelectedResource = Nothing
        SelectedResources = Nothing
        ' Reading a DDS property after this point calls its Initialize routine again, which builds
        ' a new source whenever the backing field is Nothing.
        DDSLetters = Nothing
        DDSComponents = Nothing
        DDSResources = Nothing

        MyBase.Terminate()
    End Sub

    ''' <summary>
    ''' Each command delegates to a method of this class, reading the current selection and
    ''' ProjectID/ProjectLetterLibraryID at execution time rather than when the command is built.
    ''' </summary>
    Private Sub WireCommands()
        _DeleteCostItemConnectionsCommand = New RelayCommand(Sub()
                                                                 DeleteCostItemConnection(SelectedLetter)
                                                             End Sub)
        _PrintCommand = New RelayCommand(AddressOf Print)
        _AddLetterCommand = New RelayCommand(Sub()
                                                 AddLetter(GetEntitySet(Of LetterType)(DDSLetters), ProjectID, ProjectLetterLibraryID)
                                             End Sub)
        _DeleteLettersCommand = New RelayCommand(Sub()
                                                     CheckIfLetterHasConnectionsAndDelete(SelectedLetters)
                                                 End Sub)
        _LoadComponentsCommand = New RelayCommand(Sub()
                                                      LoadComponentsIF(SelectedLetter, ProjectLetterLibraryID)
                                                  End Sub)
        _LoadResourcesCommand = New RelayCommand(Sub()
                                                     LoadResourcesIF(SelectedLetter, ProjectLetterLibraryID)
                                                 End Sub)
        _QuantityFromComponentsCommand = New RelayCommand(Sub()
                                                              AskConfirmAndSetQuantitySource(LetterQuantitySumLevel.Detail)
                                                          End Sub)
        _QuantityFromResourcesCommand = New RelayCommand(Sub()
                                                             AskConfirmAndSetQuantitySource(LetterQuantitySumLevel.Resource)
                                                         End Sub)
        _RemoveQuantitiesCommand = New RelayCommand(Sub()
                                                        AskConfirmAndRemoveQuantities(ProjectLetterLibraryID)
                                                    End Sub)
        _ChangeLibraryCommand = New RelayCommand(Sub()
                                                     AskConfirmAndChangeLetterLibrary(ProjectID, ProjectLetterLibraryID)
                                                 End Sub)
        _SetSumCheckedForSelected = New RelayCommand(Sub()
                                                         SetSumCheckForSelectedCostItems(True)
                                                     End Sub)
        _SetSumCheckedForAll = New RelayCommand(Sub()
                                                    SetSumCheckedForAllCostItems(True)
                                                End Sub)
        _SetSumUncheckedForSelected = New RelayCommand(Sub()
                                                           SetSumCheckForSelectedCostItems(False)
                                                       End Sub)
        ' Receives the chosen add-on as the command parameter; a Nothing parameter is ignored by
        ' ExportUsingAddonSync.
        _PublishToOtherCommand = New RelayCommand(Of AddOnInfo)(Sub(a) ExportUsingAddonSync(a))
    End Sub

#Region "Load Letters"

    ''' <summary>
    ''' Once the project is known, the letters for the current ProjectLetterLibraryID and the list
    ''' of add-ons are loaded.
    ''' </summary>
    Private Sub MyBase_ProjectLoaded(ByVal sender As Object, ByVal e As SBSingleValueEventArgs(Of BudgetProjectInfo)) Handles Me.ProjectLoaded
        LoadLetters(ProjectLetterLibraryID)
        LoadAddons()
    End Sub

    ''' <summary>
    ''' Lazy getter: each read calls InitializeDDSLetters, which builds the source only while the
    ''' field is Nothing. The setter detaches handlers before the field is replaced, so passing
    ''' Nothing releases the current source's events.
    ''' </summary>
    Public Property DDSLetters() As DomainDataSource
        Get
            InitializeDDSLetters()
            Return _DDSLetters
        End Get
        Set(ByVal value As DomainDataSource)
            If value Is Nothing Then
                TerminateDDSLetters()
            End If
            SetValueAndNotify(_DDSLetters, value, "DDSLetters")
        End Set
    End Property
    Protected _DDSLetters As DomainDataSource

    ''' <summary>
    ''' The guard on _DDSLetters prevents recursion: the DDSLetters reads below re-enter this method
    ''' through the getter, but by then the field is already set. Paging and submit handlers are
    ''' attached here and removed in TerminateDDSLetters, so the two lists must stay in step.
    ''' </summary>
    Protected Overridable Sub InitializeDDSLetters()
        If _DDSLetters Is Nothing Then
            DDSLetters = New DomainDataSource()
            DDSLetters.DomainContext = _BApp.DataWS.CreateBudgetConnection
            DDSLetters.QueryName = GetLettersQueryName()
            ' The library ID is captured as a query parameter when the source is first created;
            ' later loads reuse that parameter object.
            DDSLetters.QueryParameters.Add(New Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = ProjectLetterLibraryID})
            AddHandler DDSLetters.LoadedData, AddressOf DDSLetters_Loaded
            AddHandler DDSLetters.LoadingData, AddressOf DDSLoadingData
            AddHandler DDSLetters.SubmittedChanges, AddressOf DDSLetters_SubmittedChanges

            AddHandler DDSLetters.DataView.PageChanging, AddressOf DDSLetters_PageChanging
            AddHandler DDSLetters.DataView.PageChanged, AddressOf DDSLetters_PageChanged
            ' The letter list is paged 30 items at a time, which is why page changes reset and
            ' re-pick the selection below.
            DDSLetters.PageSize = 30
        End If
    End Sub

    ''' <summary>
    ''' Handlers are removed through the DDSLetters getter, which returns the existing instance
    ''' because the field is not Nothing here.
    ''' </summary>
    Protected Overridable Sub TerminateDDSLetters()
        If _DDSLetters IsNot Nothing Then
            RemoveHandler DDSLetters.LoadedData, AddressOf DDSLetters_Loaded
            RemoveHandler DDSLetters.LoadingData, AddressOf DDSLoadingData
            RemoveHandler DDSLetters.SubmittedChanges, AddressOf DDSLetters_SubmittedChanges

            RemoveHandler DDSLetters.DataView.PageChanging, AddressOf DDSLetters_PageChanging
            RemoveHandler DDSLetters.DataView.PageChanged, AddressOf DDSLetters_PageChanged
        End If
    End Sub

    ''' <summary>
    ''' The selection from the old page would not be in the new page's view, so it is cleared before
    ''' the page switches.
    ''' </summary>
    Protected Overridable Sub DDSLetters_PageChanging(ByVal sender As Object, ByVal e As PageChangingEventArgs)
        SelectedLetters = Nothing
        SelectedLetter = Nothing
    End Sub

    ''' <summary>
    ''' After a page switch the first letter of the new page becomes current, or Nothing if the page
    ''' is empty.
    ''' </summary>
    Protected Overridable Sub DDSLetters_PageChanged(ByVal sender As Object, ByVal e As EventArgs)
        SelectedLetter = DDSLetters.DataView.Cast(Of LetterType)().FirstOrDefault
    End Sub

    ''' <summary>
    ''' One-shot flag: when set, the next SubmittedChanges on the letters source clears and reloads
    ''' the list, and the flag is reset before the reload starts.
    ''' </summary>
    Protected Property RefreshLettersAfterSubmitting() As Boolean = False
    ''' <summary>
    ''' Handles every letter submit, including those started by AddLetter, DeleteLetters and the
    ''' sum-check saves. A duplicate-ID rejection of an added letter removes it from the view and
    ''' replaces it with a new letter prefilled from the rejected one; a rejected edit marks the ID
    ''' column invalid. Other errors go to HandleError. Marking the error handled keeps the
    ''' DomainDataSource from rethrowing it.
    ''' </summary>
    Protected Overridable Sub DDSLetters_SubmittedChanges(ByVal sender As Object, ByVal e As SubmittedChangesEventArgs)
        CompleteLoading()
        If e.HasError Then
            Dim exception = TryCast(e.Error, DomainException)
            If IsDublicateIDException(exception) Then
                If e.ChangeSet.AddedEntities.Count > 0 Then
                    Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String75, My.Resources.ProdStrings.Title)
                    ' Only the first added entity is treated as the rejected letter, since
                    ' AddLetter submits one new letter at a time.
                    Dim voLetter = CType(e.ChangeSet.AddedEntities(0), LetterType)
                    DDSLetters.DataView.Remove(voLetter)

                    SelectedLetter = Nothing
                    Dim voNewLetter As LetterType = Nothing
                    RaiseEvent LetterAdded(voNewLetter)
                    FillNewLetter(voNewLetter, voLetter)
                    SelectedLetter = voNewLetter

                ElseIf e.ChangeSet.ModifiedEntities.Count > 0 Then
                    ' Lets the view flag the identifying column (LetterIDColumn, "Code" by
                    ' default) on the first modified letter that caused the conflict.
                    RaiseEvent InvalidColumnValueEntered(Me, New InvalidColumnValueEventArgs() With _
                                                         {.ColumnKey = LetterIDColumn, _
                                                          .Obj = e.ChangeSet.ModifiedEntities(0)})
                    Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String76, My.Resources.ProdStrings.Title)
                Else
                    Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String76, My.Resources.ProdStrings.Title)
                End If
            Else
                Me.HandleError(e.Error, My.Resources.ProdStrings.Title)
            End If
            e.MarkErrorAsHandled()
        Else
            If e.ChangeSet.AddedEntities.Count > 0 Then
                RaiseEvent LetterAddedSuccesfully(CType(e.ChangeSet.AddedEntities(0), LetterType))
            End If
        End If
        ' Without a refresh, SelectedLetter is re-announced so bindings pick up the state after
        ' the submit, for example a replacement letter or server-set values.
        If Me.RefreshLettersAfterSubmitting Then
            Me.RefreshLettersAfterSubmitting = False
            Me.ClearLetters()
            Me.SelectedLetter = Nothing
            Me.LoadLetters()
        Else
            NotifyPropertyChanged("SelectedLetter")
        End If
    End Sub

    ''' <summary>
    ''' TryCast yields Nothing for errors that are not a DomainException, so those always return
    ''' False here.
    ''' </summary>
    Protected Overridable Function IsDublicateIDException(ByVal exception As DomainException) As Boolean
        Return exception IsNot Nothing AndAlso exception.ErrorCode = DUPLICATEID_DETAIL_NUMBER
    End Function

    ''' <summary>
    ''' The letter library ID argument is not read; the query parameter set in InitializeDDSLetters
    ''' supplies it. Clearing SelectedLetter before the load lets DDSLetters_Loaded pick the first
    ''' entity of the result.
    ''' </summary>
    Protected Overridable Sub LoadLetters(ByVal vProjectLetterLibraryID As Integer)
        DDSLoad(DDSLetters, Sub()
                                DDSLettersBeforeLoadAction()
                                Me.SelectedLetter = Nothing
                            End Sub)
    End Sub

    ''' <summary>
    ''' Unieke ID voor een Letter naast de clientid.
    ''' </summary>
    ''' <value>Code</value>
    ''' <returns>Naast de ID ook de code</returns>
    Protected Overridable ReadOnly Property LetterIDColumn() As String
        Get
            Return "Code"
        End Get
    End Property

    ''' <summary>
    ''' Detached snapshot of the last letter added through the public AddLetter, built by CopyEntity
    ''' so later edits to the live entity do not change it.
    ''' </summary>
    Protected _SelectedLetterBackUp As LetterType

    Protected Sub TakeLetterBackUp(ByVal voLetter As LetterType)
        _SelectedLetterBackUp = CopyEntity(voLetter)
    End Sub

    ''' <summary>
    ''' A cancelled load only ends the loading state. Otherwise listeners get the whole current
    ''' view, and the first loaded letter is selected only if nothing is selected yet, so a
    ''' selection kept across a reload wins. If the source cannot load afterwards, pending loads and
    ''' submits are cancelled and component edits are rejected. RestoreCurrentInfo runs last so it
    ''' can override the default selection.
    ''' </summary>
    Protected Sub DDSLetters_Loaded(o As Object, e As System.Windows.Controls.LoadedDataEventArgs)
        If (Not e.Cancelled) Then
            If Not e.HasError Then
                Try
                    RaiseEvent LettersLoaded(DDSLetters.DataView.Cast(Of LetterType))
                    ' selecteer de eerste letter in de lijst
                    If e.AllEntities.Count > 0 AndAlso SelectedLetter Is Nothing Then
                        SelectedLetter = CType(e.AllEntities.FirstOrDefault, LetterType)
                    End If

                Catch ex As InvalidOperationException
                    'will occur when user clicks back button while on this page and while the info is loading
                End Try
            Else
                Me.HandleError(e.Error, My.Resources.ProdStrings.Title)
                e.MarkErrorAsHandled()
            End If
            ' Called on both the success and error branches, so each load started with DDSLoad is
            ' matched by exactly one CompleteLoading here.
            CompleteLoading()

            If Not DDSLetters.CanLoad Then
                DDSLetters.CancelLoad()
                DDSLetters.CancelSubmit()
                DDSComponents.RejectChanges()
            End If

            RestoreCurrentInfo()
        Else
            CompleteLoading()
        End If
    End Sub

    ''' <summary>
    ''' Set by UpdateSumLevelAndLoadLetters just before it reloads the letters, and consumed by
    ''' RestoreCurrentInfo after the load finishes.
    ''' </summary>
    Protected Property CurrentInfo() As DDSCurrentInfo

    ''' <summary>
    ''' Returns the letter list to the page and letter that were current before a reload. The saved
    ''' entity is from before ClearLetters, so it is matched by GetLetterCode and not by reference;
    ''' if no letter on the page has that code, the selection becomes Nothing. CurrentInfo is kept
    ''' until the view reports the saved page index, so if MoveToPage causes another load, the next
    ''' DDSLetters_Loaded repeats the lookup.
    ''' </summary>
    Private Sub RestoreCurrentInfo()
        If CurrentInfo IsNot Nothing Then
            DDSLetters.DataView.MoveToPage(CurrentInfo.PageIndex)
            If CurrentInfo.CurrentEntity Is Nothing Then
                Me.SelectedLetter = Nothing
            Else
                ' Na het laden van de nieuwe pagina's moet de currentEntity opgezocht worden in de nieuwe lijst.
                Me.SelectedLetter = (From entity In DDSLetters.DataView.Cast(Of LetterType)()
                                     Where GetLetterCode(CurrentInfo.CurrentEntity) = GetLetterCode(entity)
                                     Select entity).FirstOrDefault()
            End If

            If DDSLetters.DataView.PageIndex = CurrentInfo.PageIndex Then
                CurrentInfo = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Holds the page index and current letter across a clear-and-reload of the letter list; see
    ''' RestoreCurrentInfo.
    ''' </summary>
    Protected Class DDSCurrentInfo
        Public Property PageIndex As Integer
        Public Property CurrentEntity As LetterType

        Public Sub New(ByVal vPageIndex As Integer, ByVal vCurrentEntity As LetterType)
            PageIndex = vPageIndex
            CurrentEntity = vCurrentEntity
        End Sub
    End Class

#End Region

#Region "Load Components"

    ''' <summary>
    ''' Same lazy create-on-read and detach-on-Nothing pattern as DDSLetters, for the component cost
    ''' items of one letter.
    ''' </summary>
    Public Property DDSComponents() As DomainDataSource
        Get
            InitializeDDSComponents()
            Return _DDSComponents
        End Get
        Set(ByVal value As DomainDataSource)
            If value Is Nothing Then
                TerminateDDSComponents()
            End If
            SetValueAndNotify(_DDSComponents, value, "DDSComponents")
        End Set
    End Property
    Private _DDSComponents As DomainDataSource

    ''' <summary>
    ''' The two parameters are added in a fixed order because LoadCostItems updates them by index: 0
    ''' is the library ID and 1 is the letter code, which starts empty until a letter is loaded.
    ''' </summary>
    Protected Overridable Sub InitializeDDSComponents()
        If _DDSComponents Is Nothing Then
            DDSComponents = New DomainDataSource()
            DDSComponents.DomainContext = _BApp.DataWS.CreateBudgetConnection
            DDSComponents.QueryName = GetGetCostItemsEntityQuery()
            DDSComponents.QueryParameters.Add(New Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = ProjectLetterLibraryID})
            DDSComponents.QueryParameters.Add(New Parameter() With {.ParameterName = "LetterCode", .Value = ""})
            AddHandler DDSComponents.LoadedData, AddressOf DDSComponents_Loaded
            AddHandler DDSComponents.LoadingData, AddressOf DDSLoadingData
            AddHandler DDSComponents.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If
    End Sub

    ''' <summary>
    ''' Unlike the letters source, the query parameters are cleared as well, so a source reused
    ''' after this would need its parameters added again.
    ''' </summary>
    Protected Overridable Sub TerminateDDSComponents()
        If _DDSComponents IsNot Nothing Then
            DDSComponents.QueryParameters.Clear()
            RemoveHandler DDSComponents.LoadedData, AddressOf DDSComponents_Loaded
            RemoveHandler DDSComponents.LoadingData, AddressOf DDSLoadingData
            RemoveHandler DDSComponents.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If
    End Sub

    ''' <summary>
    ''' Raises ComponentsLoaded with every loaded entity, not only the current page, and always ends
    ''' the loading state, whether or not the load failed.
    ''' </summary>
    Private Sub DDSComponents_Loaded(o As Object, e As System.Windows.Controls.LoadedDataEventArgs)
        If Not e.HasError Then
            Try
                RaiseEvent ComponentsLoaded(e.AllEntities.Cast(Of ComponentType))
            Catch ex As System.InvalidOperationException
                'will occur when user clicks back button while on this page and while the gui is being updated
            End Try
        Else
            Me.HandleError(e.Error, My.Resources.ProdStrings.Title)
            e.MarkErrorAsHandled()
        End If
        CompleteLoading()
    End Sub

#End Region

#Region "Load Resources"

    ''' <summary>
    ''' Same lazy pattern as DDSComponents, for the resource cost items of one letter.
    ''' </summary>
    Public Property DDSResources() As DomainDataSource
        Get
            InitializeDDSResources()
            Return _DDSResources
        End Get
        Set(ByVal value As DomainDataSource)
            If value Is Nothing Then
                TerminateDDSResources()
            End If
            SetValueAndNotify(_DDSResources, value, "DDSResources")
        End Set
    End Property
    Private _DDSResources As DomainDataSource

    ''' <summary>
    ''' Parameter order must match the index-based updates in LoadCostItems: 0 is the library ID, 1
    ''' is the letter code.
    ''' </summary>
    Protected Overridable Sub InitializeDDSResources()
        If _DDSResources Is Nothing Then
            DDSResources = New DomainDataSource()
            DDSResources.DomainContext = _BApp.DataWS.CreateBudgetConnection
            DDSResources.QueryName = GetGetResourcesEntityQuery()
            DDSResources.QueryParameters.Add(New Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = ProjectLetterLibraryID})
            DDSResources.QueryParameters.Add(New Parameter() With {.ParameterName = "LetterCode", .Value = ""})
            AddHandler DDSResources.LoadedData, AddressOf DDSResources_Loaded
            AddHandler DDSResources.LoadingData, AddressOf DDSLoadingData
            AddHandler DDSResources.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If
    End Sub

    Protected Overridable Sub TerminateDDSResources()
        If _DDSResources IsNot Nothing Then
            DDSResources.QueryParameters.Clear()
            RemoveHandler DDSResources.LoadedData, AddressOf DDSResources_Loaded
            RemoveHandler DDSResources.LoadingData, AddressOf DDSLoadingData
            RemoveHandler DDSResources.SubmittedChanges, AddressOf DDSSubmitChangesCallback
        End If
    End Sub

    ''' <summary>
    ''' Mirrors DDSComponents_Loaded for resources; errors are shown and marked handled so the data
    ''' source does not rethrow them.
    ''' </summary>
    Private Sub DDSResources_Loaded(o As Object, e As System.Windows.Controls.LoadedDataEventArgs)
        If Not e.HasError Then
            Try
                RaiseEvent ResourcesLoaded(e.AllEntities.Cast(Of ResourceType))
            Catch ex As System.InvalidOperationException
                'will occur when user clicks back button while on this page and while the gui is being updated
            End Try
        Else
            Me.HandleError(e.Error, My.Resources.ProdStrings.Title)
            e.MarkErrorAsHandled()
        End If
        CompleteLoading()
    End Sub

#End Region

#Region "Add & Remove Letters"

    ''' <summary>
    ''' Shared state for the asynchronous delete flows: the number of letters in the batch, how many
    ''' server answers have arrived, whether all deletions may still proceed and whether any letter
    ''' has connections. Each flow resets them at its start, and the callbacks update them under
    ''' SyncLock Me.
    ''' </summary>
    Private prDeleteLettersCount As Integer = 0
    Private prCheckedDeleteLettersCount As Integer = 0
    Private prDeletedAll As Boolean = False
    Private prHasConnections As Boolean = False

    Public Sub LoadLetters()
        LoadLetters(ProjectLetterLibraryID)
    End Sub

    ''' <summary>
    ''' Clearing can throw while the source is busy loading or submitting; any exception is
    ''' swallowed so callers can go straight on to a reload.
    ''' </summary>
    Protected Sub ClearLetters()
        If Me.DDSLetters IsNot Nothing Then
            Try
                DDSLetters.Clear()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Allowed only while the loaded cost-item type matches the selected quantity source. The
    ''' loaded type decides whether components or resources are unlinked, and it always acts on
    ''' SelectedLetter with the matching multi-selection and view.
    ''' </summary>
    Protected Sub DeleteCostItemConnection(ByVal voLetter As LetterType)
        If Me.CanDeleteCostItemConnection Then
            If voLetter IsNot Nothing Then
                Select Case LoadedQuantitySourceType
                    Case LetterQuantitySumLevel.Detail
                        DeleteCostItemConnectionComponents(SelectedLetter, SelectedComponents, Me.DDSComponents.DataView)
                    Case LetterQuantitySumLevel.Resource
                        DeleteCostItemConnectionResources(SelectedLetter, SelectedResources, Me.DDSResources.DataView)
                End Select
            Else
                Me.Navigator.OnShowMessage(GetSelectLetterForCostItemRemovalErrorString(), My.Resources.ProdStrings.Title)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every selected item must still be in the view, otherwise a message is shown and nothing is
    ''' removed; an empty selection passes this check. After the user confirms and no handler
    ''' cancels, removal runs on a Task. The SynchronizationContext is captured first, on the
    ''' calling thread, so the task can hand the view updates back to it.
    ''' </summary>
    Protected Sub DeleteCostItemConnectionComponents(ByVal voLetter As LetterType, ByVal voComponents As IEnumerable(Of Object), ByVal voComponentSet As DomainDataSourceView)
        If voComponents IsNot Nothing AndAlso voComponentSet IsNot Nothing Then
            Dim canDelete As Boolean = True
            For Each item In voComponents
                canDelete = voComponentSet.Contains(item)
                If Not canDelete Then
                    Exit For
                End If
            Next
            If canDelete Then
                Dim _result As MessageBoxResult = MessageBoxResult.Cancel
                Me.Navigator.OnShowMessageWithResult(My.Resources.ProdStrings.String107, My.Resources.ProdStrings.Title, _result)
                If _result = MessageBoxResult.OK Then
                    Dim cancel As Boolean = False
                    RaiseEvent CostItemConnectionRemoving(cancel)
                    If Not cancel Then
                        Dim sc = SynchronizationContext.Current
                        ' The selection is copied to an array so that removing items from the view
                        ' cannot change the sequence being enumerated.
                        Dim vComponentList = voComponents.Cast(Of ComponentType).ToArray

                        ' The neighbour to select afterwards is found before anything is removed,
                        ' while the removed items are still in the set.
                        Dim voLetterCopy As ComponentType = GetNextOrPrevious(voComponentSet.Cast(Of ComponentType), vComponentList)

                        Dim deleteLettersInNewThread As Action = Sub()
                                                                     Dim canContinue As Boolean = False

                                                                     ' Send blocks until StartLoading has run on the
                                                                     ' captured context, so canContinue is set before it
                                                                     ' is tested.
                                                                     sc.Send(Sub(o)
                                                                                 canContinue = Me.StartLoading
                                                                             End Sub, Nothing)
                                                                     If canContinue Then
                                                                         For Each v In vComponentList
                                                                             ' Each item goes in as the state argument, so the
                                                                             ' removal lambda does not capture the loop variable;
                                                                             ' the per-item events that follow are raised on the
                                                                             ' task's thread, not the captured one.
                                                                             sc.Send(Sub(o)
                                                                                         voComponentSet.Remove(o)
                                                                                     End Sub, v)
                                                                             RaiseEvent ComponentConnectionRemoved(v)
                                                                             RaiseEvent ComponentRemoved(v)
                                                                         Next
                                                                         ' Post queues the final step without waiting:
                                                                         ' listeners get the whole batch, the neighbour is
                                                                         ' selected, and the components are saved before the
                                                                         ' letters.
                                                                         sc.Post(Sub(o)
                                                                                     RaiseEvent ComponentsRemoved(vComponentList)
                                                                                     SelectedComponent = voLetterCopy
                                                                                     RIASaveChanges(DDSComponents)
                                                                                     RIASaveChanges(DDSLetters)
                                                                                     CompleteLoading()
                                                                                 End Sub, Nothing)
                                                                     End If


                                                                 End Sub
                        Dim tsk As New Task(deleteLettersInNewThread)
                        tsk.Start()
                    End If
                End If
            Else
                Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String68, My.Resources.ProdStrings.Title)
            End If
        Else
            Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String68, My.Resources.ProdStrings.Title)
        End If
    End Sub

    ''' <summary>
    ''' Resource counterpart of DeleteCostItemConnectionComponents with the same checks, threading
    ''' and save order; the final save covers DDSResources and then DDSLetters.
    ''' </summary>
    Protected Sub DeleteCostItemConnectionResources(ByVal voLetter As LetterType, ByVal voResources As IEnumerable(Of Object), ByVal voResourceSet As DomainDataSourceView)
        If voResources IsNot Nothing AndAlso voResourceSet IsNot Nothing Then
            Dim canDelete As Boolean = True
            For Each item In voResources
                canDelete = voResourceSet.Contains(item)
                If Not canDelete Then
                    Exit For
                End If
            Next
            If canDelete Then
                Dim _result As MessageBoxResult = MessageBoxResult.Cancel
                Me.Navigator.OnShowMessageWithResult(My.Resources.ProdStrings.String107, My.Resources.ProdStrings.Title, _result)
                If _result = MessageBoxResult.OK Then
                    Dim cancel As Boolean = False
                    RaiseEvent CostItemConnectionRemoving(cancel)
                    If Not cancel Then
                        Dim sc = SynchronizationContext.Current
                        Dim vResourceList = voResources.Cast(Of ResourceType).ToArray

                        Dim voLetterCopy As ResourceType = GetNextOrPrevious(voResourceSet.Cast(Of ResourceType), vResourceList)

                        Dim deleteLettersInNewThread As Action = Sub()
                                                                     Dim canContinue As Boolean = False

                                                                     sc.Send(Sub(o)
                                                                                 canContinue = Me.StartLoading
                                                                             End Sub, Nothing)
                                                                     If canContinue Then
                                                                         For Each v In vResourceList
                                                                             sc.Send(Sub(o)
                                                                                         voResourceSet.Remove(o)
                                                                                     End Sub, v)
                                                                             RaiseEvent ResourceConnectionRemoved(v)
                                                                             RaiseEvent ResourceRemoved(v)
                                                                         Next
                                                                         sc.Post(Sub(o)
                                                                                     RaiseEvent ResourcesRemoved(vResourceList)
                                                                                     SelectedResource = voLetterCopy
                                                                                     RIASaveChanges(DDSResources)
                                                                                     RIASaveChanges(DDSLetters)
                                                                                     CompleteLoading()
                                                                                 End Sub, Nothing)
                                                                     End If


                                                                 End Sub
                        Dim tsk As New Task(deleteLettersInNewThread)
                        tsk.Start()
                    End If
                End If
            Else
                Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String68, My.Resources.ProdStrings.Title)
            End If
        Else
            Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String68, My.Resources.ProdStrings.Title)
        End If
    End Sub

    ''' <summary>
    ''' Prepares a new letter but does not save it: CanAdd and the LetterAdding event can stop it, a
    ''' LetterAdded handler must supply the instance, and cost items are cleared because a new
    ''' letter has none yet. If no handler supplies a letter, nothing more happens. The letter is
    ''' filled, announced and selected; it reaches the server through the public AddLetter overload.
    ''' </summary>
    Protected Sub AddLetter(ByVal voCollection As EntitySet(Of LetterType), ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        If Not voCollection.CanAdd Then
            Exit Sub
        End If

        Dim cancel As Boolean = False
        RaiseEvent LetterAdding(cancel)

        If cancel = True Then
            Exit Sub
        End If

        Dim voLetter As LetterType
        voLetter = Nothing

        SelectedLetter = Nothing
        RaiseEvent LetterAdded(voLetter)

        ClearCostItems()

        If Not voLetter Is Nothing Then

            FillNewLetter(voLetter)
            RaiseEvent NewLetterFilled(voLetter)

            SelectedLetter = voLetter

        End If

    End Sub

    ''' <summary>
    ''' Completes an add: FillAddedLetter runs first, and the letter is put into the view only if it
    ''' is not there already, so calling this for a letter already shown does not add it twice. A
    ''' backup copy is taken before submitting; a duplicate-ID rejection is handled in
    ''' DDSLetters_SubmittedChanges.
    ''' </summary>
    Public Sub AddLetter(ByVal voLetter As LetterType)
        FillAddedLetter(voLetter)
        If Not DDSLetters.DataView.Contains(voLetter) Then
            DDSLetters.DataView.Add(voLetter)
        End If

        SelectedLetter = voLetter
        TakeLetterBackUp(voLetter)

        RIASaveChanges(DDSLetters)

    End Sub

    ''' <summary>
    ''' The wording depends on whether any letter in the batch has connections; only an OK answer
    ''' goes on to DeleteLetters.
    ''' </summary>
    Protected Sub AskConfirmAndDeleteLetters(ByVal letters As IEnumerable(Of Object), ByVal hasConnection As Boolean)
        Dim vQuestionStr As String = ""
        If hasConnection Then
            vQuestionStr = GetConfirmDeleteLettersQuestionWithConnections()
        Else
            vQuestionStr = GetConfirmDeleteLettersQuestion()
        End If

        Dim _result As MessageBoxResult = MessageBoxResult.None
        Me.Navigator.OnShowMessageWithResult(vQuestionStr, My.Resources.ProdStrings.Title, _result)
        If _result = MessageBoxResult.OK Then
            DeleteLetters(letters.Cast(Of LetterType), hasConnection)
        End If
    End Sub

    ''' <summary>
    ''' Refuses when the entity set is empty or nothing is selected, then lets LettersRemoving
    ''' cancel. It then asks the server about connections for each letter and shows one confirmation
    ''' when all answers are in. Example: three letters where only the second has connections; after
    ''' the third callback the count is 3, equal to prDeleteLettersCount, and the question with
    ''' connections is asked.
    ''' </summary>
    Protected Sub CheckIfLetterHasConnectionsAndDelete(ByVal letters As IEnumerable(Of Object))
        If GetEntitySet(Of LetterType)(DDSLetters).Count = 0 Then
            Me.Navigator.OnShowMessage(GetNoLettersErrorString(), My.Resources.ProdStrings.Title)
        ElseIf letters Is Nothing OrElse letters.Count = 0 Then
            Me.Navigator.OnShowMessage(GetSelectLettersErrorString(), My.Resources.ProdStrings.Title)
        Else
            Dim cancel As Boolean = False
            RaiseEvent LettersRemoving(cancel)

            If cancel = True Then
                Exit Sub
            End If
            prCheckedDeleteLettersCount = 0
            prDeletedAll = True
            ' prDeleteLettersCount is taken from the original selection and is later used by
            ' DeleteLetters to spot the last letter.
            prDeleteLettersCount = letters.Count
            prHasConnections = False
            Dim vContext As BudgetContext = _BApp.DataWS.CreateBudgetConnection

            Dim lettersCopy() As LetterType = letters.Cast(Of LetterType).ToArray

            GetNextOrPrevious(GetEntitySet(Of LetterType)(DDSLetters), lettersCopy)

            For Each letter As LetterType In lettersCopy
                ' Each request is made only if StartLoading succeeds; a letter that gets no
                ' request also gets no callback, so the count cannot reach prDeleteLettersCount
                ' and no confirmation is shown.
                If Me.StartLoading Then
                    vContext.DoesLetterHaveLetterConnections(ProjectLetterLibraryID, GetLetterCode(letter), _
                        Sub(voResult)
                            ' Callbacks may arrive in any order, so the counter and connection
                            ' flag are changed under a lock; an errored check still counts toward
                            ' the total.
                            SyncLock Me
                                prCheckedDeleteLettersCount += 1
                                If Not voResult.HasError Then
                                    If voResult.Value Then
                                        prHasConnections = True
                                    End If
                                Else
                                    Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                    voResult.MarkErrorAsHandled()
                                End If
                                If prCheckedDeleteLettersCount = prDeleteLettersCount Then
                                    AskConfirmAndDeleteLetters(lettersCopy.Cast(Of Object)(), prHasConnections)
                                End If
                                CompleteLoading()
                            End SyncLock
                        End Sub, Nothing)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes the letters from the view one by one and saves once. When the counter reaches
    ''' prDeleteLettersCount, a one-shot SubmittedChanges handler is attached before the save, so it
    ''' sees this submit. It detaches itself, raises LettersRemoved with the deleted letters and the
    ''' neighbour, and then either reloads or selects the neighbour.
    ''' </summary>
    Private Sub DeleteLetters(ByVal letters As IEnumerable(Of LetterType), ByVal hasConnections As Boolean)
        ' The neighbour is computed before any removal, while the deleted letters are still in the
        ' set.
        Dim voLetter = GetNextOrPrevious(GetEntitySet(Of LetterType)(DDSLetters), letters)

        prCheckedDeleteLettersCount = 0

        For Each letter In letters.ToArray()
            prCheckedDeleteLettersCount += 1

            DDSLetters.DataView.Remove(letter)
            If prCheckedDeleteLettersCount = prDeleteLettersCount Then
                ' The handler variable is declared before it is assigned so the lambda can refer
                ' to itself when it unsubscribes.
                Dim submittedHandler As EventHandler(Of SubmittedChangesEventArgs)
                submittedHandler = _
                    Sub(o, e)
                        RemoveHandler DDSLetters.SubmittedChanges, submittedHandler
                        RaiseEvent LettersRemoved(Me, New LettersRemovedEventArgs(Of LetterType)(letters.ToArray(), voLetter))

                        If prDeletedAll Then
                            ' After deleting letters with connections the whole list is reloaded;
                            ' otherwise the neighbour is selected, and the list is reloaded only
                            ' when there is no neighbour.
                            If hasConnections Then
                                LoadLetters()
                            Else
                                If voLetter Is Nothing Then
                                    LoadLetters()
                                Else
                                    SelectedLetter = voLetter
                                End If
                            End If
                        End If
                    End Sub
                AddHandler DDSLetters.SubmittedChanges, submittedHandler
            End If
        Next
        RIASaveChanges(DDSLetters)

    End Sub

    ''' <summary>
    ''' Variant that deletes each letter as soon as the server reports it has no connections. The
    ''' first letter found with connections shows one error and sets prDeletedAll to False, so the
    ''' final submit handler does not change the selection.
    ''' </summary>
    Private Sub CheckIfCanDeleteLettersAndDelete(ByVal voLetters As IEnumerable(Of LetterType))
        prCheckedDeleteLettersCount = 0
        prDeletedAll = True
        prDeleteLettersCount = voLetters.Count
        Dim vContext As BudgetContext = _BApp.DataWS.CreateBudgetConnection

        'Must create a array because of deferred loading (filter/search/sort/page)
        Dim vLetterArray = voLetters.Cast(Of LetterType).ToArray
        Dim voNextPreviousLetter = GetNextOrPrevious(GetEntitySet(Of LetterType)(DDSLetters), vLetterArray)

        For Each letter In vLetterArray
            If Me.StartLoading Then
                ' Example with letters A and B: A answers first without connections, the count is
                ' 1 of 2, and A is removed with no save; B answers next, the count is 2, B is
                ' removed, and DeleteLetter attaches the submit handler and saves.
                vContext.DoesLetterHaveLetterConnections(ProjectLetterLibraryID, GetLetterCode(letter), Sub(voResult)
                                                                                                           SyncLock Me
                                                                                                               prCheckedDeleteLettersCount += 1
                                                                                                               If Not voResult.HasError Then
                                                                                                                   If Not voResult.Value Then
                                                                                                                       DeleteLetter(letter, vLetterArray, voNextPreviousLetter)
                                                                                                                   ElseIf prDeletedAll Then
                                                                                                                       prDeletedAll = False
                                                                                                                       Navigator.OnShowError(My.Resources.ProdStrings.Title, GetDoesLetterHaveLetterConnectionsError)
                                                                                                                   End If
                                                                                                               Else
                                                                                                                   Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                                                   voResult.MarkErrorAsHandled()
                                                                                                               End If
                                                                                                               CompleteLoading()
                                                                                                           End SyncLock
                                                                                                       End Sub, Nothing)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes one letter from the view; only the call made when the answer count reaches the batch
    ''' size attaches the self-removing submit handler and saves, so all removals in the batch are
    ''' submitted together.
    ''' </summary>
    Private Sub DeleteLetter(ByVal voLetter As LetterType, ByVal voDeletedLetters As IEnumerable(Of LetterType), ByVal voNextSelectedLetter As LetterType)
        DDSLetters.DataView.Remove(voLetter)
        If prCheckedDeleteLettersCount = prDeleteLettersCount Then
            Dim submittedHandler As EventHandler(Of SubmittedChangesEventArgs)
            submittedHandler = _
                Sub(o, e)
                    RemoveHandler DDSLetters.SubmittedChanges, submittedHandler
                    RaiseEvent LettersRemoved(Me, New LettersRemovedEventArgs(Of LetterType)(voDeletedLetters, voNextSelectedLetter))

                    If prDeletedAll Then
                        If voNextSelectedLetter IsNot Nothing Then
                            SelectedLetter = voNextSelectedLetter
                        Else
                            LoadLetters()
                        End If
                    End If
                End Sub
            AddHandler DDSLetters.SubmittedChanges, submittedHandler
            RIASaveChanges(DDSLetters)
        End If
    End Sub

#End Region

#Region "Load CostItems"

    ''' <summary>
    ''' Loads the Cost Item for the selected letter.
    ''' </summary>
    Protected Sub LoadCostItems(ByVal vLetterCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal voCostItemType As LetterQuantitySumLevel)
        Dim cancel As Boolean = False
        RaiseEvent CostItemsLoading(cancel, voCostItemType)
        If cancel Then Exit Sub

        ClearCostItems()
        Select Case voCostItemType
            Case LetterQuantitySumLevel.Detail
                DDSLoad(DDSComponents, _
                    Sub()
                        ' The library ID comes from the ProjectLetterLibraryID property and not
                        ' from the method argument.
                        DDSComponents.QueryParameters(0).Value = ProjectLetterLibraryID
                        DDSComponents.QueryParameters(1).Value = vLetterCode
                    End Sub)
            Case LetterQuantitySumLevel.Resource
                DDSLoad(DDSResources, _
                    Sub()
                        DDSResources.QueryParameters(0).Value = ProjectLetterLibraryID
                        DDSResources.QueryParameters(1).Value = vLetterCode
                    End Sub)
        End Select
    End Sub

    ''' <summary>
    ''' Loads the Cost Item for the selected letter and sets the Load detail.
    ''' </summary>
    Private Sub LoadComponentsIF(ByVal voLetter As LetterType, ByVal vProjectLetterLibraryID As Integer)
        Me.LoadedQuantitySourceType = LetterQuantitySumLevel.Detail
        RaiseEvent LoadedQuantityChanged(LoadedQuantitySourceType)
        If voLetter IsNot Nothing Then
            LoadCostItems(SelectedLetter, ProjectLetterLibraryID, LoadedQuantitySourceType)
        End If
    End Sub

    ''' <summary>
    ''' Loads the Cost Item for the selected letter and set the Load resource.
    ''' </summary>
    Private Sub LoadResourcesIF(ByVal voLetter As LetterType, ByVal vProjectLetterLibraryID As Integer)
        Me.LoadedQuantitySourceType = LetterQuantitySumLevel.Resource
        RaiseEvent LoadedQuantityChanged(LoadedQuantitySourceType)
        If voLetter IsNot Nothing Then
            LoadCostItems(SelectedLetter, ProjectLetterLibraryID, LoadedQuantitySourceType)
        End If
    End Sub
#End Region

#Region "Quantity Source Management"

    ''' <summary>
    ''' Does nothing if the requested level is already selected. Otherwise QuantitySourceChanging
    ''' can cancel and the user must confirm. The server then drops all quantity sum selections for
    ''' the library, and only after that succeeds is the new level stored, in
    ''' UpdateSumLevelAndLoadLetters.
    ''' </summary>
    Private Sub AskConfirmAndSetQuantitySource(ByVal voNewSource As LetterQuantitySumLevel)
        If Not Me.SelectedQuantitySourceType = voNewSource Then
            Dim cancel As New CancellableChancingEventArgs(Of LetterQuantitySumLevel)(Me.SelectedQuantitySourceType, voNewSource)
            RaiseEvent QuantitySourceChanging(Me, cancel)
            If Not cancel.Cancel Then
                Dim _result As MessageBoxResult
                Me.Navigator.OnShowMessageWithResult(GetConfirmMessageForSetQuantitySource(voNewSource), My.Resources.ProdStrings.Title, _result)
                If _result = MessageBoxResult.OK Then
                    If Me.StartLoading Then
                        Me._BApp.DataWS.CreateBudgetConnection.RemoveAllQuantitySumSelectionsFromProjectLetterLibrary(ProjectLetterLibraryID, _
                            Sub(voResult)
                                If Not voResult.HasError Then
                                    ' This runs inside the first callback, so its StartLoading is
                                    ' called before this callback's own CompleteLoading.
                                    UpdateSumLevelAndLoadLetters(ProjectLetterLibraryID, voNewSource)
                                Else
                                    Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                    voResult.MarkErrorAsHandled()
                                End If
                                CompleteLoading()
                            End Sub, Nothing)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only Detail and Resource have a question text; any other level gives an empty string.
    ''' </summary>
    Private Function GetConfirmMessageForSetQuantitySource(ByVal voNewSource As LetterQuantitySumLevel) As String
        Dim vQuestionStr As String = ""
        Select Case voNewSource
            Case LetterQuantitySumLevel.Detail
                vQuestionStr = My.Resources.ProdStrings.String66
            Case LetterQuantitySumLevel.Resource
                vQuestionStr = My.Resources.ProdStrings.String67
        End Select
        Return vQuestionStr
    End Function

    ''' <summary>
    ''' On success the new level is stored and announced. The current page and letter are saved in
    ''' CurrentInfo before the list is cleared and reloaded, so RestoreCurrentInfo can bring the
    ''' user back to the same letter afterwards.
    ''' </summary>
    Private Sub UpdateSumLevelAndLoadLetters(ByVal vProjectLetterLibraryID As Integer, ByVal voNewSource As LetterQuantitySumLevel)
        If Me.StartLoading Then
            Me._BApp.DataWS.CreateBudgetConnection.UpdateProjectLetterLibraryQuantitySumLevel(ProjectLetterLibraryID, voNewSource, _
                Sub(voResult2)
                    If Not voResult2.HasError Then
                        Me.SelectedQuantitySourceType = voNewSource
                        OnQuantitySourceChanged(Me, voNewSource)
                        Me.CurrentInfo = New DDSCurrentInfo(DDSLetters.DataView.PageIndex, Me.SelectedLetter)
                        ClearLetters()
                        LoadLetters(ProjectLetterLibraryID)
                    Else
                        Me.HandleError(voResult2.Error, My.Resources.ProdStrings.Title)
                        voResult2.MarkErrorAsHandled()
                    End If
                    CompleteLoading()
                End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Reads the library's stored sum level from the server into SelectedQuantitySourceType. The
    ''' cost items shown follow the session's stored loaded type when there is one, and the server
    ''' level otherwise. Example: the server says Resource but the session holds Detail, so
    ''' components are loaded and CanDeleteCostItemConnection is False until the user switches.
    ''' </summary>
    Protected Sub LoadQuantitySource(ByVal vProjectLetterLibraryID As Integer)
        If Me.StartLoading Then
            Me._BApp.DataWS.CreateBudgetConnection.GetProjectLetterLibraryQuantitySumLevel(vProjectLetterLibraryID, _
                Sub(voResult)
                    If Not voResult.HasError Then
                        Me.SelectedQuantitySourceType = voResult.Value
                        OnQuantitySourceChanged(Me, Me.SelectedQuantitySourceType)
                        Dim voSourceType As LetterQuantitySumLevel
                        If RestoreLoadedQuantitySourceTypePageParameter() Then
                            voSourceType = Me.LoadedQuantitySourceType
                        Else
                            voSourceType = Me.SelectedQuantitySourceType
                        End If
                        Select Case voSourceType
                            Case LetterQuantitySumLevel.Detail
                                LoadComponentsIF(Me.SelectedLetter, vProjectLetterLibraryID)
                            Case LetterQuantitySumLevel.Resource
                                LoadResourcesIF(Me.SelectedLetter, vProjectLetterLibraryID)
                        End Select
                    Else
                        Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                        voResult.MarkErrorAsHandled()
                    End If
                    CompleteLoading()
                End Sub, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' After confirmation the server drops all quantity sum selections for the library. The derived
    ''' class then clears the quantities on whichever cost-item type is loaded locally, and the
    ''' letters are reloaded.
    ''' </summary>
    Private Sub AskConfirmAndRemoveQuantities(ByVal vProjectLetterLibraryID As Integer)
        Dim _result As MessageBoxResult
        Me.Navigator.OnShowMessageWithResult(My.Resources.ProdStrings.String65, My.Resources.ProdStrings.Title, _result)
        If _result = MessageBoxResult.OK Then
            If Me.StartLoading Then
                Me._BApp.DataWS.CreateBudgetConnection.RemoveAllQuantitySumSelectionsFromProjectLetterLibrary(vProjectLetterLibraryID, _
                    Sub(voResult)
                        If Not voResult.HasError Then
                            Select Case LoadedQuantitySourceType
                                Case LetterQuantitySumLevel.Detail
                                    RemoveQuantitiesFromComponents(Me.GetEntitySet(Of ComponentType)(DDSComponents))
                                Case LetterQuantitySumLevel.Resource
                                    RemoveQuantitiesFromResources(Me.GetEntitySet(Of ResourceType)(DDSResources))
                            End Select
                            LoadLetters(ProjectLetterLibraryID)
                        Else
                            Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                            voResult.MarkErrorAsHandled()
                        End If
                        CompleteLoading()
                    End Sub, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation the project letter library is deleted on the server; only if that
    ''' succeeds does the navigator open the library selection for the same project and library
    ''' type.
    ''' </summary>
    Private Sub AskConfirmAndChangeLetterLibrary(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        If CanChangeLetterLibrary() Then
            Dim _result As MessageBoxResult = MessageBoxResult.Cancel
            Me.Navigator.OnShowMessageWithResult(My.Resources.ProdStrings.String91, My.Resources.ProdStrings.Title, _result)
            If _result = MessageBoxResult.OK Then
                If Me.StartLoading Then
                    Me._BApp.DataWS.CreateBudgetConnection.DeleteProjectLetterLibrary(vProjectLetterLibraryID,
                    Sub(voResult)
                        If Not voResult.HasError Then
                            Me.Navigator.OnShowLetterLibrarySelection(vProjectID, LetterLibraryType)
                        Else
                            Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                            voResult.MarkErrorAsHandled()
                        End If
                        CompleteLoading()
                    End Sub, Nothing)
                End If
            End If
        Else
            Me.Navigator.OnShowError(My.Resources.ProdStrings.Title, GetCantChangeLetterLibraryErrorText())
        End If
    End Sub

    Private Function CanChangeLetterLibrary() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Both sets are cleared whichever type is loaded. Reading the DDS properties here creates the
    ''' sources if they do not exist yet.
    ''' </summary>
    Protected Sub ClearCostItems()
        If Me.GetEntitySet(Of ComponentType)(DDSComponents) IsNot Nothing Then
            Me.GetEntitySet(Of ComponentType)(DDSComponents).Clear()
        End If
        If Me.GetEntitySet(Of ResourceType)(DDSResources) IsNot Nothing Then
            Me.GetEntitySet(Of ResourceType)(DDSResources).Clear()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the selected and loaded quantity levels agree, and only on the current
    ''' multi-selection. BeginSetSumChecked raises the flag that vetoes RIAUpdating; the End routine
    ''' lowers it and saves letters and then cost items. The Finally block lowers the flag even if
    ''' the derived class throws, and Throw rethrows the exception with its original stack.
    ''' </summary>
    Protected Sub SetSumCheckForSelectedCostItems(ByVal vCheck As Boolean)
        Try
            If Me.SelectedQuantitySourceType = LetterQuantitySumLevel.Detail AndAlso Me.LoadedQuantitySourceType = LetterQuantitySumLevel.Detail Then

                If Me.SelectedComponents IsNot Nothing Then
                    BeginSetSumChecked()
                    SetSumCheckForComponents(Me.SelectedComponents.Cast(Of ComponentType), vCheck)
                    EndSetSumCheckedComponents()
                End If

            ElseIf Me.SelectedQuantitySourceType = LetterQuantitySumLevel.Resource AndAlso Me.LoadedQuantitySourceType = LetterQuantitySumLevel.Resource Then
                If Me.SelectedResources IsNot Nothing Then
                    BeginSetSumChecked()
                    SetSumCheckForResources(Me.SelectedResources.Cast(Of ResourceType), vCheck)
                    EndSetSumCheckedResources()
                End If

            End If

        Catch ex As Exception
            Throw
        Finally
            IsCheckingMultipleCostItemSums = False
        End Try

    End Sub

    ''' <summary>
    ''' True only between BeginSetSumChecked and the matching End routine or Finally block;
    ''' MyBase_RIAUpdating reads it.
    ''' </summary>
    Protected Property IsCheckingMultipleCostItemSums() As Boolean

    ''' <summary>
    ''' Same as SetSumCheckForSelectedCostItems, but applies to every item in the loaded view
    ''' instead of the selection, and does not check for an empty selection.
    ''' </summary>
    Protected Sub SetSumCheckedForAllCostItems(ByVal vCheck As Boolean)
        Try
            If Me.SelectedQuantitySourceType = LetterQuantitySumLevel.Detail AndAlso Me.LoadedQuantitySourceType = LetterQuantitySumLevel.Detail Then

                BeginSetSumChecked()
                SetSumCheckForComponents(Me.DDSComponents.DataView.Cast(Of ComponentType), vCheck)
                EndSetSumCheckedComponents()

            ElseIf Me.SelectedQuantitySourceType = LetterQuantitySumLevel.Resource AndAlso Me.LoadedQuantitySourceType = LetterQuantitySumLevel.Resource Then

                BeginSetSumChecked()
                SetSumCheckForResources(Me.DDSResources.DataView.Cast(Of ResourceType), vCheck)
                EndSetSumCheckedResources()

            End If

        Catch ex As Exception
            Throw
        Finally
            IsCheckingMultipleCostItemSums = False
        End Try

    End Sub

    Protected Overridable Sub BeginSetSumChecked()
        IsCheckingMultipleCostItemSums = True
    End Sub

    ''' <summary>
    ''' The flag is cleared before saving so these explicit saves are not vetoed by
    ''' MyBase_RIAUpdating.
    ''' </summary>
    Protected Overridable Sub EndSetSumCheckedComponents()
        IsCheckingMultipleCostItemSums = False
        RIASaveChanges(DDSLetters)
        RIASaveChanges(DDSComponents)
    End Sub

    Protected Overridable Sub EndSetSumCheckedResources()
        IsCheckingMultipleCostItemSums = False
        RIASaveChanges(DDSLetters)
        RIASaveChanges(DDSResources)
    End Sub

    Protected WithEvents _SelectedComponent As ComponentType
    Public Property SelectedComponent() As ComponentType
        Get
            Return _SelectedComponent
        End Get
        Set(ByVal value As ComponentType)
            SetValueAndNotify(_SelectedComponent, value, "SelectedComponent")
        End Set
    End Property

    Protected WithEvents _SelectedComponents As IEnumerable(Of Object)
    Public Property SelectedComponents() As IEnumerable(Of Object)
        Get
            Return _SelectedComponents
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedComponents, value, "SelectedComponents")
        End Set
    End Property

    ''' <summary>
    ''' When the property-change callback runs, it raises SelectedLetterChanged with the incoming
    ''' value. If the letter then held in _SelectedLetter has pending changes, every change is saved
    ''' through SaveAllChanges, so moving to a letter with unsaved edits triggers a save.
    ''' </summary>
    Protected WithEvents _SelectedLetter As LetterType
    Public Property SelectedLetter() As LetterType
        Get
            Return _SelectedLetter
        End Get
        Set(ByVal value As LetterType)
            SetValueAndNotify(_SelectedLetter, value, "SelectedLetter",
            Sub()
                RaiseEvent SelectedLetterChanged(value)
                If Me._SelectedLetter IsNot Nothing AndAlso DirectCast(Me._SelectedLetter, Entity).HasChanges Then
                    Me.SaveAllChanges()
                End If
            End Sub)
        End Set
    End Property

    ''' <summary>
    ''' OnSelectedLettersChanged runs on every assignment, including a set to the same value and the
    ''' Nothing sets made during paging and teardown.
    ''' </summary>
    Protected WithEvents _SelectedLetters As IEnumerable(Of Object)
    Public Property SelectedLetters() As IEnumerable(Of Object)
        Get
            Return _SelectedLetters
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedLetters, value, "SelectedLetters")
            OnSelectedLettersChanged()
        End Set
    End Property

    Protected WithEvents _SelectedResource As ResourceType
    Public Property SelectedResource() As ResourceType
        Get
            Return _SelectedResource
        End Get
        Set(ByVal value As ResourceType)
            SetValueAndNotify(_SelectedResource, value, "SelectedResource")
        End Set
    End Property

    Protected WithEvents _SelectedResources As IEnumerable(Of Object)
    Public Property SelectedResources() As IEnumerable(Of Object)
        Get
            Return _SelectedResources
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedResources, value, "SelectedResources")
        End Set
    End Property

#Region "Quantity Sum Level"

    ''' <summary>
    ''' CanDeleteCostItemConnection depends on this value, so a change to it also re-notifies that
    ''' property.
    ''' </summary>
    Public Property SelectedQuantitySourceType() As LetterQuantitySumLevel
        Get
            Return _SelectedQuantitySourceType
        End Get
        Set(ByVal value As LetterQuantitySumLevel)
            SetValueAndNotify(_SelectedQuantitySourceType, value, "SelectedQuantitySourceType", Sub() NotifyPropertyChanged("CanDeleteCostItemConnection"))
        End Set
    End Property
    Private _SelectedQuantitySourceType As LetterQuantitySumLevel = LetterQuantitySumLevel.Detail

    ''' <summary>
    ''' The notification name is the constant whose text equals the property name, so bindings still
    ''' update. The callback also re-notifies CanDeleteCostItemConnection and writes the value into
    ''' the session cache.
    ''' </summary>
    Public Property LoadedQuantitySourceType() As LetterQuantitySumLevel
        Get
            Return _LoadedQuantitySourceType
        End Get
        Set(ByVal value As LetterQuantitySumLevel)
            SetValueAndNotify(_LoadedQuantitySourceType, value, PAGE_PARAMETER_KEY_LOADEDQUANTITYSOURCETYPE, Sub()
                                                                                                                 NotifyPropertyChanged("CanDeleteCostItemConnection")
                                                                                                                 SetLoadedQuantitySourceTypePageParameter(value)
                                                                                                             End Sub)
        End Set
    End Property

    Private _LoadedQuantitySourceType As LetterQuantitySumLevel = LetterQuantitySumLevel.Detail
    Const PAGE_KEY = "ManagementBase"
    Const PAGE_PARAMETER_KEY_LOADEDQUANTITYSOURCETYPE = "LoadedQuantitySourceType"

    ''' <summary>
    ''' Shared so callers can drop the stored loaded type without an instance, for example before
    ''' opening a different library.
    ''' </summary>
    Public Shared Sub ResetLoadedQuantitySourceTypePageParameter()
        clsApp.QBApp.UIApp.SessionCache.DeletePageParameter(PAGE_KEY, PAGE_PARAMETER_KEY_LOADEDQUANTITYSOURCETYPE)
    End Sub

    ''' <summary>
    ''' Returns True only when the session cache holds a value; assigning it through the property
    ''' setter writes the same value back to the cache.
    ''' </summary>
    Public Function RestoreLoadedQuantitySourceTypePageParameter() As Boolean
        Dim bReturn As Boolean = False
        Dim value = clsApp.QBApp.UIApp.SessionCache.ReadPageParameter_Object(PAGE_KEY, PAGE_PARAMETER_KEY_LOADEDQUANTITYSOURCETYPE)
        If value IsNot Nothing Then
            LoadedQuantitySourceType = CType(value, LetterQuantitySumLevel)
            bReturn = True
        End If
        Return bReturn
    End Function

    Public Sub SetLoadedQuantitySourceTypePageParameter(ByVal vValue As Object)
        clsApp.QBApp.UIApp.SessionCache.AddPageParameter(PAGE_KEY, PAGE_PARAMETER_KEY_LOADEDQUANTITYSOURCETYPE, vValue)
    End Sub
#End Region

#End Region

#Region "Commands"

    ''' <summary>
    ''' Each command property is read-only and exposes the RelayCommand created in WireCommands; the
    ''' backing fields are not replaced after construction.
    ''' </summary>
    Public ReadOnly Property PrintCommand() As ICommand
        Get
            Return _PrintCommand
        End Get
    End Property
    Private _PrintCommand As RelayCommand

    Public ReadOnly Property DeleteCostItemConnectionsCommand() As ICommand
        Get
            Return _DeleteCostItemConnectionsCommand
        End Get
    End Property
    Private _DeleteCostItemConnectionsCommand As RelayCommand

    Public ReadOnly Property AddLetterCommand() As ICommand
        Get
            Return _AddLetterCommand
        End Get
    End Property
    Private _AddLetterCommand As RelayCommand

    Public ReadOnly Property DeleteLettersCommand() As ICommand
        Get
            Return _DeleteLettersCommand
        End Get
    End Property
    Private _DeleteLettersCommand As RelayCommand

    Public ReadOnly Property LoadResourcesCommand() As ICommand
        Get
            Return _LoadResourcesCommand
        End Get
    End Property
    Private _LoadResourcesCommand As RelayCommand

    Public ReadOnly Property LoadComponentsCommand() As ICommand
        Get
            Return _LoadComponentsCommand
        End Get
    End Property
    Private _LoadComponentsCommand As RelayCommand

    Public ReadOnly Property QuantityFromResourcesCommand() As ICommand
        Get
            Return _QuantityFromResourcesCommand
        End Get
    End Property
    Private _QuantityFromResourcesCommand As RelayCommand

    Public ReadOnly Property QuantityFromComponentsCommand() As ICommand
        Get
            Return _QuantityFromComponentsCommand
        End Get
    End Property
    Private _QuantityFromComponentsCommand As RelayCommand

    Public ReadOnly Property RemoveQuantitiesCommand() As ICommand
        Get
            Return _RemoveQuantitiesCommand
        End Get
    End Property
    Private _RemoveQuantitiesCommand As RelayCommand

    Public ReadOnly Property ChangeLibraryCommand() As ICommand
        Get
            Return _ChangeLibraryCommand
        End Get
    End Property
    Private _ChangeLibraryCommand As RelayCommand

    Public ReadOnly Property SetSumCheckedForSelected() As ICommand
        Get
            Return _SetSumCheckedForSelected
        End Get
    End Property
    Private _SetSumCheckedForSelected As RelayCommand

    Public ReadOnly Property SetSumCheckedForAll() As ICommand
        Get
            Return _SetSumCheckedForAll
        End Get
    End Property
    Private _SetSumCheckedForAll As RelayCommand

    Public ReadOnly Property SetSumUncheckedForSelected() As ICommand
        Get
            Return _SetSumUncheckedForSelected
        End Get
    End Property
    Private _SetSumUncheckedForSelected As RelayCommand

#End Region

    ''' <summary>
    ''' Reloads the cost items for the current letter and loaded type through the derived
    ''' LoadCostItems overload.
    ''' </summary>
    Public Sub LoadCostItems()
        LoadCostItems(SelectedLetter, ProjectLetterLibraryID, LoadedQuantitySourceType)
    End Sub

    ''' <summary>
    ''' Shallow copy by reflection: every public property that can be both read and written is
    ''' copied except EntityConflict, so reference-typed values are shared, not cloned. Nothing in
    ''' gives Nothing out.
    ''' </summary>
    Protected Function CopyEntity(Of T As {New, Entity})(ByVal voLetter As T) As T
        ' Kopiëren object voor evt aanpassing, er UNDO doel.
        Dim voCloneLetter As T = Nothing
        If Not voLetter Is Nothing Then
            voCloneLetter = New T
            Dim voPropertyInfos As System.Reflection.PropertyInfo() = voLetter.GetType().GetProperties()
            For Each pi As System.Reflection.PropertyInfo In voPropertyInfos
                If pi.CanWrite AndAlso pi.CanRead AndAlso pi.Name <> "EntityConflict" Then
                    voCloneLetter.GetType().GetProperty(pi.Name).SetValue(voCloneLetter, pi.GetValue(voLetter, Nothing), Nothing)
                End If
            Next
        End If
        Return voCloneLetter
    End Function

    Protected Sub OnPrintRequested(ByVal e As IGPrintEventArgs)
        RaiseEvent PrintRequested(Me, e)
    End Sub

    ''' <summary>
    ''' Hook for derived classes, run inside the DDSLoad pre-load action of LoadLetters before the
    ''' selection is cleared.
    ''' </summary>
    Protected Overridable Sub DDSLettersBeforeLoadAction()
    End Sub

#Region "CanDelete"

    ''' <summary>
    ''' Cost-item connections may only be removed while the list shown matches the library's
    ''' selected quantity level; both level setters notify this property.
    ''' </summary>
    Public Overridable ReadOnly Property CanDeleteCostItemConnection() As Boolean
        Get
            Return LoadedQuantitySourceType = SelectedQuantitySourceType
        End Get
    End Property

#End Region

#Region "Publish to other"
    Public ReadOnly Property PublishToOtherCommand() As ICommand
        Get
            Return _PublishToOtherCommand
        End Get
    End Property
    Private _PublishToOtherCommand As RelayCommand(Of AddOnInfo)

    ''' <summary>
    ''' Add-ons are only requested for Budget and Procurement libraries. On success the AddOns
    ''' collection is replaced wholesale, so bindings get one property change rather than
    ''' item-by-item updates.
    ''' </summary>
    Private Sub LoadAddons()
        If LetterLibraryType = LetterLibraryType.Budget OrElse _
            LetterLibraryType = LetterLibraryType.Procurement Then
            If Me.StartLoading Then
                Dim ctx = _BApp.DataWS.CreateBudgetConnection

                ctx.Load(ctx.LoadAddonsQuery(LetterLibraryType, "fi"), Sub(voResult)
                                                                           If Not voResult.HasError Then
                                                                               Dim list = voResult.AllEntities.Cast(Of AddOnInfo).ToList
                                                                               AddOns = New ObservableCollection(Of AddOnInfo)(list)
                                                                           Else
                                                                               Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                               voResult.MarkErrorAsHandled()
                                                                           End If
                                                                           Me.CompleteLoading()
                                                                       End Sub, Nothing)
            End If
        End If
    End Sub

    Public Property AddOns() As ObservableCollection(Of AddOnInfo)
        Get
            Return _AddOns
        End Get
        Set(ByVal value As ObservableCollection(Of AddOnInfo))
            SetValueAndNotify(_AddOns, value, "AddOns")
        End Set
    End Property
    Private _AddOns As New ObservableCollection(Of AddOnInfo)

    ''' <summary>
    ''' Sends the add-on with the current project and library IDs to the server; the RemoteFileInfo
    ''' returned on success is passed on through AddOnRemoveFileDownloadCompleted.
    ''' </summary>
    Public Sub ExportUsingAddonSync(ByVal vAddon As AddOnInfo)
        If vAddon IsNot Nothing AndAlso Me.StartLoading Then
            _BApp.DataWS.CreateBudgetConnection.Write(vAddon, Me.ProjectID, Me.ProjectLetterLibraryID, Sub(voResult)
                                                                                                           If Not voResult.HasError Then
                                                                                                               OnAddOnRemoveFileDownloadCompleted(voResult.Value)
                                                                                                           Else
                                                                                                               Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                                               voResult.MarkErrorAsHandled()
                                                                                                           End If
                                                                                                           Me.CompleteLoading()
                                                                                                       End Sub, Nothing)
        End If
    End Sub

    Public Event AddOnRemoveFileDownloadCompleted As EventHandler(Of SBSingleValueEventArgs(Of RemoteFileInfo))
    Protected Overridable Sub OnAddOnRemoveFileDownloadCompleted(ByVal vFile As RemoteFileInfo)
        RaiseEvent AddOnRemoveFileDownloadCompleted(Me, New SBSingleValueEventArgs(Of RemoteFileInfo)(vFile))
    End Sub

#End Region

    ''' <summary>
    ''' Hook for derived classes, called by the SelectedLetters setter after each assignment.
    ''' </summary>
    Protected Overridable Sub OnSelectedLettersChanged()
    End Sub

End Class
