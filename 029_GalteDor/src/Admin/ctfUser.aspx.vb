' Code-behind of a user control that creates a server login or edits an existing one, together
' with its database roles, two optional application roles and a right level for each project
' group. Page_Load restores one shared priParametrisivu object, either from the parameter source
' on the first request or from ViewState on postbacks. Every handler reads this object, and every
' handler that changes it writes it back to ViewState. On the first load, FillInformation binds
' the rights grid, reads licences and a stored setting, and fills the form from the server login
' when an account is being edited. Saving runs CheckUserInformation and then SaveInformation,
' which adds the login for a new account and then saves roles, application roles, project group
' rights and the setting in that order over one connection, skipping later steps once an error is
' recorded. The select-login region swaps the form for a server-login picker whose choice is
' loaded through HaeLogininTiedot.
Option Explicit On 
Option Strict On

Imports talnotec.Common.Bus
Imports talnotec.Common.Bus.SBFormat
Imports System.Drawing
Imports System.Text
Imports System.Web.UI.WebControls
Namespace Admin
Public Class ctfUser
    Inherits SBUserControl

    ''' <summary>
    ''' Indexes into UltraWebTab1.Tabs, used by HaeLogininTiedot and SetRolesEnabled to hide the
    ''' user, role and project group rights tabs.
    ''' </summary>
    Private Enum pniTab
        eniUser = 0
        eniRole = 1
        eniProjectGroupRights = 2
    End Enum

    ''' <summary>
    ''' Recreated empty on every request, so Page_Load must fill it before any event handler or
    ''' FillInformation reads EditointiTila, Login, UserName, SelectedLogin or the NT flags.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIEditLogin

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The ViewState key tells the first request from later ones: only its presence is tested,
        ' so any non-Nothing value marks the parameters as already stored.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            ' The parameter source may return Nothing, in which case a default parameter object is
            ' used so later code never dereferences Nothing.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.pnuComponent.eniEditLogin, 0), clsUIParameters.clsUIEditLogin)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIEditLogin
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            ' On postbacks the values saved by AsetaViewStateen, including changes made by AddUser
            ' and cmdSelect_Click, are read back into the freshly created field.
            priParametrisivu.LueViewStatesta(ViewState)
        End If
        ' The form is filled only once; on postbacks the controls keep their values through their
        ' own view state.
        If Not IsPostBack Then
            imbSelectLogin.ImageUrl = proApp.UIS.puImagePath.ImageButtonSelect
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
            Dim voRet As SBFunctionErrorResult = FillInformation()
            If voRet.HasError Then
                CType(Page, SBPage).VirheNayta(voRet.SBErr)
            End If
            voRet = Nothing
        End If
        ' The focus and key handlers below run on every request, so they are reapplied after each
        ' postback as well.
        If Not txtLogin.Enabled Then
            txtName.Focus()
        Else
            txtLogin.Focus()
        End If
        AsetaDefaultButton()
    End Sub
#Region "ADD"
    ''' <summary>
    ''' Fills the form on the first load: one connection serves the rights grid, the licence list
    ''' and the RemoveProjectRights setting, and each step runs only while no error is recorded.
    ''' Control visibility is then set from the logged-in user's rights, the database version, the
    ''' INT flag and the licences. Finally the heading and login data are filled according to
    ''' EditointiTila, and the password and domain fields are set from ddlType.
    ''' </summary>
    Private Function FillInformation() As SBFunctionErrorResult
        Dim lo_Temp As New SBFunctionErrorResult
        Dim lpaLicenses As List(Of clsBLicenses.pnuLicenseRowType) = Nothing
        Using lo_Conn As New SqlClient.SqlConnection
            ' A failed open is copied into lo_Temp, so the grid, licence and setting steps are all
            ' skipped and the connection is only closed.
            Dim loRetOpen As SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(lo_Conn, proApp.DB.ReturnConnectionString)
            lo_Temp.SBErr.SetError(loRetOpen.SBErr)
            loRetOpen = Nothing
            If Not lo_Temp.HasError Then
                lo_Temp = FillProjectRightsGrid(lo_Conn)
            End If
            If Not lo_Temp.HasError Then
                ' If reading licences fails, lpaLicenses stays Nothing, and the checks further
                ' down then hide both application checkboxes.
                Dim loRetLicence As SBFunctionResult(Of List(Of clsBLicenses.pnuLicenseRowType)) = clsBLicenses.ReturnEnteredProgramActivation(lo_Conn)
                If Not loRetLicence.HasError(lo_Temp.SBErr) Then
                    lpaLicenses = loRetLicence.ReturnValue
                End If
            End If
            If Not lo_Temp.HasError Then
                ' The checkbox shows the stored RemoveProjectRights value for All_Programs;
                ' SaveInformation writes the same key back as its last step.
                Dim loRet As SBFunctionResult(Of Boolean) = ciSettings.ReturnBooleanSettingValue("All_Programs",
                                                                    "RemoveProjectRights", True, lo_Conn)
                If Not loRet.HasError Then
                    chkRemoveProjectRights.Checked = loRet.ReturnValue
                Else
                    lo_Temp.SBErr.SetError(loRet.SBErr)
                End If
                loRet = Nothing
            End If
            talnotec.db.SBDB.CloseConnection(lo_Conn)
        End Using
        'Definioidaan onko käyttäjää nyt lisäävällä kirjautuneella käyttäjällä riittävästi oikeuksia
        Dim lvCanLoggedUserEditLoginInDB As Boolean
        ' Without role member rights to the database, every role and application-role control
        ' below is disabled, and SaveRoles and SaveOtherApplicationRights then change nothing.
        If proApp.USER.DoesLoggedUserHaveRoleMemberRightsToDB Then
            lvCanLoggedUserEditLoginInDB = True
        Else
            lvCanLoggedUserEditLoginInDB = False
        End If
        chkGalteDor.Enabled = lvCanLoggedUserEditLoginInDB
        If Not lvCanLoggedUserEditLoginInDB Then
            ' This marker tells SetRolesEnabled not to re-enable the dependent role controls when
            ' chkGalteDor is unchecked.
            chkGalteDor.Attributes("ORIGENABLED") = "-1"
        End If
        chkTCMITLAdmin.Enabled = lvCanLoggedUserEditLoginInDB
        optAllRights.Enabled = lvCanLoggedUserEditLoginInDB
        optRestricted.Enabled = lvCanLoggedUserEditLoginInDB
        chkUseTCMBrowser.Enabled = lvCanLoggedUserEditLoginInDB

        ' Version gates: for example, DBVersion 400100 shows the restricted/all-rights options,
        ' but because it is below 400300 both application checkboxes below stay hidden whatever
        ' licences exist.
        If proApp.DB.DBVersion >= 400000 Then
            optRestricted.Visible = True
            optAllRights.Visible = True
        Else
            optRestricted.Visible = False
            optAllRights.Visible = False
        End If
        ' With ShowINTVersion set, the item template list admin checkbox and the other-application
        ' row are hidden, and HaeLogininTiedot does not load application rights.
        If proApp.ShowINTVersion Then
            chkTCMITLAdmin.Visible = False
            trOtherApplication.Visible = False

        Else
            trOtherApplication.Visible = True
            chkTCMITLAdmin.Visible = True
        End If
        ' Each application checkbox needs version 400300 or later and its own licence in the list;
        ' for example, a list holding only the browser licence shows chkUseTCMBrowser and hides
        ' chkUseTCMProduction.
        If proApp.DB.DBVersion >= 400300 AndAlso Not IsNothing(lpaLicenses) AndAlso lpaLicenses.Contains(clsBLicenses.pnuLicenseRowType.eniTCMBrowserLicense) Then
            chkUseTCMBrowser.Visible = True
        Else
            chkUseTCMBrowser.Visible = False
        End If
        If proApp.DB.DBVersion >= 400300 AndAlso Not IsNothing(lpaLicenses) AndAlso lpaLicenses.Contains(clsBLicenses.pnuLicenseRowType.eniTCMProductionLicense) Then
            chkUseTCMProduction.Visible = True
        Else
            chkUseTCMProduction.Visible = False
        End If
        ' The heading label is shown when at least one of the two application checkboxes is
        ' visible.
        If chkUseTCMBrowser.Visible Or chkUseTCMProduction.Visible Then
            lblRights3.Visible = True
        Else
            lblRights3.Visible = False
        End If
        ' For a new account the heading gets the New User Account text and the restricted option
        ' is preselected. Otherwise the heading shows the login and HaeLogininTiedot fills the
        ' fields, replacing lo_Temp with its own result.
        If Not lo_Temp.HasError Then
            If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                lblHeading2.Text = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("VIE00001").ToString, "New User Account", "", "", "")
                optRestricted.Checked = True
                optAllRights.Checked = False
                imbSelectLogin.Visible = True
            Else
                lblHeading2.Text = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("VIE00002").ToString, "Edit User Account - <1>", priParametrisivu.Login, "", "")
                imbSelectLogin.Visible = False
                ' False asks HaeLogininTiedot to fill the role checkboxes as well as the login
                ' fields.
                lo_Temp = HaeLogininTiedot(False, priParametrisivu.Login)
            End If
        End If
        ' This runs even after an error, so the password and domain fields always match the
        ' selected type; ddlType.SelectedValue must convert to Short.
        SetTypeFields(CType(CShort(ddlType.SelectedValue), SBWebUser.pnuLoginType))
        Return lo_Temp
    End Function

    ''' <summary>
    ''' Fills the rights grid over the caller's open connection. For a new account FillWithoutUser
    ''' is used; otherwise rows are filled for priParametrisivu.Login. The level editor offers an
    ''' empty entry and levels 1 to 3, which are the values SaveProjectGroupRights interprets.
    ''' Errors are caught and returned in the result instead of being thrown.
    ''' </summary>
    Private Function FillProjectRightsGrid(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim loRet As New SBFunctionErrorResult
        Dim loDsRights As New dsProjectRights
        Using loAdapter As New GalteDor.dsProjectRightsTableAdapters.ProjectGroupRightsTableAdapter
            Try
                loAdapter.Connection = voConnection
                If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    loAdapter.FillWithoutUser(loDsRights.ProjectGroupRights)
                Else
                    loAdapter.Fill(loDsRights.ProjectGroupRights, priParametrisivu.Login)
                End If
                SBWebDataGrid.GetGridBoundColumn(wdgRights, loDsRights.ProjectGroupRights.YleProjektiRyhma_IDColumn.ColumnName).Header.Text = GetLocalResourceObject("VIE00004").ToString
                SBWebDataGrid.GetGridBoundColumn(wdgRights, loDsRights.ProjectGroupRights.OikeusTasoColumn.ColumnName).Header.Text = GetLocalResourceObject("VIE00005").ToString
                ' The empty entry lets a row's level be cleared; SaveProjectGroupRights then
                ' treats the row as having no right and deletes any stored link.
                editRightsDropDown.EditorControl.Items.Add(New Infragistics.Web.UI.ListControls.DropDownItem("", ""))
                editRightsDropDown.EditorControl.Items.Add(New Infragistics.Web.UI.ListControls.DropDownItem(GetLocalResourceObject("VIE00006").ToString, BusToUi_Short(CShort(1))))
                editRightsDropDown.EditorControl.Items.Add(New Infragistics.Web.UI.ListControls.DropDownItem(GetLocalResourceObject("VIE00007").ToString, BusToUi_Short(CShort(2))))
                editRightsDropDown.EditorControl.Items.Add(New Infragistics.Web.UI.ListControls.DropDownItem(GetLocalResourceObject("VIE00008").ToString, BusToUi_Short(CShort(3))))
                ' TMPID is the grid's key field; the rows are bound straight from the
                ' ProjectGroupRights table of the dataset.
                wdgRights.DataKeyFields = "TMPID"
                wdgRights.DataSource = loDsRights.ProjectGroupRights
                wdgRights.DataBind()
            Catch exSql As SqlClient.SqlException
                loRet.SBErr.SetError(exSql)
            Catch ex As Exception
                loRet.SBErr.SetError(ex)
            End Try
        End Using
        Return loRet
    End Function
#End Region
#Region "DEFAULTBUTTON"
    ''' <summary>
    ''' Wires each text box's onkeydown to the client function TrapKeydown with cmdSave's client id;
    ''' txtName is not included.
    ''' </summary>
    Private Sub AsetaDefaultButton()
        SetOnkeydown(txtLogin, cmdSave)
        SetOnkeydown(txtPassWord, cmdSave)
        SetOnkeydown(txtPasswordAgain, cmdSave)
        SetOnkeydown(txtDomain, cmdSave)
    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As TextBox, ByVal vButton As Button)
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" & vButton.ClientID & ",event)")
    End Sub
