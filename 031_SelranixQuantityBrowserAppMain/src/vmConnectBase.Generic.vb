' Base view model for pages that connect a project's cost items (building elements, components,
' component quantities, resources and resource quantities) to the letter codes of a project letter
' library. InitializeWithParams parses the project ID and the library ID. Initialize then fills
' the option lists, restores saved selections from the session cache and loads the project info.
' That load loads the library's letters and, only after them, the cost item list for the selected
' type and option. Assigning a letter goes from the commands to per-type chained updaters, which
' send one selected item to the server at a time; UpdateConnectionsCompletedChained advances
' shared counters and starts the next call. A dictionary of previous letter codes, keyed by item
' Guid, is refilled from each new selection so a server call can carry the code an item had before
' the change.
Imports System.ServiceModel.DomainServices.Client
Imports System.Collections.ObjectModel
Imports System.Windows.Input
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model

''' <summary>
''' ComponentLocationType is the entity type for component quantities and is chosen by each
''' subclass; the other cost item lists use fixed entity types exposed by the RIA context further
''' down.
''' </summary>
Public MustInherit Class vmConnectBase(Of ComponentLocationType As Entity)
    Inherits vmConnectBase

    ''' <summary>
    ''' The library ID and project ID come from the page parameters. Only CheckParams sets them, and
    ''' only when both parse. The command lambdas and the loads read them at the moment they run.
    ''' </summary>
    Private prProjectLetterLibraryID As Integer
    Private prProjectID As Integer
    ''' <summary>
    ''' Set by LoadProjectInfo from the first entity it returns, and cleared in Terminate.
    ''' </summary>
    Private proProjectInfo As BudgetProjectInfo

    ''' <summary>
    ''' Read in CheckParams and stamped as User on every component, resource and resource location
    ''' whose letter code is set in this class.
    ''' </summary>
    Private _UserID As String
    Public Property UserID As String
        Get
            Return _UserID
        End Get
        Private Set(ByVal value As String)
            _UserID = value
        End Set
    End Property

    Protected MustOverride Function GetBreadCrumb2Text() As String
    ''' <summary>
    ''' Entity set holding the loaded component quantities. ClearComponentLocations empties it
    ''' before each load and Terminate empties it on exit.
    ''' </summary>
    Public MustOverride ReadOnly Property ComponentLocations As EntitySet(Of ComponentLocationType)
    ''' <summary>
    ''' Generic counterpart of the two resource overloads below. It is called with the selection
    ''' whenever SelectedComponentLocations is set, and again after each step of a component
    ''' quantity update chain.
    ''' </summary>
    Public MustOverride Sub FillPreviousLetterCodes(ByVal voComponentLocations As IEnumerable(Of ComponentLocationType))
    Protected MustOverride Sub FillCostItemTypeOptions(ByVal voCostItemTypeOptions As ObservableCollection(Of CostItemType))
    Protected MustOverride Sub SetLetterCodeForComponentLocation(ByVal voComponentLocation As ComponentLocationType, ByVal vCode As String)
    Protected MustOverride Sub NavigateToManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    ''' <summary>
    ''' The query also receives the CostItemType chosen in LoadComponents, so building elements and
    ''' components share one query.
    ''' </summary>
    Protected MustOverride Function GetGetComponentsQuery(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean, ByVal vType As CostItemType) As EntityQuery(Of CostItemBasic)
    Protected MustOverride Function GetGetComponentLocationsQuery(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of ComponentLocationType)
    Protected MustOverride Function GetGetResourcesQuery(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of ResourceCostItemBasic)
    Protected MustOverride Function GetGetResourceLocationsQuery(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean) As EntityQuery(Of ResourceCostItemLocationBasic)
    ''' <summary>
    ''' Gives the key under which a component location's previous code is stored in
    ''' PreviousLetterCodes.
    ''' </summary>
    Protected MustOverride Function GetComponentLocationUniqueID(ByVal voComponentLocation As ComponentLocationType) As Guid
    ''' <summary>
    ''' The implementation must call voResult when the server call ends and hand vUserState back as
    ''' the operation's UserState. UpdateConnectionsCompletedChained casts that state to continue
    ''' the chain.
    ''' </summary>
    Protected MustOverride Sub UpdateComponentLocationLetterConnection(ByVal voComponentLocation As ComponentLocationType, ByVal vPreviousCode As String, ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal voResult As Action(Of InvokeOperation(Of Boolean)), ByVal vUserState As Object)


    ''' <summary>
    ''' The commands are created here, before any page parameters are known. Their lambdas read the
    ''' ID fields only when a command executes, so they use the values that CheckParams stores
    ''' later.
    ''' </summary>
    Protected Sub New(ByVal vTitle As String, ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(vTitle, voBApp)
        Me.CostItemOptions = New ObservableCollection(Of CostItemOptionsWithSum)
        CostItemTypeOptions = New ObservableCollection(Of CostItemType)
        WireCommands()
        _SelectedComponents = New ObservableCollection(Of Object)
    End Sub

    ''' <summary>
    ''' Releases all eight commands and empties the option lists. Because the lists are set to
    ''' Nothing here, the sum callbacks check CostItemOptions for Nothing, since they can complete
    ''' after this runs. Only the component and component location entity sets are cleared.
    ''' </summary>
    Public Overrides Sub Terminate()
        TerminateCommand(ApplyRuleCommand)
        TerminateCommand(CopyLetterConnectionsCommand)
        TerminateCommand(UpdateConnectionsCommand)
        TerminateCommand(ConnectCostItemsCommand)
        TerminateCommand(LoadProjectLettersCommand)
        TerminateCommand(BreadCrumb1Command)
        TerminateCommand(BreadCrumb2Command)
        TerminateCommand(ReadMoreAboutConnectCommand)
        If Not CostItemOptions Is Nothing Then
            CostItemOptions.Clear()
            CostItemOptions = Nothing
        End If
        If Not CostItemTypeOptions Is Nothing Then
            CostItemTypeOptions.Clear()
            CostItemTypeOptions = Nothing
        End If
        proProjectInfo = Nothing
        ClearComponents()
        ClearComponentLocations()
    End Sub

    ''' <summary>
    ''' UpdateConnectionsCommand and ConnectCostItemsCommand take the command parameter and use
    ''' CanEdit as their can-execute check; the other commands take no parameter. Both connection
    ''' commands dispatch by SearchedCostItemTypeOption, the type the displayed list was loaded
    ''' with, not by the type currently picked in the selector.
    ''' </summary>
    Private Sub WireCommands()
        _ApplyRuleCommand = New RelayCommand(Sub()
                                                 ApplyRule(prProjectID, prProjectLetterLibraryID, LetterLibraryType)
                                             End Sub)
        _CopyLetterConnectionsCommand = New RelayCommand(Sub()
                                                             CopyLetterConnections(prProjectID, prProjectLetterLibraryID, LetterLibraryType)
                                                         End Sub)
        _UpdateConnectionsCommand = New RelayCommand(Of Object)(Sub(voParam As Object)
                                                                    UpdateConnections(voParam, prProjectLetterLibraryID, SearchedCostItemTypeOption)
                                                                End Sub, AddressOf CanEdit)
        _ConnectCostItemsCommand = New RelayCommand(Of Object)(Sub(voParam As Object)
                                                                   ConnectCostItems(voParam, prProjectLetterLibraryID, SearchedCostItemTypeOption)
                                                               End Sub, AddressOf CanEdit)
        _LoadProjectLettersCommand = New RelayCommand(Sub()
                                                          LoadProjectLetters(prProjectLetterLibraryID)
                                                      End Sub)
        _BreadCrumb1Command = New RelayCommand(Sub()
                                                   Navigator.OnShowProjects()
                                               End Sub)
        _BreadCrumb2Command = New RelayCommand(Sub()
                                                   NavigateToManagement(prProjectID, prProjectLetterLibraryID)
                                               End Sub)
        _ReadMoreAboutConnectCommand = New RelayCommand(Sub()
                                                            ShowReadMoreAboutConnectWindow(LetterLibraryType)
                                                        End Sub)
    End Sub

    ''' <summary>
    ''' The rest of setup runs inside the callback of CheckAllUndoneProcedures, so the lists are
    ''' filled only after that check calls back. The type is set before the option: while
    ''' SelectedCostItemOption is still Nothing the type setter skips its reload. The option
    ''' setter's reload does nothing until HasLoadedProjectLetters is True, so the first real cost
    ''' item load comes from LoadProjectInfo.
    ''' </summary>
    Private Sub Initialize()
        CheckAllUndoneProcedures(prProjectID, prProjectLetterLibraryID, LetterLibraryType,
                                 Sub()
                                     FillCostItemTypeOptions(CostItemTypeOptions)
                                     InitializeCostItemOptions(Me.CostItemOptions)
                                     ' Selections are restored from this page's own cache key.
                                     ' When nothing is stored, the defaults are Component as the
                                     ' type and AllCostItems as the option.
                                     Dim voSelectedCostItemTypeOption = clsApp.QBApp.UIApp.SessionCache.ReadPageParameter_Object(SessionCachePageKey, SESSIONCACHEPARAMKEY_SelectedCostItemTypeOption)
                                     If Not voSelectedCostItemTypeOption Is Nothing Then
                                         SelectedCostItemTypeOption = CType(voSelectedCostItemTypeOption, CostItemType)
                                     Else
                                         SelectedCostItemTypeOption = CostItemType.Component
                                     End If
                                     Dim voSelectedCostItemOption = clsApp.QBApp.UIApp.SessionCache.ReadPageParameter_Object(SessionCachePageKey, SESSIONCACHEPARAMKEY_SelectedCostItemOption)
                                     If Not voSelectedCostItemOption Is Nothing Then
                                         SetSelectedCostItemOptionWithSumByOptions(CType(voSelectedCostItemOption, CostItemOptions))
                                     Else
                                         SetSelectedCostItemOptionWithSumByOptions(Global.Selranix.QuantityBrowser.AppMain.CostItemOptions.AllCostItems)
                                     End If
                                     ' Makes bound controls query CanEdit again now that setup has
                                     ' run.
                                     _UpdateConnectionsCommand.RaiseCanExecuteChanged()
                                     _ConnectCostItemsCommand.RaiseCanExecuteChanged()
                                     ' This is the last step, because the letters and cost items
                                     ' load from its callback.
                                     LoadProjectInfo(prProjectID, prProjectLetterLibraryID)
                                 End Sub)
    End Sub

    ' The options ("All cost items" and "new cost items") carry the relevant cost item sum as implicit information.
    Public Sub SetSelectedCostItemOptionWithSumByOptions(ByVal vOptions As CostItemOptions)
        ' Looks up the option and assigns the matching entry, which runs the setter's reload and
        ' session caching. An option that is not in the list assigns Nothing, and the setter then
        ' does neither.
        SelectedCostItemOption = GetCostItemOptionsWithSumByOptions(vOptions)
    End Sub

    Public Function GetCostItemOptionsWithSumByOptions(ByVal vOptions As CostItemOptions) As CostItemOptionsWithSum
        ' Returns Nothing when no entry carries the given option, for example before
        ' InitializeCostItemOptions has run.
        Return CostItemOptions.FirstOrDefault(Function(i) i.CostItemOptions = vOptions)
    End Function

    ''' <summary>
    ''' Both entries start with a sum of 0, and the two asynchronous refreshes fill them in.
    ''' UnboundCostItems is added first, so it heads the list.
    ''' </summary>
    Protected Overridable Sub InitializeCostItemOptions(ByVal voCostItemOptions As ObservableCollection(Of CostItemOptionsWithSum))
        Dim voAllCostItems As New CostItemOptionsWithSum(Global.Selranix.QuantityBrowser.AppMain.CostItemOptions.AllCostItems, 0)
        Dim voUnboundCostItems As New CostItemOptionsWithSum(Global.Selranix.QuantityBrowser.AppMain.CostItemOptions.UnboundCostItems, 0)
        voCostItemOptions.Add(voUnboundCostItems)
        voCostItemOptions.Add(voAllCostItems)
        RefreshCostItemOptionsAllSum()
        RefreshCostItemOptionsUnboundSum()
    End Sub

    ''' <summary>
    ''' Fetches the project's total and writes it into the AllCostItems entry. The work runs only
    ''' when StartLoading returns True, and the callback calls CompleteLoading after both success
    ''' and error. On error the previous sum is kept.
    ''' </summary>
    Public Sub RefreshCostItemOptionsAllSum()
        If StartLoading() Then
            RIA.GetProjectTotalSum(prProjectID, Sub(result As InvokeOperation(Of Double))
                                                    If Not result.HasError Then
                                                        If Not CostItemOptions Is Nothing Then GetCostItemOptionsWithSumByOptions(Global.Selranix.QuantityBrowser.AppMain.CostItemOptions.AllCostItems).Sum = result.Value
                                                    Else
                                                        HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                        result.MarkErrorAsHandled()
                                                    End If
                                                    CompleteLoading()
                                                End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the total of items not yet linked in this letter library.
    ''' UpdateConnectionsCompletedChained also calls it when an update chain ends, so the unbound
    ''' total follows the new connections.
    ''' </summary>
    Public Sub RefreshCostItemOptionsUnboundSum()
        If StartLoading() Then
            RIA.GetProjectLetterLibraryNotLinkedTotalSum(prProjectID, prProjectLetterLibraryID, Sub(result As InvokeOperation(Of Double))
                                                                                                    If Not result.HasError Then
                                                                                                        If Not CostItemOptions Is Nothing Then GetCostItemOptionsWithSumByOptions(Global.Selranix.QuantityBrowser.AppMain.CostItemOptions.UnboundCostItems).Sum = result.Value
                                                                                                    Else
                                                                                                        HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                                                                        result.MarkErrorAsHandled()
                                                                                                    End If
                                                                                                    CompleteLoading()
                                                                                                End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Invalid or missing parameters send the user back to the project list instead of initializing
    ''' the page.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(ByVal voParams As IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowProjects()
        End If
    End Sub

    ''' <summary>
    ''' Both the project ID and the letter library ID must parse. If either fails, no field is
    ''' changed and False is returned. UserID is read from fixed session cache keys, not from the
    ''' page parameters.
    ''' </summary>
    Protected Overrides Function CheckParams(ByVal voParams As IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim nProjectLetterLibraryID As Integer
        Dim nProjectID As Integer
        If NavigationConsts.CommonParams.TryParseProjectID(voParams, nProjectID) AndAlso
           NavigationConsts.ProductionParams.TryParseProjectLetterLibraryID(voParams, nProjectLetterLibraryID) Then
            UserID = voSessionCache.ReadPageParameter_String("useriddisplaypagekey", "useriddisplay")
            prProjectLetterLibraryID = nProjectLetterLibraryID
            prProjectID = nProjectID
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' On success it updates the app's current project only when that project differs, sets the
    ''' breadcrumbs and lock state, then loads the letters and, in their callback, the cost items.
    ''' This order is required because LoadCostItems does nothing until HasLoadedProjectLetters is
    ''' True. An empty result or an error navigates back to the project list.
    ''' </summary>
    Private Sub LoadProjectInfo(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        If StartLoading() Then
            RIA.Load(RIA.GetProjectInfoQuery(vProjectID), Sub(voResult As LoadOperation(Of BudgetProjectInfo))
                                                              If Not voResult.HasError Then
                                                                  If voResult.AllEntities.Count > 0 Then
                                                                      ' Only the first returned entity is used.
                                                                      proProjectInfo = CType(voResult.AllEntities(0), BudgetProjectInfo)
                                                                      If Not _BApp.DataWS.IsCurrentProjectSame(proProjectInfo.ProjectID) Then
                                                                          _BApp.DataWS.CurrentProject = New ProjectBasicData With {.ProjectID = proProjectInfo.ProjectID, .ProjectNumber = proProjectInfo.ProjectNumber, .Version = proProjectInfo.Version, .Name = proProjectInfo.Name}
                                                                      End If
                                                                      BreadCrumb1Text = My.Resources.ProdStrings.String21
                                                                      BreadCrumb2Text = GetBreadCrumb2Text()
                                                                      ' The lock state and OnProjectLoaded are handled
                                                                      ' before the letter load starts, so they are in
                                                                      ' place before any list is filled.
                                                                      SetIsLocked(proProjectInfo)
                                                                      OnProjectLoaded(proProjectInfo)

                                                                      LoadProjectLetters(vProjectLetterLibraryID, Sub()
                                                                                                                      ' SelectedCostItemOption is read when this callback
                                                                                                                      ' runs, so an option chosen while the letters were
                                                                                                                      ' loading is used.
                                                                                                                      LoadCostItems(SelectedCostItemTypeOption, vProjectID, vProjectLetterLibraryID, SelectedCostItemOption.CostItemOptions)
                                                                                                                  End Sub)
                                                                  Else
                                                                      Navigator.OnShowProjects()
                                                                  End If
                                                              Else
                                                                  HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                  voResult.MarkErrorAsHandled()
                                                                  Navigator.OnShowProjects()
                                                              End If
                                                              CompleteLoading()
                                                          End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens the help text that matches the library type; any other type shows nothing.
    ''' </summary>
    Public Overridable Sub ShowReadMoreAboutConnectWindow(ByVal letterLibraryType As LetterLibraryType)
        Select Case letterLibraryType
            Case LetterLibraryType.Scheduling
                Navigator.OnShowHelp(My.Resources.ProdStrings.Title, My.Resources.ProdStrings.Schedule_Title, My.Resources.ProdStrings.Help_Schedule)
            Case LetterLibraryType.Budget
                Navigator.OnShowHelp(My.Resources.ProdStrings.Title, My.Resources.ProdStrings.Budget_Title, My.Resources.ProdStrings.Help_Budget)
            Case LetterLibraryType.Procurement
                Navigator.OnShowHelp(My.Resources.ProdStrings.Title, My.Resources.ProdStrings.Procurement_Title, My.Resources.ProdStrings.Help_Procurement)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Ignores its argument: editing is allowed exactly when the project is not locked.
    ''' </summary>
    Private Function CanEdit(ByVal vObject As Object) As Boolean
        Return Not IsLocked
    End Function

    ''' <summary>
    ''' Opens the navigator's rule view for the current project, library and type; the connecting
    ''' happens there.
    ''' </summary>
    Private Sub ApplyRule(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        Navigator.OnShowApplyLetterConnectRules(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    ''' <summary>
    ''' Opens the navigator's copy view for the current project, library and type.
    ''' </summary>
    Private Sub CopyLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        Navigator.OnShowCopyLetterConnections(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    ''' <summary>
    ''' Acts only when the parameter is exactly a String; Nothing and any other type are ignored.
    ''' The code, which may be empty, goes to the chained updater for the given type. An empty code
    ''' goes through the same path and clears the linked flag in the setters.
    ''' </summary>
    Protected Overridable Sub UpdateConnections(ByVal voParam As Object, ByVal vProjectLetterLibraryID As Integer, ByVal vCostItemTypeOptions As CostItemType)
        If Not voParam Is Nothing AndAlso voParam.GetType Is GetType(String) Then
            Dim vCode As String = CType(voParam, String)
            Select Case vCostItemTypeOptions
                Case CostItemType.BuildingElement
                    UpdateBuildingElementsChained(vCode, vProjectLetterLibraryID)
                Case CostItemType.Component
                    UpdateComponentsChained(vCode, vProjectLetterLibraryID)
                Case CostItemType.ComponentQuantity
                    UpdateComponentQuantitiesChained(vCode, vProjectLetterLibraryID)
                Case CostItemType.Resource
                    UpdateResourcesChained(vCode, vProjectLetterLibraryID)
                Case CostItemType.ResourceQuantity
                    UpdateResourceQuantitiesChained(vCode, vProjectLetterLibraryID)
                Case Else
                    'No handler for this type
            End Select
        End If
    End Sub

#Region "UpdateConnections"

    ''' <summary>
    ''' Signature shared by the five chained updaters, so one state object can re-enter any of them.
    ''' </summary>
    Private Delegate Sub UpdateChainedDelegate(ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer)

    ''' <summary>
    ''' Travels as the RIA call's user state and comes back on the InvokeOperation. The completion
    ''' handler calls ExecuteAction to run the same updater again with the same code and library ID.
    ''' </summary>
    Private Class UpdateChainedUserState
        Public Property Code As String
        Public Property ProjectLetterLibraryID As Integer
        Public Property Action As UpdateChainedDelegate

        Public Sub New(ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal vAction As UpdateChainedDelegate)
            Code = vCode
            ProjectLetterLibraryID = vProjectLetterLibraryID
            Action = vAction
        End Sub

        Public Sub ExecuteAction()
            Action.Invoke(Code, ProjectLetterLibraryID)
        End Sub
    End Class

    ''' <summary>
    ''' Sends one selected building element per call. The first call, with vIsUpdating False,
    ''' records the selection count and resets the index. Later calls come from
    ''' UpdateConnectionsCompletedChained, keep the counters and pick the item at
    ''' vCurrentUpdateIndex. Example with three selected items: call 1 sets total 3 and index 0 and
    ''' sends item 0; each completion raises the index and re-enters here; the third completion sees
    ''' index 3 equal to total 3 and stops.
    ''' </summary>
    Protected Overridable Sub UpdateBuildingElementsChained(ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer)
        If Not SelectedComponents Is Nothing Then
            If Not vIsUpdating Then
                vIsUpdating = True
                vTotalUpdateCount = SelectedComponents.Count
                vCurrentUpdateIndex = 0
                ' With an empty selection the flag falls back to False, so the next command starts
                ' a fresh chain instead of resuming one.
                vIsUpdating = vTotalUpdateCount > 0
            End If
            If vTotalUpdateCount > 0 Then
                ' The CompleteLoading that matches this StartLoading is in
                ' UpdateConnectionsCompletedChained, after the server answers.
                If StartLoading() Then
                    Dim vSelectedCostItem As CostItemBasic = CType(SelectedComponents(vCurrentUpdateIndex), CostItemBasic)

                    ' The entity is changed locally before its server call is sent.
                    SetLetterCodeForBuildingElement(vSelectedCostItem, vCode)

                    Dim vNextAction As New UpdateChainedUserState(vCode, vProjectLetterLibraryID, AddressOf UpdateBuildingElementsChained)
                    ' A building element puts its ID in the first ID slot and 0 in the second; a
                    ' component does the reverse. Both send empty text fields and no previous
                    ' code.
                    RIA.UpdateCostItemLetterConnection(CostItemType.BuildingElement,
                                                       vSelectedCostItem.CostItemID, 0, _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       True, _
                                                       "", _
                                                       0, _
                                                       "", _
                                                       "", vCode, vProjectLetterLibraryID, AddressOf UpdateConnectionsCompletedChained, vNextAction)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same chain as for building elements, using SetLetterCodeForComponent and the second ID slot.
    ''' </summary>
    Protected Overridable Sub UpdateComponentsChained(ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer)
        If Not SelectedComponents Is Nothing Then
            If Not vIsUpdating Then
                vIsUpdating = True
                vTotalUpdateCount = SelectedComponents.Count
                vCurrentUpdateIndex = 0
                vIsUpdating = vTotalUpdateCount > 0
            End If
            If vTotalUpdateCount > 0 Then
                If StartLoading() Then
                    Dim vSelectedCostItem As CostItemBasic = CType(SelectedComponents(vCurrentUpdateIndex), CostItemBasic)

                    SetLetterCodeForComponent(vSelectedCostItem, vCode)

                    Dim vNextAction As New UpdateChainedUserState(vCode, vProjectLetterLibraryID, AddressOf UpdateComponentsChained)
                    RIA.UpdateCostItemLetterConnection(CostItemType.Component,
                                                       0, vSelectedCostItem.CostItemID, _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       "", _
                                                       True, _
                                                       "", _
                                                       0, _
                                                       "", _
                                                       "", vCode, vProjectLetterLibraryID, AddressOf UpdateConnectionsCompletedChained, vNextAction)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the item's previous code before SetLetterCodeForComponentLocation overwrites it, then
    ''' hands the server call to the subclass through UpdateComponentLocationLetterConnection, using
    ''' the same completion handler and state object.
    ''' </summary>
    Protected Overridable Sub UpdateComponentQuantitiesChained(ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer)
        If Not SelectedComponentLocations Is Nothing Then
            If Not vIsUpdating Then
                vIsUpdating = True
                vTotalUpdateCount = SelectedComponentLocations.Count
                vCurrentUpdateIndex = 0
                vIsUpdating = vTotalUpdateCount > 0
            End If
            If vTotalUpdateCount > 0 Then
                If StartLoading() Then
                    Dim vSelectedComponentLocation As ComponentLocationType = CType(SelectedComponentLocations(vCurrentUpdateIndex), ComponentLocationType)
                    Dim vUniqueID As Guid = GetComponentLocationUniqueID(vSelectedComponentLocation)
                    ' Is Nothing when the Guid has no entry; otherwise it is the code from the
                    ' last snapshot of the selection.
                    Dim vPreviousCode As String = GetPreviousLetterCode(vUniqueID)

                    SetLetterCodeForComponentLocation(vSelectedComponentLocation, vCode)

                    Dim vNextAction As New UpdateChainedUserState(vCode, vProjectLetterLibraryID, AddressOf UpdateComponentQuantitiesChained)
                    UpdateComponentLocationLetterConnection(vSelectedComponentLocation, _
                                                            vPreviousCode, _
                                                            vCode, _
                                                            vProjectLetterLibraryID, AddressOf UpdateConnectionsCompletedChained, vNextAction)
                End If
            End If
            'Previous Liste aktualisieren für nächsten Durchlauf
            ClearPreviousLetterCodes()
            ' Together with the clear above, this rebuilds the snapshot from the selection after
            ' the local change. The item just edited now records its new code, which a later run
            ' sends as its previous code. The rebuild runs on every call, including resumed steps
            ' and calls where StartLoading returned False.
            FillPreviousLetterCodes(SelectedComponentLocations.Cast(Of ComponentLocationType)())
        End If
    End Sub

    ''' <summary>
    ''' Unlike building elements and components, resources send their descriptive fields and the
    ''' previous code. That code is read from PreviousLetterCodes before SetLetterCodeForResource
    ''' changes the entity.
    ''' </summary>
    Protected Overridable Sub UpdateResourcesChained(ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer)
        If Not SelectedResources Is Nothing Then
            If Not vIsUpdating Then
                vIsUpdating = True
                vTotalUpdateCount = SelectedResources.Count
                vCurrentUpdateIndex = 0
                vIsUpdating = vTotalUpdateCount > 0
            End If
            If vTotalUpdateCount > 0 Then
                If StartLoading() Then
                    Dim vSelectedResource As ResourceCostItemBasic = CType(SelectedResources(vCurrentUpdateIndex), ResourceCostItemBasic)
                    Dim vPreviousCode As String = GetPreviousLetterCode(vSelectedResource.UniqueID)

                    SetLetterCodeForResource(vSelectedResource, vCode)

                    Dim vNextAction As New UpdateChainedUserState(vCode, vProjectLetterLibraryID, AddressOf UpdateResourcesChained)

                    ' For a resource, both ID slots and the space ID are 0 and the location is
                    ' empty. The resource is identified by class, group, number, name, unit,
                    ' pricing flag and calculation code.
                    RIA.UpdateCostItemLetterConnection(CostItemType.Resource, _
                                                       0, _
                                                       0, _
                                                       vSelectedResource.ResourceClass, _
                                                       vSelectedResource.ResourceGroup, _
                                                       vSelectedResource.ResourceNumber, _
                                                       vSelectedResource.Name, _
                                                       vSelectedResource.Unit, _
                                                       vSelectedResource.PricingWithResources, _
                                                       vSelectedResource.CalculationCode, _
                                                       0, _
                                                       "", _
                                                       vPreviousCode, vCode, vProjectLetterLibraryID, AddressOf UpdateConnectionsCompletedChained, vNextAction)
                End If
            End If
            'Previous Liste aktualisieren für nächsten Durchlauf
            ClearPreviousLetterCodes()
            ' The snapshot is rebuilt on each step of the chain; the resource just sent already
            ' carries its new code locally.
            FillPreviousLetterCodes(SelectedResources.Cast(Of ResourceCostItemBasic)())
        End If
    End Sub

    ''' <summary>
    ''' Sends the most data: building element and component IDs, the resource fields, space ID and
    ''' location, plus the previous code read before SetLetterCodeForResourceLocation changes the
    ''' entity.
    ''' </summary>
    Protected Overridable Sub UpdateResourceQuantitiesChained(ByVal vCode As String, ByVal vProjectLetterLibraryID As Integer)
        If Not SelectedResourceLocations Is Nothing Then
            If Not vIsUpdating Then
                vIsUpdating = True
                vTotalUpdateCount = SelectedResourceLocations.Count
                vCurrentUpdateIndex = 0
                vIsUpdating = vTotalUpdateCount > 0
            End If
            If vTotalUpdateCount > 0 Then
                If StartLoading() Then
                    Dim vSelectedResourceLocation As ResourceCostItemLocationBasic = CType(SelectedResourceLocations(vCurrentUpdateIndex), ResourceCostItemLocationBasic)
                    Dim vPreviousCode As String = GetPreviousLetterCode(vSelectedResourceLocation.UniqueID)

                    SetLetterCodeForResourceLocation(vSelectedResourceLocation, vCode)

                    Dim vNextAction As New UpdateChainedUserState(vCode, vProjectLetterLibraryID, AddressOf UpdateResourceQuantitiesChained)

                    RIA.UpdateCostItemLetterConnection(CostItemType.ResourceQuantity, _
                                                       vSelectedResourceLocation.BuildingElementID, _
                                                       vSelectedResourceLocation.ComponentID, _
                                                       vSelectedResourceLocation.ResourceClass, _
                                                       vSelectedResourceLocation.ResourceGroup, _
                                                       vSelectedResourceLocation.ResourceNumber, _
                                                       vSelectedResourceLocation.Name, _
                                                       vSelectedResourceLocation.Unit, _
                                                       vSelectedResourceLocation.PricingWithResources, _
                                                       vSelectedResourceLocation.CalculationCode, _
                                                       vSelectedResourceLocation.SpaceID, _
                                                       vSelectedResourceLocation.Location, _
                                                       vPreviousCode, vCode, vProjectLetterLibraryID, AddressOf UpdateConnectionsCompletedChained, vNextAction)
                End If
            Else
            End If
            'Previous Liste aktualisieren für nächsten Durchlauf
            ClearPreviousLetterCodes()
            ' Rebuilds the snapshot from the edited selection, as in the other chained updaters.
            FillPreviousLetterCodes(SelectedResourceLocations.Cast(Of ResourceCostItemLocationBasic)())
        End If
    End Sub

    ''' <summary>
    ''' Chain state shared by all five updaters: whether a chain is running, how many items it
    ''' covers, and which item is being sent. A call while vIsUpdating is True resumes at the
    ''' current index rather than recounting the selection.
    ''' </summary>
    Private vIsUpdating As Boolean = False
    Private vTotalUpdateCount As Integer
    Private vCurrentUpdateIndex As Integer
    ''' <summary>
    ''' Called once per item, whether the call succeeded or failed. An error is reported and marked
    ''' handled, and the chain then moves on anyway, so one failed item does not stop the rest.
    ''' </summary>
    Protected Overridable Sub UpdateConnectionsCompletedChained(ByVal voResult As InvokeOperation(Of Boolean))
        If voResult.HasError Then
            HandleError(voResult.Error, My.Resources.ProdStrings.Title)
            voResult.MarkErrorAsHandled()
        End If
        vCurrentUpdateIndex += 1

        ' After the last item the counters reset, so the next command starts a new chain;
        ' otherwise the state object carried by this operation starts the next item. Example with
        ' total 2: the first completion sets the index to 1 and continues, and the second sets it
        ' to 2 and ends the chain.
        If vCurrentUpdateIndex = vTotalUpdateCount Then
            vCurrentUpdateIndex = 0
            vTotalUpdateCount = 0
            vIsUpdating = False
            'Reload UnboundItems Total after update
            RefreshCostItemOptionsUnboundSum()
        Else
            Dim vNextAction = CType(voResult.UserState, UpdateChainedUserState)
            vNextAction.ExecuteAction()
        End If

        ' Balances the StartLoading of the step that just completed. If there is a next step,
        ' ExecuteAction has already returned from its own StartLoading call before this line runs.
        CompleteLoading()
    End Sub

#End Region

#Region "ConnectCostItems"
    ''' <summary>
    ''' Accepts only an exact LetterBasic and forwards its Code to UpdateConnections, sharing the
    ''' same per-type dispatch. The empty letter forwards an empty code.
    ''' </summary>
    Protected Sub ConnectCostItems(ByVal voParam As Object, ByVal vProjectLetterLibraryID As Integer, ByVal vCostItemTypeOptions As CostItemType)
        If Not voParam Is Nothing AndAlso voParam.GetType Is GetType(LetterBasic) Then
            Dim voLetter As LetterBasic = DirectCast(voParam, LetterBasic)
            UpdateConnections(voLetter.Code, vProjectLetterLibraryID, vCostItemTypeOptions)
        End If
    End Sub
#End Region

#Region "Cost Item Options With Sum"
    ''' <summary>
    ''' Option entries shown together with their sums. The collection is replaced only in Terminate,
    ''' where it becomes Nothing.
    ''' </summary>
    Private _CostItemOptions As ObservableCollection(Of CostItemOptionsWithSum)
    Public Property CostItemOptions As ObservableCollection(Of CostItemOptionsWithSum)
        Get
            Return _CostItemOptions
        End Get
        Private Set(ByVal value As ObservableCollection(Of CostItemOptionsWithSum))
            SetValueAndNotify(_CostItemOptions, value, "CostItemOptions")
        End Set
    End Property

    ''' <summary>
    ''' Used both as the property name passed to SetValueAndNotify and as the session cache key for
    ''' the chosen option.
    ''' </summary>
    Private Const SESSIONCACHEPARAMKEY_SelectedCostItemOption As String = "SelectedCostItemOption"
    Private _SelectedCostItemOption As CostItemOptionsWithSum
    Public Property SelectedCostItemOption As CostItemOptionsWithSum
        Get
            Return _SelectedCostItemOption
        End Get
        Set(ByVal value As CostItemOptionsWithSum)
            ' The lambda reloads the list for the new option and stores the option's enum value
            ' under this page's key. A Nothing value skips both steps.
            SetValueAndNotify(_SelectedCostItemOption, value, SESSIONCACHEPARAMKEY_SelectedCostItemOption,
                              Sub()
                                  If Not value Is Nothing Then
                                      LoadCostItems(SelectedCostItemTypeOption, prProjectID, prProjectLetterLibraryID, SelectedCostItemOption.CostItemOptions)
                                      clsApp.QBApp.UIApp.SessionCache.AddPageParameter(SessionCachePageKey, SESSIONCACHEPARAMKEY_SelectedCostItemOption, value.CostItemOptions)
                                  End If
                              End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Reloads with the current selections. SelectedCostItemOption must not be Nothing here,
    ''' because its CostItemOptions is read directly.
    ''' </summary>
    Public Sub RefreshCostItems()
        LoadCostItems(SelectedCostItemTypeOption, prProjectID, prProjectLetterLibraryID, SelectedCostItemOption.CostItemOptions)
    End Sub


#End Region

#Region "CostItemType"
    ''' <summary>
    ''' Types offered in the selector; a subclass fills this through FillCostItemTypeOptions.
    ''' </summary>
    Private _CostItemTypeOptions As ObservableCollection(Of CostItemType)

    Public Property CostItemTypeOptions As ObservableCollection(Of CostItemType)
        Get
            Return _CostItemTypeOptions
        End Get
        Private Set(ByVal value As ObservableCollection(Of CostItemType))
            SetValueAndNotify(_CostItemTypeOptions, value, "CostItemTypeOptions")
        End Set
    End Property

    ''' <summary>
    ''' Type picked in the selector. Its name constant serves as both the property name and the
    ''' session cache key.
    ''' </summary>
    Private _SelectedCostItemTypeOptions As CostItemType
    Private Const SESSIONCACHEPARAMKEY_SelectedCostItemTypeOption As String = "SelectedCostItemTypeOption"
    Public Property SelectedCostItemTypeOption As CostItemType
        Get
            Return _SelectedCostItemTypeOptions
        End Get
        Set(ByVal value As CostItemType)
            ' The type is cached even when no option is selected yet. The reload waits for an
            ' option, so this setter never passes LoadCostItems a missing option.
            SetValueAndNotify(_SelectedCostItemTypeOptions, value, SESSIONCACHEPARAMKEY_SelectedCostItemTypeOption,
                              Sub()
                                  If Not SelectedCostItemOption Is Nothing Then
                                      LoadCostItems(SelectedCostItemTypeOption, prProjectID, prProjectLetterLibraryID, SelectedCostItemOption.CostItemOptions)
                                  End If
                                  clsApp.QBApp.UIApp.SessionCache.AddPageParameter(SessionCachePageKey, SESSIONCACHEPARAMKEY_SelectedCostItemTypeOption, value)
                              End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Type the current list was loaded with, set in LoadCostItems. The commands and
    ''' OnCostItemsLoaded use it so updates match the items on screen.
    ''' </summary>
    Private _SearchedCostItemTypeOption As CostItemType
    Public Property SearchedCostItemTypeOption As CostItemType
        Get
            Return _SearchedCostItemTypeOption
        End Get
        Protected Set(ByVal value As CostItemType)
            SetValueAndNotify(_SearchedCostItemTypeOption, value, "SearchedCostItemTypeOption")
        End Set
    End Property
#End Region

#Region "Components/ComponentLocations"
    ''' <summary>
    ''' Selected building elements or components. The chained updaters cast each item to
    ''' CostItemBasic. The constructor starts it as an empty collection.
    ''' </summary>
    Private _SelectedComponents As IEnumerable(Of Object)
    Public Property SelectedComponents As IEnumerable(Of Object)
        Get
            Return _SelectedComponents
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedComponents, value, "SelectedComponents")
        End Set
    End Property

    ''' <summary>
    ''' Setting a new selection clears PreviousLetterCodes and records each item's current code in
    ''' it before any update changes that code.
    ''' </summary>
    Private _SelectedComponentLocations As IEnumerable(Of Object)
    Public Property SelectedComponentLocations As IEnumerable(Of Object)
        Get
            Return _SelectedComponentLocations
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedComponentLocations, value, "SelectedComponentLocations",
                              Sub()
                                  ClearPreviousLetterCodes()
                                  FillPreviousLetterCodes(value.Cast(Of ComponentLocationType)())
                              End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Same snapshot on selection as for component locations, keyed by each resource's UniqueID.
    ''' </summary>
    Private _SelectedResources As IEnumerable(Of Object)
    Public Property SelectedResources As IEnumerable(Of Object)
        Get
            Return _SelectedResources
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedResources, value, "SelectedResources",
                              Sub()
                                  ClearPreviousLetterCodes()
                                  FillPreviousLetterCodes(value.Cast(Of ResourceCostItemBasic)())
                              End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Same snapshot on selection, keyed by each resource location's UniqueID.
    ''' </summary>
    Private _SelectedResourceLocations As IEnumerable(Of Object)
    Public Property SelectedResourceLocations As IEnumerable(Of Object)
        Get
            Return _SelectedResourceLocations
        End Get
        Set(ByVal value As IEnumerable(Of Object))
            SetValueAndNotify(_SelectedResourceLocations, value, "SelectedResourceLocations",
                              Sub()
                                  ClearPreviousLetterCodes()
                                  FillPreviousLetterCodes(value.Cast(Of ResourceCostItemLocationBasic)())
                              End Sub)
        End Set
    End Property
#End Region

#Region "Load"

    ''' <summary>
    ''' Stays False until the first letter load finishes, whether it succeeds or fails.
    ''' LoadCostItems does nothing while it is False.
    ''' </summary>
    Protected Property HasLoadedProjectLetters As Boolean

    ''' <summary>
    ''' Empties the letter list, adds the empty letter first, then loads the library's letters. The
    ''' callback runs only on success. Startup calls this with a callback that loads the cost items;
    ''' LoadProjectLettersCommand calls it without one.
    ''' </summary>
    Protected Overridable Sub LoadProjectLetters(ByVal vProjectLetterLibraryID As Integer, Optional ByVal voCallback As Action = Nothing)
        If StartLoading() Then
            ClearProjectLetters()
            Dim voEmptyLetter As LetterBasic = CreateEmptyLetter()
            LetterCodes.Add(voEmptyLetter)

            RIA.Load(RIA.GetProjectLettersBasicQuery(vProjectLetterLibraryID), Sub(voResult As LoadOperation(Of LetterBasic))
                                                                                   ' Set before the error check, so cost item loading
                                                                                   ' is unblocked even when the letter load failed.
                                                                                   HasLoadedProjectLetters = True
                                                                                   If Not voResult.HasError Then
                                                                                       If Not voCallback Is Nothing Then
                                                                                           voCallback()
                                                                                       End If
                                                                                   Else
                                                                                       HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                       voResult.MarkErrorAsHandled()
                                                                                   End If
                                                                                   CompleteLoading()
                                                                               End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Placeholder for "no letter": empty code and unit, and Integer.MinValue as LetterID. Picking
    ''' it sends an empty code, which the setters treat as unlinked.
    ''' </summary>
    Private Function CreateEmptyLetter() As LetterBasic
        Dim voEmptyLetter As New LetterBasic
        voEmptyLetter.Code = String.Empty
        voEmptyLetter.Name = My.Resources.ProdStrings.String23
        voEmptyLetter.LetterID = Integer.MinValue
        voEmptyLetter.Unit = String.Empty
        Return voEmptyLetter
    End Function

    ''' <summary>
    ''' Clears all four entity sets and starts one load for the chosen type. prIsLoadingCostItems
    ''' blocks another load until a load callback resets it, so a request made while a load is
    ''' running is ignored. BuildingElement and Component share LoadComponents.
    ''' </summary>
    Protected Sub LoadCostItems(ByVal voCostItemTypeOption As CostItemType, ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal voCostItemOption As CostItemOptions)
        If HasLoadedProjectLetters Then
            If StartLoading() Then
                If Not prIsLoadingCostItems Then

                    prIsLoadingCostItems = True 'Erst später FALSE setzen!

                    OnBeginClearingCostItems(voCostItemTypeOption)
                    ClearCostItems()

                    ' The UnboundCostItems option limits the query to items not yet linked in this
                    ' library; the other option loads all items.
                    Dim vLoadOnlyUnboundItems As Boolean = voCostItemOption.Equals(Global.Selranix.QuantityBrowser.AppMain.CostItemOptions.UnboundCostItems)

                    ' Set before the load, so the load callbacks and later commands see the type
                    ' this list belongs to.
                    SearchedCostItemTypeOption = voCostItemTypeOption
                    Select Case SearchedCostItemTypeOption
                        Case CostItemType.BuildingElement, CostItemType.Component
                            LoadComponents(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems)
                        Case CostItemType.ComponentQuantity
                            LoadComponentLocations(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems)
                        Case CostItemType.Resource
                            LoadResources(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems)
                        Case CostItemType.ResourceQuantity
                            LoadResourceLocations(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems)
                        Case Else
                            'No handler for this type
                    End Select

                End If
                ' Balances this method's own StartLoading; each load method runs its own
                ' StartLoading and CompleteLoading pair.
                CompleteLoading()
            End If
        End If
    End Sub

#Region "CostItemLoading"

    ''' <summary>
    ''' True from the start of LoadCostItems until a load callback finishes.
    ''' </summary>
    Private prIsLoadingCostItems As Boolean = False

    ''' <summary>
    ''' Empties every cost item entity set, so only the newly loaded type shows.
    ''' </summary>
    Protected Sub ClearCostItems()
        ClearComponents()
        ClearComponentLocations()
        ClearResources()
        ClearResourceLocations()
    End Sub

    Protected Sub ClearComponents()
        If Not Components Is Nothing Then
            Components.Clear()
        End If
    End Sub

    Protected Sub ClearComponentLocations()
        If Not ComponentLocations Is Nothing Then
            ComponentLocations.Clear()
        End If
    End Sub

    Protected Sub ClearResources()
        If Not Resources Is Nothing Then
            Resources.Clear()
        End If
    End Sub

    Protected Sub ClearResourceLocations()
        If Not ResourceLocations Is Nothing Then
            ResourceLocations.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Maps the searched type to the type given to the shared components query. On success nothing
    ''' is copied here: a RIA load puts the entities into the context's CostItemBasics set, which
    ''' Components exposes.
    ''' </summary>
    Protected Sub LoadComponents(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean)
        If StartLoading() Then
            Dim voSearchType As CostItemType
            Select Case SearchedCostItemTypeOption
                Case CostItemType.Component
                    voSearchType = CostItemType.Component
                Case CostItemType.BuildingElement
                    voSearchType = CostItemType.BuildingElement
            End Select

            RIA.Load(GetGetComponentsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems, voSearchType), Sub(voResult As LoadOperation(Of CostItemBasic))
                                                                                                                         If Not voResult.HasError Then
                                                                                                                         Else
                                                                                                                             HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                                                             voResult.MarkErrorAsHandled()
                                                                                                                         End If
                                                                                                                         ' Raised after an error as well, so subclasses learn
                                                                                                                         ' that the load ended. The loading flag is reset
                                                                                                                         ' last.
                                                                                                                         OnCostItemsLoaded(SearchedCostItemTypeOption)
                                                                                                                         CompleteLoading()
                                                                                                                         prIsLoadingCostItems = False
                                                                                                                     End Sub, Nothing)

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as LoadComponents. The entities land in the set that ComponentLocations
    ''' exposes.
    ''' </summary>
    Protected Sub LoadComponentLocations(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean)
        If StartLoading() Then
            RIA.Load(GetGetComponentLocationsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems), Sub(voResult As LoadOperation(Of ComponentLocationType))
                                                                                                                    If Not voResult.HasError Then
                                                                                                                    Else
                                                                                                                        HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                                                        voResult.MarkErrorAsHandled()
                                                                                                                    End If
                                                                                                                    OnCostItemsLoaded(SearchedCostItemTypeOption)
                                                                                                                    CompleteLoading()
                                                                                                                    prIsLoadingCostItems = False
                                                                                                                End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern; the results land in the context's ResourceCostItemBasics set.
    ''' </summary>
    Protected Sub LoadResources(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean)
        If StartLoading() Then

            RIA.Load(GetGetResourcesQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems), Sub(voResult As LoadOperation(Of ResourceCostItemBasic))
                                                                                                           If Not voResult.HasError Then
                                                                                                           Else
                                                                                                               HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                                               voResult.MarkErrorAsHandled()
                                                                                                           End If
                                                                                                           OnCostItemsLoaded(SearchedCostItemTypeOption)
                                                                                                           CompleteLoading()
                                                                                                           prIsLoadingCostItems = False
                                                                                                       End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern; the results land in the context's ResourceCostItemLocationBasics set.
    ''' </summary>
    Protected Sub LoadResourceLocations(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLoadOnlyUnboundItems As Boolean)
        If StartLoading() Then
            RIA.Load(GetGetResourceLocationsQuery(vProjectID, vProjectLetterLibraryID, vLoadOnlyUnboundItems), Sub(voResult As LoadOperation(Of ResourceCostItemLocationBasic))
                                                                                                                   If Not voResult.HasError Then
                                                                                                                   Else
                                                                                                                       HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                                                       voResult.MarkErrorAsHandled()
                                                                                                                   End If
                                                                                                                   OnCostItemsLoaded(SearchedCostItemTypeOption)
                                                                                                                   CompleteLoading()
                                                                                                                   prIsLoadingCostItems = False
                                                                                                               End Sub, Nothing)
        End If
    End Sub
#End Region

#End Region

#Region "Commands"

    Private _ApplyRuleCommand As RelayCommand
    Public ReadOnly Property ApplyRuleCommand As ICommand
        Get
            Return _ApplyRuleCommand
        End Get
    End Property

    Private _UpdateConnectionsCommand As RelayCommand(Of Object)
    ''' <summary>
    ''' Exposed as RelayCommand(Of Object) rather than ICommand, which also gives callers
    ''' RaiseCanExecuteChanged.
    ''' </summary>
    Public ReadOnly Property UpdateConnectionsCommand As RelayCommand(Of Object)
        Get
            Return _UpdateConnectionsCommand
        End Get
    End Property

    Private _ConnectCostItemsCommand As RelayCommand(Of Object)
    Public ReadOnly Property ConnectCostItemsCommand As RelayCommand(Of Object)
        Get
            Return _ConnectCostItemsCommand
        End Get
    End Property

    Private _LoadProjectLettersCommand As RelayCommand
    Public ReadOnly Property LoadProjectLettersCommand As ICommand
        Get
            Return _LoadProjectLettersCommand
        End Get
    End Property

    Private _CopyLetterConnectionsCommand As RelayCommand
    Public ReadOnly Property CopyLetterConnectionsCommand As ICommand
        Get
            Return _CopyLetterConnectionsCommand
        End Get
    End Property

    Private _ReadMoreAboutConnectCommand As RelayCommand
    Public ReadOnly Property ReadMoreAboutConnectCommand As ICommand
        Get
            Return _ReadMoreAboutConnectCommand
        End Get
    End Property

#End Region

#Region "RIA/WS - Extensions"
    ''' <summary>
    ''' These sets belong to the RIA context, so clearing them empties the shared collections that
    ''' the loads fill.
    ''' </summary>
    Public ReadOnly Property Components As EntitySet(Of CostItemBasic)
        Get
            Return RIA.CostItemBasics
        End Get
    End Property

    Public ReadOnly Property Resources As EntitySet(Of ResourceCostItemBasic)
        Get
            Return RIA.ResourceCostItemBasics
        End Get
    End Property

    Public ReadOnly Property ResourceLocations As EntitySet(Of ResourceCostItemLocationBasic)
        Get
            Return RIA.ResourceCostItemLocationBasics
        End Get
    End Property
#End Region

#Region "PreviousLetterCodes"

    ''' <summary>
    ''' Maps an item's UniqueID to its letter code as of the last selection or snapshot rebuild.
    ''' Entries are added with Add, so a Guid may appear only once per fill; each fill is preceded
    ''' by ClearPreviousLetterCodes.
    ''' </summary>
    Protected ReadOnly Property PreviousLetterCodes As Dictionary(Of Guid, String) = New Dictionary(Of Guid, String)

    Public Sub ClearPreviousLetterCodes()
        PreviousLetterCodes.Clear()
    End Sub

    Public Sub AddPreviousLetterCode(ByVal vUniqueID As Guid, ByVal vLetterCode As String)
        ' Dictionary.Add throws ArgumentException if the Guid is already present.
        PreviousLetterCodes.Add(vUniqueID, vLetterCode)
    End Sub

    ''' <summary>
    ''' Records each resource's current code under its UniqueID.
    ''' </summary>
    Public Overridable Sub FillPreviousLetterCodes(ByVal voResources As IEnumerable(Of ResourceCostItemBasic))
        For Each loRI As ResourceCostItemBasic In voResources
            AddPreviousLetterCode(loRI.UniqueID, loRI.LetterCode)
        Next
    End Sub

    Public Overridable Sub FillPreviousLetterCodes(ByVal voResourceLocations As IEnumerable(Of ResourceCostItemLocationBasic))
        For Each loRILoc As ResourceCostItemLocationBasic In voResourceLocations
            AddPreviousLetterCode(loRILoc.UniqueID, loRILoc.LetterCode)
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown key instead of throwing.
    ''' </summary>
    Public Function GetPreviousLetterCode(ByVal voKey As Guid) As String
        Dim vLetterCode As String = Nothing
        PreviousLetterCodes.TryGetValue(voKey, vLetterCode)
        Return vLetterCode
    End Function
#End Region

#Region "IsLocked Info (kind of special)"
    ''' <summary>
    ''' This base version leaves IsLocked, which CanEdit reads, untouched.
    ''' </summary>
    Protected Overridable Sub SetIsLocked(ByVal voProjectInfo As BudgetProjectInfo)
    End Sub
#End Region

#Region "Setting Letterconnection"

    ''' <summary>
    ''' Building elements take exactly the same field changes as components.
    ''' </summary>
    Protected Overridable Sub SetLetterCodeForBuildingElement(ByVal voBuildingElement As CostItemBasic, ByVal vCode As String)
        SetLetterCodeForComponent(voBuildingElement, vCode)
    End Sub

    ''' <summary>
    ''' Clears the "different" flag, stamps the user and UTC time, and marks the item linked only
    ''' for a non-empty code. For example, "" or Nothing gives False, and any other code gives True.
    ''' </summary>
    Protected Overridable Sub SetLetterCodeForComponent(ByVal voComponent As CostItemBasic, ByVal vCode As String)
        voComponent.LowerLevelQuantityLinkDifferent = False
        voComponent.User = UserID
        voComponent.ChangeDate = Date.UtcNow

        If String.IsNullOrEmpty(vCode) Then
            voComponent.LowerLevelQuantityLinked = False
        Else
            voComponent.LowerLevelQuantityLinked = True
        End If

        ' Because an empty string is assigned first, the final assignment is a change even when
        ' vCode equals the current code, unless vCode is itself empty.
        voComponent.LetterCode = ""
        voComponent.LetterCode = vCode
    End Sub

    ''' <summary>
    ''' Same rules and the same double assignment as for components.
    ''' </summary>
    Protected Overridable Sub SetLetterCodeForResource(ByVal voResource As ResourceCostItemBasic, ByVal vCode As String)
        voResource.LowerLevelQuantityLinkDifferent = False
        voResource.User = UserID
        voResource.ChangeDate = Date.UtcNow

        If String.IsNullOrEmpty(vCode) Then
            voResource.LowerLevelQuantityLinked = False
        Else
            voResource.LowerLevelQuantityLinked = True
        End If

        voResource.LetterCode = ""
        voResource.LetterCode = vCode
    End Sub

    ''' <summary>
    ''' Resource locations get only user, time and code; no linked flags are set.
    ''' </summary>
    Protected Overridable Sub SetLetterCodeForResourceLocation(ByVal voResourceLocation As ResourceCostItemLocationBasic, ByVal vCode As String)
        voResourceLocation.User = UserID
        voResourceLocation.ChangeDate = Date.UtcNow
        voResourceLocation.LetterCode = ""
        voResourceLocation.LetterCode = vCode
    End Sub

#End Region

#Region "SessionCache"
    ''' <summary>
    ''' Combines the page header and the library type; for example, header "Connect" with Budget
    ''' gives "ConnectBudget". This gives each page and library type its own saved selections.
    ''' </summary>
    Private ReadOnly Property SessionCachePageKey As String
        Get
            Return HeaderText & LetterLibraryType.ToString
        End Get
    End Property
#End Region

End Class
