Imports EVLALIA.QuariRex
Imports EVLALIA.TCMXMLResponse

''' <summary>
''' The service's jobs behind its session and licence checks (which the service tests show holding):
''' the business classes the web methods call, with a session as createSession makes it, and the
''' responses clsBXML builds from their rows. Each test makes its own project in the stand-in's TCM.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Adds locations B and A in one call and then B again with a new description, so the list
    ''' shows whether a repeated code updates the row in place. Order numbers follow the order of
    ''' the first call, not the codes: B gets 1 and A gets 2, and the second call leaves B at 1.
    ''' </summary>
    <Fact>
    Public Sub Locations_AddedToProject_AreListedInOrder()
        Const PROJECT As Integer = 930001
        NewProject(PROJECT)
        Try
            Dim loSession As ciSession = NewSession()
            Dim loError As New SBWebErr
            ' Both calls share one SBWebErr, and nothing checks it between them. The asserts below
            ' therefore rest only on the rows read back.
            clsBProjectData.AddLocationList(loSession, PROJECT, {New Location With {.Code = "B", .Description = "Floor 2"},
                                                                 New Location With {.Code = "A", .Description = "Floor 1"}}, New clsBWriteLog, loError)
            ' An existing location keeps its place and gets the new description.
            clsBProjectData.AddLocationList(loSession, PROJECT, {New Location With {.Code = "B", .Description = "Second floor"}}, New clsBWriteLog, loError)

            ' Reads through a new SBWebDBPort on the session's own connection string, so it sees
            ' the rows the two writes above just stored.
            Dim loProject As New clsBProject(New SBWebDBPort(loSession.puoDBSettings.ConnectionString))
            ' The rows come sorted by the JarjestysNro column. FillLocationListResponse keeps that
            ' order, which is why the asserts can compare arrays position by position.
            Dim loList As LocationListResponse = New clsBXML().FillLocationListResponse(loProject.GetLocationList(loSession, PROJECT, True, "JarjestysNro"), 1)

            Assert.Equal({"B", "A"}, loList.Locations.Select(Function(l) l.Code).ToArray)
            Assert.Equal({"Second floor", "Floor 1"}, loList.Locations.Select(Function(l) l.Description).ToArray)
            Assert.Equal({1, 2}, loList.Locations.Select(Function(l) l.Order).ToArray)
        Finally
            ' Runs even when an assert fails, so the project's rows never outlive the test.
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the calculations of a fresh project. It expects exactly the one calculation that
    ''' NewProject makes, with code LASK1 and name Calculation 1.
    ''' </summary>
    <Fact>
    Public Sub Calculations_OfProject_AreListed()
        Const PROJECT As Integer = 930002
        ' The Integer NewProject returns is the calculation's id. It is widened with CLng below
        ' because Calculation.ID is compared as a Long.
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            Dim loSession As ciSession = NewSession()
            Dim loProject As New clsBProject(New SBWebDBPort(loSession.puoDBSettings.ConnectionString))
            ' GetProjectCalculationList is called with False and an empty string, and the response
            ' is filled with 0.
            Dim loList = New clsBXML().FillProjectCalculationListResponse(loProject.GetProjectCalculationList(loSession, PROJECT, False, ""), 0)

            ' Assert.Single fails on zero or on more than one calculation, so a leftover
            ' calculation from another test would break this.
            Dim loCalculation As Calculation = Assert.Single(loList.Calculations)
            Assert.Equal(CLng(lnCalculation), loCalculation.ID)
            Assert.Equal("LASK1", loCalculation.Code)
            Assert.Equal("Calculation 1", loCalculation.Name)
        Finally
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' One component with two location rows, read back as one composite. Its instance quantity is
    ''' the sum of its locations, 2.5 + 1.5 = 4.0. The comma list in ErittelyTunnukset, 'G1,G2',
    ''' comes back as two groups in that order.
    ''' </summary>
    <Fact>
    Public Sub ComponentQuantities_AreListedWithTheirLocations()
        Const PROJECT As Integer = 930004
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            ' SELECT SCOPE_IDENTITY() makes Execute return the id of the row just inserted, and
            ' CInt turns that scalar into an Integer. The later MRSijainti inserts take it as
            ' their MaaraRivi_ID.
            Dim lnComponent As Integer = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko, ErittelyTunnukset) VALUES (@p0, 'K1', 'Wall', 'm2', 'G1,G2'); SELECT SCOPE_IDENTITY()", lnCalculation))
            Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'A', 2.5)", lnComponent)
            Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'B', 1.5)", lnComponent)
            Dim loSession As ciSession = NewSession()
            Dim loDBPort As New SBWebDBPort(loSession.puoDBSettings.ConnectionString)
            ' clsBAssembly is given the same port twice, once directly and once through clsBYle.
            Dim loAssembly As New clsBAssembly(loDBPort, New clsBYle(loDBPort))

            ' Template: identification and groups; instance: quantity and locations (as getAssemblyQuantityList maps its filters).
            Dim loDS As DataSet = loAssembly.GetAssemblyList(loSession, PROJECT, lnCalculation, AssemblyTypeEnum.COMPONENT, True, False, False, False,
                                                             False, True, True, False, False, False, True, False)
            ' The first filter argument evaluates to 129 and the second to 3. Assert.Single
            ' requires the dataset to yield exactly one composite for K1.
            Dim loComposite As AssemblyComposite = Assert.Single(New clsBXML().FillAssemblyQuantityListResponse(loDS, AssemblyTypeEnum.COMPONENT, 1 Or 128, 1 Or 2, False, False, False).AssemblyComposites)

            Assert.Equal("K1", loComposite.AssemblyTemplate.AssemblyIdentification.Code)
            Assert.Equal({"G1", "G2"}, loComposite.AssemblyTemplate.Groups.Select(Function(g) g.Code).ToArray)
            ' 2.5 + 1.5 add up exactly in binary floating point, so an exact comparison with 4.0
            ' holds.
            Assert.Equal(4.0, loComposite.AssemblyInstance.Quantity.Value)
            Assert.Equal({"A", "B"}, loComposite.AssemblyInstance.Locations.Select(Function(l) l.Code).ToArray)
            Assert.Equal({2.5, 1.5}, loComposite.AssemblyInstance.Locations.Select(Function(l) l.Quantity.Value).ToArray)
        Finally
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' Two cost groups with different TyoKasittely values. T is inserted first, yet A comes first
    ''' in the response, so the list is ordered by code. TyoKasittely -1 shows as Time True and 0 as
    ''' False.
    ''' </summary>
    <Fact>
    Public Sub CostGroups_OfProject_AreListedWithLaborFlag()
        Const PROJECT As Integer = 930006
        NewProject(PROJECT)
        Try
            Execute("INSERT INTO KustannusLaji (Projekti_ID, Tunnus, Selite, TyoKasittely, SosiaaliKuluPros) VALUES (@p0, 'T', 'Labour', -1, 60)", PROJECT)
            ' The materials group stores NULL in SosiaaliKuluPros. No assert reads its percent, so
            ' only the labour group's 60 is checked.
            Execute("INSERT INTO KustannusLaji (Projekti_ID, Tunnus, Selite, TyoKasittely, SosiaaliKuluPros) VALUES (@p0, 'A', 'Materials', 0, NULL)", PROJECT)
            Dim loSession As ciSession = NewSession()
            Dim loProject As New clsBProject(New SBWebDBPort(loSession.puoDBSettings.ConnectionString))
            Dim loGroups As CostGroup() = New clsBXML().FillCostGroupListResponse(loProject.GetCostGroupList(loSession, PROJECT)).CostGroups

            Assert.Equal({"A", "T"}, loGroups.Select(Function(g) g.Code).ToArray)
            Assert.False(loGroups(0).Time)
            Assert.True(loGroups(1).Time)
            ' SosiaaliKuluPros 60 surfaces as EmployerExpensePercent 60.0.
            Assert.Equal(60.0, loGroups(1).EmployerExpensePercent)
        Finally
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' A component with one tag, listed as a template. The tag's OrderNumber 2 decides that it
    ''' lands in Tag2. Osakoodi 'C20' becomes the classification reference, and Yksikko 'm3' becomes
    ''' the quantity template's unit.
    ''' </summary>
    <Fact>
    Public Sub ComponentTemplates_AreListedWithTheirTags()
        Const PROJECT As Integer = 930007
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            Dim lnComponent As Integer = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko, Osakoodi) VALUES (@p0, 'K2', 'Slab', 'm3', 'C20'); SELECT SCOPE_IDENTITY()", lnCalculation))
            ' Only order number 2 is filled, so a correct mapping has to put the value in Tag2 and
            ' not in the first free tag slot.
            Execute("INSERT INTO ComponentTag (Component_ID, OrderNumber, TagValue) VALUES (@p0, 2, 'North')", lnComponent)
            Dim loSession As ciSession = NewSession()
            Dim loDBPort As New SBWebDBPort(loSession.puoDBSettings.ConnectionString)
            Dim loAssembly As New clsBAssembly(loDBPort, New clsBYle(loDBPort))

            ' Identification, classification, quantity template and tags, as getAssemblyQuantityTemplateList maps ElementFilter 1+2+4+256.
            Dim lnFilter As Integer = 1 Or 2 Or 4 Or 256
            ' The nine Boolean arguments are positional. Their order must match what
            ' GetAssemblyTemplateList expects, or the dataset lacks the tables the filter asks
            ' for.
            Dim loDS As DataSet = loAssembly.GetAssemblyTemplateList(loSession, PROJECT, lnCalculation, AssemblyTemplateTypeEnum.COMPONENT,
                                                                     True, True, True, False, False, False, False, False, True)
            ' lnFilter evaluates to 263. It is passed to FillAssemblyQuantityTemplateListResponse
            ' together with three False flags.
            Dim loTemplate As AssemblyTemplate = Assert.Single(New clsBXML().FillAssemblyQuantityTemplateListResponse(loDS, AssemblyQuantityTemplateTypeEnum.COMPONENT, lnFilter, False, False, False).AssemblyTemplates)

            ' The template's ID is the MaaraRivi row id, widened to Long.
            Assert.Equal(CLng(lnComponent), loTemplate.ID)
            Assert.Equal("COMPONENT", loTemplate.AssemblyType)
            Assert.Equal("Slab", loTemplate.AssemblyIdentification.CodeDescription)
            Assert.Equal("North", loTemplate.AssemblyIdentification.Tag2)
            Assert.Equal("C20", loTemplate.ClassificationReference.ReferencedItem)
            Assert.Equal("m3", loTemplate.QuantityTemplate.UnitCode)
            ' Asked under another project than its own, the calculation lists no templates.
            Assert.Empty(loAssembly.GetAssemblyTemplateList(loSession, PROJECT + 1, lnCalculation, AssemblyTemplateTypeEnum.COMPONENT,
                                                            True, False, False, False, False, False, False, False, False).Tables("AssemblyTemplate").Rows)
        Finally
            ' ComponentTag rows are removed first. They are found through MaaraRivi by Alakohde_ID
            ' PROJECT * 10, before DeleteProject runs.
            Execute("DELETE FROM ComponentTag WHERE Component_ID IN (SELECT ID FROM MaaraRivi WHERE Alakohde_ID = @p0)", PROJECT * 10)
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' Publication to the planner gates the resource list. Without the Asiakaskentta flag the call
    ''' returns Nothing with error -100006; with the flag it returns the titles. Mason is inserted
    ''' before Carpenter, but the list comes back as Carpenter, Mason.
    ''' </summary>
    <Fact>
    Public Sub ScheduleResources_OfPublishedProject_AreListed_OtherProjectIsRefused()
        Const PROJECT As Integer = 930008
        NewProject(PROJECT)
        Try
            ' The library row's new id links both ResourceTitle rows to this project.
            Dim lnLibrary As Integer = CInt(Execute("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi) VALUES (@p0, 'AIK', 1); SELECT SCOPE_IDENTITY()", PROJECT))
            Execute("INSERT INTO ResourceTitle (Code, ProjektiLitteraNimikkeisto_ID) VALUES ('Mason', @p0)", lnLibrary)
            Execute("INSERT INTO ResourceTitle (Code, ProjektiLitteraNimikkeisto_ID) VALUES ('Carpenter', @p0)", lnLibrary)
            Dim loSession As ciSession = NewSession()
            Dim loError As New SBWebErr

            ' A project not published to the planner has no schedule: it is refused.
            Assert.Null(clsBTask.getScheduleResourceLibraryList(loSession, PROJECT, New clsBWriteLog, loError))
            ' The call signals the refusal only through the SBWebErr passed in, and the test
            ' checks its number.
            Assert.Equal(-100006L, loError.VirheNro)

            ' Asiakaskentta ids are set by hand with IDENTITY_INSERT. The id is one past the
            ' table's largest, or 1 when the table is empty because of COALESCE. The same batch
            ' switches IDENTITY_INSERT off again, so later inserts get generated ids.
            Execute("SET IDENTITY_INSERT Asiakaskentta ON; INSERT INTO Asiakaskentta (Asiakaskentta_ID, Tunnus, Projekti_ID, ArvoN) SELECT COALESCE(MAX(Asiakaskentta_ID), 0) + 1, 'enuAKPROJPublishedToPlanner', @p0, -1 FROM Asiakaskentta; SET IDENTITY_INSERT Asiakaskentta OFF", PROJECT)
            ' A fresh SBWebErr replaces the one holding the refusal; otherwise its error would
            ' still be set for the check below.
            loError = New SBWebErr
            Dim loList = clsBTask.getScheduleResourceLibraryList(loSession, PROJECT, New clsBWriteLog, loError)
            Assert.False(loError.HasError)
            Assert.Equal({"Carpenter", "Mason"}, loList.Resources.Select(Function(r) r.Code).ToArray)
        Finally
            ' The rows are deleted in dependency order: the flag, then the titles found through
            ' the project's libraries, then the libraries themselves, and only then the project.
            Execute("DELETE FROM Asiakaskentta WHERE Projekti_ID = @p0", PROJECT)
            Execute("DELETE FROM ResourceTitle WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0)", PROJECT)
            Execute("DELETE FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0", PROJECT)
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' A building element with one component. Through SetAssemblyQuantityListByLocation, the
    ''' element gets 6 in location A, and its component is given 4 in A and 2 in B.
    ''' </summary>
    <Fact>
    Public Sub BuildingElementComponentQuantities_ByLocation_BecomeComponentQuantities()
        Const PROJECT As Integer = 930009
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            Dim lnComponent As Integer = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko) VALUES (@p0, 'K3', 'Tile', 'm2'); SELECT SCOPE_IDENTITY()", lnCalculation))
            Dim lnElement As Integer = CInt(Execute("INSERT INTO Rakenne (Alakohde_ID, RTKoodi, RTSelite, Koodi, Yks) VALUES (@p0, 'R1', 'Floor', 'F', 'm2'); SELECT SCOPE_IDENTITY()", lnCalculation))
            ' The RaErittely row links element and component with Menekki 1. Its id is what the
            ' result rows below are keyed on.
            Dim lnElementComponent As Integer = CInt(Execute("INSERT INTO RaErittely (Rakenne_ID, MaaraRivi_ID, Menekki) VALUES (@p0, @p1, 1); SELECT SCOPE_IDENTITY()", lnElement, lnComponent))
            Dim loSession As ciSession = NewSession()
            Dim loDBPort As New SBWebDBPort(loSession.puoDBSettings.ConnectionString)
            Dim loAssembly As New clsBAssembly(loDBPort, New clsBYle(loDBPort))

            ' setAssemblyQuantityListByLocation: the element in location A, its component digitized in A and B.
            Dim loChild As New AssemblyInstance With {.TemplateID = lnComponent.ToString,
                                                      .Locations = {New Location With {.Code = "A", .Quantity = New Quantity With {.Value = 4}},
                                                                    New Location With {.Code = "B", .Quantity = New Quantity With {.Value = 2}}}}
            ' The component instance is nested in the element's AssemblyInstanceList, and
            ' TemplateIDs are the row ids as strings.
            Dim loElement As New AssemblyInstance With {.TemplateID = lnElement.ToString, .AssemblyInstanceList = {loChild},
                                                        .Locations = {New Location With {.Code = "A", .Quantity = New Quantity With {.Value = 6}}}}
            ' The call gets the test's own source name, the session, the BUILDINGELEMENT type, the
            ' one element, False, and then the calculation and project ids.
            Dim loResponse = loAssembly.SetAssemblyQuantityListByLocation("TestCAD", loSession, AssemblyTypeEnum.BUILDINGELEMENT, {loElement}, False,
                                                                        lnCalculation, PROJECT, New clsBWriteLog)

            ' RejectedAssemblyInstanceList stays Nothing when no instance was refused.
            Assert.Null(loResponse.RejectedAssemblyInstanceList)
            ' The digitized rows become the component's quantity rows of the building element component.
            Assert.Equal(6.0, CDbl(Execute("SELECT SUM(Digitoitumaara * Kerroin1 * Kerroin2 * Kerroin3 * Kerroin1b * Kerroin2b * Kerroin3b) FROM RaEDigitointi WHERE RaErittely_ID = @p0", lnElementComponent)))
            ' The location rows are now keyed by the RaErittely id rather than by the component's
            ' MaaraRivi id: A holds 4 and B holds 2.
            Assert.Equal(4.0, CDbl(Execute("SELECT Maara FROM MRSijainti WHERE RaErittely_ID = @p0 AND Sijainti_Tunnus = 'A'", lnElementComponent)))
            Assert.Equal(2.0, CDbl(Execute("SELECT Maara FROM MRSijainti WHERE RaErittely_ID = @p0 AND Sijainti_Tunnus = 'B'", lnElementComponent)))
        Finally
            ' Cleanup walks from the leaves up: digitized rows, element locations, element
            ' components, elements. Each is found through Rakenne by Alakohde_ID PROJECT * 10,
            ' before DeleteProject.
            Execute("DELETE FROM RaEDigitointi WHERE RaErittely_ID IN (SELECT RaErittely_ID FROM RaErittely WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID = @p0))", PROJECT * 10)
            Execute("DELETE FROM RaSijainti WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID = @p0)", PROJECT * 10)
            Execute("DELETE FROM RaErittely WHERE Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID = @p0)", PROJECT * 10)
            Execute("DELETE FROM Rakenne WHERE Alakohde_ID = @p0", PROJECT * 10)
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' A published project whose component is connected to a letter row in location A. The task
    ''' lists A with the component's current quantity of 8, not the 5 stored at connection time, and
    ''' stores 8 back on the connection.
    ''' </summary>
    <Fact>
    Public Sub ScheduleTasks_ByLocation_CarryTheLocationQuantityHoursAndCost()
        Const PROJECT As Integer = 930010
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            ' The Asiakaskentta flag is set first; otherwise getScheduleTaskListByLocation would
            ' be refused, as the earlier test shows.
            Execute("SET IDENTITY_INSERT Asiakaskentta ON; INSERT INTO Asiakaskentta (Asiakaskentta_ID, Tunnus, Projekti_ID, ArvoN) SELECT COALESCE(MAX(Asiakaskentta_ID), 0) + 1, 'enuAKPROJPublishedToPlanner', @p0, -1 FROM Asiakaskentta; SET IDENTITY_INSERT Asiakaskentta OFF", PROJECT)
            Execute("INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID) VALUES ('A', 'Floor 1', @p0)", PROJECT)
            ' The labour cost group has TyoKasittely -1, so the work item below counts as labour.
            Execute("INSERT INTO KustannusLaji (Projekti_ID, Tunnus, Selite, TyoKasittely, SosiaaliKuluPros, Kerroin) VALUES (@p0, 'L', 'Labour', -1, 0, 1)", PROJECT)
            ' Component K4: 8 m2 in location A, 0.5 h/m2 of labour at 40 (20 per m2).
            Dim lnComponent As Integer = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko, Osakoodi) VALUES (@p0, 'K4', 'Screed', 'm2', 'C1'); SELECT SCOPE_IDENTITY()", lnCalculation))
            Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'A', 8)", lnComponent)
            ' The work item has Menekki 0.5 and Hinta 40, giving 0.5 h and 0.5 × 40 = 20 per m2.
            ' These become TimePerUnit and CostPerUnit.
            Execute("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, RowCode, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, Kerroin) VALUES (@p0, 'W', 'Work', 'h', 'L', 0.5, 40, 1)", lnComponent)
            Dim lnElement As Integer = CInt(Execute("INSERT INTO Rakenne (Alakohde_ID, RTKoodi, RTSelite, Koodi, Yks) VALUES (@p0, 'R5', 'Floor', 'F', 'm2'); SELECT SCOPE_IDENTITY()", lnCalculation))
            Dim lnLibrary As Integer = CInt(Execute("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi) VALUES (@p0, 'AIK', 1); SELECT SCOPE_IDENTITY()", PROJECT))
            ' Kapasiteetti 40 and Maara 8 sit on the letter row '300'. The connection below refers
            ' to it by that code.
            Dim lnLetter As Integer = CInt(Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite, Yksikko, Maara, Kapasiteetti, CreateTime) VALUES (@p0, @p1, '300', 'Screeding', 'm2', 8, 40, GETDATE()); SELECT SCOPE_IDENTITY()", PROJECT, lnLibrary))
            Execute("INSERT INTO ResourceTitle (Code, ProjektiLitteraNimikkeisto_ID) VALUES ('Mason', @p0)", lnLibrary)
            ' The INSERT…SELECT adds one working-group row per title in the library. Here that is
            ' only Mason, who becomes the task's single default resource.
            Execute("INSERT INTO LitteraWorkingGroup (Litterarivi_ID, ResourceTitle_ID, Amount, ParticipantPercent, WorkingConsumption) SELECT @p0, ResourceTitle_ID, 2, 100, 0.5 FROM ResourceTitle WHERE ProjektiLitteraNimikkeisto_ID = @p1", lnLetter, lnLibrary)
            ' Connected when the component had 5 m2: the planner got 5 then.
            Execute("INSERT INTO LitteraConnect (Littera, Rakenne_ID, MaaraRivi_ID, UserName, ScheduleQuantity, Summa, ProjektiLitteraNimikkeisto_ID, ConnectType, Sijainti_Tunnus) VALUES ('300', @p0, @p1, 'sa', 5, -1, @p2, 3, 'A')",
                    lnElement, lnComponent, lnLibrary)
            Dim loSession As ciSession = NewSession()
            Dim loError As New SBWebErr

            ' The response is unwrapped to its TaskCompositeList, which is the object whose
            ' contents the asserts walk.
            Dim loList As TaskCompositeList = clsBTask.getScheduleTaskListByLocation(loSession, PROJECT, New clsBWriteLog, loError).TaskCompositeList
            ' Virheteksti is passed as the failure message, so a failing run shows the service's
            ' error text.
            Assert.False(loError.HasError, loError.Virheteksti)
            ' There is one letter row and one connection, so there is exactly one task with one
            ' location and one assembly in it.
            Dim loTask As TaskComposite = Assert.Single(loList.TaskComposites)
            Assert.Equal("Mason", Assert.Single(loTask.TaskTemplate.DefaultResources).Code)
            Dim loLocation As TaskLocation = Assert.Single(loTask.TaskInstance.TaskLocations)
            Assert.Equal("A", loLocation.Code)
            Assert.Equal(8.0, loLocation.Quantity.Value)
            Dim loAssembly As TaskAssemblyComposite = Assert.Single(loLocation.TaskAssemblyComposites)
            Assert.Equal(8.0, loAssembly.TaskAssemblyInstance.Quantity.Value)
            Assert.Equal(0.5, loAssembly.TaskAssemblyTemplate.LaborTemplate.TimePerUnit)
            Assert.Equal(20.0, loAssembly.TaskAssemblyTemplate.SimpleCostTemplate.CostPerUnit)
            ' ClassCode comes from the component's Osakoodi 'C1'. The parent's ClassCode comes
            ' from the element's Koodi 'F'.
            Assert.Equal("C1", loAssembly.TaskAssemblyTemplate.Identification.ClassCode)
            Assert.Equal("F", loAssembly.TaskAssemblyTemplate.ParentAssemblyIdentification.ClassCode)
            ' The quantity handed to the planner is recorded on the connection.
            Assert.Equal(8.0, CDbl(Execute("SELECT ScheduleQuantity FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = @p0", lnLibrary)))
        Finally
            ' Child rows go before the rows they refer to. Connections and working groups go
            ' before letter rows, and titles go before their libraries. MaaraRivinPanokset and
            ' Rakenne are found by Alakohde_ID.
            For Each lcSQL As String In {"DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0)",
                                         "DELETE FROM LitteraWorkingGroup WHERE Litterarivi_ID IN (SELECT ID FROM LitteraRivi WHERE Projekti_ID = @p0)",
                                         "DELETE FROM LitteraRivi WHERE Projekti_ID = @p0",
                                         "DELETE FROM ResourceTitle WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0)",
                                         "DELETE FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0", "DELETE FROM Asiakaskentta WHERE Projekti_ID = @p0",
                                         "DELETE FROM LocationSnapshot WHERE Projekti_ID = @p0",
                                         "DELETE FROM MaaraRivinPanokset WHERE MaaraRivi_ID IN (SELECT ID FROM MaaraRivi WHERE Alakohde_ID = @p1)",
                                         "DELETE FROM Rakenne WHERE Alakohde_ID = @p1"}
                ' Every statement gets both values: @p0 is the project and @p1 is PROJECT * 10 as
                ' Alakohde_ID. Statements using only @p0 leave @p1 unread.
                Execute(lcSQL, PROJECT, PROJECT * 10)
            Next
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a task and sends it straight back with only the dates set to one day. Kapasiteetti
    ''' stays 40 per 8-hour shift, read out as 40 / 8 = 5 per hour. The stored Duration is the
    ''' task's hours divided by 8.
    ''' </summary>
    <Fact>
    Public Sub ScheduleTasks_SetBackAsGot_KeepTheCapacityPerShift()
        Const PROJECT As Integer = 930013
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            Execute("SET IDENTITY_INSERT Asiakaskentta ON; INSERT INTO Asiakaskentta (Asiakaskentta_ID, Tunnus, Projekti_ID, ArvoN) SELECT COALESCE(MAX(Asiakaskentta_ID), 0) + 1, 'enuAKPROJPublishedToPlanner', @p0, -1 FROM Asiakaskentta; SET IDENTITY_INSERT Asiakaskentta OFF", PROJECT)
            Execute("INSERT INTO Sijainti (Tunnus, Selite, Projekti_ID) VALUES ('A', 'Floor 1', @p0)", PROJECT)
            Dim lnComponent As Integer = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko) VALUES (@p0, 'K4', 'Screed', 'm2'); SELECT SCOPE_IDENTITY()", lnCalculation))
            Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'A', 8)", lnComponent)
            Dim lnLibrary As Integer = CInt(Execute("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi) VALUES (@p0, 'AIK', 1); SELECT SCOPE_IDENTITY()", PROJECT))
            ' 40 m2 per 8-hour shift (the project's default shift), sent to the planner as 5 m2/h.
            Dim lnLetter As Integer = CInt(Execute("INSERT INTO LitteraRivi (Projekti_ID, ProjektiLitteraNimikkeisto_ID, Tunnus, Selite, Yksikko, Maara, Kapasiteetti, CreateTime) VALUES (@p0, @p1, '300', 'Screeding', 'm2', 8, 40, GETDATE()); SELECT SCOPE_IDENTITY()", PROJECT, lnLibrary))
            ' No Rakenne_ID is given here, so the connection refers only to the component and its
            ' location A.
            Execute("INSERT INTO LitteraConnect (Littera, MaaraRivi_ID, UserName, ScheduleQuantity, Summa, ProjektiLitteraNimikkeisto_ID, ConnectType, Sijainti_Tunnus) VALUES ('300', @p0, 'sa', 8, -1, @p1, 3, 'A')",
                    lnComponent, lnLibrary)
            Dim loSession As ciSession = NewSession()
            Dim loError As New SBWebErr
            Dim loList As TaskCompositeList = clsBTask.getScheduleTaskListByLocation(loSession, PROJECT, New clsBWriteLog, loError).TaskCompositeList
            Assert.False(loError.HasError, loError.Virheteksti)
            Dim loTask As TaskComposite = Assert.Single(loList.TaskComposites)
            ' 40 per shift divided by 8 hours gives the QuantityPerDuration of 5.
            Assert.Equal(5.0, loTask.TaskTemplate.QuantityPerDuration)
            ' The task and each assembly instance get the same start and end day before the list
            ' is sent back.
            loTask.TaskInstance.StartDate = #1/5/2026#
            loTask.TaskInstance.EndDate = #1/5/2026#
            For Each loLocation As TaskLocation In loTask.TaskInstance.TaskLocations
                For Each loAssembly As TaskAssemblyComposite In loLocation.TaskAssemblyComposites
                    loAssembly.TaskAssemblyInstance.StartDate = #1/5/2026#
                    loAssembly.TaskAssemblyInstance.EndDate = #1/5/2026#
                Next
            Next

            ' The same loError that came back clean from the read is reused for the write.
            clsBTask.setScheduleTaskListByLocation(loSession, PROJECT, loList, New clsBWriteLog, loError)
            Assert.False(loError.HasError, loError.Virheteksti)

            ' The letter keeps its capacity per shift, and the planned hours are stored as shifts.
            Assert.Equal(40.0, CDbl(Execute("SELECT Kapasiteetti FROM LitteraRivi WHERE ID = @p0", lnLetter)))
            ' The precision argument of 6 compares both values rounded to six decimals. For
            ' example, 8 planned hours must be stored as 1 shift.
            Assert.Equal(loTask.TaskInstance.Duration / 8, CDbl(Execute("SELECT Duration FROM LitteraRivi WHERE ID = @p0", lnLetter)), 6)
        Finally
            For Each lcSQL As String In {"DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0)",
                                         "DELETE FROM LitteraRivi WHERE Projekti_ID = @p0",
                                         "DELETE FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0", "DELETE FROM Asiakaskentta WHERE Projekti_ID = @p0",
                                         "DELETE FROM LocationSnapshot WHERE Projekti_ID = @p0"}
                ' Each cleanup statement here refers only to @p0, the project.
                Execute(lcSQL, PROJECT)
            Next
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' Item quantities are the component's quantity times each item's Menekki. For the whole
    ''' calculation: 5 m2 gives 50 pcs of brick and 2.5 h of work. In A: 2 m2 gives 20 pcs and 1.0
    ''' h.
    ''' </summary>
    <Fact>
    Public Sub Items_OfCalculation_AreListedWithTheirQuantity_WholeAndByLocation()
        Const PROJECT As Integer = 930011
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            NewPricedComponent(lnCalculation, PROJECT)
            Dim loSession As ciSession = NewSession()
            Dim loItems As New clsBItemTemplate(New SBWebDBPort(loSession.puoDBSettings.ConnectionString))
            Dim loXML As New clsBXML()

            ' getItemList: without a location the calculation's whole quantity, with one the location's.
            Dim loWhole As ItemComposite() = loXML.FillChildItemQuantityListResponse(loItems.GetItemList(loSession, lnCalculation, "", "0", "1", False, False), 1, 1, False, False, False)
            Dim loInA As ItemComposite() = loXML.FillChildItemQuantityListResponse(loItems.GetItemList(loSession, lnCalculation, "A", "0", "1", False, False), 1, 1, False, False, False)

            Assert.Equal({50.0, 2.5}, loWhole.Select(Function(i) i.ItemInstance.Quantity.Value).ToArray)
            Assert.Equal({20.0, 1.0}, loInA.Select(Function(i) i.ItemInstance.Quantity.Value).ToArray)
            ' Units come from MyyntiYksikko on the items, in the order the items were inserted:
            ' brick, then work.
            Assert.Equal({"pcs", "h"}, loInA.Select(Function(i) i.ItemInstance.Quantity.UnitCode).ToArray)
        Finally
            ' The item rows are removed by Alakohde_ID before DeleteProject.
            Execute("DELETE FROM MaaraRivinPanokset WHERE MaaraRivi_ID IN (SELECT ID FROM MaaraRivi WHERE Alakohde_ID = @p0)", PROJECT * 10)
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>
    ''' The simple cost per m2 is the sum of Menekki × Hinta over the items: 10 × 0.5 + 0.5 × 40 = 5
    ''' + 20 = 25. The labour time of 0.5 comes only from the item in the labour cost group.
    ''' </summary>
    <Fact>
    Public Sub ComponentCostTemplate_IsTheCostAndLabourPerUnitOfItsItems()
        Const PROJECT As Integer = 930012
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            NewPricedComponent(lnCalculation, PROJECT)
            Dim loSession As ciSession = NewSession()
            Dim loDBPort As New SBWebDBPort(loSession.puoDBSettings.ConnectionString)
            Dim loAssembly As New clsBAssembly(loDBPort, New clsBYle(loDBPort))

            ' getAssemblyQuantityTemplateList with simple cost and labour.
            Dim loDS As DataSet = loAssembly.GetAssemblyTemplateList(loSession, PROJECT, lnCalculation, AssemblyTemplateTypeEnum.COMPONENT,
                                                                     True, False, True, False, True, False, True, False, False)
            ' The filter evaluates to 5, and the three flags are True, False, True.
            Dim loTemplate As AssemblyTemplate = Assert.Single(New clsBXML().FillAssemblyQuantityTemplateListResponse(loDS, AssemblyQuantityTemplateTypeEnum.COMPONENT, 1 Or 4, True, False, True).AssemblyTemplates)

            ' Per m2: 10 pcs at 0.5 and 0.5 h at 40; the labour cost class gives 0.5 h.
            Assert.Equal(25.0, loTemplate.SimpleCostTemplate.CostPerUnit)
            Assert.Equal("EUR", loTemplate.SimpleCostTemplate.CostCurrency)
            ' Only the work item's 0.5 counts toward TimePerUnit; the brick's 10 is left out
            ' because cost group M has TyoKasittely 0.
            Assert.Equal(0.5, loTemplate.LaborTemplate.TimePerUnit)
        Finally
            Execute("DELETE FROM MaaraRivinPanokset WHERE MaaraRivi_ID IN (SELECT ID FROM MaaraRivi WHERE Alakohde_ID = @p0)", PROJECT * 10)
            DeleteProject(PROJECT)
        End Try
    End Sub

    ''' <summary>Component K5, 2 m2 in location A and 3 m2 in B, priced by its items: 10 pcs of brick at 0.5 and 0.5 h of work at 40 per m2.</summary>
    Private Sub NewPricedComponent(ByVal vCalculationID As Integer, ByVal vProjectID As Integer)
        ' Cost groups L and M are written before the items refer to them through
        ' KustannusLaji_Tunnus. Both have Kerroin 1, so the sums above are unscaled.
        Execute("INSERT INTO KustannusLaji (Projekti_ID, Tunnus, Selite, TyoKasittely, SosiaaliKuluPros, Kerroin) VALUES (@p0, 'L', 'Labour', -1, 0, 1)", vProjectID)
        Execute("INSERT INTO KustannusLaji (Projekti_ID, Tunnus, Selite, TyoKasittely, SosiaaliKuluPros, Kerroin) VALUES (@p0, 'M', 'Materials', 0, 0, 1)", vProjectID)
        Dim lnComponent As Integer = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko) VALUES (@p0, 'K5', 'Wall', 'm2'); SELECT SCOPE_IDENTITY()", vCalculationID))
        Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'A', 2)", lnComponent)
        Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, 'B', 3)", lnComponent)
        ' Both items carry HinnoiteltuPanoksilla -1 and Kerroin 1.
        Execute("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, HinnoiteltuPanoksilla, Kerroin) VALUES (@p0, 'Brick', 'pcs', 'M', 10, 0.5, -1, 1)", lnComponent)
        Execute("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, Nimi1, MyyntiYksikko, KustannusLaji_Tunnus, Menekki, Hinta, HinnoiteltuPanoksilla, Kerroin) VALUES (@p0, 'Work', 'h', 'L', 0.5, 40, -1, 1)", lnComponent)
    End Sub

End Class
