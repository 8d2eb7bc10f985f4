Imports EVLALIA.TCMXMLResponse

Namespace QuariRex
''' <summary>
''' Turns the rows the business classes read (clsBProject, clsBAssembly, clsBItemTemplate) into the
''' SOAP response types. The column names are the aliases of their queries; each element filter bit
''' decides whether the matching part of the response is filled.
''' </summary>
Public Class clsBXML

    ''' <summary>
    ''' Error holder for this instance. In the code shown, only
    ''' FillAssemblyQuantityTemplateListResponse writes to it, when it catches an exception. A
    ''' caller that gets Nothing from that method reads the cause here.
    ''' </summary>
    Public SBErr As New SBWebErr

#Region " Row helpers "

    ''' <summary>The value of a column, or Nothing when the column is missing or NULL.</summary>
    Private Shared Function Col(ByVal voRow As DataRow, ByVal vName As String) As Object
        ' Checking Contains first lets a single helper serve queries whose alias lists differ. A
        ' missing column reads the same as a NULL, so callers never hit an exception for an absent
        ' column.
        If voRow.Table.Columns.Contains(vName) Then
            If Not IsDBNull(voRow(vName)) Then Return voRow(vName)
        End If
        ' Nothing is the one signal for both "no such column" and "DBNull". Every typed helper
        ' below turns it into its own default.
        Return Nothing
    End Function

    ''' <summary>
    ''' Text form of a column. Date values become the sortable "s" pattern (yyyy-MM-ddTHH:mm:ss), so
    ''' they serialise the same whatever the culture. Anything else goes through CStr.
    ''' </summary>
    Private Shared Function ColS(ByVal voRow As DataRow, ByVal vName As String) As String
        Dim lo As Object = Col(voRow, vName)
        If IsNothing(lo) Then Return Nothing
        If TypeOf lo Is Date Then Return CDate(lo).ToString("s")
        Return CStr(lo)
    End Function

    ''' <summary>
    ''' A missing or NULL column gives 0. The CLng(ColD(...)) calls for IDs and counts therefore
    ''' also give 0 in that case.
    ''' </summary>
    Private Shared Function ColD(ByVal voRow As DataRow, ByVal vName As String) As Double
        Dim lo As Object = Col(voRow, vName)
        If IsNothing(lo) Then Return 0
        Return CDbl(lo)
    End Function

    ''' <summary>
    ''' Missing or NULL is False.
    ''' </summary>
    Private Shared Function ColB(ByVal voRow As DataRow, ByVal vName As String) As Boolean
        Dim lo As Object = Col(voRow, vName)
        If IsNothing(lo) Then Return False
        ' A real Boolean column is used as it is. Other types, such as bit flags stored as
        ' integers, go through CDbl, so 1 gives True and 0 gives False. A value that cannot
        ' convert to a number throws an InvalidCastException.
        If TypeOf lo Is Boolean Then Return CBool(lo)
        Return CDbl(lo) <> 0
    End Function

    ''' <summary>
    ''' Date.MinValue is the "no date" value for the Summary, Schedule and Identification dates. It
    ''' is not Nothing, because Date is a value type.
    ''' </summary>
    Private Shared Function ColDate(ByVal voRow As DataRow, ByVal vName As String) As Date
        Dim lo As Object = Col(voRow, vName)
        If IsNothing(lo) Then Return Date.MinValue
        Return CDate(lo)
    End Function

    ''' <summary>
    ''' True when any bit of vBit is set in vFilter. For example, filter 5 with bit 4 gives 5 And 4
    ''' = 4, which is True, and with bit 2 gives 0, which is False.
    ''' </summary>
    Private Shared Function Has(ByVal vFilter As Integer, ByVal vBit As Integer) As Boolean
        Return (vFilter And vBit) > 0
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing DataSet or a missing table, so the Fill methods can pass the
    ''' result straight to RowsOrEmpty or RowsOf.
    ''' </summary>
    Private Shared Function Table(ByVal voDS As DataSet, ByVal vName As String) As DataTable
        If IsNothing(voDS) Then Return Nothing
        If voDS.Tables.Contains(vName) Then Return voDS.Tables(vName)
        Return Nothing
    End Function

    ''' <summary>Rows of a table whose column vKeyColumn equals vKey (all rows when there is no table).</summary>
    Private Shared Function RowsOf(ByVal voTable As DataTable, ByVal vKeyColumn As String, ByVal vKey As Object) As List(Of DataRow)
        ' Returns an empty list, not all rows, when the table is Nothing. Matching compares the
        ' CStr forms, so a Long key 12 matches a text or integer column holding 12. VB string
        ' equality treats Nothing as "", so a NULL key column matches an empty key.
        Dim loRows As New List(Of DataRow)
        If IsNothing(voTable) Then Return loRows
        For Each loRow As DataRow In voTable.Rows
            ' The result is a linear scan per call. Callers that run it inside a row loop (tags,
            ' cost rows, locations) rescan the whole child table for every parent row.
            If CStr(Col(loRow, vKeyColumn)) = CStr(vKey) Then loRows.Add(loRow)
        Next
        Return loRows
    End Function

    ''' <summary>Group codes are stored as one text, the codes separated by commas or semicolons.</summary>
    Private Shared Function GroupsFromCodes(ByVal vCodes As String) As Group()
        ' Empty, blank or Nothing input returns Nothing rather than an empty array, so Groups is
        ' left unset in the response.
        Dim loGroups As New List(Of Group)
        If Len(Trim(vCodes)) = 0 Then Return Nothing
        ' Commas and semicolons are both separators, and blank pieces are dropped. For example,
        ' "A1; B2,,C3" gives the three groups A1, B2 and C3, all in the user-defined category with
        ' trimmed codes.
        For Each lcCode As String In vCodes.Split(New Char() {","c, ";"c})
            If Len(Trim(lcCode)) > 0 Then
                loGroups.Add(New Group With {.Category = GROUPCATEGORY_USERDEFINED, .Code = Trim(lcCode)})
            End If
        Next
        Return loGroups.ToArray
    End Function

    ''' <summary>
    ''' Quantity from the row's UnitCode and QuantityValue columns. Name and UnitType are always the
    ''' "unknown" constants, and a missing value gives 0.
    ''' </summary>
    Private Shared Function NewQuantity(ByVal voRow As DataRow) As Quantity
        Dim lcUnit As String = ColS(voRow, "UnitCode")
        Return New Quantity With {.Name = TCMRESPONSE_QUANTITY_NAME_UNKNOWN,
                                  .UnitCode = lcUnit,
                                  .UnitType = TCMRESPONSE_QUANTITY_UNITTYPE_UNKNOWN,
                                  .Value = ColD(voRow, "QuantityValue")}
    End Function

