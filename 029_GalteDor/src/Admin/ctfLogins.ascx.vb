' Lists the SQL Server logins of the current database in a grid that can be filtered, sorted,
' edited, deleted and exported as a user and group report. Page_Load restores the control's
' parameter object, either from the session parameter store or from ViewState, and on the first
' request it binds the grid. BindGrid loads logins from the master database and applies the filter
' from ReturnFilter and the sort expression kept in ViewState. Row commands lead either to the
' login editor (AvaaOikeudet) or to deletion (PoistaKayttaja), which removes the login and then,
' through DeleteUserLinksFromDataTable, its rows in the application tables. PrintUsers builds one
' report row per login and per group membership and then sends the Excel file to the browser.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports talnotec.Common.Bus
Imports talnotec.db

Namespace Admin
Public Class ctfLogins
    Inherits SBUserControl

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' ViewState key that holds the current sort expression, such as "Login" or "Name DESC";
    ''' GridHaeImageURL also accepts the same text as the key for the sort button image.
    ''' </summary>
    Private Const VMY_SORT As String = "SORT"
    ''' <summary>
    ''' Grid column positions counted from zero in declaration order: the ID column is 0, name is 1,
    ''' type is 2 and the button column is 3.
    ''' </summary>
    Private Enum pniSarake
        eniYleSAKayttaja_ID = 0
        eniNimi
        eniTyyppi
        eniButtons
    End Enum

#End Region

    ''' <summary>
    ''' Per-request copy of the page parameters; Page_Load fills it from the session store or from
    ''' ViewState before any event handler reads ShowNTGroupMembers.
    ''' </summary>
    Private priParametriSivu As New clsUIParameters.clsUILoginsPage

#Region " Page Events "

    ''' <summary>
    ''' The marker "VMY_VS_PARAM_ASETETTU" separates the first load of this control from later
    ''' postbacks, so the session parameter store is read only once and ViewState carries the values
    ''' after that.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load, Me.Load

        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            ' Looks up the stored parameter page for the logins form type at index 0; when none
            ' has been stored yet, a new one is created from the user settings and saved at that
            ' same index.
            priParametriSivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniLogins, 0), clsUIParameters.clsUILoginsPage)
            If IsNothing(priParametriSivu) Then
                priParametriSivu = New clsUIParameters.clsUILoginsPage

                'Kopioidaan työsessio -parametreista sisäiselle parametrisivulla olevalle UserSettings -olioille.
                priParametriSivu.ShowNTGroupMembers = proApp.UserSettings.ShowNTGroupMembers

                proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniLogins, priParametriSivu, 0)
            End If
            ' Writes the parameters into ViewState and sets the marker to -1, so on every later
            ' postback the else branch rebuilds the field from ViewState.
            priParametriSivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            'Luetaan viewstatesta sisäinen parametriolio.
            priParametriSivu.LueViewStatesta(ViewState)
        End If

        ' On the first request the header, the checkbox and the grid are filled; on postbacks the
        ' handlers for filter, sort, checkbox and delete call BindGrid themselves.
        If IsPostBack = False Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
            chkShowNTGroupMembers.Checked = priParametriSivu.ShowNTGroupMembers
            BindGrid()
        End If
    End Sub

#End Region

