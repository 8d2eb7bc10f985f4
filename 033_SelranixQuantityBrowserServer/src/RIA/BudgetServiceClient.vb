Imports System.Web.Hosting
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.ServiceModel.DomainServices.Server
Imports System.Web.Script.Serialization
Imports System.Linq.Dynamic
Imports System.Web
Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType.Rights
Imports Talnotec.AppFramework.Web
Imports Selranix.QuantityBrowser.Server.Report

Namespace RIA
Partial Public Class BudgetService
    Inherits LinqToEntitiesDomainService(Of TCMBudgetEntities)


    ''' <summary>
    ''' Deletes budget letters that are not used in Dashboar or imported to budget
    ''' </summary>
    <Invoke>
    Public Function DeleteUnlinkedBudgetLetters(projectLetterLibraryId As Integer) As Boolean

        ' SessionID starts empty and is filled by IsSession when the caller's session meets the
        ' minimum role (RestrictedUser here); if IsSession returns False the body is skipped and
        ' the function returns its default, False.
        Dim SessionID As String = String.Empty

        ' Every method below opens with the same gate, in the same order: session and role check
        ' first, then a project right on the session's bus object, then a BudgetQuery over that
        ' bus object's DataDB. Keep that order when adding methods so nothing touches data before
        ' both checks pass.
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                ' BApp is looked up by the session ID that IsSession just produced, so this line
                ' depends on the check above having succeeded.
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                Dim ProjectID As Integer

                ' ProjectID is passed to HasRightsToProjectInHeader as declared (0 unless that
                ' method sets it). The projectLetterLibraryId argument plays no part in the write
                ' check.
                If HasRightsToProjectInHeader(ProjectID, TCMProjectRights.pniPROJECTWRITE, BApp, False) Then

                    ' The Using block disposes the BudgetQuery even when DeleteUnusedBudgetLetters
                    ' throws. The True result is set only after the delete call returns normally.
                    Using BQuery As New BudgetQuery(BApp.DataDB)
                        BQuery.DeleteUnusedBudgetLetters(projectLetterLibraryId)
                        DeleteUnlinkedBudgetLetters = True
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                ' Clearing BApp only drops this local reference. It is skipped when an exception
                ' jumps to the Catch.
                BApp = Nothing

            Catch ex As Exception
                ' Any failure, including the server error thrown when rights are missing, is
                ' passed to HandleError with True. If HandleError does not rethrow, the function
                ' returns its default, False.
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Removes a project letter library after the same session and project-write checks as
    ''' DeleteUnlinkedBudgetLetters. The function returns True only when
    ''' BudgetQuery.DeleteProjectLetterLibrary completes without throwing.
    ''' </summary>
    <Invoke>
    Public Function DeleteProjectLetterLibrary(projectLetterLibraryID As Integer) As Boolean

        Dim SessionID As String = String.Empty

        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                Dim ProjectID As Integer

                ' Write access is checked through HasRightsToProjectInHeader with a ProjectID that
                ' is not derived from projectLetterLibraryID.
                If HasRightsToProjectInHeader(ProjectID, TCMProjectRights.pniPROJECTWRITE, BApp, False) Then

                    Using budgetQuery As New BudgetQuery(BApp.DataDB)
                        budgetQuery.DeleteProjectLetterLibrary(projectLetterLibraryID)
                        DeleteProjectLetterLibrary = True
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing

            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns the basic Yle letter libraries of the given type and ID. There is no project rights
    ''' check, only the session and role gate. The result stays Nothing when the session check fails
    ''' or an error is handled.
    ''' </summary>
    Public Function GetYleLetterLibrariesBasic(YleLetterLibraryType As LetterLibraryType, YleLibraryID As String) As IEnumerable(Of YleLetterLibraryBasic)

        ' ReturnValue starts as Nothing, so a caller gets Nothing rather than an empty sequence
        ' whenever the query is not reached.
        Dim ReturnValue As IEnumerable(Of YleLetterLibraryBasic) = Nothing
        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                Using Query As New BudgetQuery(BApp.DataDB)
                    ReturnValue = Query.ReturYleLetterLibrariesBasic(YleLetterLibraryType, YleLibraryID)
                End Using

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

        Return ReturnValue

    End Function

    ''' <summary>
    ''' A query method that returns basic letters for one Yle letter library, gated only by session
    ''' and role.
    ''' </summary>
    <Query()>
    Public Function GetYleLettersBasic(YleLetterLibraryID As Integer) As IQueryable(Of LetterBasic)
        Dim ReturnValue As IQueryable(Of LetterBasic) = Nothing
        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                ' The IQueryable is obtained inside the Using block, and the BudgetQuery is
                ' disposed before ReturnValue is returned to the caller.
                Using Query As New BudgetQuery(BApp.DataDB)
                    ReturnValue = Query.ReturYleLetterBasic(YleLetterLibraryID)
                End Using

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Reads the locations of one project. Unlike the header-based checks, read access is tested
    ''' against the ProjectID argument itself.
    ''' </summary>
    Public Function GetProjectLocations(ProjectID As Integer) As IEnumerable(Of ProjectLocationBasic)
        Dim ReturnValue As IEnumerable(Of ProjectLocationBasic) = Nothing
        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                ' Without PROJECTREAD on this ProjectID the server error is thrown, handled in the
                ' Catch, and the function returns Nothing.
                If HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                    Using Query As New BudgetQuery(BApp.DataDB)
                        ReturnValue = Query.ReturProjectLocationBasic(ProjectID)
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If
        Return ReturnValue

    End Function

    ''' <summary>
    ''' An update operation for a single location. The write check uses HasRightsToProjectInHeader
    ''' with a locally declared ProjectID, not any project value carried by projectLocation.
    ''' </summary>
    <Update()>
    Public Sub UpdateProjectLocation(projectLocation As ProjectLocationBasic)
        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                Dim ProjectID As Integer

                ' Nothing is written unless this check passes. Query.UpdateProjectLocation
                ' receives the entity exactly as the client sent it.
                If HasRightsToProjectInHeader(ProjectID, TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                    Using Query As New BudgetQuery(BApp.DataDB)
                        Query.UpdateProjectLocation(projectLocation)
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Publishes, or withdraws when Publish is False, a project letter library to TCM cost control.
    ''' It needs project write access plus either the Tavoite edit right or the setting that allows
    ''' publishing with add rights. ReplaceForecast is passed through to BudgetQuery unchanged.
    ''' </summary>
    <Invoke>
    Public Function PublishToTCMCostControl(ProjectID As Integer, ProjectLetterLibraryID As Integer, Publish As Boolean, ReplaceForecast As Boolean) As Boolean

        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                ' Project write access is checked against the ProjectID argument before any
                ' cost-control rights are examined.
                If HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                    ' When this setting is True, the Tavoite user right below is not required,
                    ' because the Or accepts the setting alone.
                    Dim TCMHasEditBudgetRightsInCC As Boolean = BApp.Settings.TCMDBSettings.GetPublishToCCWithAddRights
                    ' Or, unlike OrElse, always evaluates HasUserRightsInTavoite, even when the
                    ' setting already allows publishing. If neither grants the right, a specific
                    ' no-edit-budget error is raised instead of the generic server error.
                    If HasUserRightsInTavoite(BApp, TCMUserRights.MYSS_TAVOITTEENMUOKKAUS) Or TCMHasEditBudgetRightsInCC Then

                        Using budgetQuery As New BudgetQuery(BApp.DataDB)
                            ' For example, with GetPublishToCCWithAddRights False, the user
                            ' holding MYSS_TAVOITTEENMUOKKAUS, and GetUseProjectLevelRightInCC
                            ' True, publishing proceeds with useProjectLevelCCRight True. If the
                            ' add-rights setting is True, the project-level flag is always True.
                            Dim useProjectLevelCCRight = TCMHasEditBudgetRightsInCC OrElse BApp.Settings.TCMDBSettings.GetUseProjectLevelRightInCC
                            budgetQuery.PublishToTCMCostControl(ProjectID, ProjectLetterLibraryID, Publish, ReplaceForecast, useProjectLevelCCRight)
                            PublishToTCMCostControl = True
                        End Using
                    Else
                        SBDomainException.ThrowNoTCMUserRightEditBudget()
                    End If
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing
            Catch ex As DomainException
                ' This Catch must come before the general Exception Catch, because VB picks the
                ' first matching clause. Domain exceptions are logged with False and then
                ' rethrown, so they reach the client. Every other exception goes to HandleError
                ' with True.
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, False)
                Throw ex
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If


    End Function

    ''' <summary>
    ''' Returns the cost-control publish state of a project after a session check and a read check
    ''' against the ProjectID argument.
    ''' </summary>
    <Invoke>
    Public Function GetPublishToTCMCostControlState(ProjectID As Integer) As ProjectPublishToTCMCostControlState

        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then

                    Using budgetQuery As New BudgetQuery(BApp.DataDB)
                        ' Returning from inside Using disposes the BudgetQuery first. The BApp =
                        ' Nothing line below is then skipped on the success path.
                        Return budgetQuery.ReturnPublishToTCMCostControlState(ProjectID)
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                    ' Exit Function is reached only if ThrowServerError returns instead of
                    ' throwing, and in that case the result is Nothing.
                    Exit Function
                End If

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Sets whether the project is published to Planner, according to Publish. It requires project
    ''' write access and returns True once BudgetQuery.PublishToPlanner completes.
    ''' </summary>
    <Invoke>
    Public Function PublishToPlanner(ProjectID As Integer, Publish As Boolean) As Boolean

        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTWRITE, BApp, False) Then

                    Using budgetQuery As New BudgetQuery(BApp.DataDB)
                        budgetQuery.PublishToPlanner(ProjectID, Publish)
                        PublishToPlanner = True
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If
                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Reads the Planner publish flag for a project. It returns False when the session or read
    ''' check fails or when an error is handled, so False does not tell "not published" apart from
    ''' "not checked".
    ''' </summary>
    <Invoke>
    Public Function GetPublishedToPlanner(projectID As Integer) As Boolean
        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(projectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then

                    Using budgetQuery As New BudgetQuery(BApp.DataDB)
                        ' The result is assigned through the function name, so the value stays in
                        ' place after the Using block disposes the query.
                        GetPublishedToPlanner = budgetQuery.ReturnPublishedToPlanner(projectID)
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the Planner data date for a project letter library, or Nothing when no value is
    ''' produced or the gate fails.
    ''' </summary>
    <Invoke>
    Public Function GetPlannerDataDate(ProjectID As Integer, ProjectLetterLibraryID As Integer) As Date?
        Dim SessionID As String = ""
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                ' Read access is checked on ProjectID, while the date is looked up by
                ' ProjectLetterLibraryID alone. The two IDs are not matched against each other
                ' here.
                If HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then

                    Using budgetQuery As New BudgetQuery(BApp.DataDB)
                        GetPlannerDataDate = budgetQuery.ReturnPlannerDataDate(ProjectLetterLibraryID)
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If
    End Function


    ''' <summary>
    ''' Returns a project's total sum as a Double after the session check and a read check on
    ''' ProjectID.
    ''' </summary>
    <Invoke>
    Public Function GetProjectTotalSum(ProjectID As Integer) As Double
        Dim SessionID As String = ""
        ' ReturnValue starts at 0, so a denied or failed request returns 0, the same value as a
        ' project whose total really is zero.
        Dim ReturnValue As Double = 0
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                    Using Query As New BudgetQuery(BApp.DataDB)
                        ReturnValue = Query.ReturnProjectTotalSum(ProjectID)
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Like GetProjectTotalSum, but the sum is computed by BudgetQuery for the entries of the given
    ''' letter library that are not linked. It also falls back to 0 on any failure.
    ''' </summary>
    <Invoke>
    Public Function GetProjectLetterLibraryNotLinkedTotalSum(ProjectID As Integer, ProjectLetterLibraryID As Integer) As Double
        Dim SessionID As String = ""
        Dim ReturnValue As Double = 0
        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                If HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                    Using Query As New BudgetQuery(BApp.DataDB)
                        ReturnValue = Query.ReturnProjectLetterLibraryNotLinkedTotalSum(ProjectID, ProjectLetterLibraryID)
                    End Using
                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing
            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Loads one project letter library. Read access is checked through HasRightsToProjectInHeader
    ''' with a locally declared ProjectID rather than one taken from ProjectLetterLibraryID.
    ''' </summary>
    Public Function GetProjectLetterLibrary(ProjectLetterLibraryID As Integer) As ProjectLetterLibraryBasic

        Dim SessionID As String = ""
        Dim ReturnValue As ProjectLetterLibraryBasic = Nothing

        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                Dim ProjectID As Integer

                ' When this check fails, the thrown server error is handled in the Catch and
                ' ReturnValue stays Nothing.
                If HasRightsToProjectInHeader(ProjectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then

                    Using BQuery As New BudgetQuery(BApp.DataDB)
                        ReturnValue = BQuery.ReturnProjectLetterLibrary(ProjectLetterLibraryID)
                    End Using

                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If

                BApp = Nothing

            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Reads the quantity sum level of a project letter library under the header-based read check.
    ''' </summary>
    Public Function GetProjectLetterLibraryQuantitySumLevel(ProjectLetterLibraryID As Integer) As LetterQuantitySumLevel

        Dim SessionID As String = ""
        ' ReturnValue is not initialised, so on a failed gate or a handled error the function
        ' returns the enum's default value, the member equal to zero if one exists.
        Dim ReturnValue As LetterQuantitySumLevel

        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                Dim ProjectID As Integer

                If HasRightsToProjectInHeader(ProjectID, TCMProjectRights.pniPROJECTREAD, BApp, False) Then

                    Using BQuery As New BudgetQuery(BApp.DataDB)
                        ReturnValue = BQuery.ReturnProjectLetterLibraryQuantitySumLevel(ProjectLetterLibraryID)
                    End Using

                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If


            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Stores a new quantity sum level for a project letter library. It needs write access through
    ''' the header-based check, and the caller gets no result value; failures go only to
    ''' HandleError.
    ''' </summary>
    <Invoke>
    Public Sub UpdateProjectLetterLibraryQuantitySumLevel(ProjectLetterLibraryID As Integer, QuantitySumLevel As LetterQuantitySumLevel)

        Dim SessionID As String = ""

        If IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, Reflection.MethodBase.GetCurrentMethod.Name) Then
            Try
                Dim BApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(SessionID)

                Dim ProjectID As Integer

                If HasRightsToProjectInHeader(ProjectID, TCMProjectRights.pniPROJECTWRITE, BApp, False) Then

                    Using BQuery As New BudgetQuery(BApp.DataDB)
                        ' The update is delegated entirely to BudgetQuery. This method does not
                        ' check whether QuantitySumLevel is a defined enum value.
                        BQuery.UpdateProjectLetterLibraryQuantitySumLevel(ProjectLetterLibraryID, QuantitySumLevel)
                    End Using

                Else
                    'No rights to project
                    SBDomainException.ThrowServerError()
                End If


            Catch ex As Exception
                HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name, True)
            End Try
        End If

    End Sub

End Class
End Namespace
