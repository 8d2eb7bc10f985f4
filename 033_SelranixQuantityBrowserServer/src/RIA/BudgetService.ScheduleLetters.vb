Imports System.Data.Entity
Imports System.Data.EntityClient
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server

Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType.Rights
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model.TCMBudgetModel


Namespace RIA
Partial Public Class BudgetService
    Inherits LinqToEntitiesDomainService(Of TCMBudgetEntities)


#Region "Letter Sum Selection"

    ''' <summary>
    ''' Clears the quantity sum selections of one project letter library. Like every method in this
    ''' class file, it runs only after a session check that accepts RestrictedUser as the lowest
    ''' role, and after a project rights check. It then works through a BudgetQuery built on the
    ''' session's DataDB, which the Using block disposes when done.
    ''' </summary>
    <Invoke()>
    Public Sub RemoveAllQuantitySumSelectionsFromProjectLetterLibrary(ProjectLetterLibraryID As Integer)

        ' Passed into IsSession and then used as the key that finds this caller's QBWebAppBus in
        ' AppMain.SessionList; when IsSession returns False nothing else runs and the Sub just
        ' returns.
        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                ' The session's QBWebAppBus carries DataDB, the source each BudgetQuery below is
                ' built on; several methods here pass its SourceProperties.UserID on as the acting
                ' user.
                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                ' Starts at zero; any later call that takes a projectID gets whatever
                ' HasRightsToProjectInHeader leaves in it.
                Dim projectID As Integer

                ' Clearing selections changes data, so pniPROJECTWRITE is required here, while the
                ' reading methods below ask only for pniPROJECTREAD.
                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using qry As New BudgetQuery(bapp.DataDB)
                        ' The 0 is passed as the selection value for all of the library's quantity
                        ' sums in one call, instead of clearing them one by one.
                        qry.UpdateAllQuantitySumSelections(ProjectLetterLibraryID, 0)
                    End Using

                Else
                    ' Without the needed rights the caller gets the generic server error from
                    ' SBDomainException; it is raised inside the Try, so whatever it throws goes
                    ' on to the Catch below.
                    SBDomainException.ThrowServerError()
                End If

            Catch ex As Exception
                ' Every failure, a rights refusal included, goes to AppMain.HandleError with the
                ' method's own name taken by reflection, so the name passed always matches the
                ' method.
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub


#End Region


#Region "Calculator"

    ''' <summary>
    ''' When the session check fails, or HandleError returns instead of throwing, control falls off
    ''' the end of the function and Visual Basic returns False, the Boolean default.
    ''' </summary>
    <Invoke()>
    Public Function GetCalculateLetterValues(projectLetterLibraryID As Integer) As Boolean

        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                ' Reading the calculation state needs only read rights.
                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTREAD, bapp, False) Then

                    Using qry As New BudgetQuery(bapp.DataDB)
                        ' Returning inside the Using block still disposes the BudgetQuery before
                        ' the value reaches the caller.
                        Return qry.GetCalculateLetterValues(projectLetterLibraryID)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

    End Function


    ''' <summary>
    ''' Runs the letter value calculation for one library. It needs write rights, while
    ''' GetCalculateLetterValues needs only read rights.
    ''' </summary>
    <Invoke()>
    Public Sub CalculateLetterValues(projectLetterLibraryID As Integer)

        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using qry As New BudgetQuery(bapp.DataDB)
                        ' Besides the library, the calculation gets the projectID left by the
                        ' rights check and the session user's ID.
                        qry.CalculateLetterValues(projectID, projectLetterLibraryID, bapp.DataDB.SourceProperties.UserID)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

#End Region ' Calculator


