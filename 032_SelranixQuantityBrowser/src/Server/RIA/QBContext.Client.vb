Option Strict Off
Imports System.ComponentModel

Namespace Server.RIA
''' <summary>
''' Client-side domain context for the QBService endpoint. Each Get...Query method only builds a
''' query; nothing is sent until the query is passed to Load. The two invoke methods start their
''' request as soon as they are called. Loaded entities stay in this instance's entity sets until
''' they are cleared, so a long-lived context keeps growing across loads.
''' </summary>
Public NotInheritable Class QBContext
    Inherits System.ServiceModel.DomainServices.Client.DomainContext

    ''' <summary>
    ''' Called once from the constructor that every other constructor forwards to. Precondition:
    ''' DomainClient is a WebDomainClient(Of IQBServiceContract).
    ''' </summary>
    Private Sub OnCreated()
        ' Ensure that that automatic context flow is turned on for this client
        Dim factory = CType(Me.DomainClient, System.ServiceModel.DomainServices.Client.WebDomainClient(Of IQBServiceContract))
        Dim behavior = New ContextFlowEndpointBehavior()
        ' Endpoint behaviors must be in place before the channel factory opens, and WCF opens it
        ' on the first request. Adding the behavior here in the constructor puts it ahead of any
        ' query or invoke this context can issue. Endpoint.Behaviors is keyed by type, so adding a
        ' second behavior of the same type to the same endpoint throws ArgumentException. For that
        ' reason one WebDomainClient must not be handed to two QBContext instances through the
        ' third constructor.
        factory.ChannelFactory.Endpoint.Behaviors.Add(behavior)
    End Sub


    ''' <summary>
    ''' Initializes a new instance of the <see cref="QBContext"/> class.
    ''' </summary>
    Public Sub New()
        ' The relative path follows the RIA naming rule: the server domain service's full type
        ' name with dots replaced by dashes, plus ".svc". For example,
        ' Selranix.QuantityBrowser.Server.RIA.QBService becomes
        ' Selranix-QuantityBrowser-Server-RIA-QBService.svc. Renaming the server class or its
        ' namespace changes the path and breaks this default. WebDomainClient resolves a relative
        ' URI against the location the application was loaded from.
        Me.New(New System.ServiceModel.DomainServices.Client.WebDomainClient(Of IQBServiceContract)(New System.Uri("Selranix-QuantityBrowser-Server-RIA-QBService.svc", System.UriKind.Relative)))
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="QBContext"/> class.
    ''' </summary>
    ''' <param name="serviceUri">The service URI.</param>
    Public Sub New(serviceUri As System.Uri)
        ' A new WebDomainClient is built for the given URI, so the cast in OnCreated always
        ' succeeds on this path.
        Me.New(New System.ServiceModel.DomainServices.Client.WebDomainClient(Of IQBServiceContract)(serviceUri))
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="QBContext"/> class.
    ''' </summary>
    ''' <param name="domainClient">The domain client.</param>
    Public Sub New(domainClient As System.ServiceModel.DomainServices.Client.DomainClient)
        ' Every constructor ends here. Any DomainClient other than WebDomainClient(Of
        ' IQBServiceContract) fails in OnCreated.
        MyBase.New(domainClient)
        ' This must follow MyBase.New, because OnCreated reads DomainClient, which the base
        ' constructor sets. Every instance, whichever constructor was used, passes through here
        ' exactly once.
        Me.OnCreated()
    End Sub

#Region "Entity Sets"

    ''' <summary>
    ''' Gets the set of all <see cref="BuildingElementBasic"/> entities.
    ''' </summary>
    Public ReadOnly Property BuildingElementBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementBasic)
        Get
            ' GetEntitySet returns the set created in QBContextEntityContainer. It throws if that
            ' type was never created there, so a new entity property needs a matching
            ' CreateEntitySet call.
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementBasic)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="BuildingElementDetailed"/> entities.
    ''' </summary>
    Public ReadOnly Property BuildingElementDetaileds() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementDetailed)
        Get
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementDetailed)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="BuildingElementAndChildData"/> entities.
    ''' </summary>
    Public ReadOnly Property BuildingElementAndChildDatas() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementAndChildData)
        Get
            ' Filled by GetBuildingElementInfoQuery, which is keyed by both a project ID and a
            ' building element ID.
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementAndChildData)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="ComponentBasic"/> entities.
    ''' </summary>
    Public ReadOnly Property ComponentBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.ComponentBasic)
        Get
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.ComponentBasic)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="ComponentDetailed"/> entities.
    ''' </summary>
    Public ReadOnly Property ComponentDetaileds() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.ComponentDetailed)
        Get
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.ComponentDetailed)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="ProjectBasicData"/> entities.
    ''' </summary>
    Public ReadOnly Property ProjectBasicDatas() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)
        Get
            ' GetProjectsQuery, GetFinishedProjectsQuery and GetRecentProjectsQuery all load into
            ' this one set. Entity sets keep their entities across loads, so after several of
            ' those loads the set holds the union of all of them. To show one specific list, bind
            ' to that load operation's Entities rather than to this set.
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="ProjectCostClass"/> entities.
    ''' </summary>
    Public ReadOnly Property ProjectCostClasses() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)
        Get
            ' GetProjectCostClassesQuery and GetProjectLaborCostClassesQuery both fill this set.
            ' After both have loaded, the labor classes cannot be told apart here. Use each load
            ' operation's own Entities for a single list.
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="QBProjectInfo"/> entities.
    ''' </summary>
    Public ReadOnly Property QBProjectInfos() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.QBProjectInfo)
        Get
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.QBProjectInfo)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="ResourceBasic"/> entities.
    ''' </summary>
    Public ReadOnly Property ResourceBasics() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.ResourceBasic)
        Get
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.ResourceBasic)()
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of all <see cref="ResourceDetailed"/> entities.
    ''' </summary>
    Public ReadOnly Property ResourceDetaileds() As System.ServiceModel.DomainServices.Client.EntitySet(Of Selranix.QuantityBrowser.Server.Model.ResourceDetailed)
        Get
            Return MyBase.EntityContainer.GetEntitySet(Of Selranix.QuantityBrowser.Server.Model.ResourceDetailed)()
        End Get
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of BuildingElementBasic)"/> to query the set of <see cref="BuildingElementBasic"/> entities.
    ''' </summary>
    Public Function GetBuildingElementBasicDataQuery(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.BuildingElementBasic)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        ' The dictionary keys are sent as named parameters. They must match the server method's
        ' parameter names character for character, including the mixed "v" prefixes. Renaming a
        ' key to tidy the style breaks the call.
        inParams.Add("ProjectID", ProjectID)
        inParams.Add("vReturnCostClassLabor", vReturnCostClassLabor)
        inParams.Add("returnCostClassAll", returnCostClassAll)
        ' ValidateMethod takes this client method's own name, with the Query suffix, and checks
        ' the parameters against it. CreateQuery takes the server operation name without the
        ' suffix. The two names must keep that pairing, or validation or the call fails.
        MyBase.ValidateMethod("GetBuildingElementBasicDataQuery", inParams)
        ' The arguments after the parameters are hasSideEffects = False and isComposable = True.
        ' The contract marks this operation WebGet to match no side effects, so it travels as an
        ' HTTP GET with the parameters in the query string. If the server method gains side
        ' effects, this flag and that attribute have to change together. Because the query is
        ' composable, Where, OrderBy, Skip and Take added by the caller are sent along and applied
        ' on the server.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.BuildingElementBasic)("GetBuildingElementBasicData", inParams, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of BuildingElementDetailed)"/> to query the set of <see cref="BuildingElementDetailed"/> entities.
    ''' </summary>
    Public Function GetBuildingElementDetailedDataQuery(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.BuildingElementDetailed)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        ' Nothing on the client checks the IDs or flags. Zero, negative or unknown project IDs
        ' reach the server unchanged, and what comes back for them is decided there.
        inParams.Add("ProjectID", ProjectID)
        inParams.Add("vReturnCostClassLabor", vReturnCostClassLabor)
        inParams.Add("returnCostClassAll", returnCostClassAll)
        inParams.Add("vReturnSpace", vReturnSpace)
        inParams.Add("vReturnProductionLetter", vReturnProductionLetter)
        ' Five flags must be present under exactly these keys. Leaving one out or misspelling it
        ' makes validation or the server call fail.
        MyBase.ValidateMethod("GetBuildingElementDetailedDataQuery", inParams)
        ' Composable GET query, like the basic variant. Filtering and paging added by the caller
        ' run on the server.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.BuildingElementDetailed)("GetBuildingElementDetailedData", inParams, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of BuildingElementAndChildData)"/> to query the set of <see cref="BuildingElementAndChildData"/> entities.
    ''' </summary>
    Public Function GetBuildingElementInfoQuery(ProjectID As Integer, BuildingElementID As Integer) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.BuildingElementAndChildData)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        ' Both IDs are required. The server receives them as given, with no client-side check that
        ' the element belongs to the project.
        inParams.Add("ProjectID", ProjectID)
        inParams.Add("BuildingElementID", BuildingElementID)
        MyBase.ValidateMethod("GetBuildingElementInfoQuery", inParams)
        ' isComposable is False here, so this query cannot be extended with Where, OrderBy, Skip
        ' or Take. The base class rejects such operators on a non-composable query.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.BuildingElementAndChildData)("GetBuildingElementInfo", inParams, False, False)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ComponentBasic)"/> to query the set of <see cref="ComponentBasic"/> entities.
    ''' </summary>
    Public Function GetComponentBasicDataQuery(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ComponentBasic)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        inParams.Add("vReturnCostClassLabor", vReturnCostClassLabor)
        inParams.Add("returnCostClassAll", returnCostClassAll)
        MyBase.ValidateMethod("GetComponentBasicDataQuery", inParams)
        ' Composable GET query. Paging and sorting operators added by the caller are applied on
        ' the server.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ComponentBasic)("GetComponentBasicData", inParams, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ComponentDetailed)"/> to query the set of <see cref="ComponentDetailed"/> entities.
    ''' </summary>
    Public Function GetComponentDetailedDataQuery(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ComponentDetailed)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        inParams.Add("vReturnCostClassLabor", vReturnCostClassLabor)
        inParams.Add("returnCostClassAll", returnCostClassAll)
        inParams.Add("vReturnSpace", vReturnSpace)
        inParams.Add("vReturnProductionLetter", vReturnProductionLetter)
        MyBase.ValidateMethod("GetComponentDetailedDataQuery", inParams)
        ' Composable GET query with the same five flags as the detailed building element query.
        ' The keys must stay in step with the server method.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ComponentDetailed)("GetComponentDetailedData", inParams, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ProjectBasicData)"/> to query the set of <see cref="ProjectBasicData"/> entities.
    ''' </summary>
    Public Function GetFinishedProjectsQuery() As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)
        ' Nothing as the parameter dictionary is how a parameterless operation is validated and
        ' queried. Passing an empty dictionary is not required.
        MyBase.ValidateMethod("GetFinishedProjectsQuery", Nothing)
        ' Loads into ProjectBasicDatas alongside the all-projects and recent-projects results.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)("GetFinishedProjects", Nothing, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ProjectCostClass)"/> to query the set of <see cref="ProjectCostClass"/> entities.
    ''' </summary>
    Public Function GetProjectCostClassesQuery(ProjectID As Integer) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        MyBase.ValidateMethod("GetProjectCostClassesQuery", inParams)
        ' Loads into ProjectCostClasses, shared with the labor cost class query.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)("GetProjectCostClasses", inParams, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of QBProjectInfo)"/> to query the set of <see cref="QBProjectInfo"/> entities.
    ''' </summary>
    Public Function GetProjectInfoQuery(ProjectID As Integer) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.QBProjectInfo)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        MyBase.ValidateMethod("GetProjectInfoQuery", inParams)
        ' Non-composable like GetBuildingElementInfoQuery: no query operators may be added to the
        ' result.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.QBProjectInfo)("GetProjectInfo", inParams, False, False)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ProjectCostClass)"/> to query the set of <see cref="ProjectCostClass"/> entities.
    ''' </summary>
    Public Function GetProjectLaborCostClassesQuery(ProjectID As Integer) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        MyBase.ValidateMethod("GetProjectLaborCostClassesQuery", inParams)
        ' Shares the ProjectCostClasses set with GetProjectCostClassesQuery.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)("GetProjectLaborCostClasses", inParams, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ProjectBasicData)"/> to query the set of <see cref="ProjectBasicData"/> entities.
    ''' </summary>
    Public Function GetProjectsQuery() As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)
        MyBase.ValidateMethod("GetProjectsQuery", Nothing)
        ' Parameterless composable query. Paging with Skip and Take is applied on the server.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)("GetProjects", Nothing, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ProjectBasicData)"/> to query the set of <see cref="ProjectBasicData"/> entities.
    ''' </summary>
    Public Function GetRecentProjectsQuery() As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)
        MyBase.ValidateMethod("GetRecentProjectsQuery", Nothing)
        ' Results land in ProjectBasicDatas together with the other project lists.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)("GetRecentProjects", Nothing, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ResourceBasic)"/> to query the set of <see cref="ResourceBasic"/> entities.
    ''' </summary>
    Public Function GetResourceBasicDataQuery(ProjectID As Integer) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ResourceBasic)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        MyBase.ValidateMethod("GetResourceBasicDataQuery", inParams)
        ' Only ProjectID is sent. Unlike the detailed resource query, there are no flags.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ResourceBasic)("GetResourceBasicData", inParams, False, True)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="System.ServiceModel.DomainServices.Client.EntityQuery(Of ResourceDetailed)"/> to query the set of <see cref="ResourceDetailed"/> entities.
    ''' </summary>
    Public Function GetResourceDetailedDataQuery(ProjectID As Integer, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As System.ServiceModel.DomainServices.Client.EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ResourceDetailed)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        inParams.Add("vReturnSpace", vReturnSpace)
        inParams.Add("vReturnProductionLetter", vReturnProductionLetter)
        MyBase.ValidateMethod("GetResourceDetailedDataQuery", inParams)
        ' The detailed resource query takes the space and production letter flags but not the cost
        ' class flags.
        Return MyBase.CreateQuery(Of Selranix.QuantityBrowser.Server.Model.ResourceDetailed)("GetResourceDetailedData", inParams, False, True)
    End Function

    ''' <summary>
    ''' Invokes the <see cref="AddToRecentProjects"/> operation.
    ''' </summary>
    ''' <param name="ProjectID">The ProjectID parameter.</param>
    ''' <param name="callback">The async callback.</param>
    ''' <param name="userState">The async state.</param>
    ''' <returns>The invoke operation.</returns>
    Public Function AddToRecentProjects(ProjectID As Integer, callback As Action(Of System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)), userState As Object) As System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        ' Validation runs before anything is sent. A failure throws here, in the caller's thread,
        ' instead of arriving later in the callback.
        MyBase.ValidateMethod("AddToRecentProjects", inParams)

        ' hasSideEffects is True. The contract gives this operation no WebGet, so it is sent as a
        ' POST. The returned operation is still running. Its Value is only meaningful once it
        ' completes without HasError. A failure that neither the callback nor a Completed handler
        ' marks as handled is raised as an exception.
        Return MyBase.InvokeOperation(Of Boolean)("AddToRecentProjects", GetType(Boolean), inParams, True, callback, userState)
    End Function

    ''' <summary>
    ''' Invokes the <see cref="AddToRecentProjects"/> operation.
    ''' </summary>
    ''' <param name="ProjectID">The ProjectID parameter.</param>
    ''' <returns>The invoke operation.</returns>
    Public Function AddToRecentProjects(ProjectID As Integer) As System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        ' Validation failures surface here as exceptions before any request is made.
        MyBase.ValidateMethod("AddToRecentProjects", inParams)

        ' CType(Nothing, Action(...)) chooses the non-generic overload. A bare Nothing would fit
        ' both callback types, and the call would be ambiguous. The object returned must be an
        ' InvokeOperation(Of Boolean) at run time, or the outer CType throws InvalidCastException.
        ' Without a callback, the caller must attach Completed to the returned operation, which
        ' has already been started, to learn the result or see a failure.
        Return CType(MyBase.InvokeOperation("AddToRecentProjects", GetType(Boolean), inParams, True, CType(Nothing, Action(Of System.ServiceModel.DomainServices.Client.InvokeOperation)), Nothing), System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean))
    End Function

    ''' <summary>
    ''' Invokes the <see cref="SetProjectFinished"/> operation.
    ''' </summary>
    ''' <param name="ProjectID">The ProjectID parameter.</param>
    ''' <param name="vFinished">The vFinished parameter.</param>
    ''' <param name="callback">The async callback.</param>
    ''' <param name="userState">The async state.</param>
    ''' <returns>The invoke operation.</returns>
    Public Function SetProjectFinished(ProjectID As Integer, vFinished As Boolean, callback As Action(Of System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)), userState As Object) As System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        ' vFinished is sent as given. Whether false clears the finished state is decided on the
        ' server.
        inParams.Add("vFinished", vFinished)
        ' As with AddToRecentProjects, a validation failure throws synchronously here, before the
        ' request starts.
        MyBase.ValidateMethod("SetProjectFinished", inParams)

        ' A POST with side effects. The Boolean result is valid only after completion without
        ' error. An unhandled error is raised as an exception.
        Return MyBase.InvokeOperation(Of Boolean)("SetProjectFinished", GetType(Boolean), inParams, True, callback, userState)
    End Function

    ''' <summary>
    ''' Invokes the <see cref="SetProjectFinished"/> operation.
    ''' </summary>
    ''' <param name="ProjectID">The ProjectID parameter.</param>
    ''' <param name="vFinished">The vFinished parameter.</param>
    ''' <returns>The invoke operation.</returns>
    Public Function SetProjectFinished(ProjectID As Integer, vFinished As Boolean) As System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)
        Dim inParams As New System.Collections.Generic.Dictionary(Of String, Object)()
        inParams.Add("ProjectID", ProjectID)
        inParams.Add("vFinished", vFinished)
        MyBase.ValidateMethod("SetProjectFinished", inParams)

        ' The typed Nothing picks the non-generic overload. The result must be an
        ' InvokeOperation(Of Boolean) at run time, or CType throws.
        Return CType(MyBase.InvokeOperation("SetProjectFinished", GetType(Boolean), inParams, True, CType(Nothing, Action(Of System.ServiceModel.DomainServices.Client.InvokeOperation)), Nothing), System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean))
    End Function
