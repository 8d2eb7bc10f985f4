Option Explicit On
Option Infer Off

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports talnotec.Common.Bus
Imports talnotec.db
Imports talnotec.Common.Dat


Namespace QuariRex
''' <summary>
''' Keeps every open session in memory and controls their lifetime: CreateSession purges expired
''' sessions, builds and checks a new session, and registers it under a GUID. IsSession validates a
''' session and keeps it alive, and KillSession removes one.
''' </summary>
Public Class clsBSessions

    ''' <summary>
    ''' Holds the ciSession objects, keyed by their SessionID string, so every lookup and removal
    ''' goes through the session ID.
    ''' </summary>
    Public pucSessions As New Collection
    ''' <summary>
    ''' Set while KillOldSessions runs, so a nested call returns at once instead of sweeping the
    ''' collection a second time.
    ''' </summary>
    Private prKillSessionsProsessing As Boolean
    ''' <summary>
    ''' Holds the error from the most recent failing call; callers read it after a False or empty
    ''' return.
    ''' </summary>
    Public SBErr As New SBWebErr

    ''' <summary>
    ''' Returns the new session ID, or "" if initialisation, the database version check or
    ''' registration fails. In each of these failure cases SBErr holds the reason, copied from the
    ''' object that failed. Expired sessions are removed first, so each login also cleans up the
    ''' collection.
    ''' </summary>
    Public Function CreateSession(ByVal vUserName As String, ByVal vPassword As String, _
        ByVal vAbsolutePath As String, ByVal voLogiWriter As clsBWriteLog, ByVal vIsAuthenticated As Boolean) As String

        Dim loSession As New ciSession
        Dim loDBPort As SBWebDBPort
        Dim loYleBus As clsBYle
        Dim llOk As Boolean

        Call KillOldSessions(voLogiWriter)

        loSession.UserName = vUserName
        loSession.Password = vPassword
        loSession.IsAuthenticated = vIsAuthenticated

        If loSession.InitSession(vAbsolutePath, voLogiWriter) Then

            ' The database port and business object exist only for the version check, which runs
            ' against the connection string the session just loaded.
            loDBPort = New SBWebDBPort(loSession.puoDBSettings.ConnectionString)
            loYleBus = New clsBYle(loDBPort)

            ' Besides the True/False result, CheckDatabaseVersion stores the version it read in
            ' the session's DB settings.
            llOk = loYleBus.CheckDatabaseVersion(loSession, voLogiWriter)
            If llOk Then

                loSession.SessionID = GetSessionID()
                ' AddSession fills SBErr itself when it fails, so nothing is copied here.
                If Me.AddSession(loSession, voLogiWriter) Then
                    CreateSession = loSession.SessionID
                Else
                    CreateSession = ""
                End If

            Else

                CreateSession = ""
                SBErr.AsetaVirheO(loYleBus.SBErr)

            End If

            loYleBus = Nothing
            loDBPort = Nothing

        Else

            SBErr.AsetaVirheO(loSession.SBErr)
            CreateSession = ""

        End If

    End Function

    ''' <summary>
    ''' Returns True both when the session is removed and when it does not exist. In the second
    ''' case, IsSession has already left an invalid-session or session-expired error in SBErr.
    ''' Returns False only on an exception, with a server error recorded.
    ''' </summary>
    Public Function KillSession(ByVal vSessionID As String, ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lxQualifiedName As System.Xml.XmlQualifiedName

        Try

            If IsSession(vSessionID, voLogiWriter) Then

                pucSessions.Remove(vSessionID.ToString)
                KillSession = True

            Else 'itse ei ole jo session

                KillSession = True
                'eli mitään ongelmaa, koska ei ole session

            End If

        Catch ex2 As Exception

            lxQualifiedName = New Xml.XmlQualifiedName("Client.Unexpected")
            SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex2.Message.ToString, lxQualifiedName, "An unexpected exception occured on the server", False)
            KillSession = False

        End Try

    End Function

    ''' <summary>
    ''' Three outcomes. An unknown ID records an invalid-session error. An expired session is
    ''' removed and records a session-expired error. A live session gets its TimeStamp reset to Now,
    ''' so each successful check renews it.
    ''' </summary>
    Public Function IsSession(ByVal vSessionID As String, ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lxQualifiedName As System.Xml.XmlQualifiedName

        If SBWebYle.YLEPalautaCollectionItemKeylla(pucSessions, vSessionID, voLogiWriter) Is Nothing Then

            IsSession = False

            lxQualifiedName = New Xml.XmlQualifiedName("Client.Context")
            SBErr.AsetaVirhe(MY_DETAILERR_INVALIDSESSION, "Invalid session ID", lxQualifiedName, "The request context is invalid", False)

        Else

            ' The collection item is accessed late-bound, since Option Strict is not on in this
            ' file.
            If pucSessions(vSessionID).IsOld(voLogiWriter) Then 'vanhentunut

                pucSessions.Remove(vSessionID.ToString)
                IsSession = False

                lxQualifiedName = New Xml.XmlQualifiedName("Client.Context")
                SBErr.AsetaVirhe(MY_DETAILERR_SESSIONEXPIRED, "Session expired", lxQualifiedName, "The request context is invalid", False)

            Else 'update sessio timestamp

                IsSession = True
                pucSessions(vSessionID).TimeStamp = Now

            End If

        End If

    End Function

    ''' <summary>
    ''' Registers a session under its SessionID and returns True. Returns False if the ID is already
    ''' present or the Collection rejects the add.
    ''' </summary>
    Private Function AddSession(ByVal viSession As ciSession, ByVal voLogiWriter As clsBWriteLog) As Boolean

        Dim lxQualifiedName As Xml.XmlQualifiedName

        ' For a fresh ID, IsSession is expected to fail and record an invalid-session error. That
        ' expected error is cleared below, so a successful login does not report it.
        If Not IsSession(viSession.SessionID, voLogiWriter) Then    'se on ok

            If SBErr.VirheNro = MY_DETAILERR_INVALIDSESSION Then
                SBErr.ClearError()
            End If

            Try

                ' Collection.Add throws if the key already exists; the Catch turns this into a
                ' server error.
                pucSessions.Add(viSession, viSession.SessionID)
                AddSession = True

            Catch ex2 As Exception

                voLogiWriter.WriteLog("AddSession", ex2.Message)

                lxQualifiedName = New Xml.XmlQualifiedName("Client.Unexpected")
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex2.Message, lxQualifiedName, "An unexpected exception occured on the server", False)

                AddSession = False

            End Try

        Else

            AddSession = False
            voLogiWriter.WriteLog("AddSession", "Session allready exists:", viSession.SessionID.ToString)

        End If

        lxQualifiedName = Nothing

    End Function

    ''' <summary>
    ''' Returns a new GUID in its default hyphenated 36-character form, for example
    ''' "xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx".
    ''' </summary>
    Private Function GetSessionID() As String

        Return Guid.NewGuid.ToString

    End Function

    ''' <summary>
    ''' Removes expired sessions in two passes. The first collects their IDs; the second removes
    ''' them, because removing items from a Collection during For Each would break the enumeration.
    ''' Errors in either pass are swallowed, so cleanup never blocks the login that triggered it.
    ''' </summary>
    Private Sub KillOldSessions(ByVal voLogiWriter As clsBWriteLog)

        Dim loSession As ciSession
        Dim llKIND As Integer
        Dim luoSessionsForKilling As Collection

        If Not prKillSessionsProsessing Then

            prKillSessionsProsessing = True
            luoSessionsForKilling = New Collection

            Try

                For Each loSession In pucSessions
                    If loSession.IsOld(voLogiWriter) Then
                        voLogiWriter.WriteLog("KillOldSessions", "IsOldSession", loSession.SessionID.ToString)
                        luoSessionsForKilling.Add(loSession.SessionID.ToString)
                    End If
                Next

            Catch ex As Exception

            End Try

            ' Collection indexes start at 1, so the loop runs from 1 to Count.
            For llKIND = 1 To luoSessionsForKilling.Count

                Try

                    pucSessions.Remove(luoSessionsForKilling(llKIND))

                Catch ex As Exception

                End Try

            Next

            ' The guard flag is cleared only after both passes finish.
            prKillSessionsProsessing = False

        End If

    End Sub

End Class
End Namespace
