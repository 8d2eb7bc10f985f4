' Reads project-scoped data through the shared _ObjectContext: an owner value from customer
' fields, cost classes mapped to Model.ProjectCostClass, and summary totals. Each query filters by
' project ID.
Imports Selranix.QuantityBrowser.Server
Imports Talnotec.AppFramework
Imports System.Data.EntityState
Imports System.Data.Objects.SqlClient
Imports System.Data.Objects

Imports System.Data.Entity
Imports Resources2.net4

Partial Public Class ProjectQuery
  Implements IDisposable


  Public Function ReturnQBrowserProjectOwner(ProjectID As Integer) As String

    ' Filters customer-field rows to the project's QBrowserProjectOwner entry.
    Dim vtulos = From ow In _ObjectContext.Asiakaskenttas
                   Where ow.Projekti_ID = ProjectID AndAlso ow.Tunnus = Bus.Common.TCMCommonType.CustomerFieldType.QBrowserProjectOwner
                 Select ow.ArvoS

    ' Yields Nothing when no owner row exists; with several matches the pick is unordered.
    Return vtulos.FirstOrDefault()

  End Function

  ''' <summary>
  ''' Returns the list of labor CostClasses of a project.
  ''' </summary>
  Public Function ReturnProjectLaborCostClass(ByVal vProjectID As Integer) As List(Of Model.ProjectCostClass)


    ' Same projection as ReturnProjectCostClasses, limited to rows whose TyoKasittely is -1; empty
    ' list when none match.
    Return (From cc In _ObjectContext.CostClasses
            Where cc.Projekti_ID = vProjectID AndAlso cc.TyoKasittely = -1
            Order By cc.Tunnus
        Select New Model.ProjectCostClass With
            {.Code = cc.Tunnus, .Definition = cc.Selite, .SocExpPercent = cc.SosiaaliKuluPros}).ToList()


  End Function

  ''' <summary>
  ''' Every cost class of the project, sorted by Tunnus.
  ''' </summary>
  Public Function ReturnProjectCostClasses(projectID As Integer) As List(Of Model.ProjectCostClass)

    Return (From cc In _ObjectContext.CostClasses
            Where cc.Projekti_ID = projectID
            Order By cc.Tunnus
            Select New Model.ProjectCostClass With
            {.Code = cc.Tunnus, .Definition = cc.Selite, .SocExpPercent = cc.SosiaaliKuluPros}).ToList()
  End Function

  Private Function ReturnProjectTotals(vProjectID As Integer) As ProjectTotals
    ' Yields Nothing when the project has no totals row, so callers must check.
    Return (From pt In _ObjectContext.QProjectTotals_M
            Where pt.Project_ID = vProjectID
              Select New ProjectTotals With {.TotalPriceIncSoc = pt.TotalPriceIncSoc, .TotalHours = pt.TotalHours}).FirstOrDefault
  End Function

End Class
