' Wraps the server's domain services for the client and tracks the login session and the selected
' project. It builds contexts for the main, budget, program-access and authentication services
' from addresses computed by QBAppDataWSAuthProperties. CreateSession sends the stored credentials
' to the authentication service. Its completion handler stores the session ID, role and
' temporary-user data, copies the ID into modBus, raises an event, then runs the caller's
' callback. CurrentProject and CurrentLetterLibraryID also copy their values into modBus, so other
' code reads the same selection.
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common.Bus
Imports System.ServiceModel
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model

Namespace Bus
Public Class QBAppDataWS
    Inherits SBAppDataWS(Of QBContext)

#Region "events"
    Public Event SessionStateChanged()
    Public Event CreateSessionFailed(ByVal voEx As System.Exception)
    Public Event CurrentProjectChanged()
#End Region

#Region "attributes"

    ''' <summary>
    ''' "-1" marks "no session"; IsSession compares with it, and SetSessionInvalid and
    ''' KillSessionCompleted restore it.
    ''' </summary>
    Private _SessionID As String = "-1"
    ''' <summary>
    ''' Stays None until a session is created. CanViewProjects excludes only TemporaryUser, so None
    ''' may view projects.
    ''' </summary>
    Private _UserRole As UserRoleEnum = UserRoleEnum.None
    ''' <summary>
    ''' Filled from the session result; 0 until then.
    ''' </summary>
    Private _TemporaryUserProjectID As Integer
    Private _HasOnlyAccessToUserManagement As Boolean = False
    Private _WSAuthProps As QBAppDataWSAuthProperties

    Private _CurrentProject As ProjectBasicData
    Private _CurrentLetterLibraryID As Integer?


#End Region

    Public Sub New(ByVal voAuthProps As QBAppDataWSAuthProperties)
        _WSAuthProps = voAuthProps
    End Sub

    Public ReadOnly Property SessionID() As String
        Get
            Return _SessionID
        End Get
    End Property

    Public Property CurrentProject() As ProjectBasicData
        Get
            Return _CurrentProject
        End Get
        Set(ByVal value As ProjectBasicData)
            ' A change is flagged when both sides are set with different ProjectIDs, or when
            ' exactly one side is Nothing. Assigning a project with the same ID, or Nothing over
            ' Nothing, raises no event but still replaces the reference and updates modBus.
            Dim vbHasChanged As Boolean
            If Not IsNothing(_CurrentProject) AndAlso Not IsNothing(value) AndAlso _CurrentProject.ProjectID <> value.ProjectID Then
                vbHasChanged = True
            ElseIf (IsNothing(_CurrentProject) And Not IsNothing(value)) OrElse (Not IsNothing(_CurrentProject) And IsNothing(value)) Then
                vbHasChanged = True
            End If

            _CurrentProject = value
            ' Clearing the project also clears the letter library ID through its property, so
            ' modBus is cleared too.
            If IsNothing(_CurrentProject) Then
                CurrentLetterLibraryID = Nothing
                modBus.CurrentProjectID = Nothing
            Else
                modBus.CurrentProjectID = _CurrentProject.ProjectID
            End If
            ' The event fires after modBus is updated, so handlers already see the new ID there.
            If vbHasChanged Then
                RaiseEvent CurrentProjectChanged()
            End If
        End Set
    End Property

    Public Property CurrentLetterLibraryID() As Integer?
        Get
            Return _CurrentLetterLibraryID
        End Get
        Set(ByVal value As Integer?)
            ' The value is copied to modBus so code reading modBus sees the same selection.
            _CurrentLetterLibraryID = value
            modBus.CurrentLetterLibraryID = value
        End Set
    End Property

    Public Function IsCurrentProjectSame(ByVal vProjectID As Integer) As Boolean
        Dim vbResult As Boolean = False
        ' Whether a project is selected is decided from modBus, not the local field. Example: with
        ' project 7 current, passing 7 returns True and 8 returns False; with none selected, the
        ' result is False.
        If modBus.CurrentProjectID.HasValue Then
            vbResult = CurrentProject.ProjectID = vProjectID
        Else
            vbResult = False
        End If
        Return vbResult

    End Function

#Region "session handling/creation"

    Public ReadOnly Property IsSession() As Boolean
        Get
            ' Any ID other than the exact marker string counts as a live session.
            Return Not String.Equals(_SessionID, "-1")
        End Get
    End Property

    Public Sub SetSessionInvalid(ByVal vRaiseStateChanged As Boolean)
        ' Only the local ID is reset; unlike KillSessionCompleted, modBus.CurrentSessionID keeps
        ' its value.
        _SessionID = "-1"
        If vRaiseStateChanged Then
            RaiseEvent SessionStateChanged()
        End If
    End Sub

    Public ReadOnly Property UserRole() As UserRoleEnum
        Get
            Return _UserRole
        End Get
    End Property

    Public ReadOnly Property CanViewProjects() As Boolean
        Get
            Return Me.UserRole <> UserRoleEnum.TemporaryUser
        End Get
    End Property

    Public ReadOnly Property TemporaryUserProjectID() As Integer
        Get
            Return _TemporaryUserProjectID
        End Get
    End Property

    Public ReadOnly Property HasOnlyAccessToUserManagement() As Boolean
        Get
            Return _HasOnlyAccessToUserManagement
        End Get
    End Property

#End Region

#Region "inherited"

    ''' <summary>
    ''' The given properties are not examined. It only builds a main-service context, which throws
    ''' if the address is not a valid absolute URI, and then returns an empty result.
    ''' </summary>
    Public Overrides Function CheckConnection(ByVal voWSProperties As SBAppDataWSAuthProperties) As SBFunctionErrorResult
        GetServiceReference()
        Return New SBFunctionErrorResult()
    End Function

    Public Overrides Function CreateConnection() As QBContext
        ' Each call builds a new context; nothing is cached.
        Return GetServiceReference()
    End Function

    Public Function CreateBudgetConnection() As BudgetContext
        Dim voContext As BudgetContext = Nothing
        Dim voUri As Uri = Nothing
        ' An invalid budget address returns Nothing instead of throwing as the other connection
        ' builders do.
        If Uri.TryCreate(_WSAuthProps.BudgetServiceAddress(), UriKind.Absolute, voUri) Then
            voContext = New BudgetContext(voUri)
            Dim voBinding As System.ServiceModel.Channels.Binding = Nothing
            ' Each binding timeout is raised to at least 60 minutes. Any failure, such as the
            ' client not being a WebDomainClient, is ignored, and the context keeps its default
            ' timeouts.
            Try
                voBinding = CType(voContext.DomainClient, WebDomainClient(Of BudgetContext.IBudgetServiceContract)).ChannelFactory.Endpoint.Binding
                voBinding.CloseTimeout = GetTimeout(voBinding.CloseTimeout)
                voBinding.OpenTimeout = GetTimeout(voBinding.OpenTimeout)
                voBinding.ReceiveTimeout = GetTimeout(voBinding.ReceiveTimeout)
                voBinding.SendTimeout = GetTimeout(voBinding.SendTimeout)
            Catch voEx As Exception
            End Try
        End If
        Return voContext
    End Function
    Private Function GetTimeout(ByVal currentTimeout As TimeSpan) As TimeSpan
        ' Example: a 1-minute timeout becomes 60 minutes, while a 90-minute timeout is kept.
        Return CType(IIf(currentTimeout < TimeSpan.FromMinutes(60), TimeSpan.FromMinutes(60), currentTimeout), TimeSpan)
    End Function


    Public Function CreateProgramAccessConnection() As QBProgramAccessContext
        ' Throws if the program-access address is not a valid absolute URI.
        Return New QBProgramAccessContext(New Uri(_WSAuthProps.ProgramAccessServiceAddress, UriKind.Absolute))
    End Function

#End Region

    Public Function GetServiceReference() As QBContext
        Return New QBContext(New Uri(_WSAuthProps.FullServerAddress, UriKind.Absolute))
    End Function

    Private Function GetAuthenticationServiceReference() As QBAuthentication
        Return New QBAuthentication(New Uri(_WSAuthProps.AuthenticationServiceAddress, UriKind.Absolute))
    End Function


#Region "create session"

    Public Sub CreateSession(ByVal vProgramCode As String, _
                     ByVal vAuthMode As AuthModeEnum, _
                     ByVal voCallback As Action(Of InvokeOperation(Of CreateSessionResult)))

        ' Credentials come from SourceProperties. The caller's callback travels as the operation's
        ' user state, so CreateSessionCompleted can run it after this object is updated.
        GetAuthenticationServiceReference().CreateSession( _
            SourceProperties.UserID, _
            SourceProperties.Password, _
            SourceProperties.CustomerCode, _
            vProgramCode, _
            1, _
            vAuthMode, _
            AddressOf CreateSessionCompleted, _
            voCallback)

    End Sub

    Public Function ReturnTemporaryUserLoginAddress() As String
        Return _WSAuthProps.ServerAddress + "/TCMBrowserEXT.aspx"
    End Function

    Public Function ReturnHelpFilePath(ByVal vLanguage As String) As String
        Return _WSAuthProps.ServerAddress + "/help/" + vLanguage + "/help.htm"
    End Function

    Private Sub CreateSessionCompleted(ByVal voRes As InvokeOperation(Of CreateSessionResult))
        ' On success the state is stored and SessionStateChanged fires before the callback runs.
        ' On error the error is marked handled so the domain client does not throw it, and
        ' CreateSessionFailed is raised instead.
        If Not voRes.HasError Then
            _SessionID = voRes.Value.SessionID
            modBus.CurrentSessionID = _SessionID
            _UserRole = voRes.Value.UserRole
            _TemporaryUserProjectID = voRes.Value.TemporaryUserProjectID
            _HasOnlyAccessToUserManagement = voRes.Value.HasOnlyAccessToUserManagement
            RaiseEvent SessionStateChanged()
        Else
            voRes.MarkErrorAsHandled()
            RaiseEvent CreateSessionFailed(voRes.Error)
        End If

        ' The callback runs in both the success and failure cases. It must be an Action of this
        ' operation type, or the cast throws.
        If Not IsNothing(voRes.UserState) Then
            CType(voRes.UserState, Action(Of InvokeOperation(Of CreateSessionResult))).Invoke(voRes)
        End If

    End Sub

    Private Sub KillSessionCompleted(ByVal voRes As InvokeOperation(Of Boolean))
        If voRes.HasError Then
            voRes.MarkErrorAsHandled()
        End If
        ' The session counts as ended even when the server call failed.
        _SessionID = "-1"
        modBus.CurrentSessionID = _SessionID
        RaiseEvent SessionStateChanged()
    End Sub


    Public Sub KillSession()
        ' Without a session no call is made and no event fires.
        If IsSession Then
            GetAuthenticationServiceReference().KillSession(SessionID, AddressOf KillSessionCompleted, Nothing)
        End If
    End Sub


#End Region


End Class

''' <summary>
''' Adds to the base auth properties a Windows-account flag that is saved under its own settings key
''' and decides which service URLs are built.
''' </summary>
Public Class QBAppDataWSAuthProperties
    Inherits SBAppDataWSAuthProperties

    Private _UseWindowsAccount As Boolean
    Public Sub ReadValuesFromSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String)
        MyBase.ReadValuesFromSettings(voSettingsProvider, vSection)
        ' Base values are read first, then the flag, with False passed as the default.
        UseWindowsAccount = voSettingsProvider.GetValue(Of Boolean)(vSection, "QBAuthProp_UseWindowsAccount", False)
    End Sub

    Public Sub WriteValuesToSettings(ByVal voSettingsProvider As ISBSettingProvider, ByVal vSection As String)
        MyBase.WriteValuesToSettings(voSettingsProvider, vSection)
        voSettingsProvider.SetValue(Of Boolean)(vSection, "QBAuthProp_UseWindowsAccount", UseWindowsAccount)
    End Sub

    Public Property UseWindowsAccount() As Boolean
        Get
            Return _UseWindowsAccount
        End Get
        Set(ByVal value As Boolean)
            _UseWindowsAccount = value
        End Set
    End Property

    Public Overrides ReadOnly Property DefaultServerAddress() As String
        Get
            ' The real server address must come from settings.
            Return "" ' has to be set in the setup!
        End Get
    End Property

    Private Function IsDevelopmentEnvironment() As Boolean
        ' Only a server address containing the local port 55555 counts as development; there the
        ' WIN path is never chosen.
        If ServerAddress.Contains("//localhost:55555") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function AuthenticationServiceAddress() As String
        ' With the flag set on a non-local server, the result is ServerAddress followed directly
        ' by "WIN/WS/" and the service file name. Otherwise it is ServerAddress plus "/WS/" and
        ' the same name.
        If UseWindowsAccount AndAlso Not IsDevelopmentEnvironment() Then
            Return ServerAddress() + "WIN/WS/Selranix-QuantityBrowser-Server-RIA-QBAuthentication.svc"
        Else
            Return ServerAddress() + "/WS/Selranix-QuantityBrowser-Server-RIA-QBAuthentication.svc"
        End If
    End Function

    Public Overrides Function FullServerAddress() As String
        ' Same address rule, for the main service used by CreateConnection and CheckConnection.
        If UseWindowsAccount AndAlso Not IsDevelopmentEnvironment() Then
            Return ServerAddress() + "WIN/WS/Selranix-QuantityBrowser-Server-RIA-QBService.svc"
        Else
            Return ServerAddress() + "/WS/Selranix-QuantityBrowser-Server-RIA-QBService.svc"
        End If
    End Function

    Public Function ProgramAccessServiceAddress() As String
        ' Same address rule, for the program-access service.
        If UseWindowsAccount AndAlso Not IsDevelopmentEnvironment() Then
            Return ServerAddress() + "WIN/WS/Selranix-QuantityBrowser-Server-RIA-QBProgramAccessService.svc"
        Else
            Return ServerAddress() + "/WS/Selranix-QuantityBrowser-Server-RIA-QBProgramAccessService.svc"
        End If
    End Function
    Public Function BudgetServiceAddress() As String
        ' Same address rule, for the budget service; CreateBudgetConnection tolerates an invalid
        ' result.
        If UseWindowsAccount AndAlso Not IsDevelopmentEnvironment() Then
            Return ServerAddress() + "WIN/WS/Selranix-QuantityBrowser-Server-RIA-BudgetService.svc"
        Else
            Return ServerAddress() + "/WS/Selranix-QuantityBrowser-Server-RIA-BudgetService.svc"
        End If
    End Function

End Class




End Namespace
