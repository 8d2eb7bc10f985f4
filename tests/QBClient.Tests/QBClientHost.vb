Imports System.Net
Imports System.Reflection
Imports System.ServiceModel.DomainServices.Client
Imports QBServer.Tests
Imports Selranix.QuantityBrowser.AppMain
Imports Selranix.QuantityBrowser.Bus

''' <summary>
''' The client put together as QBApp does (navigator, event server, bus) and pointed at the QB server that
''' QBServer.Tests starts. Main, a WPF control, can't be created under Mono, so the application state that
''' clsApp.StartApp builds from it is set here as QBApp's constructor builds it. Calls that need a session go
''' through a local HTTP relay to the in-process copy of the application, where QBServer.Tests makes a session
''' behind the licence check.
''' </summary>
Public Class QBClientHost

    Private Shared ReadOnly _Lock As New Object
    Private Shared _Relay As HttpListener
    Private Shared _SessionID As String

    ''' <summary>The started server's address, as the login options hold it.</summary>
    Public Shared ReadOnly Property StartedServer As String
        Get
            QBServerHost.EnsureStarted()
            Return "http://127.0.0.1:" & QBServerHost.Port
        End Get
    End Property

    ''' <summary>A bus for the server at the address, held by clsApp as the application's. Completions run on the
    ''' thread pool (the test thread waits for them).</summary>
    Public Shared Function StartApp(serverAddress As String) As QBAppBus(Of QBNavigator)
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
        Dim eServer As New QBAppEServer(Of QBNavigator)(New QBNavigator)
        Dim bus As New QBAppBus(Of QBNavigator)(eServer)
        Dim app = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(QBApp))
        GetType(QBApp).GetField("_EServer", flags).SetValue(app, eServer)
        GetType(QBApp).GetField("_QBBApp", flags).SetValue(app, bus)
        GetType(clsApp).GetField("_QBApp", flags).SetValue(Nothing, app)
        bus.WSAuthProperties.ServerAddress = serverAddress
        Return bus
    End Function

    ''' <summary>A bus whose calls carry a session made behind the licence check (kept where CreateSessionCompleted
    ''' keeps a session's ID for the client's message inspector).</summary>
    Public Shared Function StartSession() As QBAppBus(Of QBNavigator)
        Dim bus = StartApp(RelayAddress())
        GetType(QBAppDataWS).Assembly.GetType("Selranix.QuantityBrowser.modBus").GetField("CurrentSessionID").SetValue(Nothing, _SessionID)
        Return bus
    End Function

    ''' <summary>A page's view model on the bus as its constructor makes it, but for the header texts, which notify through
    ''' WPF's Application (not under Mono); the page checks its address's parameters as InitializeWithParams does.</summary>
    Public Shared Function OpenPage(Of T)(bus As QBAppBus(Of QBNavigator), parameters As IDictionary(Of String, String)) As T
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim page = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(T)), T)
        GetType(vmBase).GetField("_BApp", flags).SetValue(page, bus)
        Assert.True(CBool(GetType(T).GetMethod("CheckParams", flags).Invoke(page, {parameters, New SessionCache})))
        Return page
    End Function

    ''' <summary>Waits for the operation's answer; it must have no error.</summary>
    Public Shared Function Done(Of T As OperationBase)(operation As T) As T
        Assert.True(Threading.SpinWait.SpinUntil(Function() operation.IsComplete, 120000), "The server did not answer.")
        Assert.Null(operation.Error)
        Return operation
    End Function

    ''' <summary>An operation's callback: the error stays on the operation for the test to read.</summary>
    Public Shared Sub Handled(operation As OperationBase)
        If operation.HasError Then operation.MarkErrorAsHandled()
    End Sub

    Private Shared Function RelayAddress() As String
        SyncLock _Lock
            If _Relay Is Nothing Then
                _SessionID = QBServerHost.InProcess.CreateSessionBehindLicence(QBServerHost.Login, QBServerHost.Password, QBServerHost.CustomerCode)
                Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
                free.Start()
                Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
                free.Stop()
                _Relay = New HttpListener
                _Relay.Prefixes.Add($"http://127.0.0.1:{port}/")
                _Relay.Start()
                Dim relayThread As New Threading.Thread(AddressOf Relay) With {.IsBackground = True}
                relayThread.Start()
            End If
            Return _Relay.Prefixes.First().TrimEnd("/"c)
        End SyncLock
    End Function

    ''' <summary>Hands each request (service, SOAP action, session headers, body) to the in-process application.</summary>
    Private Shared Sub Relay()
        Do
            Dim context = _Relay.GetContext()
            Dim request = context.Request
            Dim service = IO.Path.GetFileNameWithoutExtension(request.Url.AbsolutePath).Replace("Selranix-QuantityBrowser-Server-RIA-", "")
            Dim headers = {"SessionID", "ProjectID", "LetterLibraryID"}.Where(Function(h) request.Headers(h) IsNot Nothing).
                Select(Function(h) New String() {h, request.Headers(h)}).ToArray()
            Dim result = QBServerHost.InProcess.Process(service, request.Headers("SOAPAction"), headers, New IO.StreamReader(request.InputStream).ReadToEnd())
            Dim body = Text.Encoding.UTF8.GetBytes(result(1))
            context.Response.StatusCode = CInt(result(0))
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

End Class
