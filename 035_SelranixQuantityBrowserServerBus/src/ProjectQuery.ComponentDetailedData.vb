' Builds the detailed component list for one project from the component summary view and then
' enriches the same list in place, with each optional step gated by its own flag. Unit price and
' hours, percentages of project totals and per-cost-class amounts are only filled when prices and
' hours are requested. The cost-class steps also depend on the ordered project cost-class list,
' because a class's position there picks the field that receives its amount. Space data and
' production letters are filled afterwards, independently of the price flag.
Imports Selranix.QuantityBrowser.Server.Model

Partial Public Class ProjectQuery
    Implements IDisposable


    ''' <summary>
    ''' When both cost-class flags are set, returnCostClassAll takes precedence over
    ''' vReturnCostClassLabor. Either cost-class flag has no effect unless vReturnPricesAndHours is
    ''' True.
    ''' </summary>
    Public Function ReturnProjectComponentDetailedData(ByVal ProjectID As Integer, ByVal vReturnPricesAndHours As Boolean, ByVal vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As List(Of ComponentDetailed)
        Dim Curr As List(Of ComponentDetailed) = Nothing
        Dim costclasses As List(Of CostClassPriceHelper) = Nothing
        Dim projectCostclasses As List(Of ProjectCostClass) = Nothing

        If vReturnPricesAndHours = True Then

            ' Only this branch copies PricePerUnit and HoursPerUnit. Otherwise CostPerUnit and
            ' HoursPerUnit keep their defaults on every row.
            Curr = (From co In _ObjectContext.QComponentDetailedSummaries Where co.Project_ID = ProjectID
                        Order By co.ClassCode, co.Code, co.Name
                        Select New ComponentDetailed With {
                            .CalcCode = co.CalcCode,
                            .CalcDescription = co.CalcDescription,
                            .ComponentID = co.Component_ID,
                            .ClassCode = co.ClassCode,
                            .Code = co.Code,
                            .Name = co.Name,
                            .Quantity = co.Quantity,
                            .Unit = co.Unit,
                            .BuildingElement_ID = co.BuildingElement_ID,
                            .ElementClassCode = co.BEClassCode,
                            .ElementClassDescription = co.BEClassDescription,
                            .ElementCode = co.BECode,
                            .ElementName = co.BEName,
                            .LocationCode = co.LocationCode,
                            .LocationName = co.LocationName,
                            .GroupCode = co.GroupCode,
                            .GroupName = co.GroupDescription,
                            .CostPerUnit = co.PricePerUnit,
                            .HoursPerUnit = co.HoursPerUnit
                            }
                    ).ToList()

        Else
            ' Same filter, order and fields as the priced query, minus unit cost and hours.
            Curr = (From co In _ObjectContext.QComponentDetailedSummaries Where co.Project_ID = ProjectID
                            Order By co.ClassCode, co.Code, co.Name
                            Select New ComponentDetailed With {
                                .CalcCode = co.CalcCode,
                                .CalcDescription = co.CalcDescription,
                                .ComponentID = co.Component_ID,
                                .ClassCode = co.ClassCode,
                                .Code = co.Code,
                                .Name = co.Name,
                                .Quantity = co.Quantity,
                                .Unit = co.Unit,
                                .BuildingElement_ID = co.BuildingElement_ID,
                                .ElementClassCode = co.BEClassCode,
                                .ElementClassDescription = co.BEClassDescription,
                                .ElementCode = co.BECode,
                                .ElementName = co.BEName,
                                .LocationCode = co.LocationCode,
                                .LocationName = co.LocationName,
                                .GroupCode = co.GroupCode,
                                .GroupName = co.GroupDescription
                                }
                        ).ToList()

        End If

        ' ptot stays unassigned unless prices are requested, and the loop below reads it only
        ' inside that branch.
        Dim ptot As ProjectTotals

        If vReturnPricesAndHours Then

            ptot = ReturnProjectTotals(ProjectID)

            If returnCostClassAll Then
                ' The order of this list matters, because the loop maps each cost class's position
                ' in it to a LaborCostClass field.
                projectCostclasses = ReturnProjectCostClasses(ProjectID)
                costclasses = (From ccp In _ObjectContext.QComponentDetailedSummaryByCostClasses
                               Where ccp.Project_ID = ProjectID
                               Select New CostClassPriceHelper With {
                                .Component_ID = ccp.Component_ID,
                                .BuildingElement_ID = ccp.BuildingElement_ID,
                                .LocationCode = ccp.LocationCode,
                                .CostClassCode = ccp.CostClassCode,
                                .TotalPriceIncSoc = ccp.TotalPriceIncSoc
                            }).ToList()
            ElseIf vReturnCostClassLabor Then
                ' Only rows whose CostClassLabor equals -1 are kept, so only those classes get
                ' amounts.
                projectCostclasses = ReturnProjectLaborCostClass(ProjectID)
                costclasses = (From ccp In _ObjectContext.QComponentDetailedSummaryByCostClasses
                              Where ccp.Project_ID = ProjectID And ccp.CostClassLabor = -1
                              Select New CostClassPriceHelper With {
                                .Component_ID = ccp.Component_ID,
                                .BuildingElement_ID = ccp.BuildingElement_ID,
                                .LocationCode = ccp.LocationCode,
                                .CostClassCode = ccp.CostClassCode,
                                .TotalPriceIncSoc = ccp.TotalPriceIncSoc
                            }).ToList()
            End If

            For Each co In Curr

                ' ReturnProjectTotals may give Nothing, in which case both percentages are left
                ' unset.
                If ptot IsNot Nothing Then
                    If ptot.HasTotalPrice Then
                        ' Computes the share of the project total as a percentage, for example
                        ' TotalCost 250 against TotalPriceIncSoc 1000 gives 25.
                        co.CostPercent = co.TotalCost / ptot.TotalPriceIncSoc * 100
                    End If
                    If ptot.HasTotalHours Then
                        co.HoursPercent = co.TotalHours / ptot.TotalHours * 100
                    End If
                End If

                ' costclasses and projectCostclasses are only loaded when one of these flags is
                ' set, so this guard keeps the loop from using unloaded lists.
                If vReturnCostClassLabor OrElse returnCostClassAll Then
                    ' A cost row belongs to a component only when the building element, component
                    ' and location all match.
                    Dim costRows = From c In costclasses Where c.BuildingElement_ID = co.BuildingElement_ID AndAlso
                                                            c.Component_ID = co.ComponentID AndAlso
                                                            c.LocationCode = co.LocationCode
                                   Select c.CostClassCode, c.TotalPriceIncSoc

                    For Each element In costRows

                        ' If no project cost class has this code, FirstOrDefault yields Nothing.
                        ' IndexOf then returns -1, so index becomes 0 and the amount falls into
                        ' Case Else.
                        Dim projectCostclass = (From p In projectCostclasses Where p.Code = element.CostClassCode).FirstOrDefault
                        ' Adding 1 turns the zero-based position into a column number. For
                        ' example, a code at position 2 becomes index 3 and fills LaborCostClass3.
                        Dim index = projectCostclasses.IndexOf(projectCostclass) + 1

                        Select Case index
                            Case 1
                                ' Cases 1 to 9 assign rather than add, so when two matching rows
                                ' share a code, the later one overwrites the earlier one.
                                co.LaborCostClass1 = element.TotalPriceIncSoc
                            Case 2
                                co.LaborCostClass2 = element.TotalPriceIncSoc
                            Case 3
                                co.LaborCostClass3 = element.TotalPriceIncSoc
                            Case 4
                                co.LaborCostClass4 = element.TotalPriceIncSoc
                            Case 5
                                co.LaborCostClass5 = element.TotalPriceIncSoc
                            Case 6
                                co.LaborCostClass6 = element.TotalPriceIncSoc
                            Case 7
                                co.LaborCostClass7 = element.TotalPriceIncSoc
                            Case 8
                                co.LaborCostClass8 = element.TotalPriceIncSoc
                            Case 9
                                co.LaborCostClass9 = element.TotalPriceIncSoc
                            ' Catches the tenth and later classes as well as unmatched codes, and
                            ' sums all of them into one bucket.
                            Case Else
                                If Not co.LaborCostClassOther.HasValue Then
                                    ' Seeds the nullable total with 0, because adding to an unset
                                    ' Nullable would leave it unset.
                                    co.LaborCostClassOther = 0
                                End If
                                co.LaborCostClassOther += element.TotalPriceIncSoc
                        End Select

                    Next
                End If
             Next
        End If

        If vReturnSpace Then
            ' Works on Curr in place after the price step, so it also runs when prices were not
            ' requested.
            FillComponentSpaceData(ProjectID, Curr)
        End If

        If vReturnProductionLetter Then
            ' Also fills Curr in place, independent of the other flags.
            FillComponentProductionLetter(ProjectID, Curr)
        End If

        ' Returns an empty list when the project has no summary rows.
        Return Curr

    End Function



End Class
