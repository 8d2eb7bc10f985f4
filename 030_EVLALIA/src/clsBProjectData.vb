Imports System.Data.SqlClient
Imports System.Text
Imports EVLALIA.QuariRex
Imports EVLALIA.TCMXMLResponse
Imports talnotec.Common.Bus
Imports talnotec.db

''' <summary>
''' Serves project data for a session: it adds locations to a project's Sijainti rows, lists the
''' project groups the user can see, switches a project's activation against a license count, and
''' reads, replaces or deletes up to ten ordered tag names per assembly type. Each public method
''' opens its own SqlConnection or entity context from the session and reports failures through the
''' ByRef SBWebErr. The private helpers build SQL text with SBFormat and run it through SBDB on the
''' connection they are given. AddLocationList reads the highest order number once and passes it
''' ByRef into every insert, so new locations get increasing numbers. AddProjectTagNames deletes a
''' type's rows before inserting, so it replaces the whole set.
''' </summary>
Public Class clsBProjectData

    ''' <summary>Adds location list to project. Updates description if location already exists.</summary>
    Public Shared Sub AddLocationList(viSession As ciSession,
                                      vProjectID As Integer,
                                      voLocationList() As Location,
                                      voLogWriter As clsBWriteLog,
                                      ByRef voSBError As SBWebErr)
        ' One connection serves the max-order read and every update or insert for the list.
        Using oConnection As SqlConnection = viSession.ReturnConnection
            ' Read only once and then advanced by InsertUpdateLocation through ByRef. For example,
            ' with a current highest of 300 and three codes where only the second already exists,
            ' the first and third are inserted as 400 and 500, and the second keeps its number.
            Dim dMaxLocationOrderNo As Double = ReturnMaxLocationOrderNoFromProject(vProjectID, oConnection)
            ' A code repeated in the list is inserted the first time; the later occurrence matches
            ' that row in the UPDATE and only rewrites its description.
            For Each oLocation In voLocationList
                InsertUpdateLocation(vProjectID, oLocation.Code, oLocation.Description, dMaxLocationOrderNo, oConnection)
            Next
        End Using
    End Sub

    ''' <summary>Return max locationOrderNo from project</summary>
    Private Shared Function ReturnMaxLocationOrderNoFromProject(vProjectID As Integer, voConnection As SqlConnection) As Double
        Dim sSQL As New StringBuilder
        ' TOP 1 with a descending sort returns the project's highest JarjestysNro.
        sSQL.Append("SELECT TOP 1 JarjestysNro FROM Sijainti ")
        sSQL.Append("WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(vProjectID))
        sSQL.Append(" ORDER BY JarjestysNro DESC")
        Return SBFormat.RecoToBus_Dbl(SBDB.ReadOneValueFromDBWithQueryExc(sSQL.ToString, voConnection))
    End Function

    ''' <summary>
    ''' Update-then-insert: the description is rewritten on every row that matches the project and
    ''' code, and a new row is inserted only when no row was affected.
    ''' </summary>
    Private Shared Sub InsertUpdateLocation(vProjectID As Integer, vLocationCode As String, vDefinition As String, ByRef vOrderNo As Double, voConnection As SqlConnection)
        Dim sSQL As New StringBuilder
        'Try update first
        sSQL.Append("UPDATE Sijainti ")
        ' Both the UPDATE and the INSERT pass the description through RecoToBus_S, so the stored
        ' text is converted the same way on either path.
        sSQL.Append("SET Selite = " & SBFormat.BusToSQL_S_DB(SBFormat.RecoToBus_S(vDefinition)))
        sSQL.Append(" WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(vProjectID))
        sSQL.Append(" AND Tunnus = " & SBFormat.BusToSQL_S_DB(vLocationCode))
        Dim iID As Integer
        ' The return value of SQLExecuteExc is treated as the affected-row count, so 0 means the
        ' code is new for this project.
        If (SBDB.SQLExecuteExc(sSQL.ToString, voConnection) = 0) Then
            'No location found, insert new
            sSQL = New StringBuilder
            ' The increment happens only on insert, so updated locations leave no gaps. Because
            ' the parameter is ByRef, the caller's counter moves forward for the next location.
            vOrderNo += 100
            ' INSERT ... SELECT with no column list maps values by position, so the aliases must
            ' follow the table's column order.
            sSQL.Append("INSERT INTO Sijainti SELECT ")
            sSQL.Append("<INSERTID> AS ID, ")
            sSQL.Append(SBFormat.BusToSQL_Int(vProjectID) & " AS Projekti_ID, ")
            sSQL.Append(SBFormat.BusToSQL_S_DB(vLocationCode) & " AS Tunnus, ")
            sSQL.Append(SBFormat.BusToSQL_S_DB(SBFormat.RecoToBus_S(vDefinition)) & " AS Selite, ")
            sSQL.Append(SBFormat.BusToSQL_Dbl(vOrderNo) & " AS JarjestysNro ")
            ' The <INSERTID> placeholder is resolved together with the table "Sijainti" and column
            ' "ID". The generated ID comes back in iID, which is not read afterwards.
            SBDB.SQLExecuteInsertID(sSQL.ToString, "Sijainti", "ID", iID, voConnection)

        End If


    End Sub

    ''' <summary>Return Project group list</summary>
    Public Shared Function GetProjectGroupList(viSession As ciSession,
                                               voLogWriter As clsBWriteLog,
                                               ByRef voSBError As SBWebErr) As ProjectGroupListResponse
        ' Two phases: an ADO connection for the administrator check and the setting, then an
        ' entity context for the groups themselves.
        Dim oGroupListResponse As New ProjectGroupListResponse
        Dim bIsUserGalteDoristrator As Boolean
        Using oConnection As SqlConnection = viSession.ReturnConnection
            Dim oAdministratorResult = clsBProject.IsUserGalteDoristrator(viSession, viSession.UserName, oConnection)
            If Not oAdministratorResult.HasError Then
                bIsUserGalteDoristrator = oAdministratorResult.ReturnValue
            Else
                ' Any error here stops the setting read and the whole group phase.
                voSBError.AsetaVirhe(oAdministratorResult.SBErr)
            End If
            If Not voSBError.HasError Then
                ' DemandProjectGroup defaults to False, and AllowEmptyGroup is its negation. If
                ' the setting is True, callers must pick a group.
                Dim oResult As SBFunctionResult(Of Boolean) = ciSettings.ReturnBooleanSettingValue("All_Programs", "DemandProjectGroup", False, oConnection)
                If Not oResult.HasError Then
                    oGroupListResponse.AllowEmptyGroup = Not oResult.ReturnValue
                Else
                    voSBError.AsetaVirhe(oResult.SBErr)
                End If
            End If
        End Using

        ' If an error was recorded, the response goes back without ProjectGroups assigned.
        If Not voSBError.HasError Then
            Dim oGroupList As List(Of ProjectGroup) = Nothing
            Using oEntities As TCMYleEntities = viSession.ReturnYleEntities
                'Administrators see all groups, they don't have project rights as users
                If bIsUserGalteDoristrator Then
                    ' An administrator gets every group as ReadWrite, with the group ID used as
                    ' both ID and Name.
                    oGroupList = (From g In oEntities.YleProjektiRyhma
                                 Order By g.ID
                                 Select New ProjectGroup() With {.ID = g.ID, .Name = g.ID, .AccessRights = "ReadWrite"}).ToList
                    ' Skips the per-user filtering and lands on the shared array assignment.
                    GoTo ExitAddress
                End If
                oGroupList = New List(Of ProjectGroup)
                'Users' own name is included among the groups
                Dim sUsersNTGroups As New List(Of String)
                ' Rights can be granted to the user name itself or to any of the user's NT groups,
                ' so all of them are matched against YleSAKayttajat_ID.
                sUsersNTGroups.Add(viSession.UserName)
                For Each sUserNTGroup In viSession.pucUsersNTGroups
                    sUsersNTGroups.Add(sUserNTGroup)
                Next
                ' Rights rows above no-access are sorted by group and then by descending
                ' OikeusTaso, so each group's first row carries its highest level.
                Dim oProjectGroupList As List(Of YleSAKayttajatProjektiRyhma) = (From g In oEntities.YleProjektiRyhma
                                Join rights As YleSAKayttajatProjektiRyhma In oEntities.YleSAKayttajatProjektiRyhma _
                                        On g.ID Equals rights.YleProjektiRyhma_ID
                                Where sUsersNTGroups.Contains(rights.YleSAKayttajat_ID) And rights.OikeusTaso > clsBProject.pnuProjectPermission.MYSA_PROJECTNOACCESS
                                Order By g.ID, rights.OikeusTaso Descending
                                Select rights).ToList

                For Each oAdminGroup In oProjectGroupList
                    ' Only the first row per group is kept, so the highest right wins. For
                    ' example, level 1 granted directly and level 2 through an NT group for the
                    ' same group give ReadWrite.
                    If IsNothing(oGroupList.Where(Function(g) g.ID = oAdminGroup.YleProjektiRyhma_ID).FirstOrDefault) Then
                        'Add group from list
                        oGroupList.Add(New ProjectGroup() With {.ID = oAdminGroup.YleProjektiRyhma_ID, .Name = oAdminGroup.YleProjektiRyhma_ID,
                                       .AccessRights = ReturnAccessRightString(oAdminGroup.OikeusTaso)})
                    End If
                Next
ExitAddress:
                ' Reached by both the administrator and the user path.
                oGroupListResponse.ProjectGroups = oGroupList.ToArray
            End Using
        End If
        Return oGroupListResponse
    End Function

    ''' <summary>Return access rights as sting (ReadOnly, ReadWrite)</summary>
    Private Shared Function ReturnAccessRightString(vRightLevel As Nullable(Of Short)) As String
        ' 1 maps to ReadOnly and 2 or 3 map to ReadWrite. Any other level, including Nothing
        ' (whose comparison is not True), yields an empty string.
        Dim sRight As String = ""
        If vRightLevel = 1 Then
            sRight = "ReadOnly"
        ElseIf vRightLevel = 2 Or
               vRightLevel = 3 Then
            sRight = "ReadWrite"
        End If
        Return sRight
    End Function

    ''' <summary>Setup project active settings. Throws back error when project active settings are full.</summary>
    Public Shared Sub SetProjectActive(viSession As ciSession,
                                       vProjectID As Integer,
                                       vIsActive As Boolean,
                                       vTotalActivations As Integer,
                                       vUsedActivations As Integer,
                                       voLogWriter As clsBWriteLog,
                                       ByRef voSBError As SBWebErr)
        Using oConnection As SqlConnection = viSession.ReturnConnection
            ' If the project is already in the requested state, the method exits without checking
            ' or changing licenses.
            If clsBProject.ReturnProjectIsActive(vProjectID, oConnection) = vIsActive Then
                'Project activation matches
                Exit Sub
            ElseIf vIsActive Then
                'Setup project to active
                If vTotalActivations > vUsedActivations Then
                    ' Activation needs a free license, so total must exceed used. With 5 total and
                    ' 4 used it proceeds; with 5 and 5 it fails with -100035. The active state is
                    ' stored as the customer field enuAKPROJLinked.
                    clsBCustomerSettings.SetCustomerFieldBooleanValue(vProjectID, "enuAKPROJLinked", True, oConnection, Nothing)
                Else
                    ' The shortage is logged before the error is set on the caller's SBWebErr.
                    voLogWriter.WriteLog("setProjectActive",
                                         "Ei tarpeeksi vapaita aktivointeja.", "", "")
                    voSBError.AsetaVirhe(-100035L,
                                         "Not enough free licenses for project activation")
                End If
            Else
                'Setup project to deactive
                clsBCustomerSettings.DeleteCustomerField(vProjectID, "enuAKPROJLinked", oConnection)
            End If
        End Using
    End Sub

    ''' <summary>Return project tag names</summary>
    Public Shared Function GetProjectTagNames(viSession As ciSession,
                                             vProjectID As Integer,
                                             vAssemblyType As AssemblyTypeEnum,
                                             voLogWriter As clsBWriteLog,
                                             ByRef voSBError As SBWebErr) As ProjectTagNamesResponse
        ' A local copy of the project ID is what the LINQ query captures.
        Dim iProjectID As Integer = vProjectID
        Dim oResponse As New ProjectTagNamesResponse
        oResponse.ProjectTagNames = New ProjectTagNames()
        ' For assembly types other than the two cases, iTagType stays 0.
        Dim iTagType As Short
        Select Case vAssemblyType
            Case AssemblyTypeEnum.BUILDINGELEMENT
                iTagType = clsBType.ProjectTagType.BuildingElementTag
            Case AssemblyTypeEnum.COMPONENT
                iTagType = clsBType.ProjectTagType.ComponentTag
        End Select
        Using oEntities As TCMProjectDataEntities = viSession.ReturnProjectDataEntities
            ' The query is deferred and runs during the For Each, so it must be enumerated inside
            ' the Using block.
            Dim oTagNames = From tag In oEntities.ProjectTagName
                        Where tag.Project_ID = iProjectID _
                        And tag.TagType = iTagType
                        Order By tag.OrderNumber
                        Select tag
            For Each oTagName In oTagNames
                ' OrderNumber picks the TagN slot. Numbers outside 1–10 are ignored, and missing
                ' numbers leave their slot unset.
                Select Case oTagName.OrderNumber
                    Case 1
                        oResponse.ProjectTagNames.Tag1Name = oTagName.TagName
                    Case 2
                        oResponse.ProjectTagNames.Tag2Name = oTagName.TagName
                    Case 3
                        oResponse.ProjectTagNames.Tag3Name = oTagName.TagName
                    Case 4
                        oResponse.ProjectTagNames.Tag4Name = oTagName.TagName
                    Case 5
                        oResponse.ProjectTagNames.Tag5Name = oTagName.TagName
                    Case 6
                        oResponse.ProjectTagNames.Tag6Name = oTagName.TagName
                    Case 7
                        oResponse.ProjectTagNames.Tag7Name = oTagName.TagName
                    Case 8
                        oResponse.ProjectTagNames.Tag8Name = oTagName.TagName
                    Case 9
                        oResponse.ProjectTagNames.Tag9Name = oTagName.TagName
                    Case 10
                        oResponse.ProjectTagNames.Tag10Name = oTagName.TagName
                End Select
            Next

        End Using
        Return oResponse
    End Function

    ''' <summary>
    ''' Replaces all tag names of one assembly type for the project with the non-blank names in
    ''' voTagNames, keeping each name's slot number as its OrderNumber.
    ''' </summary>
    Public Shared Sub AddProjectTagNames(viSession As ciSession,
                                      vProjectID As Integer,
                                      vAssemblyType As AssemblyTypeEnum,
                                      voTagNames As ProjectTagNames,
                                      voLogWriter As clsBWriteLog,
                                      ByRef voSBError As SBWebErr)
        Dim sTagName As String = ""
        ' Tag types are resolved by ReturnTagType, the same mapping GetProjectTagNames applies
        ' inline.
        Dim iTagType As Short = ReturnTagType(vAssemblyType)
        Using oConnection As SqlConnection = viSession.ReturnConnection
            'First remove all project tag names by type
            DeleteProjectTagNamesByType(vProjectID, iTagType, oConnection)
            'Then add all project tag names
            For iOrderNo As Integer = 1 To 10
                Select Case iOrderNo
                    Case 1
                        sTagName = voTagNames.Tag1Name
                    Case 2
                        sTagName = voTagNames.Tag2Name
                    Case 3
                        sTagName = voTagNames.Tag3Name
                    Case 4
                        sTagName = voTagNames.Tag4Name
                    Case 5
                        sTagName = voTagNames.Tag5Name
                    Case 6
                        sTagName = voTagNames.Tag6Name
                    Case 7
                        sTagName = voTagNames.Tag7Name
                    Case 8
                        sTagName = voTagNames.Tag8Name
                    Case 9
                        sTagName = voTagNames.Tag9Name
                    Case 10
                        sTagName = voTagNames.Tag10Name
                End Select
                ' Nothing, empty and whitespace-only names are skipped, so order numbers can have
                ' gaps. With only Tag1 and Tag3 set, rows 1 and 3 are written, and a later read
                ' leaves Tag2Name unset.
                If Len(Trim(sTagName)) = 0 Then
                    'No tag in given level -> next
                    Continue For
                End If
                ' The untrimmed name is stored. InsertProjectTagName cuts it to 50 characters.
                Call InsertProjectTagName(vProjectID, iTagType, iOrderNo, sTagName, oConnection)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Removes only rows of the given assembly type's tag type; the other type's names stay.
    ''' </summary>
    Public Shared Sub DeleteProjectTagNames(viSession As ciSession,
                                      vProjectID As Integer,
                                      vAssemblyType As AssemblyTypeEnum,
                                      voLogWriter As clsBWriteLog,
                                      ByRef voSBError As SBWebErr)
        Dim iTagType As Short = ReturnTagType(vAssemblyType)
        Using oConnection As SqlConnection = viSession.ReturnConnection
            'First remove all project tag names by type
            DeleteProjectTagNamesByType(vProjectID, iTagType, oConnection)
        End Using
    End Sub

    ''' <summary>
    ''' For assembly types other than the two cases, no Return runs, so the function yields the
    ''' Short default 0.
    ''' </summary>
    Private Shared Function ReturnTagType(vAssemblyType As AssemblyTypeEnum) As Short
        Select Case vAssemblyType
            Case AssemblyTypeEnum.BUILDINGELEMENT
                Return clsBType.ProjectTagType.BuildingElementTag
            Case AssemblyTypeEnum.COMPONENT
                Return clsBType.ProjectTagType.ComponentTag
        End Select
    End Function

    ''' <summary>
    ''' Returns the count reported by SQLExecuteExc for the deleted rows.
    ''' </summary>
    Private Shared Function DeleteProjectTagNamesByType(vProjectID As Integer,
                                                        vTagType As Short,
                                                        voConnection As SqlConnection) As Integer
        Dim sSQL As New StringBuilder
        sSQL.Append("DELETE FROM ProjectTagName ")
        sSQL.Append("WHERE Project_ID = " & SBFormat.RecoToBus_Int(vProjectID))
        sSQL.Append(" AND TagType = " & SBFormat.RecoToBus_Short(vTagType))
        Return SBDB.SQLExecuteExc(sSQL.ToString, voConnection)
    End Function

    ''' <summary>
    ''' Like the location insert, this INSERT ... SELECT relies on the columns being in the order
    ''' Project_ID, TagType, TagName, OrderNumber.
    ''' </summary>
    Friend Shared Function InsertProjectTagName(vProjectID As Integer,
                                  vTagType As Short,
                                  vOrderNo As Integer,
                                  vTagName As String,
                                  voconnection As SqlConnection) As Integer
        Dim sSQL As New StringBuilder
        sSQL.Append("INSERT INTO ProjectTagName SELECT ")
        sSQL.Append(SBFormat.BusToSQL_Int(vProjectID) & " AS Project_ID, ")
        sSQL.Append(SBFormat.BusToSQL_Short(vTagType) & " AS TagType, ")
        ' The name is cut to its first 50 characters after RecoToBus_S conversion.
        sSQL.Append(SBFormat.BusToSQL_S_DB(Left(SBFormat.RecoToBus_S(vTagName), 50)) & " AS TagName, ")
        ' The integer order number is written through the Double formatter.
        sSQL.Append(SBFormat.BusToSQL_Dbl(vOrderNo) & " AS OrderNumber ")
        Return SBDB.SQLExecuteExc(sSQL.ToString, voconnection)
    End Function
End Class
