' Holds the per-session application object of a web admin tool. SBWebModule.ProgramStart creates
' SBWebApp once per session, GWebApp returns it, and it owns the database, user, UI, language,
' settings and error helpers the rest of the program reaches through it. The constructor reads
' web.config app settings and the request query string; a non-empty Database_ID switches the
' connection settings from web.config to a per-database INI file. Login then tests the connection,
' resolves the user, checks login permission and compares database and assembly versions,
' reporting failures through ERR. Other members build URL and file paths, and AsyncStopwatch,
' BServer and SBWebLanguage are small standalone helpers.
Imports System.Configuration
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace Admin
Public Class SBWebApp
  Implements IDisposable

  Public Const VMY_VS_PARAM_ASETETTU As String = "VMY_VS_PARAM_ASETETTU"
  Private prDb As SBWebDb = Nothing
  Private prUIMain As SBWebUIMain = Nothing
  Private prUser As SBWebUser = Nothing
  Private prSettings As ciSettings = Nothing
  Private prUserSettings As ciUserSettings = Nothing
  Private prLanguage As SBWebLanguage = Nothing
  Private prErr As SBWebErr = Nothing

  Private prCompanyID As Integer
  Private prCompanyName As String = Nothing
  Private prShowTEVersion As Boolean = False
  Private prShowINTVersion As Boolean = False

  Private prDatabase_ID As String = Nothing
  Private prAppName As String = Nothing
  Private prAppPath As String = Nothing
  Private prApplicationPath As String = Nothing
  Private prLanguageCode As String = Nothing
  Private pryFileSaveDir As String = Nothing
  Private prPDFHakemisto As String = Nothing
  Private prTEMPDir As String = Nothing
  Private prBackUpProgramDir As String = Nothing
  Private prSmtpServer As String = Nothing
  Private prKaytaSmtpMail As Boolean 'False:ssa käytetään ScriptContextElement -> CDOMail, True->SmtpMailService käyttää

  Private prMainForm As Object = Nothing

  Private prIPAddress As String = Nothing

  Private prDefLanguage As String = "fi"

  Private prStartTime As Date = Date.MinValue
  Private prEndTime As Date = Date.MinValue
  Private prOnrun As Boolean = True
  Private prObjects As SBCollection
  Private _ProjectProtection As clsBProjectProtection = Nothing
  Private prAppMode As clsBtyypit.pnuAppMode

  Public Const VMY_IDENTIFIER As String = ""

  ''' <summary>
  ''' The helpers are created first because later steps use them: the ImageDir setting is written
  ''' through UIS, and CheckLoginParams fills DB and USER. Only the IP address and application path
  ''' reads are guarded, so CheckLoginParams still needs a live HTTP request.
  ''' </summary>
  Public Sub New()
    prErr = New SBWebErr
    prDb = New SBWebDb
    prUIMain = New SBWebUIMain
    prUser = New SBWebUser(Me)
    prSettings = New ciSettings(Me)
    prUserSettings = New ciUserSettings(Me)
    prLanguage = New SBWebLanguage
    prObjects = New SBCollection
    prStartTime = Now
    prEndTime = Now

    Try
      prIPAddress = System.Web.HttpContext.Current.Request.UserHostAddress
    Catch
      prIPAddress = "Unknown"
    End Try

    Try
      prApplicationPath = System.Web.HttpContext.Current.Request.ApplicationPath
    Catch
      prApplicationPath = Nothing
    End Try

    Dim uParam = ConfigurationManager.AppSettings.Get("AppName")
    If uParam IsNot Nothing Then
      prAppName = SBFormat.RecoToBus_S(uParam)
    End If

    uParam = ConfigurationManager.AppSettings.Get("AppPathAlku")
    If uParam IsNot Nothing Then
      prAppPath = SBFormat.RecoToBus_S(uParam)
    End If

    uParam = ConfigurationManager.AppSettings.Get("FileSaveDir")
    If uParam IsNot Nothing Then
      FileSaveDir = SBFormat.RecoToBus_S(uParam)
    End If

    uParam = ConfigurationManager.AppSettings.Get("ImageDir")
    If uParam IsNot Nothing Then
      UIS.puImagePath.ImageDir = "~/" & SBFormat.RecoToBus_S(uParam) 'Hakemisto ilman alku- ja jälkimerkkejä: "Images"
    End If

    ' TempDir is the one setting that always gets a value. VB's Len and Trim treat Nothing as
    ' empty, so a missing key and a blank value both fall back to the default temp folder under
    ' application data.
    uParam = ConfigurationManager.AppSettings.Get("TempDir")
    prTEMPDir = SBFormat.RecoToBus_S(uParam)
    If Len(Trim(prTEMPDir)) = 0 Then
      prTEMPDir = ReturnDefaultTempDir()
    End If

    uParam = ConfigurationManager.AppSettings.Get("BackUpProgramDir")
    If uParam IsNot Nothing Then
      prBackUpProgramDir = SBFormat.RecoToBus_S(uParam)
    End If

    uParam = ConfigurationManager.AppSettings.Get("SmtpServer")
    If uParam IsNot Nothing Then
      prSmtpServer = SBFormat.RecoToBus_S(uParam)
    End If

    uParam = ConfigurationManager.AppSettings.Get("KaytaSmtpMail")
    If uParam IsNot Nothing Then
      prKaytaSmtpMail = SBFormat.RecoToBus_TF(uParam)
    End If

    ' Runs after the path settings are read and before AppMode is set. It decides whether the
    ' connection comes from web.config or from the INI file named by Database_ID.
    CheckLoginParams()

    AppMode = clsBtyypit.pnuAppMode.enuTCM

    _ProjectProtection = New clsBProjectProtection()
  End Sub

  ''' <summary>
  ''' Falls back to the machine-wide application data folder when the per-user path is empty or lies
  ''' under a "Default User" profile.
  ''' </summary>
  Public Shared Function ReturnApplicationDataDir() As String
    Dim uReturn As String

    uReturn = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    If uReturn.Contains("Default User") Or Len(Trim(uReturn)) = 0 Then
      uReturn = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
    End If

    Return uReturn
  End Function

  Public Shared Function ReturnDefaultErrorLogDir() As String
    Dim uReturn As String

    ' Each ReturnDefault*Dir builds a fixed subfolder under the application data folder, creates
    ' it if it is missing and returns it with a trailing backslash.
    uReturn = SBYle.YlePalautaTiedostoPolku(ReturnApplicationDataDir) & "Altalin\Admin\ErrorLog\"
    SBFile.CreateDirectoryIfNeeded(uReturn)

    Return uReturn
  End Function

  Public Shared Function ReturnDefaultTempDir() As String
    Dim uReturn As String

    uReturn = SBYle.YlePalautaTiedostoPolku(ReturnApplicationDataDir()) & "Altalin\Admin\Temp\"
    SBFile.CreateDirectoryIfNeeded(uReturn)

    Return uReturn
  End Function

  Public Shared Function ReturnDefaultIniDir() As String
    Dim uReturn As String

    uReturn = SBYle.YlePalautaTiedostoPolku(ReturnApplicationDataDir()) & "Altalin\Admin\Settings\"
    SBFile.CreateDirectoryIfNeeded(uReturn)

    Return uReturn
  End Function

  Public Shared ReadOnly Property PhysicalAppDir As String
    Get
      Return SBWebYle.YLEReturnPhysicalDir(System.Web.HttpContext.Current.Request.PhysicalApplicationPath)
    End Get
  End Property

  ''' <summary>
  ''' Connects with the connection string built from the current DB settings. The caller owns the
  ''' connection and should release it with CloseConnection, which closes and then disposes it.
  ''' </summary>
  Public Function OpenConnection(ByRef voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
    Return SBDB.OpenConnection(voConnection, DB.ReturnConnectionString)
  End Function

  Public Shared Sub CloseConnection(voConnection As SqlClient.SqlConnection)
    SBDB.CloseConnection(voConnection)
    voConnection.Dispose()
  End Sub

  Public ReadOnly Property DB() As SBWebDb
    Get
      Return prDb
    End Get
  End Property

  Public ReadOnly Property UIS() As SBWebUIMain
    Get
      Return prUIMain
    End Get
  End Property

  Public ReadOnly Property USER() As SBWebUser
    Get
      Return prUser
    End Get
  End Property

  Public ReadOnly Property LANG() As SBWebLanguage
    Get
      Return prLanguage
    End Get
  End Property

  Public ReadOnly Property ProjectProtection() As clsBProjectProtection
    Get
      Return _ProjectProtection
    End Get
  End Property

  Public ReadOnly Property ERR() As SBWebErr
    Get
      Return prErr
    End Get
  End Property

  Public ReadOnly Property DefLanguage As String
    Get
      Return prDefLanguage
    End Get
  End Property

  Public ReadOnly Property StartTime As Date
    Get
      Return prStartTime
    End Get
  End Property

  Public ReadOnly Property IPAddress As String
    Get
      Return prIPAddress
    End Get
  End Property

  Public ReadOnly Property Objects() As SBCollection
    Get
      Return prObjects
    End Get
  End Property

  Public ReadOnly Property TempDir() As String
    Get
      Return prTEMPDir
    End Get
  End Property

  Public ReadOnly Property BackUpProgramDir() As String
    Get
      Return prBackUpProgramDir
    End Get
  End Property

  Public ReadOnly Property SmtpServer() As String
    Get
      Return prSmtpServer
    End Get
  End Property

  Public ReadOnly Property KaytaSmtpMail() As Boolean
    Get
      Return prKaytaSmtpMail
    End Get
  End Property

  Public ReadOnly Property Settings As ciSettings
    Get
      Return prSettings
    End Get
  End Property

  Public ReadOnly Property UserSettings As ciUserSettings
    Get
      Return prUserSettings
    End Get
  End Property

  Public Property MainForm() As Object
    Get
      Return UIS.puMainForm
    End Get
    Set(ByVal value As Object)
      UIS.puMainForm = CType(value, SUBForm)
    End Set
  End Property

  'Kuvien tietoja
  Public Property ImageDir As String
    Get
      Return prUIMain.puImagePath.ImageDir
    End Get
    Set(value As String)
      prUIMain.puImagePath.ImageDir = value
    End Set
  End Property

  Public Property CompanyID As Integer
    Get
      Return prCompanyID
    End Get
    Set(value As Integer)
      prCompanyID = value
    End Set
  End Property

  Public Property CompanyName As String
    Get
      Return prCompanyName
    End Get
    Set(value As String)
      prCompanyName = value
    End Set
  End Property

  Public Property ShowDEVersion As Boolean
    Get
      Return False
    End Get
    Set(value As Boolean)
    End Set
  End Property

  Public Property ShowTEVersion As Boolean
    Get
      Return prShowTEVersion
    End Get
    Set(value As Boolean)
      prShowTEVersion = value
    End Set
  End Property

  Public Property ShowINTVersion As Boolean
    Get
      Return prShowINTVersion
    End Get
    Set(value As Boolean)
      prShowINTVersion = value
    End Set
  End Property

  Public Property Database_ID As String
    Get
      Return prDatabase_ID
    End Get
    Set(value As String)
      prDatabase_ID = value
    End Set
  End Property

  ''' <summary>
  ''' Tests a master-database connection that USER.SetUpMasterDBConnection builds for the current
  ''' DB.Database. The result is only the pass or fail of TestConnection.
  ''' </summary>
  Public Function TestGalteDorConnection() As Boolean
    Dim uReturn As Boolean

    If USER.SetUpMasterDBConnection(DB.Database, True, False).TestConnection() Then
      uReturn = True
    Else
      uReturn = False
    End If

    Return uReturn
  End Function

  ''' <summary>
  ''' Checks whether the given SQL login and password can open a connection. Server, database and
  ''' the extra connection-string clause come from DB, and the Using block disposes the connection
  ''' even if opening fails.
  ''' </summary>
  Public Function TestConnectionWithSQLUser(vLogin As String, vPW As String) As Boolean
    Dim uReturn As Boolean = False
    Dim uConnString As String = SBWebDb.ReturnConnectionString(DB.Server,
                                                               vLogin,
                                                               vPW,
                                                               DB.Database,
                                                               False,
                                                               DB.ConnectionStringLisaMaare
                                                               )

    Using uConn As New SqlClient.SqlConnection
      If Not SBDB.OpenConnection(uConn, uConnString).HasError Then
        uReturn = True
      End If
      SBDB.CloseConnection(uConn)
    End Using

    Return uReturn
  End Function

  ''' <summary>
  ''' Steps run in this order: set credentials on DB, test the connection, resolve the user name,
  ''' check login permission, then check the database version. Each failure sets USER.LoginOK to
  ''' False. The ByRef flags are only ever set to True, never reset, so the caller must pass them in
  ''' as False.
  ''' </summary>
  Public Function Login(vKayttajaTunnus As String, vSalasana As String, vWindowsSuojaus As Boolean, ByRef vEiKirjausOikeutta As Boolean, ByRef vVaaraVersio As Boolean) As Boolean
    Dim uLoginTunnus As String
    Dim uReturn As Boolean
    Dim uUrl As String = System.Web.HttpContext.Current.Request.Url.AbsoluteUri
    Dim uRawUrl = System.Web.HttpContext.Current.Request.RawUrl


    ' The login name is built from the entered user ID and USER.Identifier. Identifier comes from
    ' the INI file's LoginStart key, or is "" on a master connect.
    uLoginTunnus = USER.MuodostaKayttajatunnus(vKayttajaTunnus, USER.Identifier)

    DB.DatabaseType = clsBtyypit.pnuTyyppiDatabaseType.enuSQLServer
    DB.DBMS = clsBtyypit.pnuTyyppiDBS.enuMSSQLServer
    DB.User = uLoginTunnus
    DB.Password = vSalasana
    DB.WindowsSuojausKaytossa = vWindowsSuojaus

    ' On failure the number and text from DB's own error object are copied into ERR, so the caller
    ' finds the reason in ERR.
    If DB.TestConnection() Then
      If vWindowsSuojaus Then
        ' With Windows security, DB.User is overwritten by the signed-in Windows account after the
        ' test. That account, not the entered name, is used for the NT group lookup and the
        ' permission check.
        DB.User = USER.HaeKirjautunutWindowsKayttaja()
        USER.NTGroups = USER.ReturnUsersNTGroupsInCollection(DB.User, True, False)
      End If
      DB.Name = USER.ReturnUserNameInDB(DB.User)
      If USER.OnkoOikeusKirjautua(DB.User, DB.Name) Then
        If CheckDatabaseVersion() Then
          USER.LoginOK = True
          uReturn = True
        Else
          vVaaraVersio = True
          USER.LoginOK = False
          uReturn = False
        End If
      Else
        vEiKirjausOikeutta = True
        USER.LoginOK = False
        uReturn = False
      End If
    Else
      ERR.AsetaVirhe(DB.SBErr.VirheNro, DB.SBErr.Virheteksti)
      USER.LoginOK = False
      uReturn = False
    End If
    Return uReturn
  End Function

  ''' <summary>
  ''' Compares the YleVersio value read from the database with a number packed from the assembly
  ''' version. It returns True when they match or when an older database is at least 400000, and
  ''' False otherwise with a message in ERR. DB.DBVersion is stored in every case.
  ''' </summary>
  Private Function CheckDatabaseVersion() As Boolean
    Dim uDBversion As Integer
    Dim uSovellusversio As Integer
    Dim uReturn As Boolean

    uReturn = True
    uDBversion = CInt(SBWebYle.YLEFormatN(DB.ReadOneValueFromDB("YleVersio", "Yleinen", ""), 20, Nothing, 0))

    Dim uMajor As Integer = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major
    Dim uMinor As Integer = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor
    Dim uBuild As Integer = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build
    ' Packs the version as major, two-digit minor and three-digit build. For example 4.2.15
    ' becomes "4" & "02" & "015" = 402015.
    uSovellusversio = CInt(CLng(Format(uMajor, "#0") & Format(uMinor, "00") & Format(uBuild, "000")))

    ' Example: an app at 402015 with a database at 401000 passes because 401000 >= 400000. A
    ' database at 390000 fails with ERR00013. A database at 403000 is newer than the app and fails
    ' with ERR00014.
    If uDBversion < uSovellusversio Then
      If uDBversion >= 400000 Then    'Versiosta 4.0 käyttämään tagayystä
        uReturn = True
      Else
        uReturn = False
        ERR.AsetaVirhe(0, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.ERR00013, "Ohjelmaversio on uudempi kuin tietokantaversio. Päivitä tietokanta.", "", "", ""))
      End If
    ElseIf uDBversion > uSovellusversio Then
      uReturn = False
      ERR.AsetaVirhe(0, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.ERR00014, "Ohjelmaversio ja tietokantaversio eivät täsmää. Päivitä ohjelma uusimpaan versioon.", "", "", ""))
    End If
    DB.DBVersion = uDBversion

    Return uReturn
  End Function

  ''' <summary>
  ''' Reads the connection and display settings for the current Database_ID from
  ''' "&lt;INIDir&gt;&lt;Database_ID&gt;.ini", section TCMControlPanelSettings. Values read here
  ''' override those CheckLoginParams took from web.config. It returns True only when the file was
  ''' found and read.
  ''' </summary>
  Private Function AvaaIni() As Boolean
    Dim uReturn As Boolean = False
    Dim uIni As New SBWebINIReader("")
    Dim uTmp As String
    Dim uIniDir As Object = System.Configuration.ConfigurationManager.AppSettings.Get("INIDir")  'Tästä data C:\TOCO\Settings\

    ' CStr of a missing key gives "", so an absent INIDir setting also falls back to the default
    ' Settings folder.
    If Len(Trim(CStr(uIniDir))) = 0 Then
      uIniDir = ReturnDefaultIniDir()
    End If

    If uIniDir IsNot Nothing Then  'Tällä configmuuttujalla on saatava hakemisto
      uIni.Filename = SBFormat.RecoToBus_S(uIniDir)
      ' INIDir is used as a prefix with nothing added, so it needs its own trailing separator. For
      ' example "C:\X\" with ID "abc" gives "C:\X\abc.ini".
      uIni.Filename = uIni.Filename & Me.Database_ID & ".ini" 'tällä tunnisteella tiedostonimi
      uIni.Section = "TCMControlPanelSettings"  'Tietoja jotka osuu tähän sektioon
      ' The ID comes from the query string. An ID with characters not allowed in a file name is
      ' treated like a missing file, so it cannot point the path elsewhere.
      Dim uNimiKelpaa As Boolean = IsNothing(Me.Database_ID) OrElse Me.Database_ID.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0
      If uNimiKelpaa AndAlso System.IO.File.Exists(uIni.Filename) Then
        DB.Database = uIni.ReadString("Database")
        DB.Server = uIni.ReadString("Server")
        DB.ConnectionStringLisaMaare = uIni.ReadString("ConnectionStringAddition")
        USER.Identifier = uIni.ReadString("LoginStart")
        uTmp = uIni.ReadString("ShowDEVersion")
        ' An empty or missing INI key leaves the flag as web.config set it, instead of resetting
        ' it.
        If Len(Trim(uTmp)) <> 0 Then
          Me.ShowDEVersion = SBWebYle.YLEFormatTF(uTmp)
        End If
        uTmp = uIni.ReadString("ShowTEVersion")
        If Len(Trim(uTmp)) <> 0 Then
          Me.ShowTEVersion = SBWebYle.YLEFormatTF(uTmp)
        End If
        uTmp = uIni.ReadString("ShowINTVersion")
        If Len(Trim(uTmp)) <> 0 Then
          Me.ShowINTVersion = SBWebYle.YLEFormatTF(uTmp)
        End If
        uReturn = True
      Else
        ' A missing file or invalid ID sets error -999997 with the file name substituted for <1>.
        ' The DB settings keep whatever they had before.
        AsetaVirhe(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.ERR00015, "Konfiguraatio tiedostoa <1> ei löydy asetuskansiosta.", Database_ID & ".ini", "", ""))
      End If
    Else
      AsetaVirhe(0, "Configuration error: key=INIDir")
    End If

    Return uReturn
  End Function

  ''' <summary>
  ''' Reads company and database selection from the query string and the version flags from
  ''' web.config, then picks the connection source. Val makes a missing or non-numeric Yritys_ID
  ''' become 0.
  ''' </summary>
  Public Sub CheckLoginParams()
    Dim uTmp As String

    Me.CompanyID = CInt(Val(System.Web.HttpContext.Current.Request.QueryString("Yritys_ID")))
    Me.CompanyName = System.Web.HttpContext.Current.Request.QueryString("YritysNimi")

    Me.Database_ID = System.Web.HttpContext.Current.Request.QueryString("Database_ID")

    uTmp = ConfigurationManager.AppSettings("ShowDEVersion")   '"T" näytetäänkö teksinäppäin versio
    If Len(Trim(uTmp)) <> 0 Then
      Me.ShowDEVersion = SBWebYle.YLEFormatTF(uTmp)
    Else
      Me.ShowDEVersion = False
    End If

    uTmp = ConfigurationManager.AppSettings("ShowTEVersion")   '"T" näytetäänkö teksinäppäin versio
    If Len(Trim(uTmp)) <> 0 Then
      Me.ShowTEVersion = SBWebYle.YLEFormatTF(uTmp)
    Else
      Me.ShowTEVersion = False
    End If

    uTmp = ConfigurationManager.AppSettings("ShowINTVersion")  '"I" näytetäänkö ILMO versio
    If Len(Trim(uTmp)) <> 0 Then
      Me.ShowINTVersion = SBWebYle.YLEFormatTF(uTmp)
    Else
      Me.ShowINTVersion = False
    End If

    ' In VB, Nothing = "" is True, so a request with no Database_ID parameter also takes the
    ' web.config branch.
    If Me.Database_ID = "" Then 'Master connect
      DB.Database = SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("Database"))
      DB.Server = SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("Server"))
      Me.USER.Company = "Demo"
      DB.ConnectionStringLisaMaare = SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("ConnectionStringAddition"))
      USER.Identifier = ""
    Else
      Me.USER.Company = CompanyName
      AvaaIni()
    End If
  End Sub

  ''' <summary>
  ''' Stores the number and text on ERR, replacing any earlier error. Callers read ERR afterwards to
  ''' explain a False result.
  ''' </summary>
  Public Sub AsetaVirhe(vVirheNro As Long, vVirheTeksti As String)
    Me.ERR.VirheNro = vVirheNro
    Me.ERR.Virheteksti = vVirheTeksti
  End Sub

  ''' <summary>
  ''' Builds an absolute path: ensures one leading slash, prefixes AppPathAlku and ensures a
  ''' trailing slash. For example AppPathAlku "A" with "app" gives "A/app/", and with "/" gives
  ''' "A/". An empty pPath fails in Substring, so a non-empty path is required.
  ''' </summary>
  Public Function AppFilePath(pPath As String) As String
    Dim uReturn As String = pPath
    If uReturn.Substring(0, 1) <> "/" Then
      uReturn = "/" & uReturn
    End If
    uReturn = Me.AppPathAlku & uReturn
    If Not uReturn.EndsWith("/") Then
      uReturn = uReturn & "/"
    End If
    Return uReturn
  End Function

  ''' <summary>
  ''' Turns a folder into a relative segment: adds a trailing slash and removes one leading slash,
  ''' so "/Images" becomes "Images/". Nothing passes through unchanged.
  ''' </summary>
  Private Function AddPathToPath(pPath As String) As String
    Dim uReturn As String = Nothing

    uReturn = pPath

    If Not IsNothing(uReturn) Then
      If Not uReturn.EndsWith("/") Then
        uReturn = uReturn & "/"
      End If

      If uReturn.StartsWith("/") Then
        uReturn = uReturn.Substring(1)
      End If
    End If

    Return uReturn
  End Function

  ''' <summary>
  ''' Removes one leading slash so the name can be appended to a path that already ends in "/".
  ''' Nothing is returned unchanged.
  ''' </summary>
  Public Function AddFileToPath(pFileName As String) As String
    Dim uReturn As String = Nothing

    uReturn = pFileName

    If Not IsNothing(uReturn) Then
      If uReturn.StartsWith("/") Then
        uReturn = uReturn.Substring(1)
      End If
    End If

    Return uReturn
  End Function

  Public Function AppPath() As String
    Dim uReturn As String = Nothing
    ' The request's virtual application path is run through AppFilePath, so the result always
    ' starts with AppPathAlku and ends with "/".
    uReturn = Me.AppFilePath(System.Web.HttpContext.Current.Request.ApplicationPath)
    If Not uReturn.EndsWith("/") Then
      uReturn = uReturn & "/"
    End If
    Return uReturn
  End Function

  ''' <summary>
  ''' Returns ImageDir as stored, including its "~/" prefix, and appends the file name without
  ''' inserting a separator.
  ''' </summary>
  Public Function ImageDirAndFile(Optional pFileName As String = Nothing) As String
    Dim uReturn As String = Nothing
    uReturn = Me.ImageDir
    If Not IsNothing(pFileName) Then
      uReturn = uReturn & AddFileToPath(pFileName)
    End If

    Return uReturn
  End Function

  ''' <summary>
  ''' Builds a URL under AppPath for the image folder. For example ImageDir "~/Images" and AppPath
  ''' "A/" give "A/Images/", and "logo.png" makes it "A/Images/logo.png". If ImageDir is Nothing,
  ''' VB's &amp; treats it as empty and only AppPath remains.
  ''' </summary>
  Public Function AppPathImage(Optional pFileName As String = Nothing) As String
    Dim uReturn As String = Nothing

    Dim uImageDir As String = UIS.puImagePath.ImageDir
    ' The constructor stores ImageDir with a "~/" prefix. The prefix is removed so it is not
    ' repeated inside the URL.
    If Not IsNothing(uImageDir) AndAlso uImageDir.StartsWith("~/") Then
      uImageDir = uImageDir.Substring(2)
    End If
    uReturn = Me.AppPath() & AddPathToPath(uImageDir)

    If Not IsNothing(pFileName) Then
      uReturn = uReturn & AddFileToPath(pFileName)
    End If

    Return uReturn
  End Function

  Public Function ServerTempDir(Optional pFileName As String = Nothing) As String
    Dim uReturn As String = Nothing

    uReturn = Me.TempDir

    If Not IsNothing(pFileName) Then
      uReturn = uReturn & AddFileToPath(pFileName)
    End If

    Return uReturn
  End Function
  ''' <summary>
  ''' Same join as ServerTempDir, but forward slashes are turned into backslashes with VaihdaMerkit
  ''' and the result goes through YlePalautaTiedostoPolku, giving a file-system path.
  ''' </summary>
  Public Function PhysicalServerTempDir(Optional pFileName As String = Nothing) As String
    Dim uReturn As String = Nothing

    uReturn = Me.TempDir

    If Not IsNothing(pFileName) Then
      uReturn = uReturn & AddFileToPath(pFileName)
    End If
    uReturn = SBYle.YlePalautaTiedostoPolku(SBWebYle.VaihdaMerkit(uReturn, "/", "\", True))

    Return uReturn
  End Function

  Public Function AppPathPDF(Optional pFileName As String = Nothing) As String
    Dim uReturn As String = Nothing

    ' The PDF and HTML helpers use fixed subfolders directly under AppPath, for example "A/PDF/"
    ' plus the file name.
    uReturn = Me.AppPath() & AddPathToPath("PDF")

    If Not IsNothing(pFileName) Then
      uReturn = uReturn & AddFileToPath(pFileName)
    End If

    Return uReturn
  End Function

  Public Function AppPathHTML(Optional pFileName As String = Nothing) As String
    Dim uReturn As String = Nothing

    uReturn = Me.AppPath() & AddPathToPath("HTML")

    If Not IsNothing(pFileName) Then
      uReturn = uReturn & AddFileToPath(pFileName)
    End If

    Return uReturn
  End Function

  ''' <summary>
  ''' Returns a relative help path per UI language. With HelpHtmlPath unset and CurrentUiCulture
  ''' "fi-FI", "x.htm" gives "Help/fi/x.htm". CurrentUiCulture starts as an empty string, and then
  ''' the result is "Help//x.htm".
  ''' </summary>
  Public Function HelpFilePath(vHelpFile As String) As String
    Dim uHTMLPath As String = System.Configuration.ConfigurationManager.AppSettings("HelpHtmlPath")  'Tähän data Help/
    Dim uFullPath As String
    If Len(Trim(uHTMLPath)) = 0 Then
      uHTMLPath = "Help/"
    End If
    Dim uLang As String = Left(LANG.CurrentUiCulture, 2)
    uFullPath = uHTMLPath & uLang & "/" & vHelpFile

    Return uFullPath
  End Function

#Region "Sovelluksen aloitus valintoja yms. Toistaiseksi ei voi siirtää yhteisiin luokkiin, koska jokainen sovellus toimii hieman eri tavalla (suunnittelu)"
  Public Property FileSaveDir() As String
    Get
      Return pryFileSaveDir
    End Get
    Set(ByVal value As String)
      pryFileSaveDir = value
    End Set
  End Property
  Public Property AppPathAlku() As String
    Get
      Return prAppPath
    End Get
    Set(ByVal value As String)
      prAppPath = value
    End Set
  End Property
  Public Property AppName() As String
    Get
      Return prAppName
    End Get
    Set(ByVal value As String)
      prAppName = value
    End Set
  End Property
  Public Property ApplicationPath As String
    Get
      Return prApplicationPath
    End Get
    Set(value As String)
      prApplicationPath = value
    End Set
  End Property
  Public Property PDFHakemisto() As String
    Get
      Return prPDFHakemisto
    End Get
    Set(ByVal value As String)
      prPDFHakemisto = value
    End Set
  End Property


#End Region

  Public Property EndTime As Date
    Get
      Return prEndTime
    End Get
    Set(value As Date)
      prEndTime = value
    End Set
  End Property

  Public Property AppMode As clsBtyypit.pnuAppMode
    Get
      Return prAppMode
    End Get
    Set(value As clsBtyypit.pnuAppMode)
      prAppMode = value
    End Set
  End Property

  ''' <summary>
  ''' Marks the object as no longer running and drops its references. After this, DB, UIS, USER,
  ''' LANG, ERR and Objects return Nothing, so the instance must not be used again. The helpers
  ''' themselves are not disposed here.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    prOnrun = False
    prErr = Nothing
    prDb = Nothing
    prUIMain = Nothing
    prUser = Nothing
    prLanguage = Nothing
    prObjects = Nothing
  End Sub

End Class

''' <summary>
''' Counts seconds on a background call through a delegate, so a caller can poll Seconds or stop the
''' count with Stoppaa.
''' </summary>
Public Class AsyncStopwatch
  Private prgd As GoDelegate
  Private Delegate Function GoDelegate(ByVal Seconds As Integer) As Date
  Private prSeconds As Integer
  Private prStoppaa As Boolean
  Public Sub New()
    prgd = AddressOf Go
  End Sub

  Public Sub Stoppaa()
    prStoppaa = True
  End Sub

  Public ReadOnly Property Seconds() As Integer
    Get
      Return prSeconds
    End Get
  End Property

  ''' <summary>
  ''' Loops in one-second sleeps until the requested time has passed or Stoppaa is called. Seconds
  ''' is updated after each sleep as whole seconds since the start, so a stop request can take up to
  ''' about a second to be seen.
  ''' </summary>
  Public Function Go(ByVal Seconds As Integer) As Date
    Dim lStartTime As Date = Date.Now
    Dim lEndTime As Date = lStartTime.AddSeconds(Seconds)
    Dim lCurrentTime As Date
    ' The flag is cleared at the start of each run, so a Stoppaa call made before Go starts has no
    ' effect.
    prStoppaa = False
    While Date.Now < lEndTime
      If prStoppaa Then
        Exit While
      End If
      System.Threading.Thread.Sleep(1000)
      lCurrentTime = Date.Now
      prSeconds = CInt(DateDiff(DateInterval.Second, lStartTime, lCurrentTime))
    End While
  End Function

  ''' <summary>
  ''' Starts Go on a thread-pool thread through the delegate's BeginInvoke. EndGo must be given the
  ''' IAsyncResult returned here.
  ''' </summary>
  Public Function BeginGo(ByVal Seconds As Integer, ByVal Milliseconds As Integer, ByVal Callback As System.AsyncCallback, ByVal AsyncState As Object) As System.IAsyncResult
    Return prgd.BeginInvoke(Seconds, Callback, AsyncState)
  End Function

  Public Function EndGo(ByVal AsyncResult As System.IAsyncResult) As Date
    Return prgd.EndInvoke(AsyncResult)
  End Function


End Class

End Namespace

Namespace Admin.SBWebBus

  ''' <summary>
  ''' Holds its own new SBWebDb and SBWebErr, separate from those owned by the session's SBWebApp.
  ''' </summary>
  Public Class BServer
    Public Db As New SBWebDb
    Public Err As New SBWebErr
  End Class
End Namespace

Namespace Admin
Public Class SBWebLanguage
  Private prCurrentUiCulture As String = String.Empty
  Public Property CurrentUiCulture() As String
    Get
      Return prCurrentUiCulture
    End Get
    Set(ByVal value As String)
      prCurrentUiCulture = value
    End Set
  End Property
  ''' <summary>
  ''' Sets both the formatting culture and the UI culture of the current thread. "fi" in any case is
  ''' widened to "fi-FI", and other strings go straight to CreateSpecificCulture, which throws for
  ''' unknown names. The CurrentUiCulture property is not changed.
  ''' </summary>
  Public Shared Sub SetCulture(vCultureString As String)
    Dim uCultureString As String = vCultureString
    Dim uCultureInfo As System.Globalization.CultureInfo

    If LCase(uCultureString) = "fi" Then
      uCultureString = "fi-FI"
    End If
    uCultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture(uCultureString)

    System.Threading.Thread.CurrentThread.CurrentCulture = uCultureInfo
    System.Threading.Thread.CurrentThread.CurrentUICulture = uCultureInfo
  End Sub

  ''' <summary>
  ''' Uses vString unless it is empty or only spaces, otherwise vDefault, then fills the numbered
  ''' placeholders. For example "File &lt;1&gt; not found" with "x.ini" gives "File x.ini not
  ''' found". An empty value leaves its placeholder text in place.
  ''' </summary>
  Public Shared Function FormatLanguageString(vString As String, vDefault As String, Optional pValue As String = "", Optional pValue2 As String = "", Optional pValue3 As String = "") As String
    Dim uReturn As String = ""

    If Len(Trim(vString)) <> 0 Then
      uReturn = vString
    Else
      uReturn = vDefault
    End If
    If Not IsNothing(pValue) Then
      If pValue.Length > 0 Then
        uReturn = uReturn.Replace("<1>", pValue)
      End If
    End If
    If Not IsNothing(pValue2) Then
      If pValue2.Length > 0 Then
        uReturn = uReturn.Replace("<2>", pValue2)
      End If
    End If
    If Not IsNothing(pValue3) Then
      If pValue3.Length > 0 AndAlso pValue2.Length > 0 Then
        uReturn = uReturn.Replace("<3>", pValue3)
      End If
    End If
    Return uReturn
  End Function

End Class

Public Module SBWebModule

  ''' <summary>
  ''' Stores a new SBWebApp in the session under "MY_SESSION_APP", replacing any instance already
  ''' there without disposing it.
  ''' </summary>
  Public Sub ProgramStart()
    System.Web.HttpContext.Current.Session("MY_SESSION_APP") = New SBWebApp
  End Sub

  ''' <summary>
  ''' Disposes the session's SBWebApp, then clears and abandons the session. Nothing happens when no
  ''' instance is stored.
  ''' </summary>
  Public Sub ProgramEnd()
    Dim uWebApp As SBWebApp = GWebApp

    If Not IsNothing(uWebApp) Then
      uWebApp.Dispose()
      System.Web.HttpContext.Current.Session.Clear()
      System.Web.HttpContext.Current.Session.Abandon()
    End If
  End Sub

  ''' <summary>
  ''' Returns Nothing outside an HTTP request or when ProgramStart has not run in this session.
  ''' </summary>
  Public ReadOnly Property GWebApp As SBWebApp
    Get
      Dim uReturn As SBWebApp
      If Not IsNothing(System.Web.HttpContext.Current) Then
        uReturn = CType(System.Web.HttpContext.Current.Session("MY_SESSION_APP"), SBWebApp)
      Else
        uReturn = Nothing
      End If
      Return uReturn
    End Get
  End Property

End Module
End Namespace
