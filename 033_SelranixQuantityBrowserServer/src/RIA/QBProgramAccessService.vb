' Server operations for managing who may use the program: listing and deleting normal users, and
' listing, adding, editing, deleting and mailing credentials to project-specific temporary users.
' Each operation first passes AppMain.IsSession with a minimum role and then takes the caller's
' bus object from the session list, which supplies the program code and data database.
' Project-scoped operations also check read or write rights on the project before a
' ProgramAccessQuery over that database does the work. Adding a temporary user applies the same
' seat rule as logon, because temporary and normal users share one license count. Failures go
' through AppMain.HandleError, with a few cases turned into specific domain errors.
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server
Imports System.Linq
Imports Talnotec.AppFramework
Imports Talnotec.AppFramework.Web
Imports talnotec.Common.Bus
Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Data.SqlClient
Imports System.Net.Mail

Namespace RIA
    ''' <summary>
    ''' Program access services
    ''' </summary>
    <EnableClientAccess()>
    Public Class QBProgramAccessService
        Inherits QBDomainServiceBase(Of TCMProgramAccessEntities)

        ''' <summary>
        ''' Each entity context is built from the calling session's data database using its
        ''' "ProgramAccess" entity connection, so queries run against the database that session
        ''' logged on to.
        ''' </summary>
        Protected Overrides Function GetObjectContextBySession(ByVal SessionID As String) As TCMProgramAccessEntities
            Return New TCMProgramAccessEntities(AppMain.SessionList.GetBAppBySessionID(SessionID).DataDB.SourceProperties.EntityConnectionString("ProgramAccess"))
        End Function

        ''' <summary>
        ''' Gets list of normal users
        ''' </summary>
        <Query()>
        Public Function GetNormalUsers() As IQueryable(Of NormalUserData)
            ' Stays Nothing if the session check below fails and the method returns early.
            Dim lvResult As IQueryable(Of NormalUserData) = Nothing
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.Administrator), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return lvResult
            Try
                Dim lvBApp As QBWebAppBus
                lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                Using lvQuery As New ProgramAccessQuery(lvBApp.DataDB)
                    ' The list is limited by the session's program code.
                    lvResult = lvQuery.GetNormalUsers(lvBApp.ProgramCode)
                End Using
                lvBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
            Return lvResult
        End Function

        ''' <summary>
        ''' Deletes normal user
        ''' </summary>
        Public Function DeleteNormalUser(ByVal UserID As String) As Boolean
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.Administrator), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return Nothing

            ' A failed session check above returns Nothing, which a Boolean function turns into
            ' False.
            Try
                Dim lvBApp As QBWebAppBus
                lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                Using lvQuery As New ProgramAccessQuery(lvBApp.DataDB)
                    ' The session's program code is passed with the user ID to scope the delete.
                    lvQuery.DeleteNormalUser(lvBApp.ProgramCode, UserID)
                End Using
                Return True
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try

        End Function

        ''' <summary>
        ''' Gets list of project specific users by project id
        ''' </summary>
        Public Function GetProjectSpecificUsers(ProjectID As Integer) As IQueryable(Of ProjectTemporaryUserData)
            Dim lvResult As IQueryable(Of ProjectTemporaryUserData) = Nothing
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return lvResult
            Try
                Dim lvBApp As QBWebAppBus
                lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                ' A failed project read-rights check is reported to the client as a generic server
                ' error rather than a rights error.
                If Not AppMain.HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, lvBApp, True) Then
                    SBDomainException.ThrowServerError()
                    Return lvResult
                End If
                Using lvQuery As New ProgramAccessQuery(lvBApp.DataDB)
                    lvResult = lvQuery.GetProjectTemporaryUsers(lvBApp.ProgramCode, ProjectID)
                End Using
                lvBApp = Nothing
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
            Return lvResult
        End Function

        ''' <summary>
        ''' Gets project specific user info
        ''' </summary>
        Public Function GetProjectSpecificUserInfo(ProjectID As Integer, UserID As String) As ProjectTemporaryUserData
            Dim lvResult As ProjectTemporaryUserData = Nothing
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return lvResult
            Try
                Dim lvBApp As QBWebAppBus
                lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                If Not AppMain.HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTREAD, lvBApp, True) Then
                    SBDomainException.ThrowServerError()
                    Return lvResult
                End If
                Using lvQuery As New ProgramAccessQuery(lvBApp.DataDB)
                    ' Looks up a single user within the given project and the session's program
                    ' code.
                    lvResult = lvQuery.GetProjectTemporaryUserInfo(lvBApp.ProgramCode, ProjectID, UserID)
                End Using
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try

            Return lvResult
        End Function

        ''' <summary>
        ''' Deletes project specific user
        ''' </summary>
        <Invoke()>
        Public Function DeleteProjectSpecificUser(ProjectID As Integer, UserID As String) As Boolean
            Dim lvResult As Boolean
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return Nothing

            Try
                Dim lvBApp As QBWebAppBus
                lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                ' Removing a user from a project needs write rights on the project, not only read
                ' rights.
                If Not AppMain.HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, lvBApp, True) Then
                    SBDomainException.ThrowServerError()
                    Return Nothing
                End If
                Using lvQuery As New ProgramAccessQuery(lvBApp.DataDB)
                    ' The result follows row counts: removing the project link must affect at
                    ' least one row, and when DoesTemporaryUserExist then reports no user for this
                    ' program code, deleting the user's program access must also affect a row,
                    ' otherwise the result is False.
                    If lvQuery.DeleteProjectTemporaryUser(lvBApp.ProgramCode, ProjectID, UserID) > 0 Then
                        lvResult = True
                        ' If user has no access rights any more, delete user.
                        If lvQuery.DoesTemporaryUserExist(lvBApp.ProgramCode, UserID) = False Then
                            If lvQuery.DeleteTemporaryUserProgramAccess(lvBApp.ProgramCode, UserID) <= 0 Then
                                lvResult = False
                            End If
                        End If
                    Else
                        lvResult = False
                    End If
                End Using
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try

            Return lvResult
        End Function

        ''' <summary>
        ''' Send project specific users id and password
        ''' </summary>
        Public Function SendEmailToProjectSpecificUser(ByVal Email As String, ByVal UserID As String, ByVal Password As String) As Boolean
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return Nothing

            ' Needs only a logged-on NormalUser; no project rights are checked, and the address
            ' and credentials are used as supplied.
            Try
                Dim lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                ' The message starts from the one created by the session's mail helper, and the
                ' same helper sends it.
                Dim lvMessage As MailMessage = lvBApp.Mail.CreateMailMessage
                lvMessage.Subject = "Tunnukset"
                lvMessage.To.Add(Email)
                lvMessage.IsBodyHtml = True
                ' The body is HTML, so both values are HTML-encoded to keep characters such as <
                ' or & from breaking the markup.
                lvMessage.Body = String.Format("<font style='font-family: Garamond'>Tässä tunnuksesi:<br><br>{0}<br>{1}</font>", System.Net.WebUtility.HtmlEncode(UserID), System.Net.WebUtility.HtmlEncode(Password))
                lvBApp.Mail.SendMailMessage(lvMessage)
                Return True
            Catch ex As SmtpException
                ' SMTP failures are passed to HandleError with False and then turned into the
                ' email-failed domain error; any other failure goes through the generic handler
                ' with True.
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, False)
                SBDomainException.ThrowEmailFailedError()
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End Function

        ''' <summary>
        ''' Edit project specific user
        ''' </summary>
        Public Function EditProjectSpecificUser(ProjectID As Integer, UserID As String, ExpireDate As DateTime?) As Boolean
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return Nothing
            Try
                Dim lvBApp As QBWebAppBus
                lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                ' Changing an expiry date needs write rights on the project.
                If Not AppMain.HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, lvBApp, True) Then
                    SBDomainException.ThrowServerError()
                    Return Nothing
                End If
                Using lvQuery As New ProgramAccessQuery(lvBApp.DataDB)
                    ' True only when at least one row was updated; a null ExpireDate is passed
                    ' through unchanged.
                    If lvQuery.EditProjectTemporaryUser(lvBApp.ProgramCode, ProjectID, UserID, ExpireDate) > 0 Then
                        Return True
                    End If
                    Return False
                End Using
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
        End Function

        ''' <summary>
        ''' Add project specific user
        ''' </summary>
        Public Function AddProjectSpecificUser(ProjectID As Integer, Email As String, UserID As String, Password As String, ExpireDate As DateTime?) As TCMBooleanResult
            ' Returned as is when the session check fails, with ReturnValue and ErrorCode at their
            ' defaults.
            Dim lvResult As New TCMBooleanResult
            ' Check session
            Dim lvSessionID As String = ""
            ' Check allowed roles
            If Not AppMain.IsSession(QBWebAppRights.GetRolesByMinimumRequired(QBWebAppRights.UserRoleEnum.NormalUser), lvSessionID, System.Reflection.MethodBase.GetCurrentMethod().Name) Then Return lvResult
            Try
                Dim lvBApp As QBWebAppBus
                lvBApp = AppMain.SessionList.GetBAppBySessionID(lvSessionID)
                If Not AppMain.HasRightsToProject(ProjectID, TCMCommonType.Rights.TCMProjectRights.pniPROJECTWRITE, lvBApp, True) Then
                    SBDomainException.ThrowServerError()
                    Return lvResult
                End If

                ' Check license limits
                Dim lvLicenseCount As Integer
                ' The license is always read for the browser product, whatever the session's
                ' program code, unlike logon, which picks the product by program code.
                Dim lvLic = TCMLicense.ReturnProgramActivationQuantityFromDB(TCMLicense.pnuLicenseRowType.enuTCMBrowser, lvBApp.DataDB.SourceProperties.ConnectionString)
                If Not lvLic.HasError Then
                    If lvLic.ReturnValue.HasValue Then
                        lvLicenseCount = lvLic.ReturnValue
                    Else
                        lvLicenseCount = 0
                    End If
                Else
                    ' If HandleError returns here, lvLicenseCount stays 0 and the seat check below
                    ' fails.
                    AppMain.HandleError("Could not read license count.", System.Reflection.MethodBase.GetCurrentMethod().Name, True)
                End If

                ' Check active temporary users + normal users count
                Using lvQuery As New ProgramAccessQuery(lvBApp.DataDB)
                    Dim lvActivatedAccessCount As Integer
                    ' The same seat rule as logon. Example: with 3 seats and 2 active entries, 3
                    ' >= 3 admits the new user; with 3 active entries, 3 >= 4 fails and the
                    ' restriction error is raised.
                    lvActivatedAccessCount = lvQuery.GetActiveProgramAccessLogCount(lvBApp.ProgramCode, lvBApp.DataDB.SourceProperties.UserID)
                    If lvLicenseCount >= lvActivatedAccessCount + 1 Then        ' +1 counts current user
                        ' A row count above zero means the user was stored; zero leaves
                        ' ReturnValue False without an error code.
                        If lvQuery.AddProjectTemporaryUser(lvBApp.ProgramCode, ProjectID, UserID, Password, ExpireDate) > 0 Then
                            lvResult.ReturnValue = True
                        Else
                            lvResult.ReturnValue = False
                        End If
                    Else
                        SBDomainException.ThrowUserRestrictionExceededError()
                    End If
                End Using
                lvBApp = Nothing
            Catch de As DomainException
                ' Caught first so that domain errors raised above, such as the seat restriction,
                ' reach the client instead of falling into the generic handler below; Throw de
                ' restarts the stack trace here.
                Throw de
            Catch dbUpdU As UpdateException
                ' Compose current error
                If TypeOf dbUpdU.InnerException Is SqlException Then
                    ' SQL Server error 2627 is treated as a duplicate user ID and reported through
                    ' ErrorCode with ReturnValue left False, not as an exception; any other update
                    ' failure goes to HandleError.
                    If CType(dbUpdU.InnerException, SqlException).Number = 2627 Then
                        lvResult.ErrorCode = ErrorCodeEnum.DuplicateID
                    Else
                        AppMain.HandleError(dbUpdU, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
                    End If
                Else
                    AppMain.HandleError(dbUpdU, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
                End If
            Catch ex As Exception
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
            End Try
            Return lvResult
        End Function

    End Class

End Namespace
