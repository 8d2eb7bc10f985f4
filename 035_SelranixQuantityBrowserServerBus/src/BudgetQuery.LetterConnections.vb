Imports System.Security.Cryptography
Imports System.Text
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' Letter connections of cost items. A connection row (LitteraConnect) ties one component location row
''' (component, location code, space and building element) or one resource at such a location to a
''' letter of a library; its ConnectType tells which:
''' - ComponentQuantity: a component location in a schedule letter (with its dates),
''' - ResourceComponentQuantity: a component location in a budget or procurement letter (the letter's
'''   component quantity; also kept for the letters its resources are connected to),
''' - ResourceQuantity: a resource at a component location (the letter's costs and resource quantity).
''' Connecting a building element or a component connects all its location rows; connecting a component
''' location to a budget letter also connects the resources of the component at that location.
''' </summary>
Partial Public Class BudgetQuery

#Region "rows"
    ''' <summary>A component location row of the project (location rows with the same key summed).</summary>
    Private Class ComponentLocationRow
        ''' <summary>
        ''' Each property takes the value of the column alias of the same name in
        ''' ComponentLocationSql.
        ''' </summary>
        Public Property ComponentID As Integer
        Public Property CalculationCode As String
        Public Property ClassCode As String
        Public Property Code As String
        Public Property Name As String
        Public Property Unit As String
        Public Property LocationCode As String
        ''' <summary>
        ''' Taken straight from the location row (S.Tila_ID), so it is null for a row with no space
        ''' even though the space code comes from a LEFT JOIN.
        ''' </summary>
        Public Property SpaceID As Integer?
        Public Property SpaceCode As String
        ''' <summary>
        ''' Comes through the LEFT JOIN to RaErittely, so it is null when the location row has no
        ''' breakdown. Such a row is never picked by the building element filter "E.Rakenne_ID =
        ''' {1}".
        ''' </summary>
        Public Property BuildingElementID As Integer?
        Public Property BuildingElementCode As String
        Public Property BuildingElementClassCode As String
        Public Property GroupCode As String
        ''' <summary>
        ''' The SUM of the grouped location quantities. Every reader turns a null here into 0.
        ''' </summary>
        Public Property Quantity As Double?
    End Class

    ''' <summary>A resource at a component location row of the project, with its quantity and cost there.</summary>
    Private Class ResourceLocationRow
        ''' <summary>
        ''' Each property takes the value of the column alias of the same name in
        ''' ReadResourceLocations.
        ''' </summary>
        Public Property ResourceID As Integer
        Public Property ComponentID As Integer
        Public Property Component As String
        Public Property CalculationCode As String
        Public Property ResourceClass As String
        Public Property ResourceGroup As String
        Public Property ResourceNumber As String
        Public Property Name As String
        Public Property Unit As String
        ''' <summary>
        ''' The SQL coalesces the flag to 0 and casts it to smallint, so it is never null. Callers
        ''' treat any nonzero value as true.
        ''' </summary>
        Public Property PricingWithResources As Short
        Public Property LocationCode As String
        Public Property SpaceID As Integer?
        Public Property SpaceCode As String
        Public Property BuildingElementID As Integer?
        Public Property BuildingElementCode As String
        Public Property Quantity As Double?
        ''' <summary>
        ''' The SUM of CostRowPriceSql over the cost rows of this resource at this location. It is
        ''' read only when a caller asks for totals.
        ''' </summary>
        Public Property TotalSum As Double?
    End Class

    ''' <summary>
    ''' One SQL group of ReadComponentLocationCosts. It is folded into a dictionary keyed by
    ''' LocationKey before anything else uses it.
    ''' </summary>
    Private Class LocationCostRow
        Public Property ComponentID As Integer
        Public Property LocationCode As String
        Public Property SpaceID As Integer?
        Public Property BuildingElementID As Integer?
        Public Property TotalSum As Double?
    End Class

    ''' <summary>
    ''' The start of the component location query, with {0} bound to the project ID. A caller's
    ''' extra condition is appended right after it, and ComponentLocationGroupSql follows, so
    ''' location rows sharing every selected column are summed into one row.
    ''' </summary>
    Private Const ComponentLocationSql As String =
        "SELECT M.ID AS ComponentID, COALESCE(A.Tunnus, N'') AS CalculationCode, COALESCE(M.ClassCode, N'') AS ClassCode, M.Koodi AS Code, M.Selite AS Name, M.Yksikko AS Unit, " &
        "S.Sijainti_Tunnus AS LocationCode, S.Tila_ID AS SpaceID, T.Tunnus AS SpaceCode, E.Rakenne_ID AS BuildingElementID, B.RTKoodi AS BuildingElementCode, " &
        "B.Koodi AS BuildingElementClassCode, M.ErittelyTunnukset AS GroupCode, SUM(S.Maara) AS Quantity " &
        "FROM MRSijainti S INNER JOIN MaaraRivi M ON S.MaaraRivi_ID = M.ID INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID " &
        "LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID LEFT JOIN Tila T ON S.Tila_ID = T.Tila_ID WHERE A.Projekti_ID = {0} "
    ''' <summary>
    ''' Groups by every non-aggregated column of the SELECT. The ORDER BY (calculation code,
    ''' component code, location code) is the order in which the list methods return rows and the
    ''' order in which components are grouped.
    ''' </summary>
    Private Const ComponentLocationGroupSql As String =
        " GROUP BY M.ID, A.Tunnus, M.ClassCode, M.Koodi, M.Selite, M.Yksikko, S.Sijainti_Tunnus, S.Tila_ID, T.Tunnus, E.Rakenne_ID, B.RTKoodi, B.Koodi, M.ErittelyTunnukset ORDER BY A.Tunnus, M.Koodi, S.Sijainti_Tunnus"

    ''' <summary>
    ''' vWhere is pasted after "WHERE A.Projekti_ID = {0}", so it must begin with AND and refer to
    ''' voValue as {1}. An example is "AND M.ID = {1}" with a component ID. The default empty string
    ''' reads every location row of the project.
    ''' </summary>
    Private Function ReadComponentLocations(ByVal vProjectID As Integer, Optional ByVal vWhere As String = "", Optional ByVal voValue As Object = Nothing) As List(Of ComponentLocationRow)
        Return QuerySql(Of ComponentLocationRow)(ComponentLocationSql & vWhere & ComponentLocationGroupSql, vProjectID, voValue)
    End Function

    ''' <summary>
    ''' Same contract as ReadComponentLocations: vWhere starts with AND and uses {1} for voValue.
    ''' The condition "MRPanoksetID IS NOT NULL" leaves out cost rows that have no resource, so
    ''' every row returned belongs to a resource.
    ''' </summary>
    Private Function ReadResourceLocations(ByVal vProjectID As Integer, Optional ByVal vWhere As String = "", Optional ByVal voValue As Object = Nothing) As List(Of ResourceLocationRow)
        Return QuerySql(Of ResourceLocationRow)(
            "SELECT QKL.MRPanoksetID AS ResourceID, QKL.MRID AS ComponentID, QKL.MRKoodi AS Component, QKL.AlakohdeTunnus AS CalculationCode, QKL.MRPKustannusLaji_Tunnus AS ResourceClass, " &
            "QKL.MRPYlePanosAlaRyhma_Tunnus AS ResourceGroup, QKL.MRPRowCode AS ResourceNumber, QKL.MRPNimi AS Name, QKL.MRPMyyntiYksikko AS Unit, " &
            "CAST(COALESCE(QKL.MRPHinnoiteltuPanoksilla, 0) AS smallint) AS PricingWithResources, QKL.MRSSijainti_Tunnus AS LocationCode, QKL.TilaID AS SpaceID, T.Tunnus AS SpaceCode, " &
            "RAE.Rakenne_ID AS BuildingElementID, B.RTKoodi AS BuildingElementCode, SUM(QKL.PanoksenMaara) AS Quantity, SUM(" & CostRowPriceSql & ") AS TotalSum " &
            CostRowFromSql & "LEFT JOIN Tila T ON QKL.TilaID = T.Tila_ID LEFT JOIN Rakenne B ON RAE.Rakenne_ID = B.Rakenne_ID " &
            "WHERE QKL.ProjektiID = {0} AND QKL.MRPanoksetID IS NOT NULL " & vWhere &
            " GROUP BY QKL.MRPanoksetID, QKL.MRID, QKL.MRKoodi, QKL.AlakohdeTunnus, QKL.MRPKustannusLaji_Tunnus, QKL.MRPYlePanosAlaRyhma_Tunnus, QKL.MRPRowCode, QKL.MRPNimi, " &
            "QKL.MRPMyyntiYksikko, QKL.MRPHinnoiteltuPanoksilla, QKL.MRSSijainti_Tunnus, QKL.TilaID, T.Tunnus, RAE.Rakenne_ID, B.RTKoodi ORDER BY QKL.AlakohdeTunnus, QKL.MRPRowCode, QKL.MRKoodi",
            vProjectID, voValue)
    End Function

    ''' <summary>The cost of each component location row of the project.</summary>
    Private Function ReadComponentLocationCosts(ByVal vProjectID As Integer) As Dictionary(Of String, Double)
        ' SQL groups on the raw IDs, but LocationKey treats a null and a 0 ID the same. Two SQL
        ' groups can therefore share a key, and the second GroupBy adds them together. A null
        ' TotalSum counts as 0.
        Return QuerySql(Of LocationCostRow)(
            "SELECT QKL.MRID AS ComponentID, QKL.MRSSijainti_Tunnus AS LocationCode, QKL.TilaID AS SpaceID, RAE.Rakenne_ID AS BuildingElementID, SUM(" & CostRowPriceSql & ") AS TotalSum " &
            CostRowFromSql & "WHERE QKL.ProjektiID = {0} GROUP BY QKL.MRID, QKL.MRSSijainti_Tunnus, QKL.TilaID, RAE.Rakenne_ID", vProjectID) _
            .GroupBy(Function(r) LocationKey(r.ComponentID, r.LocationCode, r.SpaceID, r.BuildingElementID)) _
            .ToDictionary(Function(g) g.Key, Function(g) g.Sum(Function(r) If(r.TotalSum, 0)))
    End Function

    ''' <summary>
    ''' Builds the in-memory identity of a component location row by joining the four values with
    ''' "|", with null IDs written as 0. Component 12 at location A1 with no space and element 7
    ''' gives "12|A1|0|7". The SQL matches rows the same way with COALESCE(...,0), so this key and
    ''' the connection deletes agree on what one row is.
    ''' </summary>
    Private Shared Function LocationKey(ByVal vComponentID As Integer?, ByVal vLocationCode As String, ByVal vSpaceID As Integer?, ByVal vBuildingElementID As Integer?) As String
        Return String.Join("|", If(vComponentID, 0), NZ(vLocationCode), If(vSpaceID, 0), If(vBuildingElementID, 0))
    End Function

    ''' <summary>A key that stays the same for the same row between calls (the client keys its rows by it).</summary>
    Private Shared Function RowGuid(ByVal vKey As String) As Guid
        ' MD5 yields 16 bytes, which is the length the Guid constructor takes. The same key string
        ' therefore always gives the same Guid across calls and server processes.
        Using loMD5 = MD5.Create
            Return New Guid(loMD5.ComputeHash(Encoding.UTF8.GetBytes(vKey)))
        End Using
    End Function

    ''' <summary>The connections of one type in a library, by the location key (with the resource for resource rows).</summary>
    Private Function ReadConnections(ByVal vProjectLetterLibraryID As Integer, ByVal vConnectType As CommonType.CostItemType) As ILookup(Of String, LetterConnect)
        ' Turns the enum into a plain Integer so the query filter compares ConnectType with an
        ' int.
        Dim liType = CInt(vConnectType)
        ' Loads every connection of this type in the library once, then indexes it in memory.
        ' Resource connections get a "ResourceID@" prefix, for example "55@12|A1|0|7"; component
        ' connections have none. A key can hold several connections when a row is in several
        ' letters. A missing key returns an empty sequence, not an error.
        Return _ObjectContext.LetterConnects.Where(Function(c) c.ProjectLetterLibrary_ID = vProjectLetterLibraryID And c.ConnectType = liType).ToList _
            .ToLookup(Function(c) If(c.ResourceID.HasValue, c.ResourceID.Value.ToString & "@", "") & LocationKey(c.ComponentID, c.Sijainti_Tunnus, c.Tila_ID, c.BuildingElementID))
    End Function

    ''' <summary>The connect type of a component location row in the library: schedule rows carry dates.</summary>
    Private Function ComponentConnectType(ByVal vProjectLetterLibraryID As Integer) As CommonType.CostItemType
        ' Only a scheduling library uses ComponentQuantity. Every other library type connects
        ' component location rows as ResourceComponentQuantity.
        If ReturnProjectLetterLibraryType(vProjectLetterLibraryID) = CommonType.LetterLibraryType.Scheduling Then Return CommonType.CostItemType.ComponentQuantity
        Return CommonType.CostItemType.ResourceComponentQuantity
    End Function

    ''' <summary>The letter code of a set of connections: the code all share, or "" when they differ.</summary>
    Private Shared Function CommonCode(ByVal voCodes As IEnumerable(Of String)) As String
        ' NZ makes null and the empty code compare the same. For example, {"A","A"} gives "A",
        ' {"A",""} gives "", and an empty input gives "" because the distinct count is 0.
        Dim loDistinct = voCodes.Select(Function(c) NZ(c)).Distinct.ToList
        Return If(loDistinct.Count = 1, loDistinct(0), "")
    End Function
#End Region

#Region "cost items with connections"
    ''' <summary>
    ''' Components or building elements (vSelectedCostItemType) of the project with the letter their location
    ''' rows are connected to by connections of vConnectType in the library. LowerLevelQuantityLinked tells
    ''' that some location row is connected, LowerLevelQuantityLinkDifferent that the rows are not all in one
    ''' letter. With vReturnOnlyItemsWithNoLetterLink only items with no connected location row are returned.
    ''' </summary>
    Public Function ReturnCostItemsAndLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vReturnOnlyItemsWithNoLetterLink As Boolean,
                                                        ByVal vSelectedCostItemType As CommonType.CostItemType, ByVal vConnectType As CommonType.CostItemType) As IQueryable(Of CostItemBasic)
        ' Connections and location rows are read once up front, and each item then matches its
        ' rows against the lookup in memory.
        Dim loConnections = ReadConnections(vProjectLetterLibraryID, vConnectType)
        Dim loRows = ReadComponentLocations(vProjectID)
        Dim loResult As New List(Of CostItemBasic)

        ' For building elements the items come from the element table itself. An element with no
        ' location rows still produces an item, with LetterCode "" and both link flags false.
        If vSelectedCostItemType = CommonType.CostItemType.BuildingElement Then
            ' Each quantity is cast to Double? before the Sum so that an element with no quantity
            ' rows sums to null rather than failing. That null becomes 0 below.
            Dim loElements = (From b In _ObjectContext.BuildingElement1 Where b.Calculation1.ProjectID = vProjectID
                              Select b.BuildingElementID, CalculationCode = b.Calculation1.Code, b.ClassCode, b.ClassName, b.Code, b.Name, b.Yks,
                                  Quantity = b.BuildingElementQuantities1.Sum(Function(q) CType(q.Quantity, Double?))).ToList
            For Each loElement In loElements.OrderBy(Function(e) e.CalculationCode).ThenBy(Function(e) e.Code)
                Dim liID = loElement.BuildingElementID
                Dim loItem As New CostItemBasic With {.CostItemID = liID, .CostItemType = CShort(vSelectedCostItemType), .CalculationCode = loElement.CalculationCode,
                                                      .ClassCode = loElement.ClassCode, .ClassName = loElement.ClassName, .Code = loElement.Code,
                                                      .Name = loElement.Name, .Unit = loElement.Yks, .Quantity = If(loElement.Quantity, 0)}
                ' Rows whose BuildingElementID is null never equal liID, so they belong to no
                ' element item.
                If FillCostItemConnections(loItem, loRows.Where(Function(r) r.BuildingElementID = liID), loConnections, vReturnOnlyItemsWithNoLetterLink) Then loResult.Add(loItem)
            Next
        Else
            ' For components, only components that have at least one location row appear. GroupBy
            ' keeps the SQL order of each component's first row. The item quantity is the sum of
            ' its location rows' quantities.
            For Each loGroup In loRows.GroupBy(Function(r) r.ComponentID)
                Dim loFirst = loGroup.First
                Dim loItem As New CostItemBasic With {.CostItemID = loFirst.ComponentID, .CostItemType = CShort(vSelectedCostItemType), .CalculationCode = loFirst.CalculationCode,
                                                      .ClassCode = loFirst.ClassCode, .Code = loFirst.Code, .Name = loFirst.Name, .Unit = loFirst.Unit,
                                                      .Quantity = loGroup.Sum(Function(r) If(r.Quantity, 0))}
                ' The descriptive fields come from the component's first row; they are the same on
                ' every row because they are component columns in the SQL.
                If FillCostItemConnections(loItem, loGroup, loConnections, vReturnOnlyItemsWithNoLetterLink) Then loResult.Add(loItem)
            Next
        End If
        ' The list is already built, so any further query on the returned IQueryable runs in
        ' memory.
        Return loResult.AsQueryable
    End Function

    ''' <summary>Sets the letter of a cost item from its location rows; False when the item is left out.</summary>
    Private Shared Function FillCostItemConnections(ByVal voItem As CostItemBasic, ByVal voRows As IEnumerable(Of ComponentLocationRow), ByVal voConnections As ILookup(Of String, LetterConnect), ByVal vOnlyNoLink As Boolean) As Boolean
        ' An unconnected row adds "" to the codes, so a mix of connected and unconnected rows
        ' counts as different letters. Rows connected to "A", "A" and none give codes
        ' {"A","A",""}, so LinkDifferent is true and LetterCode is "".
        Dim loRowCodes As New List(Of String)
        Dim loLinked As New List(Of LetterConnect)
        For Each loRow In voRows
            Dim loRowConnections = voConnections(LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)).ToList
            ' A row connected to several letters adds every one of their codes.
            If loRowConnections.Count = 0 Then loRowCodes.Add("") Else loRowCodes.AddRange(loRowConnections.Select(Function(c) c.LetterCode))
            loLinked.AddRange(loRowConnections)
        Next
        voItem.LowerLevelQuantityLinked = loLinked.Count > 0
        voItem.LowerLevelQuantityLinkDifferent = loRowCodes.Distinct.Count > 1
        voItem.LetterCode = CommonCode(loRowCodes)
        ' The most recently created connection supplies User and ChangeDate. With no connection
        ' these stay as the item had them.
        Dim loLast = loLinked.OrderByDescending(Function(c) c.CreateTime).FirstOrDefault
        If loLast IsNot Nothing Then
            voItem.User = loLast.UserName
            voItem.ChangeDate = loLast.CreateTime
        End If
        ' An item is kept unless the caller asked only for unlinked items and at least one of its
        ' rows is connected.
        Return Not vOnlyNoLink OrElse loLinked.Count = 0
    End Function

    ''' <summary>
    ''' Returns one entry per component location row, with its schedule letter. If the row is
    ''' connected to more than one schedule letter, LetterCode is "" through CommonCode.
    ''' </summary>
    Public Function ReturnComponentLocationsAndScheduleConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vReturnOnlyItemsWithNoLetterLink As Boolean) As IQueryable(Of ScheduleCostItemLocationBasic)
        Dim loConnections = ReadConnections(vProjectLetterLibraryID, CommonType.CostItemType.ComponentQuantity)
        Dim loResult As New List(Of ScheduleCostItemLocationBasic)
        For Each loRow In ReadComponentLocations(vProjectID)
            Dim lsKey = LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)
            Dim loRowConnections = loConnections(lsKey).ToList
            ' With the filter on, any connection, whatever its letter, removes the row from the
            ' result.
            If vReturnOnlyItemsWithNoLetterLink AndAlso loRowConnections.Count > 0 Then Continue For
            Dim loLast = loRowConnections.OrderByDescending(Function(c) c.CreateTime).FirstOrDefault
            ' UniqueID comes from the location key, so the same row keeps the same ID between
            ' calls.
            loResult.Add(New ScheduleCostItemLocationBasic With {.UniqueID = RowGuid(lsKey), .CalculationCode = loRow.CalculationCode, .ClassCode = loRow.ClassCode,
                                                                 .Code = loRow.Code, .Name = loRow.Name, .Quantity = If(loRow.Quantity, 0), .Unit = loRow.Unit,
                                                                 .BuildingElement = loRow.BuildingElementCode, .Space = loRow.SpaceCode, .Location = loRow.LocationCode,
                                                                 .LetterCode = CommonCode(loRowConnections.Select(Function(c) c.LetterCode)),
                                                                 .User = If(loLast Is Nothing, Nothing, loLast.UserName), .ChangeDate = If(loLast Is Nothing, Nothing, loLast.CreateTime),
                                                                 .SpaceID = loRow.SpaceID, .ComponentID = loRow.ComponentID, .BuildingElementID = loRow.BuildingElementID})
        Next
        Return loResult.AsQueryable
    End Function

    ''' <summary>
    ''' Returns one entry per component location row, with its budget or procurement letter. It also
    ''' reports whether resources at that location are connected and whether they sit in another
    ''' letter.
    ''' </summary>
    Public Function ReturnComponentLocationsAndLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vReturnOnlyItemsWithNoLetterLink As Boolean, ByVal vReturnTotalSum As Boolean) As IQueryable(Of CostItemLocationBasic)
        Dim loConnections = ReadConnections(vProjectLetterLibraryID, CommonType.CostItemType.ResourceComponentQuantity)
        ' Resource connections are flattened and re-keyed by location alone, dropping the
        ' "ResourceID@" prefix. This collects all resource connections at one component location
        ' under the row's own key.
        Dim loResourceConnections = ReadConnections(vProjectLetterLibraryID, CommonType.CostItemType.ResourceQuantity) _
            .SelectMany(Function(g) g).ToLookup(Function(c) LocationKey(c.ComponentID, c.Sijainti_Tunnus, c.Tila_ID, c.BuildingElementID))
        ' Costs are only read when totals are asked for. The empty dictionary otherwise makes
        ' every TryGetValue below miss.
        Dim loCosts = If(vReturnTotalSum, ReadComponentLocationCosts(vProjectID), New Dictionary(Of String, Double))
        Dim loResult As New List(Of CostItemLocationBasic)
        For Each loRow In ReadComponentLocations(vProjectID)
            Dim lsKey = LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)
            Dim loRowConnections = loConnections(lsKey).ToList
            If vReturnOnlyItemsWithNoLetterLink AndAlso loRowConnections.Count > 0 Then Continue For
            Dim lsCode = CommonCode(loRowConnections.Select(Function(c) c.LetterCode))
            Dim loResources = loResourceConnections(lsKey).ToList
            Dim loLast = loRowConnections.OrderByDescending(Function(c) c.CreateTime).FirstOrDefault
            Dim ldCost As Double = 0
            ' On a miss TryGetValue sets ldCost to 0, so a row without cost rows, or a call
            ' without vReturnTotalSum, reports a TotalSum of 0.
            loCosts.TryGetValue(lsKey, ldCost)
            loResult.Add(New CostItemLocationBasic With {.UniqueID = RowGuid(lsKey), .CalculationCode = loRow.CalculationCode, .ClassCode = loRow.ClassCode,
                                                         .Code = loRow.Code, .Name = loRow.Name, .Quantity = If(loRow.Quantity, 0), .Unit = loRow.Unit, .TotalSum = ldCost,
                                                         .BuildingElement = loRow.BuildingElementCode, .Space = loRow.SpaceCode, .Location = loRow.LocationCode,
                                                         .LetterCode = lsCode, .User = If(loLast Is Nothing, Nothing, loLast.UserName),
                                                         .ChangeDate = If(loLast Is Nothing, Nothing, loLast.CreateTime), .SpaceID = loRow.SpaceID,
                                                         .ComponentID = loRow.ComponentID, .BuildingElementID = loRow.BuildingElementID,
                                                         .LowerLevelQuantityLinked = loResources.Count > 0,
                                                         .LowerLevelQuantityLinkDifferent = loRowConnections.Count > 1 OrElse loResources.Any(Function(c) c.LetterCode <> lsCode)})
        Next
        Return loResult.AsQueryable
    End Function

    ''' <summary>Resources of the project summed over their location rows, by calculation and resource identity.</summary>
    Public Function ReturnResourcesAndLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vReturnOnlyItemsWithNoLetterLink As Boolean) As IQueryable(Of ResourceCostItemBasic)
        ' Builds one entry per resource identity within a calculation and reports the letter its
        ' location rows share.
        Dim loConnections = ReadConnections(vProjectLetterLibraryID, CommonType.CostItemType.ResourceQuantity)
        Dim loResult As New List(Of ResourceCostItemBasic)
        ' The group key is the calculation code plus class, group, number, name, unit and pricing
        ' flag. The same resource used by several components or locations becomes one item, and a
        ' change of name or unit makes a separate item.
        For Each loGroup In ReadResourceLocations(vProjectID).GroupBy(Function(r) String.Join("|", r.CalculationCode, r.ResourceClass, r.ResourceGroup, r.ResourceNumber, r.Name, r.Unit, r.PricingWithResources))
            Dim loFirst = loGroup.First
            Dim loCodes As New List(Of String)
            Dim loLinked As New List(Of LetterConnect)
            For Each loRow In loGroup
                ' Uses the same "ResourceID@LocationKey" format under which ReadConnections files
                ' resource connections.
                Dim loRowConnections = loConnections(loRow.ResourceID.ToString & "@" & LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)).ToList
                ' As for cost items, an unconnected location adds "", so a resource connected at
                ' only some of its locations gets LetterCode "" and LinkDifferent true.
                If loRowConnections.Count = 0 Then loCodes.Add("") Else loCodes.AddRange(loRowConnections.Select(Function(c) c.LetterCode))
                loLinked.AddRange(loRowConnections)
            Next
            ' The filter is applied after all locations are scanned, because any connected
            ' location excludes the whole resource.
            If vReturnOnlyItemsWithNoLetterLink AndAlso loLinked.Count > 0 Then Continue For
            Dim loLast = loLinked.OrderByDescending(Function(c) c.CreateTime).FirstOrDefault
            ' UniqueID is derived from the group key, so it stays stable as long as the resource
            ' identity fields stay the same.
            loResult.Add(New ResourceCostItemBasic With {.UniqueID = RowGuid(loGroup.Key), .CalculationCode = loFirst.CalculationCode, .ResourceClass = loFirst.ResourceClass,
                                                         .ResourceGroup = loFirst.ResourceGroup, .ResourceNumber = loFirst.ResourceNumber, .Name = loFirst.Name,
                                                         .Quantity = loGroup.Sum(Function(r) If(r.Quantity, 0)), .Unit = loFirst.Unit, .LetterCode = CommonCode(loCodes),
                                                         .User = If(loLast Is Nothing, Nothing, loLast.UserName), .ChangeDate = If(loLast Is Nothing, Nothing, loLast.CreateTime),
                                                         .LowerLevelQuantityLinked = loLinked.Count > 0, .LowerLevelQuantityLinkDifferent = loCodes.Distinct.Count > 1,
                                                         .PricingWithResources = loFirst.PricingWithResources <> 0})
        Next
        Return loResult.AsQueryable
    End Function

    ''' <summary>
    ''' Returns one entry per resource at each component location, with the letter that resource is
    ''' connected to there.
    ''' </summary>
    Public Function ReturnResourceLocationsAndLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vReturnOnlyItemsWithNoLetterLink As Boolean, ByVal vReturnTotalSum As Boolean) As IQueryable(Of ResourceCostItemLocationBasic)
        Dim loConnections = ReadConnections(vProjectLetterLibraryID, CommonType.CostItemType.ResourceQuantity)
        Dim loResult As New List(Of ResourceCostItemLocationBasic)
        For Each loRow In ReadResourceLocations(vProjectID)
            ' The key has the same shape as the resource keys built in ReadConnections, for
            ' example "55@12|A1|0|7".
            Dim lsKey = loRow.ResourceID.ToString & "@" & LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)
            Dim loRowConnections = loConnections(lsKey).ToList
            If vReturnOnlyItemsWithNoLetterLink AndAlso loRowConnections.Count > 0 Then Continue For
            Dim loLast = loRowConnections.OrderByDescending(Function(c) c.CreateTime).FirstOrDefault
            loResult.Add(New ResourceCostItemLocationBasic With {.UniqueID = RowGuid(lsKey), .CalculationCode = loRow.CalculationCode, .ResourceClass = loRow.ResourceClass,
                                                                 .ResourceGroup = loRow.ResourceGroup, .ResourceNumber = loRow.ResourceNumber, .Name = loRow.Name,
                                                                 .Quantity = If(loRow.Quantity, 0), .Unit = loRow.Unit, .TotalSum = If(vReturnTotalSum, If(loRow.TotalSum, 0), 0),
                                                                 .Component = loRow.Component, .BuildingElement = loRow.BuildingElementCode, .Space = loRow.SpaceCode,
                                                                 .Location = loRow.LocationCode, .LetterCode = CommonCode(loRowConnections.Select(Function(c) c.LetterCode)),
                                                                 .User = If(loLast Is Nothing, Nothing, loLast.UserName), .ChangeDate = If(loLast Is Nothing, Nothing, loLast.CreateTime),
                                                                 .SpaceID = loRow.SpaceID, .ComponentID = loRow.ComponentID, .BuildingElementID = loRow.BuildingElementID,
                                                                 .PricingWithResources = loRow.PricingWithResources <> 0})
        Next
        Return loResult.AsQueryable
    End Function
#End Region

#Region "connect"
    ''' <summary>
    ''' Puts a component location row into a letter (an empty code takes it out of its letters). In a
    ''' schedule library the row gets the letter's dates and its quantity as the planned quantity; in other
    ''' libraries the resources of the component at that location follow the row.
    ''' </summary>
    Private Sub ConnectComponentLocation(ByVal vProjectLetterLibraryID As Integer, ByVal vConnectType As CommonType.CostItemType, ByVal voRow As ComponentLocationRow,
                                         ByVal vNewLetterCode As String, ByVal vUserID As String)
        ' The SQL identity of one component location row's connections in a library. COALESCE
        ' makes a null and a 0 space or element match, the same rule LocationKey follows.
        ' Placeholders {0} to {4} are bound from loIdentity, and each DELETE appends its own
        ' connect types as {5} and {6}.
        Const lsIdentity As String = "ProjektiLitteraNimikkeisto_ID = {0} AND MaaraRivi_ID = {1} AND Sijainti_Tunnus = {2} AND COALESCE(Tila_ID, 0) = COALESCE({3}, 0) AND COALESCE(Rakenne_ID, 0) = COALESCE({4}, 0)"
        ' The array order must follow placeholders {0} to {4} of lsIdentity.
        Dim loIdentity() As Object = {vProjectLetterLibraryID, voRow.ComponentID, NZ(voRow.LocationCode), Typed(voRow.SpaceID), Typed(voRow.BuildingElementID)}
        Dim lbSchedule = vConnectType = CommonType.CostItemType.ComponentQuantity
        If lbSchedule Then
            ' For a schedule, the row leaves every schedule letter of the library before any
            ' insert, so this path leaves it in at most one letter.
            ExecuteSql("DELETE FROM LitteraConnect WHERE " & lsIdentity & " AND ConnectType = {5}", loIdentity.Concat({CInt(vConnectType)}).ToArray)
        Else
            ' For other libraries, the row's component connection and the resource connections at
            ' that location are both removed, because the resources follow the row into the new
            ' letter. Resource connections carry the component in MaaraRivi_ID, so the same
            ' identity matches them.
            ExecuteSql("DELETE FROM LitteraConnect WHERE " & lsIdentity & " AND ConnectType IN ({5}, {6})",
                       loIdentity.Concat({CInt(CommonType.CostItemType.ResourceComponentQuantity), CInt(CommonType.CostItemType.ResourceQuantity)}).ToArray)
        End If
        ' An empty or null code stops after the delete, which is how a row is taken out of its
        ' letters.
        If NZ(vNewLetterCode).Length = 0 Then Return

        ' The dates stay null unless this is a schedule and the letter exists in the library.
        Dim ldStart As Date? = Nothing, ldEnd As Date? = Nothing
        If lbSchedule Then
            Dim loLetter = _ObjectContext.Letters.Where(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And l.Tunnus = vNewLetterCode).FirstOrDefault
            If loLetter IsNot Nothing Then
                ldStart = loLetter.StartDate
                ldEnd = loLetter.EndDate
            End If
        End If
        ' MRPanos_ID is NULL, which marks a component location connection rather than a resource
        ' connection. Summa -1 is CShort(True), so the row counts in the letter's quantity.
        ' ScheduleQuantity is the row quantity for a schedule and 0 otherwise.
        ExecuteSql("INSERT INTO LitteraConnect (LitteraConnect_ID, Littera, Rakenne_ID, MaaraRivi_ID, MRPanos_ID, CreateTime, UserName, ScheduleQuantity, StartDate, EndDate, Summa, ProjektiLitteraNimikkeisto_ID, ConnectType, Sijainti_Tunnus, Tila_ID) " &
                   "VALUES ({0}, {1}, {2}, {3}, NULL, {4}, {5}, {6}, {7}, {8}, -1, {9}, {10}, {11}, {12})",
                   Guid.NewGuid, vNewLetterCode, Typed(voRow.BuildingElementID), voRow.ComponentID, Date.Now, NZ(vUserID), If(lbSchedule, If(voRow.Quantity, 0), 0),
                   Typed(ldStart), Typed(ldEnd), vProjectLetterLibraryID, CInt(vConnectType), NZ(voRow.LocationCode), Typed(voRow.SpaceID))
        ' Every resource of the component in MaaraRivinPanokset gets a ResourceQuantity connection
        ' in the same letter at the same location.
        If Not lbSchedule Then
            ExecuteSql("INSERT INTO LitteraConnect (Littera, Rakenne_ID, MaaraRivi_ID, MRPanos_ID, CreateTime, UserName, ScheduleQuantity, Summa, ProjektiLitteraNimikkeisto_ID, ConnectType, Sijainti_Tunnus, Tila_ID) " &
                       "SELECT {0}, {1}, R.MaaraRivi_ID, R.ID, {2}, {3}, 0, -1, {4}, {5}, {6}, {7} FROM MaaraRivinPanokset R WHERE R.MaaraRivi_ID = {8}",
                       vNewLetterCode, Typed(voRow.BuildingElementID), Date.Now, NZ(vUserID), vProjectLetterLibraryID, CInt(CommonType.CostItemType.ResourceQuantity),
                       NZ(voRow.LocationCode), Typed(voRow.SpaceID), voRow.ComponentID)
        End If
    End Sub

    ''' <summary>
    ''' Puts a resource at a component location row into a letter; the letter also gets the component
    ''' location row (ResourceComponentQuantity) unless it has it already.
    ''' </summary>
    Private Sub ConnectResourceLocation(ByVal vProjectLetterLibraryID As Integer, ByVal voRow As ResourceLocationRow, ByVal vNewLetterCode As String, ByVal vUserID As String)
        ' Removes this resource's connection at this location in any letter of the library, so it
        ' ends up in at most one letter there. Component location connections are left alone here.
        ExecuteSql("DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = {0} AND MRPanos_ID = {1} AND Sijainti_Tunnus = {2} AND COALESCE(Tila_ID, 0) = COALESCE({3}, 0) " &
                   "AND COALESCE(Rakenne_ID, 0) = COALESCE({4}, 0) AND ConnectType = {5}",
                   vProjectLetterLibraryID, voRow.ResourceID, NZ(voRow.LocationCode), Typed(voRow.SpaceID), Typed(voRow.BuildingElementID), CInt(CommonType.CostItemType.ResourceQuantity))
        ' With an empty code only the removal happens. Any component location connection left
        ' without resources is cleared later by
        ' DeleteLetterConnectResourceComponentsWithoutResource in ConnectResourceLocations.
        If NZ(vNewLetterCode).Length = 0 Then Return
        ' Both inserts share this array. The resource insert uses {0} to {9}, and the component
        ' insert also uses {10}, the ResourceComponentQuantity type.
        Dim loValues() As Object = {vNewLetterCode, Typed(voRow.BuildingElementID), voRow.ComponentID, voRow.ResourceID, Date.Now, NZ(vUserID), vProjectLetterLibraryID,
                                    CInt(CommonType.CostItemType.ResourceQuantity), NZ(voRow.LocationCode), Typed(voRow.SpaceID), CInt(CommonType.CostItemType.ResourceComponentQuantity)}
        ' Summa -1 makes the resource count in the letter's quantity.
        ExecuteSql("INSERT INTO LitteraConnect (Littera, Rakenne_ID, MaaraRivi_ID, MRPanos_ID, CreateTime, UserName, ScheduleQuantity, Summa, ProjektiLitteraNimikkeisto_ID, ConnectType, Sijainti_Tunnus, Tila_ID) " &
                   "VALUES ({0}, {1}, {2}, {3}, {4}, {5}, 0, -1, {6}, {7}, {8}, {9})", loValues)
        ' A SELECT without FROM and guarded by NOT EXISTS adds the component location row to this
        ' letter only when it is not there yet. Its connections to other letters are not removed,
        ' so the row can sit in several letters. ReturnComponentLocationsAndLetterConnections
        ' reports that through loRowConnections.Count > 1.
        ExecuteSql("INSERT INTO LitteraConnect (Littera, Rakenne_ID, MaaraRivi_ID, MRPanos_ID, CreateTime, UserName, ScheduleQuantity, Summa, ProjektiLitteraNimikkeisto_ID, ConnectType, Sijainti_Tunnus, Tila_ID) " &
                   "SELECT {0}, {1}, {2}, NULL, {4}, {5}, 0, -1, {6}, {10}, {8}, {9} WHERE NOT EXISTS (SELECT * FROM LitteraConnect C WHERE C.ProjektiLitteraNimikkeisto_ID = {6} " &
                   "AND C.Littera = {0} AND C.ConnectType = {10} AND C.MaaraRivi_ID = {2} AND C.Sijainti_Tunnus = {8} AND COALESCE(C.Tila_ID, 0) = COALESCE({9}, 0) AND COALESCE(C.Rakenne_ID, 0) = COALESCE({1}, 0))",
                   loValues)
    End Sub

    ''' <summary>
    ''' The library type, not the calling method, decides whether rows are connected as schedule or
    ''' budget rows. Each row is handled on its own; the values are marked for recalculation once at
    ''' the end; True is returned whenever no exception is raised.
    ''' </summary>
    Private Function ConnectComponentLocations(ByVal vProjectLetterLibraryID As Integer, ByVal voRows As IEnumerable(Of ComponentLocationRow), ByVal vNewLetterCode As String, ByVal vUserID As String) As Boolean
        Dim liType = ComponentConnectType(vProjectLetterLibraryID)
        ' ToList evaluates the caller's filter once before any row is written.
        For Each loRow In voRows.ToList
            ConnectComponentLocation(vProjectLetterLibraryID, liType, loRow, vNewLetterCode, vUserID)
        Next
        MarkLetterValuesToCalculate(vProjectLetterLibraryID)
        Return True
    End Function

    ''' <summary>
    ''' The schedule variants take the project ID from the caller, while the others look it up from
    ''' the library. Both go through ConnectComponentLocations.
    ''' </summary>
    Public Function UpdateBuildingElementScheduleLetterConnection(ByVal vBuildingElementID As Integer, ByVal vNewLetterCode As String, ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String) As Boolean
        ' Only location rows broken down to this building element match, and each of them is
        ' connected.
        Return ConnectComponentLocations(vProjectLetterLibraryID, ReadComponentLocations(vProjectID, "AND E.Rakenne_ID = {1}", vBuildingElementID), vNewLetterCode, vUserID)
    End Function

    Public Function UpdateBuildingElementLetterConnection(ByVal vBuildingElementID As Integer, ByVal vNewLetterCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String) As Boolean
        ' Reads the project from the library, so the library must exist.
        Dim liProjectID = GetLibrary(vProjectLetterLibraryID).ProjectID
        Return ConnectComponentLocations(vProjectLetterLibraryID, ReadComponentLocations(liProjectID, "AND E.Rakenne_ID = {1}", vBuildingElementID), vNewLetterCode, vUserID)
    End Function

    ''' <summary>
    ''' Connects every location row of the component.
    ''' </summary>
    Public Function UpdateComponentScheduleLetterConnection(ByVal vComponentID As Integer, ByVal vNewLetterCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal vProjectID As Integer, ByVal vUserID As String) As Boolean
        Return ConnectComponentLocations(vProjectLetterLibraryID, ReadComponentLocations(vProjectID, "AND M.ID = {1}", vComponentID), vNewLetterCode, vUserID)
    End Function

    Public Function UpdateComponentLetterConnection(ByVal vComponentID As Integer, ByVal vNewLetterCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String) As Boolean
        Dim liProjectID = GetLibrary(vProjectLetterLibraryID).ProjectID
        Return ConnectComponentLocations(vProjectLetterLibraryID, ReadComponentLocations(liProjectID, "AND M.ID = {1}", vComponentID), vNewLetterCode, vUserID)
    End Function

    ''' <summary>
    ''' Null and 0 IDs, and null and empty location codes, compare equal here, the same rule
    ''' LocationKey and the SQL COALESCE follow.
    ''' </summary>
    Private Function SameLocation(ByVal voRow As ComponentLocationRow, ByVal vBuildingElementID As Integer?, ByVal vSpaceID As Integer?, ByVal vLocation As String) As Boolean
        Return If(voRow.BuildingElementID, 0) = If(vBuildingElementID, 0) AndAlso If(voRow.SpaceID, 0) = If(vSpaceID, 0) AndAlso NZ(voRow.LocationCode) = NZ(vLocation)
    End Function

    Public Function UpdateComponentQuantityScheduleLetterConnection(ByVal vComponentID As Integer, ByVal vBuildingElementID As Integer?, ByVal vSpaceID As Integer?, ByVal vLocation As String,
                                                                    ByVal vPreviousLetterCode As String, ByVal vNewLetterCode As String, ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String) As Boolean
        ' SQL narrows the rows to the component, and the location match is done in memory. Usually
        ' one row remains, but every matching row is connected.
        Dim loRows = ReadComponentLocations(vProjectID, "AND M.ID = {1}", vComponentID).Where(Function(r) SameLocation(r, vBuildingElementID, vSpaceID, vLocation))
        Return ConnectComponentLocations(vProjectLetterLibraryID, loRows, vNewLetterCode, vUserID)
    End Function

    Public Function UpdateComponentQuantityLetterConnection(ByVal vComponentID As Integer, ByVal vBuildingElementID As Integer?, ByVal vSpaceID As Integer?, ByVal vLocation As String,
                                                            ByVal vPreviousLetterCode As String, ByVal vNewLetterCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String) As Boolean
        Dim liProjectID = GetLibrary(vProjectLetterLibraryID).ProjectID
        ' Same as the schedule variant except that the project comes from the library.
        Dim loRows = ReadComponentLocations(liProjectID, "AND M.ID = {1}", vComponentID).Where(Function(r) SameLocation(r, vBuildingElementID, vSpaceID, vLocation))
        Return ConnectComponentLocations(vProjectLetterLibraryID, loRows, vNewLetterCode, vUserID)
    End Function

    ''' <summary>
    ''' Compares the same identity fields used for the grouping key in
    ''' ReturnResourcesAndLetterConnections, except the calculation code, with null and empty
    ''' treated alike.
    ''' </summary>
    Private Shared Function SameResource(ByVal voRow As ResourceLocationRow, ByVal vResourceClass As String, ByVal vResourceGroup As String, ByVal vResourceNumber As String,
                                         ByVal vResourceName As String, ByVal vResourceUnit As String, ByVal vPricingWithResources As Boolean) As Boolean
        Return NZ(voRow.ResourceClass) = NZ(vResourceClass) AndAlso NZ(voRow.ResourceGroup) = NZ(vResourceGroup) AndAlso NZ(voRow.ResourceNumber) = NZ(vResourceNumber) AndAlso
               NZ(voRow.Name) = NZ(vResourceName) AndAlso NZ(voRow.Unit) = NZ(vResourceUnit) AndAlso (voRow.PricingWithResources <> 0) = vPricingWithResources
    End Function

    ''' <summary>
    ''' Each resource location is rewritten; then component location connections with no resource
    ''' left in their letter are removed, and the values are marked for recalculation. Moving the
    ''' only resource from "A" to "B" takes the component location row out of "A" but leaves it in
    ''' "B".
    ''' </summary>
    Private Function ConnectResourceLocations(ByVal vProjectLetterLibraryID As Integer, ByVal voRows As IEnumerable(Of ResourceLocationRow), ByVal vNewLetterCode As String, ByVal vUserID As String) As Boolean
        For Each loRow In voRows.ToList
            ConnectResourceLocation(vProjectLetterLibraryID, loRow, vNewLetterCode, vUserID)
        Next
        DeleteLetterConnectResourceComponentsWithoutResource(vProjectLetterLibraryID)
        MarkLetterValuesToCalculate(vProjectLetterLibraryID)
        Return True
    End Function

    ''' <summary>Puts the resource (by calculation and resource identity) at all its location rows into a letter.</summary>
    Public Function UpdateResourceLetterConnection(ByVal vProjectID As Integer, ByVal vCalculationCode As String, ByVal vResourceClass As String, ByVal vResourceGroup As String,
                                                   ByVal vResourceNumber As String, ByVal vResourceName As String, ByVal vResourceUnit As String, ByVal vPricingWithResources As Boolean,
                                                   ByVal vPreviousLetterCode As String, ByVal vNewLetterCode As String, ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String) As Boolean
        ' SQL narrows the rows to the calculation, and the resource identity is matched in memory,
        ' so every location of that resource in the calculation is connected.
        Dim loRows = ReadResourceLocations(vProjectID, "AND QKL.AlakohdeTunnus = {1}", NZ(vCalculationCode)) _
            .Where(Function(r) SameResource(r, vResourceClass, vResourceGroup, vResourceNumber, vResourceName, vResourceUnit, vPricingWithResources))
        Return ConnectResourceLocations(vProjectLetterLibraryID, loRows, vNewLetterCode, vUserID)
    End Function

    Public Function UpdateResourceQuantityLetterConnection(ByVal vPricingWithResources As Boolean, ByVal vResourceClass As String, ByVal vResourceGroup As String, ByVal vResourceNumber As String,
                                                           ByVal vResourceName As String, ByVal vResourceUnit As String, ByVal vComponentID As Integer, ByVal vBuildingElementID As Integer?,
                                                           ByVal vSpaceID As Integer?, ByVal vLocation As String, ByVal vPreviousLetterCode As String, ByVal vNewLetterCode As String,
                                                           ByVal vProjectLetterLibraryID As Integer, ByVal vUserID As String) As Boolean
        ' The project comes from the library, SQL narrows the rows to the component, and the
        ' identity and location are matched in memory.
        Dim liProjectID = GetLibrary(vProjectLetterLibraryID).ProjectID
        Dim loRows = ReadResourceLocations(liProjectID, "AND QKL.MRID = {1}", vComponentID) _
            .Where(Function(r) SameResource(r, vResourceClass, vResourceGroup, vResourceNumber, vResourceName, vResourceUnit, vPricingWithResources) AndAlso
                               If(r.BuildingElementID, 0) = If(vBuildingElementID, 0) AndAlso If(r.SpaceID, 0) = If(vSpaceID, 0) AndAlso NZ(r.LocationCode) = NZ(vLocation))
        Return ConnectResourceLocations(vProjectLetterLibraryID, loRows, vNewLetterCode, vUserID)
    End Function
