Imports System.IO
Imports System.Net
Imports System.Xml
Imports EVLALIA.QuariRex

''' <summary>
''' The running service (030_EVLALIA/run.sh: nginx + fastcgi-mono-server4 on 127.0.0.1, EVLALIA_PORT
''' or 8030) called with SOAP requests as a client sends them, and the SQL Server stand-in
''' (SQLSTANDIN_PORT or 1433) the service and the tests use.
''' </summary>
Friend Module ServiceHost

    ''' <summary>
    ''' The tests use the same login to open their own connections and to sign on to the service, so
    ''' both work on the same database.
    ''' </summary>
    Friend Const SqlLogin As String = "sa"
    Friend Const SqlPassword As String = "StandIn#Dev1"
    Friend Const ServiceNamespace As String = "http://schemas.vendor.example/Schemas/drarovoXML_1.0"

    ''' <summary>
    ''' The module initialises this field once, when the module is first used. A test that only runs
    ''' SQL still triggers the service start before its first call.
    ''' </summary>
    Private ReadOnly ServiceUrl As String = StartService()

    Friend ReadOnly Property SqlServer As String
        Get
            Dim lcPort As String = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
            Return If(String.IsNullOrEmpty(lcPort) OrElse lcPort = "1433", "127.0.0.1", "127.0.0.1," & lcPort)
        End Get
    End Property

    Friend ReadOnly Property ConnectionString As String
        Get
            Return "Data Source=" & SqlServer & ";Initial Catalog=TCM;User ID=" & SqlLogin & ";Password=" & SqlPassword
        End Get
    End Property

    ''' <summary>The service's address; starts it with 030_EVLALIA/run.sh when it does not answer.</summary>
    Private Function StartService() As String
        Dim lcPort As String = Environment.GetEnvironmentVariable("EVLALIA_PORT")
        Dim lcUrl As String = "http://127.0.0.1:" & If(String.IsNullOrEmpty(lcPort), "8030", lcPort) & "/drarovoXML.asmx"
        If Not Answers(lcUrl) Then
            Dim lcDir As String = Path.GetDirectoryName(New Uri(GetType(ServiceHost).Assembly.CodeBase).LocalPath)
            ' The loop climbs from the folder of the test assembly to the first parent that holds
            ' 030_EVLALIA, so run.sh is started from the repository root.
            Do Until Directory.Exists(Path.Combine(lcDir, "030_EVLALIA"))
                lcDir = Path.GetDirectoryName(lcDir)
            Loop
            Dim loStart As New ProcessStartInfo("bash", "030_EVLALIA/run.sh") With {.WorkingDirectory = lcDir, .UseShellExecute = False}
            Using loProcess As Process = Process.Start(loStart)
                ' The call blocks until the script has returned, so the first SOAP call is made
                ' only after that.
                loProcess.WaitForExit()
            End Using
        End If
        Return lcUrl
    End Function

    Private Function Answers(ByVal vUrl As String) As Boolean
        Try
            Using loClient As New WebClient()
                ' Only a WebException counts as "not answering": a refused connection or an HTTP
                ' error status. Any other exception propagates.
                loClient.DownloadString(vUrl & "?wsdl")
            End Using
            Return True
        Catch ex As WebException
            Return False
        End Try
    End Function

    ''' <summary>Sends one SOAP call; returns the response body's first element, or throws SoapFault.</summary>
    Friend Function Soap(ByVal vMethod As String, ByVal vParameters As String, Optional ByVal vSessionID As String = Nothing,
                         Optional ByVal vProject As String = Nothing, Optional ByVal vCalculation As String = Nothing) As XmlElement
        Dim lcHeader As String = ""
        ' The header is written only when a session or a project is given. A calculation passed
        ' without either of them is dropped.
        If vSessionID IsNot Nothing OrElse vProject IsNot Nothing Then
            lcHeader = "<soap:Header><RequestContext xmlns=""" & ServiceNamespace & """>" &
                       If(vSessionID Is Nothing, "", "<SessionID>" & vSessionID & "</SessionID>") &
                       If(vProject Is Nothing, "", "<Project>" & vProject & "</Project>") &
                       If(vCalculation Is Nothing, "", "<ProjectCalculation>" & vCalculation & "</ProjectCalculation>") &
                       "</RequestContext></soap:Header>"
        End If
        Dim lcEnvelope As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">" &
                                   lcHeader & "<soap:Body><" & vMethod & " xmlns=""" & ServiceNamespace & """>" & vParameters &
                                   "</" & vMethod & "></soap:Body></soap:Envelope>"
        Dim lcReply As String
        Using loClient As New WebClient()
            loClient.Headers.Add("Content-Type", "text/xml; charset=utf-8")
            ' SOAP 1.1 routes the call by this header, the namespace and method name in quotes,
            ' for example "<namespace>/getVersion".
            loClient.Headers.Add("SOAPAction", """" & ServiceNamespace & "/" & vMethod & """")
            Try
                lcReply = loClient.UploadString(ServiceUrl, lcEnvelope)
            Catch ex As WebException When ex.Response IsNot Nothing
                Using loReader As New StreamReader(ex.Response.GetResponseStream())
                    lcReply = loReader.ReadToEnd()
                End Using
            End Try
        End Using
        Dim loDoc As New XmlDocument()
        loDoc.LoadXml(lcReply)
        ' local-name() matches the Fault element whatever prefix the reply binds to the SOAP
        ' namespace.
        Dim loFault As XmlNode = loDoc.SelectSingleNode("//*[local-name()='Fault']")
        If loFault IsNot Nothing Then
            Dim loInfo As XmlNode = loFault.SelectSingleNode(".//*[local-name()='ExceptionInfo']")
            ' Without an ExceptionInfo detail the code is 0 and the message is the fault's whole
            ' text.
            Throw New SoapFault(If(loInfo Is Nothing, 0, CLng(loInfo.Attributes("Code").Value)), If(loInfo Is Nothing, loFault.InnerText, loInfo.Attributes("Message").Value))
        End If
        ' The first child of Body is the method's response element, for example
        ' getVersionResponse, which callers index into for the result.
        Return CType(loDoc.SelectSingleNode("//*[local-name()='Body']/*"), XmlElement)
    End Function

    ''' <summary>The error code (detail ExceptionInfo Code) of the fault the call gets.</summary>
    Friend Function FaultCode(ByVal voCall As Action) As Long
        ' Assert.Throws requires exactly a SoapFault; any other exception, or none, fails the
        ' test.
        Return Assert.Throws(Of SoapFault)(voCall).Code
    End Function

    Friend Function NewSessionID() As String
        ' createSession is sent without a header; the reply's text is the new session ID, and an
        ' empty one fails the test.
        Dim lcID As String = Soap("createSession", "<UserName>" & SqlLogin & "</UserName><Password>" & SqlPassword & "</Password>").InnerText
        Assert.False(String.IsNullOrEmpty(lcID))
        Return lcID
    End Function

    ''' <summary>A session as createSession makes it (the service's own InitSession needs a web request), for the jobs behind the service's checks.</summary>
    Friend Function NewSession() As ciSession
        ' The session is built directly with a fresh GUID, not through the service, so jobs can be
        ' called in-process.
        Dim loSession As New ciSession With {.UserName = SqlLogin, .Password = SqlPassword, .SessionID = Guid.NewGuid.ToString}
        loSession.puoDBSettings = New SBWebDbSettings With {.Server = SqlServer, .Database = "TCM", .User = SqlLogin, .Password = SqlPassword}
        ' The database version check must pass for this session before any job is handed it.
        Assert.True(New clsBYle(New SBWebDBPort(loSession.puoDBSettings.ConnectionString)).CheckDatabaseVersion(loSession, New clsBWriteLog))
        Return loSession
    End Function

    ''' <summary>Runs one statement with parameters (test data).</summary>
    Friend Function Execute(ByVal vSQL As String, ParamArray vaValues() As Object) As Object
        Using loConnection As New SqlConnection(ConnectionString)
            loConnection.Open()
            Using loCommand As New SqlCommand(vSQL, loConnection)
                For lnIndex As Integer = 0 To vaValues.Length - 1
                    ' AddWithValue needs DBNull rather than Nothing for SQL NULL. Parameters are
                    ' named by position, so the first value is @p0, the second @p1, and so on.
                    loCommand.Parameters.AddWithValue("@p" & lnIndex, If(vaValues(lnIndex), DBNull.Value))
                Next
                ' ExecuteScalar returns the first column of the first row, or Nothing when the
                ' statement returns no rows.
                Return loCommand.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A new project (the given id) with one calculation; returns the calculation id.</summary>
    Friend Function NewProject(ByVal vProjectID As Integer) As Integer
        ' Deleting first clears rows left by an earlier run that stopped before cleanup, which
        ' would otherwise block the explicit-ID insert.
        DeleteProject(vProjectID)
        Execute("SET IDENTITY_INSERT Projekti ON; INSERT INTO Projekti (ID, Projektitunnus, Versio, Nimi, LaskentaValuutta) VALUES (@p0, @p1, '1', @p2, 'EUR'); SET IDENTITY_INSERT Projekti OFF",
                vProjectID, "T" & vProjectID, "Test project " & vProjectID)
        Execute("SET IDENTITY_INSERT Alakohde ON; INSERT INTO Alakohde (ID, Tunnus, Nimi, Projekti_ID) VALUES (@p0, 'LASK1', 'Calculation 1', @p1); SET IDENTITY_INSERT Alakohde OFF",
                vProjectID * 10, vProjectID)
        ' The calculation's ID is derived as project ID times ten, for example 930191 gives
        ' 9301910, so tests can find it without a query.
        Return vProjectID * 10
    End Function

    Friend Sub DeleteProject(ByVal vProjectID As Integer)
        ' The statements run in this order so that child rows go before the rows they reference:
        ' locations of amount rows, then amount rows, then the calculations, and the project last.
        For Each lcSQL As String In {"DELETE FROM MRSijainti WHERE MaaraRivi_ID IN (SELECT ID FROM MaaraRivi WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = @p0))",
                                     "DELETE FROM MaaraRivi WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = @p0)",
                                     "DELETE FROM Sijainti WHERE Projekti_ID = @p0", "DELETE FROM ProjectTagName WHERE Project_ID = @p0",
                                     "DELETE FROM KustannusLaji WHERE Projekti_ID = @p0", "DELETE FROM Alakohde WHERE Projekti_ID = @p0",
                                     "DELETE FROM Projekti WHERE ID = @p0"}
            Execute(lcSQL, vProjectID)
        Next
    End Sub

End Module

''' <summary>A SOAP fault the service answered with, and the error code in its detail.</summary>
Friend Class SoapFault
    Inherits Exception

    ''' <summary>
    ''' Holds the Code attribute of the fault's ExceptionInfo detail, or 0 when the fault has none.
    ''' </summary>
    Friend ReadOnly Code As Long

    Friend Sub New(ByVal vCode As Long, ByVal vText As String)
        MyBase.New(vText)
        Code = vCode
    End Sub
End Class
