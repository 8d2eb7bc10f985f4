Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' The admin site's log out, its pages whose grids are ticked or hold a command (update projects, ECE batch rules,
''' the backup's classification chooser), the working group editor, the QM properties of a project without founding
''' date and the system information, each from the login page through the started site.
''' </summary>
Public Class SiteSessionAndGridJobTests
    Implements IDisposable

    ''' <summary>
    ''' Every test logs in to the admin site with this password.
    ''' </summary>
    Private Const Password As String = "StandIn#Dev1"

    ''' <summary>
    ''' xUnit makes a new instance for each test and disposes it afterwards, so the master user
    ''' setting is removed after every test, whether it passed or failed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AdminSite.RemoveMasterUserSetting()
    End Sub

    ''' <summary>Adds a classification system with the given sections (code, description, calculated with percent).</summary>
    Private Shared Sub AddClassification(connection As SqlConnection, id As String, ParamArray sections() As Object)
        ' The classification row gets only its ID from the caller; every other column is a fixed
        ' zero or empty string, and its sections are added separately below.
        AdminSession.Scalar(connection, "INSERT INTO YleNimikkeisto (ID, MuutosvarausHuomioidaanTarkkailussa, MuutosvarausLaskunSummiin, PerustaUudetLitterat, " &
            "LitteraJarjestelmaNumero, SosiaaliKulunNayttoKL, SosiaaliKuluLitteraTunnus, KeskiTuntiAnsio, Tyyppi, KayttoLiittymaAsetus) " &
            "VALUES (@p0, 0, 0, 0, '', '', '', 0, 0, 0)", id)
        ' The sections come as a flat list of triples (code, description, percent flag), so the
        ' loop steps by three and reads i, i + 1 and i + 2; six values give rows for i = 0 and i =
        ' 3, no values give a classification without sections, and a count not divisible by three
        ' fails on the last, partial triple.
        For i = 0 To sections.Length - 1 Step 3
            ' Each new section's ID is computed inside the insert as the table's highest ID plus
            ' one, and ISNULL makes it 1 when the table is empty.
            AdminSession.Scalar(connection, "INSERT INTO YleNimikkeistoRyhma (ID, YleNimikkeisto_ID, Tunnus, Selite, CalculateWithPercent) " &
                "SELECT ISNULL(MAX(ID), 0) + 1, @p0, @p1, @p2, @p3 FROM YleNimikkeistoRyhma", id, sections(i), sections(i + 1), sections(i + 2))
        Next
    End Sub

    ''' <summary>
    ''' Rows are deleted in this order so that nothing is left pointing at a deleted row: first the
    ''' calculation rules that refer to the sections, then the sections, then the classification. It
    ''' serves as cleanup in every test that builds classifications.
    ''' </summary>
    Private Shared Sub RemoveClassification(connection As SqlConnection, id As String)
        AdminSession.Scalar(connection, "DELETE FROM YleNimikkeistoRyhmaCalculationRule WHERE YleNimikkeistoRyhma_ID IN (SELECT ID FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = @p0)", id)
        AdminSession.Scalar(connection, "DELETE FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = @p0", id)
        AdminSession.Scalar(connection, "DELETE FROM YleNimikkeisto WHERE ID = @p0", id)
    End Sub

    <Fact>
    Public Sub LogOutAsksForTheLoginAgain()
        Dim site = AdminSite.LogIn(Password)
        ' A page inside the site is opened first, so the logout is clicked from within a logged-in
        ' session.
        site.Get("frmMain.aspx?FORM=3&CODE=1")
        site.ClickImage("CtlHeader1$imbLogout")
        Assert.EndsWith("/frmLogout.aspx", site.Url.AbsolutePath)
        ' Asking for the same page after logging out must land on the login page, which shows that
        ' the session really ended.
        site.Get("frmMain.aspx?FORM=3&CODE=1")
        Assert.EndsWith("/frmLogin.aspx", site.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub UpdateProjectsCopiesTheSectionsToTheTickedProjects()
        ' The unique code keeps this test's rows apart from other data, and the three project
        ' codes are made by adding A, B and C to it.
        Dim library = AdminSession.UniqueCode("GDU")
        Dim projects = {library & "A", library & "B", library & "C"}
        Using connection = AdminSession.OpenConnection()
            Try
                ' Two ordinary sections, neither calculated with percent, so each updated project
                ' should receive exactly two.
                AddClassification(connection, library, "1", "Section one", 0, "2", "Section two", 0)
                For Each project In projects
                    ' Each project is tied to the classification through YleNimikkeisto_ID, which
                    ' is what makes it show up when that classification is chosen.
                    AdminSession.Scalar(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta, YleNimikkeisto_ID) VALUES (@p0, '1', 'Site test', -1, @p1)", project, library)
                Next
                Dim site = AdminSite.LogIn(Password)
                site.Get("frmMain.aspx?FORM=23&CODE=1")
                Const page As String = "prlUpdateProjectReportHeadersPage$"
                ' Choosing the classification in the dropdown posts back, and the page then lists
                ' only the projects that use it.
                site.PostBack(page & "ddlNimikkeisto", SiteJobTests.Fields(page & "ddlNimikkeisto", library))
                Assert.All(projects, Sub(p) Assert.Contains(p & " 1 Site test", site.Text))

                ' The first and the last are ticked: they get the library's sections, the middle one none.
                site.Post(SiteJobTests.Fields(page & "dgProjects$ctl01$chkValitse", "on", page & "dgProjects$ctl03$chkValitse", "on", page & "cmdUpdate", "Update"))
                ' The grid rows ctl01 and ctl03 stand for the first and third listed projects; the
                ' counts below expect them to be A and C.
                Assert.Contains("Report headers updated.", site.Text)
                ' Select is lazy, so the queries run only when ToArray is called on the next line,
                ' while the connection is still open.
                Dim sections = projects.Select(Function(p) CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM NimikkeistoRyhma WHERE Projekti_ID = (SELECT ID FROM Projekti WHERE Projektitunnus = @p0)", p)))
                Assert.Equal({2, 0, 2}, sections.ToArray())
            Finally
                ' Cleanup runs even when an assertion fails: sections, then projects, then the
                ' classification, since the later rows are referred to by the earlier ones.
                For Each project In projects
                    AdminSession.Scalar(connection, "DELETE FROM NimikkeistoRyhma WHERE Projekti_ID IN (SELECT ID FROM Projekti WHERE Projektitunnus = @p0)", project)
                    AdminSession.Scalar(connection, "DELETE FROM Projekti WHERE Projektitunnus = @p0", project)
                Next
                RemoveClassification(connection, library)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EceBatchRuleIsSetFromTheGroupsSetRule()
        Dim library = AdminSession.UniqueCode("GDE")
        Using connection = AdminSession.OpenConnection()
            Try
                ' Section 9 is calculated with percent (-1), so it is the one that gets a rule,
                ' and the two plain sections 2 and 3 are the groups it can be built from.
                AddClassification(connection, library, "9", "Percent", -1, "2", "Rule two", 0, "3", "Rule three", 0)
                Dim site = AdminSite.LogIn(Password)
                site.Get("frmMain.aspx?FORM=47&CODE=1&Percent=-1")
                site.PostBack("prlECE$ddlNimikkeisto", SiteJobTests.Fields("prlECE$ddlNimikkeisto", library))
                site.ClickLink("Set Rule")
                ' The rule tree offers the other groups; both are ticked.
                Assert.Contains("2, Rule two 3, Rule three", site.Text)
                ' The two tree nodes, uwtBatch$0 and uwtBatch$1, are the groups 2 and 3 offered
                ' above, and both are posted as ticked.
                site.Post(SiteJobTests.Fields("prlSelECE$uwtBatch$0", "on", "prlSelECE$uwtBatch$1", "on", "prlSelECE$cmdSave", "Save"))
                Assert.Contains("FORM=47", site.Url.Query)
                ' After saving, section 9's row lists its rule groups as "2, 3", just before its
                ' Set Rule link.
                Assert.Contains("9 Percent 2, 3 Set Rule", site.Text)
                ' Each ticked group is stored as one calculation rule row of section 9, so two are
                ' expected.
                Assert.Equal(2, CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM YleNimikkeistoRyhmaCalculationRule WHERE YleNimikkeistoRyhma_ID = (SELECT ID FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = @p0 AND Tunnus = '9')", library)))
            Finally
                RemoveClassification(connection, library)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BackUpTakesTheClassificationsTickedInTheChooser()
        Dim library = AdminSession.UniqueCode("GDK")
        Dim chosen = {library & "A", library & "C"}
        Using connection = AdminSession.OpenConnection()
            Try
                ' Three classifications without sections; B is never chosen, so it shows that only
                ' the ticked ones are taken.
                For Each id In {library & "A", library & "B", library & "C"}
                    AddClassification(connection, id)
                Next
                Dim site = AdminSite.LogIn(Password)
                ' BACKUP=True opens the file page in backup mode, where the password is typed
                ' twice; the restore later opens the same page with BACKUP=False.
                site.Get("frmMain.aspx?FORM=33&CODE=1&BACKUP=True")
                site.Post(SiteJobTests.Fields("prlSelectBackUpFilePage$txtPassword", "Pw1", "prlSelectBackUpFilePage$txtPasswordAgain", "Pw1",
                                              "prlSelectBackUpFilePage$cmdNext", "Next"))
                site.ClickImage("prlMaintenanceBackUpPage$imgValitseNimikkeisto")
                Assert.Contains("FORM=32", site.Url.Query)
                ' A backup starts with all ticked: the header's box ticks all, then none; two are ticked again.
                Const grid As String = "prlSelectMaintenanceInformationPage$dgSelect$"
                site.ClickImage(grid & "ctl00$imbKaikki")
                site.ClickImage(grid & "ctl00$imbKaikki")
                ' No chkValittu box may carry a checked attribute after the two clicks.
                Assert.DoesNotMatch("chkValittu""[^>]*checked", site.Page)
                ' Each chosen classification's checkbox is found by its name followed by the cell
                ' holding that classification's code, so the test does not rely on the order of
                ' the rows; if nothing matches, the name is an empty string.
                Dim ticked = chosen.Select(Function(id) Regex.Match(site.Page, "name=""([^""]*chkValittu)""[^>]*></td><td>" & id & "<").Groups(1).Value).ToArray()
                ' Only the two boxes are posted as on, because an HTML form leaves unticked
                ' checkboxes out of its post.
                site.Post(SiteJobTests.Fields(ticked(0), "on", ticked(1), "on", "prlSelectMaintenanceInformationPage$cmdSave", "Save"))
                ' Saving returns to the backup page, whose text box lists the chosen codes joined
                ' by a comma and space, for example the A code followed by the C code.
                Assert.Contains("FORM=31", site.Url.Query)
                Assert.Equal(String.Join(", ", chosen), SiteJobTests.FieldValue(site, "prlMaintenanceBackUpPage$txtNimikkeistot"))

                ' The backup downloads; its file, uploaded on Restore, brings the two back.
                site.Post(SiteJobTests.Fields("prlMaintenanceBackUpPage$cmdBackUp", "Backup"))
                ' A Content-Disposition starting with attachment shows that the response is a file
                ' download, whose body is the backup itself.
                Assert.StartsWith("attachment", site.Disposition)
                Dim file = IO.Path.GetTempFileName()
                IO.File.WriteAllText(file, site.Page)
                ' The two backed-up classifications are deleted, so the restore has to create them
                ' again.
                For Each id In chosen
                    RemoveClassification(connection, id)
                Next
                site.Get("frmMain.aspx?FORM=33&CODE=1&BACKUP=False")
                ' The restore uses the same password that the backup was made with.
                site.PostFile("prlSelectBackUpFilePage$inputFile", file, SiteJobTests.Fields("prlSelectBackUpFilePage$txtPassword", "Pw1", "prlSelectBackUpFilePage$cmdNext", "Next"))
                ' Before restoring, the page shows which classifications the uploaded file holds.
                Assert.Equal(String.Join(", ", chosen), SiteJobTests.FieldValue(site, "prlMaintenanceBackUpPage$txtNimikkeistot"))
                ' The same button serves the restore, but it is posted with the value Restore.
                site.Post(SiteJobTests.Fields("prlMaintenanceBackUpPage$cmdBackUp", "Restore"))
                Assert.Equal(2, CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM YleNimikkeisto WHERE ID IN (@p0, @p1)", chosen(0), chosen(1))))
                IO.File.Delete(file)
            Finally
                ' All three are removed whatever happened, including those brought back by the
                ' restore.
                For Each id In {library & "A", library & "B", library & "C"}
                    RemoveClassification(connection, id)
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WorkingGroupCapacityIsEditedAndSaved()
        Dim site = AdminSite.LogIn(Password)
        ' The letter library and its letters are made through the site, so the login has to come
        ' first.
        Dim library = SiteJobTests.AddLetterLibrary(site, 1)
        Dim codes = {AdminSession.UniqueCode("W"), AdminSession.UniqueCode("W")}
        For Each code In codes
            SiteJobTests.AddLetter(site, 1, library, code)
        Next
        Using connection = AdminSession.OpenConnection()
            ' Only the second letter gets a capacity, so the final check can show that saving one
            ' letter leaves the other at 0.
            AdminSession.Scalar(connection, "UPDATE YleLitterarivi SET Kapasiteetti = 5 WHERE Tunnus = @p0", codes(1))
            site.Get("frmMain.aspx?FORM=65&CODE=1")
            ' OptionValue turns the library into the value its dropdown option carries.
            site.PostBack("prlWGr$ddlLibrary", SiteJobTests.Fields("prlWGr$ddlLibrary", site.OptionValue(library)))
            ' The page is cut from the cell holding the second letter's code, and the first edit
            ' button after that point belongs to its row; if the code is not on the page, IndexOf
            ' returns -1 and Substring throws.
            site.ClickImage("prlWGr$dgMain$" & Regex.Match(site.Page.Substring(site.Page.IndexOf(">" & codes(1) & "<")), "dgMain\$(ctl\d+)\$imbEdit").Groups(1).Value & "$imbEdit")
            ' The editor opens on the letter's capacity; the saved one is listed and stored, the other letter's stays.
            Assert.Equal("5", SiteJobTests.FieldValue(site, "prlEditWGr$wneCapacity"))
            site.Post(SiteJobTests.Fields("prlEditWGr$wneCapacity", "8", "prlEditWGr$cmdSave", "Save"))
            Assert.Contains("FORM=65", site.Url.Query)
            Assert.Contains(codes(1) & " Letter " & codes(1) & " h 8", site.Text)
            ' The first letter's capacity must still read 0 and the edited one 8.
            Assert.Equal({0.0, 8.0}, codes.Select(Function(c) CDbl(AdminSession.Scalar(connection, "SELECT Kapasiteetti FROM YleLitterarivi WHERE Tunnus = @p0", c))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub QMProjectWithoutFoundingDateSavesItsProperties()
        ' The shared library has to exist, because its code is chosen as the classification system
        ' on save.
        SiteJobTests.AddLibrary()
        Dim project = AdminSession.UniqueCode("GDQ")
        Using connection = AdminSession.OpenConnection()
            ' The project is inserted with no PerustamisPaiva, so it has no founding date.
            AdminSession.Scalar(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta) VALUES (@p0, '1', 'Site test', -1)", project)
            Try
                ' The AppMode=1 query is passed at login and again on every page of this mode.
                Dim site = AdminSite.LogIn(Password, "?AppMode=1")
                site.Get("frmMain.aspx?FORM=52&CODE=1&AppMode=1")
                ' The project's edit button is found from its code cell, in the same way as in the
                ' working group test.
                site.ClickImage("prlQMPB$dgProjects$" & Regex.Match(site.Page.Substring(site.Page.IndexOf(">" & project & "<")), "dgProjects\$(ctl\d+)\$imbEdit").Groups(1).Value & "$imbEdit")
                site.PostBack("prlQMUP$lbEditProperties")
                site.Post(SiteJobTests.Fields("prlQMUPP$txtName", "Renamed by site", "prlQMUPP$ddlClassificationSystem", SiteJobTests.Library, "prlQMUPP$cmdSave", "Save"))
                Assert.Contains("FORM=53", site.Url.Query)
                Assert.Equal("Renamed by site", AdminSession.Scalar(connection, "SELECT Nimi FROM Projekti WHERE Projektitunnus = @p0", project))
                ' Saving the properties must leave the founding date null rather than fill one in.
                Assert.Null(AdminSession.Scalar(connection, "SELECT PerustamisPaiva FROM Projekti WHERE Projektitunnus = @p0", project))
            Finally
                AdminSession.Scalar(connection, "DELETE FROM Projekti WHERE Projektitunnus = @p0", project)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NewQMProjectKeepsItsDefaultFlags()
        SiteJobTests.AddLibrary()
        Dim project = AdminSession.UniqueCode("GDN")
        Using connection = AdminSession.OpenConnection()
            Try
                Dim site = AdminSite.LogIn(Password, "?AppMode=1")
                site.Get("frmMain.aspx?FORM=52&CODE=1&AppMode=1")
                ' The add link posts back and opens the same property editor, this time empty.
                site.PostBack("prlQMPB$lnbAddProject")
                site.Post(SiteJobTests.Fields("prlQMUPP$txtNumber", project, "prlQMUPP$txtVersion", "1", "prlQMUPP$txtName", "New by site",
                                              "prlQMUPP$ddlClassificationSystem", SiteJobTests.Library, "prlQMUPP$cmdSave", "Save"))
                ' A new project starts with new letters founded and no currency handling (-1), as set for new projects.
                Assert.Equal(-1, CInt(AdminSession.Scalar(connection, "SELECT PerustaUudetLitterat FROM Projekti WHERE Projektitunnus = @p0", project)))
                Assert.Equal(-1, CInt(AdminSession.Scalar(connection, "SELECT EiValuuttaKasittelya FROM Projekti WHERE Projektitunnus = @p0", project)))
            Finally
                ' Any Alakohde rows tied to the project are removed before the project itself.
                AdminSession.Scalar(connection, "DELETE FROM Alakohde WHERE Projekti_ID IN (SELECT ID FROM Projekti WHERE Projektitunnus = @p0)", project)
                AdminSession.Scalar(connection, "DELETE FROM Projekti WHERE Projektitunnus = @p0", project)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SystemInformationShowsNoRowsOfProgramsWithoutActivation()
        Dim site = AdminSite.LogIn(Password)
        ' The system information page is opened straight after login, with no licence rows added
        ' by the test.
        site.Get("frmMain.aspx?FORM=46&CODE=1")
        ' Without licence rows only the Express activation is shown.
        Assert.Contains("Express Heading", site.Text)
        Assert.DoesNotContain("QBrowser Heading", site.Text)
        Assert.DoesNotContain("Production Heading", site.Text)
    End Sub

End Class
