Imports System.Data.SqlClient
Imports talnotec.db
Imports talnotec.db.User
Imports Xunit

''' <summary>
''' SBDBUser against the database: a new SQL login, its database user and roles, as the admin site
''' manages them through the system procedures.
''' </summary>
Public Class SBDBUserTests
    Implements IDisposable

    ''' <summary>
    ''' The constructor creates this role only if it is missing, so every test and every run can
    ''' rely on it.
    ''' </summary>
    Private Const TestRole As String = "db_TCMBrowser"
    ''' <summary>
    ''' Each test instance gets its own login name, so the tests never collide on server principals.
    ''' </summary>
    Private ReadOnly _login As String = "TdbUser" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private Const Password As String = "Pw#" & "12345x"
    Private _admin As SqlConnection

    Public Sub New()
        Dim opened = SBDB.OpenConnection(_admin, SBDBTests.ConnectionString("sa", "StandIn#Dev1"))
        Assert.False(opened.HasError, opened.SBErr.ErrorText)
        ' The IF NOT EXISTS guard makes the statement harmless when the role already exists.
        Dim role = SBDB.SQLExecute("IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = '" & TestRole & "' AND type = 'R') CREATE ROLE [" & TestRole & "]", _admin)
        Assert.False(role.HasError, role.SBErr.ErrorText)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every test runs this, even UnknownLoginDoesNotExist where no login was created, and its
        ' result is not checked.
        SBDBUser.DeleteLogin(_login, _login, SBDBUser.pnuLoginType.pniSQLServer, True, _admin, SBDBUser.UserLevel.Server)
        SBDB.CloseConnection(_admin)
    End Sub

    <Fact>
    Public Sub NewLoginGetsDatabaseRoleAndLogsIn()
        ' The login is created at server level, with TCM passed as its database.
        Dim added = SBDBUser.AddNewLogin(_login, Password, SBDBUser.pnuLoginType.pniSQLServer, "TCM", _admin, SBDBUser.UserLevel.Server)
        Assert.False(added.HasError, added.SBErr.ErrorText)
        Assert.True(SBDBUser.DoesLoginExist(_login, SBDBUser.pnuLoginType.pniSQLServer, _admin).ReturnValue)

        ' The database user gets the same name as the login.
        Dim granted = SBDBUser.GrantLoginAccessToDatabase(_login, _login, _admin)
        Assert.True(granted.ReturnValue, granted.SBErr.ErrorText)
        Dim roleAdded = SBDBUser.AddDBRoleToUser(_login, TestRole, _admin)
        Assert.True(roleAdded.ReturnValue, roleAdded.SBErr.ErrorText)

        Assert.True(SBDBUser.DoesUserHaveDBRole(_login, TestRole, _admin).ReturnValue)
        ' The upper-cased name still matches; db_datawriter counts as held although this test
        ' added only TestRole, while db_owner does not.
        Assert.True(SBDBUser.DoesUserHaveDBRole(_login.ToUpperInvariant(), SBDBUser.VMY_DBROLE_DB_DATAWRITER, _admin).ReturnValue)
        Assert.False(SBDBUser.DoesUserHaveDBRole(_login, SBDBUser.VMY_DBROLE_DB_OWNER, _admin).ReturnValue)
        ' The case of the name returned from the database may differ, so the comparison ignores
        ' case.
        Assert.Equal(_login, SBDBUser.ReturnUserNameInDB(_login, _admin).ReturnValue, ignoreCase:=True)

        ' The new login connects with its own password.
        Dim conn As SqlConnection = Nothing
        ' Opening a connection with the new credentials proves the login, its password and its
        ' access to TCM all work.
        Dim opened = SBDB.OpenConnection(conn, SBDBTests.ConnectionString(_login, Password))
        Try
            Assert.False(opened.HasError, opened.SBErr.ErrorText)
            ' The login name is read from the new login's own connection, not from the admin one.
            Assert.Equal(_login, SBDBUser.ReturnLoggedInLogin(conn).ReturnValue)
        Finally
            SBDB.CloseConnection(conn)
        End Try
    End Sub

    <Fact>
    Public Sub RoleRemovedFromUserIsNoLongerSeen()
        Assert.False(SBDBUser.AddNewLogin(_login, Password, SBDBUser.pnuLoginType.pniSQLServer, "TCM", _admin, SBDBUser.UserLevel.Server).HasError)
        ' Here the grant gets a fourth argument of False, which the other test leaves out.
        Assert.True(SBDBUser.GrantLoginAccessToDatabase(_login, _login, _admin, False).ReturnValue)
        Assert.True(SBDBUser.AddDBRoleToUser(_login, TestRole, _admin).ReturnValue)
        Dim removed = SBDBUser.RemoveDBRoleFromUser(_login, TestRole, _admin)
        Assert.True(removed.ReturnValue, removed.SBErr.ErrorText)
        Assert.False(SBDBUser.DoesUserHaveDBRole(_login, TestRole, _admin).ReturnValue)
    End Sub

    <Fact>
    Public Sub ContainedLevelDropsTheDatabaseUser()
        Assert.False(SBDBUser.AddNewLogin(_login, Password, SBDBUser.pnuLoginType.pniSQLServer, "TCM", _admin, SBDBUser.UserLevel.Server).HasError)
        Assert.True(SBDBUser.GrantLoginAccessToDatabase(_login, _login, _admin, False).ReturnValue)
        ' At Contained level only the database user is removed, so the test checks it by granting
        ' database access again.
        Dim dropped = SBDBUser.DeleteLogin(_login, _login, SBDBUser.pnuLoginType.pniSQLServer, _admin, SBDBUser.UserLevel.Contained)
        Assert.True(dropped.ReturnValue, dropped.SBErr.ErrorText)
        ' The user is gone, so access can be granted again.
        Assert.True(SBDBUser.GrantLoginAccessToDatabase(_login, _login, _admin, False).ReturnValue)
    End Sub

    <Fact>
    Public Sub UnknownLoginDoesNotExist()
        ' The login was never created; a clean False with no error is expected, not a failure.
        Dim result = SBDBUser.DoesLoginExist(_login, SBDBUser.pnuLoginType.pniSQLServer, _admin, True)
        Assert.False(result.HasError, result.SBErr.ErrorText)
        Assert.False(result.ReturnValue)
    End Sub
End Class
