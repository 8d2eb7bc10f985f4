' Reads project, cost-group, unit, letter-library, budget, procurement and task-assignment data
' from the TCMBudgetModel entity model and maps it into the Altalin model types. Each public
' method opens its own TCMBudgetEntities context from the connection string of the shared data
' object, runs its queries, materializes them with ToList or a single-row call, and builds its
' result before the context is disposed, so no entity or context outlives a call. The two
' letter-library methods return IDs that the other methods take as their letter-library arguments.
' ReturnProcurementTaskList calls two private per-letter helpers, each of which opens a further
' context. Both task-list methods read the library's quantity sum level through a helper that
' reuses the caller's context.
Imports Selranix.QuantityBrowser.Server.Planner.Contracts
Imports Talnotec.AppFramework
Imports Talnotec.Common
Imports Talnotec.Communication
Imports SBLinq = System.Linq
Imports System.Data.Objects
Imports System.Data.Objects.SqlClient
Imports TMD = Selranix.QuantityBrowser.Server.Model.TCMBudgetModel
Imports SBM = Talnotec.AppFramework.Diagnostics
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.Math
Imports TC = Altalin.Models
Imports TLIB = Altalin.Models.Library
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Model
Imports TPROJ = Altalin.Models.Project

Partial Public Class ServerReaderQuery
    Implements IDisposable

    ''' <summary>
    ''' Source of the entity connection string. Every method reads it on each call, and it is the
    ''' only state the methods share.
    ''' </summary>
    Private _DataDB As SBAppDataEF

    ''' <summary>
    ''' Keeps the given data object without opening anything; contexts are created later, one per
    ''' method call.
    ''' </summary>
    Public Sub New(ByVal voDataDB As SBAppDataEF)

        _DataDB = voDataDB

    End Sub


    ''' <summary>
    ''' Returns Nothing when no project row has this ID, and SingleOrDefault throws
    ''' InvalidOperationException if more than one row matches. The projection runs in the query, so
    ''' only these six columns are read.
    ''' </summary>
    Public Function ReturnProjectInfo(ByVal projectID As Integer) As TC.Connection.Project

        Dim loProj As TC.Connection.Project = Nothing

        ' The context is disposed at End Using, so the result must be fully materialized inside
        ' the block; SingleOrDefault does this.
        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            loProj = (From p In loBCContext.Project1 Where p.ProjectID = projectID Select New TC.Connection.Project With {.ID = p.ProjectID, .Number = p.ProjectNumber, _
                                                .Version = p.Version, _
                                                .Name = p.Name, _
                                                .CalculationCurrency = p.LaskentaValuutta, _
                                                .Address = p.Osoite}).SingleOrDefault
        End Using

        Return loProj

    End Function

    ''' <summary>
    ''' Lists the project's cost classes, ordered by Tunnus, as CostGroup objects. Time is True
    ''' whenever TyoKasittely is non-zero, for example 1 or -1, and False only for 0. An unknown
    ''' project gives an empty list, not Nothing.
    ''' </summary>
    Public Function ReturnProjectCostGroupList(ByVal projectID As Integer) As List(Of TC.Library.CostGroup)

        Dim loCostGroupList As List(Of TC.Library.CostGroup) = Nothing

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            loCostGroupList = (From cc In loBCContext.CostClass1 Where cc.ProjectID = projectID Order By cc.Tunnus Select New TC.Library.CostGroup With {.Code = cc.Tunnus, _
                                                .Name = cc.Selite, _
                                                .EmployerExpensePercent = cc.SosiaaliKuluPros, _
                                                .Time = cc.TyoKasittely <> 0}).ToList
        End Using

        Return loCostGroupList

    End Function


    ''' <summary>
    ''' Wraps each string returned by the SPGetProjectUnits function import in a UnitDefinition,
    ''' keeping the order the import returns. A project with no units gives an empty list.
    ''' </summary>
    Public Function ReturnProjectUnitDefinitionList(ByVal projectID As Integer) As List(Of TLIB.UnitDefinition)

        Dim loUnitDefinitionList As List(Of TLIB.UnitDefinition) = New List(Of TLIB.UnitDefinition)

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            ' ToList runs the import once and buffers its strings while the context is still open,
            ' before the loop uses them.
            Dim loUnitDefinitionList2 As List(Of String) = (From p In loBCContext.SPGetProjectUnits(projectID) Select p).ToList

            For Each loUD In loUnitDefinitionList2

                Dim loUnitDefinition As New TLIB.UnitDefinition(loUD)

                loUnitDefinitionList.Add(loUnitDefinition)

            Next

        End Using
        Return loUnitDefinitionList
    End Function


    Public Function ReturnComponentTemplateList(ByVal projectID As Integer, ByVal costReaderIsActive As Boolean, ByVal costBreakdownReaderIsActive As Boolean, ByVal laborReaderIsActive As Boolean, ByVal groupReaderIsActive As Boolean) As List(Of TLIB.ComponentTemplate)

        Return New List(Of TLIB.ComponentTemplate)
    End Function


    ''' <summary>
    ''' Returns the ID of the project's letter library whose NimikkeistoTyyppi is 2;
    ''' ReturnProjectBudgetLetterLibrary differs only in filtering on 3. The query gives no
    ''' ordering, so if several libraries of that type exist, the database decides which one
    ''' FirstOrDefault returns.
    ''' </summary>
    Public Function ReturnProjectProcurementLetterLibrary(ByVal projectID As Integer) As Integer?

        Dim loProjectLetterLibraryID As Integer?

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            loProjectLetterLibraryID = (From sch In loBCContext.ProjectLetterLibraries Where sch.ProjectID = projectID And sch.NimikkeistoTyyppi = 2S Select sch.ProjektiLitteraNimikkeisto_ID).FirstOrDefault

        End Using

        Return loProjectLetterLibraryID

    End Function

    Public Function ReturnProjectBudgetLetterLibrary(ByVal projectID As Integer) As Integer?

        Dim loProjectLetterLibraryID As Integer?

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            loProjectLetterLibraryID = (From sch In loBCContext.ProjectLetterLibraries Where sch.ProjectID = projectID And sch.NimikkeistoTyyppi = 3S Select sch.ProjektiLitteraNimikkeisto_ID).FirstOrDefault

        End Using

        Return loProjectLetterLibraryID

    End Function

    ''' <summary>
    ''' Builds one BudgetTaskResource for each distinct combination of letter code, resource and the
    ''' resource's component, over the resource cost items of one letter library. The inner join to
    ''' Resource1 drops cost items whose Resource_ID matches no resource row. Quantity is the
    ''' group's sum converted to Double: rows of 2 and 3.5 give 5.5.
    ''' </summary>
    Public Function ReturnBudgetTaskResourceList(ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer) As List(Of BudgetTaskResource)

        Dim LoBudgetTaskResourceList As List(Of BudgetTaskResource) = New List(Of BudgetTaskResource)

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))
            Try


                Dim loQuantities = (From QS In loBCContext.QResourceCostItems
                                    Join P In loBCContext.Resource1 On QS.Resource_ID Equals P.ResourceID
                                    Where QS.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID
                                    Order By QS.ResourceClass
                                    Group By QS.LetterCode, QS.Resource_ID, P.ComponentID Into g = Group
                                    Select g, Quantity = (Aggregate dt In g Into Sum(CDbl(dt.QS.Quantity)))).ToList

                For Each item In loQuantities

                    Dim loBudgetTaskResource As New BudgetTaskResource

                    ' A group always has at least one row, so FirstOrDefault never yields Nothing
                    ' here. ResourceClass, PricingWithResources and PricePerUnit come from that
                    ' one row and stand for the whole group.
                    Dim loQS = item.g.FirstOrDefault

                    loBudgetTaskResource.LetterCode = loQS.QS.LetterCode
                    loBudgetTaskResource.ComponentID = loQS.P.ComponentID
                    loBudgetTaskResource.ResourceClass = loQS.QS.ResourceClass
                    ' Value requires PricingWithResources to be non-null on that row, or
                    ' InvalidOperationException is thrown. Any non-zero value counts as True.
                    loBudgetTaskResource.PricingWithResources = loQS.QS.PricingWithResources.Value <> 0
                    loBudgetTaskResource.Quantity = item.Quantity
                    ' PricePerUnit is read the same way, without the fallback to 0 that
                    ' ReturnProcurementTaskResourceList applies.
                    loBudgetTaskResource.PricePerUnit = loQS.QS.PricePerUnit.Value

                    LoBudgetTaskResourceList.Add(loBudgetTaskResource)

                Next

            Catch ex As Exception
                Throw
            End Try


        End Using

        ' The list holds one entry per group, in the order the grouped query returns them.
        Return LoBudgetTaskResourceList

    End Function

    ''' <summary>
    ''' Groups the component cost items of one letter library by letter code, component, code, name
    ''' and unit, and sums Quantity and TotalSumWithoutSocExp as Double. Two rows of one group with
    ''' quantities 2 and 3 and sums 100 and 150 give Quantity 5 and TotalSum 250. No unit price is
    ''' derived here, unlike in the procurement variant.
    ''' </summary>
    Public Function ReturnBudgetTaskComponentList(ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer) As List(Of BudgetTaskComponent)

        Dim lobudgetComponentList As List(Of BudgetTaskComponent) = New List(Of BudgetTaskComponent)

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            Dim lobudgetComponentList2 = (From QS In loBCContext.QComponentCostItems Where QS.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID Order By QS.Code Group By QS.LetterCode, QS.Component_ID, QS.Code, QS.Name, QS.Unit Into g = Group Select g, Quantity = (Aggregate dt In g Into Sum(CDbl(dt.Quantity))), TotalSum = (Aggregate dt In g Into Sum(CDbl(dt.TotalSumWithoutSocExp)))).ToList
            For Each item In lobudgetComponentList2


                Dim loBudgetTaskComponent As New BudgetTaskComponent
                ' The first row of the group supplies the key fields, which are equal in every row
                ' of the group because they form the group key.
                Dim loQS = item.g.FirstOrDefault

                loBudgetTaskComponent.ComponentID = loQS.Component_ID
                loBudgetTaskComponent.Code = loQS.Code
                loBudgetTaskComponent.Name = loQS.Name
                loBudgetTaskComponent.Unit = loQS.Unit
                loBudgetTaskComponent.LetterCode = loQS.LetterCode
                loBudgetTaskComponent.Quantity = item.Quantity
                loBudgetTaskComponent.TotalSum = item.TotalSum


                lobudgetComponentList.Add(loBudgetTaskComponent)

            Next


        End Using

        Return lobudgetComponentList

    End Function

    ''' <summary>
    ''' Per-letter variant of the component grouping, used by ReturnProcurementTaskList. It filters
    ''' on one letter code, leaves the letter code out of the group key, and sums TotalSum instead
    ''' of TotalSumWithoutSocExp. It opens its own context, so each call is a separate round trip.
    ''' </summary>
    Private Function ReturnProcurementTaskComponentList(ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer, ByVal letterCode As String) As List(Of ProcurementTaskComponent)

        Dim loProcurementTaskComponentList As List(Of ProcurementTaskComponent) = New List(Of ProcurementTaskComponent)

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            Dim loProcurementTaskComponentList2 = (From QS In loBCContext.QComponentCostItems Where QS.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID And QS.LetterCode = letterCode Order By QS.Code Group By QS.Component_ID, QS.Code, QS.Name, QS.Unit Into g = Group Select g, Quantity = (Aggregate dt In g Into Sum(CDbl(dt.Quantity))), TotalSum = (Aggregate dt In g Into Sum(CDbl(dt.TotalSum)))).ToList

            For Each item In loProcurementTaskComponentList2


                Dim loProcurementTaskComponent As New ProcurementTaskComponent
                Dim loQS = item.g.FirstOrDefault

                loProcurementTaskComponent.ComponentID = loQS.Component_ID
                loProcurementTaskComponent.Code = loQS.Code
                loProcurementTaskComponent.Name = loQS.Name
                loProcurementTaskComponent.Unit = loQS.Unit
                ' The letter code comes from the argument, which equals every row's LetterCode
                ' because of the filter.
                loProcurementTaskComponent.LetterCode = letterCode
                loProcurementTaskComponent.Quantity = item.Quantity
                ' Unit cost is total divided by quantity, so 250 over 5 gives 50. A zero quantity
                ' leaves CostPerUnit at its default instead of dividing, which for Double would
                ' give Infinity or NaN.
                If item.Quantity <> 0 Then
                    loProcurementTaskComponent.CostPerUnit = item.TotalSum / item.Quantity
                End If


                loProcurementTaskComponentList.Add(loProcurementTaskComponent)

            Next


        End Using

        Return loProcurementTaskComponentList

    End Function

    ''' <summary>
    ''' The resources of one procurement letter, summed per resource over the letter's cost items, with
    ''' the sales lot (unit and net content) of the resource: 30 m2 of a resource sold in 10 m2 packs
    ''' gives sales quantity 3 and a sales price of 10 unit prices.
    ''' </summary>
    Private Function ReturnProcurementTaskResourceList(ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer, ByVal letterCode As String) As List(Of ProcurementTaskResource)

        Dim loProcurementTaskResourceList As List(Of ProcurementTaskResource) = New List(Of ProcurementTaskResource)

        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            ' Same grouping as ReturnBudgetTaskResourceList, but for one letter code and keyed
            ' only by resource and component, so rows that differ in ResourceClass fall into one
            ' group.
            Dim loQuantities = (From QS In loBCContext.QResourceCostItems
                                Join P In loBCContext.Resource1 On QS.Resource_ID Equals P.ResourceID
                                Where QS.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID And QS.LetterCode = letterCode
                                Order By QS.ResourceNumber
                                Group By QS.Resource_ID, P.ComponentID Into g = Group
                                Select g, Quantity = (Aggregate dt In g Into Sum(CDbl(dt.QS.Quantity)))).ToList

            For Each item In loQuantities

                Dim loProcurementTaskResource As New ProcurementTaskResource
                ' Number, name, unit and price come from the group's first row. They are not part
                ' of the group key, so when rows of one resource differ, the values of one row
                ' stand for all of them.
                Dim loQS = item.g.FirstOrDefault

                loProcurementTaskResource.LetterCode = letterCode
                ' Resource_ID cannot be null here, because the inner join only keeps rows whose
                ' Resource_ID equals a ResourceID.
                loProcurementTaskResource.ResourceID = loQS.QS.Resource_ID.Value
                loProcurementTaskResource.ComponentID = loQS.P.ComponentID
                loProcurementTaskResource.Code = loQS.QS.ResourceNumber
                loProcurementTaskResource.Name = loQS.QS.Name
                loProcurementTaskResource.Unit = loQS.QS.Unit
                loProcurementTaskResource.Quantity = item.Quantity
                ' A null unit price becomes 0, and that 0 carries into SalesCostPerUnit below.
                loProcurementTaskResource.CostPerUnit = If(loQS.QS.PricePerUnit.HasValue, loQS.QS.PricePerUnit.Value, 0)

                Dim lnSalesContent As Double = If(loQS.P.MyyntiEranNettoSisalto.HasValue, loQS.P.MyyntiEranNettoSisalto.Value, 0)
                ' Without a positive sales content, the three sales fields keep their defaults,
                ' which also avoids dividing by zero.
                If lnSalesContent > 0 Then
                    loProcurementTaskResource.SalesQuantity = item.Quantity / lnSalesContent
                    loProcurementTaskResource.SalesUnit = loQS.P.MyyntiEranYksikko
                    loProcurementTaskResource.SalesCostPerUnit = loProcurementTaskResource.CostPerUnit * lnSalesContent
                End If

                loProcurementTaskResourceList.Add(loProcurementTaskResource)

            Next

        End Using

        Return loProcurementTaskResourceList

    End Function

    ''' <summary>
    ''' Builds the procurement tasks of one letter library, each with its component or resource
    ''' rows. Only used letters are listed: a letter qualifies when its code appears in
    ''' LetterConnects for the library or its ID appears in PrecursivePlans. The library's quantity
    ''' sum level is read once here and reused for every letter.
    ''' </summary>
    Public Function ReturnProcurementTaskList(ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer) As List(Of TPROJ.ProcurementTask)

        Dim loProcurementTaskList As List(Of TPROJ.ProcurementTask) = New List(Of TPROJ.ProcurementTask)


        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))

            Dim loDetailLevel = ReturnProjectLetterLibraryQuantitySumLevel(projectLetterLibraryID, loBCContext)

            ' ToList runs each lookup before Distinct, so duplicates are removed in memory. The
            ' letter query then translates Contains against these in-memory collections into lists
            ' of constant values.
            Dim loUsedLetterCodeList As IEnumerable(Of String) = (From L In loBCContext.LetterConnects Where L.ProjectLetterLibrary_ID = projectLetterLibraryID Select L.LetterCode).ToList.Distinct
            Dim loUsedLetterIdList As IEnumerable(Of Integer) = (From P In loBCContext.PrecursivePlans Join L In loBCContext.Letters On P.Litterarivi_ID Equals L.ID Where L.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID Select P.Litterarivi_ID).ToList.Distinct

            ' Quantity picks a column for each letter. When QuantityLocked is non-zero, it is
            ' ComponentQuantity if the library level is 1 and ResourceQuantity otherwise; when
            ' QuantityLocked is 0, it is LetterQuantity. For example, a locked letter in a level-2
            ' library uses ResourceQuantity.
            Dim loProcurementLetterList2 = (From L In loBCContext.QProcurementLetters Where L.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID And (loUsedLetterCodeList.Contains(L.Code) Or loUsedLetterIdList.Contains(L.Letter_ID)) Order By L.Code Select New ProcurementLetter With {.LetterID = L.Letter_ID, .Code = L.Code, .Name = L.Name, .Unit = L.Unit, .Memo = L.Muistio, .PreliminaryPlanTotalSum = L.PrecursivePlanTotalSum, .ProcurementType_ID = L.ProcurementType_ID, .KuaTotalSum = L.KuaTotalPrice, .Quantity = If(L.QuantityLocked <> 0, If(loDetailLevel = 1, L.ComponentQuantity, L.ResourceQuantity), L.LetterQuantity), .DetailLevel = L.DetailLevel, .StartDate = L.StartDate, .EndDate = L.EndDate}).ToList
            ' Procurement types are loaded into memory once, so each letter's type code is looked
            ' up without another query.
            Dim loProcureTypeList = (From T In loBCContext.ProcurementTypes Where T.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID Select New With {.ProcurementType_ID = T.ProcurementType_ID, .Code = T.Code}).ToList

            Dim loCostPerUnitTreshHold As Double = 10

            For Each loQS In loProcurementLetterList2

                Dim lloProcurementTask As New TPROJ.ProcurementTask

                Dim vcLetterCode = loQS.Code

                ' The numeric letter ID becomes the task's string ID; ReturnBudgetTaskList does
                ' the same for budget tasks.
                lloProcurementTask.ID = loQS.LetterID.ToString

                If Not IsNothing(loQS.ProcurementType_ID) Then
                    ' Type stays unset when the letter has no type ID, and becomes Nothing when
                    ' the ID matches no loaded type.
                    lloProcurementTask.Type = (From P In loProcureTypeList Where P.ProcurementType_ID = loQS.ProcurementType_ID Select P.Code).FirstOrDefault
                End If
                lloProcurementTask.Code = loQS.Code
                lloProcurementTask.Name = loQS.Name
                lloProcurementTask.Description = loQS.Memo
                lloProcurementTask.Quantity = loQS.Quantity
                lloProcurementTask.UnitDefinition = New TLIB.UnitDefinition(loQS.Unit)

                lloProcurementTask.EstimatedPrice = New TLIB.TotalCost
                lloProcurementTask.EstimatedPrice.Total_Cost = loQS.KuaTotalSum


                lloProcurementTask.PlannedPrice = New TLIB.TotalCost
                lloProcurementTask.PlannedPrice.Total_Cost = loQS.PreliminaryPlanTotalSum

                ' Each date is copied only when present, so a missing date leaves the task's
                ' default value.
                If loQS.StartDate.HasValue = True Then

                    lloProcurementTask.ConstructionStartDate = loQS.StartDate.Value

                End If

                If loQS.EndDate.HasValue = True Then

                    lloProcurementTask.ConstructionEndDate = loQS.EndDate.Value

                End If

                lloProcurementTask.DetailLevel = loQS.DetailLevel

                Dim lloProcurementTaskRowDictionary As New TPROJ.ProcurementTaskRowDictionary

                ' The letter's own DetailLevel, not the library level used for Quantity, decides
                ' the kind of row. A value of 1 gives component rows typed COMPONENT; any other
                ' value gives resource rows typed ITEM, which also carry the sales lot fields.
                If loQS.DetailLevel = 1 Then

                    ' Each helper call opens another context while the outer one is still open, so
                    ' a library with many used letters makes one extra round trip per letter.
                    Dim loProcurementTaskComponentList As List(Of ProcurementTaskComponent) = ReturnProcurementTaskComponentList(projectID, projectLetterLibraryID, vcLetterCode)

                    For Each loQuantity In loProcurementTaskComponentList

                        Dim lloProcurementTaskRow As New TPROJ.ProcurementTaskRow

                        lloProcurementTaskRow.Type = "COMPONENT"
                        lloProcurementTaskRow.ID = loQuantity.ComponentID.ToString
                        lloProcurementTaskRow.Code = loQuantity.Code
                        lloProcurementTaskRow.Name = loQuantity.Name
                        lloProcurementTaskRow.Quantity = loQuantity.Quantity
                        lloProcurementTaskRow.UnitDefinition = New TLIB.UnitDefinition(loQuantity.Unit)

                        lloProcurementTaskRow.CostPerUnit = New TLIB.UnitCost
                        lloProcurementTaskRow.CostPerUnit.CostPerUnit = loQuantity.CostPerUnit

                        lloProcurementTaskRowDictionary.Add(lloProcurementTaskRow)

                    Next

                Else

                    ' Resource rows take ResourceID as their ID, whereas component rows take
                    ' ComponentID.
                    Dim loProcurementTaskResourceList As List(Of ProcurementTaskResource) = ReturnProcurementTaskResourceList(projectID, projectLetterLibraryID, vcLetterCode)

                    For Each loQuantity In loProcurementTaskResourceList

                        Dim lloProcurementTaskRow As New TPROJ.ProcurementTaskRow

                        lloProcurementTaskRow.Type = "ITEM"
                        lloProcurementTaskRow.ID = loQuantity.ResourceID.ToString
                        lloProcurementTaskRow.Code = loQuantity.Code
                        lloProcurementTaskRow.Name = loQuantity.Name
                        lloProcurementTaskRow.Quantity = loQuantity.Quantity
                        lloProcurementTaskRow.UnitDefinition = New TLIB.UnitDefinition(loQuantity.Unit)

                        lloProcurementTaskRow.CostPerUnit = New TLIB.UnitCost
                        lloProcurementTaskRow.CostPerUnit.CostPerUnit = loQuantity.CostPerUnit
                        lloProcurementTaskRow.SalesQuantity = loQuantity.SalesQuantity
                        lloProcurementTaskRow.SalesUnitDefinition = loQuantity.SalesUnit
                        lloProcurementTaskRow.SalesCostPerUnit = loQuantity.SalesCostPerUnit

                        lloProcurementTaskRowDictionary.Add(lloProcurementTaskRow)

                    Next

                End If

                ' The row collection is attached once all rows are added; a letter with no
                ' matching cost items gets an empty collection.
                lloProcurementTask.TaskRows = lloProcurementTaskRowDictionary
                loProcurementTaskList.Add(lloProcurementTask)

                loCostPerUnitTreshHold += 10

            Next

        End Using

        Return loProcurementTaskList

    End Function

    ''' <summary>
    ''' Maps each row of the fntbGenericTaskAssignment function to one GenericTaskAssignment; the
    ''' function is called with the budget library, the procurement library and the project, in that
    ''' order. The code writes straight into ComponentTemplate, ItemTemplate, UnitCost,
    ''' EstimatedPrice, BuildingElementTemplate and Space, so a new GenericTaskAssignment must
    ''' already provide these objects.
    ''' </summary>
    Public Function ReturnGenerigTaskAssignmentList(ByVal projectID As Integer, ByVal procurementLetterLibraryID As Integer, ByVal budgetLetterLibraryID As Integer) As List(Of TPROJ.GenericTaskAssignment)

        Dim loGenericTaskAssignmentList As List(Of TPROJ.GenericTaskAssignment) = New List(Of TPROJ.GenericTaskAssignment)

        Try

            Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))
                Dim loResultList = (From R In loBCContext.fntbGenericTaskAssignment(budgetLetterLibraryID, procurementLetterLibraryID, projectID) Select R).ToList

                For Each loTechGroupingItem In loResultList

                    Dim lloGenericTaskAssignment As New TPROJ.GenericTaskAssignment

                    lloGenericTaskAssignment.ProjectCalculation = loTechGroupingItem.CalculationCode

                    lloGenericTaskAssignment.ComponentTemplate.ID = loTechGroupingItem.ComponentID
                    lloGenericTaskAssignment.ComponentTemplate.Code = loTechGroupingItem.ComponentCode
                    lloGenericTaskAssignment.ComponentTemplate.Name = loTechGroupingItem.ComponentName
                    lloGenericTaskAssignment.ComponentTemplate.UnitDefinition = New TLIB.UnitDefinition(loTechGroupingItem.ComponentUnit)

                    ' Nullable references are copied only when present; otherwise the template
                    ' keeps its own ID.
                    If loTechGroupingItem.BuildingElementID.HasValue = True Then

                        lloGenericTaskAssignment.BuildingElementTemplate.ID = loTechGroupingItem.BuildingElementID.Value

                    End If

                    If loTechGroupingItem.SpaceID.HasValue = True Then

                        lloGenericTaskAssignment.Space.ID = loTechGroupingItem.SpaceID.Value

                    End If

                    lloGenericTaskAssignment.ItemTemplate.CostGroupCode = loTechGroupingItem.CostGroupCode
                    lloGenericTaskAssignment.ItemTemplate.ResourceGroupCode = loTechGroupingItem.ResourceGroupCode
                    lloGenericTaskAssignment.ItemTemplate.Number = loTechGroupingItem.ResourceNumber
                    lloGenericTaskAssignment.ItemTemplate.Name = loTechGroupingItem.ResourceName
                    ' Each missing numeric value on the row becomes 0 rather than being left
                    ' unset.
                    lloGenericTaskAssignment.ItemTemplate.Factor = If(loTechGroupingItem.ResourceFactor.HasValue, loTechGroupingItem.ResourceFactor.Value, 0)
                    lloGenericTaskAssignment.ItemTemplate.WastePercentage = If(loTechGroupingItem.ResourceWastePercentage.HasValue, loTechGroupingItem.ResourceWastePercentage.Value, 0)

                    lloGenericTaskAssignment.ItemTemplate.UnitDefinition = New TLIB.UnitDefinition(loTechGroupingItem.ResourceUnitCode)

                    lloGenericTaskAssignment.ItemTemplate.UnitCost.CostPerUnit = If(loTechGroupingItem.ResourcePricePerUnit.HasValue, loTechGroupingItem.ResourcePricePerUnit.Value, 0)
                    lloGenericTaskAssignment.ItemTemplate.DiscountPercentage = If(loTechGroupingItem.ResourceDiscountPercentage.HasValue, loTechGroupingItem.ResourceDiscountPercentage.Value, 0)

                    lloGenericTaskAssignment.ItemTemplate.UnitCost.Currency = loTechGroupingItem.ResourceCurrency

                    lloGenericTaskAssignment.ItemTemplate.GroupCode = loTechGroupingItem.GroupCode

                    If Not IsNothing(loTechGroupingItem.LocationCode) Then
                        lloGenericTaskAssignment.Location = loTechGroupingItem.LocationCode
                    End If


                    lloGenericTaskAssignment.ComponentQuantity = If(loTechGroupingItem.ComponentQuantity.HasValue, loTechGroupingItem.ComponentQuantity.Value, 0)
                    lloGenericTaskAssignment.ItemQuantity = If(loTechGroupingItem.ResourceQuantity.HasValue, loTechGroupingItem.ResourceQuantity.Value, 0)

                    ' Estimated price is the unit price less the discount percentage: price 40
                    ' with discount 25 gives 40 * (100 - 25) / 100 = 30. A missing price gives 0,
                    ' and a missing discount leaves the price unchanged.
                    lloGenericTaskAssignment.EstimatedPrice.Total_Cost = If(loTechGroupingItem.ResourcePricePerUnit.HasValue, loTechGroupingItem.ResourcePricePerUnit.Value, 0) * ((100 - If(loTechGroupingItem.ResourceDiscountPercentage.HasValue, loTechGroupingItem.ResourceDiscountPercentage.Value, 0)) / 100)
                    ' Only DetailLevel 2 gives 1; a null level or any other value gives 0.
                    lloGenericTaskAssignment.ProcurementInItemLevel = If(loTechGroupingItem.DetailLevel.HasValue AndAlso loTechGroupingItem.DetailLevel.Value = 2, 1, 0)
                    If loTechGroupingItem.ProcurementStartDate.HasValue Then
                        lloGenericTaskAssignment.ConstructionStartDate = loTechGroupingItem.ProcurementStartDate
                    End If
                    If loTechGroupingItem.ProcurementEndDate.HasValue Then
                        lloGenericTaskAssignment.ConstructionEndDate = loTechGroupingItem.ProcurementEndDate
                    End If

                    ' A new handler for each row collects at most one BUDGET group and one
                    ' PROCUREMENT group. A null or empty letter code adds no group, and the
                    ' handler is applied even when it holds no group.
                    Dim loGroupHandler As New TC.Library.GroupReferenceHandler

                    If Not IsNothing(loTechGroupingItem.BudgetLetterCode) AndAlso loTechGroupingItem.BudgetLetterCode.Length > 0 Then
                        loGroupHandler.SetGroup("BUDGET",
                                                loTechGroupingItem.BudgetLetterCode,
                                                loTechGroupingItem.BudgetLetterName)
                    End If


                    If Not IsNothing(loTechGroupingItem.ProcurementLetterCode) AndAlso loTechGroupingItem.ProcurementLetterCode.Length > 0 Then
                        loGroupHandler.SetGroup("PROCUREMENT",
                                                loTechGroupingItem.ProcurementLetterCode,
                                                loTechGroupingItem.ProcurementLetterName)
                    End If

                    lloGenericTaskAssignment.SetGroupReferences(loGroupHandler)

                    loGenericTaskAssignmentList.Add(lloGenericTaskAssignment)

                Next
            End Using

        Catch ex As Exception
            Throw
        End Try

        Return loGenericTaskAssignmentList

    End Function

    ''' <summary>
    ''' Builds one BudgetTask for each budget letter of the library, ordered by letter code, with a
    ''' cost breakdown per cost class and a labour time summed from hour-tracked cost classes. The
    ''' per-cost-class rows for the whole library are fetched in one query and then filtered for
    ''' each letter in memory.
    ''' </summary>
    Public Function ReturnBudgetTaskList(ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer) As List(Of TPROJ.BudgetTask)

        Dim loBudgetTaskList As List(Of TPROJ.BudgetTask) = New List(Of TPROJ.BudgetTask)
        Using loBCContext As TMD.TCMBudgetEntities = New TMD.TCMBudgetEntities(_DataDB.SourceProperties.EntityConnectionString("TCMBudgetModel"))


            Dim loDetailLevel = ReturnProjectLetterLibraryQuantitySumLevel(projectLetterLibraryID, loBCContext)

            Dim loCostClassList As List(Of ProjectCostClass) = Nothing

            ' Quantity follows the same locked-quantity rule as the procurement letters, driven by
            ' the library's sum level.
            Dim loLetterList = (From L In loBCContext.QBudgetLetters Where L.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID Order By L.Code Select New BudgetLetter With {.LetterID = L.Letter_ID, .Code = L.Code, .Name = L.Name, .Unit = L.Unit, .Memo = L.Muistio, .Quantity = If(L.QuantityLocked <> 0, If(loDetailLevel = 1, L.ComponentQuantity, L.ResourceQuantity), L.LetterQuantity)}).ToList
            Dim loLetterByCostClassList = (From CC In loBCContext.QBudgetLetterByCostClasses Where CC.ProjektiLitteraNimikkeisto_ID = projectLetterLibraryID Select CC).ToList

            ' Only cost classes with non-zero TyoKasittely are loaded, so UseHours is True for
            ' every entry in this list.
            loCostClassList = (From cc In loBCContext.CostClass1 Where cc.ProjectID = projectID And cc.TyoKasittely <> 0 Order By cc.Tunnus Select New ProjectCostClass With {.Code = cc.Tunnus, .Definition = cc.Selite, .SocExpPercent = cc.SosiaaliKuluPros, .UseHours = cc.TyoKasittely <> 0}).ToList

            For Each loQS In loLetterList

                ' Matches by letter code, not by letter ID; this deferred query runs again over
                ' the in-memory list for each letter.
                Dim loBudgetLetterByCostclassList = (From P In loLetterByCostClassList Where P.Code = loQS.Code Select P)

                Dim lloBudgetTask As New TPROJ.BudgetTask

                lloBudgetTask.ID = loQS.LetterID.ToString
                lloBudgetTask.Code = loQS.Code
                lloBudgetTask.Name = loQS.Name
                lloBudgetTask.Description = loQS.Memo
                lloBudgetTask.Quantity = loQS.Quantity
                lloBudgetTask.UnitDefinition = New TLIB.UnitDefinition(loQS.Unit)

                Dim lloTotalCostBreakdownDictionary As New TLIB.UnitCostBreakdownDictionary

                For Each loCostClass In loBudgetLetterByCostclassList

                    Dim vcCostClassCode = loCostClass.CostClassCode
                    ' Nothing here means the cost class is not hour-tracked, so it adds a cost
                    ' entry but no hours.
                    Dim loCostClassType = (From P In loCostClassList Where P.Code = vcCostClassCode Select P).FirstOrDefault

                    Dim lloSum As New TLIB.UnitCostBreakdownItem

                    lloSum.CostGroupCode = vcCostClassCode
                    Dim lloUnitCost As New TLIB.UnitCost
                    ' Each breakdown entry holds the class total as the cost for one unit of
                    ' quantity.
                    lloUnitCost.BasedOnQuantity = 1
                    lloUnitCost.CostPerUnit = loCostClass.KuaTotalPrice
                    lloSum.UnitCost = lloUnitCost

                    lloTotalCostBreakdownDictionary.Add(lloSum)

                    ' Hours of every hour-tracked class are added to the task: classes with 3.5
                    ' and 2 hours add 5.5 to TimePerUnit. Missing or zero hours add nothing.
                    If Not IsNothing(loCostClassType) AndAlso loCostClassType.UseHours = True Then
                        If loCostClass.KuaTotalHours.HasValue Then
                            If loCostClass.KuaTotalHours.Value <> 0 Then
                                lloBudgetTask.UnitLabor.TimePerUnit += loCostClass.KuaTotalHours.Value
                            End If
                        End If

                    End If
                Next

                ' The breakdown is handed over once per task, after all its cost classes are
                ' added. A letter with no cost-class rows gets an empty breakdown and no labour
                ' time.
                lloBudgetTask.SetUnitCostBreakdown(lloTotalCostBreakdownDictionary)
                loBudgetTaskList.Add(lloBudgetTask)

            Next

        End Using

        Return loBudgetTaskList

    End Function


    ''' <summary>
    ''' Reads the library's MaaraSummausTaso through the caller's open context, so it opens no
    ''' connection of its own. Callers treat 1 as the component level and every other value as the
    ''' resource level.
    ''' </summary>
    Private Function ReturnProjectLetterLibraryQuantitySumLevel(ByVal ProjectLetterLibraryID As Integer, ByVal voContext As TMD.TCMBudgetEntities) As Short

        Return (From P In voContext.ProjectLetterLibraries Where P.ProjektiLitteraNimikkeisto_ID = ProjectLetterLibraryID Select P.MaaraSummausTaso).FirstOrDefault

    End Function


    ''' <summary>
    ''' Only records that disposal has happened. Contexts are closed inside each call, and the data
    ''' object given to the constructor is not disposed here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then

        End If
        disposedValue = True
    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' Public entry of the dispose pattern; SuppressFinalize tells the runtime not to run a
    ''' finalizer for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
