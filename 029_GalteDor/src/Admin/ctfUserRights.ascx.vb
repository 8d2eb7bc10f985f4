' Lets an administrator edit one login's access rights: two database roles, a level per project
' group, and optionally per-project overrides. Page_Load restores the login's parameter object
' and, on first display, fills the group grid. Each group row can open a nested project grid that
' is bound only on its first opening. Checkbox state lives in hidden CheckBox controls mirrored by
' image buttons, and command handlers keep the two in step. On save, roles are written first, then
' either every project right is removed (administrator) or group and project rights are written
' from the grid contents.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls

Namespace Admin
Partial Public Class ctfUserRights
    Inherits SBUserControl

    ''' <summary>
    ''' Parameter object for the login being edited (Login, UserName, IsUserInDB, NTGroup). It is
    ''' rebuilt on every request in Page_Load, so it must be restored before any grid or button
    ''' handler reads it.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIUserRights

    ''' <summary>
    ''' Column indexes of dgProjectGroup, counted from 0, so they must match the grid's column
    ''' order. eniYleProjektiryhma_ID (1) is read as text in TallennaValitutOikeudet, and
    ''' eniProjektit (5) gets its header blanked for non-database logins.
    ''' </summary>
    Private Enum pniSarake
        eniAvaa
        eniYleProjektiryhma_ID
        eniSelaus
        eniMuokkaus
        eniHallinta
        eniProjektit
        eniAlkupOikeudet
    End Enum

    ''' <summary>
    ''' Column indexes of the nested dgProjektit grid, counted from 0. eniID (1) supplies the
    ''' project ID cell read when saving.
    ''' </summary>
    Private Enum pniProjektisarake
        eniProjekti
        eniID
        eniSelaus
        eniMuokkaus
    End Enum

    ''' <summary>
    ''' Runs on every request. The ViewState marker decides between fetching fresh parameters and
    ''' restoring the ones already stored; only whether the marker exists matters, not its value.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            ' First request: take the parameters passed for the user-rights page. If none were
            ' passed, an empty object is used instead, so later code never sees Nothing.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsUIParameters.pniPageCode.eniUserRights, 0), clsUIParameters.clsUIUserRights)
            If IsNothing(priParametrisivu) Then
                'Ensimmäinen lataus, ei parametrisivua CTF:ltä
                priParametrisivu = New clsUIParameters.clsUIUserRights
            End If
            ' Storing the parameters and setting the marker lets later postbacks skip the lookup
            ' and read the same values back from ViewState.
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If


        ' Headings, data loading and binding run only on the first display; on postbacks the grids
        ' and checkboxes come back from ViewState.
        If Not IsPostBack Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lblHeading2.Text").ToString(), "Muokkaa käyttöoikeuksia - <1>", priParametrisivu.Login, "", "")

            ' Builds the role legend so the first letter of each role name (S, M, H) is shown in
            ' bold, matching the column letters. Each part is localized separately.
            Dim vRolest As String = SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lblRoles.Text").ToString(), "Roolit: ", "", "", "") &
                "<b>" & SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lblB1.Text").ToString(), "S", "", "", "") & "</b>" & SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lbl1.Text").ToString(), "elaus, ", "", "", "")
            vRolest = vRolest & "<b>" & SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lblB2.Text").ToString(), "M", "", "", "") & "</b>" & SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lbl2.Text").ToString(), "uokkaus ja ", "", "", "")
            vRolest = vRolest & "<b>" & SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lblB3.Text").ToString(), "H", "", "", "") & "</b>" & SBWebLanguage.FormatLanguageString(GetLocalResourceObject("lbl3.Text").ToString(), "allinta", "", "", "")


            tdOhje.InnerHtml = vRolest

            ' The order matters. HaeTiedot sets role checkboxes and grid visibility, BindGrid
            ' fills the grid, and AsetaCheckBoxImaget then draws images from the checkboxes that
            ' binding produced.
            HaeTiedot()
            BindGrid()
            AsetaCheckBoxImaget()
        End If
    End Sub

    ''' <summary>
    ''' Loads the two database-role checkboxes and decides whether they can be edited, then applies
    ''' the administrator visibility rule.
    ''' </summary>
    Private Sub HaeTiedot()
        Dim vSystemadmin As Boolean
        Dim vLogin As String

        ' The user name is compared in upper case, so dbo, Dbo and DBO are all treated as the
        ' database owner.
        vLogin = UCase$(priParametrisivu.UserName)
        If vLogin = "DBO" Then
            vSystemadmin = True
        Else
            vSystemadmin = False
        End If

        ' Roles are read only for database logins other than DBO. For the owner and for
        ' Windows-group logins both boxes stay unchecked and the role table is hidden.
        If priParametrisivu.IsUserInDB And Not vSystemadmin Then
            'Haetaan roolit tietokannasta
            chkYllapitaja.Checked = proApp.USER.OnkoRooliaKayttajalla(priParametrisivu.UserName, "db_GalteDoristrator")
            chkYPHYllapitaja.Checked = proApp.USER.OnkoRooliaKayttajalla(priParametrisivu.UserName, "db_DRAROVOItemTemplateListAdmin")
        Else
            'NTName loginilla ei tietokantarooleja
            chkYllapitaja.Checked = False
            chkYPHYllapitaja.Checked = False
            tblRoolit.Visible = False
            lblOikeudet.Visible = False
        End If

        ' Editability depends on the logged-in user, not on the login being edited. Tallenna
        ' writes roles only when both boxes are enabled.
        If proApp.USER.DoesLoggedUserHaveRoleMemberRightsToDB Then
            'Muokataan käyttäjä, jolle voidaan vaihtaa Tietokannan rooleja. Pitää olla tietokannan admin -rooli
            chkYllapitaja.Enabled = True
            chkYPHYllapitaja.Enabled = True
        Else
            chkYllapitaja.Enabled = False
            chkYPHYllapitaja.Enabled = False
        End If

        AsetaRyhmatNaytolle()
    End Sub

    ''' <summary>
    ''' When the first administrator role is checked, the group grid, its label and the legend are
    ''' hidden, because saving in that state removes all group and project rights.
    ''' </summary>
    Private Sub AsetaRyhmatNaytolle()
        If chkYllapitaja.Checked Then
            dgProjectGroup.Visible = False
            lblHankkeet.Visible = False
            tdOhje.Visible = False
        Else
            dgProjectGroup.Visible = True
            lblHankkeet.Visible = True
            tdOhje.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Binds the project-group grid from a data reader. The connection is opened first and closed
    ''' last, and the reader is closed right after DataBind, since binding reads it once and forward
    ''' only.
    ''' </summary>
    Private Sub BindGrid()
        Dim vDR As SqlClient.SqlDataReader
        Dim vBDBase As New clsBOther
        Dim vSelect As String
        Dim vOrderBy As String

        ' An empty select string and ordering by ID are passed through to the reader; the fourth
        ' argument is the localized text later used to recognize the no-group row.
        vSelect = ""
        vOrderBy = "ID"

        proApp.DB.OpenConnection()
        ' Database logins and Windows-group logins use different queries; both receive the same
        ' "No project group" label and the login.
        If priParametrisivu.IsUserInDB Then
            vDR = vBDBase.ReturnYleProjektiRyhmaDataReader(vSelect, vOrderBy, True, SBWebLanguage.FormatLanguageString(Resources.Resource.EIRYHMAA, "No project group", "", "", ""), priParametrisivu.Login)
        Else
            vDR = vBDBase.ReturnYleProjektiRyhmaDataReaderForNTGroupMember(vSelect, vOrderBy, True, SBWebLanguage.FormatLanguageString(Resources.Resource.EIRYHMAA, "No project group", "", "", ""), priParametrisivu.Login)
        End If

        ' Windows-group logins cannot open project lists, so the projects column header is
        ' cleared.
        If Not priParametrisivu.IsUserInDB Then
            dgProjectGroup.Columns(pniSarake.eniProjektit).HeaderText = ""
        End If

        ' If the reader is Nothing, the error from the business object is shown and the grid stays
        ' unbound, but the connection is still closed below.
        If Not IsNothing(vDR) Then
            dgProjectGroup.DataSource = vDR
            dgProjectGroup.DataBind()
            vDR.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(vBDBase.SBErr)
        End If
        proApp.DB.CloseConnection()
        vBDBase = Nothing
    End Sub

    ''' <summary>
    ''' Attached at run time in dgProjectGroup_ItemCreated. It toggles one project-level right in a
    ''' nested row and keeps the rule that Muokkaus implies Selaus. Header and footer rows
    ''' (ItemIndex -1) are ignored.
    ''' </summary>
    Private Sub dgProjektit_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        If e.Item.ItemIndex <> -1 Then

            Select Case e.CommandName
                Case "PROJEKTISELAUS"
                    Dim vCheck As CheckBox
                    Dim vImageButton As ImageButton
                    Dim vEnabled As Boolean

                    ' The image button is only a visual toggle. The hidden checkbox holds the
                    ' value that is saved, so it is flipped first and the image is redrawn from
                    ' it.
                    vCheck = CType(e.Item.FindControl("chkProjektiSelaus"), CheckBox)
                    vCheck.Checked = Not (vCheck.Checked)
                    vImageButton = CType(e.Item.FindControl("imbProjektiSelaus"), ImageButton)
                    vEnabled = vCheck.Checked
                    AsetaImageButtonKuvaJaEnabled(vImageButton, vEnabled, True)

                    ' Clearing Selaus also clears Muokkaus, so a project never keeps Muokkaus
                    ' without Selaus.
                    If Not vEnabled Then
                        'pitää asettaa muokkaus oikeus myös pois keskipainio nappi painetaan pois
                        vCheck = CType(e.Item.FindControl("chkProjektiMuokkaus"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbProjektiMuokkaus"), ImageButton)
                        vCheck.Checked = False
                        AsetaImageButtonKuvaJaEnabled(vImageButton, False, True)
                    End If

                Case "PROJEKTIMUOKKAUS"
                    Dim vCheck As CheckBox
                    Dim vImageButton As ImageButton
                    Dim vEnabled As Boolean
                    vCheck = CType(e.Item.FindControl("chkProjektiMuokkaus"), CheckBox)
                    vCheck.Checked = Not (vCheck.Checked)
                    vImageButton = CType(e.Item.FindControl("imbProjektiMuokkaus"), ImageButton)
                    vEnabled = vCheck.Checked
                    AsetaImageButtonKuvaJaEnabled(vImageButton, vEnabled, True)

                    ' Setting Muokkaus forces Selaus on. The Selaus image keeps the checkbox's
                    ' current Enabled state, so a Selaus locked by the group or no-group rule
                    ' stays locked.
                    If vEnabled Then
                        'Muokkaus oikeus pitäisi aina olla myös selaus oikeus
                        vCheck = CType(e.Item.FindControl("chkProjektiSelaus"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbProjektiSelaus"), ImageButton)
                        vCheck.Checked = True
                        AsetaImageButtonKuvaJaEnabled(vImageButton, True, vCheck.Enabled)
                    End If
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Handles the folder toggle and the three group-level right toggles for one group row. Each
    ''' right toggle cascades to the row's other rights and then pushes the result into any loaded
    ''' project rows.
    ''' </summary>
    Private Sub dgProjectGroup_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjectGroup.ItemCommand
        Dim vBDBase As New clsBProject
        Dim vYPRYhma_ID As String
        Dim vEiProjektiRyhmaa As Boolean

        If e.Item.ItemIndex <> -1 Then
            ' The group key comes from DataKeys. The no-group row is recognized by comparing the
            ' key with the same localized label that BindGrid passed to the reader.
            vYPRYhma_ID = SBWebYle.YLEFormatS(dgProjectGroup.DataKeys(e.Item.ItemIndex))

            If vYPRYhma_ID = SBWebLanguage.FormatLanguageString(Resources.Resource.EIRYHMAA, "No project group", "", "", "") Then
                vEiProjektiRyhmaa = True
            Else
                vEiProjektiRyhmaa = False
            End If

            Select Case e.CommandName
                Case "Avaa"
                    Dim vWhere As String
                    Dim vDR As SqlClient.SqlDataReader
                    Dim vDGProjektit As DataGrid
                    Dim vImb As ImageButton
                    Dim vSelaus As Boolean
                    Dim vMuokkaus As Boolean

                    ' Only database logins can open project lists; for others the command does
                    ' nothing.
                    If priParametrisivu.IsUserInDB Then
                        vDGProjektit = CType(e.Item.FindControl("dgProjektit"), DataGrid)
                        If Not IsNothing(vDGProjektit) Then
                            vImb = CType(e.Item.FindControl("imbAvaa"), ImageButton)
                            ' Opening shows the nested grid and switches the icon and its
                            ' mouse-over images to the open-folder set ('F_O'); closing restores
                            ' the closed set ('F_C').
                            If Not vDGProjektit.Visible Then
                                vDGProjektit.Visible = True
                                vImb.ImageUrl = proApp.UIS.puImagePath.Folder
                                Dim vClientId As String = vImb.ClientID
                                vImb.Attributes.Add("onMouseOver", "ImgOver(this, 'F_O')")
                                vImb.Attributes.Add("onMouseOut", "ImgOut(this, 'F_O')")

                                ' Projects are loaded only on the first opening. Later toggles
                                ' reuse the items kept in ViewState, so unsaved project ticks
                                ' survive closing and reopening.
                                If vDGProjektit.Items.Count = 0 Then
                                    proApp.DB.OpenConnection()
                                    ' The no-group row lists projects whose group ID is NULL or
                                    ' empty; any other row filters on its quoted ID.
                                    If vEiProjektiRyhmaa Then
                                        vWhere = "(YleProjektiRyhma_ID Is Null OR YleProjektiRyhma_ID = '')"
                                    Else
                                        vWhere = "YleProjektiRyhma_ID = " & SBWebYle.YLEFormatSQLS(vYPRYhma_ID, True)
                                    End If

                                    vDR = vBDBase.ReturnProjektiDataReader(vWhere, "ProjektiTunnus, Versio, Nimi", True, True, priParametrisivu.Login)
                                    If Not IsNothing(vDR) Then
                                        vDGProjektit.DataSource = vDR
                                        vDGProjektit.DataBind()
                                        vDR.Close()

                                        ' After binding, the group row's current Selaus and
                                        ' Muokkaus ticks are applied with vAlkuLataus True, so
                                        ' stored project ticks are kept where the group right does
                                        ' not override them.
                                        vSelaus = CType(e.Item.FindControl("chkSelaus"), CheckBox).Checked
                                        vMuokkaus = CType(e.Item.FindControl("chkMuokkaus"), CheckBox).Checked
                                        AsetaProjektiRastit(vDGProjektit, vSelaus, vMuokkaus, vEiProjektiRyhmaa, True)
                                    Else
                                        proApp.UIS.puMainForm.VirheNayta(vBDBase.SBErr)
                                    End If
                                    proApp.DB.CloseConnection()
                                End If
                            Else
                                vDGProjektit.Visible = False
                                vImb.ImageUrl = proApp.UIS.puImagePath.FolderClosed
                                Dim vClientId As String = vImb.ClientID
                                vImb.Attributes.Add("onMouseOver", "ImgOver(this, 'F_C')")
                                vImb.Attributes.Add("onMouseOut", "ImgOut(this, 'F_C')")
                            End If
                        End If
                    End If

                ' Toggles the group Selaus. Turning it off also clears Muokkaus and Hallinta,
                ' because both depend on Selaus.
                Case "SELAUS"
                    Dim vCheck As CheckBox
                    Dim vImageButton As ImageButton
                    Dim vSelaus As Boolean
                    Dim vMuokkaus As Boolean

                    vCheck = CType(e.Item.FindControl("chkSelaus"), CheckBox)
                    vCheck.Checked = Not (vCheck.Checked)
                    vImageButton = CType(e.Item.FindControl("imbSelaus"), ImageButton)
                    vSelaus = vCheck.Checked
                    AsetaImageButtonKuvaJaEnabled(vImageButton, vSelaus, True)

                    ' When Selaus is turned on, the existing Muokkaus tick is only read so it can
                    ' be passed on to the project rows unchanged.
                    If vSelaus Then
                        'haetaan myös muokkaus oikeuden tila
                        vMuokkaus = CType(e.Item.FindControl("chkMuokkaus"), CheckBox).Checked
                    Else
                        vCheck = CType(e.Item.FindControl("chkMuokkaus"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbMuokkaus"), ImageButton)
                        vMuokkaus = False
                        vCheck.Checked = vMuokkaus
                        AsetaImageButtonKuvaJaEnabled(vImageButton, vMuokkaus, True)

                        vCheck = CType(e.Item.FindControl("chkHallinta"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbHallinta"), ImageButton)
                        vCheck.Checked = False
                        AsetaImageButtonKuvaJaEnabled(vImageButton, False, True)
                    End If

                    ' The nested grid exists even if it was never opened; in that case it has no
                    ' items and the call changes nothing.
                    Dim vDG As DataGrid
                    vDG = CType(e.Item.FindControl("dgProjektit"), DataGrid)
                    If Not IsNothing(vDG) Then
                        AsetaProjektiRastit(vDG, vSelaus, vMuokkaus, vEiProjektiRyhmaa, False)
                    End If

                ' Toggles group Muokkaus. Turning it on forces Selaus on; turning it off clears
                ' Hallinta and keeps Selaus as it is.
                Case "MUOKKAUS"
                    Dim vCheck As CheckBox
                    Dim vImageButton As ImageButton
                    Dim vSelaus As Boolean
                    Dim vMuokkaus As Boolean
                    vCheck = CType(e.Item.FindControl("chkMuokkaus"), CheckBox)
                    vCheck.Checked = Not (vCheck.Checked)
                    vImageButton = CType(e.Item.FindControl("imbMuokkaus"), ImageButton)
                    vMuokkaus = vCheck.Checked
                    AsetaImageButtonKuvaJaEnabled(vImageButton, vMuokkaus, True)

                    If vMuokkaus Then
                        'Muokkaus oikeus pitäisi aina olla myös selaus oikeus
                        vCheck = CType(e.Item.FindControl("chkSelaus"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbSelaus"), ImageButton)
                        vSelaus = True
                        vCheck.Checked = vSelaus
                        AsetaImageButtonKuvaJaEnabled(vImageButton, True, True)
                    Else
                        vCheck = CType(e.Item.FindControl("chkHallinta"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbHallinta"), ImageButton)
                        vCheck.Checked = False
                        AsetaImageButtonKuvaJaEnabled(vImageButton, False, True)
                        vSelaus = CType(e.Item.FindControl("chkSelaus"), CheckBox).Checked
                    End If

                    Dim vDG As DataGrid
                    vDG = CType(e.Item.FindControl("dgProjektit"), DataGrid)
                    If Not IsNothing(vDG) Then
                        AsetaProjektiRastit(vDG, vSelaus, vMuokkaus, vEiProjektiRyhmaa, False)
                    End If

                ' Toggles group Hallinta. Turning it on forces Selaus and Muokkaus on. Turning it
                ' off leaves both unchanged, and only their current values are passed to the
                ' project rows.
                Case "HALLINTA"
                    Dim vCheck As CheckBox
                    Dim vImageButton As ImageButton
                    Dim vSelaus As Boolean
                    Dim vMuokkaus As Boolean
                    vCheck = CType(e.Item.FindControl("chkHallinta"), CheckBox)
                    vCheck.Checked = Not (vCheck.Checked)
                    vImageButton = CType(e.Item.FindControl("imbHallinta"), ImageButton)
                    Dim vHallinta As Boolean = vCheck.Checked
                    AsetaImageButtonKuvaJaEnabled(vImageButton, vHallinta, True)

                    If vHallinta Then
                        vCheck = CType(e.Item.FindControl("chkSelaus"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbSelaus"), ImageButton)
                        vSelaus = True
                        vCheck.Checked = vSelaus
                        AsetaImageButtonKuvaJaEnabled(vImageButton, True, True)

                        vCheck = CType(e.Item.FindControl("chkMuokkaus"), CheckBox)
                        vImageButton = CType(e.Item.FindControl("imbMuokkaus"), ImageButton)
                        vMuokkaus = True
                        vCheck.Checked = vMuokkaus
                        AsetaImageButtonKuvaJaEnabled(vImageButton, True, True)
                    Else
                        vSelaus = CType(e.Item.FindControl("chkSelaus"), CheckBox).Checked
                        vMuokkaus = CType(e.Item.FindControl("chkMuokkaus"), CheckBox).Checked
                    End If

                    Dim vDG As DataGrid
                    vDG = CType(e.Item.FindControl("dgProjektit"), DataGrid)
                    If Not IsNothing(vDG) Then
                        AsetaProjektiRastit(vDG, vSelaus, vMuokkaus, vEiProjektiRyhmaa, False)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Asettaa datagridissä olevien projektien rastit kun yleisiä valintoja tehdään
    ''' </summary>
    ''' <param name="vDatagrid">Datagrid, jossa valinnat</param>
    ''' <param name="vSelaus"></param>
    ''' <param name="vMuokkaus"></param>
    ''' <param name="vEiProjektiRyhmaa">True, jos ei ryhmää</param>
    ''' <param name="vAlkuLataus">Sivun ensimmäinen latauskerta</param>
    ''' <remarks>Muokkaus</remarks>
    Private Sub AsetaProjektiRastit(ByVal vDatagrid As DataGrid, ByVal vSelaus As Boolean, ByVal vMuokkaus As Boolean, _
            ByVal vEiProjektiRyhmaa As Boolean, ByVal vAlkuLataus As Boolean)
        ' Two passes per project row. The first, on first load or for the no-group row, draws
        ' images from the row's own ticks. The second, for real groups, lets a group right
        ' override the project tick. For example, on first load with group Selaus on and Muokkaus
        ' off, the project Selaus is ticked and locked while project Muokkaus keeps its stored
        ' value.
        Dim vDGItem As DataGridItem
        Dim vEnabled As Boolean
        Dim vImb As ImageButton

        For Each vDGItem In vDatagrid.Items
            If vAlkuLataus Or vEiProjektiRyhmaa Then
                Dim vSelausValittu As Boolean = CType(vDGItem.FindControl("chkProjektiSelaus"), CheckBox).Checked
                Dim vMuokkausValittu As Boolean = CType(vDGItem.FindControl("chkProjektiMuokkaus"), CheckBox).Checked
                ' In the no-group row a project with no ticks becomes Selaus and Muokkaus ticked.
                ' The project Selaus checkbox is always locked there; only Muokkaus stays
                ' clickable.
                If vEiProjektiRyhmaa Then
                    If Not vSelausValittu And Not vMuokkausValittu Then
                        'jos ei mikään rasti valittu asetetaan selaus valituksi ja enabloinnit pois päältä
                        vSelausValittu = True
                        vMuokkausValittu = True
                        Dim vCheck As CheckBox
                        vCheck = CType(vDGItem.FindControl("chkProjektiSelaus"), CheckBox)
                        vCheck.Checked = vSelausValittu
                        vCheck.Enabled = False
                        vCheck = CType(vDGItem.FindControl("chkProjektiMuokkaus"), CheckBox)
                        vCheck.Checked = vMuokkausValittu
                    Else
                        CType(vDGItem.FindControl("chkProjektiSelaus"), CheckBox).Enabled = False
                    End If
                End If
                vImb = CType(vDGItem.FindControl("imbProjektiSelaus"), ImageButton)
                If vEiProjektiRyhmaa Then
                    AsetaImageButtonKuvaJaEnabled(vImb, vSelausValittu, False)
                Else
                    AsetaImageButtonKuvaJaEnabled(vImb, vSelausValittu, True)
                End If
                vImb = CType(vDGItem.FindControl("imbProjektiMuokkaus"), ImageButton)
                AsetaImageButtonKuvaJaEnabled(vImb, vMuokkausValittu, True)
            End If

            If Not vEiProjektiRyhmaa Then
                ' On first load a group right that is off leaves the stored project ticks alone.
                ' On later calls the project tick is set to match the group: ticked and locked
                ' when the group right is on, cleared and unlocked when it is off.
                If vSelaus Or Not vAlkuLataus Then
                    Dim vCheck As CheckBox
                    vCheck = CType(vDGItem.FindControl("chkProjektiSelaus"), CheckBox)
                    vImb = CType(vDGItem.FindControl("imbProjektiSelaus"), ImageButton)
                    vCheck.Checked = vSelaus
                    If vSelaus Then
                        If vEiProjektiRyhmaa Then
                            vEnabled = True
                        Else
                            vEnabled = False
                        End If
                    Else
                        vEnabled = True
                    End If
                    vCheck.Enabled = vEnabled
                    AsetaImageButtonKuvaJaEnabled(vImb, vSelaus, vEnabled)
                End If


                ' Same rule as the Selaus branch, applied to the project Muokkaus checkbox and
                ' image.
                If vMuokkaus Or Not vAlkuLataus Then
                    Dim vCheck As CheckBox
                    vCheck = CType(vDGItem.FindControl("chkProjektiMuokkaus"), CheckBox)
                    vImb = CType(vDGItem.FindControl("imbProjektiMuokkaus"), ImageButton)
                    vCheck.Checked = vMuokkaus
                    If vMuokkaus Then
                        If vEiProjektiRyhmaa Then
                            vEnabled = True
                        Else
                            vEnabled = False
                        End If
                    Else
                        vEnabled = True
                    End If
                    vCheck.Enabled = vEnabled
                    AsetaImageButtonKuvaJaEnabled(vImb, vMuokkaus, vEnabled)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Picks one of four checkbox images from on/off and enabled/disabled, and disables the button
    ''' when it is not enabled so a click cannot raise its command.
    ''' </summary>
    Private Sub AsetaImageButtonKuvaJaEnabled(ByVal vImageButton As ImageButton, ByVal vPaalla As Boolean, ByVal vEnabled As Boolean)
        Dim vImage As String
        If vPaalla Then
            If vEnabled Then
                vImage = proApp.UIS.puImagePath.ImageWhiteCheckBoxOn
            Else
                vImage = proApp.UIS.puImagePath.ImageWhiteCheckBoxOnDisabled
            End If
        Else
            If vEnabled Then
                vImage = proApp.UIS.puImagePath.ImageWhiteCheckBoxOff
            Else
                vImage = proApp.UIS.puImagePath.ImageWhiteCheckBoxOffDisabled
            End If
        End If
        vImageButton.ImageUrl = vImage
        vImageButton.Enabled = vEnabled
    End Sub
    Private Sub dgprojektit_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)
    End Sub

    ''' <summary>
    ''' Runs for every row created, including rows rebuilt from ViewState on postback, so the nested
    ''' grid's handlers are attached again on each request; otherwise project toggles would raise no
    ''' handled event. Header and footer rows are skipped.
    ''' </summary>
    Private Sub dgProjectGroup_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjectGroup.ItemCreated
        Dim vDGProjektit As DataGrid
        If e.Item.ItemIndex > -1 Then
            vDGProjektit = CType(e.Item.FindControl("dgProjektit"), DataGrid)
            If Not IsNothing(vDGProjektit) Then
                AddHandler vDGProjektit.ItemCommand, AddressOf dgProjektit_ItemCommand
                AddHandler vDGProjektit.ItemCreated, AddressOf dgprojektit_ItemCreated
            End If

            Dim vImbAvaa As ImageButton
            vImbAvaa = CType(e.Item.FindControl("imbAvaa"), ImageButton)

            ' New rows start with the closed-folder icon, so only database logins, whose rows can
            ' open, get the closed-folder mouse-over images.
            If priParametrisivu.IsUserInDB Then
                Dim vClientId As String = vImbAvaa.ID
                vImbAvaa.Attributes.Add("onMouseOver", "ImgOver(this, 'F_C')")
                vImbAvaa.Attributes.Add("onMouseOut", "ImgOut(this, 'F_C')")
            End If
        End If
    End Sub

    ''' <summary>
    ''' After the first bind, draws each group row's Selaus, Muokkaus and Hallinta images from the
    ''' hidden checkboxes. Each image takes the checkbox's Enabled state from binding, so a locked
    ''' right also shows a locked image.
    ''' </summary>
    Private Sub AsetaCheckBoxImaget()
        Dim vDGItem As DataGridItem
        Dim vImb As ImageButton
        Dim vEnabled As Boolean
        Dim vCheck As CheckBox

        For Each vDGItem In Me.dgProjectGroup.Items
            vImb = CType(vDGItem.FindControl("imbSelaus"), ImageButton)
            vCheck = CType(vDGItem.FindControl("chkSelaus"), CheckBox)
            vEnabled = vCheck.Checked
            AsetaImageButtonKuvaJaEnabled(vImb, vEnabled, vCheck.Enabled)

            vImb = CType(vDGItem.FindControl("imbMuokkaus"), ImageButton)
            vCheck = CType(vDGItem.FindControl("chkMuokkaus"), CheckBox)
            vEnabled = vCheck.Checked
            AsetaImageButtonKuvaJaEnabled(vImb, vEnabled, vCheck.Enabled)

            vImb = CType(vDGItem.FindControl("imbHallinta"), ImageButton)
            vCheck = CType(vDGItem.FindControl("chkHallinta"), CheckBox)
            vEnabled = vCheck.Checked
            AsetaImageButtonKuvaJaEnabled(vImb, vEnabled, vCheck.Enabled)
        Next
    End Sub

    ''' <summary>
    ''' True for any positive value; zero and negatives give False.
    ''' </summary>
    Function OnkoKaytossa(ByVal vKaytossa As Integer) As Boolean
        If vKaytossa > 0 Then
            OnkoKaytossa = True
        Else
            OnkoKaytossa = False
        End If
    End Function

    ''' <summary>
    ''' No checks are made; saving always goes ahead.
    ''' </summary>
    Private Function TarkistaTiedot() As Boolean
        TarkistaTiedot = True
    End Function

    ''' <summary>
    ''' Saves roles first and group and project rights second. It returns False and shows an error
    ''' at the first failure, so the page is not left on failure.
    ''' </summary>
    Private Function Tallenna() As Boolean
        Dim vBDBase As New clsBProject
        Tallenna = True

        ' Roles are written only when both role boxes are editable and the login is a database
        ' user; otherwise the result stays True and the role step is skipped.
        If chkYllapitaja.Enabled And chkYPHYllapitaja.Enabled Then
            If priParametrisivu.IsUserInDB Then
                If chkYllapitaja.Checked Then
                    Tallenna = proApp.USER.AddRoleToLogin(priParametrisivu.UserName, "db_GalteDoristrator")
                Else
                    Tallenna = proApp.USER.RemoveRoleFromLogin(priParametrisivu.UserName, "db_GalteDoristrator")
                End If
                ' The second role is written only if the first succeeded, so a failure leaves the
                ' second role unchanged.
                If Tallenna Then
                    If chkYPHYllapitaja.Checked Then
                        Tallenna = proApp.USER.AddRoleToLogin(priParametrisivu.UserName, "db_DRAROVOItemTemplateListAdmin")
                    Else
                        Tallenna = proApp.USER.RemoveRoleFromLogin(priParametrisivu.UserName, "db_DRAROVOItemTemplateListAdmin")
                    End If
                End If
            End If
        End If

        ' Role failures are reported with the user object's error number and text, not the
        ' business object's.
        If Not Tallenna Then
            proApp.UIS.puMainForm.VirheKirjoita(proApp.USER.VirheNro, proApp.USER.Virheteksti)
        Else
            ' A non-administrator gets the rights from the grid. An administrator loses every
            ' project protection row and then every group row for the login; group rows are
            ' deleted only if the first delete succeeded.
            If Not chkYllapitaja.Checked Then
                'Muutetaan omat oikeudet
                Tallenna = TallennaValitutOikeudet()
            Else
                'Poistetaan oikeudet, kun tehdään ylläpitäjäksi
                If vBDBase.DeleteProjektiSuojausWithWhereClause("YleSAKayttajat_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Login, True)) Then
                    If Not vBDBase.DeleteYleSAKayttajatProjektiRyhmaWithWhereClause("YleSAKayttajat_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Login, True)) Then
                        Tallenna = False
                        proApp.UIS.puMainForm.VirheNayta(vBDBase.SBErr)
                    End If
                Else
                    Tallenna = False
                    proApp.UIS.puMainForm.VirheNayta(vBDBase.SBErr)
                End If
            End If
        End If

        vBDBase = Nothing
    End Function

    ''' <summary>
    ''' Walks every group row, writes its level, then, for database logins, its project overrides.
    ''' Processing stops at the first failed write.
    ''' </summary>
    Private Function TallennaValitutOikeudet() As Boolean
        Dim vBDBase As New clsBProject
        Dim vDGItem As DataGridItem
        Dim vProjektiDGItem As DataGridItem
        Dim vDG As DataGrid
        Dim vSelaus As Boolean
        Dim vMuokkaus As Boolean
        Dim vYPRyhmaID As String
        Dim vProjektiID As Integer
        Dim vProjektiSelaus As Boolean
        Dim vProjektiMuokkaus As Boolean
        Dim vEiProjektiRyhmaa As Boolean
        Dim vHallinta As Boolean
        Dim vOikeus As Integer

        TallennaValitutOikeudet = True

        'YleProjektiryhmän käyttäjän oikeudet
        For Each vDGItem In Me.dgProjectGroup.Items
            ' The group ID is read from the cell text at column eniYleProjektiryhma_ID and
            ' compared with the localized no-group label.
            vYPRyhmaID = SBWebYle.YLEFormatS(vDGItem.Cells(pniSarake.eniYleProjektiryhma_ID).Text)

            If vYPRyhmaID = SBWebLanguage.FormatLanguageString(Resources.Resource.EIRYHMAA, "No project group", "", "", "") Then
                vEiProjektiRyhmaa = True
            Else
                vEiProjektiRyhmaa = False
            End If

            ' The no-group row writes no group record. It is treated as level 2 only for deciding
            ' which project rows below are redundant.
            If vEiProjektiRyhmaa Then
                vOikeus = 2
                vSelaus = True
                vMuokkaus = True
            Else
                vMuokkaus = CType(vDGItem.FindControl("chkMuokkaus"), CheckBox).Checked
                vSelaus = CType(vDGItem.FindControl("chkSelaus"), CheckBox).Checked
                vHallinta = CType(vDGItem.FindControl("chkHallinta"), CheckBox).Checked

                ' The level is the highest ticked right: Hallinta 3, Muokkaus 2, Selaus 1. For
                ' example, Selaus and Muokkaus ticked give 2; no ticks give 0, which deletes the
                ' login's row for that group.
                vOikeus = 0
                If vHallinta Then
                    vOikeus = 3
                ElseIf vMuokkaus Then
                    vOikeus = 2
                ElseIf vSelaus Then
                    vOikeus = 1
                End If

                If vOikeus = 0 Then
                    TallennaValitutOikeudet = vBDBase.DeleteYleSAKayttajatProjektiRyhma(vYPRyhmaID, priParametrisivu.Login)
                Else
                    TallennaValitutOikeudet = vBDBase.UpdateYleSAKayttajatProjektiRyhma(vYPRyhmaID, priParametrisivu.Login, vOikeus, CBool(priParametrisivu.NTGroup))
                End If

                ' For a Windows-group login, lblAlkupOikeudet holds the level shown when the page
                ' loaded. If the new level is higher, for example 1 raised to 2,
                ' PoistaNTRyhmanKayttajienOikeudet is called so lower per-user rights of group
                ' members do not apply.
                If CBool(priParametrisivu.NTGroup) Then
                    Dim vAlkupOikeudet As Integer
                    vAlkupOikeudet = CInt(SBWebYle.YLEFormatN(CType(vDGItem.FindControl("lblAlkupOikeudet"), Label).Text, 3))
                    If vAlkupOikeudet < vOikeus Then
                        'Poistetan userien suojaukset, ettei alemmat oikeudet tule käyttöön
                        proApp.USER.PoistaNTRyhmanKayttajienOikeudet(priParametrisivu.Login, vYPRyhmaID)
                    End If
                End If
            End If

            If Not TallennaValitutOikeudet Then
                proApp.UIS.puMainForm.VirheNayta(vBDBase.SBErr)
                Exit For
            End If

            ' Project overrides are handled only for database logins, since only they can open
            ' project lists.
            If priParametrisivu.IsUserInDB Then
                'Projektien oikeudet
                vDG = CType(vDGItem.FindControl("dgProjektit"), DataGrid)
                If vDG.Items.Count > 0 Then
                    For Each vProjektiDGItem In vDG.Items
                        vProjektiID = CInt(SBWebYle.YLEFormatN(vProjektiDGItem.Cells(pniProjektisarake.eniID).Text, 3))
                        vProjektiSelaus = CType(vProjektiDGItem.FindControl("chkProjektiSelaus"), CheckBox).Checked
                        vProjektiMuokkaus = CType(vProjektiDGItem.FindControl("chkProjektiMuokkaus"), CheckBox).Checked

                        ' A Muokkaus tick implies Selaus even if the Selaus checkbox was cleared.
                        If vProjektiMuokkaus Then
                            vProjektiSelaus = True
                        End If

                        ' A project row is deleted when it has no ticks or when the group level
                        ' already covers it. For example, at group level 1 a project with only
                        ' Selaus is deleted, while one with Muokkaus is kept and updated with both
                        ' rights.
                        Dim vPoistetaan As Boolean = False
                        If Not vProjektiMuokkaus And Not vProjektiSelaus Then
                            vPoistetaan = True
                        Else
                            'Projekti suojaus poistetaan jos YPRyhmällä mun ylemmät oikeudet kuin käyttäjällä
                            If vProjektiMuokkaus And vOikeus >= 2 Then
                                vPoistetaan = True
                            End If

                            'Projekti suojaus poistetaan jos YPRyhmässä on ainoastaan selausoikeus ja username on ylempi
                            'Kyseessä muokkaus kun YPRyhmässä selaus oikeus ja käyttäjätunnuksella muokkaus
                            If vProjektiSelaus And Not vProjektiMuokkaus And vOikeus = 1 Then
                                vPoistetaan = True
                            End If
                        End If

                        If vPoistetaan Then
                            If Not vBDBase.DeleteProjektiSuojaus(vProjektiID, priParametrisivu.Login) Then
                                TallennaValitutOikeudet = False
                                Exit For
                            End If
                        Else
                            If Not vBDBase.UpdateProjektiSuojaus(vProjektiID, priParametrisivu.Login, vProjektiSelaus, vProjektiMuokkaus, CBool(priParametrisivu.NTGroup)) Then
                                TallennaValitutOikeudet = False
                                proApp.UIS.puMainForm.VirheNayta(vBDBase.SBErr)
                                Exit For
                            End If
                        End If
                    Next
                    If Not TallennaValitutOikeudet Then
                        Exit For
                    End If
                Else
                    'Projektien oikeudet puuttuu, katsotaan poistetaanko kaikki loginin oikeudet projekteihin
                    If Not vEiProjektiRyhmaa Then
                        If vOikeus >= 2 Then
                            'Poistetaan YPRyhmän kaikki projektioikeudet loginilta
                            Dim vWhereClause As String
                            vWhereClause = "Projekti_ID IN(SELECT Projekti.ID FROM Projekti "
                            vWhereClause = vWhereClause & " WHERE YleProjektiRyhma_ID = " & SBWebYle.YLEFormatSQLS(vYPRyhmaID, True) & ")"
                            vWhereClause = vWhereClause & " AND YleSAKayttajat_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Login, True)
                            vWhereClause = vWhereClause & " AND MuutosOikeus = 0 "
                            If Not vBDBase.DeleteProjektiSuojausWithWhereClause(vWhereClause) Then
                                'Ei onnistu vaikka ko käyttäjällä ei olisi yhtään projektioikeutta -> DELETE ok vaikka ei poistaisikaan mitään
                                TallennaValitutOikeudet = False
                                proApp.UIS.puMainForm.VirheNayta(vBDBase.SBErr)
                                Exit For
                            End If
                        End If
                    End If

                End If
            End If
        Next

        vBDBase = Nothing
    End Function

    ''' <summary>
    ''' DBNull gives False; any other value is passed to YLEFormatTF.
    ''' </summary>
    Function OnkoRastia(ByVal vOikeus) As Boolean
        If IsDBNull(vOikeus) Then
            OnkoRastia = False
        Else
            OnkoRastia = SBWebYle.YLEFormatTF(vOikeus)
        End If
    End Function

    '''<summary>
    '''Palauttaa True jos käyttäjän oikeutta saa vaihtaa
    '''</summary>
    '''<param name="vOikeudet">Käyttäjän oikeudet</param>
    '''<param name="vNTLoginOikeudet">Käyttäjän ryhmien max oikeudet</param>
    '''<param name="vOikeus">Muokattavat oikeudet: SELAUS,MUOKKAUS,HALLINTA</param>
    '''<param name="vJarjestys">Ryhmän järjestys</param>
    '''<remarks>Muokkaus</remarks>
    Public Function SaakoMuuttaa(ByVal vOikeudet As Object, ByVal vNTLoginOikeudet As Object, ByVal vOikeus As String, ByVal vJarjestys As Object) As Boolean
        Dim vOikeudetYle As Integer
        Dim vOikeudetNTLogin As Integer

        If SBWebYle.YLEFormatN(vJarjestys, 3) = 0 Then
            'Ei projekti ryhmää
            SaakoMuuttaa = False
        ElseIf priParametrisivu.IsUserInDB Then
            'Käyttäjä tietokannassa
            SaakoMuuttaa = True
        Else
            'Käyttäjä Microsoft Windows ryhmissä
            SaakoMuuttaa = True
            vOikeudetYle = SBWebYle.YLEFormatN(vOikeudet, 3)
            vOikeudetNTLogin = SBWebYle.YLEFormatN(vNTLoginOikeudet, 3) '(Ryhmän max oikeudet)
            Select Case vOikeus
                Case "SELAUS"
                    If vOikeudetYle > 0 Then
                        SaakoMuuttaa = False
                    End If
                Case "MUOKKAUS"
                    If vOikeudetYle >= 2 Then
                        SaakoMuuttaa = False
                    End If
                Case "HALLINTA"
                    If vOikeudetYle >= 3 Then
                        SaakoMuuttaa = False
                    End If
            End Select
        End If
    End Function

    '''<summary>
    '''Palauttaa True jos käyttäjän oikeus on kyseiseen rastiin
    '''</summary>
    '''<param name="vOikeudet">Käyttäjän oikeudet</param>
    '''<param name="vNTLoginOikeudet">Käyttäjän ryhmien max oikeudet</param>
    '''<param name="vOikeus">Oikeus: SELAUS,MUOKKAUS,HALLINTA</param>
    '''<param name="vJarjestys">Ryhmän järjestys</param>
    '''<remarks>Muokkaus</remarks>
    Public Function OnkoOikeutta(ByVal vOikeudet As Object, ByVal vNTLoginOikeudet As Object, ByVal vOikeus As String, ByVal vJarjestys As Object) As Boolean
        Dim vOikeudetYle As Integer
        Dim vOikeudetNTLogin As Integer

        If SBWebYle.YLEFormatN(vJarjestys, 3) = 0 Then
            'Ei projekti ryhmässä
            Select Case vOikeus
                Case "SELAUS"
                    OnkoOikeutta = True
                Case "MUOKKAUS"
                    OnkoOikeutta = True
                Case "HALLINTA"
                    OnkoOikeutta = False
            End Select
        Else
            vOikeudetYle = SBWebYle.YLEFormatN(vOikeudet, 3)
            If Not priParametrisivu.IsUserInDB Then
                'Käyttäjä Microsoft Windows ryhmissä
                vOikeudetNTLogin = SBWebYle.YLEFormatN(vNTLoginOikeudet, 3) 'Täytyy lukea Ryhmä käyttäjän max oikeudet käyttäjän oikeudesta
                If vOikeudetNTLogin > vOikeudetYle Then
                    vOikeudetYle = vOikeudetNTLogin
                End If
            End If
            Select Case vOikeus
                Case "SELAUS"
                    If vOikeudetYle > 0 Then
                        OnkoOikeutta = True
                    End If
                Case "MUOKKAUS"
                    If vOikeudetYle >= 2 Then
                        OnkoOikeutta = True
                    End If
                Case "HALLINTA"
                    If vOikeudetYle >= 3 Then
                        OnkoOikeutta = True
                    End If
            End Select
        End If
    End Function

    ''' <summary>
    ''' Reapplies the administrator visibility rule on postback, so the group grid hides or shows as
    ''' soon as the role box changes.
    ''' </summary>
    Private Sub chkYllapitaja_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkYllapitaja.CheckedChanged
        AsetaRyhmatNaytolle()
    End Sub

    ''' <summary>
    ''' Supplies grid icons, with the type compared in upper case. AVAA is a closed folder for
    ''' database logins, whose rows can open, and a document icon for others. PROJEKTI is always a
    ''' document icon, and any other type gives an empty string.
    ''' </summary>
    Function GridHaeKuva(ByVal vTyyppi As String) As String
        GridHaeKuva = ""

        Select Case UCase(vTyyppi)

            Case "AVAA"
                If priParametrisivu.IsUserInDB Then
                    GridHaeKuva = proApp.UIS.puImagePath.FolderClosed
                Else
                    GridHaeKuva = proApp.UIS.puImagePath.Document
                End If
            Case "PROJEKTI"
                GridHaeKuva = proApp.UIS.puImagePath.Document
        End Select
    End Function

    ''' <summary>
    ''' Returns to the logins page only after a successful save; on failure the page stays open with
    ''' its error shown.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If TarkistaTiedot() Then
            If Tallenna() Then
                proApp.UIS.puLoadPage.LoginsPageLataa(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves without saving; every grid and checkbox change on this page is discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        proApp.UIS.puLoadPage.LoginsPageLataa(Me)
    End Sub
End Class
End Namespace
