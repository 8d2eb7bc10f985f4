' Backs a user control that edits the properties of one project or creates a new one, choosing
' between the two by the editing state held in priParametrisivu. On the first request Page_Load
' loads that parameter object and keeps it in ViewState. FillForm then opens one connection,
' checks whether the project asks for a password, fills the four combos, and either loads the
' stored project and restricts it by access rights or sets new-project defaults. Saving runs
' CheckInput, builds a typed project row from the controls in GetDataRowFromUI, stores it, and
' then writes country and coordinates as customer fields of the returned project ID. The combo
' value "-1" marks an unchosen entry, stored as null except for the required classification
' system, and "-2" marks an explicit no-group choice. Cancel and a successful save both leave
' through SiirryTakaisin, whose target page depends on the same editing state.
Imports talnotec.Common.Bus
Imports talnotec.db
Imports System.Data.SqlClient
Imports System.Web.UI


Namespace Admin
Public Class ctfQMUpdateProjectProperties
    Inherits SBUserControl

#Region "Controls"
    ''' <summary>
    ''' Server controls declared for the markup of this control; SetFormByRights sets the Enabled
    ''' state of the input fields and the visibility of UltraWebTab1 and cmdSave, so a new input
    ''' field also needs a line there.
    ''' </summary>
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblHeading As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tblTab As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents UltraWebTab1 As Global.Infragistics.WebUI.UltraWebTab.UltraWebTab
    Protected WithEvents Panel1 As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents tblInfo As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblGroup As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlGroup As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblIdentification As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblNumber As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtNumber As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblVersion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtVersion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblClassificationsHeading As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblClassificationSystem As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlClassificationSystem As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblBuildingType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlBuildingType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblProjectType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlProjectType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblAddressHeading As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblStreet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtStreet As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblPostalCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtPostalCode As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblCity As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtCity As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblCountry As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtCountry As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblCoordinatesHeading As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblLongitude As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtLongitude As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblLatitude As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtLatitude As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblRequiredField As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Panel2 As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents tbDescription As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents txtDescription As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Shown by SetMemoText when the stored description holds RTF; txtDescription then carries only
    ''' the extracted plain text and stays disabled.
    ''' </summary>
    Protected WithEvents lblRTFFormatUsed As Global.System.Web.UI.WebControls.Label
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
#End Region

#Region "variables"
    ''' <summary>
    ''' Page parameters read by nearly every method: editing state, edited project ID, access right,
    ''' group requirement and the RTF flag. The field initializer gives each request a fresh
    ''' instance, which Page_Load either replaces with the loaded parameters or fills from
    ''' ViewState, so Page_Load must run before any other method reads it.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIParamQMProjectBrowser
#End Region

