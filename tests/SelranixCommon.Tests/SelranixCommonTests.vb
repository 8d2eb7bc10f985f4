Imports selranix.common
Imports talnotec.Common.Bus

''' <summary>
''' selranix.common (004) jobs through the SQL Server stand-in and db/001_qb.sql + db/004_common.sql: saving a project
''' with its calculations, deleting a project's locations, the letter libraries and letters, customer fields and rules.
''' </summary>
Public Class SelranixCommonTests

    ''' <summary>
    ''' Two overloads handle results with and without a return value; the error text becomes the
    ''' assertion message.
    ''' </summary>
    Private Shared Sub AssertNoError(result As SBFunctionErrorResult)
        Assert.False(result.HasError(), result.SBErr.ToString())
    End Sub

    Private Shared Sub AssertNoError(Of T)(result As SBFunctionResult(Of T))
        Assert.False(result.HasError(), result.SBErr.ToString())
    End Sub

    ''' <summary>Saves a new project through clsBProject.SaveProject, as the admin site's project form does.</summary>
    Private Shared Function SaveNewProject(connection As SqlConnection, number As String, projectGroup As String) As Integer
        ' NewProjektiRow makes a detached typed row, and SaveProject writes it.
        Dim project = (New dsProject.ProjektiDataTable).NewProjektiRow()
        project.Projektitunnus = number
        project.Versio = "1"
        project.Nimi = "Project " & number
        project.Muistio = "Memo"
        project.YleNimikkeisto_ID = "TST"
        ' Nothing leaves the project without a project group; the rights test passes a group.
        project.YleProjektiRyhma_ID = projectGroup
        project.Perustamispaiva = New Date(2026, 12, 14)
        project.OletusValuutta = "EUR"
        project.LaskentaValuutta = "EUR"
        project.Urakkasumma = 1000
        Dim projectID As Integer
        ' Insert mode; projectID holds the new ID afterwards, as the > 0 check in the first test
        ' relies on. "owner1" becomes the project's owner field.
        AssertNoError(clsBProject.SaveProject(connection, clsBTyypit.pnuEditointiTila.pniEditointiTilaLisays, projectID, project, False, False, "owner1", False))
        Return projectID
    End Function

    <Fact>
    Public Sub ClsBProject_SavesANewProjectWithTwoCalculations()
        Using connection = OpenConnection()
            Dim number = UniqueCode("T")
            Dim projectID = SaveNewProject(connection, number, Nothing)
            Assert.True(projectID > 0)
            ' The save already made the default calculation "A", so after this call there are two.
            AssertNoError(clsBProject.AddProjectCalculation(connection, "B", "Second", projectID, "", True))

            Dim stored = clsBProject.ReturnProjectByIDDT(connection, projectID)
            AssertNoError(stored)
            Assert.Equal(number, stored.ReturnValue(0).Projektitunnus)
            Assert.Equal("Memo", stored.ReturnValue(0).Muistio)
            Dim calculations = clsBProject.ReturnCalculationsByProjectIDDT(connection, projectID)
            AssertNoError(calculations)
            ' Sorted so the check does not depend on the order the rows are read in.
            Assert.Equal({"A", "B"}, calculations.ReturnValue.Select(Function(c) c.Tunnus).OrderBy(Function(c) c).ToArray())
            Assert.Equal(clsBProject.LAA_OLETUS_ALAKOHDE_NIMI, calculations.ReturnValue.Single(Function(c) c.Tunnus = "A").Nimi)
            ' The new project gets its owner as a project-level customer field.
            Assert.Equal("owner1", clsBCustomerField.GetCustomerField_S(connection, projectID, Nothing, "enuAKPROJOmistaja").ReturnValue)
        End Using
    End Sub

    <Fact>
    Public Sub ClsBProject_SavesChangesToAnExistingProject()
        Using connection = OpenConnection()
            Dim projectID = SaveNewProject(connection, UniqueCode("T"), Nothing)
            Dim project = clsBProject.ReturnProjectByIDDT(connection, projectID).ReturnValue(0)
            project.Nimi = "Renamed"
            project.Muistio = "New memo"
            project.Tarjouspaiva = New Date(2027, 1, 31)

            ' Change mode on the row read back, with the ID passed in.
            Dim saved = clsBProject.SaveProject(connection, clsBTyypit.pnuEditointiTila.pniEditointiTilaMuutos, projectID, project, False, False, "owner1", False)

            AssertNoError(saved)
            ' A change returns the ID of the project it saved.
            Assert.Equal(projectID, saved.ReturnValue)
            Dim stored = clsBProject.ReturnProjectByIDDT(connection, projectID).ReturnValue(0)
            Assert.Equal("Renamed", stored.Nimi)
            Assert.Equal("New memo", stored.Muistio)
            Assert.Equal(New Date(2027, 1, 31), stored.Tarjouspaiva)
            ' A change adds no second default calculation.
            Assert.Equal(1, clsBProject.ReturnCalculationsByProjectIDDT(connection, projectID).ReturnValue.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClsBProject_LetsOnlyWritersOfTheProjectGroupDeleteAProject()
        Using connection = OpenConnection()
            ' A unique group keeps its rights rows apart from other runs. The "w" user gets level
            ' 2 and the "r" user level 1.
            Dim group = UniqueCode("G")
            Dim projectID = SaveNewProject(connection, UniqueCode("T"), group)
            Using command As New SqlCommand("INSERT INTO YleSAKayttajatProjektiRyhma (YleSAKayttajat_ID, YleProjektiRyhma_ID, OikeusTaso) VALUES (@writer, @group, 2)", connection)
                command.Parameters.AddWithValue("@writer", group & "w")
                command.Parameters.AddWithValue("@group", group)
                command.ExecuteNonQuery()
                ' The same command is reused by swapping the parameter value and the command text.
                command.Parameters("@writer").Value = group & "r"
                command.CommandText = "INSERT INTO YleSAKayttajatProjektiRyhma (YleSAKayttajat_ID, YleProjektiRyhma_ID, OikeusTaso) VALUES (@writer, @group, 1)"
                command.ExecuteNonQuery()
            End Using

            ' The user list is passed as SQL literal text, each name quoted. Only the level-2 user
            ' may delete, and the third call shows the True flag denies even that user.
            Assert.True(clsBProject.CanUserDeleteProject(connection, projectID, False, False, "'" & group & "w'").ReturnValue)
            Assert.False(clsBProject.CanUserDeleteProject(connection, projectID, False, False, "'" & group & "r'").ReturnValue)
            Assert.False(clsBProject.CanUserDeleteProject(connection, projectID, False, True, "'" & group & "w'").ReturnValue)
            ' With its True flag the rights check returns the owner level even for an empty user.
            Assert.Equal(CInt(clsBTyypit.enuProjektiOikeudet.enuProjektiOmistaja), clsBProject.PalautaProjektinOikeusAste(connection, projectID, True, "").ReturnValue)
        End Using
    End Sub

    <Fact>
    Public Sub ClsBProject_DeletesTheLocationsOfOneProject()
        Using connection = OpenConnection()
            Dim projectID = UnusedProjectID(connection)
            ' The next ID serves as a second project, to prove the delete touches only one.
            Dim otherProjectID = projectID + 1
            AssertNoError(clsBProject.AddProjectLocation(connection, "L1", "First", projectID))
            AssertNoError(clsBProject.AddProjectLocation(connection, "L2", "Second", projectID))
            ' The same location code L1 in another project must survive the delete.
            AssertNoError(clsBProject.AddProjectLocation(connection, "L1", "Other", otherProjectID))
            Assert.Equal(2, clsBProject.ReturnLocationsByProjectIDDT(connection, projectID).ReturnValue.Count)

            ' Runs with Nothing as the transaction.
            AssertNoError(clsBProject.DeleteProjectLocations(connection, Nothing, projectID))

            Assert.Equal(0, clsBProject.ReturnLocationsByProjectIDDT(connection, projectID).ReturnValue.Count)
            Assert.Equal("Other", clsBProject.ReturnLocationsByProjectIDDT(connection, otherProjectID).ReturnValue.Single().Selite)
        End Using
    End Sub

    <Fact>
    Public Sub ClsBAssembly_DeletesBuildingElementsWithTheComponentsOnlyTheyGaveAQuantity()
        Using connection = OpenConnection()
            ' Takes an ID above every existing calculation, plus a random offset, so no earlier
            ' rows in Rakenne or MaaraRivi share it.
            Dim calculationID = CInt(Scalar(connection, "SELECT ISNULL(MAX(ID), 0) FROM Alakohde")) + 100000 + New Random().Next(1, 100000)
            Dim elementID = CInt(Scalar(connection, "INSERT INTO Rakenne (Alakohde_ID, Koodi) VALUES (" & calculationID & ", 'W1'); SELECT CAST(SCOPE_IDENTITY() AS int)"))
            Dim componentIDs As New List(Of Integer)
            For Each code In {"OnlyFromElement", "AlsoOwnQuantity", "NoQuantity"}
                componentIDs.Add(CInt(Scalar(connection, "INSERT INTO MaaraRivi (Alakohde_ID, Koodi) VALUES (" & calculationID & ", '" & code & "'); SELECT CAST(SCOPE_IDENTITY() AS int)")))
            Next
            For Each componentID In componentIDs.Take(2)
                Dim linkID = CInt(Scalar(connection, "INSERT INTO RaErittely (Rakenne_ID, Menekki, MaaraRivi_ID) VALUES (" & elementID & ", 1, " & componentID & "); SELECT CAST(SCOPE_IDENTITY() AS int)"))
                Scalar(connection, "INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara, RaErittely_ID) VALUES (" & componentID & ", 'L1', 10, " & linkID & ")")
            Next
            Scalar(connection, "INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (" & componentIDs(1) & ", 'L1', 5)")

            ' The delete runs inside a transaction, and its effects stay visible on this
            ' connection only after Commit.
            Using transaction = connection.BeginTransaction()
                AssertNoError(clsBAssembly.DeleteAssemblyTemplates(connection, transaction, calculationID, clsBAssembly.AssemblyTypeEnum.BUILDINGELEMENT))
                transaction.Commit()
            End Using

            ' Scalar returns Nothing when the query finds no row, so this checks the building
            ' element is gone.
            Assert.Null(Scalar(connection, "SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID = " & calculationID))
            ' The component whose only quantity came from the building element goes with it; a
            ' component with a quantity of its own, and one outside the building element, stay.
            Dim left = New List(Of String)
            Using command As New SqlCommand("SELECT Koodi FROM MaaraRivi WHERE Alakohde_ID = " & calculationID & " ORDER BY Koodi", connection)
                Using reader = command.ExecuteReader()
                    While reader.Read()
                        left.Add(reader.GetString(0))
                    End While
                End Using
            End Using
            Assert.Equal({"AlsoOwnQuantity", "NoQuantity"}, left.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ClsBProduction_InsertsUpdatesAndDeletesALetterLibraryAndALetter()
        Using connection = OpenConnection()
            Dim library = UniqueCode("N")
            Dim libraryID = clsBProduction.InsertLetterLibrary(library, 3, True, "Budget letters", connection)
            Assert.True(libraryID > 0)
            ' The update returns the number of changed rows: one for the single library.
            Assert.Equal(1, clsBProduction.UpdateLetterLibrary(libraryID, library, 3, False, "Budget codes", connection))
            Assert.Equal("Budget codes", Scalar(connection, "SELECT Selite FROM YleLitteraNimikkeisto WHERE ID = " & libraryID))
            ' Oletus holds 0 after the update passed False.
            Assert.Equal(0, CInt(Scalar(connection, "SELECT Oletus FROM YleLitteraNimikkeisto WHERE ID = " & libraryID)))
            Assert.Equal(3, CInt(Scalar(connection, "SELECT NimikkeistoTyyppi FROM YleLitteraNimikkeisto WHERE ID = " & libraryID)))

            ' The insert returns a result whose value is the new letter's ID, used by the later
            ' calls.
            Dim letter = clsBProduction.InsertYleLetter(libraryID, "1000", "Ground works", "m3", connection)
            AssertNoError(letter)
            AssertNoError(clsBProduction.UpdateYleLetter(letter.ReturnValue, "1001", "Earth works", "m2", connection))
            Assert.Equal("Earth works", Scalar(connection, "SELECT Selite FROM YleLitteraRivi WHERE ID = " & letter.ReturnValue))
            Assert.Equal(libraryID, CInt(Scalar(connection, "SELECT YleLitteraNimikkeisto_ID FROM YleLitteraRivi WHERE ID = " & letter.ReturnValue)))

            ' The letter is deleted before its library.
            AssertNoError(clsBProduction.DeleteYleLetter(letter.ReturnValue, connection))
            Assert.Null(Scalar(connection, "SELECT ID FROM YleLitteraRivi WHERE ID = " & letter.ReturnValue))
            AssertNoError(clsBProduction.DeleteYleLetterLibrary(libraryID, connection))
            Assert.Null(Scalar(connection, "SELECT ID FROM YleLitteraNimikkeisto WHERE ID = " & libraryID))
        End Using
    End Sub

    <Fact>
    Public Sub ClsBProduction_ThrowsWhenALetterLibraryIsNotInserted()
        Using connection = OpenConnection()
            ' Selite holds 255 characters.
            Assert.ThrowsAny(Of Exception)(Function() clsBProduction.InsertLetterLibrary(UniqueCode("N"), 3, True, New String("x"c, 300), connection))
        End Using
    End Sub

    <Fact>
    Public Sub ClsBCustomerField_SetsAndReadsProjectAndSectionValues()
        Using connection = OpenConnection()
            Dim projectID = UnusedProjectID(connection)
            Const FIELD = clsBCustomerField.CustomerFields.enuAKPROJHankkeenOsoiteMaa
            AssertNoError(clsBCustomerField.SetCustomerField_S(connection, projectID, Nothing, FIELD, "Finland"))
            ' The second value replaces the first: the count below shows one project-level row,
            ' and the read gives "Sweden".
            AssertNoError(clsBCustomerField.SetCustomerField_S(connection, projectID, Nothing, FIELD, "Sweden"))
            ' Section 7 holds its own numeric value beside the project-level text.
            AssertNoError(clsBCustomerField.SetCustomerField_Dbl(connection, projectID, 7, FIELD, 2.5))

            Assert.Equal("Sweden", clsBCustomerField.GetCustomerField_S(connection, projectID, Nothing, FIELD).ReturnValue)
            Assert.Equal(2.5, clsBCustomerField.GetCustomerField_Dbl(connection, projectID, 7, FIELD).ReturnValue)
            Assert.Equal(1, CInt(Scalar(connection, "SELECT COUNT(*) FROM Asiakaskentta WHERE Alakohde_ID IS NULL AND Projekti_ID = " & projectID)))
            ' A project with no value gives an empty string, not an error.
            Assert.Equal(String.Empty, clsBCustomerField.GetCustomerField_S(connection, projectID + 1, Nothing, FIELD).ReturnValue)
        End Using
    End Sub

    <Fact>
    Public Sub ClsBYle_WritesARuleWithTwoRows()
        Using connection = OpenConnection()
            Dim rule = clsBYle.InsertYleSaannosto(1, "Rule " & UniqueCode("S"), connection)
            AssertNoError(rule)
            Dim rows As New dsYle.YleSaannostoriviDataTable
            ' Two rows with order 1 and 2; every listed text column is set explicitly.
            For Each order In {1.0, 2.0}
                Dim row = rows.NewYleSaannostoriviRow()
                row.YleSaannosto_ID = rule.ReturnValue
                row.Panoslaji = "T"
                row.Panos = "Work " & order
                row.Koodi = "K" & order
                row.Yksikko = "h"
                row.Summaus = 1
                row.JarjestysNro = order
                row.Luokka = ""
                row.RakenneLuokka = ""
                row.RakenneKoodi = ""
                AssertNoError(clsBYle.InsertYleSaannostoRivi(row, connection))
            Next

            Dim stored = clsBYle.ReturnYleSaannostoRiviDT(rule.ReturnValue, connection)
            AssertNoError(stored)
            ' Rows come back in their order numbers, so index 1 is the second row.
            Assert.Equal({"Work 1", "Work 2"}, stored.ReturnValue.Select(Function(r) r.Panos).ToArray())
            Dim second = stored.ReturnValue(1)
            second.Koodi = "K22"
            ' The update returns the number of changed rows, one here.
            Assert.Equal(1, clsBYle.UpdateYleSaannostoRivi(second, connection).ReturnValue)
            Assert.Equal("K22", clsBYle.ReturnYleSaannostoRiviDT(rule.ReturnValue, connection).ReturnValue(1).Koodi)
        End Using
    End Sub

End Class