#End Region
#Region "FILLINFORMATION"
    ''' <summary>
    ''' Loads a login into the form when the user is in the database or a login has been picked.
    ''' Otherwise the user tab is hidden, along with either the role tab (NT group) or only the
    ''' roles table. vOnlyLoginInfo True, from cmdSelect_Click, passes False as the first argument
    ''' of ReturnSQLServerLogins and leaves the role checkboxes untouched; False, from
    ''' FillInformation, passes True and also fills them. Only the first returned row is used, and
    ''' an empty result changes nothing.
    ''' </summary>
    Private Function HaeLogininTiedot(ByVal vOnlyLoginInfo As Boolean, ByVal vLogin As String) As SBFunctionErrorResult
        Dim loRet As New SBFunctionErrorResult
        'haetaan käyttäjän tiedot myös serveriltä silloin, kun käyttäjää on DB:ssä tai kun on valittu käyttäjä tai ryhmä jostain
        If priParametrisivu.IsUserInDB Or Len(LTrim(RTrim(priParametrisivu.SelectedLogin))) <> 0 Then
            ' The connection string targets proApp.DB.Database, unlike CheckUserInformation, which
            ' checks logins against master.
            Dim lcConn As String = proApp.USER.ReturnMasterDBConnectionString(proApp.DB.Database, False, False)
            Dim loLoginRow As dsLogins.LoginsRow
            Dim lvOnlyName As Boolean
            If vOnlyLoginInfo Then
                lvOnlyName = False
            Else
                lvOnlyName = True
            End If
            Dim loRetLogin As SBFunctionResult(Of dsLogins) = SBWebUser.ReturnSQLServerLogins(lvOnlyName, lcConn, vLogin, priParametrisivu.UserName, False, False, "", proApp.DB.Database)
            If Not loRetLogin.HasError Then
                If loRetLogin.ReturnValue.Logins.Rows.Count > 0 Then
                    loLoginRow = CType(loRetLogin.ReturnValue.Logins.Rows(0), dsLogins.LoginsRow)
                    txtName.Text = loLoginRow.Name
                    SBWEBUICombo.TaytaInputComboon(ddlType, "", loLoginRow.Type.ToString, False, True)
                    ' Once a login is loaded, its identity fields and type list are grayed, and
                    ' the password, name and login text boxes are made read-only.
                    SetTextBoxEnabled(txtPassWord, False)
                    SetTextBoxEnabled(txtPasswordAgain, False)
                    SetTextBoxEnabled(txtName, False)
                    SetTextBoxEnabled(txtLogin, False)
                    SetTextBoxEnabled(txtDomain, False)
                    SetDropDownEnabled(ddlType, False)
                    Select Case CType(loLoginRow.Type, SBWebUser.pnuLoginType)
                        'NT -käyttäjä tai NT ryhmä 
                        Case SBWebUser.pnuLoginType.pniNTUser, SBWebUser.pnuLoginType.pniNTGroup
                            'NTUserin ja NTGroupin login on tunnus\käyttäjä
                            If loLoginRow.Login.Contains("\") Then
                                txtDomain.Text = loLoginRow.Login.Substring(0, loLoginRow.Login.IndexOf("\"))
                                txtLogin.Text = loLoginRow.Login.Substring(loLoginRow.Login.IndexOf("\") + 1)
                            Else
                                txtLogin.Text = loLoginRow.Login
                                txtDomain.Text = ""
                            End If
                        Case Else
                            txtLogin.Text = loLoginRow.Login
                    End Select
                    If Not vOnlyLoginInfo Then
                        chkGalteDor.Checked = loLoginRow.IsGalteDoristrator
                        chkTCMITLAdmin.Checked = loLoginRow.IsTCMItemTemplateListAdmin
                        ' The restricted flag selects one of the two options; when the flag is
                        ' False, optAllRights is checked.
                        If loLoginRow.IsTCMRestrictedUser Then
                            optRestricted.Checked = True
                        Else
                            optAllRights.Checked = True
                        End If
                        ' Called after the role checkboxes are set, so the dependent controls and
                        ' the project group rights tab follow the loaded administrator flag.
                        SetRolesEnabled()
                    End If
                    loLoginRow = Nothing
                End If
            Else
                loRet.SBErr.SetError(loRetLogin.SBErr)
            End If
            loRetLogin = Nothing
        Else
            UltraWebTab1.Tabs(CInt(pniTab.eniUser)).Visible = False
            If priParametrisivu.NTGroup Then
                UltraWebTab1.Tabs(CInt(pniTab.eniRole)).Visible = False
            Else
                tblDBUserRoles.Visible = False
            End If
        End If
        ' Application rights are read only outside the INT version and only when loading the login
        ' succeeded.
        If Not proApp.ShowINTVersion AndAlso Not loRet.HasError Then
            FillOtherApplicationRights(vLogin, priParametrisivu.UserName).HasError(loRet.SBErr)
        End If
        Return loRet
    End Function

    ''' <summary>
    ''' Sets each visible application checkbox from whether vUserName currently holds the matching
    ''' role (db_TCMBrowser or db_TCMProduction), using one connection for both checks. When both
    ''' checkboxes are hidden, nothing is read. The browser checkbox's enabled state is re-evaluated
    ''' here from the logged-in user's rights.
    ''' </summary>
    Private Function FillOtherApplicationRights(ByVal vLogin As String, ByVal vUserName As String) As SBFunctionErrorResult
        Dim loRet As New SBFunctionErrorResult
        If chkUseTCMBrowser.Visible Or chkUseTCMProduction.Visible Then
            chkUseTCMBrowser.Enabled = proApp.USER.DoesLoggedUserHaveRoleMemberRightsToDB
            Dim lvNTGroup As Boolean = priParametrisivu.NTUser
            'Tutkitaan onko käyttäjällä kyseinen rooli, jos on, laitetaan valinta päälle
            Using lo_Conn As New SqlClient.SqlConnection()
                ' The production check runs only if opening the connection and the browser check
                ' recorded no error in loRet.
                talnotec.db.SBDB.OpenConnection(lo_Conn, proApp.DB.ConnectionString).HasError(loRet.SBErr)
                If chkUseTCMBrowser.Visible AndAlso Not loRet.HasError Then
                    Dim loRetHasRole As SBFunctionResult(Of Boolean) = talnotec.db.User.SBDBUser.DoesUserHaveDBRole(vUserName, "db_TCMBrowser", lo_Conn)
                    If Not loRetHasRole.HasError(loRet.SBErr) Then
                        chkUseTCMBrowser.Checked = loRetHasRole.ReturnValue
                    End If
                End If
                If chkUseTCMProduction.Visible AndAlso Not loRet.HasError Then
                    Dim loRetHasRole As SBFunctionResult(Of Boolean) = talnotec.db.User.SBDBUser.DoesUserHaveDBRole(vUserName, "db_TCMProduction", lo_Conn)
                    If Not loRetHasRole.HasError(loRet.SBErr) Then
                        chkUseTCMProduction.Checked = loRetHasRole.ReturnValue
                    End If
                End If
            End Using

        End If
        Return loRet
    End Function

    Private Sub SetDropDownEnabled(ByVal voControl As DropDownList, ByVal vEnabled As Boolean)
        With voControl
            .Enabled = False
            If vEnabled Then
                .BackColor = Nothing
            Else
                ' Gray marks a locked list; Nothing restores the default back color.
                .BackColor = Color.LightGray
            End If
        End With
    End Sub

    ''' <summary>
    ''' Uses ReadOnly rather than Enabled, so this method never changes the txtLogin.Enabled value
    ''' that Page_Load checks for focus.
    ''' </summary>
    Private Sub SetTextBoxEnabled(ByVal voControl As TextBox, ByVal vEnabled As Boolean)
        With voControl
            .ReadOnly = Not vEnabled
            If vEnabled Then
                .BackColor = Nothing
            Else
                .BackColor = Color.LightGray
            End If
        End With
    End Sub

#End Region
#Region "SAVE"

    ''' <summary>
    ''' Creates the login through SBWebUser.AddNewLogin. Without a picked login, the name is built
    ''' from the text boxes and passed through MuodostaKayttajatunnus. With a picked login, that
    ''' login is used as given and vOnlyLogin is True. vKayttajaOliJo is set by AddNewLogin and read
    ''' back by SaveInformation; on success the parameters are updated so SaveRoles can run.
    ''' </summary>
    Private Function AddUser(ByRef vKayttajaOliJo As Boolean, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim loTemp As New SBFunctionErrorResult
        Dim loUser As New clsBUser
        Dim vLogin As String
        Dim vOnlyLogin As Boolean
        Dim vShowMessage As Boolean
        If Len(LTrim(RTrim(priParametrisivu.SelectedLogin))) = 0 Then
            vOnlyLogin = False
            'Jos type ei ole SQL serveri
            If UiToBus_Short(ddlType.SelectedItem.Value) <> CShort(dsLogins.LoginsRow.enuType.SqlLogin) Then
                'domain\käyttäjätunnus
                vLogin = txtDomain.Text & "\" & txtLogin.Text
            Else
                'käyttäjätunnus
                vLogin = txtLogin.Text
            End If
            vLogin = proApp.USER.MuodostaKayttajatunnus(vLogin, proApp.USER.Identifier)
        Else
            vOnlyLogin = True
            vLogin = priParametrisivu.SelectedLogin
        End If

        Dim lnuLoginType As talnotec.db.User.SBDBUser.pnuLoginType
        ' ddlType value 0 maps to NT user and 1 to NT group; any other value, for example 2,
        ' becomes an SQL Server login.
        Select Case UiToBus_Int(ddlType.SelectedItem.Value)
            Case 0
                lnuLoginType = talnotec.db.User.SBDBUser.pnuLoginType.pniNTUser
            Case 1
                lnuLoginType = talnotec.db.User.SBDBUser.pnuLoginType.pniNTGroup
            Case Else
                lnuLoginType = talnotec.db.User.SBDBUser.pnuLoginType.pniSQLServer
        End Select

        Dim loRet As SBFunctionErrorResult
        loRet = SBWebUser.AddNewLogin(vLogin, txtName.Text, txtPassWord.Text,
            lnuLoginType,
            proApp.DB.Database, vKayttajaOliJo, True, vOnlyLogin, vShowMessage, voConnection)
        If Not loRet.HasError Then
            ' The -999997 message is written to the page and also returned as an error, so
            ' SaveInformation skips all later saves. The form then locks everything except txtName
            ' and the picker button. A newly created login is kept as SelectedLogin, so the next
            ' save passes vOnlyLogin True.
            If vShowMessage Then
                CType(Page, SBPage).VirheKirjoita(-999997, Me.GetLocalResourceObject("VIE00009").ToString)
                loTemp.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00009").ToString)
                If Not vKayttajaOliJo Then
                    priParametrisivu.SelectedLogin = vLogin
                    priParametrisivu.AsetaViewStateen(ViewState)
                End If
                SetTextBoxEnabled(txtPassWord, False)
                SetTextBoxEnabled(txtPasswordAgain, False)
                SetTextBoxEnabled(txtDomain, False)
                SetTextBoxEnabled(txtLogin, False)
                SetTextBoxEnabled(txtName, True)
                SetDropDownEnabled(ddlType, False)
                imbSelectLogin.Enabled = False
            Else
                ' Records the saved login and marks the user as present in the database under
                ' txtName's value; writing this to ViewState lets a later request's SaveRoles pass
                ' its IsUserInDB check.
                priParametrisivu.Login = vLogin
                ' A typed-in SQL login that already exists ends the page with a message: save is
                ' hidden, cancel becomes the close button, and the tabs disappear. For NT types
                ' the flag is reset, so SaveInformation still reports success.
                If vKayttajaOliJo AndAlso Len(LTrim(RTrim(priParametrisivu.SelectedLogin))) = 0 Then
                    If UiToBus_Int(ddlType.SelectedItem.Value) = CInt(dsLogins.LoginsRow.enuType.SqlLogin) Then
                        CType(Page, SBPage).VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00088, "User already exists.", "", "", ""))
                        cmdSave.Visible = False
                        cmdCancel.Text = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("VIE00003").ToString, "Sulje", "", "", "")
                        HideControls()
                    Else
                        vKayttajaOliJo = False
                    End If
                End If
                priParametrisivu.IsUserInDB = True
                priParametrisivu.UserName = txtName.Text
                priParametrisivu.AsetaViewStateen(ViewState)
            End If
        Else
            ' Error 15063 is replaced by the localized VIE00010 text; any other error number and
            ' text are passed through unchanged.
            Select Case loRet.SBErr.ErrorNumber
                Case 15063
                    loTemp.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00010").ToString)
                Case Else
                    loTemp.SBErr.SetError(loRet.SBErr.ErrorNumber, loRet.SBErr.ErrorText)
            End Select
        End If
        loRet = Nothing
        Return loTemp
    End Function
    Private Sub HideControls()
        UltraWebTab1.Visible = False
        chkRemoveProjectRights.Visible = False
    End Sub

    ''' <summary>
    ''' Validates only a new account; in the edit state it always returns True. The checks run in
    ''' order: a blank name copies the login; a blank login fails; an SQL login with no password and
    ''' no picked login must already exist on master; the passwords must match; non-SQL types need a
    ''' domain. Only the first failure's message is written.
    ''' </summary>
    Private Function CheckUserInformation() As Boolean
        Dim lvOk As Boolean
        lvOk = True
        Dim lvVirhe As String = ""
        'Jos ollaan uutta käyttäjää lisäämässä
        If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
            'Jos Name jätetty tyhjäksi, käytetään käyttäjätunnusta
            If Len(Trim(txtName.Text)) = 0 Then
                ' The copy happens before the login check, so a blank login also leaves the name
                ' blank when validation fails.
                txtName.Text = txtLogin.Text
            End If
            'Jos Käyttäjätunnus annettu
            If Len(Trim(txtLogin.Text)) <> 0 Then
                'Jos type on SQLServer, käyttäjämuutujaa ei ole sijoitettu ja password on tyhjä
                If Len(Trim(priParametrisivu.SelectedLogin)) = 0 AndAlso (UiToBus_Short(ddlType.SelectedItem.Value) = CShort(dsLogins.LoginsRow.enuType.SqlLogin) And Len(Trim(txtPassWord.Text)) = 0) Then
                    'Tarkistetaan, onko käyttäjä jo sqlserverissä
                    Dim lcConn As String
                    lcConn = proApp.USER.ReturnMasterDBConnectionString("master", False, False)
                    Dim loRet As SBFunctionResult(Of Boolean) = SBWebUser.DoesLoginExist(txtLogin.Text, lcConn)
                    If Not loRet.HasError Then
                        ' A password may be left empty only when the SQL login already exists; if
                        ' the existence check itself fails, its error is shown but validation
                        ' still passes.
                        If Not loRet.ReturnValue Then
                            lvOk = False
                            lvVirhe = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00302, "You have not entered a password", "", "", "")
                        End If
                    Else
                        CType(Page, SBPage).VirheNayta(loRet.SBErr)
                    End If
                End If
                If lvOk Then
                    ' For NT types SetTypeFields clears both password boxes, so they compare equal
                    ' and only the domain check applies.
                    If txtPassWord.Text = txtPasswordAgain.Text Then
                        'Jos Ei tyyppi SQLServer ja Domain on tyhjä
                        If UiToBus_Short(ddlType.SelectedItem.Value) <> CShort(dsLogins.LoginsRow.enuType.SqlLogin) AndAlso Len(Trim(txtDomain.Text)) = 0 Then
                            lvOk = False
                            lvVirhe = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00092, "Enter domain.", "", "", "")
                        End If
                    Else
                        lvOk = False
                        lvVirhe = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00378, "The confirmation password is not correct.", "", "", "")
                    End If
                End If
            Else
                lvOk = False
                lvVirhe = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00379, "Enter login.", "", "", "")
            End If
        End If
        If Not lvOk AndAlso Len(Trim(lvVirhe)) <> 0 Then
            proApp.UIS.puMainForm.VirheKirjoita(-999999, lvVirhe)
        End If
        Return lvOk
    End Function
    ''' <summary>
    ''' Re-applies the password and domain rules whenever the login type changes.
    ''' </summary>
    Private Sub ddlType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlType.SelectedIndexChanged
        SetTypeFields(CType(UiToBus_Short(ddlType.SelectedItem.Value), SBWebUser.pnuLoginType))
    End Sub

    ''' <summary>
    ''' NT user and NT group clear and lock the passwords and show the domain row, enabling the
    ''' domain box only when no login was picked. SQL Server unlocks the passwords only for a new
    ''' account without a picked login, then hides and clears the domain. Other values change
    ''' nothing.
    ''' </summary>
    Private Sub SetTypeFields(ByVal vType As SBWebUser.pnuLoginType)

        Select Case vType
            Case SBWebUser.pnuLoginType.pniNTUser, SBWebUser.pnuLoginType.pniNTGroup
                SetTextBoxEnabled(txtPassWord, False)
                SetTextBoxEnabled(txtPasswordAgain, False)
                txtPassWord.Text = ""
                txtPasswordAgain.Text = ""
                txtDomain.Visible = True
                lblDomain.Visible = True
                trDomain.Visible = True
                If Len(Trim(priParametrisivu.SelectedLogin)) = 0 Then
                    txtDomain.Enabled = True
                End If
            Case SBWebUser.pnuLoginType.pniSQLServer
                If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays And priParametrisivu.SelectedLogin = "" Then
                    SetTextBoxEnabled(txtPassWord, True)
                    SetTextBoxEnabled(txtPasswordAgain, True)
                End If
                txtDomain.Enabled = False
                txtDomain.Visible = False
                lblDomain.Visible = False
                trDomain.Visible = False
                txtDomain.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Returns to the logins page only when saving reports no error and ReturnValue True; an
    ''' existing typed-in login gives False, which keeps the page open with its message.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If CheckUserInformation() Then
            Dim loRet As SBFunctionResult(Of Boolean) = SaveInformation()
            If Not loRet.HasError Then
                If loRet.ReturnValue Then
                    proApp.UIS.puLoadPage.LoginsPageLataa(Me)
                End If
            Else
                CType(Page, SBPage).VirheNayta(loRet.SBErr)
            End If
            loRet = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs the save steps over one connection opened by proApp.OpenConnection and closed at the
    ''' end in every case. AddUser runs only for a new account; the edit state counts as successful.
    ''' Roles, application roles, project group rights and the RemoveProjectRights setting follow in
    ''' that order, and each runs only while no error is recorded, so the setting is written only
    ''' after every other step succeeded.
    ''' </summary>
    Private Function SaveInformation() As SBFunctionResult(Of Boolean)
        Dim loRet As New SBFunctionResult(Of Boolean)
        Dim vSaveSucceeded As Boolean
        Dim lo_Conn As SqlClient.SqlConnection = Nothing
        Dim lvKayttajaOliJo As Boolean

        Dim loRetOpen As SBFunctionResult(Of Boolean) = proApp.OpenConnection(lo_Conn)
        If loRetOpen.HasError Then
            loRet.SBErr.SetError(loRetOpen.SBErr)
        End If
        loRetOpen = Nothing

        If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
            Dim lRet As SBFunctionErrorResult = AddUser(lvKayttajaOliJo, lo_Conn)
            If Not (lRet.HasError) Then
                vSaveSucceeded = True
            Else
                vSaveSucceeded = False
                loRet.SBErr.SetError(lRet.SBErr)
            End If
            lRet = Nothing
        Else
            vSaveSucceeded = True
        End If
        ' Example: AddUser leaves lvKayttajaOliJo True with no picked login, so ReturnValue is
        ' False even though vSaveSucceeded is True, and cmdSave_Click stays on the page.
        If lvKayttajaOliJo And Len(LTrim(RTrim(priParametrisivu.SelectedLogin))) = 0 Then
            loRet.ReturnValue = False
        Else
            loRet.ReturnValue = vSaveSucceeded
        End If
        If vSaveSucceeded Then
            'Jos ei ole vielä palautunut virhe
            If Not loRet.HasError Then
                Dim loRetir As SBFunctionErrorResult = SaveRoles(lo_Conn)
                If loRetir.HasError Then
                    loRet.SBErr.SetError(loRetir.SBErr)
                End If
                loRetir = Nothing
            End If

            If Not loRet.HasError Then
                SaveOtherApplicationRights(lo_Conn).HasError(loRet.SBErr)
            End If

            If Not loRet.HasError Then
                Dim loRetp As SBFunctionErrorResult = SaveProjectGroupRights(lo_Conn)
                If loRetp.HasError Then
                    loRet.SBErr.SetError(loRetp.SBErr)
                End If
                loRetp = Nothing
            End If
            If Not loRet.HasError Then
                Dim loRetir As SBFunctionErrorResult = ciSettings.SaveBooleanSettingValue("All_Programs",
                                                                                  "RemoveProjectRights", chkRemoveProjectRights.Checked, lo_Conn)
                If loRetir.HasError Then
                    loRet.SBErr.SetError(loRetir.SBErr)
                End If
                loRetir = Nothing
            End If
        End If
        SBWebApp.CloseConnection(lo_Conn)
        lo_Conn = Nothing
        Return loRet
    End Function

    ''' <summary>
    ''' Lists the members of an NT group through a connection built from the master connection
    ''' string for proApp.DB.Database; SaveProjectGroupRights uses the list to apply group rights to
    ''' each member login.
    ''' </summary>
    Private Function GetNTGroupMembers(ByVal vNTGroup As String) As SBFunctionResult(Of List(Of String))
        Dim loRet As New SBFunctionResult(Of List(Of String))
        Using lo_Conn As New SqlClient.SqlConnection()
            Dim loRetOpen As SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(lo_Conn, proApp.USER.ReturnMasterDBConnectionString(proApp.DB.Database, False, False))
            If Not loRetOpen.HasError Then
                Dim loRetGroup As SBFunctionResult(Of List(Of String)) = SBWebUser.ReturnNTGroupMembers(vNTGroup, lo_Conn)
                If Not loRetGroup.HasError Then
                    loRet.ReturnValue = loRetGroup.ReturnValue
                Else
                    loRet.SBErr.SetError(loRetGroup.SBErr)
                End If
                loRetGroup = Nothing
            Else
                loRet.SBErr.SetError(loRetOpen.SBErr)
            End If
            loRetOpen = Nothing
            SBWebApp.CloseConnection(lo_Conn)
        End Using
        Return loRet
    End Function

    ''' <summary>
    ''' Saves each grid row's level. The affected logins are the NT group's members, or just the
    ''' login itself for other types, and they are also joined into pcSaLogins. A nonzero level
    ''' updates or inserts the link row. Level 1 then deletes the Tav rights of all those logins for
    ''' the group, while levels 2 and 3 write protection 2 for each login. An empty or zero level
    ''' deletes the link and the login's project rights. The loop stops at the first row with an
    ''' error.
    ''' </summary>
    Private Function SaveProjectGroupRights(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim loRet As New SBFunctionErrorResult
        Dim lSB As New StringBuilder
        Dim pcYleProjectGroup_ID As String
        Dim pnuRight As Short?
        Dim pniYleSAKayttajatProjektiRyhma_ID As Int32?
        Dim pnuSuojaus As Integer
        Dim loYleSALoginList As List(Of String) = Nothing
        Dim lSB2 As StringBuilder
        Dim pcSaLogins As String = ""
        ' Only the NT group type expands into members; every other type uses
        ' priParametrisivu.Login alone.
        If CInt(UiToBus_Int(ddlType.SelectedItem.Value)) = CInt(dsLogins.LoginsRow.enuType.NTGroup) Then
            Dim loRetNTG As SBFunctionResult(Of List(Of String)) = GetNTGroupMembers(priParametrisivu.Login)
            If Not loRetNTG.HasError Then
                loYleSALoginList = loRetNTG.ReturnValue
            Else
                loRet.SBErr.SetError(loRetNTG.SBErr)
            End If
            loRetNTG = Nothing
        Else 'Jos kyseessä käyttäjä
            loYleSALoginList = New List(Of String)
            loYleSALoginList.Add(priParametrisivu.Login)
        End If
        If Not loRet.HasError Then
            lSB2 = New StringBuilder
            For Each lcYleSAlogin As String In loYleSALoginList
                ' Each login is formatted by BusToSQL_S_DB and appended through YLEAppendToSB with
                ' ", " as the separator argument, giving the list text passed to
                ' DeleteTavProjectRights.
                SBWebYle.YLEAppendToSB(lSB2, BusToSQL_S_DB(lcYleSAlogin), ", ")
            Next
            pcSaLogins = lSB2.ToString
            lSB2 = Nothing
        End If
        If Not loRet.HasError Then
            For Each rec As Infragistics.Web.UI.GridControls.GridRecord In wdgRights.Rows
                ' A null link ID means no stored row exists for this group, so a nonzero level
                ' inserts one and a cleared level has nothing to delete.
                pniYleSAKayttajatProjektiRyhma_ID = RecoToBus_NullableInt(rec.Items.FindItemByKey("YleSAKayttajatProjektiRyhma_ID").Value)
                pcYleProjectGroup_ID = RecoToBus_S(rec.Items.FindItemByKey("YleProjektiRyhma_ID").Value)
                pnuRight = RecoToBus_NullableShort(rec.Items.FindItemByKey("OikeusTaso").Value)
                If pnuRight.HasValue AndAlso pnuRight.Value <> 0 Then
                    If pniYleSAKayttajatProjektiRyhma_ID.HasValue Then
                        loRet = clsBUser.UpdateYleSAKayttajatProjektiRyhma(pniYleSAKayttajatProjektiRyhma_ID.Value, pnuRight.Value, voConnection)
                    Else
                        loRet = clsBUser.InsertYleSAKayttajatProjektiRyhma(pnuRight.Value, priParametrisivu.Login, pcYleProjectGroup_ID, voConnection)
                    End If
                    If Not loRet.HasError Then
                        ' Example: level 1 removes the group's Tav rights for every affected
                        ' login; level 2 or 3 calls UpdateInsertYleSAKayttajatProjektiRyhmaTav
                        ' with pnuSuojaus 2 for each login, stopping at the first failure.
                        If pnuRight.Value = 1 Then
                            loRet = clsBUser.DeleteTavProjectRights(pcSaLogins, pcYleProjectGroup_ID, voConnection, False)
                        Else
                            pnuSuojaus = 2
                            For Each lcLogin As String In loYleSALoginList
                                loRet = clsBProject.UpdateInsertYleSAKayttajatProjektiRyhmaTav(pcYleProjectGroup_ID, lcLogin, pnuSuojaus, voConnection)
                                If loRet.HasError Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    ' With chkRemoveProjectRights checked, the login's rights on the individual
                    ' projects of this group are deleted after its group right is saved.
                    If Not (loRet.HasError) AndAlso chkRemoveProjectRights.Checked Then
                        loRet = DeleteProjectRightsFromUserAndGroup(priParametrisivu.Login, pcYleProjectGroup_ID, voConnection)
                    End If
                Else
                    If pniYleSAKayttajatProjektiRyhma_ID.HasValue Then
                        loRet = clsBUser.DeleteYleSAKayttajatProjektiRyhma(pniYleSAKayttajatProjektiRyhma_ID.Value, voConnection)
                        If Not (loRet.HasError) Then
                            loRet = DeleteProjectRightsFromUserAndGroup(priParametrisivu.Login, pcYleProjectGroup_ID, voConnection)
                        End If
                    End If
                    ' pcSaLogins is empty when no login was collected, and the Tav delete is then
                    ' skipped.
                    If pcSaLogins.Length > 0 Then
                        Dim SBErr As SBFunctionErrorResult = clsBUser.DeleteTavProjectRights(pcSaLogins, pcYleProjectGroup_ID, voConnection, False)
                        If SBErr.HasError Then
                            loRet.SBErr.SetError(SBErr.SBErr)
                        End If
                        SBErr = Nothing
                    End If
                End If
                If loRet.HasError Then
                    Exit For
                End If
            Next
        End If

        Return loRet
    End Function
    ''' <summary>
    ''' Builds a filter on ProjektiSuojaus matching rows for vLogin whose project's
    ''' YleProjektiRyhma_ID equals vYleProjectGroup_ID, with both values formatted by BusToSQL_S_DB.
    ''' DeleteProjektiSuojaus then deletes the matching rows.
    ''' </summary>
    Private Function DeleteProjectRightsFromUserAndGroup(ByVal vLogin As String, ByVal vYleProjectGroup_ID As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim pcFilter As New System.Text.StringBuilder
        pcFilter.Append(" ProjektiSuojaus.YleSAKayttajat_ID = " & BusToSQL_S_DB(vLogin))
        pcFilter.Append(" AND ProjektiSuojaus.Projekti_ID IN(")
        pcFilter.Append("SELECT ID FROM Projekti WHERE Projekti.ID = ProjektiSuojaus.Projekti_ID ")
        pcFilter.Append(" AND Projekti.YleProjektiRyhma_ID = " & BusToSQL_S_DB(vYleProjectGroup_ID) & ")")
        Return clsBUser.DeleteProjektiSuojaus(pcFilter.ToString, voConnection)
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        proApp.UIS.puLoadPage.LoginsPageLataa(Me)
    End Sub

    ''' <summary>
    ''' Applies the two application roles only when their checkbox is both visible and enabled. A
    ''' checked box adds the role; an unchecked box removes it only if the user currently holds it,
    ''' and SQL error 15410 from the removal is ignored. The production role is handled after the
    ''' browser role even if the browser step recorded an error.
    ''' </summary>
    Private Function SaveOtherApplicationRights(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim loRet As New SBFunctionErrorResult
        If chkUseTCMBrowser.Visible And chkUseTCMBrowser.Enabled Then
            If chkUseTCMBrowser.Checked Then
                If talnotec.db.User.SBDBUser.AddDBRoleToUser(priParametrisivu.UserName, "db_TCMBrowser", voConnection).HasError(loRet.SBErr) Then
                End If
            Else
                Dim loRetHasRole As SBFunctionResult(Of Boolean) = talnotec.db.User.SBDBUser.DoesUserHaveDBRole(priParametrisivu.UserName, "db_TCMBrowser", voConnection)
                If Not loRetHasRole.HasError(loRet.SBErr) AndAlso loRetHasRole.ReturnValue Then
                    Dim loRetRoleDelete As SBSQLClientFunctionResult = SBTemp.RemoveDBRoleFromUser(priParametrisivu.UserName, "db_TCMBrowser", voConnection)
                    If loRetRoleDelete.HasError Then
                        Select Case loRetRoleDelete.SBSQLErr.SQLErrorNumber
                            Case 15410
                                'Does not exists
                            Case Else
                                loRet.SBErr.SetError(loRetRoleDelete.SBSQLErr.SQLErrorNumber, loRetRoleDelete.SBSQLErr.SQLErrorMessage)
                        End Select
                    End If
                    loRetRoleDelete = Nothing
                End If
            End If
        End If
        If chkUseTCMProduction.Visible And chkUseTCMProduction.Enabled Then
            If chkUseTCMProduction.Checked Then
                If talnotec.db.User.SBDBUser.AddDBRoleToUser(priParametrisivu.UserName, "db_TCMProduction", voConnection).HasError(loRet.SBErr) Then
                End If
            Else
                Dim loRetHasRole As SBFunctionResult(Of Boolean) = talnotec.db.User.SBDBUser.DoesUserHaveDBRole(priParametrisivu.UserName, "db_TCMProduction", voConnection)
                If Not loRetHasRole.HasError(loRet.SBErr) AndAlso loRetHasRole.ReturnValue Then
                    Dim loRetRoleDelete As SBSQLClientFunctionResult = SBTemp.RemoveDBRoleFromUser(priParametrisivu.UserName, "db_TCMProduction", voConnection)
                    If loRetRoleDelete.HasError Then
                        Select Case loRetRoleDelete.SBSQLErr.SQLErrorNumber
                            Case 15410
                                'Does not exists
                            Case Else
                                loRet.SBErr.SetError(loRetRoleDelete.SBSQLErr.SQLErrorNumber, loRetRoleDelete.SBSQLErr.SQLErrorMessage)
                        End Select
                    End If
                    loRetRoleDelete = Nothing
                End If
            End If
        End If
        Return loRet
    End Function
    ''' <summary>
    ''' Add or remove db_TCMAppUser, db_GalteDoristrator, db_TCMItemTemplateListAdmin and db_TCMRestrictedUser
    ''' According to checkbox selection
    ''' </summary>
    ''' <param name="voConnection"></param>
    ''' <returns>SBFunctionErrorResult</returns>
    ''' <remarks></remarks>
    Private Function SaveRoles(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        ' Roles change only when the logged-in user may edit them (chkGalteDor enabled) and the
        ' user exists in the database. From version 400300, db_TCMAppUser is always added. Each
        ' later role step is skipped after an error.
        Dim loRet As New SBFunctionErrorResult
        If chkGalteDor.Enabled AndAlso priParametrisivu.IsUserInDB Then
            If proApp.DB.DBVersion >= 400300 Then
                loRet = SBWebUser.AddRoleToLogin(priParametrisivu.UserName, "db_TCMAppUser", voConnection)
            End If
            If Not loRet.HasError Then
                If chkGalteDor.Checked Then

                    loRet = SBWebUser.AddRoleToLogin(priParametrisivu.UserName, "db_GalteDoristrator", voConnection)
                Else
                    loRet = SBWebUser.RemoveRoleFromLogin(priParametrisivu.UserName, "db_GalteDoristrator", voConnection)
                End If
            End If
            If Not loRet.HasError Then
                ' Example: with chkGalteDor checked, db_TCMItemTemplateListAdmin is removed even
                ' though SetRolesEnabled shows its checkbox as checked; the same rule applies to
                ' db_TCMRestrictedUser below.
                If (chkTCMITLAdmin.Checked And Not chkGalteDor.Checked) Then
                    loRet = SBWebUser.AddRoleToLogin(priParametrisivu.UserName, "db_TCMItemTemplateListAdmin", voConnection)
                Else
                    loRet = SBWebUser.RemoveRoleFromLogin(priParametrisivu.UserName, "db_TCMItemTemplateListAdmin", voConnection)
                End If
            End If
            If Not loRet.HasError AndAlso proApp.DB.DBVersion >= 400000 Then
                If optRestricted.Checked And Not chkGalteDor.Checked Then
                    loRet = SBWebUser.AddRoleToLogin(priParametrisivu.UserName, "db_TCMRestrictedUser", voConnection)
                Else
                    loRet = SBWebUser.RemoveRoleFromLogin(priParametrisivu.UserName, "db_TCMRestrictedUser", voConnection)
                End If
            End If
        End If

        Return loRet
    End Function

#End Region
#Region "SELECT LOGIN"

    Protected Sub imbSelectLogin_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbSelectLogin.Click
        SetSelectLoginControls(True)
    End Sub

    ''' <summary>
    ''' Toggles between the edit form and the server-login picker: True hides the tab table, save
    ''' and cancel, refreshes the picker and widens Table4; False restores the form and narrow
    ''' layout.
    ''' </summary>
    Private Sub SetSelectLoginControls(ByVal vVisible As Boolean)
        tblTab.Visible = Not vVisible
        cmdSave.Visible = Not vVisible
        cmdCancel.Visible = Not vVisible
        If vVisible Then
            CtlSelectServerLogin1.UpdateData()
        End If
        CtlSelectServerLogin1.Visible = vVisible
        cmdSelect.Visible = vVisible
        cmdCancelSelect.Visible = vVisible
        If vVisible Then
            Table4.Attributes("class") = "SBScalableWide"
        Else
            Table4.Attributes("class") = "SBNarrowTable"
        End If
    End Sub

    Protected Sub cmdCancelSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelSelect.Click
        SetSelectLoginControls(False)
    End Sub

    ''' <summary>
    ''' A blank selection leaves the picker open. Otherwise the picked login and its NT flags are
    ''' stored in ViewState before HaeLogininTiedot runs, because HaeLogininTiedot loads data only
    ''' when SelectedLogin is nonblank. True keeps the role checkboxes unchanged.
    ''' </summary>
    Protected Sub cmdSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        Dim lcVal As String
        Dim lnuType As Short
        lcVal = CtlSelectServerLogin1.ReturnSelectedLogin(lnuType)
        If Len(Trim(lcVal)) <> 0 Then
            priParametrisivu.SelectedLogin = lcVal
            priParametrisivu.NTUser = False
            priParametrisivu.NTGroup = False
            If lnuType = CShort(dsLogins.LoginsRow.enuType.NTGroup) Then
                priParametrisivu.NTGroup = True
            ElseIf lnuType = CShort(dsLogins.LoginsRow.enuType.NTUser) Then
                priParametrisivu.NTUser = True
            End If

            priParametrisivu.AsetaViewStateen(ViewState)
            Dim loRetHae As SBFunctionErrorResult = HaeLogininTiedot(True, priParametrisivu.SelectedLogin)
            If loRetHae.HasError Then
                CType(Page, SBPage).VirheNayta(loRetHae.SBErr)
            End If
            loRetHae = Nothing
            SetSelectLoginControls(False)
        End If
    End Sub

#End Region
#Region "Roles"
    Protected Sub chkGalteDor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGalteDor.CheckedChanged
        SetRolesEnabled()
    End Sub

    ''' <summary>
    ''' Runs when chkGalteDor is checked, or when no ORIGENABLED marker was set. Checking it
    ''' disables and checks the dependent role controls and hides the project group rights tab.
    ''' Unchecking it re-enables them and shows the tab. With the marker set and the box unchecked,
    ''' nothing changes, so the controls stay disabled as FillInformation left them.
    ''' </summary>
    Private Sub SetRolesEnabled()
        If chkGalteDor.Checked Or (Len(Trim(chkGalteDor.Attributes("ORIGENABLED"))) = 0) Then
            chkTCMITLAdmin.Enabled = Not chkGalteDor.Checked
            optRestricted.Enabled = Not chkGalteDor.Checked
            optAllRights.Enabled = Not chkGalteDor.Checked
            If chkGalteDor.Checked Then
                chkTCMITLAdmin.Checked = True
                optAllRights.Checked = True
            End If
            UltraWebTab1.Tabs(CInt(pniTab.eniProjectGroupRights)).Visible = Not chkGalteDor.Checked
        End If
    End Sub
#End Region
End Class
End Namespace
