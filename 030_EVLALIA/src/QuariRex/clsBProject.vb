Imports System.Data.SqlClient
Imports System.Linq
Imports System.Text
Imports System.Xml
Imports talnotec.Common.Bus
Imports talnotec.db
Imports selranix.common
Imports selranix.common.clsBTyypit
Imports System.Reflection

Namespace QuariRex

    ''' <summary>
    ''' Gathers the project-level queries and checks behind the request handlers. Shared methods
    ''' open or receive their own SqlConnection and return SBFunctionResult or fill a passed
    ''' SBWebErr. Instance methods use the proDBPort given to the constructor and record failures in
    ''' the SBErr field. Permission checks come in two layers: server and database role membership,
    ''' read through SQL Server system procedures on a master connection, and per-project SQL WHERE
    ''' fragments built from the session user name plus the user's NT groups.
    ''' </summary>
    Public Class clsBProject

        ''' <summary>
        ''' Database role name passed to OnkoRooliaKayttajalla in IsUserGalteDoristrator. Membership
        ''' in this role, or in the server role sysadmin, gives rights to every project and skips
        ''' all per-project filtering.
        ''' </summary>
        Public Const VMY_ROOLI_YLLAPITO As String = "db_GalteDoristrator"
        Public Const VMY_ROOLI_PANOSHINNASTONYLLAPITO As String = "db_DRAROVOItemTemplateListAdmin"
        ''' <summary>
        ''' Database role that IsUserRestrictedUser looks for. DeleteProject refuses any user for
        ''' whom that check returns True.
        ''' </summary>
        Public Const VMY_ROOLI_RESTRICTEDUSER As String = "db_DRAROVORestrictedUser"

        ''' <summary>
        ''' Error holder shared by every instance method. Those methods return a plain Boolean,
        ''' DataSet or DataTable and report failures here instead. The object lives as long as the
        ''' instance, so an error from one call stays visible to later calls on the same instance.
        ''' </summary>
        Public SBErr As SBWebErr
        ''' <summary>
        ''' Database port set only by the constructor. It supplies FillDataset, the open Connection
        ''' used for stored procedures, the ConnectionString used by GetLocationList, and its own
        ''' SBErr, which failing methods copy into SBErr.
        ''' </summary>
        Private proDBPort As SBWebDBPort

        ''' <summary>
        ''' The numeric order of these levels matters. GetProjectUserPermissionWhere puts the chosen
        ''' value into "Oikeustaso &gt;= n". Asking for MYSA_PROJECTVIEW (1) therefore accepts group
        ''' levels 1, 2 and 3, while MYSA_PROJECTMODIFY (2) accepts only 2 and 3.
        ''' </summary>
        Enum pnuProjectPermission As Integer
            MYSA_PROJECTNOACCESS = 0
            MYSA_PROJECTVIEW = 1
            MYSA_PROJECTMODIFY = 2
            MYSA_PROJECTADMIN = 3
        End Enum

        ''' <summary>
        ''' The value compared with the group permission level returned by the common library in
        ''' CheckIfUserCanAddProjectToProjectGroup. Adding a project to a group needs at least Write
        ''' (2), so a Read (1) level is refused.
        ''' </summary>
        Enum ProjectGroupRights As Integer
            NoRights = 0
            Read = 1
            Write = 2
            Manage = 3
        End Enum

#Region "Create Projects"

        ''' <summary>
        ''' Wraps IsUserGalteDoristrator for the session's own user name. If that check fails, the
        ''' error is carried into loReturn.SBErr and ReturnValue stays at its default False. Callers
        ''' must therefore test HasError before treating False as "no global rights".
        ''' </summary>
        Private Shared Function ReturnHasRightsToAllProjects(ByVal viSession As ciSession, ByVal vUserName As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Boolean)
            Dim loReturn = New SBFunctionResult(Of Boolean)

            Dim loHasRightsToAllProjects As SBFunctionResult(Of Boolean)
            loHasRightsToAllProjects = clsBProject.IsUserGalteDoristrator(viSession,
                                                                          viSession.UserName,
                                                                          voConnection)
            ' Throughout this class, HasError(target) is used both to test a result and to carry
            ' its error into target. Later steps then only test loReturn.HasError to decide
            ' whether to go on.
            If Not loHasRightsToAllProjects.HasError(loReturn.SBErr) Then
                loReturn.ReturnValue = loHasRightsToAllProjects.ReturnValue
            End If

            Return loReturn
        End Function

        ''' <summary>
        ''' Builds one SELECT over Projekti whose column list grows with the flags. It filters the
        ''' rows with the caller's permission WHERE, the optional raw SQL fragment vLisaWhere, and
        ''' an optional active-only condition. It then adds customer-field columns filled from a
        ''' second query over the same project set. The DataTable is returned even after a failure,
        ''' possibly empty or without the added columns, so callers must check HasError first.
        ''' </summary>
        Public Shared Function GetProjectList(ByVal viSession As ciSession, ByVal vGetDescription As Boolean, ByVal vGetDetails As Boolean,
                                       vLisaWhere As String, vActiveProjectsOnly As Boolean,
                                       vProDetails As Boolean, vGetSummary As Boolean, vGetPostalAddress As Boolean, vGetMapCoordinates As Boolean, vGetScheduleData As Boolean, vGetDefaultLocationCode As Boolean) As SBFunctionResult(Of DataTable)
            ' Holds the combined WHERE condition without the WHERE keyword. It is reused at the
            ' customer-field query, so both queries cover the same projects.
            Dim lcTmp As String = ""
            Dim loDTProject As New DataTable
            Dim lcWhere As String
            Dim lcWhereActive As String
            Dim lcWhereRights As String
            Dim loSb As New StringBuilder
            Dim loReturn As New SBFunctionResult(Of DataTable)
            Dim lcDefaultLocationCode As String = ""

            Using loConnection As New SqlConnection
                ' The open result's error goes into loReturn.SBErr. Every later block is guarded
                ' by Not loReturn.HasError, so a failed open skips the query but still returns an
                ' empty table.
                SBDB.OpenConnection(loConnection, viSession.puoDBSettings.ConnectionString).HasError(loReturn.SBErr)

                Dim lbHasRightsToAllProjects As Boolean
                ' The admin check is made once. Its result both picks the AccessRights expression
                ' and turns the permission WHERE into an always-true condition.
                If Not loReturn.HasError Then
                    Dim loHasRightsToAllProjects As SBFunctionResult(Of Boolean)
                    loHasRightsToAllProjects = clsBProject.ReturnHasRightsToAllProjects(viSession,
                                                                                        viSession.UserName,
                                                                                        loConnection)
                    If Not loHasRightsToAllProjects.HasError(loReturn.SBErr) Then
                        lbHasRightsToAllProjects = loHasRightsToAllProjects.ReturnValue
                    End If

                End If

                If Not loReturn.HasError Then
                    ' These five columns are always present. Callers can rely on ID, Name,
                    ' ProjectNumber, Version and ProgramType whatever flags they pass.
                    loSb.Append("SELECT Projekti.ID, Projekti.Nimi as Name, Projekti.Projektitunnus as ProjectNumber, Projekti.Versio As Version ")
                    loSb.Append(", Projekti.Ohjelmatyyppi AS ProgramType ")
                    ' ProjectGroup and AccessRights appear only with vProDetails. AccessRights is
                    ' computed per row in SQL rather than in code.
                    If vProDetails Then
                        loSb.Append(", Projekti.YleProjektiRyhma_ID As ProjectGroup ")
                        ' A user with global rights gets the constant 'ReadWrite' for every
                        ' project, so the correlated subqueries below are not run for them.
                        If lbHasRightsToAllProjects Then
                            loSb.Append(", 'ReadWrite' As AccessRights ")
                        Else
                            ' Comma-separated list of the quoted session user name followed by
                            ' each quoted NT group name. It is used inside every IN (...) below,
                            ' so a right given to any of the user's groups counts for the user.
                            lcWhereRights = clsBProject.PalautaKayttajaJaNTRyhmatWhere(viSession)
                            ' Access rule per project. With no Projektisuojaus row for the user or
                            ' any of their groups, the project group decides: no group gives
                            ' 'ReadWrite', and a group gives 'ReadWrite' only if some matching
                            ' YleSAKayttajatProjektiRyhma row has OikeusTaso 2 or more. With at
                            ' least one Projektisuojaus row, only those rows decide: 'ReadWrite'
                            ' if one has MuutosOikeus = -1, otherwise 'ReadOnly'. Example: group
                            ' level 3 but one protection row with MuutosOikeus 0 gives 'ReadOnly'.
                            loSb.Append(", (CASE WHEN ")
                            loSb.Append("(SELECT count(Projektisuojaus_id) from Projektisuojaus ")
                            loSb.Append("WHERE(projektisuojaus.Projekti_ID = projekti.id) ")
                            loSb.Append("AND Projektisuojaus.ylesakayttajat_ID IN(" & lcWhereRights & ") ")
                            loSb.Append(") = 0 ")
                            loSb.Append("THEN ")
                            loSb.Append("CASE WHEN ")
                            loSb.Append("Yleprojektiryhma_ID IS NULL ")
                            loSb.Append("THEN ")
                            loSb.Append("'ReadWrite' ")
                            loSb.Append("ELSE ")
                            loSb.Append("CASE WHEN ")
                            loSb.Append("(SELECT COUNT(*) FROM YleSAKayttajatProjektiRyhma WHERE Ylesakayttajat_ID IN (" & lcWhereRights & ") AND ")
                            ' OikeusTaso >= 2 matches ProjectGroupRights.Write and Manage. This is
                            ' the same threshold addProject uses for adding a project to a group.
                            loSb.Append("YleSAKayttajatProjektiRyhma.YleProjektiRyhma_ID = Projekti.YleProjektiRyhma_ID AND OikeusTaso >=2) > 0 ")
                            loSb.Append("THEN ")
                            loSb.Append("'ReadWrite' ")
                            loSb.Append("ELSE ")
                            loSb.Append("'ReadOnly' ")
                            loSb.Append("END ")
                            loSb.Append("END ")
                            loSb.Append("ELSE ")
                            loSb.Append("CASE WHEN ")
                            loSb.Append("(SELECT COUNT(*) FROM ProjektiSuojaus WHERE ProjektiSuojaus.Projekti_ID = Projekti.ID ")
                            loSb.Append("AND ProjektiSuojaus.YleSaKayttajat_ID IN (" & lcWhereRights & ") AND MuutosOikeus = -1) > 0 ")
                            loSb.Append("THEN ")
                            loSb.Append("'ReadWrite' ")
                            loSb.Append("ELSE ")
                            loSb.Append("'ReadOnly' ")
                            loSb.Append("END ")
                            loSb.Append(" End) As AccessRights ")
                        End If
                    End If
                    ' Muistio is returned as Description only on request. It can be long, and most
                    ' list calls do not need it.
                    If vGetDescription Then
                        loSb.Append(", Muistio as Description ")
                    End If
                    ' CreationDate and the three classification and type IDs are plain columns.
                    ' The counts below are added only when vProDetails is also set, because each
                    ' is a correlated subquery run per project.
                    If vGetDetails Then
                        loSb.Append(", PerustamisPaiva As CreationDate, YleNimikkeisto_ID As ClassificationSystem")
                        loSb.Append(", YleHankeTyyppi_ID As ProjectType, YleRakennusTyyppi_ID As BuildingType ")
                        ' BEDoubleCodes counts every Rakenne row of the project that shares its
                        ' RTKoodi with another Rakenne row in the same Alakohde. Example: two rows
                        ' sharing one code in one Alakohde add 2, not 1. CODoubleCodes applies the
                        ' same rule to Maararivi.Koodi.
                        If vProDetails Then
                            loSb.Append(", (SELECT COUNT(*) FROM Rakenne INNER JOIN Alakohde ON Rakenne.Alakohde_ID = Alakohde.ID WHERE Alakohde.Projekti_ID = Projekti.ID ")
                            loSb.Append(" AND (SELECT COUNT(*) FROM Rakenne RA WHERE RA.Alakohde_ID = Rakenne.Alakohde_ID AND RA.RTKoodi = Rakenne.RTKoodi ")
                            loSb.Append(" AND RA.Rakenne_ID <> Rakenne.Rakenne_ID) > 0) As BEDoubleCodes ")
                            loSb.Append(", (SELECT COUNT(*) FROM Maararivi INNER JOIN Alakohde ON Maararivi.Alakohde_ID = Alakohde.ID WHERE Alakohde.Projekti_ID = Projekti.ID")
                            loSb.Append(" AND (SELECT COUNT(*) FROM Maararivi MR WHERE MR.Alakohde_ID = Maararivi.Alakohde_ID AND MR.Koodi = Maararivi.Koodi ")
                            loSb.Append(" AND MR.ID <> Maararivi.ID) > 0) As CODoubleCodes ")
                            ' Totals across all Alakohde rows of the project. ItemCount counts
                            ' MaaraRivinPanokset rows reached through their Maararivi.
                            loSb.Append(", (SELECT Count(*) FROM Rakenne WHERE Alakohde_ID IN(SELECT Alakohde.ID FROM Alakohde WHERE Alakohde.Projekti_ID = Projekti.ID)) As BuildingElementCount ")
                            loSb.Append(", (SELECT Count(*) FROM Maararivi WHERE Alakohde_ID IN(SELECT Alakohde.ID FROM Alakohde WHERE Alakohde.Projekti_ID = Projekti.ID)) As ComponentCount ")
                            loSb.Append(", (SELECT Count(*) FROM MaaraRivinPanokset MRP INNER JOIN MaaraRivi MR ON MRP.Maararivi_ID = MR.ID ")
                            loSb.Append(" WHERE MR.Alakohde_ID IN (SELECT Alakohde.ID FROM Alakohde WHERE Alakohde.Projekti_ID = Projekti.ID)) As ItemCount ")
                        End If
                    End If
                    ' Summary dates are read directly from Projekti columns, with no conversion.
                    If vGetSummary Then
                        loSb.Append(", Projekti.TarjousPaiva As TenderDate ")
                        loSb.Append(", Projekti.RakennusAikaAlkaa As ConstructionStartDate ")
                        loSb.Append(", Projekti.RakennusAikaPaattyy As ConstructionEndDate ")
                    End If
                    If vGetPostalAddress Then
                        loSb.Append(", Osoite As Address ")
                        loSb.Append(", PostiToimiPaikka As Town ")
                        loSb.Append(", PostiNumero As PostalCode ")
                    End If
                    ' Schedule dates need database version 400400 or later. They are the earliest
                    ' StartDate and latest EndDate over LitteraRivi rows of the project's
                    ' ProjektiLitteraNimikkeisto rows with NimikkeistoTyyppi 1. Older databases
                    ' get NULL columns of the same names, so the result shape does not depend on
                    ' version.
                    If vGetScheduleData Then
                        If viSession.puoDBSettings.DatabaseVersion >= 400400 Then
                            loSb.Append(", (SELECT MIN(LitteraRivi.StartDate) FROM LitteraRivi INNER JOIN ProjektiLitteraNimikkeisto PLN ON LitteraRivi.ProjektiLitteraNimikkeisto_ID = PLN.ProjektiLitteraNimikkeisto_ID ")
                            loSb.Append(" WHERE PLN.Projekti_ID = Projekti.ID AND PLN.NimikkeistoTyyppi = " & SBFormat.BusToSQL_Short(1) & ") AS ScheduleStartDate ")
                            loSb.Append(", (SELECT MAX(LitteraRivi.EndDate) FROM LitteraRivi INNER JOIN ProjektiLitteraNimikkeisto PLN ON LitteraRivi.ProjektiLitteraNimikkeisto_ID = PLN.ProjektiLitteraNimikkeisto_ID ")
                            loSb.Append(" WHERE PLN.Projekti_ID = Projekti.ID AND PLN.NimikkeistoTyyppi = " & SBFormat.BusToSQL_Short(1) & ") AS ScheduleEndDate ")
                        Else
                            loSb.Append(", Null AS ScheduleStartDate, Null AS ScheduleEndDate")
                        End If

                    End If
                    ' The FROM clause has no joins. Every extra value comes from a correlated
                    ' subquery, so each project gives exactly one row.
                    loSb.Append(" FROM Projekti ")

                    'Read the name of project member
                    Dim lcUserName As String = viSession.UserName

                    'Generate WHERE -clause for selecting projects the user is allowed to see
                    lcTmp = GetProjectUserPermissionWhere(lbHasRightsToAllProjects, viSession, pnuProjectPermission.MYSA_PROJECTVIEW)
                    'Add additional where
                    lcTmp = SBWebYle.YLEYhdistaMJ(lcTmp, vLisaWhere, " AND ")
                    ' On databases older than 400000 the active condition is empty, so
                    ' vActiveProjectsOnly has no effect there.
                    If vActiveProjectsOnly Then
                        lcWhereActive = clsBProject.GetProjectActivatedWhere(viSession.puoDBSettings.DatabaseVersion)
                        lcTmp = SBWebYle.YLEYhdistaMJ(lcTmp, lcWhereActive, " AND ")
                    End If
                    ' Adds " WHERE " followed by the combined condition to the statement being
                    ' built.
                    SBYle.YLEAppendToSB(loSb, lcTmp, " WHERE ")
                    'Order
                    loSb.Append(" ORDER BY Projektitunnus, Versio, Nimi")

                    lcWhere = loSb.ToString

                    ' The fill error goes into loReturn.SBErr. The customer-field step below then
                    ' does not run.
                    SBDB.FillDataTable(loDTProject, lcWhere, loConnection).HasError(loReturn.SBErr)
                End If

                If Not loReturn.HasError Then
                    ' The settings default is read once and given to every row.
                    ' FillCustomerFieldsToProjectDT replaces it only for projects that have a
                    ' non-blank own value.
                    If vGetDefaultLocationCode Then

                        ' GetDefaultQuantityCodeFromSettings uses an exception-throwing query
                        ' helper. The Try turns a failure into an SBErr so the usual HasError flow
                        ' continues.
                        Try
                            lcDefaultLocationCode = GetDefaultQuantityCodeFromSettings(loConnection)
                        Catch ex As Exception
                            loReturn.SBErr.SetError(ex)
                        End Try

                    End If
                End If

                If Not loReturn.HasError Then


                    ' Collects the customer-field Tunnus values to fetch. Each entry is paired
                    ' with the DataTable column added next to it, because
                    ' FillCustomerFieldsToProjectDT writes to a column only when its Tunnus was
                    ' requested. Adding a Tunnus here without its column would make that write
                    ' fail.
                    Dim lcoCustomerFieldTunnusList As New List(Of String)
                    lcoCustomerFieldTunnusList.Add("enuAKPROJLinked")

                    ' IsActive is added on every call, since enuAKPROJLinked is always fetched. It
                    ' ends as 0 for projects without that customer field.
                    loDTProject.Columns.Add("IsActive", Type.GetType("System.Int16"))

                    If vGetPostalAddress Then
                        lcoCustomerFieldTunnusList.Add("enuAKPROJHankkeenOsoiteMaa")
                        loDTProject.Columns.Add("Country", Type.GetType("System.String"))
                    End If

                    If vGetMapCoordinates Then
                        lcoCustomerFieldTunnusList.Add("enuAKPROJHankkeenItainenPituus")
                        lcoCustomerFieldTunnusList.Add("enuAKPROJHankkeenPohjoinenLeveys")
                        loDTProject.Columns.Add("Longitude", Type.GetType("System.String"))
                        loDTProject.Columns.Add("Latitude", Type.GetType("System.String"))
                    End If
                    If vGetScheduleData Then
                        lcoCustomerFieldTunnusList.Add("enuAKPROJPublishedToPlanner")
                        lcoCustomerFieldTunnusList.Add("enuAKProjLockedInPlannerDate")
                        lcoCustomerFieldTunnusList.Add("enuAKProjLockedInPlannerBy")
                        lcoCustomerFieldTunnusList.Add("enuAKProjScheduleCheckOutDate")
                        lcoCustomerFieldTunnusList.Add("enuAKProjScheduleCheckOutBy")
                        loDTProject.Columns.Add("PublishedToPlanner", Type.GetType("System.Int16"))
                        loDTProject.Columns.Add("ScheduleLockedBy", Type.GetType("System.String"))
                        loDTProject.Columns.Add("ScheduleLockedDate", Type.GetType("System.DateTime"))
                        loDTProject.Columns.Add("ScheduleCheckoutBy", Type.GetType("System.String"))
                        loDTProject.Columns.Add("ScheduleCheckoutDate", Type.GetType("System.DateTime"))
                    End If

                    ' DefaultLocationCode is a string column. Its presence is also the signal
                    ' FillCustomerFieldsToProjectDT checks before writing the settings default.
                    If vGetDefaultLocationCode Then
                        lcoCustomerFieldTunnusList.Add("enuAKOletusSijaintiTunnus")
                        loDTProject.Columns.Add("DefaultLocationCode", Type.GetType("System.String"))
                    End If


                    Dim loDT As SBFunctionResult(Of DataTable)

                    ' The customer-field rows are limited to the projects that passed the same
                    ' permission, extra and active conditions. lcTmp is placed here without a
                    ' WHERE keyword, and it is never empty because the permission part always
                    ' gives a condition.
                    loDT = clsBCustomerSettings.GetCustomerFieldDataTable("Projekti_ID IN(SELECT ID FROM Projekti WHERE " + lcTmp + ")", lcoCustomerFieldTunnusList, loConnection)

                    If Not loDT.HasError(loReturn.SBErr) Then
                        FillCustomerFieldsToProjectDT(loDTProject, loDT.ReturnValue, lcDefaultLocationCode)
                    End If

                End If

                ' The connection is closed explicitly and then disposed by Using. The return below
                ' runs after both.
                SBDB.CloseConnection(loConnection)
            End Using

            ' ReturnValue is set even when HasError is true. It then holds whatever was filled
            ' before the failure.
            loReturn.ReturnValue = loDTProject
            Return loReturn

        End Function

        ''' <summary>
        ''' Copies customer-field values onto each project row. For every project it resets IsActive
        ''' to 0 and DefaultLocationCode to the settings default. It then narrows the customer-field
        ''' table's DefaultView to that project and maps each row by its upper-cased Tunnus to one
        ''' target column. Numeric values come from ArvoN, text from ArvoS and dates from ArvoD.
        ''' </summary>
        Private Shared Sub FillCustomerFieldsToProjectDT(ByVal voDTProject As DataTable, ByVal voCustomerFieldDT As DataTable, ByVal vDefaultLocationCode As String)

            For Each loDRProject As DataRow In voDTProject.Rows
                loDRProject.Item("IsActive") = 0
                If voDTProject.Columns.Contains("DefaultLocationCode") Then
                    loDRProject.Item("DefaultLocationCode") = vDefaultLocationCode
                End If
                ' The RowFilter is replaced for every project row. This changes the shared
                ' DefaultView of voCustomerFieldDT, so the filter left after the loop is that of
                ' the last project.
                voCustomerFieldDT.DefaultView.RowFilter = "Projekti_ID = " & SBFormat.RecoToSQL_Int(loDRProject("ID"))
                For Each loDRV As DataRowView In voCustomerFieldDT.DefaultView
                    ' Both sides are upper-cased, so Tunnus values match case-insensitively. For
                    ' example, enuAKProjLockedInPlannerBy stored as ENUAKPROJLOCKEDINPLANNERBY
                    ' still maps to ScheduleLockedBy.
                    Select Case UCase(SBFormat.RecoToBus_S(loDRV.Row("Tunnus")))
                        Case UCase("enuAKPROJLinked")
                            ' ArvoN is stored as is in the Int16 IsActive column, so the caller
                            ' sees the raw stored number rather than a converted Boolean.
                            loDRProject.Item("IsActive") = loDRV.Row("ArvoN")
                        Case UCase("enuAKPROJHankkeenOsoiteMaa")
                            loDRProject.Item("Country") = loDRV.Row("ArvoS")
                        Case UCase("enuAKPROJHankkeenItainenPituus")
                            loDRProject.Item("Longitude") = loDRV.Row("ArvoS")
                        Case UCase("enuAKPROJHankkeenPohjoinenLeveys")
                            loDRProject.Item("Latitude") = loDRV.Row("ArvoS")
                        Case UCase("enuAKPROJPublishedToPlanner")
                            loDRProject.Item("PublishedToPlanner") = loDRV.Row("ArvoN")
                        Case UCase("enuAKProjLockedInPlannerBy")
                            loDRProject.Item("ScheduleLockedBy") = loDRV.Row("ArvoS")
                        Case UCase("enuAKProjLockedInPlannerDate")
                            ' Both schedule date fields take ArvoD, the date value, and go into
                            ' DateTime columns. DBNull passes through unchanged.
                            loDRProject.Item("ScheduleLockedDate") = loDRV.Row("ArvoD")
                        Case UCase("enuAKProjScheduleCheckOutDate")
                            loDRProject.Item("ScheduleCheckoutDate") = loDRV.Row("ArvoD")
                        Case UCase("enuAKProjScheduleCheckOutBy")
                            loDRProject.Item("ScheduleCheckoutBy") = loDRV.Row("ArvoS")
                        Case UCase("enuAKOletusSijaintiTunnus")
                            ' A blank or whitespace-only project value is ignored and the settings
                            ' default stays. For example, ArvoS "  " trims to length 0, so the row
                            ' keeps the code read from settings, or "*" when no setting exists.
                            If Len(Trim(SBFormat.RecoToBus_S(loDRV.Row("ArvoS")))) <> 0 Then
                                loDRProject.Item("DefaultLocationCode") = loDRV.Row("ArvoS")
                            End If
                    End Select

                Next
            Next
        End Sub


        ''' <summary>
        ''' Turns a status filter into a WHERE fragment over Projekti. ALL gives an empty string,
        ''' meaning no extra condition. A value without a case throws NotImplementedException rather
        ''' than returning an unfiltered fragment.
        ''' </summary>
        Friend Shared Function CreateProjectStatusWhere(ByVal vStatus As TCMXMLResponse.StatusFilterEnum) As String
            Dim lcWhere As String = ""
            Select Case vStatus
                Case TCMXMLResponse.StatusFilterEnum.ALL
                    lcWhere = ""
                Case TCMXMLResponse.StatusFilterEnum.SCHEDULETASKSREADY
                    ' A project counts as ready for scheduling only when its
                    ' enuAKPROJPublishedToPlanner customer field has ArvoN = -1. A missing row
                    ' excludes the project.
                    lcWhere = "Projekti.ID IN(SELECT Projekti_ID FROM Asiakaskentta WHERE Asiakaskentta.Projekti_ID = Projekti.ID AND Asiakaskentta.Tunnus = " & SBFormat.BusToSQL_S_DB("enuAKPROJPublishedToPlanner") & " AND Asiakaskentta.ArvoN = -1 )"
                Case TCMXMLResponse.StatusFilterEnum.COSTESTIMATEREADY
                    ' Ohjelmatyyppi is treated as a bit set, and the Production bit is tested with
                    ' a bitwise AND. For example, with a flag value of 4, an Ohjelmatyyppi of 5 (4
                    ' + 1) gives 4, which is non-zero and included, while 3 gives 0 and is
                    ' excluded.
                    lcWhere = "(Projekti.Ohjelmatyyppi & " & SBFormat.BusToSQL_Int(clsBType.ProjectProgramType.Production) & ") <> 0 "
                Case Else
                    Throw New NotImplementedException("StatusFilter not supported!")
            End Select

            Return lcWhere
        End Function


        ''' <summary>
        ''' Gives the active-project condition only for database version 400000 or later. Older
        ''' versions get an empty string, so any caller joining it adds nothing.
        ''' </summary>
        Private Shared Function GetProjectActivatedWhere(ByVal vDatabaseVersion As Integer) As String
            Dim lcWhere As String
            If vDatabaseVersion >= 400000 Then
                ' Uses a scalar subquery. A project with no enuAKPROJLinked row yields NULL, which
                ' never equals -1, so such projects are treated as inactive. The subquery expects
                ' at most one row per project and Tunnus.
                lcWhere = "((SELECT ArvoN FROM AsiakasKentta WHERE Tunnus = 'enuAKPROJLinked' AND Projekti_ID = Projekti.ID) =-1)"
            Else
                lcWhere = ""
            End If

            Return lcWhere
        End Function

        ''' <summary>
        ''' Reads the same enuAKPROJLinked customer field as the active filter, but for one project
        ''' and as a Boolean converted through RecoToBus_TF.
        ''' </summary>
        Friend Shared Function ReturnProjectIsActive(vProjectID As Integer, voConnection As SqlConnection) As Boolean
            Return SBFormat.RecoToBus_TF(clsBCustomerSettings.GetCustomerFieldBooleanValue(vProjectID, "enuAKPROJLinked", voConnection))
        End Function

        ''' <summary>
        ''' Returns a condition selecting the projects the session user may reach at
        ''' vPermissionLevel. Shape: (no Projektisuojaus row for user or groups AND (no project
        ''' group OR a group level &gt;= requested)) OR (a Projektisuojaus row for user or groups
        ''' with the matching flag). Explicit protection rows override group rights. Example: asking
        ''' MODIFY with group level 1 and no protection rows excludes the project, but a row with
        ''' MuutosOikeus = -1 includes it.
        ''' </summary>
        Private Shared Function GetProjectUserPermissionWhere(ByVal vHasRightsToAllProjects As Boolean, ByVal viSession As ciSession, ByVal vPermissionLevel As pnuProjectPermission) As String

            'Generate WHERE -clause for selecting projects the user is allowed to see
            'Read projects of ylesakayttaja who is in any of the project groups the user belongs to
            Dim lcWhereRights As String
            Dim lcWhere As String

            If Not vHasRightsToAllProjects Then
                lcWhereRights = clsBProject.PalautaKayttajaJaNTRyhmatWhere(viSession)
                ' The condition is assembled in pieces, and the outer "((" is closed partly after
                ' the group test and partly by the final "))". Edit the fragments together to keep
                ' the parentheses balanced.
                lcWhere = "(("
                lcWhere = lcWhere & "(SELECT count(Projektisuojaus_id) from Projektisuojaus" _
                        & " WHERE projektisuojaus.Projekti_ID = projekti.id " _
                        & " AND Projektisuojaus.ylesakayttajat_ID IN(" & lcWhereRights & ")" _
                        & ") = 0"
                lcWhere = lcWhere & " AND "
                lcWhere = lcWhere & "(Yleprojektiryhma_ID IS NULL OR" _
                    & " yleprojektiryhma_ID IN(select yleprojektiryhma_ID FROM YleSAKayttajatProjektiRyhma " _
                    & " WHERE Oikeustaso >= " & YleFormatSQLN(vPermissionLevel, , , False) _
                    & " AND Ylesakayttajat_ID IN (" & lcWhereRights & "))" _
                    & "))"
                lcWhere = lcWhere & " OR "
                lcWhere = lcWhere & "Projekti.id in(SELECT projekti_ID FROM ProjektiSuojaus" _
                    & " WHERE ProjektiSuojaus.Projekti_ID = projekti.id " _
                    & " AND ProjektiSuojaus.ylesakayttajat_ID IN (" & lcWhereRights & ")"

                ' Only VIEW and MODIFY add a flag test. For MYSA_PROJECTADMIN and
                ' MYSA_PROJECTNOACCESS any Projektisuojaus row of the user or a group is enough
                ' for the second branch.
                Select Case vPermissionLevel
                    Case pnuProjectPermission.MYSA_PROJECTVIEW
                        lcWhere = lcWhere & " AND ProjektiSuojaus.KatseluOikeus = -1"
                    Case pnuProjectPermission.MYSA_PROJECTMODIFY
                        lcWhere = lcWhere & " AND ProjektiSuojaus.MuutosOikeus = -1"
                End Select

                ' Closes the "in(" subquery and the outer parenthesis opened at the start of the
                ' condition.
                lcWhere = lcWhere & "))"
            Else
                ' An always-true condition instead of an empty string. Callers can then join it
                ' with AND and embed it after WHERE, as GetProjectList does for the customer-field
                ' query.
                lcWhere = "(-1 = -1)"
            End If

            Return lcWhere
        End Function

        ''' <summary>
        ''' Builds the IN list of identities used by the permission SQL: the quoted user name first,
        ''' then ", " and each quoted NT group name. A user with no groups gets just the quoted
        ''' name, so the list is never empty.
        ''' </summary>
        Private Shared Function PalautaKayttajaJaNTRyhmatWhere(ByVal viSession As ciSession) As String

            Dim loSB As New Text.StringBuilder
            loSB.Append(SBFormat.BusToSQL_S_DB(viSession.UserName))
            For Each lcGroup As String In viSession.pucUsersNTGroups
                loSB.Append(", ")
                loSB.Append(SBFormat.BusToSQL_S_DB(lcGroup))
            Next

            Dim lcReturn As String = loSB.ToString
            loSB = Nothing

            Return lcReturn
        End Function

        ''' <summary>
        ''' Decides whether the user counts as restricted. Admins are never restricted and return
        ''' False at once. Otherwise the login is mapped to its database user and checked for the
        ''' restricted role, then each NT group is checked the same way, and the first match gives
        ''' True. ReturnValue starts as True, so an error before the role checks leaves True beside
        ''' the error, and callers must test HasError first, as DeleteProject does.
        ''' </summary>
        Friend Shared Function IsUserRestrictedUser(ByVal viSession As ciSession, ByVal vUser As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Boolean)

            Dim lcNT, lcMasterdbConnectionString As String
            Dim loReturn = New SBFunctionResult(Of Boolean)
            loReturn.ReturnValue = True

            Dim loIsGalteDoristrator As SBFunctionResult(Of Boolean)
            loIsGalteDoristrator = clsBProject.IsUserGalteDoristrator(viSession,
                                                                      vUser,
                                                                      voConnection)
            If Not loIsGalteDoristrator.HasError(loReturn.SBErr) Then

                If loIsGalteDoristrator.ReturnValue Then
                    loReturn.ReturnValue = False
                    Return loReturn
                End If

                Dim loMasterdbConnectionString As SBFunctionResult(Of String)
                ' Database roles are read through a separate connection built from a master
                ' connection string for the session's database, not through voConnection.
                loMasterdbConnectionString = viSession.puoDBSettings.ReturnSQLClientMasterDBConnectionString(viSession.puoDBSettings.Database, voConnection)
                If Not loMasterdbConnectionString.HasError(loReturn.SBErr) Then
                    lcMasterdbConnectionString = loMasterdbConnectionString.ReturnValue

                    ' The master connection is owned by this method and disposed by Using once all
                    ' role checks finish.
                    Using loMasterUser As New SqlConnection


                        If Not SBDB.OpenConnection(loMasterUser,
                                               lcMasterdbConnectionString).HasError(loReturn.SBErr) Then
                            Dim loUser As SBFunctionResult(Of String)
                            ' Role membership lists database user names, not logins, so the login
                            ' is first mapped by ReturnUserNameInDB. An unmapped login gives an
                            ' empty name, which matches no role member.
                            loUser = clsBProject.ReturnUserNameInDB(viSession,
                                                                    vUser,
                                                                    loMasterUser)
                            If Not loUser.HasError(loReturn.SBErr) Then
                                lcNT = loUser.ReturnValue

                                Dim lbIsRestricted As SBFunctionResult(Of Boolean)
                                lbIsRestricted = clsBProject.OnkoRooliaKayttajalla(viSession,
                                                                                   lcNT,
                                                                                   clsBProject.VMY_ROOLI_RESTRICTEDUSER,
                                                                                   loMasterUser)
                                ' A failing role check does not reach the ElseIf because loReturn
                                ' now has an error. ReturnValue therefore keeps its earlier True
                                ' together with the error.
                                If Not lbIsRestricted.HasError(loReturn.SBErr) AndAlso lbIsRestricted.ReturnValue Then
                                    loReturn.ReturnValue = True
                                ElseIf Not loReturn.HasError Then
                                    loReturn.ReturnValue = False
                                End If
                            End If

                            ' The groups are checked only when the user's own mapping gave a clean
                            ' False.
                            If Not loReturn.HasError AndAlso Not loReturn.ReturnValue Then
                                For Each lcUserAndNTGroup As String In viSession.pucUsersNTGroups
                                    Dim lbIsRestricted As SBFunctionResult(Of Boolean)
                                    loUser = clsBProject.ReturnUserNameInDB(viSession,
                                                                            lcUserAndNTGroup,
                                                                            loMasterUser)

                                    If Not loUser.HasError(loReturn.SBErr) Then
                                        lcNT = loUser.ReturnValue

                                        lbIsRestricted = clsBProject.OnkoRooliaKayttajalla(viSession,
                                                                                           lcNT,
                                                                                           clsBProject.VMY_ROOLI_RESTRICTEDUSER,
                                                                                           loMasterUser)
                                        ' The first group found in the restricted role ends the
                                        ' loop with True. Otherwise each clean check resets the
                                        ' value to False.
                                        If Not lbIsRestricted.HasError(loReturn.SBErr) AndAlso lbIsRestricted.ReturnValue Then
                                            loReturn.ReturnValue = True
                                            Exit For
                                        ElseIf Not loReturn.HasError Then
                                            loReturn.ReturnValue = False
                                        End If
                                    End If
                                Next
                            End If

                        End If

                    End Using

                End If

            End If

            loIsGalteDoristrator = Nothing
            Return loReturn

        End Function


        ''' <summary>
        ''' Returns True when the login, or any of the user's NT groups, is in the server role
        ''' sysadmin, or maps to a database user in the db_GalteDoristrator role. The checks run in
        ''' order: user server role, user database role, groups' server role, groups' database role.
        ''' Each later stage runs only while there is no error and no match. ReturnValue starts
        ''' False, so on error it stays False.
        ''' </summary>
        Friend Shared Function IsUserGalteDoristrator(ByVal viSession As ciSession, ByVal vUser As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Boolean)

            Dim lcNT, lcMasterdbConnectionString As String
            Dim loReturn = New SBFunctionResult(Of Boolean)
            loReturn.ReturnValue = False

            Dim loMasterdbConnectionString As SBFunctionResult(Of String)
            loMasterdbConnectionString = viSession.puoDBSettings.ReturnSQLClientMasterDBConnectionString(viSession.puoDBSettings.Database, voConnection)
            If Not loMasterdbConnectionString.HasError(loReturn.SBErr) Then
                lcMasterdbConnectionString = loMasterdbConnectionString.ReturnValue

                Using loMasterUser As New SqlConnection

                    If Not SBDB.OpenConnection(loMasterUser,
                                               lcMasterdbConnectionString).HasError(loReturn.SBErr) Then
                        Dim loIsSysAdmin As SBFunctionResult(Of Boolean)
                        ' Server role membership lists logins, so the unmapped name vUser is
                        ' compared directly, case-insensitively.
                        loIsSysAdmin = clsBProject.OnkoServerRooliaKayttajalla(viSession,
                                                                               vUser,
                                                                               "sysadmin",
                                                                               loMasterUser)
                        If Not loIsSysAdmin.HasError(loReturn.SBErr) Then
                            If loIsSysAdmin.ReturnValue Then
                                loReturn.ReturnValue = True
                            Else
                                Dim loUser As SBFunctionResult(Of String)
                                ' The database role check needs the database user name that the
                                ' login maps to in the master-connection database.
                                loUser = clsBProject.ReturnUserNameInDB(viSession,
                                                                        vUser,
                                                                        loMasterUser)
                                If Not loUser.HasError(loReturn.SBErr) Then
                                    lcNT = loUser.ReturnValue

                                    Dim lbIsGalteDor As SBFunctionResult(Of Boolean)
                                    lbIsGalteDor = clsBProject.OnkoRooliaKayttajalla(viSession,
                                                                                    lcNT,
                                                                                    clsBProject.VMY_ROOLI_YLLAPITO,
                                                                                    loMasterUser)
                                    If Not lbIsGalteDor.HasError(loReturn.SBErr) AndAlso lbIsGalteDor.ReturnValue Then
                                        loReturn.ReturnValue = True
                                    End If

                                End If
                            End If

                            If Not loReturn.HasError AndAlso Not loReturn.ReturnValue Then
                                ' Group names are checked as server role members in the same way
                                ' as the user. This lets a sysadmin granted through a Windows
                                ' group be recognized.
                                For Each lcUserAndNTGroup As String In viSession.pucUsersNTGroups
                                    loIsSysAdmin = clsBProject.OnkoServerRooliaKayttajalla(viSession,
                                                                                            lcUserAndNTGroup,
                                                                                            "sysadmin",
                                                                                            loMasterUser)
                                    ' An error in any group check stops this loop, and the
                                    ' database role loop below is then skipped because loReturn
                                    ' has an error.
                                    If loIsSysAdmin.HasError(loReturn.SBErr) Then
                                        Exit For
                                    ElseIf loIsSysAdmin.ReturnValue Then
                                        loReturn.ReturnValue = True
                                        Exit For
                                    End If
                                Next
                            End If

                            If Not loReturn.HasError AndAlso Not loReturn.ReturnValue Then
                                ' This loop does not exit on a match. Later groups are still
                                ' queried, but ReturnValue only ever changes to True here, so the
                                ' result is unaffected.
                                For Each lcUserAndNTGroup As String In viSession.pucUsersNTGroups
                                    Dim loIsGalteDor As SBFunctionResult(Of Boolean)

                                    Dim loUser As SBFunctionResult(Of String)
                                    loUser = clsBProject.ReturnUserNameInDB(viSession,
                                                                            lcUserAndNTGroup,
                                                                            loMasterUser)
                                    If Not loUser.HasError(loReturn.SBErr) Then
                                        lcNT = loUser.ReturnValue

                                        loIsGalteDor = clsBProject.OnkoRooliaKayttajalla(viSession,
                                                                                        lcNT,
                                                                                        clsBProject.VMY_ROOLI_YLLAPITO,
                                                                                        loMasterUser)
                                        If Not loIsGalteDor.HasError(loReturn.SBErr) AndAlso loIsGalteDor.ReturnValue Then
                                            loReturn.ReturnValue = True
                                        End If

                                    End If

                                Next
                            End If

                        End If

                    End If

                End Using

            End If

            Return loReturn

        End Function


        Friend Shared Function CheckIfProjectIsActiveInAnyDB(ByVal viSession As ciSession, ByVal vSanastonyllapito As ciSession, ByVal vPR1_ID As String, ByVal voConnection As SqlConnection) As Boolean
            Dim llBack As Boolean = False

            Return llBack
        End Function

        ''' <summary>
        ''' Maps a server login to its user name in the database of the given connection. It runs
        ''' sp_helpuser, which lists that database's users with their login names, and scans the
        ''' rows for a LoginName equal to vLogin ignoring case. It returns an empty string when no
        ''' row matches or when the query fails.
        ''' </summary>
        Public Shared Function ReturnUserNameInDB(ByVal viSession As ciSession, ByVal vLogin As String, ByVal voMasterUserConnection As SqlConnection) As SBFunctionResult(Of String)

            Dim loReader As SqlClient.SqlDataReader
            Dim loReturn As New SBFunctionResult(Of String)
            loReturn.ReturnValue = ""
            Dim loReaderResult = SBDB.FillDataReader("EXEC sp_helpuser", voMasterUserConnection)
            If Not loReaderResult.HasError(loReturn.SBErr) Then
                loReader = loReaderResult.ReturnValue
                While loReader.Read = True
                    ' The first matching row wins. Rows whose LoginName is NULL are read through
                    ' YLEFormatS before upper-casing.
                    If UCase(YLEFormatS(loReader("LoginName"))) = UCase(vLogin) Then
                        loReturn.ReturnValue = YLEFormatS(loReader("UserName"))
                        Exit While
                    End If
                End While
                ' The reader is closed only on the success path. When FillDataReader fails there
                ' is no reader to close.
                loReader.Close()
            End If
            loReader = Nothing

            Return loReturn

        End Function

        ''' <summary>
        ''' Lists the members of server role vRooli with sp_helpsrvrolemember and reports True if
        ''' any MemberName equals vUser ignoring case. The role name is passed as a SQL string
        ''' literal built by YLEFormatSQLS. A query failure gives False plus an error in the result.
        ''' </summary>
        Public Shared Function OnkoServerRooliaKayttajalla(ByVal viSession As ciSession, ByVal vUser As String, ByVal vRooli As String, ByVal voMasterUserConnection As SqlConnection) As SBFunctionResult(Of Boolean)
            'list users/logins, without SQL Server, SQL 7.0 and SQL 6.5.
            Dim loReader As SqlClient.SqlDataReader
            Dim loReturn As New SBFunctionResult(Of Boolean)
            Dim lcSQL As String = "EXEC sp_helpsrvrolemember " & YLEFormatSQLS(vRooli, True)
            loReturn.ReturnValue = False
            Dim loReaderResult = SBDB.FillDataReader(lcSQL, voMasterUserConnection)
            If Not loReaderResult.HasError(loReturn.SBErr) Then
                loReader = loReaderResult.ReturnValue
                While loReader.Read = True
                    If UCase(YLEFormatS(loReader("MemberName"))) = UCase(vUser) Then
                        loReturn.ReturnValue = True
                        Exit While
                    End If
                End While
                loReader.Close()
            End If
            loReader = Nothing

            Return loReturn
        End Function

        ''' <summary>
        ''' Same scan as OnkoServerRooliaKayttajalla, but over database role members via
        ''' sp_helprolemember on the given connection. vUser must be a database user name, not a
        ''' login, which is why callers map logins through ReturnUserNameInDB first.
        ''' </summary>
        Public Shared Function OnkoRooliaKayttajalla(ByVal viSession As ciSession, ByVal vUser As String, ByVal vRooli As String, ByVal voMasterUserConnection As SqlConnection) As SBFunctionResult(Of Boolean)
            'check if user has permissions
            'list users/logins, get users/roles
            Dim loReader As SqlClient.SqlDataReader
            Dim lcSQL As String
            Dim loReturn As New SBFunctionResult(Of Boolean)
            lcSQL = "EXEC sp_helprolemember " & YLEFormatSQLS(vRooli, True)
            Dim loReaderResult = SBDB.FillDataReader(lcSQL, voMasterUserConnection)
            If Not loReaderResult.HasError(loReturn.SBErr) Then
                loReader = loReaderResult.ReturnValue
                While loReader.Read = True
                    If UCase(YLEFormatS(loReader("MemberName"))) = UCase(vUser) Then
                        loReturn.ReturnValue = True
                        Exit While
                    End If
                End While
                loReader.Close()
            End If
            Return loReturn
        End Function

#End Region

        ''' <summary>
        ''' Instance check that a Projekti row with this ID exists. A missing project sets the
        ''' MY_DETAILERR_INVALIDPROJECT detail with the Client.Context fault code. A database
        ''' failure copies the port's error instead. Both cases return False.
        ''' </summary>
        Public Function IsValidProject(ByVal viSession As ciSession, ByVal vProjectID As Integer) As Boolean

            IsValidProject = False

            Dim loDs As New DataSet
            Dim lcSQL As String = "SELECT ID FROM Projekti WHERE ID = " & YLEFormatSQLN(vProjectID)

            ' FillDataset reports success as a Boolean and keeps its own error in proDBPort.SBErr,
            ' which is copied into SBErr on failure.
            If proDBPort.FillDataset(loDs, lcSQL, "Project") Then
                If loDs.Tables("Project").Rows.Count > 0 Then
                    IsValidProject = True
                Else
                    IsValidProject = False
                    SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If
                loDs.Dispose()
            Else
                IsValidProject = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If

            loDs = Nothing

        End Function


        ''' <summary>
        ''' Allows writing only while the project's Ohjelmatyyppi lacks the Production bit. For
        ''' example, with a flag value of 4, an Ohjelmatyyppi of 1 allows writing and 5 refuses it
        ''' and records MY_DETAILERR_NOACCESS_COSTESTIMATEREADY in voSBError. A failing query
        ''' throws, because the Exc helper is used.
        ''' </summary>
        Public Shared Function CheckWriteAccessIfCostEstimateReady(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal voSBErr As SBWebErr) As Boolean
            CheckWriteAccessIfCostEstimateReady = False
            Using loConnection As SqlConnection = viSession.ReturnConnection
                Dim lnProgramType As Integer = SBFormat.RecoToBus_Int(SBDB.ReadOneValueFromDBWithQueryExc("SELECT Ohjelmatyyppi FROM Projekti WHERE ID = " & SBFormat.RecoToBus_Int(vProjectID), loConnection))

                If ((lnProgramType And clsBType.ProjectProgramType.Production) = 0) Then
                    CheckWriteAccessIfCostEstimateReady = True
                Else
                    CheckWriteAccessIfCostEstimateReady = False
                    voSBErr.AsetaVirhe(MY_DETAILERR_NOACCESS_COSTESTIMATEREADY, "No write access, cost estimate ready", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If
                SBDB.CloseConnection(loConnection)
            End Using

        End Function


        ''' <summary>
        ''' Checks one project against the same permission WHERE used for listing. It selects the
        ''' project's ID under ID = vProjectID AND the permission condition, plus the active
        ''' condition when vHasToBeActiveProject is set. A failing admin check throws an Exception
        ''' carrying the SBErr text, unlike the result-object style elsewhere.
        ''' </summary>
        Public Shared Function CheckUserPermissionForProject(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal vPermissionLevel As pnuProjectPermission, Optional ByVal vHasToBeActiveProject As Boolean = True) As Boolean

            CheckUserPermissionForProject = False

            Using loConnection As SqlConnection = viSession.ReturnConnection

                Dim lbHasRightsToAllProjects As Boolean
                Dim loHasRightsToAllProjects As SBFunctionResult(Of Boolean)
                loHasRightsToAllProjects = clsBProject.ReturnHasRightsToAllProjects(viSession,
                                                                                    viSession.UserName,
                                                                                    loConnection)
                If Not loHasRightsToAllProjects.HasError Then
                    lbHasRightsToAllProjects = loHasRightsToAllProjects.ReturnValue
                Else
                    Throw New Exception(loHasRightsToAllProjects.SBErr.ToString)
                End If

                Dim lcWhere As String
                Dim lcWhereRights As String
                Dim lcWhereActive As String

                Dim lcSQL As String = "SELECT ID FROM Projekti "
                lcWhere = "ID = " & YLEFormatSQLN(vProjectID)
                lcWhereRights = clsBProject.GetProjectUserPermissionWhere(lbHasRightsToAllProjects, viSession, vPermissionLevel)
                lcWhere = SBWebYle.YLEYhdistaMJ(lcWhere, lcWhereRights, " AND ")
                If vHasToBeActiveProject Then
                    lcWhereActive = clsBProject.GetProjectActivatedWhere(viSession.puoDBSettings.DatabaseVersion)
                    lcWhere = SBWebYle.YLEYhdistaMJ(lcWhere, lcWhereActive, " AND ")
                End If

                ' The single value read is the project ID itself, not a count. For example, a
                ' visible project 42 reads 42 and passes, so the test relies on project IDs being
                ' positive.
                Dim lncount As Integer = SBFormat.RecoToBus_Int(SBDB.ReadOneValueFromDBWithQueryExc(SBWebYle.YLEYhdistaMJ(lcSQL, lcWhere, " WHERE "), loConnection))

                If lncount > 0 Then CheckUserPermissionForProject = True


                SBDB.CloseConnection(loConnection)
            End Using

        End Function


        ''' <summary>
        ''' Creates a project for the session user. It checks the number length, checks the right to
        ''' use the project group, builds a row with settings defaults, and saves it through the
        ''' common library's SaveProject in insert mode. It then turns on the
        ''' enuAKPROJEstaTuplakoodit customer field and fills the response with the new project's
        ''' values. Any failure goes into voSBError and leaves Project2 unset in the returned
        ''' response.
        ''' </summary>
        Public Shared Function addProject(ByVal viSession As ciSession, ByVal vProjectGroup As String, ByVal vNumber As String, ByVal vName As String, ByRef voSBError As SBWebErr) As TCMXMLResponse.AddProjectResponse
            Dim loResponse As New TCMXMLResponse.AddProjectResponse

            ' The project number must be 1 to 12 characters. For example, "" or a 13-character
            ' number gives MY_DETAILERR_INVALIDPROJECTNUMBER without opening a connection. vNumber
            ' must not be Nothing, since .Length is read directly.
            If (vNumber.Length > 0) AndAlso (vNumber.Length <= 12) Then
                Using loConnection As SqlConnection = viSession.ReturnConnection

                    ' On refusal the check has already written its error into voSBError, so there
                    ' is no Else branch here.
                    If clsBProject.CheckIfUserCanAddProjectToProjectGroup(viSession, vProjectGroup, loConnection, voSBError) Then

                        'Create project row
                        Dim loProjectDR As SBFunctionResult(Of dsProject.ProjektiRow)
                        loProjectDR = clsBProject.GetProjectDataRowForNewProject(loConnection, vProjectGroup, vNumber, vName)

                        If Not loProjectDR.HasError() Then

                            Dim lnProjectID As Integer
                            Dim loSaveResult As SBFunctionResult(Of Integer)
                            ' The code relies on SaveProject writing the new project's ID into
                            ' lnProjectID. That ID is used for the customer field and returned in
                            ' the response.
                            loSaveResult = selranix.common.clsBProject.SaveProject(loConnection, pnuEditointiTila.pniEditointiTilaLisays, lnProjectID, loProjectDR.ReturnValue, False, True, viSession.UserName, False)
                            If Not loSaveResult.HasError() Then
                                'Disable duplicate codes
                                Dim loFunctionResult As SBFunctionErrorResult
                                ' Sets the customer field to True right after the save. The
                                ' response's UniqueCodes = True below reports this setting.
                                loFunctionResult = clsBCustomerField.SetCustomerField_TF(loConnection, lnProjectID, Nothing, "enuAKPROJEstaTuplakoodit", True)
                                If Not loFunctionResult.HasError Then
                                    'Set response content
                                    loResponse.Project2 = New TCMXMLResponse.Project2
                                    loResponse.Project2.ID = lnProjectID
                                    loResponse.Project2.Identification = New TCMXMLResponse.ProjectIdentification
                                    loResponse.Project2.Identification.Number = vNumber
                                    loResponse.Project2.Identification.Name = vName
                                    ' Version, CreationDate and ClassificationSystem are taken
                                    ' from the row that was saved, so the response matches the
                                    ' stored values rather than recomputing them.
                                    loResponse.Project2.Identification.Version = loProjectDR.ReturnValue.Versio
                                    loResponse.Project2.Identification.CreationDate = loProjectDR.ReturnValue.Perustamispaiva
                                    loResponse.Project2.ProjectGroup = vProjectGroup
                                    loResponse.Project2.ClassificationSystem = loProjectDR.ReturnValue.YleNimikkeisto_ID
                                    loResponse.Project2.ProjectType = ""
                                    loResponse.Project2.BuildingType = ""
                                    loResponse.Project2.IsActive = False
                                    loResponse.Project2.AccessRights = "ReadWrite"
                                    loResponse.Project2.BuildingElementCount = 0
                                    loResponse.Project2.ComponentCount = 0
                                    loResponse.Project2.ItemCount = 0
                                    ' The default location code in the response is the literal
                                    ' "*", the same value used as the last fallback in
                                    ' GetDefaultQuantityCodeFromSettings. It is not read from
                                    ' settings here.
                                    loResponse.Project2.DefaultLocationCode = "*"
                                    loResponse.Project2.UniqueCodes = True
                                    loResponse.Project2.PostalAddress = New TCMXMLResponse.PostalAddress
                                    loResponse.Project2.PostalAddress.Address = ""
                                    loResponse.Project2.PostalAddress.Town = ""
                                    loResponse.Project2.PostalAddress.PostalCode = ""
                                    loResponse.Project2.PostalAddress.Country = ""
                                    loResponse.Project2.MapCoordinates = New TCMXMLResponse.MapCoordinates
                                    loResponse.Project2.MapCoordinates.Longitude = ""
                                    loResponse.Project2.MapCoordinates.Latitude = ""
                                    loResponse.Project2.Schedule = New TCMXMLResponse.ProjectSchedule
                                    loResponse.Project2.Schedule.ConstructionScheduled = False
                                    loResponse.Project2.Schedule.LockedBy = ""
                                    loResponse.Project2.Schedule.CheckoutBy = ""
                                    loResponse.Project2.Status = Nothing
                                Else
                                    voSBError.AsetaVirhe(loFunctionResult.SBErr)
                                End If


                                loFunctionResult = Nothing
                            Else
                                voSBError.AsetaVirhe(loSaveResult.SBErr)
                            End If
                        Else
                            voSBError.AsetaVirhe(loProjectDR.SBErr)
                        End If

                    End If

                End Using
            Else
                voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTNUMBER, "Invalid project number", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
            End If

            Return loResponse
        End Function

        ''' <summary>
        ''' Builds an unsaved Projekti row for a new project. The classification, next version,
        ''' index, currency, VAT and engineer-take flag come from the common library and settings,
        ''' and the other columns get fixed defaults. The row comes from a temporary DataTable and
        ''' is not added to it.
        ''' </summary>
        Private Shared Function GetProjectDataRowForNewProject(ByVal voConnection As SqlConnection, ByVal vProjectGroup As String, ByVal vNumber As String, ByVal vName As String) As SBFunctionResult(Of dsProject.ProjektiRow)
            Dim loReturn As New SBFunctionResult(Of dsProject.ProjektiRow)
            Dim loPro As dsProject.ProjektiRow = (New dsProject.ProjektiDataTable).NewProjektiRow
            Dim lcOletusNimikkeisto As String

            Dim loDefaultClassification As SBFunctionResult(Of String)
            loDefaultClassification = ciSettings.ReturnStringSettingValue("All_Programs",
                                                  "Oletusnimikkeistö", "",
                                                  voConnection)
            ' Without the default classification nothing else is built, and only the error is
            ' returned.
            If Not loDefaultClassification.HasError Then
                lcOletusNimikkeisto = loDefaultClassification.ReturnValue


                Dim loNextVersion As SBFunctionResult(Of Integer)
                ' The version is asked of the common library per project number, so several
                ' projects can share a number and differ by Versio. This is why listings sort by
                ' number and then version.
                loNextVersion = selranix.common.clsBProject.GetNextProjectVersion(voConnection, vNumber)
                If Not loNextVersion.HasError Then
                    With loPro
                        .Projektitunnus = vNumber
                        .Nimi = vName
                        .Versio = loNextVersion.ReturnValue

                        ' An empty group string is stored as NULL. The permission SQL treats a
                        ' project without a group as open to users who have no Projektisuojaus row
                        ' for it.
                        If vProjectGroup.Length = 0 Then
                            .SetYleProjektiRyhma_IDNull()
                        Else
                            .YleProjektiRyhma_ID = vProjectGroup
                        End If

                        .Perustamispaiva = Now
                        .YleNimikkeisto_ID = lcOletusNimikkeisto
                        .SetYleHanketyyppi_IDNull()
                        .SetYleRakennustyyppi_IDNull()
                        .Osoite = ""
                        .Postinumero = ""
                        .Postitoimipaikka = ""
                        .Muistio = ""
                        ' Stores the common library's CryptPW result for an empty password with
                        ' the "QS" argument, so the column is filled as the library expects.
                        .salasana = selranix.common.clsBProject.CryptPW("", "QS")

                        Dim loDefaultIndex As SBFunctionResult(Of Double)
                        loDefaultIndex = ciSettings.ReturnNumberSettingValue("All_Programs",
                                                                                         "OletusIndeksi",
                                                                                         0,
                                                                                         voConnection)
                        ' A failing setting here assigns loReturn.SBErr and leaves its field
                        ' unset, yet the row is still returned. addProject then stops at HasError
                        ' before saving.
                        If loDefaultIndex.HasError Then
                            loReturn.SBErr = loDefaultIndex.SBErr
                        Else
                            .Indeksi = loDefaultIndex.ReturnValue
                        End If
                        loDefaultIndex = Nothing
                        ' Both index copies take the value just set, so all three index fields
                        ' start equal.
                        .TAVIndeksi = .Indeksi
                        .TAKIndeksi = .Indeksi

                        Dim loDefaultCurrency As SBFunctionResult(Of String)
                        loDefaultCurrency = ciSettings.ReturnStringSettingValue("All_Programs",
                                                           "OletusValuutta", "EUR",
                                                           voConnection)
                        If loDefaultCurrency.HasError Then
                            loReturn.SBErr = loDefaultCurrency.SBErr
                        Else
                            ' One default currency fills all three currency fields. If the setting
                            ' is missing, the "EUR" passed as default to ReturnStringSettingValue
                            ' is used.
                            .OletusValuutta = loDefaultCurrency.ReturnValue
                            .LaskentaValuutta = loDefaultCurrency.ReturnValue
                            .PohjakurssiValuutta = loDefaultCurrency.ReturnValue
                        End If
                        loDefaultCurrency = Nothing

                        Dim loDefaultVAT As SBFunctionResult(Of Double)
                        loDefaultVAT = ciSettings.ReturnNumberSettingValue("All_Programs",
                                                                          "OletusAlv", 23,
                                                                          voConnection)
                        If loDefaultVAT.HasError Then
                            loReturn.SBErr = loDefaultVAT.SBErr
                        Else
                            .AlvPros = loDefaultVAT.ReturnValue
                        End If
                        loDefaultVAT = Nothing

                        Dim loCalculationWithEngineerTake As SBFunctionResult(Of Boolean)
                        loCalculationWithEngineerTake = ciSettings.ReturnBooleanSettingValue("All_Programs", "KaytaLaskentatapanaInsinöörikatetta", False, voConnection)
                        If loCalculationWithEngineerTake.HasError Then
                            loReturn.SBErr = loCalculationWithEngineerTake.SBErr
                        Else
                            ' The Boolean is turned into its SQL text form by BusToSQL_TF and
                            ' parsed into the Int16 column. That helper must therefore return a
                            ' plain integer string.
                            .Insinoorinkate = Int16.Parse(SBFormat.BusToSQL_TF(loCalculationWithEngineerTake.ReturnValue))
                        End If
                        loCalculationWithEngineerTake = Nothing

                        .KayttoliittymaAsetus = pnuKayttoliittymaAsetus.yleKPPlus
                        .PerustaUudetLitterat = pnuBooleanBittiTaulunTyyppi.pniBooleanKyllaTaulu
                        .EiValuuttaKasittelya = pnuBooleanBittiTaulunTyyppi.pniBooleanKyllaTaulu
                        .Urakkasumma = 0
                        .Indeksikausi = ""
                        .NaytaPanoskerroin = pnuBooleanPskBittiTaulunTyyppi.pniBooleanEiCheckOikeusKanta
                        .Omakohde = pnuOmakohdeTyyppi.pniOmakohdeTyyppiEi
                        .AlvProsOmaKohde = 0
                        .Toteutusmuoto = ""
                        .Rahoitusmuoto = ""
                        .Kalleusluokka = ""
                        .TyyppiLuokka = ""
                        .Rakennusaika = ""
                        .Vaihe = ""
                        .YleAlue_ID = ""

                    End With

                    loReturn.ReturnValue = loPro
                Else
                    loReturn.SBErr.SetError(loNextVersion.SBErr)
                End If

                loNextVersion = Nothing

            Else
                loReturn.SBErr.SetError(loDefaultClassification.SBErr)
            End If

            loDefaultClassification = Nothing
            Return loReturn
        End Function

        ''' <summary>
        ''' Decides whether a new project may use vProjectGroup, and writes
        ''' MY_DETAILERR_INVALIDPROJECTGROUP on refusal. With a group: admins may use any existing
        ''' group, and others need a group permission level of Write or Manage. Without a group:
        ''' allowed unless the DemandProjectGroup setting is True. vProjectGroup must not be
        ''' Nothing, since .Length is read.
        ''' </summary>
        Private Shared Function CheckIfUserCanAddProjectToProjectGroup(ByVal viSession As ciSession, ByVal vProjectGroup As String, ByVal voConnection As SqlConnection, ByRef voSBError As SBWebErr) As Boolean
            Dim lcProjektiRyhmaID As String
            CheckIfUserCanAddProjectToProjectGroup = False
            lcProjektiRyhmaID = vProjectGroup
            If lcProjektiRyhmaID.Length > 0 Then
                'Check user permission to project group
                Dim loVar As SBFunctionResult(Of Boolean)
                loVar = clsBProject.IsUserGalteDoristrator(viSession,
                                                           viSession.UserName,
                                                           voConnection)
                If Not loVar.HasError Then
                    If loVar.ReturnValue Then
                        'GalteDoristrator is allowed to add projekt to any project group
                        Using loYleEntities As TCMYleEntities = viSession.ReturnYleEntities()

                            Dim lcID As String
                            ' SingleOrDefault gives Nothing when no group has this ID and throws
                            ' if more than one row matches.
                            lcID = (From g As YleProjektiRyhma In loYleEntities.YleProjektiRyhma
                                    Where g.ID = lcProjektiRyhmaID Select g.ID).SingleOrDefault

                            If Not IsNothing(lcID) Then
                                ' String.Equals is ordinal and case-sensitive. If the database
                                ' matched the ID case-insensitively, a group differing only in
                                ' letter case is still refused.
                                If lcID.Equals(lcProjektiRyhmaID) Then
                                    CheckIfUserCanAddProjectToProjectGroup = True
                                Else
                                    CheckIfUserCanAddProjectToProjectGroup = False
                                    voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTGROUP, "Invalid project group", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                                End If
                            Else
                                CheckIfUserCanAddProjectToProjectGroup = False
                                voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTGROUP, "Invalid project group", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                            End If
                        End Using
                    Else
                        'Get permission level from YleSAKäyttäjatProjektiRyhma
                        Dim lcOikeus As String = clsBProject.PalautaKayttajaJaNTRyhmatWhere(viSession)
                        Dim loPermissionLevelResult As SBFunctionResult(Of Integer)
                        loPermissionLevelResult = selranix.common.clsBProject.PalautaProjektiRyhmanOikeusAste(voConnection, lcProjektiRyhmaID, False, lcOikeus)
                        If Not loPermissionLevelResult.HasError Then
                            ' For example, level 2 (Write) or 3 (Manage) is allowed, while 1
                            ' (Read) or 0 is refused.
                            If loPermissionLevelResult.ReturnValue >= clsBProject.ProjectGroupRights.Write Then

                                CheckIfUserCanAddProjectToProjectGroup = True
                            Else
                                CheckIfUserCanAddProjectToProjectGroup = False
                                voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTGROUP, "Invalid project group", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                            End If
                        Else
                            voSBError.AsetaVirhe(loPermissionLevelResult.SBErr)
                        End If

                        loPermissionLevelResult = Nothing
                    End If
                Else
                    voSBError.AsetaVirhe(loVar.SBErr)
                End If

            Else
                'Check default behaviour
                Dim loDefaultProjectGroupUseResult As SBFunctionResult(Of Boolean)
                loDefaultProjectGroupUseResult = ciSettings.ReturnBooleanSettingValue("All_Programs", "DemandProjectGroup", False, voConnection)
                If Not loDefaultProjectGroupUseResult.HasError Then
                    ' The setting says whether a group is required, so it is inverted.
                    ' DemandProjectGroup True refuses a project without a group, and False allows
                    ' it.
                    CheckIfUserCanAddProjectToProjectGroup = Not loDefaultProjectGroupUseResult.ReturnValue
                    If CheckIfUserCanAddProjectToProjectGroup = False Then
                        voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTGROUP, "Invalid project group", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                    End If
                Else
                    voSBError.AsetaVirhe(loDefaultProjectGroupUseResult.SBErr)
                End If
                loDefaultProjectGroupUseResult = Nothing
            End If

        End Function

#Region "Delete Projects"

        ''' <summary>
        ''' Deletes a whole project inside one transaction through the common library, passing
        ''' pnuOikeudet.yleAdminDelete. Restricted users are refused with the invalid-project error,
        ''' not a permission error. A failed delete rolls back and copies its error into voSBError.
        ''' </summary>
        Public Shared Sub DeleteProject(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByRef voSBError As SBWebErr)
            Using loConnection As SqlConnection = viSession.ReturnConnection()
                Dim loIsUserRestricted As SBFunctionResult(Of Boolean)
                loIsUserRestricted = clsBProject.IsUserRestrictedUser(viSession,
                                                                      viSession.UserName,
                                                                      loConnection)
                If Not loIsUserRestricted.HasError Then
                    If Not loIsUserRestricted.ReturnValue Then
                        'Start transaction
                        Using loTransaction As SqlClient.SqlTransaction = viSession.BeginTransaction(loConnection)
                            'Delete project
                            Dim loSaveResult As SBFunctionResult(Of Boolean) = selranix.common.clsBProject.SuoritaPoistaProjektiTarjousLaskennasta(loConnection, loTransaction, vProjectID, pnuOikeudet.yleAdminDelete)
                            If Not loSaveResult.HasError Then
                                viSession.CommitTransaction(loTransaction)
                            Else
                                viSession.RollbackTransaction(loTransaction)
                                voSBError.AsetaVirhe(loSaveResult.SBErr)
                            End If
                            loSaveResult = Nothing
                        End Using
                    Else
                        voSBError.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    End If
                Else
                    voSBError.AsetaVirhe(loIsUserRestricted.SBErr)
                End If

                loIsUserRestricted = Nothing
                SBDB.CloseConnection(loConnection)
            End Using
        End Sub
#End Region


#Region "Location"

        ''' <summary>
        ''' Removes all locations of a project through the common library in one transaction.
        ''' Success commits, and failure rolls back and passes the library's error to voSBError.
        ''' </summary>
        Public Shared Sub deleteProjectLocations(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByRef voSBError As SBWebErr)
            Using loConnection As SqlConnection = viSession.ReturnConnection
                'Start transaction
                Using loTransaction As SqlClient.SqlTransaction = viSession.BeginTransaction(loConnection)
                    Dim lbok As SBFunctionResult(Of Boolean)
                    lbok = selranix.common.clsBProject.DeleteProjectLocations(loConnection, loTransaction, vProjectID)
                    If Not lbok.HasError Then
                        viSession.CommitTransaction(loTransaction)
                    Else
                        viSession.RollbackTransaction(loTransaction)
                        voSBError.AsetaVirhe(lbok.SBErr)
                    End If
                    lbok = Nothing
                End Using
                SBDB.CloseConnection(loConnection)
            End Using
        End Sub

#End Region

        Public Function GetProjectUnits(ByVal vProjectID As Integer) As SqlDataReader

            Dim lcSP As String
            Dim loParameter As New SqlParameter

            lcSP = ("SPGetProjectUnits")
            loParameter.ParameterName = "@PID"
            loParameter.DbType = DbType.Int32
            loParameter.Size = 3
            loParameter.Direction = ParameterDirection.Input
            loParameter.Value = YLEFormatSQLN(vProjectID)
            GetProjectUnits = SQLExecuteSP(lcSP, loParameter)
            loParameter = Nothing
        End Function

        ''' <summary>
        ''' Lists the project's ErittelyKoodi rows as Code and Name, with Description on request, in
        ''' a DataSet table named "Group". A non-blank vLisaWhere is added with AND as raw SQL. On
        ''' failure SBErr is set and Nothing is returned.
        ''' </summary>
        Public Function GetGroupList(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal vGetDescription As Boolean,
                                       ByVal vLisaWhere As String) As DataSet
            Dim loSb As New StringBuilder
            Dim loDs As New DataSet
            loSb.Append("SELECT Tunnus As Code, Selite as Name ")
            If vGetDescription Then
                loSb.Append(", Muistio as Description ")
            End If
            loSb.Append("FROM ErittelyKoodi WHERE Projekti_ID = ")
            loSb.Append(YLEFormatSQLN(vProjectID))
            If Len(Trim(vLisaWhere)) > 0 Then
                loSb.Append(" AND ")
                loSb.Append(vLisaWhere)
            End If
            If Not proDBPort.FillDataset(loDs, loSb.ToString, "Group") Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDs = Nothing
            End If
            loSb = Nothing

            Return loDs
        End Function

        ''' <summary>
        ''' Lists the project's spaces, ordered by code and then ID. The LEFT JOIN keeps spaces
        ''' without a Huoneisto, whose Apartment is NULL. With vGetLocations a copy of the
        ''' "SpaceLocations" table is added, linked by Tila_ID. If that second query fails, the
        ''' whole result is dropped and Nothing is returned, with SBErr set by GetSpaceLocationList.
        ''' </summary>
        Public Function GetSpaceList(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal vGetName As Boolean, ByVal vGetLocations As Boolean) As DataSet
            Dim loSB As New StringBuilder 'yleStringBuilder

            Dim loDs, loDsSpaceLocations As New DataSet
            loSB.Append("SELECT T.Tila_ID, T.Tunnus As Code, H.Huoneisto As Apartment ")
            If vGetName Then
                loSB.Append(", T.Selite As Name ")
            End If
            loSB.Append("FROM Tila T LEFT JOIN Huoneisto H ON T.Huoneisto_ID = H.Huoneisto_ID ")
            loSB.Append("WHERE T.Projekti_ID = ")
            loSB.Append(YLEFormatSQLN(vProjectID))
            loSB.Append(" ORDER BY T.Tunnus, T.Tila_ID")
            If proDBPort.FillDataset(loDs, loSB.ToString, "SpaceIdentification") Then
                If vGetLocations Then
                    loDsSpaceLocations = GetSpaceLocationList(viSession, vProjectID)
                    If Not IsNothing(loDsSpaceLocations) Then
                        ' Copy is needed because a DataTable can belong to only one DataSet, and
                        ' the original belongs to loDsSpaceLocations.
                        loDs.Tables.Add(loDsSpaceLocations.Tables("SpaceLocations").Copy)
                    Else
                        loDsSpaceLocations = Nothing
                        loDs.Dispose()
                        loDs = Nothing
                    End If
                End If
            Else
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDs = Nothing
            End If
            loSB = Nothing
            Return loDs
        End Function

        ''' <summary>
        ''' Returns every TilaSijainti code of the project's spaces as Tila_ID and LocationCode. A
        ''' space with several locations gives several rows, and a space with none gives no row.
        ''' </summary>
        Private Function GetSpaceLocationList(ByVal viSession As ciSession, ByVal vProjectID As Integer) As DataSet

            Dim loSB As New StringBuilder 'yleStringBuilder
            Dim loDs As New DataSet
            loSB.Append("SELECT TS.Tila_ID, TS.Sijainti As LocationCode ")
            loSB.Append("FROM Tila T INNER JOIN TilaSijainti TS ON T.Tila_ID = TS.Tila_ID ")
            loSB.Append("WHERE T.Projekti_ID = ")
            loSB.Append(YLEFormatSQLN(vProjectID))
            If Not proDBPort.FillDataset(loDs, loSB.ToString, "SpaceLocations") Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDs = Nothing
            End If
            loSB = Nothing

            Return loDs

        End Function
        ''' <summary>
        ''' Lists the project's Kustannuslaji rows ordered by code, with time handling and employer
        ''' expense percentage. It returns Nothing on failure.
        ''' </summary>
        Public Function GetCostGroupList(ByVal viSession As ciSession, ByVal vProjectID As Integer) As DataSet

            Dim lcSQL As String 'yleStringBuilder
            Dim loDs As New DataSet

            lcSQL = "SELECT Tunnus as Code, Selite as Name, TyoKasittely as Time, SosiaaliKuluPros As EmployerExpensePercent "
            lcSQL = lcSQL & "FROM Kustannuslaji "
            Dim lcWhere = "Projekti_ID = " & YLEFormatSQLN(vProjectID)
            lcSQL = YLEYhdistaMJ(lcSQL, lcWhere, " WHERE ")
            lcSQL = lcSQL & " ORDER BY Tunnus"
            If Not proDBPort.FillDataset(loDs, lcSQL, "CostGroup") Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDs = Nothing
            End If

            Return loDs
        End Function

        ''' <summary>
        ''' Lists the project's Alakohde rows ordered by code. vAdditionalWhere is joined with AND
        ''' as raw SQL, and the result is Nothing on failure.
        ''' </summary>
        Public Function GetProjectCalculationList(ByVal viSession As ciSession, ByVal vProjectID As Integer,
                                                  ByVal vGetDescription As Boolean, ByVal vAdditionalWhere As String) As DataSet

            Dim lcSQL As String 'yleStringBuilder
            Dim loDs As New DataSet

            lcSQL = "SELECT ID, NIMI as Name, Tunnus as Code "
            If vGetDescription Then
                lcSQL = lcSQL & ", Muistio as Description "
            End If
            lcSQL = lcSQL & "FROM Alakohde "
            Dim lcWhere As String = "Projekti_ID = " & YLEFormatSQLN(vProjectID)
            lcWhere = YLEYhdistaMJ(lcWhere, vAdditionalWhere, " AND ")
            lcSQL = YLEYhdistaMJ(lcSQL, lcWhere, " WHERE ")
            lcSQL = lcSQL & " ORDER BY Tunnus"
            If Not proDBPort.FillDataset(loDs, lcSQL, "ProjectCalculation") Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDs = Nothing
            End If

            Return loDs
        End Function

#Region "Source"
        ''' <summary>
        ''' Collects the distinct non-empty SourceApplication values used in one Alakohde from three
        ''' places: MRSijainti through Maararivi, RaSijainti through Rakenne, and RaeDigitointi
        ''' through RaErittely and Rakenne. UNION also removes duplicates between the three parts.
        ''' Because each WHERE tests a column of the joined table, unmatched LEFT JOIN rows are
        ''' dropped.
        ''' </summary>
        Public Function GetSourceList(ByVal viSession As ciSession, ByVal vCalculationID As Integer) As DataSet
            Dim loDs As New DataSet
            Dim loSb As New StringBuilder
            loSb.Append("(SELECT DISTINCT mrs.SourceApplication FROM MRSijainti mrs ")
            loSb.Append("LEFT JOIN Maararivi m ON mrs.Maararivi_ID = m.ID ")
            loSb.Append("WHERE m.Alakohde_ID = ")
            loSb.Append(YLEFormatSQLN(vCalculationID))
            loSb.Append(" AND mrs.SourceApplication <> '')")
            loSb.Append(" UNION ")
            loSb.Append("(SELECT DISTINCT ras.SourceApplication FROM RaSijainti ras ")
            loSb.Append("LEFT JOIN Rakenne r ON ras.Rakenne_ID = r.Rakenne_ID ")
            loSb.Append("WHERE r.Alakohde_ID = ")
            loSb.Append(YLEFormatSQLN(vCalculationID))
            loSb.Append(" AND ras.SourceApplication <> '') ")
            loSb.Append(" UNION ")
            loSb.Append("(SELECT DISTINCT rad.SourceApplication FROM (RaeDigitointi rad ")
            loSb.Append("LEFT JOIN RaErittely rae ON rad.RaErittely_ID = rae.RaErittely_ID) ")
            loSb.Append("LEFT JOIN Rakenne r ON rae.Rakenne_ID = r.Rakenne_ID ")
            loSb.Append("WHERE r.Alakohde_ID = ")
            loSb.Append(YLEFormatSQLN(vCalculationID))
            loSb.Append(" AND rad.SourceApplication <> '')")
            If Not proDBPort.FillDataset(loDs, loSb.ToString, "SourceList") Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDs = Nothing
            End If
            loSb = Nothing

            Return loDs
        End Function

#End Region

#Region "Location check"

        ''' <summary>
        ''' Accepts a location code for a calculation only if some MRSijainti of its Maararivi rows
        ''' or some RASijainti of its Rakenne rows uses it. A blank or null code is accepted at once
        ''' without a query. An unknown code sets MY_DETAILERR_INVALIDLOCATION and returns False.
        ''' </summary>
        Public Function CheckAssemblyLocation(ByVal viSession As ciSession, ByVal vProjectCalculationID As Integer, ByVal vLocationID As String) As Boolean

            Dim lcSQL As String
            Dim loDs As New DataSet

            If YLEOnkoArvoTyhjaTaiNull(vLocationID) Then
                CheckAssemblyLocation = True
                Exit Function
            End If

            'The locaton has to be in one of the kind of rows, Actual rows or Ra rows
            lcSQL = "(SELECT DISTINCT Sijainti_Tunnus FROM MRSijainti WHERE Sijainti_Tunnus = " & YLEFormatSQLS(vLocationID, True)
            lcSQL = lcSQL & " AND Maararivi_ID IN (SELECT ID FROM Maararivi WHERE Alakohde_ID = " & YLEFormatSQLN(vProjectCalculationID) & "))"
            lcSQL = lcSQL & " UNION "
            lcSQL = lcSQL & "(SELECT DISTINCT Sijainti_Tunnus FROM RASijainti WHERE Sijainti_Tunnus = " & YLEFormatSQLS(vLocationID, True)
            lcSQL = lcSQL & " AND Rakenne_ID IN (SELECT Rakenne_ID FROM Rakenne WHERE Alakohde_ID = " & YLEFormatSQLN(vProjectCalculationID) & "))"

            If proDBPort.FillDataset(loDs, lcSQL, "Location") Then
                If loDs.Tables("Location").Rows.Count > 0 Then
                    CheckAssemblyLocation = True
                Else
                    CheckAssemblyLocation = False
                    SBErr.AsetaVirhe(MY_DETAILERR_INVALIDLOCATION, "Invalid location", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values")
                End If
                loDs.Dispose()
            Else
                CheckAssemblyLocation = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If

            loDs = Nothing
        End Function

        ''' <summary>
        ''' Same acceptance rule as CheckAssemblyLocation, but against the project's own Sijainti
        ''' list. For example, "A1" passes only if project vProjectID has a Sijainti row with Tunnus
        ''' "A1".
        ''' </summary>
        Public Function CheckProjectLocation(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal vLocationID As String) As Boolean

            Dim lcSQL As String = ""
            Dim loDs As New DataSet

            If YLEOnkoArvoTyhjaTaiNull(vLocationID) Then
                CheckProjectLocation = True
                Exit Function
            End If

            lcSQL = "SELECT Tunnus "
            lcSQL = lcSQL & "FROM Sijainti "
            lcSQL = lcSQL & "WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID)
            lcSQL = lcSQL & " AND Tunnus = " & YLEFormatSQLS(vLocationID, True)
            If proDBPort.FillDataset(loDs, lcSQL, "Location") Then
                If loDs.Tables("Location").Rows.Count > 0 Then
                    CheckProjectLocation = True
                Else
                    CheckProjectLocation = False
                    SBErr.AsetaVirhe(MY_DETAILERR_INVALIDLOCATION, "Invalid location", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values")
                End If
                loDs.Dispose()
            Else
                CheckProjectLocation = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If

            loDs = Nothing
        End Function
#End Region

#Region "Location save"

        ''' <summary>
        ''' Inserts one Sijainti row for the project. It shortens the code to 50 characters on
        ''' database version 400000 or later, or to 10 on older ones, and the description to 50.
        ''' Both are ByRef, so the caller sees the stored, shortened values. Failures are written to
        ''' SBErr and to the given log writer.
        ''' </summary>
        Public Function InsertProjectLocation(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByRef vLocationID As String, ByRef vLocationDescription As String, ByVal voLogiWriter As clsBWriteLog) As Boolean
            Dim loSB As New StringBuilder 'yleStringBuilder
            Dim lnReturnID As Integer

            Try
                Dim lnMaxLocationLength As Integer
                If viSession.puoDBSettings.DatabaseVersion >= 400000 Then
                    lnMaxLocationLength = 50
                Else
                    lnMaxLocationLength = 10
                End If
                ' The length test uses the trimmed text but Left cuts the original. For example,
                ' with limit 10, "ABCDEFGHIJK" becomes "ABCDEFGHIJ", while "  ABCDEFGHIJ" trims to
                ' 10 and is kept as given.
                If Len(Trim(vLocationID)) > lnMaxLocationLength Then vLocationID = Left(vLocationID, lnMaxLocationLength)
                If Len(Trim(vLocationDescription)) > 50 Then vLocationDescription = Left(vLocationDescription, 50)

                loSB.Append("INSERT INTO Sijainti SELECT ")
                ' <INSERTID> is a placeholder that SQLExecuteInsertID fills with the new ID for
                ' table Sijainti, column ID. A result above -1 counts as success.
                loSB.Append("<INSERTID> As ID, ")
                loSB.Append(YLEFormatSQLN(vProjectID))
                loSB.Append(" As Projekti_ID, ")
                loSB.Append(YLEFormatSQLS(vLocationID, True))
                loSB.Append(" As Tunnus, ")
                loSB.Append(YLEFormatSQLS(vLocationDescription, True))
                loSB.Append(" As Selite ")
                If proDBPort.SQLExecuteInsertID(loSB.ToString, "Sijainti", "ID", lnReturnID) > -1 Then
                    InsertProjectLocation = True
                Else
                    InsertProjectLocation = False
                    SBErr.AsetaVirheO(proDBPort.SBErr)
                    voLogiWriter.WriteLog("InsertProjectLocation", "Error in saving location", proDBPort.SBErr.VirheNro.ToString, proDBPort.SBErr.Virheteksti.ToString)
                End If

            Catch ex As Exception
                ' Err.Number and Err.Description here come from the caught exception, through the
                ' VB Err object.
                InsertProjectLocation = False
                SBErr.AsetaVirhe(Err.Number, Err.Description, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
                voLogiWriter.WriteLog("InsertProjectLocation", "General error :", Err.Number.ToString, Err.Description)
            End Try

            loSB = Nothing
        End Function

#End Region
        ''' <summary>
        ''' Returns the project's locations as Code, Scale, Unit, OrderNo, IsProjectCode and
        ''' optional Description. vOrderBy is raw SQL added after ORDER BY when given. Databases
        ''' older than 400400 get constant Scale, Unit and OrderNo so the columns stay the same. A
        ''' project without locations gets one made-up row holding its default quantity code.
        ''' Otherwise OrderNo is renumbered from 1 in the current OrderNo order.
        ''' </summary>
        Public Function GetLocationList(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal vGetDescription As Boolean, ByVal vOrderBy As String) As DataTable

            Dim loSB As New StringBuilder 'yleStringBuilder
            Dim loDt As New DataTable
            Dim lcSQL As String

            loSB.Append("SELECT Tunnus As Code, ")
            If viSession.puoDBSettings.DatabaseVersion >= 400400 Then
                loSB.Append(" Scale, Unit, JarjestysNro as OrderNo")
            Else
                loSB.Append(" Null as Scale, '' AS Unit, 0 as OrderNo")
            End If
            ' IsProjectCode is the constant -1 for rows read from Sijainti. The made-up row added
            ' below leaves it DBNull.
            loSB.Append(", -1 as IsProjectCode")
            If vGetDescription Then
                loSB.Append(", Selite As Description")
            End If
            loSB.Append(" FROM Sijainti WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID))
            SBYle.YLEAppendToSB(loSB, vOrderBy, " ORDER BY ")
            lcSQL = loSB.ToString

            Using loConnection As New SqlConnection
                Dim loOpenResult As SBFunctionResult(Of Boolean)
                loOpenResult = SBDB.OpenConnection(loConnection, proDBPort.ConnectionString)
                If loOpenResult.HasError Then
                    SBErr.AsetaVirhe(loOpenResult.SBErr)
                End If

                ' SBErr belongs to the instance, so an error left from an earlier call on the same
                ' instance also skips this query.
                If Not SBErr.HasError Then
                    Dim loReturn As SBFunctionResult(Of Integer)
                    loReturn = SBDB.FillDataTable(loDt, lcSQL, loConnection)
                    If Not loReturn.HasError Then
                        If loDt.Rows.Count = 0 Then
                            Dim loDr As DataRow
                            loDr = loDt.NewRow
                            ' The made-up row's code comes from the project's own customer field
                            ' or the settings, ending with "*". That lookup runs through
                            ' proDBPort, not loConnection.
                            loDr.Item("Code") = GetDefaultQuantityCodeForProject(viSession, vProjectID)
                            If loDt.Columns.Contains("Description") Then
                                loDr.Item("Description") = ""
                            End If
                            loDr.Item("OrderNo") = 0
                            loDt.Rows.Add(loDr)
                        Else
                            ' Renumbering gives gap-free positions. For example, stored OrderNo
                            ' values 5, 5, 9 become 1, 2, 3.
                            loDt.DefaultView.Sort = "OrderNo"
                            Dim lnOrderNo As Integer = 0
                            For Each ldrv As DataRowView In loDt.DefaultView
                                lnOrderNo += 1
                                ldrv.Row.Item("OrderNo") = lnOrderNo
                            Next
                        End If

                    Else
                        SBErr.AsetaVirhe(loReturn.SBErr)
                    End If

                End If
            End Using

            Return loDt
        End Function

#Region "Location snapshot"

        ''' <summary>
        ''' Replaces the project's LocationSnapshot rows with its current Sijainti codes on the
        ''' caller's connection. It reads the codes, deletes the old snapshot, and inserts one row
        ''' per code. No transaction is opened here, so the caller decides whether a partial result
        ''' can be undone. A failed delete stops before any insert, but a failed insert does not
        ''' stop the remaining ones.
        ''' </summary>
        Public Shared Sub UpdateLocationSnapshot(ByVal viSession As ciSession, ByVal vProjectID As Integer, ByVal voConnection As SqlConnection, ByRef voSBError As SBWebErr)
            Dim loSB As New StringBuilder 'yleStringBuilder

            loSB.Append("SELECT Tunnus As Code ")
            loSB.Append("FROM Sijainti WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID))
            loSB.Append(" ORDER BY Tunnus")
            Dim loDt As New DataTable
            Dim loReturn As SBFunctionResult(Of Integer)
            loReturn = SBDB.FillDataTable(loDt, loSB.ToString, voConnection)
            If Not loReturn.HasError Then
                DeleteProjectLocationSnapshot(vProjectID, voConnection, voSBError)
                If Not voSBError.HasError() Then
                    Dim lcLocationCode As String
                    For Each ldrv As DataRowView In loDt.DefaultView
                        ' Code comes from Sijainti.Tunnus and is assigned to a String. A NULL
                        ' Tunnus would fail the conversion, so codes are expected to be set.
                        lcLocationCode = ldrv.Row.Item("Code")
                        InsertProjectLocationSnapshot(vProjectID, lcLocationCode, voConnection, voSBError)
                    Next
                End If
            Else
                voSBError.AsetaVirhe(loReturn.SBErr)
            End If
        End Sub
        ''' <summary>
        ''' Inserts one snapshot row with an ID filled in by SQLExecuteInsertID through the
        ''' &lt;INSERTID&gt; placeholder. Only an exception is recorded in voSBError, because the
        ''' helper's return value is not checked.
        ''' </summary>
        Private Shared Sub InsertProjectLocationSnapshot(ByVal vProjectID As Integer, ByVal vLocationCode As String, ByVal voConnection As SqlConnection, ByRef voSBError As SBWebErr)
            Dim loSB As New StringBuilder 'yleStringBuilder

            Try
                Dim lnReturnID As Integer

                loSB.Append("INSERT INTO LocationSnapshot SELECT ")
                loSB.Append("<INSERTID> As LocationSnapshot_ID, ")
                loSB.Append(YLEFormatSQLS(vLocationCode, True))
                loSB.Append(" As Tunnus, ")
                loSB.Append(YLEFormatSQLN(vProjectID))
                loSB.Append(" As Projekti_ID")
                SBDB.SQLExecuteInsertID(loSB.ToString, "LocationSnapshot", "LocationSnapshot_ID", lnReturnID, voConnection)

            Catch ex As Exception
                voSBError.AsetaVirhe(Err.Number, Err.Description, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
            End Try
            loSB = Nothing
        End Sub

        ''' <summary>
        ''' Clears the project's snapshot rows. An exception is recorded in voSBError, which
        ''' UpdateLocationSnapshot checks before inserting.
        ''' </summary>
        Private Shared Sub DeleteProjectLocationSnapshot(ByVal vProjectID As Integer, ByVal voConnection As SqlConnection, ByRef voSBError As SBWebErr)
            Dim lcSQL As String = "DELETE * FROM LocationSnapshot WHERE Projekti_ID = " & YLEFormatSQLN(vProjectID)

            Try
                SBDB.SQLExecuteExc(lcSQL.ToString, voConnection)
            Catch ex As Exception
                voSBError.AsetaVirhe(ex)
                Exit Sub
            End Try

        End Sub

#End Region

        ''' <summary>
        ''' Lists the project's NimikkeistoRyhma rows as Code and Name ordered by code. It returns
        ''' Nothing on failure.
        ''' </summary>
        Public Function GetClassificationReferenceList(ByVal viSession As ciSession, ByVal vProjectID As Integer) As DataSet

            Dim lcSQL As String 'yleStringBuilder
            Dim loDs As New DataSet
            lcSQL = "SELECT Tunnus as Code, Selite as Name "
            lcSQL = lcSQL & "FROM NimikkeistoRyhma "
            Dim lcWhere = "Projekti_ID = " & YLEFormatSQLN(vProjectID)
            lcSQL = YLEYhdistaMJ(lcSQL, lcWhere, " WHERE ")
            lcSQL = lcSQL & " ORDER BY Tunnus"
            If Not proDBPort.FillDataset(loDs, lcSQL, "ClassificationReference") Then
                SBErr.AsetaVirheO(proDBPort.SBErr)
                loDs = Nothing
            End If

            Return loDs
        End Function

        ''' <summary>
        ''' Runs a stored procedure on the port's open connection with one parameter and returns the
        ''' reader, which the caller must close. The name is passed through DBDAOSQLToADO for SQL
        ''' Server first. A SqlException returns Nothing but records an error only when its
        ''' ErrorCode is non-zero. Other exception types are not caught.
        ''' </summary>
        Private Function SQLExecuteSP(ByVal vSQL As String, ByVal voParameter As SqlParameter) As SqlDataReader
            'Execute select SQL, returns datareader, does not require
            'knowledge which index to read.

            Dim loCommand As SqlCommand
            Dim loReader As SqlDataReader = Nothing

            vSQL = proDBPort.DBDAOSQLToADO(vSQL, SBWebDbSettings.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)

            loCommand = New SqlCommand
            loCommand.Connection = proDBPort.Connection
            loCommand.CommandType = CommandType.StoredProcedure
            loCommand.CommandText = vSQL
            loCommand.Parameters.Add(voParameter)

            Try
                loReader = loCommand.ExecuteReader(CommandBehavior.Default)
            Catch ex As SqlException
                If ex.ErrorCode <> 0 Then
                    SBErr.AsetaVirhe(ex.ErrorCode, ex.Message, _
                    New XmlQualifiedName _
                    ("Client.Unexpected"), _
                    "An unexpected exception occured on the server")
                    loReader = Nothing
                End If
            End Try

            Return loReader
        End Function

        ''' <summary>
        ''' Reports whether an Alakohde with this ID exists. A missing ID returns False without
        ''' setting SBErr, unlike IsValidProject, so callers must produce their own error.
        ''' </summary>
        Public Function CheckProjectCalculationID(ByVal viSession As ciSession, ByVal vProjectCalculationID As Integer) As Boolean
            Dim loDs As New DataSet
            Dim loSB As New StringBuilder  'yleStringBuilder
            loSB.Append("SELECT ID FROM Alakohde WHERE ID = ")
            loSB.Append(YLEFormatSQLN(vProjectCalculationID))
            If proDBPort.FillDataset(loDs, loSB.ToString, "ProjectCalculation") Then
                If loDs.Tables("ProjectCalculation").Rows.Count > 0 Then
                    CheckProjectCalculationID = True
                Else
                    CheckProjectCalculationID = False
                End If
            Else
                CheckProjectCalculationID = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If
            If YLEIsObjValid(loDs) Then loDs.Dispose()
            loDs = Nothing
            loSB = Nothing
        End Function

        ''' <summary>
        ''' Accepts a project only if it exists and has TarjousLaskenta = -1. Either condition
        ''' failing returns False without an error. A query failure returns False and copies the
        ''' port's error.
        ''' </summary>
        Public Function CheckProjectID(ByVal viSession As ciSession, ByVal vProjectID As Integer) As Boolean
            Dim loDs As New DataSet
            Dim loSB As New StringBuilder  'yleStringBuilder
            loSB.Append("SELECT ID FROM Projekti WHERE (Projekti.TarjousLaskenta = -1) AND ID = ")
            loSB.Append(YLEFormatSQLN(vProjectID))
            If proDBPort.FillDataset(loDs, loSB.ToString, "Project") Then
                If loDs.Tables("Project").Rows.Count > 0 Then
                    CheckProjectID = True
                Else
                    CheckProjectID = False
                End If
            Else
                CheckProjectID = False
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If
            If YLEIsObjValid(loDs) Then loDs.Dispose()
            loDs = Nothing
            loSB = Nothing
        End Function


        ''' <summary>
        ''' Returns the Projekti_ID of an Alakohde, or 0 when none matches. After a query failure
        ''' the function value also stays 0, its Integer default, so only SBErr tells the two cases
        ''' apart.
        ''' </summary>
        Public Function GetProjectID(ByVal viSession As ciSession, ByVal vProjectCalculationID As Integer) As Integer

            Dim lcSQL As String
            Dim loDs As New DataSet
            lcSQL = "SELECT Projekti_ID "
            lcSQL = lcSQL & "FROM Alakohde "
            Dim lcWhere = "ID = " & YLEFormatSQLN(vProjectCalculationID)
            lcSQL = YLEYhdistaMJ(lcSQL, lcWhere, " WHERE ")
            If proDBPort.FillDataset(loDs, lcSQL, "ProjectCalculation") Then
                If loDs.Tables("ProjectCalculation").Rows.Count > 0 Then
                    GetProjectID = SBFormat.RecoToBus_Int(loDs.Tables("ProjectCalculation").Rows(0).Item("Projekti_ID"))
                Else
                    GetProjectID = 0
                End If
            Else
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If
            If YLEIsObjValid(loDs) Then loDs.Dispose()
            loDs = Nothing
            Return GetProjectID
        End Function

        ''' <summary>
        ''' Resolves a project's default location code in two steps. The project's
        ''' enuAKOletusSijaintiTunnus customer field is used if not blank, otherwise the settings
        ''' value, ending with "*". Example: a project field of "   " falls through to settings.
        ''' </summary>
        Public Shared Function GetProjectDefaultLocationCode(ByVal vProjectID As Integer, ByVal voConnection As SqlConnection) As String
            Dim lcQuantityCode As String = clsBCustomerSettings.GetCustomerFieldStringValue(vProjectID, "enuAKOletusSijaintiTunnus", voConnection)
            If Len(Trim(lcQuantityCode)) = 0 Then
                lcQuantityCode = GetDefaultQuantityCodeFromSettings(voConnection)
            End If

            Return lcQuantityCode
        End Function

        ''' <summary>
        ''' Instance form of the default-location lookup through proDBPort. The project's customer
        ''' field ArvoS is used if not blank. Otherwise the key OletusRASijaintiTunnus is read from
        ''' YleSettings in three sections, and "*" is used when that is blank too. If the first
        ''' query fails, the result is an empty string, not "*".
        ''' </summary>
        Public Function GetDefaultQuantityCodeForProject(ByVal viSession As ciSession, ByVal viProjectID As Integer) As String
            Dim lcSQL, lcTmp As String
            Dim loDS As New DataSet

            lcTmp = ""
            lcSQL = "SELECT * FROM AsiakasKentta WHERE "
            lcSQL = lcSQL & "Projekti_ID = " & YLEFormatSQLN(viProjectID)
            lcSQL = lcSQL & " AND Tunnus = " & YLEFormatSQLS("enuAKOletusSijaintiTunnus", True)
            If proDBPort.FillDataset(loDS, lcSQL, "SijaintiTunnus") Then
                If loDS.Tables("SijaintiTunnus").Rows.Count > 0 Then
                    lcTmp = YLEFormatS(loDS.Tables("SijaintiTunnus").Rows(0).Item("ArvoS"))
                End If
                If Len(Trim(lcTmp)) = 0 Then
                    'We need to collect default quantity code from database from table YleSettings, DRAROVOSection="DRAROVO Construction Configurator" AND DRAROVOKey="RASijainti Tunnus"
                    '•	Luetaan asetus (YleSettings / DRAROVOSection = "DRAROVO Construction Configurator" / DRAROVOKey = "OletusRASijaintiTunnus")
                    '•	Jos arvo löytyy, käytetään sitä.
                    '•	Jos arvoa ei löydy, käytetään oletuksena "*"
                    loDS = Nothing
                    loDS = New DataSet
                    lcSQL = "SELECT * FROM YleSettings WHERE "
                    lcSQL = lcSQL & " TCMSection IN (" & YLEFormatSQLS("DRAROVO Construction Configurator", True)
                    lcSQL = lcSQL & ", " & YLEFormatSQLS("DRAROVO Tender estimate", True)
                    lcSQL = lcSQL & ", " & YLEFormatSQLS("DRAROVO Design estimate", True) & ") "
                    lcSQL = lcSQL & " AND TCMKey = " & YLEFormatSQLS("OletusRASijaintiTunnus", True)
                    If proDBPort.FillDataset(loDS, lcSQL, "SijaintiTunnus") Then
                        ' Several sections may hold the key, and the query has no ORDER BY. The
                        ' first returned row wins, so which section's value is used is not fixed.
                        If loDS.Tables("SijaintiTunnus").Rows.Count > 0 Then
                            lcTmp = YLEFormatS(loDS.Tables("SijaintiTunnus").Rows(0).Item("StringValue"))
                        End If
                        If Len(Trim(lcTmp)) = 0 Then lcTmp = "*"
                    Else
                        SBErr.AsetaVirheO(proDBPort.SBErr)
                    End If
                End If
            Else
                SBErr.AsetaVirheO(proDBPort.SBErr)
            End If
            If YLEIsObjValid(loDS) Then loDS.Dispose()
            loDS = Nothing

            GetDefaultQuantityCodeForProject = lcTmp
        End Function

        ''' <summary>
        ''' Shared form of the settings fallback used by GetProjectList and
        ''' GetProjectDefaultLocationCode. It reads the first StringValue for key
        ''' OletusRASijaintiTunnus in the three sections and uses "*" when none is found or the
        ''' value is blank. A query failure throws, because the Exc helper is used.
        ''' </summary>
        Public Shared Function GetDefaultQuantityCodeFromSettings(ByVal voConnection As SqlConnection) As String
            Dim lcTmp As String
            'We need to collect default RASijainti from database from table YleSettings, DRAROVOSection="DRAROVO Construction Configurator" AND DRAROVOKey="RASijainti Tunnus"
            '•	Luetaan asetus (YleSettings / DRAROVOSection = "DRAROVO Construction Configurator" / DRAROVOKey = "OletusRASijaintiTunnus")
            '•	Jos arvo löytyy, käytetään sitä.
            '•	Jos arvoa ei löydy, käytetään oletuksena "*"


            Dim loSql As New StringBuilder
            loSql.Append("SELECT StringValue FROM YleSettings WHERE ")
            loSql.Append(" TCMSection IN (" & YLEFormatSQLS("DRAROVO Construction Configurator", True))
            loSql.Append(", " & YLEFormatSQLS("DRAROVO Tender estimate", True) & ", " & YLEFormatSQLS("DRAROVO Design estimate", True) & ") ")
            loSql.Append(" AND TCMKey = " & YLEFormatSQLS("OletusRASijaintiTunnus", True))
            lcTmp = SBFormat.RecoToBus_S(SBDB.ReadOneValueFromDBWithQueryExc(loSql.ToString, voConnection))
            If Len(Trim(lcTmp)) = 0 Then lcTmp = "*"

            Return lcTmp

        End Function

        ' Returns the location description or empty string
        Public Shared Function GetProjectLocationDescription(ByVal vProjectId As Integer, ByVal vLocationCode As String, ByVal voConnection As SqlConnection) As String

            ' The lookup matches both project and code, and reads the first Selite value. A query
            ' failure throws through the Exc helper.
            Dim loSql As New StringBuilder
            loSql.Append("SELECT Selite FROM Sijainti ")
            loSql.Append(" WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(vProjectId))
            loSql.Append(" AND Tunnus = " & SBFormat.BusToSQL_S_DB(vLocationCode))


            Return SBFormat.RecoToBus_S(SBDB.ReadOneValueFromDBWithQueryExc(loSql.ToString, voConnection))

        End Function


        ''' <summary>
        ''' Every instance gets a fresh SBErr and keeps the given port. The port must be usable
        ''' before any instance method is called, since they all query through it.
        ''' </summary>
        Public Sub New(ByVal voDBPort As SBWebDBPort)

            SBErr = New SBWebErr
            Me.proDBPort = voDBPort

        End Sub
    End Class

End Namespace
