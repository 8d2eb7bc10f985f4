Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports talnotec.db
Imports Xunit

''' <summary>
''' SBDB against the database (the SQL Server stand-in started by stubs/SqlServer/start.sh): a SQL
''' login opens the connection, string-built statements change a table the test creates, and the
''' values come back through FillDataReader and ReadOneValueFromDBWithQuery.
''' </summary>
Public Class SBDBTests
    Implements IDisposable

    Friend Shared ReadOnly Property Server As String
        Get
            Dim port = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
            Return "127.0.0.1" & If(String.IsNullOrEmpty(port), "", "," & port)
        End Get
    End Property

    ''' <summary>
    ''' SBDBUserTests uses this too, so both test classes reach the same server and TCM database in
    ''' the same way.
    ''' </summary>
    Friend Shared Function ConnectionString(login As String, password As String) As String
        Return SBDB.ReturnConnectionString("TalnotecDb.Tests", login, password, "TCM", Server, False, "", False)
    End Function

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test gets its own table with an
    ''' eight-character suffix and sees no other test's rows.
    ''' </summary>
    Private ReadOnly _table As String = "TestSBDB_" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private _conn As SqlConnection

    Public Sub New()
        ' _conn is filled through the call, and a failure stops the test with the driver's error
        ' text.
        Dim opened = SBDB.OpenConnection(_conn, ConnectionString("sa", "StandIn#Dev1"))
        Assert.False(opened.HasError, opened.SBErr.ErrorText)
        Dim created = SBDB.SQLExecute("CREATE TABLE [dbo].[" & _table & "] ([ID] int NOT NULL PRIMARY KEY, [Nimi] nvarchar(50) NULL, " &
                                      "[Maara] decimal(18, 2) NULL, [Pvm] datetime NULL, [Aktiivinen] bit NOT NULL DEFAULT 0)", _conn)
        Assert.False(created.HasError, created.SBErr.ErrorText)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The table is dropped while the connection is still open, since the drop needs it.
        SBDB.SQLExecute("DROP TABLE [dbo].[" & _table & "]", _conn)
        SBDB.CloseConnection(_conn)
    End Sub

    <Fact>
    Public Sub StringBuiltStatementsChangeRowsThatReadBack()
        ' The stamp has no milliseconds, because SQL Server datetime rounds fractions of a second
        ' and exact equality would break.
        Dim stamp As New Date(2020, 12, 31, 9, 5, 3)
        ' The name's apostrophe must come out quoted from BusToSQL_S_DB or the statement would not
        ' parse; -1 goes into the bit column, which SQL Server stores as 1.
        Dim inserted = SBDB.SQLExecute("INSERT INTO " & _table & " (ID, Nimi, Maara, Pvm, Aktiivinen) VALUES (1, " &
                                       SBFormat.BusToSQL_S_DB("O'Brien Äö") & ", 12.5, " &
                                       SBFormat.BusToSQL_Date(stamp, True, enuFormatDatabasetype.eniSQLServer) & ", -1)", _conn)
        Assert.False(inserted.HasError, inserted.SBErr.ErrorText)
        ' For statements, ReturnValue holds the affected-row count as a Long.
        Assert.Equal(1L, inserted.ReturnValue)

        ' Names and text compare without case, as SQL Server's default collation does.
        Using lrData = SBDB.FillDataReader("SELECT ID, Nimi, Maara, Pvm, Aktiivinen FROM " & _table.ToUpperInvariant() &
                                           " WHERE nimi = N'o''brien äÖ'", _conn)
            Assert.False(lrData.HasError, lrData.SBErr.ErrorText)
            Using reader = lrData.ReturnValue
                Assert.True(reader.Read())
                ' Each column must come back as its CLR type: int as Integer, decimal as Decimal,
                ' datetime as Date, bit as Boolean.
                Assert.Equal(1, Assert.IsType(Of Integer)(reader("ID")))
                Assert.Equal("O'Brien Äö", Assert.IsType(Of String)(reader("Nimi")))
                Assert.Equal(12.5D, Assert.IsType(Of Decimal)(reader("Maara")))
                Assert.Equal(stamp, Assert.IsType(Of Date)(reader("Pvm")))
                Assert.True(Assert.IsType(Of Boolean)(reader("Aktiivinen")))
                ' Exactly one row matched.
                Assert.False(reader.Read())
            End Using
        End Using

        ' Worked numbers: 12.5 + 7.75 = 20.25, and LEFT("O'Brien Äö", 7) + "!" gives "O'Brien!".
        Dim updated = SBDB.SQLExecute("UPDATE " & _table & " SET Maara = ISNULL(Maara, 0) + 7.75, Nimi = LEFT(Nimi, 7) + '!' WHERE ID = 1", _conn)
        Assert.Equal(1L, updated.ReturnValue)
        Dim amount = SBDB.ReadOneValueFromDBWithQuery("SELECT Maara FROM " & _table & " WHERE ID = 1", _conn)
        Assert.False(amount.HasError, amount.SBErr.ErrorText)
        Assert.Equal(20.25D, Assert.IsType(Of Decimal)(amount.ReturnValue))
        Assert.Equal("O'Brien!", SBDB.ReadOneValueFromDBWithQuery("SELECT TOP 1 Nimi FROM " & _table & " ORDER BY ID", _conn).ReturnValue)

        ' This is the DELETE t FROM t form that the DAO rewrite produces, run here against the
        ' real server.
        Dim deleted = SBDB.SQLExecute("DELETE " & _table & " FROM " & _table & " WHERE ID = 1", _conn)
        Assert.Equal(1L, deleted.ReturnValue)
        ' COUNT(*) comes back as Integer, not Long.
        Assert.Equal(0, Assert.IsType(Of Integer)(SBDB.ReadOneValueFromDBWithQuery("SELECT COUNT(*) FROM " & _table, _conn).ReturnValue))
    End Sub

    <Fact>
    Public Sub InsertIDTakesTheNextFreeIDAfterADuplicateKey()
        Assert.False(SBDB.SQLExecute("INSERT INTO " & _table & " (ID, Nimi) VALUES (6, 'taken')", _conn).HasError)
        ' A stale cached ID (5) makes the first attempt use 6, which is taken: the duplicate key
        ' error makes SQLExecuteInsertID read MAX(ID) + 1 and try again.
        Dim lastID As Integer = 5
        ' <INSERTID> is replaced by the ID, and lastID is passed by reference and holds the ID
        ' finally used: 5 leads to 6, which is a duplicate, then MAX(6) + 1 = 7.
        Dim result = SBDB.SQLExecuteInsertID("INSERT INTO " & _table & " (ID, Nimi) VALUES (<INSERTID>, 'new')", _table, "ID", lastID, _conn)
        Assert.False(result.HasError, result.SBErr.ErrorText)
        Assert.Equal(7, lastID)
        Assert.Equal("new", SBDB.ReadOneValueFromDBWithQuery("SELECT Nimi FROM " & _table & " WHERE ID = 7", _conn).ReturnValue)
    End Sub

    <Fact>
    Public Sub CommandInsertIDInATransactionWritesTheRow()
        ' The command runs in a transaction: the MAX(ID) lookup must run in it too.
        Using trans = _conn.BeginTransaction()
            ' The command is bound to the transaction, and each SourceColumn ties a parameter to
            ' the DataRow column of the same name.
            Dim cmd As New SqlCommand("INSERT INTO " & _table & " (ID, Nimi) VALUES (@ID, @Nimi)", _conn, trans)
            cmd.Parameters.Add("@ID", SqlDbType.Int).SourceColumn = "ID"
            cmd.Parameters.Add("@Nimi", SqlDbType.NVarChar, 50).SourceColumn = "Nimi"
            Dim dt As New DataTable()
            dt.Columns.Add("ID", GetType(Integer))
            dt.Columns.Add("Nimi", GetType(String))
            ' The ID is left DBNull for CommandExecuteInsertID to fill; on the empty table it
            ' becomes 1, whatever lastID held before.
            Dim row = dt.Rows.Add(DBNull.Value, "in trans")
            Dim lastID As Integer = -1
            Dim result = SBDB.CommandExecuteInsertID(cmd, row, _table, "ID", Nothing, True, lastID)
            Assert.False(result.HasError, result.SBErr.ErrorText)
            Assert.Equal(1, lastID)
            trans.Commit()
        End Using
        ' This read runs after Commit, outside the transaction, so it sees only the committed row.
        Assert.Equal("in trans", SBDB.ReadOneValueFromDBWithQuery("SELECT Nimi FROM " & _table & " WHERE ID = 1", _conn).ReturnValue)
    End Sub

    <Fact>
    Public Sub WrongPasswordComesBackAsLoginFailed()
        ' conn starts as Nothing, yet its State is read after the failed open, so OpenConnection
        ' must leave a connection object behind.
        Dim conn As SqlConnection = Nothing
        Dim opened = SBDB.OpenConnection(conn, ConnectionString("sa", "not the password"))
        Assert.True(opened.HasError)
        Assert.False(opened.ReturnValue)
        ' 18456 is SQL Server's "Login failed" error number, and it is passed through in SBErr.
        Assert.Equal(18456, opened.SBErr.ErrorNumber)
        Assert.NotEqual(ConnectionState.Open, conn.State)
    End Sub
End Class
