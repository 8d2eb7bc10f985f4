''' <summary>Connections to the SQL Server stand-in (stubs/SqlServer, database TCM, schema from db/).</summary>
Friend Module StandIn

    Friend Function ConnectionString() As String
        Dim port = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
        Dim dataSource = If(String.IsNullOrEmpty(port), "127.0.0.1", "127.0.0.1," & port)
        Return "Data Source=" & dataSource & ";Initial Catalog=TCM;User ID=sa;Password=StandIn#Dev1"
    End Function

    Friend Function OpenConnection() As SqlConnection
        Dim connection As New SqlConnection(ConnectionString())
        connection.Open()
        Return connection
    End Function

    ''' <summary>First column of the first row, Nothing when there is no row.</summary>
    Friend Function Scalar(connection As SqlConnection, sql As String) As Object
        Using command As New SqlCommand(sql, connection)
            Dim value = command.ExecuteScalar()
            Return If(value Is DBNull.Value, Nothing, value)
        End Using
    End Function

    ''' <summary>A project number no earlier run has used.</summary>
    Friend Function UniqueCode(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>A project ID above every stored one, for rows that only carry a project reference.</summary>
    Friend Function UnusedProjectID(connection As SqlConnection) As Integer
        Return CInt(Scalar(connection, "SELECT ISNULL(MAX(ID), 0) FROM Projekti")) + 100000 + New Random().Next(1, 100000)
    End Function

End Module
