Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Talnotec.AppFramework

''' <summary>
''' Sign-in through QBWebAppSessionList as the authentication service calls it: customer settings
''' file, connection template, database checks, roles and rights.
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' These are shorthands for the two authentication modes that the customer settings file
    ''' enables.
    ''' </summary>
    Private Shared ReadOnly USER As SBAppDataDBAuthProperties.SBDBAuthMode = SBAppDataDBAuthProperties.SBDBAuthMode.USER
    Private Shared ReadOnly TEMPORARY As SBAppDataDBAuthProperties.SBDBAuthMode = SBAppDataDBAuthProperties.SBDBAuthMode.TEMPORARY

    <Fact>
    Public Sub CreatesASessionForALoginWithTheBrowserRole()
        Dim sessions = TestDb.NewSessionList()
        Using result = TestDb.CreateSession(sessions, TestDb.BrowserLogin, TestDb.Password, USER)
            Assert.False(result.HasError, result.SBErr.ToString)
            ' A session counts as made only when the returned ID differs from the list's invalid
            ' session number.
            Assert.NotEqual(sessions.InvalidSessionNumber, result.ReturnValue)
            Dim bApp = sessions.GetBAppBySessionID(result.ReturnValue)
            ' The browser login has only db_TCMBrowser, which yields the browser-user flag and the
            ' NormalUser role. Its data connection carries the login's own name as user.
            Assert.True(bApp.TCMDBRoles.IsTCMBrowserUser)
            Assert.Equal(QBWebAppRights.UserRoleEnum.NormalUser, bApp.BRights.UserRole)
            Assert.Equal(TestDb.BrowserLogin, bApp.DataDB.SourceProperties.UserName)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAWrongPassword()
        Dim sessions = TestDb.NewSessionList()
        Using result = TestDb.CreateSession(sessions, TestDb.BrowserLogin, "wrong" & TestDb.Password, USER)
            Assert.True(result.HasError)
            ' The number the authentication service turns into "Invalid username or password".
            Assert.Equal(-2147217843, result.SBErr.ErrorNumber)
            ' A refused sign-in returns the invalid session number and adds nothing to the session
            ' list.
            Assert.Equal(sessions.InvalidSessionNumber, result.ReturnValue)
            Assert.Empty(sessions.pucSessions)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAnUnknownCustomer()
        Dim sessions = TestDb.NewSessionList()
        ' CreateSession needs an HttpRequest, so only its URL is set here. The customer code
        ' NOSUCH has no settings file in the data directory.
        Dim request As New System.Web.HttpRequest("", "http://localhost/QBrowser/", "")
        Using result = sessions.CreateSession(New QBWebAppAuthProperties(TestDb.BrowserLogin, TestDb.Password, "NOSUCH", 1, TestDb.ProgramCode),
                                              TestDb.NewProgramSettings(), request, USER)
            ' The test pins -100010 as the error number for this case.
            Assert.Equal(-100010, result.SBErr.ErrorNumber)
        End Using
    End Sub

    <Fact>
    Public Sub RightsFollowTheLoginsDatabaseRoles()
        Dim sessions = TestDb.NewSessionList()
        ' This is the set of roles at NormalUser or above, the kind of list a service hands to
        ' IsSession.
        Dim normalOrHigher = QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser)
        ' Both sessions live in one list, so IsSession below checks each one by its own ID.
        Using restricted = TestDb.CreateSession(sessions, TestDb.RestrictedLogin, TestDb.Password, USER),
              admin = TestDb.CreateSession(sessions, TestDb.AdminLogin, TestDb.Password, USER)
            Assert.False(restricted.HasError, restricted.SBErr.ToString)
            Assert.False(admin.HasError, admin.SBErr.ToString)
            Assert.Equal(QBWebAppRights.UserRoleEnum.RestrictedUser, sessions.GetBAppBySessionID(restricted.ReturnValue).BRights.UserRole)
            Assert.Equal(QBWebAppRights.UserRoleEnum.Administrator, sessions.GetBAppBySessionID(admin.ReturnValue).BRights.UserRole)
            ' A service that needs a normal user or higher refuses the restricted user's session.
            Using check = sessions.IsSession(restricted.ReturnValue, False, normalOrHigher)
                ' The restricted session exists but fails the role check, so ReturnValue is False
                ' and the error number is -999996. The admin session passes the same check.
                Assert.False(check.ReturnValue)
                Assert.Equal(-999996, check.SBErr.ErrorNumber)
            End Using
            Using check = sessions.IsSession(admin.ReturnValue, False, normalOrHigher)
                Assert.True(check.ReturnValue)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TemporaryUserSignsInToItsProjectUntilItExpires()
        Dim subProjectID As Integer
        Dim projectID = TestDb.InsertProject(subProjectID)
        ' A GUID fragment keeps the user IDs distinct between runs against the same database. The
        ' expired user gets the same ID with "x" appended.
        Dim userID = "tmp" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim expiredID = userID & "x"
        Dim sessions = TestDb.NewSessionList()

        ' Added and listed as the user management service does it, over the browser user's session.
        Using browser = TestDb.CreateSession(sessions, TestDb.BrowserLogin, TestDb.Password, USER)
            Using query As New ProgramAccessQuery(sessions.GetBAppBySessionID(browser.ReturnValue).DataDB)
                ' Each add returns 1. The second user's expiry date lies one day in the past.
                Assert.Equal(1, query.AddProjectTemporaryUser(TestDb.ProgramCode, projectID, userID, "tp1", Date.Today.AddDays(7)))
                Assert.Equal(1, query.AddProjectTemporaryUser(TestDb.ProgramCode, projectID, expiredID, "tp2", Date.Today.AddDays(-1)))
                ' The listing returns both users whatever their expiry date. Both sides are
                ' sorted, so the order the query gives does not matter.
                Dim listed = query.GetProjectTemporaryUsers(TestDb.ProgramCode, projectID).Select(Function(u) u.Email).ToList()
                Assert.Equal({expiredID, userID}.OrderBy(Function(s) s), listed.OrderBy(Function(s) s))
            End Using
        End Using

        ' A temporary sign-in uses the user ID and the password given when the user was added. The
        ' resulting rights tie the session to that one project.
        Using temp = TestDb.CreateSession(sessions, userID, "tp1", TEMPORARY)
            Assert.False(temp.HasError, temp.SBErr.ToString)
            Dim bApp = sessions.GetBAppBySessionID(temp.ReturnValue)
            Assert.Equal(QBWebAppRights.UserRoleEnum.TemporaryUser, bApp.BRights.UserRole)
            Assert.Equal(projectID, bApp.BRights.TemporaryUserProjectID)
        End Using
        Using expired = TestDb.CreateSession(sessions, expiredID, "tp2", TEMPORARY)
            ' The user whose date has passed is refused with -100000.
            Assert.Equal(-100000, expired.SBErr.ErrorNumber)
        End Using
    End Sub

End Class
