Imports System.Data.SqlClient
Imports GalteDor.Admin
Imports talnotec.db.User
Imports Xunit

''' <summary>
''' The admin site's business classes on the SQL Server stand-in, as the pages call them.
''' </summary>
Public Class AdminJobTests

    <Fact>
    Public Sub LookupRowInUseByProjectIsRefusedDeletion()
        ' Start is needed for what it sets up: the request context and the database settings that
        ' the business classes use.
        Dim app = AdminSession.Start()
        ' The random suffix keeps this type ID apart from rows left by other runs.
        Dim typeID = AdminSession.UniqueCode("PT")
        Dim other As New clsBOther

        Assert.True(other.UpdateYleHankeTyyppi(SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert, typeID, ""), other.SBErr.Virheteksti)
        Using connection = AdminSession.OpenConnection()
            ' A project referring to the new type by YleHankeTyyppi_ID is what makes the type "in
            ' use".
            AdminSession.Execute(connection, "INSERT INTO Projekti (Projektitunnus, Versio, Nimi, YleHankeTyyppi_ID) VALUES ('" & typeID & "', '1', 'Test', '" & typeID & "')")
            Try
                ' ctfProjectType deletes a type only when no project uses it.
                Assert.True(other.IsProjectTypeInUseWithProjects(typeID))
            Finally
                ' The project is removed in Finally, so a failing assertion still leaves the type
                ' free for cleanup.
                AdminSession.Execute(connection, "DELETE FROM Projekti WHERE Projektitunnus = '" & typeID & "'")
            End Try

            Assert.False(other.IsProjectTypeInUseWithProjects(typeID))
            ' Deletion is expected to succeed only once no project refers to the type, checked
            ' just above.
            Assert.True(other.DeleteYleHankeTyyppi(typeID))
            Assert.Equal(0, CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM YleHankeTyyppi WHERE ID = '" & typeID & "'")))
        End Using
    End Sub

    <Fact>
    Public Sub NewLoginIsGivenTheAdministratorRole()
        AdminSession.Start()
        Dim login = AdminSession.UniqueCode("gdu")
        Using connection = AdminSession.OpenConnection()
            ' The role is created here when the database lacks it, so AddRoleToLogin has a role to
            ' add the login to.
            AdminSession.Execute(connection, "IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = '" & SBWebUser.VMY_DB_SYSTEMADMIN & "' AND type = 'R') CREATE ROLE [" & SBWebUser.VMY_DB_SYSTEMADMIN & "]")
            ' AddNewLogin reports through these two ByRef flags.
            Dim exists As Boolean, nameInUse As Boolean
            Try
                Dim added = SBWebUser.AddNewLogin(login, login, "Pw#12345x", SBDBUser.pnuLoginType.pniSQLServer, Database, exists, True, False, nameInUse, connection)
                Assert.False(added.HasError, added.SBErr.ErrorText)
                Dim role = SBWebUser.AddRoleToLogin(login, SBWebUser.VMY_DB_SYSTEMADMIN, connection)
                Assert.False(role.HasError, role.SBErr.ErrorText)

                ' The login is a database user with read and write rights and a member of the role.
                Assert.True(SBDBUser.DoesUserHaveDBRole(login, SBDBUser.VMY_DBROLE_DB_DATAWRITER, connection).ReturnValue)
                Dim members As New List(Of String)
                Using command As New SqlCommand("EXEC sp_helprolemember '" & SBWebUser.VMY_DB_SYSTEMADMIN & "'", connection)
                    Using reader = command.ExecuteReader()
                        While reader.Read()
                            ' Names are lower-cased on both sides, so a difference only in case
                            ' does not fail the Contains check.
                            members.Add(CStr(reader("MemberName")).ToLowerInvariant())
                        End While
                    End Using
                End Using
                Assert.Contains(login.ToLowerInvariant(), members)
            Finally
                ' The login is removed at server level even when an assertion fails, so the random
                ' login does not stay behind.
                SBDBUser.DeleteLogin(login, login, SBDBUser.pnuLoginType.pniSQLServer, True, connection, SBDBUser.UserLevel.Server)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LicenceCountsReadAsNoneWithoutLicenceRows()
        AdminSession.Start()
        Using connection = AdminSession.OpenConnection()
            ' Emptying License and the All_Programs settings gives the no-licence state this test
            ' reads. It also removes rows other tests may have written.
            AdminSession.Execute(connection, "DELETE FROM License")
            AdminSession.Execute(connection, "DELETE FROM YleSettings WHERE TCMSection = 'All_Programs'")

            ' Only the Express product is always offered; Browser and Production need an entered activation.
            Dim entered = clsBLicenses.ReturnEnteredProgramActivation(connection)
            Assert.False(entered.HasError, entered.SBErr.ErrorText)
            ' The entered activations are exactly one entry, Express; this is compared as an
            ' array.
            Assert.Equal({clsBLicenses.pnuLicenseRowType.enuiLinkProject}, entered.ReturnValue.ToArray())

            Dim failing As New List(Of clsBLicenses.pnuLicenseRowType)
            Dim all = clsBLicenses.CheckAllProgramActivations(connection, True, failing)
            Assert.False(all.HasError, all.SBErr.ErrorText)
            Assert.False(all.ReturnValue)
            ' Express is offered but has no activation row, so the check fails and Express is
            ' reported among the failing rows.
            Assert.Contains(clsBLicenses.pnuLicenseRowType.enuiLinkProject, failing)

            Dim express = clsBLicenses.ReturniLinkActivationQuantityFromDB(connection)
            Assert.False(express.HasError, express.SBErr.ErrorText)
            ' With no row the quantity is an empty Nullable, not 0.
            Assert.False(express.ReturnValue.HasValue)
        End Using
    End Sub

    <Fact>
    Public Sub BackupAndRestoreOverOlderLargerFilesGiveExactlyTheFile()
        Dim data(1499) As Byte
        For i = 0 To data.Length - 1
            ' The values cycle through the byte codes of 'A' to 'Z': i = 0 gives 65, i = 26 gives
            ' 65 again.
            data(i) = CByte(65 + i Mod 26)
        Next
        Dim source = IO.Path.GetTempFileName(), backup = IO.Path.GetTempFileName(), restored = IO.Path.GetTempFileName()
        Try
            IO.File.WriteAllBytes(source, data)
            ' Both targets start as 5000-byte files, larger than the 1500-byte source, so a copy
            ' that does not truncate would leave old bytes behind.
            IO.File.WriteAllBytes(backup, New Byte(4999) {})
            IO.File.WriteAllBytes(restored, New Byte(4999) {})
            Dim abort As Boolean
            Assert.True(New clsFile().CopyBackupFile(source, backup, "ID1"))
            ' The backup is 2048 bytes longer than the source: 2048 + 1500 = 3548.
            Assert.Equal(2048L + 1500, New IO.FileInfo(backup).Length)
            Assert.True(New clsFile().CopyRestoreFile(backup, restored, "I", "D1", "", abort))
            Assert.False(abort)
            ' The restored file must match the source byte for byte, 1500 bytes long, not the 5000
            ' it held before.
            Assert.Equal(data, IO.File.ReadAllBytes(restored))
        Finally
            ' The temporary files are deleted even when an assertion fails.
            IO.File.Delete(source) : IO.File.Delete(backup) : IO.File.Delete(restored)
        End Try
    End Sub

End Class
