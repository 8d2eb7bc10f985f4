Imports EVLALIA.QuariRex
Imports EVLALIA.TCMXMLResponse

''' <summary>
''' Jobs whose rows come from db/ as the first commit's code reads them: the project's units
''' (SPGetProjectUnits), the spaces with their locations (TilaSijainti) and the schedule resource
''' codes (ResourceTitle.Code as dsScheduleTask holds it), behind the service's checks as in JobTests.
''' </summary>
Public Class SchemaJobTests

    <Fact>
    Public Sub ProjectUnits_OfComponentsAndItems_AreListedByCode()
        ' Each test uses its own fixed project ID, so tests can run against the same database
        ' without touching each other's rows.
        Const PROJECT As Integer = 930191
        ' NewProject returns the calculation's ID, which is the project ID times ten (9301910
        ' here); the amount rows below hang off that calculation.
        Dim lnCalculation As Integer = NewProject(PROJECT)
        Try
            ' SCOPE_IDENTITY comes back from ExecuteScalar as a decimal, so CInt turns it into the
            ' new row's ID.
            Dim lnComponent As Integer = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko) VALUES (@p0, 'K1', 'Wall', 'm2'); SELECT SCOPE_IDENTITY()", lnCalculation))
            Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko) VALUES (@p0, 'K2', 'Slab', 'm3')", lnCalculation)
            ' The item's sales unit 'h' is the third unit expected in the list, next to the
            ' components' 'm2' and 'm3'.
            Execute("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, Nimi1, MyyntiYksikko) VALUES (@p0, 'Work', 'h')", lnComponent)
            Dim loSession As ciSession = NewSession()
            ' The port is built on the same database settings as the session, so the job reads the
            ' rows inserted above.
            Dim loDBPort As New SBWebDBPort(loSession.puoDBSettings.ConnectionString)

            ' getProjectUnits opens the connection for the reader and closes it after the response is filled.
            loDBPort.OpenConnection()
            Dim loUnits As UnitDefinition()
            Using loReader As SqlDataReader = New clsBProject(loDBPort).GetProjectUnits(PROJECT)
                ' The response has to be filled inside the Using block: the reader is usable only
                ' while it and the connection are still open.
                loUnits = New clsBXML().FillProjectUnitResponse(loReader).UnitDefinitions
            End Using
            loDBPort.CloseConnection()

            ' In ordinal order 'h' sorts before 'm2' and 'm3', so the expected array is the list
            ' ordered by code.
            Assert.Equal({"h", "m2", "m3"}, loUnits.Select(Function(u) u.UnitCode).ToArray)
            ' The schema holds no unit types or names.
            Assert.All(loUnits, Sub(u) Assert.Equal("UNKNOWN", u.UnitType))
        Finally
            ' DeleteProject has no statement for MaaraRivinPanokset, so these rows are removed
            ' here. They must go first, while the MaaraRivi rows that the subquery matches by
            ' calculation ID (PROJECT * 10) still exist.
            Execute("DELETE FROM MaaraRivinPanokset WHERE MaaraRivi_ID IN (SELECT ID FROM MaaraRivi WHERE Alakohde_ID = @p0)", PROJECT * 10)
            DeleteProject(PROJECT)
        End Try
    End Sub

    <Fact>
    Public Sub Spaces_WithLocations_AreListedWithTheirLocationCodes()
        Const PROJECT As Integer = 930192
        NewProject(PROJECT)
        Try
            Dim lnApartment As Integer = CInt(Execute("INSERT INTO Huoneisto (Huoneisto, Projekti_ID) VALUES ('A1', @p0); SELECT SCOPE_IDENTITY()", PROJECT))
            ' The kitchen belongs to apartment A1 and the hall to none, so only the first space
            ' should report a group.
            Dim lnKitchen As Integer = CInt(Execute("INSERT INTO Tila (Tunnus, selite, Projekti_ID, Huoneisto_ID) VALUES ('101', 'Kitchen', @p0, @p1); SELECT SCOPE_IDENTITY()", PROJECT, lnApartment))
            Dim lnHall As Integer = CInt(Execute("INSERT INTO Tila (Tunnus, selite, Projekti_ID) VALUES ('102', 'Hall', @p0); SELECT SCOPE_IDENTITY()", PROJECT))
            ' The statement supplies the ID itself, one above the table's highest (1 on an empty
            ' table), so each insert gets the next free number.
            Execute("INSERT INTO TilaSijainti (ID, Tila_ID, Sijainti) SELECT COALESCE(MAX(ID), 0) + 1, @p0, 'F1' FROM TilaSijainti", lnKitchen)
            Execute("INSERT INTO TilaSijainti (ID, Tila_ID, Sijainti) SELECT COALESCE(MAX(ID), 0) + 1, @p0, 'F2' FROM TilaSijainti", lnKitchen)
            Execute("INSERT INTO TilaSijainti (ID, Tila_ID, Sijainti) SELECT COALESCE(MAX(ID), 0) + 1, @p0, 'F1' FROM TilaSijainti", lnHall)
            Dim loSession As ciSession = NewSession()
            Dim loProject As New clsBProject(New SBWebDBPort(loSession.puoDBSettings.ConnectionString))

            ' getSpaceList with ElementFilter 1 + 2: names and locations.
            Dim loDS As DataSet = loProject.GetSpaceList(loSession, PROJECT, True, True)
            ' GetSpaceList gives Nothing on failure, and the message shows its error text.
            Assert.True(loDS IsNot Nothing, loProject.SBErr.Virheteksti)
            ' Filter 3 is 1 + 2, asking for both names and locations, matching the two True
            ' arguments above.
            Dim loSpaces As SpaceIdentification() = New clsBXML().FillSpaceListResponse(loDS, 3).Spaces

            Assert.Equal({"101", "102"}, loSpaces.Select(Function(s) s.Code).ToArray)
            Assert.Equal({"Kitchen", "Hall"}, loSpaces.Select(Function(s) s.Name).ToArray)
            Assert.Equal("A1", loSpaces(0).Group)
            ' The order of a space's locations is not asserted, so the codes are sorted before
            ' comparing.
            Assert.Equal({"F1", "F2"}, loSpaces(0).Locations.Select(Function(l) l.Code).OrderBy(Function(c) c).ToArray)
            Assert.Equal({"F1"}, loSpaces(1).Locations.Select(Function(l) l.Code).ToArray)
        Finally
            ' The locations are removed before their spaces, then the spaces before the apartment
            ' and project.
            Execute("DELETE FROM TilaSijainti WHERE Tila_ID IN (SELECT Tila_ID FROM Tila WHERE Projekti_ID = @p0)", PROJECT)
            Execute("DELETE FROM Tila WHERE Projekti_ID = @p0", PROJECT)
            Execute("DELETE FROM Huoneisto WHERE Projekti_ID = @p0", PROJECT)
            DeleteProject(PROJECT)
        End Try
    End Sub

    <Fact>
    Public Sub ScheduleResourceCodes_FitTheDataSet_LongerOnesAreRefusedByTheDatabase()
        Const PROJECT As Integer = 930193
        NewProject(PROJECT)
        Try
            ' IDENTITY_INSERT lets the INSERT ... SELECT give the key as one above the highest
            ' existing. The row marks this project with that Tunnus and the value -1, which is how
            ' VB stores True as a number.
            Execute("SET IDENTITY_INSERT Asiakaskentta ON; INSERT INTO Asiakaskentta (Asiakaskentta_ID, Tunnus, Projekti_ID, ArvoN) SELECT COALESCE(MAX(Asiakaskentta_ID), 0) + 1, 'enuAKPROJPublishedToPlanner', @p0, -1 FROM Asiakaskentta; SET IDENTITY_INSERT Asiakaskentta OFF", PROJECT)
            ' The resource titles below hang off this library row of the project.
            Dim lnLibrary As Integer = CInt(Execute("INSERT INTO ProjektiLitteraNimikkeisto (Projekti_ID, LitteraNimikkeisto, NimikkeistoTyyppi) VALUES (@p0, 'AIK', 1); SELECT SCOPE_IDENTITY()", PROJECT))
            Execute("INSERT INTO ResourceTitle (Code, ProjektiLitteraNimikkeisto_ID) VALUES ('Bricklayer', @p0)", lnLibrary)
            Execute("INSERT INTO ResourceTitle (Code, ProjektiLitteraNimikkeisto_ID) VALUES ('Plasterer', @p0)", lnLibrary)
            ' Eleven characters: more than the data set's resource code holds.
            Assert.ThrowsAny(Of SqlException)(Function() Execute("INSERT INTO ResourceTitle (Code, ProjektiLitteraNimikkeisto_ID) VALUES ('Steelfixers', @p0)", lnLibrary))
            Dim loError As New SBWebErr

            ' Errors come back through loError rather than as exceptions, so the assertion below
            ' checks it before the list is used.
            Dim loList = clsBTask.getScheduleResourceLibraryList(NewSession(), PROJECT, New clsBWriteLog, loError)

            Assert.False(loError.HasError, loError.Virheteksti)
            ' 'Bricklayer' is exactly ten characters, the longest code the column accepted, so it
            ' must come through whole.
            Assert.Equal({"Bricklayer", "Plasterer"}, loList.Resources.Select(Function(r) r.Code).ToArray)
        Finally
            ' Rows are removed children first, before DeleteProject drops the project they point
            ' to.
            Execute("DELETE FROM Asiakaskentta WHERE Projekti_ID = @p0", PROJECT)
            Execute("DELETE FROM ResourceTitle WHERE ProjektiLitteraNimikkeisto_ID IN (SELECT ProjektiLitteraNimikkeisto_ID FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0)", PROJECT)
            Execute("DELETE FROM ProjektiLitteraNimikkeisto WHERE Projekti_ID = @p0", PROJECT)
            DeleteProject(PROJECT)
        End Try
    End Sub

End Class
