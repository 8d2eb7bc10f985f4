Imports System.Text.RegularExpressions
Imports GalteDor.Admin
Imports talnotec.db.User
Imports Xunit

''' <summary>
''' Admin site jobs that rest on how the SQL Server stand-in answers: database roles read back in the case they were
''' created in, and NULL parameters of any type taken into typed columns.
''' </summary>
Public Class StandInJobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each fact and disposes it afterwards, so the master-user
    ''' setting that AdminSite keeps is removed after every test here, whether it passed or failed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AdminSite.RemoveMasterUserSetting()
    End Sub

    <Fact>
    Public Sub UserPageReadsTheRolesOfALogin()
        AdminSession.Start()
        ' The one generated code serves as both login name and user name in every call below,
        ' including the delete in Finally.
        Dim login = AdminSession.UniqueCode("gdr")
        Using connection = AdminSession.OpenConnection()
            Dim exists As Boolean, nameInUse As Boolean
            Try
                ' AddNewLogin reports through the ByRef flags exists and nameInUse, declared
                ' above, but the test checks only HasError; the login is of SQL Server type and is
                ' made in AdminSession.Database.
                Dim added = SBWebUser.AddNewLogin(login, login, "Pw#12345x", SBDBUser.pnuLoginType.pniSQLServer, AdminSession.Database, exists, True, False, nameInUse, connection)
                ' The SBErr text is the assertion message, so a refused call shows the server's
                ' reason.
                Assert.False(added.HasError, added.SBErr.ErrorText)
                ' Each role is granted and checked on its own; these two roles are the ones whose
                ' flags are asserted after the read.
                For Each role In {SBWebUser.VMY_DB_SYSTEMADMIN, SBWebUser.VMY_DB_TCMRESTRICTEDUSER}
                    Dim granted = SBWebUser.AddRoleToLogin(login, role, connection)
                    Assert.False(granted.HasError, granted.SBErr.ErrorText)
                Next

                ' The user page (ctfUser) reads one login so and ticks its role boxes from the flags.
                Dim read = SBWebUser.ReturnSQLServerLogins(True, AdminSession.ConnectionString(), login, login, False, False, "", AdminSession.Database)
                ' The read is filtered to this one login, so its row is expected first in Logins.
                Assert.False(read.HasError, read.SBErr.ErrorText)
                ' If the read matched no login, indexing the empty list throws here instead of
                ' failing an assert.
                Dim row = read.ReturnValue.Logins(0)
                ' Both flags must come back True, which needs the granted roles to be matched by
                ' name when the login is read back.
                Assert.True(row.IsGalteDoristrator)
                Assert.True(row.IsTCMRestrictedUser)
            Finally
                ' The cleanup runs inside the Using, so the connection is still open; it drops the
                ' login at server level even when an assert above fails.
                SBDBUser.DeleteLogin(login, login, SBDBUser.pnuLoginType.pniSQLServer, True, connection, SBDBUser.UserLevel.Server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AdministratorKeepsItsRoleThroughASaveOfTheUserPage()
        Dim login = AdminSession.UniqueCode("gda")
        ' The admin site is driven through its pages, so this test checks what the user page does
        ' and not only the stored procedure calls.
        Dim site = AdminSite.LogIn("StandIn#Dev1")
        ' This is the logins list, the page that the save below is expected to return to.
        site.Get("frmMain.aspx?FORM=3&CODE=1")
        site.PostBack("prlLoginsPage$lnbAddUser")
        ' Field names are this prefix, the tab index, "$" and the control name: tab 0 holds the
        ' login fields and tab 1 holds the role check box.
        Const tab As String = "prlUs$UltraWebTab1$tab"
        ' "on" is the value a browser posts for a ticked check box; the whole new-user form and
        ' its save go in one post.
        site.Post(New Dictionary(Of String, String) From {{tab & "0$ddlType", "2"}, {tab & "0$txtLogin", login}, {tab & "0$txtName", login},
            {tab & "0$txtPassWord", "Pw#12345x"}, {tab & "0$txtPasswordAgain", "Pw#12345x"}, {tab & "1$chkGalteDor", "on"}, {"prlUs$cmdSave", "Save"}})
        ' The Try starts only after the login exists, so the Finally always has something to
        ' delete.
        Try
            ' Opened from the list, the login shows its role ticked, and a save keeps it.
            site.ClickImage("prlLoginsPage$dgLogins$" & site.GridRow("lblLogin", login) & "$imbEdit")
            ' Regex.Escape is needed because the control name contains "$", which would otherwise
            ' act as an end-of-line anchor.
            Assert.Matches("<input[^>]*name=""" & Regex.Escape(tab & "1$chkGalteDor") & """[^>]*checked=", site.Page)
            ' Only the save button is named in this post; the assertions below check that the role
            ' survives it.
            site.Post(New Dictionary(Of String, String) From {{"prlUs$cmdSave", "Save"}})
            ' A successful save returns to the logins list.
            Assert.Contains("FORM=3", site.Url.Query)
            Using connection = AdminSession.OpenConnection()
                ' The role is checked in the database, not on the page, so a page that only showed
                ' the box ticked would not pass.
                Assert.True(SBDBUser.DoesUserHaveDBRole(login, SBWebUser.VMY_DB_SYSTEMADMIN, connection).ReturnValue)
            End Using
        Finally
            ' A new connection is opened because the one used for the check above was disposed
            ' with its Using.
            Using connection = AdminSession.OpenConnection()
                SBDBUser.DeleteLogin(login, login, SBDBUser.pnuLoginType.pniSQLServer, True, connection, SBDBUser.UserLevel.Server)
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub BackUpWithAnEmptyNumberIsRestored()
        ' A classification system with no standard project: its int column StandardiEhdokas_Alakohde_ID is NULL.
        Dim library = AdminSession.UniqueCode("GDR")
        ' This connection stays open for the whole test, including the delete in the Finally.
        Using connection = AdminSession.OpenConnection()
            ' Columns not listed take their table defaults; 'Backed up' in MuutosvarausLittera is
            ' the marker that the restore must bring back.
            AdminSession.Execute(connection, "INSERT INTO YleNimikkeisto (ID, MuutosvarausLittera, MuutosvarausHuomioidaanTarkkailussa, MuutosvarausLaskunSummiin, " &
                "PerustaUudetLitterat, LitteraJarjestelmaNumero, SosiaaliKulunNayttoKL, SosiaaliKuluLitteraTunnus, KeskiTuntiAnsio, Tyyppi, KayttoLiittymaAsetus) " &
                "VALUES ('" & library & "', 'Backed up', 0, 0, 0, '', '', '', 0, 0, 0)")
            Try
                Dim site = AdminSite.LogIn("StandIn#Dev1")
                ' BACKUP=True opens the wizard for backup; the same page is later opened with
                ' BACKUP=False for restore.
                site.Get("frmMain.aspx?FORM=33&CODE=1&BACKUP=True")
                site.Post(New Dictionary(Of String, String) From {{"prlSelectBackUpFilePage$cmdNext", "Next"}})
                ' The start time is taken one second early, so a file stamped within the same
                ' second still counts as new.
                Dim started = Date.Now.AddSeconds(-1)
                site.Post(New Dictionary(Of String, String) From {{"prlMaintenanceBackUpPage$cmdBackUp", "Backup"}})
                ' The newest .VKY file in the temp folder is taken as the one just written; Last
                ' throws if the folder has none.
                Dim file = New IO.DirectoryInfo(SBWebApp.ReturnDefaultTempDir()).GetFiles("*.VKY").OrderBy(Function(f) f.LastWriteTime).Last()
                ' This check keeps a file left from an earlier run from passing as this run's
                ' backup.
                Assert.True(file.LastWriteTime >= started, "no transfer file written")
                ' The marker is changed after the backup, so only a real restore can make the last
                ' assert pass.
                AdminSession.Execute(connection, "UPDATE YleNimikkeisto SET MuutosvarausLittera = 'Changed' WHERE ID = '" & library & "'")

                ' The menu's Restore: the file is uploaded on the select-file step, then restored on the backup page.
                site.Get("frmMain.aspx?FORM=33&CODE=1&BACKUP=False")
                ' The file is uploaded together with the Next button in one multipart post.
                site.PostFile("prlSelectBackUpFilePage$inputFile", file.FullName, New Dictionary(Of String, String) From {{"prlSelectBackUpFilePage$cmdNext", "Next"}})
                Assert.Contains("FORM=31", site.Url.Query)
                ' Restore is posted through the same cmdBackUp control as the backup, with the
                ' button value "Restore".
                site.Post(New Dictionary(Of String, String) From {{"prlMaintenanceBackUpPage$cmdBackUp", "Restore"}})
                Assert.Equal("Backed up", AdminSession.Scalar(connection, "SELECT MuutosvarausLittera FROM YleNimikkeisto WHERE ID = '" & library & "'"))
            Finally
                ' The delete runs on the connection that is still open, after a failed step as
                ' well as after success.
                AdminSession.Execute(connection, "DELETE FROM YleNimikkeisto WHERE ID = '" & library & "'")
            End Try
        End Using
    End Sub

End Class
