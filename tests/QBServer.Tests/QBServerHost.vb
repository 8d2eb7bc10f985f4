Imports System.Net
Imports System.Data.SqlClient

''' <summary>
''' The QB server as the tests reach it: started once by 033's run.sh (nginx + fastcgi-mono-server4 on
''' 127.0.0.1), called over HTTP with the SOAP messages the client's WebDomainClient sends. Sessions made behind
''' the licence check live in a second copy of the web application hosted in this process (InProcessHost),
''' whose requests run through the same ASP.NET pipeline and module.
''' </summary>
Public Class QBServerHost

    Public Const CustomerCode As String = "QBTEST"
    Public Const Login As String = "qbserver_user"
    Public Const Password As String = "Qb#Test1"
    Public Const SBDBLogin As String = "qbtest_sbdb"
    Private Const SaPassword As String = "StandIn#Dev1"
    Private Const MasterUser As String = "GalteDor"

    Private Shared ReadOnly _Lock As New Object
    Private Shared _Started As Boolean
    Private Shared _InProcess As InProcessHost

    Public Shared ReadOnly Property RepoRoot As String
        Get
            Dim dir = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.File.Exists(IO.Path.Combine(dir.FullName, "QuantitySuite.sln"))
                dir = dir.Parent
            Loop
            Return dir.FullName
        End Get
    End Property

    Public Shared ReadOnly Property Port As String
        Get
            Dim p = Environment.GetEnvironmentVariable("QBSERVER_PORT")
            Return If(String.IsNullOrEmpty(p), "8033", p)
        End Get
    End Property

    Public Shared ReadOnly Property AppDir As String
        Get
            Return IO.Path.Combine(RepoRoot, ".run", "033", "app")
        End Get
    End Property

    Public Shared ReadOnly Property SaConnectionString As String
        Get
            Dim p = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
            Return "Data Source=127.0.0.1" & If(String.IsNullOrEmpty(p), "", "," & p) & ";Initial Catalog=TCM;User ID=sa;Password=" & SaPassword
        End Get
    End Property

    ''' <summary>Starts the server (the tests' build has built it; tests/run.sh has started the SQL Server stand-in) and makes the test logins.</summary>
    Public Shared Sub EnsureStarted()
        SyncLock _Lock
            If _Started Then Return
            Dim start As New ProcessStartInfo("bash", "033_SelranixQuantityBrowserServer/run.sh") With {
                .WorkingDirectory = RepoRoot, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            start.EnvironmentVariables("QBSERVER_PREBUILT") = "1"
            Using p = Process.Start(start)
                Dim output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
                p.WaitForExit()
                Assert.True(p.ExitCode = 0, "run.sh failed: " & output)
            End Using
            ' The DB master user that sessions read roles with: a sysadmin login whose password the settings hold
            ' encrypted, as the admin site stores it.
            EnsureLogin(MasterUser)
            If CInt(Execute("SELECT COUNT(*) FROM sys.syslogins WHERE name = @p0 AND sysadmin = 1", MasterUser)) = 0 Then
                Execute("EXEC sp_addsrvrolemember @p0, 'sysadmin'", MasterUser)
            End If
            Execute("DELETE FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'DBMasterUserAccess'")
            Execute("INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES ('All_Programs', 'DBMasterUserAccess', @p0, NULL)",
                    New Selranix.QuantityBrowser.Server.Bus.Common.TCMDBCrypt().Crypt(SaPassword, "<MASTER_USER_CRYPT_KEY>"))
            EnsureLogin(Login, "db_TCMBrowser")
            EnsureLogin(SBDBLogin)
            _Started = True
        End SyncLock
    End Sub

    Private Shared Sub EnsureLogin(name As String, ParamArray roles() As String)
        If CInt(Execute("SELECT COUNT(*) FROM sys.syslogins WHERE name = @p0", name)) = 0 Then
            Execute("EXEC sp_addlogin @p0, @p1", name, If(name = MasterUser, SaPassword, Password))
        End If
        If CInt(Execute("SELECT COUNT(*) FROM sys.database_principals WHERE name = @p0 AND type = 'S'", name)) = 0 Then
            Execute("EXEC sp_grantdbaccess @p0", name)
        End If
        For Each role In roles
            Execute("EXEC sp_addrolemember @p0, @p1", role, name)
        Next
    End Sub

    Public Shared Function Execute(sql As String, ParamArray args() As Object) As Object
        Using con As New SqlConnection(SaConnectionString)
            con.Open()
            Using cmd As New SqlCommand(sql, con)
                For i = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>The in-process copy of the web application, with a session made behind the licence check.</summary>
    Public Shared ReadOnly Property InProcess As InProcessHost
        Get
            EnsureStarted()
            SyncLock _Lock
                If _InProcess Is Nothing Then _InProcess = InProcessHost.Create(AppDir)
                Return _InProcess
            End SyncLock
        End Get
    End Property

    Public Shared Function Envelope(service As String, operation As String, args As IEnumerable(Of XElement)) As String
        Dim t As XNamespace = "http://tempuri.org/"
        Dim op = New XElement(t + operation, args)
        Return <s:Envelope xmlns:s="http://schemas.xmlsoap.org/soap/envelope/"><s:Body><%= op %></s:Body></s:Envelope>.ToString()
    End Function

    ''' <summary>Calls an operation over HTTP; returns the reply element (OperationResponse) or throws the fault.</summary>
    Public Shared Function CallHttp(service As String, operation As String, args As IEnumerable(Of XElement), Optional headers As IDictionary(Of String, String) = Nothing) As XElement
        EnsureStarted()
        Dim request = CType(WebRequest.Create($"http://127.0.0.1:{Port}/WS/Selranix-QuantityBrowser-Server-RIA-{service}.svc"), HttpWebRequest)
        request.Method = "POST"
        request.ContentType = "text/xml; charset=utf-8"
        request.Headers("SOAPAction") = $"""http://tempuri.org/{service}/{operation}"""
        If headers IsNot Nothing Then
            For Each h In headers
                request.Headers(h.Key) = h.Value
            Next
        End If
        Dim body = Text.Encoding.UTF8.GetBytes(Envelope(service, operation, args))
        Using s = request.GetRequestStream()
            s.Write(body, 0, body.Length)
        End Using
        Dim status As Integer, responseText As String
        Try
            Using response = CType(request.GetResponse(), HttpWebResponse), reader As New IO.StreamReader(response.GetResponseStream())
                status = response.StatusCode
                responseText = reader.ReadToEnd()
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            Using response = CType(ex.Response, HttpWebResponse), reader As New IO.StreamReader(response.GetResponseStream())
                status = response.StatusCode
                responseText = reader.ReadToEnd()
            End Using
        End Try
        Return Reply(status, responseText)
    End Function

    ''' <summary>Calls an operation in the in-process copy (sessions made behind the licence check live there).</summary>
    Public Shared Function CallInProcess(service As String, operation As String, args As IEnumerable(Of XElement), headers As IDictionary(Of String, String)) As XElement
        Dim h = headers.Select(Function(kv) New String() {kv.Key, kv.Value}).ToArray()
        Dim result = InProcess.Process(service, $"""http://tempuri.org/{service}/{operation}""", h, Envelope(service, operation, args))
        Return Reply(CInt(result(0)), result(1))
    End Function

    ''' <summary>The reply element of a SOAP response, or a DomainFault for a fault.</summary>
    Public Shared Function Reply(status As Integer, text As String) As XElement
        Dim s As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Dim ria As XNamespace = "DomainServices"
        Dim content = XDocument.Parse(text).Root.Element(s + "Body").Elements().First()
        If content.Name = s + "Fault" Then
            Dim detail = content.Element("detail").Element(ria + "DomainServiceFault")
            Throw New DomainFault(CInt(detail.Element(ria + "ErrorCode").Value), detail.Element(ria + "ErrorMessage").Value)
        End If
        Assert.Equal(200, status)
        Return content
    End Function

End Class

''' <summary>A DomainServiceFault the server answered with.</summary>
Public Class DomainFault
    Inherits Exception
    Public ReadOnly Property ErrorCode As Integer
    Public Sub New(code As Integer, message As String)
        MyBase.New(message)
        ErrorCode = code
    End Sub
End Class