#Region " Grid "

    ''' <summary>
    ''' Fetches the logins again from SQL Server on each call and binds them to the grid through the
    ''' Logins table's DefaultView, with the current filter and sort applied; an error result is
    ''' shown on the page and leaves the grid unbound.
    ''' </summary>
    Private Sub BindGrid()

        Dim lovParam As dsLogins
        Dim lstrFilter As String
        Dim lstrSort As String
        Dim lsbErr As SBFunctionResult(Of dsLogins)
        Dim lstrMasterDB As String

        ' A missing ViewState entry gives Nothing; VB's Trim turns that into "", so the sort is
        ' skipped until a header has been clicked.
        lstrSort = CType(ViewState.Item(VMY_SORT), String)

        lstrMasterDB = proApp.USER.ReturnMasterDBConnectionString(proApp.DB.Database, False, False)
        ' The checkbox decides whether the result includes the members of Windows groups.
        lsbErr = SBWebUser.ReturnSQLServerLogins(True, lstrMasterDB, "", "", chkShowNTGroupMembers.Checked, False, proApp.Settings.DBMasterUser, proApp.DB.Database)
        If lsbErr.HasError = False Then
            lovParam = lsbErr.ReturnValue
            'Hakuehdot ja järjestys
            lstrFilter = ReturnFilter()

            lovParam.Logins.DefaultView.RowFilter = lstrFilter
            ' Len returns a number, and any non-zero length counts as True here, so only a
            ' non-blank sort expression is applied.
            If Len(Trim(lstrSort)) Then lovParam.Logins.DefaultView.Sort = lstrSort

            ' The DataView already points at the Logins table, and DataMember names that same
            ' table.
            dgLogins.DataMember = "Logins"
            dgLogins.DataSource = lovParam.Logins.DefaultView
            dgLogins.DataBind()
        Else
            CType(Page, SBPage).VirheNayta(lsbErr.SBErr)
        End If
        lsbErr = Nothing

    End Sub

    ''' <summary>
    ''' Builds a DataView RowFilter that does a contains match on Name or Login, or returns "" to
    ''' show every row. For input abc the result is Name LIKE('%abc%') OR Login LIKE('%abc%').
    ''' </summary>
    Private Function ReturnFilter() As String

        Dim lstrFilter As String
        Dim lstrHakuehto As String

        'Palauttaa filtterin.

        If Len(Trim(txtFilter.Text)) Then
            ' The typed text is escaped first, so its own wildcards, brackets and quotes are
            ' matched as plain characters inside the %...% pattern.
            lstrHakuehto = "'%" & EscapeLikeValue(txtFilter.Text) & "%'"
            lstrFilter = "Name LIKE(" & lstrHakuehto & ") OR Login LIKE(" & lstrHakuehto & ")"
        Else
            lstrFilter = ""
        End If

        Return lstrFilter

    End Function

    ''' <summary>
    ''' Escapes text for a quoted LIKE literal in a DataColumn expression: the wildcards * and % and
    ''' the brackets are each wrapped in brackets, and a single quote is doubled. For example, 50%
    ''' becomes 50[%] and O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal vTeksti As String) As String

        Dim lsbEscaped As New System.Text.StringBuilder

        For Each lchMerkki As Char In vTeksti
            Select Case lchMerkki
                Case "*"c, "%"c, "["c, "]"c : lsbEscaped.Append("[" & lchMerkki & "]")
                Case "'"c : lsbEscaped.Append("''")
                Case Else : lsbEscaped.Append(lchMerkki)
            End Select
        Next

        Return lsbEscaped.ToString()

    End Function

    ''' <summary>
    ''' Opens the login editor in insert mode, but only for a user who may change SQL Server user
    ''' management on this database; otherwise a localized error is written and nothing opens.
    ''' </summary>
    Private Sub lnbAddUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddUser.Click

        Dim lovParam As New clsUIParameters.clsUIEditLogin

        If proApp.USER.DoesLoggedUserHaveRoleMemberRightsToDB() = False Then
            '24.1.2018 SqlServer-käyttäjän muutoshalli
            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00354, "Valittu toiminto edellyttää SQL Serverin käyttäjähallinnan muutosoikeutta. Si-nulla ei ole kyseistä oikeutta. Ota yhteyttä SQL Serverin ylläpitäjään.", "", "", ""))
            Exit Sub
        End If

        lovParam.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
        proApp.UIS.puLoadPage.EditLoginPageLataa(Me, lovParam)

    End Sub

    ''' <summary>
    ''' Maps an image key, in any letter case, to the path of a grid button image; a key it does not
    ''' know returns "".
    ''' </summary>
    Function GridHaeImageURL(ByVal vTeksti As String) As String

        Dim lstrImage As String = ""

        Select Case UCase(vTeksti)

            Case "DATAGRIDDELETE"
                lstrImage = proApp.UIS.puImagePath.ImageButtonDelete

            Case "DATAGRIDEDIT"
                lstrImage = proApp.UIS.puImagePath.ImageButtonEdit

            Case VMY_SORT
                lstrImage = proApp.UIS.puImagePath.ImageButtonSort

        End Select

        Return lstrImage

    End Function

    ''' <summary>
    ''' Turns the numeric login type into display text; a type not listed returns "".
    ''' </summary>
    Function GridGetTypeText(ByVal vType As Short) As String
        Dim lstrTypeText As String = ""

        Select Case vType
            Case SBWebUser.pnuLoginType.pniNTGroup : lstrTypeText = "Windows Group"
            Case SBWebUser.pnuLoginType.pniNTUser : lstrTypeText = "Windows User"
            Case SBWebUser.pnuLoginType.pniSQLServer : lstrTypeText = "SQL Authentication"
        End Select

        Return lstrTypeText
    End Function

    ''' <summary>
    ''' Handles clicks in the logins grid. Data rows have an ItemIndex of 0 or more and run Edit or
    ''' Delete; the header has -1 and runs the sort commands.
    ''' </summary>
    Private Sub dgLogins_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgLogins.ItemCommand

        Dim lstrLogin As String = ""
        Dim lstrUserName As String = ""
        Dim llo As Label
        Dim lblnIsUserInDB As Boolean
        Dim llTypeNumber As Short
        Dim llbNTGroup As Boolean
        Dim llbNTUser As Boolean
        Dim lstrSort As String = ""

        ' The values are read from labels in the row template; a missing label leaves the login
        ' and user name as "" and the type as 0.
        If e.Item.ItemIndex <> -1 Then

            'Haetaan columneista login, username ja type
            llo = CType(e.Item.FindControl("lblLogin"), Label)
            If IsNothing(llo) = False Then lstrLogin = llo.Text

            llo = CType(e.Item.FindControl("lblUserName"), Label)
            If IsNothing(llo) = False Then lstrUserName = llo.Text

            lblnIsUserInDB = proApp.USER.IsUserInDB(lstrUserName)

            llo = CType(e.Item.FindControl("lblUserType"), Label)
            ' The label text must be numeric; CType throws on text that cannot be turned into a
            ' Short.
            If IsNothing(llo) = False Then llTypeNumber = CType(llo.Text, Short)

            llbNTUser = False : llbNTGroup = False
            Select Case llTypeNumber
                Case enuLoginType.enNTGroup : llbNTGroup = True
                Case enuLoginType.enNTUser : llbNTUser = True
                ' SQL authentication sets neither flag, and any type not listed is handled the
                ' same way.
                Case enuLoginType.enSQLAuth
            End Select

            Select Case e.CommandName
                Case "Edit" : AvaaOikeudet(lstrLogin, lstrUserName, llbNTGroup, lblnIsUserInDB, llbNTUser)
                ' The type is rebuilt from the two flags, so SQL authentication and any unknown
                ' type number are both passed to the delete as enSQLAuth.
                Case "Delete"
                    Dim typeNumber As Integer
                    If llbNTGroup Then
                        typeNumber = enuLoginType.enNTGroup
                    ElseIf llbNTUser Then
                        typeNumber = enuLoginType.enNTUser
                    Else
                        typeNumber = enuLoginType.enSQLAuth
                    End If
                    PoistaKayttaja(lstrLogin, lstrUserName, typeNumber)

            End Select

        Else
            ' Each header command switches its column between ascending and descending order.
            ' Clicking Login gives "Login"; a second click, when the stored sort is "Login", gives
            ' "Login DESC"; a third click gives "Login" again. Switching to another column always
            ' starts in ascending order.
            Select Case UCase(e.CommandName)
                Case "SORTTUNNUS"
                    If CType(ViewState.Item("SORT"), String) = "Login" Then
                        lstrSort = "Login DESC"
                    Else
                        lstrSort = "Login"
                    End If
                Case "SORTNIMI"
                    If CType(ViewState.Item("SORT"), String) = "Name" Then
                        lstrSort = "Name DESC"
                    Else
                        lstrSort = "Name"
                    End If
                Case "SORTTYYPPI"
                    If CType(ViewState.Item("SORT"), String) = "Type" Then
                        lstrSort = "Type DESC"
                    Else
                        lstrSort = "Type"
                    End If
            End Select

            ' An unknown command leaves lstrSort empty, so neither the stored sort nor the grid
            ' changes.
            If Len(Trim(lstrSort)) Then
                ViewState.Item("SORT") = lstrSort
                BindGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes a login in this order: check the caller's revoke rights, refuse any login in the
    ''' sysadmin server role, delete the login, and only after that succeeds clean up the
    ''' application tables. Either early exit leaves the grid as it is; after an attempted delete
    ''' the grid is rebound whether or not the delete succeeded.
    ''' </summary>
    Private Sub PoistaKayttaja(ByVal vID As String, ByVal vUserName As String, ByVal vLoginType As Integer)

        Dim llbUser As New clsBUser

        If proApp.USER.DoesUserHaveRevokeDBAccessRights() = False Then
            '24.1.2018 SqlServer-käyttäjän muutoshalli
            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00354, "Valittu toiminto edellyttää SQL Serverin käyttäjähallinnan muutosoikeutta. Si-nulla ei ole kyseistä oikeutta. Ota yhteyttä SQL Serverin ylläpitäjään.", "", "", ""))
            Exit Sub
        End If

        ' sysadmin logins are never deleted from this screen; a localized message is shown
        ' instead.
        If proApp.USER.OnkoServerRooliaKayttajalla(vID, "sysadmin") Then
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00299, "System administrator -käyttäjää ei voi poistaa.", "", "", ""))
            Exit Sub
        End If

        If proApp.USER.LoginPoista(vID, vUserName, vLoginType) Then

            ' A failed cleanup is shown on the page, but the login itself stays deleted, because
            ' the cleanup runs on its own connection after LoginPoista.
            Dim result As SBFunctionErrorResult = DeleteUserLinksFromDataTable(vID, vLoginType)
            If result.HasError Then CType(Me.Page, SBPage).VirheNayta(result.SBErr)
            result = Nothing

        Else
            proApp.UIS.puMainForm.VirheNayta(proApp.DB.SBErr)
        End If

        BindGrid()

    End Sub

    ''' <summary>
    ''' Removes the login's references from the application tables over a connection to the
    ''' application database, and for a Windows group also removes the rows and project rights of
    ''' its members. Each step runs only if no earlier step has recorded an error, and the first
    ''' error is returned in the result.
    ''' </summary>
    Private Function DeleteUserLinksFromDataTable(ByVal vID As String, ByVal vLoginType As Integer) As SBFunctionErrorResult

        Dim lsbResult As New SBFunctionErrorResult
        Dim lstrNTGroupMemberStringList As String = ""
        Dim lsbDBError As SBFunctionResult(Of Boolean)

        Using lsqlConn As New SqlClient.SqlConnection

            lsbDBError = SBDB.OpenConnection(lsqlConn, proApp.DB.ReturnConnectionString)
            If lsbDBError.HasError Then lsbResult.SBErr.SetError(lsbDBError.SBErr)
            lsbDBError = Nothing

            If lsbResult.HasError = False Then
                Dim result As SBFunctionErrorResult = clsBUser.DeleteLoginFromTCMTables(vID, True, lsqlConn)
                If result.HasError Then lsbResult.SBErr.SetError(result.SBErr)
                result = Nothing
            End If

            'Jos kyseessä on domainryhmän poisto, 
            'haetaan ryhmän käyttäjät
            If vLoginType = enuLoginType.enNTGroup Then
                ' Group members are read even after an earlier error, but the deletes below check
                ' HasError, so a failed connection or failed login cleanup also skips the member
                ' cleanup.
                Dim lsbNTGroupMembers As SBFunctionResult(Of List(Of String)) = GetNTGroupMembers(vID)
                If lsbNTGroupMembers.HasError = False Then
                    'Luodaan ryhmän käyttäjistä stringlista, jonka käyttäjät poistetaan yle-tauluista. 
                    Dim llbSB As New System.Text.StringBuilder

                    For Each lstrNTUser As String In lsbNTGroupMembers.ReturnValue
                        ' Each member name is formatted with SBFormat.BusToSQL_S_DB and joined
                        ' with commas, which gives the list placed inside ID IN(...) and passed to
                        ' DeleteTavProjectRights.
                        SBWebYle.YLEAppendToSB(llbSB, SBFormat.BusToSQL_S_DB(lstrNTUser), ",")
                    Next

                    lstrNTGroupMemberStringList = llbSB.ToString
                    llbSB = Nothing
                Else
                    lsbResult.SBErr.SetError(lsbNTGroupMembers.SBErr)
                End If
                lsbNTGroupMembers = Nothing
            End If

            ' A group with no members, or a login that is not a group, leaves the list blank, so
            ' no member rows are deleted.
            If Len(Trim(lstrNTGroupMemberStringList)) Then

                If lsbResult.HasError = False Then
                    Dim result As SBFunctionErrorResult = clsBUser.DeleteYleSAKayttajatTavoiteWithWhereClause("ID IN(" & lstrNTGroupMemberStringList & ")", lsqlConn)
                    If result.HasError Then lsbResult.SBErr.SetError(result.SBErr)
                    result = Nothing
                End If

                'Poistetaan ryhmän käyttäjien projektioikeudet.

                If lsbResult.HasError = False Then
                    Dim result2 As SBFunctionErrorResult = clsBUser.DeleteTavProjectRights(lstrNTGroupMemberStringList, "", lsqlConn, True)
                    If result2.HasError Then lsbResult.SBErr.SetError(result2.SBErr)
                    result2 = Nothing
                End If

            End If

            SBDB.CloseConnection(lsqlConn)

        End Using

        Return lsbResult

    End Function

    ''' <summary>
    ''' Returns the login names in a Windows group, read through a connection opened with the master
    ''' database connection string; on error only SBErr is set and ReturnValue stays unset.
    ''' </summary>
    Private Function GetNTGroupMembers(ByVal vNTGroup As String) As SBFunctionResult(Of List(Of String))

        Dim lsbResult As New SBFunctionResult(Of List(Of String))

        'Palauttaa ryhmän käyttäjien nimilistan

        Using lsqlConn As New SqlClient.SqlConnection()

            Dim lsbErr As SBFunctionResult(Of Boolean)

            'Avataan master-context -connectio, koska avatussa kannassa ei välttämättä ole käyttäjien tietoja vaan ne ovat valmiiksi masterissa.
            lsbErr = SBDB.OpenConnection(lsqlConn, proApp.USER.ReturnMasterDBConnectionString(proApp.DB.Database, False, False))

            If lsbErr.HasError = False Then
                Dim result As SBFunctionResult(Of List(Of String)) = SBWebUser.ReturnNTGroupMembers(vNTGroup, lsqlConn)
                If result.HasError = False Then
                    lsbResult.ReturnValue = result.ReturnValue
                Else
                    lsbResult.SBErr.SetError(result.SBErr)
                End If
                result = Nothing
            Else
                lsbResult.SBErr.SetError(lsbErr.SBErr)
            End If
            lsbErr = Nothing

            SBWebApp.CloseConnection(lsqlConn)

        End Using

        Return lsbResult
    End Function

    ''' <summary>
    ''' Opens the edit screen for a login, but never for a sysadmin login. If an "OldUserForm" key
    ''' exists in appSettings, with any value, the rights page opens; otherwise the edit-login page
    ''' opens in change mode.
    ''' </summary>
    Private Sub AvaaOikeudet(ByVal vLogin As String, ByVal vUserName As String, ByVal vNTGroup As Boolean, ByVal vIsUserInDB As Boolean, ByVal vNTUser As Boolean)

        If proApp.USER.OnkoServerRooliaKayttajalla(vLogin, "sysadmin") Then
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00300, "System administrator käyttäjällä on automaattisesti ylläpito-oikeus järjestelmään.", "", "", ""))
            Exit Sub
        End If

        If IsNothing(System.Configuration.ConfigurationManager.AppSettings.Get("OldUserForm")) = False Then

            Dim lovUserRights As New clsUIParameters.clsUIUserRights

            lovUserRights.Login = vLogin
            lovUserRights.UserName = vUserName
            ' The old page takes the group flag as text, so it receives "True" or "False".
            lovUserRights.NTGroup = vNTGroup.ToString
            lovUserRights.IsUserInDB = vIsUserInDB

            'This is the old User menu opener, before we changed Userrights to UserEditLogin+Rights
            proApp.UIS.puLoadPage.UserRightsPageLataa(Me, lovUserRights)

        Else
            Dim lovUser As New clsUIParameters.clsUIEditLogin

            'Normaali editform

            lovUser.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
            lovUser.Login = vLogin
            lovUser.UserName = vUserName
            lovUser.NTGroup = vNTGroup
            lovUser.NTUser = vNTUser
            lovUser.IsUserInDB = vIsUserInDB

            ' The parameters are saved in the session store under the user form type at index 0
            ' before the page loads, so the user form can read them there.
            proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniUser, lovUser, 0)
            proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniUser)

        End If

    End Sub

    ''' <summary>
    ''' Saves the choice both in the session user settings and in this control's ViewState
    ''' parameters, so it stays in place across postbacks, and then reloads the logins with or
    ''' without group members.
    ''' </summary>
    Private Sub chkShowNTGroupMembers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowNTGroupMembers.CheckedChanged

        proApp.UserSettings.ShowNTGroupMembers = chkShowNTGroupMembers.Checked

        priParametriSivu.ShowNTGroupMembers = chkShowNTGroupMembers.Checked
        priParametriSivu.AsetaViewStateen(ViewState)

        BindGrid()

    End Sub

    ''' <summary>
    ''' Sets up the action buttons of each data row while the grid binds, using the row of the bound
    ''' DataView at the same index. The DataSource is a DataView only during a BindGrid call, which
    ''' is why it is checked for Nothing.
    ''' </summary>
    Private Sub dgLogins_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgLogins.ItemDataBound

        Dim lstrMsg As String
        Dim lstrTitle As String
        Dim ldv As DataView
        Dim lovRow As dsLogins.LoginsRow
        Dim llIB As ImageButton

        If e.Item.ItemIndex > -1 Then

            ldv = CType(dgLogins.DataSource, DataView)

            If ldv Is Nothing = False Then
                lovRow = CType(ldv.Item(e.Item.ItemIndex).Row, dsLogins.LoginsRow)

                ' Builds the text for the confirmation; for example, Name "Admins" and Login
                ' "DOMAIN\Admins" give "Admins(DOMAIN\Admins)".
                lstrTitle = lovRow.Name & "(" & lovRow.Login & ")"

                ' The delete button is set up only for rows with a non-blank name, and it is shown
                ' only when the login is a user in the database.
                If Len(Trim(lovRow.Name)) Then
                    llIB = CType(e.Item.FindControl("imgDelete"), ImageButton)

                    If lovRow.IsUserInDB = False Then
                        llIB.Visible = False
                    Else
                        llIB.Visible = True
                    End If

                    ' The title goes inside a single-quoted JavaScript string, so script-breaking
                    ' marks are removed from it before the message is formatted.
                    lstrTitle = SBWebYle.YleRemoveForbiddenScriptMarks(lstrTitle)

                    lstrMsg = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00093, "Delete login <1>?", lstrTitle, "", "")

                    ' The click posts back only if the user accepts the confirm dialog; cancel
                    ' returns false and stops the delete command.
                    llIB.Attributes.Add("onclick", "return confirm('" & lstrMsg & "');")
                End If

                ' A row with a blank login has nothing the editor could open, so its edit button
                ' is hidden.
                If Len(Trim(lovRow.Login)) = 0 Then
                    llIB = CType(e.Item.FindControl("imbEdit"), ImageButton)
                    If IsNothing(llIB) = False Then llIB.Visible = False
                    llIB = Nothing
                End If

            End If

        End If

    End Sub

    Protected Sub lnbPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnbPrint.Click

        PrintUsers()

    End Sub

    ''' <summary>
    ''' Builds the Excel user and group report. It loads the project group and user rights
    ''' relations, makes the list of distinct group IDs that become report columns, loads every
    ''' login including group members, builds TcmUser rows and then sends the generated file to the
    ''' user. Any failing step shows its error on the page and stops the later steps; the Finally
    ''' block disposes the connection whatever happens.
    ''' </summary>
    Private Sub PrintUsers()

        'Tehdään user- ja ryhmäraportti.

        Dim llbCreateExcel As New clsBUserAndGroupExcel
        Dim lsbErr As SBFunctionErrorResult
        Dim lstrFileOrg As String
        Dim lstrFileRel As String
        Dim llo As dsLogins
        Dim llCurLogin As dsLogins.LoginsRow
        Dim llCurGroup As dsLogins.LoginsRow
        Dim ltUserList As New List(Of TcmUser)
        Dim lsbUser As TcmUser
        Dim lstrUserGroups As New List(Of String)
        Dim lloBOther As New clsBOther
        Dim ldtUserGroupRelations As DataTable = Nothing
        Dim llconn As New SqlClient.SqlConnection
        Dim lbGood As Boolean = True
        Dim lsbDBError As SBFunctionResult(Of Boolean)

        Try
        lsbDBError = SBDB.OpenConnection(llconn, proApp.DB.ConnectionString)
        If lsbDBError.HasError Then
            lbGood = False
            CType(Page, SBPage).VirheNayta(lsbDBError.SBErr)
        End If
        lsbDBError = Nothing

        If lbGood Then
            Dim lsbUserGrpRel As SBFunctionResult(Of DataTable) = lloBOther.ReturnYleProjektiRyhmaAndUserRightsDataTable(llconn)
            If lsbUserGrpRel.HasError = False Then
                ldtUserGroupRelations = lsbUserGrpRel.ReturnValue
                ' ToTable(True, "ID") keeps each distinct ID once, even when an ID appears in
                ' several relation rows.
                Dim ldtAvailableGroups As DataTable = ldtUserGroupRelations.DefaultView.ToTable(True, "ID")
                For Each llRow As DataRow In ldtAvailableGroups.Rows
                    lstrUserGroups.Add(SBFormat.RecoToBus_S(llRow.Item("ID")))
                Next
            Else
                lbGood = False
                CType(Page, SBPage).VirheNayta(lsbUserGrpRel.SBErr)
            End If
            lsbUserGrpRel = Nothing
        End If

        If lbGood Then
            'Well get the users and groups
            Dim lsbLoginres As SBFunctionResult(Of dsLogins) = SBWebUser.ReturnSQLServerLogins(True, proApp.USER.ReturnMasterDBConnectionString(proApp.DB.Database, False, False), "", "", True, False, proApp.Settings.DBMasterUser, proApp.DB.Database)

            If lsbLoginres.HasError = False Then
                llo = lsbLoginres.ReturnValue
                ' The RowFilter is cleared so every login is reported, not only the ones that
                ' match the grid's search.
                llo.Logins.DefaultView.RowFilter = ""

                'A.1 Henkilölista
                For Each lovLoginView As DataRowView In llo.Logins.DefaultView
                    llCurLogin = CType(lovLoginView.Row, dsLogins.LoginsRow)
                    ' Limits the group link rows to the current login; a count above zero means
                    ' the login belongs to at least one group that was loaded.
                    llo.LoginGroupLink.DefaultView.RowFilter = "Login_ID = " + SBFormat.BusToSQL_Guid(llCurLogin.ID)
                    'Lisätään kayttajat tai ryhmat, riippuen siitä mitä kyseinen login on.
                    If llo.LoginGroupLink.DefaultView.Count > 0 Then
                        'We have User and Groups
                        'A.1.1 add user row.
                        If llCurLogin.IsUserInDB = True Then
                            lsbUser = CreateUserBasicRow(llCurLogin, Nothing, False)
                            ' The shared relations view is filtered again before each loop, so
                            ' each loop sees only the rows for the ID it is reading.
                            ldtUserGroupRelations.DefaultView.RowFilter = "YleSAKayttajat_ID = " + SBFormat.BusToSQL_S_DataTable(lsbUser.UserID)
                            'see what groups
                            For Each llRow As DataRowView In ldtUserGroupRelations.DefaultView
                                lsbUser.Groups.Add(New UserGroupRight(SBFormat.RecoToBus_S(llRow.Row.Item("ID")), SBFormat.RecoToBus_Short(llRow.Row.Item("OikeusTaso"))))
                            Next
                            ltUserList.Add(lsbUser)
                        End If

                        'Add Groups
                        For Each lnkRow As DataRowView In llo.LoginGroupLink.DefaultView
                            ' Each group link gets its own report row, with the admin flags taken
                            ' from the group's login row.
                            llCurGroup = llo.Logins.FindByID(CType(lnkRow.Row, dsLogins.LoginGroupLinkRow).Group_ID)
                            lsbUser = CreateUserBasicRow(llCurLogin, llCurGroup, True)
                            'Add user Groupname.
                            lsbUser.WinGroup = llCurGroup.Login
                            'A.1.3 Käytetäänkö ryhmäoikeuksia vai käyttäjän omia oikeuksia tässä sarakkeessa?

                            If llCurLogin.HasOwnProjectRights = True Then
                                'Fetch user right from the user, to override this groups right.
                                ldtUserGroupRelations.DefaultView.RowFilter = "YleSAKayttajat_ID = " + SBFormat.BusToSQL_S_DataTable(lsbUser.UserID)
                                For Each llRow2 As DataRowView In ldtUserGroupRelations.DefaultView
                                    lsbUser.Groups.Add(New UserGroupRight(SBFormat.RecoToBus_S(llRow2.Row.Item("ID")), SBFormat.RecoToBus_Short(llRow2.Row.Item("OikeusTaso"))))
                                Next
                            Else
                                'Use group rights
                                ldtUserGroupRelations.DefaultView.RowFilter = "YleSAKayttajat_ID = " + SBFormat.BusToSQL_S_DataTable(lsbUser.WinGroup)
                                For Each llRow2 As DataRowView In ldtUserGroupRelations.DefaultView
                                    lsbUser.Groups.Add(New UserGroupRight(SBFormat.RecoToBus_S(llRow2.Row.Item("ID")), SBFormat.RecoToBus_Short(llRow2.Row.Item("OikeusTaso"))))
                                Next
                            End If

                            ltUserList.Add(lsbUser)
                        Next

                    Else
                        ' A login that belongs to no group gets exactly one row, with the rights
                        ' stored under its own login name.
                        lsbUser = CreateUserBasicRow(llCurLogin, Nothing, False)
                        'User only. Add user groups defined as user.
                        ldtUserGroupRelations.DefaultView.RowFilter = "YleSAKayttajat_ID = " + SBFormat.BusToSQL_S_DataTable(lsbUser.UserID)
                        For Each llRow As DataRowView In ldtUserGroupRelations.DefaultView
                            lsbUser.Groups.Add(New UserGroupRight(SBFormat.RecoToBus_S(llRow.Row.Item("ID")), SBFormat.RecoToBus_Short(llRow.Row.Item("OikeusTaso"))))
                        Next
                        ltUserList.Add(lsbUser)
                    End If

                Next

            Else
                lbGood = False
                CType(Page, SBPage).VirheNayta(lsbLoginres.SBErr)
            End If
            lsbLoginres = Nothing

            If lbGood Then

                'B. Exceliin tulostaminen
                lstrFileRel = SBWebYle.RemoveForbiddenMarksFromFileName(proApp.DB.Server & "_" & proApp.DB.Database & "_" & GalteDor.Resources.Resource.VIE00373 & "_" & Format(Now.Date, "yyyyMMdd")) & ".xls"
                ' The file is written to the server's temporary folder and then sent to the
                ' browser by clsFile.LataaTiedostoKayttajalle.
                lstrFileOrg = proApp.PhysicalServerTempDir(Nothing) & lstrFileRel

                lsbErr = llbCreateExcel.GenerateUserReport(lstrFileOrg, ltUserList, lstrUserGroups)
                If lsbErr.HasError Then
                    lbGood = False
                    CType(Page, SBPage).VirheNayta(lsbErr.SBErr)
                Else
                    clsFile.LataaTiedostoKayttajalle(Me, lstrFileOrg)
                End If

            End If

        End If

        Finally
            llconn.Dispose()
        End Try

        lsbErr = Nothing
        llbCreateExcel = Nothing

    End Sub

    ''' <summary>
    ''' Copies a login row into a TcmUser for the report. The admin and role flags come from the
    ''' group row when vUseGroupRights is True and from the login row otherwise; HasOwnProjectRights
    ''' always comes from the login row. voGroupRow is read only in the group case, so Nothing is
    ''' accepted when vUseGroupRights is False.
    ''' </summary>
    Private Function CreateUserBasicRow(ByVal voLoginRow As dsLogins.LoginsRow, ByVal voGroupRow As dsLogins.LoginsRow, ByVal vUseGroupRights As Boolean) As TcmUser

        'This functions fills the usermenu rights to a base usermatrix file, user or userlist. 

        Dim lsbUser As New TcmUser

        lsbUser.Name = voLoginRow.Name
        lsbUser.UserID = voLoginRow.Login

        ' A type not listed leaves the TcmUser's Type unset.
        Select Case SBFormat.RecoToBus_Int(voLoginRow.Type)
            Case enuLoginType.enNTGroup : lsbUser.Type = "Windows Group"
            Case enuLoginType.enNTUser : lsbUser.Type = "Windows User"
            Case enuLoginType.enSQLAuth : lsbUser.Type = "SQL Authentication"
        End Select

        If vUseGroupRights Then
            lsbUser.ItemTemplateListAdmin = voGroupRow.IsTCMItemTemplateListAdmin
            lsbUser.TCMSystemAdministrator = voGroupRow.IsGalteDoristrator
            lsbUser.RestrictedUser = voGroupRow.IsTCMRestrictedUser
            lsbUser.TCMProduction = voGroupRow.IsTCMProductionUser
            lsbUser.TCMBrowser = voGroupRow.IsTCMBrowserUser
        Else
            lsbUser.ItemTemplateListAdmin = voLoginRow.IsTCMItemTemplateListAdmin
            lsbUser.TCMSystemAdministrator = voLoginRow.IsGalteDoristrator
            lsbUser.RestrictedUser = voLoginRow.IsTCMRestrictedUser
            lsbUser.TCMProduction = voLoginRow.IsTCMProductionUser
            lsbUser.TCMBrowser = voLoginRow.IsTCMBrowserUser
        End If

        lsbUser.HasOwnProjectRights = voLoginRow.HasOwnProjectRights

        Return lsbUser
    End Function

    ''' <summary>
    ''' True only for a login that is not a user in the database but has its own rights: (False,
    ''' True) gives True, and the other three combinations give False.
    ''' </summary>
    Protected Function HasOwnRights(ByVal vIsUserInDB As Boolean, ByVal vHasOwnRights As Boolean) As Boolean

        If vIsUserInDB = False And vHasOwnRights Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads the tooltip text from this control's local resources under the key
    ''' "imgOwnRights.Tooltip".
    ''' </summary>
    Protected Function GetRightsImageTooltip() As String

        Return Me.GetLocalResourceObject("imgOwnRights.Tooltip").ToString

    End Function

    ''' <summary>
    ''' Rebinding is enough to apply a new search, because BindGrid reads the text box through
    ''' ReturnFilter on every call.
    ''' </summary>
    Private Sub cmdFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFilter.Click
        BindGrid()
    End Sub

#End Region

End Class

End Namespace
