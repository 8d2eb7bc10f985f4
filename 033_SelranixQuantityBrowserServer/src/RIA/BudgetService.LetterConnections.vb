Imports System.Data.Entity
Imports System.Linq
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server
Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Reflection
Imports Talnotec.AppFramework.Web
Imports System.Web

Namespace RIA

    ' Implements application logic using the TCMBudgetEntities context.
    Partial Public Class BudgetService
        Inherits LinqToEntitiesDomainService(Of TCMBudgetModel.TCMBudgetEntities)

#Region "ProjectLetterLibrary & LetterConnect"

        <Invoke()>
        Public Function UpdateCostItemLetterConnection(SelectedCostItemType As CostItemType, BuildingElementID As Integer?, ComponentID As Integer?, ResourceClass As String, ResourceGroup As String, ResourceNumber As String, ResourceName As String, ResourceUnit As String, PricingWithResources As Boolean, CalculationCode As String, SpaceID As Integer?, Location As String, PreviousLetterCode As String, NewLetterCode As String, ProjectLetterLibraryID As Integer) As Boolean
            ' Success stays False unless one of the branches below assigns it. A failed session
            ' check, a missing right, a handled error or a CostItemType with no matching Case all
            ' return False.
            Dim Success As Boolean
            Dim SBSessionID As String = ""
            ' ProjectID is assigned nowhere else in this method. Whatever the header rights call
            ' leaves in it is the project passed to the Scheduling variants and the Resource
            ' update.
            Dim ProjectID As Integer

            ' The minimum role is the same as for the read methods. Write permission comes only
            ' from the project rights check that follows.
            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    ' Modify rights are checked against the project in the request header, not
                    ' against any argument.
                    If AppMain.HasRightsToProjectInHeader(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, QBWebAppBus, False) Then
                        Using BudgetQuery As BudgetQuery = New BudgetQuery(QBWebAppBus.DataDB)
                            ' The library's type decides whether the schedule or the plain
                            ' connection update runs. For example, a Scheduling library with
                            ' CostItemType.Component sends the call to
                            ' UpdateComponentScheduleLetterConnection, which also gets ProjectID.
                            Dim LetterLibraryType As Misc.CommonType.LetterLibraryType = CType(BudgetQuery.ReturnProjectLetterLibraryType(ProjectLetterLibraryID), Misc.CommonType.LetterLibraryType)

                            Select Case SelectedCostItemType
                                Case CostItemType.BuildingElement
                                    If LetterLibraryType = Misc.CommonType.LetterLibraryType.Scheduling Then
                                        ' BuildingElementID.Value throws if the client sent no
                                        ' building element. That exception goes to the generic
                                        ' handler below, and the method returns False.
                                        Success = BudgetQuery.UpdateBuildingElementScheduleLetterConnection(BuildingElementID.Value, NewLetterCode, ProjectID, ProjectLetterLibraryID, QBWebAppBus.DataDB.SourceProperties.UserID)
                                    Else
                                        Success = BudgetQuery.UpdateBuildingElementLetterConnection(BuildingElementID.Value, NewLetterCode, ProjectLetterLibraryID, QBWebAppBus.DataDB.SourceProperties.UserID)
                                    End If

                                Case CostItemType.Component
                                    If LetterLibraryType = Misc.CommonType.LetterLibraryType.Scheduling Then
                                        ' The argument order differs between the two component
                                        ' calls. The schedule variant takes the library ID before
                                        ' the project ID.
                                        Success = BudgetQuery.UpdateComponentScheduleLetterConnection(ComponentID.Value, NewLetterCode, ProjectLetterLibraryID, ProjectID, QBWebAppBus.DataDB.SourceProperties.UserID)
                                    Else
                                        Success = BudgetQuery.UpdateComponentLetterConnection(ComponentID.Value, NewLetterCode, ProjectLetterLibraryID, QBWebAppBus.DataDB.SourceProperties.UserID)
                                    End If

                                Case CostItemType.ComponentQuantity
                                    If LetterLibraryType = Misc.CommonType.LetterLibraryType.Scheduling Then
                                        ' Quantities are identified by component together with the
                                        ' optional building element, space and location, plus the
                                        ' previous letter code. The old connection can then be
                                        ' found even when the new code differs.
                                        Success = BudgetQuery.UpdateComponentQuantityScheduleLetterConnection(ComponentID.Value, BuildingElementID, SpaceID, Location, PreviousLetterCode, NewLetterCode, ProjectID, ProjectLetterLibraryID, QBWebAppBus.DataDB.SourceProperties.UserID)
                                    Else
                                        Success = BudgetQuery.UpdateComponentQuantityLetterConnection(ComponentID.Value, BuildingElementID, SpaceID, Location, PreviousLetterCode, NewLetterCode, ProjectLetterLibraryID, QBWebAppBus.DataDB.SourceProperties.UserID)
                                    End If

                                Case CostItemType.Resource
                                    ' Resources are matched by calculation code and the resource
                                    ' class, group, number, name and unit rather than by an ID.
                                    ' This branch does not look at the library type.
                                    Success = BudgetQuery.UpdateResourceLetterConnection(ProjectID, CalculationCode, ResourceClass, ResourceGroup, ResourceNumber, ResourceName, ResourceUnit, PricingWithResources, PreviousLetterCode, NewLetterCode, ProjectLetterLibraryID, QBWebAppBus.DataDB.SourceProperties.UserID)

                                Case CostItemType.ResourceQuantity
                                    ' Unlike the resource update, this call receives no ProjectID
                                    ' and does not depend on the library type.
                                    Success = BudgetQuery.UpdateResourceQuantityLetterConnection(PricingWithResources, ResourceClass, ResourceGroup, ResourceNumber, ResourceName, ResourceUnit, ComponentID.Value, BuildingElementID, SpaceID, Location, PreviousLetterCode, NewLetterCode, ProjectLetterLibraryID, QBWebAppBus.DataDB.SourceProperties.UserID)
                            End Select
                        End Using
                    Else
                        ' A missing write right surfaces as a generic server error, so the caller
                        ' cannot tell it apart from other server failures.
                        SBDomainException.ThrowServerError()
                    End If
                    QBWebAppBus = Nothing

                Catch ex As DomainException
                    ' Domain exceptions, including the one thrown for missing rights, are passed
                    ' on without going through HandleError.
                    Throw ex
                Catch ex As System.Data.UpdateException
                    If TypeOf ex.InnerException Is System.Data.SqlClient.SqlException Then
                        ' Only SQL error 2601 is turned into a duplicate error here. The message
                        ' text is not examined.
                        If CType(ex.InnerException, System.Data.SqlClient.SqlException).Number = 2601 Then
                            SBDomainException.ThrowDuplicateIDError()
                        Else
                            ' Any other SQL error inside the update exception is handed to the
                            ' common handler.
                            AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                        End If
                    Else
                        AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                    End If
                Catch ex As Exception
                    ' This handler also catches the InvalidOperationException raised when a needed
                    ' nullable ID has no value.
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If

            ' Reaching this line after HandleError means the handler did not throw, and False is
            ' returned.
            Return Success
        End Function

