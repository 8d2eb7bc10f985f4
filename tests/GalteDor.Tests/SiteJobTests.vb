Imports System.Data.SqlClient
Imports Xunit
Imports System.Text.RegularExpressions

' The site's run.sh (re)starts the site and the licence server stand-in, and the tests share the stand-in's database:
' one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The admin site's jobs through the started site (029's run.sh), each from the login page as a browser does them.
''' </summary>
Public Class SiteJobTests
    Implements IDisposable

    ''' <summary>
    ''' The password the tests log in with to reach the main page. The wrong-password test uses a
    ''' different value on purpose.
    ''' </summary>
    Private Const Password As String = "StandIn#Dev1"
    ''' <summary>The classification system the letter libraries of these tests belong to.</summary>
    Friend Const Library As String = "GDSITE"

    ''' <summary>
    ''' Reads the arguments two at a time as name then value: Fields("a", "1", "b", "2") gives a→1
    ''' and b→2. The count must be even, or the last name reads past the array's end. A repeated
    ''' name keeps its last value, because the indexer overwrites.
    ''' </summary>
    Friend Shared Function Fields(ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i = 0 To pairs.Length - 1 Step 2
            d(pairs(i)) = pairs(i + 1)
        Next
        Return d
    End Function

    ''' <summary>The value the page's text box of the given name shows.</summary>
    Friend Shared Function FieldValue(site As AdminSite, name As String) As String
        ' Finds the first input tag whose name attribute equals the given name exactly. The name
        ' is escaped because ASP.NET names contain "$", which is special in a regex. If the tag
        ' has no value attribute, or there is no such tag, the group is empty and "" is returned.
        Dim input = Regex.Match(site.Page, "<input[^>]*name=""" & Regex.Escape(name) & """[^>]*>").Value
        Return Regex.Match(input, "value=""([^""]*)""").Groups(1).Value
    End Function

    ''' <summary>Adds the classification system of these tests where it is missing.</summary>
    Friend Shared Sub AddLibrary()
        ' IF NOT EXISTS lets every test call this before using the classification, in any order,
        ' without a duplicate-key failure. The other columns get zeros and empty strings only to
        ' fill them.
        Using connection = AdminSession.OpenConnection()
            AdminSession.Execute(connection, "IF NOT EXISTS (SELECT * FROM YleNimikkeisto WHERE ID = '" & Library & "') " &
                "INSERT INTO YleNimikkeisto (ID, MuutosvarausHuomioidaanTarkkailussa, MuutosvarausLaskunSummiin, PerustaUudetLitterat, " &
                "LitteraJarjestelmaNumero, SosiaaliKulunNayttoKL, SosiaaliKuluLitteraTunnus, KeskiTuntiAnsio, Tyyppi, KayttoLiittymaAsetus) " &
                "VALUES ('" & Library & "', 0, 0, 0, '', '', '', 0, 0, 0)")
        End Using
    End Sub

    ''' <summary>Adds a letter library of the given type (1 schedule, 2 procurement) through its page; returns its list text.</summary>
    Friend Shared Function AddLetterLibrary(site As AdminSite, type As Integer) As String
        ' The classification must exist first, because the library form picks it from a dropdown.
        AddLibrary()
        ' A unique definition gives each call its own library, so repeated runs don't collide.
        Dim definition = AdminSession.UniqueCode("Lib")
        site.Get("frmMain.aspx?FORM=61&CODE=1&TYPE=" & type)
        site.PostBack("prlProdLib$lnbAddLibrary")
        ' The returned text "GDSITE > definition" is the option text callers pass to OptionValue.
        ' The saved list shows the same pair joined by a space, which the assert checks.
        site.Post(Fields("prlProdLibEdit$ddlLibrary", Library, "prlProdLibEdit$txtDefinition", definition, "prlProdLibEdit$cmdSave", "Save"))
        Assert.Contains(Library & " " & definition, site.Text)
        Return Library & " > " & definition
    End Function

    ''' <summary>Adds a letter to the library through the letters page of the type.</summary>
    Friend Shared Sub AddLetter(site As AdminSite, type As Integer, library As String, code As String)
        site.Get("frmMain.aspx?FORM=62&CODE=1&TYPE=" & type)
        ' Choosing the library is a postback, so the page lists that library's letters before Add
        ' is pressed.
        site.PostBack("prlLetter$ddlLibrary", Fields("prlLetter$ddlLibrary", site.OptionValue(library)))
        site.PostBack("prlLetter$lnbAdd")
        ' The unit "h" and the description "Letter " & code are the values the letter tests later
        ' look for in the list text.
        site.Post(Fields("prlLetterEdit$txtCode", code, "prlLetterEdit$txtDefinition", "Letter " & code, "prlLetterEdit$txtUnit", "h", "prlLetterEdit$cmdSave", "Save"))
    End Sub

    ''' <summary>
    ''' Runs after every test in this class, since xUnit creates a new instance for each test and
    ''' disposes it afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AdminSite.RemoveMasterUserSetting()
    End Sub

    <Fact>
    Public Sub WrongPasswordStaysOnLoginPageWithTheError()
        ' A failed login must leave the browser on the login page rather than redirect to the main
        ' page.
        Dim site = AdminSite.LogIn("Wrong#Pw1")
        Assert.EndsWith("/frmLogin.aspx", site.Url.AbsolutePath)
        Assert.Contains("Login failed", site.Text)
    End Sub

    <Fact>
    Public Sub SaLogsInToTheMainPage()
        Dim site = AdminSite.LogIn(Password)
        Assert.EndsWith("/frmMain.aspx", site.Url.AbsolutePath)
        Assert.Contains("Users and rights", site.Text)
    End Sub

    <Fact>
    Public Sub AdministratorLoginIsCreatedListedAndDeleted()
        Dim site = AdminSite.LogIn(Password)
        ' A fresh login name per run, so the role and grid checks can't match a login left by an
        ' earlier run.
        Dim login = AdminSession.UniqueCode("gds")
        site.Get("frmMain.aspx?FORM=3&CODE=1")
        site.PostBack("prlLoginsPage$lnbAddUser")
        ' The user form's fields sit in the first tab of the tab control, and the GalteDor
        ' checkbox in the second. Every field name carries its tab's prefix.
        Const tab As String = "prlUs$UltraWebTab1$tab0$"
        ' The password is typed the same in both fields so the confirmation check passes.
        site.Post(Fields(tab & "ddlType", "2", tab & "txtLogin", login, tab & "txtName", login, tab & "txtPassWord", "Pw#12345x",
                         tab & "txtPasswordAgain", "Pw#12345x", "prlUs$UltraWebTab1$tab1$chkGalteDor", "on", "prlUs$cmdSave", "Save"))

        ' Saved, the page returns to the list of logins.
        Assert.Contains("FORM=3", site.Url.Query)
        ' GridRow gives the row's control segment, which builds the delete image's name below. It
        ' returns Nothing when the login is not listed, which the check after the delete relies
        ' on.
        Dim row = site.GridRow("lblLogin", login)
        Assert.NotNull(row)
        Using connection = AdminSession.OpenConnection()
            ' sp_helprolemember returns one row per member of the role. Both sides are lowercased
            ' so the match ignores case.
            For Each role In {"db_TCMAppUser", "db_GalteDoristrator"}
                Dim members As New List(Of String)
                Using command As New SqlCommand("EXEC sp_helprolemember '" & role & "'", connection), reader = command.ExecuteReader()
                    While reader.Read()
                        members.Add(CStr(reader("MemberName")).ToLowerInvariant())
                    End While
                End Using
                Assert.Contains(login.ToLowerInvariant(), members)
            Next
        End Using

        ' The list's delete takes the login out of the database; the server login stays.
        site.ClickImage("prlLoginsPage$dgLogins$" & row & "$imgDelete")
        ' After the delete, the list must no longer have a row for the login.
        Assert.Null(site.GridRow("lblLogin", login))
        Using connection = AdminSession.OpenConnection()
            ' Removes the server login that the page's delete leaves behind.
            AdminSession.Execute(connection, "EXEC sp_droplogin '" & login & "'")
        End Using
    End Sub

    <Fact>
    Public Sub ProjectGroupIsAddedThroughTheLookupEditor()
        Dim site = AdminSite.LogIn(Password)
        ' A unique group code keeps the list check and the cleanup from touching other rows.
        Dim group = AdminSession.UniqueCode("GDPG")
        Try
            site.Get("frmMain.aspx?FORM=12&CODE=1")
            site.PostBack("prlProjectGroupPage$lnbAddProjectGroup")
            site.Post(Fields("prlUpdateOtherPage$txtTieto1", group, "prlUpdateOtherPage$cmdSave", "Save"))
            Assert.Contains("FORM=12", site.Url.Query)
            Assert.Contains(group, site.Text)
        Finally
            Using connection = AdminSession.OpenConnection()
                ' Runs whether or not the page saved the group.
                AdminSession.Execute(connection, "DELETE FROM YleProjektiRyhma WHERE ID = '" & group & "'")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub ProjectGroupInUseStaysListedOnADatabaseWithoutMarketArea()
        Dim group = AdminSession.UniqueCode("GDPG")
        Using connection = AdminSession.OpenConnection()
            ' The current version is kept so the Finally block can put it back.
            Dim version = AdminSession.Scalar(connection, "SELECT Yleinen FROM YleVersio")
            AdminSession.Scalar(connection, "INSERT INTO YleProjektiRyhma (ID) VALUES (@p0)", group)
            ' The project references the group, so the page's delete of the group is refused.
            AdminSession.Scalar(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, YleProjektiRyhma_ID) VALUES (@p0, '1', 'Site test', @p0)", group)
            Try
                ' A database before version 400200 has no market area: the list leaves its column out.
                AdminSession.Scalar(connection, "UPDATE YleVersio SET Yleinen = 400100")
                ' The login and list load come after the version is lowered, so the page sees the
                ' lower version.
                Dim site = AdminSite.LogIn(Password)
                site.Get("frmMain.aspx?FORM=12&CODE=1")
                ' Cuts the page at the group's cell (">" code "<"), then takes the first delete
                ' image after it. Group 1 is its row segment, such as "ctl05". If the group is not
                ' listed, IndexOf gives -1 and Substring throws, ending the test there.
                Dim row = Regex.Match(site.Page.Substring(site.Page.IndexOf(">" & group & "<")), "dgProjectGroup\$(ctl\d+)\$imgDelete").Groups(1).Value
                ' A project uses the group, so its delete is refused and the list stays as it was.
                site.ClickImage("prlProjectGroupPage$dgProjectGroup$" & row & "$imgDelete")
                Assert.Contains("FORM=12", site.Url.Query)
                Assert.Contains(group, site.Text)
                Assert.DoesNotContain("Market area", site.Text)
                ' The row is still in the table, not just in the page.
                Assert.Equal(1, CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM YleProjektiRyhma WHERE ID = @p0", group)))
            Finally
                ' The version is restored first. The project goes before the group because it
                ' references the group.
                AdminSession.Scalar(connection, "UPDATE YleVersio SET Yleinen = @p0", version)
                AdminSession.Scalar(connection, "DELETE FROM Projekti WHERE Projektitunnus = @p0", group)
                AdminSession.Scalar(connection, "DELETE FROM YleProjektiRyhma WHERE ID = @p0", group)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LetterLibraryGetsALetter()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim code = AdminSession.UniqueCode("L")
        AddLetter(site, 1, lib1, code)
        Assert.Contains("FORM=62", site.Url.Query)
        ' The list row reads code, description and unit, separated by spaces.
        Assert.Contains(code & " Letter " & code & " h", site.Text)
    End Sub

    <Fact>
    Public Sub LetterLibraryIsExportedToExcel()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim code = AdminSession.UniqueCode("X")
        AddLetter(site, 1, lib1, code)
        ' The export is a postback on the letter page, which still has the library chosen by
        ' AddLetter.
        site.PostBack("prlLetter$lnbExport")
        ' The download is the workbook, not the page: its cells hold the letter.
        Assert.DoesNotContain("__VIEWSTATE", site.Page)
        ' The letter's code appears in the workbook's bytes read as text.
        Assert.Contains(code, site.Page)
    End Sub

    <Fact>
    Public Sub RuleIsAddedToALetterLibrary()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim rule = AdminSession.UniqueCode("Rule")
        site.Get("frmMain.aspx?FORM=63&CODE=1&TYPE=1")
        site.PostBack("prlRule$lnbAddRule")
        ' The rule form's library dropdown uses the same option text AddLetterLibrary returned.
        site.Post(Fields("prlEditRule$ddlLibrary", site.OptionValue(lib1), "prlEditRule$txtDefinition", rule, "prlEditRule$cmdSave", "Save"))
        ' The rules list shows the library as classification and definition joined by a space,
        ' followed by the rule, so " > " is replaced to match.
        Assert.Contains(lib1.Replace(" > ", " ") & " " & rule, site.Text)
    End Sub

    <Fact>
    Public Sub WorkingGroupPageListsTheScheduleLetters()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim code = AdminSession.UniqueCode("W")
        AddLetter(site, 1, lib1, code)
        site.Get("frmMain.aspx?FORM=65&CODE=1")
        ' Choosing the schedule library reloads the working-group list with that library's
        ' letters.
        site.PostBack("prlWGr$ddlLibrary", Fields("prlWGr$ddlLibrary", site.OptionValue(lib1)))
        ' Code, description, unit and the capacity a new letter starts with.
        Assert.Contains(code & " Letter " & code & " h 0", site.Text)
    End Sub

    <Fact>
    Public Sub ProcurementTypeAndResponsibilityTitleAreAdded()
        Dim site = AdminSite.LogIn(Password)
        Dim lib2 = AddLetterLibrary(site, 2)
        ' Both pages take the same steps. Their control prefixes differ, so field names are looked
        ' up by their endings.
        For Each page In {"67", "68"}
            Dim code = AdminSession.UniqueCode("C")
            site.Get("frmMain.aspx?FORM=" & page & "&CODE=1")
            ' FieldName returns the full name of the page's field that ends with the given text.
            Dim list = site.FieldName("$ddlLibrary")
            site.PostBack(list, Fields(list, site.OptionValue(lib2)))
            ' The add link belongs to the same control as the dropdown, so its name is the
            ' dropdown's name with the ending swapped.
            site.PostBack(list.Replace("$ddlLibrary", "$lnbAdd"))
            site.Post(Fields(site.FieldName("$txtCode"), code, site.FieldName("$cmdSave"), "Save"))
            Assert.Contains("FORM=" & page, site.Url.Query)
            Assert.Contains(code, site.Text)
        Next
    End Sub

    <Fact>
    Public Sub BuildingTypeIsAddedUnderAGroup()
        Dim site = AdminSite.LogIn(Password)
        ' Separate unique codes for the group and the type, so the tree text can tell them apart.
        Dim group = AdminSession.UniqueCode("GDBG"), type = AdminSession.UniqueCode("GDBT")
        Try
            site.Get("frmMain.aspx?FORM=27&CODE=1")
            ' The group is added first, so the type form's group dropdown can offer it.
            site.PostBack("prlBuildingTypesPage$cmdAddGroup")
            site.Post(Fields("prlEditBuildingTypePage$txtCode", group, "prlEditBuildingTypePage$txtDescription", "Site test",
                             "prlEditBuildingTypePage$cmdSave", "Save"))
            site.PostBack("prlBuildingTypesPage$cmdAdd")
            site.Post(Fields("prlEditBuildingTypePage$ddlGroup", site.OptionValue(group), "prlEditBuildingTypePage$txtCode", type,
                             "prlEditBuildingTypePage$txtDescription", "Site test", "prlEditBuildingTypePage$cmdSave", "Save"))
            ' The tree lists the group and, below it, its type.
            Assert.Contains(group & ", Site test " & type & ", Site test", site.Text)
            ' The type chosen in the tree is deleted.
            site.ClickLink(type)
            ' The delete acts on the type chosen in the tree by the click above.
            site.PostBack("prlBuildingTypesPage$cmdDelete")
            Assert.Contains("FORM=27", site.Url.Query)
            Assert.DoesNotContain(type, site.Text)
        Finally
            Using connection = AdminSession.OpenConnection()
                ' Rows are keyed by code, a comma and the description, the same text the tree
                ' shows.
                AdminSession.Execute(connection, "DELETE FROM YleRakennustyyppi WHERE ID IN ('" & group & ", Site test', '" & type & ", Site test')")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub DeletingABuildingTypeKeepsItsGroup()
        ' Two groups let the test show that deleting in one group leaves the other as it was.
        Dim groups = {AdminSession.UniqueCode("GDBG"), AdminSession.UniqueCode("GDBG")}
        Using connection = AdminSession.OpenConnection()
            Try
                For Each group In groups
                    ' A header row has Otsikko -1 and its own code as Tunnus, with an empty
                    ' AlaTunnus. Each type row below is keyed "group-1" or "group-2", with Otsikko
                    ' 0 and the group's code as Tunnus.
                    AdminSession.Scalar(connection, "INSERT INTO YleRakennustyyppi (ID, Tunnus, Otsikko, AlaTunnus) VALUES (@p0, @p0, -1, '')", group)
                    For Each type In {"1", "2"}
                        AdminSession.Scalar(connection, "INSERT INTO YleRakennustyyppi (ID, Tunnus, Otsikko, AlaTunnus) VALUES (@p0, @p1, 0, @p2)", group & "-" & type, group, type)
                    Next
                Next
                Dim site = AdminSite.LogIn(Password)
                site.Get("frmMain.aspx?FORM=27&CODE=1")
                ' The pattern ends the match at the link text's end, followed by "<". This way a
                ' group's header doesn't match the link of its own types, which start with the
                ' same code.
                Dim click = Sub(id As String) site.ClickLink(id & "\s*<")
                ' In each group, opened by its header where closed, the second type is deleted.
                For Each group In groups
                    ' A closed group hides its types, so its header is clicked first to open it.
                    If Not site.Text.Contains(group & "-2") Then click(group)
                    click(group & "-2")
                    site.PostBack("prlBuildingTypesPage$cmdDelete")
                Next
                ' The tree still lists both headers, and each header and its first type keep the group's code.
                Assert.Contains("FORM=27", site.Url.Query)
                For Each group In groups
                    Assert.Contains(group, site.Text)
                    ' The header and the remaining first type both keep the group's code, so two
                    ' rows still carry it.
                    Assert.Equal(2, CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM YleRakennustyyppi WHERE Tunnus = @p0", group)))
                Next
                ' A deleted header blanks its own types' group code; the other group keeps its own.
                click(groups(1))
                site.PostBack("prlBuildingTypesPage$cmdDelete")
                ' After the second group's header is deleted, its remaining type has an empty
                ' group code.
                Assert.Equal("", AdminSession.Scalar(connection, "SELECT Tunnus FROM YleRakennustyyppi WHERE ID = @p0", groups(1) & "-1"))
                Assert.Equal(groups(0), AdminSession.Scalar(connection, "SELECT Tunnus FROM YleRakennustyyppi WHERE ID = @p0", groups(0) & "-1"))
                ' Its type is listed under "No group", which leads the tree, and not under the other group.
                If Not site.Text.Contains(groups(1) & "-1") Then click("No group")
                Dim tree = site.Text
                ' The type's text must lie after "No group" and before the first group's code,
                ' which places it under "No group", ahead of the other group.
                Assert.InRange(tree.IndexOf(groups(1) & "-1"), tree.IndexOf("No group") + 1, tree.IndexOf(groups(0)) - 1)
            Finally
                ' Every row of this test's groups, headers and types alike, has an ID starting
                ' with a group code, so a prefix LIKE removes them all.
                AdminSession.Scalar(connection, "DELETE FROM YleRakennustyyppi WHERE ID LIKE @p0 OR ID LIKE @p1", groups(0) & "%", groups(1) & "%")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LibraryTypeGetsASection()
        Dim site = AdminSite.LogIn(Password)
        ' A unique library type, used as both the new classification's ID and the dropdown value
        ' on the sections page.
        Dim libraryType = AdminSession.UniqueCode("GDLT")
        Try
            site.Get("frmMain.aspx?FORM=13&CODE=1")
            site.PostBack("prlLibraryType$lnbAddLibraryType")
            site.Post(Fields("prlLibraryTypePage$txtLibraryType", libraryType, "prlLibraryTypePage$cmdSave", "Save"))
            Assert.Contains(libraryType, site.Text)
            site.Get("frmMain.aspx?FORM=19&CODE=1")
            ' The sections page lists sections per classification, so the new one is chosen before
            ' Add.
            site.PostBack("prlLibrarySectionsPage$ddlNimikkeisto", Fields("prlLibrarySectionsPage$ddlNimikkeisto", libraryType))
            site.PostBack("prlLibrarySectionsPage$cmdAdd")
            site.Post(Fields("prlEditLibrarySectionPage$txtTunnus", "7", "prlEditLibrarySectionPage$txtSelite", "Site section",
                             "prlEditLibrarySectionPage$cmdSave", "Save"))
            Assert.Contains("FORM=19", site.Url.Query)
            ' The list row shows the code, a comma and the description.
            Assert.Contains("7, Site section", site.Text)
        Finally
            Using connection = AdminSession.OpenConnection()
                ' Sections are removed before their classification.
                AdminSession.Execute(connection, "DELETE FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = '" & libraryType & "'")
                AdminSession.Execute(connection, "DELETE FROM YleNimikkeisto WHERE ID = '" & libraryType & "'")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub CostTypeIsAddedToALibrary()
        Dim site = AdminSite.LogIn(Password)
        ' The cost-type page picks its classification from a dropdown, so the classification must
        ' exist.
        AddLibrary()
        Dim code = AdminSession.UniqueCode("K")
        site.Get("frmMain.aspx?FORM=16&CODE=1")
        site.PostBack("prlCostTypePage$ddlNimikkeisto", Fields("prlCostTypePage$ddlNimikkeisto", Library))
        site.PostBack("prlCostTypePage$lnbAddCostType")
        site.Post(Fields("prlCostTypePage$txtTunnus", code, "prlCostTypePage$txtSelite", "Cost " & code, "prlCostTypePage$txtSosiaalikulupros", "12",
                         "prlCostTypePage$cmdSave", "Save"))
        Assert.Contains("FORM=16", site.Url.Query)
        ' The list row shows code, description and the percent entered.
        Assert.Contains(code & " Cost " & code & " 12", site.Text)
    End Sub

    <Fact>
    Public Sub KeyQuantityIsAddedToALibrary()
        Dim site = AdminSite.LogIn(Password)
        AddLibrary()
        Dim code = AdminSession.UniqueCode("Q")
        site.Get("frmMain.aspx?FORM=15&CODE=1")
        site.PostBack("prlKeyQuantitiesPage$ddlNimikkeisto", Fields("prlKeyQuantitiesPage$ddlNimikkeisto", Library))
        site.PostBack("prlKeyQuantitiesPage$lnbAddKeyQuantity")
        ' The key-quantity page uses the shared update form, whose first field is the code and
        ' second the description.
        site.Post(Fields("prlUpdateOtherPage$txtTieto1", code, "prlUpdateOtherPage$txtTieto2", "Quantity " & code, "prlUpdateOtherPage$cmdSave", "Save"))
        Assert.Contains("FORM=15", site.Url.Query)
        Assert.Contains(code & " Quantity " & code, site.Text)
    End Sub

    <Fact>
    Public Sub AreaIsAddedWithItsIndex()
        Dim site = AdminSite.LogIn(Password)
        Dim area = AdminSession.UniqueCode("GDA")
        Try
            site.Get("frmMain.aspx?FORM=10&CODE=1")
            site.PostBack("prlAreaPage$lnbAddArea")
            site.Post(Fields("prlEditAreaPage$txtID", area, "prlEditAreaPage$txtAreaIndex", "104", "prlEditAreaPage$txtIndexDescription", "Site index",
                             "prlEditAreaPage$cmdSave", "Save"))
            Assert.Contains("FORM=10", site.Url.Query)
            ' The list row is expected to show the area code, 0, the index 104 and its
            ' description.
            Assert.Contains(area & " 0 104 Site index", site.Text)
        Finally
            Using connection = AdminSession.OpenConnection()
                AdminSession.Execute(connection, "DELETE FROM YleAlue WHERE ID = '" & area & "'")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub AreaIsAddedWithADecimalCoverPercent()
        Dim site = AdminSite.LogIn(Password)
        Dim area = AdminSession.UniqueCode("GDA")
        Try
            site.Get("frmMain.aspx?FORM=10&CODE=1")
            site.PostBack("prlAreaPage$lnbAddArea")
            ' The page's culture (fi) writes the decimal with a comma.
            site.Post(Fields("prlEditAreaPage$txtID", area, "prlEditAreaPage$txtCoverPercent", "12,5", "prlEditAreaPage$cmdSave", "Save"))
            Using connection = AdminSession.OpenConnection()
                ' "12,5" posted in the page's culture must be stored as 12.5.
                Assert.Equal(12.5, CDbl(AdminSession.Scalar(connection, "SELECT CoverPercent FROM YleAlue WHERE ID = @p0", area)))
            End Using
        Finally
            Using connection = AdminSession.OpenConnection()
                AdminSession.Execute(connection, "DELETE FROM YleAlue WHERE ID = '" & area & "'")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub OtherBatchIsAddedWithItsFormula()
        Dim site = AdminSite.LogIn(Password)
        Dim batch = AdminSession.UniqueCode("GDB")
        Try
            site.Get("frmMain.aspx?FORM=43&CODE=1")
            site.PostBack("prlTenderOtherBatchPage$lnbAddBatch")
            ' The formula uses the variable A, whose type is chosen in the dropdown as 1.
            site.Post(Fields("prlEditTenderOtherBatchPage$txtName", batch, "prlEditTenderOtherBatchPage$ddlTypeA", "1",
                             "prlEditTenderOtherBatchPage$txtFormula", "A*2", "prlEditTenderOtherBatchPage$cmdSave", "Save"))
            Assert.Contains("FORM=43", site.Url.Query)
            ' The list shows name, formula and the name the page gives type 1.
            Assert.Contains(batch & " A*2 Luku", site.Text)
        Finally
            Using connection = AdminSession.OpenConnection()
                ' This table's rows are found by name, the unique code given to the batch.
                AdminSession.Execute(connection, "DELETE FROM YleMuutErat WHERE Nimi = '" & batch & "'")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub StandardProjectIsChosenThroughTheProjectList()
        AddLibrary()
        ' The building type's ID has the same code, comma and description form as those added
        ' through the building-types page.
        Dim project = AdminSession.UniqueCode("GDS"), buildingType = AdminSession.UniqueCode("GDT") & ", Site test"
        Using connection = AdminSession.OpenConnection()
            ' The project belongs to the classification the standard-project form is set to below.
            AdminSession.Execute(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta, YleNimikkeisto_ID) VALUES ('" & project & "', '1', 'Standard', -1, '" & Library & "')")
            Dim id = CInt(AdminSession.Scalar(connection, "SELECT ID FROM Projekti WHERE Projektitunnus = '" & project & "'"))
            AdminSession.Execute(connection, "INSERT INTO Alakohde (Tunnus, Selite, Projekti_ID) VALUES ('A1', 'Part', " & id & ")")
            ' The building type has no group (NULL Tunnus), and the form picks it by this ID.
            AdminSession.Execute(connection, "INSERT INTO YleRakennustyyppi (ID, Tunnus, Otsikko, AlaTunnus) VALUES ('" & buildingType & "', NULL, 0, 'T')")
            Try
                Dim site = AdminSite.LogIn(Password)
                site.Get("frmMain.aspx?FORM=24&CODE=1")
                site.PostBack("prlStandardProjectsPage$lnbAddStandardProject")
                ' Posting the library type first sets the form's classification before the project
                ' is picked.
                site.Post(Fields("prlEditStandardProjectPage$ddlLibraryType", Library))
                ' The project picker opens from an image button. The first ball image FieldName
                ' finds selects a project, and Save returns to the form.
                site.ClickImage("prlEditStandardProjectPage$cmdKysyProjekti")
                site.ClickImage(site.FieldName("$imbPallo"))
                site.Post(Fields("prlSelectProjectPage$cmdSave", "Save"))
                site.Post(Fields("prlEditStandardProjectPage$ddlBuildingType", buildingType, "prlEditStandardProjectPage$cmdSave", "Save"))
                Assert.Contains("FORM=24", site.Url.Query)
                ' The list shows classification, building type, then the project as code, version
                ' and name joined by underscores.
                Assert.Contains(Library & " " & buildingType & " " & project & "_1_Standard", site.Text)
            Finally
                ' Rows are deleted children first: standard rows referencing sections, then
                ' sections, the project and the building type.
                AdminSession.Execute(connection, "DELETE FROM YleRakennusTyypinStandardiKohteet WHERE Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = " & id & ")")
                AdminSession.Execute(connection, "DELETE FROM Alakohde WHERE Projekti_ID = " & id)
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE ID = " & id)
                AdminSession.Execute(connection, "DELETE FROM YleRakennustyyppi WHERE ID = '" & buildingType & "'")
            End Try
        End Using
    End Sub

    ''' <summary>Adds a project with the sections A1 and A2 and returns its ID and the ID of A2.</summary>
    Private Shared Function AddProjectWithTwoSections(connection As SqlConnection, project As String, library As Object) As Integer()
        ' The classification is an Object so callers can pass DBNull.Value for a project without
        ' one.
        AdminSession.Scalar(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta, YleNimikkeisto_ID) VALUES (@p0, '1', 'Standard', -1, @p1)", project, library)
        Dim id = CInt(AdminSession.Scalar(connection, "SELECT ID FROM Projekti WHERE Projektitunnus = @p0", project))
        AdminSession.Execute(connection, "INSERT INTO Alakohde (Tunnus, Selite, Projekti_ID) VALUES ('A1', 'First', " & id & "), ('A2', 'Second', " & id & ")")
        ' Returns the project ID and the ID of A2, looked up by its code within this project.
        Return {id, CInt(AdminSession.Scalar(connection, "SELECT ID FROM Alakohde WHERE Projekti_ID = @p0 AND Tunnus = 'A2'", id))}
    End Function

    <Fact>
    Public Sub StandardProjectKeepsItsSectionWhenSavedAgain()
        AddLibrary()
        Dim project = AdminSession.UniqueCode("GDS")
        Using connection = AdminSession.OpenConnection()
            Dim ids = AddProjectWithTwoSections(connection, project, Library)
            Dim id = ids(0), second = ids(1)
            ' The standard row's ID is the table's largest ID plus one, or 1 when the table is
            ' empty.
            Dim row = CInt(AdminSession.Scalar(connection, "SELECT COALESCE(MAX(ID), 0) + 1 FROM YleRakennusTyypinStandardiKohteet"))
            ' The row points at A2, the project's second section, so a save that fell back to the
            ' first section would change it.
            AdminSession.Scalar(connection, "INSERT INTO YleRakennusTyypinStandardiKohteet (ID, YleNimikkeisto_ID, Alakohde_ID) VALUES (@p0, @p1, @p2)", row, Library, second)
            Try
                Dim site = AdminSite.LogIn(Password)
                site.Get("frmMain.aspx?FORM=24&CODE=1")
                ' The first edit image after the project's text is taken as its row's.
                Dim edit = Regex.Match(site.Page.Substring(site.Page.IndexOf(project)), "dgStandardProjects\$ctl\d+\$imbEdit").Value
                site.ClickImage("prlStandardProjectsPage$" & edit)
                ' Saved unchanged, the row keeps its section, the project's second.
                site.Post(Fields("prlEditStandardProjectPage$cmdSave", "Save"))
                Assert.Contains("FORM=24", site.Url.Query)
                ' The section is read from the table after the save, not from the page.
                Assert.Equal(second, CInt(AdminSession.Scalar(connection, "SELECT Alakohde_ID FROM YleRakennusTyypinStandardiKohteet WHERE ID = @p0", row)))
            Finally
                AdminSession.Execute(connection, "DELETE FROM YleRakennusTyypinStandardiKohteet WHERE ID = " & row)
                AdminSession.Execute(connection, "DELETE FROM Alakohde WHERE Projekti_ID = " & id)
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE ID = " & id)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StandardCandidateKeepsItsSectionWhenSavedAgain()
        Dim library = AdminSession.UniqueCode("GDC"), project = AdminSession.UniqueCode("GDS")
        Using connection = AdminSession.OpenConnection()
            ' The project has no classification. The candidate instead points from the new
            ' classification at A2.
            Dim ids = AddProjectWithTwoSections(connection, project, DBNull.Value)
            Dim id = ids(0), second = ids(1)
            AdminSession.Scalar(connection, "INSERT INTO YleNimikkeisto (ID, MuutosvarausHuomioidaanTarkkailussa, MuutosvarausLaskunSummiin, PerustaUudetLitterat, " &
                "LitteraJarjestelmaNumero, SosiaaliKulunNayttoKL, SosiaaliKuluLitteraTunnus, KeskiTuntiAnsio, Tyyppi, KayttoLiittymaAsetus, StandardiEhdokas_Alakohde_ID) " &
                "VALUES (@p0, 0, 0, 0, '', '', '', 0, 0, 0, @p1)", library, second)
            Try
                Dim site = AdminSite.LogIn(Password)
                site.Get("frmMain.aspx?FORM=41&CODE=1")
                ' The first edit image after the classification's ID is taken as its row's.
                Dim edit = Regex.Match(site.Page.Substring(site.Page.IndexOf(library)), "dgStandardCandidate\$ctl\d+\$imbEdit").Value
                site.ClickImage("prlStandardCandidatePage$" & edit)
                ' Saved unchanged, the library keeps its candidate section, the project's second.
                site.Post(Fields("prlEditStandardCandidatePage$cmdSave", "Save"))
                Assert.Contains("FORM=41", site.Url.Query)
                ' The stored candidate section must still be A2.
                Assert.Equal(second, CInt(AdminSession.Scalar(connection, "SELECT StandardiEhdokas_Alakohde_ID FROM YleNimikkeisto WHERE ID = @p0", library)))
            Finally
                AdminSession.Scalar(connection, "DELETE FROM YleNimikkeisto WHERE ID = @p0", library)
                AdminSession.Execute(connection, "DELETE FROM Alakohde WHERE Projekti_ID = " & id)
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE ID = " & id)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DefaultValuesAreSavedAndShownAgain()
        Dim site = AdminSite.LogIn(Password)
        ' Each entry names a page and one of its fields, and both pages go through the same save,
        ' reload and restore steps.
        For Each page In {New With {.Form = "21", .Field = "prlProjectDefaultValuesPage$txtIndex"}, New With {.Form = "22", .Field = "prlResourceDefaultValuesPage$txtAlvVahennys"}}
            site.Get("frmMain.aspx?FORM=" & page.Form & "&CODE=1")
            ' The shown value is kept so Finally can save it back.
            Dim before = FieldValue(site, page.Field)
            Try
                ' The save button's name is the field's control prefix plus "$cmdSave". For
                ' example, "prlProjectDefaultValuesPage$txtIndex" gives
                ' "prlProjectDefaultValuesPage$cmdSave".
                site.Post(Fields(page.Field, "17", page.Field.Split("$"c)(0) & "$cmdSave", "Save"))
                Assert.Contains("Default values saved.", site.Text)
                ' A fresh Get makes the field show the stored value, not the value just posted.
                site.Get("frmMain.aspx?FORM=" & page.Form & "&CODE=1")
                Assert.Equal("17", FieldValue(site, page.Field))
            Finally
                ' Saves the earlier value back through the same page, even if an assert failed.
                site.Post(Fields(page.Field, before, page.Field.Split("$"c)(0) & "$cmdSave", "Save"))
            End Try
        Next
    End Sub

    <Fact>
    Public Sub ResourceTitleIsAddedToAScheduleLibrary()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim code = AdminSession.UniqueCode("R")
        site.Get("frmMain.aspx?FORM=64&CODE=1")
        ' The resource titles are listed per schedule library, so the library is chosen first.
        site.PostBack("prlResTitle$ddlLibrary", Fields("prlResTitle$ddlLibrary", site.OptionValue(lib1)))
        site.PostBack("prlResTitle$lnbAdd")
        site.Post(Fields("prlEditRTitle$txtCode", code, "prlEditRTitle$cmdSave", "Save"))
        Assert.Contains("FORM=64", site.Url.Query)
        ' The list is expected to show "Code " followed by the new code.
        Assert.Contains("Code " & code, site.Text)
    End Sub

    <Fact>
    Public Sub ShiftHoursAreSavedAndShownAgain()
        Dim site = AdminSite.LogIn(Password)
        site.Get("frmMain.aspx?FORM=66&CODE=1")
        ' Kept so Finally can restore it.
        Dim before = FieldValue(site, "prlShift$txtLength")
        Try
            site.Post(Fields("prlShift$txtLength", "9", "prlShift$cmdSave", "Save"))
            site.Get("frmMain.aspx?FORM=66&CODE=1")
            ' The saved 9 comes back with two decimals, with a point or a comma depending on the
            ' culture.
            Assert.Matches("^9[.,]00$", FieldValue(site, "prlShift$txtLength"))
        Finally
            ' An empty field means no setting was stored before, so the row is deleted rather than
            ' saved with an empty value.
            If before = "" Then
                Using connection = AdminSession.OpenConnection()
                    AdminSession.Execute(connection, "DELETE FROM YleSettings WHERE TCMSection = 'TCMTuotanto' AND TCMKey = 'ShiftHours'")
                End Using
            Else
                site.Post(Fields("prlShift$txtLength", before, "prlShift$cmdSave", "Save"))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs a QM job on a new project (dated, as projects are), opened from the browser's edit button and the job's link
    ''' on the project page; the project and its rows go again afterwards.
    ''' </summary>
    Private Shared Sub OnQMProject(link As String, job As Action(Of AdminSite, String))
        ' Inserts a project with its dates set. It then logs in with AppMode=1, finds the
        ' project's edit image in the project browser, and follows the given link on the project
        ' page. The job gets the browser at that page together with the project code.
        Dim project = AdminSession.UniqueCode("GDQ")
        Using connection = AdminSession.OpenConnection()
            AdminSession.Execute(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta, PerustamisPaiva, TarjousPaiva, RakennusAikaAlkaa, RakennusAikaPaattyy) " &
                "VALUES ('" & project & "', '1', 'Site test', -1, '2026-01-01', '2026-01-01', '2026-01-01', '2026-12-31')")
            Dim id = CInt(AdminSession.Scalar(connection, "SELECT ID FROM Projekti WHERE Projektitunnus = '" & project & "'"))
            Try
                Dim site = AdminSite.LogIn(Password, "?AppMode=1")
                site.Get("frmMain.aspx?FORM=52&CODE=1&AppMode=1")
                ' The edit image's row segment is taken from the first match after the project's
                ' cell.
                Dim row = Regex.Match(site.Page.Substring(site.Page.IndexOf(">" & project & "<")), "dgProjects\$(ctl\d+)\$imbEdit").Groups(1).Value
                site.ClickImage("prlQMPB$dgProjects$" & row & "$imbEdit")
                ' The link is a control of the project page, so its name is built from that page's
                ' prefix.
                site.PostBack("prlQMUP$" & link)
                job(site, project)
            Finally
                ' Locations and sections the job may have added are deleted before the project
                ' itself.
                AdminSession.Execute(connection, "DELETE FROM Sijainti WHERE Projekti_ID = " & id)
                AdminSession.Execute(connection, "DELETE FROM Alakohde WHERE Projekti_ID = " & id)
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE ID = " & id)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub QMProjectPropertiesAreSaved()
        ' The properties form's classification dropdown must offer the library that is posted.
        AddLibrary()
        OnQMProject("lbEditProperties",
            Sub(site, project)
                ' The properties form opens showing the project code as its number.
                Assert.Equal(project, FieldValue(site, "prlQMUPP$txtNumber"))
                site.Post(Fields("prlQMUPP$txtName", "Renamed by site", "prlQMUPP$ddlClassificationSystem", Library, "prlQMUPP$cmdSave", "Save"))
                ' Saved, the project page shows the new name.
                Assert.Contains("FORM=53", site.Url.Query)
                ' Back on the project page, the name field shows the saved name.
                Assert.Equal("Renamed by site", FieldValue(site, "prlQMUP$txtName"))
            End Sub)
    End Sub

    <Fact>
    Public Sub QMProjectGetsACalculation()
        OnQMProject("lbEditCalculations",
            Sub(site, project)
                site.PostBack("prlQMUPC$lnbAddProject")
                site.Post(Fields("prlQMMPC$txtCode", "C1", "prlQMMPC$txtName", "Calculation one", "prlQMMPC$cmdSave", "Save"))
                Assert.Contains("FORM=55", site.Url.Query)
                ' The calculations list shows the code and the name.
                Assert.Contains("C1 Calculation one", site.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub QMProjectGetsALocation()
        OnQMProject("lbEditLocations",
            Sub(site, project)
                site.PostBack("prlQMUPL$lnbAddProject")
                site.Post(Fields("prlQMMPL$txtCode", "L1", "prlQMMPL$txtDesc", "Location one", "prlQMMPL$cmdSave", "Save"))
                Assert.Contains("FORM=56", site.Url.Query)
                ' The locations list shows the code and the description.
                Assert.Contains("L1 Location one", site.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub UnusedQMProjectLocationIsDeleted()
        OnQMProject("lbEditLocations",
            Sub(site, project)
                site.PostBack("prlQMUPL$lnbAddProject")
                site.Post(Fields("prlQMMPL$txtCode", "L1", "prlQMMPL$txtDesc", "Location one", "prlQMMPL$cmdSave", "Save"))
                ' The code is looked for in the project's spaces, apartments and quantities before the row goes.
                site.ClickImage(Regex.Match(site.Page, "name=""([^""]*dgProjectLocations\$ctl\d+\$imgDelete)""").Groups(1).Value)
                ' A location that none of the project's rows uses is deleted without further
                ' steps.
                Assert.DoesNotContain("L1 Location one", site.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ProtectedQMProjectIsDeletedAfterItsPassword()
        Dim project = AdminSession.UniqueCode("GDQ")
        Using connection = AdminSession.OpenConnection()
            ' The password is stored in the form CryptPW produces, which the delete's password
            ' page checks what is typed against.
            AdminSession.Execute(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta, salasana) VALUES ('" & project & "', '1', 'Site test', -1, '" &
                selranix.common.clsBProject.CryptPW("Secret1", "QS") & "')")
            Try
                Dim site = AdminSite.LogIn(Password, "?AppMode=1")
                site.Get("frmMain.aspx?FORM=52&CODE=1&AppMode=1")
                ' The project's delete image is found the same way the edit image is found in the
                ' browser.
                Dim row = Regex.Match(site.Page.Substring(site.Page.IndexOf(">" & project & "<")), "dgProjects\$(ctl\d+)\$imgDelete").Groups(1).Value
                site.ClickImage("prlQMPB$dgProjects$" & row & "$imgDelete")
                ' The password page first: a wrong password keeps it, the right one deletes the project.
                site.Post(Fields("prlQMMPC$txtPassword", "Wrong1", "prlQMMPC$cmdSave", "Save"))
                ' After the wrong password the project is still there.
                Assert.Equal(1, CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM Projekti WHERE Projektitunnus = '" & project & "'")))
                site.Post(Fields("prlQMMPC$txtPassword", "Secret1", "prlQMMPC$cmdSave", "Save"))
                Assert.Contains("FORM=52", site.Url.Query)
                ' After the right password the project is gone.
                Assert.Equal(0, CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM Projekti WHERE Projektitunnus = '" & project & "'")))
            Finally
                ' Still runs when the page has already deleted the project; the delete then
                ' removes nothing.
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE Projektitunnus = '" & project & "'")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub QMProjectBrowserListsAProject()
        Dim project = AdminSession.UniqueCode("GDQ")
        Using connection = AdminSession.OpenConnection()
            AdminSession.Execute(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta) VALUES ('" & project & "', '1', 'Site test', -1)")
            Try
                Dim site = AdminSite.LogIn(Password, "?AppMode=1")
                site.Get("frmMain.aspx?FORM=52&CODE=1&AppMode=1")
                ' The browser row shows the code, version and name.
                Assert.Contains(project & " 1 Site test", site.Text)
            Finally
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE Projektitunnus = '" & project & "'")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BackUpWritesTheTransferFileFromTheSelectFilePage()
        Dim site = AdminSite.LogIn(Password)
        ' The menu's Back up goes to the select-file step (FORM=33), which hands the password on to the backup page (FORM=31).
        site.Get("frmMain.aspx?FORM=33&CODE=1&BACKUP=True")
        site.Post(Fields("prlSelectBackUpFilePage$txtPassword", "Pw1", "prlSelectBackUpFilePage$txtPasswordAgain", "Pw1",
                         "prlSelectBackUpFilePage$cmdNext", "Next"))
        Assert.Contains("FORM=31", site.Url.Query)
        site.Post(Fields("prlMaintenanceBackUpPage$cmdBackUp", "Backup"))
        ' Done: the answer is the file, not the page (a failure shows the page again).
        Assert.StartsWith("attachment; filename=", site.Disposition)
        Assert.EndsWith(".VKY", site.Disposition)
        ' There is no view state, so the body is the file rather than the page shown again.
        Assert.DoesNotContain("__VIEWSTATE", site.Page)
    End Sub

End Class