#End Region

#Region " Projects "

    ''' <summary>
    ''' Builds the Project of the first two project list responses. The basic fields are always
    ''' filled. The count and classification fields come only with vWithDetails, and each optional
    ''' part comes only when its ProjectElementFilterEnum bit is set.
    ''' </summary>
    Private Shared Function NewProject(ByVal voRow As DataRow, ByVal vWithDetails As Boolean, ByVal vElementFilter As Integer) As Project
        Dim loProject As New Project
        loProject.ID = CLng(ColD(voRow, "ID"))
        loProject.Name = ColS(voRow, "Name")
        loProject.ProjectNumber = ColS(voRow, "ProjectNumber")
        loProject.Version = ColS(voRow, "Version")
        loProject.IsActive = ColB(voRow, "IsActive")
        loProject.AccessRights = ColS(voRow, "AccessRights")
        loProject.ProjectGroup = ColS(voRow, "ProjectGroup")
        If vWithDetails Then
            loProject.CreationDate = ColDate(voRow, "CreationDate")
            loProject.ClassificationSystem = ColS(voRow, "ClassificationSystem")
            loProject.ProjectType = ColS(voRow, "ProjectType")
            loProject.BuildingType = ColS(voRow, "BuildingType")
            loProject.BuildingElementCount = CLng(ColD(voRow, "BuildingElementCount"))
            loProject.ComponentCount = CLng(ColD(voRow, "ComponentCount"))
            loProject.ItemCount = CLng(ColD(voRow, "ItemCount"))
            ' UniqueCodes is True only when both duplicate-code counts are 0. A missing or NULL
            ' count also reads as 0 and counts as unique.
            loProject.UniqueCodes = ColD(voRow, "BEDoubleCodes") = 0 And ColD(voRow, "CODoubleCodes") = 0
        End If
        ' Each filter bit only decides whether the part is created. Parts that are not requested
        ' stay Nothing, which is different from an empty part.
        If Has(vElementFilter, ProjectElementFilterEnum.Description) Then
            loProject.Description = ColS(voRow, "Description")
        End If
        If Has(vElementFilter, ProjectElementFilterEnum.Summary) Then
            loProject.Summary = New Summary With {.TenderDate = ColDate(voRow, "TenderDate"),
                                                  .ConstructionStartDate = ColDate(voRow, "ConstructionStartDate"),
                                                  .ConstructionEndDate = ColDate(voRow, "ConstructionEndDate")}
        End If
        If Has(vElementFilter, ProjectElementFilterEnum.PostalAddress) Then
            loProject.PostalAddress = NewPostalAddress(voRow)
        End If
        If Has(vElementFilter, ProjectElementFilterEnum.MapCoordinates) Then
            loProject.MapCoordinates = New MapCoordinates With {.Longitude = ColS(voRow, "Longitude"), .Latitude = ColS(voRow, "Latitude")}
        End If
        Return loProject
    End Function

    Private Shared Function NewPostalAddress(ByVal voRow As DataRow) As PostalAddress
        Return New PostalAddress With {.Address = ColS(voRow, "Address"), .Town = ColS(voRow, "Town"),
                                       .PostalCode = ColS(voRow, "PostalCode"), .Country = ColS(voRow, "Country")}
    End Function

    ''' <summary>
    ''' A Nothing table gives an empty Projects array, not Nothing, so the response always carries
    ''' an array.
    ''' </summary>
    Public Function FillProjectListResponse(ByVal voDT As DataTable, ByVal vWithDetails As Boolean, ByVal vElementFilter As Integer) As ProjectListResponse
        Dim loResponse As New ProjectListResponse
        Dim loProjects As New List(Of Project)
        If Not IsNothing(voDT) Then
            For Each loRow As DataRow In voDT.Rows
                loProjects.Add(NewProject(loRow, vWithDetails, vElementFilter))
            Next
        End If
        loResponse.Projects = loProjects.ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Reuses the first list builder and copies only its Projects array. The two responses
    ''' therefore hold identical Project objects for the same input.
    ''' </summary>
    Public Function FillProjectList2Response(ByVal voDT As DataTable, ByVal vWithDetails As Boolean, ByVal vElementFilter As Integer) As ProjectList2Response
        Dim loResponse As New ProjectList2Response
        loResponse.Projects = FillProjectListResponse(voDT, vWithDetails, vElementFilter).Projects
        Return loResponse
    End Function

    ''' <summary>
    ''' Builds the Project2 shape. Unlike NewProject it ignores element filters: the description,
    ''' address, coordinates, schedule and status are always filled, and only the counts and
    ''' classification depend on vWithDetails.
    ''' </summary>
    Public Function FillProjectList3Response(ByVal voDT As DataTable, ByVal vWithDetails As Boolean) As ProjectList3Response
        Dim loResponse As New ProjectList3Response
        Dim loProjects As New List(Of Project2)
        If Not IsNothing(voDT) Then
            For Each loRow As DataRow In voDT.Rows
                Dim loProject As New Project2
                loProject.ID = CLng(ColD(loRow, "ID"))
                loProject.Identification = New ProjectIdentification With {.Number = ColS(loRow, "ProjectNumber"),
                                                                           .Version = ColS(loRow, "Version"),
                                                                           .Name = ColS(loRow, "Name"),
                                                                           .CreationDate = ColDate(loRow, "CreationDate")}
                loProject.Description = ColS(loRow, "Description")
                loProject.ProjectGroup = ColS(loRow, "ProjectGroup")
                loProject.AccessRights = ColS(loRow, "AccessRights")
                loProject.IsActive = ColB(loRow, "IsActive")
                loProject.DefaultLocationCode = ColS(loRow, "DefaultLocationCode")
                If vWithDetails Then
                    loProject.ClassificationSystem = ColS(loRow, "ClassificationSystem")
                    loProject.ProjectType = ColS(loRow, "ProjectType")
                    loProject.BuildingType = ColS(loRow, "BuildingType")
                    loProject.BuildingElementCount = CLng(ColD(loRow, "BuildingElementCount"))
                    loProject.ComponentCount = CLng(ColD(loRow, "ComponentCount"))
                    loProject.ItemCount = CLng(ColD(loRow, "ItemCount"))
                    loProject.UniqueCodes = ColD(loRow, "BEDoubleCodes") = 0 And ColD(loRow, "CODoubleCodes") = 0
                End If
                ' The address and coordinates are always created, even when their columns are
                ' missing, in which case their strings are Nothing.
                loProject.PostalAddress = NewPostalAddress(loRow)
                loProject.MapCoordinates = New MapCoordinates With {.Longitude = ColS(loRow, "Longitude"), .Latitude = ColS(loRow, "Latitude")}
                ' ConstructionScheduled is True exactly when the ScheduleStartDate column exists
                ' and is non-NULL. The lock and checkout dates fall back to Date.MinValue.
                loProject.Schedule = New ProjectSchedule With {.TenderDate = ColDate(loRow, "TenderDate"),
                                                               .ConstructionStartDate = ColDate(loRow, "ConstructionStartDate"),
                                                               .ConstructionEndDate = ColDate(loRow, "ConstructionEndDate"),
                                                               .ConstructionScheduled = Not IsNothing(Col(loRow, "ScheduleStartDate")),
                                                               .LockedDate = ColDate(loRow, "ScheduleLockedDate"),
                                                               .LockedBy = ColS(loRow, "ScheduleLockedBy"),
                                                               .CheckoutDate = ColDate(loRow, "ScheduleCheckoutDate"),
                                                               .CheckoutBy = ColS(loRow, "ScheduleCheckoutBy")}
                ' The same two states that clsBProject.CreateProjectStatusWhere filters on.
                Dim loStatus As New List(Of Status)
                ' Status holds zero, one or two entries. For example, a row with
                ' PublishedToPlanner = 1 and ProgramType including the Production bit gets
                ' SCHEDULETASKSREADY followed by COSTESTIMATEREADY.
                If ColB(loRow, "PublishedToPlanner") Then
                    loStatus.Add(New Status With {.Value = StatusEnum.SCHEDULETASKSREADY.ToString})
                End If
                ' ProgramType is tested as a bit mask, so other bits set with Production do not
                ' prevent the match. A missing or NULL ProgramType gives 0 and adds no status.
                If (CInt(ColD(loRow, "ProgramType")) And clsBType.ProjectProgramType.Production) <> 0 Then
                    loStatus.Add(New Status With {.Value = StatusEnum.COSTESTIMATEREADY.ToString})
                End If
                loProject.Status = loStatus.ToArray
                loProjects.Add(loProject)
            Next
        End If
        loResponse.Projects = loProjects.ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Loads the reader into a DataTable so the same column helpers work. This consumes the
    ''' reader's current result set, so the caller cannot read those rows again afterwards.
    ''' </summary>
    Public Function FillProjectUnitResponse(ByVal voReader As SqlClient.SqlDataReader) As ProjectUnitsResponse
        Dim loResponse As New ProjectUnitsResponse
        Dim loUnits As New List(Of UnitDefinition)
        Dim loTable As New DataTable
        loTable.Load(voReader)
        For Each loRow As DataRow In loTable.Rows
            Dim lcType As String = ColS(loRow, "UnitType")
            Dim lcName As String = ColS(loRow, "UnitName")
            ' Len(Trim(...)) is 0 for Nothing as well as for blank text. A NULL or missing type or
            ' name therefore also becomes the matching "unknown" constant, while UnitCode is
            ' passed through as read.
            If Len(Trim(lcType)) = 0 Then lcType = TCMRESPONSE_UNITDEFINITION_UNITTYPE_UNKNOWN
            If Len(Trim(lcName)) = 0 Then lcName = TCMRESPONSE_UNITDEFINITION_UNITNAME_UNKNOWN
            loUnits.Add(New UnitDefinition With {.UnitCode = ColS(loRow, "UnitCode"), .UnitType = lcType, .UnitName = lcName})
        Next
        loResponse.UnitDefinitions = loUnits.ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Bit 1 of vElementFilter is the only bit read here; it adds each calculation's Description.
    ''' </summary>
    Public Function FillProjectCalculationListResponse(ByVal voDS As DataSet, ByVal vElementFilter As Integer) As ProjectCalculationListResponse
        Dim loResponse As New ProjectCalculationListResponse
        Dim loList As New List(Of Calculation)
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "ProjectCalculation"))
            Dim loCalculation As New Calculation With {.ID = CLng(ColD(loRow, "ID")), .Name = ColS(loRow, "Name"), .Code = ColS(loRow, "Code")}
            If Has(vElementFilter, 1) Then loCalculation.Description = ColS(loRow, "Description")
            loList.Add(loCalculation)
        Next
        loResponse.Calculations = loList.ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Lets the For Each and LINQ loops treat a missing table as zero rows. Cast is lazy and
    ''' enumerates the live Rows collection.
    ''' </summary>
    Private Shared Function RowsOrEmpty(ByVal voTable As DataTable) As IEnumerable(Of DataRow)
        If IsNothing(voTable) Then Return New List(Of DataRow)
        Return voTable.Rows.Cast(Of DataRow)()
    End Function

    ''' <summary>
    ''' EmployerExpensePercent defaults to 0 and Time to False when their columns are missing or
    ''' NULL.
    ''' </summary>
    Public Function FillCostGroupListResponse(ByVal voDS As DataSet) As CostGroupListResponse
        Dim loResponse As New CostGroupListResponse
        Dim loList As New List(Of CostGroup)
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "CostGroup"))
            loList.Add(New CostGroup With {.Code = ColS(loRow, "Code"), .Name = ColS(loRow, "Name"),
                                          .Time = ColB(loRow, "Time"), .EmployerExpensePercent = ColD(loRow, "EmployerExpensePercent")})
        Next
        loResponse.CostGroups = loList.ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Category is taken from vGroupCategory for every row, not from the data. Bit 1 adds the
    ''' Description.
    ''' </summary>
    Public Function FillGroupListResponse(ByVal voDS As DataSet, ByVal vElementFilter As Integer, ByVal vGroupCategory As String) As GroupListResponse
        Dim loResponse As New GroupListResponse
        Dim loList As New List(Of Group)
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "Group"))
            Dim loGroup As New Group With {.Category = vGroupCategory, .Code = ColS(loRow, "Code"), .Name = ColS(loRow, "Name")}
            If Has(vElementFilter, 1) Then loGroup.Description = ColS(loRow, "Description")
            loList.Add(loGroup)
        Next
        loResponse.Groups = loList.ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Only the SourceApplication column is read; each row becomes one Source.
    ''' </summary>
    Public Function FillSourceListResponse(ByVal voDS As DataSet) As SourceListResponse
        Dim loResponse As New SourceListResponse
        Dim loList As New List(Of Source)
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "SourceList"))
            loList.Add(New Source With {.Name = ColS(loRow, "SourceApplication")})
        Next
        loResponse.Sources = loList.ToArray
        Return loResponse
    End Function

