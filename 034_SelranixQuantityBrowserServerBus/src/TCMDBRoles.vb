' Works out which application roles the current database user holds and keeps the result in public
' Boolean flags, which other code reads after InitializeTCMRoles has run. The checks run over a
' separate connection opened as the master user from TCMDBSettings. They first ask whether the
' login is in the sysadmin server role, then ask about each database role by user name. In WINDOWS
' auth mode the code also loads the user's NT groups into NTGroups and repeats the checks for each
' group, raising only flags that are still off. ReturnUserAndNTGroupsAsXMLString reads NTGroups,
' so its output includes groups only after that Windows pass has filled the list.
Imports talnotec.Common.Bus
Imports System.Data.SqlClient
Imports Talnotec.AppFramework
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports talnotec.db.User

Public Class TCMDBRoles

    Private _QBWebAppBus As QBWebAppBus

    ''' <summary>
    ''' These defaults hold until InitializeTCMRoles runs. They also stay as they are in TEMPORARY
    ''' mode or when the admin connection cannot be made: every flag is False except
    ''' IsTCMRestrictedUser, which starts True.
    ''' </summary>
    Public IsGalteDoristrator As Boolean = False
    Public IsTCMItemTemplateListAdmin As Boolean = False
    Public IsTCMRestrictedUser As Boolean = True
    Public IsTemporaryUser As Boolean = False
    Public IsTCMBrowserUser As Boolean = False
    Public IsTCMProductionUser As Boolean = False

    ''' <summary>
    ''' Member names are sent as role names through ToString, so each name must match the database
    ''' role exactly, and renaming a member changes which role is queried.
    ''' </summary>
    Public Enum enuDBRole
        db_TCMRestrictedUser
        db_TCMItemTemplateListAdmin
        db_GalteDoristrator
        db_TCMBrowser
        db_TCMProduction

    End Enum

    ''' <summary>
    ''' As with enuDBRole, the member's ToString is the server role name passed to
    ''' SBDBUser.DoesLoginHaveServerRole.
    ''' </summary>
    Public Enum enuServerRole
        sysadmin

    End Enum

    ''' <summary>
    ''' Filled only by the WINDOWS branch of InitializeTCMRoles when the group lookup succeeds;
    ''' otherwise it stays Nothing.
    ''' </summary>
    Public NTGroups As List(Of SBSQLServerHelper.NTGroupInfo)

    Public Sub New(ByVal voAppBus As QBWebAppBus)
        _QBWebAppBus = voAppBus
    End Sub

    ''' <summary>
    ''' Returns an SBStringList element with one ID child per NT group login, followed by the
    ''' current UserID. Example: groups with logins G1 and G2 and user u give ID elements in the
    ''' order G1, G2, u; when NTGroups is Nothing, only u appears.
    ''' </summary>
    Public Function ReturnUserAndNTGroupsAsXMLString() As String
        Dim loUserNameCollection As List(Of String)
        If Not IsNothing(NTGroups) Then
            loUserNameCollection = NTGroups.Select(Function(x) x.Login).ToList
        Else
            loUserNameCollection = New List(Of String)
        End If
        loUserNameCollection.Add(_QBWebAppBus.DataDB.SourceProperties.UserID)
        Dim loSBStringList As New XElement("SBStringList")
        loSBStringList.Add(loUserNameCollection.Select(Function(vID) New XElement("ID", vID)))
        Return SBTemp.LinqXElementToString(loSBStringList)
    End Function

    ''' <summary>
    ''' Connects as the master user from settings, reusing the data database's connection string
    ''' template in USER auth mode. Any exception, including a failed Open when vOpen is True,
    ''' becomes error -100011 with no ReturnValue. On success the caller owns the connection and
    ''' must dispose it.
    ''' </summary>
    Private Function CreateAdminUserConnection(ByVal vOpen As Boolean) As SBFunctionResult(Of SqlClient.SqlConnection)
        Dim loReply As New SBFunctionResult(Of SqlClient.SqlConnection)
        Try

            Dim lcMasterUser As String = _QBWebAppBus.Settings.TCMDBSettings.DBMasterUser
            Dim lcMasterUserPW As String = _QBWebAppBus.Settings.TCMDBSettings.DBMasterUserPW
            Dim lcDataDBConnStr As String = New SBAppDataDBAuthProperties(_QBWebAppBus.DataDB.SourceProperties.AppTitle,
                                                                               _QBWebAppBus.DataDB.SourceProperties.ConnectionStringTemplate,
                                                                               lcMasterUser,
                                                                               lcMasterUserPW,
                                                                               "",
                                                                               SBAppDataDBAuthProperties.SBDBAuthMode.USER).ConnectionString

            Dim loConnection As New SqlClient.SqlConnection(lcDataDBConnStr)
            If vOpen Then
                loConnection.Open()
            End If
            loReply.ReturnValue = loConnection
        Catch ex As Exception
            loReply.SBErr.SetError(-100011, "Invalid GalteDor")
        End Try
        Return loReply
    End Function

    ''' <summary>
    ''' Asks SBDBUser whether the user or group name is a member of the named database role. If
    ''' SBYle.YLEOnkoArvoTyhjaTaiNull is true for the name, or the lookup reports an error, it gives
    ''' a fixed answer instead: True for db_TCMRestrictedUser and False for every other role.
    ''' </summary>
    Private Shared Function DoesUserHaveDBRole(ByVal voAdminCon As SqlClient.SqlConnection, ByVal vUserName As String, ByVal vDBRole As TCMDBRoles.enuDBRole) As Boolean
        Dim lcUserName As String = vUserName 'NOTE: SQL wildcard char in username will be a problem so do not got that way

        If Not SBYle.YLEOnkoArvoTyhjaTaiNull(lcUserName) Then
            Using loDBRoleResult As SBFunctionResult(Of Boolean) = SBDBUser.DoesUserHaveDBRole(vUserName, vDBRole.ToString, voAdminCon)
                If loDBRoleResult.HasError Then
                    Select Case vDBRole
                        Case TCMDBRoles.enuDBRole.db_GalteDoristrator
                            Return False
                        Case TCMDBRoles.enuDBRole.db_TCMItemTemplateListAdmin
                            Return False
                        Case TCMDBRoles.enuDBRole.db_TCMRestrictedUser
                            Return True
                        Case Else
                            Return False
                    End Select
                Else
                    Return loDBRoleResult.ReturnValue
                End If
            End Using
        Else
            Select Case vDBRole
                Case TCMDBRoles.enuDBRole.db_GalteDoristrator
                    Return False
                Case TCMDBRoles.enuDBRole.db_TCMItemTemplateListAdmin
                    Return False
                Case TCMDBRoles.enuDBRole.db_TCMRestrictedUser
                    Return True
                Case Else
                    Return False
            End Select
        End If

    End Function

    ''' <summary>
    ''' Checks server role membership by login (UserID), while the database role checks use
    ''' UserName. On a lookup error the sysadmin case returns False, and any path that reaches the
    ''' end without a Return yields the Boolean default, False.
    ''' </summary>
    Private Function DoesLoginHaveServerRole(ByVal voAdminCon As SqlClient.SqlConnection, ByVal vUserID As String, ByVal vServerRole As TCMDBRoles.enuServerRole) As Boolean
        Using loDBRoleResult As SBFunctionResult(Of Boolean) = SBDBUser.DoesLoginHaveServerRole(vUserID, vServerRole.ToString, voAdminCon)
            If loDBRoleResult.HasError Then
                Select Case vServerRole
                    Case TCMDBRoles.enuServerRole.sysadmin
                        Return False
                End Select
            Else
                Return loDBRoleResult.ReturnValue
            End If
        End Using

    End Function

    ''' <summary>
    ''' Checks run in order. A sysadmin login gets every flag. Otherwise db_GalteDoristrator gets
    ''' everything except restricted. Otherwise each role is looked up on its own. In
    ''' SqlServerRecognizedUser mode it returns at once with IsTemporaryUser set, no query is run,
    ''' and the role flags keep their defaults.
    ''' </summary>
    Public Function InitializeTCMRoles() As SBFunctionErrorResult
        Dim loReply As New SBFunctionErrorResult
        ' TEMPORARY mode skips every query, so the role flags keep whatever values they had before
        ' this call.
        If _QBWebAppBus.DataDB.SourceProperties.AuthMode = SBAppDataDBAuthProperties.SBDBAuthMode.TEMPORARY Then
            Me.IsTemporaryUser = True
            Return loReply
        Else
            Me.IsTemporaryUser = False
        End If
        ' If the admin connection fails, its error is copied into loReply and all role checks are
        ' skipped.
        Using loAdminCon As SBFunctionResult(Of SqlClient.SqlConnection) = Me.CreateAdminUserConnection(True)
            If Not loAdminCon.HasError(loReply.SBErr) Then
                Using lxAdminCon As SqlClient.SqlConnection = loAdminCon.ReturnValue
                    ' A sysadmin login skips every database role query and gets all flags.
                    If DoesLoginHaveServerRole(lxAdminCon, _QBWebAppBus.DataDB.SourceProperties.UserID, enuServerRole.sysadmin) Then
                        Me.IsGalteDoristrator = True
                        Me.IsTCMItemTemplateListAdmin = True
                        Me.IsTCMRestrictedUser = False
                        Me.IsTCMBrowserUser = True
                        Me.IsTCMProductionUser = True
                    Else
                        Me.IsGalteDoristrator = DoesUserHaveDBRole(lxAdminCon, _QBWebAppBus.DataDB.SourceProperties.UserName, TCMDBRoles.enuDBRole.db_GalteDoristrator)
                        If Me.IsGalteDoristrator Then
                            Me.IsTCMItemTemplateListAdmin = True
                            Me.IsTCMRestrictedUser = False
                            Me.IsTCMBrowserUser = True
                            Me.IsTCMProductionUser = True
                        Else
                            Me.IsTCMItemTemplateListAdmin = DoesUserHaveDBRole(lxAdminCon, _QBWebAppBus.DataDB.SourceProperties.UserName, TCMDBRoles.enuDBRole.db_TCMItemTemplateListAdmin)
                            ' Each role is queried on its own here, so a user can hold several
                            ' flags at once, or none but a False IsTCMRestrictedUser.
                            Me.IsTCMRestrictedUser = DoesUserHaveDBRole(lxAdminCon, _QBWebAppBus.DataDB.SourceProperties.UserName, TCMDBRoles.enuDBRole.db_TCMRestrictedUser)
                            Me.IsTCMBrowserUser = DoesUserHaveDBRole(lxAdminCon, _QBWebAppBus.DataDB.SourceProperties.UserName, TCMDBRoles.enuDBRole.db_TCMBrowser)
                            Me.IsTCMProductionUser = DoesUserHaveDBRole(lxAdminCon, _QBWebAppBus.DataDB.SourceProperties.UserName, TCMDBRoles.enuDBRole.db_TCMProduction)
                        End If
                    End If
                    ' ----------------------------------------------------------------------------------------------------
                    'NOTE: below only code that will unpacks NT login to windows groups if authentication mode is MSWindows NT
                    ' ----------------------------------------------------------------------------------------------------
                    If _QBWebAppBus.DataDB.SourceProperties.AuthMode = SBAppDataDBAuthProperties.SBDBAuthMode.WINDOWS AndAlso Not Me.IsGalteDoristrator Then
                        ' The group list is read over the application's own data connection, with
                        ' the master credentials passed to the helper. A failure is copied into
                        ' loReply, and the flags from the direct checks stay as set.
                        Using loMeDataDBCon As SqlClient.SqlConnection = _QBWebAppBus.DataDB.CreateConnection(True)
                            Using loDBUsers As SBFunctionResult(Of List(Of SBSQLServerHelper.NTGroupInfo)) = SBSQLServerHelper.ReturnUsersNTGroupsInCollection(loMeDataDBCon, _QBWebAppBus.DataDB.SourceProperties.AppTitle, _QBWebAppBus.Settings.TCMDBSettings.DBMasterUser, _QBWebAppBus.Settings.TCMDBSettings.DBMasterUserPW)
                                If Not loDBUsers.HasError(loReply.SBErr) Then
                                    NTGroups = loDBUsers.ReturnValue
                                    For Each loNTGroupInfo As SBSQLServerHelper.NTGroupInfo In loDBUsers.ReturnValue
                                        ' This overwrites IsGalteDoristrator on every pass. It
                                        ' ends True only because the loop exits at the first
                                        ' sysadmin group.
                                        Me.IsGalteDoristrator = DoesLoginHaveServerRole(lxAdminCon, loNTGroupInfo.Login, TCMDBRoles.enuServerRole.sysadmin)
                                        If Me.IsGalteDoristrator Then
                                            Me.IsTCMItemTemplateListAdmin = True
                                            Me.IsTCMRestrictedUser = False
                                            Me.IsTCMBrowserUser = True
                                            Me.IsTCMProductionUser = True
                                            Exit For
                                        End If
                                    Next
                                    ' Membership of db_GalteDoristrator through a group grants the
                                    ' same flags as a sysadmin group.
                                    If Not Me.IsGalteDoristrator Then
                                        Me.IsGalteDoristrator = CheckDBRoleFromWindowsGroups(loDBUsers.ReturnValue, enuDBRole.db_GalteDoristrator, lxAdminCon)
                                        If Me.IsGalteDoristrator Then
                                            Me.IsTCMItemTemplateListAdmin = True
                                            Me.IsTCMRestrictedUser = False
                                            Me.IsTCMProductionUser = True
                                            Me.IsTCMBrowserUser = True
                                        End If
                                    End If
                                    ' Not gated on IsGalteDoristrator, because an admin already
                                    ' has this flag True, which skips the query.
                                    If Not Me.IsTCMItemTemplateListAdmin Then
                                        Me.IsTCMItemTemplateListAdmin = CheckDBRoleFromWindowsGroups(loDBUsers.ReturnValue, enuDBRole.db_TCMItemTemplateListAdmin, lxAdminCon)
                                    End If
                                    ' These group checks only run when a flag is False, so they
                                    ' can only raise flags and never remove a role granted by the
                                    ' direct checks; a user who is already restricted stays
                                    ' restricted whatever the groups hold.
                                    If Not Me.IsGalteDoristrator AndAlso Not Me.IsTCMRestrictedUser Then
                                        Me.IsTCMRestrictedUser = CheckDBRoleFromWindowsGroups(loDBUsers.ReturnValue, enuDBRole.db_TCMRestrictedUser, lxAdminCon)
                                    End If
                                    If Not Me.IsGalteDoristrator AndAlso Not Me.IsTCMBrowserUser Then
                                        Me.IsTCMBrowserUser = CheckDBRoleFromWindowsGroups(loDBUsers.ReturnValue, enuDBRole.db_TCMBrowser, lxAdminCon)
                                    End If
                                    If Not Me.IsGalteDoristrator AndAlso Not Me.IsTCMProductionUser Then
                                        Me.IsTCMProductionUser = CheckDBRoleFromWindowsGroups(loDBUsers.ReturnValue, enuDBRole.db_TCMProduction, lxAdminCon)
                                    End If
                                End If
                            End Using
                        End Using
                    End If
                    ' ----------------------------------------------------------------------------------------------------
                    'NOTE: above only code that will unpacks NT login to windows groups if authentication mode is MSWindows NT
                    ' ----------------------------------------------------------------------------------------------------
                    _QBWebAppBus.DataDB.TerminateConnectionIF(lxAdminCon)
                End Using
            End If
        End Using
        ' Carries errors from the admin connection or the group lookup only. Role-query errors
        ' never reach it, because DoesUserHaveDBRole and DoesLoginHaveServerRole turn them into
        ' fixed answers.
        Return loReply
    End Function

    ''' <summary>
    ''' Returns True at the first group whose non-blank Name holds the role, and skips blank names.
    ''' An empty list or no match reaches the end without a Return and yields False. Because
    ''' DoesUserHaveDBRole answers True on error for db_TCMRestrictedUser, a group whose lookup
    ''' fails counts as having that role.
    ''' </summary>
    Private Shared Function CheckDBRoleFromWindowsGroups(ByVal voGroups As System.Collections.Generic.List(Of Selranix.QuantityBrowser.Server.Bus.Common.SBSQLServerHelper.NTGroupInfo), _
    ByVal voRole As TCMDBRoles.enuDBRole, _
    ByVal voConnection As SqlClient.SqlConnection) As Boolean
        For Each loUserGroup As Common.SBSQLServerHelper.NTGroupInfo In voGroups
            If Len(Trim(loUserGroup.Name)) > 0 Then
                ' Database roles are tested with the group Name, while the sysadmin check in
                ' InitializeTCMRoles uses the group Login.
                Dim lDoesUserHaveDBRole As Boolean = DoesUserHaveDBRole(voConnection, loUserGroup.Name, voRole)
                If lDoesUserHaveDBRole Then
                    Return True
                End If
            End If
        Next
    End Function

End Class
