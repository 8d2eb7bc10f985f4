' Serves project data to the quantity browser server. Each data method opens a ServerReaderQuery
' on the application's DataDB inside a Using block, fetches rows for the given project and wraps
' them in a result object. A non-empty fetch marks the result OK and an empty one marks it Empty.
' Exceptions are recorded on the result rather than thrown, except in the two budget-task methods
' that return plain lists. The four reader flags are set on the instance beforehand and are read
' only by GetComponentTemplateList, which passes them into its query.
Imports System.Collections.Generic
Imports System.Web
Imports Talnotec.Network
Imports Altalin
Imports Altalin.Models
Imports Altalin.Models.Library
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model


Public Class ServerReaderBase

#Region "Constants"
        Public Const ASSEMBLYTYPE_BUILDINGELEMENT As String = "BUILDINGELEMENT"
        Public Const ASSEMBLYTYPE_COMPONENT As String = "COMPONENT"
#End Region
#Region "Vars"
    ''' <summary>
    ''' Backing fields for the four IsActive properties. All start False, so a caller that never
    ''' sets them gets a component template query with every optional part switched off.
    ''' </summary>
    Private bGroups As Boolean = False
    Private bCost As Boolean = False
    Private bCostBreakdown As Boolean = False
    Private bLabor As Boolean = False
#End Region
#Region "Configuration"

    Public Property LaborReaderIsActive() As Boolean
        Get
            Return Me.bLabor
        End Get
        Set(value As Boolean)
            Me.bLabor = value
        End Set
    End Property
    Public Property CostReaderIsActive() As Boolean
        Get
            Return Me.bCost
        End Get
        Set(value As Boolean)
            Me.bCost = value
        End Set
    End Property
    Public Property CostBreakdownReaderIsActive() As Boolean
        Get
            Return Me.bCostBreakdown
        End Get
        Set(value As Boolean)
            Me.bCostBreakdown = value
        End Set
    End Property
    Public Property GroupReaderIsActive() As Boolean
        Get
            Return Me.bGroups
        End Get
        Set(value As Boolean)
            Me.bGroups = value
        End Set
    End Property

