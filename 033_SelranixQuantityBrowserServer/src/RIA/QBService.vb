Imports Talnotec.AppFramework.DotNetFramework

Imports Selranix.QuantityBrowser.Server.Bus.Common

Imports System.ServiceModel.DomainServices.Server
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.EntityFramework
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RuleLib
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Bus

Namespace RIA
    ' Implements application logic using the TCMEntities context.

    <EnableClientAccessAttribute> Public Class QBService
        Inherits LinqToEntitiesDomainService(Of TCMEntities)

        ''' <summary>
        ''' Passes every domain-service error straight to the base implementation and adds no
        ''' handling of its own. Errors inside each operation are dealt with by the Catch blocks
        ''' that call HandleError.
        ''' </summary>
        Protected Overrides Sub OnError(ByVal errorInfo As DomainServiceErrorInfo)
            MyBase.OnError(errorInfo)
        End Sub
#Region "Special Functions"
        ''' <summary>
        ''' Lists the projects the session user may read, passing False as the last query argument.
        ''' GetFinishedProjects below differs only in passing True there.
        ''' </summary>
        Public Function GetProjects() As IEnumerable(Of ProjectBasicData)
            Dim Results As IEnumerable(Of ProjectBasicData) = Nothing

            Dim SessionID As String = ""
            ' Each operation starts with this gate. IsSession receives the role set built from a
            ' minimum role (here TemporaryUser), the empty SessionID and the method name. The body
            ' runs only when it returns True, and the lookup below uses whatever SessionID value
            ' it leaves behind.
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    ' Using disposes the query object when the block ends, also when the call
                    ' inside throws, so no query object outlives one request.
                    Using PQuery As New ProjectQuery(BApp.DataDB)
                        ' The read right, the user and NT group list as an XML string, the
                        ' administrator flag and the user ID are all handed to the query. The
                        ' query can therefore narrow the list to this user, with no per-project
                        ' check here.
                        Results = PQuery.ReturnQBrowserProjectBasicDataQuery(TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, BApp.TCMDBRoles.IsGalteDoristrator, BApp.DataDB.SourceProperties.UserID, False)
                    End Using
                    ' Only drops the local reference; the object stays in SessionList for the
                    ' session's later calls.
                    BApp = Nothing
                Catch ex As Exception
                    ' Exceptions from the session lookup, the query or ThrowServerError all end
                    ' here. The method name is passed along, and HandleError decides whether the
                    ' caller sees the error or receives Results as it stood.
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            ' Nothing here means the session check failed, or an error was handled without being
            ' rethrown. The return value alone does not tell these two cases apart.
            Return Results
        End Function
        ''' <summary>
        ''' Same flow as GetProjects, except that the final True argument goes to the same project
        ''' query.
        ''' </summary>
        Public Function GetFinishedProjects() As IEnumerable(Of ProjectBasicData)
            Dim Results As IEnumerable(Of ProjectBasicData) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    Using PQuery As New ProjectQuery(BApp.DataDB)
                        Results = PQuery.ReturnQBrowserProjectBasicDataQuery(TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, BApp.TCMDBRoles.IsGalteDoristrator, BApp.DataDB.SourceProperties.UserID, True)
                    End Using
                    BApp = Nothing
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function

        ''' <summary>
        ''' Returns details of one project. Unlike the list queries, it first checks the read right
        ''' on this specific ProjectID and reaches the query only when that check passes.
        ''' </summary>
        Public Function GetProjectInfo(ProjectID As Integer) As QBProjectInfo
            Dim Result As QBProjectInfo = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    ' HasRightsToProject tests pniPROJECTREAD for ProjectID against the session
                    ' object. Every such check in this class passes the same False as its last
                    ' argument.
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Result = PQuery.ReturnProjectInfo(ProjectID, BApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, BApp.TCMDBRoles.IsGalteDoristrator)
                        End Using
                    Else
                        ' This runs inside the Try, so any exception ThrowServerError raises is
                        ' caught below and goes through HandleError like any other failure. Result
                        ' then stays Nothing.
                        SBDomainException.ThrowServerError()
                    End If
                    BApp = Nothing
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
            Return Result
        End Function
        ''' <summary>
        ''' Lists recent projects under the literal QBrowser_RecentProject, together with the user
        ''' ID and the same rights data as GetProjects. AddToRecentProjects passes this same literal
        ''' when recording a project, so keep the two identical.
        ''' </summary>
        Public Function GetRecentProjects() As IEnumerable(Of ProjectBasicData)
            Dim Results As IEnumerable(Of ProjectBasicData) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    Using PQuery As New ProjectQuery(BApp.DataDB)
                        Results = PQuery.ReturnQBrowserRecentProjectBasicDataQuery(TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp.TCMDBRoles.ReturnUserAndNTGroupsAsXMLString, BApp.TCMDBRoles.IsGalteDoristrator, "QBrowser_RecentProject", BApp.DataDB.SourceProperties.UserID)
                    End Using
                    BApp = Nothing
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If


            Return Results
        End Function

        ''' <summary>
        ''' Records ProjectID as a recent project after checking the read right. Result keeps its
        ''' Boolean default of False when the session gate fails, when the right is missing, or when
        ''' an exception is handled without being rethrown.
        ''' </summary>
        Public Function AddToRecentProjects(ByVal ProjectID As Integer) As Boolean
            Dim Result As Boolean

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    ' Recording a recent project needs only the read right, the same test
                    ' GetProjectInfo applies.
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            PQuery.AddToRecentProjects(ProjectID, "QBrowser_RecentProject")
                            ' Set only after AddToRecentProjects returns, so an exception inside
                            ' that call leaves Result False.
                            Result = True
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                    BApp = Nothing
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
            Return Result
        End Function

        Public Function GetProjectLaborCostClasses(ProjectID As Integer) As List(Of ProjectCostClass)
            ' Starts as an empty list rather than Nothing, so a caller that fails the session
            ' check gets an empty collection; GetProjectCostClasses does the same.
            Dim Results As New List(Of ProjectCostClass)

            Dim SessionID As String = ""
            ' The minimum role here is RestrictedUser instead of TemporaryUser.
            ' GetProjectCostClasses and SetProjectFinished use the same stricter minimum.
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            ' Replaces the initial empty list with whatever
                            ' ReturnProjectLaborCostClass returns for the project.
                            Results = PQuery.ReturnProjectLaborCostClass(ProjectID)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function
        ''' <summary>
        ''' Same gate, right check and empty-list default as GetProjectLaborCostClasses, but the
        ''' list comes from ReturnProjectCostClasses.
        ''' </summary>
        Public Function GetProjectCostClasses(ProjectID As Integer) As List(Of ProjectCostClass)
            Dim Results As New List(Of ProjectCostClass)

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Results = PQuery.ReturnProjectCostClasses(ProjectID)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function
#End Region

#Region "Building Element"
        ''' <summary>
        ''' Returns the building elements of a project. The two cost-class flags come from the
        ''' caller and are passed on unchanged. Whether prices and hours are included is decided
        ''' here from the session's role.
        ''' </summary>
        Public Function GetBuildingElementBasicData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean) As List(Of BuildingElementBasic)
            Dim Results As List(Of BuildingElementBasic) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        ' Prices and hours are withheld only for TemporaryUser. For that role the
                        ' flag is False, and for any other role, e.g. RestrictedUser, it is True.
                        ' The detailed element, component and resource queries below repeat this
                        ' rule.
                        Dim returnPricesAndHours As Boolean = Not (BApp.BRights.UserRole = QBWebAppRights.UserRoleEnum.TemporaryUser)
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Results = PQuery.ReturnProjectBuildingElementBasicData(
                                ProjectID,
                                returnPricesAndHours,
                                vReturnCostClassLabor, returnCostClassAll)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If

                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function


        ''' <summary>
        ''' Detailed variant of GetBuildingElementBasicData. It adds the space and production-letter
        ''' flags, forwarded as given, and returns an IEnumerable instead of a List.
        ''' </summary>
        Public Function GetBuildingElementDetailedData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As IEnumerable(Of BuildingElementDetailed)
            Dim Results As IEnumerable(Of BuildingElementDetailed) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Dim returnPricesAndHours As Boolean = Not (BApp.BRights.UserRole = QBWebAppRights.UserRoleEnum.TemporaryUser)
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Results = PQuery.ReturnProjectBuildingElementDetailedData(
                                ProjectID,
                                returnPricesAndHours,
                                vReturnCostClassLabor, returnCostClassAll,
                                vReturnSpace, vReturnProductionLetter)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If

                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function
        ''' <summary>
        ''' Component counterpart of GetBuildingElementBasicData, with the same role-based price and
        ''' hours flag and the same pass-through of both cost-class flags.
        ''' </summary>
        Public Function GetComponentBasicData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean) As List(Of ComponentBasic)
            Dim Results As List(Of ComponentBasic) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Dim returnPricesAndHours As Boolean = Not (BApp.BRights.UserRole = QBWebAppRights.UserRoleEnum.TemporaryUser)
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Results = PQuery.ReturnProjectComponentBasicData(ProjectID, returnPricesAndHours, vReturnCostClassLabor, returnCostClassAll)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If

                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function
        ''' <summary>
        ''' Detailed component data. The four caller flags reach ReturnProjectComponentDetailedData
        ''' unchanged, in this order: labor cost class, all cost classes, space, production letter.
        ''' </summary>
        Public Function GetComponentDetailedData(ProjectID As Integer, vReturnCostClassLabor As Boolean, returnCostClassAll As Boolean, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As List(Of ComponentDetailed)
            Dim Results As List(Of ComponentDetailed) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Dim returnPricesAndHours As Boolean = Not (BApp.BRights.UserRole = QBWebAppRights.UserRoleEnum.TemporaryUser)
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Results = PQuery.ReturnProjectComponentDetailedData(ProjectID, returnPricesAndHours, vReturnCostClassLabor, returnCostClassAll, vReturnSpace, vReturnProductionLetter)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function
        ''' <summary>
        ''' Returns one building element with its child data. Only ProjectID is checked for the read
        ''' right; BuildingElementID is just forwarded to the query. No price or hours flag is
        ''' computed here, so the result does not depend on the user's role.
        ''' </summary>
        Public Function GetBuildingElementInfo(ProjectID As Integer, BuildingElementID As Integer) As BuildingElementAndChildData
            Dim Result As BuildingElementAndChildData = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Result = PQuery.ReturnBuildingElementInfo(ProjectID, BuildingElementID)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Result
        End Function

#End Region
        ''' <summary>
        ''' Resource list for a project. Besides ProjectID, only the role-based price and hours flag
        ''' is passed, with no cost-class options.
        ''' </summary>
        Public Function GetResourceBasicData(ProjectID As Integer) As List(Of ResourceBasic)
            Dim Results As List(Of ResourceBasic) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Dim returnPricesAndHours As Boolean = Not (BApp.BRights.UserRole = QBWebAppRights.UserRoleEnum.TemporaryUser)
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Results = PQuery.ReturnProjectResourceBasicData(ProjectID, returnPricesAndHours)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If

                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function
        ''' <summary>
        ''' Detailed resource data. It adds the space and production-letter flags to the resource
        ''' query, which takes no cost-class flags.
        ''' </summary>
        Public Function GetResourceDetailedData(ProjectID As Integer, vReturnSpace As Boolean, vReturnProductionLetter As Boolean) As List(Of ResourceDetailed)
            Dim Results As List(Of ResourceDetailed) = Nothing

            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.TemporaryUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    'Daten abholen
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Dim returnPricesAndHours As Boolean = Not (BApp.BRights.UserRole = QBWebAppRights.UserRoleEnum.TemporaryUser)
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            Results = PQuery.ReturnProjectResourceDetailedData(ProjectID, returnPricesAndHours, vReturnSpace, vReturnProductionLetter)
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If

                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If

            Return Results
        End Function

        ''' <summary>
        ''' Invoke exposes this as an RIA Services invoke operation, which the client calls directly
        ''' rather than through a query. It changes the finished state of one project instead of
        ''' reading data.
        ''' </summary>
        <Invoke>
        Public Function SetProjectFinished(ProjectID As Integer, vFinished As Boolean) As Boolean
            Dim Changes As Boolean
            Dim SessionID As String = ""
            ' The session gate needs at least RestrictedUser. The project check below is the same
            ' pniPROJECTREAD test the read operations use.
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) Then
                Try
                    Dim BApp As QBWebAppBus = SessionList.GetBAppBySessionID(SessionID)
                    If HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                        Using PQuery As New ProjectQuery(BApp.DataDB)
                            ' vFinished is forwarded exactly as the client sent it. Changes
                            ' becomes True only when this call returns without throwing.
                            PQuery.SetQBrowserProjectFinished(ProjectID, vFinished)
                            Changes = True
                        End Using
                    Else
                        SBDomainException.ThrowServerError()
                    End If
                Catch ex As Exception
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End Try
            End If
            ' False when the session gate fails, when the right check fails, or when an exception
            ' was handled and HandleError returned. True only after SetQBrowserProjectFinished has
            ' completed.
            Return Changes
        End Function

    End Class

End Namespace
