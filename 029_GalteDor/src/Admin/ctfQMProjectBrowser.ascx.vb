' Lists the projects the current user may read in a data grid and lets the user filter, activate,
' deactivate, edit, delete and add projects. Page_Load restores a shared parameter object from
' ViewState, and on first load it fills the filter drop-downs and binds the grid through FillData.
' Each grid command or button opens its own SQL connection, does its work and rebinds the grid
' through BindGrid. Every step returns an SBFunctionErrorResult, and later steps run only while no
' error has been recorded. Activation is stored as a project customer field, enuAKPROJLinked, set
' to -1 or 0, and is capped by a licensed project count.
Imports System.Web.UI.WebControls

Namespace Admin
Partial Class ctfQMProjectBrowser
    Inherits SBUserControl

    ''' <summary>
    ''' Enum members take the values 0 to 8 in declaration order. These match the numeric column and
    ''' cell indexes used below: 2 and 3 are eniTunnus and eniVersio, 6 is eniDelete, 7 is
    ''' eniTunniste and 8 is eniOikeustaso. Reordering the members or the grid columns breaks that
    ''' match.
    ''' </summary>
    Private Enum pniSarake
        eniID
        eniActive
        eniTunnus
        eniVersio
        eniNimi
        eniEdit
        eniDelete
        eniTunniste
        eniOikeustaso
    End Enum

    ''' <summary>
    ''' ViewState key holding a sort expression. When the key is empty, BindGrid falls back to its
    ''' default order.
    ''' </summary>
    Private Const VMY_SORT As String = "SORT"
    ''' <summary>
    ''' The initializer gives a new empty object on every request. Page_Load then replaces it, or
    ''' fills it from ViewState, before any handler reads DemandProjectGroup from it.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIParamQMProjectBrowser


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The marker key tells the first load of the control apart from later requests. Only the
        ' first load fetches stored parameters through ParametrisivuPalauta.
        If IsNothing(ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then
            ' Passing 0 as the second argument returns the stored page parameters for this browser
            ' form type. The result may be Nothing, which the next check covers.
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectBrowser, 0)

            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIParamQMProjectBrowser
            End If
            ' The object is written to ViewState here so that postbacks can restore it, since the
            ' field itself is recreated on every request.
            priParametrisivu.AsetaViewStateen(ViewState)
            ' Any non-Nothing value marks the parameters as stored. -1 is the value used.
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            ' On postbacks the stored values overwrite the freshly constructed field. This makes
            ' DemandProjectGroup available to the add and edit handlers.
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' The grid is bound and the combos are filled only on the first request. Postbacks rely on
        ' control state and rebind only when a handler asks for it.
        If Not IsPostBack Then
            ' Columns 2 and 3 are the eniTunnus and eniVersio positions, which are shown in bold.
            dgProjects.Columns(2).ItemStyle.CssClass = "SBTableBold"
            dgProjects.Columns(3).ItemStyle.CssClass = "SBTableBold"

            SetUserRights()

            ' displays grid with data
            Dim loErrorResult As talnotec.Common.Bus.SBFunctionErrorResult = FillData()
            ' Errors from the whole first-load chain are shown on the hosting SBPage. The cast
            ' assumes the control always sits on an SBPage.
            If loErrorResult.HasError Then
                DirectCast(Page, SBPage).VirheNayta(loErrorResult.SBErr)
            End If
            loErrorResult = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Column 6 is the eniDelete position, so restricted users see no delete column.
    ''' GridGetProjectAccessRight also returns False for them.
    ''' </summary>
    Private Sub SetUserRights()
        If proApp.USER.TCMRestrictedUser Then
            dgProjects.Columns(6).Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Reads the DemandProjectGroup setting from the database and stores it in the parameter
    ''' object. It then writes the object back to ViewState, so later postbacks such as
    ''' GoToAddProject see the fresh value. On error the parameters are left unchanged and the error
    ''' is copied into the result.
    ''' </summary>
    Private Function SetParameterPageValues(ByVal voConnection As SqlClient.SqlConnection) As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult

        Dim loDemandProjectGroupResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = ciSettings.GetDemandProjectGroup(voConnection)
        If Not loDemandProjectGroupResult.HasError() Then
            priParametrisivu.DemandProjectGroup = loDemandProjectGroupResult.ReturnValue
            priParametrisivu.AsetaViewStateen(ViewState)

        Else
            loErrorResult.SBErr.SetError(loDemandProjectGroupResult.SBErr)
        End If

        Return loErrorResult
    End Function


    ''' <summary>
    ''' Runs the first-load chain on one connection. The order matters: opening the connection,
    ''' loading settings, filling the project group combo, then binding the grid. BindGrid reads
    ''' ddlProjectGroup.SelectedItem and ReturnFilter reads ddlProjectProperty, so both combos must
    ''' be filled before the grid is bound. The chain stops at the first error and the connection is
    ''' still closed.
    ''' </summary>
    Private Function FillData() As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult

        ' PROJEKTIN KENTTÄ
        '---------------------
        clsBOther.FillProjectPropertyCombo(ddlProjectProperty, _
                                           False, _
                                           String.Empty)

        ' The Using block disposes the connection even if a step throws. CloseConnection below
        ' covers the normal path.
        Using loConnection As New SqlClient.SqlConnection()
            Dim loOpenResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConnection, _
                                                                                                                 proApp.DB.ReturnConnectionString())
            If loOpenResult.HasError() Then
                loErrorResult.SBErr.SetError(loOpenResult.SBErr)
            End If
            loOpenResult = Nothing

            ' Each step replaces loErrorResult with its own result. A later step therefore runs
            ' only when every earlier one succeeded.
            If Not loErrorResult.HasError() Then
                loErrorResult = SetParameterPageValues(loConnection)
            End If

            If Not loErrorResult.HasError() Then
                loErrorResult = FillProjectGroup(loConnection)
            End If

            If Not loErrorResult.HasError() Then
                loErrorResult = BindGrid(loConnection)

            End If

            talnotec.db.SBDB.CloseConnection(loConnection)

        End Using

        Return loErrorResult
    End Function


    ''' <summary>
    ''' Opens a short-lived connection only to rebind the grid. The search, clear and delete
    ''' handlers call it because a postback holds no open connection.
    ''' </summary>
    Private Function BindGridWithNewConnection() As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult

        Using loConnection As New SqlClient.SqlConnection()
            Dim loOpenResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConnection, _
                                                                                       proApp.DB.ReturnConnectionString())
            If loOpenResult.HasError() Then
                loErrorResult.SBErr.SetError(loOpenResult.SBErr)
            End If
            loOpenResult = Nothing

            If Not loErrorResult.HasError() Then
                loErrorResult = BindGrid(loConnection)
            End If

            talnotec.db.SBDB.CloseConnection(loConnection)

        End Using

        Return loErrorResult
    End Function

    ''' <summary>
    ''' Fills ddlProjectGroup with the groups the user may read. The True flag and the VIE00001
    ''' resource text are passed along with it. Fill errors are copied into a new result rather than
    ''' returned directly.
    ''' </summary>
    Private Function FillProjectGroup(ByVal voConnection As SqlClient.SqlConnection) As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult

        Dim loFillResult As talnotec.Common.Bus.SBFunctionErrorResult = clsBOther.FillProjectGroupComboForUser(voConnection, _
                                                                                                        ddlProjectGroup, _
                                                                                                        proApp.USER, _
                                                                                                        clsBtyypit.pnuProjectGroupRights.enuRead, _
                                                                                                        True, _
                                                                                                        GetLocalResourceObject("VIE00001").ToString())
        If loFillResult.HasError Then
            loErrorResult.SBErr.SetError(loFillResult.SBErr)
        End If

        loFillResult = Nothing

        Return loErrorResult
    End Function

    ''' <summary>
    ''' Builds the WHERE clause piece by piece and the ORDER BY clause, then binds a data reader to
    ''' the grid. YLEYhdistaMJ joins each non-empty condition with " AND ". The read-rights
    ''' condition always comes first, followed by the group filter and then the text filter.
    ''' </summary>
    Private Function BindGrid(ByVal voConnection As SqlClient.SqlConnection) As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult

        Dim loDr As SqlClient.SqlDataReader

        Dim lsWhere As String = String.Empty
        Dim lsSearchWhere As String = String.Empty
        Dim lsOrderBy As String = String.Empty
        Dim lsSortWhere As String = String.Empty

        ' Tarkasteltavat projektit
        lsSearchWhere = clsBProject.ReturnProjectRightLevelWhere(clsBtyypit.pnuProjectRights.pniPROJECTREAD, proApp.USER, proApp.USER.UserAndNTGroupLoginWhere)
        ' lsWhere starts empty, so this first join yields only the read-rights condition.
        lsWhere = SBWebYle.YLEYhdistaMJ(lsWhere, lsSearchWhere, " AND ")

        ' Rajaukset:  YleProjektiRyhma:n valinta
        If ddlProjectGroup.SelectedItem.Value <> "-99999999" Then
            ' The value -99999999 skips this filter. Any other value restricts the rows to the
            ' selected YleProjektiRyhma_ID.
            lsSearchWhere = "YleProjektiRyhma_ID = " & talnotec.Common.Bus.SBFormat.UiToSQL_S_DB(ddlProjectGroup.SelectedItem.Value.ToString())
            lsWhere = SBWebYle.YLEYhdistaMJ(lsWhere, lsSearchWhere, " AND ")
        End If


        ' Rajaukset: Kent‰n s‰s‰ hakukriteerit
        lsSearchWhere = ReturnFilter()

        ' Onko hakuehto tyhj‰? Ei. Lis‰t‰‰n hakuehto.
        If Len(Trim$(lsSearchWhere)) <> 0 Then
            ' An empty filter from ReturnFilter adds nothing, so the rows are limited by rights
            ' and group only.
            lsWhere = SBWebYle.YLEYhdistaMJ(lsWhere, lsSearchWhere, " AND ")
        End If

        ' JŠRJESTELY
        ' =============
        ' Onko jŠrjestely valittu? Kyll‰. Lis‰t‰‰n jŠrjestely.
        lsSortWhere = talnotec.Common.Bus.SBFormat.RecoToBus_S(ViewState(VMY_SORT))
        If Len(Trim$(lsSortWhere)) <> 0 Then
            lsOrderBy = lsSortWhere

            'Onko jŠrjestelyehto tyhj‰? Kyll‰. Oletus.
        Else
            ' Default sort is by project code, then version, then name.
            lsOrderBy = "Projekti.ProjektiTunnus, Projekti.Versio, Projekti.Nimi"
        End If

        ' Bindaa data
        Dim loSelect As talnotec.Common.Bus.SBFunctionResult(Of SqlClient.SqlDataReader) = clsBProject.ReturnProjektiDataReader(lsWhere, lsOrderBy, voConnection, True, True, True, proApp.USER, proApp.USER.UserAndNTGroupLoginWhere)

        If Not loSelect.HasError() Then
            'bindas
            loDr = loSelect.ReturnValue
            ' Binding raises ItemCreated for each row while the reader is positioned on that row.
            ' That handler reads the current record from DataSource to build its confirm texts.
            dgProjects.DataSource = loDr
            dgProjects.DataBind()
            ' The reader is closed after binding, so the connection can be reused by the caller,
            ' for example ActivateProject. DataSource still references the closed reader
            ' afterwards.
            loDr.Close()
        Else
            loErrorResult.SBErr.SetError(loSelect.SBErr)
        End If
        loSelect = Nothing

        Return loErrorResult
    End Function


    ''' <summary>
    ''' Turns the selected property and the typed text into one SQL condition. An empty string means
    ''' no filter. Values from the combo other than 0, 1 and 2 also return an empty string.
    ''' </summary>
    Private Function ReturnFilter() As String

        Dim lsRet As String = String.Empty
        Dim lsProjectCondition As String = String.Empty

        '-----

        lsProjectCondition = talnotec.Common.Bus.SBFormat.UiToBus_S(tbProjectPropertyValue.Text)

        ' Asteri‰ kaytetaan kaikki merkit (myos 0 tai useita) synonuymi‰
        lsProjectCondition = lsProjectCondition.Replace("*", "%")

        ' CShort expects the combo values to be numeric.
        Select Case CShort(ddlProjectProperty.SelectedItem.Value)
            Case 0  ' Projektitunnus

                If Len(Trim$(lsProjectCondition)) <> 0 Then
                    ' For codes a trailing "%" is appended after the "*" replacement. For example
                    ' "AB*1" becomes "AB%1%", which matches codes such as "AB-17" or "ABX1".
                    lsProjectCondition = lsProjectCondition & "%"

                    ' Blank text leaves lsRet empty, so a code search with nothing typed does not
                    ' filter.
                    lsRet = talnotec.DB.SQL.SBSQLWhere.CreateSearchCondition("Projekti.Projektitunnus", lsProjectCondition, talnotec.DB.SQL.SBSQLWhere.pnuTextType.enuVarchar, _
                                                    False, talnotec.DB.SQL.SBSQLWhere.pnuSeachType.enuAlkaa)
                End If

            Case 1 'Project Name
                If Len(Trim$(lsProjectCondition)) <> 0 Then
                    ' Name search gets no extra "%" appended and passes True as the fourth
                    ' argument, unlike the code search above.
                    lsRet = talnotec.DB.SQL.SBSQLWhere.CreateSearchCondition("Projekti.Nimi", lsProjectCondition, talnotec.DB.SQL.SBSQLWhere.pnuTextType.enuVarchar, _
                                                    True, talnotec.DB.SQL.SBSQLWhere.pnuSeachType.enuAlkaa)
                End If

            Case 2 ' QMProject linked 
                ' Ignores the typed text and returns only projects whose enuAKPROJLinked customer
                ' field has ArvoN -1. ActivateProject writes that value.
                ' dllProjectProperty_SelectedIndexChanged clears and disables the text box for one
                ' combo entry.
                lsRet = "(Projekti.ID IN(SELECT Projekti_ID FROM AsiakasKentta WHERE Tunnus = 'enuAKPROJLinked' " & _
                    "AND ArvoN = -1))"

        End Select

        Return lsRet
    End Function

    ''' <summary>
    ''' Opens the project update page in change mode for the given project. Edit_Editoitavan_ID
    ''' holds the project ID and the sub ID is 0. DemandProjectGroup is copied so the target page
    ''' follows the same setting.
    ''' </summary>
    Private Sub Update(ByVal vID As Integer, vDisplayname As String, vProjectAccessRight As clsBtyypit.pnuProjectRights)
        Dim loParametrisivu As New clsUIParameters.clsUIParamQMProjectBrowser

        loParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
        loParametrisivu.Edit_Editoitavan_ID = vID
        loParametrisivu.Edit_Editoitavan_Ala_ID = 0
        loParametrisivu.ProjectDisplayName = vDisplayname
        loParametrisivu.Edit_ProjectAccessRight = vProjectAccessRight
        loParametrisivu.DemandProjectGroup = priParametrisivu.DemandProjectGroup

        proApp.UIS.puLoadPage.QMUpdateProjectPageLataa(Me, loParametrisivu)

    End Sub

    ''' <summary>
    ''' Hands the delete question to the question page instead of deleting here. The page is opened
    ''' in deletion mode and PROJECTDELETE question mode, with this browser as the caller form.
    ''' PreDelete uses it when it has a message for the user.
    ''' </summary>
    Private Sub GoToQuestionForm(ByVal vProject_ID As Integer, ByVal vQuestion As String, vProjectAccessRight As clsBtyypit.pnuProjectRights, vProjectDisplayName As String)
        Dim loParametrisivu As New clsUIParameters.clsUIParamQMProjectBrowserUpdate

        loParametrisivu.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectBrowser
        loParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaPoisto
        loParametrisivu.Project_ID = vProject_ID
        loParametrisivu.Sub_ID = 0
        loParametrisivu.ProjectDisplayName = vProjectDisplayName
        loParametrisivu.ProjectAccessRight = vProjectAccessRight
        loParametrisivu.Question = vQuestion
        loParametrisivu.QuestionMode = clsBtyypit.pnuQuestionFormMode.pniPROJECTDELETE

        proApp.UIS.puLoadPage.QuestionPageLataa(Me, loParametrisivu)
    End Sub

    ''' <summary>
    ''' Marks a project as active within the licensed limit. When the limit is reached, the oldest
    ''' active project matching the rights condition is deactivated first. For example, with 5
    ''' allowed and 3 active, the project is activated directly. With 5 allowed and 5 active, the
    ''' oldest active project is set to 0 and then the requested one to -1. Any message is shown
    ''' after the connection closes, and the grid is rebound on success.
    ''' </summary>
    Private Function ActivateProject(vProject_ID As Integer) As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult
        Dim lnActivatedProjectCount As Integer
        Dim lnAllowedProjectCount As Integer
        Dim lnUserRights As Integer
        Dim lbToActivate As Boolean
        Dim lsWhere As String = ""
        Dim lnProject_ID As Integer
        Dim lsProjectDisplayName As String = ""
        Dim lsMessage As String = ""
        Dim lsActiveProjectDisplayName As String = ""


        Using loConnection As New SqlClient.SqlConnection()
            Dim loOpenResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConnection,
                                                                                                                 proApp.DB.ReturnConnectionString())
            If loOpenResult.HasError() Then
                loErrorResult.SBErr.SetError(loOpenResult.SBErr)
            End If
            loOpenResult = Nothing

            If Not loErrorResult.HasError() Then
                ' Current number of activated projects, compared with the allowed count below.
                Dim loLicenseResult As talnotec.Common.Bus.SBFunctionResult(Of Integer) = clsBLicenses.ReturnActivatedExpressProjectCount(loConnection)
                If Not loLicenseResult.HasError() Then
                    lnActivatedProjectCount = loLicenseResult.ReturnValue
                Else
                    loErrorResult.SBErr.SetError(loLicenseResult.SBErr)
                End If
                loLicenseResult = Nothing

            End If

            If Not loErrorResult.HasError() Then
                Dim loLicenseResult As talnotec.Common.Bus.SBFunctionResult(Of Integer?) = clsBLicenses.ReturniLinkActivationQuantityFromDB(loConnection)
                If Not loLicenseResult.HasError() Then
                    ' A missing allowed quantity is treated as an error with resource text
                    ' ERR00019, so nothing is activated or deactivated.
                    If loLicenseResult.ReturnValue.HasValue Then
                        lnAllowedProjectCount = loLicenseResult.ReturnValue.Value
                    Else
                        loErrorResult.SBErr.SetError(-999999, Resources.Resource.ERR00019)
                    End If
                Else
                    loErrorResult.SBErr.SetError(loLicenseResult.SBErr)
                End If
                loLicenseResult = Nothing

            End If

            If Not loErrorResult.HasError() Then
                ' Strictly less than, so reaching the allowed count exactly sends control to the
                ' deactivate-oldest branch.
                If lnActivatedProjectCount < lnAllowedProjectCount Then
                    lbToActivate = True
                Else
                    Dim loDemandWriteAccessToDeactivateResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = ciSettings.GetDemandWriteAccessToDeactivate(loConnection)
                    If Not loDemandWriteAccessToDeactivateResult.HasError Then
                        ' When the setting is on, only projects the user can write to are
                        ' candidates for deactivation. Otherwise lsWhere stays empty and the
                        ' oldest active project of any user may be chosen.
                        If loDemandWriteAccessToDeactivateResult.ReturnValue Then
                            lsWhere = clsBProject.ReturnProjectRightLevelWhere(clsBtyypit.pnuProjectRights.pniPROJECTWRITE,
                                                                                proApp.USER,
                                                                                proApp.USER.UserAndNTGroupLoginWhere)
                        Else
                            lsWhere = String.Empty
                        End If
                    Else
                        loErrorResult.SBErr.SetError(loDemandWriteAccessToDeactivateResult.SBErr)
                    End If
                    loDemandWriteAccessToDeactivateResult = Nothing

                    ' Ongelma: ladattavakin projekti tulee mukaan. Tarvitaan asiakaskenttä.
                    If Not loErrorResult.HasError() Then

                        Using loOldestActivatedProjectIDResult As talnotec.Common.Bus.SBFunctionResult(Of Integer?) = selranix.common.clsBProject.ReturnOldestActivatedProjectID(lsWhere, loConnection)
                            If Not loOldestActivatedProjectIDResult.HasError Then
                                ' A value means an older active project exists that can make room.
                                ' No value leaves lbToActivate False and reports VIE00013 instead.
                                If loOldestActivatedProjectIDResult.ReturnValue.HasValue() Then
                                    lnProject_ID = loOldestActivatedProjectIDResult.ReturnValue

                                    ' Deactivates the oldest project by writing 0 to the same
                                    ' customer field that activation sets to -1.
                                    Dim loRemoveActivatedResult As talnotec.Common.Bus.SBFunctionErrorResult = selranix.common.clsBCustomerField.SetCustomerField_I(loConnection, lnProject_ID, Nothing, "enuAKPROJLinked", 0)
                                    If Not loRemoveActivatedResult.HasError Then
                                        lbToActivate = True
                                    Else
                                        loErrorResult.SBErr.SetError(loRemoveActivatedResult.SBErr)
                                    End If
                                    loRemoveActivatedResult = Nothing

                                    If Not loErrorResult.HasError() Then

                                        ' The user's rights level on the deactivated project
                                        ' decides whether the message may name that project.
                                        Using loProjectUserRights As talnotec.Common.Bus.SBFunctionResult(Of Integer) = selranix.common.clsBProject.PalautaProjektinOikeusAste(loConnection, lnProject_ID, proApp.USER.GalteDor, proApp.USER.UserAndNTGroupLoginWhere())
                                            If Not loProjectUserRights.HasError Then
                                                lnUserRights = loProjectUserRights.ReturnValue
                                            Else
                                                loErrorResult.SBErr.SetError(loProjectUserRights.SBErr)
                                            End If
                                        End Using

                                    End If

                                    ' On an error the jump skips building the message and lands at
                                    ' the end of the Using block. The error check before
                                    ' activation then prevents the new project from being set to
                                    ' -1.
                                    If loErrorResult.HasError() Then
                                        GoTo OngelmaSirkkeli
                                    End If

                                    ' Jos projektin käyttäjän oikeudet ajetulle projektille
                                    If lnUserRights >= 1 Then
                                        Using loProjectIDResult As talnotec.Common.Bus.SBFunctionResult(Of String) = clsBProject.PalautaProjektinTunnistetiedot(lnProject_ID, loConnection)
                                            If Not loProjectIDResult.HasError Then
                                                lsActiveProjectDisplayName = loProjectIDResult.ReturnValue
                                            Else
                                                loErrorResult.SBErr.SetError(loProjectIDResult.SBErr)
                                            End If
                                        End Using
                                        lsMessage = String.Format(GetLocalResourceObject("VIE00010").ToString(), lsActiveProjectDisplayName, lnAllowedProjectCount)
                                    Else
                                        lsMessage = String.Format(GetLocalResourceObject("VIE00005").ToString(), lnAllowedProjectCount)

                                    End If

                                Else
                                    ' No project could be deactivated, so the requested project
                                    ' stays inactive. The message names it and the limit.
                                    Using loProjectIDResult As talnotec.Common.Bus.SBFunctionResult(Of String) = clsBProject.PalautaProjektinTunnistetiedot(vProject_ID, loConnection)
                                        If Not loProjectIDResult.HasError Then
                                            lsProjectDisplayName = loProjectIDResult.ReturnValue
                                            lsMessage = String.Format(GetLocalResourceObject("VIE00013").ToString(), lsProjectDisplayName, lnAllowedProjectCount)
                                        Else
                                            loErrorResult.SBErr.SetError(loProjectIDResult.SBErr)
                                        End If
                                    End Using

                                End If
                            Else
                                loErrorResult.SBErr.SetError(loOldestActivatedProjectIDResult.SBErr)
                            End If
OngelmaSirkkeli:
                        End Using


                    End If
                End If
            End If


            If Not loErrorResult.HasError Then
                If lbToActivate Then
                    ' Activation is a write of -1 to the enuAKPROJLinked field of the requested
                    ' project. The filter in ReturnFilter and IsProjectActive both read this
                    ' convention.
                    Dim loAddActivatedResult As talnotec.Common.Bus.SBFunctionErrorResult = selranix.common.clsBCustomerField.SetCustomerField_I(loConnection, vProject_ID, Nothing, "enuAKPROJLinked", -1)
                    If loAddActivatedResult.HasError Then
                        loErrorResult.SBErr.SetError(loAddActivatedResult.SBErr)
                    End If
                    loAddActivatedResult = Nothing

                End If
            End If


            If Not loErrorResult.HasError() Then
                ' The grid is rebound on the same connection so the new active states are shown.
                loErrorResult = BindGrid(loConnection)

            End If

        End Using

        ' The message is written even when activation succeeded, such as after an older project
        ' was deactivated. A blank message shows nothing.
        If Len(Trim$(lsMessage)) <> 0 Then
            DirectCast(Page, SBPage).VirheKirjoita(-999999, lsMessage)
        End If

        Return loErrorResult
    End Function


    ''' <summary>
    ''' Deactivates one project by writing 0 to its enuAKPROJLinked field, then rebinds the grid on
    ''' the same connection. No limit or rights check is made here.
    ''' </summary>
    Private Function RemoveActive(vProject_ID As Integer) As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult

        Using loConnection As New SqlClient.SqlConnection()
            Dim loOpenResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConnection, _
                                                                                                                 proApp.DB.ReturnConnectionString())
            If loOpenResult.HasError() Then
                loErrorResult.SBErr.SetError(loOpenResult.SBErr)
            End If
            loOpenResult = Nothing

            If Not loErrorResult.HasError() Then
                Dim loRemoveActivatedResult As talnotec.Common.Bus.SBFunctionErrorResult = selranix.common.clsBCustomerField.SetCustomerField_I(loConnection, vProject_ID, Nothing, "enuAKPROJLinked", 0)
                If loRemoveActivatedResult.HasError Then
                    loErrorResult.SBErr.SetError(loRemoveActivatedResult.SBErr)
                End If
                loRemoveActivatedResult = Nothing
            End If

            If Not loErrorResult.HasError() Then
                loErrorResult = BindGrid(loConnection)

            End If

        End Using

        Return loErrorResult
    End Function


    ''' <summary>
    ''' Runs the checks before deleting a project and deletes it directly when nothing blocks it. A
    ''' protected project sends the user to the password form. If the project cannot be deleted or
    ''' is locked, a message is written. When budget data makes a question needed, it goes to the
    ''' question form. The returned result carries only database errors, and the caller rebinds the
    ''' grid when it has none.
    ''' </summary>
    Private Function PreDelete(ByVal vProject_ID As Integer, ByVal vProjectAccessRight As clsBtyypit.pnuProjectRights, vProjectDisplayName As String) As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loErrorResult As New talnotec.Common.Bus.SBFunctionErrorResult

        Dim lsUserMessage As String = String.Empty
        Dim lbLocked As Boolean = False
        Dim lbDeletable As Boolean = False
        Dim loTransaction As SqlClient.SqlTransaction
        Dim lbProtected_AskPW As Boolean = False

        ' CONNECTION 1 
        '--------------
        Using loConnection As New SqlClient.SqlConnection()
            Dim loOpenResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConnection, _
                                                                                                                 proApp.DB.ReturnConnectionString())
            If Not loOpenResult.HasError() Then

                ' ONKO PROJEKTI SUOJATTU SE KÄYTTÄVÄ 
                Dim loProjectProtected_AskPW As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = proApp.ProjectProtection.ProjectProtectedAskPW(vProject_ID, loConnection)
                If Not loProjectProtected_AskPW.HasError() Then
                    lbProtected_AskPW = loProjectProtected_AskPW.ReturnValue
                Else
                    loErrorResult.SBErr.SetError(loProjectProtected_AskPW.SBErr)
                End If
                loProjectProtected_AskPW = Nothing

                ' MUUTEN POISTOTARKISTUS
                If Not loErrorResult.HasError() And Not lbProtected_AskPW Then

                    ' The user's rights and restricted status decide whether the user may delete
                    ' the project. False only sets lbDeletable to False, which later shows
                    ' VIE00007.
                    Dim loCanDeleteResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = selranix.common.clsBProject.CanUserDeleteProject(loConnection, vProject_ID, proApp.USER.GalteDor, proApp.USER.TCMRestrictedUser(), proApp.USER.UserAndNTGroupLoginWhere())
                    If Not loCanDeleteResult.HasError() Then
                        If loCanDeleteResult.ReturnValue Then
                            lbDeletable = True

                            ' The budget check below runs only when this call returns False. Its
                            ' argument 7 is passed through unchanged.
                            Dim loOnkoProjektiKaytossaLaskennassaResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = selranix.common.clsBProject.HaeOnkoProjektiMuissaLaskelmissa(loConnection, Nothing, vProject_ID, 7)

                            If Not loOnkoProjektiKaytossaLaskennassaResult.HasError Then
                                If Not loOnkoProjektiKaytossaLaskennassaResult.ReturnValue Then

                                    Dim loOnkoProjektillaTalousarvioResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = selranix.common.clsBProject.PalautaOnkoProjektillaTalousArvioTietoja(loConnection, vProject_ID)

                                    If Not loOnkoProjektillaTalousarvioResult.HasError Then
                                        If loOnkoProjektillaTalousarvioResult.ReturnValue Then
                                            ' A non-empty lsUserMessage both blocks the direct
                                            ' delete below and routes the user to GoToQuestionForm
                                            ' with this text.
                                            lsUserMessage = GetLocalResourceObject("VIE00004").ToString()
                                        End If
                                    Else
                                        loErrorResult.SBErr.SetError(loOnkoProjektillaTalousarvioResult.SBErr)
                                    End If

                                    loOnkoProjektillaTalousarvioResult = Nothing


                                End If
                            Else
                                loErrorResult.SBErr.SetError(loOnkoProjektiKaytossaLaskennassaResult.SBErr)
                            End If
                            loOnkoProjektiKaytossaLaskennassaResult = Nothing

                        Else
                            lbDeletable = False
                        End If
                    Else
                        loErrorResult.SBErr.SetError(loCanDeleteResult.SBErr)
                    End If
                    loCanDeleteResult = Nothing

                    ' Lukkoinfot haetaan vain mikäli projekti on poistettavissa
                    If Not loErrorResult.HasError() And lbDeletable Then

                        ' The lock state is only fetched for deletable projects. For others
                        ' lbLocked stays False, and the not-deletable message wins.
                        Dim loProjectIsLockedResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = selranix.common.clsBProject.ProjectLocked(loConnection, vProject_ID)

                        If Not loProjectIsLockedResult.HasError() Then
                            lbLocked = loProjectIsLockedResult.ReturnValue
                        Else
                            loErrorResult.SBErr.SetError(loProjectIsLockedResult.SBErr)
                        End If
                        loProjectIsLockedResult = Nothing

                    End If

                    ' Deletes only when no error occurred, the project is deletable and unlocked,
                    ' and no question is pending. The delete runs in its own transaction on this
                    ' connection.
                    If Not loErrorResult.HasError() And lbDeletable And Not lbLocked And lsUserMessage.Length = 0 Then
                        loTransaction = loConnection.BeginTransaction()
                        Dim loDeleteResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = selranix.common.clsBProject.SuoritaPoistaProjektiTarjousLaskennasta(loConnection, loTransaction, vProject_ID, 0)
                        If Not loDeleteResult.HasError() Then
                            ' Commit on success and roll back on failure, so a failed delete
                            ' leaves no partial changes.
                            loTransaction.Commit()
                        Else
                            loTransaction.Rollback()
                            loErrorResult.SBErr.SetError(loDeleteResult.SBErr)
                        End If
                        loDeleteResult = Nothing
                    End If

                End If
                talnotec.db.SBDB.CloseConnection(loConnection)

            Else
                loErrorResult.SBErr.SetError(loOpenResult.SBErr)
            End If
            loOpenResult = Nothing

        End Using

        ' The follow-up action is chosen only after the connection has been released, and only
        ' when no database error occurred. Protection is checked first, then deletability, then
        ' the lock.
        If Not loErrorResult.HasError() Then
            If lbProtected_AskPW Then

                PasswordForm(vProject_ID, vProjectAccessRight, vProjectDisplayName)

            Else

                If lbDeletable Then
                    If Not lbLocked Then

                        ' With no message the project was already deleted above, and nothing more
                        ' is shown.
                        If lsUserMessage.Length > 0 Then
                            GoToQuestionForm(vProject_ID, lsUserMessage, vProjectAccessRight, vProjectDisplayName)
                        End If

                    Else
                        DirectCast(Page, SBPage).VirheKirjoita(-999999, GetLocalResourceObject("VIE00006").ToString())
                    End If

                Else
                    DirectCast(Page, SBPage).VirheKirjoita(-999999, GetLocalResourceObject("VIE00007").ToString())
                End If

            End If

        End If

        loTransaction = Nothing

        Return loErrorResult
    End Function

    ''' <summary>
    ''' Opens the project password page for a protected project. This browser is passed as the
    ''' caller form and the display name is used as the heading.
    ''' </summary>
    Private Sub PasswordForm(vProject_ID As Integer, vProjectAccessRight As clsBtyypit.pnuProjectRights, vProjectDisplayName As String)
        Dim loParametrisivu As New clsUIParameters.clsUIParamQMProjectPassword

        loParametrisivu.Project_ID = vProject_ID
        loParametrisivu.ProjectAccessRight = vProjectAccessRight
        loParametrisivu.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectBrowser
        loParametrisivu.Heading = vProjectDisplayName

        proApp.UIS.puLoadPage.QMProjectPasswordPageLataa(Me, loParametrisivu)

    End Sub

    ''' <summary>
    ''' Handles the grid buttons. The project ID comes from the row's data key, not from a cell.
    ''' Command names are compared in upper case, so "Edit" and "EDIT" act alike. Activate,
    ''' remove-active and delete show their errors on the page. Edit and delete take the display
    ''' text from cell 7 and the rights level from cell 8.
    ''' </summary>
    Private Sub dgProjects_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjects.ItemCommand
        Dim lnProject_ID As Integer
        Dim lsProjectDisplayName As String = String.Empty

        ' DataKeys is indexed by the row's ItemIndex. RecoToBus_Int turns the key into an Integer
        ' project ID.
        lnProject_ID = talnotec.Common.Bus.SBFormat.RecoToBus_Int(dgProjects.DataKeys(e.Item.ItemIndex))

        Select Case UCase(e.CommandName)
            Case "ACTIVATE"
                Dim loErrorResult As talnotec.Common.Bus.SBFunctionErrorResult = ActivateProject(lnProject_ID)
                If loErrorResult.HasError Then
                    DirectCast(Page, SBPage).VirheNayta(loErrorResult.SBErr)
                End If
                loErrorResult = Nothing

            Case "REMOVEACTIVE"
                Dim loErrorResult As talnotec.Common.Bus.SBFunctionErrorResult = RemoveActive(lnProject_ID)
                If loErrorResult.HasError Then
                    DirectCast(Page, SBPage).VirheNayta(loErrorResult.SBErr)
                End If
                loErrorResult = Nothing

            Case "EDIT"
                ' The cell 7 text is shortened through ReturnProjectDisplayName with 20. The cell
                ' 8 text is converted to pnuProjectRights, so that cell must hold a number.
                Update(lnProject_ID, selranix.common.clsBProject.ReturnProjectDisplayName(e.Item.Cells(7).Text, 20), CType(e.Item.Cells(8).Text, clsBtyypit.pnuProjectRights))

            Case "DELETE"

                ' The full cell 7 text, not shortened, is passed on as the display name for the
                ' password or question page.
                Dim loErrorResult As talnotec.Common.Bus.SBFunctionErrorResult = PreDelete(lnProject_ID, CType(e.Item.Cells(8).Text, clsBtyypit.pnuProjectRights), e.Item.Cells(7).Text)
                If Not loErrorResult.HasError() Then
                    ' The grid is rebound on a new connection because PreDelete may have deleted
                    ' the row. This runs even when PreDelete only wrote a message or opened
                    ' another page.
                    Dim loRefreshErrorResult As talnotec.Common.Bus.SBFunctionErrorResult = BindGridWithNewConnection()
                    If loRefreshErrorResult.HasError Then
                        DirectCast(Page, SBPage).VirheNayta(loRefreshErrorResult.SBErr)
                    End If
                    loRefreshErrorResult = Nothing


                Else
                    DirectCast(Page, SBPage).VirheNayta(loErrorResult.SBErr)
                End If
                loErrorResult = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' Called from the grid markup to choose a button image. Matching ignores case. Unknown types
    ''' return an empty string, so such a button has no image URL.
    ''' </summary>
    Function GridHaeImageURL(ByVal vTyyppi As String) As String
        '       Annettu teksti kannasta
        GridHaeImageURL = ""
        Select Case UCase$(vTyyppi)
            Case "DATAGRIDDELETE"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonDelete()
            Case "DATAGRIDEDIT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonEdit()
        End Select
    End Function

    ''' <summary>
    ''' Attaches a JavaScript confirm to the delete, activate and remove-active buttons of each data
    ''' row. The project code, version and name are read from the record that the reader is on while
    ''' the grid binds.
    ''' </summary>
    Private Sub dgProjects_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjects.ItemCreated
        Dim lsProjektiNimi As String = Nothing

        ' Header and footer rows have an ItemIndex of -1 and carry no record, so they are skipped.
        If e.Item.ItemIndex > -1 Then
            Dim loDr As SqlClient.SqlDataReader
            Dim lsConfirmMessage As String
            Dim liebImageButtonDelete As ImageButton
            Dim liebImageButtonActivate As ImageButton
            Dim liebImageButtonRemoveActive As ImageButton

            'Nappien confirmit
            loDr = DirectCast(dgProjects.DataSource, SqlClient.SqlDataReader)
            ' When rows are rebuilt without a bind, DataSource is Nothing. The buttons then get no
            ' confirm, as BindGrid only ever sets a reader here.
            If Not (loDr Is Nothing) Then

                Dim lsProjektiTunnus As String = talnotec.Common.Bus.SBFormat.RecoToBus_S(loDr.Item("ProjektiTunnus"))
                Dim lsVersio As String = talnotec.Common.Bus.SBFormat.RecoToBus_S(loDr.Item("Versio"))
                Dim lsNimi As String = talnotec.Common.Bus.SBFormat.RecoToBus_S(loDr.Item("Nimi"))


                ' Example: code "P100", version "2" and name "Hall" give "P100_2_Hall".
                lsProjektiNimi = lsProjektiTunnus & "_" & lsVersio & "_" & lsNimi
                ' The joined name is embedded between single quotes in a script string below.
                ' Characters removed by YleRemoveForbiddenScriptMarks cannot end that string
                ' early.
                lsProjektiNimi = SBWebYle.YleRemoveForbiddenScriptMarks(lsProjektiNimi)

                'Delete:
                liebImageButtonDelete = DirectCast(e.Item.FindControl("imgDelete"), ImageButton)
                lsConfirmMessage = String.Format(GetLocalResourceObject("VIE00003").ToString(), lsProjektiNimi)
                ' confirm returns False when the user cancels. Returning it from onclick stops the
                ' button's postback, so the ItemCommand handler never runs.
                liebImageButtonDelete.Attributes.Add("onclick", "return confirm('" & lsConfirmMessage & "');")

                'Activate:
                liebImageButtonActivate = DirectCast(e.Item.FindControl("imbActivate"), ImageButton)
                lsConfirmMessage = String.Format(GetLocalResourceObject("VIE00011").ToString(), lsProjektiNimi)
                liebImageButtonActivate.Attributes.Add("onclick", "return confirm('" & lsConfirmMessage & "');")

                'Remove active:
                liebImageButtonRemoveActive = DirectCast(e.Item.FindControl("imbRemoveActive"), ImageButton)
                lsConfirmMessage = String.Format(GetLocalResourceObject("VIE00012").ToString(), lsProjektiNimi)
                liebImageButtonRemoveActive.Attributes.Add("onclick", "return confirm('" & lsConfirmMessage & "');")
            End If


        End If
    End Sub

    ''' <summary>
    ''' Disables the value text box when the chosen property's text equals resource VIE00009. The
    ''' box is cleared on every change, so text typed for one property never filters another.
    ''' </summary>
    Protected Sub dllProjectProperty_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlProjectProperty.SelectedIndexChanged
        If ddlProjectProperty.SelectedItem.Text = GetLocalResourceObject("VIE00009").ToString() Then
            tbProjectPropertyValue.Enabled = False
        Else
            tbProjectPropertyValue.Enabled = True
        End If
        tbProjectPropertyValue.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Any nonzero value counts as active, such as the -1 stored by ActivateProject. Only 0 counts
    ''' as inactive.
    ''' </summary>
    Protected Function IsProjectActive(vActive As Integer) As Boolean
        If vActive <> 0 Then
            IsProjectActive = True
        Else
            IsProjectActive = False
        End If
    End Function

    ''' <summary>
    ''' Used by the grid to decide whether a row offers a rights-dependent action. Restricted users
    ''' always get False. Other users get True from level 2 up, for example False for 1 and True for
    ''' 3.
    ''' </summary>
    Protected Function GridGetProjectAccessRight(vAccessRight As clsBtyypit.pnuProjectRights) As Boolean
        Dim lbRight As Boolean = False
        If proApp.USER.TCMRestrictedUser Then
            lbRight = False
        Else
            Select Case vAccessRight
                Case Is >= 2
                    lbRight = True
            End Select
        End If
        Return lbRight
    End Function

    Protected Sub lnbAddProject_Click(sender As Object, e As EventArgs) Handles lnbAddProject.Click
        GoToAddProject()
    End Sub

    ''' <summary>
    ''' Opens the project properties page in add mode with ID 0. It does so only when
    ''' CheckIsRightToAddProject allows it. Otherwise VIE00008 is shown, or the rights check error
    ''' is written to the main form.
    ''' </summary>
    Private Sub GoToAddProject()
        Dim loRightResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = CheckIsRightToAddProject()

        If Not loRightResult.HasError() Then
            If loRightResult.ReturnValue Then
                Dim loParametrisivu As New clsUIParameters.clsUIParamQMProjectBrowser

                loParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
                loParametrisivu.Edit_Editoitavan_ID = 0
                loParametrisivu.DemandProjectGroup = priParametrisivu.DemandProjectGroup

                proApp.UIS.puLoadPage.QMUpdateProjectPropertiesPageLataa(Me, loParametrisivu)
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999997, GetLocalResourceObject("VIE00008").ToString())
            End If
        Else
            proApp.UIS.puMainForm.VirheKirjoita(loRightResult.SBErr.ErrorNumber, loRightResult.SBErr.UserFriendlyMessageText)
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the user may add a project. When DemandProjectGroup is off, the answer is
    ''' True without touching the database. When it is on, the user needs write rights to at least
    ''' one project group. A database error is returned in SBErr and ReturnValue is left unset.
    ''' </summary>
    Private Function CheckIsRightToAddProject() As talnotec.Common.Bus.SBFunctionResult(Of Boolean)
        Dim loFunction As New talnotec.Common.Bus.SBFunctionResult(Of Boolean)

        If priParametrisivu.DemandProjectGroup Then

            Using loConnection As New SqlClient.SqlConnection()
                Dim loOpenResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConnection, proApp.DB.ReturnConnectionString())
                If Not loOpenResult.HasError() Then

                    Dim loHasUserAnyRightToProjectGroupResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = selranix.common.clsBOther.HasUserAnyRightToProjectGroup(loConnection, proApp.USER.GalteDor, proApp.USER.UserAndNTGroupLoginWhere(), selranix.common.clsBTyypit.pnuProjectGroupRights.enuWrite)
                    If loHasUserAnyRightToProjectGroupResult.HasError() Then
                        loFunction.SBErr.SetError(loHasUserAnyRightToProjectGroupResult.SBErr)
                    Else
                        If loHasUserAnyRightToProjectGroupResult.ReturnValue Then
                            loFunction.ReturnValue = True
                        Else
                            loFunction.ReturnValue = False
                        End If
                    End If
                Else
                    loFunction.SBErr.SetError(loOpenResult.SBErr)
                End If
                ' The connection is closed whether or not it opened successfully.
                talnotec.db.SBDB.CloseConnection(loConnection)
                loOpenResult = Nothing

            End Using
        Else
            loFunction.ReturnValue = True
        End If

        Return loFunction
    End Function

    Protected Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        ' Rebinds with the current group, property and text, so changing the filters has no effect
        ' until a search or clear.
        Dim loErrorResult As talnotec.Common.Bus.SBFunctionErrorResult = BindGridWithNewConnection()
        If loErrorResult.HasError Then
            DirectCast(Page, SBPage).VirheNayta(loErrorResult.SBErr)
        End If
        loErrorResult = Nothing
    End Sub

    Protected Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        ' Clears only the text. The selected group and property stay, so the grid is rebound with
        ' those filters alone.
        tbProjectPropertyValue.Text = String.Empty
        Dim loErrorResult As talnotec.Common.Bus.SBFunctionErrorResult = BindGridWithNewConnection()
        If loErrorResult.HasError Then
            DirectCast(Page, SBPage).VirheNayta(loErrorResult.SBErr)
        End If
        loErrorResult = Nothing
    End Sub

End Class
End Namespace
