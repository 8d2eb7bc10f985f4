Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports talnotec.db
Imports talnotec.db.User

''' <summary>
''' Connection data of one SQL Server session. The connection string comes from a template that
''' holds the tags |USER| and |PASSWORD| (SBDB.GenerateConnectionString).
''' </summary>
Public Class SBAppDataDBAuthProperties
    Inherits SBAppBusAuthProperties

    ''' <summary>
    ''' Bit values, so that a customer's allowed modes can be given as a mask (DBAuthModes).
    ''' USER: the user's own SQL Server login. TEMPORARY: a user that the program recognises (no
    ''' login of its own); the connection is made with the SB DB user. WINDOWS: integrated security.
    ''' </summary>
    Public Enum SBDBAuthMode
        USER = 1
        TEMPORARY = 2
        WINDOWS = 4
    End Enum

    Public ReadOnly Property AppTitle As String
    Public ReadOnly Property ConnectionStringTemplate As String
    Public ReadOnly Property UserIDStart As String
    Public ReadOnly Property AuthMode As SBDBAuthMode

    ''' <summary>
    ''' The login the program itself connects with in TEMPORARY mode.
    ''' </summary>
    Protected ReadOnly Property SBDBAuthUser As String
    Protected ReadOnly Property SBDBAuthPassword As String

    ''' <summary>
    ''' The user's name in the database; set by InitializeUserName.
    ''' </summary>
    Public Property UserName As String = ""

    Public Sub New(ByVal vAppTitle As String, ByVal vConnectionStringTemplate As String, ByVal vUserID As String, ByVal vPassword As String,
                   ByVal vUserIDStart As String, ByVal vAuthMode As SBDBAuthMode)
        Me.New(vAppTitle, vConnectionStringTemplate, vUserID, vPassword, vUserIDStart, vAuthMode, "", "")
    End Sub

    Public Sub New(ByVal vAppTitle As String, ByVal vConnectionStringTemplate As String, ByVal vUserID As String, ByVal vPassword As String,
                   ByVal vUserIDStart As String, ByVal vAuthMode As SBDBAuthMode, ByVal vSBDBAuthUser As String, ByVal vSBDBAuthPassword As String)
        _AppTitle = vAppTitle
        _ConnectionStringTemplate = SBFormat.RecoToBus_S(vConnectionStringTemplate)
        Me.UserID = SBFormat.RecoToBus_S(vUserID)
        Me.Password = SBFormat.RecoToBus_S(vPassword)
        _UserIDStart = SBFormat.RecoToBus_S(vUserIDStart)
        _AuthMode = vAuthMode
        _SBDBAuthUser = SBFormat.RecoToBus_S(vSBDBAuthUser)
        _SBDBAuthPassword = SBFormat.RecoToBus_S(vSBDBAuthPassword)
    End Sub

    ''' <summary>
    ''' Builds the template from a server address and a database name.
    ''' </summary>
    Public Sub New(ByVal vAppTitle As String, ByVal vServerAddress As String, ByVal vDatabaseName As String, ByVal vUserIDStart As String,
                   ByVal vUserID As String, ByVal vPassword As String, ByVal vAuthMode As SBDBAuthMode)
        Me.New(vAppTitle, SBDB.ReturnConnectionString("", "|USER|", "|PASSWORD|", vDatabaseName, vServerAddress, False, "", False),
               vUserID, vPassword, vUserIDStart, vAuthMode)
    End Sub

    ''' <summary>
    ''' The template filled in for the auth mode, with AppTitle as the application name.
    ''' </summary>
    Public ReadOnly Property ConnectionString As String
        Get
            Dim loBuilder As SqlConnectionStringBuilder
            Select Case AuthMode
                Case SBDBAuthMode.TEMPORARY
                    loBuilder = New SqlConnectionStringBuilder(SBDB.GenerateConnectionString(ConnectionStringTemplate, SBDBAuthUser, SBDBAuthPassword))
                Case SBDBAuthMode.WINDOWS
                    loBuilder = New SqlConnectionStringBuilder(SBDB.GenerateConnectionString(ConnectionStringTemplate, "", ""))
                    loBuilder.Remove("User ID")
                    loBuilder.Remove("Password")
                    loBuilder.IntegratedSecurity = True
                Case Else
                    loBuilder = New SqlConnectionStringBuilder(SBDB.GenerateConnectionString(ConnectionStringTemplate, UserID, Password))
            End Select
            If Not SBYle.YLEOnkoArvoTyhjaTaiNull(AppTitle) Then
                loBuilder.ApplicationName = AppTitle
            End If
            Return loBuilder.ConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Signs in with ConnectionString and reads the login's user name in the database. A login
    ''' must start with UserIDStart when one is set. In TEMPORARY mode the user name is the UserID.
    ''' </summary>
    Public Function InitializeUserName() As SBFunctionErrorResult
        Dim loReply As New SBFunctionErrorResult
        If AuthMode = SBDBAuthMode.USER AndAlso UserIDStart.Length > 0 AndAlso
           Not UserID.StartsWith(UserIDStart, StringComparison.OrdinalIgnoreCase) Then
            loReply.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, "Invalid user ID.")
            Return loReply
        End If
        Try
            Using loConnection As New SqlConnection(ConnectionString)
                loConnection.Open()
                If AuthMode = SBDBAuthMode.TEMPORARY Then
                    UserName = UserID
                Else
                    Using loLogin As SBFunctionResult(Of String) = SBDBUser.ReturnLoggedInLogin(loConnection)
                        If Not loLogin.HasError(loReply.SBErr) Then
                            Using loUser As SBFunctionResult(Of String) = SBDBUser.ReturnUserNameInDB(loLogin.ReturnValue, loConnection)
                                If Not loUser.HasError(loReply.SBErr) Then
                                    UserName = SBFormat.RecoToBus_S(loUser.ReturnValue)
                                End If
                            End Using
                        End If
                    End Using
                End If
                loConnection.Close()
            End Using
        Catch ex As Exception
            loReply.SBErr.SetError(ex)
        End Try
        ' A failed sign-in can come back from SqlClient with number 0, which would read as no error.
        If loReply.SBErr.ErrorNumber = 0 AndAlso loReply.SBErr.ErrorText <> "" Then
            loReply.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, loReply.SBErr.ErrorText, loReply.SBErr.ErrorInfo)
        End If
        Return loReply
    End Function

End Class
