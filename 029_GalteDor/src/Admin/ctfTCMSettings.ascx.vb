' Provides an administration form for choosing the database administration login. On first load,
' FillInformation builds the login-type dropdown and HaeTiedot reads the stored master user and
' password, then tests whether they can connect. Saving runs CheckInformation and then Tallenna on
' a single SqlConnection. Tallenna creates or reuses a SQL Server login, grants it database
' access, and either stores the credentials through ciSettings or shows them encrypted. The
' SAVEAGAIN attribute on the save button carries state between postbacks: an existing login needs
' a second click before its password is changed.
Imports System.Data.SqlClient
Imports talnotec.db
Imports talnotec.Common
Imports talnotec.db.User.SBDBUser
Imports talnotec.common.Bus

Namespace Admin
Public Class ctfTCMSettings
    Inherits SBUserControl


    ''' <summary>
    ''' The members are converted to strings ("0" and "1") as dropdown values, and every Select Case
    ''' compares SelectedValue against CStr of a member.
    ''' </summary>
    Private Enum pniLogin As Short
        GalteDor = 0
        TCMBrowser = 1
    End Enum
#Region "Page init"
    ''' <summary>
    ''' The dropdown and stored settings are filled only on the first request, so postbacks keep the
    ''' user's selection and typed values. Focus and key handlers are reapplied on every request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Me.IsPostBack Then
            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
            Dim vResult As SBFunctionErrorResult
            vResult = Me.FillInformation()
            If vResult.HasError() Then
                proApp.UIS.puMainForm.VirheNayta(vResult.SBErr)
            End If
        End If
        Me.txtUser.Focus()
        Me.AsetaDefaultButton()
    End Sub
    Private Sub AsetaDefaultButton()
        Me.SetOnkeydown(Me.txtUser, Me.lnbSetMasterUserPW)
        Me.SetOnkeydown(Me.txtPW, Me.lnbSetMasterUserPW)
        Me.SetOnkeydown(Me.txtPW2, Me.lnbSetMasterUserPW)
    End Sub
    ''' <summary>
    ''' Adds a client-side onkeydown handler that calls the page's TrapKeydown script function with
    ''' the button's ClientID and the browser event. It therefore depends on that script being
    ''' present on the page.
    ''' </summary>
    Private Sub SetOnkeydown(ByVal vTextBox As TextBox, ByVal vButton As Button)
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" & vButton.ClientID & ",event)")
    End Sub

    ''' <summary>
    ''' Builds the dropdown and then delegates to HaeTiedot, whose result is returned. The vResult
    ''' declared here is never filled.
    ''' </summary>
    Private Function FillInformation() As SBFunctionErrorResult
        Dim vResult As New SBFunctionErrorResult

        Call SBWEBUICombo.LisaaTietueComboon(Me.ddlLogin, GetLocalResourceObject("VIE00003").ToString, CStr(pniLogin.GalteDor), -1)
        ' The second login type is offered only when the application is not the INT version and
        ' the database version number is at least 400300. Otherwise GalteDor is the only choice.
        If Not proApp.ShowINTVersion AndAlso proApp.DB.DBVersion >= 400300 Then
            Call SBWEBUICombo.LisaaTietueComboon(Me.ddlLogin, GetLocalResourceObject("VIE00004").ToString, CStr(pniLogin.TCMBrowser), -1)
        End If
        Me.ddlLogin.SelectedIndex = 0

        Return Me.HaeTiedot()
    End Function
    ''' <summary>
    ''' Loads the state for the selected login type and reports whether it can connect. It is also
    ''' called on dropdown changes, so it resets SAVEAGAIN and the user field each time. Errors from
    ''' opening the connection or reading settings are collected in the returned result. A failed
    ''' connection test is written straight to the main form.
    ''' </summary>
    Private Function HaeTiedot() As SBFunctionErrorResult
        Dim vResult As New SBFunctionErrorResult
        Dim vConnectionOK As Boolean
        Dim vErrStr As String
        Dim vMasterUser As String = ""
        Dim vMasterUserPW As String = ""

        'Tällä pannaan tiedoitus, että PW mennään tallentamaan uudestaan tietokantaan
        Me.lnbSetMasterUserPW.Attributes("SAVEAGAIN") = ""

        Using vconn As New SqlConnection
            ' Passing vResult.SBErr into HasError makes an open failure visible through
            ' vResult.HasError on the next line. In that case vConnectionOK stays False, so the
            ' rights error below is shown as well.
            If SBDB.OpenConnection(vconn, proApp.DB.ConnectionString).HasError(vResult.SBErr) Then
            End If
            If Not vResult.HasError Then
                ' Tarkistetaan, että hallinnointitunnus ja pw sopii tietokantaan

                Select Case Me.ddlLogin.SelectedValue
                    Case CStr(pniLogin.GalteDor)
                        Me.SetCryptVisible(False)
                        Dim vResultMasterUser As SBFunctionResult(Of String) = ciSettings.GetDBMasterUser(vconn)
                        If Not vResultMasterUser.HasError(vResult.SBErr) Then
                            vMasterUser = vResultMasterUser.ReturnValue
                        End If
                        Dim vResultMasterUserPW As SBFunctionResult(Of String) = ciSettings.GetDBMasterUserPW(vconn)
                        If Not vResultMasterUserPW.HasError(vResult.SBErr) Then
                            vMasterUserPW = vResultMasterUserPW.ReturnValue
                        End If
                        ' The test uses the stored credentials even when one of the reads failed.
                        ' In that case the empty string it was initialised with is tested instead.
                        vConnectionOK = proApp.TestConnectionWithSQLUser(vMasterUser, vMasterUserPW)
                    Case CStr(pniLogin.TCMBrowser)
                        Me.SetCryptVisible(True)
                        Me.txtUser.Text = ""
                        Me.txtPW.Text = ""
                        Me.txtPW2.Text = ""
                        Me.txtPWCrypt.Text = ""
                        Me.txtUserCrypt.Text = ""
                        ' This mode has no stored credentials to test, so all fields are cleared
                        ' and the connection is treated as OK.
                        vConnectionOK = True
                End Select
            End If

            ' This runs for both modes. In TCMBrowser mode vMasterUser is still "", so the user
            ' box ends up empty.
            Me.txtUser.Text = vMasterUser

            SBDB.CloseConnection(vconn)
        End Using
        If Not vConnectionOK Then
            vErrStr = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00017, "Hallinnointitunnuksella ei ole oikeuksia tietokantaan. Korjaa tiedot.", "", "", "")
            ' The link button is offered only when the stored master user has no user name in the
            ' database, which is detected by an empty return value.
            If proApp.USER.ReturnUserNameInDB(proApp.Settings.DBMasterUser) = "" Then
                Me.cmdTryToLinkAdmin.Visible = True
                vErrStr = vErrStr & "<BR>" & SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00002").ToString, "Voit yrittää linkittää tunnuksen kantaan painamalla 'Kokeile liittää login kantaan'.", "", "", "")
            End If
            proApp.UIS.puMainForm.VirheKirjoita(-999997, vErrStr)
        End If
        Return vResult
    End Function
    Private Sub SetCryptVisible(ByVal vVisible As Boolean)
        If vVisible = False Then
            Me.tblCrypt.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Validates the form in a fixed order and reports only the first failure. The order is user
    ''' name, then password, then matching confirmation. Example: user "admin", password "a",
    ''' confirmation "b" gives the verification message and returns False. The empty checks use
    ''' Trim, so whitespace-only input counts as empty, but the password comparison is exact.
    ''' </summary>
    Private Function CheckInformation() As Boolean
        Dim vReturn As Boolean
        If Len(Trim(Me.txtUser.Text)) <> 0 Then
            If Len(Trim((Me.txtPW.Text))) <> 0 Then
                If Me.txtPW.Text = Me.txtPW2.Text Then
                    vReturn = True
                Else
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00336, "Verification incorrect.", "", "", ""))

                End If
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00297, "Enter password.", "", "", ""))
            End If
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00334, "Anna admin-käyttäjän tunnus.", "", "", ""))
        End If
        Return vReturn
    End Function
