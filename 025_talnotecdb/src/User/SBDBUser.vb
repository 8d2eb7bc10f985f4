' Manages SQL Server logins, database users and their role memberships by composing T-SQL text or
' stored-procedure calls and running them on a connection the caller supplies; nothing here opens
' or closes that connection. Most operations come as a pair of overloads, one for OleDb and one
' for SqlClient, and report through SBFunctionResult (ReturnValue plus SBErr) or, for the
' SqlClient-only helpers, through the SBSQLClientFunctionResult built by the local SQLExecute. The
' value from ReturnSQLServerVersion decides whether login and user creation use the older system
' procedures or CREATE LOGIN and CREATE USER, while UserLevel switches between server logins and
' database-level users. The usual order is to create a login, grant it a user in the database and
' then add roles, and deletion revokes the database user before any login is dropped. The
' migration methods collect the members of a database role and pass each one to
' sp_migrate_user_to_contained.
Imports talnotec.Common.Bus
Imports talnotec.db.SQL

Namespace User
Public Class SBDBUser

    ''' <summary>
    ''' Role names for the role arguments of the methods below. The db_ names are database roles,
    ''' used with sp_addrolemember, sp_droprolemember and sp_helprolemember, while sysadmin and
    ''' securityadmin are server roles of the kind DoesLoginHaveServerRole looks up with
    ''' sp_helpsrvrolemember. GrantUserReadAndWriteAccessToDatabase and GrantLoginAccessToDatabase
    ''' use the reader and writer names themselves.
    ''' </summary>
    Public Const VMY_DBROLE_DB_OWNER As String = "db_owner"
    Public Const VMY_DBROLE_DB_DATAREADER As String = "db_datareader"
    Public Const VMY_DBROLE_DB_DATAWRITER As String = "db_datawriter"
    Public Const VMY_DBROLE_DB_ACCESSADMIN As String = "db_accessadmin"
    Public Const VMY_DBROLE_DB_SECURITYADMIN As String = "db_securityadmin"
    Public Const VMY_SRVROLE_SYSADMIN As String = "sysadmin"
    Public Const VMY_SRVROLE_SECURITYADMIN As String = "securityadmin"

    ''' <summary>
    ''' Kind of login. pniSQLServer selects the password-based statements (sp_addlogin, CREATE
    ''' LOGIN, sp_droplogin). The two Windows kinds select sp_grantlogin and sp_revokelogin, which
    ''' take no password.
    ''' </summary>
    Public Enum pnuLoginType
        pniNTLogin
        pniNTGroup
        pniSQLServer
        ' Other names of the same types, as the admin site uses them.
        pniNTUser = pniNTLogin
        NTUser = pniNTLogin
        NTGroup = pniNTGroup
        SQLServerAuthentication = pniSQLServer
        SQLServerLogin = pniSQLServer
    End Enum

    ''' <summary>
    ''' Server generations that ReturnSQLServerVersion can recognise. AddLoginToServer and
    ''' GrantUserAccessToDatabase treat eniUnKnown exactly like eniSQL2000 and treat every later
    ''' value alike, so an unrecognised server gets the older system procedures.
    ''' </summary>
    Public Enum pnuSQLServerVersion
        eniUnKnown
        eniSQL2000
        eniSQL2005
        eniSQL2008
        eniSQL2012
        eniSQL2014
        ' Other names of eniUnKnown (a version not read or not recognised).
        NotSet = eniUnKnown
        Null = eniUnKnown
    End Enum

    ''' <summary>
    ''' Where an account lives. Server means a server login with a database user mapped to it.
    ''' Contained means the account is a database user handled with CREATE USER, ALTER USER and DROP
    ''' USER, and no server login is created for it.
    ''' </summary>
    Public Enum UserLevel
        Server
        Contained
    End Enum

    ''' <summary>
    ''' Takes a database user out of a role with sp_droprolemember. ReturnValue is True when
    ''' SBDB.SQLExecute reports no error; otherwise it is False and the SBDB error is copied into
    ''' SBErr. Both names go through SBFormat.BusToSQL_S_DB before being joined into the statement
    ''' text.
    ''' </summary>
    Public Shared Function RemoveDBRoleFromUser(ByVal vUserName As String, ByVal vRole As String, ByVal voConnection As System.Data.OleDb.OleDbConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        RemoveDBRoleFromUser = New SBFunctionResult(Of Boolean)
        loSQL = "EXEC sp_droprolemember @rolename = " & SBFormat.BusToSQL_S_DB(vRole) & ", @membername =" & SBFormat.BusToSQL_S_DB(vUserName)
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If Not lrDBData.HasError() Then
                RemoveDBRoleFromUser.ReturnValue = True
            Else
                RemoveDBRoleFromUser.ReturnValue = False
                RemoveDBRoleFromUser.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''' <summary>
    ''' SqlClient counterpart of the overload above. It builds the same sp_droprolemember text and
    ''' reports the outcome the same way.
    ''' </summary>
    Public Shared Function RemoveDBRoleFromUser(ByVal vUserName As String, ByVal vRole As String, ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        RemoveDBRoleFromUser = New SBFunctionResult(Of Boolean)
        loSQL = "EXEC sp_droprolemember @rolename = " & SBFormat.BusToSQL_S_DB(vRole) & ", @membername =" & SBFormat.BusToSQL_S_DB(vUserName)
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If Not lrDBData.HasError() Then
                RemoveDBRoleFromUser.ReturnValue = True
            Else
                RemoveDBRoleFromUser.ReturnValue = False
                RemoveDBRoleFromUser.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Adds a database user to a role with sp_addrolemember, and ReturnValue is True on success.
    ''' When SBDB reports an error, ReturnValue and SBErr are set only if that error carries text.
    ''' An error without text leaves ReturnValue as the parameterless SBFunctionResult constructor
    ''' left it.
    ''' </summary>
    Public Shared Function AddDBRoleToUser(ByVal vUserName As String, ByVal vRole As String, ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        AddDBRoleToUser = New SBFunctionResult(Of Boolean)
        loSQL = "EXEC sp_addrolemember @rolename = " & SBFormat.BusToSQL_S_DB(vRole) & ", @membername =" & SBFormat.BusToSQL_S_DB(vUserName)
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If Not lrDBData.HasError() Then
                AddDBRoleToUser.ReturnValue = True
            Else
                ' An ErrorText of Nothing skips both assignments below.
                If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                    AddDBRoleToUser.ReturnValue = False
                    AddDBRoleToUser.SBErr.SetError(lrDBData.SBErr)
                End If
            End If
        End Using
    End Function

    ''' <summary>
    ''' SqlClient overload of AddDBRoleToUser. Unlike the OleDb version, it formats the member name
    ''' with SBDBSQL.SQLFormatLogin(…, True) rather than SBFormat.BusToSQL_S_DB; the role name is
    ''' formatted the same way in both.
    ''' </summary>
    Public Shared Function AddDBRoleToUser(ByVal vUserName As String, ByVal vRole As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        AddDBRoleToUser = New SBFunctionResult(Of Boolean)
        loSQL = "EXEC sp_addrolemember @rolename = " & SBFormat.BusToSQL_S_DB(vRole) & ", @membername = " & SBDBSQL.SQLFormatLogin(vUserName, True)
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If Not lrDBData.HasError() Then
                AddDBRoleToUser.ReturnValue = True
            Else
                If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                    AddDBRoleToUser.ReturnValue = False
                    AddDBRoleToUser.SBErr.SetError(lrDBData.SBErr)
                End If
            End If
        End Using
    End Function

    ''<summary>Tarkistaa onko login olemassa palvelimessa.</summary>
    ''<param name="vLogin">Tarkastettava loginnimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function DoesLoginExist(vLogin As String, vLoginType As pnuLoginType, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Return DoesLoginExist(vLogin, vLoginType, voConnection, False)
    End Function

    ''<param name="vLogin">Tarkastettava loginnimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function DoesLoginExist(vLogin As String, vLoginType As pnuLoginType, ByVal voConnection As SqlClient.SqlConnection, ByVal vCheckFromMasterSysLogins As Boolean) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        DoesLoginExist = New SBFunctionResult(Of Boolean)(False)
        ''loginName loginSID createDate updateDate
        If vCheckFromMasterSysLogins Then
            loSQL = "select loginname as LoginExists from master..syslogins WHERE loginname = " & SBFormat.BusToSQL_S_DB(vLogin, Nothing, True)
        Else
            loSQL = "sp_helplogins " & SBDBSQL.SQLFormatLogin(vLogin, True)
        End If
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError() Then
                Using lroData = lrDBData.ReturnValue
                    ' Only the first Read matters, because one row is enough. The Using block
                    ' disposes the reader without reading further rows.
                    If lroData.Read() Then
                        DoesLoginExist.ReturnValue = True
                    End If
                End Using
            Else
                DoesLoginExist.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<summary>Tarkistaa onko login olemassa palvelimessa.</summary>
    ''<param name="vLogin">Tarkastettava loginnimi</param>
    ''<param name="voConnection">OleDbConnection-olio</param>
    Public Shared Function DoesLoginExist(vLogin As String, vLoginType As pnuLoginType, ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        DoesLoginExist = New SBFunctionResult(Of Boolean)(False)
        ''loginName loginSID createDate updateDate
        loSQL = "sp_helplogins " & SBFormat.BusToSQL_S_DB(vLogin)
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError() Then
                Dim loData = lrDBData.ReturnValue
                If loData.Read() Then
                    DoesLoginExist.ReturnValue = True
                End If
                ' Closed explicitly because this reader is not in a Using block; the SBDB result
                ' wrapper is still disposed afterwards.
                loData.Close()
            Else
                DoesLoginExist.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<param name="voConnection">OleDbConnection-olio</param>
    Public Shared Function AddNewLogin(vLogin As String, vPassword As String, vLoginType As pnuLoginType, vDefaultDatabase As String, ByVal voConnection As OleDb.OleDbConnection, userLevel As UserLevel) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        AddNewLogin = New SBFunctionResult(Of Boolean)(True)
        Try
            ' pniNTLogin and pniNTGroup, with all their aliases, fall to the Else branch and
            ' sp_grantlogin. vPassword, vDefaultDatabase and userLevel are then ignored.
            If vLoginType = pnuLoginType.pniSQLServer Then
                If userLevel = UserLevel.Server Then

                    ''OLEDB
                    loSQL = "EXEC sp_addlogin " & SBFormat.BusToSQL_S_DB(vLogin) & ", " & SBFormat.BusToSQL_S_DB(vPassword) & ", " & SBFormat.BusToSQL_S_DB(vDefaultDatabase)
                ElseIf userLevel = UserLevel.Contained Then
                    ' Nothing or an empty string gives a user without a password clause. For
                    ' example, vPassword = "" produces only CREATE USER followed by the formatted
                    ' name.
                    If String.IsNullOrEmpty(vPassword) Then

                        ''OLEDB
                        loSQL = "CREATE USER " & SBDBSQL.SQLFormatLogin(vLogin, True)
                    Else

                        ''OLEDB
                        loSQL = "CREATE USER " & SBDBSQL.SQLFormatLogin(vLogin, True) & " WITH PASSWORD=" & SBFormat.BusToSQL_S_DB(vPassword)
                    End If
                Else
                    ' This is raised inside the Try, so the general Catch below records it in
                    ' SBErr and the caller receives a result rather than an exception.
                    Throw New ArgumentException("Invalid UserLevel", "userLevel")
                End If
            Else
                ''OLEDB
                loSQL = "sp_grantlogin " & SBFormat.BusToSQL_S_DB(vLogin)
            End If
            Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
                If Not lrDBData.HasError() Then
                    ' Leaves the Try once the statement has succeeded; the Using block still
                    ' disposes the SBDB result on the way out.
                    Exit Try
                Else
                    ' An error with no text is not copied, so nothing is recorded for it.
                    If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                        AddNewLogin.SBErr.SetError(lrDBData.SBErr)
                    End If
                End If
            End Using

        Catch loDBEx As OleDb.OleDbException
            ' Exceptions from the OleDb provider are recorded through their own SetError overload;
            ' any other exception falls to the next clause.
            AddNewLogin.SBErr.SetError(loDBEx)
        Catch loEx As Exception
            AddNewLogin.SBErr.SetError(loEx)
        End Try
    End Function

    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function AddNewLogin(vLogin As String, vPassword As String, vLoginType As pnuLoginType, vDefaultDatabase As String, ByVal voConnection As SqlClient.SqlConnection, userLevel As UserLevel) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        AddNewLogin = New SBFunctionResult(Of Boolean)(True)
        Try
            If vLoginType = pnuLoginType.pniSQLServer Then
                If userLevel = UserLevel.Server Then
                    loSQL = "EXEC sp_addlogin " & SBFormat.BusToSQL_S_DB(vLogin) & ", " & SBFormat.BusToSQL_S_DB(vPassword) & ", " & SBFormat.BusToSQL_S_DB(vDefaultDatabase)
                ElseIf userLevel = UserLevel.Contained Then
                    If String.IsNullOrEmpty(vPassword) Then
                        loSQL = "CREATE USER " & SBDBSQL.SQLFormatLogin(vLogin, True)
                    Else
                        loSQL = "CREATE USER " & SBDBSQL.SQLFormatLogin(vLogin, True) & " WITH PASSWORD=" & SBFormat.BusToSQL_S_DB(vPassword)
                    End If
                Else
                    Throw New ArgumentException("Invalid UserLevel", "userLevel")
                End If
            Else
                loSQL = "sp_grantlogin " & SBFormat.BusToSQL_S_DB(vLogin)
            End If
            Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
                If Not lrDBData.HasError() Then
                    Exit Try
                Else
                    If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                        AddNewLogin.SBErr.SetError(lrDBData.SBErr)
                    End If
                End If
            End Using

        Catch loDBEx As SqlClient.SqlException
            AddNewLogin.SBErr.SetError(loDBEx)
        Catch loEx As Exception
            AddNewLogin.SBErr.SetError(loEx)
        End Try
    End Function

    ''<param name="vServerVersion">Tiedossa oleva SQL Server'in versio</param>
    ''<param name="vCheckPolicy">True - Checks the password policy or complexity like size, strength, minimum length, etc.</param>
    ''<param name="voConnection">Tietokantayhteys, SqlConnection-olio</param>
    ''<param name="voTransAction">SqlTransaction-olio</param>
    Public Shared Function AddLoginToServer(vServerVersion As pnuSQLServerVersion, vLogin As String, vPassword As String, vLoginType As pnuLoginType, vDefaultDatabase As String, ByVal vCheckPolicy As Boolean, ByVal voConnection As SqlClient.SqlConnection, ByVal voTransAction As SqlClient.SqlTransaction) As SBSQLClientFunctionResult
        Dim loSQL As String
        Select Case vServerVersion
            Case pnuSQLServerVersion.eniUnKnown, pnuSQLServerVersion.eniSQL2000
                If vLoginType = pnuLoginType.pniSQLServer Then
                    loSQL = "EXEC sp_addlogin " & SBFormat.BusToSQL_S_DB(vLogin) & ", " & SBFormat.BusToSQL_S_DB(vPassword) & ", " & SBFormat.BusToSQL_S_DB(vDefaultDatabase)
                Else
                    loSQL = "sp_grantlogin " & SBFormat.BusToSQL_S_DB(vLogin)
                End If

            Case Else
                If vLoginType = pnuLoginType.pniSQLServer Then
                    Dim loBuilder As New System.Text.StringBuilder
                    loBuilder.Append("CREATE LOGIN " & SBDBSQL.SQLFormatLogin(vLogin, True))
                    loBuilder.Append(" WITH PASSWORD = " & SBFormat.BusToSQL_S_DB(vPassword))
                    ' The length of the trimmed string converts to True when it is non-zero, so an
                    ' empty, blank or Nothing database name leaves DEFAULT_DATABASE out. The name
                    ' is bracketed with any ] doubled; for example, "my]db" gives DEFAULT_DATABASE
                    ' = [my]]db].
                    If Len(Trim(vDefaultDatabase)) Then loBuilder.Append(", DEFAULT_DATABASE = [" & Replace(Trim(vDefaultDatabase), "]", "]]") & "]")
                    ' IIf returns Object, hence the ToString. A vCheckPolicy of True appends
                    ' CHECK_POLICY = ON, and False appends OFF.
                    loBuilder.Append(", CHECK_POLICY = " & IIf(vCheckPolicy, "ON", "OFF").ToString)
                    loSQL = loBuilder.ToString
                Else
                    loSQL = "sp_grantlogin " & SBFormat.BusToSQL_S_DB(vLogin)
                End If
        End Select
        ' The transaction may be Nothing, in which case SQLExecute leaves the command's
        ' Transaction unset.
        AddLoginToServer = SQLExecute(loSQL, voConnection, voTransAction)
    End Function

    ''<summary>Suorittaa annetun SQL:n.</summary>
    ''<param name="vSQL">SQL-string tietokannanmuokkaukseen</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    ''<param name="voTrans">SqlTransaction-olio</param>
    Public Shared Function SQLExecute(ByVal vSQL As String, voConnection As SqlClient.SqlConnection, ByVal voTrans As SqlClient.SqlTransaction) As SBSQLClientFunctionResult
        SQLExecute = New SBSQLClientFunctionResult
        Try
            ''vaihdetaan sqlit Oraclen mukaisiksi, jos dba on oracle, muussa tapauksessa ei muutoksia
            vSQL = SBDBSQL.DBDAOSQLToADO(vSQL, SBConst.SBADODatabaseType.SqlServer2000)
            Using loDBCommand = New SqlClient.SqlCommand(vSQL, voConnection)
                If Not IsNothing(voTrans) Then
                    loDBCommand.Transaction = voTrans
                End If
                SQLExecute.ReturnValue = loDBCommand.ExecuteNonQuery
            End Using

        Catch loSqlEx As SqlClient.SqlException
            SQLExecute.SBSQLErr.SetError(loSqlEx)
        End Try
    End Function

    ''' <summary>
    ''' Creates the database user for a login. Legacy versions (eniUnKnown, eniSQL2000) call
    ''' sp_grantdbaccess with the login first and the user name second. Later versions issue CREATE
    ''' USER name FOR LOGIN login. No transaction is passed.
    ''' </summary>
    Public Shared Function GrantUserAccessToDatabase(vServerVersion As pnuSQLServerVersion, vLogin As String, vUserName As String, ByVal voConnection As SqlClient.SqlConnection) As SBSQLClientFunctionResult
        Dim loSQL As String = ""
        Select Case vServerVersion
            Case pnuSQLServerVersion.eniUnKnown, pnuSQLServerVersion.eniSQL2000
                loSQL = "EXEC sp_grantdbaccess " & SBFormat.BusToSQL_S_DB(vLogin) & ", " & SBFormat.BusToSQL_S_DB(vUserName)
            Case Else
                ' The user name comes first and the login follows FOR LOGIN, the reverse of the
                ' sp_grantdbaccess argument order above.
                loSQL = "CREATE USER " & SBDBSQL.SQLFormatLogin(vUserName, True) & " FOR LOGIN " & SBDBSQL.SQLFormatLogin(vLogin, True)
        End Select
        GrantUserAccessToDatabase = SQLExecute(loSQL, voConnection, Nothing)
    End Function

    ''<summary>annetaan userName:lle oikeudet DB_DataReader- ja DB_DataWriter-tietokantaroolit = luku- ja kirjotusoikeudet.</summary>
    Public Shared Function GrantUserReadAndWriteAccessToDatabase(vUserName As String, ByVal voConnection As SqlClient.SqlConnection) As SBSQLClientFunctionResult
        Dim loSQL As String
        ' The reader role is added first, and the writer role is attempted only if that succeeded.
        ' The function returns the result of the last statement it ran.
        loSQL = "EXEC sp_addrolemember " & SBFormat.BusToSQL_S_DB(VMY_DBROLE_DB_DATAREADER) & ", " & SBDBSQL.SQLFormatLogin(vUserName, True)
        GrantUserReadAndWriteAccessToDatabase = SQLExecute(loSQL, voConnection, Nothing)
        ' HasError on the first result decides. On failure, that first result is what the caller
        ' receives, and if the writer step later fails, the reader membership already added stays
        ' in place.
        If Not GrantUserReadAndWriteAccessToDatabase.HasError Then
            loSQL = "EXEC sp_addrolemember " & SBFormat.BusToSQL_S_DB(VMY_DBROLE_DB_DATAWRITER) & ", " & SBDBSQL.SQLFormatLogin(vUserName, True)
            GrantUserReadAndWriteAccessToDatabase = SQLExecute(loSQL, voConnection, Nothing)
        End If
    End Function

    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function ReturnSQLServerVersion(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of pnuSQLServerVersion)
        ReturnSQLServerVersion = New SBFunctionResult(Of pnuSQLServerVersion)
        ReturnSQLServerVersion.ReturnValue = pnuSQLServerVersion.eniUnKnown
        Dim loServerVersion As String
        Using lrResult = SBDB.ReadOneValueFromDBWithQuery("SELECT SERVERPROPERTY('productversion')", voConnection)
            If Not lrResult.HasError Then
                loServerVersion = SBFormat.RecoToBus_S(lrResult.ReturnValue)
                ' These are prefix tests, so only the leading major part decides. For example, a
                ' value starting with "11." gives eniSQL2012 whatever follows it.
                If loServerVersion.StartsWith("8.") Then
                    ReturnSQLServerVersion.ReturnValue = pnuSQLServerVersion.eniSQL2000
                ElseIf loServerVersion.StartsWith("9.") Then
                    ReturnSQLServerVersion.ReturnValue = pnuSQLServerVersion.eniSQL2005

                ElseIf loServerVersion.StartsWith("10.") Then
                    ReturnSQLServerVersion.ReturnValue = pnuSQLServerVersion.eniSQL2008
                ElseIf loServerVersion.StartsWith("11.") Then
                    ReturnSQLServerVersion.ReturnValue = pnuSQLServerVersion.eniSQL2012
                ElseIf loServerVersion.StartsWith("12.") Then
                    ReturnSQLServerVersion.ReturnValue = pnuSQLServerVersion.eniSQL2014
                End If
            Else
                ReturnSQLServerVersion.SBErr.SetError(lrResult.SBErr)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Removes the database user with sp_revokedbaccess and no transaction. Any server login is
    ''' left as it is.
    ''' </summary>
    Public Shared Function RevokeUserAccess(vUserName As String, ByVal voConnection As SqlClient.SqlConnection) As SBSQLClientFunctionResult
        Dim loSQL As String
        loSQL = "EXEC sp_revokedbaccess " & SBDBSQL.SQLFormatLogin(vUserName, True)
        RevokeUserAccess = SQLExecute(loSQL, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Removes an account in a single statement. At Contained level it drops the database user
    ''' named vLogin. At Server level it drops the server login, using sp_droplogin for SQL Server
    ''' logins and sp_revokelogin for the Windows kinds. Unlike DeleteLogin, it does not revoke
    ''' database access first.
    ''' </summary>
    Public Shared Function DropLogin(vLogin As String, vLoginType As pnuLoginType, ByVal voConnection As SqlClient.SqlConnection, userLevel As UserLevel) As SBSQLClientFunctionResult
        Dim loSQL As String = ""
        Select Case userLevel
            Case UserLevel.Contained
                loSQL = GetDropUserSqlContained(vLogin)
            Case UserLevel.Server
                Select Case vLoginType
                    Case pnuLoginType.pniSQLServer
                        ''sp_droplogin [ @loginame = ] 'login'
                        loSQL = "EXEC sp_droplogin " & SBDBSQL.SQLFormatLogin(vLogin, True)
                    Case pnuLoginType.pniNTGroup, pnuLoginType.pniNTLogin
                        ''sp_revokelogin [ @loginame = ] 'login'
                        loSQL = "EXEC sp_revokelogin " & SBFormat.BusToSQL_S_DB(vLogin)
                End Select
        End Select
        DropLogin = SQLExecute(loSQL, voConnection, Nothing)
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="vUserName">Loginin vastaavan tietokantaolion nimi</param>
    ''<param name="voConnection">OleDbConnection-olio</param>
    ''<remarks>Handling of an error or exception: 
    ''<list type="bullet">
    ''    <item>ReturnValue = True: Successfully deleted and no need to handle it further</item>
    ''    <item>ReturnValue = False: Handle it further</item>
    ''</list></remarks>
    Public Shared Function DeleteLogin(vLogin As String, vUserName As String, vLoginType As pnuLoginType, ByVal voConnection As OleDb.OleDbConnection, userLevel As UserLevel) As SBFunctionResult(Of Boolean)
        Dim loSQL As String = ""
        DeleteLogin = New SBFunctionResult(Of Boolean)(True)
        Select Case userLevel
            Case UserLevel.Server
                loSQL = "EXEC sp_revokedbaccess " & SBFormat.BusToSQL_S_DB(vUserName)
            Case UserLevel.Contained
                loSQL = GetDropUserSqlContained(vLogin)
        End Select
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            ' An error whose ErrorText is Nothing changes nothing, so ReturnValue stays True.
            If lrDBData.HasError Then
                If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                    DeleteLogin.ReturnValue = False
                    DeleteLogin.SBErr.SetError(lrDBData.SBErr)
                End If
            Else
                ' ErrorNumber is used as a condition here, so any non-zero number counts as
                ' failure even though HasError is False. Zero leaves ReturnValue True.
                If lrDBData.SBErr.ErrorNumber Then
                    DeleteLogin.ReturnValue = False
                    DeleteLogin.SBErr.SetError(lrDBData.SBErr)
                End If
            End If
        End Using
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="vUserName">Loginin vastaavan tietokantaolion nimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    ''<remarks>Handling of an error or exception: 
    ''<list type="bullet">
    ''    <item>ReturnValue = True: Successfully deleted and no need to handle it further</item>
    ''    <item>ReturnValue = False: Handle it further</item>
    ''</list></remarks>
    Public Shared Function DeleteLogin(vLogin As String, vUserName As String, vLoginType As pnuLoginType, vForceDelete As Boolean, ByVal voConnection As SqlClient.SqlConnection, userLevel As UserLevel) As SBFunctionResult(Of Boolean)
        Dim loSQL As String = ""
        DeleteLogin = New SBFunctionResult(Of Boolean)(True)
        Select Case userLevel
            Case UserLevel.Server
                loSQL = "EXEC sp_revokedbaccess " & SBDBSQL.SQLFormatLogin(vUserName, True)
            Case UserLevel.Contained
                loSQL = GetDropUserSqlContained(vUserName)
        End Select
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If lrDBData.HasError Then
                If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                    DeleteLogin.ReturnValue = False
                    DeleteLogin.SBErr.SetError(lrDBData.SBErr)
                End If
            Else
                If lrDBData.SBErr.ErrorNumber Then
                    DeleteLogin.ReturnValue = False
                    DeleteLogin.SBErr.SetError(lrDBData.SBErr)
                End If
            End If
        End Using
        ' Contained level never reaches the second step, whatever vForceDelete says.
        If Not DeleteLogin.HasError AndAlso userLevel = UserLevel.Server Then
            If vForceDelete Then
                Select Case vLoginType
                    Case pnuLoginType.pniSQLServer
                        ''sp_droplogin [ @loginame = ] 'login'
                        loSQL = "EXEC sp_droplogin " & SBDBSQL.SQLFormatLogin(vLogin, True)
                    Case pnuLoginType.pniNTGroup, pnuLoginType.pniNTLogin
                        ''sp_revokelogin [ @loginame = ] 'login'
                        loSQL = "EXEC sp_revokelogin " & SBFormat.BusToSQL_S_DB(vLogin)
                End Select
                ' Same success and failure rules as the first step. A failure here sets
                ' ReturnValue False even though the database user has already been revoked.
                Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
                    If lrDBData.HasError Then
                        If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                            DeleteLogin.ReturnValue = False
                            DeleteLogin.SBErr.SetError(lrDBData.SBErr)
                        End If
                    Else
                        If lrDBData.SBErr.ErrorNumber Then
                            DeleteLogin.ReturnValue = False
                            DeleteLogin.SBErr.SetError(lrDBData.SBErr)
                        End If
                    End If
                End Using
            End If
        End If
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="vUserName">Loginin vastaavan tietokantaolion nimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    ''<remarks>Handling of an error or exception: 
    ''<list type="bullet">
    ''    <item>ReturnValue = True: Successfully deleted and no need to handle it further</item>
    ''    <item>ReturnValue = False: Handle it further</item>
    ''</list></remarks>
    Public Shared Function DeleteLogin(vLogin As String, vUserName As String, vLoginType As pnuLoginType, ByVal voConnection As SqlClient.SqlConnection, userLevel As UserLevel) As SBFunctionResult(Of Boolean)
        ' Default form without forced deletion, so at Server level only the database user is
        ' revoked and the login survives.
        Return DeleteLogin(vLogin, vUserName, vLoginType, False, voConnection, userLevel)
    End Function

    ''' <summary>
    ''' Statement shared by DropLogin and both DeleteLogin overloads for contained users. The name
    ''' is formatted with SBDBSQL.SQLFormatLogin(…, True).
    ''' </summary>
    Private Shared Function GetDropUserSqlContained(user As String) As String
        Return "DROP USER " & SBDBSQL.SQLFormatLogin(user, True)
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="voConnection">OleDbConnection-olio</param>
    ''<remarks>Handling of an error or exception: 
    ''<list type="bullet">
    ''    <item>ReturnValue = True: Successfully assigned and no need to handle it further</item>
    ''    <item>ReturnValue = False: Handle it further</item>
    ''</list></remarks>
    Public Shared Function GrantLoginAccessToDatabase(vLogin As String, vUserName As String, ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of Boolean)
        Return GrantLoginAccessToDatabase(vLogin, vUserName, voConnection, True)
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="voConnection">OleDbConnection-olio</param>
    ''<remarks>Handling of an error or exception: 
    ''<list type="bullet">
    ''    <item>ReturnValue = True: Successfully assigned and no need to handle it further</item>
    ''    <item>ReturnValue = False: Handle it further</item>
    ''</list></remarks>
    Public Shared Function GrantLoginAccessToDatabase(vLogin As String, vUserName As String, ByVal voConnection As OleDb.OleDbConnection, vAddReadAndWriteRights As Boolean) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        ''EXEC sp_grantdbaccess name_in_master_db [ , name_in_db ]
        GrantLoginAccessToDatabase = New SBFunctionResult(Of Boolean)(True)
        loSQL = "EXEC sp_grantdbaccess " & SBFormat.BusToSQL_S_DB(vLogin) & ", " & SBFormat.BusToSQL_S_DB(vUserName)
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            ' An SBDB error without text changes nothing here, so ReturnValue stays True and the
            ' role steps still run.
            If lrDBData.HasError Then
                If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                    GrantLoginAccessToDatabase.ReturnValue = False
                    GrantLoginAccessToDatabase.SBErr.SetError(lrDBData.SBErr)
                End If
            End If
        End Using
        ''Anna uudelle loginille oikeudet DB_DataReader- ja DB_DataWriter-tietokantaroolit: luku- ja kirjotusoikeudet.
        If vAddReadAndWriteRights Then
            If GrantLoginAccessToDatabase.ReturnValue Then
                ' Role membership goes to vUserName, the name inside the database, not to vLogin.
                loSQL = "EXEC sp_addrolemember " & SBFormat.BusToSQL_S_DB(VMY_DBROLE_DB_DATAREADER) & ", " & SBFormat.BusToSQL_S_DB(vUserName)
                Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
                    If lrDBData.HasError Then
                        If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                            GrantLoginAccessToDatabase.ReturnValue = False
                            GrantLoginAccessToDatabase.SBErr.SetError(lrDBData.SBErr)
                        End If
                    End If
                End Using
            End If
            If GrantLoginAccessToDatabase.ReturnValue Then
                loSQL = "EXEC sp_addrolemember " & SBFormat.BusToSQL_S_DB(VMY_DBROLE_DB_DATAWRITER) & ", " & SBFormat.BusToSQL_S_DB(vUserName)
                Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
                    If lrDBData.HasError Then
                        If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                            GrantLoginAccessToDatabase.ReturnValue = False
                            GrantLoginAccessToDatabase.SBErr.SetError(lrDBData.SBErr)
                        End If
                    End If
                End Using
            End If
        End If
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    ''<remarks>Handling of an error or exception: 
    ''<list type="bullet">
    ''    <item>ReturnValue = True: Successfully assigned and no need to handle it further</item>
    ''    <item>ReturnValue = False: Handle it further</item>
    ''</list></remarks>
    Public Shared Function GrantLoginAccessToDatabase(vLogin As String, vUserName As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Return GrantLoginAccessToDatabase(vLogin, vUserName, voConnection, True)
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    ''<remarks>Handling of an error or exception: 
    ''<list type="bullet">
    ''    <item>ReturnValue = True: Successfully assigned and no need to handle it further</item>
    ''    <item>ReturnValue = False: Handle it further</item>
    ''</list></remarks>
    Public Shared Function GrantLoginAccessToDatabase(vLogin As String, vUserName As String, ByVal voConnection As SqlClient.SqlConnection, vAddReadAndWriteRights As Boolean) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        ''EXEC sp_grantdbaccess name_in_master_db [ , name_in_db ]
        GrantLoginAccessToDatabase = New SBFunctionResult(Of Boolean)(True)
        loSQL = "EXEC sp_grantdbaccess " & SBFormat.BusToSQL_S_DB(vLogin) & ", " & SBFormat.BusToSQL_S_DB(vUserName)
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If lrDBData.HasError Then
                If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                    GrantLoginAccessToDatabase.ReturnValue = False
                    GrantLoginAccessToDatabase.SBErr.SetError(lrDBData.SBErr)
                End If
            End If
        End Using
        ''Anna uudelle loginille oikeudet DB_DataReader- ja DB_DataWriter-tietokantaroolit: luku- ja kirjotusoikeudet.
        If vAddReadAndWriteRights Then
            If GrantLoginAccessToDatabase.ReturnValue Then
                loSQL = "EXEC sp_addrolemember " & SBFormat.BusToSQL_S_DB(VMY_DBROLE_DB_DATAREADER) & ", " & SBFormat.BusToSQL_S_DB(vUserName)
                Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
                    If lrDBData.HasError Then
                        If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                            GrantLoginAccessToDatabase.ReturnValue = False
                            GrantLoginAccessToDatabase.SBErr.SetError(lrDBData.SBErr)
                        End If
                    End If
                End Using
            End If
            If GrantLoginAccessToDatabase.ReturnValue Then
                loSQL = "EXEC sp_addrolemember " & SBFormat.BusToSQL_S_DB(VMY_DBROLE_DB_DATAWRITER) & ", " & SBFormat.BusToSQL_S_DB(vUserName)
                Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
                    If lrDBData.HasError Then
                        If Not IsNothing(lrDBData.SBErr.ErrorText) Then
                            GrantLoginAccessToDatabase.ReturnValue = False
                            GrantLoginAccessToDatabase.SBErr.SetError(lrDBData.SBErr)
                        End If
                    End If
                End Using
            End If
        End If
    End Function

    ''<summary>Vaihter uuden loginin salasanan tietokantapalvelimelle.</summary>
    ''<param name="vLogin">Loginnimi</param>
    ''<param name="vVanhaSalasana">Edellinen password</param>
    ''<param name="vUusiSalasana">Uusi password</param>
    ''<param name="voConnection">OleDbConnection-olio</param>
    Public Shared Function ChangeLoginPassword(ByVal vLogin As String, ByVal vVanhaSalasana As String,
                                               ByVal vUusiSalasana As String,
                                               ByVal voConnection As OleDb.OleDbConnection,
                                               userLevel As UserLevel) As SBFunctionResult(Of Boolean)

        ' Changes a password. At Server level it runs sp_password with the old password, the new
        ' password and the login. At Contained level it runs ALTER USER with the new password
        ' only, and vVanhaSalasana is not used. ReturnValue is True on success; on failure it is
        ' False and the SBDB error is copied into SBErr whether or not it carries text.
        Dim loSQL As String
        ChangeLoginPassword = New SBFunctionResult(Of Boolean)
        loSQL = ""
        Select Case userLevel
            Case UserLevel.Server
                ''OLEDB
                Dim loBuilder As New System.Text.StringBuilder
                loBuilder.Append("EXEC sp_password ")
                ' An old password equal to "null" in any letter case is written as the bare
                ' keyword NULL instead of going through SBFormat.BusToSQL_S_DB. For example,
                ' "Null" gives EXEC sp_password NULL, … so no old password is supplied.
                If UCase(vVanhaSalasana) = "NULL" Then
                    loBuilder.Append("NULL")
                Else
                    loBuilder.Append(SBFormat.BusToSQL_S_DB(vVanhaSalasana))
                End If
                ' The sp_password arguments are positional: old password, then new password, then
                ' login name.
                loBuilder.Append(", " & SBFormat.BusToSQL_S_DB(vUusiSalasana) & ", ")
                loBuilder.Append(SBFormat.BusToSQL_S_DB(vLogin))
                loSQL = loBuilder.ToString
            Case UserLevel.Contained
                loSQL = GetAlterUserSqlContained(vLogin, vUusiSalasana)
        End Select
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If Not lrDBData.HasError Then
                ChangeLoginPassword.ReturnValue = True
                ' Leaving from inside the Using still disposes the SBDB result. The two lines
                ' after the If run only on failure.
                Exit Function
            End If
            ChangeLoginPassword.ReturnValue = False
            ChangeLoginPassword.SBErr.SetError(lrDBData.SBErr)
        End Using
    End Function

    ''' <summary>
    ''' Builds the contained-user password change used by both ChangeLoginPassword overloads.
    ''' </summary>
    Private Shared Function GetAlterUserSqlContained(user As String, password As String) As String
        Return "ALTER USER " & SBDBSQL.SQLFormatLogin(user, True) & " WITH PASSWORD=" & SBFormat.BusToSQL_S_DB(password)
    End Function

    ''<summary>Vaihter uuden loginin salasanan tietokantapalvelimelle.</summary>
    ''<param name="vLogin">Loginnimi</param>
    ''<param name="vVanhaSalasana">Edellinen password</param>
    ''<param name="vUusiSalasana">Uusi  password</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function ChangeLoginPassword(ByVal vLogin As String, ByVal vVanhaSalasana As String,
                                               ByVal vUusiSalasana As String,
                                               ByVal voConnection As SqlClient.SqlConnection,
                                               userLevel As UserLevel) As SBFunctionResult(Of Boolean)

        ' SqlClient ChangeLoginPassword, with the same branches as the OleDb overload. The only
        ' difference is that the login name in sp_password is formatted with
        ' SBDBSQL.SQLFormatLogin(…, True).
        Dim loSQL As String
        ChangeLoginPassword = New SBFunctionResult(Of Boolean)

        loSQL = ""
        Select Case userLevel
            Case UserLevel.Server
                ''System.Data.SqlClient
                Dim loBuilder As New System.Text.StringBuilder
                loBuilder.Append("EXEC sp_password ")
                If UCase(vVanhaSalasana) = "NULL" Then
                    loBuilder.Append("NULL")
                Else
                    loBuilder.Append(SBFormat.BusToSQL_S_DB(vVanhaSalasana))
                End If
                loBuilder.Append(", " & SBFormat.BusToSQL_S_DB(vUusiSalasana) & ", ")
                loBuilder.Append(SBDBSQL.SQLFormatLogin(vLogin, True))
                loSQL = loBuilder.ToString
            Case UserLevel.Contained
                loSQL = GetAlterUserSqlContained(vLogin, vUusiSalasana)
        End Select
        Using lrDBData = SBDB.SQLExecute(loSQL, voConnection)
            If Not lrDBData.HasError Then
                ChangeLoginPassword.ReturnValue = True
                Exit Function
            End If
            ChangeLoginPassword.ReturnValue = False
            ChangeLoginPassword.SBErr.SetError(lrDBData.SBErr)
        End Using
    End Function

    ''' <summary>
    ''' Checks server-role membership by listing the role's members with sp_helpsrvrolemember and
    ''' comparing each MemberName with vLogin after UCase on both. For example, "appUser" matches
    ''' "APPUSER". Reading stops at the first match. ReturnValue starts False, and a failed call
    ''' leaves it False and fills SBErr.
    ''' </summary>
    Public Shared Function DoesLoginHaveServerRole(vLogin As String, vRole As String, ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        DoesLoginHaveServerRole = New SBFunctionResult(Of Boolean)(False)
        loSQL = "EXEC sp_helpsrvrolemember " & SBFormat.BusToSQL_S_DB(vRole)
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Dim loData As System.Data.OleDb.OleDbDataReader
                loData = lrDBData.ReturnValue
                While loData.Read
                    If UCase(SBFormat.RecoToBus_S(loData("MemberName"))) = UCase(vLogin) Then
                        DoesLoginHaveServerRole.ReturnValue = True
                        Exit While
                    End If
                End While
                loData.Close()
            Else
                DoesLoginHaveServerRole.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''' <summary>
    ''' SqlClient version of the server-role check. Here the reader is disposed by its Using block
    ''' instead of an explicit Close.
    ''' </summary>
    Public Shared Function DoesLoginHaveServerRole(vLogin As String, vRole As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        DoesLoginHaveServerRole = New SBFunctionResult(Of Boolean)(False)
        loSQL = "EXEC sp_helpsrvrolemember " & SBFormat.BusToSQL_S_DB(vRole)
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Using loData = lrDBData.ReturnValue
                    While loData.Read
                        If UCase(SBFormat.RecoToBus_S(loData("MemberName"))) = UCase(vLogin) Then
                            DoesLoginHaveServerRole.ReturnValue = True
                            Exit While
                        End If
                    End While
                End Using
            Else
                DoesLoginHaveServerRole.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Same case-insensitive scan as DoesLoginHaveServerRole, but over the database-role members
    ''' returned by sp_helprolemember. It compares them with the user's name inside the database,
    ''' not with the login name.
    ''' </summary>
    Public Shared Function DoesUserHaveDBRole(vUserNameInDB As String, vRole As String, ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        DoesUserHaveDBRole = New SBFunctionResult(Of Boolean)(False)
        loSQL = "EXEC sp_helprolemember " & SBFormat.BusToSQL_S_DB(vRole)
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Dim loData As System.Data.OleDb.OleDbDataReader
                loData = lrDBData.ReturnValue
                While loData.Read
                    If UCase(SBFormat.RecoToBus_S(loData("MemberName"))) = UCase(vUserNameInDB) Then
                        DoesUserHaveDBRole.ReturnValue = True
                        Exit While
                    End If
                End While
                loData.Close()
            Else
                DoesUserHaveDBRole.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''' <summary>
    ''' SqlClient version of the database-role check.
    ''' </summary>
    Public Shared Function DoesUserHaveDBRole(vUserNameInDB As String, vRole As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Dim loSQL As String
        DoesUserHaveDBRole = New SBFunctionResult(Of Boolean)(False)
        loSQL = "EXEC sp_helprolemember " & SBFormat.BusToSQL_S_DB(vRole)
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Using loData = lrDBData.ReturnValue
                    While loData.Read
                        If UCase(SBFormat.RecoToBus_S(loData("MemberName"))) = UCase(vUserNameInDB) Then
                            DoesUserHaveDBRole.ReturnValue = True
                            Exit While
                        End If
                    End While
                End Using
            Else
                DoesUserHaveDBRole.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="voConnection">OleDbConnection-olio</param>
    Public Shared Function ReturnUserNameInDB(vLogin As String, ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of String)
        Dim loSQL As String
        ReturnUserNameInDB = New SBFunctionResult(Of String)
        loSQL = "EXEC sp_helpuser"
        Using lrDBData As SBFunctionResult(Of OleDb.OleDbDataReader) = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Dim loData As System.Data.OleDb.OleDbDataReader
                loData = lrDBData.ReturnValue
                While loData.Read
                    ''UserName, LoginName, UserID, SID
                    If UCase(SBFormat.RecoToBus_S(loData("LoginName"))) = UCase(vLogin) Then
                        ReturnUserNameInDB.ReturnValue = SBFormat.RecoToBus_S(loData("UserName"))
                        Exit While
                    End If
                End While
                loData.Close()
            Else
                ReturnUserNameInDB.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<param name="vLogin">Loginnimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function ReturnUserNameInDB(vLogin As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Dim loSQL As String
        ReturnUserNameInDB = New SBFunctionResult(Of String)
        loSQL = "EXEC sp_helpuser"
        Using lrDBData As SBFunctionResult(Of SqlClient.SqlDataReader) = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Using loData As SqlClient.SqlDataReader = lrDBData.ReturnValue
                    While loData.Read
                        ''UserName, LoginName, UserID, SID
                        If UCase(SBFormat.RecoToBus_S(loData("LoginName"))) = UCase(vLogin) Then
                            ReturnUserNameInDB.ReturnValue = SBFormat.RecoToBus_S(loData("UserName"))
                            Exit While
                        End If
                    End While
                End Using
            Else
                ReturnUserNameInDB.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<summary>Palauttaa loginnimen annettua tietokannanimen perusteella.</summary>
    ''<param name="vUserName">tietokannanimi</param>
    ''<param name="voConnection">OleDbConnection-olio</param>
    Public Shared Function ReturnUserLoginName(vUserName As String, ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of String)
        Dim loSQL As String
        ReturnUserLoginName = New SBFunctionResult(Of String)
        loSQL = "EXEC sp_helpuser " & SBFormat.BusToSQL_S_DB(vUserName)
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Dim loData As System.Data.OleDb.OleDbDataReader
                loData = lrDBData.ReturnValue
                While loData.Read
                    ''UserName, LoginName, UserID, SID
                    ReturnUserLoginName.ReturnValue = SBFormat.RecoToBus_S(loData("LoginName"))
                End While
                loData.Close()
            Else
                ReturnUserLoginName.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<summary>Palauttaa loginnimen annettua tietokannanimen perusteella.</summary>
    ''<param name="vUserName">tietokannanimi</param>
    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function ReturnUserLoginName(vUserName As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Dim loSQL As String
        ReturnUserLoginName = New SBFunctionResult(Of String)
        loSQL = "EXEC sp_helpuser " & SBFormat.BusToSQL_S_DB(vUserName)
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Using loData = lrDBData.ReturnValue
                    While loData.Read
                        ''UserName, LoginName, UserID, SID
                        ReturnUserLoginName.ReturnValue = SBFormat.RecoToBus_S(loData("LoginName"))
                    End While
                End Using
            Else
                ReturnUserLoginName.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<summary>Palauttaa currentin ruudulle saadun loginin nimen instanssitasolta.</summary>
    ''<param name="voConnection">OleDbConnection-olio</param>
    Public Shared Function ReturnLoggedInLogin(ByVal voConnection As OleDb.OleDbConnection) As SBFunctionResult(Of String)
        Dim loSQL As String
        ReturnLoggedInLogin = New SBFunctionResult(Of String)
        loSQL = "SELECT SYSTEM_USER"
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Dim loData As System.Data.OleDb.OleDbDataReader
                loData = lrDBData.ReturnValue
                While loData.Read
                    ReturnLoggedInLogin.ReturnValue = SBFormat.RecoToBus_S(loData.Item(0))
                    Exit While
                End While
                loData.Close()
            Else
                ReturnLoggedInLogin.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''<summary>Palauttaa currentin ruudulle saadun loginin nimen instanssitasolta.</summary>
    ''<param name="voConnection">SqlConnection-olio</param>
    Public Shared Function ReturnLoggedInLogin(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Dim loSQL As String
        ReturnLoggedInLogin = New SBFunctionResult(Of String)
        loSQL = "SELECT SYSTEM_USER"
        Using lrDBData = SBDB.FillDataReader(loSQL, voConnection)
            If Not lrDBData.HasError Then
                Using loData As SqlClient.SqlDataReader = lrDBData.ReturnValue
                    While loData.Read
                        ReturnLoggedInLogin.ReturnValue = SBFormat.RecoToBus_S(loData.Item(0))
                        Exit While
                    End While
                End Using
            Else
                ReturnLoggedInLogin.SBErr.SetError(lrDBData.SBErr)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Migrates every database user that is a member of userRole. It collects the names with
    ''' GetUsersInRole and passes them to the string overload. The count it returns comes from the
    ''' array overload.
    ''' </summary>
    Public Shared Function MigrateUsersToContainedDatabase(connection As SqlClient.SqlConnection, userRole As String) As Integer
        Return MigrateUsersToContainedDatabase(connection, GetUsersInRole(connection, userRole))
    End Function

    ''' <summary>
    ''' Lists the database principals that are direct members of the given role by joining
    ''' sys.database_role_members to sys.database_principals twice, once for the role and once for
    ''' the member. The role name is sent as a parameter rather than joined into the text. An empty
    ''' list is returned when the role has no members or does not exist.
    ''' </summary>
    Friend Shared Function GetUsersInRole(connection As SqlClient.SqlConnection, userRole As String) As IEnumerable(Of String)
        Dim users = New List(Of String)
        Using command = New SqlClient.SqlCommand
            command.Connection = connection
            command.CommandType = Data.CommandType.Text
            command.CommandText = "SELECT mp.name AS database_user FROM sys.database_role_members drm" _
                & " JOIN sys.database_principals rp ON drm.role_principal_id = rp.principal_id" _
                & " JOIN sys.database_principals mp ON drm.member_principal_id = mp.principal_id" _
                & " WHERE rp.name = @role"
            command.Parameters.Add(CreateRoleParameter(userRole))

            Using reader = command.ExecuteReader()
                ' HasRows only skips the loop for an empty result; Read would also return False at
                ' once.
                If reader.HasRows Then
                    Do While reader.Read
                        users.Add(reader.GetString(0))
                    Loop
                End If
            End Using
        End Using
        Return users
    End Function

    Friend Shared Function CreateRoleParameter(role As String) As SqlClient.SqlParameter
        Dim roleParam As New SqlClient.SqlParameter("@role", Data.SqlDbType.NVarChar, 255)
        roleParam.Value = role
        Return roleParam
    End Function

    ''' <summary>
    ''' Wraps each name in a ContainedDatabaseUserMigration built from the name alone, so the rename
    ''' and disable-login settings are whatever that constructor sets. It then hands the array to
    ''' the overload that runs the procedure.
    ''' </summary>
    Public Shared Function MigrateUsersToContainedDatabase(connection As SqlClient.SqlConnection, users As IEnumerable(Of String)) As Integer
        Dim containedUsers As New List(Of ContainedDatabaseUserMigration)
        For Each user As String In users
            containedUsers.Add(New ContainedDatabaseUserMigration(user))
        Next
        Return MigrateUsersToContainedDatabase(connection, containedUsers.ToArray)
    End Function

    Public Shared Function MigrateUsersToContainedDatabase(connection As SqlClient.SqlConnection, users() As ContainedDatabaseUserMigration) As Integer
        Dim errors As Integer = 0
        For Each user As ContainedDatabaseUserMigration In users
            Using command = New SqlClient.SqlCommand
                command.Connection = connection
                command.CommandType = Data.CommandType.StoredProcedure
                command.CommandText = "sp_migrate_user_to_contained"
                command.Parameters.Add(CreateUserNameParameter(user))
                command.Parameters.Add(CreateRenameParam(user))
                command.Parameters.Add(CreateDisableLoginParam(user))
                errors += command.ExecuteNonQuery
            End Using
        Next
        Return users.Length - errors
    End Function

    Friend Shared Function CreateUserNameParameter(user As ContainedDatabaseUserMigration) As SqlClient.SqlParameter
        Dim userNameParam As New SqlClient.SqlParameter("@username", Data.SqlDbType.NVarChar, 255)
        userNameParam.Value = user.UserName
        Return userNameParam
    End Function

    ''' <summary>
    ''' Sends the rename choice as the text form produced by GetRenameTypeAsString.
    ''' </summary>
    Friend Shared Function CreateRenameParam(user As ContainedDatabaseUserMigration) As SqlClient.SqlParameter
        Dim renameParam As New SqlClient.SqlParameter("@rename", Data.SqlDbType.NVarChar, 255)
        renameParam.Value = GetRenameTypeAsString(user.Rename)
        Return renameParam
    End Function

    ''' <summary>
    ''' Sends the disable-login choice as the text produced by GetDisableLoginTypeAsString.
    ''' </summary>
    Friend Shared Function CreateDisableLoginParam(user As ContainedDatabaseUserMigration) As SqlClient.SqlParameter
        Dim disableLoginParam As New SqlClient.SqlParameter("@disablelogin", Data.SqlDbType.NVarChar, 255)
        disableLoginParam.Value = GetDisableLoginTypeAsString(user.DisableLogin)
        Return disableLoginParam
    End Function

    ''' <summary>
    ''' Maps RenameType to the option strings passed to the procedure, copy_login_name or keep_name.
    ''' Any other value, such as an out-of-range cast, raises ArgumentException while the parameters
    ''' are being built. That happens before ExecuteNonQuery, so that user's procedure call is never
    ''' made.
    ''' </summary>
    Friend Shared Function GetRenameTypeAsString(renameType As RenameType) As String
        Select Case renameType
            Case RenameType.copy_login_name
                Return "copy_login_name"
            Case RenameType.keep_name
                Return "keep_name"
            Case Else
                Throw New ArgumentException
        End Select
    End Function

    ''' <summary>
    ''' Maps DisableLoginType to disable_login or do_not_disable_login. Any other value raises
    ''' ArgumentException while the command's parameters are built, and because nothing in the
    ''' migration loop catches it, that loop ends as well.
    ''' </summary>
    Friend Shared Function GetDisableLoginTypeAsString(disableLoginType As DisableLoginType) As String
        Select Case disableLoginType
            Case DisableLoginType.disable_login
                Return "disable_login"
            Case DisableLoginType.do_not_disable_login
                Return "do_not_disable_login"
            Case Else
                Throw New ArgumentException
        End Select
    End Function

End Class
End Namespace