#Region "Letters"

    ''' <summary>
    ''' Returns the letters of one library as an IQueryable from BudgetQuery. The result stays
    ''' Nothing when the session check fails or when HandleError returns without throwing.
    ''' </summary>
    <Query()> _
    Public Function GetScheduleLetters(ProjectLetterLibraryID As Integer) As IQueryable(Of Model.ScheduleLetter)

        Dim rval As IQueryable(Of Model.ScheduleLetter) = Nothing
        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try
                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTREAD, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        rval = bq.ReturnScheduleLetters(ProjectLetterLibraryID)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                ' Drops the local reference before leaving the Try; this line is reached only when
                ' nothing was thrown.
                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

        ' Callers must allow for Nothing here, as the comment on rval above explains.
        Return rval
    End Function


    ''' <summary>
    ''' Adds a letter. Its extra Catch clauses turn SQL unique-key failures into a duplicate-ID
    ''' error, so the client can tell that case apart from other failures.
    ''' </summary>
    <Insert()>
    Public Sub InsertScheduleLetter(ByVal scheduleLetter As Model.ScheduleLetter)

        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                ' Adding a letter needs write rights to the project.
                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        ' The session user's ID is passed along with the new letter.
                        bq.InsertScheduleLetter(scheduleLetter, bapp.DataDB.SourceProperties.UserID)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch de As DomainException
                ' A DomainException is thrown again as it is, so it does not pass through
                ' HandleError in the last Catch.
                Throw de
            Catch dbu As DataException
                ' A DataException, the base class of the Entity Framework UpdateException, is
                ' inspected only when its InnerException is a SqlException. Any other
                ' DataException goes straight to HandleError.
                If TypeOf dbu.InnerException Is System.Data.SqlClient.SqlException Then
                    Dim sqlex As System.Data.SqlClient.SqlException = dbu.InnerException

                    ' And binds tighter than Or, so this reads as 2601 Or (50000 And the message
                    ' check), and both sides of Or are always evaluated. SQL Server error 2601, a
                    ' duplicate key in a unique index, always counts as a duplicate ID. Number
                    ' 50000, used by RAISERROR messages, counts only when the text names
                    ' ProjektiIDTunnusLitteraNimikkeisto; a 50000 with any other text falls to
                    ' HandleError.
                    If sqlex.Number = 2601 Or sqlex.Number = 50000 And sqlex.Message.Contains("ProjektiIDTunnusLitteraNimikkeisto") Then
                        ' This branch is the only path on which a duplicate code reaches the
                        ' client as ThrowDuplicateIDError instead of a general error.
                        SBDomainException.ThrowDuplicateIDError()
                    Else
                        AppMain.HandleError(dbu, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
                    End If
                Else
                    AppMain.HandleError(dbu, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
                End If
            Catch ex As Exception
                ' Failures that are neither a DomainException nor a DataException end here, as in
                ' the other methods.
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Updates a letter with the same duplicate-key translation as InsertScheduleLetter. Here only
    ''' an UpdateException is inspected; any other DataException reaches the generic Catch.
    ''' </summary>
    <Update()>
    Public Sub UpdateScheduleLetter(ByVal currentScheduleLetter As Model.ScheduleLetter)

        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)
                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        bq.UpdateScheduleLetter(currentScheduleLetter)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch de As DomainException
                Throw de
            Catch dbu As UpdateException
                If TypeOf dbu.InnerException Is System.Data.SqlClient.SqlException Then
                    Dim sqlex As System.Data.SqlClient.SqlException = dbu.InnerException

                    ' The same precedence applies as in InsertScheduleLetter: 2601 on its own, or
                    ' 50000 together with the constraint name in the message.
                    If sqlex.Number = 2601 Or sqlex.Number = 50000 And sqlex.Message.Contains("ProjektiIDTunnusLitteraNimikkeisto") Then
                        SBDomainException.ThrowDuplicateIDError()
                    Else
                        AppMain.HandleError(dbu, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
                    End If
                Else
                    AppMain.HandleError(dbu, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
                End If
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Deletes a letter through DeleteLetterWithConnections. That call is given the letter's ID,
    ''' its library ID and its code rather than the entity itself.
    ''' </summary>
    <Delete()> _
    Public Sub DeleteScheduleLetter(ByVal scheduleLetter As Model.ScheduleLetter)

        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try
                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        bq.DeleteLetterWithConnections(scheduleLetter.LetterID, scheduleLetter.ProjectLetterLibraryID, scheduleLetter.Code)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

    End Sub


#End Region ' Letters


#Region "Schedule"

    ''' <summary>
    ''' Removes the planner data of a letter library. Here projectID is declared outside the Try,
    ''' but as elsewhere it holds only what the rights check leaves in it.
    ''' </summary>
    <Invoke()>
    Public Sub DeletePlannerData(ProjectLetterLibraryID As Integer)

        Dim projectID As Integer
        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using qry As New BudgetQuery(bapp.DataDB)
                        ' The call gets the project, the library and the session user's ID.
                        qry.DeletePlannerData(projectID, ProjectLetterLibraryID, bapp.DataDB.SourceProperties.UserID)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Here the caller supplies projectID, so the read rights check is made against that project
    ''' rather than a local zero.
    ''' </summary>
    <Invoke()>
    Public Function GetPlannerScheduleDocument(projectID As Integer) As String
        ' Because it starts as an empty string, a refused session or a handled error returns an
        ' empty document rather than Nothing.
        Dim plannerScheduleDocument As String = ""
        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTREAD, bapp, False) Then

                    Using qry As New BudgetQuery(bapp.DataDB)
                        ' The document text from BudgetQuery is returned to the client unchanged.
                        plannerScheduleDocument = qry.ReturnPlannerScheduleDocument(projectID)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

        Return plannerScheduleDocument
    End Function

    ''' <summary>
    ''' snapshotChanged stays False unless the query sets it, so a failed session check or a handled
    ''' error also reports no change.
    ''' </summary>
    <Invoke()>
    Public Function GetLocationSnapshotChanged(projectID As Integer) As Boolean
        Dim snapshotChanged As Boolean
        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTREAD, bapp, False) Then

                    Using qry As New BudgetQuery(bapp.DataDB)
                        snapshotChanged = qry.ReturnLocationSnapshotChanged(projectID)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

        Return snapshotChanged
    End Function

#End Region


#Region "ScheduleComponentLocation"

    ''' <summary>
    ''' Returns the component location rows connected to one letter, chosen by library ID and letter
    ''' code.
    ''' </summary>
    <Query>
    Public Function GetScheduleCostItems(ProjectLetterLibraryID As Integer, LetterCode As String) As IQueryable(Of Model.ScheduleComponentLocation)
        Dim rval As IQueryable(Of Model.ScheduleComponentLocation) = Nothing
        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try
                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTREAD, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        ' The library ID and letter code go to BudgetQuery as received from the
                        ' client.
                        rval = bq.ReturnScheduleCostItems(ProjectLetterLibraryID, LetterCode)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

        Return rval
    End Function


    ''' <summary>
    ''' Only the connection's LetterConnectID, Sum and User are passed to the update; no other field
    ''' of the entity the client sends is used.
    ''' </summary>
    <Update()>
    Public Sub UpdateScheduleCostItem(currentScheduleComponentLocation As Model.ScheduleComponentLocation)

        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        ' CType narrows Sum to Short. If Sum is a wider type, a value outside
                        ' -32768 to 32767 raises an OverflowException, which the generic Catch
                        ' hands to HandleError.
                        bq.UpdateLetterConnectCostItem(currentScheduleComponentLocation.LetterConnectID, CType(currentScheduleComponentLocation.Sum, Short), currentScheduleComponentLocation.User)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Removes one cost item connection. When that leaves the letter with no ComponentQuantity
    ''' connections, it also clears the letter's remaining connections.
    ''' </summary>
    <Delete()>
    Public Sub DeleteScheduleCostItem(scheduleComponentLocation As Model.ScheduleComponentLocation)

        Dim sessionID As String = ""
        ' Both defaults are replaced inside the Using block before they are used.
        Dim cost_item_code As String = ""
        Dim projectLetterLibraryID As Integer = 0

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using qry As New BudgetQuery(bapp.DataDB)
                        ' The library ID and the letter code are looked up through the
                        ' LetterConnectID before the row is deleted, because after
                        ' DeleteLetterConnectCostItem that ID would no longer find them.
                        projectLetterLibraryID = qry.ReturnProjectLetterLibraryIDForLetterConnectID(scheduleComponentLocation.LetterConnectID)
                        cost_item_code = qry.ReturnLetterCodeForLetterConnectID(scheduleComponentLocation.LetterConnectID)
                        qry.DeleteLetterConnectCostItem(scheduleComponentLocation.LetterConnectID)
                        ' For example, a letter with one ComponentQuantity row and two other
                        ' connections loses that row above, fails this test, and then
                        ' DeleteLetterConnections removes the other two. If a second
                        ' ComponentQuantity row remains, nothing more is deleted.
                        If Not qry.DoesLetterHaveLetterConnectionsWithConnectType(projectLetterLibraryID, cost_item_code, CommonType.CostItemType.ComponentQuantity) Then
                            ' DeleteLetterConnections runs only when some connection is left, so a
                            ' letter that already has none is not touched.
                            If qry.DoesLetterHaveLetterConnections(projectLetterLibraryID, cost_item_code) Then
                                qry.DeleteLetterConnections(projectLetterLibraryID, cost_item_code)
                            End If
                        End If
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

#End Region ' ScheduleComponentLocation

    ''' <summary>
    ''' Reads the precursive plan rows of one letter, found by LetterID alone and not by library.
    ''' </summary>
    Public Function GetLetterPrecursivePlanRows(LetterID As Integer) As IEnumerable(Of Model.PrecursivePlanBasic)

        Dim rVal As IEnumerable(Of Model.PrecursivePlanBasic) = Nothing
        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try
                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTREAD, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        ' rVal stays Nothing whenever this line is not reached.
                        rVal = bq.ReturnLetterPrecursivePlanRows(LetterID)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If

        Return rVal
    End Function


    ''' <summary>
    ''' Adds a precursive plan row for a letter; write rights are required.
    ''' </summary>
    <Insert()>
    Public Sub InsertLetterPrecursivePlan(precursivePlanBasic As Model.PrecursivePlanBasic)

        Dim sessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), sessionID, System.Reflection.MethodInfo.GetCurrentMethod().Name) Then

            Try

                Dim bapp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(sessionID)

                Dim projectID As Integer

                If AppMain.HasRightsToProjectInHeader(projectID, TCMProjectRights.pniPROJECTWRITE, bapp, False) Then

                    Using bq As New BudgetQuery(bapp.DataDB)
                        ' The session user's ID is passed along with the new row.
                        bq.InsertLetterPrecursivePlan(precursivePlanBasic, bapp.DataDB.SourceProperties.UserID)
                    End Using

                Else
                    SBDomainException.ThrowServerError()
                End If

                bapp = Nothing

            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub


End Class
End Namespace
