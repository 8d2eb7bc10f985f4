' Gives the client one object for a remote domain service: the constructors bind a WebDomainClient
' for the nested contract and attach an endpoint behavior. The set properties expose the local
' caches that loaded entities land in, the ...Query methods build deferred queries, and the paired
' methods invoke server operations. Methods with arguments pack them into a name-keyed dictionary,
' let the base class validate them under this context's method name, then pass them to CreateQuery
' or InvokeOperation under the service operation name. Query results merge into the matching set
' of the nested container, which also fixes which sets accept adds, edits and removals.
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Report

Namespace Server.RIA
    
    '''<summary>
    ''' Encapsulates the Domain Service contract configured in ServiceReferences.ClientConfig.
    ''' </summary>
    Public NotInheritable Class BudgetContext
        Inherits DomainContext
        
        '''<summary>
        '''Custom initialization that is called by the constructors.
        '''</summary>
        Private Sub OnCreated()
            ' The cast assumes DomainClient is a WebDomainClient built for IBudgetServiceContract.
            ' The two constructors that create their own client meet this. A client of any other
            ' type passed to the third constructor makes this CType throw InvalidCastException, so
            ' construction fails before the context can be used.
            Dim client As System.ServiceModel.DomainServices.Client.WebDomainClient(Of BudgetContext.IBudgetServiceContract) = CType(Me.DomainClient,System.ServiceModel.DomainServices.Client.WebDomainClient(Of BudgetContext.IBudgetServiceContract))
            ' Each context gets its own behavior instance, created here rather than shared, so two
            ' contexts do not hold the same behavior object on their endpoints.
            Dim behavior As ContextFlowEndpointBehavior = New ContextFlowEndpointBehavior
            ' Endpoint behaviors take part when the channel factory opens, and that happens on the
            ' first query or operation. Adding the behavior in the constructor path puts it on the
            ' endpoint before any call can be made. Moving this step to after a request would come
            ' too late for the factory that is already open.
            Call client.ChannelFactory.Endpoint.Behaviors.Add(behavior)
        End Sub
        
        '''<summary>
        '''Initializes a new instance of the<see cref="BudgetContext"/> class.
        '''</summary>
        Public Sub New()
            ' The relative address is resolved by WebDomainClient against the location the
            ' application was loaded from. The service file therefore has to be reachable at that
            ' relative path from the application's origin, or every call made through this context
            ' fails.
            MyBase.New(New System.ServiceModel.DomainServices.Client.WebDomainClient(Of BudgetContext.IBudgetServiceContract)(New System.Uri("Selranix-QuantityBrowser-Server-RIA-BudgetService.svc", System.UriKind.Relative)))
            ' OnCreated runs only after MyBase.New, because DomainClient is available only once
            ' the base constructor has stored the client it was given.
            Call Me.OnCreated
        End Sub
        
        '''<summary>
        '''Initializes a new instance of the<see cref="BudgetContext"/> class.
        '''</summary>
        Public Sub New(ByVal serviceUri As System.Uri)
            ' Lets the caller point the same contract at another address, for example an absolute
            ' URI on a different host. A relative URI passed here is resolved in the same way as
            ' the default one.
            MyBase.New(New System.ServiceModel.DomainServices.Client.WebDomainClient(Of BudgetContext.IBudgetServiceContract)(serviceUri))
            ' Ends with the same setup step, so the endpoint behavior is attached whichever
            ' address was chosen.
            Call Me.OnCreated
        End Sub
        
        '''<summary>
        '''Initializes a new instance of the<see cref="BudgetContext"/> class.
        '''</summary>
        Public Sub New(ByVal domainClient As System.ServiceModel.DomainServices.Client.DomainClient)
            ' Accepts any DomainClient, such as a substitute used in tests. OnCreated still
            ' requires it to be a WebDomainClient for this contract, so only such clients survive
            ' construction.
            MyBase.New(domainClient)
            ' With a client that is not a WebDomainClient, this call is the point where
            ' construction throws.
            Call Me.OnCreated
        End Sub
        
        '''<summary>
        '''Gets the set of<see cref="BudgetLetter"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property BudgetLetters() As System.ServiceModel.DomainServices.Client.EntitySet(Of BudgetLetter)
            Get
                ' The container registers this type with EntitySetOperations.All, so BudgetLetter
                ' entities can be added, edited and removed locally, and those changes go out
                ' through SubmitChanges. Entities loaded by GetBudgetLettersQuery are merged into
                ' this same instance, so repeated reads of the property return one shared set
                ' rather than a new one.
                Return Me.EntityContainer.GetEntitySet(Of BudgetLetter)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="LetterConnectComponentLocation"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property LetterConnectComponentLocations() As System.ServiceModel.DomainServices.Client.EntitySet(Of LetterConnectComponentLocation)
            Get
                ' The set is registered with Edit or Remove but not Add. Loaded entities can be
                ' changed or deleted, while adding a new one to this set is rejected. Results of
                ' GetComponentCostItemsQuery arrive here.
                Return Me.EntityContainer.GetEntitySet(Of LetterConnectComponentLocation)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="CostItemLocationBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property CostItemLocationBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of CostItemLocationBasic)
            Get
                ' The set is registered with Edit only. Properties of loaded entities can change,
                ' but adding or removing entities is rejected.
                ' GetComponentLocationsAndLetterConnectionsQuery fills it.
                Return Me.EntityContainer.GetEntitySet(Of CostItemLocationBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ScheduleCostItemLocationBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ScheduleCostItemLocationBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of ScheduleCostItemLocationBasic)
            Get
                ' The set is registered with Edit only and is filled by
                ' GetComponentLocationsAndScheduleConnectionsQuery. It is separate from
                ' CostItemLocationBasics, so schedule and letter location rows are tracked apart.
                Return Me.EntityContainer.GetEntitySet(Of ScheduleCostItemLocationBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="CostClassBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property CostClassBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of CostClassBasic)
            Get
                ' The set is registered with EntitySetOperations.None, so it is read-only on the
                ' client and only holds what GetCostClassBasicQuery loads. Any add, remove or
                ' property edit on its entities is refused.
                Return Me.EntityContainer.GetEntitySet(Of CostClassBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="CostItemBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property CostItemBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of CostItemBasic)
            Get
                ' The set is registered with Edit only. GetCostItemsAndLetterConnectionsQuery and
                ' GetCostItemsAndScheduleConnectionsQuery both load into it. An entity returned by
                ' both queries is held once, and a later load is combined with the earlier one
                ' according to the LoadBehavior the caller passes to Load.
                Return Me.EntityContainer.GetEntitySet(Of CostItemBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="PrecursivePlanBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property PrecursivePlanBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of PrecursivePlanBasic)
            Get
                ' The set is registered with EntitySetOperations.All, so plan rows can be added,
                ' edited and removed locally and submitted. GetLetterPrecursivePlanRowsQuery fills
                ' it.
                Return Me.EntityContainer.GetEntitySet(Of PrecursivePlanBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="WorkingGroupResource"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property WorkingGroupResources() As System.ServiceModel.DomainServices.Client.EntitySet(Of WorkingGroupResource)
            Get
                ' The set is registered with EntitySetOperations.All and is filled by
                ' GetLetterWorkingGroupResourcesQuery. Rows loaded for different letters
                ' accumulate here unless the caller clears the set between loads.
                Return Me.EntityContainer.GetEntitySet(Of WorkingGroupResource)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ProcurementLetter"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ProcurementLetters() As System.ServiceModel.DomainServices.Client.EntitySet(Of ProcurementLetter)
            Get
                ' The set is registered with EntitySetOperations.All and is filled by
                ' GetProcurementLettersQuery. Local additions stay pending until SubmitChanges
                ' sends them.
                Return Me.EntityContainer.GetEntitySet(Of ProcurementLetter)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ProcurementTypeBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ProcurementTypeBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of ProcurementTypeBasic)
            Get
                ' The set is registered with EntitySetOperations.All and is filled by
                ' GetProcurementTypesQuery. GetProcurementTypeInUse can be used to ask the server
                ' about a type before it is removed here.
                Return Me.EntityContainer.GetEntitySet(Of ProcurementTypeBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ProjectCalculation"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ProjectCalculations() As System.ServiceModel.DomainServices.Client.EntitySet(Of ProjectCalculation)
            Get
                ' The set is registered with Edit only. GetProjectCalculationQuery and
                ' GetProjectCalculationsQuery both load into it, so entities from the
                ' parameterless and the per-project query end up in one shared set.
                Return Me.EntityContainer.GetEntitySet(Of ProjectCalculation)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ProjectCostClass"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ProjectCostClasses() As System.ServiceModel.DomainServices.Client.EntitySet(Of ProjectCostClass)
            Get
                ' The set is registered with EntitySetOperations.None, so it is read-only and only
                ' holds what GetProjectCostClassQuery loads.
                Return Me.EntityContainer.GetEntitySet(Of ProjectCostClass)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="BudgetProjectInfo"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property BudgetProjectInfos() As System.ServiceModel.DomainServices.Client.EntitySet(Of BudgetProjectInfo)
            Get
                ' The set is registered with EntitySetOperations.None. Its only loader,
                ' GetProjectInfoQuery, is non-composable, so it fills the set with the server's
                ' result as is.
                Return Me.EntityContainer.GetEntitySet(Of BudgetProjectInfo)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ProjectLetterLibraryBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ProjectLetterLibraryBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of ProjectLetterLibraryBasic)
            Get
                ' The set is registered with EntitySetOperations.None. It is filled by
                ' GetProjectLetterLibraryQuery, which is also non-composable.
                Return Me.EntityContainer.GetEntitySet(Of ProjectLetterLibraryBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="LetterBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property LetterBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of LetterBasic)
            Get
                ' The set is registered with Add only. New LetterBasic entities can be created
                ' locally, but loaded ones cannot be edited or removed.
                ' GetProjectLettersBasicQuery and GetYleLettersBasicQuery both load into this one
                ' set, so letters from both sources share it and must be told apart by their own
                ' data.
                Return Me.EntityContainer.GetEntitySet(Of LetterBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ProjectLocationBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ProjectLocationBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of ProjectLocationBasic)
            Get
                ' The set is registered with Edit only and is filled by GetProjectLocationsQuery.
                Return Me.EntityContainer.GetEntitySet(Of ProjectLocationBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ProjectBasicData"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ProjectBasicDatas() As System.ServiceModel.DomainServices.Client.EntitySet(Of ProjectBasicData)
            Get
                ' The set is registered with EntitySetOperations.None. Five queries load into it:
                ' GetProjectsQuery, the three GetProjectsWith...LetterLibraryQuery methods and
                ' GetRecentProjectsQuery. The set can therefore hold the union of their results,
                ' and a view showing one list needs its own filtering.
                Return Me.EntityContainer.GetEntitySet(Of ProjectBasicData)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ReportInfo"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ReportInfos() As System.ServiceModel.DomainServices.Client.EntitySet(Of ReportInfo)
            Get
                ' The set is registered with EntitySetOperations.None and is filled by
                ' GetReportsQuery. An entity taken from it is what PrintReport expects as
                ' selectedReport.
                Return Me.EntityContainer.GetEntitySet(Of ReportInfo)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="LetterConnectResourceLocation"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property LetterConnectResourceLocations() As System.ServiceModel.DomainServices.Client.EntitySet(Of LetterConnectResourceLocation)
            Get
                ' The set is registered with Edit or Remove, like the component counterpart, and
                ' is filled by GetResourceCostItemsQuery. Adding new entities here is rejected.
                Return Me.EntityContainer.GetEntitySet(Of LetterConnectResourceLocation)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ResourceCostItemLocationBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ResourceCostItemLocationBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of ResourceCostItemLocationBasic)
            Get
                ' The set is registered with Edit only and is filled by
                ' GetResourceLocationsAndLetterConnectionsQuery.
                Return Me.EntityContainer.GetEntitySet(Of ResourceCostItemLocationBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ResourceCostItemBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ResourceCostItemBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of ResourceCostItemBasic)
            Get
                ' The set is registered with Edit only and is filled by
                ' GetResourcesAndLetterConnectionsQuery.
                Return Me.EntityContainer.GetEntitySet(Of ResourceCostItemBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ResponsibilityTitleBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ResponsibilityTitleBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of ResponsibilityTitleBasic)
            Get
                ' The set is registered with EntitySetOperations.All and is filled by
                ' GetResponsibilityTitlesQuery. GetResponsibilityTitleInUse can be used to ask the
                ' server about a title before removing it here.
                Return Me.EntityContainer.GetEntitySet(Of ResponsibilityTitleBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ScheduleComponentLocation"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ScheduleComponentLocations() As System.ServiceModel.DomainServices.Client.EntitySet(Of ScheduleComponentLocation)
            Get
                ' The set is registered with Edit or Remove and is filled by
                ' GetScheduleCostItemsQuery. Creating new entities in it is rejected.
                Return Me.EntityContainer.GetEntitySet(Of ScheduleComponentLocation)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="ScheduleLetter"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property ScheduleLetters() As System.ServiceModel.DomainServices.Client.EntitySet(Of ScheduleLetter)
            Get
                ' The set is registered with EntitySetOperations.All and is filled by
                ' GetScheduleLettersQuery.
                Return Me.EntityContainer.GetEntitySet(Of ScheduleLetter)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="YleLetterLibraryBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property YleLetterLibraryBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of YleLetterLibraryBasic)
            Get
                ' The set is registered with EntitySetOperations.None and is filled by
                ' GetYleLetterLibrariesBasicQuery. It is read-only here;
                ' SelectYleLetterLibraryToProject and AddToYleLetterLibraryAndProject act on the
                ' server instead.
                Return Me.EntityContainer.GetEntitySet(Of YleLetterLibraryBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="YleRuleLibraryBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property YleRuleLibraryBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of YleRuleLibraryBasic)
            Get
                ' The set is registered with EntitySetOperations.None and is filled by
                ' GetYleRuleLibrariesQuery.
                Return Me.EntityContainer.GetEntitySet(Of YleRuleLibraryBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="RuleBasic"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property RuleBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of RuleBasic)
            Get
                ' The set is registered with Edit only and is filled by GetYleRulesQuery, so
                ' loaded rules can be changed locally but not added or removed.
                Return Me.EntityContainer.GetEntitySet(Of RuleBasic)()
            End Get
        End Property
        
        '''<summary>
        '''Gets the set of<see cref="AddOnInfo"/> entities that can be
        '''loaded and modified in the application.
        '''</summary>
        Public ReadOnly Property AddOnInfos() As System.ServiceModel.DomainServices.Client.EntitySet(Of AddOnInfo)
            Get
                ' The set is registered with EntitySetOperations.None and is filled by
                ' LoadAddonsQuery. An entity from it is what Write expects as selectedAddOn.
                Return Me.EntityContainer.GetEntitySet(Of AddOnInfo)()
            End Get
        End Property
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of BudgetLetter)"/> to query<see cref="BudgetLetter"/> entities.
        '''</summary>
        Public Function GetBudgetLettersQuery(ByVal ProjectLetterLibraryID As Integer, ByVal ReturnCostClassPricesAndHours As Boolean) As EntityQuery(Of BudgetLetter)
            ' The dictionary keys are the parameter names of the service operation and are matched
            ' by name when the request is built. Renaming a key without the matching contract
            ' change breaks the call. Dictionary.Add also throws on a repeated key, so each name
            ' appears once.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReturnCostClassPricesAndHours", ReturnCostClassPricesAndHours)
            ' ValidateMethod checks the argument values against any validation rules declared for
            ' this context's method of the given name, and throws if one fails, so nothing is sent
            ' for invalid input. The name passed here is the client method name with the Query
            ' suffix, while CreateQuery below uses the bare operation name.
            MyBase.ValidateMethod("GetBudgetLettersQuery", parameters)
            ' Only builds the query; nothing is sent until it is passed to Load. False for
            ' hasSideEffects lets it travel as a read request, which matches the WebGet attribute
            ' on the contract's BeginGetBudgetLetters. True for isComposable lets the caller
            ' append Where, OrderBy, Skip or Take, which are sent with the request. For example,
            ' GetBudgetLettersQuery(12, True) sends ProjectLetterLibraryID=12 and
            ' ReturnCostClassPricesAndHours=True to GetBudgetLetters.
            Return Me.CreateQuery(Of BudgetLetter)("GetBudgetLetters", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of LetterConnectComponentLocation)"/> to query<see cref="LetterConnectComponentLocation"/> entities.
        '''</summary>
        Public Function GetComponentCostItemsQuery(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String) As EntityQuery(Of LetterConnectComponentLocation)
            ' Takes a library id and a letter code. A Nothing LetterCode is stored in the
            ' dictionary as is; this method does not reject it.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("LetterCode", LetterCode)
            MyBase.ValidateMethod("GetComponentCostItemsQuery", parameters)
            ' The query is composable and has no side effects, like the budget letter query. Its
            ' entities go to LetterConnectComponentLocations. For example, arguments 5 and "A1"
            ' send ProjectLetterLibraryID=5 and LetterCode="A1" to GetComponentCostItems.
            Return Me.CreateQuery(Of LetterConnectComponentLocation)("GetComponentCostItems", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of CostItemLocationBasic)"/> to query<see cref="CostItemLocationBasic"/> entities.
        '''</summary>
        Public Function GetComponentLocationsAndLetterConnectionsQuery(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal ReturnTotalSum As Boolean) As EntityQuery(Of CostItemLocationBasic)
            ' Four arguments are sent by name. The two flags travel as plain Boolean values, and
            ' what they select is decided by the server operation.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReturnOnlyItemsWithNoLetterLink", ReturnOnlyItemsWithNoLetterLink)
            parameters.Add("ReturnTotalSum", ReturnTotalSum)
            ' The validation name again carries the Query suffix, while the operation name below
            ' does not. Keep both in step with the method and the contract when renaming.
            MyBase.ValidateMethod("GetComponentLocationsAndLetterConnectionsQuery", parameters)
            ' The results are CostItemLocationBasic entities and merge into
            ' CostItemLocationBasics. Composable, so client-side filters are sent along with the
            ' four parameters.
            Return Me.CreateQuery(Of CostItemLocationBasic)("GetComponentLocationsAndLetterConnections", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ScheduleCostItemLocationBasic)"/> to query<see cref="ScheduleCostItemLocationBasic"/> entities.
        '''</summary>
        Public Function GetComponentLocationsAndScheduleConnectionsQuery(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean) As EntityQuery(Of ScheduleCostItemLocationBasic)
            ' Same parameters as the letter-connection variant except that ReturnTotalSum is left
            ' out, matching the three-parameter contract method
            ' BeginGetComponentLocationsAndScheduleConnections.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReturnOnlyItemsWithNoLetterLink", ReturnOnlyItemsWithNoLetterLink)
            MyBase.ValidateMethod("GetComponentLocationsAndScheduleConnectionsQuery", parameters)
            ' The results go to ScheduleCostItemLocationBasics, not CostItemLocationBasics,
            ' because the entity type differs.
            Return Me.CreateQuery(Of ScheduleCostItemLocationBasic)("GetComponentLocationsAndScheduleConnections", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of CostClassBasic)"/> to query<see cref="CostClassBasic"/> entities.
        '''</summary>
        Public Function GetCostClassBasicQuery() As EntityQuery(Of CostClassBasic)
            ' With no parameters, Nothing is passed in place of a dictionary, both to validation
            ' and to the query.
            MyBase.ValidateMethod("GetCostClassBasicQuery", Nothing)
            ' A parameterless, composable read. The caller narrows it by composing clauses onto
            ' the returned query.
            Return Me.CreateQuery(Of CostClassBasic)("GetCostClassBasic", Nothing, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of CostItemBasic)"/> to query<see cref="CostItemBasic"/> entities.
        '''</summary>
        Public Function GetCostItemsAndLetterConnectionsQuery(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal SelectedCostItemType As CostItemType) As EntityQuery(Of CostItemBasic)
            ' SelectedCostItemType is an enum value and travels in the dictionary as that value,
            ' alongside the two ids and the flag.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReturnOnlyItemsWithNoLetterLink", ReturnOnlyItemsWithNoLetterLink)
            parameters.Add("SelectedCostItemType", SelectedCostItemType)
            MyBase.ValidateMethod("GetCostItemsAndLetterConnectionsQuery", parameters)
            ' The results go to CostItemBasics, the set that
            ' GetCostItemsAndScheduleConnectionsQuery also fills.
            Return Me.CreateQuery(Of CostItemBasic)("GetCostItemsAndLetterConnections", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of CostItemBasic)"/> to query<see cref="CostItemBasic"/> entities.
        '''</summary>
        Public Function GetCostItemsAndScheduleConnectionsQuery(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal SelectedCostItemType As CostItemType) As EntityQuery(Of CostItemBasic)
            ' Same four parameters and the same entity type as
            ' GetCostItemsAndLetterConnectionsQuery. Only the operation name differs, so the
            ' server decides which connections the rows carry.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReturnOnlyItemsWithNoLetterLink", ReturnOnlyItemsWithNoLetterLink)
            parameters.Add("SelectedCostItemType", SelectedCostItemType)
            MyBase.ValidateMethod("GetCostItemsAndScheduleConnectionsQuery", parameters)
            ' Because both cost item queries merge into CostItemBasics, loading one after the
            ' other leaves entities from both in the set, subject to the LoadBehavior given to
            ' Load.
            Return Me.CreateQuery(Of CostItemBasic)("GetCostItemsAndScheduleConnections", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of PrecursivePlanBasic)"/> to query<see cref="PrecursivePlanBasic"/> entities.
        '''</summary>
        Public Function GetLetterPrecursivePlanRowsQuery(ByVal LetterID As Integer) As EntityQuery(Of PrecursivePlanBasic)
            ' Keyed by LetterID, a letter's own id, rather than by a library id as most queries
            ' here are.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("LetterID", LetterID)
            MyBase.ValidateMethod("GetLetterPrecursivePlanRowsQuery", parameters)
            ' The results go to PrecursivePlanBasics, a set open to add, edit and remove.
            Return Me.CreateQuery(Of PrecursivePlanBasic)("GetLetterPrecursivePlanRows", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of WorkingGroupResource)"/> to query<see cref="WorkingGroupResource"/> entities.
        '''</summary>
        Public Function GetLetterWorkingGroupResourcesQuery(ByVal LetterID As Integer, ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of WorkingGroupResource)
            ' Combines a letter id with its library id. Both are sent, and the server operation
            ' decides how they are used.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("LetterID", LetterID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetLetterWorkingGroupResourcesQuery", parameters)
            ' The results merge into WorkingGroupResources. Loading for another letter adds to the
            ' set rather than replacing it unless Load is told otherwise.
            Return Me.CreateQuery(Of WorkingGroupResource)("GetLetterWorkingGroupResources", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProcurementLetter)"/> to query<see cref="ProcurementLetter"/> entities.
        '''</summary>
        Public Function GetProcurementLettersQuery(ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of ProcurementLetter)
            ' Keyed only by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProcurementLettersQuery", parameters)
            ' The results merge into ProcurementLetters. Composable, so the caller can page or
            ' sort on the server.
            Return Me.CreateQuery(Of ProcurementLetter)("GetProcurementLetters", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProcurementTypeBasic)"/> to query<see cref="ProcurementTypeBasic"/> entities.
        '''</summary>
        Public Function GetProcurementTypesQuery(ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of ProcurementTypeBasic)
            ' Keyed only by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProcurementTypesQuery", parameters)
            ' The results merge into ProcurementTypeBasics.
            Return Me.CreateQuery(Of ProcurementTypeBasic)("GetProcurementTypes", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectCalculation)"/> to query<see cref="ProjectCalculation"/> entities.
        '''</summary>
        Public Function GetProjectCalculationQuery() As EntityQuery(Of ProjectCalculation)
            ' Parameterless, so Nothing stands for the dictionary in both calls.
            MyBase.ValidateMethod("GetProjectCalculationQuery", Nothing)
            ' Loads into ProjectCalculations, the same set that the per-project
            ' GetProjectCalculationsQuery fills.
            Return Me.CreateQuery(Of ProjectCalculation)("GetProjectCalculation", Nothing, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectCalculation)"/> to query<see cref="ProjectCalculation"/> entities.
        '''</summary>
        Public Function GetProjectCalculationsQuery(ByVal ProjectID As Integer) As EntityQuery(Of ProjectCalculation)
            ' The per-project form of the calculation read, taking a single ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectCalculationsQuery", parameters)
            ' The plural operation name GetProjectCalculations selects a different server
            ' operation from GetProjectCalculation, although both return ProjectCalculation
            ' entities.
            Return Me.CreateQuery(Of ProjectCalculation)("GetProjectCalculations", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectCostClass)"/> to query<see cref="ProjectCostClass"/> entities.
        '''</summary>
        Public Function GetProjectCostClassQuery(ByVal ProjectID As Integer) As EntityQuery(Of ProjectCostClass)
            ' Keyed by ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectCostClassQuery", parameters)
            ' The results go to ProjectCostClasses, which is read-only on the client.
            Return Me.CreateQuery(Of ProjectCostClass)("GetProjectCostClass", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of BudgetProjectInfo)"/> to query<see cref="BudgetProjectInfo"/> entities.
        '''</summary>
        Public Function GetProjectInfoQuery(ByVal ProjectID As Integer) As EntityQuery(Of BudgetProjectInfo)
            ' Keyed by ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectInfoQuery", parameters)
            ' False for isComposable means clauses cannot be added on the client; composing a
            ' Where or Take onto this query makes the load fail. The server result is used
            ' unchanged.
            Return Me.CreateQuery(Of BudgetProjectInfo)("GetProjectInfo", parameters, false, false)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectLetterLibraryBasic)"/> to query<see cref="ProjectLetterLibraryBasic"/> entities.
        '''</summary>
        Public Function GetProjectLetterLibraryQuery(ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of ProjectLetterLibraryBasic)
            ' Keyed by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProjectLetterLibraryQuery", parameters)
            ' Also non-composable, so the caller takes whatever GetProjectLetterLibrary returns
            ' without client-side narrowing.
            Return Me.CreateQuery(Of ProjectLetterLibraryBasic)("GetProjectLetterLibrary", parameters, false, false)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of LetterBasic)"/> to query<see cref="LetterBasic"/> entities.
        '''</summary>
        Public Function GetProjectLettersBasicQuery(ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of LetterBasic)
            ' Keyed by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProjectLettersBasicQuery", parameters)
            ' The results merge into LetterBasics, which also receives GetYleLettersBasicQuery
            ' results.
            Return Me.CreateQuery(Of LetterBasic)("GetProjectLettersBasic", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectLocationBasic)"/> to query<see cref="ProjectLocationBasic"/> entities.
        '''</summary>
        Public Function GetProjectLocationsQuery(ByVal ProjectID As Integer) As EntityQuery(Of ProjectLocationBasic)
            ' Keyed by ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectLocationsQuery", parameters)
            ' The results merge into ProjectLocationBasics, which allows edits only.
            Return Me.CreateQuery(Of ProjectLocationBasic)("GetProjectLocations", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectBasicData)"/> to query<see cref="ProjectBasicData"/> entities.
        '''</summary>
        Public Function GetProjectsQuery() As EntityQuery(Of ProjectBasicData)
            ' Parameterless; Nothing is passed for the dictionary.
            MyBase.ValidateMethod("GetProjectsQuery", Nothing)
            ' One of five queries that fill ProjectBasicDatas. The returned query can be narrowed
            ' by composing clauses.
            Return Me.CreateQuery(Of ProjectBasicData)("GetProjects", Nothing, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectBasicData)"/> to query<see cref="ProjectBasicData"/> entities.
        '''</summary>
        Public Function GetProjectsWithBudgetLetterLibraryQuery(ByVal ProjectID As Integer) As EntityQuery(Of ProjectBasicData)
            ' Takes a single ProjectID that is passed through unchanged.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectsWithBudgetLetterLibraryQuery", parameters)
            ' The operation name selects the budget letter library variant. The results share
            ' ProjectBasicDatas with the other project queries.
            Return Me.CreateQuery(Of ProjectBasicData)("GetProjectsWithBudgetLetterLibrary", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectBasicData)"/> to query<see cref="ProjectBasicData"/> entities.
        '''</summary>
        Public Function GetProjectsWithProcurementLetterLibraryQuery(ByVal ProjectID As Integer) As EntityQuery(Of ProjectBasicData)
            ' Takes a single ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectsWithProcurementLetterLibraryQuery", parameters)
            ' The procurement variant of the project read, merging into the same ProjectBasicDatas
            ' set.
            Return Me.CreateQuery(Of ProjectBasicData)("GetProjectsWithProcurementLetterLibrary", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectBasicData)"/> to query<see cref="ProjectBasicData"/> entities.
        '''</summary>
        Public Function GetProjectsWithScheduleLetterLibraryQuery(ByVal ProjectID As Integer) As EntityQuery(Of ProjectBasicData)
            ' Takes a single ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectsWithScheduleLetterLibraryQuery", parameters)
            ' The schedule variant of the project read, merging into the same ProjectBasicDatas
            ' set.
            Return Me.CreateQuery(Of ProjectBasicData)("GetProjectsWithScheduleLetterLibrary", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ProjectBasicData)"/> to query<see cref="ProjectBasicData"/> entities.
        '''</summary>
        Public Function GetRecentProjectsQuery() As EntityQuery(Of ProjectBasicData)
            ' Parameterless, like GetProjectsQuery.
            MyBase.ValidateMethod("GetRecentProjectsQuery", Nothing)
            ' Loads into ProjectBasicDatas too. AddToRecentProjects is the operation that changes
            ' what this read returns on the server.
            Return Me.CreateQuery(Of ProjectBasicData)("GetRecentProjects", Nothing, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ReportInfo)"/> to query<see cref="ReportInfo"/> entities.
        '''</summary>
        Public Function GetReportsQuery(ByVal letterLibraryType As LetterLibraryType, ByVal language As String) As EntityQuery(Of ReportInfo)
            ' The keys here start in lower case because they mirror the contract parameters
            ' letterLibraryType and language. Changing their case would no longer match the
            ' operation's parameters.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("letterLibraryType", letterLibraryType)
            parameters.Add("language", language)
            MyBase.ValidateMethod("GetReportsQuery", parameters)
            ' The results merge into ReportInfos. An entity from there is the selectedReport
            ' argument for PrintReport.
            Return Me.CreateQuery(Of ReportInfo)("GetReports", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of LetterConnectResourceLocation)"/> to query<see cref="LetterConnectResourceLocation"/> entities.
        '''</summary>
        Public Function GetResourceCostItemsQuery(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String) As EntityQuery(Of LetterConnectResourceLocation)
            ' Takes a library id and a letter code, like the component query. The code may be
            ' Nothing and is passed on as is.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("LetterCode", LetterCode)
            MyBase.ValidateMethod("GetResourceCostItemsQuery", parameters)
            ' The results go to LetterConnectResourceLocations, the resource counterpart of
            ' LetterConnectComponentLocations.
            Return Me.CreateQuery(Of LetterConnectResourceLocation)("GetResourceCostItems", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ResourceCostItemLocationBasic)"/> to query<see cref="ResourceCostItemLocationBasic"/> entities.
        '''</summary>
        Public Function GetResourceLocationsAndLetterConnectionsQuery(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal ReturnTotalSum As Boolean) As EntityQuery(Of ResourceCostItemLocationBasic)
            ' Same four parameters as the component location variant, including both flags.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReturnOnlyItemsWithNoLetterLink", ReturnOnlyItemsWithNoLetterLink)
            parameters.Add("ReturnTotalSum", ReturnTotalSum)
            ' The validation name matches this method's own name, which includes the Query suffix.
            MyBase.ValidateMethod("GetResourceLocationsAndLetterConnectionsQuery", parameters)
            ' The results merge into ResourceCostItemLocationBasics.
            Return Me.CreateQuery(Of ResourceCostItemLocationBasic)("GetResourceLocationsAndLetterConnections", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ResourceCostItemBasic)"/> to query<see cref="ResourceCostItemBasic"/> entities.
        '''</summary>
        Public Function GetResourcesAndLetterConnectionsQuery(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean) As EntityQuery(Of ResourceCostItemBasic)
            ' Three parameters; there is no ReturnTotalSum here, matching the three-parameter
            ' contract method.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReturnOnlyItemsWithNoLetterLink", ReturnOnlyItemsWithNoLetterLink)
            MyBase.ValidateMethod("GetResourcesAndLetterConnectionsQuery", parameters)
            ' The results merge into ResourceCostItemBasics.
            Return Me.CreateQuery(Of ResourceCostItemBasic)("GetResourcesAndLetterConnections", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ResponsibilityTitleBasic)"/> to query<see cref="ResponsibilityTitleBasic"/> entities.
        '''</summary>
        Public Function GetResponsibilityTitlesQuery(ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of ResponsibilityTitleBasic)
            ' Keyed by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetResponsibilityTitlesQuery", parameters)
            ' The results merge into ResponsibilityTitleBasics, which is fully editable.
            Return Me.CreateQuery(Of ResponsibilityTitleBasic)("GetResponsibilityTitles", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ScheduleComponentLocation)"/> to query<see cref="ScheduleComponentLocation"/> entities.
        '''</summary>
        Public Function GetScheduleCostItemsQuery(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String) As EntityQuery(Of ScheduleComponentLocation)
            ' Takes a library id and a letter code, the same shape as the component and resource
            ' cost item queries.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("LetterCode", LetterCode)
            MyBase.ValidateMethod("GetScheduleCostItemsQuery", parameters)
            ' The results go to ScheduleComponentLocations, which allows edit and remove but not
            ' add.
            Return Me.CreateQuery(Of ScheduleComponentLocation)("GetScheduleCostItems", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of ScheduleLetter)"/> to query<see cref="ScheduleLetter"/> entities.
        '''</summary>
        Public Function GetScheduleLettersQuery(ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of ScheduleLetter)
            ' Keyed by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetScheduleLettersQuery", parameters)
            ' The results merge into ScheduleLetters.
            Return Me.CreateQuery(Of ScheduleLetter)("GetScheduleLetters", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of YleLetterLibraryBasic)"/> to query<see cref="YleLetterLibraryBasic"/> entities.
        '''</summary>
        Public Function GetYleLetterLibrariesBasicQuery(ByVal YleLetterLibraryType As LetterLibraryType, ByVal YleLibraryID As String) As EntityQuery(Of YleLetterLibraryBasic)
            ' YleLibraryID is a String here, whereas the id in GetYleLettersBasicQuery is an
            ' Integer. Both are sent unchanged under their own names.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("YleLetterLibraryType", YleLetterLibraryType)
            parameters.Add("YleLibraryID", YleLibraryID)
            MyBase.ValidateMethod("GetYleLetterLibrariesBasicQuery", parameters)
            ' The results merge into YleLetterLibraryBasics, which is read-only.
            Return Me.CreateQuery(Of YleLetterLibraryBasic)("GetYleLetterLibrariesBasic", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of LetterBasic)"/> to query<see cref="LetterBasic"/> entities.
        '''</summary>
        Public Function GetYleLettersBasicQuery(ByVal YleLetterLibraryID As Integer) As EntityQuery(Of LetterBasic)
            ' Keyed by an Integer YleLetterLibraryID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("YleLetterLibraryID", YleLetterLibraryID)
            MyBase.ValidateMethod("GetYleLettersBasicQuery", parameters)
            ' The results share LetterBasics with GetProjectLettersBasicQuery.
            Return Me.CreateQuery(Of LetterBasic)("GetYleLettersBasic", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of YleRuleLibraryBasic)"/> to query<see cref="YleRuleLibraryBasic"/> entities.
        '''</summary>
        Public Function GetYleRuleLibrariesQuery(ByVal ProjectLetterLibraryID As Integer) As EntityQuery(Of YleRuleLibraryBasic)
            ' Keyed by a project letter library id, although the results are Yle rule libraries.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetYleRuleLibrariesQuery", parameters)
            ' The results merge into YleRuleLibraryBasics.
            Return Me.CreateQuery(Of YleRuleLibraryBasic)("GetYleRuleLibraries", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of RuleBasic)"/> to query<see cref="RuleBasic"/> entities.
        '''</summary>
        Public Function GetYleRulesQuery(ByVal YleRuleLibraryID As Integer) As EntityQuery(Of RuleBasic)
            ' Keyed by YleRuleLibraryID, which can be taken from an entity loaded by
            ' GetYleRuleLibrariesQuery.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("YleRuleLibraryID", YleRuleLibraryID)
            MyBase.ValidateMethod("GetYleRulesQuery", parameters)
            ' The results merge into RuleBasics, which allows edits only.
            Return Me.CreateQuery(Of RuleBasic)("GetYleRules", parameters, false, true)
        End Function
        
        '''<summary>
        '''Creates a new<see cref="EntityQuery(Of AddOnInfo)"/> to query<see cref="AddOnInfo"/> entities.
        '''</summary>
        Public Function LoadAddonsQuery(ByVal letterLibraryType As LetterLibraryType, ByVal language As String) As EntityQuery(Of AddOnInfo)
            ' Same two lower-case parameters as GetReportsQuery.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("letterLibraryType", letterLibraryType)
            parameters.Add("language", language)
            MyBase.ValidateMethod("LoadAddonsQuery", parameters)
            ' The results merge into AddOnInfos. An entity from there is the selectedAddOn
            ' argument for Write.
            Return Me.CreateQuery(Of AddOnInfo)("LoadAddons", parameters, false, true)
        End Function
        
        '''<summary>
        '''Invokes the AddToRecentProjects operation.
        '''</summary>
        Public Function AddToRecentProjects(ByVal ProjectID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' The callback overload. The callback receives the finished operation, and userState
            ' comes back on it as UserState. An error not marked as handled inside the callback is
            ' rethrown when the operation completes.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("AddToRecentProjects", parameters)
            ' True for hasSideEffects marks this as a changing call. The generic base overload
            ' returns an InvokeOperation(Of Boolean), so no cast is needed. Value holds the
            ' server's Boolean once the operation completes without error.
            Return MyBase.InvokeOperation(Of Boolean)("AddToRecentProjects", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the AddToRecentProjects operation.
        '''</summary>
        Public Function AddToRecentProjects(ByVal ProjectID As Integer) As InvokeOperation(Of Boolean)
            ' The overload without a callback. The caller watches the returned operation through
            ' its Completed event or its IsComplete property instead.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("AddToRecentProjects", parameters)
            ' Calls the non-generic base method with Nothing for the callback and the state, then
            ' casts. The cast relies on the operation object matching GetType(Boolean); if the two
            ' disagreed the cast would fail at run time.
            Return CType(MyBase.InvokeOperation("AddToRecentProjects", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the AddToYleLetterLibraryAndProject operation.
        '''</summary>
        Public Function AddToYleLetterLibraryAndProject(ByVal ProjectID As Integer, ByVal YleLetterLibraryName As String, ByVal YleLibraryID As String, ByVal LibraryType As LetterLibraryType, ByVal SetAsDefault As Boolean, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' Five arguments are sent. YleLibraryID is a String and LibraryType an enum, and both
            ' are passed unchanged.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("YleLetterLibraryName", YleLetterLibraryName)
            parameters.Add("YleLibraryID", YleLibraryID)
            parameters.Add("LibraryType", LibraryType)
            parameters.Add("SetAsDefault", SetAsDefault)
            ' Validation runs under the operation's own name, which for operations is also this
            ' method's name, so the two overloads share one rule set.
            MyBase.ValidateMethod("AddToYleLetterLibraryAndProject", parameters)
            ' Returns a Boolean result through the generic operation. The callback and userState
            ' behave as in AddToRecentProjects.
            Return MyBase.InvokeOperation(Of Boolean)("AddToYleLetterLibraryAndProject", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the AddToYleLetterLibraryAndProject operation.
        '''</summary>
        Public Function AddToYleLetterLibraryAndProject(ByVal ProjectID As Integer, ByVal YleLetterLibraryName As String, ByVal YleLibraryID As String, ByVal LibraryType As LetterLibraryType, ByVal SetAsDefault As Boolean) As InvokeOperation(Of Boolean)
            ' The same five arguments as the callback overload, with completion left to the
            ' caller.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("YleLetterLibraryName", YleLetterLibraryName)
            parameters.Add("YleLibraryID", YleLibraryID)
            parameters.Add("LibraryType", LibraryType)
            parameters.Add("SetAsDefault", SetAsDefault)
            MyBase.ValidateMethod("AddToYleLetterLibraryAndProject", parameters)
            ' The cast to InvokeOperation(Of Boolean) depends on GetType(Boolean) matching the
            ' type argument.
            Return CType(MyBase.InvokeOperation("AddToYleLetterLibraryAndProject", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the ApplyLetterConnectRulesToProject operation.
        '''</summary>
        Public Function ApplyLetterConnectRulesToProject(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReplaceLitteraConnect As Boolean, ByVal RuleList As String, ByVal callback As System.Action(Of InvokeOperation), ByVal userState As Object) As InvokeOperation
            ' RuleList is a single String, not a collection. How it is split is decided by the
            ' server operation.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReplaceLitteraConnect", ReplaceLitteraConnect)
            parameters.Add("RuleList", RuleList)
            ' Checked under the name ApplyLetterConnectRulesToProject before anything is sent.
            MyBase.ValidateMethod("ApplyLetterConnectRulesToProject", parameters)
            ' GetType(Void) means the server returns nothing, so the result is a non-generic
            ' InvokeOperation without a Value to read. Success is judged only from HasError.
            Return MyBase.InvokeOperation("ApplyLetterConnectRulesToProject", GetType(Void), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the ApplyLetterConnectRulesToProject operation.
        '''</summary>
        Public Function ApplyLetterConnectRulesToProject(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReplaceLitteraConnect As Boolean, ByVal RuleList As String) As InvokeOperation
            ' The same four arguments without a callback.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ReplaceLitteraConnect", ReplaceLitteraConnect)
            parameters.Add("RuleList", RuleList)
            MyBase.ValidateMethod("ApplyLetterConnectRulesToProject", parameters)
            ' No cast is needed, because the non-generic base method already returns the
            ' InvokeOperation this method declares.
            Return MyBase.InvokeOperation("ApplyLetterConnectRulesToProject", GetType(Void), parameters, true, Nothing, Nothing)
        End Function
        
        '''<summary>
        '''Invokes the CalculateLetterValues operation.
        '''</summary>
        Public Function CalculateLetterValues(ByVal projectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation), ByVal userState As Object) As InvokeOperation
            ' The key is lower-case projectLetterLibraryID, matching this operation's contract
            ' parameter, while most other methods use ProjectLetterLibraryID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("CalculateLetterValues", parameters)
            ' A void operation. The callback is told only of completion or error.
            Return MyBase.InvokeOperation("CalculateLetterValues", GetType(Void), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the CalculateLetterValues operation.
        '''</summary>
        Public Function CalculateLetterValues(ByVal projectLetterLibraryID As Integer) As InvokeOperation
            ' The plain overload of the same void call.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("CalculateLetterValues", parameters)
            ' Nothing is passed for callback and userState. Completion is observed on the returned
            ' object.
            Return MyBase.InvokeOperation("CalculateLetterValues", GetType(Void), parameters, true, Nothing, Nothing)
        End Function
        
        '''<summary>
        '''Invokes the CopyLetterConnectionsFromProject operation.
        '''</summary>
        Public Function CopyLetterConnectionsFromProject(ByVal SourceProjectID As Integer, ByVal SourceProjectLetterLibraryID As Integer, ByVal DestProjectID As Integer, ByVal DestProjectLetterLibraryID As Integer, ByVal ReplaceLitteraConnect As Boolean, ByVal UseSourceLocations As Boolean, ByVal callback As System.Action(Of InvokeOperation), ByVal userState As Object) As InvokeOperation
            ' Six arguments: a source pair, a destination pair and two flags. The order of the Add
            ' calls does not matter, because the parameters are matched by name.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("SourceProjectID", SourceProjectID)
            parameters.Add("SourceProjectLetterLibraryID", SourceProjectLetterLibraryID)
            parameters.Add("DestProjectID", DestProjectID)
            parameters.Add("DestProjectLetterLibraryID", DestProjectLetterLibraryID)
            parameters.Add("ReplaceLitteraConnect", ReplaceLitteraConnect)
            parameters.Add("UseSourceLocations", UseSourceLocations)
            ' Validation covers all six values before the request is made.
            MyBase.ValidateMethod("CopyLetterConnectionsFromProject", parameters)
            ' A void operation. Pass the ids of the source and destination in the right slots,
            ' because both pairs have the same types and a swap is not caught here.
            Return MyBase.InvokeOperation("CopyLetterConnectionsFromProject", GetType(Void), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the CopyLetterConnectionsFromProject operation.
        '''</summary>
        Public Function CopyLetterConnectionsFromProject(ByVal SourceProjectID As Integer, ByVal SourceProjectLetterLibraryID As Integer, ByVal DestProjectID As Integer, ByVal DestProjectLetterLibraryID As Integer, ByVal ReplaceLitteraConnect As Boolean, ByVal UseSourceLocations As Boolean) As InvokeOperation
            ' The same six arguments without a callback.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("SourceProjectID", SourceProjectID)
            parameters.Add("SourceProjectLetterLibraryID", SourceProjectLetterLibraryID)
            parameters.Add("DestProjectID", DestProjectID)
            parameters.Add("DestProjectLetterLibraryID", DestProjectLetterLibraryID)
            parameters.Add("ReplaceLitteraConnect", ReplaceLitteraConnect)
            parameters.Add("UseSourceLocations", UseSourceLocations)
            MyBase.ValidateMethod("CopyLetterConnectionsFromProject", parameters)
            ' Returns the non-generic operation directly. There is no Value, only completion and
            ' error state.
            Return MyBase.InvokeOperation("CopyLetterConnectionsFromProject", GetType(Void), parameters, true, Nothing, Nothing)
        End Function
        
        '''<summary>
        '''Invokes the DeletePlannerData operation.
        '''</summary>
        Public Function DeletePlannerData(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation), ByVal userState As Object) As InvokeOperation
            ' Keyed by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("DeletePlannerData", parameters)
            ' A void operation. The callback runs on completion and can inspect HasError.
            Return MyBase.InvokeOperation("DeletePlannerData", GetType(Void), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the DeletePlannerData operation.
        '''</summary>
        Public Function DeletePlannerData(ByVal ProjectLetterLibraryID As Integer) As InvokeOperation
            ' The plain overload of the same void call.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("DeletePlannerData", parameters)
            ' Nothing is passed for callback and userState.
            Return MyBase.InvokeOperation("DeletePlannerData", GetType(Void), parameters, true, Nothing, Nothing)
        End Function
        
        '''<summary>
        '''Invokes the DeleteProject operation.
        '''</summary>
        Public Function DeleteProject(ByVal ProjectID As Integer, ByVal callback As System.Action(Of InvokeOperation), ByVal userState As Object) As InvokeOperation
            ' Keyed by ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("DeleteProject", parameters)
            ' A void operation, so the caller learns the outcome only from completion and error
            ' state. Entities of this project already loaded into the sets are not removed by this
            ' call.
            Return MyBase.InvokeOperation("DeleteProject", GetType(Void), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the DeleteProject operation.
        '''</summary>
        Public Function DeleteProject(ByVal ProjectID As Integer) As InvokeOperation
            ' The plain overload of the same void call.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("DeleteProject", parameters)
            ' Nothing is passed for callback and userState.
            Return MyBase.InvokeOperation("DeleteProject", GetType(Void), parameters, true, Nothing, Nothing)
        End Function
        
        '''<summary>
        '''Invokes the DeleteProjectLetterLibrary operation.
        '''</summary>
        Public Function DeleteProjectLetterLibrary(ByVal projectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' The key is lower-case projectLetterLibraryID, matching the contract.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("DeleteProjectLetterLibrary", parameters)
            ' Unlike DeleteProject, this operation returns a Boolean, read from Value after
            ' completion.
            Return MyBase.InvokeOperation(Of Boolean)("DeleteProjectLetterLibrary", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the DeleteProjectLetterLibrary operation.
        '''</summary>
        Public Function DeleteProjectLetterLibrary(ByVal projectLetterLibraryID As Integer) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("DeleteProjectLetterLibrary", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("DeleteProjectLetterLibrary", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the DeleteUnlinkedBudgetLetters operation.
        '''</summary>
        Public Function DeleteUnlinkedBudgetLetters(ByVal projectLetterLibraryId As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' The key ends in a lower-case Id, projectLetterLibraryId, exactly as the contract
            ' parameter is spelled. Writing ID here would not match it.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryId", projectLetterLibraryId)
            MyBase.ValidateMethod("DeleteUnlinkedBudgetLetters", parameters)
            ' Returns a Boolean through the generic operation.
            Return MyBase.InvokeOperation(Of Boolean)("DeleteUnlinkedBudgetLetters", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the DeleteUnlinkedBudgetLetters operation.
        '''</summary>
        Public Function DeleteUnlinkedBudgetLetters(ByVal projectLetterLibraryId As Integer) As InvokeOperation(Of Boolean)
            ' The plain overload, with the same key spelling.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryId", projectLetterLibraryId)
            MyBase.ValidateMethod("DeleteUnlinkedBudgetLetters", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("DeleteUnlinkedBudgetLetters", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the DoesLetterHaveLetterConnections operation.
        '''</summary>
        Public Function DoesLetterHaveLetterConnections(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' Takes a library id and a letter code. A Nothing code is passed through unchanged.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("LetterCode", LetterCode)
            MyBase.ValidateMethod("DoesLetterHaveLetterConnections", parameters)
            ' A Boolean answer about the letter, read from Value once the operation completes. It
            ' is still sent as a changing call, because hasSideEffects is True.
            Return MyBase.InvokeOperation(Of Boolean)("DoesLetterHaveLetterConnections", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the DoesLetterHaveLetterConnections operation.
        '''</summary>
        Public Function DoesLetterHaveLetterConnections(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("LetterCode", LetterCode)
            MyBase.ValidateMethod("DoesLetterHaveLetterConnections", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("DoesLetterHaveLetterConnections", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the ExportReport operation.
        '''</summary>
        Public Function ExportReport(ByVal report As GeneratedReport, ByVal exportType As String, ByVal callback As System.Action(Of InvokeOperation(Of RemoteFileInfo)), ByVal userState As Object) As InvokeOperation(Of RemoteFileInfo)
            ' Takes a GeneratedReport, the result of PrintReport, and an export type String.
            ' Reports therefore flow from GetReportsQuery through PrintReport to this method.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("report", report)
            parameters.Add("exportType", exportType)
            MyBase.ValidateMethod("ExportReport", parameters)
            ' The result type is RemoteFileInfo, and Value holds it after completion.
            Return MyBase.InvokeOperation(Of RemoteFileInfo)("ExportReport", GetType(RemoteFileInfo), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the ExportReport operation.
        '''</summary>
        Public Function ExportReport(ByVal report As GeneratedReport, ByVal exportType As String) As InvokeOperation(Of RemoteFileInfo)
            ' The plain overload of ExportReport.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("report", report)
            parameters.Add("exportType", exportType)
            MyBase.ValidateMethod("ExportReport", parameters)
            ' The cast relies on GetType(RemoteFileInfo) matching the type argument.
            Return CType(MyBase.InvokeOperation("ExportReport", GetType(RemoteFileInfo), parameters, true, Nothing, Nothing),InvokeOperation(Of RemoteFileInfo))
        End Function
        
        '''<summary>
        '''Invokes the GetCalculateLetterValues operation.
        '''</summary>
        Public Function GetCalculateLetterValues(ByVal projectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' The same lower-case key as CalculateLetterValues.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("GetCalculateLetterValues", parameters)
            ' A different operation from CalculateLetterValues: this one returns a Boolean in
            ' Value, while the other returns nothing.
            Return MyBase.InvokeOperation(Of Boolean)("GetCalculateLetterValues", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetCalculateLetterValues operation.
        '''</summary>
        Public Function GetCalculateLetterValues(ByVal projectLetterLibraryID As Integer) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("GetCalculateLetterValues", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("GetCalculateLetterValues", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the GetLetterPlannerSchedule operation.
        '''</summary>
        Public Function GetLetterPlannerSchedule(ByVal projectLetterLibraryID As Integer, ByVal letterCode As String, ByVal callback As System.Action(Of InvokeOperation(Of LetterSchedule)), ByVal userState As Object) As InvokeOperation(Of LetterSchedule)
            ' Takes a library id and a letter code, both keyed in lower case.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            parameters.Add("letterCode", letterCode)
            MyBase.ValidateMethod("GetLetterPlannerSchedule", parameters)
            ' The result is a LetterSchedule object rather than an entity, so it is not added to
            ' any set and lives only in Value.
            Return MyBase.InvokeOperation(Of LetterSchedule)("GetLetterPlannerSchedule", GetType(LetterSchedule), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetLetterPlannerSchedule operation.
        '''</summary>
        Public Function GetLetterPlannerSchedule(ByVal projectLetterLibraryID As Integer, ByVal letterCode As String) As InvokeOperation(Of LetterSchedule)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            parameters.Add("letterCode", letterCode)
            MyBase.ValidateMethod("GetLetterPlannerSchedule", parameters)
            ' The cast relies on GetType(LetterSchedule) matching the type argument.
            Return CType(MyBase.InvokeOperation("GetLetterPlannerSchedule", GetType(LetterSchedule), parameters, true, Nothing, Nothing),InvokeOperation(Of LetterSchedule))
        End Function
        
        '''<summary>
        '''Invokes the GetLocationSnapshotChanged operation.
        '''</summary>
        Public Function GetLocationSnapshotChanged(ByVal projectID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' The key is lower-case projectID, as in the contract.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectID", projectID)
            MyBase.ValidateMethod("GetLocationSnapshotChanged", parameters)
            ' Returns a Boolean in Value once complete.
            Return MyBase.InvokeOperation(Of Boolean)("GetLocationSnapshotChanged", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetLocationSnapshotChanged operation.
        '''</summary>
        Public Function GetLocationSnapshotChanged(ByVal projectID As Integer) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectID", projectID)
            MyBase.ValidateMethod("GetLocationSnapshotChanged", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("GetLocationSnapshotChanged", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the GetPlannerDataDate operation.
        '''</summary>
        Public Function GetPlannerDataDate(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of System.Nullable(Of Date))), ByVal userState As Object) As InvokeOperation(Of System.Nullable(Of Date))
            ' Takes a project id and a library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetPlannerDataDate", parameters)
            ' The result type is Nullable(Of Date), so Value can be Nothing even when the call
            ' succeeds. Check HasValue before using the date.
            Return MyBase.InvokeOperation(Of System.Nullable(Of Date))("GetPlannerDataDate", GetType(System.Nullable(Of Date)), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetPlannerDataDate operation.
        '''</summary>
        Public Function GetPlannerDataDate(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer) As InvokeOperation(Of System.Nullable(Of Date))
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetPlannerDataDate", parameters)
            ' The cast must name Nullable(Of Date) exactly. InvokeOperation(Of Date) would not
            ' match the returned object.
            Return CType(MyBase.InvokeOperation("GetPlannerDataDate", GetType(System.Nullable(Of Date)), parameters, true, Nothing, Nothing),InvokeOperation(Of System.Nullable(Of Date)))
        End Function
        
        '''<summary>
        '''Invokes the GetPlannerScheduleDocument operation.
        '''</summary>
        Public Function GetPlannerScheduleDocument(ByVal projectID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of String)), ByVal userState As Object) As InvokeOperation(Of String)
            ' Keyed by lower-case projectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectID", projectID)
            MyBase.ValidateMethod("GetPlannerScheduleDocument", parameters)
            ' The result is a String in Value. Its format is decided by the server.
            Return MyBase.InvokeOperation(Of String)("GetPlannerScheduleDocument", GetType(String), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetPlannerScheduleDocument operation.
        '''</summary>
        Public Function GetPlannerScheduleDocument(ByVal projectID As Integer) As InvokeOperation(Of String)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectID", projectID)
            MyBase.ValidateMethod("GetPlannerScheduleDocument", parameters)
            ' The cast matches GetType(String).
            Return CType(MyBase.InvokeOperation("GetPlannerScheduleDocument", GetType(String), parameters, true, Nothing, Nothing),InvokeOperation(Of String))
        End Function
        
        '''<summary>
        '''Invokes the GetProcurementTypeInUse operation.
        '''</summary>
        Public Function GetProcurementTypeInUse(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ProcurementTypeID As System.Guid, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' ProcurementTypeID is a Guid, unlike the Integer ids beside it, and it is added to
            ' the dictionary as a Guid.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ProcurementTypeID", ProcurementTypeID)
            MyBase.ValidateMethod("GetProcurementTypeInUse", parameters)
            ' Returns a Boolean in Value.
            Return MyBase.InvokeOperation(Of Boolean)("GetProcurementTypeInUse", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetProcurementTypeInUse operation.
        '''</summary>
        Public Function GetProcurementTypeInUse(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ProcurementTypeID As System.Guid) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ProcurementTypeID", ProcurementTypeID)
            MyBase.ValidateMethod("GetProcurementTypeInUse", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("GetProcurementTypeInUse", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the GetProjectLetterLibraryNotLinkedTotalSum operation.
        '''</summary>
        Public Function GetProjectLetterLibraryNotLinkedTotalSum(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Double)), ByVal userState As Object) As InvokeOperation(Of Double)
            ' Takes a project id and a library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProjectLetterLibraryNotLinkedTotalSum", parameters)
            ' The result is a Double. Value holds the sum once the operation completes without
            ' error.
            Return MyBase.InvokeOperation(Of Double)("GetProjectLetterLibraryNotLinkedTotalSum", GetType(Double), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetProjectLetterLibraryNotLinkedTotalSum operation.
        '''</summary>
        Public Function GetProjectLetterLibraryNotLinkedTotalSum(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer) As InvokeOperation(Of Double)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProjectLetterLibraryNotLinkedTotalSum", parameters)
            ' The cast relies on GetType(Double) matching InvokeOperation(Of Double).
            Return CType(MyBase.InvokeOperation("GetProjectLetterLibraryNotLinkedTotalSum", GetType(Double), parameters, true, Nothing, Nothing),InvokeOperation(Of Double))
        End Function
        
        '''<summary>
        '''Invokes the GetProjectLetterLibraryQuantitySumLevel operation.
        '''</summary>
        Public Function GetProjectLetterLibraryQuantitySumLevel(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of LetterQuantitySumLevel)), ByVal userState As Object) As InvokeOperation(Of LetterQuantitySumLevel)
            ' Keyed by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProjectLetterLibraryQuantitySumLevel", parameters)
            ' Returns a LetterQuantitySumLevel value, the same type that
            ' UpdateProjectLetterLibraryQuantitySumLevel takes, so a read followed by an update
            ' can carry one value through.
            Return MyBase.InvokeOperation(Of LetterQuantitySumLevel)("GetProjectLetterLibraryQuantitySumLevel", GetType(LetterQuantitySumLevel), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetProjectLetterLibraryQuantitySumLevel operation.
        '''</summary>
        Public Function GetProjectLetterLibraryQuantitySumLevel(ByVal ProjectLetterLibraryID As Integer) As InvokeOperation(Of LetterQuantitySumLevel)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("GetProjectLetterLibraryQuantitySumLevel", parameters)
            ' The cast relies on GetType(LetterQuantitySumLevel) matching the type argument.
            Return CType(MyBase.InvokeOperation("GetProjectLetterLibraryQuantitySumLevel", GetType(LetterQuantitySumLevel), parameters, true, Nothing, Nothing),InvokeOperation(Of LetterQuantitySumLevel))
        End Function
        
        '''<summary>
        '''Invokes the GetProjectTotalSum operation.
        '''</summary>
        Public Function GetProjectTotalSum(ByVal ProjectID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Double)), ByVal userState As Object) As InvokeOperation(Of Double)
            ' Keyed by ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectTotalSum", parameters)
            ' Returns a Double in Value.
            Return MyBase.InvokeOperation(Of Double)("GetProjectTotalSum", GetType(Double), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetProjectTotalSum operation.
        '''</summary>
        Public Function GetProjectTotalSum(ByVal ProjectID As Integer) As InvokeOperation(Of Double)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetProjectTotalSum", parameters)
            ' The cast matches GetType(Double).
            Return CType(MyBase.InvokeOperation("GetProjectTotalSum", GetType(Double), parameters, true, Nothing, Nothing),InvokeOperation(Of Double))
        End Function
        
        '''<summary>
        '''Invokes the GetPublishedToPlanner operation.
        '''</summary>
        Public Function GetPublishedToPlanner(ByVal projectID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' Keyed by lower-case projectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectID", projectID)
            MyBase.ValidateMethod("GetPublishedToPlanner", parameters)
            ' Returns a Boolean, the read side of what PublishToPlanner sets.
            Return MyBase.InvokeOperation(Of Boolean)("GetPublishedToPlanner", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetPublishedToPlanner operation.
        '''</summary>
        Public Function GetPublishedToPlanner(ByVal projectID As Integer) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("projectID", projectID)
            MyBase.ValidateMethod("GetPublishedToPlanner", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("GetPublishedToPlanner", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the GetPublishToTCMCostControlState operation.
        '''</summary>
        Public Function GetPublishToTCMCostControlState(ByVal ProjectID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of ProjectPublishToTCMCostControlState)), ByVal userState As Object) As InvokeOperation(Of ProjectPublishToTCMCostControlState)
            ' Keyed by ProjectID.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetPublishToTCMCostControlState", parameters)
            ' The result is a ProjectPublishToTCMCostControlState value, held in Value after
            ' completion.
            Return MyBase.InvokeOperation(Of ProjectPublishToTCMCostControlState)("GetPublishToTCMCostControlState", GetType(ProjectPublishToTCMCostControlState), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetPublishToTCMCostControlState operation.
        '''</summary>
        Public Function GetPublishToTCMCostControlState(ByVal ProjectID As Integer) As InvokeOperation(Of ProjectPublishToTCMCostControlState)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("GetPublishToTCMCostControlState", parameters)
            ' The cast relies on GetType(ProjectPublishToTCMCostControlState) matching the type
            ' argument.
            Return CType(MyBase.InvokeOperation("GetPublishToTCMCostControlState", GetType(ProjectPublishToTCMCostControlState), parameters, true, Nothing, Nothing),InvokeOperation(Of ProjectPublishToTCMCostControlState))
        End Function
        
        '''<summary>
        '''Invokes the GetResponsibilityTitleInUse operation.
        '''</summary>
        Public Function GetResponsibilityTitleInUse(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ResponsibilityTitleID As System.Guid, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' ResponsibilityTitleID is a Guid, sent next to two Integer ids.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ResponsibilityTitleID", ResponsibilityTitleID)
            MyBase.ValidateMethod("GetResponsibilityTitleInUse", parameters)
            ' Returns a Boolean in Value.
            Return MyBase.InvokeOperation(Of Boolean)("GetResponsibilityTitleInUse", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the GetResponsibilityTitleInUse operation.
        '''</summary>
        Public Function GetResponsibilityTitleInUse(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ResponsibilityTitleID As System.Guid) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("ResponsibilityTitleID", ResponsibilityTitleID)
            MyBase.ValidateMethod("GetResponsibilityTitleInUse", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("GetResponsibilityTitleInUse", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the PrintReport operation.
        '''</summary>
        Public Function PrintReport(ByVal selectedReport As ReportInfo, ByVal criteriaList As System.Collections.Generic.List(Of ReportCriteria), ByVal callback As System.Action(Of InvokeOperation(Of GeneratedReport)), ByVal userState As Object) As InvokeOperation(Of GeneratedReport)
            ' Takes a ReportInfo, typically from ReportInfos, and a List of ReportCriteria.
            ' ReportCriteria has an entity set in the container but no public property on this
            ' context.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("selectedReport", selectedReport)
            parameters.Add("criteriaList", criteriaList)
            MyBase.ValidateMethod("PrintReport", parameters)
            ' The result is a GeneratedReport. Pass it on to ExportReport to get a RemoteFileInfo.
            Return MyBase.InvokeOperation(Of GeneratedReport)("PrintReport", GetType(GeneratedReport), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the PrintReport operation.
        '''</summary>
        Public Function PrintReport(ByVal selectedReport As ReportInfo, ByVal criteriaList As System.Collections.Generic.List(Of ReportCriteria)) As InvokeOperation(Of GeneratedReport)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("selectedReport", selectedReport)
            parameters.Add("criteriaList", criteriaList)
            MyBase.ValidateMethod("PrintReport", parameters)
            ' The cast relies on GetType(GeneratedReport) matching the type argument.
            Return CType(MyBase.InvokeOperation("PrintReport", GetType(GeneratedReport), parameters, true, Nothing, Nothing),InvokeOperation(Of GeneratedReport))
        End Function
        
        '''<summary>
        '''Invokes the PublishToPlanner operation.
        '''</summary>
        Public Function PublishToPlanner(ByVal ProjectID As Integer, ByVal Publish As Boolean, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' Publish is a Boolean sent with the project id. The same operation name carries both
            ' values of the flag.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("Publish", Publish)
            MyBase.ValidateMethod("PublishToPlanner", parameters)
            ' Returns a Boolean in Value.
            Return MyBase.InvokeOperation(Of Boolean)("PublishToPlanner", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the PublishToPlanner operation.
        '''</summary>
        Public Function PublishToPlanner(ByVal ProjectID As Integer, ByVal Publish As Boolean) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("Publish", Publish)
            MyBase.ValidateMethod("PublishToPlanner", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("PublishToPlanner", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the PublishToTCMCostControl operation.
        '''</summary>
        Public Function PublishToTCMCostControl(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal Publish As Boolean, ByVal ReplaceForecast As Boolean, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' Four arguments, including the two flags Publish and ReplaceForecast, each sent by
            ' name.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("Publish", Publish)
            parameters.Add("ReplaceForecast", ReplaceForecast)
            MyBase.ValidateMethod("PublishToTCMCostControl", parameters)
            ' Returns a Boolean in Value. GetPublishToTCMCostControlState reads the matching
            ' state.
            Return MyBase.InvokeOperation(Of Boolean)("PublishToTCMCostControl", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the PublishToTCMCostControl operation.
        '''</summary>
        Public Function PublishToTCMCostControl(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal Publish As Boolean, ByVal ReplaceForecast As Boolean) As InvokeOperation(Of Boolean)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("Publish", Publish)
            parameters.Add("ReplaceForecast", ReplaceForecast)
            MyBase.ValidateMethod("PublishToTCMCostControl", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("PublishToTCMCostControl", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the RemoveAllQuantitySumSelectionsFromProjectLetterLibrary operation.
        '''</summary>
        Public Function RemoveAllQuantitySumSelectionsFromProjectLetterLibrary(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation), ByVal userState As Object) As InvokeOperation
            ' Keyed by the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("RemoveAllQuantitySumSelectionsFromProjectLetterLibrary", parameters)
            ' A void operation with no result value.
            Return MyBase.InvokeOperation("RemoveAllQuantitySumSelectionsFromProjectLetterLibrary", GetType(Void), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the RemoveAllQuantitySumSelectionsFromProjectLetterLibrary operation.
        '''</summary>
        Public Function RemoveAllQuantitySumSelectionsFromProjectLetterLibrary(ByVal ProjectLetterLibraryID As Integer) As InvokeOperation
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            MyBase.ValidateMethod("RemoveAllQuantitySumSelectionsFromProjectLetterLibrary", parameters)
            ' Nothing is passed for callback and userState.
            Return MyBase.InvokeOperation("RemoveAllQuantitySumSelectionsFromProjectLetterLibrary", GetType(Void), parameters, true, Nothing, Nothing)
        End Function
        
        '''<summary>
        '''Invokes the SelectYleLetterLibraryToProject operation.
        '''</summary>
        Public Function SelectYleLetterLibraryToProject(ByVal YleLetterLibraryID As Integer, ByVal ProjectID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' The library id comes first and the project id second, the reverse of most methods
            ' here. Because both are Integers, a swap is not caught here.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("YleLetterLibraryID", YleLetterLibraryID)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("SelectYleLetterLibraryToProject", parameters)
            ' Returns a Boolean in Value.
            Return MyBase.InvokeOperation(Of Boolean)("SelectYleLetterLibraryToProject", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the SelectYleLetterLibraryToProject operation.
        '''</summary>
        Public Function SelectYleLetterLibraryToProject(ByVal YleLetterLibraryID As Integer, ByVal ProjectID As Integer) As InvokeOperation(Of Boolean)
            ' The plain overload, with the same argument order.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("YleLetterLibraryID", YleLetterLibraryID)
            parameters.Add("ProjectID", ProjectID)
            MyBase.ValidateMethod("SelectYleLetterLibraryToProject", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("SelectYleLetterLibraryToProject", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the UpdateCostItemLetterConnection operation.
        '''</summary>
        Public Function UpdateCostItemLetterConnection(ByVal SelectedCostItemType As CostItemType, ByVal BuildingElementID As System.Nullable(Of Integer), ByVal ComponentID As System.Nullable(Of Integer), ByVal ResourceClass As String, ByVal ResourceGroup As String, ByVal ResourceNumber As String, ByVal ResourceName As String, ByVal ResourceUnit As String, ByVal PricingWithResources As Boolean, ByVal CalculationCode As String, ByVal SpaceID As System.Nullable(Of Integer), ByVal Location As String, ByVal PreviousLetterCode As String, ByVal NewLetterCode As String, ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            ' Fifteen arguments go into one dictionary. BuildingElementID, ComponentID and SpaceID
            ' are Nullable(Of Integer), so an absent id is stored as Nothing rather than left out.
            ' The string fields may also be Nothing.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("SelectedCostItemType", SelectedCostItemType)
            parameters.Add("BuildingElementID", BuildingElementID)
            parameters.Add("ComponentID", ComponentID)
            parameters.Add("ResourceClass", ResourceClass)
            parameters.Add("ResourceGroup", ResourceGroup)
            parameters.Add("ResourceNumber", ResourceNumber)
            parameters.Add("ResourceName", ResourceName)
            parameters.Add("ResourceUnit", ResourceUnit)
            parameters.Add("PricingWithResources", PricingWithResources)
            parameters.Add("CalculationCode", CalculationCode)
            parameters.Add("SpaceID", SpaceID)
            parameters.Add("Location", Location)
            parameters.Add("PreviousLetterCode", PreviousLetterCode)
            ' PreviousLetterCode and NewLetterCode are both sent, so the server receives the old
            ' and the new link in one call.
            parameters.Add("NewLetterCode", NewLetterCode)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            ' Validation sees all fifteen values at once, before the request is made.
            MyBase.ValidateMethod("UpdateCostItemLetterConnection", parameters)
            ' Returns a Boolean in Value.
            Return MyBase.InvokeOperation(Of Boolean)("UpdateCostItemLetterConnection", GetType(Boolean), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the UpdateCostItemLetterConnection operation.
        '''</summary>
        Public Function UpdateCostItemLetterConnection(ByVal SelectedCostItemType As CostItemType, ByVal BuildingElementID As System.Nullable(Of Integer), ByVal ComponentID As System.Nullable(Of Integer), ByVal ResourceClass As String, ByVal ResourceGroup As String, ByVal ResourceNumber As String, ByVal ResourceName As String, ByVal ResourceUnit As String, ByVal PricingWithResources As Boolean, ByVal CalculationCode As String, ByVal SpaceID As System.Nullable(Of Integer), ByVal Location As String, ByVal PreviousLetterCode As String, ByVal NewLetterCode As String, ByVal ProjectLetterLibraryID As Integer) As InvokeOperation(Of Boolean)
            ' The plain overload with the same fifteen arguments and nullable rules.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("SelectedCostItemType", SelectedCostItemType)
            parameters.Add("BuildingElementID", BuildingElementID)
            parameters.Add("ComponentID", ComponentID)
            parameters.Add("ResourceClass", ResourceClass)
            parameters.Add("ResourceGroup", ResourceGroup)
            parameters.Add("ResourceNumber", ResourceNumber)
            parameters.Add("ResourceName", ResourceName)
            parameters.Add("ResourceUnit", ResourceUnit)
            parameters.Add("PricingWithResources", PricingWithResources)
            parameters.Add("CalculationCode", CalculationCode)
            parameters.Add("SpaceID", SpaceID)
            parameters.Add("Location", Location)
            parameters.Add("PreviousLetterCode", PreviousLetterCode)
            parameters.Add("NewLetterCode", NewLetterCode)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            ' Validated under the same name as the callback overload.
            MyBase.ValidateMethod("UpdateCostItemLetterConnection", parameters)
            ' The cast matches GetType(Boolean).
            Return CType(MyBase.InvokeOperation("UpdateCostItemLetterConnection", GetType(Boolean), parameters, true, Nothing, Nothing),InvokeOperation(Of Boolean))
        End Function
        
        '''<summary>
        '''Invokes the UpdateProjectLetterLibraryQuantitySumLevel operation.
        '''</summary>
        Public Function UpdateProjectLetterLibraryQuantitySumLevel(ByVal ProjectLetterLibraryID As Integer, ByVal QuantitySumLevel As LetterQuantitySumLevel, ByVal callback As System.Action(Of InvokeOperation), ByVal userState As Object) As InvokeOperation
            ' The QuantitySumLevel enum value is sent with the library id.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("QuantitySumLevel", QuantitySumLevel)
            MyBase.ValidateMethod("UpdateProjectLetterLibraryQuantitySumLevel", parameters)
            ' A void operation. GetProjectLetterLibraryQuantitySumLevel reads the value back
            ' afterwards.
            Return MyBase.InvokeOperation("UpdateProjectLetterLibraryQuantitySumLevel", GetType(Void), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the UpdateProjectLetterLibraryQuantitySumLevel operation.
        '''</summary>
        Public Function UpdateProjectLetterLibraryQuantitySumLevel(ByVal ProjectLetterLibraryID As Integer, ByVal QuantitySumLevel As LetterQuantitySumLevel) As InvokeOperation
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("ProjectLetterLibraryID", ProjectLetterLibraryID)
            parameters.Add("QuantitySumLevel", QuantitySumLevel)
            MyBase.ValidateMethod("UpdateProjectLetterLibraryQuantitySumLevel", parameters)
            ' Nothing is passed for callback and userState.
            Return MyBase.InvokeOperation("UpdateProjectLetterLibraryQuantitySumLevel", GetType(Void), parameters, true, Nothing, Nothing)
        End Function
        
        '''<summary>
        '''Invokes the Write operation.
        '''</summary>
        Public Function Write(ByVal selectedAddOn As AddOnInfo, ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer, ByVal callback As System.Action(Of InvokeOperation(Of RemoteFileInfo)), ByVal userState As Object) As InvokeOperation(Of RemoteFileInfo)
            ' Takes an AddOnInfo, typically from AddOnInfos, plus project and library ids, with
            ' lower-case keys.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("selectedAddOn", selectedAddOn)
            parameters.Add("projectID", projectID)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("Write", parameters)
            ' The result is a RemoteFileInfo in Value, the same result type as ExportReport.
            Return MyBase.InvokeOperation(Of RemoteFileInfo)("Write", GetType(RemoteFileInfo), parameters, true, callback, userState)
        End Function
        
        '''<summary>
        '''Invokes the Write operation.
        '''</summary>
        Public Function Write(ByVal selectedAddOn As AddOnInfo, ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer) As InvokeOperation(Of RemoteFileInfo)
            ' The plain overload.
            Dim parameters As System.Collections.Generic.Dictionary(Of String, Object) = New System.Collections.Generic.Dictionary(Of String, Object)
            parameters.Add("selectedAddOn", selectedAddOn)
            parameters.Add("projectID", projectID)
            parameters.Add("projectLetterLibraryID", projectLetterLibraryID)
            MyBase.ValidateMethod("Write", parameters)
            ' The cast relies on GetType(RemoteFileInfo) matching the type argument.
            Return CType(MyBase.InvokeOperation("Write", GetType(RemoteFileInfo), parameters, true, Nothing, Nothing),InvokeOperation(Of RemoteFileInfo))
        End Function
        
        '''<summary>
        '''Creates a new<see cref="BudgetContextEntityContainer"/> to contain the
        '''<see cref="DomainContext.EntityContainer"/> instance for this<see cref="DomainContext"/>.
        '''</summary>
        Protected Overrides Function CreateEntityContainer() As System.ServiceModel.DomainServices.Client.EntityContainer
            ' The base class calls this to build EntityContainer, so every set-returning property
            ' above reads from this instance. A type that is not registered in it cannot be
            ' returned by GetEntitySet.
            Return New BudgetContextEntityContainer
        End Function
        
        '''<summary>
        '''Defines an entity container that describes the set of entity sets accessible through the<see cref="BudgetContext"/> domain service
        '''as well as the association sets used to relate entities across those sets.
        '''</summary>
        Friend NotInheritable Class BudgetContextEntityContainer
            Inherits System.ServiceModel.DomainServices.Client.EntityContainer
            
            '''<summary>
            '''Initializes a new instance of the<see cref="BudgetContextEntityContainer"/> class.
            '''</summary>
            Public Sub New()
                ' The base container starts with no sets. The registrations below are the only
                ' sets this context has, and each one fixes the operations its set allows.
                MyBase.New
                ' None makes the set read-only: it only receives loaded entities.
                Me.CreateEntitySet(Of AddOnInfo)(EntitySetOperations.None)
                ' All combines Add, Edit and Remove.
                Me.CreateEntitySet(Of BudgetLetter)(EntitySetOperations.All)
                ' A read-only set.
                Me.CreateEntitySet(Of BudgetProjectInfo)(EntitySetOperations.None)
                ' A read-only set.
                Me.CreateEntitySet(Of CostClassBasic)(EntitySetOperations.None)
                ' Edit only: loaded entities can change, but none can be added or removed.
                Me.CreateEntitySet(Of CostItemBasic)(EntitySetOperations.Edit)
                ' Edit only.
                Me.CreateEntitySet(Of CostItemLocationBasic)(EntitySetOperations.Edit)
                ' Add only: new entities can be created, but loaded ones cannot be edited or
                ' removed.
                Me.CreateEntitySet(Of LetterBasic)(EntitySetOperations.Add)
                ' The flags are combined with Or, so the set allows Edit and Remove but not Add.
                Me.CreateEntitySet(Of LetterConnectComponentLocation)(EntitySetOperations.Edit Or EntitySetOperations.Remove)
                ' Edit and Remove, the same as the component counterpart.
                Me.CreateEntitySet(Of LetterConnectResourceLocation)(EntitySetOperations.Edit Or EntitySetOperations.Remove)
                ' Fully editable.
                Me.CreateEntitySet(Of PrecursivePlanBasic)(EntitySetOperations.All)
                ' Fully editable.
                Me.CreateEntitySet(Of ProcurementLetter)(EntitySetOperations.All)
                ' Fully editable.
                Me.CreateEntitySet(Of ProcurementTypeBasic)(EntitySetOperations.All)
                ' A read-only set, shared by the five project queries.
                Me.CreateEntitySet(Of ProjectBasicData)(EntitySetOperations.None)
                ' Edit only.
                Me.CreateEntitySet(Of ProjectCalculation)(EntitySetOperations.Edit)
                ' A read-only set.
                Me.CreateEntitySet(Of ProjectCostClass)(EntitySetOperations.None)
                ' A read-only set.
                Me.CreateEntitySet(Of ProjectLetterLibraryBasic)(EntitySetOperations.None)
                ' Edit only.
                Me.CreateEntitySet(Of ProjectLocationBasic)(EntitySetOperations.Edit)
                ' Edit only.
                Me.CreateEntitySet(Of ResourceCostItemBasic)(EntitySetOperations.Edit)
                ' Edit only.
                Me.CreateEntitySet(Of ResourceCostItemLocationBasic)(EntitySetOperations.Edit)
                ' Fully editable.
                Me.CreateEntitySet(Of ResponsibilityTitleBasic)(EntitySetOperations.All)
                ' Edit only.
                Me.CreateEntitySet(Of RuleBasic)(EntitySetOperations.Edit)
                ' Edit and Remove without Add.
                Me.CreateEntitySet(Of ScheduleComponentLocation)(EntitySetOperations.Edit Or EntitySetOperations.Remove)
                ' Edit only.
                Me.CreateEntitySet(Of ScheduleCostItemLocationBasic)(EntitySetOperations.Edit)
                ' Fully editable.
                Me.CreateEntitySet(Of ScheduleLetter)(EntitySetOperations.All)
                ' Fully editable.
                Me.CreateEntitySet(Of WorkingGroupResource)(EntitySetOperations.All)
                ' A read-only set.
                Me.CreateEntitySet(Of YleLetterLibraryBasic)(EntitySetOperations.None)
                ' A read-only set.
                Me.CreateEntitySet(Of YleRuleLibraryBasic)(EntitySetOperations.None)
                ' Registered with All even though the context exposes no property for it.
                ' ReportCriteria entities reach the server as the criteriaList argument of
                ' PrintReport.
                Me.CreateEntitySet(Of ReportCriteria)(EntitySetOperations.All)
                ' A read-only set. Its entities are read from it and passed to PrintReport.
                Me.CreateEntitySet(Of ReportInfo)(EntitySetOperations.None)
            End Sub
        End Class
        
        '''<summary>
        '''Service contract for the domain service exposed by the<see cref="BudgetContext"/> DomainContext.
        '''</summary>
        <System.ServiceModel.ServiceContractAttribute()>  _
        Public Interface IBudgetServiceContract
            
            '''<summary>
            '''Begin asynchronous invocation of the AddToRecentProjects operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/AddToRecentProjectsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/AddToRecentProjects", ReplyAction:="http://tempuri.org/BudgetService/AddToRecentProjectsResponse")>  _
            Function BeginAddToRecentProjects(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the AddToRecentProjects operation.
            '''</summary>
            Function EndAddToRecentProjects(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the AddToYleLetterLibraryAndProject operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/AddToYleLetterLibraryAndProjectDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/AddToYleLetterLibraryAndProject", ReplyAction:="http://tempuri.org/BudgetService/AddToYleLetterLibraryAndProjectResponse")>  _
            Function BeginAddToYleLetterLibraryAndProject(ByVal ProjectID As Integer, ByVal YleLetterLibraryName As String, ByVal YleLibraryID As String, ByVal LibraryType As LetterLibraryType, ByVal SetAsDefault As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the AddToYleLetterLibraryAndProject operation.
            '''</summary>
            Function EndAddToYleLetterLibraryAndProject(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the ApplyLetterConnectRulesToProject operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/ApplyLetterConnectRulesToProjectDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/ApplyLetterConnectRulesToProject", ReplyAction:="http://tempuri.org/BudgetService/ApplyLetterConnectRulesToProjectResponse")>  _
            Function BeginApplyLetterConnectRulesToProject(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReplaceLitteraConnect As Boolean, ByVal RuleList As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the ApplyLetterConnectRulesToProject operation.
            '''</summary>
            Sub EndApplyLetterConnectRulesToProject(ByVal result As System.IAsyncResult)
            
            '''<summary>
            '''Begin asynchronous invocation of the CalculateLetterValues operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/CalculateLetterValuesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/CalculateLetterValues", ReplyAction:="http://tempuri.org/BudgetService/CalculateLetterValuesResponse")>  _
            Function BeginCalculateLetterValues(ByVal projectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the CalculateLetterValues operation.
            '''</summary>
            Sub EndCalculateLetterValues(ByVal result As System.IAsyncResult)
            
            '''<summary>
            '''Begin asynchronous invocation of the CopyLetterConnectionsFromProject operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/CopyLetterConnectionsFromProjectDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/CopyLetterConnectionsFromProject", ReplyAction:="http://tempuri.org/BudgetService/CopyLetterConnectionsFromProjectResponse")>  _
            Function BeginCopyLetterConnectionsFromProject(ByVal SourceProjectID As Integer, ByVal SourceProjectLetterLibraryID As Integer, ByVal DestProjectID As Integer, ByVal DestProjectLetterLibraryID As Integer, ByVal ReplaceLitteraConnect As Boolean, ByVal UseSourceLocations As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the CopyLetterConnectionsFromProject operation.
            '''</summary>
            Sub EndCopyLetterConnectionsFromProject(ByVal result As System.IAsyncResult)
            
            '''<summary>
            '''Begin asynchronous invocation of the DeletePlannerData operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/DeletePlannerDataDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/DeletePlannerData", ReplyAction:="http://tempuri.org/BudgetService/DeletePlannerDataResponse")>  _
            Function BeginDeletePlannerData(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the DeletePlannerData operation.
            '''</summary>
            Sub EndDeletePlannerData(ByVal result As System.IAsyncResult)
            
            '''<summary>
            '''Begin asynchronous invocation of the DeleteProject operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/DeleteProjectDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/DeleteProject", ReplyAction:="http://tempuri.org/BudgetService/DeleteProjectResponse")>  _
            Function BeginDeleteProject(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the DeleteProject operation.
            '''</summary>
            Sub EndDeleteProject(ByVal result As System.IAsyncResult)
            
            '''<summary>
            '''Begin asynchronous invocation of the DeleteProjectLetterLibrary operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/DeleteProjectLetterLibraryDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/DeleteProjectLetterLibrary", ReplyAction:="http://tempuri.org/BudgetService/DeleteProjectLetterLibraryResponse")>  _
            Function BeginDeleteProjectLetterLibrary(ByVal projectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the DeleteProjectLetterLibrary operation.
            '''</summary>
            Function EndDeleteProjectLetterLibrary(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the DeleteUnlinkedBudgetLetters operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/DeleteUnlinkedBudgetLettersDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/DeleteUnlinkedBudgetLetters", ReplyAction:="http://tempuri.org/BudgetService/DeleteUnlinkedBudgetLettersResponse")>  _
            Function BeginDeleteUnlinkedBudgetLetters(ByVal projectLetterLibraryId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the DeleteUnlinkedBudgetLetters operation.
            '''</summary>
            Function EndDeleteUnlinkedBudgetLetters(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the DoesLetterHaveLetterConnections operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/DoesLetterHaveLetterConnectionsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/DoesLetterHaveLetterConnections", ReplyAction:="http://tempuri.org/BudgetService/DoesLetterHaveLetterConnectionsResponse")>  _
            Function BeginDoesLetterHaveLetterConnections(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the DoesLetterHaveLetterConnections operation.
            '''</summary>
            Function EndDoesLetterHaveLetterConnections(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the ExportReport operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/ExportReportDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/ExportReport", ReplyAction:="http://tempuri.org/BudgetService/ExportReportResponse")>  _
            Function BeginExportReport(ByVal report As GeneratedReport, ByVal exportType As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the ExportReport operation.
            '''</summary>
            Function EndExportReport(ByVal result As System.IAsyncResult) As RemoteFileInfo
            
            '''<summary>
            '''Begin asynchronous invocation of the GetBudgetLetters operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetBudgetLettersDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetBudgetLetters", ReplyAction:="http://tempuri.org/BudgetService/GetBudgetLettersResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetBudgetLetters(ByVal ProjectLetterLibraryID As Integer, ByVal ReturnCostClassPricesAndHours As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetBudgetLetters operation.
            '''</summary>
            Function EndGetBudgetLetters(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of BudgetLetter)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetCalculateLetterValues operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetCalculateLetterValuesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetCalculateLetterValues", ReplyAction:="http://tempuri.org/BudgetService/GetCalculateLetterValuesResponse")>  _
            Function BeginGetCalculateLetterValues(ByVal projectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetCalculateLetterValues operation.
            '''</summary>
            Function EndGetCalculateLetterValues(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the GetComponentCostItems operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetComponentCostItemsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetComponentCostItems", ReplyAction:="http://tempuri.org/BudgetService/GetComponentCostItemsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetComponentCostItems(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetComponentCostItems operation.
            '''</summary>
            Function EndGetComponentCostItems(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of LetterConnectComponentLocation)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetComponentLocationsAndLetterConnections operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetComponentLocationsAndLetterConnectionsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetComponentLocationsAndLetterConnections", ReplyAction:="http://tempuri.org/BudgetService/GetComponentLocationsAndLetterConnectionsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetComponentLocationsAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal ReturnTotalSum As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetComponentLocationsAndLetterConnections operation.
            '''</summary>
            Function EndGetComponentLocationsAndLetterConnections(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of CostItemLocationBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetComponentLocationsAndScheduleConnections operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetComponentLocationsAndScheduleConnectionsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetComponentLocationsAndScheduleConnections", ReplyAction:="http://tempuri.org/BudgetService/GetComponentLocationsAndScheduleConnectionsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetComponentLocationsAndScheduleConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetComponentLocationsAndScheduleConnections operation.
            '''</summary>
            Function EndGetComponentLocationsAndScheduleConnections(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ScheduleCostItemLocationBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetCostClassBasic operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetCostClassBasicDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetCostClassBasic", ReplyAction:="http://tempuri.org/BudgetService/GetCostClassBasicResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetCostClassBasic(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetCostClassBasic operation.
            '''</summary>
            Function EndGetCostClassBasic(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of CostClassBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetCostItemsAndLetterConnections operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetCostItemsAndLetterConnectionsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetCostItemsAndLetterConnections", ReplyAction:="http://tempuri.org/BudgetService/GetCostItemsAndLetterConnectionsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetCostItemsAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal SelectedCostItemType As CostItemType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetCostItemsAndLetterConnections operation.
            '''</summary>
            Function EndGetCostItemsAndLetterConnections(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of CostItemBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetCostItemsAndScheduleConnections operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetCostItemsAndScheduleConnectionsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetCostItemsAndScheduleConnections", ReplyAction:="http://tempuri.org/BudgetService/GetCostItemsAndScheduleConnectionsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetCostItemsAndScheduleConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal SelectedCostItemType As CostItemType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetCostItemsAndScheduleConnections operation.
            '''</summary>
            Function EndGetCostItemsAndScheduleConnections(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of CostItemBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetLetterPlannerSchedule operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetLetterPlannerScheduleDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetLetterPlannerSchedule", ReplyAction:="http://tempuri.org/BudgetService/GetLetterPlannerScheduleResponse")>  _
            Function BeginGetLetterPlannerSchedule(ByVal projectLetterLibraryID As Integer, ByVal letterCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetLetterPlannerSchedule operation.
            '''</summary>
            Function EndGetLetterPlannerSchedule(ByVal result As System.IAsyncResult) As LetterSchedule
            
            '''<summary>
            '''Begin asynchronous invocation of the GetLetterPrecursivePlanRows operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetLetterPrecursivePlanRowsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetLetterPrecursivePlanRows", ReplyAction:="http://tempuri.org/BudgetService/GetLetterPrecursivePlanRowsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetLetterPrecursivePlanRows(ByVal LetterID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetLetterPrecursivePlanRows operation.
            '''</summary>
            Function EndGetLetterPrecursivePlanRows(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of PrecursivePlanBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetLetterWorkingGroupResources operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetLetterWorkingGroupResourcesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetLetterWorkingGroupResources", ReplyAction:="http://tempuri.org/BudgetService/GetLetterWorkingGroupResourcesResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetLetterWorkingGroupResources(ByVal LetterID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetLetterWorkingGroupResources operation.
            '''</summary>
            Function EndGetLetterWorkingGroupResources(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of WorkingGroupResource)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetLocationSnapshotChanged operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetLocationSnapshotChangedDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetLocationSnapshotChanged", ReplyAction:="http://tempuri.org/BudgetService/GetLocationSnapshotChangedResponse")>  _
            Function BeginGetLocationSnapshotChanged(ByVal projectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetLocationSnapshotChanged operation.
            '''</summary>
            Function EndGetLocationSnapshotChanged(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the GetPlannerDataDate operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetPlannerDataDateDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetPlannerDataDate", ReplyAction:="http://tempuri.org/BudgetService/GetPlannerDataDateResponse")>  _
            Function BeginGetPlannerDataDate(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetPlannerDataDate operation.
            '''</summary>
            Function EndGetPlannerDataDate(ByVal result As System.IAsyncResult) As System.Nullable(Of Date)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetPlannerScheduleDocument operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetPlannerScheduleDocumentDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetPlannerScheduleDocument", ReplyAction:="http://tempuri.org/BudgetService/GetPlannerScheduleDocumentResponse")>  _
            Function BeginGetPlannerScheduleDocument(ByVal projectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetPlannerScheduleDocument operation.
            '''</summary>
            Function EndGetPlannerScheduleDocument(ByVal result As System.IAsyncResult) As String
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProcurementLetters operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProcurementLettersDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProcurementLetters", ReplyAction:="http://tempuri.org/BudgetService/GetProcurementLettersResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProcurementLetters(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProcurementLetters operation.
            '''</summary>
            Function EndGetProcurementLetters(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProcurementLetter)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProcurementTypeInUse operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProcurementTypeInUseDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProcurementTypeInUse", ReplyAction:="http://tempuri.org/BudgetService/GetProcurementTypeInUseResponse")>  _
            Function BeginGetProcurementTypeInUse(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ProcurementTypeID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProcurementTypeInUse operation.
            '''</summary>
            Function EndGetProcurementTypeInUse(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProcurementTypes operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProcurementTypesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProcurementTypes", ReplyAction:="http://tempuri.org/BudgetService/GetProcurementTypesResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProcurementTypes(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProcurementTypes operation.
            '''</summary>
            Function EndGetProcurementTypes(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProcurementTypeBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectCalculation operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectCalculationDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectCalculation", ReplyAction:="http://tempuri.org/BudgetService/GetProjectCalculationResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectCalculation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectCalculation operation.
            '''</summary>
            Function EndGetProjectCalculation(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectCalculation)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectCalculations operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectCalculationsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectCalculations", ReplyAction:="http://tempuri.org/BudgetService/GetProjectCalculationsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectCalculations(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectCalculations operation.
            '''</summary>
            Function EndGetProjectCalculations(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectCalculation)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectCostClass operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectCostClassDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectCostClass", ReplyAction:="http://tempuri.org/BudgetService/GetProjectCostClassResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectCostClass(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectCostClass operation.
            '''</summary>
            Function EndGetProjectCostClass(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectCostClass)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectInfo operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectInfoDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectInfo", ReplyAction:="http://tempuri.org/BudgetService/GetProjectInfoResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectInfo(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectInfo operation.
            '''</summary>
            Function EndGetProjectInfo(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of BudgetProjectInfo)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectLetterLibrary operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectLetterLibraryDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectLetterLibrary", ReplyAction:="http://tempuri.org/BudgetService/GetProjectLetterLibraryResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectLetterLibrary(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectLetterLibrary operation.
            '''</summary>
            Function EndGetProjectLetterLibrary(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectLetterLibraryBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectLetterLibraryNotLinkedTotalSum operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectLetterLibraryNotLinkedTotalSumDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectLetterLibraryNotLinkedTotalSum", ReplyAction:="http://tempuri.org/BudgetService/GetProjectLetterLibraryNotLinkedTotalSumResponse")>  _
            Function BeginGetProjectLetterLibraryNotLinkedTotalSum(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectLetterLibraryNotLinkedTotalSum operation.
            '''</summary>
            Function EndGetProjectLetterLibraryNotLinkedTotalSum(ByVal result As System.IAsyncResult) As Double
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectLetterLibraryQuantitySumLevel operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectLetterLibraryQuantitySumLevelDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectLetterLibraryQuantitySumLevel", ReplyAction:="http://tempuri.org/BudgetService/GetProjectLetterLibraryQuantitySumLevelResponse")>  _
            Function BeginGetProjectLetterLibraryQuantitySumLevel(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectLetterLibraryQuantitySumLevel operation.
            '''</summary>
            Function EndGetProjectLetterLibraryQuantitySumLevel(ByVal result As System.IAsyncResult) As LetterQuantitySumLevel
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectLettersBasic operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectLettersBasicDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectLettersBasic", ReplyAction:="http://tempuri.org/BudgetService/GetProjectLettersBasicResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectLettersBasic(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectLettersBasic operation.
            '''</summary>
            Function EndGetProjectLettersBasic(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of LetterBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectLocations operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectLocationsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectLocations", ReplyAction:="http://tempuri.org/BudgetService/GetProjectLocationsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectLocations(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectLocations operation.
            '''</summary>
            Function EndGetProjectLocations(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectLocationBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjects operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjects", ReplyAction:="http://tempuri.org/BudgetService/GetProjectsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjects(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjects operation.
            '''</summary>
            Function EndGetProjects(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectBasicData)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectsWithBudgetLetterLibrary operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectsWithBudgetLetterLibraryDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectsWithBudgetLetterLibrary", ReplyAction:="http://tempuri.org/BudgetService/GetProjectsWithBudgetLetterLibraryResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectsWithBudgetLetterLibrary(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectsWithBudgetLetterLibrary operation.
            '''</summary>
            Function EndGetProjectsWithBudgetLetterLibrary(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectBasicData)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectsWithProcurementLetterLibrary operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectsWithProcurementLetterLibraryDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectsWithProcurementLetterLibrary", ReplyAction:="http://tempuri.org/BudgetService/GetProjectsWithProcurementLetterLibraryResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectsWithProcurementLetterLibrary(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectsWithProcurementLetterLibrary operation.
            '''</summary>
            Function EndGetProjectsWithProcurementLetterLibrary(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectBasicData)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectsWithScheduleLetterLibrary operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectsWithScheduleLetterLibraryDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectsWithScheduleLetterLibrary", ReplyAction:="http://tempuri.org/BudgetService/GetProjectsWithScheduleLetterLibraryResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetProjectsWithScheduleLetterLibrary(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectsWithScheduleLetterLibrary operation.
            '''</summary>
            Function EndGetProjectsWithScheduleLetterLibrary(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectBasicData)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetProjectTotalSum operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetProjectTotalSumDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetProjectTotalSum", ReplyAction:="http://tempuri.org/BudgetService/GetProjectTotalSumResponse")>  _
            Function BeginGetProjectTotalSum(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetProjectTotalSum operation.
            '''</summary>
            Function EndGetProjectTotalSum(ByVal result As System.IAsyncResult) As Double
            
            '''<summary>
            '''Begin asynchronous invocation of the GetPublishedToPlanner operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetPublishedToPlannerDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetPublishedToPlanner", ReplyAction:="http://tempuri.org/BudgetService/GetPublishedToPlannerResponse")>  _
            Function BeginGetPublishedToPlanner(ByVal projectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetPublishedToPlanner operation.
            '''</summary>
            Function EndGetPublishedToPlanner(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the GetPublishToTCMCostControlState operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetPublishToTCMCostControlStateDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetPublishToTCMCostControlState", ReplyAction:="http://tempuri.org/BudgetService/GetPublishToTCMCostControlStateResponse")>  _
            Function BeginGetPublishToTCMCostControlState(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetPublishToTCMCostControlState operation.
            '''</summary>
            Function EndGetPublishToTCMCostControlState(ByVal result As System.IAsyncResult) As ProjectPublishToTCMCostControlState
            
            '''<summary>
            '''Begin asynchronous invocation of the GetRecentProjects operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetRecentProjectsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetRecentProjects", ReplyAction:="http://tempuri.org/BudgetService/GetRecentProjectsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetRecentProjects(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetRecentProjects operation.
            '''</summary>
            Function EndGetRecentProjects(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ProjectBasicData)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetReports operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetReportsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetReports", ReplyAction:="http://tempuri.org/BudgetService/GetReportsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetReports(ByVal letterLibraryType As LetterLibraryType, ByVal language As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetReports operation.
            '''</summary>
            Function EndGetReports(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ReportInfo)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetResourceCostItems operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetResourceCostItemsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetResourceCostItems", ReplyAction:="http://tempuri.org/BudgetService/GetResourceCostItemsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetResourceCostItems(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetResourceCostItems operation.
            '''</summary>
            Function EndGetResourceCostItems(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of LetterConnectResourceLocation)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetResourceLocationsAndLetterConnections operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetResourceLocationsAndLetterConnectionsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetResourceLocationsAndLetterConnections", ReplyAction:="http://tempuri.org/BudgetService/GetResourceLocationsAndLetterConnectionsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetResourceLocationsAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal ReturnTotalSum As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetResourceLocationsAndLetterConnections operation.
            '''</summary>
            Function EndGetResourceLocationsAndLetterConnections(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ResourceCostItemLocationBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetResourcesAndLetterConnections operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetResourcesAndLetterConnectionsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetResourcesAndLetterConnections", ReplyAction:="http://tempuri.org/BudgetService/GetResourcesAndLetterConnectionsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetResourcesAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetResourcesAndLetterConnections operation.
            '''</summary>
            Function EndGetResourcesAndLetterConnections(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ResourceCostItemBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetResponsibilityTitleInUse operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetResponsibilityTitleInUseDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetResponsibilityTitleInUse", ReplyAction:="http://tempuri.org/BudgetService/GetResponsibilityTitleInUseResponse")>  _
            Function BeginGetResponsibilityTitleInUse(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ResponsibilityTitleID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetResponsibilityTitleInUse operation.
            '''</summary>
            Function EndGetResponsibilityTitleInUse(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the GetResponsibilityTitles operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetResponsibilityTitlesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetResponsibilityTitles", ReplyAction:="http://tempuri.org/BudgetService/GetResponsibilityTitlesResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetResponsibilityTitles(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetResponsibilityTitles operation.
            '''</summary>
            Function EndGetResponsibilityTitles(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ResponsibilityTitleBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetScheduleCostItems operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetScheduleCostItemsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetScheduleCostItems", ReplyAction:="http://tempuri.org/BudgetService/GetScheduleCostItemsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetScheduleCostItems(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetScheduleCostItems operation.
            '''</summary>
            Function EndGetScheduleCostItems(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ScheduleComponentLocation)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetScheduleLetters operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetScheduleLettersDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetScheduleLetters", ReplyAction:="http://tempuri.org/BudgetService/GetScheduleLettersResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetScheduleLetters(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetScheduleLetters operation.
            '''</summary>
            Function EndGetScheduleLetters(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of ScheduleLetter)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetYleLetterLibrariesBasic operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetYleLetterLibrariesBasicDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetYleLetterLibrariesBasic", ReplyAction:="http://tempuri.org/BudgetService/GetYleLetterLibrariesBasicResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetYleLetterLibrariesBasic(ByVal YleLetterLibraryType As LetterLibraryType, ByVal YleLibraryID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetYleLetterLibrariesBasic operation.
            '''</summary>
            Function EndGetYleLetterLibrariesBasic(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of YleLetterLibraryBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetYleLettersBasic operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetYleLettersBasicDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetYleLettersBasic", ReplyAction:="http://tempuri.org/BudgetService/GetYleLettersBasicResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetYleLettersBasic(ByVal YleLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetYleLettersBasic operation.
            '''</summary>
            Function EndGetYleLettersBasic(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of LetterBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetYleRuleLibraries operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetYleRuleLibrariesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetYleRuleLibraries", ReplyAction:="http://tempuri.org/BudgetService/GetYleRuleLibrariesResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetYleRuleLibraries(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetYleRuleLibraries operation.
            '''</summary>
            Function EndGetYleRuleLibraries(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of YleRuleLibraryBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the GetYleRules operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/GetYleRulesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/GetYleRules", ReplyAction:="http://tempuri.org/BudgetService/GetYleRulesResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginGetYleRules(ByVal YleRuleLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the GetYleRules operation.
            '''</summary>
            Function EndGetYleRules(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of RuleBasic)
            
            '''<summary>
            '''Begin asynchronous invocation of the LoadAddons operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/LoadAddonsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/LoadAddons", ReplyAction:="http://tempuri.org/BudgetService/LoadAddonsResponse"),  _
             System.ServiceModel.Web.WebGetAttribute()>  _
            Function BeginLoadAddons(ByVal letterLibraryType As LetterLibraryType, ByVal language As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the LoadAddons operation.
            '''</summary>
            Function EndLoadAddons(ByVal result As System.IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of AddOnInfo)
            
            '''<summary>
            '''Begin asynchronous invocation of the PrintReport operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/PrintReportDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/PrintReport", ReplyAction:="http://tempuri.org/BudgetService/PrintReportResponse")>  _
            Function BeginPrintReport(ByVal selectedReport As ReportInfo, ByVal criteriaList As System.Collections.Generic.List(Of ReportCriteria), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the PrintReport operation.
            '''</summary>
            Function EndPrintReport(ByVal result As System.IAsyncResult) As GeneratedReport
            
            '''<summary>
            '''Begin asynchronous invocation of the PublishToPlanner operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/PublishToPlannerDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/PublishToPlanner", ReplyAction:="http://tempuri.org/BudgetService/PublishToPlannerResponse")>  _
            Function BeginPublishToPlanner(ByVal ProjectID As Integer, ByVal Publish As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the PublishToPlanner operation.
            '''</summary>
            Function EndPublishToPlanner(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the PublishToTCMCostControl operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/PublishToTCMCostControlDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/PublishToTCMCostControl", ReplyAction:="http://tempuri.org/BudgetService/PublishToTCMCostControlResponse")>  _
            Function BeginPublishToTCMCostControl(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal Publish As Boolean, ByVal ReplaceForecast As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the PublishToTCMCostControl operation.
            '''</summary>
            Function EndPublishToTCMCostControl(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the RemoveAllQuantitySumSelectionsFromProjectLetterLibrary operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/RemoveAllQuantitySumSelectionsFromProjectLetterLibraryDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/RemoveAllQuantitySumSelectionsFromProjectLetterLibrary", ReplyAction:="http://tempuri.org/BudgetService/RemoveAllQuantitySumSelectionsFromProjectLetterLibraryResponse")>  _
            Function BeginRemoveAllQuantitySumSelectionsFromProjectLetterLibrary(ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the RemoveAllQuantitySumSelectionsFromProjectLetterLibrary operation.
            '''</summary>
            Sub EndRemoveAllQuantitySumSelectionsFromProjectLetterLibrary(ByVal result As System.IAsyncResult)
            
            '''<summary>
            '''Begin asynchronous invocation of the SelectYleLetterLibraryToProject operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/SelectYleLetterLibraryToProjectDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/SelectYleLetterLibraryToProject", ReplyAction:="http://tempuri.org/BudgetService/SelectYleLetterLibraryToProjectResponse")>  _
            Function BeginSelectYleLetterLibraryToProject(ByVal YleLetterLibraryID As Integer, ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the SelectYleLetterLibraryToProject operation.
            '''</summary>
            Function EndSelectYleLetterLibraryToProject(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the UpdateCostItemLetterConnection operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/UpdateCostItemLetterConnectionDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/UpdateCostItemLetterConnection", ReplyAction:="http://tempuri.org/BudgetService/UpdateCostItemLetterConnectionResponse")>  _
            Function BeginUpdateCostItemLetterConnection(ByVal SelectedCostItemType As CostItemType, ByVal BuildingElementID As System.Nullable(Of Integer), ByVal ComponentID As System.Nullable(Of Integer), ByVal ResourceClass As String, ByVal ResourceGroup As String, ByVal ResourceNumber As String, ByVal ResourceName As String, ByVal ResourceUnit As String, ByVal PricingWithResources As Boolean, ByVal CalculationCode As String, ByVal SpaceID As System.Nullable(Of Integer), ByVal Location As String, ByVal PreviousLetterCode As String, ByVal NewLetterCode As String, ByVal ProjectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the UpdateCostItemLetterConnection operation.
            '''</summary>
            Function EndUpdateCostItemLetterConnection(ByVal result As System.IAsyncResult) As Boolean
            
            '''<summary>
            '''Begin asynchronous invocation of the UpdateProjectLetterLibraryQuantitySumLevel operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/UpdateProjectLetterLibraryQuantitySumLevelDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/UpdateProjectLetterLibraryQuantitySumLevel", ReplyAction:="http://tempuri.org/BudgetService/UpdateProjectLetterLibraryQuantitySumLevelResponse")>  _
            Function BeginUpdateProjectLetterLibraryQuantitySumLevel(ByVal ProjectLetterLibraryID As Integer, ByVal QuantitySumLevel As LetterQuantitySumLevel, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the UpdateProjectLetterLibraryQuantitySumLevel operation.
            '''</summary>
            Sub EndUpdateProjectLetterLibraryQuantitySumLevel(ByVal result As System.IAsyncResult)
            
            '''<summary>
            '''Begin asynchronous invocation of the Write operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/WriteDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/Write", ReplyAction:="http://tempuri.org/BudgetService/WriteResponse")>  _
            Function BeginWrite(ByVal selectedAddOn As AddOnInfo, ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the Write operation.
            '''</summary>
            Function EndWrite(ByVal result As System.IAsyncResult) As RemoteFileInfo
            
            '''<summary>
            '''Begin asynchronous invocation of the SubmitChanges operation.
            '''</summary>
            <System.ServiceModel.FaultContractAttribute(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/BudgetService/SubmitChangesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"),  _
             System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/BudgetService/SubmitChanges", ReplyAction:="http://tempuri.org/BudgetService/SubmitChangesResponse")>  _
            Function BeginSubmitChanges(ByVal changeSet As System.Collections.Generic.IEnumerable(Of ChangeSetEntry), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            
            '''<summary>
            '''End async invocation of the SubmitChanges operation.
            '''</summary>
            Function EndSubmitChanges(ByVal result As System.IAsyncResult) As System.Collections.Generic.IEnumerable(Of ChangeSetEntry)
        End Interface
    End Class
End Namespace
