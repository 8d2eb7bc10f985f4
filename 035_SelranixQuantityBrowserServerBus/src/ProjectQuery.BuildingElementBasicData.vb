' Builds the list of basic building elements for one project from summary views, optionally with
' cost and hours totals, their share of the project totals, and prices split by cost class.
' Elements are identified by class code, code, name and unit, and that same four-field key matches
' the per-cost-class rows back to each element. Each cost-class price goes into one of nine
' numbered slots by the cost class's position in the project's cost class list, and the remainder
' is summed into an "other" slot. The method relies on _ObjectContext and on ReturnProjectTotals,
' ReturnProjectCostClasses and ReturnProjectLaborCostClass.
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Data.Entity
Imports System.Data
Imports System.Data.Metadata.Edm
Imports System.Data.Objects
Imports System.Linq.Enumerable
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports System.Data.SqlClient

Partial Public Class ProjectQuery
    Implements IDisposable
    ''' <summary>
    ''' The two cost class flags only take effect when vReturnPricesAndHours is True, and
    ''' returnCostClassAll takes precedence over vReturnCostClassLabor when both are set.
    ''' </summary>
    Public Function ReturnProjectBuildingElementBasicData(ProjectID As Integer, vReturnPricesAndHours As Boolean, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean) As List(Of BuildingElementBasic)


        Dim list As List(Of BuildingElementBasic) = Nothing
        Dim listORPHelper As List(Of CostClassPriceHelper) = Nothing
        Dim listCC As List(Of ProjectCostClass) = Nothing

        If vReturnPricesAndHours Then
            list = (From be In _ObjectContext.QBuildingElementBasicSummaries
                   Where be.Project_ID = ProjectID
                   Order By be.ClassCode, be.Code, be.Name, be.Unit
                   Select New BuildingElementBasic With {
                       .ClassCode = be.ClassCode,
                       .ClassDescription = be.ClassDescription,
                       .Code = be.Code,
                       .Name = be.Name,
                       .Unit = be.Unit,
                       .Quantity = be.Quantity,
                       .TotalCost = be.TotalPrice,
                       .TotalHours = be.TotalHours}).ToList
        Else
            ' Without prices and hours, TotalCost and TotalHours keep their default values, and no
            ' percentages or cost class slots are filled below.
            list = (From be In _ObjectContext.QBuildingElementBasicSummaries
                  Where be.Project_ID = ProjectID
                  Order By be.ClassCode, be.Code, be.Name, be.Unit
                  Select New BuildingElementBasic With {
                      .ClassCode = be.ClassCode,
                      .ClassDescription = be.ClassDescription,
                      .Code = be.Code,
                      .Name = be.Name,
                      .Unit = be.Unit,
                      .Quantity = be.Quantity}).ToList
        End If

        'add Total
        If vReturnPricesAndHours Then
            ' projTots may be Nothing, in which case CostPercent and HoursPercent are left unset
            ' for every element.
            Dim projTots = Me.ReturnProjectTotals(ProjectID)
            'first get the totals
            If returnCostClassAll Then
                listCC = ReturnProjectCostClasses(ProjectID)

                ' With all cost classes requested, every row for the project is loaded, so each
                ' element can have one row per cost class it uses.
                listORPHelper = (From ccp In _ObjectContext.QBuildingElementBasicSummaryByCostClasses
                    Where ccp.Project_ID = ProjectID
                    Select New CostClassPriceHelper With {
                     .ClassCode = ccp.ClassCode,
                     .Code = ccp.Code,
                     .Name = ccp.Name,
                     .Unit = ccp.Unit,
                     .CostClassCode = ccp.CostClassCode,
                     .TotalPriceIncSoc = ccp.TotalPriceIncSoc
                 }).ToList
            ElseIf vReturnCostClassLabor Then
                ' In labor-only mode, listCC holds the labor cost classes and the helper rows are
                ' restricted to CostClassLabor, so slot positions follow the labor list's order.
                listCC = Me.ReturnProjectLaborCostClass(ProjectID)
                listORPHelper = (From ccp In _ObjectContext.QBuildingElementBasicSummaryByCostClasses
                    Where ccp.Project_ID = ProjectID And ccp.CostClassLabor = True
                    Select New CostClassPriceHelper With {
                     .ClassCode = ccp.ClassCode,
                     .Code = ccp.Code,
                     .Name = ccp.Name,
                     .Unit = ccp.Unit,
                     .CostClassCode = ccp.CostClassCode,
                     .TotalPriceIncSoc = ccp.TotalPriceIncSoc
                 }).ToList
            End If

            For Each be In list

                If projTots IsNot Nothing Then
                    If projTots.HasTotalPrice Then
                        ' Example: a TotalCost of 2500 against a project TotalPriceIncSoc of 10000
                        ' gives a CostPercent of 25.
                        be.CostPercent = (be.TotalCost / projTots.TotalPriceIncSoc) * 100
                    End If
                    If projTots.HasTotalHours Then
                        be.HoursPercent = (be.TotalHours / projTots.TotalHours) * 100
                    End If
                End If

                If vReturnCostClassLabor OrElse returnCostClassAll Then
                    ' The helper list is filtered in memory on the same four key fields, once per
                    ' element.
                    Dim CostClassPricesOneBE = From c In listORPHelper Where c.ClassCode = be.ClassCode AndAlso c.Code = be.Code _
                        AndAlso c.Name = be.Name AndAlso c.Unit = be.Unit Select New With {c.CostClassCode, c.TotalPriceIncSoc}

                    For Each costclassItem In CostClassPricesOneBE
                        Dim tmpCostClassIndex As Integer = 1
                        ' The slot number is the cost class's position in listCC plus one, so the
                        ' third cost class gives 3. A code not found in listCC makes
                        ' FirstOrDefault return Nothing, IndexOf then returns -1, and the result
                        ' is 0, which falls to Case Else.
                        Dim index As Integer = listCC.IndexOf(listCC.Where(Function(cc) cc.Code = costclassItem.CostClassCode).FirstOrDefault()) + 1
                        tmpCostClassIndex = index
                        Select Case tmpCostClassIndex
                            Case 1
                                ' Numbered slots are assigned rather than added, so a second row
                                ' with the same cost class for one element overwrites the first.
                                be.LaborCostClass1 = costclassItem.TotalPriceIncSoc
                            Case 2
                                be.LaborCostClass2 = costclassItem.TotalPriceIncSoc
                            Case 3
                                be.LaborCostClass3 = costclassItem.TotalPriceIncSoc
                            Case 4
                                be.LaborCostClass4 = costclassItem.TotalPriceIncSoc
                            Case 5
                                be.LaborCostClass5 = costclassItem.TotalPriceIncSoc
                            Case 6
                                be.LaborCostClass6 = costclassItem.TotalPriceIncSoc
                            Case 7
                                be.LaborCostClass7 = costclassItem.TotalPriceIncSoc
                            Case 8
                                be.LaborCostClass8 = costclassItem.TotalPriceIncSoc
                            Case 9
                                be.LaborCostClass9 = costclassItem.TotalPriceIncSoc
                            Case Else
                                ' LaborCostClassOther is nullable, and adding to Nothing would
                                ' give Nothing. It is set to 0 first so that positions ten and
                                ' above, plus any unmatched codes, accumulate into a total.
                                If Not be.LaborCostClassOther.HasValue Then
                                    be.LaborCostClassOther = 0
                                End If
                                be.LaborCostClassOther += costclassItem.TotalPriceIncSoc
                        End Select
                    Next costclassItem
                End If
            Next be
        End If

        ' An empty list is returned when the project has no summary rows.
        Return list
    End Function
End Class
