' Builds a detail record for one building element and adds letter-library codes to resource rows,
' using the shared _ObjectContext for every query. ReturnBuildingElementInfo folds the element's
' per-location summary rows into one record, then attaches its component and resource child rows.
' FillResouceProductionLetter loads a project's production data once and matches it in memory
' against each resource's ID, splitting the matches by library type. Dispose clears _ObjectContext
' and _DataDB, so any query method called afterwards would dereference Nothing.
Imports System.Data.Objects
Imports System.Data.Objects.SqlClient
Imports System.Linq.Expressions
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Model

Partial Public Class ProjectQuery
    Implements IDisposable

    ''' <summary>
    ''' Updates the given resources in place: scheduling rows fill the schedule code, name and
    ''' dates, and other rows fill the procurement and budget fields. Codes and names are the
    ''' distinct values joined with ";". For example, Tunnus values "A", "A", "B" give "A;B" and set
    ''' the LowerLinkDifferent flag. Fields with no matching rows keep their previous values, and
    ''' the flags are only ever set to True, never reset.
    ''' </summary>
    Private Sub FillResouceProductionLetter(ProjectID As Integer, voResources As List(Of ResourceDetailed))
        ' ToList runs the database function once, and the per-resource filters below work on this
        ' in-memory list. An empty result leaves every resource untouched.
        Dim oProductionData = _ObjectContext.fntbResourceProductionData(ProjectID).ToList()
        If oProductionData.Count > 0 Then
            For Each resource As ResourceDetailed In voResources
                Dim oAdd = oProductionData.Where(Function(c) c.MRPanos_ID = resource.Resource_ID AndAlso c.NimikkeistoTyyppi = CommonType.LetterLibraryType.Scheduling).Select(Function(c) c)
                If oAdd.Count > 0 Then

                    Dim oListCodes = oAdd.Select(Function(c) c.Tunnus).Distinct()
                    resource.ScheduleCode = String.Join(";", oListCodes)
                    ' The flag depends only on distinct codes, so differing names under one code
                    ' do not set it.
                    If oListCodes.Count > 1 Then
                        resource.ScheduleLowerLinkDifferent = True
                    End If

                    Dim olistnames = oAdd.Select(Function(c) c.Selite).Distinct()

                    resource.ScheduleName = String.Join(";", olistnames)

                    ' Min and Max over nullable dates skip null entries and return null only when
                    ' every row lacks a date. In that case the existing schedule dates are kept.
                    ' The .Date calls drop the time of day.
                    Dim oStartDate = oAdd.Min(Function(c) c.StartDate)
                    If oStartDate.HasValue Then
                        resource.ScheduleStartDate = oStartDate.Value.Date
                    End If

                    Dim oEndDate = oAdd.Max(Function(c) c.EndDate)
                    If oEndDate.HasValue Then
                        resource.ScheduleEndDate = oEndDate.Value.Date
                    End If


                End If


                ' The non-scheduling rows are split into procurement and budget below, and rows of
                ' any other library type are ignored.
                Dim oFirst = oProductionData.Where(Function(c) c.MRPanos_ID = resource.Resource_ID AndAlso c.NimikkeistoTyyppi <> CommonType.LetterLibraryType.Scheduling)

                If oFirst.Count > 0 Then

                    Dim oConnector = oFirst.Where(Function(c) c.NimikkeistoTyyppi = CommonType.LetterLibraryType.Procurement).Select(Function(c) c)
                    If oConnector.Count > 0 Then
                        Dim oListCodes = oConnector.Select(Function(c) c.Tunnus).Distinct()
                        resource.ProcurementCode = String.Join(";", oListCodes)

                        If oListCodes.Count > 1 Then
                            resource.ProcurementLowerLinkDifferent = True
                        End If

                        Dim olistnames = oConnector.Select(Function(c) c.Selite).Distinct()

                        resource.ProcurementName = String.Join(";", olistnames)
                    End If

                    Dim oBudget = oFirst.Where(Function(c) c.NimikkeistoTyyppi = CommonType.LetterLibraryType.Budget).Select(Function(c) c)
                    If oBudget.Count > 0 Then

                        Dim oListCodes = oBudget.Select(Function(c) c.Tunnus).Distinct()
                        resource.BudgetCode = String.Join(";", oListCodes)
                        If oListCodes.Count > 1 Then
                            resource.BudgetLowerLinkDifferent = True
                        End If

                        Dim olistnames = oBudget.Select(Function(c) c.Selite).Distinct()
                        resource.BudgetName = String.Join(";", olistnames)
                    End If
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the element has no summary rows in the project. Text fields and unit
    ''' figures come from the first row in LocationCode order, while Quantity sums all rows. For
    ''' example, locations with quantities 3 and 5 at price 10 give Quantity 8 and TotalCost 80.
    ''' </summary>
    Public Function ReturnBuildingElementInfo(ProjectID As Integer, BuildingElementID As Integer) As BuildingElementAndChildData

        Dim oDeadline As New List(Of Integer)

        ' The element's rows as the detailed element list reads them, one per location.
        Dim oRows = (From be In _ObjectContext.QBuildingElementDetailedSummaries Where be.BuildingElement_ID = BuildingElementID AndAlso be.Project_ID = ProjectID
                     Order By be.LocationCode
                     Select New With {be.ClassCode, be.Code, be.Name, be.Unit, be.Quantity, be.LocationCode, be.PricePerUnit, be.HoursPerUnit}).ToList
        ' This early return is required because the initializer below indexes oRows(0).
        If oRows.Count = 0 Then Return Nothing

        ' Quantity is the sum over the locations, and the totals are the unit figures times it.
        ReturnBuildingElementInfo = New BuildingElementAndChildData With {
            .BuildingElementID = BuildingElementID,
            .ClassCode = oRows(0).ClassCode,
            .Code = oRows(0).Code,
            .Name = oRows(0).Name,
            .Unit = oRows(0).Unit,
            .Location = String.Join(";", oRows.Select(Function(r) r.LocationCode).Distinct),
            .Quantity = oRows.Sum(Function(r) r.Quantity),
            .CostPerUnit = oRows(0).PricePerUnit,
            .HoursPerUnit = oRows(0).HoursPerUnit,
            .Description = _ObjectContext.BuildingElements.Where(Function(b) b.BuildingElementID = BuildingElementID).Select(Function(b) b.Muistio).FirstOrDefault}
        ReturnBuildingElementInfo.TotalCost = ReturnBuildingElementInfo.CostPerUnit * ReturnBuildingElementInfo.Quantity
        ReturnBuildingElementInfo.TotalHours = ReturnBuildingElementInfo.HoursPerUnit * ReturnBuildingElementInfo.Quantity

        ' Components and resources as the detailed lists read them, one row per location; the factor is the
        ' component's consumption in the element and the resource's in the component.
        For Each co In (From c In _ObjectContext.QComponentDetailedSummaries Where c.BuildingElement_ID = BuildingElementID
                        Join bc In _ObjectContext.BuildingElementComponents On bc.BuildingElementID Equals c.BuildingElement_ID And bc.ComponentID Equals c.Component_ID
                        Order By c.ClassCode, c.Code, c.Name, c.LocationCode
                        Select New ChildComponent With {.BuildingElementID = c.BuildingElement_ID, .ComponentID = c.Component_ID, .ClassCode = c.ClassCode,
                            .Code = c.Code, .Name = c.Name, .Factor = bc.Menekki, .Quantity = If(c.Quantity, 0), .Unit = c.Unit}).ToList
            ' A component appears once per location, so ComponentID alone does not identify a row;
            ' each row therefore gets a fresh Guid.
            co.UniqueID = Guid.NewGuid()
            ReturnBuildingElementInfo.Components.Add(co)
        Next

        ' The join to Resources supplies the resource's own Menekki as the factor. Rows are
        ' ordered by component, then resource, then location, so each component's resources stay
        ' together.
        For Each re In (From r In _ObjectContext.QResourceDetailedSummaries Where r.BuildingElement_ID = BuildingElementID
                        Join res In _ObjectContext.Resources On res.ResourceID Equals r.Resource_ID
                        Order By r.COClassCode, r.COCode, r.COName, r.ClassCode, r.Name, r.Unit, r.LocationCode
                        Select New ChildResource With {.BuildingElementID = r.BuildingElement_ID, .ResourceID = r.Resource_ID, .ClassCode = r.ClassCode,
                            .Name = r.Name, .Factor = res.Menekki, .Quantity = If(r.Quantity, 0), .Unit = r.Unit}).ToList
            ' Each row gets a fresh Guid for the same reason as the components: a resource repeats
            ' per location and per component.
            re.UniqueID = Guid.NewGuid()
            ReturnBuildingElementInfo.Resources.Add(re)
        Next


    End Function

    ''' <summary>
    ''' Holds project-level totals. A null value and a zero value both count as absent in the Has
    ''' properties.
    ''' </summary>
    Friend Class ProjectTotals

        Friend Property TotalPriceIncSoc As Nullable(Of Double)
        Friend Property TotalHours As Nullable(Of Double)

        Friend ReadOnly Property HasTotalPrice As Boolean
            Get
                If TotalPriceIncSoc.HasValue Then
                    If TotalPriceIncSoc.Value <> 0 Then
                        Return True
                    End If
                End If
                Return False
            End Get
        End Property
        Friend ReadOnly Property HasTotalHours As Boolean
            Get
                If TotalHours.HasValue Then
                    If TotalHours.Value <> 0 Then
                        Return True
                    End If
                End If
                Return False
            End Get
        End Property


    End Class

    ''' <summary>
    ''' Row shape pairing a cost class code and total price with the element, component and location
    ''' it belongs to.
    ''' </summary>
    Private Class CostClassPriceHelper

        Public Property ClassCode As String
        Public Property Code As String
        Public Property Name As String
        Public Property Unit As String
        Public Property CostClassCode As String
        Public Property TotalPriceIncSoc As Nullable(Of Double)
        Public Property BuildingElement_ID As Integer
        Public Property Component_ID As Integer
        Public Property LocationCode As String

    End Class


    ''' <summary>
    ''' Clears the references only on the first call; later calls find disposedValue set and do
    ''' nothing. The disposing argument is not consulted.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            _ObjectContext = Nothing
            _DataDB = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
