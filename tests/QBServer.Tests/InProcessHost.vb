Imports System.Web
Imports System.Web.Hosting
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Bus
Imports Talnotec.AppFramework

''' <summary>
''' A copy of the started web application hosted in this process (ApplicationHost), for the calls that begin
''' behind the licence check: its session list holds a session made the way CreateSession makes it before the
''' check, and its requests run through ASP.NET's pipeline with the web.config's domain service module.
''' </summary>
Public Class InProcessHost
    Inherits MarshalByRefObject

    Public Shared Function Create(appDir As String) As InProcessHost
        Dim dir = IO.Path.Combine(IO.Path.GetDirectoryName(appDir), "inprocess")
        If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        For Each f In IO.Directory.GetFiles(appDir, "*", IO.SearchOption.AllDirectories)
            Dim target = IO.Path.Combine(dir, f.Substring(appDir.Length).TrimStart("/"c))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
            IO.File.Copy(f, target)
        Next
        Dim self = GetType(InProcessHost).Assembly.Location
        IO.File.Copy(self, IO.Path.Combine(dir, "bin", IO.Path.GetFileName(self)), True)
        Return CType(ApplicationHost.CreateApplicationHost(GetType(InProcessHost), "/", dir), InProcessHost)
    End Function

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' A session made through the application's session list as QBAuthentication.CreateSession makes it
    ''' before CheckProgramAccessRight and CheckProgramLicenseLimits.
    ''' </summary>
    Public Function CreateSessionBehindLicence(userID As String, password As String, customerCode As String) As String
        ' A first request through the pipeline starts the application (AppMain reads its folder from that request).
        Dim warm = Process("QBAuthentication", """http://tempuri.org/QBAuthentication/KillSession""", New String()() {},
                <s:Envelope xmlns:s="http://schemas.xmlsoap.org/soap/envelope/"><s:Body><KillSession xmlns="http://tempuri.org/"><vSessionID>none</vSessionID></KillSession></s:Body></s:Envelope>.ToString())
        If Not warm(1).Contains("KillSessionResponse") Then Throw New InvalidOperationException("The application did not start: " & String.Join(" ", warm))
        Return CreateSession(userID, password, customerCode)
    End Function

    ' Apart, so that AppMain (whose initialiser reads the current request) is first touched after the first request.
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Shared Function CreateSession(userID As String, password As String, customerCode As String) As String
        Dim request As New HttpRequest("", "http://127.0.0.1/WS/Selranix-QuantityBrowser-Server-RIA-QBAuthentication.svc", "")
        Using result = AppMain.SessionList.CreateSession(New QBWebAppAuthProperties(userID, password, customerCode, 1, "QBrowser"),
                                                         AppMain.ProgramSettings, request, SBAppDataDBAuthProperties.SBDBAuthMode.USER)
            If result.HasError Then Throw New InvalidOperationException(result.SBErr.ToString)
            Return result.ReturnValue
        End Using
    End Function

    ''' <summary>Runs one POST through the application; returns the status and the response text.</summary>
    Public Function Process(service As String, soapAction As String, headers As String()(), body As String) As String()
        Dim output As New IO.StringWriter
        Dim request As New SoapWorkerRequest($"WS/Selranix-QuantityBrowser-Server-RIA-{service}.svc", output, Text.Encoding.UTF8.GetBytes(body),
                                             headers.Concat({New String() {"SOAPAction", soapAction}}).ToArray())
        HttpRuntime.ProcessRequest(request)
        request.Done.WaitOne(120000)
        Return {request.Status.ToString(), output.ToString()}
    End Function

    Private Class SoapWorkerRequest
        Inherits SimpleWorkerRequest

        Private ReadOnly _Body As Byte()
        Private ReadOnly _Headers As String()()
        Public Status As Integer = 200
        Public ReadOnly Done As New Threading.ManualResetEvent(False)

        Public Sub New(page As String, output As IO.TextWriter, body As Byte(), headers As String()())
            MyBase.New(page, "", output)
            _Body = body
            _Headers = headers
        End Sub

        Public Overrides Function GetHttpVerbName() As String
            Return "POST"
        End Function

        Public Overrides Function GetKnownRequestHeader(index As Integer) As String
            Select Case index
                Case HeaderContentType : Return "text/xml; charset=utf-8"
                Case HeaderContentLength : Return _Body.Length.ToString()
                Case Else : Return MyBase.GetKnownRequestHeader(index)
            End Select
        End Function

        Public Overrides Function GetUnknownRequestHeader(name As String) As String
            Return _Headers.Where(Function(h) String.Equals(h(0), name, StringComparison.OrdinalIgnoreCase)).Select(Function(h) h(1)).FirstOrDefault()
        End Function

        Public Overrides Function GetUnknownRequestHeaders() As String()()
            Return _Headers
        End Function

        Public Overrides Function GetPreloadedEntityBody() As Byte()
            Return _Body
        End Function

        Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
            Return True
        End Function

        Public Overrides Sub SendStatus(statusCode As Integer, statusDescription As String)
            Status = statusCode
            MyBase.SendStatus(statusCode, statusDescription)
        End Sub

        Public Overrides Sub EndOfRequest()
            MyBase.EndOfRequest()
            Done.Set()
        End Sub
    End Class

End Class
