Imports System.Data.SqlClient
Imports Xunit

' The site's run.sh (re)starts the site and the licence server stand-in, and the tests share the stand-in's database:
' one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The admin site's jobs through the started site (029's run.sh), each from the login page as a browser does them.
''' </summary>
Public Class SiteJobTests
    Implements IDisposable

    Private Const Password As String = "StandIn#Dev1"
    ''' <summary>The classification system the letter libraries of these tests belong to.</summary>
    Private Const Library As String = "GDSITE"

    Private Shared Function Fields(ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i = 0 To pairs.Length - 1 Step 2
            d(pairs(i)) = pairs(i + 1)
        Next
        Return d
    End Function

    ''' <summary>Adds a letter library of the given type (1 schedule, 2 procurement) through its page; returns its list text.</summary>
    Private Shared Function AddLetterLibrary(site As AdminSite, type As Integer) As String
        Using connection = AdminSession.OpenConnection()
            AdminSession.Execute(connection, "IF NOT EXISTS (SELECT * FROM YleNimikkeisto WHERE ID = '" & Library & "') " &
                "INSERT INTO YleNimikkeisto (ID, MuutosvarausHuomioidaanTarkkailussa, MuutosvarausLaskunSummiin, PerustaUudetLitterat, " &
                "LitteraJarjestelmaNumero, SosiaaliKulunNayttoKL, SosiaaliKuluLitteraTunnus, KeskiTuntiAnsio, Tyyppi, KayttoLiittymaAsetus) " &
                "VALUES ('" & Library & "', 0, 0, 0, '', '', '', 0, 0, 0)")
        End Using
        Dim definition = AdminSession.UniqueCode("Lib")
        site.Get("frmMain.aspx?FORM=61&CODE=1&TYPE=" & type)
        site.PostBack("prlProdLib$lnbAddLibrary")
        site.Post(Fields("prlProdLibEdit$ddlLibrary", Library, "prlProdLibEdit$txtDefinition", definition, "prlProdLibEdit$cmdSave", "Save"))
        Assert.Contains(Library & " " & definition, site.Text)
        Return Library & " > " & definition
    End Function

    ''' <summary>Adds a letter to the library through the letters page of the type.</summary>
    Private Shared Sub AddLetter(site As AdminSite, type As Integer, library As String, code As String)
        site.Get("frmMain.aspx?FORM=62&CODE=1&TYPE=" & type)
        site.PostBack("prlLetter$ddlLibrary", Fields("prlLetter$ddlLibrary", site.OptionValue(library)))
        site.PostBack("prlLetter$lnbAdd")
        site.Post(Fields("prlLetterEdit$txtCode", code, "prlLetterEdit$txtDefinition", "Letter " & code, "prlLetterEdit$txtUnit", "h", "prlLetterEdit$cmdSave", "Save"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AdminSite.RemoveMasterUserSetting()
    End Sub

    <Fact>
    Public Sub WrongPasswordStaysOnLoginPageWithTheError()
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
        Dim login = AdminSession.UniqueCode("gds")
        site.Get("frmMain.aspx?FORM=3&CODE=1")
        site.PostBack("prlLoginsPage$lnbAddUser")
        Const tab As String = "prlUs$UltraWebTab1$tab0$"
        site.Post(Fields(tab & "ddlType", "2", tab & "txtLogin", login, tab & "txtName", login, tab & "txtPassWord", "Pw#12345x",
                         tab & "txtPasswordAgain", "Pw#12345x", "prlUs$UltraWebTab1$tab1$chkGalteDor", "on", "prlUs$cmdSave", "Save"))

        ' Saved, the page returns to the list of logins.
        Assert.Contains("FORM=3", site.Url.Query)
        Dim row = site.GridRow("lblLogin", login)
        Assert.NotNull(row)
        Using connection = AdminSession.OpenConnection()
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
        Assert.Null(site.GridRow("lblLogin", login))
        Using connection = AdminSession.OpenConnection()
            AdminSession.Execute(connection, "EXEC sp_droplogin '" & login & "'")
        End Using
    End Sub

    <Fact>
    Public Sub ProjectGroupIsAddedThroughTheLookupEditor()
        Dim site = AdminSite.LogIn(Password)
        Dim group = AdminSession.UniqueCode("GDPG")
        Try
            site.Get("frmMain.aspx?FORM=12&CODE=1")
            site.PostBack("prlProjectGroupPage$lnbAddProjectGroup")
            site.Post(Fields("prlUpdateOtherPage$txtTieto1", group, "prlUpdateOtherPage$cmdSave", "Save"))
            Assert.Contains("FORM=12", site.Url.Query)
            Assert.Contains(group, site.Text)
        Finally
            Using connection = AdminSession.OpenConnection()
                AdminSession.Execute(connection, "DELETE FROM YleProjektiRyhma WHERE ID = '" & group & "'")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub LetterLibraryGetsALetter()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim code = AdminSession.UniqueCode("L")
        AddLetter(site, 1, lib1, code)
        Assert.Contains("FORM=62", site.Url.Query)
        Assert.Contains(code & " Letter " & code & " h", site.Text)
    End Sub

    <Fact>
    Public Sub RuleIsAddedToALetterLibrary()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim rule = AdminSession.UniqueCode("Rule")
        site.Get("frmMain.aspx?FORM=63&CODE=1&TYPE=1")
        site.PostBack("prlRule$lnbAddRule")
        site.Post(Fields("prlEditRule$ddlLibrary", site.OptionValue(lib1), "prlEditRule$txtDefinition", rule, "prlEditRule$cmdSave", "Save"))
        Assert.Contains(lib1.Replace(" > ", " ") & " " & rule, site.Text)
    End Sub

    <Fact>
    Public Sub WorkingGroupPageListsTheScheduleLetters()
        Dim site = AdminSite.LogIn(Password)
        Dim lib1 = AddLetterLibrary(site, 1)
        Dim code = AdminSession.UniqueCode("W")
        AddLetter(site, 1, lib1, code)
        site.Get("frmMain.aspx?FORM=65&CODE=1")
        site.PostBack("prlWGr$ddlLibrary", Fields("prlWGr$ddlLibrary", site.OptionValue(lib1)))
        ' Code, description, unit and the capacity a new letter starts with.
        Assert.Contains(code & " Letter " & code & " h 0", site.Text)
    End Sub

    <Fact>
    Public Sub ProcurementTypeAndResponsibilityTitleAreAdded()
        Dim site = AdminSite.LogIn(Password)
        Dim lib2 = AddLetterLibrary(site, 2)
        For Each page In {"67", "68"}
            Dim code = AdminSession.UniqueCode("C")
            site.Get("frmMain.aspx?FORM=" & page & "&CODE=1")
            Dim list = site.FieldName("$ddlLibrary")
            site.PostBack(list, Fields(list, site.OptionValue(lib2)))
            site.PostBack(list.Replace("$ddlLibrary", "$lnbAdd"))
            site.Post(Fields(site.FieldName("$txtCode"), code, site.FieldName("$cmdSave"), "Save"))
            Assert.Contains("FORM=" & page, site.Url.Query)
            Assert.Contains(code, site.Text)
        Next
    End Sub

    <Fact>
    Public Sub QMProjectBrowserListsAProject()
        Dim project = AdminSession.UniqueCode("GDQ")
        Using connection = AdminSession.OpenConnection()
            AdminSession.Execute(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Tarjouslaskenta) VALUES ('" & project & "', '1', 'Site test', -1)")
            Try
                Dim site = AdminSite.LogIn(Password, "?AppMode=1")
                site.Get("frmMain.aspx?FORM=52&CODE=1&AppMode=1")
                Assert.Contains(project & " 1 Site test", site.Text)
            Finally
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE Projektitunnus = '" & project & "'")
            End Try
        End Using
    End Sub

End Class
