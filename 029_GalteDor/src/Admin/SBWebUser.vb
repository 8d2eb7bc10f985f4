Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports GalteDor.Admin
Imports GalteDor.Admin.Common
Imports talnotec.Common.Bus
Imports Microsoft.VisualBasic
Imports talnotec.db
Imports talnotec.db.User

Namespace Admin
''' <summary>
''' Errors go into the state inherited from SBWebErr: AsetaVirhe, VirheNro and Virheteksti hold the
''' latest failure. A caller checks the method's return value first and then reads the error, and
''' any later call may overwrite it.
''' </summary>
Public Class SBWebUser
Inherits SBWebErr

   Private Const VMY_KRYPTAUS_SALASANA As String = "<encryption-password>"

   ''' <summary>
   ''' Login kinds used across this class. In AddNewLogin, pniSQLServer (2) selects sp_addlogin with
   ''' a password and every other value selects sp_grantlogin. pniNTUser is only another name for
   ''' value 0, so once stored in a Type field it cannot be told apart from pniNTLogin.
   ''' </summary>
   Public Enum pnuLoginType As Short
      pniNTLogin = 0
      pniNTGroup = 1
      pniSQLServer = 2
      pniNTUser = pniNTLogin
   End Enum

   ''' <summary>
   ''' Database role names. They are checked with sp_helprolemember and granted with
   ''' sp_addrolemember, both against the database the connection currently points at. The shared
   ''' ReturnSQLServerLogins turns memberships in five of them into flags on the login rows.
   ''' </summary>
   Public Const VMY_DB_DATAREADER As String = "db_datareader"
   Public Const VMY_DB_DATAWRITER As String = "db_datawriter"
   Public Const VMY_DB_SYSTEMADMIN As String = "db_GalteDoristrator"
   Public Const VMY_DB_ITEMTEMPLATELISTADMIN As String = "db_TCMItemTemplateListAdmin"
   Public Const VMY_DB_TCMRESTRICTEDUSER As String = "db_TCMRestrictedUser"
   Public Const VMY_DB_TCMAPPUSER As String = "db_TCMAppUser"
   Public Const VMY_DB_TCMBrowser As String = "db_TCMBrowser"
   Public Const VMY_DB_TCMProduction As String = "db_TCMProduction"
   Public Const VMY_DB_OWNER As String = "db_owner"
   Public Const VMY_DB_SECURITYADMIN As String = "db_securityadmin"
   ''' <summary>
   ''' Server-wide roles, checked with sp_helpsrvrolemember. Membership in sysadmin makes a login
   ''' count as a GalteDor admin and, unless asked otherwise, removes it from the login lists.
   ''' </summary>
   Public Const VMY_SRV_SYSADMIN As String = "sysadmin"
   Public Const VMY_SRV_SECURITYADMIN As String = "securityadmin"

   Private prUserLevel As Integer
   Private prLoginOK As Boolean
   Private prPersonID As String
   Private prPersonName As String
   Private prPassword As String
   Private prPermissionLevel As Long
   Private prLanguage As String
   Private prPermissionGroup As Integer
   Private prPersonGroupID As Integer
   Private prStartTime As String
   Private prEndTime As String
   Private prGroupPermissionLevel As Integer
   Private prCompany As String
   Private prIdentifier As String

   ''' <summary>
   ''' Windows group names of the logged-in user, held as a 1-based Collection of strings and set by
   ''' the caller through NTGroups. When it is Nothing, UserAndNTGroupLoginWhere and
   ''' SetLoggedUserRights skip every group-based check.
   ''' </summary>
   Private _NTGroups As Collection

   ''' <summary>
   ''' Results of SetLoggedUserRights. After that method runs, TCMRestrictedUser can be True only
   ''' when GalteDor is False.
   ''' </summary>
   Private _GalteDor As Boolean
   Private _TCMRestrictedUser As Boolean

   ''' <summary>
   ''' App stays Nothing after the parameterless constructor. Every method that reads App (settings,
   ''' App.DB, AppMode, SetUpMasterDBConnection and all of its callers) therefore needs the
   ''' constructor that takes an SBWebApp. With that constructor, Db and App.DB are the same object,
   ''' so Db.SysAdmin and App.DB.SysAdmin read one value.
   ''' </summary>
   Private App As SBWebApp = Nothing
   Private Db As SBWebDb = Nothing

''' <summary>
''' Palauttaa SQL-serverille kirjautuneen windows käyttäjän.
''' </summary>
   Public Function HaeKirjautunutWindowsKayttaja() As String

   ' Reads SYSTEM_USER, the login name the server sees for Db's connection: the Windows account
   ' under Windows authentication, the SQL login otherwise. Only the first row is read. When the
   ' reader cannot be created, the result is CStr(False), which is the text "False", and the error
   ' from Db.SBErr is copied here. Callers must therefore test for that text rather than for an
   ' empty string.
   Dim vmyUser As String = ""
   Dim vmyQuery As String

      vmyQuery = "SELECT SYSTEM_USER"
      ' OpenConnection and CloseConnection bracket the query on both the success path and the
      ' failure path.
      Db.OpenConnection()
      Dim rsDataReader As SqlDataReader = Db.FillDataReader(vmyQuery)
      If Not IsNothing(rsDataReader) Then
         While rsDataReader.Read
            vmyUser = CStr(rsDataReader.Item(0))
            Exit While
         End While
         rsDataReader.Close()
      Else
         vmyUser = CStr(False)
         Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
      End If
      Db.CloseConnection()
      rsDataReader = Nothing
      Return vmyUser
   End Function

   ''' <summary>
   ''' Uses a private SBWebDb and leaves App Nothing, so this instance suits only methods that never
   ''' read App.
   ''' </summary>
   Public Sub New()
      Db = New SBWebDb
   End Sub

   ''' <summary>
   ''' Shares the application's SBWebDb, so connection settings, SysAdmin and a changed password
   ''' (see VaihdaSalasana) are seen by both this object and the application.
   ''' </summary>
   Public Sub New(ByVal voApp As SBWebApp)
      Db = voApp.DB
      App = voApp
   End Sub

   Public Property GalteDor() As Boolean
      Get
         Return _GalteDor
      End Get
      Set(ByVal Value As Boolean)
         _GalteDor = Value
      End Set
   End Property

   Public Property TCMRestrictedUser() As Boolean
      Get
         Return _TCMRestrictedUser
      End Get
      Set(ByVal Value As Boolean)
         _TCMRestrictedUser = Value
      End Set
   End Property

   Public Property NTGroups() As Collection
      Get
         Return _NTGroups
      End Get
      Set(ByVal Value As Collection)
         _NTGroups = Value
      End Set
   End Property

   ''' <summary>
   ''' Builds a comma-separated list that starts with Db.User, each item formatted by
   ''' SBFormat.BusToSQL_S_DB. Group names are appended in collection order only when Windows
   ''' authentication is on and NTGroups is set. A user with two groups therefore gives three items,
   ''' and a SQL login gives one.
   ''' </summary>
   Public Function UserAndNTGroupLoginWhere() As String

   Dim vmyWhere As String = ""
   Dim vmyMaara As Integer
   Dim vmyI As Integer

      vmyWhere = SBFormat.BusToSQL_S_DB(Db.User)
      If App.DB.WindowsSuojausKaytossa Then
         If Not IsNothing(_NTGroups) Then
            vmyMaara = _NTGroups.Count
            ' Collection indexes run from 1 to Count; an empty collection skips the loop.
            For vmyI = 1 To vmyMaara
               vmyWhere = YLEYhdistaMJ(vmyWhere, SBFormat.BusToSQL_S_DB(CStr(_NTGroups.Item(vmyI))), ",")
            Next
         End If
      End If

      Return vmyWhere

   End Function

   ''' <summary>
   ''' Asettaa kirjautuneen käyttäjän oikeudet.
   ''' </summary>
   ''' <param name="vUser"></param>
   ''' <param name="vUserNameInDB"></param>
   ''' <returns>False mikäli inittaus epäonnistui</returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 08.09.2011 Project YleSA. Haetaan ja asetetaan kirjautumisen myöhemmin
   ''' tarvittavat perustiedot.
   ''' </history>
   Private Function SetLoggedUserRights(ByVal vUser As String, ByVal vUserNameInDB As String) As Boolean

   ' Decides the logged-in user's admin flags, and the order of steps matters. Sysadmin membership
   ' is tested first and written to App.DB.SysAdmin, because every later master connection made
   ' through SetUpMasterDBConnection picks its credentials from that flag. A non-sysadmin user is
   ' a GalteDor admin when any of these holds: vUser is in the sysadmin server role, vUserNameInDB
   ' is in the VMY_DB_SYSTEMADMIN database role, or a Windows group qualifies in the same way.
   ' Returns False only when App.TestGalteDorConnection fails.
   Dim vmyOK As Boolean = True
   Dim vmyUserNameInDB As String

      ' The flags are reset first so that values from an earlier call never survive, including on
      ' the failure path that returns False.
      Me.GalteDor = False
      Me.TCMRestrictedUser = False

         ' IsLoggedInUserSysAdmin checks Db.User and its Windows groups. A match skips every other
         ' test and leaves TCMRestrictedUser False.
         If Me.IsLoggedInUserSysAdmin Then
            App.DB.SysAdmin = True
            Me.GalteDor = True
            Me.TCMRestrictedUser = False
         Else
            App.DB.SysAdmin = False
            ' All remaining role checks need a working application connection. Without one, the
            ' user gets no rights and error -999997 is recorded in App.ERR with a localized
            ' message.
            If App.TestGalteDorConnection Then
               If OnkoServerRooliaKayttajalla(vUser, VMY_SRV_SYSADMIN) Then
                  Me.GalteDor = True
               ElseIf OnkoRooliaKayttajalla(vUserNameInDB, VMY_DB_SYSTEMADMIN) Then
                  Me.GalteDor = True
               ElseIf Db.WindowsSuojausKaytossa AndAlso Not IsNothing(Me.NTGroups) Then
                  For i As Integer = 1 To NTGroups.Count
                     If OnkoServerRooliaKayttajalla(CStr(NTGroups(i)), VMY_SRV_SYSADMIN) Then
                        Me.GalteDor = True
                        Exit For
                     Else
                        ' A group login maps to its own database user name through sp_helpuser.
                        ' ReturnUserNameInDB returns an empty string when the group has no user in
                        ' this database.
                        vmyUserNameInDB = ReturnUserNameInDB(CStr(NTGroups(i)))
                        If OnkoRooliaKayttajalla(vmyUserNameInDB, VMY_DB_SYSTEMADMIN) Then
                           Me.GalteDor = True
                           Exit For
                        End If
                     End If
                  Next
               End If


               ' Restriction is checked only for non-admins. The user's own database user is
               ' tested first, then each Windows group's database user, stopping at the first
               ' member of VMY_DB_TCMRESTRICTEDUSER.
               If Me.GalteDor Then
                  Me.TCMRestrictedUser = False
               ElseIf Not Me.GalteDor Then
                  If OnkoRooliaKayttajalla(vUserNameInDB, VMY_DB_TCMRESTRICTEDUSER) Then
                     Me.TCMRestrictedUser = True
                  ElseIf Db.WindowsSuojausKaytossa AndAlso Not IsNothing(Me.NTGroups) Then
                     For i As Integer = 1 To NTGroups.Count
                        vmyUserNameInDB = ReturnUserNameInDB(CStr(NTGroups(i)))
                        If OnkoRooliaKayttajalla(vmyUserNameInDB, VMY_DB_TCMRESTRICTEDUSER) Then
                           Me.TCMRestrictedUser = True
                           Exit For
                        End If
                     Next
                  End If
               End If
            Else
               vmyOK = False
               App.ERR.AsetaVirhe(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00016, "Hallinnointitunnuksella ei ole oikeuksia tietokantaan. Ota yhteys järjestelmän ylläpitäjään.", "", "", ""))
            End If
         End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Returns True only when SetLoggedUserRights succeeded and the app mode allows entry. enuTCM
   ''' requires the GalteDor flag, while enuQM admits everyone. Any other AppMode matches no Case,
   ''' so the function ends with its default value False.
   ''' </summary>
   Public Function OnkoOikeusKirjautua(ByVal vUser As String, ByVal vUserNameInDB As String) As Boolean

      If SetLoggedUserRights(vUser, vUserNameInDB) Then
         Select Case App.AppMode
            Case clsBtyypit.pnuAppMode.enuTCM
               If Me.GalteDor Then
                  Return True
               Else
                  Return False
               End If
            Case clsBtyypit.pnuAppMode.enuQM
               Return True
         End Select
      Else
         Return False
      End If

   End Function

   ''' <summary>
   ''' Poistaa Windows investointiryhmästä kuuluvat kayttäjat projektiryhmästä.
   ''' </summary>
   ''' <param name="vNTGroup"></param>
   ''' <param name="vProjectGroup"></param>
   ''' <returns>True onnistui, False ei</returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 12.10.2011 Lisätty loginien poiston yhteydessä.
   ''' 11.11.2011 Investointiryhmän poisto.
   ''' 21.12.2011 Lisätty kaikki paikat mihin jää jäljet!
   ''' </history>
   Public Function PoistaNTRyhmanKayttajienOikeudet(ByVal vNTGroup As String, ByVal vProjectGroup As String) As Boolean

   ' Lists the members of vNTGroup with xp_logininfo 'members' on a master connection. While that
   ' reader is still open, it deletes each member's row for vProjectGroup from
   ' YleSAKayttajatProjektiRyhma through Db. A failed delete sets the result to False but the loop
   ' goes on, so the remaining members are still removed and the last error is the one left
   ' recorded.
   Dim vmyOK As Boolean = True
   Dim vmyQuery As String
   Dim vmyDbMaster As SBWebDb
   Dim rsDataReader As SqlDataReader

      vmyDbMaster = New SBWebDb
      vmyDbMaster = SetUpMasterDBConnection("master", False, False)

      ' When the master connection test fails, nothing is deleted and False is returned with that
      ' connection's error.
      If vmyDbMaster.TestConnection Then
         vmyQuery = "EXEC xp_logininfo " & YLEFormatSQLS(vNTGroup, True) & ", 'members'"
         vmyDbMaster.OpenConnection()
         rsDataReader = vmyDbMaster.FillDataReader(vmyQuery)
         If Not IsNothing(rsDataReader) Then
            While rsDataReader.Read
               ' xp_logininfo names its first column "account name", and that value is matched
               ' against YleSAKayttajat_ID.
               Dim vmyLogin As String = CStr(rsDataReader.Item("account name"))
               vmyQuery = "DELETE FROM YleSAKayttajatProjektiRyhma "
               vmyQuery = vmyQuery & "WHERE YleProjektiRyhma_ID = " & YLEFormatSQLS(vProjectGroup, True)
               vmyQuery = vmyQuery & " AND YleSAKayttajat_ID = " & YLEFormatSQLS(vmyLogin, True)
               If Db.SQLExecute(vmyQuery) = -1 Then
                  vmyOK = False
                  Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
               End If
            End While
            rsDataReader.Close()
         Else
            vmyOK = False
            Me.AsetaVirhe(vmyDbMaster.SBErr.VirheNro, vmyDbMaster.SBErr.Virheteksti)
         End If
         vmyDbMaster.CloseConnection()
      Else
               vmyOK = False
               Me.AsetaVirhe(vmyDbMaster.SBErr.VirheNro, vmyDbMaster.SBErr.Virheteksti)
      End If

      vmyDbMaster = Nothing
      rsDataReader = Nothing

      Return vmyOK

   End Function

   ''' <summary>
   ''' Palauttaa connection stringin master.databaseen.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 13.02.2010 vOnlyUseIfSysAdmin lisätty.
   ''' </history>
   Public Function ReturnMasterDBConnectionString(ByVal vDatabase As String, Optional ByVal vAlwaysUseSystemAccount As Boolean = False, Optional ByVal vOnlyUseIfSysAdmin As Boolean = False) As String

   ' Chooses credentials for a connection string. With vAlwaysUseSystemAccount it uses the
   ' configured master account and SQL authentication. Otherwise it uses the logged-in user's own
   ' credentials and authentication mode when App.DB.SysAdmin or vOnlyUseIfSysAdmin is True, and
   ' the master account when both are False. For example, (False, False) with a non-sysadmin user
   ' gives the master account, while (False, True) gives the user's own credentials. Server and
   ' the extra connection-string part always come from Db.
   Dim vmyUser As String
   Dim vmyPW As String
   Dim vmyWindowsSec As Boolean

      If vAlwaysUseSystemAccount Then
         vmyUser = App.Settings.DBMasterUser
         vmyPW = App.Settings.DBMasterUserPW
         vmyWindowsSec = False
      Else
         If App.DB.SysAdmin Or vOnlyUseIfSysAdmin Then
            vmyUser = App.DB.User
            vmyPW = App.DB.Password
            vmyWindowsSec = App.DB.WindowsSuojausKaytossa
         Else
            vmyUser = App.Settings.DBMasterUser
            vmyPW = App.Settings.DBMasterUserPW
            vmyWindowsSec = False
         End If
      End If

      Return SBWebDb.ReturnConnectionString(Db.Server, vmyUser, vmyPW, vDatabase, vmyWindowsSec, Db.ConnectionStringLisaMaare)

   End Function

   ''' <summary>
   ''' Setuppaa connection olion masterin databasea varten..
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 13.02.2010 vOnlyUseIfSysAdmin lisätty.
   ''' </history>
   Public Function SetUpMasterDBConnection(ByVal vDatabase As String, ByVal vAlwaysUseSystemAccount As Boolean, Optional ByVal vOnlyUseIfSysAdmin As Boolean = False) As SBWebDb

   ' Builds, but does not open, an SBWebDb for vDatabase using the same credential rule as
   ' ReturnMasterDBConnectionString, so a change to one rule belongs in both. Database type, DBMS
   ' and server are copied from Db. Callers own the returned object and open and close it
   ' themselves. vDatabase need not be master: the role checks pass Db.Database so that database
   ' roles are read from the application database.
   Dim vmySbDBMaster As SBWebDb
   Dim vmyUser As String
   Dim vmyPW As String

      vmySbDBMaster = New SBWebDb
      If vAlwaysUseSystemAccount Then
         vmyUser = App.Settings.DBMasterUser
         vmyPW = App.Settings.DBMasterUserPW
         vmySbDBMaster.WindowsSuojausKaytossa = False
      Else
         If App.DB.SysAdmin Or vOnlyUseIfSysAdmin Then
            vmyUser = App.DB.User
            vmyPW = App.DB.Password
            vmySbDBMaster.WindowsSuojausKaytossa = App.DB.WindowsSuojausKaytossa
         Else
            vmyUser = App.Settings.DBMasterUser
            vmyPW = App.Settings.DBMasterUserPW
            vmySbDBMaster.WindowsSuojausKaytossa = False
         End If
      End If

      vmySbDBMaster.Database = vDatabase
      vmySbDBMaster.DatabaseType = Db.DatabaseType
      vmySbDBMaster.DBMS = Db.DBMS
      vmySbDBMaster.Server = Db.Server
      vmySbDBMaster.User = vmyUser
      vmySbDBMaster.Password = vmyPW

      Return vmySbDBMaster

   End Function


   ''' <summary>
   ''' Palauttaa käyttäjän Windows ryhmät.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 13.02.2010 vOnlyUseIfSysAdmin lisätty.
   ''' </history>
   Public Function ReturnUsersNTGroupsInCollection(ByVal vUser As String, ByVal vAlwaysUseSystemAccount As Boolean, Optional ByVal vOnlyUseIfSysAdmin As Boolean = False) As Collection

   ' Returns the Windows groups through which vUser reaches the server, read with xp_logininfo
   ' 'all'. Rows with an empty or null "permission path" are skipped, so only group names are
   ' collected. On any failure the error is recorded and an empty Collection is returned rather
   ' than Nothing, so callers can loop over Count without a null check.
   Dim vmyCollection As New Collection
   Dim vmyQuery As String
   Dim vmyDbMaster As SBWebDb
   Dim rsDataReader As SqlDataReader

      vmyDbMaster = New SBWebDb
      vmyDbMaster = SetUpMasterDBConnection("master", vAlwaysUseSystemAccount, vOnlyUseIfSysAdmin)

      If vmyDbMaster.TestConnection Then
         vmyQuery = "EXEC xp_logininfo " & YLEFormatSQLS(vUser, True) & ", 'all'"
         vmyDbMaster.OpenConnection()
         rsDataReader = vmyDbMaster.FillDataReader(vmyQuery)
         If Not IsNothing(rsDataReader) Then
            While rsDataReader.Read
               If Not YLEOnkoArvoTyhjaTaiNull(rsDataReader.Item("permission path")) Then
                  vmyCollection.Add(rsDataReader.Item("permission path"))
               End If
            End While
            rsDataReader.Close()
         Else
            Me.AsetaVirhe(vmyDbMaster.SBErr.VirheNro, vmyDbMaster.SBErr.Virheteksti)
         End If
         vmyDbMaster.CloseConnection()
      Else
         Me.AsetaVirhe(vmyDbMaster.SBErr.VirheNro, vmyDbMaster.SBErr.Virheteksti)
      End If

      vmyDbMaster = Nothing
      rsDataReader = Nothing

      Return vmyCollection

   End Function

   ''' <summary>
   ''' Palauttaa windows ryhmän käyttäjät kokoelmassa.
   ''' </summary>
   ''' <param name="vNTGroup">Ryhmän NT login.</param>
   ''' <param name="voCollection">Palautettava kokoelma.</param>
   ''' <returns>True onnistui, False ei</returns>
   Public Function ReturnNTGroupMembers(ByVal vNTGroup As String, ByRef voCollection As Collection) As Boolean

   ' Fills voCollection with the accounts in vNTGroup from xp_logininfo 'members'. voCollection is
   ' replaced by a new empty Collection before anything else, so on failure the caller gets an
   ' empty collection together with a False result.
   Dim vmyOK As Boolean
   Dim vmyQuery As String
   Dim vmyDbMaster As New SBWebDb
   Dim rsDataReader As SqlDataReader

      vmyOK = True
      voCollection = New Collection
      vmyDbMaster = SetUpMasterDBConnection("master", False, False)

      If vmyDbMaster.TestConnection Then
         vmyQuery = "EXEC xp_logininfo " & YLEFormatSQLS(vNTGroup, True) & ", 'members'"
         vmyDbMaster.OpenConnection()
         rsDataReader = vmyDbMaster.FillDataReader(vmyQuery)
         If Not IsNothing(rsDataReader) Then
            While rsDataReader.Read
               ' Item(0) is the account name column of each member row.
               voCollection.Add(rsDataReader.Item(0))
            End While
            rsDataReader.Close()
         Else
            vmyOK = False
            Me.AsetaVirhe(vmyDbMaster.SBErr.VirheNro, vmyDbMaster.SBErr.Virheteksti)
         End If
         vmyDbMaster.CloseConnection()
      Else
         vmyOK = False
         Me.AsetaVirhe(vmyDbMaster.SBErr.VirheNro, vmyDbMaster.SBErr.Virheteksti)
      End If

      vmyDbMaster = Nothing
      rsDataReader = Nothing

      Return vmyOK

   End Function

   ''' <summary>
   ''' Palauttaa windows ryhmän käyttäjät List(Of String) objektissa.
   ''' </summary>
   ''' <param name="vNTGroupLogin">ryhmän NT login</param>
   ''' <returns>List(Of String) objekti.</returns>
   ''' <remarks></remarks>
   Public Shared Function ReturnNTGroupMembers(ByVal vNTGroupLogin As String, ByVal voConnection As SqlConnection) As SBFunctionResult(Of List(Of String))

      ' Shared form that works on the caller's open connection and returns the member account
      ' names as a List(Of String). Errors from the reader helper, a SqlException and any other
      ' exception all end up in the result's SBErr. ReturnValue is set only after every row has
      ' been read.
      ReturnNTGroupMembers = New SBFunctionResult(Of List(Of String))

      Dim SQLstring As String
      Dim dr As SqlDataReader
      Dim vmylst As New List(Of String)

      ' The USE Master prefix switches the connection's database context, and that switch stays on
      ' the connection afterwards. ReturnIfLoginHasProjectGroupRights therefore issues its own USE
      ' before querying.
      SQLstring = "USE Master EXEC xp_logininfo " & SBFormat.BusToSQL_S_DB(vNTGroupLogin) & ", 'members'"

      Try

         Dim frDR As SBFunctionResult(Of SqlDataReader) = SBDB.FillDataReader(SQLstring, voConnection)

         If Not frDR.HasError Then

            dr = frDR.ReturnValue

            Do While dr.Read
               vmylst.Add(SBFormat.RecoToBus_S(dr.Item(0)))
            Loop

            dr.Close()
            dr = Nothing
            ReturnNTGroupMembers.ReturnValue = vmylst

         Else

            ReturnNTGroupMembers.SBErr.SetError(frDR.SBErr)

         End If

         frDR = Nothing

      Catch sexp As SqlException
         '5.6.14 Vaihdettu jotta myös tämä voi hyödyntää sebitt.db.net4 versiosta tulevaa Sql jne. kirjastoa, 20.5.2011
         ReturnNTGroupMembers.SBErr.SetError(sexp)
      Catch exp As Exception
         ReturnNTGroupMembers.SBErr.SetError(exp)
      End Try

      ' Clearing the local variable does not affect the list already stored in ReturnValue.
      vmylst = Nothing

   End Function

   ''' <summary>
   ''' Palauttaa login nimen back end:ssä ja vastaa loginID:tä.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks>False jos vstaavaa yhtst ei löydy.</remarks>
   ''' <history>
   ''' 22.01.2010 Kacky.
   ''' </history>
   Public Function ReturnUserNameInDB(ByVal vLogin As String) As String

      ' Maps a server login to its database user by scanning sp_helpuser, which lists every user
      ' of Db's current database. LoginName is compared ignoring case and the first match wins.
      ' When nothing matches, or the reader fails, the result is an empty string, which the
      ' callers treat as "no database user".
      Dim vmyUserName As String = ""
      Dim vmyQuery As String

      Db.OpenConnection()
      vmyQuery = "EXEC sp_helpuser"
      Dim rsDataReader As SqlDataReader = Db.FillDataReader(vmyQuery)
      If Not IsNothing(rsDataReader) Then
         While rsDataReader.Read
            If UCase(YLEFormatS(rsDataReader.Item("LoginName"))) = UCase(vLogin) Then
               vmyUserName = YLEFormatS(rsDataReader.Item("UserName"))
               Exit While
            End If
         End While
         rsDataReader.Close()
      Else
         Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
      End If
      Db.CloseConnection()
      rsDataReader = Nothing

      Return vmyUserName

   End Function

   ''' <summary>
   ''' Palauttaa loginin UserName:sta.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks>False jos vstaavaa yhtst ei löydy.</remarks>
   ''' <history>
   ''' 22.01.2010 Kacky.
   ''' </history>
   Private Function ReturnUserLoginName(ByVal vUserName As String) As String

      ' Asks sp_helpuser about one database user and returns its LoginName. If the procedure
      ' returns several rows, the loop keeps the value from the last one. An empty string comes
      ' back when no row is read or the reader fails.
      Dim vmyLoginName As String = ""
      Dim vmyQuery As String

      Db.OpenConnection()
      vmyQuery = "EXEC sp_helpuser " & YLEFormatSQLS(vUserName, True)
      Dim rsDataReader As SqlDataReader = Db.FillDataReader(vmyQuery)
      If Not IsNothing(rsDataReader) Then
         While rsDataReader.Read
            vmyLoginName = YLEFormatS(rsDataReader.Item("LoginName"))
         End While
         rsDataReader.Close()
      Else
         Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
      End If
      Db.CloseConnection()
      rsDataReader = Nothing

      Return vmyLoginName

   End Function

   Public Property PersonID() As String
      Get
         Return prPersonID
      End Get
      Set(ByVal Value As String)
         prPersonID = Value
      End Set
   End Property

   Public Property Password() As String
      Get
         Return prPassword
      End Get
      Set(ByVal Value As String)
         prPassword = Value
      End Set
   End Property

   Public Property Name() As String
      Get
         Return prPersonName
      End Get
      Set(ByVal Value As String)
         prPersonName = Value
      End Set
   End Property


   Public Property LoginOK() As Boolean
      Get
         Return prLoginOK
      End Get
      Set(ByVal Value As Boolean)
         prLoginOK = Value
      End Set
   End Property

   Public Property Company() As String
      Get
         Return prCompany
      End Get
      Set(ByVal Value As String)
         prCompany = Value
      End Set
   End Property

   Public Property Identifier() As String
      Get
         Return prIdentifier
      End Get
      Set(ByVal Value As String)
         prIdentifier = Value
      End Set
   End Property

   ''' <summary>
   ''' Lisää loginin.
   ''' </summary>
   ''' <param name="vLogin">Login ID.</param>
   ''' <param name="vPassword">Password.</param>
   ''' <param name="vLoginType">Login tyyppi.</param>
   ''' <param name="vDefaultDatabase">Login oletus database.</param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 24.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' 20.03.2010 vUserExists lisätty.
   ''' 09.08.2011 Paikallisten loginien varmistus.
   ''' </history>
   Public Function AddNewLogin(ByVal vLogin As String, ByVal vPassword As String, ByVal vLoginType As Integer, ByVal vDefaultDatabase As String, ByRef vUserExists As Boolean) As Boolean

   ' Creates a server login unless sp_helplogins already reports one. The existence check runs on
   ' a master connection, and any returned row counts as existing; the create statement then runs
   ' through Db. vUserExists is only ever set to True here, so the caller must pass it in as
   ' False. Any runtime error jumps to ErrHandler, which records it and returns False.
   Dim vmyOK As Boolean
   Dim vmyOKToAddLogin As Boolean
   Dim vmyQuery As String
   Dim rsDataReader As SqlDataReader
   Dim vmySbDBMaster As SBWebDb

      vmySbDBMaster = New SBWebDb

      On Error GoTo ErrHandler

      vmyOK = True

      'Tarkista onko login jo olemassa
         Db.SBErr.AsetaVirhe(0, Nothing)
         vmyOKToAddLogin = True
         vmySbDBMaster = SetUpMasterDBConnection("master", False, False)
         If vmySbDBMaster.TestConnection Then
            vmyQuery = "sp_helplogins " & YLEFormatSQLS(vLogin, True)
            vmySbDBMaster.OpenConnection()
            rsDataReader = vmySbDBMaster.FillDataReader(vmyQuery)
            If Not IsNothing(rsDataReader) Then
               While rsDataReader.Read
                  vmyOKToAddLogin = False
                  Exit While
               End While
            Else
               vmyOK = False
               Me.AsetaVirhe(vmySbDBMaster.SBErr.VirheNro, vmySbDBMaster.SBErr.Virheteksti)
            End If
            vmySbDBMaster.CloseConnection()
         Else
            vmyOK = False
            Me.AsetaVirhe(vmySbDBMaster.SBErr.VirheNro, vmySbDBMaster.SBErr.Virheteksti)
         End If

      If vmyOK Then
         If vmyOKToAddLogin Then
            ' A SQL Server login gets sp_addlogin with a password and a default database. Every
            ' other type is treated as a Windows account or group and gets sp_grantlogin, which
            ' takes no password.
            If vLoginType = pnuLoginType.pniSQLServer Then
               vmyQuery = "EXEC sp_addlogin " & YLEFormatSQLS(vLogin, True) & ", " & YLEFormatSQLS(vPassword, True) & ", " & YLEFormatSQLS(vDefaultDatabase, True)
            Else
               vmyQuery = "sp_grantlogin " & YLEFormatSQLS(vLogin, True)
            End If
            ' The create statement runs through Db's connection, not the master connection used
            ' for the existence check.
            If Db.SQLExecute(vmyQuery) = -1 Then
               If Not IsNothing(Db.SBErr.Virheteksti) Then
                  vmyOK = False
                  Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
               End If
            End If
         Else
            ' An existing login is not an error: the result stays True and only vUserExists
            ' reports it.
            vUserExists = True
         End If
      End If

      vmySbDBMaster = Nothing
      Return vmyOK
      ErrHandler:
      Me.AsetaVirhe(Err.Number, Err.Description)
      vmySbDBMaster = Nothing
      vmyOK = False
      Return vmyOK

   End Function

   ''' <summary>
   ''' Antaa käyttäjälle lukuoikeuden tietokantaan.
   ''' </summary>
   ''' <param name="vLogin">Käyttäjätunnus.</param>
   ''' <param name="vUserName">Käyttäjänimi.</param>
   ''' <param name="vDatabase">Tietokanta.</param>
   ''' <history>17.06.2009: Korjattu connection stringi.</history>
   ''' <history>23.08.2009: Databasen Datawriter and Datareaderrolet.</history>
   ''' <history>20.01.2010: onnistumisen tarkistus</history>
   ''' <remarks></remarks>
   Public Function GrantLoginAccessToDatabase(ByVal vLogin As String, ByVal vUserName As String, ByVal vDatabase As String) As Boolean

      ' Gives vLogin a user named vUserName in vDatabase, then adds that user to db_datawriter and
      ' db_datareader. Each statement runs with Db's server, credentials and authentication mode
      ' but against vDatabase. Each step runs only if the previous one succeeded, so a failure
      ' stops the sequence but leaves the earlier grants in place.
      Dim vmyOK As Boolean = True
      Dim vmyQuery As String

      ' Without this reset, leftover error text from an earlier call would make a -1 result here
      ' count as a failure.
      Db.SBErr.AsetaVirhe(0, Nothing)
      vmyQuery = "EXEC sp_grantdbaccess " & YLEFormatSQLS(vLogin, True) & ", " & YLEFormatSQLS(vUserName, True)
      If Db.SQLExecute(vmyQuery, Db.Server, Db.User, Db.Password, vDatabase, Db.WindowsSuojausKaytossa, Db.ConnectionStringLisaMaare) = -1 Then
         If Not IsNothing(Db.SBErr.Virheteksti) Then
            vmyOK = False
            Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
         End If
      End If

      '23.08.2009
      If vmyOK = True Then
         vmyQuery = "EXEC sp_addrolemember " & YLEFormatSQLS(VMY_DB_DATAWRITER, True) & ", " & YLEFormatSQLS(vUserName, True)
         If Db.SQLExecute(vmyQuery, Db.Server, Db.User, Db.Password, vDatabase, Db.WindowsSuojausKaytossa, Db.ConnectionStringLisaMaare) = -1 Then
            If Not IsNothing(Db.SBErr.Virheteksti) Then
               vmyOK = False
               Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
            End If
         End If
      End If

      '23.08.2009
      If vmyOK = True Then
         vmyQuery = "EXEC sp_addrolemember " & YLEFormatSQLS(VMY_DB_DATAREADER, True) & ", " & YLEFormatSQLS(vUserName, True)
         If Db.SQLExecute(vmyQuery, Db.Server, Db.User, Db.Password, vDatabase, Db.WindowsSuojausKaytossa, Db.ConnectionStringLisaMaare) = -1 Then
            If Not IsNothing(Db.SBErr.Virheteksti) Then
               vmyOK = False
               Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
            End If
         End If
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Tarkistaa onko login jo olemassa.
   ''' </summary>
   ''' <param name="vLogin">Käyttäjätunnus.</param>
   ''' <param name="vMasterConnStr">Master database connection string.</param>
   ''' <history>20.11.2019 Project YleSA. Siirretty sebitt.db.Net4:ään</history>
   ''' <remarks></remarks>
   Public Shared Function DoesLoginExist(ByVal vLogin As String, ByVal vMasterConnStr As String) As SBFunctionResult(Of Boolean)

      ' Shared existence check on its own connection, opened from vMasterConnStr. Returns True
      ' when sp_helplogins yields at least one row in its first result set and False when it
      ' yields none. An open failure skips the query and leaves the error in the result. The
      ' connection is passed to SBWebApp.CloseConnection at the end whether or not anything
      ' failed.
      DoesLoginExist = New SBFunctionResult(Of Boolean)

      Dim vmyConnection As SqlConnection = Nothing
      Dim vmyQuery As String
      Dim rsDataReader As SqlDataReader

      vmyConnection = New SqlConnection

      Dim frOC = SBDB.OpenConnection(vmyConnection, vMasterConnStr)

      If frOC.HasError Then
         DoesLoginExist.SBErr.SetError(frOC.SBErr)
      End If

      frOC = Nothing

      If Not DoesLoginExist.HasError Then

         vmyQuery = "sp_helplogins " & YLEFormatSQLS(vLogin, True)

         Dim frCR As SBFunctionResult(Of SqlDataReader) = SBDB.FillDataReader(vmyQuery, vmyConnection)

         If Not frCR.HasError Then

            rsDataReader = frCR.ReturnValue

            If rsDataReader.Read Then
               DoesLoginExist.ReturnValue = True
            Else
               DoesLoginExist.ReturnValue = False
            End If

            rsDataReader.Close()

         Else

            DoesLoginExist.SBErr.SetError(frCR.SBErr)

         End If

         frCR = Nothing

      End If

      SBWebApp.CloseConnection(vmyConnection)

   End Function

   ''' <summary>
   ''' Tarkistaa onko login jo olemassa.
   ''' </summary>
   ''' <param name="vLogin">Käyttäjätunnus.</param>
   ''' <remarks>
   ''' Return Values:
   ''' 0: Ei ole
   ''' -1: On jo
   ''' -2: Jotain meni pieleen!
   ''' </remarks>
   ''' <history>
   ''' 27.01.2010 Korjattu kutsut siirrettyyn SUB:n.
   ''' 27.01.2010 Save modeen
   ''' </history>
   Public Function DoesLoginExist(ByVal vLogin As String) As Short

   ' Status-code version of the check. It returns 0 when sp_helplogins gives no rows and -1 when
   ' it gives at least one. It returns -2 when the master connection or the reader fails, or when
   ' any exception is thrown. On -2 the error is recorded here, and exceptions get number -999997
   ' with the exception message.
   Dim vmyOK As Short
   Dim vmyQuery As String
   Dim vmySbDBMaster As SBWebDb
   Dim rsDataReader As SqlDataReader

      Try
         vmySbDBMaster = New SBWebDb
         vmyOK = 0
         ' Clears Db's error state before the check, even though the query itself runs on the
         ' separate master connection.
         Db.SBErr.AsetaVirhe(0, Nothing)
         vmySbDBMaster = SetUpMasterDBConnection("master", False, False)
         If vmySbDBMaster.TestConnection Then
            vmyQuery = "sp_helplogins " & YLEFormatSQLS(vLogin, True)
            vmySbDBMaster.OpenConnection()
            rsDataReader = vmySbDBMaster.FillDataReader(vmyQuery)
            If Not IsNothing(rsDataReader) Then
               While rsDataReader.Read
                  vmyOK = -1
                  Exit While
               End While
               rsDataReader.Close()
            Else
               vmyOK = -2
               Me.AsetaVirhe(vmySbDBMaster.SBErr.VirheNro, vmySbDBMaster.SBErr.Virheteksti)
            End If
            vmySbDBMaster.CloseConnection()
         Else
            vmyOK = -2
            Me.AsetaVirhe(vmySbDBMaster.SBErr.VirheNro, vmySbDBMaster.SBErr.Virheteksti)
         End If
      Catch ex As Exception
         Me.AsetaVirhe(-999997, ex.Message)
         vmyOK = -2
      End Try

      vmySbDBMaster = Nothing
      rsDataReader = Nothing

      Return vmyOK

   End Function

   ''' <summary>
   ''' Antaa GalteDor käyttäjille tarvittavat oikeudet.
   ''' </summary>
   ''' <param name="vLogin">Käyttäjätunnus.</param>
   ''' <param name="vUserName">Käyttäjänimi.</param>
   ''' <returns>Totta mikäli operaatio onnistui, muuten vääärrin.</returns>
   ''' <history>
   ''' 22.01.2010 Kacky.
   ''' </history>
   Public Function AddGalteDorUserRightsToLogin(ByVal vLogin As String, ByVal vUserName As String) As Boolean

   ' Makes vLogin an administrator for this application in five steps, each run only if every
   ' earlier one succeeded. vUserName joins db_owner and db_securityadmin in Db's database, and
   ' vLogin joins the securityadmin server role. A user for vLogin is then created in master and
   ' granted EXECUTE on xp_logininfo, which the group lookups in this class call. The method
   ' returns False at the first failing step with that error recorded, and earlier steps are not
   ' undone.
   Dim vmyOK As Boolean = True
   Dim vmyQuery As String
   Dim vmySbDBMaster As New SBWebDb

      '18.09.2009
      'https://support.microsoft.com/en-us/kb/2815768
      'KB 2815768 - A quick security configuration change is available for SQL Server 2005 Service Pack 4, SQL Server 2008 Service Pack 2, SQL Server 2008 R2 Service Pack 1, SQL Server 2008 R2 Service Pack 2, andSQL Server 2012
      'https://support.microsoft.com/en-us/kb/920292
      vmyQuery = "EXEC sp_addrolemember " & YLEFormatSQLS(VMY_DB_OWNER, True) & ", " & YLEFormatSQLS(vUserName, True)
      If Db.SQLExecute(vmyQuery) = -1 Then
         If Not IsNothing(Db.SBErr.Virheteksti) Then
            vmyOK = False
            Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
         End If
      End If

      If vmyOK = True Then
         vmyQuery = "EXEC sp_addrolemember " & YLEFormatSQLS(VMY_DB_SECURITYADMIN, True) & ", " & YLEFormatSQLS(vUserName, True)
         If Db.SQLExecute(vmyQuery) = -1 Then
            If Not IsNothing(Db.SBErr.Virheteksti) Then
               vmyOK = False
               Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
            End If
         End If
      End If

      If vmyOK Then
         vmyQuery = "EXEC sp_addsrvrolemember " & YLEFormatSQLS(vLogin, True) & ", " & YLEFormatSQLS(VMY_SRV_SECURITYADMIN, True)
         If Db.SQLExecute(vmyQuery) = -1 Then
            If Not IsNothing(Db.SBErr.Virheteksti) Then
               vmyOK = False
               Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
            End If
         End If
      End If

      If vmyOK Then
         ' vmySbDBMaster is assigned only here. The grant step below runs under the same vmyOK
         ' condition, so it always finds the master connection already set up.
         vmySbDBMaster = SetUpMasterDBConnection("master", False, False)
         ' The master user is created with the same name as the login. A repeated save finds it
         ' already there, so an error here is not a failure; the grant below reports a real one.
         vmyQuery = "EXEC sp_adduser " & YLEFormatSQLS(vLogin, True) & ", " & YLEFormatSQLS(vLogin, True)
         vmySbDBMaster.SQLExecute(vmyQuery)
         vmySbDBMaster.SBErr.AsetaVirhe(0, Nothing)
      End If

      If vmyOK Then
         ' The login is placed in a bracketed identifier with every ] doubled, so a login written
         ' a]b becomes [a]]b].
         vmyQuery = "grant exec on xp_logininfo to [" & Replace(vLogin, "]", "]]") & "]"
         If vmySbDBMaster.SQLExecute(vmyQuery) = -1 Then
            If Not IsNothing(vmySbDBMaster.SBErr.Virheteksti) Then
               vmyOK = False
               Me.AsetaVirhe(vmySbDBMaster.SBErr.VirheNro, vmySbDBMaster.SBErr.Virheteksti)
            End If
         End If
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Lisää uuden loginin ja antaa käyttäjälle sekä lukuoikeuden (read ja write) tietokantaan.
   ''' Funktio ei kysy mahdollista connection stringin lisämäärettä. Tässä funktiossa määrät pitäisi siirtää paramterien kautta.
   ''' </summary>
   ''' <param name="vLogin">Login nimi.</param>
   ''' <param name="vUserName">Käyttäjänimi.</param>
   ''' <param name="vPassword">Salasana.</param>
   ''' <param name="vLoginType">Käyttäjän tyyppi.</param>
   ''' <param name="vDB">Tietokanta.</param>
   ''' <param name="vUserExists">Ilmaisee onko käyttäjä jo olemassa.</param>
   ''' <returns>Totta, onnistui, ei muuten.</returns>
   ''' <history>
   ''' 24.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' </history>
   Public Shared Function AddNewLogin(ByVal vLogin As String,
                                      ByVal vUserName As String,
                                      ByVal vPassword As String,
                                      ByVal vLoginType As SBDBUser.pnuLoginType,
                                      ByVal vDB As String,
                                      ByRef vUserExists As Boolean,
                                      ByVal vAddReadAndWriteRights As Boolean,
                                      ByVal vLoginPickedFromList As Boolean,
                                      ByRef vNameWasAlreadyInUse As Boolean,
                                      ByVal voConnection As SqlConnection) As SBFunctionErrorResult

   ' Shared login setup on the caller's connection, reporting through an SBFunctionErrorResult.
   ' Unless the login was picked from the list, it is first created using the server version found
   ' below. The login then gets a database user named vUserName and, optionally, read and write
   ' roles. vUserExists and vNameWasAlreadyInUse report conditions that are not errors;
   ' vNameWasAlreadyInUse is reset on entry, while vUserExists is only ever set to True.
   Dim vmySQLVersion As SBDBUser.pnuSQLServerVersion
   Dim vmyUserNameInDB As String

      AddNewLogin = New SBFunctionErrorResult

      vNameWasAlreadyInUse = False

      If Not vLoginPickedFromList Then

         If Not AddNewLogin.HasError Then

            Dim frVersion As SBFunctionResult(Of SBDBUser.pnuSQLServerVersion) = SBDBUser.ReturnSQLServerVersion(voConnection)

            If Not frVersion.HasError Then

               vmySQLVersion = frVersion.ReturnValue
               ' An unrecognised version falls back to the last value of pnuSQLServerVersion.
               ' Enum.GetValues returns values sorted by their numbers, so this is the highest
               ' declared version.
               If vmySQLVersion = SBDBUser.pnuSQLServerVersion.NotSet Then
                  vmySQLVersion = System.Enum.GetValues(GetType(SBDBUser.pnuSQLServerVersion)).Cast(Of SBDBUser.pnuSQLServerVersion).Last
               End If

            Else
               AddNewLogin.SBErr.SetError(frVersion.SBErr)
            End If

            frVersion = Nothing

         End If  '  SQL server versio

         If Not AddNewLogin.HasError Then

            Dim frOK As SBSQLClientFunctionResult = SBDBUser.AddLoginToServer(vmySQLVersion,
                                                                              vLogin, vPassword, vLoginType, "",
                                                                              False, voConnection, Nothing)

            ' Error 15025 means the server principal already exists. That case is reported through
            ' vUserExists, and the run goes on to the database grant. Any other error stops the
            ' remaining steps.
            If frOK.HasError Then
               Select Case frOK.SBSQLErr.SQLErrorNumber
                  Case 15025
                     vUserExists = True
                  Case Else
                     AddNewLogin.SBErr.SetError(frOK.SBSQLErr.SQLErrorNumber, frOK.SBSQLErr.SQLErrorMessage)
               End Select

            End If

            frOK = Nothing

         End If

      Else
         ' When the login was picked from the list, both creation and the version lookup are
         ' skipped, so vmySQLVersion keeps the enum's default value in the grant call below.
         vUserExists = True
      End If

      If Not AddNewLogin.HasError Then

         Dim frOK As SBSQLClientFunctionResult = SBDBUser.GrantUserAccessToDatabase(vmySQLVersion,
                                                                                vLogin, vUserName, voConnection)
         ' Error 15023 means the user already exists in the database. The login's own database
         ' user is then looked up. If the login has none, or its name differs from vUserName
         ' ignoring case, vNameWasAlreadyInUse is set, and in neither case is an error recorded.
         ' For example, vUserName "sales" with the login mapped to "SALES" is not flagged, while a
         ' login mapped to "ops" is flagged.
         If frOK.HasError Then
            Select Case frOK.SBSQLErr.SQLErrorNumber
               Case 15023
                  Dim fr As SBFunctionResult(Of String) = SBDBUser.ReturnUserNameInDB(vLogin, voConnection)
                  If Not fr.HasError Then
                     vmyUserNameInDB = fr.ReturnValue
                     ' Len(Trim(...)) works as a truth test: any non-blank name gives a non-zero
                     ' length, which VB converts to True.
                     If Len(Trim(vmyUserNameInDB)) Then
                        If Not vmyUserNameInDB.ToUpper.Equals(vUserName.ToUpper) Then
                           vNameWasAlreadyInUse = True
                        End If
                     Else
                        vNameWasAlreadyInUse = True
                     End If
                  Else
                     AddNewLogin.SBErr.SetError(fr.SBErr)
                  End If
                  fr = Nothing
               Case 15063
                  AddNewLogin.SBErr.SetError(frOK.SBSQLErr.SQLErrorNumber, frOK.SBSQLErr.SQLErrorMessage)
               Case Else
                  AddNewLogin.SBErr.SetError(frOK.SBSQLErr.SQLErrorNumber, frOK.SBSQLErr.SQLErrorMessage)
            End Select
         End If

         frOK = Nothing

      End If

      ' Read and write roles are added for vUserName only when requested and only if no error has
      ' occurred so far. This includes the case where the user already existed.
      If vAddReadAndWriteRights Then

         If Not AddNewLogin.HasError Then

            Dim frOK As SBSQLClientFunctionResult = SBDBUser.GrantUserReadAndWriteAccessToDatabase(vUserName, voConnection)

            If frOK.HasError Then
               AddNewLogin.SBErr.SetError(frOK.SBSQLErr.SQLErrorNumber, frOK.SBSQLErr.SQLErrorMessage)
            End If

            frOK = Nothing

         End If

      End If

   End Function

   ''' <summary>
   ''' Lisää uuden loginin käyttäjä.
   ''' Funktio ei kysy mahdollista connection stringin lisämäärettä. Tässä funktiossa määrät pitäisi siirtää paramterien kautta.
   ''' </summary>
   ''' <param name="vKayttajaTunnus">Käyttäjätunnus.</param>
   ''' <param name="vKayttajaNimi">Käyttäjänimi.</param>
   ''' <param name="vSalasana">Salasana.</param>
   ''' <param name="vTyyppi">Käyttäjän tyyppi.</param>
   ''' <param name="vTietokanta">Tietokanta.</param>
   ''' <param name="vKayttajaOliJo">Ilmaisee onko käyttäjä jo olemassa.</param>
   ''' <returns>Totta, onnistui, ei muuten.</returns>
   ''' <history>
   ''' 17.06.2009: Korjattu connection stringi.
   ''' 23.08.2009 Databasen Datawriter and Datareaderrolet.
   ''' 20.11.2009 Järkätty rooli &amp; arrow
   ''' 24.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' 20.03.2010 vUserExists lisätty.
   ''' </history>
   Public Function UusiLoginLisaa(ByVal vKayttajaTunnus As String, ByRef vKayttajaNimi As String, ByVal vSalasana As String, ByVal vTyyppi As Integer, ByVal vTietokanta As String, ByRef vKayttajaOliJo As Boolean, ByVal vAddReadAndWriteRights As Boolean, ByVal vLoginPickedFromList As Boolean) As Boolean

   ' Instance counterpart of the shared AddNewLogin, working through Db and a master connection.
   ' It creates the login when it is new. For an existing login it reuses the existing database
   ' user name; otherwise it grants database access under vKayttajaNimi. It then optionally adds
   ' db_datawriter and db_datareader. Runtime errors jump to ErrHandler and return False.
   Dim vmyOK As Boolean
   Dim vmyOKToAddLogin As Boolean
   Dim vmyQuery As String
   Dim rsDataReader As SqlDataReader
   Dim vmyUserNameInDB As String
   Dim vmyUserNameAlreadyInUse As Boolean
   Dim vmySbDBMaster As New SBWebDb

      On Error GoTo ErrHandler

      vmyOK = True
      Db.SBErr.AsetaVirhe(0, Nothing)
      ' A login picked from the list skips the existence check and the creation step and is
      ' treated as already existing.
      If Not vLoginPickedFromList Then
         'Tarkista onko login jo olemassa
         vmyOKToAddLogin = True
         vmySbDBMaster = SetUpMasterDBConnection("master", False, False)
         If vmySbDBMaster.TestConnection Then
            vmyQuery = "sp_helplogins " & YLEFormatSQLS(vKayttajaTunnus, True)
            vmySbDBMaster.OpenConnection()
            rsDataReader = vmySbDBMaster.FillDataReader(vmyQuery)
            If Not IsNothing(rsDataReader) Then
               While rsDataReader.Read
                  vmyOKToAddLogin = False
                  Exit While
               End While
            Else
               vmyOK = False
               Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
            End If
            vmySbDBMaster.CloseConnection()
         Else
            vmyOK = False
            Me.AsetaVirhe(vmySbDBMaster.SBErr.VirheNro, vmySbDBMaster.SBErr.Virheteksti)
         End If

         If vmyOK Then
            If vmyOKToAddLogin Then
               ' Type 2 is pniSQLServer and creates a password-based login; every other type uses
               ' sp_grantlogin for a Windows account.
               If vTyyppi = 2 Then
                  vmyQuery = "EXEC sp_addlogin " & YLEFormatSQLS(vKayttajaTunnus, True) & ", " & YLEFormatSQLS(vSalasana, True) & ", " & YLEFormatSQLS(vTietokanta, True)
               Else
                  vmyQuery = "sp_grantlogin " & YLEFormatSQLS(vKayttajaTunnus, True)
               End If
               If Db.SQLExecute(vmyQuery) = -1 Then
                  If Not IsNothing(Db.SBErr.Virheteksti) Then
                     vmyOK = False
                     Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
                  End If
               End If
            Else
               vKayttajaOliJo = True
            End If
         End If
      Else
         vKayttajaOliJo = True
      End If

      If vmyOK Then
         vmyUserNameAlreadyInUse = False
         ' This applies only to an existing login typed in by hand. When the login already has a
         ' database user, vKayttajaNimi is overwritten with that name through ByRef and the grant
         ' below is skipped, so the role additions then use the existing name. vKayttajaOliJo is
         ' never reset here, so a True passed in by the caller also triggers this lookup.
         If vKayttajaOliJo And Not vLoginPickedFromList Then
            vmyUserNameInDB = ReturnUserNameInDB(vKayttajaTunnus)
            If Len(Trim(vmyUserNameInDB)) Then
               'onko jo?
               vmyUserNameAlreadyInUse = True
               vKayttajaNimi = vmyUserNameInDB
            End If
         End If
      End If

      ' sp_grantdbaccess runs when the login has no database user yet or was picked from the list.
      If vmyOK And Not vmyUserNameAlreadyInUse Then
         vmyQuery = "EXEC sp_grantdbaccess " & YLEFormatSQLS(vKayttajaTunnus, True) & ", " & YLEFormatSQLS(vKayttajaNimi, True)
         If Db.SQLExecute(vmyQuery) = -1 Then
            If Not IsNothing(Db.SBErr.Virheteksti) Then
               vmyOK = False
               Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
            End If
         End If
      End If

      ' Both role additions use vKayttajaNimi, which may have been replaced above by the existing
      ' database user name.
      If vAddReadAndWriteRights Then
         '23.08.2009
         If vmyOK Then
            vmyQuery = "EXEC sp_addrolemember " & YLEFormatSQLS(VMY_DB_DATAWRITER, True) & ", " & YLEFormatSQLS(vKayttajaNimi, True)
            If Db.SQLExecute(vmyQuery) = -1 Then
               If Not IsNothing(Db.SBErr.Virheteksti) Then
                  vmyOK = False
                  Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
               End If
            End If
         End If
      End If

      If vAddReadAndWriteRights Then
         '23.08.2009
         If vmyOK Then
            vmyQuery = "EXEC sp_addrolemember " & YLEFormatSQLS(VMY_DB_DATAREADER, True) & ", " & YLEFormatSQLS(vKayttajaNimi, True)
            If Db.SQLExecute(vmyQuery) = -1 Then
               If Not IsNothing(Db.SBErr.Virheteksti) Then
                  vmyOK = False
                  Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
               End If
            End If
         End If
      End If

      Return vmyOK
      ErrHandler:
      Me.AsetaVirhe(Err.Number, Err.Description)
      vmyOK = False
      Return vmyOK

   End Function

   ''' <summary>
   ''' Antaa rooli arvon käyttäjälle.
   ''' </summary>
   ''' <param name="vLogin">Login.</param>
   ''' <param name="vRole">Rooli.</param>
   ''' <history>
   ''' 20.11.2009 Järkätty rooli &amp; arrow
   ''' 20.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' </history>
   Public Function AddRoleToLogin(ByVal vLogin As String, ByVal vRole As String) As Boolean

   ' Adds vLogin as a member of vRole in Db's current database. The named parameters of
   ' sp_addrolemember fix which argument is which. vLogin must be a database principal name there,
   ' not a server login name when the two differ.
   Dim vmyOK As Boolean = True
   Dim vmyQuery As String

      ' Clearing the error first stops an old message from turning a -1 result into a reported
      ' failure.
      Db.SBErr.AsetaVirhe(0, Nothing)
      vmyQuery = "EXEC sp_addrolemember @rolename = " & YLEFormatSQLS(vRole, True) & ", @membername =" & YLEFormatSQLS(vLogin, True)
      If Db.SQLExecute(vmyQuery) = -1 Then
         If Not IsNothing(Db.SBErr.Virheteksti) Then
            vmyOK = False
            Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
         End If
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Antaa rooli arvon käyttäjälle.
   ''' </summary>
   ''' <param name="vLogin">Login.</param>
   ''' <param name="vRole">Rooli.</param>
   Public Shared Function AddRoleToLogin(ByVal vLogin As String, ByVal vRole As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

   ' Shared version on the caller's connection. The role is looked up in whatever database that
   ' connection currently uses, and any execute error is copied into the returned result.
   Dim vmyQuery As String

      AddRoleToLogin = New SBFunctionErrorResult

      vmyQuery = "EXEC sp_addrolemember @rolename = " & YLEFormatSQLS(vRole, True) & ", @membername =" & YLEFormatSQLS(vLogin, True)

      Dim frETE As SBFunctionResult(Of Int64) = SBDB.SQLExecute(vmyQuery, voConnection)

      If frETE.HasError Then
         AddRoleToLogin.SBErr.SetError(frETE.SBErr)
      End If

      frETE = Nothing

   End Function

   ''' <summary>
   ''' Tarkistaa onko käyttäjä tietokannassa.
   ''' </summary>
   ''' <param name="vUsername">Käyttäjätunnus.</param>
   ''' <returns>Totta, jos on, ei muuten.</returns>
   ''' <history>
   ''' 24.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' </history>
   Public Function IsUserInDB(ByVal vUsername As String) As Boolean

   ' Reads sysusers.hasdbaccess for the database user named vUsername in Db.Database and converts
   ' it with YLEFormatTF. A sysadmin reads with its own credentials and authentication mode;
   ' everyone else reads through the configured master account with SQL authentication.
   ' IsUserNTGroup, IsUserNTUser and IsLoginNTGroup follow the same pattern with other columns.
   Dim vmyUser As String
   Dim vmyPwd As String
   Dim vmyWinSeq As Boolean

      If Db.SysAdmin Then
         vmyUser = Db.User
         vmyPwd = Db.Password
         vmyWinSeq = Db.WindowsSuojausKaytossa
      Else
         vmyUser = App.Settings.DBMasterUser
         vmyPwd = App.Settings.DBMasterUserPW
         vmyWinSeq = False
      End If

      Return YLEFormatTF(Db.ReadOneValueFromDB("sysusers", "hasdbaccess", "WHERE Name = " & YLEFormatSQLS(vUsername, True), Db.Server, vmyUser, vmyPwd, Db.Database, vmyWinSeq, Db.ConnectionStringLisaMaare))

   End Function

   ''' <summary>
   ''' Tarkistaa onko käyttäjä NT ryhmään kuuluva user.
   ''' </summary>
   ''' <param name="vUserName">Käyttäjätunnus.</param>
   ''' <returns>Totta, jos on, ei muuten.</returns>
   ''' <history>
   ''' 15.02.2009 Workaround.
   ''' </history>
   Public Function IsUserNTGroup(ByVal vUserName As String) As Boolean

   ' Same lookup as IsUserInDB but on the isntgroup column, so True means the database user stands
   ' for a Windows group.
   Dim vmyUser As String
   Dim vmyPwd As String
   Dim vmyWinSeq As Boolean

      If Db.SysAdmin Then
         vmyUser = Db.User
         vmyPwd = Db.Password
         vmyWinSeq = Db.WindowsSuojausKaytossa
      Else
         vmyUser = App.Settings.DBMasterUser
         vmyPwd = App.Settings.DBMasterUserPW
         vmyWinSeq = False
      End If

      Return YLEFormatTF(Db.ReadOneValueFromDB("sysusers", "isntgroup", "WHERE Name = " & YLEFormatSQLS(vUserName, True), Db.Server, vmyUser, vmyPwd, Db.Database, vmyWinSeq, Db.ConnectionStringLisaMaare))

   End Function

   ''' <summary>
   ''' Tarkistaa onko käyttäjä NT ryhmään kuuluva user.
   ''' </summary>
   ''' <param name="vUserName">Käyttäjätunnus.</param>
   ''' <returns>Totta, jos on, ei muuten.</returns>
   ''' <history>
   ''' 22.01.2010 Parsittu pois vial top 1.
   ''' </history>
   Public Function IsUserNTUser(ByVal vUserName As String) As Boolean

   ' Same lookup on the isntuser column, so True means the database user stands for a single
   ' Windows account.
   Dim vmyUser As String
   Dim vmyPwd As String
   Dim vmyWinSeq As Boolean

      If Db.SysAdmin Then
         vmyUser = Db.User
         vmyPwd = Db.Password
         vmyWinSeq = Db.WindowsSuojausKaytossa
      Else
         vmyUser = App.Settings.DBMasterUser
         vmyPwd = App.Settings.DBMasterUserPW
         vmyWinSeq = False
      End If

      Return YLEFormatTF(Db.ReadOneValueFromDB("sysusers", "isntuser", "WHERE Name = " & YLEFormatSQLS(vUserName, True), Db.Server, vmyUser, vmyPwd, Db.Database, vmyWinSeq, Db.ConnectionStringLisaMaare))


   End Function

   ''' <summary>
   ''' Tarkistaa onko käyttäjä NT ryhmään kuuluva login.
   ''' </summary>
   ''' <param name="vLogin">Käyttäjätunnus.</param>
   ''' <returns>Totta, jos on, ei muuten.</returns>
   ''' <history>
   ''' 22.01.2010 Muokattu whereen name => loginame ja parsittu pois top 1.
   ''' </history>
   Public Function IsLoginNTGroup(ByVal vLogin As String) As Boolean

   ' Like IsUserNTGroup, but selects the sysusers row by its LoginName column instead of Name, so
   ' the caller passes the server login rather than the database user name.
   Dim vmyUser As String
   Dim vmyPwd As String
   Dim vmyWinSeq As Boolean

      If Db.SysAdmin Then
         vmyUser = Db.User
         vmyPwd = Db.Password
         vmyWinSeq = Db.WindowsSuojausKaytossa
      Else
         vmyUser = App.Settings.DBMasterUser
         vmyPwd = App.Settings.DBMasterUserPW
         vmyWinSeq = False
      End If

      Return YLEFormatTF(Db.ReadOneValueFromDB("sysusers", "isntgroup", "WHERE LoginName = " & YLEFormatSQLS(vLogin, True), Db.Server, vmyUser, vmyPwd, Db.Database, vmyWinSeq, Db.ConnectionStringLisaMaare))

   End Function


   ''' <summary>
   ''' Tarkistaa onko kirjautunut käyttäjä vähintään rooli DB:n rooli jäsen.
   ''' </summary>
   ''' <returns>Totta, jos on, ei muuten.</returns>
   ''' <history>
   ''' 09.08.2011 Ryhmien katsonta ja sys admin palautus mukaan.
   ''' </history>
   Public Function DoesLoggedUserHaveRoleMemberRightsToDB() As Boolean

   ' Returns True when the logged-in user may manage role memberships here. Server-level security
   ' permission is a precondition: a sysadmin passes at once, a securityadmin goes on to the
   ' database checks, and anyone else fails without them. The database check accepts Db.Name in
   ' db_owner or db_securityadmin, or, under Windows authentication, any Windows group of the user
   ' whose database user holds one of those roles. A securityadmin with none of these roles gets
   ' False.
   Dim vmyOK As Boolean = False
   Dim vmyCollection As Collection
   Dim vmyI As Integer
   Dim vmyUserNameInDB As String
   Dim vmySysAdmin As Boolean
   Dim vmyJatketaan As Boolean

      If Me.DoesLoggedUserHaveServerSecurityPermission(vmySysAdmin) Then
         If vmySysAdmin Then
            vmyJatketaan = False
            vmyOK = True
         Else
            vmyJatketaan = True
         End If
      Else
         vmyJatketaan = False
      End If

      If vmyJatketaan Then
         If OnkoRooliaKayttajalla(Db.Name, VMY_DB_OWNER) Then
            vmyOK = True
         ElseIf OnkoRooliaKayttajalla(Db.Name, VMY_DB_SECURITYADMIN) Then
            vmyOK = True
         ElseIf Db.WindowsSuojausKaytossa Then
            ' Groups are fetched with the master account (vAlwaysUseSystemAccount True), so this
            ' lookup does not depend on the logged-in user's own rights to run xp_logininfo.
            vmyCollection = Me.ReturnUsersNTGroupsInCollection(Db.User, True, False)
            For vmyI = 1 To vmyCollection.Count
               vmyUserNameInDB = Me.ReturnUserNameInDB(CStr(vmyCollection(vmyI)))
               If OnkoRooliaKayttajalla(vmyUserNameInDB, VMY_DB_OWNER) Then
                  vmyOK = True
                  Exit For
               ElseIf OnkoRooliaKayttajalla(vmyUserNameInDB, VMY_DB_SECURITYADMIN) Then
                  vmyOK = True
                  Exit For
               End If
            Next
         End If
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Tarkistaa kirjautuneen käyttäjän oikeudet poistaa, re-luoda SQL loginin database oikeudet.
   ''' </summary>
   ''' <returns>Totta, jos on, ei muuten.</returns>
   ''' <history>
   ''' 09.08.2011 Ryhmien katsonta
   ''' </history>
   Public Function DoesUserHaveRevokeDBAccessRights() As Boolean

   ' Same structure as DoesLoggedUserHaveRoleMemberRightsToDB: sysadmin returns True at once,
   ' otherwise server securityadmin is required before any database role counts. Here the accepted
   ' database roles are db_owner and db_accessadmin, held either directly by Db.Name or through a
   ' Windows group's database user.
   Dim vmyOK As Boolean = False
   Dim vmyCollection As Collection
   Dim vmyI As Integer
   Dim vmyUserNameInDB As String
   Dim vmySysAdmin As Boolean
   Dim vmyJatketaan As Boolean

      If Me.DoesLoggedUserHaveServerSecurityPermission(vmySysAdmin) Then
         If vmySysAdmin Then
            vmyOK = True
            vmyJatketaan = False
         Else
            vmyJatketaan = True
         End If
      Else
         vmyJatketaan = False
      End If

      If vmyJatketaan Then
         If OnkoRooliaKayttajalla(Db.Name, VMY_DB_OWNER) Then
            vmyOK = True
         ElseIf OnkoRooliaKayttajalla(Db.Name, "db_accessadmin") Then
            vmyOK = True
         ElseIf Db.WindowsSuojausKaytossa Then
            vmyCollection = Me.ReturnUsersNTGroupsInCollection(Db.User, True, False)
            For vmyI = 1 To vmyCollection.Count
               vmyUserNameInDB = Me.ReturnUserNameInDB(CStr(vmyCollection(vmyI)))
               If OnkoRooliaKayttajalla(vmyUserNameInDB, VMY_DB_OWNER) Then
                  vmyOK = True
                  Exit For
               ElseIf OnkoRooliaKayttajalla(vmyUserNameInDB, "db_accessadmin") Then
                  vmyOK = True
                  Exit For
               End If
            Next
         End If
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Tarkistaa onko kirjautunut käyttäjä vähintään DB:n serverin security permission lisääjä tasolla.
   ''' </summary>
   ''' <param name="vSysAdmin">Palautus kentässä true arvo mikäli kyseessä on sysadmin rooli.</param>
   ''' <returns>True, jos on, ei muuten.</returns>
   ''' <history>
   ''' 09.08.2011 Ryhmien katsonta
   ''' </history>
   Public Function DoesLoggedUserHaveServerSecurityPermission(ByRef vSysAdmin As Boolean) As Boolean

   ' Returns True when Db.User, directly or through a Windows group, is in the sysadmin or
   ' securityadmin server role. vSysAdmin is set to True for sysadmin and never reset, so callers
   ' pass a False variable. Checks run in this order: direct sysadmin, direct securityadmin, then
   ' each group for either role. The group loop stops at the first group holding either role, so a
   ' securityadmin group listed before a sysadmin group leaves vSysAdmin False.
   Dim vmyOK As Boolean = False
   Dim vmyCollection As Collection
   Dim vmyI As Integer

      If OnkoServerRooliaKayttajalla(Db.User, VMY_SRV_SYSADMIN) Then
         vSysAdmin = True
         vmyOK = True
      ElseIf OnkoServerRooliaKayttajalla(Db.User, VMY_SRV_SECURITYADMIN) Then
         vmyOK = True
      ElseIf Db.WindowsSuojausKaytossa Then
         vmyCollection = Me.ReturnUsersNTGroupsInCollection(Db.User, True, False)
         For vmyI = 1 To vmyCollection.Count
            If OnkoServerRooliaKayttajalla(CStr(vmyCollection(vmyI)), VMY_SRV_SYSADMIN) Then
               vmyOK = True
               vSysAdmin = True
               Exit For
            ElseIf OnkoServerRooliaKayttajalla(CStr(vmyCollection(vmyI)), VMY_SRV_SECURITYADMIN) Then
               vmyOK = True
               Exit For
            End If
         Next
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Poistaa login rooli arvon.
   ''' </summary>
   ''' <param name="vLogin">Login.</param>
   ''' <param name="vRole">Rooli.</param>
   ''' <history>
   ''' 22.01.2010 Kacky korvattu ensimmäisessä exportissa objectista role.
   ''' 20.11.2009 Järkätty rooli &amp; arrow
   ''' 20.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' </history>
   Public Function RemoveRoleFromLogin(ByVal vLogin As String, ByVal vRole As String) As Boolean

   ' Removes vLogin from vRole in Db's database with sp_droprolemember, clearing Db's error first
   ' so that only this statement's error counts.
   Dim vmyOK As Boolean = True
   Dim vmyQuery As String

      vmyQuery = "EXEC sp_droprolemember @rolename = " & YLEFormatSQLS(vRole, True) & ", @membername =" & YLEFormatSQLS(vLogin, True)
      ' Results below -1 count as failure, and so does a -1 result when error text was recorded.
      Db.SBErr.AsetaVirhe(0, Nothing)
      Dim vmyTulos As Long = Db.SQLExecute(vmyQuery)
      If vmyTulos < -1 OrElse (vmyTulos = -1 AndAlso Not IsNothing(Db.SBErr.Virheteksti)) Then
         vmyOK = False
         Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Poistaa login rooli arvon.
   ''' </summary>
   ''' <param name="vLogin">Login.</param>
   ''' <param name="vRole">Rooli.</param>
   ''' <history>
   ''' 22.01.2010 Kacky korvattu ensimmäisessä exportissa objectista role.
   ''' 20.11.2009 Järkätty rooli &amp; arrow
   ''' 20.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' 25.11.2019 Siirretty sebitt.db.Net4:ään.
   ''' </history>
   Public Shared Function RemoveRoleFromLogin(ByVal vLogin As String, ByVal vRole As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

   ' Shared version on the caller's connection and its current database; any execute error is
   ' copied into the returned result.
   Dim vmyQuery As String

      RemoveRoleFromLogin = New SBFunctionErrorResult

      vmyQuery = "EXEC sp_droprolemember @rolename = " & YLEFormatSQLS(vRole, True) & ", @membername =" & YLEFormatSQLS(vLogin, True)

      Dim frETE As SBFunctionResult(Of Int64) = SBDB.SQLExecute(vmyQuery, voConnection)

      If frETE.HasError Then
         RemoveRoleFromLogin.SBErr.SetError(frETE.SBErr)
      End If

      frETE = Nothing

   End Function

   ''' <summary>
   ''' Palauttaa tunnukset määrittelyt.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 13.02.2010 vOnlyUseIfSysAdmin lisätty.
   ''' </history>
   Public Function ReturnSQLServerLogins(ByVal vServer As String, _
                                         ByVal vDatabase As String, _
                                         ByVal vServLogin As String, _
                                         ByVal vServPassword As String, _
                                         ByVal vWindowsSuojaus As Boolean, _
                                         ByVal vReturnOnlyThisLogin As String, _
                                         ByVal vShowNTGroupMembers As Boolean, _
                                         ByVal vOtaSysAdminKayttajatMukaan As Boolean) As Collection

   ' Returns a Collection of CISBItem records, or Nothing on any failure. The mode depends on the
   ' arguments. A non-blank vDatabase lists that database's users who have a login and database
   ' access. A blank vDatabase with a blank vReturnOnlyThisLogin lists every server login.
   ' Otherwise only the named login is listed. The first two modes leave out dbo and the
   ' configured master user; the single-login mode does not.
   Dim vmyCollection As Collection
   Dim vmyI As Integer
   Dim vmyItem As CISBItem
   Dim vmyUserLogin As String = ""
   Dim vmyUserName As String
   Dim vmyQuery As String
   Dim vmyReader1 As SqlDataReader
   Dim vmyReader2 As SqlDataReader
   Dim vmyLoginType As Integer
   Dim vmyNTGroupCollection As Collection
   Dim vmyNTGroup As New Collection
   Dim vmyI1 As Integer
   Dim vmyI2 As Integer
   Dim vmyDBHelp As SBWebDb
   Dim vmyDBHelp2 As SBWebDb

      On Error GoTo Virheenkasittely
      vmyCollection = New Collection
      vmyDBHelp = Nothing
      vmyDBHelp = New SBWebDb
      ' The connection points at vDatabase, so the sysusers query reads that database, while the
      ' syslogins queries switch to master with USE.
      vmyDBHelp = SetUpMasterDBConnection(vDatabase, False, False)
      If vmyDBHelp.TestConnection Then
         vmyDBHelp.OpenConnection()
         ' Len(Trim(vDatabase)) is non-zero for any non-blank name, which selects the
         ' database-users mode.
         If Len(Trim(vDatabase)) Then
            vmyQuery = "SELECT Name, IsNTUser, IsNTGroup, IsSQLUser FROM SysUsers WHERE IsLogin = 1 AND HasDBAccess = 1 ORDER BY Name"
            vmyReader1 = vmyDBHelp.FillDataReader(vmyQuery)
            If Not IsNothing(vmyReader1) Then
               While vmyReader1.Read
                  vmyUserName = YLEFormatS(vmyReader1.Item("Name"))
                  Dim vmyOtaJatkoon As Boolean = True
                  ' The empty Case branches skip dbo and the master account, comparing upper-cased
                  ' names.
                  Select Case UCase(vmyUserName)
                     Case Is = "DBO"
                     Case Is = UCase(Me.App.Settings.DBMasterUser)
                     Case Else
                        vmyItem = New CISBItem
                        vmyItem.Initialize("Login", "Name", "Type", "Groups", "IsUserInDB")
                        vmyQuery = "EXEC sp_helpuser " & YLEFormatSQLS(vmyUserName, True)
                        ' A second connection is needed because the outer reader on vmyDBHelp
                        ' stays open while sp_helpuser runs for each user.
                        vmyDBHelp2 = SetUpMasterDBConnection(vDatabase, False, False)
                        vmyDBHelp2.OpenConnection()
                        vmyReader2 = vmyDBHelp2.FillDataReader(vmyQuery)
                        If Not IsNothing(vmyReader2) Then
                           While vmyReader2.Read
                              vmyUserLogin = YLEFormatS(vmyReader2.Item("LoginName"))
                              ' Only the first sp_helpuser row is read. A user whose login is in
                              ' the sysadmin server role is dropped from the list unless
                              ' vOtaSysAdminKayttajatMukaan asks to keep it.
                              If Len(Trim(vmyUserLogin)) Then
                                 If vOtaSysAdminKayttajatMukaan Then
                                 ElseIf OnkoServerRooliaKayttajalla(vmyUserLogin, VMY_SRV_SYSADMIN) Then
                                    vmyOtaJatkoon = False
                                 End If
                              End If
                              Exit While
                           End While
                           vmyReader2.Close()
                        End If
                        vmyDBHelp2.CloseConnection()
                        vmyDBHelp2 = Nothing
                        If vmyOtaJatkoon Then
                           ' The type follows the first true flag: IsNTUser gives pniNTLogin,
                           ' IsNTGroup gives pniNTGroup, and anything else gives pniSQLServer.
                           If YLEFormatTF(vmyReader1.Item("IsNTUser")) Then
                              vmyLoginType = pnuLoginType.pniNTLogin
                           ElseIf YLEFormatTF(vmyReader1.Item("IsNTGroup")) Then
                              vmyLoginType = pnuLoginType.pniNTGroup
                           Else
                              vmyLoginType = pnuLoginType.pniSQLServer
                           End If
                           vmyItem.Fields("Login").value = vmyUserLogin
                           vmyItem.Fields("Name").value = vmyUserName
                           vmyItem.Fields("Type").value = vmyLoginType
                           vmyItem.Fields("Groups").value = ""
                           ' IsUserInDB is -1 for users found in the database and 0 for the group
                           ' members added below who have no user of their own.
                           vmyItem.Fields("IsUserInDB").value = -1
                           vmyCollection.Add(vmyItem)
                           vmyItem = Nothing
                           ' Group logins are remembered here and expanded only after the outer
                           ' reader is closed.
                           If vShowNTGroupMembers AndAlso vmyLoginType = pnuLoginType.pniNTGroup Then
                              vmyNTGroup.Add(vmyUserLogin)
                           End If
                        End If
                     End Select
                  End While
                  vmyReader1.Close()
                  ' Each group's members are merged in. A member not yet listed (Login compared
                  ' ignoring case) is added as an NT login with the group in Groups. An existing
                  ' entry instead gets the group appended to its Groups through YLEYhdistaMJ with
                  ' the separator "; ".
                  If vShowNTGroupMembers Then
                     For vmyI = 1 To vmyNTGroup.Count
                        vmyUserLogin = CStr(vmyNTGroup.Item(vmyI))
                        If Len(Trim(vmyUserLogin)) Then
                           vmyNTGroupCollection = Nothing
                           If Me.ReturnNTGroupMembers(vmyUserLogin, vmyNTGroupCollection) Then
                              For vmyI1 = 1 To vmyNTGroupCollection.Count
                                 vmyI2 = LoytyykoKayttajaa(vmyCollection, "Login", CStr(vmyNTGroupCollection.Item(vmyI1)))
                                 If vmyI2 = -1 Then
                                    vmyItem = New CISBItem
                                    vmyItem.Initialize("Login", "Name", "Type", "Groups", "IsUserInDB")
                                    vmyItem.Fields("Login").value = vmyNTGroupCollection.Item(vmyI1)
                                    vmyItem.Fields("Name").value = vmyNTGroupCollection.Item(vmyI1)
                                    vmyItem.Fields("Type").value = pnuLoginType.pniNTLogin
                                    vmyItem.Fields("Groups").value = vmyUserLogin
                                    vmyItem.Fields("IsUserInDB").value = 0
                                    vmyCollection.Add(vmyItem)
                                    vmyItem = Nothing
                                 Else
                                    vmyCollection(vmyI2).fields("Groups").value = YLEYhdistaMJ(vmyCollection(vmyI2).fields("Groups").value, vmyUserLogin, "; ")
                                 End If
                              Next
                           Else
                              ' A failed member lookup sets the result to Nothing.
                              vmyCollection = Nothing
                           End If
                        End If
                     Next
                  End If
            Else
               vmyCollection = Nothing
               Me.VirheNro = vmyDBHelp.SBErr.VirheNro
               Me.Virheteksti = vmyDBHelp.SBErr.Virheteksti
            End If
         ElseIf Len(Trim(vReturnOnlyThisLogin)) = 0 Then
            ' Lists all server logins from master's syslogins. Each item is added with its login
            ' name as the Collection key, so a caller can fetch an entry by login name.
            vmyQuery = "USE Master SELECT name, isntgroup, isntuser, loginname from syslogins"
            vmyReader1 = vmyDBHelp.FillDataReader(vmyQuery)
            If Not IsNothing(vmyReader1) Then
               While vmyReader1.Read
                  vmyUserName = YLEFormatS(vmyReader1.Item("LoginName"))
                  Select Case UCase(vmyUserName)
                     Case Is = "DBO"
                     Case Is = UCase(Me.App.Settings.DBMasterUser)
                     Case Else
                        vmyItem = New CISBItem
                        vmyItem.Initialize("Name", "Type")
                        If YLEFormatTF(vmyReader1.Item("IsNTUser")) Then
                           vmyLoginType = pnuLoginType.pniNTLogin
                        ElseIf YLEFormatTF(vmyReader1.Item("IsNTGroup")) Then
                           vmyLoginType = pnuLoginType.pniNTGroup
                        Else
                           vmyLoginType = pnuLoginType.pniSQLServer
                        End If
                        vmyItem.Fields("Name").value = vmyUserName
                        vmyItem.Fields("Type").value = vmyLoginType
                        vmyCollection.Add(vmyItem, vmyUserName)
                        vmyItem = Nothing
                  End Select
               End While
            Else
               vmyCollection = Nothing
               Me.VirheNro = vmyDBHelp.SBErr.VirheNro
               Me.Virheteksti = vmyDBHelp.SBErr.Virheteksti
            End If
         Else
            ' The single-login mode applies no dbo or master-user filter and adds the matching
            ' rows without keys.
            vmyQuery = "USE Master SELECT name, isntgroup, isntuser, loginname from syslogins WHERE LoginName = " & YLEFormatSQLS(vReturnOnlyThisLogin, True)
            vmyReader1 = vmyDBHelp.FillDataReader(vmyQuery)
            If Not IsNothing(vmyReader1) Then
               While vmyReader1.Read
                  vmyItem = New CISBItem
                  vmyItem.Initialize("Name", "Type")
                  vmyUserName = YLEFormatS(vmyReader1.Item("LoginName"))
                  If YLEFormatTF(vmyReader1.Item("IsNTUser")) Then
                     vmyLoginType = pnuLoginType.pniNTLogin
                  ElseIf YLEFormatTF(vmyReader1.Item("IsNTGroup")) Then
                     vmyLoginType = pnuLoginType.pniNTGroup
                  Else
                     vmyLoginType = pnuLoginType.pniSQLServer
                  End If
                  vmyItem.Fields("Name").value = vmyUserName
                  vmyItem.Fields("Type").value = vmyLoginType
                  vmyCollection.Add(vmyItem)
                  vmyItem = Nothing
               End While
               vmyReader1.Close()
            Else
               vmyCollection = Nothing
               Me.VirheNro = vmyDBHelp.SBErr.VirheNro
               Me.Virheteksti = vmyDBHelp.SBErr.Virheteksti
            End If
         End If
         vmyDBHelp.CloseConnection()
      Else
         vmyCollection = Nothing
         Me.AsetaVirhe(vmyDBHelp.SBErr.VirheNro, vmyDBHelp.SBErr.Virheteksti)
      End If
      Return vmyCollection
      ' Any runtime error in the method lands here: the error is stored in VirheNro and
      ' Virheteksti, and Nothing is returned.
      Virheenkasittely:
      Me.VirheNro = Err.Number
      Me.Virheteksti = Err.Description
      vmyCollection = Nothing
      Return vmyCollection

   End Function

   ''' <summary>
   ''' Palauttaa SQL-serverillä olevat tunnukset.
   ''' </summary>
   ''' <param name="vReturnDataBaseUsers">Palauttaako vain databasen roolit.</param>
   ''' <param name="vConnectionString">Tietokannan yhteysmääre.</param>
   ''' <param name="vReturnOnlyThisLogin">Login, joka palautetaan jos sellainen on määritelty,
   ''' muuten palautetaan kaikki loginit.</param>
   ''' <param name="vNameInDB">Käyttäjänimi palautettava.</param>
   ''' <param name="vShowNTGroupMembers">ei käytössä.</param>
   ''' <param name="vOtaSysAdminKayttajatMukaan">ei käytössä.</param>
   ''' <param name="vDBMasterUser">Käytetään system connectioneja varten.</param>
   ''' <param name="vDB">Databasen nimi.</param>
   ''' <remarks></remarks>
   Public Shared Function ReturnSQLServerLogins(ByVal vReturnDataBaseUsers As Boolean,
                                                ByVal vConnectionString As String,
                                                ByVal vReturnOnlyThisLogin As String,
                                                ByVal vNameInDB As String,
                                                ByVal vShowNTGroupMembers As Boolean,
                                                ByVal vOtaSysAdminKayttajatMukaan As Boolean,
                                                ByVal vDBMasterUser As String,
                                                Optional ByVal vDB As String = "") As SBFunctionResult(Of dsLogins)

      ' Shared, dataset-based login list on a connection opened from vConnectionString. It reads
      ' database users of vDB (when vReturnDataBaseUsers is set), all server logins, or one login,
      ' skips dbo and vDBMasterUser, and adds one Logins row for each. For database users it then
      ' reads role memberships into flags. For full lists it drops sysadmin members unless they
      ' are wanted and, if asked, expands Windows groups into member rows linked through
      ' LoginGroupLink.
      ReturnSQLServerLogins = New SBFunctionResult(Of dsLogins)
      Dim vmyDs As New dsLogins
      Dim vmyGuid As Guid
      Dim vmyLogin As String
      Dim vmyDr As SqlDataReader
      Dim vmyLoginType As Integer
      Dim vmyUserName As String = ""
      Dim vmyDRs() As DataRow
      Dim vmyDrLogin As dsLogins.LoginsRow
      Dim vmyLoginOld As String = ""
      Dim vmyDrLoginNew As dsLogins.LoginsRow = Nothing
      Dim vmyGroupColumn As String
      Dim vmyConnection As SqlConnection
      Dim vmySQLStr As String
      Dim vmyOtaJatkoon As Boolean

      vmyConnection = New SqlClient.SqlConnection

      Dim frOC As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(vmyConnection, vConnectionString)

      If Not frOC.HasError Then

         ' A non-blank vReturnOnlyThisLogin takes precedence: the single-login query ignores
         ' vReturnDataBaseUsers for this first read.
         If Len(Trim(vReturnOnlyThisLogin)) = 0 Then

            If vReturnDataBaseUsers Then
               ' vDB goes through SBFormat.BusToSql_ObjectString before it is placed after USE.
               vmySQLStr = "USE " & SBFormat.BusToSql_ObjectString(vDB) & " SELECT Name, IsNTUser, IsNTGroup, IsSQLUser FROM SysUsers WHERE IsLogin = 1 AND HasDBAccess = 1 ORDER BY Name"
            Else
               vmySQLStr = "USE Master SELECT name, isntgroup, isntuser, loginname from syslogins"
            End If

         Else

            vmySQLStr = "USE Master SELECT name, isntgroup, isntuser, loginname from syslogins WHERE LoginName = " & YLEFormatSQLS(vReturnOnlyThisLogin, True)

         End If

         ' This first read decides which rows exist. The later passes only change or remove rows,
         ' apart from the group members added during expansion.
         Dim fr As SBFunctionResult(Of SqlDataReader) = SBDB.FillDataReader(vmySQLStr, vmyConnection)

         If Not fr.HasError Then

            vmyDr = fr.ReturnValue

            While vmyDr.Read

               vmyUserName = SBFormat.RecoToBus_S(vmyDr.Item("Name"))

               Select Case UCase(vmyUserName)

                  ' dbo and vDBMasterUser, compared upper-cased, produce no row.
                  Case Is = "DBO", UCase(vDBMasterUser)

                  Case Else

                     vmyGuid = Guid.NewGuid
                     If YLEFormatTF(vmyDr.Item("IsNTUser")) Then
                        vmyLoginType = pnuLoginType.pniNTLogin
                     ElseIf YLEFormatTF(vmyDr.Item("IsNTGroup")) Then
                        vmyLoginType = pnuLoginType.pniNTGroup
                     Else
                        vmyLoginType = pnuLoginType.pniSQLServer
                     End If

                     ' Sets the Login column. In single-login mode it is the given login, and Name
                     ' becomes vNameInDB. For database users the login stays blank until the
                     ' sp_helpuser pass below fills it. For the full server list it is the
                     ' LoginName from syslogins.
                     If Len(Trim(vReturnOnlyThisLogin)) Then
                        vmyLogin = vReturnOnlyThisLogin
                        vmyUserName = vNameInDB
                     ElseIf vReturnDataBaseUsers Then
                        vmyLogin = ""
                     Else
                        vmyLogin = SBFormat.RecoToBus_S(vmyDr.Item("LoginName"))
                     End If

                     ' Type is stored as an unsigned short holding the pnuLoginType value.
                     vmyDs.Logins.AddLoginsRow(vmyGuid, vmyLogin, vmyUserName, CUShort(vmyLoginType), _
                                             True, False, False, False, False, False, False)

               End Select
            End While
            vmyDr.Close()
            vmyDr = Nothing
         Else
            ReturnSQLServerLogins.SBErr.SetError(fr.SBErr)
         End If
         fr = Nothing

         '19.10.2018
         If vReturnDataBaseUsers Then


            If Not ReturnSQLServerLogins.HasError Then

               If Len(Trim(vReturnOnlyThisLogin)) Then
                  ' Roles come from sp_helpuser run in vDB, for just vNameInDB in single-login
                  ' mode and for every user otherwise.
                  vmySQLStr = "USE " & SBFormat.BusToSql_ObjectString(vDB) & " EXEC sp_helpuser " & SBFormat.BusToSQL_S_DB(vNameInDB)
               Else
                  vmySQLStr = "USE " & SBFormat.BusToSql_ObjectString(vDB) & " EXEC sp_helpuser"
               End If

               Dim frLogin As SBFunctionResult(Of SqlDataReader) = SBDB.FillDataReader(vmySQLStr, vmyConnection)

               If Not frLogin.HasError Then

                  vmyDr = frLogin.ReturnValue

                  ' The role column name of the sp_helpuser output varies, so the reader is probed
                  ' for GroupName and RoleName is used otherwise.
                  If SBWebYle.DoesSQLReaderContainField(vmyDr, "GroupName") Then
                     vmyGroupColumn = "GroupName"
                  Else
                     vmyGroupColumn = "RoleName"
                  End If

                  While vmyDr.Read

                     vmyUserName = SBFormat.RecoToBus_S(vmyDr.Item("UserName"))
                     vmyLogin = SBFormat.RecoToBus_S(vmyDr.Item("LoginName"))

                     ' The Logins row is looked up by Name only when LoginName changes from the
                     ' previous row; later rows for the same login reuse it. For example, rows
                     ' (u1, L1, db_TCMBrowser), (u1, L1, db_TCMProduction), (u2, L2,
                     ' db_TCMRestrictedUser) look up u1 once, write L1 into its Login and set both
                     ' its browser and production flags, then look up u2. A user with no Logins
                     ' row, such as dbo, leaves vmyDrLoginNew Nothing, and its roles are ignored.
                     If vmyLogin <> vmyLoginOld Then

                        vmyDRs = vmyDs.Logins.Select("Name = " & SBFormat.BusToSQL_S_DataTable(vmyUserName))

                        If vmyDRs.Length > 0 Then
                           vmyDrLoginNew = CType(vmyDRs(0), dsLogins.LoginsRow)
                           vmyDrLoginNew.Login = vmyLogin
                        Else
                           vmyDrLoginNew = Nothing
                        End If

                     End If

                     If Not IsNothing(vmyDrLoginNew) Then
                        Dim vmyGroup As String = SBFormat.RecoToBus_S(vmyDr.Item(vmyGroupColumn))
                        ' Roles other than these five leave every flag unchanged.
                        Select Case vmyGroup
                           Case VMY_DB_ITEMTEMPLATELISTADMIN
                              vmyDrLoginNew.IsTCMItemTemplateListAdmin = True
                           Case VMY_DB_SYSTEMADMIN
                              vmyDrLoginNew.IsGalteDoristrator = True
                           Case VMY_DB_TCMRESTRICTEDUSER
                              vmyDrLoginNew.IsTCMRestrictedUser = True
                           Case VMY_DB_TCMProduction
                              vmyDrLoginNew.IsTCMProductionUser = True
                           Case VMY_DB_TCMBrowser
                              vmyDrLoginNew.IsTCMBrowserUser = True
                        End Select
                     End If
                     ' Remembering the login drives the change test at the top of the loop.
                     vmyLoginOld = vmyLogin
                  End While
                  vmyDr.Close()
                  vmyDr = Nothing
               Else
                  ReturnSQLServerLogins.SBErr.SetError(frLogin.SBErr)
               End If
               frLogin = Nothing
            End If

         End If

         ' The sysadmin filter and the group expansion apply only to full lists, not to the
         ' single-login mode.
         If Len(Trim(vReturnOnlyThisLogin)) = 0 Then

            If Not ReturnSQLServerLogins.HasError Then

               If Not vOtaSysAdminKayttajatMukaan Then

                  ' Removes every row whose Login is a member of the sysadmin server role. For
                  ' database users this relies on the Login values filled in by the sp_helpuser
                  ' pass.
                  Dim frETE As SBFunctionErrorResult = RemoveLoginsThatHaveServerRole(VMY_SRV_SYSADMIN, vmyDs.Logins, vmyConnection)
                  If frETE.HasError Then
                     ReturnSQLServerLogins.SBErr.SetError(frETE.SBErr)
                  End If
                  frETE = Nothing

               End If

            End If

            If Not ReturnSQLServerLogins.HasError Then

               If vShowNTGroupMembers Then

                  ' The default view is filtered to Windows-group rows ("Type = 1"). Rows added
                  ' inside the loop get type 0 (pniNTLogin), so they do not match this filter.
                  vmyDs.Logins.DefaultView.RowFilter = "Type = " & CStr(SBFormat.RecoToBus_Short(pnuLoginType.pniNTGroup))

                  For Each vmyDrv As DataRowView In vmyDs.Logins.DefaultView

                     vmyDrLogin = CType(vmyDrv.Row, dsLogins.LoginsRow)

                     ' ReturnNTGroupMembers leaves the connection in master, and
                     ' ReturnIfLoginHasProjectGroupRights switches it back to vDB for each member.
                     Dim frNTGr As SBFunctionResult(Of List(Of String)) = ReturnNTGroupMembers(vmyDrLogin.Login, vmyConnection)

                     If Not frNTGr.HasError Then

                        For Each vmyLogin In frNTGr.ReturnValue

                           ' Each member gets a flag saying whether it has any row in
                           ' YleSAKayttajatProjektiRyhma in vDB.
                           Dim frNTGrLogin As SBFunctionResult(Of Boolean) = ReturnIfLoginHasProjectGroupRights(vmyLogin, vDB, vmyConnection)

                           If Not frNTGrLogin.HasError Then

                              vmyOtaJatkoon = frNTGrLogin.ReturnValue

                           Else
                              ReturnSQLServerLogins.SBErr.SetError(frNTGrLogin.SBErr)
                           End If

                           frNTGrLogin = Nothing

                           If Not ReturnSQLServerLogins.HasError Then

                              vmyDRs = vmyDs.Logins.Select("Login = " & SBFormat.BusToSQL_S_DataTable(vmyLogin))

                              ' A member already listed (matched on Login) gets the flag and a
                              ' link to the group. An unknown member gets a new row with its login
                              ' as both Login and Name, type 0, and the same link. A member of two
                              ' groups therefore ends up with one row and two LoginGroupLink rows.
                              If vmyDRs.Length > 0 Then

                                 CType(vmyDRs(0), dsLogins.LoginsRow).HasOwnProjectRights = vmyOtaJatkoon
                                 vmyDs.LoginGroupLink.AddLoginGroupLinkRow(CType(vmyDRs(0), dsLogins.LoginsRow).ID, vmyDrLogin)

                              Else

                                 vmyGuid = Guid.NewGuid
                                 vmyDs.Logins.AddLoginsRow(vmyGuid, vmyLogin, vmyLogin, 0, _
                                                          False, False, False, False, vmyOtaJatkoon, False, False)
                                 vmyDs.LoginGroupLink.AddLoginGroupLinkRow(vmyGuid, vmyDrLogin)

                              End If

                           Else

                              ' Once an error has been recorded, this member loop stops adding
                              ' rows.
                              Exit For

                           End If

                        Next

                     Else

                        ReturnSQLServerLogins.SBErr.SetError(frNTGr.SBErr)
                        Exit For

                     End If

                     frNTGr = Nothing

                  Next

               End If

            End If

         End If

      Else
         ReturnSQLServerLogins.SBErr.SetError(frOC.SBErr)
      End If
      frOC = Nothing

      ' The connection is closed on every path, including when opening it failed.
      SBWebApp.CloseConnection(vmyConnection)

      ' ReturnValue gets the dataset even after an error, holding whatever rows were built by
      ' then, so callers must check HasError.
      ReturnSQLServerLogins.ReturnValue = vmyDs
      vmyDs = Nothing
      vmyConnection = Nothing

   End Function


   ''' <summary>
   ''' Tarkistaa onko Windows ryhmä käyttäjällä oikeuksia investointiryhmään.
   ''' </summary>
   ''' <param name="vLogin">Login tunnusu.</param>
   ''' <param name="vDB">DB nimi.</param>
   ''' <param name="voConnection">Connection.</param>
   ''' <returns></returns>
   ''' <remarks>Huom! DB context tulee voConnectionista.</remarks>
   Private Shared Function ReturnIfLoginHasProjectGroupRights(ByVal vLogin As String,
                                                              ByVal vDB As String,
                                                              ByVal voConnection As SqlConnection) As SBFunctionResult(Of Boolean)

      ' Returns True when vLogin has at least one row in YleSAKayttajatProjektiRyhma of vDB; a
      ' count of 0 gives False. The leading USE leaves voConnection switched to vDB after the
      ' call.
      ReturnIfLoginHasProjectGroupRights = New SBFunctionResult(Of Boolean)

      Dim vmySql As New Text.StringBuilder
      vmySql.Append("USE " & SBFormat.BusToSql_ObjectString(vDB))
      vmySql.Append(" SELECT COUNT(*) FROM YleSAKayttajatProjektiRyhma WHERE YleSAKayttajat_ID = " & SBFormat.BusToSQL_S_DB(vLogin))

      Dim frSql As SBFunctionResult(Of Object) = talnotec.db.SBDB.ReadOneValueFromDBWithQuery(vmySql.ToString, voConnection)

      If Not frSql.HasError Then
         ' RecoToBus_Int converts the COUNT(*) value read back from the query.
         If SBFormat.RecoToBus_Int(frSql.ReturnValue) > 0 Then
            ReturnIfLoginHasProjectGroupRights.ReturnValue = True
         Else
            ReturnIfLoginHasProjectGroupRights.ReturnValue = False
         End If
      Else
         ReturnIfLoginHasProjectGroupRights.SBErr.SetError(frSql.SBErr)
      End If

      frSql = Nothing

   End Function


   ''' <summary>
   ''' Palauttaa milke loginien määrken ja millä nimellä col:een.
   ''' </summary>
   ''' <param name="vcCollection">Itemit.</param>
   ''' <param name="vKentta">Kentän nimi.</param>
   ''' <param name="vArvo">Arvo jota haetaan.</param>
   ''' <returns>Indeksiarvo tietueeseen, muuten -1.</returns>
   ''' <history>
   ''' 21.01.2010 Korjattu Fields().value arvoitukset
   ''' </history>
   Private Function LoytyykoKayttajaa(ByVal vcCollection As Collection, ByVal vKentta As String, ByVal vArvo As String) As Integer

   ' Linear search of a 1-based Collection, comparing each item's Fields(vKentta).value with vArvo
   ' ignoring case. Returns the first matching index, or -1 when none matches. The member access
   ' is late-bound, so the items only need a fields member with that key. For items with Login A
   ' and B, searching for "b" returns 2.
   Dim vmyI As Integer

      LoytyykoKayttajaa = -1
      For vmyI = 1 To vcCollection.Count
         If UCase(vcCollection(vmyI).fields(vKentta).value) = UCase(vArvo) Then
            LoytyykoKayttajaa = vmyI
            Exit For
         End If
      Next

   End Function

   ''' <summary>
   ''' Tarkistaa onko kirjautunut käyttäjä sysadmin rooli jäsen.
   ''' </summary>
   ''' <returns>True, jos on, ei muuten.</returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 08.11.2011 Korjattu ryhmien haku jos ei sql käyttäjä kirjautuneena
   ''' </history>
   Public Function IsLoggedInUserSysAdmin() As Boolean

   ' Returns True when Db.User, or one of its Windows groups, appears among the members of the
   ' sysadmin server role, compared ignoring case. With no match, or a failed reader, the function
   ' keeps its default False. The group list is fetched with the logged-in user's own credentials
   ' (vOnlyUseIfSysAdmin True). The result therefore does not depend on App.DB.SysAdmin, which
   ' SetLoggedUserRights sets from this very result.
   Dim vmyQuery As String
   Dim vmyReader As SqlDataReader
   Dim vmyI As Integer
   Dim vmyNTGroupCollection As Collection = Nothing

      vmyQuery = "EXEC sp_helpsrvrolemember " & YLEFormatSQLS(VMY_SRV_SYSADMIN, True)

      Db.OpenConnection()
      vmyReader = Db.FillDataReader(vmyQuery)
      ' The group lookup uses its own master connection, so Db's reader stays open meanwhile.
      If Db.WindowsSuojausKaytossa Then
         vmyNTGroupCollection = Me.ReturnUsersNTGroupsInCollection(App.DB.User, False, True)
      End If

      If Not IsNothing(vmyReader) Then
         While vmyReader.Read
            ' A direct match on Db.User ends the scan at once.
            If UCase(YLEFormatS(vmyReader.Item("MemberName"))) = UCase(Db.User) Then
               IsLoggedInUserSysAdmin = True
               Exit While
            ElseIf Not IsNothing(vmyNTGroupCollection) Then
               For vmyI = 1 To vmyNTGroupCollection.Count
                  Dim vmyNT As String = CStr(vmyNTGroupCollection(vmyI))
                  If UCase(YLEFormatS(vmyReader.Item("MemberName"))) = UCase(vmyNT) Then
                     IsLoggedInUserSysAdmin = True
                     Exit For
                  End If
               Next
            End If
            ' Stops reading as soon as a group matched inside the For loop, because Exit For only
            ' leaves that inner loop.
            If IsLoggedInUserSysAdmin Then Exit While
         End While
         vmyReader.Close()
      Else
         IsLoggedInUserSysAdmin = False
         Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
      End If
      Db.CloseConnection()

   End Function

   ''' <summary>
   ''' Poistaa käyttäjät joilla on server rooli.
   ''' </summary>
   ''' <param name="vRole">Server rooli</param>
   ''' <param name="voLogins">Loginit.</param>
   ''' <param name="voConnection">Connection.</param>
   ''' <remarks></remarks>
   Public Shared Function RemoveLoginsThatHaveServerRole(ByVal vRole As String,
                                                         ByVal voLogins As dsLogins.LoginsDataTable,
                                                         ByVal voConnection As SqlConnection) As SBFunctionErrorResult

   ' Deletes from voLogins every row whose Login equals a member of server role vRole, as listed
   ' by sp_helpsrvrolemember on the caller's connection. Rows are found with DataTable.Select
   ' before removal, so several rows with the same Login are all removed. A failed reader leaves
   ' voLogins unchanged and puts the error in the result.
   Dim vmyLogin As String
   Dim vmyDrs() As DataRow

      RemoveLoginsThatHaveServerRole = New SBFunctionErrorResult

      Dim fr As SBFunctionResult(Of SqlDataReader) = SBDB.FillDataReader("EXEC sp_helpsrvrolemember " & YLEFormatSQLS(vRole, True), voConnection)

      If Not fr.HasError Then

         Dim vmyDataReader As SqlDataReader = fr.ReturnValue

         While vmyDataReader.Read
            vmyLogin = SBFormat.RecoToBus_S(vmyDataReader.Item("MemberName"))
            vmyDrs = voLogins.Select("Login = " & SBFormat.BusToSQL_S_DataTable(vmyLogin))
            For t As Integer = 0 To vmyDrs.Length - 1
               voLogins.Rows.Remove(vmyDrs(t))
            Next
         End While

         vmyDataReader.Close()
         vmyDataReader = Nothing

      Else
         RemoveLoginsThatHaveServerRole.SBErr.SetError(fr.SBErr)
      End If

      fr = Nothing

   End Function

   ''' <summary>
   ''' Tarkistaa onko back end:ssä käyttäjällä haluttu rooli.
   ''' </summary>
   ''' <param name="vUser">Käyttäjätunnus.</param>
   ''' <param name="vRooli">Rooli.</param>
   ''' <returns>Totta, jos käyttäjällä on oikeudet, ei muuten.</returns>
   ''' <history>
   ''' 18.04.2008 Lisätty tieto mikä virhe tapahtui.
   ''' </history>
   ''' <history>
   ''' 21.01.2010 Aiheutti endless loopin
   ''' </history>
   Public Function OnkoServerRooliaKayttajalla(ByVal vUser As String, ByVal vRooli As String) As Boolean

   ' Reads all members of server role vRooli and returns True when vUser is among them, ignoring
   ' case; otherwise the function keeps its default False. The connection goes to Db.Database with
   ' the credentials chosen by SetUpMasterDBConnection. Every call opens and closes its own
   ' connection, so a loop over many groups opens one connection per group.
   Dim vmyQuery As String
   Dim vmyReader As SqlDataReader
   Dim vmySbDBMaster As SBWebDb

      vmySbDBMaster = SetUpMasterDBConnection(Db.Database, False, False)

      vmyQuery = "EXEC sp_helpsrvrolemember " & YLEFormatSQLS(vRooli, True)
      vmySbDBMaster.OpenConnection()
      vmyReader = vmySbDBMaster.FillDataReader(vmyQuery)
      If Not IsNothing(vmyReader) Then
         While vmyReader.Read
            If UCase(YLEFormatS(vmyReader.Item("MemberName"))) = UCase(vUser) Then
               OnkoServerRooliaKayttajalla = True
               Exit While
            End If
         End While
         vmyReader.Close()
      Else
         OnkoServerRooliaKayttajalla = False
         Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
      End If
      vmySbDBMaster.CloseConnection()
      vmySbDBMaster = Nothing

   End Function


   ''' <summary>
   ''' Tarkistaa onko back end:ssä käyttäjällä haluttu rooli.
   ''' </summary>
   ''' <param name="vUser">Käyttäjätunnus.</param>
   ''' <param name="vRooli">Rooli.</param>
   ''' <returns>Totta, jos käyttäjällä on oikeudet, ei muuten.</returns>
   ''' <history>
   ''' 18.04.2008 Lisätty tieto mikä virhe tapahtui.
   ''' </history>
   ''' <history>
   ''' 21.01.2010 Aiheutti endless looppin?
   ''' </history>
   Public Function OnkoRooliaKayttajalla(ByVal vUser As String, ByVal vRooli As String) As Boolean

   ' Same pattern for a database role. sp_helprolemember lists the members of vRooli in the
   ' connection's database, which is Db.Database, so the answer is about the application database
   ' and vUser must be a database user name rather than a login. Returns False when nothing
   ' matches or the reader fails.
   Dim vmyQuery As String
   Dim vmyReader As SqlDataReader
   Dim vmySbDBMaster As SBWebDb

      vmyQuery = "EXEC sp_helprolemember " & YLEFormatSQLS(vRooli, True)
      vmySbDBMaster = SetUpMasterDBConnection(Db.Database, False, False)
      vmySbDBMaster.OpenConnection()
      vmyReader = vmySbDBMaster.FillDataReader(vmyQuery)
      If Not IsNothing(vmyReader) Then
         While vmyReader.Read
            If UCase(YLEFormatS(vmyReader.Item("MemberName"))) = UCase(vUser) Then
               OnkoRooliaKayttajalla = True
               Exit While
            End If
         End While
         vmyReader.Close()
      Else
         OnkoRooliaKayttajalla = False
         Me.AsetaVirhe(vmySbDBMaster.SBErr.VirheNro, vmySbDBMaster.SBErr.Virheteksti)
      End If
      vmySbDBMaster.CloseConnection()
      vmySbDBMaster = Nothing

   End Function

   ''' <summary>
   ''' Poistaa loginin.
   ''' </summary>
   ''' <param name="vLogin">Loginin tunnus.</param>
   ''' <param name="vLoginType">Loginin tyyppi.</param>
   ''' <returns>Totta, jos onnistui, ei muuten.</returns>
   ''' <history>
   ''' 20.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' 09.08.2011 Paikallisten loginien varmistus.
   ''' </history>
   Public Function LoginPoista(ByVal vLogin As String, ByVal vUserName As String, ByVal vLoginType As Integer) As Boolean

   ' Removes the database user vUserName from Db's database with sp_revokedbaccess; the server
   ' login itself stays. The call fails on a -1 result with recorded error text, and also on any
   ' other result while a non-zero error number is set.
   Dim vmyQuery As String
   Dim vmyOK As Boolean = True

      Db.SBErr.AsetaVirhe(0, Nothing)
      vmyQuery = "EXEC sp_revokedbaccess " & YLEFormatSQLS(vUserName, True)
      If Db.SQLExecute(vmyQuery) = -1 Then
         If Not IsNothing(Db.SBErr.Virheteksti) Then
            vmyOK = False
            Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
         End If
      Else
         If Db.SBErr.VirheNro <> 0 Then
            vmyOK = False
            Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
         End If
      End If

      Return vmyOK

   End Function

   ''' <summary>
   ''' Vaihtaa salasanan.
   ''' </summary>
   ''' <param name="vLogin">Login.</param>
   ''' <param name="vVanhaPwd">Vanha salasana.</param>
   ''' <param name="vUusiPwd">Uusi salasana.</param>
   ''' <param name="vUusiPwd2">Vahvistus salasana.</param>
   ''' <returns>True mikäli onnistui, muuten false.</returns>
   ''' <history>
   ''' 22.01.2010 Kacky korvattu ensimmäisessä exportissa objectista pass.
   ''' </history>
   Public Function VaihdaSalasana(ByVal vLogin As String, ByVal vVanhaPwd As String, ByVal vUusiPwd As String, ByVal vUusiPwd2 As String) As Boolean

      ' Changes the login's password. On success it stores the new password in Db.Password, so
      ' connections later built from Db's settings use it. On failure, a fixed message with number
      ' 0 replaces the error recorded by VaihdaLoginSalasana.
      If VaihdaLoginSalasana(vLogin, vVanhaPwd, vUusiPwd) Then
         Db.Password = vUusiPwd
         VaihdaSalasana = True
      Else
         VaihdaSalasana = False
         AsetaVirhe(0, "Tietokannan Login salasanan vaihto epäonnistui")
      End If

   End Function


   ''' <summary>
   ''' Vaihtaa sovelluksen käyttäjän salasanan.
   ''' </summary>
   ''' <param name="vLogin">Login</param>
   ''' <param name="vUusiSalasana">Uusi salasana.</param>
   ''' <param name="voConnection">Connection</param>
   ''' <remarks></remarks>
   ''' <history>
   ''' 07.04.2020 ControlUser salasanan vaihto ei vaadi vanhan salasanan tietämistä.
   ''' </history>
   Public Shared Function ChangeControlUserPassword(ByVal vLogin As String,
                                                  ByVal vUusiSalasana As String,
                                                  ByVal voConnection As SqlConnection) As SBFunctionErrorResult

      ' Resets vLogin's password with sp_password, passing NULL as the old password. The
      ' connection's login therefore needs permission to change another login's password without
      ' knowing the old one. The execute result is checked with HasError, which is given the
      ' returned result's SBErr.
      ChangeControlUserPassword = New SBFunctionErrorResult

      SBDB.SQLExecute("EXEC sp_password NULL, " & YLEFormatSQLS(vUusiSalasana, True) & ", " & YLEFormatSQLS(vLogin, True), voConnection).HasError(ChangeControlUserPassword.SBErr)

   End Function

   ''' <summary>
   ''' Vaihtaa loginin salasanan.
   ''' </summary>
   ''' <param name="vLogin">Loginin tunnus.</param>
   ''' <param name="vVanhaSalasana">Vanha salasana.</param>
   ''' <param name="vUusiSalasana">Uusi salasana.</param>
   ''' <returns>True mikäli onnistui, muuten false.</returns>
   ''' <remarks></remarks>
   ''' <history>
   ''' 20.11.2009 Korjattu virheen käsittely. Sviitti testi tehty.
   ''' </history>
   Public Function VaihdaLoginSalasana(ByVal vLogin As String, ByVal vVanhaSalasana As String, ByVal vUusiSalasana As String) As Boolean

   ' Changes vLogin's password through Db with sp_password; the argument order is old password,
   ' new password, login.
   Dim vmyQuery As String

      ' Clearing the error first makes the Virheteksti check below reflect only this statement.
      Db.SBErr.AsetaVirhe(0, Nothing)
      vmyQuery = "EXEC sp_password " & YLEFormatSQLS(vVanhaSalasana, True) & ", " & YLEFormatSQLS(vUusiSalasana, True) & ", " & YLEFormatSQLS(vLogin, True)
      ' As with the other executes in this class, a -1 result is a failure only when error text
      ' was set.
      If Db.SQLExecute(vmyQuery) <> -1 OrElse IsNothing(Db.SBErr.Virheteksti) Then
         VaihdaLoginSalasana = True
      Else
         VaihdaLoginSalasana = False
         Me.AsetaVirhe(Db.SBErr.VirheNro, Db.SBErr.Virheteksti)
      End If

   End Function

   ''' <summary>
   ''' Muodostaa käyttäjätunnuksen.
   ''' </summary>
   ''' <param name="vKayttajatunnus">Login.</param>
   ''' <param name="vAlkuosa">Prefix.</param>
   ''' <returns>Tunnus.</returns>
   Public Function MuodostaKayttajatunnus(ByVal vKayttajatunnus As String, ByVal vAlkuosa As String) As String

      ' Joins the prefix and the login with an underscore. ("abc", "X") gives "X_abc" and ("abc",
      ' "") gives "abc". A blank or whitespace-only login gives "" whatever the prefix.
      If Len(Trim(vKayttajatunnus)) Then
         Select Case vAlkuosa
            Case Is = ""
               MuodostaKayttajatunnus = vKayttajatunnus
            Case Else
               MuodostaKayttajatunnus = vAlkuosa & "_" & vKayttajatunnus
         End Select
      Else
         MuodostaKayttajatunnus = ""
      End If

   End Function

   ''' <summary>
   ''' Poistaa käyttäjätunnuksen alkuosa.
   ''' </summary>
   ''' <param name="vKayttajatunnus">Login.</param>
   ''' <param name="vAlkuosa">Prefix.</param>
   ''' <returns></returns>
   ''' <remarks>Prefix tiedetään merkkimäärännä.</remarks>
   Public Function PoistaKayttajatunnusAlku(ByVal vKayttajatunnus As String, ByVal vAlkuosa As String) As String

      ' Reverses MuodostaKayttajatunnus by dropping the prefix length plus one character for the
      ' underscore, without checking that the prefix is actually there. ("X_abc", "X") gives
      ' "abc". An input shorter than the prefix plus one, such as ("X", "X"), makes Substring
      ' throw ArgumentOutOfRangeException.
      Select Case vAlkuosa
         Case Is = ""
            PoistaKayttajatunnusAlku = vKayttajatunnus
         Case Else
            PoistaKayttajatunnusAlku = vKayttajatunnus.Substring(vAlkuosa.Length + 1)
      End Select

   End Function

End Class
End Namespace
