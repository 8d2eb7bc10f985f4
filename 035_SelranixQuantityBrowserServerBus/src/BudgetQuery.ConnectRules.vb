Imports System.Xml.Linq
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel

''' <summary>
''' Connecting many cost items at once: by the rules of a common rule library, and by copying the
''' connections of another project's letter library.
''' </summary>
Partial Public Class BudgetQuery

#Region "rules"
    ''' <summary>A rule condition: empty matches everything, * and ? are wildcards, case is ignored.</summary>
    Private Shared Function Matches(ByVal vValue As String, ByVal vPattern As String) As Boolean
        If NZ(vPattern).Length = 0 Then Return True
        Return NZ(vValue).ToUpperInvariant Like vPattern.ToUpperInvariant
    End Function

    ''' <summary>Makes sure the library has the letter; a missing one is added with the code and unit given.</summary>
    Private Sub EnsureLetter(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String, ByVal vName As String, ByVal vUnit As String, ByVal vUserID As String)
        Dim loLibrary = GetLibrary(vProjectLetterLibraryID)
        If _ObjectContext.Letters.Any(Function(l) l.ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID And l.Tunnus = vLetterCode) Then Return
        _ObjectContext.AddToLetters(New Letter With {.ProjectID = loLibrary.ProjectID, .ProjektiLitteraNimikkeisto_ID = vProjectLetterLibraryID, .Tunnus = vLetterCode,
                                                     .Selite = vName, .Yksikko = vUnit, .ExternalLock = "", .UserName = NZ(vUserID), .CreateTime = Date.Now})
        _ObjectContext.SaveChanges()
    End Sub

    Private Sub SetConnectionSum(ByVal vProjectLetterLibraryID As Integer, ByVal vLetterCode As String, ByVal vComponentID As Integer, ByVal vLocationCode As String, ByVal vSum As Short)
        ExecuteSql("UPDATE LitteraConnect SET Summa = {3} WHERE ProjektiLitteraNimikkeisto_ID = {0} AND Littera = {1} AND MaaraRivi_ID = {2} AND Sijainti_Tunnus = {4}",
                   vProjectLetterLibraryID, vLetterCode, vComponentID, vSum, NZ(vLocationCode))
    End Sub

    ''' <summary>
    ''' Connects the project's cost items to letters by the rules (XML: Rules/Rule elements with OrderNo,
    ''' LetterCode, Sum and the conditions as attributes) in their order: the first rule that matches a
    ''' component location row (or, for a rule with resource conditions, a resource at it) decides its
    ''' letter. Without vReplaceLitteraConnect rows that already have a letter keep it. Letters the rules
    ''' name and the library lacks are added.
    ''' </summary>
    Public Sub ApplyLetterConnectRulesToProject(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vReplaceLitteraConnect As Boolean, ByVal vRuleList As String, ByVal vUserID As String)
        Dim liComponentType = ComponentConnectType(vProjectLetterLibraryID)
        Dim lbResources = liComponentType <> CommonType.CostItemType.ComponentQuantity
        Dim loComponentConnections = ReadConnections(vProjectLetterLibraryID, liComponentType)
        Dim loResourceConnections = ReadConnections(vProjectLetterLibraryID, CommonType.CostItemType.ResourceQuantity)
        Dim loRows = ReadComponentLocations(vProjectID)
        Dim loRowsByComponent = loRows.ToLookup(Function(r) r.ComponentID)
        Dim loResources = If(lbResources, ReadResourceLocations(vProjectID), New List(Of ResourceLocationRow))
        Dim loDone As New HashSet(Of String)

        Dim loRules = XElement.Parse(vRuleList).Elements("Rule").OrderBy(Function(r) CDbl(If(r.Attribute("OrderNo"), New XAttribute("OrderNo", 0)).Value))
        For Each loRule In loRules
            Dim lsAttr = Function(n As String) If(loRule.Attribute(n) Is Nothing, "", loRule.Attribute(n).Value)
            Dim lsLetter = lsAttr("LetterCode")
            If lsLetter.Length = 0 Then Continue For
            Dim liSum = CShort(If(lsAttr("Sum").Length = 0, "-1", lsAttr("Sum")))
            Dim lbResourceRule = lsAttr("ResourceType").Length > 0 Or lsAttr("Resource").Length > 0 Or lsAttr("ResourceGroup").Length > 0
            Dim lbLetterUsed = False

            Dim lfComponentMatches = Function(r As ComponentLocationRow) Matches(r.ClassCode, lsAttr("ClassCode")) AndAlso Matches(r.Code, lsAttr("Code")) AndAlso
                                                                          Matches(r.GroupCode, lsAttr("GroupCode")) AndAlso Matches(r.BuildingElementClassCode, lsAttr("BuildingElementClassCode")) AndAlso
                                                                          Matches(r.BuildingElementCode, lsAttr("BuildingElementCode"))
            If lbResourceRule Then
                If Not lbResources Then Continue For
                For Each loResource In loResources
                    Dim lsKey = loResource.ResourceID.ToString & "@" & LocationKey(loResource.ComponentID, loResource.LocationCode, loResource.SpaceID, loResource.BuildingElementID)
                    If loDone.Contains(lsKey) Then Continue For
                    If Not (Matches(loResource.ResourceClass, lsAttr("ResourceType")) AndAlso (Matches(loResource.ResourceNumber, lsAttr("Resource")) OrElse Matches(loResource.Name, lsAttr("Resource"))) AndAlso
                            Matches(loResource.ResourceGroup, lsAttr("ResourceGroup")) AndAlso Matches(loResource.Unit, lsAttr("Unit"))) Then Continue For
                    Dim loComponentRow = loRowsByComponent(loResource.ComponentID).FirstOrDefault(Function(r) SameLocation(r, loResource.BuildingElementID, loResource.SpaceID, loResource.LocationCode))
                    If loComponentRow Is Nothing OrElse Not lfComponentMatches(loComponentRow) Then Continue For
                    If Not vReplaceLitteraConnect AndAlso loResourceConnections(lsKey).Any Then Continue For
                    If Not lbLetterUsed Then EnsureLetter(vProjectLetterLibraryID, lsLetter, Nothing, lsAttr("Unit"), vUserID) : lbLetterUsed = True
                    ConnectResourceLocation(vProjectLetterLibraryID, loResource, lsLetter, vUserID)
                    loDone.Add(lsKey)
                    If liSum = 0 Then SetConnectionSum(vProjectLetterLibraryID, lsLetter, loResource.ComponentID, loResource.LocationCode, liSum)
                Next
            Else
                For Each loRow In loRows
                    Dim lsKey = LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)
                    If loDone.Contains(lsKey) Then Continue For
                    If Not (lfComponentMatches(loRow) AndAlso Matches(loRow.Unit, lsAttr("Unit"))) Then Continue For
                    If Not vReplaceLitteraConnect AndAlso loComponentConnections(lsKey).Any Then Continue For
                    If Not lbLetterUsed Then EnsureLetter(vProjectLetterLibraryID, lsLetter, Nothing, lsAttr("Unit"), vUserID) : lbLetterUsed = True
                    ConnectComponentLocation(vProjectLetterLibraryID, liComponentType, loRow, lsLetter, vUserID)
                    loDone.Add(lsKey)
                    If liSum = 0 Then SetConnectionSum(vProjectLetterLibraryID, lsLetter, loRow.ComponentID, loRow.LocationCode, liSum)
                Next
            End If
        Next
        If lbResources Then DeleteLetterConnectResourceComponentsWithoutResource(vProjectLetterLibraryID)
        MarkLetterValuesToCalculate(vProjectLetterLibraryID)
    End Sub
#End Region

#Region "copy"
    ''' <summary>
    ''' Copies the letter connections of another project's library to this project's library, matching
    ''' components by calculation code and component code. With vUseSourceLocations a location row gets the
    ''' letter of the same location row (location, space and building element codes) in the source; without
    ''' it every location row of the component gets the letter most of the source component's rows have.
    ''' Resources connected to another letter than their component location row are copied the same way
    ''' (not into or from schedule libraries). Without vReplaceLitteraConnect rows that already have a
    ''' letter keep it. The letters used are copied to the library when it lacks them.
    ''' </summary>
    Public Sub CopyLetterConnectionsFromProject(ByVal vSourceProjectID As Integer, ByVal vSourceProjectLetterLibraryID As Integer, ByVal vDestProjectID As Integer,
                                                ByVal vDestProjectLetterLibraryID As Integer, ByVal vReplaceLitteraConnect As Boolean,
                                                ByVal vSourceLetterLibraryType As CommonType.LetterLibraryType, ByVal vUserID As String, ByVal vUseSourceLocations As Boolean)
        Dim liSourceType = If(vSourceLetterLibraryType = CommonType.LetterLibraryType.Scheduling, CommonType.CostItemType.ComponentQuantity, CommonType.CostItemType.ResourceComponentQuantity)
        Dim liDestType = ComponentConnectType(vDestProjectLetterLibraryID)
        Dim loSourceConnections = ReadConnections(vSourceProjectLetterLibraryID, liSourceType)
        Dim loDestConnections = ReadConnections(vDestProjectLetterLibraryID, liDestType)
        Dim lfComponentKey = Function(r As ComponentLocationRow) NZ(r.CalculationCode) & "|" & NZ(r.Code)
        Dim lfLocationKey = Function(r As ComponentLocationRow) lfComponentKey(r) & "|" & NZ(r.LocationCode) & "|" & NZ(r.SpaceCode) & "|" & NZ(r.BuildingElementCode)

        ' The letter of each source location row, and of each source component by the most rows.
        Dim loSourceByLocation As New Dictionary(Of String, String)
        Dim loSourceRows = ReadComponentLocations(vSourceProjectID)
        For Each loRow In loSourceRows
            Dim lsCode = loSourceConnections(LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)).Select(Function(c) c.LetterCode).FirstOrDefault
            If lsCode IsNot Nothing Then loSourceByLocation(lfLocationKey(loRow)) = lsCode
        Next
        Dim loSourceByComponent = loSourceRows.Where(Function(r) loSourceByLocation.ContainsKey(lfLocationKey(r))).GroupBy(lfComponentKey) _
            .ToDictionary(Function(g) g.Key, Function(g) g.GroupBy(Function(r) loSourceByLocation(lfLocationKey(r))).OrderByDescending(Function(c) c.Count).First.Key)

        Dim loUsedLetters As New HashSet(Of String)
        Dim loDestRows = ReadComponentLocations(vDestProjectID)
        For Each loRow In loDestRows
            Dim lsCode As String = Nothing
            If vUseSourceLocations Then loSourceByLocation.TryGetValue(lfLocationKey(loRow), lsCode) Else loSourceByComponent.TryGetValue(lfComponentKey(loRow), lsCode)
            If lsCode Is Nothing Then Continue For
            If Not vReplaceLitteraConnect AndAlso loDestConnections(LocationKey(loRow.ComponentID, loRow.LocationCode, loRow.SpaceID, loRow.BuildingElementID)).Any Then Continue For
            If loUsedLetters.Add(lsCode) Then CopyLetter(vSourceProjectLetterLibraryID, vDestProjectLetterLibraryID, lsCode, vUserID)
            ConnectComponentLocation(vDestProjectLetterLibraryID, liDestType, loRow, lsCode, vUserID)
        Next

        ' Resources in another letter than their component location row.
        If liSourceType = CommonType.CostItemType.ResourceComponentQuantity And liDestType = CommonType.CostItemType.ResourceComponentQuantity Then
            Dim loSourceResourceConnections = ReadConnections(vSourceProjectLetterLibraryID, CommonType.CostItemType.ResourceQuantity)
            Dim loDestResourceConnections = ReadConnections(vDestProjectLetterLibraryID, CommonType.CostItemType.ResourceQuantity)
            Dim lfResourceKey = Function(r As ResourceLocationRow, vWithLocation As Boolean) String.Join("|", r.CalculationCode, r.Component, r.ResourceClass, r.ResourceNumber, r.Name, r.Unit) &
                                                                                               If(vWithLocation, "|" & NZ(r.LocationCode) & "|" & NZ(r.SpaceCode) & "|" & NZ(r.BuildingElementCode), "")
            Dim loSourceResources As New Dictionary(Of String, String)
            For Each loResource In ReadResourceLocations(vSourceProjectID)
                Dim lsLocation = LocationKey(loResource.ComponentID, loResource.LocationCode, loResource.SpaceID, loResource.BuildingElementID)
                Dim lsCode = loSourceResourceConnections(loResource.ResourceID.ToString & "@" & lsLocation).Select(Function(c) c.LetterCode).FirstOrDefault
                If lsCode Is Nothing OrElse loSourceConnections(lsLocation).Any(Function(c) c.LetterCode = lsCode) AndAlso loSourceConnections(lsLocation).Count = 1 Then Continue For
                loSourceResources(lfResourceKey(loResource, vUseSourceLocations)) = lsCode
            Next
            If loSourceResources.Count > 0 Then
                For Each loResource In ReadResourceLocations(vDestProjectID)
                    Dim lsCode As String = Nothing
                    If Not loSourceResources.TryGetValue(lfResourceKey(loResource, vUseSourceLocations), lsCode) Then Continue For
                    Dim lsKey = loResource.ResourceID.ToString & "@" & LocationKey(loResource.ComponentID, loResource.LocationCode, loResource.SpaceID, loResource.BuildingElementID)
                    If Not vReplaceLitteraConnect AndAlso loDestResourceConnections(lsKey).Any Then Continue For
                    If loUsedLetters.Add(lsCode) Then CopyLetter(vSourceProjectLetterLibraryID, vDestProjectLetterLibraryID, lsCode, vUserID)
                    ConnectResourceLocation(vDestProjectLetterLibraryID, loResource, lsCode, vUserID)
                Next
                DeleteLetterConnectResourceComponentsWithoutResource(vDestProjectLetterLibraryID)
            End If
        End If
        MarkLetterValuesToCalculate(vDestProjectLetterLibraryID)
    End Sub

    ''' <summary>Adds the source library's letter to the destination library unless it has a letter with that code.</summary>
    Private Sub CopyLetter(ByVal vSourceProjectLetterLibraryID As Integer, ByVal vDestProjectLetterLibraryID As Integer, ByVal vLetterCode As String, ByVal vUserID As String)
        Dim loSource = _ObjectContext.Letters.Where(Function(l) l.ProjektiLitteraNimikkeisto_ID = vSourceProjectLetterLibraryID And l.Tunnus = vLetterCode).FirstOrDefault
        If loSource Is Nothing Then
            EnsureLetter(vDestProjectLetterLibraryID, vLetterCode, Nothing, Nothing, vUserID)
        Else
            EnsureLetter(vDestProjectLetterLibraryID, vLetterCode, loSource.Selite, loSource.Yksikko, vUserID)
        End If
    End Sub
#End Region

End Class
