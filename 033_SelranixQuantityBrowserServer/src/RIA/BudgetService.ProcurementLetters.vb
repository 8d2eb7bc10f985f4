' Exposes procurement-letter data to the client as RIA domain service operations: letter
' precursive plans, letter working group resources, procurement letters and procurement types.
' Every operation follows the same path: a session check for at least the RestrictedUser role,
' then a lookup of the session's QBWebAppBus, then a project rights check (read for queries, write
' for changes). It then hands the work to a BudgetQuery built on that session's DataDB and
' disposed after the one call. Errors go to AppMain.HandleError, except where the
' procurement-letter insert and update turn duplicate-key SQL errors into a domain error for the
' client.
Imports System.Data.SqlClient
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel
Imports Selranix.QuantityBrowser.Server.Bus.Misc

Namespace RIA

Partial Public Class BudgetService

    Inherits LinqToEntitiesDomainService(Of TCMBudgetModel.TCMBudgetEntities)

#Region "ProcurementLetters"

#Region "Letter Precursive Plans"

    ''' <summary>
    ''' The Update attribute lets RIA Services send modified PrecursivePlanBasic entities from a
    ''' client changeset to this method.
    ''' </summary>
    <Update()>
    Public Sub UpdateLetterPrecursivePlan(ByVal currentPrecursivePlanBasic As PrecursivePlanBasic)
        ' IsSession fills this in; the later GetBAppBySessionID lookup depends on it.
        Dim SessionID As String = ""

        ' The session must hold a role at or above RestrictedUser; otherwise the method returns
        ' without touching data.
        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        ' ProjectID is not assigned in this method, so it holds zero or whatever
        ' HasRightsToProjectInHeader leaves in it when the rights check runs.
        Dim ProjectID As Integer

        Try
            ' Resolves the per-session business object, whose DataDB supplies the database context
            ' for BudgetQuery.
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            ' Changes need write rights on the project, while the read methods below ask only for
            ' pniPROJECTREAD.
            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    BQ.UpdateLetterPrecursivePlan(currentPrecursivePlanBasic)
                End Using
            Else
                ' This throw happens inside the Try, so the Catch below hands it to
                ' AppMain.HandleError like any other failure.
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            ' The method name comes from reflection at run time, so the logged name follows any
            ' rename.
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes a plan that arrives in a client changeset.
    ''' </summary>
    <Delete()>
    Public Sub DeleteLetterPrecursivePlan(ByVal precursivePlanBasic As PrecursivePlanBasic)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' Only the key is passed on, so no other field of the incoming entity affects
                    ' the delete.
                    BQ.DeleteLetterPrecursivePlan(precursivePlanBasic.PrecursivePlanID)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

#Region "Letter Working Group Resources"

    ''' <summary>
    ''' Has no Query attribute, so exposing it as a query depends on the RIA Services naming
    ''' convention for methods starting with Get. It returns Nothing if the session check fails or
    ''' an error is handled.
    ''' </summary>
    Public Function GetLetterWorkingGroupResources(ByVal LetterID As Integer, ByVal ProjectLetterLibraryID As Integer) As IEnumerable(Of WorkingGroupResource)
        Dim SessionID As String = ""

        ' Exit Function here returns the default Nothing, not an empty sequence.
        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Function

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer
        ' Starts as Nothing so that a failed rights check or a handled exception still returns a
        ' defined value.
        Dim CurrentLetterWorkingGroupResources As IEnumerable(Of WorkingGroupResource) = Nothing

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    CurrentLetterWorkingGroupResources = BQ.ReturnLetterWorkingGroupResources(LetterID, ProjectLetterLibraryID)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

        ' Reached after the Catch too, so callers must allow for Nothing.
        Return CurrentLetterWorkingGroupResources

    End Function

    ''' <summary>
    ''' Insert operations pass the session's UserID on to BudgetQuery; the update and delete
    ''' operations do not.
    ''' </summary>
    <Insert()>
    Public Sub InsertLetterWorkingGroupResource(ByVal workingGroupResource As WorkingGroupResource)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' The UserID is read from the same DataDB the query object was built on, so
                    ' the row is stamped with the user who owns this session.
                    BQ.InsertLetterWorkingGroupResource(workingGroupResource, BApp.DataDB.SourceProperties.UserID)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    <Update()>
    Public Sub UpdateLetterWorkingGroupResource(ByVal currentWorkingGroupResource As WorkingGroupResource)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    BQ.UpdateLetterWorkingGroupResource(currentWorkingGroupResource)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' The whole entity is handed to BudgetQuery, not just its ID as in DeleteLetterPrecursivePlan.
    ''' </summary>
    <Delete()>
    Public Sub DeleteLetterWorkingGroupResource(ByVal workingGroupResource As WorkingGroupResource)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    BQ.DeleteLetterWorkingGroupResource(workingGroupResource)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

#Region "Procurement Letters"

    ''' <summary>
    ''' Returns Nothing when the session or rights checks fail, because procurementLetters is never
    ''' assigned on those paths.
    ''' </summary>
    <Query()>
    Public Function GetProcurementLetters(ByVal ProjectLetterLibraryID As Integer) As IQueryable(Of ProcurementLetter)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Function

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer
        ' Initialised to Nothing so that every exit path returns a defined value.
        Dim procurementLetters As IQueryable(Of ProcurementLetter) = Nothing

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' ProjectID is passed after the rights check, so the value
                    ' HasRightsToProjectInHeader leaves in it reaches the query along with the
                    ' library ID.
                    procurementLetters = BQ.ReturnProcurementLetters(ProjectLetterLibraryID, ProjectID)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

        Return procurementLetters

    End Function

    ''' <summary>
    ''' As an Invoke operation, this is called directly by the client outside the changeset and
    ''' returns a single LetterSchedule.
    ''' </summary>
    <Invoke()>
    Public Function GetLetterPlannerSchedule(ByVal projectLetterLibraryID As Integer, ByVal letterCode As String) As LetterSchedule
        Dim SessionID As String = ""

        ' Created before the session check, so a failed check returns this empty schedule, not
        ' Nothing.
        Dim currentLetterSchedule As New LetterSchedule

        ' Unlike the other methods, this one uses Return rather than Exit Function, so it hands
        ' back the empty schedule created above.
        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Return currentLetterSchedule

        Dim BApp As Bus.QBWebAppBus
        Dim projectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(projectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' Replaces the empty schedule only when the read rights check passes and the
                    ' query succeeds; otherwise the empty one is returned.
                    currentLetterSchedule = BQ.ReturnLetterPlannerSchedule(projectID, projectLetterLibraryID, letterCode)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

        Return currentLetterSchedule

    End Function

    ''' <summary>
    ''' Of all the insert operations, only this one maps unique-key violations to a dedicated client
    ''' error.
    ''' </summary>
    <Insert()>
    Public Sub InsertProcurementLetter(ByVal procurementLetter As ProcurementLetter)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' The DataException catch below depends on BudgetQuery surfacing database
                    ' failures wrapped with the SqlException as InnerException.
                    BQ.InsertProcurementLetter(procurementLetter, BApp.DataDB.SourceProperties.UserID)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch dex As DomainException   'The given domain exception is rethrown to the presentation tier without logging
            ' Only a DomainException raised inside the Try reaches this branch; it passes straight
            ' through so it is not reported by HandleError.
            Throw dex

        Catch dataEx As DataException
            If TypeOf dataEx.InnerException Is SqlException Then
                Dim sqlEx As SqlException = DirectCast(dataEx.InnerException, SqlException)
                ' 2601 is SQL Server's duplicate key error for a unique index, and 50000 is the
                ' number RAISERROR uses for ad hoc messages; the message check limits the 50000
                ' case to the constraint named in the text. Or and And here evaluate both sides,
                ' so Message is always read.
                If sqlEx.Number = 2601 Or (sqlEx.Number = 50000 And sqlEx.Message.Contains("ProjektiIDTunnusLitteraNimikkeisto")) Then
                    ' Thrown from inside a Catch block, so the sibling Catch clauses do not catch
                    ' it and it goes straight to the caller.
                    SBDomainException.ThrowDuplicateIDError()
                Else
                    ' A SqlException with any other number is handled like a general failure.
                    AppMain.HandleError(dataEx, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
                End If
            Else
                AppMain.HandleError(dataEx, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            End If

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Same duplicate mapping as the insert, but it catches UpdateException, the Entity Framework
    ''' exception raised when saving changes fails.
    ''' </summary>
    <Update()>
    Public Sub UpdateProcurementLetter(ByVal currentProcurementLetter As ProcurementLetter)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    BQ.UpdateProcurementLetter(currentProcurementLetter)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch dex As DomainException   'The given domain exception is rethrown to the presentation tier without logging
            Throw dex

        Catch updateEx As UpdateException
            If TypeOf updateEx.InnerException Is SqlException Then
                Dim sqlEx As SqlException = DirectCast(updateEx.InnerException, SqlException)
                ' The same two error conditions as in InsertProcurementLetter; keep both methods
                ' in step if the constraint's name changes.
                If sqlEx.Number = 2601 Or (sqlEx.Number = 50000 And sqlEx.Message.Contains("ProjektiIDTunnusLitteraNimikkeisto")) Then
                    SBDomainException.ThrowDuplicateIDError()
                Else
                    AppMain.HandleError(updateEx, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
                End If
            Else
                AppMain.HandleError(updateEx, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            End If

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the insert and update, this method has no duplicate or domain-exception branch; every
    ''' failure goes to HandleError.
    ''' </summary>
    <Delete()>
    Public Sub DeleteProcurementLetter(ByVal procurementLetter As ProcurementLetter)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' Connections are found by library ID and code, but the letter is deleted by
                    ' LetterID, so the entity passed in must carry all three. Connections are
                    ' removed with the letter in one transaction.
                    BQ.DeleteLetterWithConnections(procurementLetter.LetterID, procurementLetter.ProjectLetterLibraryID, procurementLetter.Code)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Takes ProjectID as a parameter and checks it with HasRightsToProject, not with the
    ''' header-based check the other methods use.
    ''' </summary>
    <Invoke()>
    Public Function GetProcurementTypeInUse(ByVal ProjectID As Integer, ByVal ProjectLetterLibraryID As Integer, ByVal ProcurementTypeID As Guid) As Boolean
        Dim SessionID As String = ""
        Dim procurementTypeInUse As Boolean

        ' Exit Function here returns False, so a failed session reads the same as "type not in
        ' use".
        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Function

        Dim BApp As Bus.QBWebAppBus

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)
            ' The rights check applies to the ProjectID the caller passes, but only
            ' ProjectLetterLibraryID and ProcurementTypeID reach the query.
            If HasRightsToProject(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    procurementTypeInUse = BQ.ReturnProcurementTypeInUse(ProjectLetterLibraryID, ProcurementTypeID)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

        ' Still False if the rights check failed and the error was handled without a rethrow.
        Return procurementTypeInUse

    End Function

#End Region

#Region "Procurement Types"

    ''' <summary>
    ''' Returns Nothing if the session or rights checks fail, because ProcurementTypes is never
    ''' assigned on those paths.
    ''' </summary>
    <Query()>
    Public Function GetProcurementTypes(ByVal ProjectLetterLibraryID As Integer) As IQueryable(Of ProcurementTypeBasic)
        Dim SessionID As String = ""
        Dim ProcurementTypes As IQueryable(Of ProcurementTypeBasic) = Nothing

        ' Exit Function returns the Nothing assigned above.
        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Function

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ProcurementTypes = BQ.ReturnProcurementTypes(ProjectLetterLibraryID)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

        Return ProcurementTypes

    End Function

    ''' <summary>
    ''' Unlike the letter and working-group inserts, no UserID is passed on here.
    ''' </summary>
    <Insert()>
    Public Sub InsertProcurementType(ByVal procurementTypeBasic As ProcurementTypeBasic)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' Duplicate-key errors get no special mapping here; they go to the general
                    ' HandleError path.
                    BQ.InsertProcurementType(procurementTypeBasic)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Write rights come from the header project, not from the type's own library.
    ''' </summary>
    <Update()>
    Public Sub UpdateProcurementType(ByVal procurementTypeBasic As ProcurementTypeBasic)
        Dim SessionID As String = ""

        If Not IsSession(Bus.QBWebAppRights.GetRolesByMinimumRequired(Bus.QBWebAppRights.UserRoleEnum.RestrictedUser), SessionID, System.Reflection.MethodInfo.GetCurrentMethod.Name) Then Exit Sub

        Dim BApp As Bus.QBWebAppBus
        Dim ProjectID As Integer

        Try
            BApp = AppMain.SessionList.GetBAppBySessionID(SessionID)

            If HasRightsToProjectInHeader(ProjectID, Bus.Common.TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, BApp, False) Then
                Using BQ = New BudgetQuery(BApp.DataDB)
                    ' Any failure, including a concurrency or constraint error, goes to
                    ' AppMain.HandleError below.
                    BQ.UpdateProcurementType(procurementTypeBasic)
                End Using
            Else
                SBDomainException.ThrowServerError()
            End If

            BApp = Nothing

        Catch ex As Exception
            AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

#End Region

End Class
End Namespace
