' Exposes budget data to clients as a domain service over the Entity Framework budget model:
' procurement types, responsibility titles, component and resource cost items, budget letters,
' project cost classes and calculations. Every operation runs the same gate. AppMain.IsSession
' checks for at least the RestrictedUser role and yields a session ID, which finds the caller's
' QBWebAppBus. A project read or write rights check follows. Only then is a BudgetQuery opened on
' that bus's DataDB and disposed by Using. Exceptions inside the Try, including any raised by
' SBDomainException.ThrowServerError on refusal, go to AppMain.HandleError. The two cost-item
' deletes also prune a letter's remaining connections.
Imports System.ServiceModel.DomainServices.EntityFramework
Imports System.ServiceModel.DomainServices.Server
Imports tocoModel = Selranix.QuantityBrowser.Server.Model.TCMBudgetModel
Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType
Imports Selranix.QuantityBrowser.Server.Bus.Common.TCMCommonType.Rights
Imports Talnotec.AppFramework
Imports Talnotec.AppFramework.Web
Imports Selranix.QuantityBrowser.Server.Model

Namespace RIA
Partial Public Class BudgetService
    Inherits LinqToEntitiesDomainService(Of tocoModel.TCMBudgetEntities)

    ''' <summary>
    ''' Delete operation for a procurement type; only the ProcurementTypeID of the incoming object
    ''' is passed on to BudgetQuery, so other fields on it have no effect.
    ''' </summary>
    <Delete()>
    Public Sub DeleteProcurementType(procurementTypeBasic As ProcurementTypeBasic)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        ' The role list comes from the minimum role RestrictedUser, and the current method name is
        ' passed for AppMain's own use. When this returns False the whole body is skipped, so the
        ' delete silently does nothing.
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                ' Write rights are checked through the header variant, with theProjectID passed in
                ' as the project argument; a False result leads to the server error below instead
                ' of the delete.
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then
                    ' The Using block ends the BudgetQuery's lifetime even when the delete throws,
                    ' so each call gets its own short-lived query object over the session's
                    ' DataDB.
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        theQuery.DeleteProcurementType(procurementTypeBasic.ProcurementTypeID)
                    End Using
                Else
                    ' This runs inside the Try, so whatever it raises is handed to the Catch and
                    ' AppMain.HandleError like any other failure.
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                ' The method name is passed with the exception so HandleError can tell which
                ' service operation failed.
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Invoke operation that answers whether a responsibility title is in use within a letter
    ''' library. Unlike most members here it checks read rights against the ProjectID argument
    ''' through HasRightsToProject rather than the header variant.
    ''' </summary>
    <Invoke()>
    Public Function GetResponsibilityTitleInUse(ProjectID As Integer, ProjectLetterLibraryID As Integer, ResponsibilityTitleID As Guid) As Boolean
        Dim retval As Boolean
        Dim theBAppSessionID As String = ""

        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)

                ' Read rights suffice here because nothing is changed; ProjectID is used only for
                ' this check and is not passed to the query.
                If AppMain.HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        retval = theQuery.ReturnResponsibilityTitleInUse(ProjectLetterLibraryID, ResponsibilityTitleID)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
        ' retval starts as False, so a failed session check returns False, the same answer as a
        ' title not in use.
        Return retval
    End Function

    'Responsibility Title
    <Query()>
    Public Function GetResponsibilityTitles(ProjectLetterLibraryID As Integer) As IQueryable(Of ResponsibilityTitleBasic)
        ' Query operation listing responsibility titles for one letter library. retval stays
        ' Nothing when the session check fails, so callers must allow a Nothing result.
        Dim theProjectID As Integer
        Dim retval As IQueryable(Of ResponsibilityTitleBasic) = Nothing
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTREAD, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        retval = theQuery.ReturnResponsibilityTitles(ProjectLetterLibraryID)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Update operation; the whole ResponsibilityTitleBasic is handed to BudgetQuery, which decides
    ''' which fields are written. Write rights are required.
    ''' </summary>
    <Update()>
    Public Sub UpdateResponsibilityTitle(responsibilityTitleBasic As ResponsibilityTitleBasic)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        theQuery.UpdateResponsibilityTitle(responsibilityTitleBasic)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Insert operation; it follows the same session and write-rights gate as the update, then
    ''' passes the whole object to BudgetQuery.InsertResponsibilityTitle.
    ''' </summary>
    <Insert()>
    Public Sub InsertResponsibilityTitle(responsibilityTitleBasic As ResponsibilityTitleBasic)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        theQuery.InsertResponsibilityTitle(responsibilityTitleBasic)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Delete operation; only ResponsibilityTitleID is used. This does not itself consult
    ''' GetResponsibilityTitleInUse, so any in-use check has to be made by the caller or inside
    ''' BudgetQuery.
    ''' </summary>
    <Delete()>
    Public Sub DeleteResponsibilityTitle(responsibilityTitleBasic As ResponsibilityTitleBasic)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then

                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        theQuery.DeleteResponsibilityTitle(responsibilityTitleBasic.ResponsibilityTitleID)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If

    End Sub

    'LetterConnectComponentLocation
    <Query()>
    Public Function GetComponentCostItems(ProjectLetterLibraryID As Integer, LetterCode As String) As IQueryable(Of LetterConnectComponentLocation)
        ' Query operation returning the component locations connected to one letter code in a
        ' letter library; it needs read rights only and returns Nothing when there is no session.
        Dim theProjectID As Integer
        Dim retval As IQueryable(Of LetterConnectComponentLocation) = Nothing
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTREAD, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        retval = theQuery.ReturnComponentCostItems(ProjectLetterLibraryID, LetterCode)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
        Return retval
    End Function


    ''' <summary>
    ''' Update operation for a component cost item. Only LetterConnectID, Sum and User reach the
    ''' query, so other changed fields on the entity are not saved.
    ''' </summary>
    <Update()>
    Public Sub UpdateComponentCostItem(currentLetterConnectComponentLocation As LetterConnectComponentLocation)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        ' CShort rounds Sum to a 16-bit value. Sums outside -32768 to 32767 make
                        ' it throw OverflowException, which the Catch below hands to HandleError.
                        theQuery.UpdateLetterConnectCostItem(currentLetterConnectComponentLocation.LetterConnectID, CShort(currentLetterConnectComponentLocation.Sum), currentLetterConnectComponentLocation.User)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Delete operation for a component cost item. It removes the connection or its
    ''' resource-component links depending on the library type, then clears the letter's other
    ''' connections when no component-quantity connection is left.
    ''' </summary>
    <Delete()>
    Public Sub DeleteComponentCostItem(letterConnectComponentLocation As LetterConnectComponentLocation)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then

                    ' One BudgetQuery serves all lookups and deletes below, so they share one
                    ' query object and are disposed together.
                    Using theBudgetQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        ' Library type, library ID and letter code are all read from the
                        ' LetterConnectID before any delete runs, so they are known before the
                        ' deletes change the rows they are looked up from.
                        Dim projectLetterLibraryTypeID As LetterLibraryType = theBudgetQuery.ReturnProjectLetterLibraryTypeForLetterConnectID(letterConnectComponentLocation.LetterConnectID)
                        Dim projectLetterLibraryID As Integer = theBudgetQuery.ReturnProjectLetterLibraryIDForLetterConnectID(letterConnectComponentLocation.LetterConnectID)
                        Dim letterCode As String = theBudgetQuery.ReturnLetterCodeForLetterConnectID(letterConnectComponentLocation.LetterConnectID)
                        ' Scheduling libraries take the cost-item delete. Every other library type
                        ' only removes the resource-component letter connections for the given
                        ' location.
                        If projectLetterLibraryTypeID = LetterLibraryType.Scheduling Then
                            'When deleting scheduling we delete the letterconnect in costitem and also the ResourceComponentLetterConnection for the
                            'child(costitem) to this costitem
                            theBudgetQuery.DeleteLetterConnectCostItem(letterConnectComponentLocation.LetterConnectID)
                        Else
                            'When deleting component or component recipe we also delete the ResourceComponentLetterConnection
                            theBudgetQuery.DeleteResourceComponentLetterConnections(letterConnectComponentLocation)
                        End If
                        ' Cleanup rule: for letter code A in library 5, if no
                        ' ResourceComponentQuantity connection remains but some connection does,
                        ' all of A's connections in library 5 are deleted. If a component
                        ' connection remains, nothing more is removed.
                        If Not theBudgetQuery.DoesLetterHaveLetterConnectionsWithConnectType(projectLetterLibraryID, letterCode, Misc.CommonType.CostItemType.ResourceComponentQuantity) Then
                            If theBudgetQuery.DoesLetterHaveLetterConnections(projectLetterLibraryID, letterCode) Then
                                theBudgetQuery.DeleteLetterConnections(projectLetterLibraryID, letterCode)
                            End If
                        End If
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub


    'LetterConnectResourceLocation
    <Query()>
    Public Function GetResourceCostItems(ProjectLetterLibraryID As Integer, LetterCode As String) As IQueryable(Of LetterConnectResourceLocation)
        ' Query operation returning the resource locations connected to one letter code in a
        ' letter library. It mirrors GetComponentCostItems, with read rights and a Nothing result
        ' when there is no session.
        Dim theProjectID As Integer
        Dim retval As IQueryable(Of LetterConnectResourceLocation) = Nothing
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTREAD, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        retval = theQuery.ReturnResourceCostItems(ProjectLetterLibraryID, LetterCode)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
        Return retval
    End Function


    ''' <summary>
    ''' Update operation for a resource cost item. Like the component update, it saves only
    ''' LetterConnectID, Sum and User through the shared UpdateLetterConnectCostItem.
    ''' </summary>
    <Update()>
    Public Sub UpdateResourceCostItem(currentLetterConnectResourceLocation As LetterConnectResourceLocation)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        ' The same CShort conversion applies: a Sum outside the Short range throws
                        ' OverflowException, which is handled by the Catch below.
                        theQuery.UpdateLetterConnectCostItem(currentLetterConnectResourceLocation.LetterConnectID, CShort(currentLetterConnectResourceLocation.Sum), currentLetterConnectResourceLocation.User)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Delete operation for a resource cost item. It deletes the cost item in every case, then
    ''' prunes orphaned resource components for non-scheduling libraries, then cleans up the
    ''' letter's connections.
    ''' </summary>
    <Delete()>
    Public Sub DeleteResourceCostItem(letterConnectResourceLocation As LetterConnectResourceLocation)
        Dim theProjectID As Integer
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTWRITE, theBApp, False) Then

                    ' As in the component delete, the library type, library ID and letter code are
                    ' fetched first, because the deletes below act on the same LetterConnectID
                    ' they are derived from.
                    Using theBudgetQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        Dim projectLetterLibraryTypeID As LetterLibraryType = theBudgetQuery.ReturnProjectLetterLibraryTypeForLetterConnectID(letterConnectResourceLocation.LetterConnectID)
                        Dim projectLetterLibraryID As Integer = theBudgetQuery.ReturnProjectLetterLibraryIDForLetterConnectID(letterConnectResourceLocation.LetterConnectID)
                        Dim letterCode As String = theBudgetQuery.ReturnLetterCodeForLetterConnectID(letterConnectResourceLocation.LetterConnectID)
                        If projectLetterLibraryTypeID = LetterLibraryType.Scheduling Then
                            'When deleting scheduling we delete the letterconnect in costitem and also the ResourceComponentLetterConnection for the
                            'child(costitem) to this costitem
                            theBudgetQuery.DeleteLetterConnectCostItem(letterConnectResourceLocation.LetterConnectID)
                        Else
                            'When deleting resource or resource recipe we also delete the resource components left without a resource
                            theBudgetQuery.DeleteLetterConnectCostItem(letterConnectResourceLocation.LetterConnectID)
                            ' This runs after the cost-item delete so that components orphaned by
                            ' that delete are included. It sweeps the whole letter library, not
                            ' just this letter.
                            theBudgetQuery.DeleteLetterConnectResourceComponentsWithoutResource(projectLetterLibraryID)
                        End If
                        ' Same cleanup as for components, but keyed on ResourceQuantity. If no
                        ' resource-quantity connection remains for the letter, any other
                        ' connections it still has are deleted.
                        If Not theBudgetQuery.DoesLetterHaveLetterConnectionsWithConnectType(projectLetterLibraryID, letterCode, Misc.CommonType.CostItemType.ResourceQuantity) Then
                            If theBudgetQuery.DoesLetterHaveLetterConnections(projectLetterLibraryID, letterCode) Then
                                theBudgetQuery.DeleteLetterConnections(projectLetterLibraryID, letterCode)
                            End If
                        End If
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
    End Sub

    'BudgetLetter
    <Query()>
    Public Function GetBudgetLetters(ProjectLetterLibraryID As Integer, ReturnCostClassPricesAndHours As Boolean) As List(Of BudgetLetter)
        ' Query operation for budget letters. theProjectID, after being passed to the header
        ' rights check, is also handed on to ReturnBudgetLetters together with the library ID and
        ' the cost-class flag.
        Dim theProjectID As Integer
        Dim retval As List(Of BudgetLetter) = Nothing
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProjectInHeader(theProjectID, TCMProjectRights.pniPROJECTREAD, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        ' ReturnCostClassPricesAndHours is passed straight through; whether prices
                        ' and hours are filled in is decided inside BudgetQuery.
                        retval = theQuery.ReturnBudgetLetters(theProjectID, ProjectLetterLibraryID, ReturnCostClassPricesAndHours)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
                theBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
        Return retval
    End Function

    'ProjectCostClass
    <Query()>
    Public Function GetProjectCostClass(ProjectID As Integer) As List(Of ProjectCostClass)
        ' retval starts as an empty list rather than Nothing, so a failed session check returns an
        ' empty list here, unlike the IQueryable queries above.
        Dim retval As List(Of ProjectCostClass) = New List(Of ProjectCostClass)
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        retval = theQuery.ReturnProjectCostClass(ProjectID)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
        ' This returns the list from ReturnProjectCostClass when rights pass, and the initial
        ' empty list on a failed session check.
        Return retval
    End Function

    'CostClassBasic
    Public Function GetCostClassBasic() As IEnumerable(Of CostClassBasic)
        ' Returns Nothing at once, with no session lookup, rights check or BudgetQuery.
        Return Nothing
    End Function

    'ProjectCalculation
    <Query()>
    Public Function GetProjectCalculations(ProjectID As Integer) As List(Of ProjectCalculation)
        ' Query operation for a project's calculations. It checks read rights against the
        ' ProjectID argument and starts from an empty list, so a failed session check returns an
        ' empty list.
        Dim retval As List(Of ProjectCalculation) = New List(Of ProjectCalculation)
        Dim theBAppSessionID As String = ""
        If AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.RestrictedUser), theBAppSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then
            Try
                Dim theBApp As QBWebAppBus = AppMain.SessionList.GetBAppBySessionID(theBAppSessionID)
                If AppMain.HasRightsToProject(ProjectID, TCMProjectRights.pniPROJECTREAD, theBApp, False) Then
                    Using theQuery As BudgetQuery = New BudgetQuery(theBApp.DataDB)
                        retval = theQuery.ReturnProjectCalculations(ProjectID)
                    End Using
                Else
                    SBDomainException.ThrowServerError()
                End If
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End If
        Return retval
    End Function

    'ProjectCalculation
    Public Function GetProjectCalculation() As IEnumerable(Of ProjectCalculation)
        ' Returns Nothing at once, with no session or rights check, unlike the parameterised
        ' GetProjectCalculations above.
        Return Nothing
    End Function


End Class
End Namespace
