' Exposes a SOAP web service for opening and closing sessions, reporting the assembly version and
' returning project lists. createSession picks Windows or supplied credentials, asks the shared
' puoSessions object for a session ID and keeps that ID in the ASP.NET session under "SESSIONID".
' The three project-list methods follow one path: SetHeader yields a session key,
' CheckExecutingConditions gates the call, an optional project ID from the SOAP header is
' permission-checked, clsBProject.GetProjectList runs the query and proBXML turns the result into
' a response. Every method records failures in an SBWebErr and, in its Finally block, passes any
' nonzero error number to clsBSoapException.ThrowException as a SOAP fault.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports EVLALIA.TCMXMLResponse
Imports EVLALIA.TCMXMLRequestHeader
Imports System.Xml
Imports System.Web
Imports talnotec.Common.Bus

Namespace QuariRex
<WebService(Namespace:="http://schemas.vendor.example/Schemas/drarovoXML_1.0")>
Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Shared by all project-list methods of this service instance to convert the DataTable
    ''' returned by GetProjectList into the matching typed response.
    ''' </summary>
    Private proBXML As New clsBXML

#Region " Web Services Designer Generated Code "

    ''' <summary>
    ''' Runs InitializeComponent so the designer container exists before Dispose may release it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()


    End Sub


    'Required by the Web Services Designer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Releases the designer container only on an explicit dispose; the base class is disposed in
    ''' both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' Gives callers already authenticated by the host a session without sending credentials; the
    ''' actual work is delegated to createSession with an empty name and password.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethodAttribute()>
    Function createSessionWithCredentials() As EVLALIA.TCMXMLResponse.CreateSessionResponse
        Dim proResponse As New CreateSessionResponse
        Dim oWriteLog As New clsBWriteLog
        Dim oVirhe, aoErr As Object
        Dim ErrH As New SBWebErr

        ' Logs the caller name before the authentication check, so rejected calls also leave a
        ' trace.
        oWriteLog.WriteLog(String.Format("createSessionWithCredentials {0}",
                                         My.User.Name), "", "", "")

        ' When the request is authenticated and NeverAuthenticated is blank, createSession ignores
        ' the empty name and password and uses the Windows logon identity; when that setting has a
        ' value, the empty strings are what reach puoSessions.CreateSession.
        If Context.Request.IsAuthenticated Then
            oWriteLog.WriteLog("createSessionWithCredentials", "Context.Request.IsAuthenticated", "", "")
            proResponse = createSession("", "")
        Else
            oWriteLog.WriteLog("CreateSession_Result:", "Authentication failed", "", "")
            ' Uses the same Client.Authentication code and texts as a wrong password in
            ' createSession, so clients see one kind of authentication fault.
            oVirhe = New XmlQualifiedName("Client.Authentication")
            ErrH.AsetaVirhe(MY_DETAILERR_AUTHENTICATION_USER, "Invalid username or password", oVirhe, "Authentication failed", False)
            ' This method has no Try block, so the fault is raised directly here rather than from
            ' a Finally block.
            clsBSoapException.ThrowException(ErrH.HeaderException,
                                             ErrH.SoapFaultString,
                                             ErrH.SoapFaultCode,
                                             Context.Request.Url.AbsoluteUri,
                                             Me.GetType.Assembly.GetName.Version.Major,
                                             Me.GetType.Assembly.GetName.Version.Minor,
                                             Me.GetType.Assembly.GetName.Version.Build,
                                             ErrH.VirheNro, ErrH.Virheteksti)
        End If
        Return proResponse
    End Function

    ''' <summary>
    ''' Creates a back-end session and returns its ID; failures are turned into SOAP faults in the
    ''' Finally block rather than returned in the response.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethodAttribute()>
    Function createSession(ByVal UserName As String, ByVal Password As String) As EVLALIA.TCMXMLResponse.CreateSessionResponse
        Dim proResponse As New CreateSessionResponse
        Dim psAbsolutePath, AuthName, AuthPW As String
        Dim oWriteLog As New clsBWriteLog
        Dim oVirhe, aoErr As Object
        Dim ErrH As New SBWebErr

        Try
            oWriteLog.WriteLog("CreateSession", "Start", "", "")
            ' The request path becomes the key handed to CreateSession, so every endpoint path can
            ' map to its own settings; see FormatAbsolutePathToIniCaption for the exact form.
            psAbsolutePath = FormatAbsolutePathToIniCaption(Context.Request.Url.AbsolutePath)
            oWriteLog.WriteLog("CreateSession", "AbsolutePath", psAbsolutePath, "")

            'Tarkistaa tarvitaanko Windows autentikointia vaiko ei (web.config)
            Dim psTarkistaWinAuth As String = System.Configuration.ConfigurationManager.AppSettings.Get("NeverAuthenticated")

            ' Windows authentication is used only when both hold: the request is authenticated and
            ' NeverAuthenticated is missing or blank. Len of a missing value is 0, so an absent
            ' key counts as blank. Any non-blank value forces the UserName and Password arguments
            ' instead.
            Dim puoWinAuth As Boolean
            If Context.Request.IsAuthenticated And
               Len(Trim(psTarkistaWinAuth)) = 0 Then
                puoWinAuth = True
                ' In the Windows case the caller's UserName and Password arguments are ignored
                ' completely.
                AuthName = Context.Request.LogonUserIdentity.Name
                AuthPW = ""
            Else
                puoWinAuth = False
                AuthName = UserName
                AuthPW = Password
            End If

            ' An empty session ID is the failure signal; the reason is then read from
            ' puoSessions.SBErr.
            proResponse.SessionID = puoSessions.CreateSession(AuthName, AuthPW, psAbsolutePath, oWriteLog, puoWinAuth)
            If proResponse.SessionID <> "" Then
                ' Stored so the ASP.NET session carries the back-end ID; killSession blanks it
                ' again.
                Session("SESSIONID") = proResponse.SessionID
            Else
                ' One specific back-end error number is reported as an authentication fault; any
                ' other number becomes a generic server error with the back-end text kept only in
                ' the log.
                Select Case puoSessions.SBErr.VirheNro
                    Case -2147217843
                        oWriteLog.WriteLog("CreateSession_Result:", "Authentication failed", "", "")
                        oVirhe = New XmlQualifiedName("Client.Authentication")
                        ErrH.AsetaVirhe(MY_DETAILERR_AUTHENTICATION_USER, "Invalid username or password", oVirhe, "Authentication failed", False)
                    Case Else
                        oWriteLog.WriteLog("CreateSession_Result:", "Server error", puoSessions.SBErr.VirheNro & ", " & puoSessions.SBErr.Virheteksti, "")
                        oVirhe = New XmlQualifiedName("Client.Unexpected")
                        ErrH.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", oVirhe, "An unexpected exception occured on the server", False)
                End Select
            End If

        Catch ex As Exception
            ' The full base-exception text goes only to the log, while the client gets ex.Message
            ' in the fault.
            oWriteLog.WriteLog("CreateSession exception", ex.GetBaseException.ToString, "", "")
            oVirhe = New XmlQualifiedName("Client.Unexpected")
            ErrH.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oVirhe, "An unexpected exception occured on the server", False)
        Finally
            ' Both the failed-session branch and the Catch block only record an error, so this
            ' check is the single place where the fault is raised; a successful call leaves
            ' VirheNro at 0 and skips it.
            If ErrH.VirheNro <> 0 Then
                oWriteLog.WriteLog("CreateSession virhe", ErrH.VirheNro.ToString, ErrH.Virheteksti, "")
                clsBSoapException.ThrowException(ErrH.HeaderException,
                                                 ErrH.SoapFaultString,
                                                 ErrH.SoapFaultCode,
                                                 Context.Request.Url.AbsoluteUri,
                                                 Me.GetType.Assembly.GetName.Version.Major,
                                                 Me.GetType.Assembly.GetName.Version.Minor,
                                                 Me.GetType.Assembly.GetName.Version.Build,
                                                ErrH.VirheNro, ErrH.Virheteksti)
            End If
            oWriteLog = Nothing
            ErrH = Nothing

        End Try
        Return proResponse
    End Function
    
    ''' <summary>
    ''' Builds the settings key from the request path; comparisons use UCase, so the service name
    ''' matches in any letter case.
    ''' </summary>
    Private Function FormatAbsolutePathToIniCaption(ByVal vAbsolutePath As String) As String
        Dim PuoAbsoluteLen As Integer

        ' The path is cut just after "QuantityService.asmx" when that name appears but is not at
        ' the end. The leading slash is then dropped and the remaining slashes become underscores.
        ' For example, "/app/QuantityService.asmx/createSession" becomes
        ' "app_QuantityService.asmx". A path without that name keeps its full length, so
        ' "/app/drarovoXML.asmx" gives "app_drarovoXML.asmx".
        If UCase(Right(vAbsolutePath, Len("QuantityService.asmx"))) <> UCase("QuantityService.asmx") Then
            ' InStr is 1-based and finds the first occurrence, so subtracting 1 gives the length
            ' of the text before the name; a path with no match gives -1 and one starting with the
            ' name gives 0, and both keep the path whole.
            PuoAbsoluteLen = InStr(UCase(vAbsolutePath), UCase("QuantityService.asmx")) - 1
            If PuoAbsoluteLen > 0 Then
                ' Keeps the prefix plus the service name itself, dropping any method segment after
                ' it, e.g. "/x/QuantityService.asmx/getVersion" is cut to
                ' "/x/QuantityService.asmx".
                FormatAbsolutePathToIniCaption = Left(vAbsolutePath, PuoAbsoluteLen + Len("QuantityService.asmx"))
            Else
                FormatAbsolutePathToIniCaption = vAbsolutePath
            End If
        Else
            FormatAbsolutePathToIniCaption = vAbsolutePath
        End If

        ' Drops exactly one leading character whatever it is; this relies on the path starting
        ' with a slash, as Url.AbsolutePath does.
        FormatAbsolutePathToIniCaption = Right(FormatAbsolutePathToIniCaption, Len(FormatAbsolutePathToIniCaption) - 1)
        FormatAbsolutePathToIniCaption = SBWebYle.ChangeChars(FormatAbsolutePathToIniCaption, "/", "_", True)
    End Function

    ''' <summary>
    ''' Ends the back-end session named by the SessionID argument, not by the value stored in
    ''' "SESSIONID".
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethodAttribute()>
    Sub killSession(ByVal SessionID As String)
        Dim oWriteLog As New clsBWriteLog
        Dim oVirhe, aoErr As Object
        Dim ErrH As New SBWebErr

        Try
            ' With no puoSessions object the call is only logged and returns without a fault.
            If IsNothing(puoSessions) Then
                oWriteLog.WriteLog("KillSession_Result:", "puoSessions-objektia ei ole", SessionID.ToString(), "")
            Else
                If puoSessions.KillSession(SessionID, oWriteLog) Then
                    ' On success the stored ID is blanked and the session item whose key equals
                    ' the ASP.NET session ID is removed.
                    Session("SESSIONID") = ""
                    Session.Remove(Session.SessionID)
                Else
                    'Virheenkäsittely
                    oWriteLog.WriteLog("KillSession_Result:", "Error in killing session: " & SessionID.ToString(), puoSessions.SBErr.VirheNro, puoSessions.SBErr.Virheteksti)
                    oVirhe = New XmlQualifiedName("Client.Context")
                    ' The back-end error number is passed as code, fault string and fault text
                    ' alike, with the Client.Context fault code.
                    ErrH.AsetaVirhe(puoSessions.SBErr.VirheNro, puoSessions.SBErr.VirheNro, oVirhe,
                                    puoSessions.SBErr.VirheNro, False)
                End If
            End If
        Catch ex As Exception
            oWriteLog.WriteLog("KillSession exception", ex.GetBaseException.ToString, "", "")
            oVirhe = New XmlQualifiedName("Client.Unexpected")
            ErrH.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oVirhe, "An unexpected exception occured on the server", False)
        Finally
            ' The log object is dropped before the fault check, so unlike createSession the fault
            ' itself is not logged here.
            oWriteLog = Nothing
            If ErrH.VirheNro <> 0 Then
                clsBSoapException.ThrowException(ErrH.HeaderException,
                                                 ErrH.SoapFaultString,
                                                 ErrH.SoapFaultCode,
                                                 Context.Request.Url.AbsoluteUri,
                                                 Me.GetType.Assembly.GetName.Version.Major,
                                                 Me.GetType.Assembly.GetName.Version.Minor,
                                                 Me.GetType.Assembly.GetName.Version.Build,
                                                 ErrH.VirheNro, ErrH.Virheteksti)
            End If
            ErrH = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Needs no session or header; it reports the service assembly version, with Patch taken from
    ''' the Build component, the same numbers every fault carries.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethodAttribute()>
    Function getVersion() As EVLALIA.TCMXMLResponse.VersionResponse
        Dim proResponse As New VersionResponse
        Dim oWriteLog As New clsBWriteLog
        oWriteLog.WriteLog("getVersion", "", "", "")
        proResponse.Major = Me.GetType.Assembly.GetName.Version.Major
        proResponse.Minor = Me.GetType.Assembly.GetName.Version.Minor
        proResponse.Patch = Me.GetType.Assembly.GetName.Version.Build
        Return proResponse
    End Function

    ''' <summary>
    ''' Returns the visible project list; the optional incoming SOAP header can narrow it to one
    ''' project the caller may view.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethodAttribute()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getProjectList(ByVal WithDetails As Boolean, ByVal ElementFilter As Integer) As EVLALIA.TCMXMLResponse.ProjectListResponse

        Dim proResponse As New ProjectListResponse
        Dim oWriteLog As New clsBWriteLog
        Dim ErrH As New SBWebErr

        Dim IncludeCompanyClass As Boolean
        Dim paProjectFilter As String
        Dim oDBPort As SBWebDBPort
        Dim puoBProject As clsBProject

        Dim proRetVal As Boolean
        Dim psSession As String

        Try
            proRetVal = True
            oWriteLog.WriteLog("getProjectList", "", "", "")
            ' SetHeader yields the session key used below to look up the caller's session;
            ' CheckExecutingConditions must pass before any database work starts.
            psSession = SetHeader(ErrH, False, Context.Request.Url.AbsoluteUri, oWriteLog)
            If CheckExecutingConditions(ErrH, psSession, oWriteLog, 0, 0) Then
                ' Each call opens its own database port from the connection string kept in the
                ' caller's session settings.
                oDBPort = New SBWebDBPort(puoSessions.pucSessions(psSession).puoDBSettings.ConnectionString)
                puoBProject = New clsBProject(oDBPort)
                ' Any positive ElementFilter adds company class data; 0 or a negative value leaves
                ' it out.
                If ElementFilter > 0 Then
                    IncludeCompanyClass = True
                Else
                    IncludeCompanyClass = False
                End If


                paProjectFilter = ""
                ' The header and its Project are both optional; without them the default filter is
                ' used.
                If Not IsNothing(drarovoXMLHeaderRequest) Then
                    If Not IsNothing(drarovoXMLHeaderRequest.Project) Then
                        Dim vProjectNro As Integer = SBWebYle.YLEFormatN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        Dim enuProjectPermission As clsBProject.pnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW

                        ' The project ID is trusted only after a view-permission check; a missing
                        ' or forbidden project yields a Client.Context fault and proRetVal False
                        ' stops the query.
                        If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(psSession), vProjectNro, enuProjectPermission, True) Then
                            ' The ID is inserted into SQL text only after integer formatting by
                            ' YLEFormatSQLN.
                            paProjectFilter = "Projekti.ID = " & SBWebYle.YLEFormatSQLN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, Nothing, False)
                        Else
                            oWriteLog.WriteLog("getProjectList", "Ei katseluoikeuksia projektille tai projektia ei ole olemassa", "", "")
                            Dim oVirhe As Object = New XmlQualifiedName("Client.Context")
                            ErrH.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", oVirhe, "The request context is invalid", False)
                            proRetVal = False
                        End If
                    End If
                End If

                If proRetVal = True Then
                    ' No project filter means the query falls back to the TarjousLaskenta
                    ' condition; when a project is given, only that project's ID filters the list.
                    If Len(Trim(paProjectFilter)) = 0 Then
                        paProjectFilter = "(Projekti.TarjousLaskenta = -1)" 'Tarjouslaskentaprojektit.
                    End If

                    Dim dtProjectList As DataTable
                    ' Compared with getProjectList2, this passes True where that method passes
                    ' ActiveProjectsOnly, and False for the user, cost-estimate and time-tracking
                    ' class flags.
                    Dim fr = clsBProject.GetProjectList(puoSessions.pucSessions(psSession), IncludeCompanyClass,
                                                        WithDetails, paProjectFilter, True, False,
                                                        False, False, False, False, False)
                    If Not fr.HasError Then
                        dtProjectList = fr.ReturnValue
                        proResponse = proBXML.FillProjectListResponse(dtProjectList, WithDetails, ElementFilter)
                        ' The table is disposed only after FillProjectListResponse has built the
                        ' response from it.
                        If SBWebYle.YLEIsObjValid(dtProjectList) Then
                            dtProjectList.Dispose()
                        End If
                    Else
                        oWriteLog.WriteLog("GetProjectList_Virhe projektilistan haussa: " &
                                           puoBProject.SBErr.VirheNro & " " & puoBProject.SBErr.Virheteksti, "", "", "")
                        ' The error from the function result itself is what the fault reports.
                        ErrH.AsetaVirhe(fr.SBErr)
                    End If
                End If

                ' The database port is dropped only when the execution check passed, because only
                ' then was it created.
                oDBPort = Nothing
            End If


        Catch ex As Exception
            oWriteLog.WriteLog("getProjectList exception", ex.GetBaseException.ToString, "", "")
            Dim oVirhe As Object = New XmlQualifiedName("Client.Unexpected")
            ErrH.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oVirhe, "An unexpected exception occured on the server", False)
        Finally
            puoBProject = Nothing
            oWriteLog = Nothing
            ' Any error recorded above, from permission, query or exception, is raised here as a
            ' SOAP fault after cleanup.
            If ErrH.VirheNro <> 0 Then
                clsBSoapException.ThrowException(ErrH.HeaderException, ErrH.SoapFaultString, ErrH.SoapFaultCode,
                                                 Context.Request.Url.AbsoluteUri,
                                                 Me.GetType.Assembly.GetName.Version.Major,
                                                 Me.GetType.Assembly.GetName.Version.Minor,
                                                 Me.GetType.Assembly.GetName.Version.Build, ErrH.VirheNro, ErrH.Virheteksti)

            End If
            ErrH = Nothing

        End Try

        Return proResponse
    End Function

    ''' <summary>
    ''' Same flow as getProjectList, plus user, cost-estimate and time-tracking class data and a
    ''' caller-chosen ActiveProjectsOnly.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethodAttribute()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getProjectList2(ByVal WithDetails As Boolean,
                                    ByVal ElementFilter As Integer,
                                    ByVal ActiveProjectsOnly As Boolean) As EVLALIA.TCMXMLResponse.ProjectList2Response

        Dim proResponse As New ProjectList2Response
        Dim oWriteLog As New clsBWriteLog
        Dim ErrH As New SBWebErr

        Dim IncludeCompanyClass, IncludeUserClass, IncludeCostEstClass, IncludeTimeTrackClass As Boolean
        Dim paProjectFilter As String
        Dim oDBPort As SBWebDBPort
        Dim puoBProject As clsBProject

        Dim proRetVal As Boolean
        Dim psSession As String

        Try
            proRetVal = True
            psSession = SetHeader(ErrH, False, Context.Request.Url.AbsoluteUri, oWriteLog)
            If CheckExecutingConditions(ErrH, psSession, oWriteLog, 0, 0) Then
                oDBPort = New SBWebDBPort(puoSessions.pucSessions(psSession).puoDBSettings.ConnectionString)
                puoBProject = New clsBProject(oDBPort)
                ' All four class flags follow the same test, so they are always on or off
                ' together: ElementFilter 3 turns all of them on, and 0 or -1 turns all of them
                ' off.
                If ElementFilter > 0 Then
                    IncludeCompanyClass = True
                Else
                    IncludeCompanyClass = False
                End If
                If ElementFilter > 0 Then
                    IncludeUserClass = True
                Else
                    IncludeUserClass = False
                End If
                If ElementFilter > 0 Then
                    IncludeCostEstClass = True
                Else
                    IncludeCostEstClass = False
                End If
                If ElementFilter > 0 Then
                    IncludeTimeTrackClass = True
                Else
                    IncludeTimeTrackClass = False
                End If


                paProjectFilter = ""
                ' Project narrowing and permission handling match getProjectList exactly,
                ' including the fault raised for a project the caller may not view.
                If Not IsNothing(drarovoXMLHeaderRequest) Then
                    If Not IsNothing(drarovoXMLHeaderRequest.Project) Then
                        Dim vProjectNro As Integer = SBWebYle.YLEFormatN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        Dim enuProjectPermission As clsBProject.pnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW

                        If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(psSession), vProjectNro, enuProjectPermission, True) Then
                            paProjectFilter = "Projekti.ID = " & SBWebYle.YLEFormatSQLN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, Nothing, False)
                        Else
                            oWriteLog.WriteLog("getProjectList2", "Ei katseluoikeuksia projektille tai projektia ei ole olemassa", "", "")
                            Dim oVirhe As Object = New XmlQualifiedName("Client.Context")
                            ErrH.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", oVirhe, "The request context is invalid", False)
                            proRetVal = False
                        End If
                    End If
                End If

                If proRetVal = True Then
                    If Len(Trim(paProjectFilter)) = 0 Then
                        paProjectFilter = "(Projekti.TarjousLaskenta = -1)" 'Tarjouslaskentaprojektit.
                    End If

                    Dim dtProjectList As DataTable
                    ' ActiveProjectsOnly is passed through here, and the sixth argument is True
                    ' where getProjectList passes False.
                    Dim fr = clsBProject.GetProjectList(puoSessions.pucSessions(psSession), IncludeCompanyClass,
                                                        WithDetails, paProjectFilter, ActiveProjectsOnly, True,
                                                        IncludeUserClass,
                                                        IncludeCostEstClass,
                                                        IncludeTimeTrackClass,
                                                        False, False)
                    If Not fr.HasError Then
                        dtProjectList = fr.ReturnValue
                        proResponse = proBXML.FillProjectList2Response(dtProjectList, WithDetails, ElementFilter)
                        ' The table is disposed only after FillProjectList2Response has read it.
                        If SBWebYle.YLEIsObjValid(dtProjectList) Then
                            dtProjectList.Dispose()
                        End If
                    Else
                        oWriteLog.WriteLog("GetProjectList2_Virhe projektilistan haussa: " &
                                           puoBProject.SBErr.VirheNro & " " & puoBProject.SBErr.Virheteksti, "", "", "")
                        ErrH.AsetaVirhe(fr.SBErr)

                    End If
                End If

                oDBPort = Nothing
            End If


        Catch ex As Exception
            oWriteLog.WriteLog("getProjectList2 exception", ex.GetBaseException.ToString, "", "")
            Dim oVirhe As Object = New XmlQualifiedName("Client.Unexpected")
            ErrH.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oVirhe, "An unexpected exception occured on the server", False)
        Finally
            puoBProject = Nothing
            oWriteLog = Nothing
            ' Same fault path as getProjectList: nothing reaches the client as a fault unless an
            ' error number was recorded.
            If ErrH.VirheNro <> 0 Then
                clsBSoapException.ThrowException(ErrH.HeaderException, ErrH.SoapFaultString, ErrH.SoapFaultCode,
                                                 Context.Request.Url.AbsoluteUri,
                                                 Me.GetType.Assembly.GetName.Version.Major,
                                                 Me.GetType.Assembly.GetName.Version.Minor,
                                                 Me.GetType.Assembly.GetName.Version.Build, ErrH.VirheNro, ErrH.Virheteksti)

            End If
            ErrH = Nothing
        End Try

        Return proResponse
    End Function

    ''' <summary>
    ''' Variant of the project list that adds a status filter and requests every optional class; the
    ''' response is built by FillProjectList3Response.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethodAttribute()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getProjectList3(ByVal WithDetails As Boolean,
                                    ByVal ActiveProjectsOnly As Boolean,
                                    ByVal Status As StatusFilterEnum) As EVLALIA.TCMXMLResponse.ProjectList3Response
        Dim ErrH As New SBWebErr
        Dim oWriteLog As New clsBWriteLog
        Dim proRetVal As Boolean = True
        Dim psSession As String
        Dim paProjectFilter As String = ""

        Dim proResponse As New ProjectList3Response

        Try
            psSession = SetHeader(ErrH, False, Context.Request.Url.AbsoluteUri, oWriteLog)
            If CheckExecutingConditions(ErrH, psSession, oWriteLog, 0, 0) Then
                Dim oDBPort As New SBWebDBPort(puoSessions.pucSessions(psSession).puoDBSettings.ConnectionString)
                Dim puoBProject As New clsBProject(oDBPort)

                If Not IsNothing(drarovoXMLHeaderRequest) Then
                    If Not IsNothing(drarovoXMLHeaderRequest.Project) Then
                        ' Here the header value is converted with SBFormat.UiToBus_Int, and the
                        ' permission check below gets False as its last argument where the other
                        ' list methods pass True.
                        Dim vProjectNro As Integer = SBFormat.UiToBus_Int(drarovoXMLHeaderRequest.Project)

                        If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(psSession), vProjectNro, clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW, False) Then
                            paProjectFilter = "Projekti.ID = " & SBWebYle.YLEFormatSQLN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, Nothing, False)
                        Else
                            oWriteLog.WriteLog("getProjectList3", "Ei katseluoikeuksia projektille tai projektia ei ole olemassa", "", "")
                            Dim oVirhe As Object = New XmlQualifiedName("Client.Context")
                            ErrH.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", oVirhe, "The request context is invalid", False)
                            proRetVal = False
                        End If
                    End If
                End If

                If proRetVal = True Then
                    ' The TarjousLaskenta condition is joined to any project filter with AND, so
                    ' unlike the earlier methods it still applies when a project ID was given.
                    paProjectFilter = SBYle.YLEYhdistaMJ(paProjectFilter, "(Projekti.TarjousLaskenta = -1)", " AND ")

                    ' The status enum is turned into its own WHERE fragment and joined with AND as
                    ' well, so the project, type and status conditions must all hold.
                    Dim paStatusFilter As String = clsBProject.CreateProjectStatusWhere(Status)
                    paProjectFilter = SBYle.YLEYhdistaMJ(paProjectFilter, paStatusFilter, " AND ")

                    Dim fr = clsBProject.GetProjectList(puoSessions.pucSessions(psSession),
                                                        WithDetails, True, paProjectFilter, ActiveProjectsOnly, True,
                                                        True, True, True, True, True)
                    If Not fr.HasError Then
                        ' The result table goes straight to the response builder without a local
                        ' variable.
                        proResponse = proBXML.FillProjectList3Response(fr.ReturnValue, WithDetails)
                    Else
                        oWriteLog.WriteLog("getProjectList3 projektilistan haussa: " &
                                           puoBProject.SBErr.VirheNro & " " & puoBProject.SBErr.Virheteksti, "", "", "")
                        ErrH.AsetaVirhe(fr.SBErr)
                    End If

                End If

            End If

        Catch ex As Exception
            oWriteLog.WriteLog("getProjectList3 exception", ex.GetBaseException.ToString, "", "")
            Dim oVirhe As Object = New XmlQualifiedName("Client.Unexpected")
            ErrH.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oVirhe, "An unexpected exception occured on the server", False)
        Finally
            oWriteLog = Nothing
            ' As in the other methods, the fault is raised only from this Finally block and only
            ' for a nonzero error number.
            If ErrH.VirheNro <> 0 Then
                clsBSoapException.ThrowException(ErrH.HeaderException, ErrH.SoapFaultString, ErrH.SoapFaultCode,
                                                 Context.Request.Url.AbsoluteUri,
                                                 Me.GetType.Assembly.GetName.Version.Major,
                                                 Me.GetType.Assembly.GetName.Version.Minor,
                                                 Me.GetType.Assembly.GetName.Version.Build, ErrH.VirheNro, ErrH.Virheteksti)

            End If
            ErrH = Nothing
        End Try



        Return proResponse
    End Function

End Class
End Namespace
