Imports Talnotec.AppFramework
Imports Talnotec.AppFramework.Web
Imports Talnotec.db
Imports Talnotec.Common.Bus


''' <summary>
''' One business object per session. The constructor runs the database checks, then builds settings,
''' mail, TCM roles, rights and engine. Any failure is recorded in NewResult.SBErr, which
''' QBWebAppSessionList reads to accept or reject the session.
''' </summary>
Public Class QBWebAppBus
    Inherits SBWebAppBus

    ''' <summary>
    ''' Stays Nothing if a database check or TCM role initialization fails, and TerminateBApp sets
    ''' it back to Nothing.
    ''' </summary>
    Private _BRights As QBWebAppRights
    Private _Settings As QBWebAppSettings
    Private _TCMDBRoles As TCMDBRoles
    Private _TCMEngine As TCMEngine

    Public ReadOnly Property ProgramCode As String = ""
    Public ReadOnly Property DebugLogDir As String = ""
    Public ReadOnly Property Mail As QBWebAppMail


    Public ReadOnly Property BRights As QBWebAppRights
        Get
            Return _BRights
        End Get
    End Property

    Public ReadOnly Property Settings As QBWebAppSettings
        Get
            Return _Settings
        End Get
    End Property

    Public ReadOnly Property TCMDBRoles As TCMDBRoles
        Get
            Return _TCMDBRoles
        End Get
    End Property

    Public ReadOnly Property TCMEngine As TCMEngine
        Get
            Return _TCMEngine
        End Get
    End Property

    ''' <summary>
    ''' Narrows the base DataDB to SBAppDataEF, the type CreateDataDB returns; CType throws
    ''' InvalidCastException if the base holds any other type.
    ''' </summary>
    Public Shadows ReadOnly Property DataDB As SBAppDataEF
        Get
            Return CType(MyBase.DataDB, SBAppDataEF)
        End Get
    End Property

    ''' <summary>
    ''' Only the rights object is released; settings, roles, mail and engine keep their references.
    ''' </summary>
    Public Overrides Sub TerminateBApp()
        ' Terminate BApp specific class instances

        _BRights = Nothing
    End Sub

    Public Sub New(voSettingsProgram As SBWebAppSettingsCustomer, voDataDBAuthProp As SBAppDataDBAuthProperties, vProgramCode As String, vDebugLogDir As String)
        MyBase.New(voSettingsProgram, voDataDBAuthProp)

        ' Program code and log directory are stored before the error check, so they are set even
        ' when Initialize is skipped.
        _ProgramCode = vProgramCode
        _debugLogDir = vDebugLogDir

        ' A base construction error skips Initialize entirely, leaving every member built there as
        ' Nothing.
        If NewResult.HasError(NewResult.SBErr) = True Then
            Exit Sub
        End If


        Initialize(voDataDBAuthProp, _ProgramCode)

    End Sub

    Private Sub Initialize(voDataDBAuthProp As SBAppDataDBAuthProperties, vProgramCode As String)
        Dim lUserRole As QBWebAppRights.UserRoleEnum
        Dim lTempUserProjectID As Integer? = Nothing

        ' Compatibility level is checked before the version, and the first failure stops before
        ' settings, mail, roles, rights or engine are created.
        If CheckDatabaseCompatibilityLevel.HasError(NewResult.SBErr) = True Then
            Exit Sub
        End If

        If CheckDatabaseVersion.HasError(NewResult.SBErr) = True Then
            Exit Sub
        End If

        _Settings = New QBWebAppSettings(DataDB)

        _Mail = New QBWebAppMail(Me)

        _TCMDBRoles = New TCMDBRoles(Me)

        Using lTCMRoleResult = _TCMDBRoles.InitializeTCMRoles()
            ' Roles are only assigned when TCM role initialization succeeds. The checks run in a
            ' fixed order, so a user matching several flags gets the first: temporary, then
            ' restricted, then IsGalteDoristrator, otherwise normal user.
            If lTCMRoleResult.HasError(NewResult.SBErr) = False Then

                'Defines bit mask to define current user roles
                If _TCMDBRoles.IsTemporaryUser Then

                    lUserRole = QBWebAppRights.UserRoleEnum.TemporaryUser

                    Try
                        ' Checks the connection's own user ID and password against the
                        ' temporary-user table. No match or an expired entry yields Nothing and
                        ' error -100000, which the session list passes on unchanged.
                        lTempUserProjectID = QBWebAppCheckRights.CheckTemporaryUserAndGetProjectID(Me, vProgramCode, DataDB.SourceProperties.UserID, DataDB.SourceProperties.Password)
                        If lTempUserProjectID.HasValue = False Then
                            NewResult.SBErr.SetError(-100000, "Invalid username or password")
                        End If
                    Catch ex As Exception
                        NewResult.SBErr.SetError(ex)
                    End Try

                ElseIf _TCMDBRoles.IsTCMRestrictedUser Then

                    lUserRole = QBWebAppRights.UserRoleEnum.RestrictedUser

                ElseIf _TCMDBRoles.IsGalteDoristrator Then

                    lUserRole = QBWebAppRights.UserRoleEnum.Administrator

                Else

                    lUserRole = QBWebAppRights.UserRoleEnum.NormalUser
                End If

                ' The rights object is built even after a temporary-user error, but the error in
                ' NewResult still makes the session list reject this bus. For non-temporary roles
                ' the project ID is Nothing, so the rights keep 0.
                _BRights = New QBWebAppRights(lUserRole, lTempUserProjectID)

            End If
        End Using
        ' Created whenever both database checks pass, even if role initialization failed and
        ' BRights is Nothing.
        _TCMEngine = New TCMEngine(Me)

    End Sub

    Private Function CheckDatabaseVersion() As SBFunctionErrorResult
        Dim returnValue As New SBFunctionErrorResult

        Try
            Using lConnection = DataDB.CreateConnection(True)
                ' Any stored value below 400900 fails with -100007; for example, 400899 fails and
                ' 400900 passes. A null or non-numeric value makes CInt throw, and the Catch
                ' records it.
                Dim lDBOldBuildResult = SBDB.ReadOneValueFromDBWithQuery("SELECT Yleinen FROM YleVersio", lConnection)

                If lDBOldBuildResult.HasError(returnValue.SBErr) = False Then
                    If CInt(lDBOldBuildResult.ReturnValue) < 400900 Then
                        returnValue.SBErr.SetError(-100007, "Database version is older than the application.")

                    End If
                End If


                SBDB.CloseConnection(lConnection)

            End Using

        Catch ex As Exception
            returnValue.SBErr.SetError(ex)
        End Try

        Return returnValue
    End Function

    Private Function CheckDatabaseCompatibilityLevel() As SBFunctionErrorResult
        Dim returnValue As New SBFunctionErrorResult

        Try
            Using lConnection = DataDB.CreateConnection(True)
                ' Reads the compatibility level of the database this connection points to. A level
                ' below 90, such as 80, gives -100012; 90 or higher passes.
                Dim lCompatibilityLevelResult = SBDB.ReadOneValueFromDBWithQuery("SELECT compatibility_level FROM sys.databases WHERE name = " & SBFormat.BusToSQL_S_DB(lConnection.Database), lConnection)

                If lCompatibilityLevelResult.HasError(returnValue.SBErr) = False Then
                    If CInt(lCompatibilityLevelResult.ReturnValue) < 90 Then
                        returnValue.SBErr.SetError(-100012, "Incorrect Database Compatibility Level. Minimum SQL Server 2005 required.")

                    End If
                End If


                SBDB.CloseConnection(lConnection)

            End Using

        Catch ex As Exception
            returnValue.SBErr.SetError(ex)
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Supplies the SBAppDataEF instance that the shadowed DataDB property casts to.
    ''' </summary>
    Public Overrides Function CreateDataDB() As SBAppDataDB
        Return New SBAppDataEF
    End Function

End Class
