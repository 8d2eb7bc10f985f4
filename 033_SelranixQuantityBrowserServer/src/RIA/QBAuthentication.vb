' Logs a user on through the session list and then checks the new session's program rights and
' license seats before handing its ID back to the client. CreateSession maps the client's auth
' mode to the database auth mode and creates a session. It then runs CheckProgramAccessRight
' followed by CheckProgramLicenseLimits on that session's bus object, and failing either kills the
' fresh session before a domain error is raised. Error numbers from session creation are
' translated into specific domain exceptions. A debug.ini file in the application root changes
' exception handling so that the original exception is rethrown with its stack.
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server
Imports Selranix.QuantityBrowser.Server.Bus
Imports Altalin.Utilities.EventLog
Imports Talnotec.AppFramework
Imports Talnotec.AppFramework.Web
Imports talnotec.Common.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Bus.Common
Imports System.Web
Imports System.IO

Namespace RIA
    ''' <summary>
    ''' Authentication services
    ''' </summary>
    <EnableClientAccess()>
    Public Class QBAuthentication
        Inherits DomainService

        ''' <summary>
        ''' Creates new session and returns session id
        ''' </summary>
        ''' <returns>Session number</returns>
        Public Function CreateSession(ByVal UserID As String, ByVal Pass As String, ByVal CustomerCode As String, ByVal ProgramCode As String, ByVal WSVersion As Integer, ByVal AuthMode As AuthModeEnum) As CreateSessionResult
            ' The result is filled with session ID, role and temporary project only when both the
            ' rights check and the license check pass.
            Dim lvResult As New CreateSessionResult
            Dim lvClientAuthMode As SBAppDataDBAuthProperties.SBDBAuthMode                        ' Client Auth mode
            ' The login defaults to the supplied user ID; only Windows mode replaces it with the
            ' identity of the current HTTP request, so the UserID argument is not used in that
            ' mode.
            Dim lvLoginName As String = UserID
            Try
                AddError("About to log on", My.Application.Info.AssemblyName)
                ' An AuthMode value outside the three cases leaves lvClientAuthMode at its default
                ' enum value.
                Select Case AuthMode
                    Case AuthModeEnum.Normal
                        lvClientAuthMode = SBAppDataDBAuthProperties.SBDBAuthMode.USER
                    Case AuthModeEnum.Temporary
                        lvClientAuthMode = SBAppDataDBAuthProperties.SBDBAuthMode.TEMPORARY
                    Case AuthModeEnum.Windows
                        lvClientAuthMode = SBAppDataDBAuthProperties.SBDBAuthMode.WINDOWS
                        lvLoginName = HttpContext.Current.Request.LogonUserIdentity.Name
                End Select
                ' Tcm bapp result
                Using lvTCMlvResult As SBFunctionResult(Of String) = AppMain.SessionList.CreateSession(New QBWebAppAuthProperties(lvLoginName, Pass, CustomerCode, WSVersion, ProgramCode),
                                                                               AppMain.ProgramSettings, HttpContext.Current.Request, lvClientAuthMode)
                    If Not lvTCMlvResult.HasError Then
                        Dim lvBApp As QBWebAppBus
                        ' The new session ID comes back in ReturnValue; the bus object for that
                        ' session carries the rights, program code and database that both checks
                        ' below read.
                        lvBApp = AppMain.SessionList.GetBAppBySessionID(lvTCMlvResult.ReturnValue)
                        ' Rights are checked before license seats because
                        ' CheckProgramLicenseLimits writes an access log row, and that row is what
                        ' the seat count is built from; reversing the order could take a seat for
                        ' a user with no access.
                        If CheckProgramAccessRight(lvBApp) Then
                            ' The license check sets HasOnlyAccessToUserManagement on the result,
                            ' so an administrator over the seat limit still gets a session but
                            ' flagged for user management only.
                            If CheckProgramLicenseLimits(lvBApp, lvResult.HasOnlyAccessToUserManagement) Then
                                lvResult.SessionID = lvTCMlvResult.ReturnValue
                                lvResult.UserRole = lvBApp.BRights.UserRole
                                lvResult.TemporaryUserProjectID = lvBApp.BRights.TemporaryUserProjectID
                            Else
                                ' Kill current session
                                KillSession(lvTCMlvResult.ReturnValue)
                                ' The session already exists at this point, so it is killed first
                                ' to keep a denied login from leaving a live session behind.
                                AppMain.HandleError("CheckProgramAccess failed.", System.Reflection.MethodBase.GetCurrentMethod().Name, False)
                                SBDomainException.ThrowUserRestrictionExceededError()
                            End If
                        Else
                            ' Kill current session
                            KillSession(lvTCMlvResult.ReturnValue)
                            AppMain.HandleError("CheckProgramAccessRight failed.", System.Reflection.MethodBase.GetCurrentMethod().Name, False)
                            SBDomainException.ThrowNoRightsToProgramError()
                        End If
                        lvBApp = Nothing
                    Else
                        ' A failed creation returns the invalid session number with no role, and
                        ' the framework error number picks which domain exception reaches the
                        ' client; any number not listed becomes a generic server error.
                        lvResult.SessionID = AppMain.SessionList.InvalidSessionNumber
                        lvResult.UserRole = UserRoleEnum.None
                        AppMain.HandleError(lvTCMlvResult.SBErr.ToString, System.Reflection.MethodBase.GetCurrentMethod().Name, False)
                        Select Case lvTCMlvResult.SBErr.ErrorNumber
                            Case -2147217843
                                SBDomainException.ThrowAuthenticationError()
                            Case -100007
                                SBDomainException.ThrowOldDatabaseError()
                            Case -100010
                                SBDomainException.ThrowInvalidCustomerCodeError()
                            Case -100011
                                SBDomainException.ThrowInvalidGalteDorError()
                            Case -100012 ' incorrect db compatibility level
                                SBDomainException.ThrowIncorrectDatabaseCompatibilityLevel()
                            Case -100000
                                SBDomainException.ThrowAuthenticationError()
                            Case Else
                                SBDomainException.ThrowServerError()
                        End Select
                    End If
                End Using
            Catch de As DomainException
                ' Domain exceptions are already meant for the client, so they are only logged and
                ' passed on; plain Throw keeps the original stack trace, while Throw de restarts
                ' it at this line.
                AddError(de.ToString, My.Application.Info.AssemblyName)
                ' Added debug.ini -> advanced debug mode feature
                If IsAdvancedDebugMode Then
                    Throw
                Else
                    Throw de
                End If
            Catch ex As Exception
                ' Any other exception is logged. Normally HandleError is given True for it, but in
                ' advanced debug mode HandleError gets False and the original exception is
                ' rethrown here with its stack intact.
                AddError(ex.ToString, My.Application.Info.AssemblyName)
                Dim lvThrowError As Boolean = True
                ' Added debug.ini -> advanced debug mode feature
                If IsAdvancedDebugMode Then
                    lvThrowError = False
                End If
                AppMain.HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, lvThrowError)
                If Not lvThrowError Then
                    Throw
                End If
            End Try
            Return lvResult
        End Function

        ''' <summary>
        ''' Is someone has placed debug.ini to root folder (for advanced debug mode)
        ''' </summary>
        Public ReadOnly Property IsAdvancedDebugMode As Boolean
            Get
                ' The file is looked up on every access, so adding or removing debug.ini takes
                ' effect on the next call without a restart.
                Return File.Exists(System.IO.Path.Combine(HttpContext.Current.Request.PhysicalApplicationPath, "debug.ini"))
            End Get
        End Property

        ''' <summary>
        ''' Kills session
        ''' </summary>
        Public Function KillSession(ByVal vSessionID As String) As Boolean
            ' Passes on the session list's result; the calls inside CreateSession ignore it.
            If AppMain.SessionList.KillSession(vSessionID, HttpContext.Current) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Check does user have access to the program. Either QBrowser or Production. Does not work for Projectspecific users.
        ''' </summary>
        Private Function CheckProgramAccessRight(ByVal voApp As QBWebAppBus) As Boolean
            ' Starts as allowed, so temporary-mode sessions and any program code other than the
            ' two listed pass without a role check.
            Dim lvOK As Boolean = True
            ' Check access only in other than in Temporary mode
            If voApp.DataDB.SourceProperties.AuthMode <> SBAppDataDBAuthProperties.SBDBAuthMode.TEMPORARY Then
                ' Check database roles
                Select Case (UCase(voApp.ProgramCode))
                    ' UCase on both sides makes the match case-insensitive, e.g. "qbrowser" and
                    ' "QBROWSER" both take this branch.
                    Case UCase("QBrowser")
                        lvOK = voApp.TCMDBRoles.IsTCMBrowserUser
                    Case UCase("Production")
                        lvOK = voApp.TCMDBRoles.IsTCMProductionUser
                End Select
            End If
            Return lvOK
        End Function

        ''' <summary>
        ''' Check program license limits and set right ammount of program users(normal or temporary) to database
        ''' </summary>
        Private Function CheckProgramLicenseLimits(voApp As QBWebAppBus, ByRef hasOnlyAccessToUserManagement As Boolean) As Boolean
            ' Returns False when the license count cannot be read or the seat limit is reached; on
            ' a normal success it also writes an access log row, which is what reserves the seat.
            Dim lvOK As Boolean = True, lvLicenseCount As Integer
            ' Reset first so an earlier value held by the caller never survives a normal or denied
            ' login.
            hasOnlyAccessToUserManagement = False

            ' Enum for accesslog type
            Dim lvType As TCMCommonType.AccessLogUserType
            ' The access log type follows the session's auth mode; a mode outside these three
            ' leaves lvType at its default value.
            Select Case voApp.DataDB.SourceProperties.AuthMode
                Case SBAppDataDBAuthProperties.SBDBAuthMode.TEMPORARY
                    lvType = TCMCommonType.AccessLogUserType.TempUser
                Case SBAppDataDBAuthProperties.SBDBAuthMode.USER
                    lvType = TCMCommonType.AccessLogUserType.SQLUser
                Case SBAppDataDBAuthProperties.SBDBAuthMode.WINDOWS
                    lvType = TCMCommonType.AccessLogUserType.WindowsUser
            End Select

            ' Enum for product
            Dim Product As TCMLicense.pnuLicenseRowType
            ' An unrecognised program code leaves Product at its default enum value for the
            ' license lookup.
            Select Case (UCase(voApp.ProgramCode))
                Case UCase("QBrowser")
                    Product = TCMLicense.pnuLicenseRowType.enuTCMBrowser
                Case UCase("Production")
                    Product = TCMLicense.pnuLicenseRowType.enuTCMProduction
            End Select

            Dim lvLic = TCMLicense.ReturnProgramActivationQuantityFromDB(Product, voApp.DataDB.SourceProperties.ConnectionString)
            If Not lvLic.HasError Then
                ' A missing license quantity counts as zero seats, which denies every user, and
                ' the administrator path below refuses zero too.
                If lvLic.ReturnValue.HasValue Then
                    lvLicenseCount = lvLic.ReturnValue
                Else
                    lvLicenseCount = 0
                End If
            Else
                lvOK = False
            End If

            If lvOK = True Then
                ' Temporary and normal users are reserved by same number
                Using lvQuery As New ProgramAccessQuery(voApp.DataDB)
                    Dim lvActivatedAccessCount As Integer
                    ' Temporary and normal users are counted together, for this program code and
                    ' the session's database user ID.
                    lvActivatedAccessCount = lvQuery.GetActiveProgramAccessLogCount(voApp.ProgramCode, voApp.DataDB.SourceProperties.UserID)
                    ' Example: 5 licenses with 4 active entries gives 5 >= 5, so the user is
                    ' admitted and logged; with 5 active entries, 5 >= 6 fails.
                    If lvLicenseCount >= lvActivatedAccessCount + 1 Then        ' +1 counts current user
                        lvOK = True
                        lvQuery.AddProgramAccessLog(voApp.ProgramCode, voApp.DataDB.SourceProperties.UserID, lvType)
                    Else
                        ' If user is administrator and license count is exceeded -> enable limited access
                        If voApp.TCMDBRoles.IsGalteDoristrator Then
                            ' Over the limit, an administrator still gets in for user management
                            ' only, unless the license count is zero; no access log row is written
                            ' on this path, so no seat is taken.
                            If lvLicenseCount = 0 Then
                                lvOK = False
                            Else
                                hasOnlyAccessToUserManagement = True
                                lvOK = True
                            End If
                        Else
                            lvOK = False
                        End If
                    End If
                End Using
            End If

            Return lvOK
        End Function

    End Class
End Namespace
