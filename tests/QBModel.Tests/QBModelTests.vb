Imports System.Data.EntityClient
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' The three QB entity models (001) through the SQL Server stand-in and db/001_qb.sql: each context writes rows of a
''' project the test inserts and reads them back through a new context.
''' </summary>
Public Class QBModelTests

    Private Shared Function EntityConnectionString(metadataName As String) As String
        ' SQLSTANDIN_PORT is read from the environment; when it is unset or empty the default SQL
        ' Server port is used.
        Dim port = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
        ' "host,port" is SqlClient's form for a data source on a given port.
        Dim dataSource = If(String.IsNullOrEmpty(port), "127.0.0.1", "127.0.0.1," & port)
        Dim builder As New EntityConnectionStringBuilder()
        builder.Provider = "System.Data.SqlClient"
        builder.ProviderConnectionString = "Data Source=" & dataSource & ";Initial Catalog=TCM;User ID=sa;Password=StandIn#Dev1"
        ' Each model's CSDL, SSDL and MSL are taken as embedded resources under Models, named by
        ' metadataName.
        builder.Metadata = String.Format("res://*/Models.{0}.csdl|res://*/Models.{0}.ssdl|res://*/Models.{0}.msl", metadataName)
        Return builder.ConnectionString
    End Function

    Private Shared Function ProviderConnection() As SqlClient.SqlConnection
        ' The provider part of the TCM model's string gives a plain SqlConnection for rows that
        ' the test writes with SQL.
        Return New SqlClient.SqlConnection(New EntityConnectionStringBuilder(TCMModelConnection()).ProviderConnectionString)
    End Function

    Private Shared Function TCMModelConnection() As String
        Return EntityConnectionString("edmTCMModel")
    End Function

    ''' <summary>Inserts a QB project (program type 8) with one calculation through TCMEntities; returns its ID.</summary>
    Private Shared Function InsertProject(number As String) As Integer
        Using db As New TCMEntities(TCMModelConnection())
            Dim project As New Project With {.ProjectNumber = number, .Version = "1", .Name = "Test " & number,
                                             .SosiaaliKulunNayttoKL = "", .OhjelmaTyyppi = 8, .YleNimikkeisto_ID = "1"}
            ' The calculation is added to the project's collection, so one SaveChanges writes both
            ' rows.
            project.Calculations.Add(New Calculation With {.Code = "A1", .Name = "Calculation A1"})
            db.AddToProjects(project)
            db.SaveChanges()
            ' ProjectID is read after SaveChanges, once the store-generated key has been filled
            ' in.
            Return project.ProjectID
        End Using
    End Function

    <Fact>
    Public Sub TCMEntities_WritesAndReadsAProjectWithItsCalculation()
        Dim projectID = InsertProject("QBT-" & Guid.NewGuid().ToString("N").Substring(0, 8))

        Using db As New TCMEntities(TCMModelConnection())
            ' Include loads the calculations in the same query, so the next assert needs no
            ' further load.
            Dim project = db.Projects.Include("Calculations").Single(Function(p) p.ProjectID = projectID)
            Assert.Equal("1", project.Version)
            Assert.Equal("A1", project.Calculations.Single().Code)
            project.Name = "Renamed"
            ' The rename is saved here and read back through a fresh context, so the check hits
            ' the database and not this context's cache.
            db.SaveChanges()
        End Using
        Using db As New TCMEntities(TCMModelConnection())
            Assert.Equal("Renamed", db.Projects.Single(Function(p) p.ProjectID = projectID).Name)
        End Using
    End Sub

    <Fact>
    Public Sub TCMProgramAccessEntities_WritesAndReadsTemporaryUsersOfAProject()
        Dim projectID = InsertProject("QBT-" & Guid.NewGuid().ToString("N").Substring(0, 8))

        Using db As New TCMProgramAccessEntities(EntityConnectionString("edmTCMProgramAccess"))
            ' The factory method is given the required values of a temporary user of this project.
            db.ProjectTemporaryUsers.AddObject(ProjectTemporaryUser.CreateProjectTemporaryUser(projectID, "temp1", "QBrowser", "pw", Date.Now))
            db.SaveChanges()
        End Using
        Using db As New TCMProgramAccessEntities(EntityConnectionString("edmTCMProgramAccess"))
            Assert.Equal("temp1", db.ProjectTemporaryUsers.Single(Function(u) u.Project_ID = projectID).UserID)
        End Using
        ' The TCMEntities function import removes the project's temporary users again.
        Using db As New TCMEntities(TCMModelConnection())
            ' The function import runs on call, with no SaveChanges.
            db.DeleteProjectTemporaryUsers(projectID, "QBrowser")
        End Using
        Using db As New TCMProgramAccessEntities(EntityConnectionString("edmTCMProgramAccess"))
            ' A fresh context must find none of the project's temporary users left.
            Assert.False(db.ProjectTemporaryUsers.Any(Function(u) u.Project_ID = projectID))
        End Using
    End Sub

    <Fact>
    Public Sub TCMBudgetEntities_WritesAndReadsLettersOfAProjectLetterLibrary()
        Dim projectID = InsertProject("QBT-" & Guid.NewGuid().ToString("N").Substring(0, 8))

        Using db As New TCMBudgetEntities(EntityConnectionString("edmTCMBudget"))
            ' Project1 is the Project set in the budget model, so the project written through
            ' TCMEntities is read here.
            Dim project = db.Project1.Single(Function(p) p.ProjectID = projectID)
            Dim library As New ProjectLetterLibrary With {.LitteraNimikkeisto = "Budget", .NimikkeistoTyyppi = 1}
            project.ProjectLetterLibraries.Add(library)
            ' The library and its letter are added to the graph, so one SaveChanges writes both
            ' rows and their keys.
            library.Letters.Add(New Letter With {.ProjectID = projectID, .Tunnus = "100", .Selite = "Foundations", .UserName = "test"})
            db.SaveChanges()
        End Using
        Using db As New TCMBudgetEntities(EntityConnectionString("edmTCMBudget"))
            ' Include loads the letters with the library; Single needs the project to have only
            ' this one library.
            Dim library = db.ProjectLetterLibraries.Include("Letters").Single(Function(l) l.ProjectID = projectID)
            Assert.Equal("Foundations", library.Letters.Single().Selite)
        End Using
    End Sub

    <Fact>
    Public Sub FunctionImport_ReturnsTheProjectForAnAdministrator()
        Dim number = "QBT-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim projectID = InsertProject(number)

        Using db As New TCMEntities(TCMModelConnection())
            ' For this call the function must return exactly one row, the project just inserted.
            Dim rows = db.fntbProjectWithUserAndID(1, "", 1, projectID).ToList()
            Assert.Equal(number, rows.Single().Projektitunnus)
        End Using
    End Sub

    <Fact>
    Public Sub FunctionImport_GivesAProtectedProjectOnlyAtTheUsersRightLevel()
        Dim projectID = InsertProject("QBT-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        ' User 42 may only read the project (the admin site's per-project protection row).
        Using connection = ProviderConnection(), command = connection.CreateCommand()
            connection.Open()
            ' The row gives user 42 MuutosOikeus 0 and KatseluOikeus −1 for this project.
            command.CommandText = "INSERT INTO ProjektiSuojaus (Projekti_ID, YleSAKayttajat_ID, MuutosOikeus, KatseluOikeus) VALUES (@ProjectID, @User, 0, -1)"
            command.Parameters.AddWithValue("@ProjectID", projectID)
            ' The user ID is bound as the string "42", the same form it takes in the function
            ' calls below.
            command.Parameters.AddWithValue("@User", "42")
            command.ExecuteNonQuery()
        End Using

        Using db As New TCMEntities(TCMModelConnection())
            ' With the same user and project, a first argument of 1 gives one row and 2 gives
            ' none.
            Assert.Single(db.fntbProjectWithUserAndID(1, "42", 0, projectID).ToList())
            Assert.Empty(db.fntbProjectWithUserAndID(2, "42", 0, projectID).ToList())
        End Using
    End Sub

    <Fact>
    Public Sub ResourceBasic_GivesCostPerUnitZeroForAResourceWithoutTotalCost()
        ' Cost per unit is total cost over quantity: 300 / 12 = 25.
        Assert.Equal(25.0, New ResourceBasic With {.Quantity = 12, .TotalCost = 300}.CostPerUnit)
        ' With no total cost set, the result is 0.
        Assert.Equal(0.0, New ResourceBasic With {.Quantity = 12}.CostPerUnit)
        ' With neither value set, the result is 0.0 and not the NaN of a Double 0 / 0.
        Assert.Equal(0.0, New ResourceBasic().CostPerUnit)
    End Sub

End Class
