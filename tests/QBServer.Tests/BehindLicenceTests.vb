''' <summary>
''' The domain services' jobs for a session made behind the licence check (in the in-process copy of the
''' web application, through its pipeline and module).
''' </summary>
Public Class BehindLicenceTests

    Private Shared ReadOnly T As XNamespace = "http://tempuri.org/"
    ''' <summary>
    ''' Namespace of the reply's wrapper elements (RootResults, IncludedResults) and of the
    ''' change-set entry parts the tests build.
    ''' </summary>
    Private Shared ReadOnly Ria As XNamespace = "DomainServices"
    ''' <summary>
    ''' Namespace of the entities' data members in replies and in submitted change sets; a lookup by
    ''' a bare member name finds nothing.
    ''' </summary>
    Private Shared ReadOnly ModelNs As XNamespace = "http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model"

    ''' <summary>
    ''' One session for all tests of the class, made on the first Headers call; it is Shared because
    ''' xUnit makes a new class instance per test.
    ''' </summary>
    Private Shared _SessionID As String

    ''' <summary>
    ''' Makes the session once, after EnsureStarted, through the in-process host, the way
    ''' CreateSession makes it before its licence check; each call returns a new dictionary, so
    ''' optional headers from one call never reach the next.
    ''' </summary>
    Private Shared Function Headers(Optional projectID As Integer? = Nothing, Optional letterLibraryID As Integer? = Nothing) As Dictionary(Of String, String)
        If _SessionID Is Nothing Then
            QBServerHost.EnsureStarted()
            _SessionID = QBServerHost.InProcess.CreateSessionBehindLicence(QBServerHost.Login, QBServerHost.Password, QBServerHost.CustomerCode)
        End If
        Dim h As New Dictionary(Of String, String) From {{"SessionID", _SessionID}}
        ' Project and letter-library IDs go as extra headers only when given; for example
        ' Headers(5, 9) yields SessionID, ProjectID "5" and LetterLibraryID "9".
        If projectID.HasValue Then h("ProjectID") = projectID.Value.ToString()
        If letterLibraryID.HasValue Then h("LetterLibraryID") = letterLibraryID.Value.ToString()
        Return h
    End Function

    Private Shared Function RootResults(reply As XElement) As IEnumerable(Of XElement)
        ' The reply's first child is the operation's result; its RootResults children are the
        ' returned entities, and a reply without RootResults makes this throw instead of returning
        ' an empty sequence.
        Return reply.Elements().First().Element(Ria + "RootResults").Elements()
    End Function

    <Fact>
    Public Sub GetProjectsListsTheProjectsTheLoginHasRightsTo()
        Dim h = Headers()
        ' A random eight-hex-digit suffix keeps project numbers unique in a database shared by
        ' many tests and runs, for example QBSRV-1a2b3c4d.
        Dim number = "QBSRV-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Inserted without a project group, so the login must see it; SCOPE_IDENTITY gives back
        ' its new ID.
        Dim open = CInt(QBServerHost.Execute("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, OhjelmaTyyppi, YleNimikkeisto_ID) VALUES (@p0, '1', @p0, 8, 'Y'); SELECT CAST(SCOPE_IDENTITY() AS int)", number))
        Dim group = "G-" & number
        ' A fresh group, so no rights row for the session's login can exist for it.
        QBServerHost.Execute("INSERT INTO YleProjektiRyhma (ID) VALUES (@p0)", group)
        ' This project differs from the first only by its group, so its absence from the list can
        ' come from the group rights alone.
        Dim closed = CInt(QBServerHost.Execute("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, OhjelmaTyyppi, YleProjektiRyhma_ID, YleNimikkeisto_ID) VALUES (@p0, '1', @p0, 8, @p1, 'Y'); SELECT CAST(SCOPE_IDENTITY() AS int)", number & "-closed", group))

        ' The model reads every listed project's library (YleNimikkeisto_ID) as set, as the programs that create projects set it;
        ' projects that other test suites insert without one get one here.
        QBServerHost.Execute("UPDATE Projekti SET YleNimikkeisto_ID = 'Y' WHERE YleNimikkeisto_ID IS NULL")
        ' The list may hold projects of other tests, so the asserts check membership rather than
        ' the whole list.
        Dim ids = RootResults(QBServerHost.CallInProcess("QBService", "GetProjects", {}, h)).Select(Function(p) CInt(p.Element(ModelNs + "ProjectID").Value)).ToList()
        Assert.Contains(open, ids)
        Assert.DoesNotContain(closed, ids)
    End Sub

    ''' <summary>A project (open to every login) with one calculation; returns the project ID and the calculation ID.</summary>
    Private Shared Function InsertProject(ByRef calculationID As Integer) As Integer
        ' The same number fills Projektitunnus and Nimi; the report test reads Nimi back to look
        ' for it in the PDF.
        Dim number = "QBSRV-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim projectID = CInt(QBServerHost.Execute("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, OhjelmaTyyppi, YleNimikkeisto_ID) VALUES (@p0, '1', @p0, 12, 'Y'); SELECT CAST(SCOPE_IDENTITY() AS int)", number))
        ' One Alakohde row 'A1' under the project; its ID goes out through ByRef so callers can
        ' hang Rakenne and MaaraRivi rows on it.
        calculationID = CInt(QBServerHost.Execute("INSERT INTO Alakohde (Tunnus, Selite, Projekti_ID) VALUES ('A1', 'Calculation A1', @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID))
        Return projectID
    End Function

    ''' <summary>A budget letter library of the project; returns its ID.</summary>
    Private Shared Function InsertBudgetLibrary(projectID As Integer) As Integer
        ' Tests that need a letter library take it from here and pass the returned ID both as an
        ' argument and as the LetterLibraryID header.
        Return CInt(QBServerHost.Execute("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi, MaaraSummausTaso) VALUES (@p0, 'Budget', 3, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID))
    End Function

    <Fact>
    Public Sub GetBuildingElementBasicDataReturnsTheProjectsElements()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        ' Two elements, each with one RASijainti row of quantity 12 on an empty location code.
        For Each e In {({"W-01", "Outer wall"}), ({"W-02", "Inner wall"})}
            Dim id = CInt(QBServerHost.Execute("INSERT INTO Rakenne (Alakohde_ID, Koodi, ClassName, RTKoodi, RTSelite, Yks) VALUES (@p0, '1', 'Walls', @p1, @p2, 'm2'); SELECT CAST(SCOPE_IDENTITY() AS int)", calculationID, e(0), e(1)))
            QBServerHost.Execute("INSERT INTO RASijainti (Rakenne_ID, Sijainti_Tunnus, Maara) VALUES (@p0, '', 12)", id)
        Next

        Dim reply = QBServerHost.CallInProcess("QBService", "GetBuildingElementBasicData",
            {New XElement(T + "ProjectID", projectID), New XElement(T + "vReturnCostClassLabor", False), New XElement(T + "returnCostClassAll", False)}, Headers())
        ' With prices (a normal user's call) a total row with no code closes the list.
        Dim elements = RootResults(reply).Where(Function(e) e.Element(ModelNs + "Code").Value <> "").ToList()
        ' The codes are sorted before the comparison, so the assert does not depend on the order
        ' the service lists them in.
        Assert.Equal({"W-01", "W-02"}, elements.Select(Function(e) e.Element(ModelNs + "Code").Value).OrderBy(Function(c) c).ToArray())
        ' Name is matched against the RTSelite given at insert, for example "Inner wall" for W-02.
        Assert.Contains("Inner wall", elements.Select(Function(e) e.Element(ModelNs + "Name").Value))
    End Sub

    <Fact>
    Public Sub GetBuildingElementInfoReturnsTheElementWithItsComponentsAndResources()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        Dim ids As New List(Of Integer)
        For Each e In {"W-01", "W-02"}
            ' Muistio is "Memo " plus the code and RTSelite "Wall " plus the code, so Description
            ' can be told apart from the name.
            Dim id = CInt(QBServerHost.Execute("INSERT INTO Rakenne (Alakohde_ID, Koodi, ClassName, RTKoodi, RTSelite, Yks, Muistio) VALUES (@p0, '1', 'Walls', @p1, @p2, 'm2', @p3); SELECT CAST(SCOPE_IDENTITY() AS int)", calculationID, e, "Wall " & e, "Memo " & e))
            ' Two locations per element, L1 with 10 and L2 with 5, so the element's quantity is 15
            ' and its Location joins to "L1;L2".
            QBServerHost.Execute("INSERT INTO RASijainti (Rakenne_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'L1', 10); INSERT INTO RASijainti (Rakenne_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'L2', 5)", id)
            ' Each element has one component (2 per element unit) with one resource (0.5 per component unit, 100 each).
            Dim component = CInt(QBServerHost.Execute("INSERT INTO MaaraRivi (Alakohde_ID, ClassCode, Koodi, Selite, Yksikko) VALUES (@p0, '2', @p1, @p2, 'm3'); SELECT CAST(SCOPE_IDENTITY() AS int)", calculationID, "C" & e, "Concrete " & e))
            ' The RaErittely link carries Menekki 2, the Factor expected on each ChildComponent
            ' row.
            Dim link = CInt(QBServerHost.Execute("INSERT INTO RaErittely (Rakenne_ID, Menekki, MaaraRivi_ID) VALUES (@p0, 2, @p1); SELECT CAST(SCOPE_IDENTITY() AS int)", id, component))
            ' The component's quantities per location, 20 on L1 and 10 on L2, are 2 times the
            ' element's 10 and 5; each row points at the link.
            QBServerHost.Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara, RaErittely_ID) VALUES (@p0, 'L1', 20, @p1); INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara, RaErittely_ID) VALUES (@p0, 'L2', 10, @p1)", component, link)
            ' One resource with Menekki 0.5, Hinta 100 and Kerroin 1, so one element unit costs 2
            ' × 0.5 × 100 × 1 = 100.
            QBServerHost.Execute("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, Menekki, Hinta, Kerroin, KustannusLaji_Tunnus, Nimi1, MyyntiYksikko) VALUES (@p0, 0.5, 100, 1, 'M', @p1, 't')", component, "Cement " & e)
            ids.Add(id)
        Next

        ' Only the second element is asked for, so none of the first element's rows may appear.
        Dim reply = QBServerHost.CallInProcess("QBService", "GetBuildingElementInfo", {New XElement(T + "ProjectID", projectID), New XElement(T + "BuildingElementID", ids(1))}, Headers())
        Dim element = RootResults(reply).Single()
        ' Expected values traced from the inserts: Quantity 10 + 5 = 15, CostPerUnit 100,
        ' TotalCost 15 × 100 = 1500.
        Assert.Equal({"W-02", "Memo W-02", "L1;L2", "15", "100", "1500"},
                     {"Code", "Description", "Location", "Quantity", "CostPerUnit", "TotalCost"}.Select(Function(n) element.Element(ModelNs + n).Value).ToArray())
        ' The children go along as included entities, one row per location, with the figures of the detailed lists.
        Dim children = reply.Elements().First().Element(Ria + "IncludedResults").Elements().ToList()
        ' Picks included entities whose type attribute ends with ":" plus the type name, whatever
        ' prefix the serializer chose, and flattens each to Name|Factor|Quantity.
        Dim rows = Function(type As String) children.Where(Function(c) c.Attributes().Any(Function(a) a.Value.EndsWith(":" & type))).
            Select(Function(c) String.Join("|", {"Name", "Factor", "Quantity"}.Select(Function(n) c.Element(ModelNs + n).Value))).ToArray()
        ' Component quantities are the MRSijainti values 20 and 10 as stored.
        Assert.Equal({"Concrete W-02|2|20", "Concrete W-02|2|10"}, rows("ChildComponent"))
        ' Resource quantities are the component's times the resource's Menekki: 20 × 0.5 = 10 on
        ' L1 and 10 × 0.5 = 5 on L2.
        Assert.Equal({"Cement W-02|0.5|10", "Cement W-02|0.5|5"}, rows("ChildResource"))
    End Sub

    <Fact>
    Public Sub GetBuildingElementInfoGivesNoElementOfAnotherProject()
        Dim calculationID As Integer
        ' The asked-for project is visible to the login, so an empty answer below can come only
        ' from the element belonging to another project.
        Dim projectID = InsertProject(calculationID)
        ' The element belongs to a project in a group the login has no rights to.
        Dim number = "QBSRV-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        QBServerHost.Execute("INSERT INTO YleProjektiRyhma (ID) VALUES (@p0)", "G-" & number)
        Dim otherProjectID = CInt(QBServerHost.Execute("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, OhjelmaTyyppi, YleProjektiRyhma_ID, YleNimikkeisto_ID) VALUES (@p0, '1', @p0, 12, @p1, 'Y'); SELECT CAST(SCOPE_IDENTITY() AS int)", number, "G-" & number))
        Dim otherCalculationID = CInt(QBServerHost.Execute("INSERT INTO Alakohde (Tunnus, Selite, Projekti_ID) VALUES ('A1', 'Calculation A1', @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", otherProjectID))
        ' The element hangs under the other project's calculation, yet the call pairs its ID with
        ' the visible project's ID.
        Dim id = CInt(QBServerHost.Execute("INSERT INTO Rakenne (Alakohde_ID, Koodi, ClassName, RTKoodi, RTSelite, Yks) VALUES (@p0, '1', 'Walls', 'W-01', 'Outer wall', 'm2'); SELECT CAST(SCOPE_IDENTITY() AS int)", otherCalculationID))
        QBServerHost.Execute("INSERT INTO RASijainti (Rakenne_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'L1', 10)", id)

        Dim reply = QBServerHost.CallInProcess("QBService", "GetBuildingElementInfo", {New XElement(T + "ProjectID", projectID), New XElement(T + "BuildingElementID", id)}, Headers())
        ' No error is expected; the element is filtered out, leaving RootResults empty.
        Assert.Empty(RootResults(reply))
    End Sub

    <Fact>
    Public Sub GetProjectInfoIsFinishedOnlyAfterSetProjectFinished()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        ' A lambda, so each call reads GetProjectInfo afresh; IsFinished arrives as the XML
        ' boolean text "false" or "true".
        Dim isFinished = Function() RootResults(QBServerHost.CallInProcess("QBService", "GetProjectInfo", {New XElement(T + "ProjectID", projectID)}, Headers())).Single().Element(ModelNs + "IsFinished").Value
        Assert.Equal("false", isFinished())
        ' SetProjectFinished's reply is not checked; only the next read shows its effect.
        QBServerHost.CallInProcess("QBService", "SetProjectFinished", {New XElement(T + "ProjectID", projectID), New XElement(T + "vFinished", True)}, Headers())
        Assert.Equal("true", isFinished())
    End Sub

    <Fact>
    Public Sub GetProjectLocationsGivesTheLocationsWithTheirOrderNumbers()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        ' Codes B and A run against JarjestysNro 1 and 2, so the expected list follows the order
        ' numbers, not the codes.
        QBServerHost.Execute("INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID, JarjestysNro) VALUES ('B', 'Floor 1', @p0, 1); INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID, JarjestysNro) VALUES ('A', 'Floor 2', @p0, 2)", projectID)
        ' Budget service calls get the project both as an argument and as the ProjectID header.
        Dim locations = RootResults(QBServerHost.CallInProcess("BudgetService", "GetProjectLocations", {New XElement(T + "ProjectID", projectID)}, Headers(projectID)))
        Assert.Equal({"B:1", "A:2"}, locations.Select(Function(l) l.Element(ModelNs + "Code").Value & ":" & l.Element(ModelNs + "OrderNo").Value).ToArray())
    End Sub

    <Fact>
    Public Sub SendEmailToProjectSpecificUserWritesTheMailIntoTheMailFolder()
        ' A unique recipient lets the test pick its own mail out of a folder that other runs also
        ' fill.
        Dim recipient = "user-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.com"
        Dim sent = QBServerHost.CallInProcess("QBProgramAccessService", "SendEmailToProjectSpecificUser",
            {New XElement(T + "Email", recipient), New XElement(T + "UserID", "tmpuser7"), New XElement(T + "Password", "Secret7")}, Headers())
        ' The result element's text is the boolean answer.
        Assert.Equal("true", sent.Value)
        ' Single throws unless exactly one mail in the AppDir's App_Data\Mail folder names this
        ' recipient.
        Dim mail = IO.Directory.GetFiles(IO.Path.Combine(QBServerHost.AppDir, "App_Data", "Mail"), "*.eml").Select(Function(f) IO.File.ReadAllText(f)).Single(Function(m) m.Contains(recipient))
        ' The HTML body goes base64-encoded after the headers.
        Dim body = Text.Encoding.UTF8.GetString(Convert.FromBase64String(mail.Substring(mail.IndexOf(vbCrLf & vbCrLf)).Trim()))
        ' The user ID and password sent appear in the decoded body, joined by a line break tag.
        Assert.Contains("tmpuser7<br>Secret7", body)
    End Sub

    <Fact>
    Public Sub AnInsertedBudgetLetterRoundTripsThroughASubmit()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        Dim library = InsertBudgetLibrary(projectID)
        ' Letter 1000 exists before the submit, so the first read must list exactly that code.
        QBServerHost.Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite) VALUES (@p0, @p1, '1000', 'Earthworks')", projectID, library)
        Dim h = Headers(projectID, library)
        ' A lambda, so the list is read again after the submit.
        Dim getLetters = Function() RootResults(QBServerHost.CallInProcess("BudgetService", "GetBudgetLetters",
            {New XElement(T + "ProjectLetterLibraryID", library), New XElement(T + "ReturnCostClassPricesAndHours", False)}, h)).ToList()
        Assert.Equal({"1000"}, getLetters().Select(Function(l) l.Element(ModelNs + "Code").Value).ToArray())

        ' The xsi:type attribute tells the service which entity type the change-set entry carries.
        Dim xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
        ' The entity's members in the data contract's (alphabetical) order, as the client's serializer writes them.
        Dim entity = New XElement(Ria + "Entity", New XAttribute(XNamespace.Xmlns + "b", ModelNs.NamespaceName), New XAttribute(xsi + "type", "b:BudgetLetter"),
                                  New XElement(ModelNs + "Code", "2000"), New XElement(ModelNs + "Name", "Frame"),
                                  New XElement(ModelNs + "ProjectID", projectID), New XElement(ModelNs + "ProjectLetterLibraryID", library),
                                  New XElement(ModelNs + "Quantity", 3.5), New XElement(ModelNs + "Unit", "m3"))
        ' One entry with Id 0 and Operation Insert; LetterID is left out, so the new ID must come
        ' from the service.
        Dim changeSet = New XElement(T + "changeSet", New XElement(Ria + "ChangeSetEntry", entity, New XElement(Ria + "Id", 0), New XElement(Ria + "Operation", "Insert")))
        Dim submitted = QBServerHost.CallInProcess("BudgetService", "SubmitChanges", {changeSet}, h)
        ' Single throws unless the submit's reply carries exactly one LetterID.
        Dim newID = CInt(submitted.Descendants(ModelNs + "LetterID").Single().Value)
        Assert.True(newID > 0)

        Dim letters = getLetters()
        ' Picked by code, since the list also holds letter 1000.
        Dim inserted = letters.Single(Function(l) l.Element(ModelNs + "Code").Value = "2000")
        Assert.Equal(newID, CInt(inserted.Element(ModelNs + "LetterID").Value))
        Assert.Equal("Frame", inserted.Element(ModelNs + "Name").Value)
        Assert.Equal(3.5, CDbl(inserted.Element(ModelNs + "Quantity").Value))
    End Sub

    <Fact>
    Public Sub ADeletedBudgetLetterTakesItsConnectionsAlong()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        Dim library = InsertBudgetLibrary(projectID)
        Dim letterID = CInt(QBServerHost.Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite) VALUES (@p0, @p1, '1000', 'Earthworks'); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID, library))
        ' A LitteraConnect row on the same library and code '1000', which the delete must remove
        ' along with the letter.
        QBServerHost.Execute("INSERT INTO LitteraConnect (Littera, ProjektiLitteraNimikkeisto_ID, ConnectType, Sijainti_Tunnus) VALUES ('1000', @p0, 3, 'A')", library)

        Dim xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
        ' The entity names the existing letter by LetterID and code; for a delete, Name and
        ' Quantity are left out.
        Dim entity = New XElement(Ria + "Entity", New XAttribute(XNamespace.Xmlns + "b", ModelNs.NamespaceName), New XAttribute(xsi + "type", "b:BudgetLetter"),
                                  New XElement(ModelNs + "Code", "1000"), New XElement(ModelNs + "LetterID", letterID),
                                  New XElement(ModelNs + "ProjectID", projectID), New XElement(ModelNs + "ProjectLetterLibraryID", library))
        Dim changeSet = New XElement(T + "changeSet", New XElement(Ria + "ChangeSetEntry", entity, New XElement(Ria + "Id", 0), New XElement(Ria + "Operation", "Delete")))
        QBServerHost.CallInProcess("BudgetService", "SubmitChanges", {changeSet}, Headers(projectID, library))

        ' Both the letter row and its connection rows must be gone after the submit.
        Assert.Equal(0, CInt(QBServerHost.Execute("SELECT COUNT(*) FROM LitteraRivi WHERE ID = @p0", letterID)))
        Assert.Equal(0, CInt(QBServerHost.Execute("SELECT COUNT(*) FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = @p0", library)))
        ' A removed connection leaves the library's letter values to calculate.
        Assert.Equal(-1, CInt(QBServerHost.Execute("SELECT CalculateLetterValues FROM ProjektiLitteraNimikkeisto WHERE ProjektiLitteraNimikkeisto_ID = @p0", library)))
    End Sub

    <Fact>
    Public Sub AddToRecentProjectsOfTheBudgetServiceAnswersTrueWhenAdded()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        ' The answer is the result element's boolean text.
        Dim added = QBServerHost.CallInProcess("BudgetService", "AddToRecentProjects", {New XElement(T + "ProjectID", projectID)}, Headers())
        Assert.Equal("true", added.Value)
    End Sub

    <Fact>
    Public Sub DeletingUnlinkedLettersAndTheLibraryAnswersTrueWhenDone()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        Dim library = InsertBudgetLibrary(projectID)
        QBServerHost.Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite) VALUES (@p0, @p1, '1000', 'Earthworks')", projectID, library)
        Dim h = Headers(projectID, library)

        ' The parameter names start lowercase and differ in the "Id"/"ID" ending; XML names are
        ' case-sensitive, so they must match the operations' parameters exactly.
        Assert.Equal("true", QBServerHost.CallInProcess("BudgetService", "DeleteUnlinkedBudgetLetters", {New XElement(T + "projectLetterLibraryId", library)}, h).Value)
        ' The unlinked letter is checked gone before the library itself is deleted.
        Assert.Equal(0, CInt(QBServerHost.Execute("SELECT COUNT(*) FROM LitteraRivi WHERE ProjektiLitteraNimikkeisto_ID = @p0", library)))
        Assert.Equal("true", QBServerHost.CallInProcess("BudgetService", "DeleteProjectLetterLibrary", {New XElement(T + "projectLetterLibraryID", library)}, h).Value)
        Assert.Equal(0, CInt(QBServerHost.Execute("SELECT COUNT(*) FROM ProjektiLitteraNimikkeisto WHERE ProjektiLitteraNimikkeisto_ID = @p0", library)))
    End Sub

    <Fact>
    Public Sub LoadAddonsAnswersWithNoAddOnsWithoutALicence()
        ' With no add-on licence the reply holds an empty RootResults, not an error.
        Dim reply = QBServerHost.CallInProcess("BudgetService", "LoadAddons", {New XElement(T + "letterLibraryType", "Budget"), New XElement(T + "language", "en")}, Headers())
        Assert.Empty(RootResults(reply))
    End Sub

    <Fact>
    Public Sub GetReportsAndPrintReportReturnABudgetReport()
        Dim calculationID As Integer
        Dim projectID = InsertProject(calculationID)
        ' The project's name, read back to check that it appears in the printed report.
        Dim projectName = CStr(QBServerHost.Execute("SELECT Nimi FROM Projekti WHERE ID = @p0", projectID))
        Dim library = InsertBudgetLibrary(projectID)
        QBServerHost.Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite, Yksikko) VALUES (@p0, @p1, '100', 'Letter 100', 'kpl')", projectID, library)
        Dim h = Headers(projectID, library)
        ' Reports and their criteria use their own data-contract namespace, apart from ModelNs.
        Dim reportNs As XNamespace = "http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Report"

        Dim reports = QBServerHost.CallInProcess("BudgetService", "GetReports", {New XElement(T + "letterLibraryType", "Budget"), New XElement(T + "language", "fi")}, h)
        ' Single throws unless exactly one listed report has the ID T100.
        Dim t100 = RootResults(reports).Single(Function(r) r.Element(reportNs + "ReportID").Value = "T100")
        ' The report's criteria come along as included entities, each with its report's ID.
        Dim criteria = reports.Elements().First().Element(Ria + "IncludedResults").Elements().
            Where(Function(c) c.Element(reportNs + "ReportID").Value = "T100").Select(Function(c) New XElement(reportNs + "ReportCriteria", c.Elements())).ToList()
        ' cidProjectID must be among T100's criteria, or the project's ID would never reach the
        ' report.
        Assert.Contains("cidProjectID", criteria.Select(Function(c) c.Element(reportNs + "ReportCriteriaID").Value))
        ' Each rewrapped criterion gets a UserValue: the project and library IDs for their two
        ' criteria, its DefaultValue for the rest.
        For Each c In criteria
            Dim id = c.Element(reportNs + "ReportCriteriaID").Value
            Dim value = If(id = "cidProjectID", projectID.ToString(), If(id = "cidLetterLibraryID", library.ToString(), c.Element(reportNs + "DefaultValue").Value))
            ' ReplaceWith puts the new element at the old one's position, so the criterion keeps
            ' its members' order.
            c.Element(reportNs + "UserValue").ReplaceWith(New XElement(reportNs + "UserValue", value))
        Next

        ' The selected report goes back with its members under selectedReport, and the filled
        ' criteria under criteriaList.
        Dim printed = QBServerHost.CallInProcess("BudgetService", "PrintReport",
            {New XElement(T + "selectedReport", t100.Elements()), New XElement(T + "criteriaList", criteria)}, h)
        ' ReportContent is base64; decoding the bytes as UTF-8 is enough to find the PDF header
        ' and the project's name as text.
        Dim document = Text.Encoding.UTF8.GetString(Convert.FromBase64String(printed.Descendants(reportNs + "ReportContent").Single().Value))
        ' "%PDF-" is the PDF file signature.
        Assert.StartsWith("%PDF-", document)
        Assert.Contains(projectName, document)
    End Sub

End Class
