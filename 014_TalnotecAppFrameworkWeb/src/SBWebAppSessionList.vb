' Holds the in-memory table of live web sessions, each wrapping one application bus under a GUID
' string ID. CreateSession checks the interface version and SSL, then builds the session through
' CreateSessionItem and the derived CreateBApp, and registers it under a new ID. Later requests
' validate an ID with IsSession, which refreshes its timestamp, and fetch the bus with
' GetBAppBySessionID. KillSession ends one session, and expired ones are swept about hourly from
' CreateSession. Dictionary access is locked on its ICollection.SyncRoot.
Imports Talnotec.Common.Bus

Public MustInherit Class SBWebAppSessionList(Of MyBAppType As SBWebAppBus)
    ''' <summary>
    ''' Supplies the logger, the SSL requirement and the session timeout used throughout; it is
    ''' assigned only in the constructor.
    ''' </summary>
    Private WithEvents _WebProgramSettings As SBWebAppSettingsProgram
    ''' <summary>
    ''' Live sessions keyed by the bus's SessionID; code touching it locks CType(pucSessions,
    ''' ICollection).SyncRoot, as the members here do.
    ''' </summary>
    Public pucSessions As New Dictionary(Of String, SBWebAppSession(Of MyBAppType))

    Private prKillSessionsProsessing As Boolean
    ''' <summary>
    ''' Time of the last completed sweep; starting at construction time delays the first sweep by
    ''' about an hour.
    ''' </summary>
    Private _OldSessionsKilled As Date = Now()
    Private _AppTitleToConnectionString As String

    Public MustOverride ReadOnly Property AppTitleToConnectionString As String

    Protected MustOverride ReadOnly Property ServerInterfaceVersion As Integer

    Protected MustOverride Function CreateBApp(ByVal voCustomerSettings As SBWebAppSettingsCustomer,
                                               ByVal vWebAppAuthProperties As SBAppDataDBAuthProperties) As SBFunctionResult(Of MyBAppType)

    ''' <summary>
    ''' Builds a session without registering it. It loads the settings for the customer code, checks
    ''' that the auth mode is enabled for that customer, prepares the DB authentication properties
    ''' and asks CreateBApp for the bus. A failing step sets an error naming its stage and leaves
    ''' ReturnValue empty.
    ''' </summary>
    Protected Overridable Function CreateSessionItem(ByVal voProgramSettings As SBWebAppSettingsProgram,
                                                     ByVal vWebAppAuthProperties As SBWebAppAuthProperties,
                                                     ByVal vAuthMode As SBAppDataDBAuthProperties.SBDBAuthMode) As SBFunctionResult(Of SBWebAppSession(Of MyBAppType))
        Dim ret As New SBFunctionResult(Of SBWebAppSession(Of MyBAppType))
        Dim rCustomerSettings As New SBWebAppSettingsCustomer(voProgramSettings, vWebAppAuthProperties.CustomerCode)
        If Not rCustomerSettings.NewResult.HasError Then
            ' DBAuthModes acts as a bit mask: with DBAuthModes 3 and mode 2, 3 And 2 = 2 allows
            ' it; with mode 4, 3 And 4 = 0 rejects it.
            If (rCustomerSettings.DBAuthModes And CInt(vAuthMode)) Then
                Dim rAuthDBProp As New SBAppDataDBAuthProperties(AppTitleToConnectionString, rCustomerSettings.CustomerConnectionTemplate,
                                                                     vWebAppAuthProperties.UserID, vWebAppAuthProperties.Password,
                                                                     rCustomerSettings.UserIDStart, vAuthMode, rCustomerSettings.SBDBUser, rCustomerSettings.SBDBUserPW)
                Using rInit As SBFunctionErrorResult = rAuthDBProp.InitializeUserName()
                    If rInit.HasError Then
                        ret.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, "Yhteysistuntoa ei saatu muodostettua (DB).")
                    End If
                End Using
                If Not ret.HasError Then
                    ' ret.ReturnValue takes the bus reference before the result wrapper is
                    ' disposed.
                    Using rBApp As SBFunctionResult(Of MyBAppType) = CreateBApp(rCustomerSettings, rAuthDBProp)
                        If Not rBApp.HasError Then
                            ret.ReturnValue = New SBWebAppSession(Of MyBAppType)(rBApp.ReturnValue)
                        Else
                            ret.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, "Yhteysistuntoa ei saatu muodostettua. (Bus)")
                        End If
                    End Using
                End If
            Else
                ret.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, "Yhteysistuntoa ei saatu muodostettua (Authentication).")
            End If
        Else
            ret.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, "Yhteysistuntoa ei saatu muodostettua (Customer).")
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Sentinel session ID returned whenever creation fails; derived classes may replace it.
    ''' </summary>
    Public Overridable Function InvalidSessionNumber() As String
        Return "-1"
    End Function
    ''' <summary>
    ''' Returns the new session ID, or InvalidSessionNumber with an error when the version differs
    ''' from ServerInterfaceVersion, required SSL is absent or construction fails.
    ''' </summary>
    Public Function CreateSession(ByVal vWebAppAuthProperties As SBWebAppAuthProperties,
                                  ByVal voProgramSettings As SBWebAppSettingsProgram,
                                  ByVal voRequest As System.Web.HttpRequest,
                                  ByVal vAuthMode As SBAppDataDBAuthProperties.SBDBAuthMode) As SBFunctionResult(Of String)
        Dim ret As New SBFunctionResult(Of String)
        ' Expired sessions are swept lazily here rather than by a timer. _OldSessionsKilled
        ' changes only when a sweep completes, so a failed sweep is retried on the next call.
        If DateDiff(DateInterval.Hour, _OldSessionsKilled, Now) > 0 Then
            KillOldSessions()
        End If
        _WebProgramSettings.WriteLogIF("CreateSession_Start", vWebAppAuthProperties.UserID, vWebAppAuthProperties.CustomerCode)
        Dim rInterfaceOk As Boolean
        If Equals(vWebAppAuthProperties.ClientInterfaceVersion, ServerInterfaceVersion) Then
            If IsSSLIfNeeded(voRequest.IsSecureConnection) Then
                rInterfaceOk = True
            Else
                ret.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, "SSL yhteys vaaditaan.")
                rInterfaceOk = False
            End If
        Else
            rInterfaceOk = False
            ret.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, "Virheellinen rajapintaversio.")
        End If
        If rInterfaceOk Then
            Using rSession As SBFunctionResult(Of SBWebAppSession(Of MyBAppType)) = CreateSessionItem(voProgramSettings, vWebAppAuthProperties, vAuthMode)
                If Not rSession.HasError Then
                    '--- Dont creat connection in DB. DB connections are handled by the transaction
                    rSession.ReturnValue.BApp.SessionID = GetSessionID()
                    ' The ID is set first because AddSession keys by it; if the ID already exists,
                    ' the new bus is terminated to release its resources.
                    If AddSession(rSession.ReturnValue) Then
                        ret.ReturnValue = rSession.ReturnValue.BApp.SessionID
                    Else
                        ret.ReturnValue = InvalidSessionNumber()
                        ret.SBErr.SetError(rSession.SBErr)
                        If Not IsNothing(rSession.ReturnValue) Then
                            rSession.ReturnValue.BApp.TerminateBApp()
                        End If
                    End If
                Else
                    ret.ReturnValue = InvalidSessionNumber()
                    ret.SBErr.SetError(rSession.SBErr)
                    ' The check is needed because CreateSessionItem leaves ReturnValue empty on
                    ' failure.
                    If Not IsNothing(rSession.ReturnValue) Then
                        rSession.ReturnValue.BApp.TerminateBApp()
                    End If
                End If
            End Using
        Else
            ret.ReturnValue = InvalidSessionNumber()
        End If
        _WebProgramSettings.WriteLogIF("CreateSession_End:", ret.ReturnValue, "")
        Return ret
    End Function

    ''' <summary>
    ''' True when the settings do not require SSL; otherwise the caller's SSL flag decides.
    ''' </summary>
    Private Function IsSSLIfNeeded(ByVal vConnectionBySSL As Boolean) As Boolean
        If _WebProgramSettings.RequireSecureConnection Then
            Return (_WebProgramSettings.RequireSecureConnection AndAlso vConnectionBySSL)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown ID. It neither checks expiry nor refreshes the timestamp, so
    ''' validation is left to IsSession.
    ''' </summary>
    Public Function GetBAppBySessionID(ByVal vSessionID As String) As MyBAppType
        GetBAppBySessionID = Nothing
        SyncLock CType(pucSessions, ICollection).SyncRoot
            If pucSessions.ContainsKey(vSessionID) Then
                GetBAppBySessionID = pucSessions.Item(vSessionID).BApp
            End If
        End SyncLock
    End Function
    Public Function KillSession(ByVal vSessionID As String, ByVal voCurrentHTTPContext As System.Web.HttpContext) As Boolean
        _WebProgramSettings.WriteLogIF("KillSession_Start:", vSessionID, "")
        ' IsSession both validates and refreshes the session. A missing HTTP context counts as
        ' non-SSL, so it fails whenever SSL is required.
        If IsSession(vSessionID, voCurrentHTTPContext IsNot Nothing AndAlso voCurrentHTTPContext.Request.IsSecureConnection) Then
            Dim rBApp As SBWebAppBus = GetBAppBySessionID(vSessionID)
            If Not IsNothing(rBApp) Then
                rBApp.TerminateBApp()
                rBApp = Nothing
            End If

            SyncLock CType(pucSessions, ICollection).SyncRoot
                If pucSessions.ContainsKey(vSessionID) Then
                    pucSessions.Remove(vSessionID)
                End If
            End SyncLock
            _WebProgramSettings.WriteLogIF("KillSession_End:", "True", "")
            Return True
        Else
            _WebProgramSettings.WriteLogIF("KillSession_End:", "False", "")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sliding expiry: a valid session gets its TimeStamp reset to now on each check, while one
    ''' that IsOld judges expired for SessionTimeoutMin is removed and reported missing.
    ''' </summary>
    Public Function IsSession(ByVal vSessionID As String, ByVal vConnectionBySSL As Boolean) As Boolean
        If IsSSLIfNeeded(vConnectionBySSL) Then
            SyncLock CType(pucSessions, ICollection).SyncRoot
                If Not pucSessions.ContainsKey(vSessionID) Then
                    Return False
                Else
                    If pucSessions.Item(vSessionID).IsOld(_WebProgramSettings.SessionTimeoutMin) Then
                        pucSessions.Remove(vSessionID)
                        Return False
                    Else
                        ' Assigning the function name instead of using Return lets the timestamp
                        ' update still run; the function then returns True.
                        IsSession = True
                        pucSessions.Item(vSessionID).TimeStamp = Now()
                    End If
                End If
            End SyncLock
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Refuses a duplicate ID and leaves the existing entry untouched.
    ''' </summary>
    Protected Overridable Function AddSession(ByVal viSession As SBWebAppSession(Of MyBAppType)) As Boolean
        SyncLock CType(pucSessions, ICollection).SyncRoot
            If Not pucSessions.ContainsKey(viSession.BApp.SessionID) Then
                pucSessions.Add(viSession.BApp.SessionID, viSession)
                Return True
            Else
                Return False
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' The sweep holds the dictionary lock, so other session calls wait until it ends.
    ''' </summary>
    Private Sub KillOldSessions()
        Dim riSessionItem As SBWebAppSession(Of MyBAppType)
        Dim riPair As KeyValuePair(Of String, SBWebAppSession(Of MyBAppType))
        If Not prKillSessionsProsessing Then
            Try
                prKillSessionsProsessing = True

                SyncLock CType(pucSessions, ICollection).SyncRoot
                    Dim rKillList As New List(Of String)
                    ' IDs are collected first and removed afterwards because a Dictionary cannot
                    ' change while it is being enumerated.
                    For Each riPair In pucSessions
                        riSessionItem = riPair.Value
                        If riSessionItem.IsOld(_WebProgramSettings.SessionTimeoutMin) Then
                            rKillList.Add(riSessionItem.BApp.SessionID.ToString)
                        End If
                    Next
                    For Each rSessionID In rKillList
                        pucSessions.Remove(rSessionID)
                    Next
                    prKillSessionsProsessing = False
                    _OldSessionsKilled = Now()
                End SyncLock

            Catch ex As Exception
                ' Errors are only logged; Finally clears the busy flag so a later call can sweep
                ' again.
                _WebProgramSettings.WriteLogIF("KillOldSessions", ex.ToString, "")
            Finally
                prKillSessionsProsessing = False
            End Try
        End If
        riSessionItem = Nothing : riPair = Nothing
    End Sub

    Private Function GetSessionID() As String
        Return Guid.NewGuid.ToString
    End Function
    Public Sub New(ByVal voWebProgramSettings As SBWebAppSettingsProgram)
        _WebProgramSettings = voWebProgramSettings
    End Sub
End Class
