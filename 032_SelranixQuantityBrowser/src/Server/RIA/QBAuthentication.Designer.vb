Option Strict On
Option Explicit On


#Region "Client Context"

Namespace Server.RIA

    ''' <summary>
    ''' Context used to access operations exposed by QBAuthentication.
    ''' </summary>
    Public NotInheritable Class QBAuthentication
        Inherits Global.System.ServiceModel.DomainServices.Client.DomainContext
    
        ''' <summary>
        ''' Initializes a new instance of the <see cref="QBAuthentication"/> class.
        ''' </summary>
        Public Sub New()
            Me.New(New Global.System.ServiceModel.DomainServices.Client.WebDomainClient(Of IQBAuthenticationContract)(New Global.System.Uri("Selranix-QuantityBrowser-Server-RIA-QBAuthentication.svc", Global.System.UriKind.Relative)))
        End Sub
    
        ''' <summary>
        ''' Initializes a new instance of the <see cref="QBAuthentication"/> class.
        ''' </summary>
        ''' <param name="serviceUri">The URI of the service to send future requests to.</param>
        ''' <exception cref="Global.System.ArgumentNullException">The 'serviceUri' parameter is null.</exception>
        ''' <exception cref="Global.System.ArgumentException">The 'serviceUri' value is not an absolute URI.</exception>
        Public Sub New(ByVal serviceUri As Global.System.Uri)
            Me.New(New Global.System.ServiceModel.DomainServices.Client.WebDomainClient(Of IQBAuthenticationContract)(serviceUri))
        End Sub
    
        ''' <summary>
        ''' Initializes a new instance of the <see cref="QBAuthentication"/> class.
        ''' </summary>
        ''' <param name="domainClient">The <see cref="Global.System.ServiceModel.DomainServices.Client.DomainClient"/> instance to use when communicating with the server.</param>
        ''' <exception cref="Global.System.ArgumentNullException">The 'domainClient' parameter is null.</exception>
        Public Sub New(ByVal domainClient As Global.System.ServiceModel.DomainServices.Client.DomainClient)
            MyBase.New(domainClient)
        End Sub
    
        ''' <summary>
        ''' Invokes the CreateSession domain operation.
        ''' </summary>
        Public Function CreateSession(ByVal UserID As String, ByVal Pass As String, ByVal CustomerCode As String, ByVal ProgramCode As String, ByVal WSVersion As Integer, ByVal AuthMode As AuthModeEnum, ByVal callback As Global.System.Action(Of Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of CreateSessionResult)), ByVal userState As Object) As Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of CreateSessionResult)
            Dim parameters As Global.System.Collections.Generic.Dictionary(Of String, Object) = New Global.System.Collections.Generic.Dictionary(Of String, Object)()
            parameters.Add("UserID", UserID)
            parameters.Add("Pass", Pass)
            parameters.Add("CustomerCode", CustomerCode)
            parameters.Add("ProgramCode", ProgramCode)
            parameters.Add("WSVersion", WSVersion)
            parameters.Add("AuthMode", AuthMode)
            Me.ValidateMethod("CreateSession", parameters)
            Return MyBase.InvokeOperation(Of CreateSessionResult)("CreateSession", GetType(CreateSessionResult), parameters, true, callback, userState)
        End Function
    
        ''' <summary>
        ''' Invokes the CreateSession domain operation.
        ''' </summary>
        Public Function CreateSession(ByVal UserID As String, ByVal Pass As String, ByVal CustomerCode As String, ByVal ProgramCode As String, ByVal WSVersion As Integer, ByVal AuthMode As AuthModeEnum) As Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of CreateSessionResult)
            Dim parameters As Global.System.Collections.Generic.Dictionary(Of String, Object) = New Global.System.Collections.Generic.Dictionary(Of String, Object)()
            parameters.Add("UserID", UserID)
            parameters.Add("Pass", Pass)
            parameters.Add("CustomerCode", CustomerCode)
            parameters.Add("ProgramCode", ProgramCode)
            parameters.Add("WSVersion", WSVersion)
            parameters.Add("AuthMode", AuthMode)
            Me.ValidateMethod("CreateSession", parameters)
            Return CType(MyBase.InvokeOperation("CreateSession", GetType(CreateSessionResult), parameters, true, Nothing, Nothing),Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of CreateSessionResult))
        End Function
    
        ''' <summary>
        ''' Invokes the KillSession domain operation.
        ''' </summary>
        Public Function KillSession(ByVal vSessionID As String, ByVal callback As Global.System.Action(Of Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)), ByVal userState As Object) As Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)
            Dim parameters As Global.System.Collections.Generic.Dictionary(Of String, Object) = New Global.System.Collections.Generic.Dictionary(Of String, Object)()
            parameters.Add("vSessionID", vSessionID)
            Me.ValidateMethod("KillSession", parameters)
            Return MyBase.InvokeOperation(Of Boolean)("KillSession", GetType(Boolean), parameters, true, callback, userState)
        End Function
    
        ''' <summary>
        ''' Invokes the KillSession domain operation.
        ''' </summary>
        Public Function KillSession(ByVal vSessionID As String) As Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean)
            Dim parameters As Global.System.Collections.Generic.Dictionary(Of String, Object) = New Global.System.Collections.Generic.Dictionary(Of String, Object)()
            parameters.Add("vSessionID", vSessionID)
            Me.ValidateMethod("KillSession", parameters)
            Return CType(MyBase.InvokeOperation("KillSession", GetType(Boolean), parameters, true, Nothing, Nothing),Global.System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean))
        End Function
    
        ''' <summary>
        ''' Creates a new <see cref="Global.System.ServiceModel.DomainServices.Client.EntityContainer"/> for this context.
        ''' </summary>
        Protected Overrides Function CreateEntityContainer() As Global.System.ServiceModel.DomainServices.Client.EntityContainer
            Return New QBAuthenticationEntityContainer()
        End Function
    
        #Region "Nested Types"
    
        ''' <summary>
        ''' Contract abstraction for QBAuthentication
        ''' </summary>
        <Global.System.ServiceModel.ServiceContractAttribute()>  _
        Public Interface IQBAuthenticationContract
    
            ''' <summary>
            ''' Contract method for CreateSession
            ''' </summary>
            <Global.System.ServiceModel.FaultContractAttribute(GetType(Global.System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBAuthentication/CreateSessionDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")>  _
            <Global.System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/QBAuthentication/CreateSession", ReplyAction:="http://tempuri.org/QBAuthentication/CreateSessionResponse")>  _
            Function BeginCreateSession(ByVal UserID As String, ByVal Pass As String, ByVal CustomerCode As String, ByVal ProgramCode As String, ByVal WSVersion As Integer, ByVal AuthMode As AuthModeEnum, ByVal callback As Global.System.AsyncCallback, ByVal asyncState As Object) As Global.System.IAsyncResult
    
            ''' <summary>
            ''' Contract method for CreateSession
            ''' </summary>
            Function EndCreateSession(ByVal result As Global.System.IAsyncResult) As CreateSessionResult
    
            ''' <summary>
            ''' Contract method for KillSession
            ''' </summary>
            <Global.System.ServiceModel.FaultContractAttribute(GetType(Global.System.ServiceModel.DomainServices.Client.DomainServiceFault), Action:="http://tempuri.org/QBAuthentication/KillSessionDomainServiceFault", Name:="DomainServiceFault", [Namespace]:="DomainServices")>  _
            <Global.System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/QBAuthentication/KillSession", ReplyAction:="http://tempuri.org/QBAuthentication/KillSessionResponse")>  _
            Function BeginKillSession(ByVal vSessionID As String, ByVal callback As Global.System.AsyncCallback, ByVal asyncState As Object) As Global.System.IAsyncResult
    
            ''' <summary>
            ''' Contract method for KillSession
            ''' </summary>
            Function EndKillSession(ByVal result As Global.System.IAsyncResult) As Boolean
        End Interface
    
        ''' <summary>
        ''' Methods and properties for working with the entities exposed as part of this context.
        ''' </summary>
        Friend NotInheritable Class QBAuthenticationEntityContainer
            Inherits Global.System.ServiceModel.DomainServices.Client.EntityContainer
    
            ''' <summary>
            ''' Initializes a new instance of the <see cref="QBAuthenticationEntityContainer"/> class.
            ''' </summary>
            Public Sub New()
            End Sub
        End Class
    
        #End Region
    End Class
End Namespace

#End Region