#End Region

#Region " Locations and spaces "

    ''' <summary>
    ''' A Nothing table gives an empty array. OrderNo goes through ColD, so a missing order is 0.
    ''' </summary>
    Private Shared Function LocationsFromTable(ByVal voDT As DataTable, ByVal vGetDescription As Boolean) As Location()
        Dim loList As New List(Of Location)
        If IsNothing(voDT) Then Return loList.ToArray
        For Each loRow As DataRow In voDT.Rows
            Dim loLocation As New Location With {.Code = ColS(loRow, "Code"), .Order = CInt(ColD(loRow, "OrderNo"))}
            If vGetDescription Then loLocation.Description = ColS(loRow, "Description")
            loList.Add(loLocation)
        Next
        Return loList.ToArray
    End Function

    ''' <summary>
    ''' Bit 1 of the filter decides whether descriptions are included.
    ''' </summary>
    Public Function FillLocationListResponse(ByVal voDT As DataTable, ByVal vElementFilter As Integer) As LocationListResponse
        Return New LocationListResponse With {.Locations = LocationsFromTable(voDT, Has(vElementFilter, 1))}
    End Function

    ''' <summary>
    ''' The second location list always includes descriptions, whatever the caller requested.
    ''' </summary>
    Public Function FillLocationList2Response(ByVal voDT As DataTable) As LocationList2Response
        Return New LocationList2Response With {.Locations = LocationsFromTable(voDT, True)}
    End Function

    ''' <summary>
    ''' Spaces come from the SpaceIdentification table. Their locations come from SpaceLocations,
    ''' joined on Tila_ID.
    ''' </summary>
    Public Function FillSpaceListResponse(ByVal voDS As DataSet, ByVal vElementFilter As Integer) As SpaceListResponse
        Dim loResponse As New SpaceListResponse
        Dim loList As New List(Of SpaceIdentification)
        Dim loLocationTable As DataTable = Table(voDS, "SpaceLocations")
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "SpaceIdentification"))
            Dim loSpace As New SpaceIdentification With {.Code = ColS(loRow, "Code"), .Group = ColS(loRow, "Apartment")}
            ' Bit 1 adds the space Name and bit 2 adds its locations, so filter 3 gives both.
            If Has(vElementFilter, 1) Then loSpace.Name = ColS(loRow, "Name")
            ' loRow("Tila_ID") is read directly rather than through Col, so this branch needs that
            ' column in SpaceIdentification. When SpaceLocations is absent, RowsOf yields an empty
            ' Locations array.
            If Has(vElementFilter, 2) Then
                loSpace.Locations = (From loLocRow In RowsOf(loLocationTable, "Tila_ID", loRow("Tila_ID"))
                                     Select New Location With {.Code = ColS(loLocRow, "LocationCode")}).ToArray
            End If
            loList.Add(loSpace)
        Next
        loResponse.Spaces = loList.ToArray
        Return loResponse
    End Function

#End Region

#Region " Assemblies "

    ''' <summary>
    ''' One assembly template from a row of the template, child template or assembly list query.
    ''' vElementFilter uses the AssemblyQuantityTemplateElementFilterEnum bits.
    ''' </summary>
    Private Function NewAssemblyTemplate(ByVal voDS As DataSet, ByVal voRow As DataRow, ByVal vAssemblyType As String,
                                         ByVal vElementFilter As Integer, ByVal vSimpleCost As Boolean,
                                         ByVal vComplexCost As Boolean, ByVal vLabor As Boolean) As AssemblyTemplate
        ' Fills one AssemblyTemplate. Identification, classification, quantity template,
        ' description and groups follow the template filter bits. The cost templates follow the
        ' three Boolean flags, reading CostTemplate and CostGroup rows from voDS that are keyed by
        ' this template's ID.
        Dim loTemplate As New AssemblyTemplate
        Dim lcUnit As String = ColS(voRow, "UnitCode")
        ' The ID is set before any child lookup because the AssemblyTag and CostTemplate rows are
        ' matched against it through RowsOf.
        loTemplate.ID = CLng(ColD(voRow, "ID"))
        loTemplate.AssemblyType = vAssemblyType
        loTemplate.HasChildAssemblies = ColB(voRow, "HasChildAssemblies")
        loTemplate.HasChildItems = ColB(voRow, "HasChildItems")
        If Has(vElementFilter, AssemblyQuantityTemplateElementFilterEnum.AssemblyIdentification) Then
            loTemplate.AssemblyIdentification = New AssemblyIdentification With {.Code = ColS(voRow, "Code"),
                                                                                 .CodeDescription = ColS(voRow, "CodeDescription")}
            ' Tag rows are matched on TemplateID. Each row fills the slot given by its
            ' OrderNumber, and only 1 to 10 are used; any other number is skipped. When two rows
            ' share an OrderNumber, the later row overwrites the earlier one.
            For Each loTag As DataRow In RowsOf(Table(voDS, "AssemblyTag"), "TemplateID", loTemplate.ID)
                Select Case CInt(ColD(loTag, "OrderNumber"))
                    Case 1 : loTemplate.AssemblyIdentification.Tag1 = ColS(loTag, "TagValue")
                    Case 2 : loTemplate.AssemblyIdentification.Tag2 = ColS(loTag, "TagValue")
                    Case 3 : loTemplate.AssemblyIdentification.Tag3 = ColS(loTag, "TagValue")
                    Case 4 : loTemplate.AssemblyIdentification.Tag4 = ColS(loTag, "TagValue")
                    Case 5 : loTemplate.AssemblyIdentification.Tag5 = ColS(loTag, "TagValue")
                    Case 6 : loTemplate.AssemblyIdentification.Tag6 = ColS(loTag, "TagValue")
                    Case 7 : loTemplate.AssemblyIdentification.Tag7 = ColS(loTag, "TagValue")
                    Case 8 : loTemplate.AssemblyIdentification.Tag8 = ColS(loTag, "TagValue")
                    Case 9 : loTemplate.AssemblyIdentification.Tag9 = ColS(loTag, "TagValue")
                    Case 10 : loTemplate.AssemblyIdentification.Tag10 = ColS(loTag, "TagValue")
                End Select
            Next
        End If
        ' ReferencedItem is the only classification column read.
        If Has(vElementFilter, AssemblyQuantityTemplateElementFilterEnum.ClassificationReference) Then
            loTemplate.ClassificationReference = New ClassificationReference With {.ReferencedItem = ColS(voRow, "ReferencedItem")}
        End If
        If Has(vElementFilter, AssemblyQuantityTemplateElementFilterEnum.QuantityTemplate) Then
            ' The quantity template always uses factor 1 with the template's own UnitCode.
            loTemplate.QuantityTemplate = New QuantityTemplate With {.UnitCode = lcUnit, .UnitType = TCMRESPONSE_QUANTITYTEMPLATE_UNITTYPE_UNKNOWN, .Factor = 1}
        End If
        If Has(vElementFilter, AssemblyQuantityTemplateElementFilterEnum.Description) Then
            loTemplate.Description = ColS(voRow, "Description")
        End If
        ' The Cost part does not depend on any filter bit. It appears whenever the query returned
        ' a non-NULL SimpleCostValue, with its value typed as a unit price.
        If Not IsNothing(Col(voRow, "SimpleCostValue")) Then
            loTemplate.Cost = New Cost With {.SimpleCost = New SimpleCost With {.CostCurrency = ColS(voRow, "CostCurrency"),
                                                                               .Value = ColD(voRow, "SimpleCostValue"),
                                                                               .ValueType = TCMRESPONSE_SIMPLECOST_VALUETYPE_UNIT}}
        End If
        ' The CostTemplate rows for this template are collected once and shared by the simple,
        ' complex and labor branches.
        If vSimpleCost Or vComplexCost Or vLabor Then
            Dim loCostRows As List(Of DataRow) = RowsOf(Table(voDS, "CostTemplate"), "TemplateID", loTemplate.ID)
            ' In this method the CostGroup table is read through the CostGroupCode, CostGroupName
            ' and CostGroupLabor columns. A missing table simply leaves the groups with only their
            ' codes.
            Dim loCostGroups As DataTable = Table(voDS, "CostGroup")
            ' The simple cost sums CostPerUnit over all cost rows. For example, rows of 12.5 and
            ' 7.25 give 19.75 before rounding. With no rows the result is CostPerUnit 0, currency
            ' Nothing and BasedOnQuantity 0.
            If vSimpleCost Then
                Dim ldCost As Double = 0
                Dim lcCurrency As String = Nothing
                Dim ldBasedOn As Double = 0
                For Each loCost As DataRow In loCostRows
                    ldCost += ColD(loCost, "CostPerUnit")
                    ' The currency and BasedOnQuantity are overwritten on each pass, so they come
                    ' from the last cost row in table order.
                    lcCurrency = ColS(loCost, "CostCurrency")
                    ldBasedOn = ColD(loCost, "QuantityValue")
                Next
                ' Rounding is applied only to the total, after summing the unrounded per-row
                ' costs.
                loTemplate.SimpleCostTemplate = New SimpleCostTemplate With {.CostPerUnit = Math.Round(ldCost, TCMRESPONSE_SIMPLECOSTTEMPLATE_COSTPERUNIT_DECIMALS),
                                                                             .CostCurrency = lcCurrency, .UnitCode = lcUnit,
                                                                             .UnitType = TCMRESPONSE_SIMPLECOSTTEMPLATE_UNITTYPE_UNKNOWN,
                                                                             .BasedOnQuantity = ldBasedOn}
            End If
            ' One ComplexCostItemTemplate is made per cost row, each carrying its own rounded
            ' cost, currency, quantity and group codes. It is not summed like the simple cost.
            If vComplexCost Then
                Dim loItems As New List(Of ComplexCostItemTemplate)
                For Each loCost As DataRow In loCostRows
                    Dim lcGroupCode As String = ColS(loCost, "CostGroupCode")
                    Dim loGroup As New CostGroup With {.Code = lcGroupCode}
                    ' When several CostGroup rows share the code, the last one's name and labor
                    ' flag win. When none match, the group has only its Code, and Time stays
                    ' False.
                    For Each loGroupRow As DataRow In RowsOf(loCostGroups, "CostGroupCode", lcGroupCode)
                        loGroup.Name = ColS(loGroupRow, "CostGroupName")
                        loGroup.Time = ColB(loGroupRow, "CostGroupLabor")
                    Next
                    loItems.Add(New ComplexCostItemTemplate With {
                                .CostGroup = loGroup,
                                .SimpleCostTemplate = New SimpleCostTemplate With {.CostPerUnit = Math.Round(ColD(loCost, "CostPerUnit"), TCMRESPONSE_SIMPLECOSTTEMPLATE_COSTPERUNIT_DECIMALS),
                                                                                   .CostCurrency = ColS(loCost, "CostCurrency"), .UnitCode = lcUnit,
                                                                                   .UnitType = If(loGroup.Time, TCMRESPONSE_SIMPLECOSTTEMPLATE_UNITTYPE_WORKTREATMENT, TCMRESPONSE_SIMPLECOSTTEMPLATE_UNITTYPE_UNKNOWN),
                                                                                   .BasedOnQuantity = ColD(loCost, "QuantityValue")},
                                .Groups = GroupsFromCodes(ColS(loCost, "GroupCode"))})
                Next
                loTemplate.ComplexCostTemplate = New ComplexCostTemplate With {.ComplexCostItemTemplates = loItems.ToArray}
            End If
            ' The labor time is the sum of TimePerUnit over all cost rows and is always expressed
            ' in hours. For example, 0.5 and 1.25 give 1.75.
            If vLabor Then
                Dim ldTime As Double = 0
                For Each loCost As DataRow In loCostRows
                    ldTime += ColD(loCost, "TimePerUnit")
                Next
                loTemplate.LaborTemplate = New LaborTemplate With {.TimePerUnit = ldTime, .TimeUnit = TimeUnitEnum.h.ToString,
                                                                   .UnitCode = lcUnit, .UnitType = TCMRESPONSE_LABORTEMPLATE_UNITTYPE_UNKNOWN}
            End If
        End If
        ' The template's own GroupCode column gives its groups. Blank text leaves Groups as
        ' Nothing.
        If Has(vElementFilter, AssemblyQuantityTemplateElementFilterEnum.Groups) Then
            loTemplate.Groups = GroupsFromCodes(ColS(voRow, "GroupCode"))
        End If
        Return loTemplate
    End Function

    ''' <summary>
    ''' TemplateID is the text of the row's TemplateID column. Quantity is added only when
    ''' vGetQuantity is True.
    ''' </summary>
    Private Shared Function NewAssemblyInstance(ByVal voRow As DataRow, ByVal vAssemblyType As String, ByVal vGetQuantity As Boolean) As AssemblyInstance
        Dim loInstance As New AssemblyInstance With {.AssemblyType = vAssemblyType, .TemplateID = ColS(voRow, "TemplateID")}
        If vGetQuantity Then loInstance.Quantity = NewQuantity(voRow)
        Return loInstance
    End Function

    Public Function FillAssemblyQuantityTemplateListResponse(ByVal voDS As DataSet, ByVal vAssemblyType As AssemblyQuantityTemplateTypeEnum,
                                                             ByVal vElementFilter As Integer, ByVal vSimpleCost As Boolean,
                                                             ByVal vComplexCost As Boolean, ByVal vLabor As Boolean) As AssemblyQuantityTemplateListResponse
        ' The whole build runs inside Try. Because ToArray forces the lazy LINQ query here,
        ' exceptions from NewAssemblyTemplate are caught too.
        Try
            Dim loResponse As New AssemblyQuantityTemplateListResponse
            loResponse.AssemblyTemplates = (From loRow In RowsOrEmpty(Table(voDS, "AssemblyTemplate"))
                                            Select NewAssemblyTemplate(voDS, loRow, vAssemblyType.ToString, vElementFilter,
                                                                       vSimpleCost, vComplexCost, vLabor)).ToArray
            Return loResponse
        Catch ex As Exception
            ' On failure the exception goes to SBErr and Nothing is returned instead of a partial
            ' response.
            SBErr.AsetaVirhe(ex)
            Return Nothing
        End Try
    End Function

    Public Function FillChildAssemblyQuantityTemplateListResponse(ByVal voDS As DataSet, ByVal vParentType As ParentAssemblyTypeEnum,
                                                                  ByVal vElementFilter As Integer) As ChildAssemblyQuantityTemplateListResponse
        ' No cost flags are passed, so no cost templates are built for children. The Cost part
        ' still appears when a row carries SimpleCostValue.
        Dim loResponse As New ChildAssemblyQuantityTemplateListResponse
        ' The children of a building element are components.
        loResponse.AssemblyTemplates = (From loRow In RowsOrEmpty(Table(voDS, "ChildAssemblyTemplate"))
                                        Select NewAssemblyTemplate(voDS, loRow, AssemblyTypeEnum.COMPONENT.ToString, vElementFilter,
                                                                   False, False, False)).ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Each ChildAssemblyList row supplies both the template and the instance. The row therefore
    ''' needs the template columns and also TemplateID, UnitCode and QuantityValue.
    ''' </summary>
    Public Function FillChildAssemblyQuantityListResponse(ByVal voDS As DataSet, ByVal vParentType As ParentAssemblyTypeEnum,
                                                          ByVal vTemplateElementFilter As Integer, ByVal vInstanceElementFilter As Integer) As ChildAssemblyQuantityListResponse
        Dim loResponse As New ChildAssemblyQuantityListResponse
        Dim lcType As String = AssemblyTypeEnum.COMPONENT.ToString
        ' Both halves of every composite are COMPONENT type. The template uses the template
        ' filter, and the instance uses only the Quantity bit of the instance filter.
        loResponse.AssemblyComposites = (From loRow In RowsOrEmpty(Table(voDS, "ChildAssemblyList"))
                                         Select New AssemblyComposite With {
                                             .AssemblyTemplate = NewAssemblyTemplate(voDS, loRow, lcType, vTemplateElementFilter, False, False, False),
                                             .AssemblyInstance = NewAssemblyInstance(loRow, lcType, Has(vInstanceElementFilter, AssemblyElementFilterEnum.Quantity))}).ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Builds one composite per AssemblyList row. The instance may carry per-location quantities
    ''' and spaces taken from the Locations table, matched on AssemblyInstanceID against the row's
    ''' ID.
    ''' </summary>
    Public Function FillAssemblyQuantityListResponse(ByVal voDS As DataSet, ByVal vAssemblyType As AssemblyTypeEnum,
                                                     ByVal vTemplateElementFilter As Integer, ByVal vInstanceElementFilter As Integer,
                                                     ByVal vSimpleCost As Boolean, ByVal vComplexCost As Boolean, ByVal vLabor As Boolean) As AssemblyQuantityListResponse
        Dim loResponse As New AssemblyQuantityListResponse
        Dim lcType As String = vAssemblyType.ToString
        ' The Locations table is looked up once, outside the row loop. A missing table gives
        ' instances with empty Locations arrays.
        Dim loLocations As DataTable = Table(voDS, "Locations")
        Dim loList As New List(Of AssemblyComposite)
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "AssemblyList"))
            Dim loInstance As AssemblyInstance = NewAssemblyInstance(loRow, lcType, Has(vInstanceElementFilter, AssemblyElementFilterEnum.Quantity))
            ' Either the Locations bit or the Spaces bit is enough to build locations, because
            ' spaces hang off locations.
            If Has(vInstanceElementFilter, AssemblyElementFilterEnum.Locations) Or Has(vInstanceElementFilter, AssemblyElementFilterEnum.Spaces) Then
                Dim loLocList As New List(Of Location)
                ' loRow("ID") is read directly, so AssemblyList rows need an ID column whenever
                ' either bit is set.
                For Each loLocRow As DataRow In RowsOf(loLocations, "AssemblyInstanceID", loRow("ID"))
                    ' Each location's quantity takes the unit from the assembly row but the value
                    ' from the location row. The location quantities share one unit and can each
                    ' carry a different amount.
                    Dim loLocation As New Location With {.Code = ColS(loLocRow, "Code"),
                                                         .Quantity = New Quantity With {.Name = TCMRESPONSE_QUANTITY_NAME_UNKNOWN,
                                                                                        .UnitCode = ColS(loRow, "UnitCode"),
                                                                                        .UnitType = TCMRESPONSE_QUANTITY_UNITTYPE_UNKNOWN,
                                                                                        .Value = ColD(loLocRow, "QuantityValue")}}
                    ' A space is attached only when the Spaces bit is set and the location row has
                    ' a non-NULL SpaceCode. Locations without a space keep SpaceIdentification as
                    ' Nothing.
                    If Has(vInstanceElementFilter, AssemblyElementFilterEnum.Spaces) AndAlso Not IsNothing(Col(loLocRow, "SpaceCode")) Then
                        loLocation.SpaceIdentification = New SpaceIdentification With {.Code = ColS(loLocRow, "SpaceCode"),
                                                                                       .Group = ColS(loLocRow, "ApartmentCode")}
                    End If
                    loLocList.Add(loLocation)
                Next
                ' Set even when no location rows match, so the instance then has an empty array
                ' rather than Nothing.
                loInstance.Locations = loLocList.ToArray
            End If
            ' The same row is passed to NewAssemblyTemplate with the cost flags, so its
            ' CostTemplate rows are keyed by the row's ID.
            loList.Add(New AssemblyComposite With {
                       .AssemblyTemplate = NewAssemblyTemplate(voDS, loRow, lcType, vTemplateElementFilter, vSimpleCost, vComplexCost, vLabor),
                       .AssemblyInstance = loInstance})
        Next
        loResponse.AssemblyComposites = loList.ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Each AssemblyInstance row becomes one Location, carrying its LocationCode and an instance.
    ''' </summary>
    Public Function FillAssemblyInstanceListResponse(ByVal voDS As DataSet, ByVal vAssemblyTemplateType As AssemblyTemplateTypeEnum,
                                                     ByVal vElementFilter As Integer) As AssemblyInstanceListResponse
        Dim loResponse As New AssemblyInstanceListResponse
        loResponse.Locations = (From loRow In RowsOrEmpty(Table(voDS, "AssemblyInstance"))
                                Select New Location With {
                                    .Code = ColS(loRow, "LocationCode"),
                                    .AssemblyInstance = NewAssemblyInstance(loRow, vAssemblyTemplateType.ToString, Has(vElementFilter, AssemblyElementFilterEnum.Quantity))}).ToArray
        Return loResponse
    End Function

    ''' <summary>
    ''' Only the first AssemblyInstance row is used. With no table or no rows, AssemblyInstance
    ''' stays Nothing.
    ''' </summary>
    Public Function FillAssemblyResponse(ByVal voDS As DataSet, ByVal vAssemblyTemplateType As AssemblyTemplateTypeEnum,
                                         ByVal vElementFilter As Integer, ByVal vCostValueType As CostValueTypeEnum) As AssemblyResponse
        Dim loResponse As New AssemblyResponse
        Dim loTable As DataTable = Table(voDS, "AssemblyInstance")
        If Not IsNothing(loTable) AndAlso loTable.Rows.Count > 0 Then
            Dim loRow As DataRow = loTable.Rows(0)
            ' The quantity is added only when the Quantity bit is set and QuantityValue is
            ' non-NULL. This avoids reporting a 0 that was never stored.
            loResponse.AssemblyInstance = NewAssemblyInstance(loRow, vAssemblyTemplateType.ToString,
                                                              Has(vElementFilter, AssemblyElementFilterEnum.Quantity) AndAlso Not IsNothing(Col(loRow, "QuantityValue")))
        End If
        Return loResponse
    End Function

#End Region

#Region " Items "

    ''' <summary>vElementFilter uses the ItemTemplateElementFilterEnum bits.</summary>
    Private Shared Function NewItemTemplate(ByVal voRow As DataRow, ByVal vID As String, ByVal vElementFilter As Integer,
                                            ByVal vSimpleCost As Boolean, ByVal vGroups As Boolean) As ItemTemplate
        ' The ID comes from the caller, not the row. Both item fill methods pass a running row
        ' number, so IDs only link a template to its instance within one response.
        Dim loItem As New ItemTemplate With {.ID = vID, .Name = ColS(voRow, "Name")}
        ' Each ItemTemplateElementFilterEnum bit controls one part, and parts left unrequested
        ' stay Nothing.
        If Has(vElementFilter, ItemTemplateElementFilterEnum.ItemIdentification) Then
            loItem.ItemIdentification = New ItemIdentification With {.ItemClass = ColS(voRow, "ItemIdentificationItemClass"),
                                                                     .Group = ColS(voRow, "ItemIdentificationGroup"),
                                                                     .Number = ColS(voRow, "ItemIdentificationNumber")}
        End If
        ' LastModifiedOn and ValidUntil go through ColS. Date columns therefore come out as
        ' sortable text, and a missing column gives Nothing rather than a minimum date.
        If Has(vElementFilter, ItemTemplateElementFilterEnum.ItemInfo) Then
            loItem.ItemInfo = New ItemInfo With {.DiscountPercentage = ColD(voRow, "ItemInfoDiscountPercentage"),
                                                 .DiscountGroup = ColS(voRow, "ItemInfoDiscountGroup"),
                                                 .VATPercentage = ColD(voRow, "ItemInfoVATPercentage"),
                                                 .PriceIndex = ColD(voRow, "ItemInfoPriceIndex"),
                                                 .EANCode = ColS(voRow, "ItemInfoEANCode"),
                                                 .LastModifiedBy = ColS(voRow, "ItemInfoLastModifiedBy"),
                                                 .LastModifiedOn = ColS(voRow, "ItemInfoLastModifiedOn"),
                                                 .ValidUntil = ColS(voRow, "ItemInfoValidUntil"),
                                                 .SupplierProductCode = ColS(voRow, "ItemInfoSupplierProductCode"),
                                                 .PackageUnit = ColS(voRow, "ItemInfoPackageUnit"),
                                                 .PackageNetContent = ColD(voRow, "ItemInfoPackageNetContent"),
                                                 .Agreement = ColS(voRow, "ItemInfoAgreement")}
        End If
        If Has(vElementFilter, ItemTemplateElementFilterEnum.Supplier) Then
            loItem.Supplier = New Supplier With {.Name = ColS(voRow, "SupplierName")}
        End If
        ' The quantity template uses QuantityUnitCode with factor 1.
        If Has(vElementFilter, ItemTemplateElementFilterEnum.QuantityTemplate) Then
            loItem.QuantityTemplate = New QuantityTemplate With {.UnitCode = ColS(voRow, "QuantityUnitCode"),
                                                                 .UnitType = TCMRESPONSE_QUANTITYTEMPLATE_UNITTYPE_UNKNOWN, .Factor = 1}
        End If
        ' The unit type is the work-treatment constant when the row's WorkTreatment flag is
        ' non-zero or True. BasedOnQuantity is not set here.
        If vSimpleCost Then
            loItem.SimpleCostTemplate = New SimpleCostTemplate With {
                .CostPerUnit = Math.Round(ColD(voRow, "SimpleCostPerUnit"), TCMRESPONSE_SIMPLECOSTTEMPLATE_COSTPERUNIT_DECIMALS),
                .CostCurrency = ColS(voRow, "SimpleCostCurrency"),
                .UnitCode = ColS(voRow, "QuantityUnitCode"),
                .UnitType = If(ColB(voRow, "WorkTreatment"), TCMRESPONSE_SIMPLECOSTTEMPLATE_UNITTYPE_WORKTREATMENT, TCMRESPONSE_SIMPLECOSTTEMPLATE_UNITTYPE_UNKNOWN)}
        End If
        ' Groups are included only when vGroups is True, and blank codes leave them as Nothing.
        If vGroups Then
            loItem.Groups = GroupsFromCodes(ColS(voRow, "GroupCode"))
        End If
        Return loItem
    End Function

    ''' <summary>
    ''' Reads the ChildItem table. vChildItems is not consulted by this method.
    ''' </summary>
    Public Function FillItemQuantityTemplateListResponse(ByVal voDS As DataSet, ByVal vElementFilter As Integer, ByVal vSimpleCost As Boolean,
                                                         ByVal vChildItems As Boolean, ByVal vGroups As Boolean) As ItemTemplate()
        Dim loList As New List(Of ItemTemplate)
        Dim lnID As Integer = 0
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "ChildItem"))
            ' The IDs number the rows 1, 2, 3 and so on, in table order, for each call. The same
            ' item can therefore get a different ID if the query's row order changes.
            lnID += 1
            loList.Add(NewItemTemplate(loRow, CStr(lnID), vElementFilter, vSimpleCost, vGroups))
        Next
        Return loList.ToArray
    End Function

    ''' <summary>
    ''' Pairs each ChildItem row's template with an instance that shares its running ID.
    ''' </summary>
    Public Function FillChildItemQuantityListResponse(ByVal voDS As DataSet, ByVal vTemplateElementFilter As Integer, ByVal vInstanceElementFilter As Integer,
                                                      ByVal vSimpleCost As Boolean, ByVal vChildItems As Boolean, ByVal vGroups As Boolean) As ItemComposite()
        Dim loList As New List(Of ItemComposite)
        Dim lnID As Integer = 0
        For Each loRow As DataRow In RowsOrEmpty(Table(voDS, "ChildItem"))
            lnID += 1
            ' The instance TemplateID is the same CStr(lnID) given to the template, which is the
            ' only link between the two halves of the composite.
            Dim loInstance As New ItemInstance With {.TemplateID = CStr(lnID)}
            ' Bit 1 of the instance filter adds the row's quantity. A missing QuantityValue gives
            ' 0.
            If Has(vInstanceElementFilter, 1) Then
                loInstance.Quantity = New Quantity With {.Name = TCMRESPONSE_QUANTITY_NAME_UNKNOWN,
                                                         .UnitCode = ColS(loRow, "QuantityUnitCode"),
                                                         .UnitType = TCMRESPONSE_QUANTITY_UNITTYPE_UNKNOWN,
                                                         .Value = ColD(loRow, "QuantityValue")}
            End If
            ' The template is built from the same row, with the template filter and the cost and
            ' group flags.
            loList.Add(New ItemComposite With {.ItemTemplate = NewItemTemplate(loRow, CStr(lnID), vTemplateElementFilter, vSimpleCost, vGroups),
                                               .ItemInstance = loInstance})
        Next
        Return loList.ToArray
    End Function

#End Region

End Class
End Namespace
