' Reads a project model and its library from a server through a single ServerReaderBase, driven by
' Boolean switches that the client application flips through the reader interfaces this class
' implements. GetProjectModel reads project info first, then the library via GetLibraryModel, then
' each requested kind of instance, either via GetInstanceList or straight from the base. Item
' templates embedded in instances are matched by content against the library and replaced by code
' references; templates with no match are added to the library. Switches must be set before
' GetProjectModel runs, and child components and by-location exclude each other. A step that fails
' stops the read and returns its description with nested details.
Imports System.Reflection
Imports Talnotec
Imports Altalin
Imports Altalin.Models
Imports Altalin.ReaderAdapter
Imports Altalin.ReaderAdapter.Interfaces.Configuration

''' <summary>
''' Implements thirteen reader interfaces. Each interface's Active property reads and writes one
''' private Boolean field, and GetProjectModel and GetLibraryModel consult those fields to decide
''' which server reads to make. IsOption and Enabled return True for every interface.
''' </summary>
Public Class ServerReader
    Implements IBuildingElementReader,
                IComponentReader,
                IChildComponentReader,
                IItemReader,
                IChildItemReader,
                IByLocationReader,
                IBudgetTaskReader,
                IProcurementPackageReader,
                IGenericTaskAssignmentReader,
                ILaborReader,
                ICostReader,
                ICostBreakdownReader,
                IGroupReader

    ''' <summary>
    ''' Building elements are the only kind switched on at construction. Every other kind starts
    ''' off, and so do by-location and the four library switches. A reader whose switches are never
    ''' changed therefore returns building element instances and their templates only.
    ''' </summary>
    Private bBuildingElements As Boolean = True
    ''' <summary>
    ''' Turning components on also makes GetLibraryModel load component templates, which it
    ''' otherwise loads only when child components are on.
    ''' </summary>
    Private bComponents As Boolean = False
    ''' <summary>
    ''' Besides embedding child components in building element instances, this switch also gates the
    ''' component children built for budget tasks. It is cleared whenever by-location is switched
    ''' on.
    ''' </summary>
    Private bChildComponents As Boolean = False
    ''' <summary>
    ''' Gates both item instances and the library's item template read. When it is off, the
    ''' library's item templates come only from component child items that have no match.
    ''' </summary>
    Private bItems As Boolean = False
    ''' <summary>
    ''' Embeds child items in component instances, loads child item templates for component
    ''' templates, and builds item children for budget task components, the last only when child
    ''' components are also on.
    ''' </summary>
    Private bChildItems As Boolean = False
    ''' <summary>
    ''' Kept exclusive with bChildComponents by the two interface setters. Turning one of them on
    ''' clears the other, but turning one off leaves the other as it was.
    ''' </summary>
    Private bByLocation As Boolean = False
    Private bBudgetTasks As Boolean = False
    Private bProcurementPackages As Boolean = False
    Private bGenericTaskAssignments As Boolean = False
    ''' <summary>
    ''' Set through IChildComponentReader.ParentTemplate. In this class it is only tested for
    ''' Nothing, in GetInstanceList's child-component branch.
    ''' </summary>
    Private oParentTemplateForChildComponents As Library.TemplateReference
    ''' <summary>
    ''' Set through IChildItemReader.ParentTemplate. Like the child-component parent, it is only
    ''' tested for Nothing, in GetInstanceList's child-item branch.
    ''' </summary>
    Private oParentTemplateForChildItems As Library.TemplateReference
    ''' <summary>
    ''' The labor and cost switches are only copied onto the base at the start of GetProjectModel.
    ''' The cost breakdown and group switches are copied too, and they also gate the cost group and
    ''' group reads in GetLibraryModel.
    ''' </summary>
    Private bLibraryCost As Boolean = False
    Private bLibraryCostBreakdown As Boolean = False
    Private bLibraryGroup As Boolean = False
    Private bLibraryLabor As Boolean = False
    ''' <summary>
    ''' One base object per reader, reused across calls. Its four library reader flags are
    ''' overwritten at the start of each GetProjectModel call, so it always holds the switches of
    ''' the latest call.
    ''' </summary>
    Private proServerReaderBase As New ServerReaderBase
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' interface defined by the client application 
    ''' contains items selcted from Web menu
    ''' when executed this reader reads what has been selected 
    ''' in the menu <see cref="Project.ProjectModelBookmark"/>
    ''' </summary>
    ''' <param name="projectID">id of the selected project</param>
    ''' <param name="projectLetterLibraryID">id of the selected project letter library</param>
    ''' <returns><see cref="Project.ProjectModelResult"/></returns>
    '''--------------------------------------------------------------------------------------------
    Public Function GetProjectModel(ByVal voApp As QBWebAppBus, ByVal projectID As Integer, ByVal projectLetterLibraryID As Integer) As Project.ProjectModelResult
        ' The read runs in a fixed order: project info, library, locations, building elements,
        ' components, items, budget tasks, procurement tasks, then generic task assignments. The
        ' first step that fails returns at once, with a description naming that step, and the
        ' payload keeps whatever earlier steps filled. Empty project info or an empty library
        ' returns Empty at once. An empty instance kind only installs an empty dictionary and
        ' reading goes on.
        Dim oResult As New Project.ProjectModelResult

        Try
            Dim lOtherResult As Library.LibraryModelResult
            Dim lInstanceResult As Project.InstanceListResult
            Dim lLocationResult As Project.LocationListResult
            Dim lProjectResult As Connection.ProjectResult
            Dim lProject As Connection.Project
            Dim lLibraryModel As Library.LibraryModel

            ' These flags are copied before the first base call, so every base read in this call
            ' sees the switches as they stand now.
            proServerReaderBase.LaborReaderIsActive = bLibraryLabor
            proServerReaderBase.CostReaderIsActive = bLibraryCost
            proServerReaderBase.CostBreakdownReaderIsActive = bLibraryCostBreakdown
            proServerReaderBase.GroupReaderIsActive = bLibraryGroup

            ' Project info comes first because the library read takes this project from the result
            ' payload.
            lProjectResult = proServerReaderBase.getProjectInfo(voApp, projectID)
            If lProjectResult.ResultType = Enumerations.ResultType.Failed Then
                oResult.ResultType = Enumerations.ResultType.Failed
                oResult.ErrorDescription = "Failed to read project info"
                ' The project result's text is used as the details as it is. The later steps set
                ' an indent level of 1 first, so that their nested text is indented under this
                ' result's own.
                oResult.ErrorDetails = lProjectResult.ToString

                Return oResult
            ElseIf lProjectResult.ResultType = Enumerations.ResultType.Empty Then
                oResult.ResultType = Enumerations.ResultType.Empty
                Return oResult
            End If
            ' From here on, the project is the payload of a project result that was neither Failed
            ' nor Empty.
            lProject = lProjectResult.Payload

            ' The project is stored in the result before the library is read. GetLibraryModel
            ' receives it from here and stamps it into the library's own ServerConnection, so the
            ' project model and the library model refer to the same project.
            oResult.Payload.ServerConnection.Project = lProject
            ' Copies the public property into the payload on every call. It stays 0 unless a
            ' caller set it beforehand.
            oResult.Payload.V10EmployerExpenseCostGroupCode = V10EmployerExpenseCostGroupCode
            lOtherResult = GetLibraryModel(oResult.Payload.ServerConnection.Project, projectID, voApp)
            ' Only Failed and Empty stop the read. A library result of unknown, which
            ' GetLibraryModel sets when it rejects child components of building elements, passes
            ' both checks, so reading goes on, and the rejection text stays in the library
            ' result's ErrorDescription, which is not copied here.
            If lOtherResult.ResultType = Enumerations.ResultType.Failed Then
                oResult.ResultType = Enumerations.ResultType.Failed
                oResult.ErrorDescription = "Failed to read library"
                lOtherResult.toStringIndentLevel = 1
                oResult.ErrorDetails = lOtherResult.ToString

                Return oResult
            ElseIf lOtherResult.ResultType = Enumerations.ResultType.Empty Then
                oResult.ResultType = Enumerations.ResultType.Empty
                Return oResult
            End If
            lLibraryModel = lOtherResult.Payload
            ' The library model goes into the result before any instance is read. The matching
            ' loops below then add templates to lLibraryModel's item template dictionary, so those
            ' templates appear in the library that is returned.
            oResult.Payload.LibraryDictionary.Add(lLibraryModel)


            '''--------------------------------------------------------------------------------------------
            ' locations which have instances
            '''--------------------------------------------------------------------------------------------
            If bByLocation Then
                ' Locations are optional: a Failed or Empty location read leaves the location
                ' dictionary untouched and does not stop the read.
                lLocationResult = proServerReaderBase.getLocationList(voApp, projectID)
                If Not lLocationResult.ResultType = Enumerations.ResultType.Failed Then
                    If Not lLocationResult.ResultType = Enumerations.ResultType.Empty Then
                        oResult.Payload.LocationDictionary = lLocationResult.Payload
                    End If
                End If
            End If

            '''--------------------------------------------------------------------------------------------
            ' Building Element Instances
            '''--------------------------------------------------------------------------------------------
            If bBuildingElements Then
                ' Only the building-elements flag is True in this call, so GetInstanceList takes
                ' its first branch. bChildComponents asks the base to embed child components, and
                ' bByLocation asks for instances split by location.
                lInstanceResult = GetInstanceList(voApp, projectID, bBuildingElements, False, False, bChildComponents, False, bByLocation)
                If lInstanceResult.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read building elements"
                    lInstanceResult.toStringIndentLevel = 1
                    oResult.ErrorDetails = lInstanceResult.ToString

                    Return oResult
                ElseIf lInstanceResult.ResultType = Enumerations.ResultType.Empty Then
                    ' An Empty read becomes an empty dictionary, so the final count check and
                    ' later consumers find zero entries rather than the dictionary the result
                    ' started with.
                    oResult.Payload.BuildingElementInstanceDictionary = New Project.BuildingElementInstanceDictionary
                Else
                    oResult.Payload.BuildingElementInstanceDictionary = lInstanceResult.BuildingElementInstanceList
                End If
            End If


            '''--------------------------------------------------------------------------------------------
            ' Component Instances
            '''--------------------------------------------------------------------------------------------
            If bComponents Then
                ' Only the components flag is set among the first three, so GetInstanceList takes
                ' its component branch. bChildItems asks the base to embed each component
                ' instance's child item instances.
                lInstanceResult = GetInstanceList(voApp, projectID, False, bComponents, False, False, bChildItems, bByLocation)
                If lInstanceResult.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read components"
                    lInstanceResult.toStringIndentLevel = 1
                    oResult.ErrorDetails = lInstanceResult.ToString

                    Return oResult
                ElseIf lInstanceResult.ResultType = Enumerations.ResultType.Empty Then
                    oResult.Payload.ComponentInstanceDictionary = New Project.ComponentInstanceDictionary
                Else
                    '''--------------------------------------------------------------------------------------------
                    ' matching item templates by content
                    '''--------------------------------------------------------------------------------------------
                    If bChildItems Then
                        ' Runs for each child item of each component instance. It scans the
                        ' library's item templates in order, and the first one for which
                        ' IsIdentical is True gives its code to the instance. The scan is linear,
                        ' so the cost grows with the number of child items times the number of
                        ' library templates.
                        For Each lComponentInstance As Project.ComponentInstance In lInstanceResult.ComponentInstanceList.Values
                            For Each lItemInstance As Project.ItemInstance In lComponentInstance.ChildItemInstances.Values
                                Dim bItemTemplateFound As Boolean = False
                                For Each lInputTemplate As Library.ItemTemplate In lLibraryModel.ItemTemplateDictionary.Values
                                    ' Matching is by content, not by code. An embedded template
                                    ' whose code differs from the library's still maps to the
                                    ' library template when IsIdentical holds.
                                    If lItemInstance.Template.IsIdentical(lInputTemplate) Then
                                        lItemInstance.TemplateReference.TemplateCode = lInputTemplate.Code
                                        ' Once the code is set, the embedded template is dropped,
                                        ' so the instance carries only a code reference and the
                                        ' template content is held once, in the library.
                                        lItemInstance.Template = Nothing
                                        bItemTemplateFound = True
                                        Exit For
                                    End If
                                Next

                                ' Example: three child items carry the same template, and the
                                ' library has no identical one. The first item adds its template
                                ' and refers to that template's own code. The second and third
                                ' then match the newly added template in the scan above, so only
                                ' one template is added.
                                If Not bItemTemplateFound Then
                                    ' The template is added under its own Code. Templates added
                                    ' here come from the server's instance data and were not part
                                    ' of the library read.
                                    lLibraryModel.ItemTemplateDictionary.Add(lItemInstance.Template)
                                    lItemInstance.TemplateReference.TemplateCode = lItemInstance.Template.Code
                                    lItemInstance.Template = Nothing
                                End If
                            Next
                        Next
                    End If
                    ' Assigned after matching, so the dictionary in the result holds the instances
                    ' with code references and no embedded templates.
                    oResult.Payload.ComponentInstanceDictionary = lInstanceResult.ComponentInstanceList
                End If
            End If

            '''--------------------------------------------------------------------------------------------
            ' item instances
            '''--------------------------------------------------------------------------------------------
            If bItems Then
                ' Only the items flag is True, so GetInstanceList calls the base's item instance
                ' read. That branch ignores the by-location argument.
                lInstanceResult = GetInstanceList(voApp, projectID, False, False, bItems, False, False, bByLocation)
                If lInstanceResult.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read items"
                    lInstanceResult.toStringIndentLevel = 1
                    oResult.ErrorDetails = lInstanceResult.ToString

                    Return oResult
                ElseIf lInstanceResult.ResultType = Enumerations.ResultType.Empty Then
                    oResult.Payload.ItemInstanceDictionary = New Project.ItemInstanceDictionary
                Else

                    '''--------------------------------------------------------------------------------------------
                    ' matching item templates by content
                    '''--------------------------------------------------------------------------------------------
                    For Each lItemInstance As Project.ItemInstance In lInstanceResult.ItemInstanceList.Values
                        ' Top-level item instances are matched against the same library item
                        ' templates, in the same way as component child items. An item added by a
                        ' component child item can therefore match here, because the components
                        ' step runs first.
                        Dim bItemTemplateFound As Boolean = False
                        For Each lInputTemplate As Library.ItemTemplate In lLibraryModel.ItemTemplateDictionary.Values
                            If lItemInstance.Template.IsIdentical(lInputTemplate) Then
                                lItemInstance.TemplateReference.TemplateCode = lInputTemplate.Code
                                lItemInstance.Template = Nothing
                                bItemTemplateFound = True
                                Exit For
                            End If
                        Next

                        ' Example: the library holds one template, and two item instances carry
                        ' identical templates that differ from it. The first adds its template,
                        ' and the second then matches the added one. The library ends with two
                        ' templates.
                        If Not bItemTemplateFound Then
                            lLibraryModel.ItemTemplateDictionary.Add(lItemInstance.Template)
                            lItemInstance.TemplateReference.TemplateCode = lItemInstance.Template.Code
                            lItemInstance.Template = Nothing
                        End If
                    Next

                    ' Every item instance in this dictionary has been mapped to a library code by
                    ' this point.
                    oResult.Payload.ItemInstanceDictionary = lInstanceResult.ItemInstanceList
                End If
            End If

            '''--------------------------------------------------------------------------------------------
            ' budget task instances
            '''--------------------------------------------------------------------------------------------
            If bBudgetTasks Then
                ' Budget tasks, like procurement tasks, are read with the project letter library
                ' id. Their result comes straight from the base, not through GetInstanceList.
                lInstanceResult = proServerReaderBase.GetBudgetTaskList(voApp, projectID, projectLetterLibraryID)
                If lInstanceResult.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read budget tasks"
                    lInstanceResult.toStringIndentLevel = 1
                    oResult.ErrorDetails = lInstanceResult.ToString

                    Return oResult
                ElseIf lInstanceResult.ResultType = Enumerations.ResultType.Empty Then
                    oResult.Payload.BudgetTaskDictionary = New Project.BudgetTaskDictionary
                Else
                    ''''--------------------------------------------------------------------------------------------
                    '' childs of budget tasks instances
                    ''''--------------------------------------------------------------------------------------------
                    If bChildComponents Then
                        Dim lBudgetTaskComponentList As List(Of Model.BudgetTaskComponent)
                        Dim lBudgetTaskResourceList As List(Of Model.BudgetTaskResource)

                        ' The component rows for all budget tasks are fetched in one call for the
                        ' whole project and then filtered per task in memory, rather than fetched
                        ' once per task.
                        lBudgetTaskComponentList = proServerReaderBase.GetBudgetTaskComponentList(voApp, projectID, projectLetterLibraryID)

                        ' Starts as an empty list and is replaced by a base read only when child
                        ' items are on. The resource filter below runs under the same switch.
                        lBudgetTaskResourceList = New List(Of Model.BudgetTaskResource)

                        If bChildItems Then
                            lBudgetTaskResourceList = proServerReaderBase.GetBudgetTaskResourceList(voApp, projectID, projectLetterLibraryID)
                        End If

                        For Each lBudgetTask As Project.BudgetTask In lInstanceResult.BudgetTaskList.Values
                            ' Example: tasks with codes T1 and T2, and component rows with letter
                            ' codes T1, T1, T2 and T3. T1 receives two rows and T2 one, and the T3
                            ' row belongs to no task, so it is dropped.
                            Dim lBudgetTaskComponentListFilter As List(Of Model.BudgetTaskComponent) = (From b As Model.BudgetTaskComponent In lBudgetTaskComponentList Where b.LetterCode = lBudgetTask.Code Select b).ToList()

                            ' A non-unique dictionary holds each row of this task as its own
                            ' component instance, so two rows for the same component are both
                            ' kept.
                            Dim lNonUniqueDicBudgetTaskComponents As New Project.ComponentInstanceNonUniqueDictionary

                            For Each lBudgetTaskComp As Model.BudgetTaskComponent In lBudgetTaskComponentListFilter
                                ' Each row gets a new template built from the row itself, not one
                                ' looked up in the library. These templates are therefore not
                                ' matched against the library's component templates.
                                Dim lComponentTemplateForBudgetTask As New Library.ComponentTemplate

                                lComponentTemplateForBudgetTask.ID = lBudgetTaskComp.ComponentID
                                lComponentTemplateForBudgetTask.Code = lBudgetTaskComp.Code
                                lComponentTemplateForBudgetTask.Name = lBudgetTaskComp.Name
                                lComponentTemplateForBudgetTask.UnitDefinition = New Library.UnitDefinition(lBudgetTaskComp.Unit)
                                lComponentTemplateForBudgetTask.UnitCost = New Library.UnitCost
                                ' The unit cost is worked back from the row: a total of 1200 over
                                ' a quantity of 40 gives 30 per unit. A quantity of 0 gives a cost
                                ' per unit of 0 instead of dividing.
                                lComponentTemplateForBudgetTask.UnitCost.CostPerUnit = If(lBudgetTaskComp.Quantity <> 0, lBudgetTaskComp.TotalSum / lBudgetTaskComp.Quantity, 0)


                                Dim lComponentInstanceForBudget As New Project.ComponentInstance

                                lComponentInstanceForBudget.Template = lComponentTemplateForBudgetTask
                                ' The instance takes the row's quantity, so the unit cost times
                                ' this quantity reproduces the row's total sum whenever the
                                ' quantity is not 0.
                                lComponentInstanceForBudget.Quantity = lBudgetTaskComp.Quantity

                                If bChildItems Then
                                    ' Resources must match both the task's code and this
                                    ' component's id. Example: a resource with letter code T1 and
                                    ' component id 7 attaches only to the instance for component 7
                                    ' under task T1.
                                    Dim lBudgetTaskResourceListFilter As List(Of Model.BudgetTaskResource) = (From b As Model.BudgetTaskResource In lBudgetTaskResourceList Where b.LetterCode = lBudgetTask.Code And b.ComponentID = lBudgetTaskComp.ComponentID Select b).ToList()

                                    Dim lItemInstanceDicForComponents As New Project.ItemInstanceDictionary

                                    For Each lBudgetTaskRes As Model.BudgetTaskResource In lBudgetTaskResourceListFilter
                                        Dim lBudgetTaskItemTemplate As New Library.ItemTemplate

                                        ' The resource class becomes the template's cost group
                                        ' code, and the price per unit is taken as it is. No code
                                        ' or name is set, and these templates are not matched
                                        ' against the library.
                                        lBudgetTaskItemTemplate.CostGroupCode = lBudgetTaskRes.ResourceClass
                                        lBudgetTaskItemTemplate.UnitCost = New Library.UnitCost
                                        lBudgetTaskItemTemplate.UnitCost.CostPerUnit = lBudgetTaskRes.PricePerUnit

                                        Dim lBudgetTaskItemInstance As New Project.ItemInstance

                                        lBudgetTaskItemInstance.Quantity = lBudgetTaskRes.Quantity
                                        ' The pricing-with-resources value is carried from the
                                        ' resource row onto the item instance.
                                        lBudgetTaskItemInstance.PricingWithResources = lBudgetTaskRes.PricingWithResources
                                        lBudgetTaskItemInstance.Template = lBudgetTaskItemTemplate
                                        'use Add With raw instance' to avoid setting book in new instance
                                        lItemInstanceDicForComponents.Add(lBudgetTaskItemInstance)
                                    Next
                                    ' Set even when no resource matches, in which case the
                                    ' component instance gets an empty child item dictionary.
                                    lComponentInstanceForBudget.ChildItemInstances = lItemInstanceDicForComponents

                                End If
                                'use Add With raw instance' to avoid setting book in new instance
                                lNonUniqueDicBudgetTaskComponents.Add(lComponentInstanceForBudget)
                            Next
                            ' Replaces the task's child components with the ones built here. A
                            ' task that matched no rows gets an empty dictionary.
                            lBudgetTask.ChildComponentInstances = lNonUniqueDicBudgetTaskComponents
                        Next
                        '''''--------------------------------------------------------------------------------------------
                    End If
                    ' The task dictionary in the result holds the same task objects that were
                    ' given children above.
                    oResult.Payload.BudgetTaskDictionary = lInstanceResult.BudgetTaskList
                End If
            End If

            '''--------------------------------------------------------------------------------------------
            ' procurement task instances
            '''--------------------------------------------------------------------------------------------
            If bProcurementPackages Then
                ' Procurement tasks are stored as read, with no child building and no template
                ' matching.
                lInstanceResult = proServerReaderBase.GetProcurementTaskList(voApp, projectID, projectLetterLibraryID)
                If lInstanceResult.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read procurement tasks"
                    lInstanceResult.toStringIndentLevel = 1
                    oResult.ErrorDetails = lInstanceResult.ToString

                    Return oResult
                ElseIf lInstanceResult.ResultType = Enumerations.ResultType.Empty Then
                    oResult.Payload.ProcurementTaskDictionary = New Project.ProcurementTaskDictionary
                Else
                    oResult.Payload.ProcurementTaskDictionary = lInstanceResult.ProcurementTaskList
                End If
            End If

            '''--------------------------------------------------------------------------------------------
            ' generic task assignment instances
            '''--------------------------------------------------------------------------------------------
            If bGenericTaskAssignments Then
                ' Generic task assignments are read with the project id only, without the letter
                ' library id.
                lInstanceResult = proServerReaderBase.GetGenericTaskAssignmentList(voApp, projectID)
                If lInstanceResult.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read generig task assignments"
                    lInstanceResult.toStringIndentLevel = 1
                    oResult.ErrorDetails = lInstanceResult.ToString

                    Return oResult
                ElseIf lInstanceResult.ResultType = Enumerations.ResultType.Empty Then
                    oResult.Payload.GenericTaskAssignmentDictionary = New Project.GenericTaskAssignmentDictionary
                Else
                    oResult.Payload.GenericTaskAssignmentDictionary = lInstanceResult.GenericTaskAssignmentList
                End If
            End If

            ' The result is Empty only when every instance and task dictionary holds zero entries.
            ' VB's And does not short-circuit, so all six counts are read, including those of
            ' kinds that were not requested, which still hold the dictionaries the result started
            ' with.
            If _
                oResult.Payload.BuildingElementInstanceDictionary.Count = 0 And _
                oResult.Payload.ComponentInstanceDictionary.Count = 0 And _
                oResult.Payload.ItemInstanceDictionary.Count = 0 And _
                oResult.Payload.BudgetTaskDictionary.Count = 0 And _
                oResult.Payload.ProcurementTaskDictionary.Count = 0 And _
                oResult.Payload.GenericTaskAssignmentDictionary.Count = 0 _
                Then
                oResult.ResultType = Enumerations.ResultType.Empty
                Return oResult
            End If
        Catch exp As Exception
            ' The exception is copied into the result by the helper, and the payload keeps
            ' whatever earlier steps assigned.
            Helper.CopySystemExeption(exp, oResult)
            Return oResult
        End Try

        ' Reached only when the read finished and something was found. The result type is not set
        ' here, so it keeps the value it had at construction.
        Return oResult
    End Function

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' returns library model by project id
    ''' </summary>
    ''' <param name="project"></param>
    ''' <param name="projectID">id of the selected project</param>
    ''' <returns><see cref="Library.LibraryModelResult"/></returns>
    '''--------------------------------------------------------------------------------------------
    Private Function GetLibraryModel(ByVal project As Connection.Project, ByVal projectID As Integer, ByVal voApp As QBWebAppBus) As Library.LibraryModelResult
        ' Reads the library in this order: units, cost groups, groups, item templates, component
        ' templates with child items, then building element templates with child components. Only
        ' the three template reads can fail the whole library. Failures of units, cost groups,
        ' groups and per-template child lists are skipped.
        Dim oResult As New Library.LibraryModelResult

        Try
            ' Stamps the project passed in by GetProjectModel into the library's own connection.
            oResult.Payload.ServerConnection.Project = project

            Dim oUnitList As Library.UnitDefinitionListResult
            Dim oCostGroupList As Library.CostGroupListResult
            Dim oTemplateList As Library.TemplateListResult

            '''--------------------------------------------------------------------------------------------
            ' unit definitons
            '''--------------------------------------------------------------------------------------------
            oUnitList = proServerReaderBase.GetUnitList(voApp, projectID)
            ' Unit definitions are taken when the read is OK or unknown. Any other outcome leaves
            ' the dictionary as it was at construction, and reading goes on.
            If oUnitList.ResultType = Enumerations.ResultType.OK Or oUnitList.ResultType = Enumerations.ResultType.unknown Then
                oResult.Payload.UnitDefinitionDictionary = oUnitList.Payload
            End If

            '''--------------------------------------------------------------------------------------------
            ' cost group definitons
            '''--------------------------------------------------------------------------------------------
            If bLibraryCostBreakdown Then
                ' Cost groups are read only when the cost breakdown switch is on, and are used
                ' only when the read is OK.
                oCostGroupList = proServerReaderBase.GetCostGroupList(voApp, projectID)
                If oCostGroupList.ResultType = Enumerations.ResultType.OK Then
                    oResult.Payload.CostGroupDictionary = oCostGroupList.Payload
                End If
            End If

            '''--------------------------------------------------------------------------------------------
            ' group definitons
            '''--------------------------------------------------------------------------------------------
            If bLibraryGroup Then
                Dim oGroupListResult As Library.GroupListResult

                oGroupListResult = proServerReaderBase.GetGroupList(voApp, projectID)

                If oGroupListResult.ResultType = Enumerations.ResultType.OK Then
                    ' Groups are bucketed by their Category value, and a category is created the
                    ' first time it is seen. Example: group A in category 1, B in category 1 and C
                    ' in category 2 give two categories, the first holding A and B and the second
                    ' holding C.
                    For Each lGroup As Library.Group In oGroupListResult.Payload.Values
                        Dim lGroupCategory As Library.GroupCategory

                        ' This check keeps one GroupCategory per category value, and the Add below
                        ' it runs at most once for each value.
                        If Not oResult.Payload.GroupCategoryDictionary.ContainsKey(lGroup.Category) Then
                            lGroupCategory = New Library.GroupCategory
                            lGroupCategory.Code = lGroup.Category

                            oResult.Payload.GroupCategoryDictionary.Add(lGroupCategory)
                        Else
                            lGroupCategory = oResult.Payload.GroupCategoryDictionary.Item(lGroup.Category)
                        End If

                        ' Groups are appended in the order the base returned them.
                        lGroupCategory.GroupDictionary.Add(lGroup)

                    Next
                End If
            End If

            '''--------------------------------------------------------------------------------------------
            ' item templates
            '''--------------------------------------------------------------------------------------------
            If bItems Then
                ' Item templates are loaded only when items are on. When only components with
                ' child items are on, this dictionary starts as constructed and is filled by child
                ' item templates that have no match, below.
                oTemplateList = proServerReaderBase.GetItemTemplateList(voApp, projectID)
                If oTemplateList.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read items"
                    oTemplateList.toStringIndentLevel = 1
                    oResult.ErrorDetails = oTemplateList.ToString

                    Return oResult
                ElseIf oTemplateList.ResultType = Enumerations.ResultType.Empty Then
                    oResult.Payload.ItemTemplateDictionary = New Library.ItemTemplateDictionary
                Else
                    oResult.Payload.ItemTemplateDictionary = oTemplateList.ItemTemplateList
                End If
            End If

            Dim lArrayListMissingEmbeddedComponents As ArrayList
            '''--------------------------------------------------------------------------------------------
            ' component templates
            '''--------------------------------------------------------------------------------------------
            If bComponents Or bChildComponents Then
                ' Component templates are loaded when components or child components are on. The
                ' building element step below uses this dictionary to check child components, so
                ' this block has to run before it.
                oTemplateList = proServerReaderBase.GetComponentTemplateList(voApp, projectID)
                If oTemplateList.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read components"
                    oTemplateList.toStringIndentLevel = 1
                    oResult.ErrorDetails = oTemplateList.ToString

                    Return oResult
                ElseIf oTemplateList.ResultType = Enumerations.ResultType.Empty Then
                    ' When component templates come back Empty and budget tasks are on, only the
                    ' non-unique template dictionary is replaced. The unique
                    ' ComponentTemplateDictionary then keeps the value it had at construction.
                    If bBudgetTasks Then
                        'discriptionary list to show 2 equal components but with different prices beucase of different budget tasks
                        oResult.Payload.ComponentTemplateNonUniqueDictionary = New Library.ComponentTemplateNonUniqueDictionary
                    Else
                        oResult.Payload.ComponentTemplateDictionary = New Library.ComponentTemplateDictionary
                    End If
                Else
                    oResult.Payload.ComponentTemplateDictionary = oTemplateList.ComponentTemplateList

                    '''--------------------------------------------------------------------------------------------
                    ' child items of component templates
                    '''--------------------------------------------------------------------------------------------
                    If bChildItems Then
                        ' One base call per component template, with a reference to that template
                        ' as the parent. Item templates were loaded above, so the matching below
                        ' can use them.
                        For Each lComponentTemplate As Library.ComponentTemplate In oResult.Payload.ComponentTemplateDictionary.Values
                            Dim lParent As New Library.TemplateReference(lComponentTemplate)

                            oTemplateList = proServerReaderBase.GetChildItemTemplateList(voApp, projectID, lParent)
                            ' A Failed child read for one template is skipped. That template keeps
                            ' its current ChildItemTemplates, and the other templates are still
                            ' processed.
                            If oTemplateList.ResultType = Enumerations.ResultType.Failed Then
                            Else
                                If Not oTemplateList.ResultType = Enumerations.ResultType.Empty Then
                                    For Each lChildItem As Library.ChildItemTemplate In oTemplateList.ChildItemTemplateList.Values
                                        'check whether childtemplate 
                                        Dim bItemTemplateFound As Boolean = False
                                        For Each lInputTemplate As Library.ItemTemplate In oResult.Payload.ItemTemplateDictionary.Values
                                            ' Child item templates are matched by content against
                                            ' the library's item templates, with the first
                                            ' identical one winning, as for instances in
                                            ' GetProjectModel.
                                            If lChildItem.ItemTemplate.IsIdentical(lInputTemplate) Then
                                                lChildItem.ItemTemplateCode = lInputTemplate.Code
                                                lChildItem.ItemTemplate = Nothing
                                                bItemTemplateFound = True
                                                Exit For
                                            End If
                                        Next

                                        If Not bItemTemplateFound Then
                                            ' With no match, the child's template is added to the
                                            ' library, so later children with the same content,
                                            ' under this component or another, match it.
                                            oResult.Payload.ItemTemplateDictionary.Add(lChildItem.ItemTemplate)
                                            lChildItem.ItemTemplateCode = lChildItem.ItemTemplate.Code
                                            lChildItem.ItemTemplate = Nothing
                                        End If
                                    Next
                                    ' Set after matching, so each child item refers to its item
                                    ' template by code only.
                                    lComponentTemplate.ChildItemTemplates = oTemplateList.ChildItemTemplateList
                                End If
                            End If
                        Next
                    End If
                End If
            End If


            '''--------------------------------------------------------------------------------------------
            ' building element templates
            '''--------------------------------------------------------------------------------------------
            If bBuildingElements Then
                ' Building element templates are read last, because their child component check
                ' needs the component templates loaded above.
                oTemplateList = proServerReaderBase.GetBuildingElementTemplateList(voApp, projectID)
                If oTemplateList.ResultType = Enumerations.ResultType.Failed Then
                    oResult.ResultType = Enumerations.ResultType.Failed
                    oResult.ErrorDescription = "Failed to read building elements"
                    oTemplateList.toStringIndentLevel = 1
                    oResult.ErrorDetails = oTemplateList.ToString


                    Return oResult
                ElseIf oTemplateList.ResultType = Enumerations.ResultType.Empty Then
                    oResult.Payload.BuildingElementTemplateDictionary = New Library.BuildingElementTemplateDictionary
                Else
                    oResult.Payload.BuildingElementTemplateDictionary = oTemplateList.BuildingElementTemplateList

                    '''--------------------------------------------------------------------------------------------
                    ' child components of building elements
                    '''--------------------------------------------------------------------------------------------
                    If bChildComponents Then
                        ' One base call per building element template, with a reference to that
                        ' template as the parent.
                        For Each lBuildingElemntTemplate As Library.BuildingElementTemplate In oResult.Payload.BuildingElementTemplateDictionary.Values
                            Dim lParent As New Library.TemplateReference(lBuildingElemntTemplate)

                            oTemplateList = proServerReaderBase.GetChildComponentTemplateList(voApp, projectID, lParent)
                            If oTemplateList.ResultType = Enumerations.ResultType.Failed Then
                            Else
                                If Not oTemplateList.ResultType = Enumerations.ResultType.Empty Then

                                    ' remove child components if component template does not exist
                                    lArrayListMissingEmbeddedComponents = New ArrayList

                                    ' find missing components in db
                                    For Each loChildComponentTemplate As Library.ChildComponentTemplate In oTemplateList.ChildComponentTemplateList.Values
                                        ' A child component is kept only if its
                                        ' ComponentTemplateCode is a key of the loaded component
                                        ' templates. Misses are collected in a separate list and
                                        ' removed afterwards, so the list being enumerated is not
                                        ' changed while the loop runs. Example: children pointing
                                        ' to C1 and C9, where only C1 is loaded, keep C1 and
                                        ' reject C9.
                                        If Not oResult.Payload.ComponentTemplateDictionary.ContainsKey(loChildComponentTemplate.ComponentTemplateCode) Then
                                            lArrayListMissingEmbeddedComponents.Add(loChildComponentTemplate)
                                        End If
                                    Next

                                    ' remove missing components from the list
                                    For Each loChildComponentTemplate As Library.ChildComponentTemplate In lArrayListMissingEmbeddedComponents
                                        ' Each rejection sets the status to unknown and appends a
                                        ' sentence naming the building element and the missing
                                        ' component. GetProjectModel keeps reading when the status
                                        ' is unknown.
                                        oResult.ResultType = Enumerations.ResultType.unknown
                                        oResult.ErrorDescription &= "Rejected child component of building element " & lBuildingElemntTemplate.Code & " " & lBuildingElemntTemplate.Name & " because the referenced component " & loChildComponentTemplate.ComponentTemplateCode & " is missing"
                                        oTemplateList.ChildComponentTemplateList.Remove(loChildComponentTemplate)
                                    Next

                                    ' The building element template receives only the children
                                    ' whose component templates exist.
                                    lBuildingElemntTemplate.ChildComponentTemplates = oTemplateList.ChildComponentTemplateList
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' The library is Empty only when no templates were found and no task kind is
            ' requested. Budget tasks, procurement tasks and generic task assignments can be read
            ' without any templates.
            If oResult.Payload.BuildingElementTemplateDictionary.Count = 0 And _
               oResult.Payload.ComponentTemplateDictionary.Count = 0 And _
               oResult.Payload.ItemTemplateDictionary.Count = 0 And _
               Not bBudgetTasks And _
               Not bProcurementPackages And _
               Not bGenericTaskAssignments Then
                oResult.ResultType = Enumerations.ResultType.Empty
            End If
        Catch exp As Exception
            ' The exception is copied into the result, and the payload keeps whatever was assigned
            ' before it.
            Helper.CopySystemExeption(exp, oResult)
        End Try

        Return oResult
    End Function

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' determine which instance list to request
    ''' </summary>
    ''' <param name="projectID">id of the selected project</param>
    ''' <returns><see cref="Project.InstanceListResult"/></returns>
    '''--------------------------------------------------------------------------------------------
    Private Function GetInstanceList(ByVal voApp As QBWebAppBus, ByVal projectID As Integer, ByVal buildingElements As Boolean, ByVal components As Boolean, ByVal items As Boolean, ByVal childComponents As Boolean, ByVal childItems As Boolean, ByVal byLocation As Boolean) As Project.InstanceListResult
        ' The first flag that is True picks the branch, in the order building elements,
        ' components, items, child components, child items. GetProjectModel always passes exactly
        ' one of the first three as True, so the child branches are reached only by other callers.
        Dim oResult As New Project.InstanceListResult

        Try
            If buildingElements Then
                '''--------------------------------------------------------------------------------------------
                ' instances of building element templates
                '''--------------------------------------------------------------------------------------------
                oResult = proServerReaderBase.getBuildingElementInstanceList(projectID, childComponents, byLocation, voApp)
            ElseIf components Then
                '''--------------------------------------------------------------------------------------------
                ' instances of component templates
                '''--------------------------------------------------------------------------------------------
                oResult = proServerReaderBase.getComponentInstanceList(projectID, childItems, byLocation, voApp)
            ElseIf items Then
                '''--------------------------------------------------------------------------------------------
                ' instances of item templates
                '''--------------------------------------------------------------------------------------------
                oResult = proServerReaderBase.GetItemInstanceList(projectID, voApp)
            ElseIf childComponents Then
                ' With no parent set, the child-component request reports Empty.
                If oParentTemplateForChildComponents Is Nothing Then
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If
            ElseIf childItems Then
                ' With no parent set, the child-item request reports Empty.
                If oParentTemplateForChildItems Is Nothing Then
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If
            Else
                ' With no flag set there is nothing to request, so the result is Empty.
                oResult.ResultType = Enumerations.ResultType.Empty
            End If
        Catch exp As Exception
            ' Unlike GetProjectModel, this method stores the exception through the result's own
            ' SetException.
            oResult.SetException(exp)
        End Try

        Return oResult
    End Function

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches BuildingElementReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Public Property Active() As Boolean Implements IBuildingElementReader.Active
        Get
            ' This is the only public Active property. Active(vWriterType) reaches it as
            ' Me.Active.
            Return bBuildingElements
        End Get
        Set(ByVal value As Boolean)
            bBuildingElements = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks BuildingElementReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Public ReadOnly Property IsOption() As Boolean Implements IBuildingElementReader.IsOption
        Get
            ' Always True. The client cannot tell from this property whether the reader is
            ' switched on.
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Public ReadOnly Property Enabled() As Boolean Implements IBuildingElementReader.Enabled
        Get
            ' Always True for this and every other reader interface, whatever the switches hold.
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches ComponentReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active1() As Boolean Implements IComponentReader.Active
        Get
            ' Private, so reachable only through IComponentReader or from inside this class, as
            ' Active(vWriterType) does.
            Return bComponents
        End Get
        Set(ByVal value As Boolean)
            bComponents = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks ComponentReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption1() As Boolean Implements IComponentReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled1() As Boolean Implements IComponentReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches ChildComponentReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active2() As Boolean Implements IChildComponentReader.Active
        Get
            Return bChildComponents
        End Get
        Set(ByVal value As Boolean)
            bChildComponents = value
            ' Turning child components on turns by-location off. Example: by-location on, then
            ' child components on, leaves by-location off and child components on.
            If value Then
                bByLocation = False
            End If
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks ChildComponentReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption2() As Boolean Implements IChildComponentReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled2() As Boolean Implements IChildComponentReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' defines parent building element if called within this scope
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Public Property ParentTemplate() As Altalin.Models.Library.TemplateReference Implements IChildComponentReader.ParentTemplate
        Get
            ' Public, unlike the child-item parent, which is reachable only through
            ' IChildItemReader.
            Return oParentTemplateForChildComponents
        End Get
        Set(ByVal value As Altalin.Models.Library.TemplateReference)
            oParentTemplateForChildComponents = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches ItemReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active3() As Boolean Implements IItemReader.Active
        Get
            Return bItems
        End Get
        Set(ByVal value As Boolean)
            ' Also controls whether GetLibraryModel reads the item templates.
            bItems = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled3() As Boolean Implements IItemReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks ItemReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption3() As Boolean Implements IItemReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches ChildItemReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active4() As Boolean Implements IChildItemReader.Active
        Get
            Return bChildItems
        End Get
        Set(ByVal value As Boolean)
            ' Also controls child item templates in the library and item children of budget task
            ' components.
            bChildItems = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled4() As Boolean Implements IChildItemReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks ChildItemReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption4() As Boolean Implements IChildItemReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' defines parent building element or component if called within this scope
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property ParentTemplate2() As Altalin.Models.Library.TemplateReference Implements IChildItemReader.ParentTemplate
        Get
            Return oParentTemplateForChildItems
        End Get
        Set(ByVal value As Altalin.Models.Library.TemplateReference)
            oParentTemplateForChildItems = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches BudgetTaskReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active5() As Boolean Implements IBudgetTaskReader.Active
        Get
            Return bBudgetTasks
        End Get
        Set(ByVal value As Boolean)
            ' Also keeps an empty library from being reported as Empty, and switches component
            ' templates to the non-unique dictionary when they come back Empty.
            bBudgetTasks = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled5() As Boolean Implements IBudgetTaskReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks BudgetTaskReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption5() As Boolean Implements IBudgetTaskReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches GenericTaskAssignmentReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active6() As Boolean Implements IGenericTaskAssignmentReader.Active
        Get
            Return bGenericTaskAssignments
        End Get
        Set(ByVal value As Boolean)
            ' Also keeps an empty library from being reported as Empty.
            bGenericTaskAssignments = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled6() As Boolean Implements IGenericTaskAssignmentReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks GenericTaskAssignmentReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption6() As Boolean Implements IGenericTaskAssignmentReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches ProcurementPackageReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active7() As Boolean Implements IProcurementPackageReader.Active
        Get
            Return bProcurementPackages
        End Get
        Set(ByVal value As Boolean)
            ' Also keeps an empty library from being reported as Empty.
            bProcurementPackages = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled7() As Boolean Implements IProcurementPackageReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks ProcurementPackageReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption7() As Boolean Implements IProcurementPackageReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches ByLocation option on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active8() As Boolean Implements IByLocationReader.Active
        Get
            Return bByLocation
        End Get
        Set(ByVal value As Boolean)
            bByLocation = value
            ' Turning by-location on turns child components off, the mirror of the child-component
            ' setter. Turning by-location off does not restore child components.
            If value Then
                bChildComponents = False
            End If
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks ByLocation as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption8() As Boolean Implements IByLocationReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled8() As Boolean Implements IByLocationReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches LibraryLaborReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active9() As Boolean Implements ILaborReader.Active
        Get
            Return bLibraryLabor
        End Get
        Set(ByVal value As Boolean)
            ' Labor is only passed on to the base. Nothing else in this class reads this field.
            bLibraryLabor = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled9() As Boolean Implements ILaborReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks LibraryLaborReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption9() As Boolean Implements ILaborReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches LibraryCostReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active10() As Boolean Implements ICostReader.Active
        Get
            Return bLibraryCost
        End Get
        Set(ByVal value As Boolean)
            ' Cost is only passed on to the base, like labor.
            bLibraryCost = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled10() As Boolean Implements ICostReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks LibraryCostReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption10() As Boolean Implements ICostReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches LibraryCostBreakdownReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active11() As Boolean Implements ICostBreakdownReader.Active
        Get
            Return bLibraryCostBreakdown
        End Get
        Set(ByVal value As Boolean)
            ' Besides being passed to the base, this switch gates the cost group read in
            ' GetLibraryModel.
            bLibraryCostBreakdown = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled11() As Boolean Implements ICostBreakdownReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks LibraryCostBreakdownReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption11() As Boolean Implements ICostBreakdownReader.IsOption
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' switches LibraryGroupReader on or off
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Property Active12() As Boolean Implements IGroupReader.Active
        Get
            Return bLibraryGroup
        End Get
        Set(ByVal value As Boolean)
            ' Besides being passed to the base, this switch gates the group read and the bucketing
            ' by category in GetLibraryModel.
            bLibraryGroup = value
        End Set
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' not implememted, implemented wihin low level
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property Enabled12() As Boolean Implements IGroupReader.Enabled
        Get
            Return True
        End Get
    End Property

    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    ''' marks LibraryGroupReader as an option
    ''' provided by interface defined by the client application
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private ReadOnly Property IsOption12() As Boolean Implements IGroupReader.IsOption
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Public aliases of the same fields as the labor, cost, cost breakdown and group interface
    ''' properties. Active(vWriterType) has no case for these four, so these properties are their
    ''' only public route outside the interfaces.
    ''' </summary>
    Public Property LibraryCostReaderIsActive() As Boolean
        Get
            Return bLibraryCost
        End Get
        Set(ByVal value As Boolean)
            bLibraryCost = value
        End Set
    End Property
    Public Property LibraryCostBreakdownReaderIsActive() As Boolean
        Get
            Return bLibraryCostBreakdown
        End Get
        Set(ByVal value As Boolean)
            bLibraryCostBreakdown = value
        End Set
    End Property
    Public Property LibraryGroupReaderIsActive() As Boolean
        Get
            Return bLibraryGroup
        End Get
        Set(ByVal value As Boolean)
            bLibraryGroup = value
        End Set
    End Property
    Public Property LibraryLaborReaderIsActive() As Boolean
        Get
            Return bLibraryLabor
        End Get
        Set(ByVal value As Boolean)
            bLibraryLabor = value
        End Set
    End Property
    ''' <summary>
    ''' The reader switch of one writer type, through the reader interface's own Active, so that
    ''' child components and by-location stay exclusive.
    ''' </summary>
    Public Property Active(ByVal vWriterType As PxWriterType) As Boolean
        Get
            ' Each writer type maps to the Active property of one interface. Types not listed,
            ' among them any for labor, cost, cost breakdown or group, return False.
            Select Case vWriterType
                Case PxWriterType.enuBuildingElement : Return Me.Active
                Case PxWriterType.enuComponent : Return Active1
                Case PxWriterType.enuChildComponent : Return Active2
                Case PxWriterType.enuItem : Return Active3
                Case PxWriterType.enuChildItem : Return Active4
                Case PxWriterType.enuBudgetTask : Return Active5
                Case PxWriterType.enuGenericTaskAssignment : Return Active6
                Case PxWriterType.enuProcurementPackage : Return Active7
                Case PxWriterType.enuByLocation : Return Active8
            End Select
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Setting goes through the interface properties and not through the fields, so child
            ' components and by-location stay exclusive. Writer types not listed are ignored.
            Select Case vWriterType
                Case PxWriterType.enuBuildingElement : Me.Active = value
                Case PxWriterType.enuComponent : Active1 = value
                Case PxWriterType.enuChildComponent : Active2 = value
                Case PxWriterType.enuItem : Active3 = value
                Case PxWriterType.enuChildItem : Active4 = value
                Case PxWriterType.enuBudgetTask : Active5 = value
                Case PxWriterType.enuGenericTaskAssignment : Active6 = value
                Case PxWriterType.enuProcurementPackage : Active7 = value
                Case PxWriterType.enuByLocation : Active8 = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Auto-property that defaults to 0. GetProjectModel copies it into the payload on every call.
    ''' </summary>
    Public Property V10EmployerExpenseCostGroupCode() As Integer

End Class
