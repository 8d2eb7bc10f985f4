' Builds the detailed list of a project's building elements from the summary view, one entry per
' view row. When prices and hours are requested, it also works out each row's share of the project
' totals and spreads per-cost-class prices into numbered slots. The cost classes used for those
' slots are either all of the project's classes or only its labor classes. Space and
' production-letter data are then added to the same list by other methods of the partial class,
' after any pricing has been done.
Imports Selranix.QuantityBrowser.Server.Model
Partial Public Class ProjectQuery : Implements IDisposable

    ''' <summary>
    ''' Returns detailed data for all Building Elements in the project in a list form. 
    ''' Contains the fields required to view or export the data. In addition the summary fields (like prices per cost class, hours per cost class and totals are filled if required)
    ''' </summary>
    ''' <param name="ProjectID"></param>
    ''' <param name="vReturnPricesAndHours">When false the summary fields will not be returned (prices. hours and totals)</param>
    ''' <param name="vReturnCostClassLabor">When true the labor costclasses will be returned.</param>
    ''' <param name="vReturnSpace">When true space information will be returned</param>
    ''' <returns></returns>
    Public Function ReturnProjectBuildingElementDetailedData(ProjectID As Integer, vReturnPricesAndHours As Boolean, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As List(Of BuildingElementDetailed)

        Dim ListToReturn As List(Of BuildingElementDetailed) = Nothing
        ' The two caches stay Nothing unless prices are requested and either the all or the labor
        ' cost-class option is set; the condition at the loop guards every use.
        Dim BECCpriceCache As List(Of CostClassPriceHelper) = Nothing
        Dim PCCLcache As List(Of ProjectCostClass) = Nothing

        ' Both queries use the same filter and ordering, so rows come out in the same order either
        ' way. Only this branch copies the per-unit price and hours from the view.
        If vReturnPricesAndHours Then

            ListToReturn = (From be In _ObjectContext.QBuildingElementDetailedSummaries
                            Where be.Project_ID = ProjectID
                            Order By be.ClassCode, be.Code, be.Name, be.Unit
                            Select New BuildingElementDetailed With {
                            .BuildingElementID = be.BuildingElement_ID,
                            .CalcCode = be.CalcCode,
                            .CalcDescription = be.CalcDescription,
                            .ClassCode = be.ClassCode,
                            .ClassDescription = be.ClassDescription,
                            .Code = be.Code,
                            .Name = be.Name,
                            .Quantity = be.Quantity,
                            .Unit = be.Unit,
                            .CostPerUnit = be.PricePerUnit,
                            .HoursPerUnit = be.HoursPerUnit,
                            .LocationCode = be.LocationCode,
                        .LocationName = be.LocationName}).ToList

        Else

            ' ToList never yields Nothing, so with no matching rows the caller gets an empty list
            ' and the later loops do nothing.
            ListToReturn = (From be In _ObjectContext.QBuildingElementDetailedSummaries
                          Where be.Project_ID = ProjectID
                          Order By be.ClassCode, be.Code, be.Name, be.Unit
                          Select New BuildingElementDetailed With {
                          .BuildingElementID = be.BuildingElement_ID,
                          .CalcCode = be.CalcCode,
                          .CalcDescription = be.CalcDescription,
                          .ClassCode = be.ClassCode,
                          .ClassDescription = be.ClassDescription,
                          .Code = be.Code,
                          .Name = be.Name,
                          .Quantity = be.Quantity,
                          .Unit = be.Unit,
                          .LocationCode = be.LocationCode,
                          .LocationName = be.LocationName}).ToList


        End If


        If vReturnPricesAndHours Then

            ' The totals can come back as Nothing; the check inside the loop then leaves both
            ' percentages unset.
            Dim ProjectTotals As ProjectQuery.ProjectTotals = ReturnProjectTotals(ProjectID)

            ' The all-classes option takes precedence, so when both flags are true the labor
            ' filter is not applied.
            If returnCostClassAll Then

                PCCLcache = ReturnProjectCostClasses(ProjectID)

                BECCpriceCache = _ObjectContext.QBuildingElementDetailedSummaryByCostClasses.Where(Function(ccp) ccp.Project_ID = ProjectID).Select(Function(ccp) New CostClassPriceHelper With {
                                                                             .BuildingElement_ID = ccp.BuildingElement_ID,
                                                                             .LocationCode = ccp.LocationCode,
                                                                             .CostClassCode = ccp.CostClassCode,
                                                                             .TotalPriceIncSoc = ccp.TotalPriceIncSoc}).ToList
            Else
                If vReturnCostClassLabor Then
                    PCCLcache = ReturnProjectLaborCostClass(ProjectID)
                    ' Only rows flagged with -1 in CostClassLabor are kept, so the prices match
                    ' the labor-only class list loaded just above.
                    BECCpriceCache = _ObjectContext.QBuildingElementDetailedSummaryByCostClasses.Where(Function(ccp) ccp.Project_ID = ProjectID _
                                                                                                                                And ccp.CostClassLabor = -1).Select(Function(ccp) New CostClassPriceHelper With {
                                                                                      .BuildingElement_ID = ccp.BuildingElement_ID,
                                                                                      .LocationCode = ccp.LocationCode,
                                                                                      .CostClassCode = ccp.CostClassCode,
                                                                                      .TotalPriceIncSoc = ccp.TotalPriceIncSoc}).ToList
                End If
            End If

            For Each be As BuildingElementDetailed In ListToReturn


                If ProjectTotals IsNot Nothing Then

                    If ProjectTotals.HasTotalPrice Then
                        ' For example, a TotalCost of 250 against a project TotalPriceIncSoc of
                        ' 10000 gives a CostPercent of 2.5. The HasTotalPrice check stops this
                        ' from running when the project has no total price.
                        be.CostPercent = (be.TotalCost / ProjectTotals.TotalPriceIncSoc) * 100
                    End If

                    If ProjectTotals.HasTotalHours Then
                        be.HoursPercent = (be.TotalHours / ProjectTotals.TotalHours) * 100
                    End If

                End If

                If vReturnCostClassLabor OrElse returnCostClassAll Then
                    ' Price rows are matched on both element ID and LocationCode because the view
                    ' returns one row per element and location. The cache is an in-memory list, so
                    ' each element scans the whole cache.
                    Dim BECCP = (From c In BECCpriceCache Where c.BuildingElement_ID = be.BuildingElementID AndAlso c.LocationCode = be.LocationCode Select c.CostClassCode, c.TotalPriceIncSoc)
                    For Each be_ccp In BECCP
                        Dim cost_class_index As Integer = 1
                        ' The slot number is the cost class's position in the cache plus one. The
                        ' first class in the cache gives 1, and the tenth gives 10. A code that is
                        ' not in the cache gives FirstOrDefault Nothing, so IndexOf returns -1 and
                        ' the result is 0.
                        cost_class_index = PCCLcache.IndexOf(PCCLcache.Where(Function(c As ProjectCostClass) c.Code = be_ccp.CostClassCode).FirstOrDefault) + 1
                        '0 means no cost class for this labor cost class
                        Select Case cost_class_index
                            ' Slots 1 to 9 take the row's price by assignment. If the same slot is
                            ' reached twice, the later value replaces the earlier one.
                            Case 1 : be.LaborCostClass1 = be_ccp.TotalPriceIncSoc
                            Case 2 : be.LaborCostClass2 = be_ccp.TotalPriceIncSoc
                            Case 3 : be.LaborCostClass3 = be_ccp.TotalPriceIncSoc
                            Case 4 : be.LaborCostClass4 = be_ccp.TotalPriceIncSoc
                            Case 5 : be.LaborCostClass5 = be_ccp.TotalPriceIncSoc
                            Case 6 : be.LaborCostClass6 = be_ccp.TotalPriceIncSoc
                            Case 7 : be.LaborCostClass7 = be_ccp.TotalPriceIncSoc
                            Case 8 : be.LaborCostClass8 = be_ccp.TotalPriceIncSoc
                            Case 9 : be.LaborCostClass9 = be_ccp.TotalPriceIncSoc
                            ' Both slot 0 (a code not found) and slot 10 or higher end up here.
                            ' For example, prices of 40 and 60 for the tenth and eleventh classes
                            ' give an Other value of 100.
                            Case Else
                                ' Other starts as Nothing, so it is set to zero before the first
                                ' addition; adding to Nothing would leave it Nothing.
                                If be.LaborCostClassOther Is Nothing Then be.LaborCostClassOther = 0.0
                                be.LaborCostClassOther += be_ccp.TotalPriceIncSoc
                        End Select
                    Next
                End If

            Next

        End If

        ' These run whether or not prices were requested, and they change the entries of the list
        ' in place.
        If vReturnSpace Then
            FillBuildingElementSpaceData(ProjectID, ListToReturn)
        End If

        If vReturnProductionLetter Then
            FillBuildingElementProductionLetter(ProjectID, ListToReturn)
        End If

        Return ListToReturn

    End Function


End Class