#End Region

    ''' <summary>
    ''' Creates the entity container for the QBContext domain context.
    ''' </summary>
    ''' <returns>An instance of the <see cref="EntityContainer"/> class for the QBContext domain context.</returns>
    Protected Overrides Function CreateEntityContainer() As System.ServiceModel.DomainServices.Client.EntityContainer
        ' The base class calls this to get its container. A new one is built here, so each
        ' QBContext keeps its own loaded entities and never sees another instance's.
        Return New QBContextEntityContainer()
    End Function

    ''' <summary>
    ''' Facilitates access to the entity sets for the QBContext domain context.
    ''' </summary>
    Friend NotInheritable Class QBContextEntityContainer
        Inherits System.ServiceModel.DomainServices.Client.EntityContainer
        ''' <summary>
        ''' Initializes a new instance of the <see cref="QBContextEntityContainer"/> class.
        ''' </summary>
        Public Sub New()
            ' One set is created for each entity type this context can hold. The entity set
            ' properties above depend on these calls.
            MyBase.New()
            ' EntitySetOperations.None makes every set read-only on the client: entities cannot be
            ' added, removed or edited through them. Server-side changes go only through the
            ' AddToRecentProjects and SetProjectFinished invoke operations.
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementAndChildData)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementBasic)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.BuildingElementDetailed)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            ' ChildComponent and ChildResource have sets but no property on QBContext. They are
            ' reached through EntityContainer.GetEntitySet(Of ...)(). Every entity type a query
            ' can return, including associated types, needs a set in this container. Loading a
            ' type that has no set fails.
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ChildComponent)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ChildResource)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ComponentBasic)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ComponentDetailed)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.QBProjectInfo)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ResourceBasic)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
            MyBase.CreateEntitySet(Of Selranix.QuantityBrowser.Server.Model.ResourceDetailed)(System.ServiceModel.DomainServices.Client.EntitySetOperations.None)
        End Sub
    End Class

    ''' <summary>
    ''' The contract a client must implement to communicate with the QBService endpoint.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute()> _
    Public Interface IQBServiceContract

        ''' <summary>
        ''' Begins an asynchronous invoke operation. Start the operation with parameters that match that of <see cref="AddToRecentProjects" />. Pass the returned <see cref="System.IAsyncResult" /> to Endinvoke to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/AddToRecentProjectsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/AddToRecentProjects", ReplyAction:="http://tempuri.org/QBService/AddToRecentProjectsResponse")> _
        Function BeginAddToRecentProjects(ProjectID As Integer, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="AddToRecentProjects" /> operation.
        ''' </summary>
        ''' <param name="result">The <see cref="IAsyncResult" /> returned from <see cref="BeginAddToRecentProjects" />.</param>
        ''' <returns>The return value of <see cref="AddToRecentProjects" />.</returns>
        Function EndAddToRecentProjects(result As IAsyncResult) As Boolean

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetBuildingElementBasicData" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetBuildingElementBasicData" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetBuildingElementBasicDataDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetBuildingElementBasicData", ReplyAction:="http://tempuri.org/QBService/GetBuildingElementBasicDataResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetBuildingElementBasicData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetBuildingElementBasicData" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetBuildingElementBasicData" />.</param>
        Function EndGetBuildingElementBasicData(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.BuildingElementBasic)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetBuildingElementDetailedData" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetBuildingElementDetailedData" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetBuildingElementDetailedDataDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetBuildingElementDetailedData", ReplyAction:="http://tempuri.org/QBService/GetBuildingElementDetailedDataResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetBuildingElementDetailedData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetBuildingElementDetailedData" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetBuildingElementDetailedData" />.</param>
        Function EndGetBuildingElementDetailedData(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.BuildingElementDetailed)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetBuildingElementInfo" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetBuildingElementInfo" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetBuildingElementInfoDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetBuildingElementInfo", ReplyAction:="http://tempuri.org/QBService/GetBuildingElementInfoResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetBuildingElementInfo(ProjectID As Integer, BuildingElementID As Integer, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetBuildingElementInfo" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetBuildingElementInfo" />.</param>
        Function EndGetBuildingElementInfo(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.BuildingElementAndChildData)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetComponentBasicData" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetComponentBasicData" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetComponentBasicDataDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetComponentBasicData", ReplyAction:="http://tempuri.org/QBService/GetComponentBasicDataResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetComponentBasicData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetComponentBasicData" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetComponentBasicData" />.</param>
        Function EndGetComponentBasicData(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ComponentBasic)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetComponentDetailedData" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetComponentDetailedData" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetComponentDetailedDataDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetComponentDetailedData", ReplyAction:="http://tempuri.org/QBService/GetComponentDetailedDataResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetComponentDetailedData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetComponentDetailedData" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetComponentDetailedData" />.</param>
        Function EndGetComponentDetailedData(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ComponentDetailed)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetFinishedProjects" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetFinishedProjects" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetFinishedProjectsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetFinishedProjects", ReplyAction:="http://tempuri.org/QBService/GetFinishedProjectsResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetFinishedProjects(callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetFinishedProjects" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetFinishedProjects" />.</param>
        Function EndGetFinishedProjects(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetProjectCostClasses" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetProjectCostClasses" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetProjectCostClassesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetProjectCostClasses", ReplyAction:="http://tempuri.org/QBService/GetProjectCostClassesResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetProjectCostClasses(ProjectID As Integer, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetProjectCostClasses" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetProjectCostClasses" />.</param>
        Function EndGetProjectCostClasses(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetProjectInfo" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetProjectInfo" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetProjectInfoDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetProjectInfo", ReplyAction:="http://tempuri.org/QBService/GetProjectInfoResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetProjectInfo(ProjectID As Integer, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetProjectInfo" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetProjectInfo" />.</param>
        Function EndGetProjectInfo(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.QBProjectInfo)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetProjectLaborCostClasses" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetProjectLaborCostClasses" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetProjectLaborCostClassesDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetProjectLaborCostClasses", ReplyAction:="http://tempuri.org/QBService/GetProjectLaborCostClassesResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetProjectLaborCostClasses(ProjectID As Integer, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetProjectLaborCostClasses" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetProjectLaborCostClasses" />.</param>
        Function EndGetProjectLaborCostClasses(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetProjects" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetProjects" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetProjectsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetProjects", ReplyAction:="http://tempuri.org/QBService/GetProjectsResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetProjects(callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetProjects" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetProjects" />.</param>
        Function EndGetProjects(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetRecentProjects" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetRecentProjects" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetRecentProjectsDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetRecentProjects", ReplyAction:="http://tempuri.org/QBService/GetRecentProjectsResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetRecentProjects(callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetRecentProjects" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetRecentProjects" />.</param>
        Function EndGetRecentProjects(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ProjectBasicData)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetResourceBasicData" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetResourceBasicData" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetResourceBasicDataDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetResourceBasicData", ReplyAction:="http://tempuri.org/QBService/GetResourceBasicDataResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetResourceBasicData(ProjectID As Integer, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetResourceBasicData" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetResourceBasicData" />.</param>
        Function EndGetResourceBasicData(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ResourceBasic)

        ''' <summary>
        ''' Begins an asynchronous query operation. Start the query with parameters that match that of <see cref="GetResourceDetailedData" />. Pass the returned <see cref="System.IAsyncResult" /> to <see cref="EndGetResourceDetailedData" /> to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/GetResourceDetailedDataDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/GetResourceDetailedData", ReplyAction:="http://tempuri.org/QBService/GetResourceDetailedDataResponse")> _
        <System.ServiceModel.Web.WebGetAttribute()> _
        Function BeginGetResourceDetailedData(ProjectID As Integer, vReturnSpace As Boolean, vReturnProductionLetter As Boolean, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="BeginGetResourceDetailedData" /> operation.
        ''' </summary>
        ''' <returns>The returned <see cref="System.ServiceModel.DomainServices.Client.QueryResult"/>.</returns>
        ''' <param name="result">The <see cref="IAsyncResult"/> returned from <see cref="BeginGetResourceDetailedData" />.</param>
        Function EndGetResourceDetailedData(result As IAsyncResult) As System.ServiceModel.DomainServices.Client.QueryResult(Of Selranix.QuantityBrowser.Server.Model.ResourceDetailed)

        ''' <summary>
        ''' Begins an asynchronous invoke operation. Start the operation with parameters that match that of <see cref="SetProjectFinished" />. Pass the returned <see cref="System.IAsyncResult" /> to Endinvoke to end the operation.
        ''' </summary>
        ''' <returns>An <see cref="System.IAsyncResult"/> that represents the status of the Asynchronous operation.</returns>
        <System.ServiceModel.FaultContract(GetType(System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBService/SetProjectFinishedDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")> _
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=True, Action:="http://tempuri.org/QBService/SetProjectFinished", ReplyAction:="http://tempuri.org/QBService/SetProjectFinishedResponse")> _
        Function BeginSetProjectFinished(ProjectID As Integer, vFinished As Boolean, callback As AsyncCallback, asyncState As Object) As IAsyncResult

        ''' <summary>
        ''' Ends an asynchronous <see cref="SetProjectFinished" /> operation.
        ''' </summary>
        ''' <param name="result">The <see cref="IAsyncResult" /> returned from <see cref="BeginSetProjectFinished" />.</param>
        ''' <returns>The return value of <see cref="SetProjectFinished" />.</returns>
        Function EndSetProjectFinished(result As IAsyncResult) As Boolean
    End Interface
End Class
End Namespace
