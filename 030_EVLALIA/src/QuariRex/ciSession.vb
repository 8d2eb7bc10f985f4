' Holds one user's session state (credentials, authentication mode, database settings, project and
' calculation ids, Windows group memberships) and builds database connections from it. InitSession
' must run first. It reads the server, database and feature flags for a named section of the XML
' settings file into puoDBSettings and opens a test connection. For Windows-authenticated users it
' also resolves their group memberships through the master database. ReturnConnection,
' ReturnEntityConnectionString and the two entity factories all read puoDBSettings, which stays
' Nothing until InitSession has run. IsOld compares TimeStamp with the configured timeout so
' callers can discard stale sessions.
Imports System.Xml
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace QuariRex
Public Class ciSession
    '''<summary>
    ''' Supported entity models
    '''</summary>
    '''<remarks></remarks>
    Enum EntityModel
        ''' <summary>
        ''' Each member selects one set of embedded model metadata in ReturnEntityConnectionString.
        ''' </summary>
        edmYle
        edmProjectData
    End Enum

    ''' <summary>
    ''' InitSession records here why it returned False, so callers should read this after a failed
    ''' call.
    ''' </summary>
    Public SBErr As New SBWebErr

    ''' <summary>
    ''' UserName and Password are copied into the database settings only when IsAuthenticated is
    ''' False; for Windows-authenticated sessions UserName is instead the login passed to
    ''' xp_logininfo.
    ''' </summary>
    Public UserName As String
    Public Password As String
    Public IsAuthenticated As Boolean
    Public SessionID As String
    ''' <summary>
    ''' Set once when the object is created; IsOld measures the session's age from this value, and
    ''' nothing in this class refreshes it.
    ''' </summary>
    Public TimeStamp As DateTime = Now
    ''' <summary>
    ''' Stays Nothing until InitSession creates it, so every connection helper below needs
    ''' InitSession to have run.
    ''' </summary>
    Public puoDBSettings As SBWebDbSettings
    Public ProjectID As Integer
    Public CalculationID As Integer
    ''' <summary>
    ''' Starts empty and is replaced only by a successful group lookup, so sessions without Windows
    ''' authentication keep an empty list.
    ''' </summary>
    Public pucUsersNTGroups As New List(Of String)

#Region " Functions "

#Region " Session related "

    ''' <summary>
    ''' Initializes the user's session
    ''' </summary>
    ''' <param name="vSection"></param>
    ''' <param name="voLogiWriter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InitSession(vSection As String, voLogiWriter As clsBWriteLog) As Boolean

        ' Result flag; it becomes True only on the success paths below.
        Dim vyle As Boolean
        Dim vsIniFile As String
        Dim vsMasterDBConnectionString As String
        Dim loPort As SBWebDBPort
        Dim loMasterDBConnectionString As SBFunctionResult(Of String)
        Dim loUsersNTGroups As SBFunctionResult(Of List(Of String))
        Dim vQualifiedName As XmlQualifiedName

        'Get default settins' filenames from the web.config file
        vsIniFile = SBTemp.GeneratePath(SBYle.YlePalautaTiedostoPolku(System.Web.HttpContext.Current.Request.PhysicalApplicationPath), System.Configuration.ConfigurationManager.AppSettings.Get("DefaultINIFile"))
        ' A fresh settings object is created on each call, so a repeated InitSession discards any
        ' earlier server or flag values.
        puoDBSettings = New SBWebDbSettings

        'Check if the user is authenticated with windows account
        If Me.IsAuthenticated Then
            ' Only the flag is set here; User and Password stay unset in the settings object for
            ' Windows logins.
            puoDBSettings.IsAuthenticated = True
        Else
            puoDBSettings.User = Me.UserName
            puoDBSettings.Password = Me.Password
            puoDBSettings.IsAuthenticated = False
        End If

        'Fill in session and DB settings from the ini-files
        Try
            ' ReadXml maps each repeated element to a table named after it, so vSection picks a
            ' table and only its first row is used; for example "Production" reads Server and
            ' Database from the first Production element.
            Using loDataSet = New System.Data.DataSet
                loDataSet.ReadXml(vsIniFile)
                puoDBSettings.Server = CStr(loDataSet.Tables(vSection).Rows(0)("Server"))
                puoDBSettings.Database = CStr(loDataSet.Tables(vSection).Rows(0)("Database"))
                ' These optional columns default to False when absent, so settings files without
                ' them still load.
                If loDataSet.Tables(vSection).Columns.Contains("ReturnCostInformation") Then
                    puoDBSettings.ReturnCostInformation = SBWebYle.YLEFormatTF(loDataSet.Tables(vSection).Rows(0)("ReturnCostInformation"))
                Else
                    puoDBSettings.ReturnCostInformation = False
                End If
                If loDataSet.Tables(vSection).Columns.Contains("ReturnLaborInformation") Then
                    puoDBSettings.ReturnLaborInformation = SBWebYle.YLEFormatTF(loDataSet.Tables(vSection).Rows(0)("ReturnLaborInformation"))
                Else
                    puoDBSettings.ReturnLaborInformation = False
                End If

                If loDataSet.Tables(vSection).Columns.Contains("CheckAssemblyClassificationReference") Then
                    puoDBSettings.CheckAssemblyClassificationReference = SBWebYle.YLEFormatTF(loDataSet.Tables(vSection).Rows(0)("CheckAssemblyClassificationReference"))
                Else
                    puoDBSettings.CheckAssemblyClassificationReference = False
                End If
            End Using
        Catch ex As Exception
            ' A failure while reading the file (missing file, section or Server column) is only
            ' logged, and execution continues with whatever was filled; the connection attempt
            ' below then decides the result.
            voLogiWriter.WriteLog("InitSession_Result:", ex.Message, ex.Source, ex.ToString)
        End Try

        voLogiWriter.WriteLog("InitSession1", "", "", "")

        ' Opening a connection validates the settings before the session is accepted.
        loPort = New SBWebDBPort(puoDBSettings.ConnectionString)

        If loPort.OpenConnection = True Then
            'Check if the Windows-user has permissions to access the software
            'If user is authenticated with windows account
            If Me.IsAuthenticated Then
                'Use the legacy TYLE masterdatabase for user authentication
                loMasterDBConnectionString = puoDBSettings.ReturnSQLClientMasterDBConnectionString("master", loPort.Connection)
                ' The master connection string is derived from the already open project
                ' connection, and the group lookup runs only when that derivation succeeded.
                If loMasterDBConnectionString.HasError = False Then
                    vsMasterDBConnectionString = loMasterDBConnectionString.ReturnValue
                    'Solve all windows groups where the user belongs to
                    loUsersNTGroups = ReturnUsersNTGroupsInCollection(Me.UserName, vsMasterDBConnectionString, voLogiWriter)
                    ' A group lookup whose query fails comes back with an error, so it reaches the
                    ' error branch below.
                    If loUsersNTGroups.HasError = False Then
                        voLogiWriter.WriteLog("InitSessionOK", "", "", "")
                        vyle = True
                        'Save the NT-groups to the session
                        Me.pucUsersNTGroups = loUsersNTGroups.ReturnValue
                    Else
                        vyle = False
                        voLogiWriter.WriteLog("InitSessionError", "Error in solving users NTGroups", "", "")
                        vQualifiedName = New XmlQualifiedName("Client.Unexpected")
                        SBErr.AsetaVirhe(loUsersNTGroups.SBErr.ErrorNumber, loUsersNTGroups.SBErr.ErrorText, vQualifiedName, "An unexpected exception occured on the server", False)
                    End If
                    loUsersNTGroups = Nothing
                Else
                    vyle = False
                    vQualifiedName = New XmlQualifiedName("Client.Unexpected")
                    voLogiWriter.WriteLog("InitSessionError", "Error in connecting to master database", "", "")
                    SBErr.AsetaVirhe(loMasterDBConnectionString.SBErr.ErrorNumber, loMasterDBConnectionString.SBErr.ErrorText, vQualifiedName, "An unexpected exception occured on the server", False)
                End If
                loMasterDBConnectionString = Nothing
            Else
                'If Windows user is not authnticated with TYLE accounts then function is terminated
                voLogiWriter.WriteLog("InitSessionOK", "", "", "")
                ' Non-Windows logins succeed as soon as the connection opens; no group lookup is
                ' done for them.
                vyle = True
            End If

            ' The connection is closed on both branches; the session keeps only settings, never an
            ' open connection.
            loPort.CloseConnection()

        Else
            voLogiWriter.WriteLog("InitSessionError", "", "", "")
            ' The port's error is copied into SBErr so callers can see why the connection failed.
            SBErr.AsetaVirheO(loPort.SBErr)
            voLogiWriter.WriteLog("InitSession_Result:", loPort.SBErr.VirheNro, loPort.SBErr.Virheteksti, "")
            vyle = False
        End If
        loPort = Nothing

        ' True only when the connection opened and, for Windows users, the master connection and
        ' group lookup both succeeded.
        Return vyle

    End Function

    ''' <summary>
    ''' Returns all the Windows groups of the given user
    ''' </summary>
    ''' <param name="vUser"></param>
    ''' <param name="vSQLClientMasterDBConnectionSTring"></param>
    ''' <param name="voLogiWriter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReturnUsersNTGroupsInCollection(vUser As String, _
                                                           vSQLClientMasterDBConnectionSTring As String, _
                                                           voLogiWriter As clsBWriteLog) As SBFunctionResult(Of List(Of String))

        ' The list is created before anything can fail, so callers get an empty, non-null list
        ' even when the result carries an error.
        Dim loResult = New SBFunctionResult(Of List(Of String))

        loResult.ReturnValue = New List(Of String)

        Dim loDataReader As SqlClient.SqlDataReader

        Using loConn As New SqlClient.SqlConnection

            Dim loResultC As SBFunctionResult(Of Boolean)
            ' An open failure is copied into the result, which skips the query below while the
            ' connection is still closed at the end.
            loResultC = SBDB.OpenConnection(loConn, vSQLClientMasterDBConnectionSTring)
            If loResultC.HasError Then
                loResult.SBErr.SetError(loResultC.SBErr)
            End If

            If loResult.HasError = False Then

                Dim loReader As SBFunctionResult(Of SqlClient.SqlDataReader)

                ' xp_logininfo with 'all' returns one row per path through which the login gets
                ' access; the user name is quoted through YLEFormatSQLS before being embedded.
                loReader = SBDB.FillDataReader("EXEC xp_logininfo " & SBWebYle.YLEFormatSQLS(vUser, True) & ", 'all'", loConn)

                If loReader.HasError = False Then

                    loDataReader = loReader.ReturnValue

                    Do While loDataReader.Read()

                        'Check if the row is actually a windows group
                        If SBWebYle.YLEOnkoArvoTyhjaTaiNull(loDataReader("permission path")) = False Then
                            ' Rows whose permission path is empty or null are skipped, so only
                            ' group names are collected; duplicates are not removed.
                            loResult.ReturnValue.Add(SBFormat.RecoToBus_S(loDataReader("permission path")))
                        End If

                    Loop

                    'Release resources
                    loDataReader.Close()
                    loDataReader = Nothing

                Else
                    ' A query failure is logged and sets an error on the result.
                    voLogiWriter.WriteLog("Error in solving users NT-groups", loReader.SBErr.ErrorText, loReader.SBErr.ErrorNumber.ToString, "")
                    loResult.SBErr.SetError(loReader.SBErr)
                End If

                loReader = Nothing

            End If

            loResultC = Nothing
            ' The connection is closed explicitly before the Using block also disposes it.
            SBDB.CloseConnection(loConn)

        End Using

        Return loResult

    End Function

#End Region

#Region " Database and transaction related "

    ''' <summary>
    ''' Returns datarow-level /db-level SQL-connections for proper TCMSession
    '''</summary>
    '''<remarks></remarks>
    Public Function ReturnConnection() As SqlClient.SqlConnection
        ' Each call opens a new connection; the caller owns it and must close it.
        Dim veConnection As SqlClient.SqlConnection
        veConnection = New System.Data.SqlClient.SqlConnection(puoDBSettings.ReturnSQLClientConnectionString)
        veConnection.Open()
        Return veConnection
    End Function

    ''' <summary>
    ''' Begins DB-level transaction
    '''</summary>
    '''<remarks></remarks>
    Public Function BeginTransaction(ByVal voConnection As SqlClient.SqlConnection) As SqlClient.SqlTransaction

        ' The transaction is bound to this connection, so commands must use both the connection
        ' and the transaction.
        Return voConnection.BeginTransaction(IsolationLevel.ReadCommitted)
    End Function

    ''' <summary>
    ''' Commits BD-level transaction
    '''</summary>
    '''<remarks></remarks>
    Public Sub CommitTransaction(ByVal voTransaction As SqlClient.SqlTransaction)
        voTransaction.Commit()
    End Sub

    ''' <summary>
    ''' Rollbacks BD-level transaction
    '''</summary>
    '''<remarks></remarks>
    Public Sub RollbackTransaction(ByVal voTransaction As SqlClient.SqlTransaction)
        voTransaction.Rollback()
    End Sub

    ''' <summary>
    ''' Each call creates a new context object, which the caller is responsible for disposing.
    ''' </summary>
    Public Function ReturnYleEntities() As TCMYleEntities
        Return New TCMYleEntities(Me.ReturnEntityConnectionString(EntityModel.edmYle))
    End Function

    Public Function ReturnProjectDataEntities() As TCMProjectDataEntities
        Return New TCMProjectDataEntities(Me.ReturnEntityConnectionString(EntityModel.edmProjectData))
    End Function

    ''' <summary>
    ''' Builds an Entity Framework connection string from the model's embedded metadata and the
    ''' session's provider connection string.
    ''' </summary>
    Public Function ReturnEntityConnectionString(vModel As EntityModel) As String
        Dim vsEntityModel As String = ""

        ' Select the string
        Select Case vModel
            Case EntityModel.edmYle
                vsEntityModel = "res://*/Model.edmYle.csdl|res://*/Model.edmYle.ssdl|res://*/Model.edmYle.msl"

            Case EntityModel.edmProjectData
                vsEntityModel = "res://*/Model.edmProjectData.csdl|res://*/Model.edmProjectData.ssdl|res://*/Model.edmProjectData.msl"

            Case Else
                ' Adding a member to EntityModel requires a matching case here, otherwise this
                ' throws.
                Throw New NotImplementedException
        End Select

        ' Combines the metadata paths with the same SqlClient connection string that
        ' ReturnConnection uses.
        Return SBTemp.ReturnEntityConnectionString(Me.puoDBSettings.ReturnSQLClientConnectionString, vsEntityModel)

    End Function

#End Region

#Region " Checking old session "

    ''' <summary>
    ''' Checks if the session is old
    '''</summary>
    '''<remarks></remarks>
    Public Function IsOld(voLogWriter As clsBWriteLog) As Boolean
        ' SessionTimeOut is in hours; for example, with a timeout of 8 and TimeStamp at 09:00, the
        ' session counts as old from 17:00 onward.
        Try
            'Compare session start time to current time, check if it has been too long
            If Now.Subtract(TimeStamp).TotalHours >= modtcmXML.puoAppSettings.SessionTimeOut Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' On any error, such as missing application settings, the session is treated as still
            ' valid and the problem is only logged.
            IsOld = False
            voLogWriter.WriteLog("IsOld", "Error in detecting old sessions.", ex.Message, "")
        End Try
    End Function
#End Region

#End Region


End Class
End Namespace
