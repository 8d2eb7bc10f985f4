Option Strict Off

Imports System
Imports System.Xml.XPath
Imports selranix.common
Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace Admin
    ''' <summary>
    ''' Keeps the settings of one SQL Server database, keeps prConnectionString rebuilt from them,
    ''' and offers query helpers. Some helpers open a short-lived SqlConnection of their own from
    ''' that string, and others work on the shared proConnection that OpenConnection creates.
    ''' Statements given to SQLExecute first pass through the shared DBDAOSQLToADO rewrite. Many
    ''' methods report a SqlException by recording it in SBErr and returning Nothing, False, 0 or -1
    ''' instead of throwing, so callers check SBErr after such a result.
    ''' </summary>
    Public Class SBWebDb
        ''' <summary>
        ''' Error holder filled through AsetaVirhe by the catch blocks below, and SQLExecuteInsertID
        ''' reads VirheNro back from it to decide whether to retry. Within this class only the
        ''' SQLExecute overload that takes server settings resets it, so elsewhere it can still hold
        ''' an earlier error.
        ''' </summary>
        Public SBErr As New SBWebErr

        ''' <summary>
        ''' Shared connection used by FillDataReader, ReturnValuesInString, DoesValueExist and
        ''' DBPalautaSuurinArvoIDTaulusta. It is Nothing until OpenConnection() runs, and every
        ''' OpenConnection() call replaces it with a new object.
        ''' </summary>
        Private proConnection As System.Data.SqlClient.SqlConnection
        ''' <summary>
        ''' Rebuilt by CreateConnectionString whenever Server, Database, User, Password, DBMS,
        ''' ConnectionStringLisaMaare or WindowsSuojausKaytossa is set, so a value assigned through
        ''' ConnectionString lasts only until the next of those setters.
        ''' </summary>
        Private prConnectionString As String
        Private prServer As String
        Private prDatabase As String
        Private prUser As String
        Private prName As String
        Private prPassword As String
        Private prDBMS As Integer
        Private pryDatabaseType As Integer
        ''' <summary>
        ''' Appended after a semicolon at the end of the built connection string, as extra
        ''' keyword=value pairs.
        ''' </summary>
        Private prConnectionstringLisaMaare As String
        ''' <summary>
        ''' When True, the login and password are left out of the built string and Integrated
        ''' Security=SSPI is added instead.
        ''' </summary>
        Private prWindowsSuojausKaytossa As Boolean
        ''' <summary>
        ''' Stored for callers only; no method in this class reads SysAdmin, DBVersion or Name.
        ''' </summary>
        Private prSysAdmin As Boolean
        Private prDBVersion As Integer

        ''' <summary>
        ''' Returns the connection made by the last OpenConnection() call, whether open or closed,
        ''' or Nothing before the first call.
        ''' </summary>
        Public ReadOnly Property Connection() As SqlConnection
            Get
                Return proConnection
            End Get
        End Property

        ''' <summary>
        ''' Setting this stores the text as given without parsing it; reading returns whatever the
        ''' last setter or CreateConnectionString left.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return prConnectionString
            End Get
            Set(ByVal Value As String)
                prConnectionString = Value
            End Set
        End Property

        ' Entity Framework ConnectionString:n muodostamiseen
        Default Public ReadOnly Property EntityConnectionString(ByVal vMetadata As String) As String
            Get
                ' Wraps the current ConnectionString for the SqlClient provider and adds the given
                ' metadata unchanged. Because this is the Default property, indexing an instance
                ' with a metadata string yields this value.
                Dim vEntityConnStrBuilder As New System.Data.EntityClient.EntityConnectionStringBuilder

                vEntityConnStrBuilder.Provider = "System.Data.SqlClient"
                vEntityConnStrBuilder.ProviderConnectionString = ConnectionString
                vEntityConnStrBuilder.Metadata = vMetadata

                EntityConnectionString = vEntityConnStrBuilder.ToString()

            End Get
        End Property

        ''' <summary>
        ''' Setting DBMS rebuilds the connection string even though prDBMS is not one of its inputs.
        ''' </summary>
        Public Property DBMS() As Integer
            Get
                Return prDBMS
            End Get
            Set(ByVal Value As Integer)
                prDBMS = Value
                CreateConnectionString()
            End Set
        End Property

        Public Property Server() As String
            Get
                Return prServer
            End Get
            Set(ByVal Value As String)
                prServer = Value
                CreateConnectionString()
            End Set
        End Property

        Public Property Database() As String
            Get
                Return prDatabase
            End Get
            Set(ByVal Value As String)
                prDatabase = Value
                CreateConnectionString()
            End Set
        End Property

        Public Property User() As String
            Get
                Return prUser
            End Get
            Set(ByVal Value As String)
                prUser = Value
                CreateConnectionString()
            End Set
        End Property

        ''' <summary>
        ''' Plain stored value; unlike the connection settings, setting it does not rebuild the
        ''' connection string.
        ''' </summary>
        Public Property Name() As String
            Get
                Return prName
            End Get
            Set(ByVal Value As String)
                prName = Value
            End Set
        End Property

        Public Property SysAdmin() As Boolean
            Get
                Return prSysAdmin
            End Get
            Set(ByVal Value As Boolean)
                prSysAdmin = Value
            End Set
        End Property

        Public Property DBVersion() As Integer
            Get
                Return prDBVersion
            End Get
            Set(ByVal Value As Integer)
                prDBVersion = Value
            End Set
        End Property

        Public Property ConnectionStringLisaMaare() As String
            Get
                Return prConnectionstringLisaMaare
            End Get
            Set(ByVal Value As String)
                prConnectionstringLisaMaare = Value
                CreateConnectionString()
            End Set
        End Property

        Public Property WindowsSuojausKaytossa() As Boolean
            Get
                Return prWindowsSuojausKaytossa
            End Get
            Set(ByVal Value As Boolean)
                prWindowsSuojausKaytossa = Value
                CreateConnectionString()
            End Set
        End Property

        ''' <summary>
        ''' The password goes into the built string through SBWebYle.YLEFormatSQLS, not verbatim.
        ''' </summary>
        Public Property Password() As String
            Get
                Return prPassword
            End Get
            Set(ByVal Value As String)
                prPassword = Value
                CreateConnectionString()
            End Set
        End Property

        ''' <summary>
        ''' Stored only; unlike Server or Database, this setter does not rebuild the connection
        ''' string.
        ''' </summary>
        Public Property DatabaseType() As Integer
            Get
                Return pryDatabaseType
            End Get
            Set(ByVal Value As Integer)
                pryDatabaseType = Value
            End Set
        End Property

        ''' <summary>
        ''' Only pniAccess and pniMicrosoftSQLServer select a branch in the conversion functions
        ''' below. Any other value skips the dialect step and makes SB_SRVC blocks resolve against
        ''' an empty type name.
        ''' </summary>
        Public Enum pnuADOTietokannanTyyppi
            pniNone = -1
            pniAccess = 0
            pniMicrosoftSQLServer = 1
            pniDBaseIII = 2
            pniDBaseIV = 3
            pniDBase5 = 4
            pniExcel3 = 5
            pniExcel4 = 5
            pniExcel95 = 6
            pniExcel97 = 7
            pniExcel2000 = 8
        End Enum

        ''' <summary>
        ''' Shares its numbers with pniAccess and pniMicrosoftSQLServer; nothing in this class
        ''' compares against it.
        ''' </summary>
        Public Enum pnuDBMS
            Access = 0
            SQLServer = 1
        End Enum

        ''' <summary>
        ''' Creates a fresh connection from prConnectionString on every call and stores it in
        ''' proConnection. A failed Open throws, and TestConnection relies on catching that.
        ''' </summary>
        Public Function OpenConnection() As Boolean
            proConnection = New System.Data.SqlClient.SqlConnection(prConnectionString)
            proConnection.Open()
        End Function

        ''' <summary>
        ''' Returns a new open connection that proConnection never sees; the caller owns it and must
        ''' close it.
        ''' </summary>
        Public Function ReturnConnection() As SqlConnection
            ReturnConnection = New SqlConnection()

            ReturnConnection.ConnectionString = ConnectionString
            ReturnConnection.Open()
        End Function

        ''' <summary>
        ''' Delegates to SBDB.OpenConnection with the current ConnectionString and hands the SBErr
        ''' of the returned SBFunctionErrorResult to HasError on that call's result.
        ''' </summary>
        Public Function OpenConnection(ByVal voConnection As SqlConnection) As SBFunctionErrorResult
            OpenConnection = New SBFunctionErrorResult

            SBDB.OpenConnection(voConnection, ConnectionString).HasError(OpenConnection.SBErr)
        End Function

        ''' <summary>
        ''' Needs OpenConnection() to have run first, since proConnection is Nothing until then.
        ''' </summary>
        Public Function CloseConnection() As Boolean
            proConnection.Close()
        End Function

        ''' <summary>
        ''' Opens and closes proConnection once, and returns True only when both steps finish
        ''' without an exception. A SqlException stores its ErrorCode in SBErr, and any other
        ''' exception stores -999997 with its message. Afterwards proConnection holds a closed
        ''' connection.
        ''' </summary>
        Public Function TestConnection() As Boolean
            TestConnection = True
            Try
                OpenConnection()
                CloseConnection()
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                TestConnection = False
            Catch ex As Exception
                SBErr.AsetaVirhe(-999997, ex.Message)
                TestConnection = False
            End Try
        End Function

        ''' <summary>
        ''' Runs SELECT vField FROM vTable followed by vWhere exactly as given, so vWhere must carry
        ''' its own WHERE keyword or be empty; ("Users", "Name", "WHERE Id = 5") gives SELECT Name
        ''' FROM Users WHERE Id = 5. Only the first row is read, and the value is looked up by the
        ''' name vField, so vField must match the result column's name. Returns Nothing on a query
        ''' error, when there are no rows, or when the value is DBNull.
        ''' </summary>
        Public Function ReadOneValueFromDB(ByVal vTable As String, ByVal vField As String, ByVal vWhere As String) As String
            Dim vdrReader As System.Data.SqlClient.SqlDataReader
            Dim vdcCommand As System.Data.SqlClient.SqlCommand
            Dim vSQL As String
            Dim vReturnValue As String
            Dim voConnection As System.Data.SqlClient.SqlConnection

            voConnection = New System.Data.SqlClient.SqlConnection(prConnectionString)
            voConnection.Open()
            ' Open sits outside this Try, so a connection failure throws to the caller. Once the
            ' connection is open, the Finally closes it whatever the query does.
            Try

            vSQL = "SELECT " & vField & " FROM " & vTable & " " & vWhere
            vdcCommand = New System.Data.SqlClient.SqlCommand(vSQL, voConnection)

            ' A failing query is recorded in SBErr and turned into a Nothing reader, which the
            ' checks below map to a Nothing result.
            Try
                vdrReader = vdcCommand.ExecuteReader()
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                vdrReader = Nothing
                vReturnValue = Nothing
            End Try

            If Not IsNothing(vdrReader) Then
                If vdrReader.Read() Then
                    If vdrReader.FieldCount > 0 Then
                        ' With Option Strict Off, the field value is converted to String
                        ' implicitly on assignment.
                        If Not IsDBNull(vdrReader(vField)) Then
                            vReturnValue = vdrReader(vField)
                        Else
                            vReturnValue = Nothing
                        End If
                    Else
                        vReturnValue = Nothing
                    End If
                    ' The reader is closed here only when a row was read; the Finally closes the
                    ' connection on every path.
                    vdrReader.Close()
                Else
                    vReturnValue = Nothing
                End If
            Else
                vReturnValue = Nothing
            End If
            Finally
                voConnection.Close()
            End Try
            ReadOneValueFromDB = vReturnValue
        End Function

        ''' <summary>
        ''' Same lookup as the overload above, but the connection string comes from the shared
        ''' ReturnConnectionString with the given server settings, so this instance's own settings
        ''' are not used.
        ''' </summary>
        Public Function ReadOneValueFromDB(ByVal vTable As String, ByVal vField As String, ByVal vWhere As String, _
                ByVal vServeriNimi As String, _
                ByVal vServLogin As String, _
                ByVal vServSalasana As String, _
                ByVal vDatabase As String, _
                ByVal vWindowsSuojausKaytossa As Boolean, _
                ByVal vConnectionStringLisaMaare As String) As String

            Dim vdrReader As System.Data.SqlClient.SqlDataReader
            Dim vdcCommand As System.Data.SqlClient.SqlCommand
            Dim vSQL As String
            Dim vReturnValue As String
            Dim voConnection As System.Data.SqlClient.SqlConnection
            Dim vConnectionString As String

            vConnectionString = ReturnConnectionString(vServeriNimi, vServLogin, vServSalasana, vDatabase, vWindowsSuojausKaytossa, vConnectionStringLisaMaare)
            voConnection = New System.Data.SqlClient.SqlConnection(vConnectionString)
            voConnection.Open()
            Try

            vSQL = "SELECT " & vField & " FROM " & vTable & " " & vWhere
            vdcCommand = New System.Data.SqlClient.SqlCommand(vSQL, voConnection)

            Try
                vdrReader = vdcCommand.ExecuteReader()
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                vdrReader = Nothing
                vReturnValue = Nothing
            End Try

            If Not IsNothing(vdrReader) Then
                If vdrReader.Read() Then
                    If vdrReader.FieldCount > 0 Then
                        If Not IsDBNull(vdrReader(vField)) Then
                            vReturnValue = vdrReader(vField)
                        Else
                            vReturnValue = Nothing
                        End If
                    Else
                        vReturnValue = Nothing
                    End If
                    vdrReader.Close()
                Else
                    vReturnValue = Nothing
                End If
            Else
                vReturnValue = Nothing
            End If
            Finally
                voConnection.Close()
            End Try
            ReadOneValueFromDB = vReturnValue
        End Function

        ''' <summary>
        ''' Runs a complete caller-written query and returns column vField of its first row. Errors,
        ''' empty results and DBNull give the same Nothing results as in ReadOneValueFromDB.
        ''' </summary>
        Public Function ReadOneValueFromSQLQuery(ByVal vSQL As String, ByVal vField As String) As String
            Dim vdrReader As System.Data.SqlClient.SqlDataReader
            Dim vdcCommand As System.Data.SqlClient.SqlCommand
            Dim vReturnValue As String
            Dim voConnection As System.Data.SqlClient.SqlConnection

            voConnection = New System.Data.SqlClient.SqlConnection(prConnectionString)
            voConnection.Open()
            Try

            vdcCommand = New System.Data.SqlClient.SqlCommand(vSQL, voConnection)

            Try
                vdrReader = vdcCommand.ExecuteReader()
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                vdrReader = Nothing
                vReturnValue = Nothing
            End Try

            If Not IsNothing(vdrReader) Then
                If vdrReader.Read() Then
                    If vdrReader.FieldCount > 0 Then
                        If Not IsDBNull(vdrReader(vField)) Then
                            vReturnValue = vdrReader(vField)
                        Else
                            vReturnValue = Nothing
                        End If
                    Else
                        vReturnValue = Nothing
                    End If
                    vdrReader.Close()
                Else
                    vReturnValue = Nothing
                End If
            Else
                vReturnValue = Nothing
            End If
            Finally
                voConnection.Close()
            End Try
            ReadOneValueFromSQLQuery = vReturnValue
        End Function

        ''' <summary>
        ''' Same as the overload above, but connects with the given server settings through the
        ''' shared ReturnConnectionString.
        ''' </summary>
        Public Function ReadOneValueFromSQLQuery(ByVal vSQL As String, ByVal vField As String, _
                ByVal vServeriNimi As String, _
                ByVal vServLogin As String, _
                ByVal vServSalasana As String, _
                ByVal vDatabase As String, _
                ByVal vWindowsSuojausKaytossa As Boolean, _
                ByVal vConnectionStringLisaMaare As String) As String

            Dim vdrReader As System.Data.SqlClient.SqlDataReader
            Dim vdcCommand As System.Data.SqlClient.SqlCommand
            Dim vReturnValue As String
            Dim voConnection As System.Data.SqlClient.SqlConnection
            Dim vConnectionString As String

            vConnectionString = ReturnConnectionString(vServeriNimi, vServLogin, vServSalasana, vDatabase, vWindowsSuojausKaytossa, vConnectionStringLisaMaare)
            voConnection = New System.Data.SqlClient.SqlConnection(vConnectionString)
            voConnection.Open()
            Try

            vdcCommand = New System.Data.SqlClient.SqlCommand(vSQL, voConnection)

            Try
                vdrReader = vdcCommand.ExecuteReader()
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                vdrReader = Nothing
                vReturnValue = Nothing
            End Try

            If Not IsNothing(vdrReader) Then
                If vdrReader.Read() Then
                    If vdrReader.FieldCount > 0 Then
                        If Not IsDBNull(vdrReader(vField)) Then
                            vReturnValue = vdrReader(vField)
                        Else
                            vReturnValue = Nothing
                        End If
                    Else
                        vReturnValue = Nothing
                    End If
                    vdrReader.Close()
                Else
                    vReturnValue = Nothing
                End If
            Else
                vReturnValue = Nothing
            End If
            Finally
                voConnection.Close()
            End Try
            ReadOneValueFromSQLQuery = vReturnValue
        End Function


        ''' <summary>
        ''' Returns the next free number after the largest vField in vTable: a maximum of 41 gives
        ''' 42, and an empty table, where MAX yields NULL, gives 1. If the query fails, the result
        ''' is never assigned, so the caller gets 0 and the error sits in SBErr.
        ''' </summary>
        Public Function GetMaxID(ByVal vTable As String, ByVal vField As String) As Integer
            Dim vDataset As New System.Data.DataSet
            Dim vSQL As String

            vSQL = "SELECT Max(" & vField & ") As Max_ID FROM " & vTable

            If FillDataset(vDataset, vSQL, "Max_ID") = True Then
                ' A fresh DataSet is used, so Rows(0) is the single aggregate row of this query.
                If IsDBNull(vDataset.Tables("Max_ID").Rows(0)("Max_ID")) Then
                    GetMaxID = 1
                Else
                    ' CInt turns the incremented maximum into an Integer; a maximum outside
                    ' Integer range throws OverflowException here.
                    GetMaxID = CInt(vDataset.Tables("Max_ID").Rows(0)("Max_ID") + 1)
                End If
            End If
        End Function

        ''' <summary>
        ''' Like the two-argument GetMaxID, but returns Long and can narrow the rows. vWhere is a
        ''' bare condition without the WHERE keyword and is added only when it is not blank;
        ''' ("Orders", "Id", "CustomerId = 7") gives SELECT Max(Id) As Max_ID FROM Orders WHERE
        ''' CustomerId = 7.
        ''' </summary>
        Public Function GetMaxID(ByVal vTable As String, ByVal vField As String, ByVal vWhere As String) As Long
            Dim vDataset As New System.Data.DataSet
            Dim vSQL As String

            vSQL = "SELECT Max(" & vField & ") As Max_ID FROM " & vTable
            ' The length of the trimmed text is used as a Boolean, so any non-blank condition
            ' counts as True.
            If Len(Trim(vWhere)) Then
                vSQL = vSQL & " WHERE " & vWhere
            End If

            If FillDataset(vDataset, vSQL, "Max_ID") = True Then
                If IsDBNull(vDataset.Tables("Max_ID").Rows(0)("Max_ID")) Then
                    GetMaxID = 1
                Else
                    GetMaxID = vDataset.Tables("Max_ID").Rows(0)("Max_ID") + 1
                End If
            End If
        End Function

        ' Executoidaan annettu SQL-lause, ja palautetaan lopputulos
        ' Jos rivinlisäys, tulos = palautettu id
        ' Jos rivinpäivitys, tulos = päivitettyjen rivien lukumäärä
        Public Function SQLExecute(ByVal vSQL As String) As Long

            ' Returns what ExecuteNonQuery reports, which is the number of affected rows for
            ' INSERT, UPDATE and DELETE. The result is -1 when a failure has been recorded in
            ' SBErr, and 0 when the loop ends on a SqlException whose ErrorCode is 0.
            Dim vlReturnValue As Long
            Dim vIteration As Integer

            ' Rewrites the statement through the DBDAOSQLToADO pipeline for SQL Server before it
            ' is sent. Callers may therefore write SB_SRVC blocks and the functions that
            ' SQLServerKonvertoinnit maps.
            vSQL = DBDAOSQLToADO(vSQL, pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)

            Dim vConnection As New SqlConnection(prConnectionString)
            ' Open is outside any Try, so a connection failure throws instead of returning -1.
            vConnection.Open()

            Dim vCommand As New System.Data.SqlClient.SqlCommand(vSQL, vConnection)

            ' Tuki riville vastikään lisättyjen ketjujen välitysvirheille
            Do
                ' Each pass re-executes the same command at once. vIteration counts consecutive
                ' failures, and setting it to 0 ends the loop.
                Try
                    vlReturnValue = vCommand.ExecuteNonQuery()
                    vIteration = 0
                Catch ex As SqlException
                    Select Case ex.ErrorCode
                        ' These two codes end the loop on their first occurrence with -1;
                        ' SQLExecuteInsertID retries them itself with a new ID.
                        Case -2147217873, -2146232060
                            ' Ketjuvirhe (Cannot insert duplicate key) tai foreign key violation,
                            ' palautetaan -1
                            SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                            vlReturnValue = -1
                            vIteration = 0
                        ' A SqlException whose ErrorCode is 0 ends the loop with no error
                        ' recorded. The result keeps its previous value, which is 0 on the first
                        ' attempt.
                        Case 0
                            vIteration = 0
                        ' Any other code is retried. The 101st consecutive failure records the
                        ' error and returns -1, so at most 101 executions happen.
                        Case Else
                            vIteration = vIteration + 1
                            If vIteration > 100 Then
                                ' Yleinen virhe
                                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                                vlReturnValue = -1
                                vIteration = 0
                            End If
                    End Select
                End Try
            Loop Until vIteration = 0

            vConnection.Close()

            Return vlReturnValue
        End Function

        ''' <summary>
        ''' Connects with the given server settings instead of prConnectionString, and treats errors
        ''' differently from the other overload. -2147217873 is retried up to 101 attempts, while
        ''' every other nonzero code, -2146232060 included, fails at once with -1. A SqlException
        ''' from Open is caught as well and also returns -1.
        ''' </summary>
        Public Function SQLExecute(ByVal vSQL As String, _
            ByVal vServeriNimi As String, _
            ByVal vServLogin As String, _
            ByVal vServSalasana As String, _
            ByVal vDatabase As String, _
            ByVal vWindowsSuojausKaytossa As Boolean, _
            ByVal vConnectionStringLisaMaare As String) As Integer

            Dim vlReturnValue As Integer
            Dim vIteration As Integer
            Dim vConnectionString As String

            SBErr.AsetaVirhe(0&, Nothing) ' Poikkeuksellisesti alustetaan SBErrVirhe-muuttuja tässä, 
            ' kun on kyse nimenomaan validin tietokantayhteyden avaamisesta
            vSQL = DBDAOSQLToADO(vSQL, pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)

            ' The settings pass through the shared ReturnConnectionString, so this instance's
            ' fields and prConnectionString are not touched.
            vConnectionString = ReturnConnectionString(vServeriNimi, vServLogin, vServSalasana, vDatabase, vWindowsSuojausKaytossa, vConnectionStringLisaMaare)
            Dim vConnection As New SqlConnection(vConnectionString)

            Try
                vConnection.Open()
                Dim vCommand As New System.Data.SqlClient.SqlCommand(vSQL, vConnection)

                ' Tuki riville vastikään lisättyjen ketjujen välitysvirheille
                Do
                    Try
                        vlReturnValue = vCommand.ExecuteNonQuery()
                        vIteration = 0
                    Catch ex As SqlException
                        Select Case ex.ErrorCode
                            Case -2147217873
                                ' Ketjuvirhe (Cannot insert duplicate key), yritetään uudelleen
                                vIteration = vIteration + 1
                                If vIteration > 100 Then
                                    ' Riittää 100 yritystä ketjuvirheen ongelman selvittämiseen
                                    SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                                    vlReturnValue = -1
                                    vIteration = 0
                                End If
                            Case 0
                                vIteration = 0
                            Case Else
                                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                                vlReturnValue = -1
                                vIteration = 0
                        End Select
                    End Try
                Loop Until vIteration = 0
                vConnection.Close()
            Catch ex As System.Data.SqlClient.SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                vlReturnValue = -1
            End Try

            Return vlReturnValue
        End Function

        ' Suoritetaan kysely ja palautetaan samalla lisätyn rivin ID-kentän arvo. Jos arvo ei ole
        ' etukäteen tiedossa, anna lisättävän id-kentän taulu vIDTaulu. Jos arvo on etukäteen tiedossa
        ' anna arvo vIDArvo
        Public Function SQLExecuteInsertID(ByVal vQuery As String, ByVal vIDTaulu As String, ByVal vIDKentta As String, _
                        Optional ByRef vIDArvo As Long = 0) As Long
            ' Repeats the statement while it fails with one of the two key-error codes that the
            ' single-argument SQLExecute returns without retrying, and gives up after 101
            ' attempts. When vIDTaulu is given, vQuery must contain <INSERTID> where the new ID
            ' goes. The result is SQLExecute's value (affected rows or -1), and the ID actually
            ' used is written back through vIDArvo.
            Dim vFehle As Boolean
            Dim vTulos As Long
            Dim vRowID As Long
            Dim vSQL As String
            Dim vKerrat As Long = 0

            Do
                ' Haetaan tietokannasta uusi ID-arvo, joka sisällytetään SQL-lauseeseen
                If Len(Trim(vIDTaulu)) Then
                    ' On the first attempt, a caller-supplied vIDArvo of 10 gives ID 11 without a
                    ' query. On any retry, or when vIDArvo is 0, GetMaxID supplies the maximum
                    ' plus one, for example 15 when the largest existing ID is 14.
                    If vKerrat = 0 And vIDArvo > 0 Then
                        vRowID = vIDArvo + 1
                    Else
                        vRowID = GetMaxID(vIDTaulu, vIDKentta)
                    End If

                    ' <INSERTID> in vQuery is replaced by the chosen ID through
                    ' SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit; vQuery itself stays
                    ' unchanged for the next attempt.
                    vSQL = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vQuery, "<INSERTID>", vRowID)
                Else
                    vSQL = vQuery
                End If

                ' The single-argument SQLExecute rewrites the statement through DBDAOSQLToADO and
                ' opens a new connection for each attempt.
                vTulos = SQLExecute(vSQL)

                If vTulos = -1 Then
                    Dim vVirheNro As Long = SBErr.VirheNro
                    vKerrat = vKerrat + 1
                    ' Only these two codes, read back from SBErr, lead to another attempt; any
                    ' other -1 result ends the loop at once.
                    If vVirheNro = -2147217873 Or vVirheNro = -2146232060 Then
                        vFehle = True
                    Else
                        vFehle = False
                    End If
                Else
                    ' On success the used ID is passed back. With a blank vIDTaulu, vRowID was
                    ' never set, so vIDArvo becomes 0.
                    vIDArvo = vRowID
                    vFehle = False
                End If

            Loop Until Not vFehle Or vKerrat > 100

            ' The return value is the statement result, not the ID; the ID comes back through
            ' vIDArvo.
            SQLExecuteInsertID = vTulos

        End Function

        ''' <summary>
        ''' Runs vSQL on the shared proConnection, which must already be open, and hands back an
        ''' open reader that the caller must close. A SqlException is recorded in SBErr, and Nothing
        ''' is returned.
        ''' </summary>
        Public Function FillDataReader(ByVal vSQL As String) As SqlDataReader
            Dim vdcCommand As System.Data.SqlClient.SqlCommand

            vdcCommand = New System.Data.SqlClient.SqlCommand(vSQL, proConnection)

            Try
                FillDataReader = vdcCommand.ExecuteReader()
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                FillDataReader = Nothing
            End Try
        End Function

        ' Palauttaa kaikki rivit, joita edellä oleva SQL-lause palauttaa. Rivien sisältö siirretään
        ' palautetun taulukon rivin ensimmäisen sarakkeen arvoksi. Rivien arvot erotetaan pilkulla.
        Public Function ReturnValuesInString(ByVal vSQL As String) As String
            ' Reads the first column of every row of vSQL on the shared proConnection, which must
            ' be open, and joins the values with ", ". Rows 3, 5 and 8 build "3, 5, 8, ", which
            ' the trimming below turns into "3, 5, 8". No rows give "", and a query error is not
            ' caught.
            Dim vdrReader As System.Data.SqlClient.SqlDataReader

            ReturnValuesInString = ""

            Dim vdcCommand As New System.Data.SqlClient.SqlCommand(vSQL, proConnection)

            vdrReader = vdcCommand.ExecuteReader()
            Do While vdrReader.Read()
                ReturnValuesInString += vdrReader(0) & ", "
            Loop
            vdrReader.Close()
            ' Trim drops the trailing space, and the last character, the final comma, is then cut
            ' off.
            If Len(Trim(ReturnValuesInString)) > 2 Then
                ReturnValuesInString = Trim(ReturnValuesInString)
                ReturnValuesInString = ReturnValuesInString.Substring(0, ReturnValuesInString.Length - 1)
            End If
        End Function


        Public Function DoesValueExist(ByVal vSQL As String) As Boolean
            ' The adapter opens proConnection itself if it is closed and closes it again
            ' afterwards, so this works whether or not the connection is open, as long as
            ' OpenConnection has run once. Returns True when the query returns at least one row; a
            ' query error is not caught.
            Dim vDA As New System.Data.SqlClient.SqlDataAdapter(vSQL, proConnection)
            Dim vDataSet As New DataSet()

            vDA.Fill(vDataSet, "DoesValueExist")

            If vDataSet.Tables("DoesValueExist").Rows.Count > 0 Then
                DoesValueExist = True
            Else
                DoesValueExist = False
            End If
        End Function

        ''' <summary>
        ''' Runs vSQL on its own connection and loads the rows into vDataSet under the table name
        ''' vTable; if that table already exists, Fill merges the new rows into it. Returns False
        ''' after recording a SqlException in SBErr, and True otherwise.
        ''' </summary>
        Public Function FillDataset(ByRef vDataSet As DataSet, ByVal vSQL As String, ByVal vTable As String) As Boolean
            Dim vConnection As New SqlConnection(prConnectionString)
            Dim vDataAdapter As SqlDataAdapter

            ' Open is outside the Try, so a connection failure throws instead of returning False.
            vConnection.Open()

            vDataAdapter = New SqlDataAdapter(vSQL, vConnection)

            Try
                vDataAdapter.Fill(vDataSet, vTable)
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                FillDataset = False
                vConnection.Close()
                Exit Function
            End Try

            vConnection.Close()
            FillDataset = True
        End Function

        ' Palauttaa datataulukon rivit ja palauttaa rivimäärän, tai miinus = virhe
        Public Function FillDataTable(ByRef vDataTable As DataTable, ByVal vSQL As String) As Integer
            ' Returns the number of rows Fill loaded, so 0 for an empty result, or -1 after
            ' recording a SqlException. The connection is closed on both paths.
            Dim vConnection As New SqlConnection(prConnectionString)
            Dim vDataAdapter As SqlDataAdapter

            vConnection.Open()

            vDataAdapter = New SqlDataAdapter(vSQL, vConnection)

            Try
                FillDataTable = vDataAdapter.Fill(vDataTable)
            Catch ex As SqlException
                SBErr.AsetaVirhe(ex.ErrorCode, ex.Message)
                FillDataTable = -1
            End Try

            vConnection.Close()
        End Function

        ''' <summary>
        ''' Uses the shared six-argument ReturnConnectionString, not the parameterless one, so the
        ''' setters always produce that format.
        ''' </summary>
        Private Sub CreateConnectionString()
            prConnectionString = ReturnConnectionString(prServer, prUser, prPassword, prDatabase, prWindowsSuojausKaytossa, prConnectionstringLisaMaare)
        End Sub

        ''' <summary>
        ''' Builds the string in a fixed order from its arguments. With login u, database db, server
        ''' srv, Windows security off and empty extra text, the result is the Application Name pair,
        ''' then User ID=u;password= and the YLEFormatSQLS form of the password, then ;Initial
        ''' Catalog=db;Data Source=srv;; with the extra text after the last semicolon. With Windows
        ''' security on, the credential part is skipped and ;Integrated Security=SSPI is added at
        ''' the end.
        ''' </summary>
        Public Shared Function ReturnConnectionString(ByVal vServeriNimi As String, ByVal vServLogin As String, ByVal vServSalasana As String, _
        ByVal vDatabase As String, ByVal vWindowsSuojausKaytossa As Boolean, ByVal vConnectionStringLisaMaare As String) As String
            Dim vTmp As New System.Text.StringBuilder

            vTmp.Append("Application Name=TCM Server;")
            If vWindowsSuojausKaytossa = False Then
                vTmp.Append("User ID=" & vServLogin & ";password=" & SBWebYle.YLEFormatSQLS(vServSalasana, True))
            End If
            vTmp.Append(";Initial Catalog=" & vDatabase & ";Data Source=" & vServeriNimi & ";")
            vTmp.Append(";" & vConnectionStringLisaMaare)
            If vWindowsSuojausKaytossa Then
                vTmp.Append(";Integrated Security=SSPI")
            End If

            ReturnConnectionString = vTmp.ToString
            vTmp = Nothing
        End Function

        ''' <summary>
        ''' Builds a differently formatted string from the instance fields. The credentials pass
        ''' through SBFormat.BusToSQL_S_DataTable instead of YLEFormatSQLS, Data Source is written
        ''' with spaces around the equals sign, and the extra text is added only when it is not
        ''' blank. CreateConnectionString does not use this overload.
        ''' </summary>
        Public Function ReturnConnectionString() As String
            Dim vTmp As New System.Text.StringBuilder

            If prWindowsSuojausKaytossa = False Then
                vTmp.Append("User ID=" & SBFormat.BusToSQL_S_DataTable(prUser) & ";")
                vTmp.Append("password=" & SBFormat.BusToSQL_S_DataTable(prPassword) & ";")
            End If
            vTmp.Append("Initial Catalog=" & prDatabase & ";")
            vTmp.Append("Data Source = " & prServer & ";")
            vTmp.Append("Application Name=TCM Server;")
            If prWindowsSuojausKaytossa Then
                vTmp.Append("Integrated Security=SSPI" & ";")
            End If
            If Len(Trim(prConnectionstringLisaMaare)) Then
                vTmp.Append(";" & prConnectionstringLisaMaare)
            End If

            ReturnConnectionString = vTmp.ToString
            vTmp = Nothing
        End Function


        ' Muunnetaan sisäisen SQL-datan insert-lause AD-ohjelmointiliittymän hyväksymään muotoon
        Public Shared Function DBMuunnaINSERTLauseADOMuotoon(ByVal vSQL As String) As String
            ' Gives an INSERT ... SELECT without a column list a list taken from the SELECT's
            ' aliases. For example, INSERT INTO T SELECT 1 AS x, 2 AS y becomes INSERT INTO T,
            ' then a parenthesised list built from x and y, then SELECT 1 AS x, 2 AS y. Statements
            ' that do not fit this shape come back unchanged.
            Dim vValitulos As String
            Dim vAlias As String = ""
            Dim vIndeksi As Short
            Dim vSelectPaikka As Integer
            Dim vWherePaikka As Integer
            Dim vSelectLauseenAliasLkm As Integer
            Dim vAliasTaulu() As Object = Nothing
            Dim vOnkoInsertPaalimmainen As Boolean

            ' Finds the first SELECT regardless of case; the position is 0 when there is none.
            vSelectPaikka = InStr(UCase(vSQL), "SELECT")

            vOnkoInsertPaalimmainen = True
            ' A "(" anywhere before that SELECT, such as an existing column list or a nested
            ' query, leaves the statement as it is. With no SELECT, Left of 0 characters is empty
            ' and the check passes, but the vSelectPaikka test below then keeps the statement
            ' unchanged.
            If InStr(Left(vSQL, vSelectPaikka), "(") > 0 Then
                vOnkoInsertPaalimmainen = False
            End If

            If vOnkoInsertPaalimmainen Then
                If vSelectPaikka > 0 Then
                    Dim vSQL4 As String
                    ' Skips the word SELECT and the character after it, leaving the select list
                    ' and everything that follows.
                    vSQL4 = Trim(Mid(vSQL, vSelectPaikka + 7))
                    vWherePaikka = InStr(UCase(vSQL4), " WHERE")

                    ' Steps past any " WHERE" that sits in quotes or inside parentheses, such as a
                    ' subquery's WHERE, so only the outer WHERE cuts the text.
                    While vWherePaikka <> 0 AndAlso (SBWebYle.SQLOnkoLainausMerkkiPaalla(vSQL4, vWherePaikka) OrElse Not SQLOnkoSamanSulkuRajauksenSisalla(vSQL4, 1, vWherePaikka))
                        vWherePaikka = InStr(vWherePaikka + 6, UCase(vSQL4), " WHERE")
                    End While
                    If vWherePaikka <> 0 Then
                        ' Keeps the text up to the outer WHERE, so words in the WHERE condition
                        ' are not collected as aliases.
                        vSQL4 = Trim(Mid(vSQL4, 1, vWherePaikka))
                    End If

                    ' Tarkista (select) kyselyn kenttälistaus
                    vSelectLauseenAliasLkm = SQLPoimiSelectLauseenAliasKentat(vSQL4, vAliasTaulu)

                    ' A count of -1 means no aliases were found; vAlias then stays empty and the
                    ' rebuilt statement equals the input.
                    If vSelectLauseenAliasLkm > -1 Then

                        vAlias = ""
                        For vIndeksi = 0 To vSelectLauseenAliasLkm
                            vAlias = SBWebYle.YLEYhdistaMJ(vAlias, vAliasTaulu(vIndeksi), ",")
                        Next

                        vAlias = "(" & vAlias & ")"
                    End If

                    ' Siirretään insert-kenttälistaus insert-lauseeseen
                    vSelectPaikka = InStr(UCase(vSQL), " SELECT")
                    ' The list is inserted just after the space before SELECT. This second search
                    ' needs the leading space, so SELECT must be preceded by a space here.
                    vValitulos = Left(vSQL, vSelectPaikka) & vAlias & Mid(vSQL, vSelectPaikka)
                Else
                    vValitulos = vSQL
                End If
            Else
                vValitulos = vSQL
            End If

            DBMuunnaINSERTLauseADOMuotoon = vValitulos

        End Function

        ' Poimii select-lauseen aliaskentät taulukkoon valiTaulu
        ' Palauttaa miinus arvon, jos ei löydy yhtään
        Public Shared Function SQLPoimiSelectLauseenAliasKentat(ByVal vSelectLause As String, ByRef valiTaulu() As Object) As Integer
            ' Collects, in order, the text after each " AS " that is outside quotes and at the
            ' outer parenthesis level, up to the next comma or the end of the text. It returns the
            ' index of the last entry, so two aliases return 1 and none return -1; for "1 AS x, 2
            ' AS y" the entries are x and y. valiTaulu is grown with ReDim Preserve and left
            ' untouched when nothing is found.
            Dim vSelectLauseSiivottuna As String
            Dim vIndeksi2 As Integer
            Dim vBoolean2 As Boolean
            Dim vPieninAsPaikka As Integer
            Dim vIsompiAsPaikka As Integer

            vSelectLauseSiivottuna = UCase(vSelectLause)
            vIndeksi2 = 0
            ' Kerää kaikki paikat missä " as " tulee aliaskenttää edeltä
            vPieninAsPaikka = 1

            ' The search runs on an upper-cased copy so that AS matches in any case, while the
            ' entries are cut from the original text at the same positions.
            vPieninAsPaikka = InStr(vPieninAsPaikka, vSelectLauseSiivottuna, " AS ")
            Do Until vPieninAsPaikka <= 0
                ' Moves past " AS " so the position points at the first character of the alias.
                vPieninAsPaikka = vPieninAsPaikka + 4
                vBoolean2 = SBWebYle.SQLOnkoLainausMerkkiPaalla(vSelectLauseSiivottuna, vPieninAsPaikka)

                If vBoolean2 = False Then
                    If SQLOnkoSamanSulkuRajauksenSisalla(vSelectLauseSiivottuna, 1, vPieninAsPaikka) Then

                        ' Nyt löytyi yksittäisen taulun aliaskenttä
                        vIsompiAsPaikka = InStr(vPieninAsPaikka, vSelectLauseSiivottuna, ",")

                        ReDim Preserve valiTaulu(vIndeksi2)

                        If vIsompiAsPaikka > 0 Then
                            ' The comma search starts at the alias and ignores quotes and
                            ' parentheses, so the entry ends at the first comma after it.
                            valiTaulu(vIndeksi2) = Mid(vSelectLause, vPieninAsPaikka, vIsompiAsPaikka - vPieninAsPaikka)
                        Else
                            valiTaulu(vIndeksi2) = Right(vSelectLause, Len(vSelectLause) - vPieninAsPaikka + 1)
                        End If

                        vIndeksi2 = vIndeksi2 + 1
                    End If
                End If

                vPieninAsPaikka = InStr(vPieninAsPaikka, vSelectLauseSiivottuna, " AS ")
            Loop
            ' Turns the count into the last valid index.
            SQLPoimiSelectLauseenAliasKentat = vIndeksi2 - 1
        End Function


        Public Shared Function SQLOnkoSamanSulkuRajauksenSisalla(ByVal vTeksti As String, ByVal vKohta1 As Integer, ByVal vKohta2 As Integer) As Boolean
            ' Counts the parentheses from vKohta1 up to the character before vKohta2, ignoring
            ' those inside quotes, and returns True when the opening and closing ones balance. For
            ' "a(b)c" from 1 to 5 the count goes +1 then -1 and gives True; from 1 to 4 only "("
            ' is seen, and the result is False.
            Dim vIterointi As Integer
            Dim vAvaavaSulku As Integer = 0
            Dim vArvo As String

            For vIterointi = vKohta1 To (vKohta2 - 1)
                vArvo = Mid(vTeksti, vIterointi, 1)
                If SBWebYle.SQLOnkoLainausMerkkiPaalla(vTeksti, vIterointi) = False Then
                    If vArvo = "(" Then
                        vAvaavaSulku = vAvaavaSulku + 1
                    ElseIf vArvo = ")" Then
                        vAvaavaSulku = vAvaavaSulku - 1
                    End If
                End If
            Next
            If vAvaavaSulku = 0 Then
                SQLOnkoSamanSulkuRajauksenSisalla = True
            Else
                SQLOnkoSamanSulkuRajauksenSisalla = False
            End If
        End Function

        ' Muunnetaan sisäisen SQL-datan lause AD-ohjelmointiliittymän hyväksymään muotoon
        Public Shared Function DBDAOSQLToADO(ByVal vSQL As String, ByVal vTietokannanTyyppi As pnuADOTietokannanTyyppi) As String
            ' Runs the steps in a fixed order: strip one trailing semicolon, resolve SB_SRVC
            ' blocks for the target type, apply the dialect's function mappings, and for SQL
            ' Server drop DISTINCTROW and turn True into -1 and False into 0. Only then is the
            ' statement kind read, so the INSERT, UPDATE and DELETE rewrites see text that is
            ' already converted.
            Dim vSQLVali2 As String
            Dim vTyhjennaSQL As String = ""
            Dim vSQLVali3 As String

            vSQLVali3 = DBTarkastaLoppuPuolipiste(vSQL)

            vSQLVali3 = SQLTKTyypinMukaisetKomennotAseta(vSQLVali3, vTietokannanTyyppi)

            Select Case vTietokannanTyyppi
                Case pnuADOTietokannanTyyppi.pniAccess
                    vSQLVali3 = AccessKonvertoinnit(vSQLVali3)
                Case pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
                    vSQLVali3 = SQLServerKonvertoinnit(vSQLVali3)
                    vSQLVali3 = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vSQLVali3, " DISTINCTROW ", " ")
                    vSQLVali3 = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vSQLVali3, "True", "-1")
                    vSQLVali3 = SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit(vSQLVali3, "False", "0")
            End Select

            ' Koordinoitu toiminnot orginaalin komennoille ja yleisille komennoille
            Select Case UCase(Left(vSQLVali3, 6))
                ' The kind is read from exactly the first six characters, so leading spaces or any
                ' other opening word leave the text as the conversions left it.
                Case "SELECT"
                    vSQLVali2 = vSQLVali3
                Case "INSERT"
                    vSQLVali2 = DBMuunnaINSERTLauseADOMuotoon(vSQLVali3)
                Case "UPDATE"
                    vSQLVali2 = DBMuunnaUPDATELauseADOMuotoon(vSQLVali3, vTietokannanTyyppi)
                Case "DELETE"
                    ' The DELETE result passes through SBWebYle.YLEYhdistaMJ together with the
                    ' empty vTyhjennaSQL and a ";" separator.
                    vSQLVali2 = SBWebYle.YLEYhdistaMJ(vTyhjennaSQL, DBMuunnaDELETELauseADOMuotoon(vSQLVali3, vTietokannanTyyppi), ";")
                Case Else
                    vSQLVali2 = vSQLVali3
            End Select

            DBDAOSQLToADO = vSQLVali2

        End Function

        Private Shared Function DBTarkastaLoppuPuolipiste(ByVal vLause As String) As String

            ' Removes one semicolon, and only when it is the very last character; "x; " with a
            ' trailing space keeps it.
            If Right(vLause, 1) = ";" Then
                DBTarkastaLoppuPuolipiste = Left(vLause, Len(vLause) - 1)
            Else
                DBTarkastaLoppuPuolipiste = vLause
            End If
        End Function


        ' Tarkistetaan haluttujen operaattoreiden asetukset ja 
        ' vaihdetaan SQL-tyypille sopiviksi
        Public Shared Function SQLTKTyypinMukaisetKomennotAseta(ByVal vSQL As String, ByVal vTietoKantaTyyppi As Integer) As String
            ' Replaces each SB_SRVC(type,text) block outside quotes, matching the type regardless
            ' of case. When the type equals the name SQLPalautaTKTyypinNumeroTekstina gives for
            ' vTietoKantaTyyppi, the block becomes its text; otherwise the block is removed. For
            ' SQL Server, SELECT SB_SRVC(SQLSERVER,GETDATE()) AS d becomes SELECT GETDATE() AS d,
            ' while SELECT SB_SRVC(ACCESS,Now()) AS d becomes SELECT  AS d.
            Dim vApuInd01 As Integer
            Dim vOikeaTieto As String
            Dim vEtsiSana As String = "SB_SRVC("
            Dim vAlkuOsa As String
            Dim vPalautusData As String
            Dim vPalautusData2 As String
            Dim vSB_SRVCOutTiedot As String
            Dim vSB_SRVCparametrin_Lopetus_Indeksi As Integer
            Dim vSB_SRVCInTiedot As String


            vSB_SRVCInTiedot = vSQL

            ' Haetaan tietokannan tyyppi tekstinä
            vSB_SRVCOutTiedot = SQLPalautaTKTyypinNumeroTekstina(vTietoKantaTyyppi)

            Dim uEtsiSana As String = UCase(vEtsiSana)
            Dim uSB_SRVCInTiedot As String = UCase(vSB_SRVCInTiedot)
            Dim vEtusulkuInd As Integer = 1

            ' The loop condition and the search run on the upper-cased copy, which is refreshed
            ' after each replacement so that its positions stay aligned with the original.
            Do Until InStr(vEtusulkuInd, uSB_SRVCInTiedot, uEtsiSana) = 0

                vEtusulkuInd = InStr(vEtusulkuInd, uSB_SRVCInTiedot, uEtsiSana)
                ' Tarkistetaan, ettei funktio ole lainausmerkeissä
                If SBWebYle.SQLOnkoLainausMerkkiPaalla(uSB_SRVCInTiedot, vEtusulkuInd) = False Then
                    vAlkuOsa = Left(vSB_SRVCInTiedot, vEtusulkuInd - 1)
                    ' The search for the closing parenthesis starts right after SB_SRVC(. In the
                    ' GETDATE example the block starts at 8, the scan starts after position 16,
                    ' and the closing parenthesis is found at 35.
                    vSB_SRVCparametrin_Lopetus_Indeksi = SQLPalautaLopetusSulku(uSB_SRVCInTiedot, vEtusulkuInd + Len(vEtsiSana))
                    ' Halkaistaan lause siten, että SB_SRVC-funktion parametrit menevät omaan osaansa, ja loppu omaansa
                    vPalautusData = Mid(vSB_SRVCInTiedot, vEtusulkuInd, vSB_SRVCparametrin_Lopetus_Indeksi - 1)
                    ' The text after the closing parenthesis, " AS d" in the example, is kept as
                    ' the tail.
                    vPalautusData2 = Right(vSB_SRVCInTiedot, Len(vSB_SRVCInTiedot) - vSB_SRVCparametrin_Lopetus_Indeksi)

                    ' Funktion ensimmäinen parametri kertoo tietokannan tyypin
                    vApuInd01 = InStr(vPalautusData, ",")
                    ' Compares everything before the first comma, SB_SRVC(SQLSERVER in the
                    ' example, with SB_SRVC( plus the type name. In the example the comma is at
                    ' offset 18 of the text that starts at the block.
                    If UCase(Left(vPalautusData, vApuInd01 - 1)) = UCase(vEtsiSana & vSB_SRVCOutTiedot) Then
                        ' Starts one past the comma (8 + 18 = 26) and runs to just before the
                        ' closing parenthesis, giving the 35 - 18 - 8 = 9 characters of GETDATE()
                        ' in the example.
                        vOikeaTieto = Mid(vSB_SRVCInTiedot, vEtusulkuInd + vApuInd01, vSB_SRVCparametrin_Lopetus_Indeksi - vApuInd01 - vEtusulkuInd)
                    Else
                        vOikeaTieto = ""
                    End If

                    ' Rebuilds the statement around the chosen text. The next search starts one
                    ' character further on, so text that replaced a block is scanned again from
                    ' its second character.
                    vSB_SRVCInTiedot = vAlkuOsa & vOikeaTieto & vPalautusData2
                    vEtusulkuInd = vEtusulkuInd + 1
                    uSB_SRVCInTiedot = UCase(vSB_SRVCInTiedot)
                Else
                    ' Funktio oli lainausmerkeissä, ohitetaan se tässä kohtaa
                    vEtusulkuInd = vEtusulkuInd + 1
                End If
            Loop

            SQLTKTyypinMukaisetKomennotAseta = vSB_SRVCInTiedot
        End Function

        ' Korvaavat funktiot
        ' vaihda erikoistoiminnon komento microsoft sql serverille ennen sql:ää
        ' Esimerkiksi IIF-funktio vaihdetaan CASE WHEN -rakenteeksi
        Private Shared Function SQLServerKonvertoinnit(ByVal vLause As String) As String
            ' Applies the SQL Server mappings from the innermost call outward. IIF(c,a,b) becomes
            ' CASE WHEN c THEN a ELSE b END, and CLNG( and CDBL( become CONVERT(Int, and
            ' CONVERT(float,. ISNUMERIC(x) gets = 1 after its closing parenthesis, and FORMATD(x)
            ' becomes CONVERT(dateTime,FLOOR(CONVERT(Float,x))). FORMATS(x) becomes
            ' COALESCE(x,''), FORMATN(x) becomes COALESCE(x,0), and FORMATPVM(x) becomes
            ' ROUND(CONVERT(FLOAT,x),0,1).
            SQLServerKonvertoinnit = SQLVaihdaKomentoSarja( _
                SQLVaihdaKomentoSarja( _
                SQLVaihdaKomentoSarja( _
                SQLVaihdaKomentoSarja( _
                SQLVaihdaKomentoSarja( _
                SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit( _
                SBWebYle.SQLVaihdaLainaustenUlkopuolisetMerkit( _
                SQLVaihdaKomentoSarja(vLause _
                , "IIF(", " CASE WHEN ", ",", " THEN ", ",", " ELSE ", ")", " END "), "CLNG(", "CONVERT(Int,"), _
                "CDBL(", "CONVERT(float,"), "ISNUMERIC(", "ISNUMERIC(", ")", ") = 1", "", "", "", ""), "FORMATD(", "CONVERT(dateTime,FLOOR(CONVERT(Float,", ")", ")))", "", "", "", ""), _
                "FORMATS(", "COALESCE(", ")", ",'')", "", "", "", ""), _
                "FORMATN(", "COALESCE(", ")", ",0)", "", "", "", ""), _
                "FORMATPVM(", "ROUND(CONVERT(FLOAT,", ")", "),0,1)", "", "", "", "")

        End Function

        ' vaihda erikoistoiminnon komento accessille ennen sql:ää
        ' Esimerkiksi COALESCE->NZ
        Private Shared Function AccessKonvertoinnit(ByVal vLause As String) As String
            ' Applies the Access mappings from the innermost call outward. FORMATD(x) becomes
            ' FORMAT(x,'ddddd'), COALESCE( becomes NZ( with its comma and closing parenthesis
            ' kept, FORMATS( becomes CSTR(, and FORMATPVM( becomes FIX(. FORMATN is handled last,
            ' by SQLAccessFormatNKonvertointi.
            AccessKonvertoinnit = SQLAccessFormatNKonvertointi( _
                SQLVaihdaKomentoSarja( _
                SQLVaihdaKomentoSarja( _
                SQLVaihdaKomentoSarja( _
                SQLVaihdaKomentoSarja(vLause _
                , "FORMATD(", "FORMAT(", ")", ",'ddddd')", "", "", "", ""), "COALESCE(", "NZ(", ",", ",", ")", ")", "", ""), "FORMATS(", "CSTR(", "", "", "", "", "", ""), _
                "FORMATPVM(", "FIX(", "", "", "", "", "", ""))

        End Function

        ' Funktio käy läpi funktiolle syötetyn tekstin, ja vaihtaa siinä olevat annettua komentoa
        ' uusilla komennoilla
        Public Shared Function SQLVaihdaKomentoSarja(ByVal valiTeksti As String _
                , ByVal valiEtsittava1 As String, ByVal valiKorvattava1 As String _
                    , Optional ByVal valiEtsittava2 As String = "", Optional ByVal valiKorvattava2 As String = "" _
                    , Optional ByVal valiEtsittava3 As String = "", Optional ByVal valiKorvattava3 As String = "" _
                    , Optional ByVal valiEtsittava4 As String = "", Optional ByVal valiKorvattava4 As String = "" _
                    ) As String

            ' Replaces each unquoted occurrence of valiEtsittava1, found regardless of case, with
            ' valiKorvattava1. It then rewrites up to three follow-up tokens through
            ' SQLVaihdaMerkkiSulkujenUlkopuolinen, each at its first occurrence after the
            ' replacement at the same parenthesis level. For IIF(a>1,'y','n') the first comma
            ' becomes THEN, the next comma ELSE and the closing parenthesis END, while commas and
            ' parentheses inside nested calls are skipped.
            Dim vLoydetty_indeksi As Integer
            Dim vKorvaa As Boolean
            Dim vpaluuArvo As String
            Dim vEtsiSana As String
            Dim vKaytaIsoKirjain As Boolean
            Dim vEtsittavaTeksti_tmp01 As String
            Dim vEtsiSanana_tmp01 As String

            vKaytaIsoKirjain = True
            vpaluuArvo = valiTeksti

            ' Onko etsisanan oltava iso kirjain?
            If vKaytaIsoKirjain Then
                vEtsiSana = UCase(valiEtsittava1)
                vEtsittavaTeksti_tmp01 = UCase(vpaluuArvo)
                vEtsiSanana_tmp01 = vpaluuArvo
            Else
                vEtsiSana = valiEtsittava1
                vEtsittavaTeksti_tmp01 = vpaluuArvo
                vEtsiSanana_tmp01 = vpaluuArvo
            End If

            ' Etsitään komentosana annetun tekstin sisältä
            vLoydetty_indeksi = 1
            Do Until InStr(vLoydetty_indeksi, vEtsittavaTeksti_tmp01, vEtsiSana) = 0

                vLoydetty_indeksi = InStr(vLoydetty_indeksi, vEtsittavaTeksti_tmp01, vEtsiSana)

                ' Löytyi etsittävä komentosana, tarkistetaan, ettei se ollut lainausmerkeissä
                vKorvaa = SBWebYle.SQLOnkoLainausMerkkiPaalla(vEtsittavaTeksti_tmp01, vLoydetty_indeksi)
                If vKorvaa = True Then
                    ' Lainausmerkeissä ollut etsittävä sana ohitetaan
                    vLoydetty_indeksi = vLoydetty_indeksi + 1
                Else

                    ' Etsittävä komentosana löytyi funktion sisäpuolelta, pilkkofunktio osiin
                    Dim vpaluuArvo_tmp01 As String
                    Dim vLoppuSuoja_tmp02 As String

                    ' vEtsiSanana_tmp01 and vpaluuArvo hold the same text at this point, so the
                    ' head cut from one and the length taken from the other line up; the tail is
                    ' everything after the matched token.
                    vpaluuArvo_tmp01 = Left(vEtsiSanana_tmp01, vLoydetty_indeksi - 1) & valiKorvattava1
                    vLoppuSuoja_tmp02 = Right(vEtsiSanana_tmp01, Len(vpaluuArvo) - vLoydetty_indeksi - Len(valiEtsittava1) + 1)
                    vpaluuArvo = vpaluuArvo_tmp01 & vLoppuSuoja_tmp02
                    ' Searching resumes after the inserted text. Without this, a mapping whose
                    ' replacement contains its own token, such as ISNUMERIC( to ISNUMERIC(, would
                    ' keep matching its own output.
                    vLoydetty_indeksi = vLoydetty_indeksi + Len(valiKorvattava1)

                    ' Vietävä yllä oleva teksti vielä viedään eteenpäin
                    If Len(Trim(valiEtsittava2)) Then
                        ' Each follow-up token is searched from the same start position. After the
                        ' first comma has become THEN, the next comma found is therefore the
                        ' second one.
                        vpaluuArvo = SQLVaihdaMerkkiSulkujenUlkopuolinen(vpaluuArvo, valiEtsittava2, valiKorvattava2, vLoydetty_indeksi)
                    End If

                    If Len(Trim(valiEtsittava3)) Then
                        vpaluuArvo = SQLVaihdaMerkkiSulkujenUlkopuolinen(vpaluuArvo, valiEtsittava3, valiKorvattava3, vLoydetty_indeksi)
                    End If

                    ' Pairs 2 and 3 are skipped when they are blank after trimming, while pair 4
                    ' is skipped only when it is empty.
                    If Len(valiEtsittava4) Then
                        vpaluuArvo = SQLVaihdaMerkkiSulkujenUlkopuolinen(vpaluuArvo, valiEtsittava4, valiKorvattava4, vLoydetty_indeksi)
                    End If
                    ' Vaihdetaan silmukan jatketiedot
                    If vKaytaIsoKirjain Then
                        vEtsittavaTeksti_tmp01 = UCase(vpaluuArvo)
                    Else
                        vEtsittavaTeksti_tmp01 = vpaluuArvo
                    End If
                    vEtsiSanana_tmp01 = vpaluuArvo

                End If

            Loop

            SQLVaihdaKomentoSarja = vpaluuArvo

        End Function

        ' Korvaa kaikki FORMATN( tyyliset syntaksit access 97:ssä
        ' FORMATN funktio formatoi N-Stringin, jos puuttuva, lopputuloksena 0
        Public Shared Function SQLAccessFormatNKonvertointi(ByVal vLause As String) As String
            ' Turns each unquoted FORMATN(x) into IIF(x Is Null,0,x). For FORMATN(A) the closing
            ' parenthesis is at 10 and x is A, so the text becomes IIF(A Is Null,0,A). The
            ' argument in the null test is cut from the upper-cased copy, so it appears there in
            ' upper case.
            Dim vLoydetty_indeksi As Integer
            Dim vPaluuArvo As String
            Dim vEtsiSanana As String
            Dim uEtsiSanana As String
            Dim vNSana As String
            Dim vLoppuSulku As Integer
            Dim vFormatNIndeksi As String = "FORMATN("
            Dim vFormatPositio As String = vFormatNIndeksi

            vPaluuArvo = vLause

            ' Etsitään komentosana annetun tekstin sisältä
            uEtsiSanana = UCase(vPaluuArvo)
            vEtsiSanana = vPaluuArvo
            vLoydetty_indeksi = 1
            Do Until InStr(vLoydetty_indeksi, uEtsiSanana, vFormatNIndeksi) = 0

                vLoydetty_indeksi = InStr(vLoydetty_indeksi, uEtsiSanana, vFormatNIndeksi)

                ' Löytyi etsittävä komentosana, tarkistetaan, ettei se ollut lainausmerkeissä
                If SBWebYle.SQLOnkoLainausMerkkiPaalla(uEtsiSanana, vLoydetty_indeksi) = True Then
                    ' Lainausmerkeissä ollut etsittävä sana ohitetaan
                    vLoydetty_indeksi = vLoydetty_indeksi + 1
                Else
                    ' Haetaan FORMATN-funktion lopetussulku
                    vLoppuSulku = InStr(vLoydetty_indeksi + Len(vFormatNIndeksi), uEtsiSanana, ")")
                    ' Moves to later closing parentheses until the span from FORMATN to the
                    ' candidate is balanced. FORMATN(F(A)) therefore first tries 12, where one "("
                    ' is still open, and settles on 13.
                    Do While SQLOnkoSamanSulkuRajauksenSisalla(uEtsiSanana, vLoydetty_indeksi, vLoppuSulku + 1) = False
                        vLoppuSulku = InStr(vLoppuSulku + 1, uEtsiSanana, ")")
                    Loop

                    ' The length is the distance from the character after FORMATN( to the closing
                    ' parenthesis: 10 - 9 = 1 in the FORMATN(A) example.
                    vNSana = Mid(uEtsiSanana, vLoydetty_indeksi + Len(vFormatPositio), vLoppuSulku - (vLoydetty_indeksi + Len(vFormatPositio)))

                    ' Etsittävä komentosana löytyi, pilkkofunktio osiin
                    Dim vpaluuArvo_tmp01 As String
                    Dim vLoppuSuoja_tmp02 As String

                    ' Only the FORMATN( opening is replaced; the original argument and its closing
                    ' parenthesis stay in the tail and become the IIF's third argument.
                    vpaluuArvo_tmp01 = Left(vEtsiSanana, vLoydetty_indeksi - 1) & "IIF(" & vNSana & " Is Null,0,"
                    vLoppuSuoja_tmp02 = Right(vEtsiSanana, Len(vLause) - vLoydetty_indeksi - Len("FORMATN(") + 1)
                    vLause = vpaluuArvo_tmp01 & vLoppuSuoja_tmp02
                    vLoydetty_indeksi = vLoydetty_indeksi + Len("IIF")

                    ' Vaihdetaan silmukan jatketiedot
                    uEtsiSanana = UCase(vLause)
                    vEtsiSanana = vLause
                End If

            Loop

            SQLAccessFormatNKonvertointi = vLause
        End Function

        ' Vaihtaa update-lauseen DAO-syntaksista applyupdate-metodille hyväksyttävään muotoon
        ' update Puheenvuoroajat
        ' INNER JOIN puheenvuoro_puhunta ON (PUHEENVUORoajat.puh_tunnusavain = puheenvuoro_puhunta.puhuja) AND (puheenvuoroajat.org = puheenvuoro_puhunta.org)
        ' SET [PUHEENVUORAAJAT].asa_id = puheenvuoro_puhunta.asa_id
        ' WHERE toimenkuva_ph_o = 'P'
        Private Shared Function DBMuunnaUPDATELauseADOMuotoon(ByVal vSQL As String, ByVal vTietokannanTyyppi As pnuADOTietokannanTyyppi) As String
            ' Only a statement containing " INNER JOIN " is rewritten, and only for SQL Server.
            Dim vOnkoHalutunTyyppinenSyntaksi As Integer = InStr(1, vSQL, " INNER JOIN ")

            If vOnkoHalutunTyyppinenSyntaksi > 0 Then
                Dim vSet As Integer
                Dim vWhere As Integer
                Dim vSetTaulu As String
                Dim vWhereTaulu As String
                Dim vUpdateTaulu As String
                Dim vApuIndex As Integer
                Dim vApuIndex2 As Integer
                Dim vUpdateApuTaulu As String


                Select Case vTietokannanTyyppi
                    Case pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
                        ' Syntaksin muutos
                        vApuIndex = InStr(1, UCase(vSQL), " SET ")

                        ' The first " SET " must come after the join; otherwise the statement is
                        ' returned as it is.
                        If vApuIndex > vOnkoHalutunTyyppinenSyntaksi Then

                            vSet = InStr(vOnkoHalutunTyyppinenSyntaksi, UCase(vSQL), " SET ")
                            ' For UPDATE A INNER JOIN B ON A.k = B.k SET A.x = B.x WHERE B.y = 1,
                            ' this takes everything between UPDATE and SET, A INNER JOIN B ON A.k
                            ' = B.k, which later becomes the FROM part. Position 8 is the first
                            ' character after "UPDATE ".
                            vUpdateTaulu = Trim(Mid(vSQL, 8, vSet - 8))
                            vWhere = InStr(vSet, UCase(vSQL), " WHERE ")
                            ' Without a WHERE, the end is placed past the last character, so the
                            ' SET part runs to the end and the WHERE part is empty.
                            If vWhere = 0 Then vWhere = Len(vSQL) + 1
                            vSetTaulu = Trim(Mid(vSQL, vSet, vWhere - vSet))
                            vWhereTaulu = Trim(Mid(vSQL, vWhere))
                            ' Haetaan vielä päivitettävän taulun dao-taulun nimi
                            vApuIndex = vSet + 4
                            ' The target table is the qualifier of the first assigned column. In
                            ' the example, the text between SET and the first "=" is A.x, and
                            ' cutting at the dot leaves A; an unqualified column name is used
                            ' whole.
                            vApuIndex2 = InStr(vApuIndex, vSQL, "=")
                            vUpdateApuTaulu = Trim(Mid(vSQL, vApuIndex, vApuIndex2 - vApuIndex))
                            vApuIndex2 = InStr(1, vUpdateApuTaulu, ".")
                            If vApuIndex2 > 0 Then
                                vUpdateApuTaulu = Trim(Mid(vUpdateApuTaulu, 1, vApuIndex2 - 1))
                            End If

                            ' The parts are joined through SBWebYle.YLEYhdistaMJ in this order:
                            ' UPDATE, the target table, the SET part, FROM with the join text, and
                            ' the WHERE part.
                            DBMuunnaUPDATELauseADOMuotoon = "UPDATE"
                            DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vUpdateApuTaulu, " ")
                            DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vSetTaulu, " ")
                            DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vUpdateTaulu, " FROM ")
                            DBMuunnaUPDATELauseADOMuotoon = SBWebYle.YLEYhdistaMJ(DBMuunnaUPDATELauseADOMuotoon, vWhereTaulu, " ")
                        Else
                            DBMuunnaUPDATELauseADOMuotoon = vSQL

                        End If
                    Case Else
                        DBMuunnaUPDATELauseADOMuotoon = vSQL

                End Select

            Else
                DBMuunnaUPDATELauseADOMuotoon = vSQL
            End If

        End Function

        ' Funktio vaihtaa annetulta kohdalta merkkejä lausetta
        ' Jos osut lausetta sulkujen sisällä, ei vaihdeta
        Public Shared Function SQLVaihdaMerkkiSulkujenUlkopuolinen(ByVal valiTeksti As String, ByVal valiEtsittava As String, _
                            ByVal valiKorvattava As String, ByVal vAloitetaan As Integer) As String

            ' Replaces only the first occurrence of valiEtsittava, found regardless of case, at or
            ' after vAloitetaan, that is outside quotes and has balanced parentheses between
            ' vAloitetaan and itself. Later occurrences are left alone, and the text comes back
            ' unchanged when no occurrence qualifies.
            Dim vLoydetty_indeksi As Integer
            Dim vPaluuArvo As String
            Dim vEtsiSana As String
            Dim vKaytaIsoKirjain As Boolean
            Dim vEtsittavaTeksti_tmp01 As String
            Dim vEtsiSanana_tmp01 As String

            vKaytaIsoKirjain = True

            vPaluuArvo = valiTeksti

            ' Onko etsisanan oltava iso kirjain?
            If vKaytaIsoKirjain Then
                vEtsiSana = UCase(valiEtsittava)
                vEtsittavaTeksti_tmp01 = UCase(vPaluuArvo)
                vEtsiSanana_tmp01 = vPaluuArvo
            Else
                vEtsiSana = valiEtsittava
                vEtsittavaTeksti_tmp01 = vPaluuArvo
                vEtsiSanana_tmp01 = vPaluuArvo
            End If

            ' Etsitään komentosana annetun tekstin sisältä
            vLoydetty_indeksi = vAloitetaan
            Do Until InStr(vLoydetty_indeksi, vEtsittavaTeksti_tmp01, vEtsiSana) = 0

                vLoydetty_indeksi = InStr(vLoydetty_indeksi, vEtsittavaTeksti_tmp01, vEtsiSana)

                ' Löytyi etsittävä komentosana, tarkistetaan, ettei se ollut lainausmerkeissä
                If SBWebYle.SQLOnkoLainausMerkkiPaalla(vEtsittavaTeksti_tmp01, vLoydetty_indeksi) = False Then

                    ' Tarkistetaan ettei osa ollut sulkujen sisällä
                    Dim vOnkoSamanSulkuRajauksenSisalla As Boolean
                    ' Balance is counted from vAloitetaan, not from the start of the text, so for
                    ' the IIF mapping a comma inside a nested call after CASE WHEN is skipped and
                    ' the outer comma is taken.
                    vOnkoSamanSulkuRajauksenSisalla = SQLOnkoSamanSulkuRajauksenSisalla(vEtsittavaTeksti_tmp01, vAloitetaan, vLoydetty_indeksi)
                    If vOnkoSamanSulkuRajauksenSisalla Then

                        ' Etsittävä komentosana löytyi funktion sisäpuolelta, pilkkofunktio osiin
                        Dim vpaluuArvo_tmp01 As String
                        Dim vLoppuSuoja_tmp02 As String

                        vpaluuArvo_tmp01 = Left(vEtsiSanana_tmp01, vLoydetty_indeksi - 1) & valiKorvattava
                        vLoppuSuoja_tmp02 = Right(vEtsiSanana_tmp01, Len(vPaluuArvo) - vLoydetty_indeksi - Len(valiEtsittava) + 1)
                        vPaluuArvo = vpaluuArvo_tmp01 & vLoppuSuoja_tmp02

                        vLoydetty_indeksi = vLoydetty_indeksi + Len(valiKorvattava)

                        vEtsiSanana_tmp01 = vPaluuArvo
                        ' Vaihdetaan silmukan jatketiedot
                        If vKaytaIsoKirjain Then
                            vEtsittavaTeksti_tmp01 = UCase(vPaluuArvo)
                        Else
                            vEtsittavaTeksti_tmp01 = vPaluuArvo
                        End If

                        ' Stops after one replacement; SQLVaihdaKomentoSarja calls this once per
                        ' follow-up token.
                        Exit Do
                    Else
                        ' Oli korvaava funktio sulkujen sisällä, ei voi vaihtaa
                        vLoydetty_indeksi = vLoydetty_indeksi + 1
                    End If
                Else
                    ' Lainausmerkeissä ollut etsittävä sana ohitetaan
                    vLoydetty_indeksi = vLoydetty_indeksi + 1
                End If
            Loop

            SQLVaihdaMerkkiSulkujenUlkopuolinen = vPaluuArvo

        End Function


        ' Funktio palauttaa tietokannan tyypin tekstinä
        Public Shared Function SQLPalautaTKTyypinNumeroTekstina(ByVal vTietoKantaTyyppi As Integer) As String
            ' Gives the name written as the first argument of SB_SRVC: ACCESS or SQLSERVER. Any
            ' other type gives an empty string, which causes every SB_SRVC block with a non-empty
            ' type to be removed.
            Dim vPalautusData2 As String = ""

            Select Case vTietoKantaTyyppi
                Case pnuADOTietokannanTyyppi.pniAccess
                    vPalautusData2 = "ACCESS"
                Case pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
                    vPalautusData2 = "SQLSERVER"
            End Select

            SQLPalautaTKTyypinNumeroTekstina = vPalautusData2

        End Function


        ' Funktio palauttaa lauseessa olevan lopetussulun sijainnin. Aloitussulun sijainti saadaan kutsujalta
        Public Shared Function SQLPalautaLopetusSulku(ByVal vTeksti As String, ByVal vAloitusSulkuSijainti As Integer) As Integer
            ' Returns the position of the first unquoted ")" that closes a parenthesis opened
            ' before the scan began, or -1 if there is none. Parentheses opened and closed inside
            ' the scanned text cancel out.
            Dim vIterointi As Integer
            Dim vAvaavaSulku As Integer = 0
            Dim vPituusKoko As Integer
            Dim vTulos As Integer
            Dim vArvo As String

            vPituusKoko = Len(vTeksti)
            vTulos = -1
            ' The character at vAloitusSulkuSijainti itself is not examined.
            For vIterointi = vAloitusSulkuSijainti + 1 To vPituusKoko
                vArvo = Mid(vTeksti, vIterointi, 1)
                ' Kiinnitetään huomio, esiintyykö merkki lainausmerkkien ulkopuolella
                If SBWebYle.SQLOnkoLainausMerkkiPaalla(vTeksti, vIterointi) = False Then

                    If vArvo = "(" Then
                        vAvaavaSulku = vAvaavaSulku + 1
                    ElseIf vArvo = ")" Then
                        vAvaavaSulku = vAvaavaSulku - 1
                        ' The count starts at 0, so -1 means one more closing than opening
                        ' parenthesis has been seen since the scan began.
                        If vAvaavaSulku = -1 Then
                            vTulos = vIterointi
                            Exit For
                        End If
                    End If
                End If
            Next

            SQLPalautaLopetusSulku = vTulos
        End Function


        ' Vaihtaa delete-lauseen DAO-syntaksista applyupdate-metodille hyväksyttävään muotoon
        ' Esimerkki 1
        ' Delete PUHEENVUOROAJAT.* FROM PUHEENVUOROAJAT
        ' Muutetaan yllä oleva lause seuraavanlaiseksi:
        ' Delete PUHEENVUOROAJAT FROM PUHEENVUOROAJAT
        ' Esimerkki 2
        ' Delete FROM PUHEENVUOROAJAT
        ' Ei muuteta mitään
        Private Shared Function DBMuunnaDELETELauseADOMuotoon(ByVal vSQL As String, ByVal vTietokannanTyyppi As pnuADOTietokannanTyyppi) As String
            ' Looks for " FROM " regardless of case; a DELETE without it is returned as it is.
            Dim vDELETEINDEKSI As Integer = InStr(1, UCase(vSQL), " FROM ")
            If vDELETEINDEKSI = 0 Then Return vSQL
            Dim vDELETETAULU As String
            ' Takes the text between DELETE and " FROM ": " T.*" for DELETE T.* FROM T, " *" for
            ' DELETE * FROM T, and an empty string for DELETE FROM T, whose " FROM " starts at
            ' position 7.
            vDELETETAULU = Mid(vSQL, 7, vDELETEINDEKSI - 7)
            Dim vAliasIndex As Integer = InStr(vDELETETAULU, ".")

            ' A dotted target is rewritten only for SQL Server; for other database types the
            ' statement keeps its .* form.
            If vAliasIndex Then
                Select Case vTietokannanTyyppi
                    Case pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
                        ' Poistetaan DAO:n DELETE-lausekkeesta .* -informaatio
                        vDELETETAULU = SBWebYle.VaihdaMerkit(vDELETETAULU, ".*", "", True)
                        DBMuunnaDELETELauseADOMuotoon = "DELETE" & vDELETETAULU & Mid(vSQL, vDELETEINDEKSI)

                    Case Else
                        DBMuunnaDELETELauseADOMuotoon = vSQL

                End Select

            ElseIf LTrim(RTrim(vDELETETAULU)) = "*" Then
                ' Lausekkeen muunnos, delete * from taulu
                DBMuunnaDELETELauseADOMuotoon = "DELETE" & Mid(vSQL, vDELETEINDEKSI)

            Else
                ' Reached for an empty target, as in DELETE FROM T, and for a plain table name
                ' without a dot.
                DBMuunnaDELETELauseADOMuotoon = vSQL
            End If


        End Function

        ' Palautetaan suurin numeeriarvo taulusta
        ' Tarkistetaan olivatko arvot numeraalisia
        Public Function DBPalautaSuurinArvoIDTaulusta(ByVal valiTaulu As String, ByVal valiKentta As String, _
                Optional ByVal vType As Object = VariantType.Integer) As Integer
            ' Returns the largest value of valiKentta itself, not plus one as in GetMaxID. The
            ' result is 0 when the table is empty, when the maximum is NULL or blank, or when the
            ' query fails. With vType set to VariantType.Char the column is treated as text, and
            ' only values that IsNumeric accepts are converted to Int before MAX is taken.
            Dim vdrReader As SqlDataReader
            Dim vApuSQL As String
            Dim vRetu_Arvo As Integer

            ' Haetaan rekisteridata
            If vType = VariantType.Char Then
                vApuSQL = "SELECT MAX(CONVERT(Int," & valiKentta & ")) AS NUMERO FROM " & valiTaulu & " WHERE IsNumeric(" & valiKentta & ") = 1"
            Else
                vApuSQL = "SELECT MAX(" & valiKentta & ") AS NUMERO FROM " & valiTaulu
            End If

            ' Replaces proConnection with a new open connection, which FillDataReader then uses.
            ' CloseConnection closes it afterwards, so proConnection is closed when this method
            ' returns.
            OpenConnection()
            vdrReader = FillDataReader(vApuSQL)

            If Not IsNothing(vdrReader) Then
                If vdrReader.Read() Then
                    ' The alias is NUMERO but the lookup uses Numero; SqlDataReader falls back to
                    ' a case-insensitive name match, so both refer to the same column.
                    If Not IsDBNull(vdrReader("Numero")) AndAlso Len(Trim(vdrReader("Numero"))) Then
                        vRetu_Arvo = vdrReader("Numero")
                    Else
                        vRetu_Arvo = 0
                    End If
                Else
                    vRetu_Arvo = 0
                End If
                vdrReader.Close()
            Else
                vRetu_Arvo = 0
            End If
            CloseConnection()

            DBPalautaSuurinArvoIDTaulusta = vRetu_Arvo

        End Function

    End Class
End Namespace