#End Region

#Region "ScheduleCostItemBasic"
        ''' <summary>
        ''' Changes of this type that the client submits reach this method and are discarded,
        ''' because the body is empty. The same holds for the other empty Update methods below.
        ''' </summary>
        <Update()>
        Public Sub UpdateScheduleCostItemBasic(vItem As CostItemBasic)

        End Sub
#End Region

#Region "UpdateScheduleCostItemLocationBasic"
        <Update()>
        Public Sub UpdateScheduleCostItemLocationBasic(vItem As ScheduleCostItemLocationBasic)

        End Sub
#End Region

#Region "RuleBasic"
        <Update()>
        Public Sub UpdateRuleBasic(vItem As RuleBasic)

        End Sub
#End Region

#Region "UpdateCostItemLocationBasic"
        <Update()>
        Public Sub UpdateCostItemLocationBasic(vItem As CostItemLocationBasic)

        End Sub
#End Region

#Region "UpdateResouceCostItemLocationBasic"
        <Update()>
        Public Sub UpdateResouceCostItemLocationBasic(vItem As ResourceCostItemLocationBasic)

        End Sub

        ''' <summary>
        ''' Entities of this type are accepted on submit but not stored.
        ''' </summary>
        <Update>
        Public Sub UpdateResouceCostItemBasic(vItem As ResourceCostItemBasic)

        End Sub


#End Region

#Region "YleRuleLibrary"
        ''' <summary>
        ''' The method has no attribute and no project rights check. Only a valid session is needed.
        ''' On a failed session check the caller gets Nothing rather than an empty list.
        ''' </summary>
        Public Function GetYleRuleLibraries(ProjectLetterLibraryID As Integer) As IEnumerable(Of YleRuleLibraryBasic)
            Dim YList As IEnumerable(Of YleRuleLibraryBasic) = Nothing
            Dim SBSessionID As String = ""

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    Using BudgetQuery As BudgetQuery = New BudgetQuery(QBWebAppBus.DataDB)
                        ' The libraries are looked up by letter library ID alone, with no project
                        ' involved.
                        YList = BudgetQuery.ReturnYleRuleLibraries(ProjectLetterLibraryID)
                    End Using
                    QBWebAppBus = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If

            Return YList
        End Function

        ''' <summary>
        ''' Like the library list, this needs only a session, and it returns Nothing when the
        ''' session check fails.
        ''' </summary>
        Public Function GetYleRules(YleRuleLibraryID As Integer) As IEnumerable(Of RuleBasic)
            Dim YList As IEnumerable(Of RuleBasic) = Nothing
            Dim SBSessionID As String = ""

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    Using BudgetQuery As BudgetQuery = New BudgetQuery(QBWebAppBus.DataDB)
                        YList = BudgetQuery.ReturnYleRules(YleRuleLibraryID)
                    End Using
                    QBWebAppBus = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If

            Return YList
        End Function

        ''' <summary>
        ''' Unlike the letter connection update, rights are checked on the ProjectID argument, and
        ''' write rights on that project are required.
        ''' </summary>
        <Invoke()>
        Public Sub ApplyLetterConnectRulesToProject(ProjectID As Integer, ProjectLetterLibraryID As Integer, ReplaceLitteraConnect As Boolean, RuleList As String)
            Dim SBSessionID As String = ""

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    If AppMain.HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, QBWebAppBus, False) Then
                        Using BudgetQuery = New BudgetQuery(QBWebAppBus.DataDB)
                            ' RuleList is passed on unparsed, so its format is whatever the query
                            ' method expects. The session's user ID is stored with the changes.
                            BudgetQuery.ApplyLetterConnectRulesToProject(ProjectID, ProjectLetterLibraryID, ReplaceLitteraConnect, RuleList, QBWebAppBus.DataDB.SourceProperties.UserID)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    QBWebAppBus = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If
        End Sub
#End Region

#Region "Projects with different Letter Libraries"
        ''' <summary>
        ''' The three project list methods differ only in the library type passed last. Rights are
        ''' not checked up front; the read right and the user's group XML are given to the query
        ''' instead.
        ''' </summary>
        <Query()>
        Public Function GetProjectsWithScheduleLetterLibrary(ProjectID As Integer) As IEnumerable(Of ProjectBasicData)
            Dim vProjects As IEnumerable(Of ProjectBasicData) = Nothing
            Dim SBSessionID As String = ""

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    Using ProjectQuery = New ProjectQuery(QBWebAppBus.DataDB)
                        ' The query also receives the user's and NT groups as XML, together with
                        ' the IsGalteDoristrator flag from the session's roles.
                        vProjects = ProjectQuery.ReturnProjectBasicDataQuery(TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, QBWebAppBus.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString(), QBWebAppBus.TCMDBRoles.IsGalteDoristrator, 4, ProjectID, Misc.CommonType.LetterLibraryType.Scheduling)
                    End Using
                    QBWebAppBus = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If

            Return vProjects
        End Function

        <Query()>
        Public Function GetProjectsWithProcurementLetterLibrary(ProjectID As Integer) As IEnumerable(Of ProjectBasicData)
            Dim vProjects As IEnumerable(Of ProjectBasicData) = Nothing
            Dim SBSessionID As String = ""

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    Using ProjectQuery = New ProjectQuery(QBWebAppBus.DataDB)
                        ' Here the query is limited to projects with a Procurement letter library.
                        vProjects = ProjectQuery.ReturnProjectBasicDataQuery(TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, QBWebAppBus.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString(), QBWebAppBus.TCMDBRoles.IsGalteDoristrator, 4, ProjectID, Misc.CommonType.LetterLibraryType.Procurement)
                    End Using
                    QBWebAppBus = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If

            Return vProjects
        End Function

        <Query()>
        Public Function GetProjectsWithBudgetLetterLibrary(ProjectID As Integer) As IEnumerable(Of ProjectBasicData)
            Dim vProjects As IEnumerable(Of ProjectBasicData) = Nothing
            Dim SBSessionID As String = ""

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    Using ProjectQuery = New ProjectQuery(QBWebAppBus.DataDB)
                        ' Here the query is limited to projects with a Budget letter library.
                        vProjects = ProjectQuery.ReturnProjectBasicDataQuery(TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, QBWebAppBus.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString(), QBWebAppBus.TCMDBRoles.IsGalteDoristrator, 4, ProjectID, Misc.CommonType.LetterLibraryType.Budget)
                    End Using
                    QBWebAppBus = Nothing
                Catch ex As Exception
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If

            Return vProjects
        End Function
