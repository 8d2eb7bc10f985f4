Imports System.Data.SqlClient
Imports Talnotec.AppFramework
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model
Imports CT = Selranix.QuantityBrowser.Server.Bus.Misc.CommonType

''' <summary>
''' BudgetQuery (035) as BudgetService calls it, through the SQL Server stand-in and db/: each test inserts
''' its own projects (two components with one resource each, a labour and a material cost class) and letters.
''' </summary>
Public Class BudgetQueryTests

    Private Shared ReadOnly Property SqlConnectionString As String
        Get
            ' An unset or empty SQLSTANDIN_PORT leaves the data source without a port; otherwise
            ' the port follows a comma, SQL Server's host,port form. Every connection, direct or
            ' through DataDB, uses this string.
            Dim port = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
            Dim dataSource = If(String.IsNullOrEmpty(port), "127.0.0.1", "127.0.0.1," & port)
            Return "Data Source=" & dataSource & ";Initial Catalog=TCM;User ID=sa;Password=StandIn#Dev1"
        End Get
    End Property

    ''' <summary>The session's data area as QBWebAppSessionList builds it: a SQL login and the three model metadata keys.</summary>
    Private Shared Function DataDB() As SBAppDataEF
        Dim metadata As New Dictionary(Of String, String) From {
            {"TCMModel", "res://*/Models.edmTCMModel.csdl|res://*/Models.edmTCMModel.ssdl|res://*/Models.edmTCMModel.msl"},
            {"ProgramAccess", "res://*/Models.edmTCMProgramAccess.csdl|res://*/Models.edmTCMProgramAccess.ssdl|res://*/Models.edmTCMProgramAccess.msl"},
            {"TCMBudgetModel", "res://*/Models.edmTCMBudget.csdl|res://*/Models.edmTCMBudget.ssdl|res://*/Models.edmTCMBudget.msl"}}
        ' The template keeps everything but the credentials, which become |USER| and |PASSWORD|;
        ' Replace must match the credential text of SqlConnectionString exactly, or the template
        ' keeps the literal login. The login itself goes to SBAppDataEFAuthProperties separately,
        ' in USER mode.
        Dim template = SqlConnectionString.Replace("User ID=sa;Password=StandIn#Dev1", "User ID=|USER|;Password=|PASSWORD|")
        Dim data As New SBAppDataEF
        data.SourceProperties = New SBAppDataEFAuthProperties("BudgetQuery.Tests", template, "sa", "StandIn#Dev1", "", SBAppDataDBAuthProperties.SBDBAuthMode.USER, metadata)
        Return data
    End Function

    Private Shared Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using connection As New SqlConnection(SqlConnectionString)
            connection.Open()
            Using command As New SqlCommand(sql, connection)
                For i = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
                Next
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Function Insert(sql As String, ParamArray values() As Object) As Integer
        ' SCOPE_IDENTITY runs in the same batch and scope, so it returns the key this INSERT
        ' created and not one made by a trigger; every table inserted through here needs an
        ' identity column, since a NULL result cannot pass CInt.
        Return CInt(Scalar(sql & "; SELECT CAST(SCOPE_IDENTITY() AS int)", values))
    End Function

    ''' <summary>
    ''' A project with calculation A1, cost classes L (labour) and M (material), component K1 (10 m2 at
    ''' location S1, resource R1: 1 m3/m2 at 2 = 20) and component K2 (5 m at S1, resource R2: 0.5 h/m at 30 = 75).
    ''' </summary>
    Private Class TestProject
        ''' <summary>
        ''' IDs of the new Projekti row, of the MaaraRivi rows for K1 and K2 and of the
        ''' ProjektiLitteraNimikkeisto row, as Insert returned them.
        ''' </summary>
        Public ProjectID As Integer
        Public Component1 As Integer
        Public Component2 As Integer
        Public Library As Integer
    End Class

    ''' <summary>
    ''' Builds the project and one letter per code, with the code as both Tunnus and Selite. The
    ''' number joins "BQT-" and 8 hex digits of a GUID, so each test works on its own project even
    ''' in a shared database. Totals: K1 10 * 1 * 2 = 20, K2 5 * 0.5 * 30 = 75, 95 in all.
    ''' </summary>
    Private Shared Function InsertProject(libraryType As CT.LetterLibraryType, ParamArray letterCodes() As String) As TestProject
        Dim p As New TestProject
        Dim number = "BQT-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' @p0 serves as both the project number and the name.
        p.ProjectID = Insert("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, OhjelmaTyyppi) VALUES (@p0, '1', @p0, 8)", number)
        Dim calculation = Insert("INSERT INTO Alakohde (Tunnus, Projekti_ID) VALUES ('A1', @p0)", p.ProjectID)
        ' L gets TyoKasittely -1 and M gets 0; their other columns are the same.
        Insert("INSERT INTO KustannusLaji (Tunnus, Selite, Projekti_ID, TyoKasittely, SosiaaliKuluPros, Kerroin) VALUES ('L', 'Labour', @p0, -1, 0, 1)", p.ProjectID)
        Insert("INSERT INTO KustannusLaji (Tunnus, Selite, Projekti_ID, TyoKasittely, SosiaaliKuluPros, Kerroin) VALUES ('M', 'Material', @p0, 0, 0, 1)", p.ProjectID)
        Insert("INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID) VALUES ('S1', 'Floor 1', @p0)", p.ProjectID)
        p.Component1 = Insert("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko, ClassCode) VALUES (@p0, 'K1', 'Slab', 'm2', 'C')", calculation)
        p.Component2 = Insert("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko, ClassCode) VALUES (@p0, 'K2', 'Edge', 'm', 'C')", calculation)
        ' Quantities are held per location: 10 for K1 and 5 for K2, both at S1.
        Insert("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'S1', 10)", p.Component1)
        Insert("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'S1', 5)", p.Component2)
        Insert("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, RowCode, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, Kerroin) VALUES (@p0, 'R1', 'Concrete', 'm3', 'M', 1, 2, 1)", p.Component1)
        Insert("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, RowCode, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, Kerroin) VALUES (@p0, 'R2', 'Work', 'h', 'L', 0.5, 30, 1)", p.Component2)
        ' The library type is written as its Short value, and MaaraSummausTaso starts at 1.
        p.Library = Insert("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi, MaaraSummausTaso) VALUES (@p0, 'Lib', @p1, 1)", p.ProjectID, CShort(libraryType))
        For Each code In letterCodes
            Insert("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite) VALUES (@p0, @p1, @p2, @p2)", p.ProjectID, p.Library, code)
        Next
        Return p
    End Function

    <Fact>
    Public Sub TwoComponentsConnectedToABudgetLetter_GiveTheLettersCostAndQuantity()
        Dim p = InsertProject(CT.LetterLibraryType.Budget, "100", "200")
        Using bq As New BudgetQuery(DataDB())
            ' Both components go to letter 100 by component ID; letter 200 stays without
            ' connections.
            Assert.True(bq.UpdateComponentLetterConnection(p.Component1, "100", p.Library, "tester"))
            Assert.True(bq.UpdateComponentLetterConnection(p.Component2, "100", p.Library, "tester"))
            ' The letter values are calculated here, before ReturnBudgetLetters reads them.
            Assert.True(bq.GetCalculateLetterValues(p.Library))

            Dim letter = bq.ReturnBudgetLetters(p.ProjectID, p.Library, True).Single(Function(l) l.Code = "100")
            ' 20 + 75 = 95 in cost and 10 + 5 = 15 in quantity; cost class 1 takes K2's 75, cost
            ' class 2 takes K1's 20, and L's hours are 5 m * 0.5 h/m = 2.5.
            Assert.Equal(95, letter.KuaTotalSum, 6)
            Assert.Equal(15, letter.Quantity, 6)
            Assert.True(letter.QuantityLocked)
            Assert.Equal(75, letter.CostClass1TotalSum, 6)   ' L is the first cost class by code
            Assert.Equal(20, letter.CostClass2TotalSum, 6)
            Assert.Equal(2.5, letter.CostClass1TotalHours, 6)

            ' Letter 200 has no connections, so DeleteUnlinkedBudgetLetters removes it and keeps 100.
            bq.DeleteUnusedBudgetLetters(p.Library)
            Assert.Equal({"100"}, bq.ReturnProjectLettersBasic(p.Library).Select(Function(l) l.Code).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectTotals_CountTheRowsNotInAnyLetterOfTheLibrary()
        Dim p = InsertProject(CT.LetterLibraryType.Budget, "100")
        Using bq As New BudgetQuery(DataDB())
            ' The project total counts both components whatever the library; with no connection
            ' all 95 are unlinked, and linking K1 leaves K2's 75.
            Assert.Equal(95, bq.ReturnProjectTotalSum(p.ProjectID), 6)
            Assert.Equal(95, bq.ReturnProjectLetterLibraryNotLinkedTotalSum(p.ProjectID, p.Library), 6)
            bq.UpdateComponentLetterConnection(p.Component1, "100", p.Library, "tester")
            Assert.Equal(75, bq.ReturnProjectLetterLibraryNotLinkedTotalSum(p.ProjectID, p.Library), 6)

            ' The rows no letter counts stand in the list as the default letter.
            Dim free = bq.ReturnBudgetLetters(p.ProjectID, p.Library, False).Single(Function(l) l.Code = ProjectBudgetLetterConst.DefaultLetterCode)
            ' 75 is K2's cost, the same as the unlinked total above.
            Assert.Equal(75, free.KuaTotalSum, 6)

            ' The component list shows K1 in letter 100; only K2 is left without a letter.
            Dim items = bq.ReturnCostItemsAndLetterConnections(p.ProjectID, p.Library, False, CT.CostItemType.Component, CT.CostItemType.ResourceComponentQuantity).ToList
            Assert.Equal("100", items.Single(Function(i) i.Code = "K1").LetterCode)
            Assert.Equal({"K2"}, bq.ReturnCostItemsAndLetterConnections(p.ProjectID, p.Library, True, CT.CostItemType.Component, CT.CostItemType.ResourceComponentQuantity).Select(Function(i) i.Code).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingTheLastResourceOfALetter_LeavesTheLetterWithoutConnections()
        Dim p = InsertProject(CT.LetterLibraryType.Budget, "300")
        Using bq As New BudgetQuery(DataDB())
            ' Connects resource R2 of calculation A1, cost class L and unit h to letter 300.
            Assert.True(bq.UpdateResourceLetterConnection(p.ProjectID, "A1", "L", Nothing, "R2", "Work", "h", False, "", "300", p.Library, "tester"))
            Dim resource = bq.ReturnResourceCostItems(p.Library, "300").Single
            ' The resource's 75 equals K2's total, and letter 300 shows the same sum.
            Assert.Equal(75, resource.TotalSum, 6)
            Assert.Equal(75, bq.ReturnBudgetLetters(p.ProjectID, p.Library, False).Single(Function(l) l.Code = "300").KuaTotalSum, 6)

            ' BudgetService.DeleteResourceCostItem on a budget library.
            bq.DeleteLetterConnectCostItem(resource.LetterConnectID)
            bq.DeleteLetterConnectResourceComponentsWithoutResource(p.Library)
            Assert.False(bq.DoesLetterHaveLetterConnections(p.Library, "300"))
        End Using
    End Sub

    <Fact>
    Public Sub CopyingConnectionsFromAnotherProject_ConnectsTheSameComponents()
        Dim source = InsertProject(CT.LetterLibraryType.Budget, "100")
        ' The destination project has the same components but no letters at all.
        Dim dest = InsertProject(CT.LetterLibraryType.Budget)
        Using bq As New BudgetQuery(DataDB())
            bq.UpdateComponentLetterConnection(source.Component2, "100", source.Library, "tester")
            bq.CopyLetterConnectionsFromProject(source.ProjectID, source.Library, dest.ProjectID, dest.Library, False, CT.LetterLibraryType.Budget, "tester", False)

            Dim items = bq.ReturnCostItemsAndLetterConnections(dest.ProjectID, dest.Library, False, CT.CostItemType.Component, CT.CostItemType.ResourceComponentQuantity).ToList
            ' K1 reads "" rather than Nothing; since the destination had no letters, finding
            ' letter 100 there with K2's 75 shows the copy also creates the letter.
            Assert.Equal("100", items.Single(Function(i) i.Code = "K2").LetterCode)
            Assert.Equal("", items.Single(Function(i) i.Code = "K1").LetterCode)
            Assert.Equal(75, bq.ReturnBudgetLetters(dest.ProjectID, dest.Library, False).Single(Function(l) l.Code = "100").KuaTotalSum, 6)
        End Using
    End Sub

    <Fact>
    Public Sub AProcurementTypeInUse_CannotBeDeleted()
        Dim p = InsertProject(CT.LetterLibraryType.Procurement)
        Using bq As New BudgetQuery(DataDB())
            Dim type As New ProcurementTypeBasic With {.Code = "Subcontract", .ProjectLetterLibraryID = p.Library}
            ' InsertProcurementType fills ProcurementTypeID on the passed object, and the letter
            ' then refers to it.
            bq.InsertProcurementType(type)
            Dim letter As New ProcurementLetter With {.Code = "H1", .Name = "Frame", .ProjectLetterLibraryID = p.Library, .ProcurementType_ID = type.ProcurementTypeID}
            bq.InsertProcurementLetter(letter, "tester")

            Assert.True(bq.ReturnProcurementTypeInUse(p.Library, type.ProcurementTypeID))
            ' While a letter refers to the type, deletion must throw; any exception type passes.
            Assert.ThrowsAny(Of Exception)(New Action(Sub() bq.DeleteProcurementType(type.ProcurementTypeID)))

            ' Clearing the letter's type and saving it removes the only use, so the same delete
            ' then succeeds and leaves no types.
            letter.ProcurementType_ID = Nothing
            bq.UpdateProcurementLetter(letter)
            Assert.False(bq.ReturnProcurementTypeInUse(p.Library, type.ProcurementTypeID))
            bq.DeleteProcurementType(type.ProcurementTypeID)
            Assert.Empty(bq.ReturnProcurementTypes(p.Library))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAYleLetterLibrary_CopiesItsLettersOncePerType()
        ' The project starts with a Normal library only; after the selection its project info must
        ' point to a budget library holding the general library's two letters.
        Dim p = InsertProject(CT.LetterLibraryType.Normal)
        Dim yleLibrary = Insert("INSERT INTO YleLitteraNimikkeisto (Selite, YleNimikkeisto_ID, NimikkeistoTyyppi) VALUES (@p0, 'Y', 3)", "Budget " & p.ProjectID)
        Insert("INSERT INTO YleLitterarivi (YleLitteranimikkeisto_ID, Tunnus, Selite) VALUES (@p0, '1000', 'Earthworks')", yleLibrary)
        Insert("INSERT INTO YleLitterarivi (YleLitteranimikkeisto_ID, Tunnus, Selite) VALUES (@p0, '2000', 'Frame')", yleLibrary)
        Using bq As New BudgetQuery(DataDB())
            ' The first selection returns True, copies letters 1000 and 2000 and types the new
            ' project library as Budget.
            Assert.True(bq.SelectYleLetterLibraryToProject("session", yleLibrary, p.ProjectID, "tester", True))
            Dim info = bq.ReturnProjectInfo(p.ProjectID, "", True)
            Assert.True(info.BudgetLetterLibrary.HasValue)
            Assert.Equal({"1000", "2000"}, bq.ReturnProjectLettersBasic(info.BudgetLetterLibrary.Value).Select(Function(l) l.Code).ToArray)
            Assert.Equal(CShort(CT.LetterLibraryType.Budget), bq.ReturnProjectLetterLibraryType(info.BudgetLetterLibrary.Value))

            ' A project has one budget library.
            Assert.False(bq.SelectYleLetterLibraryToProject("session", yleLibrary, p.ProjectID, "tester", True))

            ' The sum level is stored and read back as its Short value.
            bq.UpdateProjectLetterLibraryQuantitySumLevel(info.BudgetLetterLibrary.Value, CT.LetterQuantitySumLevel.Resource)
            Assert.Equal(CShort(CT.LetterQuantitySumLevel.Resource), bq.ReturnProjectLetterLibraryQuantitySumLevel(info.BudgetLetterLibrary.Value))
        End Using
    End Sub

    <Fact>
    Public Sub PublishingToCostControl_ChangesThePublishedState()
        Dim p = InsertProject(CT.LetterLibraryType.Budget, "100")
        Using bq As New BudgetQuery(DataDB())
            bq.UpdateComponentLetterConnection(p.Component2, "100", p.Library, "tester")
            ' Before any publishing the state reads NotPublished.
            Assert.Equal(CT.ProjectPublishToTCMCostControlState.NotPublished, bq.ReturnPublishToTCMCostControlState(p.ProjectID))

            ' Publishing with the first two flags True gives PublishedFromProduction and writes
            ' TarkkailuLittera rows for letter 100 that total K2's 75, the only connected
            ' component.
            bq.PublishToTCMCostControl(p.ProjectID, p.Library, True, True, False)
            Assert.Equal(CT.ProjectPublishToTCMCostControlState.PublishedFromProduction, bq.ReturnPublishToTCMCostControlState(p.ProjectID))
            Assert.Equal(75, CDbl(Scalar("SELECT SUM(TavoiteSumma) FROM TarkkailuLittera WHERE Projekti_ID = @p0 AND Littera = '100'", p.ProjectID)), 6)

            ' With both flags False the state becomes UnPublishedFromProduction and all of the
            ' project's TarkkailuLittera rows are gone.
            bq.PublishToTCMCostControl(p.ProjectID, p.Library, False, False, False)
            Assert.Equal(CT.ProjectPublishToTCMCostControlState.UnPublishedFromProduction, bq.ReturnPublishToTCMCostControlState(p.ProjectID))
            Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM TarkkailuLittera WHERE Projekti_ID = @p0", p.ProjectID)))
        End Using
    End Sub

    <Fact>
    Public Sub ScheduleConnections_GiveProcurementLettersTheirPlannerDates()
        Dim p = InsertProject(CT.LetterLibraryType.Scheduling)
        ' The project library is of scheduling type and holds no letters; this second library,
        ' inserted by SQL, takes the procurement letter.
        Dim procurement = Insert("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi) VALUES (@p0, 'Proc', 2)", p.ProjectID)
        Using bq As New BudgetQuery(DataDB())
            ' T1's start and end dates are what the cost items and the procurement letter report
            ' later.
            bq.InsertScheduleLetter(New ScheduleLetter With {.Code = "T1", .Name = "Casting", .ProjectLetterLibraryID = p.Library,
                                                             .StartDate = New Date(2026, 3, 2), .EndDate = New Date(2026, 3, 20)}, "tester")
            bq.UpdateComponentScheduleLetterConnection(p.Component1, "T1", p.Library, p.ProjectID, "tester")
            ' K1 is the only item in T1 and takes T1's start date.
            Dim scheduled = bq.ReturnScheduleCostItems(p.Library, "T1").Single
            Assert.Equal("K1", scheduled.Code)
            Assert.Equal(New Date(2026, 3, 2), scheduled.StartDate.Value)

            bq.InsertProcurementLetter(New ProcurementLetter With {.Code = "H1", .Name = "Concrete", .ProjectLetterLibraryID = procurement}, "tester")
            ' K1 also goes to procurement letter H1, so the test expects H1's planner end date to
            ' equal T1's end date and its total to be K1's 20.
            bq.UpdateComponentLetterConnection(p.Component1, "H1", procurement, "tester")
            Dim letter = bq.ReturnProcurementLetters(procurement, p.ProjectID).Single
            Assert.Equal(New Date(2026, 3, 20), letter.PlannerEndDate.Value)
            Assert.Equal(20, letter.KuaTotalSum, 6)
            ' Looking the schedule up by project, library and letter code gives the same end date.
            Assert.Equal(New Date(2026, 3, 20), bq.ReturnLetterPlannerSchedule(p.ProjectID, procurement, "H1").EndDate.Value)
        End Using
    End Sub

    <Fact>
    Public Sub PublishingToThePlanner_SnapshotsTheLocations()
        Dim p = InsertProject(CT.LetterLibraryType.Scheduling, "T1")
        Using bq As New BudgetQuery(DataDB())
            ' Publishing records the project's locations, so right after it the snapshot matches.
            bq.PublishToPlanner(p.ProjectID, True)
            Assert.True(bq.ReturnPublishedToPlanner(p.ProjectID))
            Assert.False(bq.ReturnLocationSnapshotChanged(p.ProjectID))

            ' A location added directly in the database, outside BudgetQuery, is enough to make
            ' the snapshot differ.
            Insert("INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID) VALUES ('S2', 'Floor 2', @p0)", p.ProjectID)
            Assert.True(bq.ReturnLocationSnapshotChanged(p.ProjectID))

            ' Publishing with False clears the published flag.
            bq.PublishToPlanner(p.ProjectID, False)
            Assert.False(bq.ReturnPublishedToPlanner(p.ProjectID))
        End Using
    End Sub

End Class
