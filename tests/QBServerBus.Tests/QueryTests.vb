Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Talnotec.AppFramework

''' <summary>
''' The query objects and the licence over a signed-in session's data area, as the domain services
''' hand it on.
''' </summary>
Public Class QueryTests

    ''' <summary>
    ''' Signs in the browser-role login with user authentication and returns that session's bus
    ''' object. The Return inside Using still disposes the sign-in result, but the session itself
    ''' stays in the list that was passed in.
    ''' </summary>
    Private Shared Function BrowserSession(sessions As QBWebAppSessionList) As QBWebAppBus
        Using result = TestDb.CreateSession(sessions, TestDb.BrowserLogin, TestDb.Password, SBAppDataDBAuthProperties.SBDBAuthMode.USER)
            Assert.False(result.HasError, result.SBErr.ToString)
            Return sessions.GetBAppBySessionID(result.ReturnValue)
        End Using
    End Function

    <Fact>
    Public Sub ProjectQueryReturnsTheBuildingElementsOfAProject()
        Dim subProjectID As Integer
        Dim projectID = TestDb.InsertProject(subProjectID)
        ' Both elements go into the one sub-project. The test then expects them back in insertion
        ' order, with the second element's name and its fractional quantity of 45.5 unchanged.
        TestDb.InsertBuildingElement(subProjectID, "W-01", "Outer wall", "m2", 120)
        TestDb.InsertBuildingElement(subProjectID, "W-02", "Inner wall", "m2", 45.5)
        Dim bApp = BrowserSession(TestDb.NewSessionList())

        Using query As New ProjectQuery(bApp.DataDB)
            Dim elements = query.ReturnProjectBuildingElementBasicData(projectID, False, False, False)
            Assert.Equal({"W-01", "W-02"}, elements.Select(Function(e) e.Code).ToArray())
            Assert.Equal("Inner wall", elements(1).Name)
            Assert.Equal(45.5, elements(1).Quantity)
        End Using
    End Sub

    <Fact>
    Public Sub LicenseHasNoSeatsWithoutLicenceSettings()
        Dim bApp = BrowserSession(TestDb.NewSessionList())
        ' Execute returns Nothing when the select finds no row, so this check shows that the
        ' licence setting is absent before the seat count is read.
        Assert.Null(TestDb.Execute("SELECT StringValue FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'QBrowserUserLicense'"))

        Using seats = TCMLicense.ReturnProgramActivationQuantityFromDB(TCMLicense.pnuLicenseRowType.enuTCMBrowser, bApp.DataDB.SourceProperties.ConnectionString)
            Assert.False(seats.HasError, seats.SBErr.ToString)
            ' With no licence row, the seat count for the browser program comes back as 0 and not
            ' as an error.
            Assert.Equal(0, seats.ReturnValue)
        End Using
    End Sub

    ''' <summary>A project with one component of 10 pcs: labour class 1 (0.5 h a piece at 30) and material class 2 (50 bricks a piece at 2).</summary>
    Private Shared Function InsertPricedProject() As Integer
        Dim subProjectID As Integer
        Dim projectID = TestDb.InsertProject(subProjectID)
        ' Class 1 is a labour class and class 2 is not. The resources below reach their class
        ' through this code.
        TestDb.InsertCostClass(projectID, "1", True)
        TestDb.InsertCostClass(projectID, "2", False)
        Dim componentID = TestDb.InsertComponent(subProjectID, "C-01", "pcs", 10)
        ' For the component's 10 pcs, Mason gives 0.5 × 30 × 10 = 150 and Brick gives 50 × 2 × 10
        ' = 1000. These are the two totals that
        ' ComponentDetailedDataWithAllCostClassesFillsNonLabourClasses expects.
        TestDb.InsertResource(componentID, "1", "Mason", 0.5, 30)
        TestDb.InsertResource(componentID, "2", "Brick", 50, 2)
        Return projectID
    End Function

    <Fact>
    Public Sub ResourceBasicDataWithoutPricesLeavesOutLabourAndPrices()
        Dim projectID = InsertPricedProject()
        Dim bApp = BrowserSession(TestDb.NewSessionList())

        Using query As New ProjectQuery(bApp.DataDB)
            ' With False passed, the labour resource (Mason) is left out, so only Brick comes
            ' back, and its TotalCost stays null.
            Dim resources = query.ReturnProjectResourceBasicData(projectID, False)
            Assert.Equal({"Brick"}, resources.Select(Function(r) r.Name).ToArray())
            Assert.Null(resources(0).TotalCost)
        End Using
    End Sub

    <Fact>
    Public Sub ComponentDetailedDataWithAllCostClassesFillsNonLabourClasses()
        Dim projectID = InsertPricedProject()
        Dim bApp = BrowserSession(TestDb.NewSessionList())

        Using query As New ProjectQuery(bApp.DataDB)
            ' Single() fails unless exactly one component row comes back. The expected 150 and
            ' 1000 are the class 1 and class 2 totals traced in InsertPricedProject.
            Dim component = query.ReturnProjectComponentDetailedData(projectID, True, False, True, False, False).Single()
            Assert.Equal(150.0, component.LaborCostClass1)
            Assert.Equal(1000.0, component.LaborCostClass2)
        End Using
    End Sub

    <Fact>
    Public Sub FinishingAProjectKeepsBrowserAccessOfAnotherProgramsTemporaryUser()
        Dim subProjectID As Integer
        Dim projectID = TestDb.InsertProject(subProjectID)
        Dim userID = "temp-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.com"
        ' The temporary user belongs to another program ('Production'), while its QBrowser access
        ' row is active (-1). Finishing the project must leave that row at -1.
        TestDb.Execute("INSERT INTO ProjectTemporaryUsers (Project_ID, UserID, ProgramCode) VALUES (@p0, @p1, 'Production')", projectID, userID)
        TestDb.Execute("INSERT INTO ProgramAccessLog (ProgramCode, UserID, UserType, Active) VALUES ('QBrowser', @p0, 0, -1)", userID)
        Dim bApp = BrowserSession(TestDb.NewSessionList())

        Using query As New ProjectQuery(bApp.DataDB)
            query.SetQBrowserProjectFinished(projectID, True)
        End Using
        Assert.Equal(-1, CInt(TestDb.Execute("SELECT Active FROM ProgramAccessLog WHERE ProgramCode = 'QBrowser' AND UserID = @p0 AND UserType = 0", userID)))
    End Sub

End Class