#End Region

#Region "Copy LetterConnections from Project and Schedule"

        ''' <summary>
        ''' Copying needs write rights on the destination and read rights on the source project.
        ''' Because of AndAlso, the source is not checked when the destination check fails.
        ''' </summary>
        <Invoke()>
        Public Sub CopyLetterConnectionsFromProject(SourceProjectID As Integer, SourceProjectLetterLibraryID As Integer, DestProjectID As Integer, DestProjectLetterLibraryID As Integer, ReplaceLitteraConnect As Boolean, UseSourceLocations As Boolean)
            Dim SBSessionID As String = ""

            If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SBSessionID, MethodBase.GetCurrentMethod().Name) Then
                Try
                    Dim QBWebAppBus As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SBSessionID)
                    If AppMain.HasRightsToProject(DestProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, QBWebAppBus, False) AndAlso AppMain.HasRightsToProject(SourceProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, QBWebAppBus, False) Then
                        Using BudgetQuery As BudgetQuery = New BudgetQuery(QBWebAppBus.DataDB)
                            ' Only the source library's type is read, and it is passed to the copy
                            ' after a cast to the enum. The destination library's type is not
                            ' looked up here.
                            Dim SourceLetterLibraryType As Short = BudgetQuery.ReturnProjectLetterLibraryType(SourceProjectLetterLibraryID)
                            ' ReplaceLitteraConnect and UseSourceLocations go through unchanged.
                            ' The session's user ID is recorded for the copied connections.
                            BudgetQuery.CopyLetterConnectionsFromProject(SourceProjectID, SourceProjectLetterLibraryID, DestProjectID, DestProjectLetterLibraryID, ReplaceLitteraConnect, CType(SourceLetterLibraryType, Misc.CommonType.LetterLibraryType), QBWebAppBus.DataDB.SourceProperties.UserID, UseSourceLocations)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    QBWebAppBus = Nothing
                Catch ex As Exception
                    ' Every failure, including the domain exception thrown for missing rights,
                    ' goes through HandleError here, since this method has no separate
                    ' DomainException handler.
                    AppMain.HandleError(ex, MethodBase.GetCurrentMethod().Name, True)
                End Try
            End If
        End Sub
#End Region


    End Class

End Namespace
