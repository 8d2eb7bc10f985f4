Imports System.Xml
Imports GalteDor
Imports GalteDor.Admin

''' <summary>
''' The DB master user's password as the admin site's master account page stores it (029's ciSettings), read by
''' the service's project-rights check, behind the Express activation rows as the admin site's repair writes them
''' (activation quantity 0: project activation stays refused).
''' </summary>
Public Class MasterUserTests

    <Fact>
    Public Sub Projects_AreListed_WithTheMasterUserPasswordTheAdminSiteSaved()
        Const PROJECT As Integer = 931701
        NewProject(PROJECT)
        Try
            ' A tender calculation project: the ones the list shows.
            Execute("UPDATE Projekti SET TarjousLaskenta = -1 WHERE ID = @p0", PROJECT)
            If CInt(Execute("SELECT COUNT(*) FROM sys.syslogins WHERE name = 'GalteDor'")) = 0 Then
                Execute("EXEC sp_addlogin 'GalteDor', @p0", SqlPassword)
                Execute("EXEC sp_addsrvrolemember 'GalteDor', 'sysadmin'")
            End If
            Using loConnection As New SqlConnection(ConnectionString)
                loConnection.Open()
                Dim loSaved = ciSettings.SetDBMasterUserPW(SqlPassword, loConnection)
                Assert.False(loSaved.HasError, loSaved.SBErr.ErrorText)
                Dim loRepaired = clsBLicenses.RepairProgramActivation(clsBLicenses.pnuLicenseRowType.enuiLinkProject, loConnection, clsBLicenses.ReturnDBAndServerInfo(loConnection).ReturnValue)
                Assert.False(loRepaired.HasError, loRepaired.SBErr.ErrorText)
            End Using

            Dim loList As XmlElement = Soap("getProjectList2", "<WithDetails>false</WithDetails><ElementFilter>0</ElementFilter><ActiveProjectsOnly>false</ActiveProjectsOnly>", NewSessionID())
            Dim loProject As XmlElement = Assert.Single(loList.GetElementsByTagName("Project", ServiceNamespace).Cast(Of XmlElement).Where(Function(p) p.GetAttribute("ID") = CStr(PROJECT)))
            Assert.Equal("Test project " & PROJECT, loProject.GetAttribute("Name"))
        Finally
            Execute("DELETE FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'iLinkProjectLicense'")
            DeleteProject(PROJECT)
        End Try
    End Sub

End Class