#End Region
#Region "Button Event"
    Private Sub lnbSetMasterUserPW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbSetMasterUserPW.Click
        Call Tallenna()
    End Sub

    ''' <summary>
    ''' Saves the entered login as a chain of steps that each run only while vResult is True. The
    ''' steps are: open the connection, pick the mode, check whether the login exists, create it if
    ''' missing, grant database access, and add GalteDor rights. After that the existing login's
    ''' password is changed and the credentials are stored or encrypted. The first failing step
    ''' writes its message and skips the rest.
    ''' </summary>
    Private Sub Tallenna()
        Dim vConnectionOK As Boolean
        Dim vExists As Boolean
        Dim vOwnerOfDB As String = String.Empty
        Dim vResult As Boolean = True
        Dim vSaveCrypt As Boolean = False

        If Me.CheckInformation Then

            Using vconn As New SqlConnection

                Dim vResultOpenConnection As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(vconn, proApp.DB.ConnectionString)
                If vResultOpenConnection.HasError Then
                    vResult = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999997, Me.GetLocalResourceObject("VIE00006").ToString & " " & vResultOpenConnection.SBErr.ToString)
                End If
                If vResult Then
                    Select Case Me.ddlLogin.SelectedValue
                        Case CStr(pniLogin.GalteDor)
                            ' In GalteDor mode the credentials are written to the settings store.
                            ' In TCMBrowser mode they are only encrypted into the crypt fields.
                            vSaveCrypt = True
                        Case CStr(pniLogin.TCMBrowser)
                            vSaveCrypt = False

                    End Select
                End If
                If vResult Then
                    ' Tarkistetaan onko login jo olemassa
                    Dim vResultDoesLoginExist As SBFunctionResult(Of Boolean) = DoesLoginExist(Me.txtUser.Text, pnuLoginType.SQLServerLogin, vconn)
                    If vResultDoesLoginExist.HasError Then
                        vResult = False
                        proApp.UIS.puMainForm.VirheNayta(vResultDoesLoginExist.SBErr)
                    Else
                        ' vConnectionOK is left False for an existing login and set True after a
                        ' new login is created. The later test on vConnectionOK and vExists uses
                        ' this to decide whether ChangePW must run.
                        If vResultDoesLoginExist.ReturnValue Then
                            vExists = True
                            vConnectionOK = False
                        Else
                            vExists = False
                        End If
                    End If
                    If vResult Then
                        If vExists Then
                            ' Handles an existing login in two steps. On the first click SAVEAGAIN
                            ' is empty, so it is set, the user name is locked, a warning is shown
                            ' and the save stops. On a later click with SAVEAGAIN non-empty, only
                            ' the cancel caption changes and the save goes on to change that
                            ' login's password.
                            If Me.lnbSetMasterUserPW.Attributes("SAVEAGAIN") <> "" Then
                                Me.cmdCancel.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.CLOSE, ":: Sulje", "", "", "")
                            Else
                                Me.lnbSetMasterUserPW.Attributes.Add("SAVEAGAIN", "true")
                                Me.txtUser.Enabled = False
                                Me.cmdCancel.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.CANCEL, ":: Peruuta", "", "", "")
                                If Me.ddlLogin.SelectedValue = CStr(pniLogin.GalteDor) Then
                                    proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00355, "", "", "", "") & "<BR><BR>" & SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00356, "", "", "", ""))

                                Else
                                    proApp.UIS.puMainForm.VirheKirjoita(-999999, Resources.Resource.VIE00385 & "<BR><BR>" & Resources.Resource.VIE00386)
                                End If
                                vResult = False

                            End If

                        End If
                    End If
                    If vResult Then
                        If Not vExists Then

                            Dim vResultSQLServerVersion As SBFunctionResult(Of talnotec.db.User.SBDBUser.pnuSQLServerVersion) = ReturnSQLServerVersion(vconn)
                            If vResultSQLServerVersion.HasError Then
                                vResult = False
                                proApp.UIS.puMainForm.VirheNayta(vResultSQLServerVersion.SBErr)
                            Else
                                ' When the server version cannot be classified, the member
                                ' returned last by Enum.GetValues is used. That is the one with
                                ' the highest underlying value.
                                If vResultSQLServerVersion.ReturnValue = pnuSQLServerVersion.Null Then
                                    vResultSQLServerVersion.ReturnValue = [Enum].GetValues(GetType(pnuSQLServerVersion)).Cast(Of pnuSQLServerVersion).Last
                                End If
                                Dim vResultSqlClientFunctionResult As SBSQLClientFunctionResult = AddLoginToServer(vResultSQLServerVersion.ReturnValue, Me.txtUser.Text, Me.txtPW.Text, pnuLoginType.SQLServerLogin, proApp.DB.Database, False, vconn, Nothing)
                                If Not vResultSqlClientFunctionResult.HasError Then
                                    vConnectionOK = True
                                Else
                                    vResult = False
                                    proApp.UIS.puMainForm.VirheKirjoita(-999997, vResultSqlClientFunctionResult.SBSQLErr.ToString)
                                End If
                            End If

                        End If
                    End If
                    If vResult Then
                        ' The login name itself is passed as the owner name for both the access
                        ' grant and the GalteDor rights.
                        vOwnerOfDB = Me.txtUser.Text
                        Dim vResultGrantLoginAccessToDatabase As SBFunctionResult(Of Boolean) = GrantLoginAccessToDatabase(Me.txtUser.Text, vOwnerOfDB, vconn, True)
                        If vResultGrantLoginAccessToDatabase.HasError Then
                            Select Case vResultGrantLoginAccessToDatabase.SBErr.ErrorNumber
                                ' This one error number is tolerated. Any other grant error stops
                                ' the save and is shown.
                                Case -2146232060
                                    'Ei muodosteta käyttäjää, koska se on jo olemassa
                                Case Else
                                    vResult = False
                                    proApp.UIS.puMainForm.VirheNayta(vResultGrantLoginAccessToDatabase.SBErr)
                            End Select
                        End If
                    End If
                    If vResult Then
                        If vSaveCrypt Then
                            If Not proApp.USER.AddGalteDorUserRightsToLogin(Me.txtUser.Text, vOwnerOfDB) Then
                                vResult = False
                                proApp.UIS.puMainForm.VirheKirjoita(proApp.USER.VirheNro, proApp.USER.Virheteksti)
                            End If
                        End If
                    End If
                    ' The password is changed only for a login that already existed, because a
                    ' newly created login already received the entered password in
                    ' AddLoginToServer.
                    If vResult AndAlso vConnectionOK = False And vExists = True Then

                        vResult = Me.ChangePW(Me.txtUser.Text, Me.txtPW.Text, vconn)
                    End If
                    If vResult Then
                        If vSaveCrypt Then
                            Dim vResultErrResult As SBFunctionErrorResult = SaveMasterUser(Me.txtUser.Text, Me.txtPW.Text, True, vconn)
                            If vResultErrResult.HasError Then
                                vResult = False
                                proApp.UIS.puMainForm.VirheNayta(vResultErrResult.SBErr)
                            End If
                        Else
                            ' In TCMBrowser mode nothing is written to settings. The encrypted
                            ' user and password are shown in the crypt table instead.
                            Me.CryptData(True)
                        End If
                        If vResult Then
                            If vSaveCrypt Then
                                proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00335, "Olet vaihtanut hallinnointitunnuksen. Tietokantapalvelimelle on perustettu käyttäjätunnus seuraavilla oikeuksilla: palvelimen securityadmin, tietokannan db_owner ja db_securityadmin, master kantaan execute oikeus xp_logininfo stored proceduurille.", "", "", ""))

                            Else
                                proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00007").ToString)
                            End If
                        End If
                    End If
                ElseIf Not vResultOpenConnection.HasError Then
                    vResult = Me.ChangePW(Me.txtUser.Text, Me.txtPW.Text, vconn)

                    If vResult Then
                        If vSaveCrypt Then
                            Dim vResultErrResult As SBFunctionErrorResult = SaveMasterUser("", Me.txtPW.Text, False, vconn)
                            If vResultErrResult.HasError Then
                                vResult = False
                                proApp.UIS.puMainForm.VirheNayta(vResultErrResult.SBErr)
                            End If
                        End If
                        If vResult Then
                            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00294, "Hallinnointitunnuksen tiedot talletettu. Jos vaihdoit salasanan ja sama hallinnointitunnus on käytössä useassa tietokannoissa muista käydä vaihtamassa salasana myös muihin kantoihin.", "", "", ""))
                        End If

                    End If
                End If

                SBDB.CloseConnection(vconn)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' When vSaveLogin is True, the password is stored first and then the user name. The user name
    ''' is written only if the password write produced no error. When vSaveLogin is False, only the
    ''' user name is written. The first error is returned in the result.
    ''' </summary>
    Private Function SaveMasterUser(ByVal vLogin As String, ByVal vPW As String, ByVal vSaveLogin As Boolean, ByVal voConnection As SqlConnection) As SBFunctionErrorResult
        Dim vResult As New SBFunctionErrorResult

        If vSaveLogin Then
            ciSettings.SetDBMasterUserPW(vPW, voConnection).HasError(vResult.SBErr)
        End If
        If Not vResult.HasError Then
            ciSettings.SetDBMasterUser(vLogin, voConnection).HasError(vResult.SBErr)
        End If
        Return vResult
    End Function

    ' Vaihdetaan salasana tietikantapalvelimelle
    Private Function ChangePW(ByVal vLogin As String, ByVal vNewPW As String, ByVal voConnection As SqlConnection) As Boolean
        Dim vResult As Boolean = True
        Dim vResultSBErrResult As SBFunctionErrorResult = SBWebUser.ChangeControlUserPassword(vLogin, vNewPW, voConnection)
        If vResultSBErrResult.HasError Then
            vResult = False
            proApp.UIS.puMainForm.VirheKirjoita(vResultSBErrResult.SBErr.ErrorNumber, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00337, "Salasanan vaihtaminen sql serverille ei onnistunut.", "", "", "") & " " & vResultSBErrResult.SBErr.ErrorText)

        End If
        Return vResult
    End Function
