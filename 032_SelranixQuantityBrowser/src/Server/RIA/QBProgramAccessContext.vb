' Connects a Silverlight client to a WCF RIA Services domain service that manages two kinds of
' users: normal users, and temporary users tied to a project. The three constructors all end in
' the one that takes a DomainClient, and it attaches a context-flow behavior to the client's
' endpoint before any request is made. Query methods build EntityQuery objects from a server
' method name and named parameters; loading them fills the two entity sets of the nested
' container. Operation methods send named parameters and return InvokeOperation handles whose
' Value carries the server's result. Neither entity set accepts client-side changes, so every
' change goes through the operations.
Option Strict On
Option Explicit On


Imports System
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports System.ServiceModel.DomainServices.Client
Imports System.ServiceModel.DomainServices.Client.ApplicationServices
Imports System.Collections.Generic
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.AppFramework.DAL


Namespace Server.RIA

    '''<summary>
    '''The DomainContext corresponding to the 'QBProgramAccessService' DomainService.
    '''</summary>
    Public NotInheritable Class QBProgramAccessContext
        Inherits DomainContext

#Region "- Constructors -"

        ''' <summary>
        ''' Runs once, as the last step of construction. It casts DomainClient to the web client for
        ''' this contract, so a DomainClient passed to the public constructor must be exactly that
        ''' type or construction throws InvalidCastException.
        ''' </summary>
        Private Sub OnCreated()

            ' Add a Silverlight Context flow behavior to the domain client.

            ' This allows the domain service to access and manipulate the context properties on the Silverlight-client side.

            Dim domainClient As WebDomainClient(Of IQBProgramAccessServiceContract) = CType(Me.DomainClient, WebDomainClient(Of IQBProgramAccessServiceContract))
            Dim behavior = New ContextFlowEndpointBehavior
            ' Because the behavior is added during construction, it is on the endpoint before any
            ' query or operation sends a request through it.
            domainClient.ChannelFactory.Endpoint.Behaviors.Add(behavior)

        End Sub

        '''<summary>
        '''Initializes a new instance of the <see cref="QBProgramAccessContext"/> class.
        '''</summary>
        Public Sub New()
            ' The relative address reaches the service on the same site that hosts the client, so
            ' this name must match the service's .svc endpoint.
            MyClass.New(New WebDomainClient(Of IQBProgramAccessServiceContract)(New Uri("Selranix-QuantityBrowser-Server-RIA-QBProgramAccessService.svc", UriKind.Relative)))
        End Sub

        '''<summary>
        '''Initializes a new instance of the <see cref="QBProgramAccessContext"/> class.
        '''</summary>
        Public Sub New(ByVal serviceUri As System.Uri)
            ' Lets callers point at another address while keeping the contract type that
            ' OnCreated's cast expects.
            MyClass.New(New WebDomainClient(Of IQBProgramAccessServiceContract)(serviceUri))
        End Sub

        '''<summary>
        '''Initializes a new instance of the <see cref="QBProgramAccessContext"/> class.
        '''</summary>
        Public Sub New(ByVal domainClient As DomainClient)
            ' The base keeps the client. OnCreated then runs whichever public constructor was
            ' used.
            MyBase.New(domainClient)
            Me.OnCreated()
        End Sub

#End Region

#Region "- Entity sets -"

        ''' <summary>
        ''' Filled by loading GetNormalUsersQuery. The container creates this set with no allowed
        ''' operations, so it is read-only on the client.
        ''' </summary>
        Public ReadOnly Property NormalUserDatas() As EntitySet(Of NormalUserData)
            Get
                Return MyBase.EntityContainer.GetEntitySet(Of Global.Selranix.QuantityBrowser.Server.Model.NormalUserData)()
            End Get
        End Property

        ''' <summary>
        ''' Both project-specific queries load into this single set. Entities with the same identity
        ''' are therefore tracked once, whichever query returned them.
        ''' </summary>
        Public ReadOnly Property ProjectTemporaryUserDatas() As EntitySet(Of ProjectTemporaryUserData)
            Get
                Return MyBase.EntityContainer.GetEntitySet(Of Global.Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)()
            End Get
        End Property

#End Region

#Region "- Queries -"


        Public Function GetNormalUsersQuery() As EntityQuery(Of Selranix.QuantityBrowser.Server.Model.NormalUserData)
            ' There are no parameters, so Nothing is passed. The call still checks that the named
            ' method exists on this context before a query is built.
            Me.ValidateMethod("GetNormalUsersQuery", Nothing)
            ' hasSideEffects False matches the WebGet on the contract's BeginGetNormalUsers.
            ' isComposable True lets callers add Where, OrderBy, Skip or Take, which the server
            ' applies before returning rows.
            Return MyBase.CreateQuery(Of Global.Selranix.QuantityBrowser.Server.Model.NormalUserData)("GetNormalUsers", Nothing, False, True)
        End Function

        Public Function GetProjectSpecificUserInfoQuery(ByVal ProjectID As Integer, ByVal UserID As String) As EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)
            ' The keys must equal the server method's parameter names, because values are matched
            ' by name and not by position.
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("UserID", UserID)
            ' Checks the values against the validation attributes of the named method. An invalid
            ' value throws here, before any request goes out.
            Me.ValidateMethod("GetProjectSpecificUserInfoQuery", parameters)
            ' isComposable False: the caller cannot add query operators. The server's result for
            ' this project and user arrives as it is.
            Return MyBase.CreateQuery(Of Global.Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)("GetProjectSpecificUserInfo", parameters, False, False)
        End Function

        Public Function GetProjectSpecificUsersQuery(ByVal ProjectID As Integer) As EntityQuery(Of Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            Me.ValidateMethod("GetProjectSpecificUsersQuery", parameters)
            ' Unlike GetProjectSpecificUserInfoQuery, this one is composable, so callers may
            ' filter or page the project's users on the server.
            Return MyBase.CreateQuery(Of Global.Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)("GetProjectSpecificUsers", parameters, False, True)
        End Function

#End Region

#Region "- Operations -"


        ''' <summary>
        ''' Overload with a callback: the callback runs when the call completes or fails, and
        ''' userState comes back on the operation. An ExpireDate of Nothing is sent as null.
        ''' </summary>
        Public Function AddProjectSpecificUser(ByVal ProjectID As Integer, ByVal Email As String, ByVal UserID As String, ByVal [Password] As String, ByVal ExpireDate As System.Nullable(Of Date), ByVal callback As System.Action(Of InvokeOperation(Of TCMBooleanResult)), ByVal userState As Object) As InvokeOperation(Of TCMBooleanResult)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("Email", Email)
            parameters.Add("UserID", UserID)
            parameters.Add("Password", [Password])
            parameters.Add("ExpireDate", ExpireDate)
            Me.ValidateMethod("AddProjectSpecificUser", parameters)
            ' hasSideEffects True marks this as a changing call, consistent with the lack of
            ' WebGet on BeginAddProjectSpecificUser in the contract.
            Return MyBase.InvokeOperation(Of TCMBooleanResult)("AddProjectSpecificUser", GetType(TCMBooleanResult), parameters, True, callback, userState)
        End Function
        ''' <summary>
        ''' Overload without a callback: callers watch the returned operation's Completed event, or
        ''' check IsComplete, and then read Value.
        ''' </summary>
        Public Function AddProjectSpecificUser(ByVal ProjectID As Integer, ByVal Email As String, ByVal UserID As String, ByVal [Password] As String, ByVal ExpireDate As System.Nullable(Of Date)) As InvokeOperation(Of TCMBooleanResult)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("Email", Email)
            parameters.Add("UserID", UserID)
            parameters.Add("Password", [Password])
            parameters.Add("ExpireDate", ExpireDate)
            Me.ValidateMethod("AddProjectSpecificUser", parameters)
            ' The non-generic base call is cast to the typed operation, so callers get Value as
            ' TCMBooleanResult without converting it themselves.
            Return CType(MyBase.InvokeOperation("AddProjectSpecificUser", GetType(TCMBooleanResult), parameters, True, Nothing, Nothing), InvokeOperation(Of TCMBooleanResult))
        End Function
        ''' <summary>
        ''' Invoke operations do not touch entity sets. A deleted user stays in NormalUserDatas
        ''' until the caller detaches it or loads again.
        ''' </summary>
        Public Function DeleteNormalUser(ByVal UserID As String, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("UserID", UserID)
            Me.ValidateMethod("DeleteNormalUser", parameters)
            Return MyBase.InvokeOperation(Of Boolean)("DeleteNormalUser", GetType(Boolean), parameters, True, callback, userState)
        End Function
        ''' <summary>
        ''' Same request as the callback overload, with Nothing for both callback and userState.
        ''' </summary>
        Public Function DeleteNormalUser(ByVal UserID As String) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("UserID", UserID)
            Me.ValidateMethod("DeleteNormalUser", parameters)
            Return CType(MyBase.InvokeOperation("DeleteNormalUser", GetType(Boolean), parameters, True, Nothing, Nothing), InvokeOperation(Of Boolean))
        End Function
        ''' <summary>
        ''' The UserID is sent together with ProjectID, so the removal names one project's user. The
        ''' entity stays in ProjectTemporaryUserDatas until the caller reloads.
        ''' </summary>
        Public Function DeleteProjectSpecificUser(ByVal ProjectID As Integer, ByVal UserID As String, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("UserID", UserID)
            Me.ValidateMethod("DeleteProjectSpecificUser", parameters)
            Return MyBase.InvokeOperation(Of Boolean)("DeleteProjectSpecificUser", GetType(Boolean), parameters, True, callback, userState)
        End Function
        ''' <summary>
        ''' Same request as the callback overload, without a completion callback.
        ''' </summary>
        Public Function DeleteProjectSpecificUser(ByVal ProjectID As Integer, ByVal UserID As String) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("UserID", UserID)
            Me.ValidateMethod("DeleteProjectSpecificUser", parameters)
            Return CType(MyBase.InvokeOperation("DeleteProjectSpecificUser", GetType(Boolean), parameters, True, Nothing, Nothing), InvokeOperation(Of Boolean))
        End Function
        ''' <summary>
        ''' Only the expiry is sent; Nothing goes as null. Any loaded ProjectTemporaryUserData keeps
        ''' its old values until it is loaded again.
        ''' </summary>
        Public Function EditProjectSpecificUser(ByVal ProjectID As Integer, ByVal UserID As String, ByVal ExpireDate As System.Nullable(Of Date), ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("UserID", UserID)
            parameters.Add("ExpireDate", ExpireDate)
            Me.ValidateMethod("EditProjectSpecificUser", parameters)
            Return MyBase.InvokeOperation(Of Boolean)("EditProjectSpecificUser", GetType(Boolean), parameters, True, callback, userState)
        End Function
        ''' <summary>
        ''' Same request as the callback overload, without a completion callback.
        ''' </summary>
        Public Function EditProjectSpecificUser(ByVal ProjectID As Integer, ByVal UserID As String, ByVal ExpireDate As System.Nullable(Of Date)) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("ProjectID", ProjectID)
            parameters.Add("UserID", UserID)
            parameters.Add("ExpireDate", ExpireDate)
            Me.ValidateMethod("EditProjectSpecificUser", parameters)
            Return CType(MyBase.InvokeOperation("EditProjectSpecificUser", GetType(Boolean), parameters, True, Nothing, Nothing), InvokeOperation(Of Boolean))
        End Function
        ''' <summary>
        ''' Takes no ProjectID, unlike the other project-specific calls. Only Email, UserID and
        ''' Password travel to the server.
        ''' </summary>
        Public Function SendEmailToProjectSpecificUser(ByVal Email As String, ByVal UserID As String, ByVal [Password] As String, ByVal callback As System.Action(Of InvokeOperation(Of Boolean)), ByVal userState As Object) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("Email", Email)
            parameters.Add("UserID", UserID)
            parameters.Add("Password", [Password])
            Me.ValidateMethod("SendEmailToProjectSpecificUser", parameters)
            Return MyBase.InvokeOperation(Of Boolean)("SendEmailToProjectSpecificUser", GetType(Boolean), parameters, True, callback, userState)
        End Function
        ''' <summary>
        ''' Same request as the callback overload, without a completion callback.
        ''' </summary>
        Public Function SendEmailToProjectSpecificUser(ByVal Email As String, ByVal UserID As String, ByVal [Password] As String) As InvokeOperation(Of Boolean)
            Dim parameters As New Dictionary(Of String, Object)()
            parameters.Add("Email", Email)
            parameters.Add("UserID", UserID)
            parameters.Add("Password", [Password])
            Me.ValidateMethod("SendEmailToProjectSpecificUser", parameters)
            Return CType(MyBase.InvokeOperation("SendEmailToProjectSpecificUser", GetType(Boolean), parameters, True, Nothing, Nothing), InvokeOperation(Of Boolean))
        End Function

#End Region

        ''' <summary>
        ''' The base calls this to get the container that holds the context's entity sets. The
        ''' entity set properties above rely on it to register both entity types.
        ''' </summary>
        Protected Overrides Function CreateEntityContainer() As EntityContainer
            Return New QBProgramAccessContextEntityContainer()
        End Function

        '''<summary>
        '''The EntityContainer for the QBProgramAccessContext context.
        '''</summary>
        Friend NotInheritable Class QBProgramAccessContextEntityContainer
            Inherits EntityContainer

            Public Sub New()

                ' EntitySetOperations.None makes Add and Remove on this set throw, and leaves
                ' nothing for SubmitChanges to send. Changes to users go through the invoke
                ' operations.
                MyBase.CreateEntitySet(Of Global.Selranix.QuantityBrowser.Server.Model.NormalUserData)(EntitySetOperations.None)
                ' Registered the same way. GetEntitySet in ProjectTemporaryUserDatas finds its set
                ' only because this registration exists.
                MyBase.CreateEntitySet(Of Global.Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)(EntitySetOperations.None)
            End Sub

        End Class

#Region "- Client Service Contract -"

        ''' <summary>
        ''' The channel contract used by the web domain client. Each Begin/End pair with
        ''' AsyncPattern True forms one asynchronous service operation, and its End method returns
        ''' the unwrapped reply.
        ''' </summary>
        <ServiceContract()>
        Public Interface IQBProgramAccessServiceContract

            ''' <summary>
            ''' The FaultContract lets a server-side error come back as a DomainServiceFault. It
            ''' then shows up as the operation's error rather than as an unexpected channel failure.
            ''' </summary>
            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/AddProjectSpecificUserDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/AddProjectSpecificUser", ReplyAction:="http://tempuri.org/QBProgramAccessService/AddProjectSpecificUserResponse")>
            Function BeginAddProjectSpecificUser(ByVal ProjectID As Integer, ByVal Email As String, ByVal UserID As String, ByVal [Password] As String, ByVal ExpireDate As System.Nullable(Of Date), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' Returns the TCMBooleanResult that the context's AddProjectSpecificUser exposes as
            ''' Value.
            ''' </summary>
            Function EndAddProjectSpecificUser(ByVal result As System.IAsyncResult) As TCMBooleanResult

            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/DeleteNormalUserDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/DeleteNormalUser", ReplyAction:="http://tempuri.org/QBProgramAccessService/DeleteNormalUserResponse")>
            Function BeginDeleteNormalUser(ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' Its Boolean reply becomes Value on the InvokeOperation returned by DeleteNormalUser.
            ''' </summary>
            Function EndDeleteNormalUser(ByVal result As System.IAsyncResult) As Boolean

            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/DeleteProjectSpecificUserDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/DeleteProjectSpecificUser", ReplyAction:="http://tempuri.org/QBProgramAccessService/DeleteProjectSpecificUserResponse")>
            Function BeginDeleteProjectSpecificUser(ByVal ProjectID As Integer, ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' Completes the delete begun above. Its Boolean reply reaches callers through
            ''' DeleteProjectSpecificUser.
            ''' </summary>
            Function EndDeleteProjectSpecificUser(ByVal result As System.IAsyncResult) As Boolean

            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/EditProjectSpecificUserDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/EditProjectSpecificUser", ReplyAction:="http://tempuri.org/QBProgramAccessService/EditProjectSpecificUserResponse")>
            Function BeginEditProjectSpecificUser(ByVal ProjectID As Integer, ByVal UserID As String, ByVal ExpireDate As System.Nullable(Of Date), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' Completes the edit. Parameter names in the Begin method must match the keys
            ''' EditProjectSpecificUser puts in its dictionary.
            ''' </summary>
            Function EndEditProjectSpecificUser(ByVal result As System.IAsyncResult) As Boolean

            ''' <summary>
            ''' WebGet sends this query over HTTP GET, matching hasSideEffects False in
            ''' GetNormalUsersQuery.
            ''' </summary>
            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/GetNormalUsersDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/GetNormalUsers", ReplyAction:="http://tempuri.org/QBProgramAccessService/GetNormalUsersResponse"), System.ServiceModel.Web.WebGet()>
            Function BeginGetNormalUsers(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' QueryResult wraps the returned entities, which the context merges into
            ''' NormalUserDatas.
            ''' </summary>
            Function EndGetNormalUsers(ByVal result As System.IAsyncResult) As QueryResult(Of Global.Selranix.QuantityBrowser.Server.Model.NormalUserData)

            ''' <summary>
            ''' Also a GET query. ProjectID and UserID travel with the request, as
            ''' GetProjectSpecificUserInfoQuery builds them.
            ''' </summary>
            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/GetProjectSpecificUserInfoDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/GetProjectSpecificUserInfo", ReplyAction:="http://tempuri.org/QBProgramAccessService/GetProjectSpecificUserInfoResponse"), System.ServiceModel.Web.WebGet()>
            Function BeginGetProjectSpecificUserInfo(ByVal ProjectID As Integer, ByVal UserID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' Its entities are loaded into ProjectTemporaryUserDatas, the same set used by
            ''' GetProjectSpecificUsers.
            ''' </summary>
            Function EndGetProjectSpecificUserInfo(ByVal result As System.IAsyncResult) As QueryResult(Of Global.Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)

            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/GetProjectSpecificUsersDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/GetProjectSpecificUsers", ReplyAction:="http://tempuri.org/QBProgramAccessService/GetProjectSpecificUsersResponse"), System.ServiceModel.Web.WebGet()>
            Function BeginGetProjectSpecificUsers(ByVal ProjectID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' Returns the project's users; any operators the caller adds to the composable query
            ''' are already applied on the server.
            ''' </summary>
            Function EndGetProjectSpecificUsers(ByVal result As System.IAsyncResult) As QueryResult(Of Global.Selranix.QuantityBrowser.Server.Model.ProjectTemporaryUserData)

            <FaultContract(GetType(DomainServiceFault), Action:="http://tempuri.org/QBProgramAccessService/SendEmailToProjectSpecificUserDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices"), OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/QBProgramAccessService/SendEmailToProjectSpecificUser", ReplyAction:="http://tempuri.org/QBProgramAccessService/SendEmailToProjectSpecificUserResponse")>
            Function BeginSendEmailToProjectSpecificUser(ByVal Email As String, ByVal UserID As String, ByVal [Password] As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ''' <summary>
            ''' Completes the email call. Its Boolean reply becomes Value on the operation returned
            ''' by SendEmailToProjectSpecificUser.
            ''' </summary>
            Function EndSendEmailToProjectSpecificUser(ByVal result As System.IAsyncResult) As Boolean
        End Interface

#End Region

    End Class

End Namespace