#Region "Constants"
    ''' <summary>
    ''' Resource key for the text of the placeholder entries whose value is "-1".
    ''' </summary>
    Const VMY_RESOURCEKEY_COMBO_NULLTEXT As String = "ComboEmptyValueString"
    ''' <summary>
    ''' Combo value of the explicit no-group entry; GetDataRowFromUI stores it, like "-1", as a null
    ''' group, but CheckInput only rejects "-1", so this entry satisfies DemandProjectGroup.
    ''' </summary>
    Const VMY_COMBOVALUE_NO_GROUP As String = "-2"
#End Region

#Region "Form Events"


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A marker in ViewState, not IsPostBack, separates the first load of the parameters from
        ' later ones. The first time, the parameters come from the shared parameter store for this
        ' form type and are written into ViewState; afterwards they are only read back, so later
        ' changes in the store do not reach this page.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectProperties, 0)
            ' Without stored parameters a default instance is used, so later code never sees
            ' Nothing here.
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIParamQMProjectBrowser
            End If
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            ' Any non-Nothing value works as the marker; only its presence is tested.
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' Form filling and the client script run only on the first request; on postbacks the
        ' controls keep their posted content, and refilling here, before the click handlers run,
        ' would overwrite what the user typed.
        If Not IsPostBack Then
            Dim vlrErrors As SBFunctionErrorResult

            vlrErrors = FillForm()
            If vlrErrors.HasError Then
                ' Load errors are shown on the hosting SBPage, so this control must sit on a page
                ' of that type or the DirectCast throws InvalidCastException.
                DirectCast(Me.Page, SBPage).VirheNayta(vlrErrors.SBErr)
            End If
            vlrErrors = Nothing

            MakeClientScripts()

        End If

        ' Runs on every request and only moves the focus to ddlGroup.
        AsetaDefaultButton()

    End Sub

    Private Sub AsetaDefaultButton()
        ddlGroup.Focus()
    End Sub

    ''' <summary>
    ''' Fills the form through one connection. In the pniEditointiTilaMuutos state the password
    ''' protection of the project is checked first; when a password is requested, nothing else is
    ''' filled and PasswordForm is called after the connection is closed. Otherwise the combos are
    ''' filled, and then either the stored project is loaded and restricted by rights, or the
    ''' defaults for a new project are set. Steps after a failure are skipped, except that
    ''' SetFormByRights still runs after SetFormForProject and adds its own error.
    ''' </summary>
    Private Function FillForm() As SBFunctionErrorResult
        Dim vlrErrors As SBFunctionErrorResult
        Dim vbSetFormForDefaultAlternative As Boolean
        Dim vbIsPasswordRequested As Boolean
        Dim vlrResult As SBFunctionResult(Of Boolean)

        vlrErrors = New SBFunctionErrorResult
        vbSetFormForDefaultAlternative = True
        vbIsPasswordRequested = False

        Using vlpConnection As New SqlConnection
            ' A failed open is recorded but does not leave the Using block; the HasError checks
            ' below then skip the combo and form filling.
            vlrResult = SBDB.OpenConnection(vlpConnection, proApp.DB.ReturnConnectionString())
            If vlrResult.HasError Then
                vlrErrors.SBErr.SetError(vlrResult.SBErr)
            End If

            If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
                Dim vlrPWProtection As talnotec.Common.Bus.SBFunctionResult(Of Boolean)
                vlrPWProtection = proApp.ProjectProtection.ProjectProtectedAskPW(SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID), vlpConnection)
                If Not vlrPWProtection.HasError Then
                    ' A True ReturnValue means the password page must come first, so the default
                    ' filling below is suppressed.
                    vbIsPasswordRequested = vlrPWProtection.ReturnValue
                    If vbIsPasswordRequested Then
                        vbSetFormForDefaultAlternative = False
                    End If
                Else
                    vlrErrors.SBErr.SetError(vlrPWProtection.SBErr)
                End If
            End If

            If vbSetFormForDefaultAlternative Then
                If Not vlrErrors.HasError Then
                    ' FillCombos must run before the project values or the new-project defaults
                    ' are applied, since those methods work on the lists it fills.
                    vlrErrors = FillCombos(vlpConnection)
                End If
                If Not vlrErrors.HasError Then
                    If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
                        ' SetFormForProject sets the RTF flag through SetMemoText, and
                        ' SetFormByRights reads that flag to decide whether txtDescription may be
                        ' edited, so this order must be kept.
                        vlrErrors = SetFormForProject(SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID), vlpConnection)
                        Dim vlrErrors2 As SBFunctionErrorResult
                        vlrErrors2 = SetFormByRights(vlpConnection)
                        If vlrErrors2.HasError Then
                            vlrErrors.SBErr.SetError(vlrErrors2.SBErr)
                        End If
                        ' Only this branch and the new-project branch set the heading, so on a
                        ' password request or a failed fill it keeps whatever the markup gives it.
                        lblHeading.Text = Me.GetLocalResourceObject("lblHeading_Edit").ToString
                    Else
                        vlrErrors = SetFormForNewProject(vlpConnection)
                        lblHeading.Text = Me.GetLocalResourceObject("lblHeading_Add").ToString
                    End If
                End If
            End If


            vlrResult = Nothing
            SBDB.CloseConnection(vlpConnection)
        End Using

        ' The password page is requested only after the Using block has closed the connection.
        If vbIsPasswordRequested Then
            PasswordForm()
        End If

        Return vlrErrors
    End Function


    ''' <summary>
    ''' Builds the password page parameters from the edited project, using its ID, this form's type
    ''' as CallerForm and ProjectDisplayName as heading, then asks the page loader for the password
    ''' page.
    ''' </summary>
    Private Sub PasswordForm()
        Dim vlrUIParameters As New clsUIParameters.clsUIParamQMProjectPassword
        vlrUIParameters.Project_ID = SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID)
        vlrUIParameters.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectProperties
        vlrUIParameters.Heading = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMProjectPasswordPageLataa(Me, vlrUIParameters)
    End Sub

    ''' <summary>
    ''' Decides whether the loaded project may be edited and applies that to every input and to
    ''' cmdSave. With no access the whole tab is hidden and VIE00009 is written. With a right at or
    ''' above enuReadAndWrite, editing is enabled unless ProjectLocked reports a lock; in that case
    ''' VIE00010 is shown on the page but not returned. Only a failed lock query ends up in the
    ''' returned result.
    ''' </summary>
    Private Function SetFormByRights(ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As New SBFunctionErrorResult
        Dim vlrErrs As SBErr
        Dim vbEnableEdit As Boolean


        If priParametrisivu.Edit_ProjectAccessRight = clsBtyypit.pnuProjectAccessRight.enuNA Then
            proApp.UIS.puMainForm.VirheKirjoita(-999997, Me.GetLocalResourceObject("VIE00009").ToString)
            vbEnableEdit = False
            Me.UltraWebTab1.Visible = False
        Else
            Me.UltraWebTab1.Visible = True
            ' Relies on the numeric order of pnuProjectAccessRight: any value from enuReadAndWrite
            ' upward counts as write access, and lower values other than enuNA leave the form
            ' visible but read-only.
            If priParametrisivu.Edit_ProjectAccessRight >= clsBtyypit.pnuProjectAccessRight.enuReadAndWrite Then
                vbEnableEdit = True
            Else
                vbEnableEdit = False
            End If
        End If

        If vbEnableEdit Then
            Dim vlrResult3 As talnotec.Common.Bus.SBFunctionResult(Of Boolean)
            ' The lock is queried only when the rights would allow editing, so a read-only user
            ' never triggers the query.
            vlrResult3 = selranix.common.clsBProject.ProjectLocked(voConnection, SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID))
            If Not vlrResult3.HasError Then
                If vlrResult3.ReturnValue Then
                    vbEnableEdit = False
                    vlrErrs = New SBErr()
                    vlrErrs.SetError(-999997, Me.GetLocalResourceObject("VIE00010").ToString)
                    DirectCast(Me.Page, SBPage).VirheNayta(vlrErrs)
                End If
            Else
                vlrErrors.SBErr.SetError(vlrResult3.SBErr)
            End If
            vlrResult3 = Nothing
        End If

        ddlGroup.Enabled = vbEnableEdit
        txtNumber.Enabled = vbEnableEdit
        txtVersion.Enabled = vbEnableEdit
        txtName.Enabled = vbEnableEdit
        ddlClassificationSystem.Enabled = vbEnableEdit
        ddlBuildingType.Enabled = vbEnableEdit
        ddlProjectType.Enabled = vbEnableEdit
        txtStreet.Enabled = vbEnableEdit
        txtPostalCode.Enabled = vbEnableEdit
        txtCity.Enabled = vbEnableEdit
        txtCountry.Enabled = vbEnableEdit
        txtLongitude.Enabled = vbEnableEdit
        txtLatitude.Enabled = vbEnableEdit

        ' An RTF description stays disabled even for writers, because the textbox holds only its
        ' plain-text extraction and GetDataRowFromUI does not write it back in that case.
        If priParametrisivu.Edit_EditoitavanDescriptionOnRTFFormaatissa Then
            txtDescription.Enabled = False
        Else
            txtDescription.Enabled = vbEnableEdit
        End If
        ' Hiding cmdSave is what removes the save action for read-only and locked projects;
        ' disabling the inputs alone would leave it clickable.
        Me.cmdSave.Visible = vbEnableEdit
        Return vlrErrors
    End Function

    ''' <summary>
    ''' Loads the project by ID and returns its row only when the query yields exactly one row. Zero
    ''' or several rows leave ReturnValue as Nothing; SetFormForProject treats that as nothing to
    ''' show, and GetDataRowFromUI as a missing project (VIE00006).
    ''' </summary>
    Private Function GetProjectDataRow(ByVal vProjectID As Integer, ByVal voConnection As SqlConnection) As SBFunctionResult(Of selranix.common.dsProject.ProjektiRow)
        Dim vlrResult = New SBFunctionResult(Of selranix.common.dsProject.ProjektiRow)
        Dim vlrDTResult As SBFunctionResult(Of selranix.common.dsProject.ProjektiDataTable)

        vlrDTResult = selranix.common.clsBProject.ReturnProjectByIDDT(voConnection, vProjectID)
        If Not vlrDTResult.HasError Then
            If vlrDTResult.ReturnValue.Rows.Count = 1 Then
                vlrResult.ReturnValue = DirectCast(vlrDTResult.ReturnValue.Rows(0), selranix.common.dsProject.ProjektiRow)
            End If
        End If

        vlrDTResult = Nothing

        Return vlrResult
    End Function

    ''' <summary>
    ''' Copies a stored project into the controls. When a stored foreign-key ID is empty, its combo
    ''' gets a special entry: "-2" with the no-group text for the group, and "-1" with the
    ''' placeholder text for the other three. A non-empty ID is passed to TaytaInputComboon as both
    ''' of its string arguments. Country and the two coordinates come from customer fields of the
    ''' project rather than from the row; they are read one after another and skipped after the
    ''' first error.
    ''' </summary>
    Private Function SetFormForProject(ByVal vProjectID As Integer, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim vlrErrors As New SBFunctionErrorResult
        Dim vlrDataRow As selranix.common.dsProject.ProjektiRow
        Dim vlrResult As SBFunctionResult(Of String)

        Dim vlrRowResult As SBFunctionResult(Of selranix.common.dsProject.ProjektiRow) = GetProjectDataRow(vProjectID, voConnection)
        If Not vlrRowResult.HasError Then
            vlrDataRow = vlrRowResult.ReturnValue
        Else
            vlrErrors.SBErr.SetError(vlrRowResult.SBErr)
        End If
        vlrRowResult = Nothing

        If Not vlrErrors.HasError Then

            ' A project that is not found leaves the fields unfilled without an error, and the
            ' customer-field reads below still run.
            If Not IsNothing(vlrDataRow) Then

                If String.IsNullOrEmpty(vlrDataRow.YleProjektiRyhma_ID) Then
                    SBWEBUICombo.LisaaTietueComboon(ddlGroup, Me.GetLocalResourceObject("ComboNoGroupText").ToString, VMY_COMBOVALUE_NO_GROUP, 0)
                Else
                    SBWEBUICombo.TaytaInputComboon(ddlGroup, SBFormat.RecoToUi_S(vlrDataRow.YleProjektiRyhma_ID), SBFormat.RecoToUi_S(vlrDataRow.YleProjektiRyhma_ID), False, True)
                End If
                If String.IsNullOrEmpty(vlrDataRow.YleNimikkeisto_ID) Then
                    SBWEBUICombo.LisaaTietueComboon(ddlClassificationSystem, Me.GetLocalResourceObject(VMY_RESOURCEKEY_COMBO_NULLTEXT).ToString, "-1", 0)
                Else
                    SBWEBUICombo.TaytaInputComboon(ddlClassificationSystem, SBFormat.RecoToUi_S(vlrDataRow.YleNimikkeisto_ID), SBFormat.RecoToUi_S(vlrDataRow.YleNimikkeisto_ID), False, True)
                End If
                If String.IsNullOrEmpty(vlrDataRow.YleRakennustyyppi_ID) Then
                    SBWEBUICombo.LisaaTietueComboon(ddlBuildingType, Me.GetLocalResourceObject(VMY_RESOURCEKEY_COMBO_NULLTEXT).ToString, "-1", 0)
                Else
                    SBWEBUICombo.TaytaInputComboon(ddlBuildingType, SBFormat.RecoToUi_S(vlrDataRow.YleRakennustyyppi_ID), SBFormat.RecoToUi_S(vlrDataRow.YleRakennustyyppi_ID), False, True)
                End If
                If String.IsNullOrEmpty(vlrDataRow.YleHanketyyppi_ID) Then
                    SBWEBUICombo.LisaaTietueComboon(ddlProjectType, Me.GetLocalResourceObject(VMY_RESOURCEKEY_COMBO_NULLTEXT).ToString, "-1", 0)
                Else
                    SBWEBUICombo.TaytaInputComboon(ddlProjectType, SBFormat.RecoToUi_S(vlrDataRow.YleHanketyyppi_ID), SBFormat.RecoToUi_S(vlrDataRow.YleHanketyyppi_ID), False, True)
                End If

                txtNumber.Text = SBFormat.RecoToUi_S(vlrDataRow.Projektitunnus)
                txtName.Text = SBFormat.RecoToUi_S(vlrDataRow.Nimi)
                txtVersion.Text = SBFormat.RecoToUi_S(vlrDataRow.Versio)
                txtStreet.Text = SBFormat.RecoToUi_S(vlrDataRow.Osoite)
                txtPostalCode.Text = SBFormat.RecoToUi_S(vlrDataRow.Postinumero)
                txtCity.Text = SBFormat.RecoToUi_S(vlrDataRow.Postitoimipaikka)

                ' SetMemoText decides whether Muistio holds RTF and fills txtDescription with
                ' plain text either way.
                SetMemoText(SBFormat.RecoToUi_S(vlrDataRow.Muistio))
            End If
            vlrDataRow = Nothing
        End If

        If Not vlrErrors.HasError Then
            ' Each customer field is addressed by project ID and key string; this one fills
            ' txtCountry, and SaveProjectsCustomerFieldData writes it back under the same key.
            vlrResult = selranix.common.clsBCustomerField.GetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJHankkeenOsoiteMaa")
            If Not vlrResult.HasError Then
                txtCountry.Text = SBFormat.RecoToUi_S(vlrResult.ReturnValue)
            Else
                vlrErrors.SBErr.SetError(vlrResult.SBErr)
            End If
        End If

        If Not vlrErrors.HasError Then
            ' Latitude and longitude use their own keys and are read in this order, so a failure
            ' here leaves the later field empty.
            vlrResult = selranix.common.clsBCustomerField.GetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJHankkeenPohjoinenLeveys")
            If Not vlrResult.HasError Then
                txtLatitude.Text = SBFormat.RecoToUi_S(vlrResult.ReturnValue)
            Else
                vlrErrors.SBErr.SetError(vlrResult.SBErr)
            End If
        End If

        If Not vlrErrors.HasError Then
            vlrResult = selranix.common.clsBCustomerField.GetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJHankkeenItainenPituus")
            If Not vlrResult.HasError Then
                txtLongitude.Text = SBFormat.RecoToUi_S(vlrResult.ReturnValue)
            Else
                vlrErrors.SBErr.SetError(vlrResult.SBErr)
            End If
        End If

        Return vlrErrors

    End Function

    ''' <summary>
    ''' Puts the controls into their state for a new project: empty texts, version "1", placeholder
    ''' entries on the combos and the configured default classification system. It also clears the
    ''' RTF flag, so the description is editable and will be saved.
    ''' </summary>
    Private Function SetFormForNewProject(ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As New SBFunctionErrorResult
        Dim vsNimikesto As String
        Dim vlrResult As SBFunctionResult(Of String)

        ' When the setting cannot be read, the error is kept and "-1" is used; that value is not
        ' empty, so it goes through the TaytaInputComboon branch below. An empty setting value
        ' instead uses the placeholder text with "-1".
        vlrResult = ciSettings.ReturnStringSettingValue("All_Programs", "Oletusnimikkeistö", "", voConnection)
        If vlrResult.HasError Then
            vlrErrors.SBErr.SetError(vlrResult.SBErr)
            vsNimikesto = "-1"
        Else
            vsNimikesto = vlrResult.ReturnValue
        End If
        vlrResult = Nothing

        SBWEBUICombo.LisaaTietueComboon(ddlBuildingType, Me.GetLocalResourceObject(VMY_RESOURCEKEY_COMBO_NULLTEXT).ToString, "-1", 0)
        If Not String.IsNullOrEmpty(vsNimikesto) Then
            SBWEBUICombo.TaytaInputComboon(ddlClassificationSystem, vsNimikesto, vsNimikesto, False, True)
        Else
            SBWEBUICombo.TaytaInputComboon(ddlClassificationSystem, Me.GetLocalResourceObject(VMY_RESOURCEKEY_COMBO_NULLTEXT).ToString, "-1", False, True)
        End If

        ' The "-1" entry always goes to the group combo, but the "-2" no-group entry is added only
        ' when DemandProjectGroup is off, so when a group is required the user must pick a real
        ' one to pass CheckInput.
        SBWEBUICombo.LisaaTietueComboon(ddlGroup, Me.GetLocalResourceObject(VMY_RESOURCEKEY_COMBO_NULLTEXT).ToString, "-1", 0)
        If Not priParametrisivu.DemandProjectGroup Then
            SBWEBUICombo.LisaaTietueComboon(ddlGroup, Me.GetLocalResourceObject("ComboNoGroupText").ToString, VMY_COMBOVALUE_NO_GROUP, 1)
        End If
        SBWEBUICombo.LisaaTietueComboon(ddlProjectType, Me.GetLocalResourceObject(VMY_RESOURCEKEY_COMBO_NULLTEXT).ToString, "-1", 0)

        txtNumber.Text = ""
        txtName.Text = ""
        ' A new project starts at version "1"; CheckProjectIdentificationInformation replaces it
        ' with the next free version if that number and version already exist.
        txtVersion.Text = "1"
        txtStreet.Text = ""
        txtPostalCode.Text = ""
        txtCity.Text = ""
        txtCountry.Text = ""
        txtLatitude.Text = ""
        txtLongitude.Text = ""
        txtDescription.Text = ""
        priParametrisivu.Edit_EditoitavanDescriptionOnRTFFormaatissa = False

        Return vlrErrors

    End Function

    ''' <summary>
    ''' Fills the four list controls in a fixed order and stops at the first failure, returning that
    ''' failure; the combos after it then stay unfilled.
    ''' </summary>
    Private Function FillCombos(voConnection As SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As SBFunctionErrorResult
        vlrErrors = New SBFunctionErrorResult

        vlrErrors = FillClassificationCombo(voConnection)
        If Not vlrErrors.HasError Then
            vlrErrors = FillGroupCombo(voConnection)
        End If
        If Not vlrErrors.HasError Then
            vlrErrors = FillBuildingTypeCombo(voConnection)
        End If
        If Not vlrErrors.HasError Then
            vlrErrors = FillProjectTypeCombo(voConnection)
        End If

        Return vlrErrors
    End Function

    Private Function FillGroupCombo(ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As New SBFunctionErrorResult
        Dim vlrFill As SBFunctionErrorResult

        ' The group list is requested for proApp.USER with the enuWrite right level, so its
        ' content depends on the signed-in user.
        vlrFill = clsBOther.FillProjectGroupComboForUser(voConnection, Me.ddlGroup, proApp.USER, clsBtyypit.pnuProjectGroupRights.enuWrite, False, "")

        If vlrFill.HasError Then
            vlrErrors.SBErr.SetError(vlrFill.SBErr)
        End If

        vlrFill = Nothing

        Return vlrErrors
    End Function

    ''' <summary>
    ''' Same wrapping as the other Fill methods: the library's error is copied into a fresh result,
    ''' so callers only test HasError.
    ''' </summary>
    Private Function FillClassificationCombo(ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As New SBFunctionErrorResult
        Dim vlrFill As SBFunctionErrorResult

        vlrFill = clsBLibraryType.FillLibraryTypeCombo(Me.ddlClassificationSystem, voConnection, False, "", "")

        If vlrFill.HasError Then
            vlrErrors.SBErr.SetError(vlrFill.SBErr)
        End If

        vlrFill = Nothing

        Return vlrErrors
    End Function

    ''' <summary>
    ''' The building type list is filled by the shared library with fixed flag arguments; only its
    ''' error is passed on.
    ''' </summary>
    Private Function FillBuildingTypeCombo(ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As New SBFunctionErrorResult
        Dim vlrFill As SBFunctionErrorResult

        vlrFill = clsBOther.FillYleRakennusTyyppiCombo(voConnection, Me.ddlBuildingType, True, False, "", False)

        If vlrFill.HasError Then
            vlrErrors.SBErr.SetError(vlrFill.SBErr)
        End If

        vlrFill = Nothing

        Return vlrErrors
    End Function

    ''' <summary>
    ''' The project type list is filled by the shared library; its error, if any, becomes this
    ''' method's result.
    ''' </summary>
    Private Function FillProjectTypeCombo(ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As New SBFunctionErrorResult
        Dim vlrFill As SBFunctionErrorResult

        vlrFill = clsBOther.FillYleHankeTyyppiCombo(voConnection, Me.ddlProjectType, False, "")

        If vlrFill.HasError Then
            vlrErrors.SBErr.SetError(vlrFill.SBErr)
        End If

        vlrFill = Nothing

        Return vlrErrors
    End Function

    ''' <summary>
    ''' Runs validation, row building and storage on one connection and reports through a Boolean
    ''' result; in cmdSave_Click only HasError decides whether the page navigates away. SaveProject
    ''' returns a project ID: a non-zero ID is followed by the customer-field writes for that ID,
    ''' and a zero ID ends in an error message. Each stage runs only while ReturnValue is still
    ''' True.
    ''' </summary>
    Private Function Save() As SBFunctionResult(Of Boolean)
        Dim vlrSave As New SBFunctionResult(Of Boolean)
        Dim vnProjectID As Integer
        Dim vlrResult = New SBFunctionResult(Of Integer)
        Dim vbKopioiProjektityypinTiedot As Boolean
        Dim vlrRow As SBFunctionResult(Of selranix.common.dsProject.ProjektiRow) = Nothing

        Using vlpConnection As New SqlConnection
            Dim vlrConncetionResult = SBDB.OpenConnection(vlpConnection, proApp.DB.ReturnConnectionString())
            If vlrConncetionResult.HasError Then
                vlrSave.SBErr.SetError(vlrConncetionResult.SBErr.ErrorNumber, Me.GetLocalResourceObject("VIE00008").ToString & " " & vlrConncetionResult.SBErr.UserFriendlyMessageText)
                vlrSave.ReturnValue = False
            Else
                Dim vlrCheckInput As SBFunctionResult(Of Boolean)
                vlrCheckInput = CheckInput(vlpConnection)
                If Not vlrCheckInput.HasError AndAlso vlrCheckInput.ReturnValue Then
                    vlrSave.ReturnValue = True
                Else
                    vlrSave.ReturnValue = False
                    vlrSave.SBErr.SetError(vlrCheckInput.SBErr)
                End If
                vlrCheckInput = Nothing
                'Getting data row from UI
                If vlrSave.ReturnValue Then
                    vlrRow = GetDataRowFromUI(vlpConnection, vbKopioiProjektityypinTiedot)
                    If vlrRow.HasError Then
                        vlrSave.SBErr.SetError(vlrRow.SBErr)
                        vlrSave.ReturnValue = False
                    Else
                        vlrSave.ReturnValue = True
                    End If
                End If
                'Saving row
                If vlrSave.ReturnValue Then
                    ' The editing state selects between insert and update.
                    ' vbKopioiProjektityypinTiedot, set by GetDataRowFromUI, is True for every new
                    ' project and for an edited one whose classification system changed.
                    vlrResult = selranix.common.clsBProject.SaveProject(vlpConnection,
                                                    CType(priParametrisivu.Edit_EditointiTila, clsBtyypit.pnuEditointiTila),
                                                    SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID),
                                                    vlrRow.ReturnValue,
                                                    vnProjectID,
                                                    vbKopioiProjektityypinTiedot, proApp.DB.User, proApp.ShowDEVersion)

                    ' Customer fields need the saved project's ID, so they are written only after
                    ' SaveProject has returned a non-zero ID, using that returned ID.
                    If Not vlrResult.HasError And vlrResult.ReturnValue <> 0 Then
                        Dim vlrSaveCustomerFieldData As SBFunctionErrorResult = SaveProjectsCustomerFieldData(vlrResult.ReturnValue, vlpConnection)
                        If vlrSaveCustomerFieldData.HasError Then
                            vlrSave.SBErr.SetError(vlrSaveCustomerFieldData.SBErr)
                            vlrSave.ReturnValue = False
                        End If
                        vlrSaveCustomerFieldData = Nothing
                    ElseIf Not vlrResult.HasError AndAlso vlrResult.ReturnValue = 0 Then
                        If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                            vlrSave.SBErr.SetError(-999998, Me.GetLocalResourceObject("VIE00005").ToString)
                            vlrSave.ReturnValue = False
                        Else
                            vlrSave.SBErr.SetError(-999998, Me.GetLocalResourceObject("VIE00006").ToString)
                            priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaPoisto
                            vlrSave.ReturnValue = True
                        End If
                    Else
                        ' Storage errors get the VIE00008 text as prefix, like connection errors,
                        ' followed by the library's user-friendly message.
                        vlrSave.SBErr.SetError(vlrResult.SBErr.ErrorNumber, Me.GetLocalResourceObject("VIE00008").ToString & " " & vlrResult.SBErr.UserFriendlyMessageText)
                        vlrSave.ReturnValue = False
                    End If

                    vlrResult = Nothing
                End If
                vlrRow = Nothing
            End If


            SBDB.CloseConnection(vlpConnection)
            vlrConncetionResult = Nothing

        End Using

        Return vlrSave

    End Function

    ''' <summary>
    ''' Rejects a project number and version pair that already exists. In the pniEditointiTilaMuutos
    ''' state the edited project itself is excluded, so saving it with unchanged number and version
    ''' is not a conflict. On a conflict the error names the existing project, and txtVersion is
    ''' replaced with the next free version for the number, so the user can save again with that
    ''' version.
    ''' </summary>
    Private Function CheckProjectIdentificationInformation(voConnection As SqlConnection, vProjektitunnus As String, vVersio As String) As SBFunctionErrorResult
        Dim vsSQL As String
        Dim vdrEtsi As SqlDataReader = Nothing
        Dim vsError As String
        Dim vlrErrors As New SBFunctionErrorResult

        vsSQL = "SELECT TOP 1 ID, Nimi, ProjektiTunnus, Versio FROM Projekti "
        vsSQL = vsSQL & "WHERE ProjektiTunnus = @ProjektiTunnus"
        vsSQL = vsSQL & " AND Versio = @Versio"
        If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
            vsSQL = vsSQL & " AND ID <> " & SBFormat.BusToSQL_Long(Long.Parse(priParametrisivu.Edit_Editoitavan_ID.ToString))
        End If

        Using vcmdEtsi As New SqlCommand(vsSQL, voConnection)
            ' Nothing is passed as DBNull.Value; CheckInput calls this method only after rejecting
            ' an empty number and version, so both parameters carry text in that path.
            vcmdEtsi.Parameters.AddWithValue("@ProjektiTunnus", If(CObj(vProjektitunnus), DBNull.Value))
            vcmdEtsi.Parameters.AddWithValue("@Versio", If(CObj(vVersio), DBNull.Value))
            Try
                ' An exception from the query becomes an error result, and the HasError check
                ' below keeps the unset reader from being used.
                vdrEtsi = vcmdEtsi.ExecuteReader()
            Catch ex As Exception
                vlrErrors.SBErr.SetError(-999997, ex.Message)
            End Try

            If Not vlrErrors.HasError Then
                ' TOP 1 limits the match to one row; PalautaProjektinTunnisteTiedotRecosta formats
                ' its ID, name, number and version for the message.
                If vdrEtsi.Read Then
                    vsError = String.Format("{0} {1}", Me.GetLocalResourceObject("VIE00007").ToString, selranix.common.clsBProject.PalautaProjektinTunnisteTiedotRecosta(vdrEtsi).ReturnValue)
                    vlrErrors.SBErr.SetError(-999997, vsError)
                End If
                vdrEtsi.Close()
                vdrEtsi = Nothing

                If vlrErrors.HasError Then
                    ' Uses txtNumber.Text, the same text CheckInput passed in as vProjektitunnus.
                    Dim vlrNextAvailableVersion As SBFunctionErrorResult = SetNextAvailableVersionNumber(voConnection, SBFormat.UiToBus_S(txtNumber.Text))
                    If vlrNextAvailableVersion.HasError Then
                        vlrErrors.SBErr.SetError(vlrNextAvailableVersion.SBErr)
                    End If
                    vlrNextAvailableVersion = Nothing
                End If
            End If
        End Using

        Return vlrErrors
    End Function

    ''' <summary>
    ''' Asks for the next version of the given project number and writes it into txtVersion through
    ''' BusToUi_Int; on failure txtVersion is left unchanged.
    ''' </summary>
    Private Function SetNextAvailableVersionNumber(voConnection As SqlConnection, vProjectNumber As String) As SBFunctionErrorResult
        Dim vlrResults As New SBFunctionErrorResult
        Dim vlrResult = selranix.common.clsBProject.GetNextProjectVersion(voConnection, vProjectNumber)
        If vlrResult.HasError Then
            vlrResults.SBErr.SetError(vlrResult.SBErr)
        Else
            txtVersion.Text = SBFormat.BusToUi_Int(vlrResult.ReturnValue)
        End If
        Return vlrResults
    End Function

    ''' <summary>
    ''' Writes country, latitude and longitude as customer fields of the saved project, each cut to
    ''' 255 characters, and stops at the first failing write. The final field is set to True for
    ''' every project saved through this form, whether added or edited.
    ''' </summary>
    Private Function SaveProjectsCustomerFieldData(ByVal vProjectID As Integer, ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim vlrErrors As New SBFunctionErrorResult

        vlrErrors = selranix.common.clsBCustomerField.SetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJHankkeenOsoiteMaa", Left(SBFormat.UiToBus_S(txtCountry.Text), 255))
        If Not vlrErrors.HasError Then
            vlrErrors = selranix.common.clsBCustomerField.SetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJHankkeenPohjoinenLeveys", Left(SBFormat.UiToBus_S(txtLatitude.Text), 255))
        End If
        If Not vlrErrors.HasError Then
            vlrErrors = selranix.common.clsBCustomerField.SetCustomerField_S(voConnection, vProjectID, Nothing, "enuAKPROJHankkeenItainenPituus", Left(SBFormat.UiToBus_S(txtLongitude.Text), 255))
        End If

        'Setting 'No duplicate codes' -customer field value to 'yes' in projects created from QS
        If Not vlrErrors.HasError Then
            vlrErrors = selranix.common.clsBCustomerField.SetCustomerField_TF(voConnection, vProjectID, Nothing, "enuAKPROJEstaTuplakoodit", True)
        End If

        Return vlrErrors
    End Function

    ''' <summary>
    ''' Produces the row to save. In pniEditointiTilaMuutos the stored row is reloaded and
    ''' overwritten with the control values, so columns not on the form keep their stored values. In
    ''' any other state a new detached row is created, and setting defaults are applied only in
    ''' pniEditointiTilaLisays. The ByRef flag tells Save whether classification data must be copied
    ''' to the project. Errors raised inside the With block do not stop the filling; the row is
    ''' returned alongside them, and Save treats any error as failure.
    ''' </summary>
    Private Function GetDataRowFromUI(ByVal voConnection As SqlConnection, ByRef vKopioiNimikkeistoltaTiedotProjektille As Boolean) As SBFunctionResult(Of selranix.common.dsProject.ProjektiRow)
        Dim vlrReturn As New SBFunctionResult(Of selranix.common.dsProject.ProjektiRow)
        Dim vlrDataRow As selranix.common.dsProject.ProjektiRow = Nothing
        Dim vsSelectivValue As String

        If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
            Dim vlrGetDataRow As talnotec.Common.Bus.SBFunctionResult(Of selranix.common.dsProject.ProjektiRow) = GetProjectDataRow(SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID), voConnection)
            If Not vlrGetDataRow.HasError Then
                vlrDataRow = vlrGetDataRow.ReturnValue
                If IsNothing(vlrDataRow) Then
                    vlrReturn.SBErr.SetError(-999998, Me.GetLocalResourceObject("VIE00006").ToString)
                End If
            Else
                vlrReturn.SBErr = vlrGetDataRow.SBErr
            End If
            vlrGetDataRow = Nothing

            vKopioiNimikkeistoltaTiedotProjektille = False
        Else
            Dim vlrprojectdatatable As selranix.common.dsProject.ProjektiDataTable
            vlrprojectdatatable = New selranix.common.dsProject.ProjektiDataTable
            vlrDataRow = vlrprojectdatatable.NewProjektiRow()
            vKopioiNimikkeistoltaTiedotProjektille = True
        End If

        If Not vlrReturn.HasError Then

            With vlrDataRow
                ' Values are cut to 12, 50 and 3 characters before storing; a version typed as
                ' 1000, for example, is stored as 100.
                .Projektitunnus = Left(SBFormat.UiToBus_S(txtNumber.Text), 12)
                .Nimi = Left(SBFormat.UiToBus_S(txtName.Text), 50)
                .Versio = Left(SBFormat.UiToBus_S(txtVersion.Text), 3)
                If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    ' The creation date is set only when adding, so edits keep the stored one from
                    ' the reloaded row.
                    .Perustamispaiva = Now
                End If
                vsSelectivValue = SBFormat.UiToBus_S(ddlProjectType.SelectedValue)
                If vsSelectivValue = "-1" Then
                    .SetYleHanketyyppi_IDNull()
                Else
                    .YleHanketyyppi_ID = vsSelectivValue
                End If

                vsSelectivValue = SBFormat.UiToBus_S(ddlGroup.SelectedValue)
                ' Both the no-group entry "-2" and the placeholder "-1" clear the group.
                If vsSelectivValue = VMY_COMBOVALUE_NO_GROUP OrElse vsSelectivValue = "-1" Then
                    .SetYleProjektiRyhma_IDNull()
                Else
                    .YleProjektiRyhma_ID = vsSelectivValue
                End If

                vsSelectivValue = SBFormat.UiToBus_S(ddlClassificationSystem.SelectedValue)
                ' The classification system is required: "-1" raises VIE00004 here, behind the
                ' same check in CheckInput.
                If vsSelectivValue = "-1" Then
                    vlrReturn.SBErr.SetError(-999999, Me.GetLocalResourceObject("VIE00004").ToString)
                Else
                    ' Comparing against the reloaded row detects a changed classification system,
                    ' which switches on the copy flag for SaveProject; the confirm added by
                    ' MakeClientScripts asks about this change in the browser first.
                    If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos AndAlso .YleNimikkeisto_ID <> vsSelectivValue Then
                        vKopioiNimikkeistoltaTiedotProjektille = True
                    End If
                    .YleNimikkeisto_ID = vsSelectivValue
                End If

                vsSelectivValue = SBFormat.UiToBus_S(ddlBuildingType.SelectedValue)
                If vsSelectivValue = "-1" Then
                    .SetYleRakennustyyppi_IDNull()
                Else
                    .YleRakennustyyppi_ID = vsSelectivValue
                End If

                .Osoite = Left(SBFormat.UiToBus_S(txtStreet.Text), 50)
                .Postinumero = Left(SBFormat.UiToBus_S(txtPostalCode.Text), 6)
                .Postitoimipaikka = Left(SBFormat.UiToBus_S(txtCity.Text), 30)
                ' An RTF description is left as stored, because txtDescription shows only its
                ' extracted text and saving that would drop the formatting.
                If Not priParametrisivu.Edit_EditoitavanDescriptionOnRTFFormaatissa Then
                    .Muistio = SBFormat.UiToBus_S(txtDescription.Text)
                End If

                If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    ' New projects get CryptPW's result for an empty password.
                    .salasana = selranix.common.clsBProject.CryptPW("", "QS")

                    Dim vlrDefaultData As SBFunctionResult(Of Double)
                    ' The setting reads below assign the whole SBErr, so a later failing read
                    ' replaces an earlier read's error instead of adding to it; a field whose
                    ' setting failed is left unset.
                    vlrDefaultData = ciSettings.ReturnNumberSettingValue("All_Programs", "OletusIndeksi", 0, voConnection)
                    If vlrDefaultData.HasError Then
                        vlrReturn.SBErr = vlrDefaultData.SBErr
                    Else
                        .Indeksi = vlrDefaultData.ReturnValue
                    End If
                    vlrDefaultData = Nothing
                    ' Both other index columns take the value just assigned to .Indeksi.
                    .TAVIndeksi = .Indeksi
                    .TAKIndeksi = .Indeksi

                    Dim vlrDefaultDataSTR As SBFunctionResult(Of String)
                    vlrDefaultDataSTR = ciSettings.ReturnStringSettingValue("All_Programs", "OletusValuutta", "EUR", voConnection)
                    If vlrDefaultDataSTR.HasError Then
                        vlrReturn.SBErr = vlrDefaultDataSTR.SBErr
                    Else
                        .OletusValuutta = vlrDefaultDataSTR.ReturnValue
                        .LaskentaValuutta = vlrDefaultDataSTR.ReturnValue
                        .PohjakurssiValuutta = vlrDefaultDataSTR.ReturnValue
                    End If
                    vlrDefaultDataSTR = Nothing

                    vlrDefaultData = ciSettings.ReturnNumberSettingValue("All_Programs", "OletusAlv", 24, voConnection)
                    If vlrDefaultData.HasError Then
                        vlrReturn.SBErr = vlrDefaultData.SBErr
                    Else
                        .AlvPros = vlrDefaultData.ReturnValue
                    End If
                    vlrDefaultData = Nothing
                    Dim vlrDefaultDataBool As SBFunctionResult(Of Boolean)
                    vlrDefaultDataBool = ciSettings.ReturnBooleanSettingValue("All_Programs", "KaytaLaskentatapanaInsinöörikatetta", False, voConnection)
                    If vlrDefaultDataBool.HasError Then
                        vlrReturn.SBErr = vlrDefaultDataBool.SBErr
                    Else
                        ' BusToSQL_TF turns the Boolean into text that Short.Parse must read as a
                        ' number; any other text makes Short.Parse throw FormatException.
                        .Insinoorinkate = Short.Parse(SBFormat.BusToSQL_TF(vlrDefaultDataBool.ReturnValue))
                    End If
                    vlrDefaultDataBool = Nothing

                    .KayttoliittymaAsetus = 2

                    .PerustaUudetLitterat = -1
                    .EiValuuttaKasittelya = -1
                    .Urakkasumma = 0
                    .Indeksikausi = ""

                    'Additional values to avoid errors
                    .NaytaPanoskerroin = 0
                    .Omakohde = 0
                    .KayttoliittymaAsetus = 2

                    .AlvProsOmaKohde = 0
                    .Toteutusmuoto = ""
                    .Rahoitusmuoto = ""
                    .Kalleusluokka = ""
                    .TyyppiLuokka = ""
                    .Rakennusaika = ""
                    .Vaihe = ""
                    .YleAlue_ID = ""
                End If
            End With
            vlrReturn.ReturnValue = vlrDataRow
        End If

        Return vlrReturn
    End Function

    ''' <summary>
    ''' Validates the form in a fixed order and stops at the first failure, since each later check
    ''' needs ReturnValue to still be True. The order is: required group (only when
    ''' DemandProjectGroup), classification system, number, version, then uniqueness of number and
    ''' version in the database. Every local check reports the same VIE00001 text; only the database
    ''' check carries its own message.
    ''' </summary>
    Private Function CheckInput(voConnection As SqlConnection) As SBFunctionResult(Of Boolean)
        Dim vlrFuncRes As New SBFunctionResult(Of Boolean)
        vlrFuncRes.ReturnValue = True
        If priParametrisivu.DemandProjectGroup AndAlso SBFormat.UiToBus_S(Me.ddlGroup.SelectedValue) = "-1" Then
            vlrFuncRes.ReturnValue = False
            vlrFuncRes.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00001").ToString)
        End If
        If vlrFuncRes.ReturnValue AndAlso SBFormat.UiToBus_S(Me.ddlClassificationSystem.SelectedValue) = "-1" Then
            vlrFuncRes.ReturnValue = False
            vlrFuncRes.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00001").ToString)
        End If
        If vlrFuncRes.ReturnValue AndAlso String.IsNullOrEmpty(SBFormat.UiToBus_S(Me.txtNumber.Text)) Then
            vlrFuncRes.ReturnValue = False
            vlrFuncRes.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00001").ToString)
        End If
        If vlrFuncRes.ReturnValue AndAlso String.IsNullOrEmpty(SBFormat.UiToBus_S(Me.txtVersion.Text)) Then
            vlrFuncRes.ReturnValue = False
            vlrFuncRes.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00001").ToString)
        End If
        If vlrFuncRes.ReturnValue Then
            ' The database check runs last, so it is reached only with a non-empty number and
            ' version; this is also where txtVersion may be replaced with the next free version.
            Dim vlrErrors As SBFunctionErrorResult = CheckProjectIdentificationInformation(voConnection, SBFormat.UiToBus_S(Me.txtNumber.Text), SBFormat.UiToBus_S(Me.txtVersion.Text))
            If vlrErrors.HasError Then
                vlrFuncRes.SBErr.SetError(vlrErrors.SBErr.ErrorNumber, vlrErrors.SBErr.UserFriendlyMessageText)
                vlrFuncRes.ReturnValue = False
            End If
        End If

        Return vlrFuncRes
    End Function

#End Region

#Region "Imlicitly called methods"

    ''' <summary>
    ''' Leaves the form with the same parameter object. An added project returns to the project
    ''' browser, an edited one to the project update page, and any other state, such as
    ''' pniEditointiTilaPoisto set by Save, also to the browser.
    ''' </summary>
    Private Sub SiirryTakaisin()
        Select Case priParametrisivu.Edit_EditointiTila
            Case clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
                proApp.UIS.puLoadPage.QMProjectBrowserPageLataa(Me, priParametrisivu)
            Case clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
                proApp.UIS.puLoadPage.QMUpdateProjectPageLataa(Me, priParametrisivu)
            Case Else
                proApp.UIS.puLoadPage.QMProjectBrowserPageLataa(Me, priParametrisivu)
        End Select
    End Sub