#End Region
#Region "Transfere Configuration to Widget"

    Private Const SOURCE As String = "Selranix QuantityBrowser Server Reader"

    Public Function GetChildComponentTemplateList(voApp As QBWebAppBus, projectID As System.Int32, parentTemplateBuildingElement As TemplateReference) As TemplateListResult
        Return New TemplateListResult
    End Function

    Public Function GetBuildingElementTemplateList(voApp As QBWebAppBus, projectID As System.Int32) As TemplateListResult
        Return New TemplateListResult
    End Function

    Public Function GetChildItemTemplateList(voApp As QBWebAppBus, projectID As System.Int32, parentTemplateComponent As TemplateReference) As TemplateListResult
        Return New TemplateListResult
    End Function
    ''' <summary>
    ''' Returns all defined resources that are assigned to budgettasks in the passed letter
    ''' </summary>
    ''' <param name="projectID"></param>
    ''' <param name="projectLetterLibraryID"></param>
    ''' <returns></returns>
    Public Function GetBudgetTaskResourceList(voApp As QBWebAppBus, projectID As System.Int32, projectLetterLibraryID As System.Int32) As List(Of BudgetTaskResource)
        ' There is no Try block here: a failure opening or running the query reaches the caller,
        ' unlike in the methods that return result objects. The list created on this line is
        ' replaced by the one the query returns.
        Dim oList As New List(Of Model.BudgetTaskResource)

        ' The Using block disposes the query object as soon as the list has been fetched, even if
        ' the fetch throws.
        Using qbQuery As New Misc.ServerReaderQuery(voApp.DataDB)
            oList = qbQuery.ReturnBudgetTaskResourceList(projectID, projectLetterLibraryID)
        End Using

        Return oList
    End Function
    ''' <summary>
    ''' Returns all defined component assignments for a budgettask
    ''' </summary>
    ''' <param name="projectID"></param>
    ''' <param name="projectLetterLibraryID"></param>
    ''' <returns>Returns a simple list of all latest VersionBudgetTask objects with their ComponentAssignemntsList expanded</returns>
    Public Function GetBudgetTaskComponentList(voApp As QBWebAppBus, projectID As System.Int32, projectLetterLibraryID As System.Int32) As List(Of BudgetTaskComponent)
        ' As in GetBudgetTaskResourceList, this initial list is discarded and query exceptions
        ' propagate to the caller.
        Dim oList As New List(Of Model.BudgetTaskComponent)

        Using qbQuery As New Misc.ServerReaderQuery(voApp.DataDB)
            oList = qbQuery.ReturnBudgetTaskComponentList(projectID, projectLetterLibraryID)
        End Using

        Return oList
    End Function
    ''' <summary>
    ''' Returns all available component templates available for the project
    ''' </summary>
    ''' <param name="projectID"></param>
    ''' <returns></returns>
    Public Function GetComponentTemplateList(voApp As QBWebAppBus, projectID As System.Int32) As TemplateListResult
        Dim oResult As New TemplateListResult

        Try

            Using qbQuery As New Misc.ServerReaderQuery(voApp.DataDB)
                ' The flags go to the query in the order cost, cost breakdown, labor, groups. For
                ' example, with only CostReaderIsActive set, the call passes True, False, False,
                ' False.
                Dim items = qbQuery.ReturnComponentTemplateList(projectID, Me.CostReaderIsActive, Me.CostBreakdownReaderIsActive, Me.LaborReaderIsActive, Me.GroupReaderIsActive)
                ' Items are copied one at a time into the result's own ComponentTemplateList
                ' rather than handing over the query's collection. A count of zero sets
                ' ResultType.Empty and leaves the list as the new result created it.
                If items.Count > 0 Then
                    For Each ct In items
                        oResult.ComponentTemplateList.Add(ct)
                    Next
                    oResult.ResultType = Enumerations.ResultType.OK
                Else
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If

            End Using
        Catch ex As Exception
            ' Failures from opening the query or reading rows are recorded on the result by
            ' Helper.CopySystemExeption instead of being thrown, so callers must inspect the
            ' result rather than catch.
            Helper.CopySystemExeption(ex, oResult)
        End Try

        Return oResult
    End Function
    ''' <summary>
    ''' Not used in SELRANIX Production since it has no knowledge of Products.
    ''' </summary>
    ''' <param name="projectID"></param>
    ''' <returns></returns>
    Public Function GetItemTemplateList(voApp As QBWebAppBus, projectID As System.Int32) As TemplateListResult
        Return New TemplateListResult
    End Function
    Public Function GetGroupList(voApp As QBWebAppBus, projectID As System.Int32) As GroupListResult
        Return New GroupListResult
    End Function

    ''' <summary>
    ''' Returns all used CostGroups in the project
    ''' </summary>
    ''' <param name="projectID"></param>
    ''' <returns></returns>
    Public Function GetCostGroupList(voApp As QBWebAppBus, projectID As System.Int32) As CostGroupListResult
        Dim oResult As New CostGroupListResult
        Try

            Using qbQuery As New Misc.ServerReaderQuery(voApp.DataDB)
                ' Uses the same copy-then-flag steps as the template list, but fills Payload with
                ' the cost groups used in the project.
                Dim items = qbQuery.ReturnProjectCostGroupList(projectID)
                If items.Count > 0 Then
                    For Each ct In items
                        oResult.Payload.Add(ct)
                    Next
                    oResult.ResultType = Enumerations.ResultType.OK
                Else
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If


            End Using
        Catch ex As Exception
            Helper.CopySystemExeption(ex, oResult)
        End Try

        Return oResult
    End Function
    Public Function GetUnitList(voApp As QBWebAppBus, projectID As System.Int32) As UnitDefinitionListResult
        Dim oResult As New UnitDefinitionListResult
        Try

            Using qbQuery As New Misc.ServerReaderQuery(voApp.DataDB)
                ' Unit definitions are copied into Payload in the order the query returns them. An
                ' empty project list gives ResultType.Empty rather than an error.
                Dim items = qbQuery.ReturnProjectUnitDefinitionList(projectID)

                If items.Count > 0 Then
                    For Each oItem In items
                        oResult.Payload.Add(oItem)
                    Next
                    oResult.ResultType = Enumerations.ResultType.OK
                Else
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If

            End Using
        Catch ex As Exception
            Helper.CopySystemExeption(ex, oResult)
        End Try

        Return oResult
    End Function

    Public Function getLocationList(voApp As QBWebAppBus, projectID As System.Int32) As Altalin.Models.Project.LocationListResult
        Return New Altalin.Models.Project.LocationListResult
    End Function


#End Region
    'use from pluginoptions
    Public Function getBuildingElementInstanceList(projectID As System.Int32, childComponents As Boolean, byLocation As Boolean, voApp As QBWebAppBus) As Altalin.Models.Project.InstanceListResult
        Return New Altalin.Models.Project.InstanceListResult
    End Function


    'use from pluginoptions
    Public Function getComponentInstanceList(projectID As System.Int32, childItems As Boolean, byLocation As Boolean, voApp As QBWebAppBus) As Altalin.Models.Project.InstanceListResult
        Return New Altalin.Models.Project.InstanceListResult
    End Function
    Public Function GetItemInstanceList(projectID As System.Int32, voApp As QBWebAppBus) As Altalin.Models.Project.InstanceListResult
        Return New Altalin.Models.Project.InstanceListResult
    End Function
#Region "Instances"
    Public Function GetGenericTaskAssignmentList(voapp As QBWebAppBus, projectID As System.Int32) As Altalin.Models.Project.InstanceListResult
        Dim oResult As New Altalin.Models.Project.InstanceListResult
        Try
            Using qbQuery As New Misc.ServerReaderQuery(voapp.DataDB)
                ' A project without a procurement or budget letter library yields Nothing.
                ' Replacing it with -1 lets .Value be read below without an
                ' InvalidOperationException, and -1 is then passed to the query as the library id.
                Dim iProcurementLetterLibraryID = qbQuery.ReturnProjectProcurementLetterLibrary(projectID)
                If Not iProcurementLetterLibraryID.HasValue Then iProcurementLetterLibraryID = -1
                Dim iBudgetLetterLibraryID = qbQuery.ReturnProjectBudgetLetterLibrary(projectID)
                If Not iBudgetLetterLibraryID.HasValue Then iBudgetLetterLibraryID = -1
                Dim list = qbQuery.ReturnGenerigTaskAssignmentList(projectID, iProcurementLetterLibraryID.Value, iBudgetLetterLibraryID.Value)
                If list.Count > 0 Then
                    ' The dictionary is created only when rows exist. On Empty,
                    ' GenericTaskAssignmentList keeps whatever value the new result gave it.
                    oResult.GenericTaskAssignmentList = New GenericTaskAssignmentDictionary
                    For Each gta In list
                        oResult.GenericTaskAssignmentList.Add(gta)
                    Next
                    oResult.ResultType = Enumerations.ResultType.OK
                Else
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If

            End Using
        Catch ex As Exception
            ' The instance methods record errors through the result's own SetException rather than
            ' Helper.CopySystemExeption.
            oResult.SetException(ex)
        End Try
        Return oResult
    End Function
    ''' <summary>
    ''' Returns all procurementtaks in the selected letter with non null procurementtaskassignments
    ''' </summary>
    ''' <param name="voapp"></param>
    ''' <param name="projectID"></param>
    ''' <returns></returns>
    Public Function GetProcurementTaskList(voapp As QBWebAppBus, projectID As System.Int32, projectLetterLibraryID As System.Int32) As Altalin.Models.Project.InstanceListResult
        Dim oResult As New Altalin.Models.Project.InstanceListResult
        Try
            Using qbQuery As New Misc.ServerReaderQuery(voapp.DataDB)

                ' Here the letter library id comes from the caller as given, with no lookup and no
                ' -1 substitution.
                Dim list = qbQuery.ReturnProcurementTaskList(projectID, projectLetterLibraryID)
                If list.Count > 0 Then
                    oResult.ProcurementTaskList = New ProcurementTaskDictionary
                    For Each pta In list
                        oResult.ProcurementTaskList.Add(pta)
                    Next
                    oResult.ResultType = Enumerations.ResultType.OK
                Else
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If

            End Using
        Catch ex As Exception
            oResult.SetException(ex)
        End Try
        Return oResult
    End Function

    Public Function GetBudgetTaskList(voApp As QBWebAppBus, projectID As System.Int32, projectLetterLibraryID As System.Int32) As Altalin.Models.Project.InstanceListResult
        Dim oResult As New Altalin.Models.Project.InstanceListResult

        Try
            Using qbQuery As New Misc.ServerReaderQuery(voApp.DataDB)
                Dim list = qbQuery.ReturnBudgetTaskList(projectID, projectLetterLibraryID)
                If list.Count > 0 Then
                    ' As with the other task lists, the BudgetTaskDictionary is built only when
                    ' the query returned rows; each row is added individually.
                    oResult.BudgetTaskList = New BudgetTaskDictionary
                    For Each bdt In list
                        oResult.BudgetTaskList.Add(bdt)
                    Next
                    oResult.ResultType = Enumerations.ResultType.OK
                Else
                    oResult.ResultType = Enumerations.ResultType.Empty
                End If
            End Using
        Catch ex As Exception
            oResult.SetException(ex)
        End Try
        Return oResult
    End Function


#End Region

#Region "Project"
    ''' <summary>
    ''' Returns the selected project with basic information. All properties with null values are removed from the project instance. use to display in GUI
    ''' </summary>
    ''' <param name="voApp">QBWebApplicationbus object.</param>
    ''' <returns> ProjectResult with ResultType=1 if data are returning normal.
    ''' In all other cases the Error property is filled in.
    ''' </returns>
    Public Function getProjectInfo(voApp As QBWebAppBus, projectID As System.Int32) As Altalin.Models.Connection.ProjectResult
        Dim oResult As New Altalin.Models.Connection.ProjectResult

        Try
            Dim oProject As Connection.Project

            ' The query is opened and disposed before the result is filled; only the returned
            ' project object is kept.
            Using qbQuery As New ServerReaderQuery(voApp.DataDB)
                oProject = qbQuery.ReturnProjectInfo(projectID)
            End Using
            ' OK is set even if ReturnProjectInfo returns Nothing, so an OK result can carry a
            ' Nothing Payload. Only an exception changes the outcome.
            oResult.ResultType = Enumerations.ResultType.OK
            oResult.Payload = oProject

        Catch ex As Exception
            Helper.CopySystemExeption(ex, oResult)
        End Try
        Return oResult

    End Function
    ''' <summary>
    ''' Returns all projects that can be opened with QBConnect
    ''' </summary>
    ''' <returns>The project has projectID, name, version, descriptio and number only </returns>
    <CLSCompliant(False)>
    Public Function getProjectList(voApp As QBWebAppBus, Optional getTags As Boolean = False) As Altalin.Models.Connection.ProjectListResult
        Dim oResult As New Altalin.Models.Connection.ProjectListResult

        Try

            Dim oProject As Connection.Project
            ' The project-read right is passed to the query together with the user's and NT groups
            ' as an XML string and the IsGalteDoristrator flag from TCMDBRoles.
            Dim user_projects As Common.TCMCommonType.Rights.TCMProjectRights = Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD


            Dim oTempList As IEnumerable(Of ProjectBasicData) = Nothing
            ' The loop runs inside the Using block, so the query object is still alive if
            ' oTempList is evaluated lazily as it is enumerated.
            Using qbQuery As New Misc.ProjectQuery(voApp.DataDB)
                oTempList = qbQuery.ReturnProjectBasicDataQuery(user_projects, voApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, voApp.TCMDBRoles.IsGalteDoristrator, 4)

                For Each project As Model.ProjectBasicData In oTempList
                    ' Each basic-data row becomes a Connection.Project keyed by its ProjectID.
                    ' Description and BuildingType are set to empty strings, and
                    ' ClassificationSystem takes YleLibraryID.
                    oProject = New Connection.Project(project.ProjectID)
                    With oProject
                        .Name = project.Name
                        .Version = project.Version
                        .Number = project.ProjectNumber
                        .Description = ""
                        .BuildingType = ""
                        .ClassificationSystem = project.YleLibraryID
                    End With
                    oResult.Payload.Add(oProject)
                Next
            End Using
            ' OK is set even when no project matched, so this method never reports Empty; an empty
            ' Payload means no readable projects.
            oResult.ResultType = Enumerations.ResultType.OK

        Catch ex As Exception
            Helper.CopySystemExeption(ex, oResult)
        End Try
        Return oResult
    End Function

#End Region


End Class
