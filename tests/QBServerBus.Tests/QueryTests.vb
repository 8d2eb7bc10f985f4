Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Talnotec.AppFramework

''' <summary>
''' The query objects and the licence over a signed-in session's data area, as the domain services
''' hand it on.
''' </summary>
Public Class QueryTests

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
        Assert.Null(TestDb.Execute("SELECT StringValue FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'QBrowserUserLicense'"))

        Using seats = TCMLicense.ReturnProgramActivationQuantityFromDB(TCMLicense.pnuLicenseRowType.enuTCMBrowser, bApp.DataDB.SourceProperties.ConnectionString)
            Assert.False(seats.HasError, seats.SBErr.ToString)
            Assert.Equal(0, seats.ReturnValue)
        End Using
    End Sub

End Class
