Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.SessionState
Imports GalteDor.Admin

''' <summary>
''' A request with a session, as the site gives one to its pages, holding the session's SBWebApp
''' (SBWebModule.ProgramStart) connected to the SQL Server stand-in as sa.
''' </summary>
Friend Module AdminSession

    Friend Const Server As String = "127.0.0.1"
    Friend Const Database As String = "TCM"

    Friend Function DataSource() As String
        Dim port = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
        Return If(String.IsNullOrEmpty(port), Server, Server & "," & port)
    End Function

    Friend Const SaPassword As String = "StandIn#Dev1"

    Friend Function ConnectionString() As String
        Return "Data Source=" & DataSource() & ";Initial Catalog=" & Database & ";User ID=sa;Password=" & SaPassword
    End Function

    Friend Function OpenConnection() As SqlConnection
        Dim connection As New SqlConnection(ConnectionString())
        connection.Open()
        Return connection
    End Function

    Friend Function Execute(connection As SqlConnection, sql As String) As Integer
        Using command As New SqlCommand(sql, connection)
            Return command.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Runs sql with the values as its parameters @p0, @p1, ...; returns the first value read.</summary>
    Friend Function Scalar(connection As SqlConnection, sql As String, ParamArray values() As Object) As Object
        Using command As New SqlCommand(sql, connection)
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim value = command.ExecuteScalar()
            Return If(value Is DBNull.Value, Nothing, value)
        End Using
    End Function

    Friend Function UniqueCode(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Starts a request and session and returns the session's application object, signed on to the stand-in.</summary>
    Friend Function Start() As SBWebApp
        ' System.Web reads its configuration for the application at this folder, as the host sets it up.
        If AppDomain.CurrentDomain.GetData(".appVPath") Is Nothing Then
            AppDomain.CurrentDomain.SetData(".appPath", AppDomain.CurrentDomain.BaseDirectory)
            AppDomain.CurrentDomain.SetData(".appVPath", "/")
            AppDomain.CurrentDomain.SetData(".hostingVirtualPath", "/")
            AppDomain.CurrentDomain.SetData(".hostingInstallDir", AppDomain.CurrentDomain.BaseDirectory)
        End If
        Dim request As New HttpRequest("frmMain.aspx", "http://127.0.0.1/frmMain.aspx", "")
        Dim context As New HttpContext(request, New HttpResponse(New IO.StringWriter()))
        Dim session As New HttpSessionStateContainer("test", New SessionStateItemCollection(), New HttpStaticObjectsCollection(),
                                                     20, True, HttpCookieMode.UseCookies, SessionStateMode.InProc, False)
        SessionStateUtility.AddHttpSessionStateToContext(context, session)
        HttpContext.Current = context
        SBWebModule.ProgramStart()
        Dim app As SBWebApp = SBWebModule.GWebApp
        app.DB.Server = DataSource()
        app.DB.Database = Database
        app.DB.User = "sa"
        app.DB.Password = "StandIn#Dev1"
        Return app
    End Function

End Module