#End Region

#Region "connections of a letter"
    ''' <summary>
    ''' Reads the letter's schedule rows from QScheduleCostItems and materialises them. Sum is true
    ''' for any nonzero SumQuantity, so the stored -1 reads as true. TotalHours is the quantity
    ''' times hours per unit, with null hours read as 0.
    ''' </summary>
    Public Function ReturnScheduleCostItems(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String) As IQueryable(Of ScheduleComponentLocation)
        Return (From c In _ObjectContext.QScheduleCostItems Where c.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And c.LetterCode = vLetterCode
                Order By c.CalculationCode, c.ComponentCode, c.LocationCode
                Select New ScheduleComponentLocation With {.LetterConnectID = c.LetterConnect_ID, .ComponentID = c.Component_ID, .CalculationCode = c.CalculationCode,
                                                           .Code = c.ComponentCode, .Name = c.ComponentName, .Quantity = c.Quantity, .Unit = c.ComponentUnit,
                                                           .Sum = c.SumQuantity <> 0, .HoursPerUnit = If(c.HoursPerUnit, 0), .TotalHours = c.Quantity * If(c.HoursPerUnit, 0),
                                                           .LocationCode = c.LocationCode, .BuildingElement = c.BuildingElement, .Space = c.SpaceCode,
                                                           .StartDate = c.StartDate, .EndDate = c.EndDate, .User = c.UserName, .ChangeDate = c.CreateTime,
                                                           .PlannerQuantity = c.ScheduleQuantity}).ToList.AsQueryable
    End Function

    Public Function ReturnComponentCostItems(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String) As IQueryable(Of LetterConnectComponentLocation)
        Dim liType = CInt(CommonType.CostItemType.ResourceComponentQuantity)
        ' Collects the IDs of the letter's component location connections
        ' (ResourceComponentQuantity).
        Dim loIDs = New HashSet(Of Guid)(_ObjectContext.LetterConnects.Where(Function(c) c.ProjectLetterLibrary_ID = vProjectLetterLibraryID And c.LetterCode = vLetterCode And c.ConnectType = liType).Select(Function(c) c.LetterConnectID).ToList)
        ' The view rows are loaded and then kept only when their connection ID is in loIDs. This
        ' filter runs in memory after ToList, so the result holds only component location
        ' connections.
        Return (From c In _ObjectContext.QComponentCostItems Where c.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And c.LetterCode = vLetterCode
                Order By c.CalculationCode, c.Code, c.LocationCode).ToList.Where(Function(c) loIDs.Contains(c.LetterConnect_ID)) _
                .Select(Function(c) New LetterConnectComponentLocation With {.LetterConnectID = c.LetterConnect_ID, .ComponentID = c.Component_ID, .CalculationCode = c.CalculationCode,
                                                                             .Code = c.Code, .Name = c.Name, .Quantity = If(c.Quantity, 0), .Unit = c.Unit, .Sum = c.SumQuantity <> 0,
                                                                             .TotalSum = If(c.TotalSum, 0), .PricePerUnit = If(If(c.Quantity, 0) = 0, 0, If(c.TotalSum, 0) / c.Quantity.Value),
                                                                             .LocationCode = c.LocationCode, .BuildingElement = c.BuildingElement, .Space = c.SpaceCode,
                                                                             .User = c.UserName, .ChangeDate = c.CreateTime}).AsQueryable
    End Function

    ''' <summary>
    ''' Reads the letter's resource connections from QResourceCostItems and builds one entry per
    ''' connection after the query has run.
    ''' </summary>
    Public Function ReturnResourceCostItems(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String) As IQueryable(Of LetterConnectResourceLocation)
        Return (From c In _ObjectContext.QResourceCostItems Where c.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And c.LetterCode = vLetterCode
                Order By c.CalculationCode, c.ResourceNumber, c.Component, c.LocationCode).ToList _
                .Select(Function(c) New LetterConnectResourceLocation With {.LetterConnectID = c.LetterConnect_ID, .ResourceID = If(c.Resource_ID, 0), .CalculationCode = c.CalculationCode,
                                                                            .ResourceClass = c.ResourceClass, .ResourceGroup = c.ResourceGroup, .ResourceNumber = c.ResourceNumber,
                                                                            .Name = c.Name, .Quantity = If(c.Quantity, 0), .Unit = c.Unit, .Sum = c.SumQuantity <> 0,
                                                                            .PricePerUnit = If(c.PricePerUnit, 0), .TotalSum = If(c.Quantity, 0) * If(c.PricePerUnit, 0),
                                                                            .Component = c.Component, .BuildingElement = c.BuildingElement, .Space = c.SpaceCode,
                                                                            .LocationCode = c.LocationCode, .User = c.UserName, .ChangeDate = c.CreateTime,
                                                                            .PricingWithResources = If(c.PricingWithResources, 0) <> 0}).AsQueryable
    End Function

    ''' <summary>Sets whether the connection counts in the letter's quantity (vSum is CShort of a Boolean).</summary>
    Public Sub UpdateLetterConnectCostItem(ByVal vLetterConnectID As Guid, ByVal vSum As Short, ByVal vUserID As String)
        ' Single raises an exception when no connection, or more than one, has this ID.
        Dim loConnection = _ObjectContext.LetterConnects.Single(Function(c) c.LetterConnectID = vLetterConnectID)
        loConnection.Summa = vSum
        loConnection.UserName = NZ(vUserID)
        loConnection.CreateTime = Date.Now
        ' Loads the library so its recalculation flag can be set to -1 (True as Short). The flag
        ' is saved in the same SaveChanges as the connection.
        loConnection.ProjectLetterLibraryReference.Load()
        loConnection.ProjectLetterLibrary.CalculateLetterValues = -1
        _ObjectContext.SaveChanges()
    End Sub

    ''' <summary>
    ''' Single raises an exception for an unknown ID, and so does every method below that calls
    ''' this.
    ''' </summary>
    Private Function GetConnection(ByVal vLetterConnectID As Guid) As LetterConnect
        Return _ObjectContext.LetterConnects.Single(Function(c) c.LetterConnectID = vLetterConnectID)
    End Function

    Public Function ReturnProjectLetterLibraryIDForLetterConnectID(ByVal vLetterConnectID As Guid) As Integer
        Return GetConnection(vLetterConnectID).ProjectLetterLibrary_ID
    End Function

    Public Function ReturnLetterCodeForLetterConnectID(ByVal vLetterConnectID As Guid) As String
        Return GetConnection(vLetterConnectID).LetterCode
    End Function

    Public Function ReturnProjectLetterLibraryTypeForLetterConnectID(ByVal vLetterConnectID As Guid) As Short
        Return ReturnProjectLetterLibraryType(GetConnection(vLetterConnectID).ProjectLetterLibrary_ID)
    End Function

    Public Sub DeleteLetterConnectCostItem(ByVal vLetterConnectID As Guid)
        ' The library ID is read before the delete, because afterwards the connection no longer
        ' exists to look it up.
        Dim liLibraryID = ReturnProjectLetterLibraryIDForLetterConnectID(vLetterConnectID)
        ExecuteSql("DELETE FROM LitteraConnect WHERE LitteraConnect_ID = {0}", vLetterConnectID)
        MarkLetterValuesToCalculate(liLibraryID)
    End Sub

    ''' <summary>
    ''' After a component location row has left its letter, deletes the resource connections at that location
    ''' that no longer have the component location row in their letter.
    ''' </summary>
    Public Sub DeleteResourceComponentLetterConnections(ByVal voLocation As LetterConnectComponentLocation)
        ' Matches resource connections of this component and location code in any library. The
        ' correlated NOT EXISTS compares each one's own library, letter, space and building
        ' element with the component location connections, and deletes only those whose letter no
        ' longer holds the row.
        ExecuteSql("DELETE FROM LitteraConnect WHERE ConnectType = {0} AND MaaraRivi_ID = {1} AND Sijainti_Tunnus = {2} AND NOT EXISTS (SELECT * FROM LitteraConnect C " &
                   "WHERE C.ProjektiLitteraNimikkeisto_ID = LitteraConnect.ProjektiLitteraNimikkeisto_ID AND C.Littera = LitteraConnect.Littera AND C.ConnectType = {3} " &
                   "AND C.MaaraRivi_ID = LitteraConnect.MaaraRivi_ID AND C.Sijainti_Tunnus = LitteraConnect.Sijainti_Tunnus AND COALESCE(C.Tila_ID, 0) = COALESCE(LitteraConnect.Tila_ID, 0) " &
                   "AND COALESCE(C.Rakenne_ID, 0) = COALESCE(LitteraConnect.Rakenne_ID, 0))",
                   CInt(CommonType.CostItemType.ResourceQuantity), voLocation.ComponentID, NZ(voLocation.LocationCode), CInt(CommonType.CostItemType.ResourceComponentQuantity))
    End Sub

    ''' <summary>Deletes the component location rows of letters that none of the component's resources at that location is connected to any more.</summary>
    Public Sub DeleteLetterConnectResourceComponentsWithoutResource(ByVal vProjectLetterLibraryID As Integer)
        ' Only components that have resources are touched (EXISTS on MaaraRivinPanokset). A
        ' component without resources never gets resource connections, so its component location
        ' connections would otherwise always be deleted here.
        ExecuteSql("DELETE FROM LitteraConnect WHERE ProjektiLitteraNimikkeisto_ID = {0} AND ConnectType = {1} " &
                   "AND EXISTS (SELECT * FROM MaaraRivinPanokset R WHERE R.MaaraRivi_ID = LitteraConnect.MaaraRivi_ID) " &
                   "AND NOT EXISTS (SELECT * FROM LitteraConnect C WHERE C.ProjektiLitteraNimikkeisto_ID = {0} AND C.ConnectType = {2} AND C.Littera = LitteraConnect.Littera " &
                   "AND C.MaaraRivi_ID = LitteraConnect.MaaraRivi_ID AND C.Sijainti_Tunnus = LitteraConnect.Sijainti_Tunnus AND COALESCE(C.Tila_ID, 0) = COALESCE(LitteraConnect.Tila_ID, 0) " &
                   "AND COALESCE(C.Rakenne_ID, 0) = COALESCE(LitteraConnect.Rakenne_ID, 0))",
                   vProjectLetterLibraryID, CInt(CommonType.CostItemType.ResourceComponentQuantity), CInt(CommonType.CostItemType.ResourceQuantity))
    End Sub
#End Region

End Class
