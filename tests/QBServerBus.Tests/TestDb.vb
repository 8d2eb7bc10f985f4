Imports System.Data.SqlClient
Imports Selranix.QuantityBrowser.Server.Bus
Imports Talnotec.AppFramework
Imports Talnotec.AppFramework.Web
Imports talnotec.Common.Bus

''' <summary>
''' The SQL Server stand-in (db/ loaded by stubs/SqlServer/start.sh), the logins the tests sign in
''' with, and a program setup as the web application makes it: program settings over a data
''' directory that holds the test customer's settings file.
''' </summary>
Public Class TestDb

    Public Const CustomerCode As String = "QBTEST"
    Public Const ProgramCode As String = "QBrowser"
    Public Const Password As String = "Qb#Test1"
    ''' <summary>The stand-in's placeholder dev password, also given to the DB master user here.</summary>
    Private Const SaPassword As String = "StandIn#Dev1"
    ''' <summary>
    ''' The DB master user is created under this login name. EnsureSetup makes it sysadmin and
    ''' stores its password encrypted in YleSettings.
    ''' </summary>
    Private Const MasterUser As String = "GalteDor"

    Public Const BrowserLogin As String = "qbtest_browser"
    Public Const RestrictedLogin As String = "qbtest_restricted"
    Public Const AdminLogin As String = "qbtest_admin"
    ''' <summary>The login the program connects with for temporary users (SBDBUser of the customer).</summary>
    Public Const SBDBLogin As String = "qbtest_sbdb"

    ''' <summary>
    ''' This flag is set last in EnsureSetup, under _Lock. Setup therefore runs once per test
    ''' process, and a setup that throws part-way is tried again by the next caller.
    ''' </summary>
    Private Shared _Ready As Boolean
    Private Shared ReadOnly _Lock As New Object
    ''' <summary>
    ''' EnsureSetup makes this unique temp directory, and NewProgramSettings points every program
    ''' settings object at it.
    ''' </summary>
    Private Shared _DataDir As String

    Public Shared ReadOnly Property DataSource As String
        Get
            Dim port = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
            ' SQL Server takes "host,port", so the port from SQLSTANDIN_PORT goes after a comma.
            ' When the variable is unset, the default port is used.
            Return If(String.IsNullOrEmpty(port), "127.0.0.1", "127.0.0.1," & port)
        End Get
    End Property

    Public Shared ReadOnly Property SaConnectionString As String
        Get
            Return "Data Source=" & DataSource & ";Initial Catalog=TCM;User ID=sa;Password=" & SaPassword
        End Get
    End Property

    Public Shared Function Execute(sql As String, ParamArray args() As Object) As Object
        Using con As New SqlConnection(SaConnectionString)
            con.Open()
            Using cmd As New SqlCommand(sql, con)
                For i = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The logins, their users in TCM and their database roles, the DB master user (the settings
    ''' hold its password encrypted, as the admin site stores it) and the customer settings file.
    ''' </summary>
    Public Shared Sub EnsureSetup()
        SyncLock _Lock
            If _Ready Then Return
            ' An existing login is kept as it is, so sp_password sets its password again. This
            ' keeps it equal to the value encrypted into YleSettings below.
            EnsureLogin(MasterUser, SaPassword)
            Execute("EXEC sp_password NULL, @p0, @p1", SaPassword, MasterUser)
            ' The sysadmin role is added only when the login does not have it yet.
            If CInt(Execute("SELECT COUNT(*) FROM sys.syslogins WHERE name = @p0 AND sysadmin = 1", MasterUser)) = 0 Then
                Execute("EXEC sp_addsrvrolemember @p0, 'sysadmin'", MasterUser)
            End If
            Dim encrypted = New Selranix.QuantityBrowser.Server.Bus.Common.TCMDBCrypt().Crypt(SaPassword, "<MASTER_USER_CRYPT_KEY>")
            ' Deleting before inserting keeps exactly one DBMasterUserAccess row, however many
            ' times setup has run against this database.
            Execute("DELETE FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'DBMasterUserAccess'")
            Execute("INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES ('All_Programs', 'DBMasterUserAccess', @p0, NULL)", encrypted)

            ' These role sets decide the session roles that SessionTests expect: db_TCMBrowser
            ' alone gives NormalUser, adding db_TCMRestrictedUser gives RestrictedUser, and adding
            ' db_GalteDoristrator gives Administrator.
            EnsureLogin(BrowserLogin, Password, "db_TCMBrowser")
            EnsureLogin(RestrictedLogin, Password, "db_TCMBrowser", "db_TCMRestrictedUser")
            EnsureLogin(AdminLogin, Password, "db_TCMBrowser", "db_GalteDoristrator")
            ' SBDBLogin gets database access but no database roles.
            EnsureLogin(SBDBLogin, Password)

            ' A new directory is made per process, so settings files from earlier runs are never
            ' read.
            _DataDir = IO.Path.Combine(IO.Path.GetTempPath(), "qbserverbus-tests-" & Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(_DataDir)
            ' The file name joins "CustomerSettings", the customer code and ".SBX", giving
            ' CustomerSettingsQBTEST.SBX. A customer code without such a file, as in
            ' RefusesAnUnknownCustomer, fails to sign in.
            WriteCustomerSettings(IO.Path.Combine(_DataDir, "CustomerSettings" & CustomerCode & ".SBX"))
            _Ready = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each step checks first and creates only what is missing, so repeated runs against the same
    ''' database succeed. Role membership is added on every call.
    ''' </summary>
    Private Shared Sub EnsureLogin(login As String, pw As String, ParamArray roles() As String)
        If CInt(Execute("SELECT COUNT(*) FROM sys.syslogins WHERE name = @p0", login)) = 0 Then
            Execute("EXEC sp_addlogin @p0, @p1", login, pw)
        End If
        If CInt(Execute("SELECT COUNT(*) FROM sys.database_principals WHERE name = @p0 AND type = 'S'", login)) = 0 Then
            Execute("EXEC sp_grantdbaccess @p0", login)
        End If
        For Each role In roles
            Execute("EXEC sp_addrolemember @p0, @p1", role, login)
        Next
    End Sub

    ''' <summary>The customer settings file, written through the settings XML class the program reads it with.</summary>
    Private Shared Sub WriteCustomerSettings(fileName As String)
        Using settings As New SBSettingsXMLIO(fileName, CustomerCode)
            settings.HaeAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "CustomerConnectionTemplate", "")
            ' |USER| and |PASSWORD| are markers for the signing-in login's credentials.
            ' CreatesASessionForALoginWithTheBrowserRole checks that the data connection's user
            ' name is that login.
            settings.AsetaAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "CustomerConnectionTemplate",
                                        "Data Source=" & DataSource & ";Initial Catalog=TCM;User ID=|USER|;Password=|PASSWORD|")
            ' The two modes combine as flags, so this customer allows both USER and TEMPORARY
            ' sign-ins.
            settings.AsetaAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "DBAuthModes",
                                        SBAppDataDBAuthProperties.SBDBAuthMode.USER Or SBAppDataDBAuthProperties.SBDBAuthMode.TEMPORARY)
            settings.AsetaAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "UserIDStart", "")
            settings.AsetaAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "SBDBUser", SBDBLogin)
            settings.AsetaAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "SBDBUserPW", Password)
            settings.AsetaAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "SMTPSenderEmail", "qb@example.com")
            settings.AsetaAsetuksetArvo(SBWebAppSettingsCustomer.SETTINGS_SECTION, "SMTPSenderName", "Quantity Browser")
            ' A failed save stops setup here, not later at the first sign-in.
            Assert.True(settings.SaveSettings())
        End Using
    End Sub

    Public Shared Function NewProgramSettings() As SBWebAppSettingsProgramWebConfig
        EnsureSetup()
        ' Each call builds a new settings object, all over the same data directory, with logging
        ' and the secure-connection requirement turned off.
        Return New SBWebAppSettingsProgramWebConfig(_DataDir) With {
            .WriteLog = False, .RequireSecureConnection = False, .SessionTimeoutMin = 30, .DebugLogDir = "", .LogFilePathPrefix = ""}
    End Function

    Public Shared ReadOnly Property DataDir As String
        Get
            ' Reading this property triggers setup, so callers such as EngineTests always get a
            ' directory that is ready.
            EnsureSetup()
            Return _DataDir
        End Get
    End Property

    ''' <summary>Signs in as the web application's authentication service does.</summary>
    Public Shared Function CreateSession(sessions As QBWebAppSessionList, userID As String, pw As String,
                                         mode As SBAppDataDBAuthProperties.SBDBAuthMode) As SBFunctionResult(Of String)
        Dim programSettings = NewProgramSettings()
        ' A bare request for a localhost URL, because CreateSession takes an HttpRequest.
        Dim request As New System.Web.HttpRequest("", "http://localhost/QBrowser/", "")
        Return sessions.CreateSession(New QBWebAppAuthProperties(userID, pw, CustomerCode, 1, ProgramCode), programSettings, request, mode)
    End Function

    Public Shared Function NewSessionList() As QBWebAppSessionList
        ' Each test gets a new list, so sessions from one test are not seen by another.
        ' RefusesAWrongPassword's empty-list check depends on this.
        Return New QBWebAppSessionList(NewProgramSettings())
    End Function

    ''' <summary>A project (QB program type 8) with one sub-project; returns the project ID and the sub-project ID.</summary>
    Public Shared Function InsertProject(ByRef subProjectID As Integer) As Integer
        ' A GUID fragment makes the project number unique on every call, so tests that share the
        ' database do not clash.
        Dim number = "QBS-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim projectID = CInt(Execute("INSERT INTO Projekti (Projektitunnus, Versio, Nimi, Osoite, LaskentaValuutta, OhjelmaTyyppi) VALUES (@p0, '1', @p1, 'Street 1', 'EUR', 8); SELECT CAST(SCOPE_IDENTITY() AS int)", number, "Project " & number))
        ' The sub-project is inserted with the project ID that the first batch returned.
        subProjectID = CInt(Execute("INSERT INTO Alakohde (Tunnus, Selite, Projekti_ID) VALUES ('A1', 'Calculation A1', @p0); SELECT CAST(SCOPE_IDENTITY() AS int)", projectID))
        Return projectID
    End Function

    Public Shared Function InsertBuildingElement(subProjectID As Integer, code As String, name As String, unit As String, quantity As Double) As Integer
        ' The code and name go to RTKoodi and RTSelite, which ProjectQuery returns as Code and
        ' Name. The quantity goes into a separate RASijainti row with an empty location code.
        Dim id = CInt(Execute("INSERT INTO Rakenne (Alakohde_ID, Koodi, ClassName, RTKoodi, RTSelite, Yks) VALUES (@p0, '1', 'Walls', @p1, @p2, @p3); SELECT CAST(SCOPE_IDENTITY() AS int)", subProjectID, code, name, unit))
        Execute("INSERT INTO RASijainti (Rakenne_ID, Sijainti_Tunnus, Maara) VALUES (@p0, '', @p1)", id, quantity)
        Return id
    End Function

    ''' <summary>A cost class of the project; labour classes have TyoKasittely -1.</summary>
    Public Shared Sub InsertCostClass(projectID As Integer, code As String, labour As Boolean)
        ' @p1 fills both Tunnus and Selite. A labour class is stored with -1 and any other class
        ' with 0, and Kerroin is always 1.
        Execute("INSERT INTO KustannusLaji (Projekti_ID, Tunnus, Selite, TyoKasittely, Kerroin) VALUES (@p0, @p1, @p1, @p2, 1)", projectID, code, If(labour, -1, 0))
    End Sub

    ''' <summary>A component (no building element, no location) with its quantity; returns its ID.</summary>
    Public Shared Function InsertComponent(subProjectID As Integer, code As String, unit As String, quantity As Double) As Integer
        Dim id = CInt(Execute("INSERT INTO MaaraRivi (Alakohde_ID, Koodi, Selite, Yksikko) VALUES (@p0, @p1, @p1, @p2); SELECT CAST(SCOPE_IDENTITY() AS int)", subProjectID, code, unit))
        ' As with building elements, the quantity goes into an MRSijainti row with an empty
        ' location code.
        Execute("INSERT INTO MRSijainti (MaaraRivi_ID, Sijainti_Tunnus, Maara) VALUES (@p0, '', @p1)", id, quantity)
        Return id
    End Function

    ''' <summary>A resource of a component: consumption per component unit and price per resource unit.</summary>
    Public Shared Sub InsertResource(componentID As Integer, costClass As String, name As String, consumption As Double, price As Double)
        ' The resource refers to its cost class by code (KustannusLaji_Tunnus), not by ID, so
        ' InsertPricedProject passes the same codes it gave to InsertCostClass.
        Execute("INSERT INTO MaaraRivinPanokset (MaaraRivi_ID, KustannusLaji_Tunnus, Nimi1, MyyntiYksikko, Menekki, Hinta, Kerroin) VALUES (@p0, @p1, @p2, 'pcs', @p3, @p4, 1)", componentID, costClass, name, consumption, price)
    End Sub

End Class