#End Region
#Region "Comand klicks"
    ''' <summary>
    ''' Leaves the form by loading the start page. A pending SAVEAGAIN state is discarded with it.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Call proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub

    Protected Sub cmdTryToLinkAdmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTryToLinkAdmin.Click
        Me.TryToLinkUser()
    End Sub

    ''' <summary>
    ''' Maps the selected login type to a fixed database user name, "admin" or "TCMSelain". It then
    ''' asks proApp.USER to link the login typed in txtUser to that user in the current database. On
    ''' failure it writes the database error number and text.
    ''' </summary>
    Private Sub TryToLinkUser()
        Dim mUser As String = ""
        Dim vLogin As String

        Select Case Me.ddlLogin.SelectedValue
            Case CStr(pniLogin.GalteDor)
                mUser = "admin"
            Case CStr(pniLogin.TCMBrowser)
                mUser = "TCMSelain"
        End Select
        vLogin = Me.txtUser.Text
        If Not proApp.USER.GrantLoginAccessToDatabase(vLogin, mUser, proApp.DB.Database) Then
            CType(Me.Page, SBPage).VirheKirjoita(-999997, Me.GetLocalResourceObject("VIE00005").ToString & "<BR>" & proApp.DB.SBErr.VirheNro & " " & proApp.DB.SBErr.Virheteksti)
        End If
    End Sub

    ''' <summary>
    ''' The result of HaeTiedot is ignored here, so read errors on a dropdown change are not shown
    ''' through VirheNayta. Only the connection-test message is shown.
    ''' </summary>
    Protected Sub ddlLogin_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlLogin.SelectedIndexChanged
        Me.HaeTiedot()
    End Sub

#End Region
#Region "Description crypthing"
    ''' <summary>
    ''' When vCrypt is True, the user name and password are each encrypted with SBCrypt3 in salted
    ''' mode, and the results go into the crypt text boxes. The crypt table is made visible in
    ''' either case.
    ''' </summary>
    Private Sub CryptData(ByVal vCrypt As Boolean)
        Dim mCrypt As New clsSBCrypt
        If vCrypt Then
            Me.txtUserCrypt.Text = SBCrypt3.IB1300StringCrypt(Me.txtUser.Text, "YOUR_CRYPT_KEY", SBCrypt3.SBCryptModeEnum.EncryptWithSalt)
            Me.txtPWCrypt.Text = SBCrypt3.IB1300StringCrypt(Me.txtPW.Text, "YOUR_CRYPT_KEY", SBCrypt3.SBCryptModeEnum.EncryptWithSalt)
        Else
            Me.txtUser.Text = SBCrypt3.IB1300StringCrypt(Me.txtUserCrypt.Text, "YOUR_CRYPT_KEY", SBCrypt3.SBCryptModeEnum.EncryptWithSalt)
            Me.txtPW.Text = SBCrypt3.IB1300StringCrypt(Me.txtPWCrypt.Text, "YOUR_CRYPT_KEY", SBCrypt3.SBCryptModeEnum.EncryptWithSalt)
        End If
        Me.tblCrypt.Visible = True
    End Sub
#End Region
End Class
End Namespace