#End Region

#Region "UI-events"

    ''' <summary>
    ''' Cancel saves nothing and only calls SiirryTakaisin.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
        SiirryTakaisin()
    End Sub

    Protected Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Dim vlrSave As talnotec.Common.Bus.SBFunctionResult(Of Boolean)

        ' Navigation happens only when Save reports no error. On error the message is written
        ' through VirheKirjoita and the form stays filled for correction, including any next
        ' version that CheckProjectIdentificationInformation put into txtVersion.
        vlrSave = Save()
        If Not vlrSave.HasError Then
            SiirryTakaisin()
        Else
            proApp.UIS.puMainForm.VirheKirjoita(vlrSave.SBErr.ErrorNumber, vlrSave.SBErr.UserFriendlyMessageText)
        End If
        vlrSave = Nothing
    End Sub

    ''' <summary>
    ''' In pniEditointiTilaMuutos, a change of ddlClassificationSystem asks the user to confirm with
    ''' the VIE00003 text. It then returns the result of ConfirmClassificationSystemSelection or
    ''' CancelClassificationSystemSelection, two script functions that must exist on the client
    ''' page. The attribute is added only on the first request, from Page_Load.
    ''' </summary>
    Private Sub MakeClientScripts()
        'Only when editing
        If priParametrisivu.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
            Dim vsConfirmPhrase As String = "if(confirm('" & Me.GetLocalResourceObject("VIE00003").ToString & "')){return ConfirmClassificationSystemSelection();}else{return CancelClassificationSystemSelection();};"
            Me.ddlClassificationSystem.Attributes.Add("onChange", vsConfirmPhrase)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Decides whether the stored description is RTF by letting a Windows Forms RichTextBox parse
    ''' it. Plain text such as abc makes the Rtf setter throw, so vsText stays abc, equals the
    ''' input, and the flag is cleared. RTF input yields different extracted text, which sets the
    ''' flag and shows lblRTFFormatUsed, while an empty result also clears the flag. txtDescription
    ''' receives the extracted text or the original text.
    ''' </summary>
    Private Function SetMemoText(vMemoTextFromDB As String) As SBFunctionErrorResult
        Dim vlrReturn As SBFunctionErrorResult = New SBFunctionErrorResult
        Dim vsText As String
        Dim vrctb As New System.Windows.Forms.RichTextBox
        Try
            vrctb.Rtf = vMemoTextFromDB
            vsText = vrctb.Text
        Catch ex As Exception
            vsText = vMemoTextFromDB
        Finally
            ' The RichTextBox is disposed in Finally, so it is released even when parsing throws.
            vrctb.Dispose()
        End Try
        If String.IsNullOrEmpty(vsText) OrElse vMemoTextFromDB = vsText Then
            priParametrisivu.Edit_EditoitavanDescriptionOnRTFFormaatissa = False
            lblRTFFormatUsed.Visible = False
        Else
            priParametrisivu.Edit_EditoitavanDescriptionOnRTFFormaatissa = True
            lblRTFFormatUsed.Visible = True
        End If
        txtDescription.Text = vsText

        Return vlrReturn
    End Function

End Class
End Namespace
