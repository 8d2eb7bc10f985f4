Imports QBServer.Tests
Imports Selranix.QuantityBrowser.AppMain
Imports Selranix.QuantityBrowser.AppMain.My.Resources
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA

''' <summary>
''' The client's jobs through its own bus, domain contexts and view models against the started QB server (one
''' class: the client keeps its application and session in shared state).
''' </summary>
Public Class ServerJobTests

    ''' <summary>A project open to every login, with a budget letter library; returns the project ID.</summary>
    Private Shared Function InsertProject(ByRef libraryID As Integer) As Integer
        ' The server must be running before Execute can reach its database.
        QBServerHost.EnsureStarted()
        ' Eight hex characters of a new GUID give each call its own project number.
        Dim number = "QBCLI-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' @p0 is bound to the number and used for both Projektitunnus and Nimi; SCOPE_IDENTITY in
        ' the same batch returns the new row's ID.
        Dim projectID = CInt(QBServerHost.Execute("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, OhjelmaTyyppi, YleNimikkeisto_ID) VALUES (@p0, '1', @p0, 12, 'Y'); SELECT CAST(SCOPE_IDENTITY() AS int)", number))
        ' The library ID goes back to the caller through the ByRef parameter, and the project ID
        ' is the return value.
        libraryID = CInt(QBServerHost.Execute("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi, MaaraSummausTaso) VALUES (@p0, 'Budget', 3, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID))
        Return projectID
    End Function

    ''' <summary>A session's bus with the project and library current, as the pages set them.</summary>
    Private Shared Function OpenProject(projectID As Integer, libraryID As Integer) As Selranix.QuantityBrowser.Bus.QBAppBus(Of QBNavigator)
        ' StartSession gives a bus whose calls go through the relay with a session already made.
        Dim bus = QBClientHost.StartSession()
        ' Only ProjectID is set on the current project; that is what the calls below need.
        bus.DataWS.CurrentProject = New ProjectBasicData With {.ProjectID = projectID}
        bus.DataWS.CurrentLetterLibraryID = libraryID
        Return bus
    End Function

    <Fact>
    Public Sub AWrongPasswordShowsTheProgramsMessage()
        ' This bus talks to the server directly, with no relay and no session.
        Dim bus = QBClientHost.StartApp(QBClientHost.StartedServer)
        Dim main As New vmMain(bus)
        Dim shown As String = Nothing
        ' The handler keeps the message of the error dialog the navigator would show.
        AddHandler bus.EServer.Navigator.ShowErrorMessage, Sub(title, message) shown = message
        bus.WSAuthProperties.UserID = QBServerHost.Login
        bus.WSAuthProperties.Password = "wrong" & QBServerHost.Password
        bus.WSAuthProperties.CustomerCode = QBServerHost.CustomerCode
        ' Initializing the connection succeeds even with a wrong password; the failure appears
        ' only when the session is created.
        Assert.False(bus.DataWS.InitializeConnection(bus.WSAuthProperties).HasError)

        Dim answered As New Threading.ManualResetEvent(False)
        ' The callback only signals; completions run on the thread pool while the test thread
        ' waits.
        bus.DataWS.CreateSession("QBrowser", AuthModeEnum.Normal, Sub(result) answered.Set())
        Assert.True(answered.WaitOne(120000))
        ' The captured message must be the program's own text from the UIStrings resources.
        Assert.Equal(UIStrings.String2, shown)
        ' After the failed login the client must not consider itself in a session.
        Assert.False(bus.DataWS.IsSession)
    End Sub

    <Fact>
    Public Sub ACallWithoutASessionEndsOnTheLoginPage()
        ' No session is made, so any data call is refused by the server.
        Dim bus = QBClientHost.StartApp(QBClientHost.StartedServer)
        Dim main As New vmMain(bus)
        Dim toLogin As Boolean
        AddHandler bus.EServer.Navigator.ShowLogin, Sub() toLogin = True
        Dim context = bus.DataWS.CreateConnection()
        ' Handled marks the error as handled, so the failed load does not throw and its Error
        ' stays readable.
        Dim load = context.Load(context.GetProjectsQuery(), AddressOf QBClientHost.Handled, Nothing)
        ' The wait is not asserted; HandleError below is handed the load's Error.
        Threading.SpinWait.SpinUntil(Function() load.IsComplete, 120000)

        ' The expired-session answer is not shown as an error: the user is sent to log in.
        Assert.False(main.HandleError(load.Error, "Projects"))
        ' The ShowLogin handler above must have been raised by HandleError.
        Assert.True(toLogin)
    End Sub

    <Fact>
    Public Sub AChangedBudgetLetterIsSaved()
        Dim libraryID As Integer
        Dim projectID = InsertProject(libraryID)
        ' One letter is inserted under the project's new library and its ID kept for the check.
        Dim letterID = CInt(QBServerHost.Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite) VALUES (@p0, @p1, '1000', 'Earthworks'); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID, libraryID))
        Dim context = OpenProject(projectID, libraryID).DataWS.CreateBudgetConnection()

        ' Single needs the new library to hold only the letter inserted above.
        Dim letter = QBClientHost.Done(context.Load(context.GetBudgetLettersQuery(libraryID, False), AddressOf QBClientHost.Handled, Nothing)).Entities.Single()
        ' The entity's Name is stored in the Selite column, checked below.
        letter.Name = "Earthworks and filling"
        ' Done waits for the submit and fails on any error.
        QBClientHost.Done(context.SubmitChanges(AddressOf QBClientHost.Handled, Nothing))

        Assert.Equal("Earthworks and filling", QBServerHost.Execute("SELECT Selite FROM LitteraRivi WHERE ID = @p0", letterID))
        ' After a successful submit the context holds no pending changes.
        Assert.False(context.HasChanges)
    End Sub

    <Fact>
    Public Sub AChangedLocationIsSaved()
        Dim libraryID As Integer
        Dim projectID = InsertProject(libraryID)
        Dim locationID = CInt(QBServerHost.Execute("INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID, Unit, Scale) VALUES ('L1', 'Floor 1', @p0, 'm2', 1); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID))
        Dim context = OpenProject(projectID, libraryID).DataWS.CreateBudgetConnection()

        ' The project has only the one location inserted above, so Single applies.
        Dim location = QBClientHost.Done(context.Load(context.GetProjectLocationsQuery(projectID), AddressOf QBClientHost.Handled, Nothing)).Entities.Single()
        ' Both Scale and OrderNo are changed so that one submit must write both columns.
        location.Scale = 2
        location.OrderNo = 3
        QBClientHost.Done(context.SubmitChanges(AddressOf QBClientHost.Handled, Nothing))

        Assert.Equal(2, CInt(QBServerHost.Execute("SELECT Scale FROM Sijainti WHERE ID = @p0", locationID)))
        ' OrderNo is stored in the JarjestysNro column.
        Assert.Equal(3, CInt(QBServerHost.Execute("SELECT JarjestysNro FROM Sijainti WHERE ID = @p0", locationID)))
    End Sub

    <Fact>
    Public Sub AReportListComesWithEachReportsCriteria()
        Dim libraryID As Integer
        Dim projectID = InsertProject(libraryID)
        Dim context = OpenProject(projectID, libraryID).DataWS.CreateBudgetConnection()

        ' The report list is asked for the Budget library type in Finnish ("fi").
        Dim reports = QBClientHost.Done(context.Load(context.GetReportsQuery(LetterLibraryType.Budget, "fi"), AddressOf QBClientHost.Handled, Nothing)).Entities.ToList()
        ' The T100 report must already be in the database; the test inserts no reports.
        Dim report = reports.Single(Function(r) r.ReportID = "T100")
        ' The criteria come with the report, with no separate load.
        Assert.Contains("cidProjectID", report.CriteriaList.Select(Function(c) c.ReportCriteriaID))
        ' Every criterion in the list belongs to the report it came with.
        Assert.All(report.CriteriaList, Sub(c) Assert.Equal("T100", c.ReportID))
    End Sub

    <Fact>
    Public Sub ASelectedElementOpensItsPageWithComponentsAndResources()
        Dim libraryID As Integer
        Dim projectID = InsertProject(libraryID)
        ' A calculation, an element in it, a component linked to the element through RaErittely,
        ' the quantities of both at location L1 and one resource of the component are built up in
        ' turn.
        Dim calculationID = CInt(QBServerHost.Execute("INSERT INTO Alakohde (Tunnus, Selite, Projekti_ID) VALUES ('A1', 'Calculation A1', @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID))
        Dim elementID = CInt(QBServerHost.Execute("INSERT INTO Rakenne (Alakohde_ID, Koodi, ClassName, RTKoodi, RTSelite, Yks) VALUES (@p0, '1', 'Walls', 'W-01', 'Outer wall', 'm2'); SELECT CAST(SCOPE_IDENTITY() AS int)", calculationID))
        QBServerHost.Execute("INSERT INTO RASijainti (Rakenne_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'L1', 10)", elementID)
        Dim componentID = CInt(QBServerHost.Execute("INSERT INTO MaaraRivi (Alakohde_ID, ClassCode, Koodi, Selite, Yksikko) VALUES (@p0, '2', 'C1', 'Concrete', 'm3'); SELECT CAST(SCOPE_IDENTITY() AS int)", calculationID))
        Dim linkID = CInt(QBServerHost.Execute("INSERT INTO RaErittely (Rakenne_ID, Menekki, MaaraRivi_ID) VALUES (@p0, 2, @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", elementID, componentID))
        QBServerHost.Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara, RaErittely_ID) VALUES (@p0, 'L1', 20, @p1)", componentID, linkID)
        QBServerHost.Execute("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, Menekki, Hinta, Kerroin, KustannusLaji_Tunnus, Nimi1, MyyntiYksikko) VALUES (@p0, 0.5, 100, 1, 'M', 'Cement', 't')", componentID)
        Dim bus = OpenProject(projectID, libraryID)

        ' The element list opened for the project; a detailed row of the project is selected in it.
        Dim list = QBClientHost.OpenPage(Of vmProjectItemElements)(bus, New Dictionary(Of String, String) From {{"id", projectID.ToString}})
        ' The handler below fills this with the project and element IDs the navigator is asked to
        ' show.
        Dim shown As Integer() = Nothing
        AddHandler bus.EServer.Navigator.ShowElement, Sub(project, elementShown) shown = {project, elementShown}
        Dim context = bus.DataWS.CreateConnection()
        ' Setting SelectedItem on the list's view model is what calls ShowElement; the project has
        ' one detailed row, so Single applies.
        list.SelectedItem = QBClientHost.Done(context.Load(context.GetBuildingElementDetailedDataQuery(projectID, False, False, False, False), AddressOf QBClientHost.Handled, Nothing)).Entities.Single()
        ' The navigator gets the project ID and the element ID inserted above.
        Assert.Equal({projectID, elementID}, shown)

        ' The address QBUIApp goes to for it is the element page's, which reads the two IDs it loads the element by.
        Dim mapped = QBUriMapper.Create().MapUri(New Uri(Windows.Browser.HttpUtility.UrlEncode(String.Format(NavigationConsts.QBPages.URL_PROJECT_ELEMENT, shown(0), shown(1))), UriKind.Relative))
        ' The element page is the mapped target for that address.
        Assert.StartsWith("/pgProjectElement.xaml?", mapped.OriginalString)
        ' OpenPage asserts that CheckParams accepts the parsed parameters and sets the page's
        ' fields from them.
        Dim page = QBClientHost.OpenPage(Of vmProjectElement)(bus, Windows.Navigation.UriMapper.ParseQueryString(mapped))
        ' The lambda reads the private fields that CheckParams filled.
        Dim field = Function(name As String) CInt(GetType(vmProjectElement).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(page))
        ' The element is loaded by the IDs the page read from its address, not by the test's own
        ' IDs.
        Dim element = QBClientHost.Done(context.Load(context.GetBuildingElementInfoQuery(field("prProjectID"), field("prElementID")), AddressOf QBClientHost.Handled, Nothing)).Entities.Single()
        Assert.Equal("W-01", element.Code)
        ' The component reaches the element through its RaErittely link.
        Assert.Equal({"Concrete"}, element.Components.Select(Function(c) c.Name).ToArray())
        Assert.Equal({"Cement"}, element.Resources.Select(Function(r) r.Name).ToArray())
    End Sub

    <Fact>
    Public Sub TheScheduleButtonPressedBeforeTheProjectHasLoadedDoesNothing()
        Dim bus = QBClientHost.StartApp(QBClientHost.StartedServer)
        ' The page is opened without a session and nothing is loaded, so its Project stays
        ' Nothing.
        Dim page = QBClientHost.OpenPage(Of vmProductionProject)(bus, New Dictionary(Of String, String) From {{"id", "1"}})
        Dim toSelection As Boolean
        AddHandler bus.EServer.Navigator.ShowLetterLibrarySelection, Sub(project, type) toSelection = True

        ' Where the schedule button's command (no CanExecute) ends, the page's Project still Nothing; the command itself
        ' notifies IsLoading through WPF's Application (not under Mono).
        GetType(vmProductionProject).GetMethod("NavigateToScheduleManagement", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(page, {page.Project})
        ' With no loaded project the command must not open the letter library selection.
        Assert.False(toSelection)
    End Sub

End Class
