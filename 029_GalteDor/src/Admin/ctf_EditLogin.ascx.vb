' Adds a database login and registers it as an application user, or shows an existing login with
' everything locked except the name. On the first request Page_Load takes the parameter object
' from the shared UI parameters, stores it in ViewState and restores it on later postbacks. A
' non-blank SelectedLogin therefore decides on every request whether the control adds a login or
' shows one. Saving runs AddUser, which validates the form through CheckUserInformation on an open
' SQL connection and creates the login. After the connection is closed it inserts the user rows,
' and then success or cancel returns to the logins page.
Imports talnotec.Common.Bus

Namespace Admin
Public Class ctfEditLogin
    Inherits SBUserControl

    ''' <summary>
    ''' Parameter object for this control, rebuilt on every request from either the shared
    ''' parameters or ViewState. SelectedLogin is blank in add mode and holds the chosen login
    ''' otherwise.
    ''' </summary>
    Dim priParametrisivu As New clsUIParameters.clsUIEditLogin
    'Luokan vakiot  -------------------------------------------------------------------------------------------------
    Private Const VMY_PASSWORD_LENGTH_CHECKED = "VMY_PASSWORD_LENGTH_CHECKED"

    ''' <summary>
    ''' Restoring parameters has to happen before the IsPostBack branch, because HaeLogininTiedot,
    ''' AddUser and CheckUserInformation all read SelectedLogin.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '***********************************************************
        'Kuvan asettaminen ja kielistäminen
        '***********************************************************

        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            ' Only the first request reaches the shared parameters; the ViewState flag set below
            ' sends every later postback to LueViewStatesta instead.
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.pniParamType.eniAddLogin, 0)
            If IsNothing(priParametrisivu) Then
                'Jos ei ole siirretty käyttäjä lisäämään, kaikki kentät ovat tyhjiä
                priParametrisivu = New clsUIParameters.clsUIEditLogin
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        If Not IsPostBack Then
            imbSelectLogin.ImageUrl = proApp.UIS.puImagePath.ImageButtonSelect()

            ' Sivun otsake
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
            ' Existing logins are loaded only on the first request; after that the disabled fields
            ' keep their values through postbacks.
            If Len(Trim(priParametrisivu.SelectedLogin)) <> 0 Then HaeLogininTiedot()
        End If
        ' In view mode HaeLogininTiedot has disabled txtLogin, so focus goes to the name, which is
        ' the only field left editable.
        If Not txtLogin.Enabled Then
            txtName.Focus()
        Else
            txtLogin.Focus()
        End If
        ' Runs on every request, because attributes added to controls are not kept in ViewState.
        AsetaDefaultButton()
    End Sub

    Private Sub AsetaDefaultButton()
        SetOnkeydown(txtLogin, cmdAddUser)
        SetOnkeydown(txtPassWord, cmdAddUser)
        SetOnkeydown(txtPasswordAgain, cmdAddUser)
        SetOnkeydown(txtDomain, cmdAddUser)
    End Sub

    ''' <summary>
    ''' Parameters are Object, so Attributes and ClientID are late-bound. The client function
    ''' TrapKeydown gets the button's client id and the key event, which lets Enter in these boxes
    ''' trigger Save.
    ''' </summary>
    Private Sub SetOnkeydown(ByVal vTextBox As Object, ByVal vButton As Object)
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")
    End Sub

    ''' <summary>
    ''' Reads the selected login and shows it read-only. If the lookup returns nothing or an empty
    ''' collection, the login and domain boxes end up empty but are still disabled.
    ''' </summary>
    Private Sub HaeLogininTiedot()
        Dim lomLoginInfo As Collection = New Collection
        Dim lnuType As Integer
        Dim lomEtsija As Integer
        Dim lsvLogin As String = ""
        Dim lsvDomain As String = ""

        lomLoginInfo = proApp.USER.ReturnSQLServerLogins(proApp.DB.Server, "", proApp.DB.User, proApp.DB.Password, proApp.DB.WindowsSuojausKaytossa, priParametrisivu.SelectedLogin, False, True)
        'Käyttäjän  tiedot
        If Not IsNothing(lomLoginInfo) AndAlso lomLoginInfo.Count > 0 Then
            ' Only the first returned record is used; its Type field also picks the entry in
            ' ddlType.
            lnuType = CInt(lomLoginInfo(1).fields("Type").value)
            SBWEBUICombo.TaytaInputComboon(ddlType, "", lnuType, False, True)
            Select Case lnuType
                Case talnotec.db.User.SBDBUser.pnuLoginType.NTUser, talnotec.db.User.SBDBUser.pnuLoginType.NTGroup
                    ' Windows logins are split at the first backslash. For "CORP\jdoe" InStr gives
                    ' 5, Left takes 4 characters ("CORP") and Right takes 9-5=4 ("jdoe"). Without
                    ' a backslash the whole value is the login and the domain is blank.
                    lomEtsija = InStr(priParametrisivu.SelectedLogin, "\", CompareMethod.Text)
                    If lomEtsija > 0 Then
                        lsvDomain = Left$(priParametrisivu.SelectedLogin, lomEtsija - 1)
                        lsvLogin = Right$(priParametrisivu.SelectedLogin, Len(priParametrisivu.SelectedLogin) - lomEtsija)
                    Else
                        lsvLogin = priParametrisivu.SelectedLogin
                        lsvDomain = ""
                    End If
                Case Else
                    lsvLogin = priParametrisivu.SelectedLogin
                    lsvDomain = ""
            End Select
        End If
        txtLogin.Text = lsvLogin
        ' The name box starts as the bare login without its domain.
        txtName.Text = lsvLogin
        txtDomain.Text = lsvDomain
        txtPassWord.Enabled = False
        txtPasswordAgain.Enabled = False
        txtLogin.Enabled = False
        txtDomain.Enabled = False
        ddlType.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns True only when the login and the user rows were both created; cmdAddUser_Click
    ''' leaves the page only on True. Every failure writes its own message through VirheKirjoita.
    ''' </summary>
    Private Function AddUser() As Boolean
        Dim llOn As Boolean
        Dim lsvUser As String = ""

        Dim loBUser As New clsBUser
        Dim lnuLoginID As Boolean
        Dim lomUsers As Collection = Nothing
        Dim lnuUser As Long
        Dim loResult As New SBFunctionErrorResult
        Dim loResultBool As SBFunctionResult(Of Boolean)
        Dim lnuLoginType As talnotec.db.User.SBDBUser.pnuLoginType
        Dim llUserAlreadyExisted As Boolean
        Using loSQLConnection As New System.Data.SqlClient.SqlConnection
            loResultBool = talnotec.db.SBDB.OpenConnection(loSQLConnection, proApp.DB.ReturnConnectionString())
            If loResultBool.HasError Then
                loResult.SBErr.SetError(loResultBool.SBErr)
                proApp.UIS.puMainForm.VirheKirjoita(loResultBool.SBErr.ErrorNumber, loResultBool.SBErr.ErrorText)
            End If
            loResultBool = Nothing

            ' A failed open leaves loResult holding the error, so validation and the insert are
            ' skipped and llOn stays False.
            If Not loResult.HasError Then
                'Kirjoitetaan SQL:ään
                llOn = CheckUserInformation(loSQLConnection)
                If llOn Then
                    'Varmistaa että käyttäjätunnus muodostuu oikein eri tietoturvavaihtoehtojen mukaan
                    If ddlType.SelectedItem.Value <> talnotec.db.User.SBDBUser.pnuLoginType.SQLServerAuthentication Then
                        lsvUser = txtDomain.Text & "\" & txtLogin.Text
                    Else
                        lsvUser = txtLogin.Text
                    End If
                    lsvUser = proApp.USER.MuodostaKayttajatunnus(lsvUser, proApp.USER.Identifier)

                    ' Combo value 0 maps to NTUser, 1 to NTGroup, and any other value to SQL
                    ' Server authentication, matching the cases in ddlType_SelectedIndexChanged.
                    Select Case SBFormat.UiToBus_Int(ddlType.SelectedItem.Value)
                        Case 0
                            lnuLoginType = talnotec.db.User.SBDBUser.pnuLoginType.NTUser
                        Case 1
                            lnuLoginType = talnotec.db.User.SBDBUser.pnuLoginType.NTGroup
                        Case Else
                            lnuLoginType = talnotec.db.User.SBDBUser.pnuLoginType.SQLServerAuthentication
                    End Select

                    loResult = SBWebUser.AddNewLogin(lsvUser, txtName.Text, txtPassWord.Text, lnuLoginType, proApp.DB.Database, lnuLoginID, True, False, llUserAlreadyExisted, loSQLConnection)
                    If loResult.HasError Then
                        llOn = False
                        proApp.UIS.puMainForm.VirheKirjoita(loResult.SBErr.ErrorNumber, loResult.SBErr.ErrorText)
                    End If
                    loResult = Nothing
                    If llOn Then
                        'Käyttäjä jo olemassa
                        If lnuLoginID AndAlso Len(Trim(priParametrisivu.SelectedLogin)) = 0 Then
                            llOn = False
                            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00088, "User already exists.", "", "", ""))
                            cmdAddUser.Visible = False
                            cmdCancel.Text = GalteDor.Resources.Resource.CLOSE
                            tblInfo.Visible = False
                        End If
                    End If
                Else
                    llOn = False
                End If
            End If

            ' The connection is closed explicitly before the Using block disposes it; the user
            ' inserts below run after this.
            talnotec.db.SBDB.CloseConnection(loSQLConnection)
        End Using
        If llOn Then
            'Viedään käyttäjäryhmän mukaiset käyttäjät käyttäjätietoihin
            If SBFormat.UiToBus_Int(ddlType.SelectedItem.Value) = talnotec.db.User.SBDBUser.pnuLoginType.NTGroup Then
                ' For a group login, each member returned for the group is inserted with its login
                ' as both login and name. If the member lookup fails, AddUser returns False even
                ' though the login itself was already created.
                If proApp.USER.ReturnNTGroupMembers(lsvUser, lomUsers) Then
                    For lnuUser = 1 To lomUsers.Count
                        'Konekäyttäjä: Login eli LoginNimi
                        loBUser.UpdateYleSAKayttajatTavoite(SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert, lomUsers(lnuUser), lomUsers(lnuUser), 0, "", Nothing, False, Nothing)
                    Next lnuUser
                Else
                    llOn = False
                    proApp.UIS.puMainForm.VirheKirjoita(proApp.USER.VirheNro, proApp.USER.Virheteksti)
                End If
            Else
                'Konekäyttäjä: Login eli LoginNimi
                loBUser.UpdateYleSAKayttajatTavoite(SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert, lsvUser, txtName.Text, 0, "", Nothing, False, Nothing)
            End If
        End If
        loBUser = Nothing
        AddUser = llOn
    End Function

    ''' <summary>
    ''' Validates the form and returns False on the first failed rule, writing at most one message.
    ''' An empty name is first filled from the login, so a name is never saved blank.
    ''' </summary>
    Private Function CheckUserInformation(ByVal voConnection As System.Data.SqlClient.SqlConnection) As Boolean
        CheckUserInformation = True
        Dim lsvMsgText As String = ""
        If Len(Trim(txtName.Text)) = 0 Then
            txtName.Text = txtLogin.Text
        End If
        Dim loResult As SBFunctionResult(Of Boolean)
        If Len(Trim(txtLogin.Text)) <> 0 Then
            ' Applies only to a new SQL Server login with an empty password. If the login does not
            ' exist yet, the first Save stops with a warning and sets the ViewState flag, and the
            ' next Save passes this check.
            If Len(Trim(priParametrisivu.SelectedLogin)) = 0 AndAlso ddlType.SelectedItem.Value = talnotec.db.User.SBDBUser.pnuLoginType.SQLServerAuthentication And Len(Trim(txtPassWord.Text)) = 0 Then
                ' User can create a SQL Server Authenticated User with no password
                loResult = talnotec.db.User.SBDBUser.DoesLoginExist(txtLogin.Text, talnotec.db.User.SBDBUser.pnuLoginType.SQLServerAuthentication, voConnection)
                If Not loResult.HasError Then
                    If Not loResult.ReturnValue AndAlso Not SBWebYle.YLEFormatTF(ViewState(VMY_PASSWORD_LENGTH_CHECKED)) Then
                        CheckUserInformation = False
                        ViewState(VMY_PASSWORD_LENGTH_CHECKED) = True
                        lsvMsgText = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00302, "You have not entered a password. If you want to create user with empty password click Save again.", "", "", "")
                    End If
                Else
                    ' A failed existence check blocks the save; its own error text is shown here,
                    ' and lsvMsgText stays empty so no second message follows.
                    CheckUserInformation = False
                    proApp.UIS.puMainForm.VirheKirjoita(loResult.SBErr.ErrorNumber, loResult.SBErr.ErrorText)
                End If
                loResult = Nothing
            End If
            If CheckUserInformation Then
                If txtPassWord.Text = txtPasswordAgain.Text Then
                    ' Windows logins need a domain; SQL Server logins need nothing beyond matching
                    ' passwords, which may both be empty.
                    If ddlType.SelectedItem.Value <> talnotec.db.User.SBDBUser.pnuLoginType.SQLServerAuthentication Then
                        If Len(Trim(txtDomain.Text)) = 0 Then
                            CheckUserInformation = False
                            lsvMsgText = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00092, "Enter domain.", "", "", "")
                        End If
                    Else
                        'Ok
                    End If
                Else
                    CheckUserInformation = False
                    lsvMsgText = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00093, "The confirmation password is not correct.", "", "", "")
                End If
            End If
        Else
            CheckUserInformation = False
            lsvMsgText = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00094, "Enter login.", "", "", "")
        End If
        ' Failures that already wrote their own error leave lsvMsgText empty and are skipped here.
        If Not CheckUserInformation AndAlso Len(Trim(lsvMsgText)) <> 0 Then
            proApp.UIS.puMainForm.VirheKirjoita(-999999, lsvMsgText)
        End If
    End Function

    ''' <summary>
    ''' Values 0 and 1, the Windows types, clear and lock the password boxes and enable the domain.
    ''' Value 2 does the reverse and clears the domain; any other value changes nothing.
    ''' </summary>
    Private Sub ddlType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlType.SelectedIndexChanged
        Dim lsvType As String

        lsvType = ddlType.SelectedItem.Value
        Select Case lsvType
            Case 1, 0
                txtPassWord.Enabled = False
                txtPasswordAgain.Enabled = False
                txtPassWord.Text = ""
                txtPasswordAgain.Text = ""
                txtDomain.Enabled = True
            Case 2
                txtPassWord.Enabled = True
                txtPasswordAgain.Enabled = True
                txtDomain.Enabled = False
                txtDomain.Text = ""
        End Select
    End Sub

    Private Sub imbSelectLogin_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbSelectLogin.Click
        ' Opens the login selection page, which is expected to return here with SelectedLogin set
        ' through the shared parameters.
        proApp.UIS.puLoadPage.SelectLoginPageLataa(Me)
    End Sub

    Private Sub cmdAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddUser.Click
        If AddUser() Then
            proApp.UIS.puLoadPage.LoginsPageLataa(Me)
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        proApp.UIS.puLoadPage.LoginsPageLataa(Me)
    End Sub

End Class

End Namespace
