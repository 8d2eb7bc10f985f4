' Builds a per-component cost summary for one project and can add percentage and cost-class
' columns to it. Component rows come from one summary query, sorted by class code, then code, then
' name. Project totals and cost-class rows are loaded only when prices and hours are requested.
' Each cost-class amount is matched to a component by class code and code. It then goes into a
' column chosen by that cost class's position in the project's cost-class list; positions past
' nine, and cost classes not in the list, add into an "other" total.
Imports Selranix.QuantityBrowser.Server.Model

Partial Public Class ProjectQuery
    Implements IDisposable

    Public Function ReturnProjectComponentBasicData(ProjectID As Integer, vReturnPricesAndHours As Boolean, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean) As List(Of ComponentBasic)
        Dim allComponentsQuery As IQueryable(Of QComponentBasicSummary)
        Dim componentsResult As List(Of ComponentBasic) = Nothing

        Dim costClassPriceResults As List(Of CostClassPriceHelper) = Nothing

        Dim laborCostClass As List(Of ProjectCostClass) = Nothing

        ' The query is only defined here and not yet run; its ordering sets the order of the
        ' returned list.
        allComponentsQuery = _ObjectContext.QComponentBasicSummaries.Where(Function(co As QComponentBasicSummary) co.Project_ID = ProjectID).OrderBy(Function(co) co.ClassCode).ThenBy(Function(co) co.Code).ThenBy(Function(co) co.Name)

        ' ToList runs the query once, and the resulting objects are then changed in place by the
        ' loop below.
        componentsResult = (From co As QComponentBasicSummary In allComponentsQuery
                    Select New ComponentBasic With {
                        .ClassCode = co.ClassCode,
                        .Code = co.Code,
                        .Name = co.Name,
                        .Quantity = co.Quantity,
                        .Unit = co.Unit,
                        .TotalCost = co.TotalPrice,
                        .TotalHours = co.TotalHours
                    }).ToList

        If vReturnPricesAndHours Then
            Dim ProjectTotals As ProjectTotals

            ' The totals are loaded once per call and shared by every row's percentage
            ' calculation.
            ProjectTotals = Me.ReturnProjectTotals(ProjectID)
            ' When both flags are set, this branch wins, so every cost class is used rather than
            ' only labor ones.
            If returnCostClassAll Then

                laborCostClass = ReturnProjectCostClasses(ProjectID)

                costClassPriceResults = (From ccp As QComponentBasicSummaryByCostClass In _ObjectContext.QComponentBasicSummaryByCostClasses.Where(Function(co As QComponentBasicSummaryByCostClass) co.Project_ID = ProjectID)
                        Select New CostClassPriceHelper With {
                            .ClassCode = ccp.ClassCode,
                            .Code = ccp.Code,
                            .Name = ccp.Name,
                            .Unit = ccp.Unit,
                            .CostClassCode = ccp.CostClassCode,
                            .TotalPriceIncSoc = ccp.TotalPriceIncSoc
                        }).ToList


            ElseIf vReturnCostClassLabor Then
                ' The query below keeps only labor rows, so the amounts line up with the
                ' labor-only list that sets column positions.
                laborCostClass = ReturnProjectLaborCostClass(ProjectID)

                costClassPriceResults = (From ccp As QComponentBasicSummaryByCostClass In _ObjectContext.QComponentBasicSummaryByCostClasses.Where(Function(co As QComponentBasicSummaryByCostClass) co.Project_ID = ProjectID And co.CostClassLabor = True)
                        Select New CostClassPriceHelper With {
                            .ClassCode = ccp.ClassCode,
                            .Code = ccp.Code,
                            .Name = ccp.Name,
                            .Unit = ccp.Unit,
                            .CostClassCode = ccp.CostClassCode,
                            .TotalPriceIncSoc = ccp.TotalPriceIncSoc
                        }).ToList

            End If

            For Each co In componentsResult
                ' With no totals, CostPercent and HoursPercent stay unset rather than being
                ' computed.
                If ProjectTotals IsNot Nothing Then
                    If ProjectTotals.HasTotalPrice Then
                        ' Example: a TotalCost of 250 against a TotalPriceIncSoc of 1000 gives 25.
                        co.CostPercent = co.TotalCost / ProjectTotals.TotalPriceIncSoc * 100
                    End If

                    If ProjectTotals.HasTotalHours Then
                        co.HoursPercent = co.TotalHours / ProjectTotals.TotalHours * 100
                    End If
                End If

                ' costClassPriceResults and laborCostClass are filled only in the two branches
                ' above, so this guard uses the same flags.
                If vReturnCostClassLabor OrElse returnCostClassAll Then

                    For Each costClassTotal In (From clpp In costClassPriceResults Where clpp.ClassCode = co.ClassCode AndAlso clpp.Code = co.Code Select clpp.CostClassCode, clpp.TotalPriceIncSoc)
                        Dim colIndex As Integer
                        Dim cCItem As ProjectCostClass
                        cCItem = (From cc As ProjectCostClass In laborCostClass Where cc.Code = costClassTotal.CostClassCode).FirstOrDefault

                        ' IndexOf is zero-based, so the first cost class maps to column 1. A code
                        ' missing from the list gives -1 + 1 = 0 and falls to Case Else.
                        colIndex = laborCostClass.IndexOf(cCItem) + 1

                        Select Case colIndex
                            Case = 1
                                co.LaborCostClass1 = costClassTotal.TotalPriceIncSoc

                            Case = 2
                                co.LaborCostClass2 = costClassTotal.TotalPriceIncSoc

                            Case = 3
                                co.LaborCostClass3 = costClassTotal.TotalPriceIncSoc

                            Case = 4
                                co.LaborCostClass4 = costClassTotal.TotalPriceIncSoc

                            Case = 5
                                co.LaborCostClass5 = costClassTotal.TotalPriceIncSoc

                            Case = 6
                                co.LaborCostClass6 = costClassTotal.TotalPriceIncSoc

                            Case = 7
                                co.LaborCostClass7 = costClassTotal.TotalPriceIncSoc

                            Case = 8
                                co.LaborCostClass8 = costClassTotal.TotalPriceIncSoc

                            Case = 9
                                co.LaborCostClass9 = costClassTotal.TotalPriceIncSoc

                            Case Else
                                ' The other column starts empty, so it is set to zero before
                                ' adding, which lets several overflow cost classes sum together.
                                ' Columns 1 to 9 are assigned rather than added, so a later amount
                                ' for the same column replaces an earlier one.
                                If co.LaborCostClassOther Is Nothing Then
                                    co.LaborCostClassOther = 0.0
                                End If
                                co.LaborCostClassOther += costClassTotal.TotalPriceIncSoc

                        End Select

                    Next

                End If
            Next

        End If

        ' When prices and hours are not requested, only the fields copied from the summary query
        ' are filled.
        Return componentsResult
    End Function

End Class
