' Provides the project-letter operations of the budget domain service: creating, updating and
' deleting letters, checking whether a letter has connections, and queries that list cost items,
' resources and their locations together with their letter or schedule connections. Every
' operation runs the same sequence. IsSession checks the session and the minimum role, SessionList
' returns the session's application object, and a project rights check follows, needing write
' rights for changes and read rights for queries. The work is then done by a BudgetQuery built on
' that object's DataDB inside a Using block. Letter operations check rights against the project in
' the header, while the cost item and resource queries check the ProjectID argument.
Imports System
Imports System.Data
Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Linq
Imports System.ServiceModel.DomainServices
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server
Imports System.Web
Imports System.Web.Security
Imports Selranix.QuantityBrowser.Server.Bus.BudgetMisc
Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.AppFramework
Imports System.ComponentModel.DataAnnotations
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports System.Reflection
Imports Talnotec.AppFramework.Web
Imports QBServer = Selranix.QuantityBrowser.Server
Imports QBBusServerCommon = Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType
Imports QBBusServerCommon_Rights = Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType.Rights




Namespace RIA
    Partial Public Class BudgetService
        Inherits LinqToEntitiesDomainService(Of QBServer.Model.TCMBudgetModel.TCMBudgetEntities)

#Region "ProjektiKirjaimet"

        ''' <summary>
        ''' Adds a letter through BudgetQuery and passes along the user ID from the session's data
        ''' source properties. A matching SQL error from the database is turned into a duplicate ID
        ''' error instead of going to the general error handler.
        ''' </summary>
        <Insert()>
        Public Sub InsertBudgetLetter(ByVal budgetLetter As BudgetLetter)
            Dim Projectusage As Integer
            Dim SessionID As String = ""
            ' The session and role check runs before the Try, so a failed check returns quietly
            ' instead of going through HandleError. RestrictedUser is the minimum role for every
            ' operation in this file. SessionID starts empty and is then the key for the
            ' SessionList lookup below.
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return
            End If
            Try
                ' The application object found for this session supplies both the database that
                ' BudgetQuery works on and the user ID recorded with the insert.
                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)


                ' Projectusage is passed without being set in this method. The check is made
                ' against the project in the request header rather than a method argument, and it
                ' needs project write rights.
                If HasRightsToProjectInHeader(Projectusage, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTWRITE, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    ' The Using block disposes the query object whether the insert returns or
                    ' throws, so it is released before any of the catch clauses below run.
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        mQuery.InsertBudgetLetter(budgetLetter, mBApp.DataDB.SourceProperties.UserID)

                    End Using
                End If


                mBApp = Nothing

            Catch ex As DomainException
                ' A DomainException is passed on unchanged. This clause must stay above the
                ' general Exception clause, which would otherwise send it to HandleError.
                Throw ex
            Catch ex As DataException
                ' Only a SqlException wrapped as the inner exception is examined. Any other
                ' DataException is handed to HandleError below.
                If TypeOf ex.InnerException Is System.Data.SqlClient.SqlException Then
                    Dim psqlEx As System.Data.SqlClient.SqlException
                    psqlEx = ex.InnerException
                    'Ei toimi kaikissa erroreiden kaikilla versioilla mutta kun kylla niin ihanaa!  
                    If psqlEx.Number = 2601 Or psqlEx.Number = 50000 And psqlEx.Message.Contains("ProjektiIDTunnusLitteraNimikkeisto") Then
                        ' In the condition above, VB's And binds tighter than Or. So number 2601
                        ' always lands here, while number 50000 lands here only when the message
                        ' contains ProjektiIDTunnusLitteraNimikkeisto. For example, a 50000 error
                        ' with any other message falls to the Else and HandleError.
                        SBDomainException.ThrowDuplicateIDError()
                    Else
                        HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                    End If
                Else
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End If
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

        End Sub

        ''' <summary>
        ''' Follows the same flow as the insert, but passes no user ID. It catches UpdateException,
        ''' which derives from DataException, so SQL errors raised while Entity Framework saves are
        ''' checked against the same duplicate rule.
        ''' </summary>
        <Update()>
        Public Sub UpdateBudgetLetter(ByVal currentBudgetLetter As BudgetLetter)
            Dim ProjectUsage As Integer
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return
            End If
            Try
                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                ' ProjectUsage is not set before this header-based check, which needs project
                ' write rights just as the insert does.
                If HasRightsToProjectInHeader(ProjectUsage, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTWRITE, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)

                        ' Only the entity the client sent is handed on;
                        ' BudgetQuery.UpdateBudgetLetter decides how it is written.
                        mQuery.UpdateBudgetLetter(currentBudgetLetter)
                    End Using
                End If


                mBApp = Nothing
            Catch ex As DomainException
                ' This clause comes before the UpdateException and Exception clauses so that a
                ' DomainException reaches the client unchanged.
                Throw ex
            Catch ex As UpdateException
                If TypeOf ex.InnerException Is System.Data.SqlClient.SqlException Then
                    Dim psqlEx As System.Data.SqlClient.SqlException
                    psqlEx = ex.InnerException
                    'Ei toimi kaikissa erroreiden kaikilla versioilla mutta kun kylla niin ihanaa!  
                    If psqlEx.Number = 2601 Or psqlEx.Number = 50000 And psqlEx.Message.Contains("ProjektiIDTunnusLitteraNimikkeisto") Then
                        ' The same precedence applies as in the insert: 2601 on its own, or 50000
                        ' only together with the constraint name in the message.
                        SBDomainException.ThrowDuplicateIDError()
                    Else
                        HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                    End If
                Else
                    ' An UpdateException whose inner exception is not a SqlException is treated as
                    ' a general failure.
                    HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                End If
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End Sub

        ''' <summary>
        ''' Deletion needs project write rights. Unlike insert and update, this method has no
        ''' DomainException or SQL error clause, so every failure, including a duplicate-key or
        ''' constraint error, goes through HandleError.
        ''' </summary>
        <Delete()>
        Public Sub DeleteBudgetLetter(ByVal budgetLetter As BudgetLetter)
            Dim ProjectUsage As Integer
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return
            End If

            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProjectInHeader(ProjectUsage, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTWRITE, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    ' LetterID, ProjectLetterLibraryID and Code are all read from the entity the
                    ' client sent, so the delete depends on all three being filled in on that
                    ' object.
                    Using mQuery As New BudgetQuery(mBApp.DataDB)

                        ' Connections are found by library ID and letter code, not by LetterID.
                        ' They are removed with the letter in one transaction, so that none remain
                        ' for a code that no longer exists and none go while the letter stays.
                        mQuery.DeleteLetterWithConnections(budgetLetter.LetterID, budgetLetter.ProjectLetterLibraryID, budgetLetter.Code)
                    End Using
                End If


                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

        End Sub

        ''' <summary>
        ''' Reports whether connections exist for a letter, looking them up by library ID and letter
        ''' code, which are the same keys the delete uses for connections. It needs only project
        ''' read rights.
        ''' </summary>
        <Invoke>
        Public Function DoesLetterHaveLetterConnections(ByVal ProjectLetterLibraryID As Integer, ByVal LetterCode As String) As Boolean
            ' HasConnections starts as False. If HandleError returns without throwing, that False
            ' is what the caller receives.
            Dim HasConnections As Boolean

            Dim ProjectUsage As Integer
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                ' Return Nothing in a Boolean function gives False, so a failed session check
                ' looks the same to the caller as a letter with no connections.
                Return Nothing
            End If

            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProjectInHeader(ProjectUsage, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    ' Whatever ThrowServerError raises is caught by the general clause below,
                    ' because this method has no separate DomainException clause.
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        HasConnections = mQuery.DoesLetterHaveLetterConnections(ProjectLetterLibraryID, LetterCode)
                    End Using
                End If

                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

            Return HasConnections
        End Function


        ''' <summary>
        ''' Lists the LetterBasic rows of one letter library after a header-based read rights check.
        ''' When the session check fails, the result is Nothing rather than an empty query.
        ''' </summary>
        <Query>
        Public Function GetProjectLettersBasic(ByVal ProjectLetterLibraryID As Integer) As IQueryable(Of LetterBasic)
            Dim ProjectUsageRights As Integer
            Dim returnedQuery As IQueryable(Of LetterBasic) = Nothing
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return returnedQuery
            End If

            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                ' ProjectUsageRights is passed unset, as in the other header checks. A failed
                ' check is handled by the catch below like any other exception.
                If HasRightsToProjectInHeader(ProjectUsageRights, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        returnedQuery = mQuery.ReturnProjectLettersBasic(ProjectLetterLibraryID)
                    End Using
                End If

                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

            Return returnedQuery


        End Function



        <Insert>
        Public Sub InsertLetterBasic(ByVal vItem As LetterBasic)

        End Sub

#End Region


#Region "OsattavatKustannuserät"


        ''' <summary>
        ''' Rights are checked against the ProjectID argument, not the header. This calls the same
        ''' BudgetQuery method as GetCostItemsAndLetterConnections, and the only difference is the
        ''' last argument: ComponentQuantity here, ResourceComponentQuantity there.
        ''' </summary>
        <Query>
        Public Function GetCostItemsAndScheduleConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal SelectedCostItemType As CostItemType) _
        As IQueryable(Of CostItemBasic)

            Dim returnedQuery As IQueryable(Of CostItemBasic) = Nothing
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return returnedQuery
            End If
            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        ' The client's SelectedCostItemType and the fixed ComponentQuantity value
                        ' both go to BudgetQuery, which decides how the two are combined.
                        returnedQuery = mQuery.ReturnCostItemsAndLetterConnections(ProjectID, ProjectLetterLibraryID, ReturnOnlyItemsWithNoLetterLink, SelectedCostItemType, QBServer.Bus.Misc.CommonType.CostItemType.ComponentQuantity)

                    End Using
                End If


                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try

            ' If the session check, the rights check or the query fails and HandleError does not
            ' throw, the caller gets Nothing.
            Return returnedQuery


        End Function

#End Region


#Region "OsattavienKustannusERienSijainnit"


        ''' <summary>
        ''' Returns schedule-connected location rows for the components of one project and letter
        ''' library. ReturnOnlyItemsWithNoLetterLink passes through unchanged as the filter flag.
        ''' </summary>
        <Query>
        Public Function GetComponentLocationsAndScheduleConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean) _
        As IQueryable(Of ScheduleCostItemLocationBasic)

            Dim returnedQuery As IQueryable(Of QBServer.Model.ScheduleCostItemLocationBasic) = Nothing
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return returnedQuery
            End If
            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        ' The project ID and library ID are passed separately, so a project ID
                        ' that passed the rights check is combined with whatever library ID the
                        ' client sent.
                        returnedQuery = mQuery.ReturnComponentLocationsAndScheduleConnections(ProjectID, ProjectLetterLibraryID, ReturnOnlyItemsWithNoLetterLink)

                    End Using
                End If

                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

            Return returnedQuery

        End Function
        ''' <summary>
        ''' Runs the same checks as the schedule variant above, but returns CostItemLocationBasic
        ''' rows and also passes ReturnTotalSum on. BudgetQuery decides what that flag changes.
        ''' </summary>
        <Query>
        Public Function GetComponentLocationsAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal ReturnTotalSum As Boolean) _
        As IQueryable(Of CostItemLocationBasic)

            Dim returnedQuery As IQueryable(Of QBServer.Model.CostItemLocationBasic) = Nothing
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return returnedQuery
            End If
            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        returnedQuery = mQuery.ReturnComponentLocationsAndLetterConnections(ProjectID, ProjectLetterLibraryID, ReturnOnlyItemsWithNoLetterLink, ReturnTotalSum)

                    End Using
                End If

                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

            Return returnedQuery
        End Function
#End Region



#Region "KustannusRivienKirjaintenLinkkaus"

        ''' <summary>
        ''' Matches GetCostItemsAndScheduleConnections in everything except the cost item type
        ''' passed last, which here is ResourceComponentQuantity.
        ''' </summary>
        <Query>
        Public Function GetCostItemsAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal SelectedCostItemType As CostItemType) _
        As IQueryable(Of CostItemBasic)

            Dim returnedQuery As IQueryable(Of CostItemBasic) = Nothing
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return returnedQuery
            End If
            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        returnedQuery = mQuery.ReturnCostItemsAndLetterConnections(ProjectID, ProjectLetterLibraryID, ReturnOnlyItemsWithNoLetterLink, SelectedCostItemType, QBServer.Bus.Misc.CommonType.CostItemType.ResourceComponentQuantity)

                    End Using
                End If


                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

            Return returnedQuery


        End Function

        ''' <summary>
        ''' Lists resource cost items with their letter connections for one project and letter
        ''' library, after a read rights check on the ProjectID argument.
        ''' </summary>
        <Query>
        Public Function GetResourcesAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean) _
        As IQueryable(Of ResourceCostItemBasic)

            Dim returnedQuery As IQueryable(Of QBServer.Model.ResourceCostItemBasic) = Nothing
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return returnedQuery
            End If
            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        ' The filter flag goes to BudgetQuery unchanged; this method adds no
                        ' filtering of its own.
                        returnedQuery = mQuery.ReturnResourcesAndLetterConnections(ProjectID, ProjectLetterLibraryID, ReturnOnlyItemsWithNoLetterLink)
                    End Using
                End If

                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

            Return returnedQuery


        End Function


        ''' <summary>
        ''' Works like GetComponentLocationsAndLetterConnections but returns resource location rows.
        ''' Both flags pass through to BudgetQuery.
        ''' </summary>
        <Query>
        Public Function GetResourceLocationsAndLetterConnections(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ReturnOnlyItemsWithNoLetterLink As Boolean, ByVal ReturnTotalSum As Boolean) _
        As IQueryable(Of ResourceCostItemLocationBasic)

            Dim returnedQuery As IQueryable(Of QBServer.Model.ResourceCostItemLocationBasic) = Nothing
            Dim SessionID As String = ""
            If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodBase.GetCurrentMethod.Name) = False Then
                Return returnedQuery
            End If
            Try

                Dim mBApp = SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, QBBusServerCommon_Rights.TCMProjectRights.pniPROJECTREAD, mBApp, False) = False Then
                    SBDomainException.ThrowServerError()
                Else
                    Using mQuery As New BudgetQuery(mBApp.DataDB)
                        ' Any exception from this call is caught by the general clause and sent to
                        ' HandleError, and the variable keeps its Nothing value.
                        returnedQuery = mQuery.ReturnResourceLocationsAndLetterConnections(ProjectID, ProjectLetterLibraryID, ReturnOnlyItemsWithNoLetterLink, ReturnTotalSum)

                    End Using
                End If

                mBApp = Nothing
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try

            Return returnedQuery
        End Function


#End Region

    End Class

End Namespace
