' Builds the detailed resource list for one project from the QResourceDetailedSummaries query on
' the shared _ObjectContext, sorted by building element, component, class, name and unit. The
' price flag picks one of two query shapes: with prices, every row for the project is returned
' with its unit price; without prices, labor-class rows are dropped and no price is copied. The
' built list is then optionally given cost percentages against the project totals, then space
' data, then production letter data. Each of these later steps works on that same list.
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.Math
Imports Talnotec.Data.DataCalling
Imports System.Data.SqlClient
Imports Talnotec.Tools
Imports Talnotec.Binary
Imports Selranix.QuantityBrowser.Server.Bus.Profile
Imports Selranix.QuantityBrowser.Server.Bus.Profile.OPCROProfiles
Imports Selranix.QuantityBrowser.Server.Bus.Profile.OPCRORequirements
Partial Public Class ProjectQuery
    Implements IDisposable



#Region "Методы для получения данных о проекте"


  


    ''' <summary>
    ''' The three flags are independent of each other, and the query always runs first, so each
    ''' later step sees the rows in the order set here.
    ''' </summary>
    Function ReturnProjectResourceDetailedData(ProjectID As Integer, vReturnPricesAndHours As Boolean, vReturnSpace As Boolean, ByVal vReturnProductionLetter As Boolean) As List(Of ResourceDetailed)


        Dim g As List(Of ResourceDetailed)
        If vReturnPricesAndHours Then

            ' Both branches sort the same way, so row order does not depend on
            ' vReturnPricesAndHours; only this branch copies PricePerUnit into CostPerUnit.
            g = (From re In _ObjectContext.QResourceDetailedSummaries Where re.Project_ID = ProjectID Order By re.BEClassCode, re.BECode, re.BEName, re.COClassCode, re.COCode, re.COName, re.ClassCode, re.Name, re.Unit _
                 Select New ResourceDetailed With {
                    .Resource_ID = re.Resource_ID,
                    .CalcCode = re.CalcCode,
                    .CalcDescription = re.CalcDescription,
                    .ClassCode = re.ClassCode,
                    .ClassDescription = re.ClassDescription,
                    .Name = re.Name,
                    .Quantity = re.Quantity,
                    .Unit = re.Unit,
                    .BuildingElement_ID = re.BuildingElement_ID,
                    .ElementClassCode = re.BEClassCode,
                    .ElementClassDescription = re.BEClassDescription,
                    .ElementCode = re.BECode,
                    .ElementName = re.BEName,
                    .Component_ID = re.Component_ID,
                    .ComponentClassCode = re.COClassCode,
                    .ComponentCode = re.COCode,
                    .ComponentName = re.COName,
                    .LocationCode = re.LocationCode,
                    .LocationName = re.LocationName,
                    .GroupCode = re.GroupCode,
                    .GroupName = re.GroupDescription,
                    .CostPerUnit = re.PricePerUnit
               }).ToList

        Else

            ' Rows whose CostClassLabor is not 0 are filtered out, so a caller asking for no
            ' prices also gets no labor resources, and CostPerUnit keeps its default.
            g = (From re In _ObjectContext.QResourceDetailedSummaries Where re.Project_ID = ProjectID And re.CostClassLabor = 0 Order By re.BEClassCode, re.BECode, re.BEName, re.COClassCode, re.COCode, re.COName, re.ClassCode, re.Name, re.Unit _
                 Select New ResourceDetailed With {
                    .Resource_ID = re.Resource_ID,
                    .CalcCode = re.CalcCode,
                    .CalcDescription = re.CalcDescription,
                    .ClassCode = re.ClassCode,
                    .ClassDescription = re.ClassDescription,
                    .Name = re.Name,
                    .Quantity = re.Quantity,
                    .Unit = re.Unit,
                    .BuildingElement_ID = re.BuildingElement_ID,
                    .ElementClassCode = re.BEClassCode,
                    .ElementClassDescription = re.BEClassDescription,
                    .ElementCode = re.BECode,
                    .ElementName = re.BEName,
                    .Component_ID = re.Component_ID,
                    .ComponentClassCode = re.COClassCode,
                       .ComponentCode = re.COCode,
                       .ComponentName = re.COName,
                    .LocationCode = re.LocationCode,
                    .LocationName = re.LocationName,
                    .GroupCode = re.GroupCode,
                    .GroupName = re.GroupDescription
               }).ToList




        End If

        ' Project totals are read once per call, not once per resource.
        If vReturnPricesAndHours Then
            'возвращаем данные проекта 

            Dim mProjectTotals As ProjectTotals = ReturnProjectTotals(ProjectID)

            For Each fResource As ResourceDetailed In g

                If mProjectTotals.HasTotalPrice Then
                    ' The result is the row's share of TotalPriceIncSoc as a percentage: a
                    ' TotalCost of 250 against a total of 10000 gives 2.5. When HasTotalPrice is
                    ' false, CostPercent is not assigned.
                    fResource.CostPercent = fResource.TotalCost / mProjectTotals.TotalPriceIncSoc * 100

                End If

            Next
        End If

        If vReturnSpace Then
            ' The helper gets the same list instance, so it works on the objects built above
            ' rather than on a new list.
            FillResourceSpaceData(ProjectID, g)
        End If

        If vReturnProductionLetter Then
            FillResouceProductionLetter(ProjectID, g)
        End If


        ' A project with no matching rows yields an empty list, and the percentage loop then does
        ' nothing.
        Return g
    End Function


#End Region
End Class
