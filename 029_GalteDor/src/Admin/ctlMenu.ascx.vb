' Builds and runs an administration menu control: on each load it shows, hides, enables or
' disables menu items, then acts on clicks according to the item's tag. Item state depends on the
' edition flags on proApp, the database version, program activation records and the current user's
' server role. InitializeMenu reaches items through SetMenuItemVisible and SetMenuItemEnabled,
' which look items up by the tag strings in MenuKeyConst and skip tags the menu lacks. Two helpers
' open their own SQL connections to read activation data, and their error results decide which
' items appear. A click either asks proApp.UIS.puLoadPage to load a page for this control or
' redirects the response to a URL it builds.
Imports Infragistics.WebUI.UltraWebNavigator
Namespace Admin
Public Class ctlMenu
    Inherits SBUserControl

    ''' <summary>
    ''' Tag strings shared by both halves of the control: the setup code passes them to voMenu.Find
    ''' to reach an item, and uwmMenu_MenuItemClicked compares a clicked Leaf's Tag against them. A
    ''' constant must equal the Tag set on its item for both lookups to work.
    ''' </summary>
    Private Class MenuKeyConst

        Friend Const VMY_STARTPAGE As String = "STARTPAGE"
        Friend Const VMY_SYSTEMINFORMATION As String = "SYSTEMINFORMATION"
        Friend Const VMY_KAYTTOOIKEUDET As String = "KAYTTOOIKEUDET"
        Friend Const VMY_TEEVARMUUSKOPIO As String = "TEEVARMUUSKOPIO"
        Friend Const VMY_PALAUTAVARMUUSKOPIO As String = "PALAUTAVARMUUSKOPIO"
        Friend Const VMY_HANKERYHMAT As String = "HANKERYHMAT"
        Friend Const VMY_TCMSETTINGS As String = "TCMSETTINGS"
        Friend Const VMY_SECURITYKEY As String = "SECURITYKEY"
        Friend Const VMY_EXPRESS As String = "EXPRESS"
        Friend Const VMY_REPAIR_EXPRESS As String = "REPAIR_EXPRESS"
        Friend Const VMY_RAKENNUSTYYPIT As String = "RAKENNUSTYYPIT"
        Friend Const VMY_HANKETYYPIT As String = "HANKETYYPIT"
        Friend Const VMY_TOTEUTUSMUODOT As String = "TOTEUTUSMUODOT"
        Friend Const VMY_RAHOITUSMUODOT As String = "RAHOITUSMUODOT"
        Friend Const VMY_ORGANISAATIOT As String = "ORGANISAATIOT"
        Friend Const VMY_ROOLIT As String = "ROOLIT"
        Friend Const VMY_MUUTTUJAT As String = "MUUTTUJAT"
        Friend Const VMY_PANOSTENPAIVITYS As String = "PANOSTENPAIVITYS"
        Friend Const VMY_OLETUSKIRJASTOT As String = "OLETUSKIRJASTOT"
        Friend Const VMY_STANDARDIEHDOKKAAT As String = "STANDARDIEHDOKKAAT"
        Friend Const VMY_OLETUSARVOTHANKKEET As String = "OLETUSARVOTHANKKEET"
        Friend Const VMY_OLETUSARVOTPANOKSET As String = "OLETUSARVOTPANOKSET"
        Friend Const VMY_KUSTANNUSRYHMAT As String = "KUSTANNUSRYHMAT"
        Friend Const VMY_ALUEETJAKERTOIMET As String = "ALUEETJAKERTOIMET"
        Friend Const VMY_MUUTERAT As String = "MUUTERAT"
        Friend Const VMY_LISAATAIPOISTA As String = "LISAATAIPOISTA"
        Friend Const VMY_NIMIKKEISTORYHMAT As String = "NIMIKKEISTORYHMAT"
        Friend Const VMY_PANOSLAJIT As String = "PANOSLAJIT"
        Friend Const VMY_LAAJUUSTIEDOT As String = "LAAJUUSTIEDOT"
        Friend Const VMY_SOSIAALIKULUT As String = "SOSIAALIKULUT"
        Friend Const VMY_PAIVITAHANKKEET As String = "PAIVITAHANKKEET"
        Friend Const VMY_DE_OTSIKKORYHMAT As String = "DE_OTSIKKORYHMAT"
        Friend Const VMY_ECEBATCHPERCENT As String = "ECEBATCHPERCENT"
        Friend Const VMY_ECEBATCHWITHOUTVAT As String = "ECEBATCHWITHOUTVAT"

        ''' <summary>
        ''' Separators are addressed by tag like any other item; InitializeMenu toggles SEP_3_2 to
        ''' SEP_3_4 with the same edition flag as the items around them.
        ''' </summary>
        Friend Const VMY_SEP_3_1 As String = "SEP_3_1"
        Friend Const VMY_SEP_3_2 As String = "SEP_3_2"
        Friend Const VMY_SEP_3_3 As String = "SEP_3_3"
        Friend Const VMY_SEP_3_4 As String = "SEP_3_4"

        ''' <summary>
        ''' Production group. PRODUCTION_TOP is the only one of these whose visibility is set in
        ''' code, by SetProductionLinks; the remaining tags are handled only in the click
        ''' dispatcher, where each becomes a redirect.
        ''' </summary>
        Friend Const PRODUCTION_TOP As String = "PRODUCTION"
        Friend Const SCHEDULELIBRARY As String = "SCHEDULELIBRARY"
        Friend Const SCHEDULELETTER As String = "SCHEDULELETTER"
        Friend Const SCHEDULERULE As String = "SCHEDULERULE"
        Friend Const SCHEDULERESOURCE As String = "SCHEDULERESOURCE"
        Friend Const SCHEDULEWORKINGGROUP As String = "SCHEDULEWORKINGGROUP"
        Friend Const SCHEDULESHIFTHOURS As String = "SCHEDULESHIFTHOURS"

        Friend Const PROCUREMENTLIBRARY As String = "PROCUREMENTLIBRARY"
        Friend Const PROCUREMENTLETTER As String = "PROCUREMENTLETTER"
        Friend Const PROCUREMENTRULE As String = "PROCUREMENTRULE"
        Friend Const PRODPROCUREMENTTYPE As String = "PRODPROCUREMENTTYPE"
        Friend Const PRODRESPONSIBILITYTITLE As String = "PRODRESPONSIBILITYTITLE"

        Friend Const BUDGETLIBRARY As String = "BUDGETLIBRARY"
        Friend Const BUDGETLETTER As String = "BUDGETLETTER"
        Friend Const BUDGETRULE As String = "BUDGETRULE"

    End Class

    ''' <summary>
    ''' Positions in the top level of uwmMenu.Items; InitializeMenu uses General, value 0, to reach
    ''' the item whose arrow images and first three child icons it sets.
    ''' </summary>
    Private Enum pniItems
        General
        CostEstimation
        ConstructionPlanning
        Systeminformation
    End Enum

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Declared WithEvents so that uwmMenu_MenuItemClicked can bind to its MenuItemClicked event
    ''' with a Handles clause.
    ''' </summary>
    Protected WithEvents uwmMenu As UltraWebMenu

#End Region

#Region "  Page_events  "

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load, Me.Load

        '--------------------------------------------------------------------------------
        '
        ' Function: Page_Load
        '
        '************************************************************************
        'Arguments     : - Load-tapahtuman argumentit;
        '
        'Description   : - lataustapahtuman tapahtumakäsittelijä;
        '
        'Return values : -;
        '************************************************************************
        'Dependencies : -;
        '--------------------------------------------------------------------------------

        If Not Page.IsPostBack Then
            SetMenuLanguage()
        End If

        ' Runs on every request, postbacks included, so item state is recomputed from the current
        ' database version, activations and roles each time. In the ASP.NET page cycle Load comes
        ' before postback events, so the menu is configured before uwmMenu_MenuItemClicked fires.
        InitializeMenu(uwmMenu)

    End Sub

    ''' <summary>
    ''' Applies the rules in a fixed sequence: images, edition-dependent items, Express and repair
    ''' Express, batch items, backup items, the admin-only settings item, and finally the production
    ''' group. Each call changes one property of one item, so an item's final state is the result of
    ''' every call that names its tag. A failure from SetProductionLinks is shown through the main
    ''' form rather than thrown.
    ''' </summary>
    Private Sub InitializeMenu(ByVal voMenu As UltraWebMenu)

        '-------------------------------------------------------------------------------
        '
        ' Function: InitializeMenu
        '
        '************************************************************************
        'Arguments    : - voMenu: Käsiteltävä valikko
        '
        'Description  : - Vaihtaa lomakkeen menupuolen hyperlinkit oikeiksi
        '                 Talnotec Prod:in tapauksessa ja piilottaa kaikki
        '                 ne kohdat, jotka eivät kuulu kyseiseen ohjelmaversioon
        'Return values: -;
        '************************************************************************
        'Dependencies : -;
        '--------------------------------------------------------------------------------

        Dim vok As talnotec.Common.Bus.SBFunctionErrorResult

        'MAIN CATEGORIES:
        'General
        CType(voMenu.Items(pniItems.General), Leaf).ImageUrl = clsUIImagePath.ImageMenuDown()
        voMenu.Items(pniItems.General).HoverImageUrl = clsUIImagePath.ImageMenuDownHover()
        ' Children are addressed by position 0, 1 and 2, so reordering the children of the General
        ' item changes which one gets which icon.
        CType(voMenu.Items(pniItems.General).Items(0), Leaf).ImageUrl = "general.png"

        'Cost estimation
        CType(voMenu.Items(pniItems.General).Items(1), Leaf).ImageUrl = "cost_estimating.png"

        'Construction planning
        CType(voMenu.Items(pniItems.General).Items(2), Leaf).ImageUrl = "construction_planning.png"

        'ITEMS:
        '----------------------

        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_PANOSLAJIT, proApp.ShowTEVersion)

        'Rakennuselementtien määrätiedot
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_LAAJUUSTIEDOT, proApp.ShowTEVersion)

        'Sosiaalikustannukset
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_SOSIAALIKULUT, proApp.ShowTEVersion)

        ' These items and the separators below follow proApp.ShowTEVersion directly: shown when it
        ' is True, hidden when False. Because the flag is read on every load, an edition change
        ' takes effect on the next request.
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_TOTEUTUSMUODOT, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_RAHOITUSMUODOT, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_ROOLIT, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_ORGANISAATIOT, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_OLETUSARVOTHANKKEET, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_OLETUSARVOTPANOKSET, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_STANDARDIEHDOKKAAT, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_OLETUSKIRJASTOT, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_PANOSTENPAIVITYS, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_MUUTERAT, proApp.ShowTEVersion)

        '---------
        'SEPARATORS

        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_SEP_3_2, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_SEP_3_3, proApp.ShowTEVersion)
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_SEP_3_4, proApp.ShowTEVersion)

        'Muuttujahallinta ei ole käytössä vielä INT-versiossa
        SetMenuItemVisible(voMenu, MenuKeyConst.VMY_MUUTTUJAT, Not proApp.ShowINTVersion)

        '------------------
        'At the end of tree

        If proApp.DB.DBVersion < 400000 Then
            ' Below the 400000 threshold, Express is disabled and given a tooltip built from local
            ' resource VIE00001 plus a literal default text, and repair Express is hidden. The
            ' activation check does not run on this path, so no connection is opened.
            SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_EXPRESS, False, SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00001").ToString(), "Ohjelmaversio on uudempi kuin tietokantaversio. Tätä toimintoa ei voi käyttää ennen kuin tietokanta on päivitetty.", "", "", ""))
            SetMenuItemVisible(voMenu, MenuKeyConst.VMY_REPAIR_EXPRESS, False)
        Else
            '-----------------------------------------------------------------------
            'Check if program has been activated with repair express
            '-----------------------------------------------------------------------
            Dim voProgramActivationResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean) = CheckProgramActivations()

            ' Three outcomes. If activations are confirmed, Express is shown and enabled and
            ' repair is hidden. If they are not confirmed, or the check reports any error such as
            ' a failed connection, Express is hidden and repair is shown with the ERR00020
            ' tooltip, so an error is treated the same as a missing activation.
            If Not voProgramActivationResult.HasError Then
                If voProgramActivationResult.ReturnValue Then

                    SetMenuItemVisible(voMenu, MenuKeyConst.VMY_EXPRESS, True)
                    SetMenuItemVisible(voMenu, MenuKeyConst.VMY_REPAIR_EXPRESS, False)

                    ' Passing an empty tooltip replaces any tooltip the item already carried.
                    SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_EXPRESS, True, "")
                Else
                    SetMenuItemVisible(voMenu, MenuKeyConst.VMY_EXPRESS, False)
                    SetMenuItemVisible(voMenu, MenuKeyConst.VMY_REPAIR_EXPRESS, True)

                    SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_REPAIR_EXPRESS, True, GalteDor.Resources.Resource.ERR00020)

                End If
            Else
                SetMenuItemVisible(voMenu, MenuKeyConst.VMY_EXPRESS, False)
                SetMenuItemVisible(voMenu, MenuKeyConst.VMY_REPAIR_EXPRESS, True)

                SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_REPAIR_EXPRESS, True, GalteDor.Resources.Resource.ERR00020)

            End If

            voProgramActivationResult = Nothing
        End If


        'ECE Batch toiminnot vain TE-versiossa
        If Not proApp.ShowINTVersion Then
            ' Batch items exist only outside the INT edition. There they are disabled below
            ' database version 400000 with the VIE00001 tooltip and enabled otherwise. In the INT
            ' edition they are hidden and their enabled state is left unchanged.
            If proApp.DB.DBVersion < 400000 Then
                Dim vsToolTip As String = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00001").ToString(), "Ohjelmaversio on uudempi kuin tietokantaversio. Tätä toimintoa ei voi käyttää ennen kuin tietokanta on päivitetty.", "", "", "")
                SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_ECEBATCHPERCENT, False, vsToolTip)
                SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_ECEBATCHWITHOUTVAT, False, vsToolTip)
            Else
                SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_ECEBATCHPERCENT, True, "")
                SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_ECEBATCHWITHOUTVAT, True, "")
            End If
        Else
            SetMenuItemVisible(voMenu, MenuKeyConst.VMY_ECEBATCHPERCENT, False)
            SetMenuItemVisible(voMenu, MenuKeyConst.VMY_ECEBATCHWITHOUTVAT, False)
        End If

        'Backup toimii enää vain tulevalla versiolla

        'UPDATE POINT
        If proApp.DB.DBVersion < My.Application.Info.Version.Major * 100000.0 + My.Application.Info.Version.Minor * 1000.0 + (My.Application.Info.Version.Build \ 100) * 100 Then

            ' The threshold compared above comes from the running assembly's version as
            ' Major*100000 + Minor*1000 + (Build \ 100)*100, where integer division drops the last
            ' two build digits. For version 4.3.1257 it is 400000 + 3000 + 1200 = 404200, so a
            ' database reporting 404199 disables both backup items and one reporting 404200
            ' enables them.
            Dim vsToolTip As String = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00001").ToString(), "Ohjelmaversio on uudempi kuin tietokantaversio. Tätä toimintoa ei voi käyttää ennen kuin tietokanta on päivitetty.", "", "", "")
            SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_TEEVARMUUSKOPIO, False, vsToolTip)
            SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_PALAUTAVARMUUSKOPIO, False, vsToolTip)
        Else
            SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_TEEVARMUUSKOPIO, True, "")
            SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_PALAUTAVARMUUSKOPIO, True, "")
        End If

        'Vain admin rooleilla toimiva
        If IsAdminPageEnabled() Then
            ' The settings item is enabled only when IsAdminPageEnabled finds the sysadmin server
            ' role for the database user or one of its Windows groups. Otherwise it is disabled
            ' with the VIE00002 tooltip.
            SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_TCMSETTINGS, True, "")
        Else
            Dim vsToolTip As String = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00002").ToString(), "Ainoastaan SQL Serverin System administrator voi muuttaa hallinnointitunnusta.", "", "", "")
            SetMenuItemEnabled(voMenu, MenuKeyConst.VMY_TCMSETTINGS, False, vsToolTip)
        End If

        '--------------------------------------------
        'Set Production module links
        '--------------------------------------------

        vok = SetProductionLinks(voMenu)
        ' The production links are set last. Their error result goes to the main form's VirheNayta
        ' for display, and every item state applied earlier in this method stays as set.
        If vok.HasError Then
            proApp.UIS.puMainForm.VirheNayta(vok.SBErr)
        End If

    End Sub

    ''' <summary>
    ''' Decides the visibility of the production group's top item. Without touching the database,
    ''' the item is hidden when DBVersion is below 400300 or the INT edition is active. Otherwise a
    ''' connection is opened and the group is shown only when the entered program activations
    ''' include ProductionPlan. Any failure leaves vlShow False, which hides the group and returns
    ''' the error to the caller.
    ''' </summary>
    Private Function SetProductionLinks(ByVal voMenu As UltraWebMenu) As talnotec.Common.Bus.SBFunctionErrorResult

        Dim voFunctionOK As New talnotec.Common.Bus.SBFunctionErrorResult
        Dim vlShow As Boolean = False

        If proApp.DB.DBVersion < 400300 OrElse proApp.ShowINTVersion Then
            vlShow = False
        Else
            ' Using disposes the connection on every exit path, including when opening it fails.
            Using voDBConnection As New SqlClient.SqlConnection
                'Avataan yhteys tietokantaan
                If talnotec.db.SBDB.OpenConnection(voDBConnection, proApp.DB.ConnectionString).HasError(voFunctionOK.SBErr) Then
                    'Virhe käsiteltiin jo edellisessä funktiossa.
                End If

                ' The HasError(voFunctionOK.SBErr) call above must record a failed open in
                ' voFunctionOK, because this test reads that object. When the connection did not
                ' open, the license query is skipped.
                If Not voFunctionOK.HasError Then
                    Dim voListStatusResult As talnotec.Common.Bus.SBFunctionResult(Of List(Of clsBLicenses.pnuLicenseRowType)) = clsBLicenses.ReturnEnteredProgramActivation(voDBConnection)
                    If Not voListStatusResult.HasError(voFunctionOK.SBErr) Then
                        ' Contains compares enum values, so the group appears when ProductionPlan
                        ' is anywhere in the list; an empty list keeps it hidden.
                        If voListStatusResult.ReturnValue.Contains(clsBLicenses.pnuLicenseRowType.ProductionPlan) Then
                            vlShow = True
                        End If
                    End If
                End If

            End Using
        End If

        ' Reached on every path, so the top item is always set explicitly, either hidden or shown,
        ' and never left in its markup state.
        SetMenuItemVisible(voMenu, MenuKeyConst.PRODUCTION_TOP, vlShow)


        Return voFunctionOK
    End Function

    ''' <summary>
    ''' Returns True when the database login holds the sysadmin server role directly or, when
    ''' Windows security is in use, through any of the user's Windows groups. Without Windows
    ''' security only the direct check counts.
    ''' </summary>
    Private Function IsAdminPageEnabled() As Boolean

        Dim volUserCollection As Collection
        Dim volServerRole As Boolean

        volServerRole = proApp.USER.OnkoServerRooliaKayttajalla(proApp.DB.User, "sysadmin")

        If Not volServerRole AndAlso proApp.DB.WindowsSuojausKaytossa Then

            volUserCollection = proApp.USER.ReturnUsersNTGroupsInCollection(proApp.DB.User, True, False)

            ' VB Collection indexing starts at 1, hence 1 To Count, and an empty collection skips
            ' the loop and leaves the result False. The loop stops at the first group that has the
            ' role: with groups A, B and C where only B is sysadmin, C is never queried.
            For vni As Integer = 1 To volUserCollection.Count()

                volServerRole = proApp.USER.OnkoServerRooliaKayttajalla(talnotec.Common.Bus.SBFormat.RecoToBus_S(volUserCollection.Item(vni)), "sysadmin")

                If volServerRole Then
                    Exit For
                End If

            Next
        End If

        IsAdminPageEnabled = volServerRole

    End Function

    Private Sub SetMenuLanguage()

    End Sub

    ''' <summary>
    ''' Looks the item up by tag and sets Hidden to the inverse of vVisible. A tag not present in
    ''' the menu is ignored without error, so removing an item from the markup does not stop
    ''' InitializeMenu.
    ''' </summary>
    Private Sub SetMenuItemVisible(ByVal voMenu As UltraWebMenu, ByVal vMenuItemTag As String, ByVal vVisible As Boolean)

        Dim voItem As Item = voMenu.Find(vMenuItemTag)

        If Not IsNothing(voItem) Then

            CType(voItem, Leaf).Hidden = Not vVisible

        End If

        voItem = Nothing

    End Sub

    ''' <summary>
    ''' Same lookup pattern as SetMenuItemVisible: the found item receives the image URL, and
    ''' unknown tags are skipped.
    ''' </summary>
    Private Sub SetMenuItemImageURL(ByVal voMenu As UltraWebMenu, ByVal vMenuItemTag As String, _
                                                                  ByVal vImageUrl As String)

        Dim voItem As Item

        voItem = voMenu.Find(vMenuItemTag)

        If Not IsNothing(voItem) Then

            CType(voItem, Leaf).ImageUrl = vImageUrl

        End If

        voItem = Nothing

    End Sub


    ''' <summary>
    ''' Sets Enabled and ToolTip together, so every call also replaces the tooltip, and callers pass
    ''' an empty string when enabling. Unknown tags are ignored.
    ''' </summary>
    Private Sub SetMenuItemEnabled(ByVal voMenu As UltraWebMenu, ByVal vMenuItemTag As String, _
                                   ByVal vEnabled As Boolean, ByVal vTooltip As String)

        Dim voItem As Item = voMenu.Find(vMenuItemTag)

        If Not IsNothing(voItem) Then

            CType(voItem, Leaf).Enabled = vEnabled
            CType(voItem, Leaf).ToolTip = vTooltip

        End If

        voItem = Nothing

    End Sub


#End Region

#Region "  Menu Item Clicks  "

    ''' <summary>
    ''' The click handlers in this region delegate straight to proApp.UIS.puLoadPage and pass this
    ''' control as the caller.
    ''' </summary>
    Private Sub lnbStructureTypeVariables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.StructureTypeVariablePageLataa(Me)

    End Sub

    Private Sub lnbLogins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        proApp.UIS.puLoadPage.LoginsPageLataa(Me)
    End Sub

    Private Sub lnbProjectType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.ProjectTypePageLataa(Me)

    End Sub

    Private Sub lnbExecutionType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        proApp.UIS.puLoadPage.ExecutionTypePageLataa(Me)
    End Sub

    Private Sub lnbFinancingType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.FinancingTypePageLataa(Me)

    End Sub

    Private Sub lnbTypeCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.TypeCategoryPageLataa(Me)

    End Sub

    Private Sub lnbAssignments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.AssignmentPageLataa(Me)

    End Sub

    Private Sub lnbAreas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.AreaPageLataa(Me)

    End Sub

    Private Sub lnbCompany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.CompanyPageLataa(Me)

    End Sub

    Private Sub lnbProjectGroups_Click(ByVal sender As Object, ByVal e As EventArgs)

        proApp.UIS.puLoadPage.ProjectGroupPageLataa(Me)
    End Sub

    Private Sub lnbLibraryType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)

    End Sub

    Private Sub lnbLogOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        LogOut()

    End Sub

    ''' <summary>
    ''' Builds the login page query string. Database_ID comes first when it is non-blank, then
    ''' AppMode only in QM mode, joined with &amp; or started with ? as needed. With Database_ID "7"
    ''' in QM mode the target is frmLogin.aspx?Database_ID=7&amp;AppMode= followed by the
    ''' enumeration value; with a blank ID in another mode it is plain frmLogin.aspx.
    ''' </summary>
    Private Sub LogOut()
        Dim vsPagePath As String = ""

        ' Len returns an Integer, which If treats as True when it is non-zero, and Trim runs
        ' first, so an ID of only spaces counts as absent.
        If Len(Trim(proApp.Database_ID)) Then
            vsPagePath = "?Database_ID=" & proApp.Database_ID
        End If

        If proApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
            If Len(Trim(vsPagePath)) Then
                vsPagePath &= "&"
            Else
                vsPagePath = "?"
            End If
            vsPagePath &= "AppMode=" & clsBtyypit.pnuAppMode.enuQM
        End If

        ' Response.Redirect without a second argument ends the current response, so no code after
        ' this call runs.
        Response.Redirect("frmLogin.aspx" & vsPagePath)
    End Sub


    ''' <summary>
    ''' Opens library section page
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LibrarySectionsPageLataa()

        ' Each of these page helpers creates a new parameter object of the matching type and hands
        ' it, with this control, to the page loader; no properties are set on it before the call.
        Dim voParameters As New clsUIParameters.clsUILibrarySections

        proApp.UIS.puLoadPage.LibrarySectionsPageLataa(Me, voParameters)

    End Sub

    Private Sub CostTypePageLataa()

        Dim voParameters As New clsUIParameters.clsUICostType

        proApp.UIS.puLoadPage.CostTypePageLataa(Me, voParameters)

    End Sub

    Private Sub ManSocExpencesPageLataa()

        Dim voParameters As New clsUIParameters.clsUIManSocExpenses

        proApp.UIS.puLoadPage.ManSocExpencesPageLataa(Me, voParameters)

    End Sub

    Private Sub KeyQuantitiesPageLataa()

        Dim voParameters As New clsUIParameters.clsUIKeyQuantities

        proApp.UIS.puLoadPage.KeyQuantitiesPageLataa(Me, voParameters)


    End Sub

    Private Sub BuildingTypesPageLataa()

        Dim voParameters As New clsUIParameters.clsUIBuildingTypes

        proApp.UIS.puLoadPage.BuildingTypesPageLataa(Me, voParameters)

    End Sub

    Private Sub lnbUserRights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.SelectLoginPageLataa(Me)

    End Sub


    Private Sub BackUpMaintenancePage()

        ' True selects the backup URL and False the restore URL from the same URLForBackUpPage
        ' method. These pages, like the licenses page below, are reached by redirect rather than
        ' through the loader methods used elsewhere.
        Response.Redirect(proApp.UIS.puLoadPage.URLForBackUpPage(True))

    End Sub

    Private Sub RestoreMaintenancePage()

        Response.Redirect(proApp.UIS.puLoadPage.URLForBackUpPage(False))

    End Sub

    Private Sub ILinkProjectActivationPage()

        Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniLicenses))

    End Sub


    ''' <summary>
    ''' Dispatches on the clicked Leaf's Tag, converted to a string with RecoToBus_S. Each Case
    ''' either calls a loader method with this control or redirects. Tags with no Case, such as
    ''' STARTPAGE, the separators and PRODUCTION_TOP, do nothing.
    ''' </summary>
    Private Sub uwmMenu_MenuItemClicked(sender As Object, e As WebMenuItemEventArgs) Handles uwmMenu.MenuItemClicked

        Dim vsTag As String = talnotec.Common.Bus.SBFormat.RecoToBus_S(CType(e.Item, Infragistics.WebUI.UltraWebNavigator.Leaf).Tag)

        Select Case vsTag

            Case MenuKeyConst.VMY_SYSTEMINFORMATION

                proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniSystemInformation)

            Case MenuKeyConst.VMY_KAYTTOOIKEUDET

                proApp.UIS.puLoadPage.LoginsPageLataa(Me)

            Case MenuKeyConst.VMY_TEEVARMUUSKOPIO

                BackUpMaintenancePage()

            Case MenuKeyConst.VMY_PALAUTAVARMUUSKOPIO

                RestoreMaintenancePage()

            Case MenuKeyConst.VMY_HANKERYHMAT

                proApp.UIS.puLoadPage.ProjectGroupPageLataa(Me)

            Case MenuKeyConst.VMY_TCMSETTINGS

                proApp.UIS.puLoadPage.TCMSettingsPageLataa(Me)

            Case MenuKeyConst.VMY_SECURITYKEY

                proApp.UIS.puLoadPage.BackupSecurityKeyPageLataa(Me)

                'Express-ohjelmat
            Case MenuKeyConst.VMY_EXPRESS

                ' Express opens the licenses page by redirect, while repair Express below is
                ' loaded through PageLataa with its own page type.
                ILinkProjectActivationPage()

            Case MenuKeyConst.VMY_REPAIR_EXPRESS

                proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniRepairExpressActivation)

            Case MenuKeyConst.VMY_RAKENNUSTYYPIT

                BuildingTypesPageLataa()

            Case MenuKeyConst.VMY_HANKETYYPIT

                proApp.UIS.puLoadPage.ProjectTypePageLataa(Me)

            Case MenuKeyConst.VMY_TOTEUTUSMUODOT

                proApp.UIS.puLoadPage.ExecutionTypePageLataa(Me)

            Case MenuKeyConst.VMY_RAHOITUSMUODOT

                proApp.UIS.puLoadPage.FinancingTypePageLataa(Me)

            Case MenuKeyConst.VMY_ORGANISAATIOT

                proApp.UIS.puLoadPage.CompanyPageLataa(Me)

            Case MenuKeyConst.VMY_ROOLIT

                proApp.UIS.puLoadPage.AssignmentPageLataa(Me)

            Case MenuKeyConst.VMY_MUUTTUJAT

                proApp.UIS.puLoadPage.StructureTypeVariablePageLataa(Me)

            Case MenuKeyConst.VMY_PANOSTENPAIVITYS

                proApp.UIS.puLoadPage.ResourceUpdateRulePageLataa(Me)

            Case MenuKeyConst.VMY_OLETUSKIRJASTOT

                proApp.UIS.puLoadPage.StandardProjectsPageLataa(Me)

            Case MenuKeyConst.VMY_STANDARDIEHDOKKAAT

                proApp.UIS.puLoadPage.StandardCandidatePageLataa(Me)


            Case MenuKeyConst.VMY_OLETUSARVOTHANKKEET


                proApp.UIS.puLoadPage.ProjectDefaultValuesPageLataa(Me)


            Case MenuKeyConst.VMY_OLETUSARVOTPANOKSET


                proApp.UIS.puLoadPage.ResourceDefaultValuesPageLataa(Me)


            Case MenuKeyConst.VMY_KUSTANNUSRYHMAT

                proApp.UIS.puLoadPage.AreaGroupPageLataa(Me)

            Case MenuKeyConst.VMY_ALUEETJAKERTOIMET

                proApp.UIS.puLoadPage.AreaPageLataa(Me)

            Case MenuKeyConst.VMY_MUUTERAT

                proApp.UIS.puLoadPage.TenderOtherPatchPageLataa(Me)

            Case MenuKeyConst.VMY_LISAATAIPOISTA

                proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)

            Case MenuKeyConst.VMY_NIMIKKEISTORYHMAT

                LibrarySectionsPageLataa()

            Case MenuKeyConst.VMY_PANOSLAJIT

                CostTypePageLataa()

            Case MenuKeyConst.VMY_LAAJUUSTIEDOT

                KeyQuantitiesPageLataa()

            Case MenuKeyConst.VMY_SOSIAALIKULUT

                ManSocExpencesPageLataa()

            Case MenuKeyConst.VMY_PAIVITAHANKKEET

                proApp.UIS.puLoadPage.UpdateProjectReportHeadersPageLataa(Me)

            Case MenuKeyConst.VMY_DE_OTSIKKORYHMAT

                proApp.UIS.puLoadPage.YleReportHeadingPageLataa(Me)

            Case MenuKeyConst.VMY_ECEBATCHPERCENT

                ' Both batch items open the same page; the Boolean only sets CalculatedWithPercent
                ' in ECEBatchPageOpen.
                ECEBatchPageOpen(True)

            Case MenuKeyConst.VMY_ECEBATCHWITHOUTVAT

                ECEBatchPageOpen(False)

            Case MenuKeyConst.SCHEDULELIBRARY
                ' Production redirects append a TYPE query parameter to the URL from URLForPage,
                ' so a single library, letter or rule page serves schedule, procurement and cost.
                ' Library pages take a TaskLibraryType value, while letter and rule pages take a
                ' ProcurementOrSchedule value, each converted to its integer with CInt.
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary) & "&TYPE=" & CInt(MDBConst.TaskLibraryType.schedule))

            Case MenuKeyConst.SCHEDULELETTER
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter) & "&TYPE=" & CInt(MDBConst.ProcurementOrSchedule.schedule))

            Case MenuKeyConst.SCHEDULERULE
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary) & "&TYPE=" & CInt(MDBConst.ProcurementOrSchedule.schedule))

            Case MenuKeyConst.SCHEDULERESOURCE
                ' The resource, working group, shift hours, procurement type and responsibility
                ' title pages are redirected to without a TYPE parameter.
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleResource))

            Case MenuKeyConst.SCHEDULEWORKINGGROUP
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleWorkingGroup))

            Case MenuKeyConst.SCHEDULESHIFTHOURS
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleShiftHours))

            Case MenuKeyConst.PROCUREMENTLIBRARY
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary) & "&TYPE=" & CInt(MDBConst.TaskLibraryType.procurement))

            Case MenuKeyConst.PROCUREMENTLETTER
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter) & "&TYPE=" & CInt(MDBConst.ProcurementOrSchedule.procurement))

            Case MenuKeyConst.PROCUREMENTRULE
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary) & "&TYPE=" & CInt(MDBConst.ProcurementOrSchedule.procurement))

            Case MenuKeyConst.PRODPROCUREMENTTYPE
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProcurementType))

            Case MenuKeyConst.PRODRESPONSIBILITYTITLE
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniResponsibilityTitle))

            Case MenuKeyConst.BUDGETLIBRARY
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary) & "&TYPE=" & CInt(MDBConst.TaskLibraryType.cost))

            Case MenuKeyConst.BUDGETLETTER
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter) & "&TYPE=" & CInt(MDBConst.ProcurementOrSchedule.cost))

            Case MenuKeyConst.BUDGETRULE
                Response.Redirect(proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary) & "&TYPE=" & CInt(MDBConst.ProcurementOrSchedule.cost))

        End Select

    End Sub

    ''' <summary>
    ''' Wraps the percent flag in a clsUIECEBatch parameter object and loads the batch page with it.
    ''' </summary>
    Private Sub ECEBatchPageOpen(ByVal vCalculateWithPercent As Boolean)

        Dim voParameters As New clsUIParameters.clsUIECEBatch
        voParameters.CalculatedWithPercent = vCalculateWithPercent

        proApp.UIS.puLoadPage.ECEBatchPageLoad(Me, voParameters)
    End Sub

    ''' <summary>
    ''' Tarkistetaan, onko ohjelmat aktivoitu vai ei.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckProgramActivations() As talnotec.Common.Bus.SBFunctionResult(Of Boolean)

        ' Runs the activation check on its own connection. If the open fails, the error is copied
        ' into the result and the check is skipped. Otherwise the result object is replaced by the
        ' one CheckAllProgramActivations returns, so its ReturnValue and any error come from
        ' there. InitializeMenu treats any error like an unconfirmed activation.
        Dim voCheckProgramActivationResult As New talnotec.Common.Bus.SBFunctionResult(Of Boolean)

        Using voDBConnection As New SqlClient.SqlConnection

            Dim voOpenResult As talnotec.Common.Bus.SBFunctionResult(Of Boolean)

            voOpenResult = talnotec.db.SBDB.OpenConnection(voDBConnection, proApp.DB.ReturnConnectionString())
            If voOpenResult.HasError Then
                'Virhe merkitään CheckProgramActivations-tulokseen
                voCheckProgramActivationResult.SBErr.SetError(voOpenResult.SBErr)
            End If
            voOpenResult = Nothing

            '--------------------------------------
            ' Tarkistetaan ohjelma-aktivoinnit.
            '--------------------------------------

            If Not voCheckProgramActivationResult.HasError Then

                Dim voLessonClasses As New List(Of clsBLicenses.pnuLicenseRowType)()

                voCheckProgramActivationResult = clsBLicenses.CheckAllProgramActivations(voDBConnection, False, voLessonClasses)

            End If

            ' Closes the connection explicitly before Using disposes it at End Using; this runs
            ' whether or not the open succeeded.
            talnotec.db.SBDB.CloseConnection(voDBConnection)
        End Using

        Return voCheckProgramActivationResult
    End Function

#End Region

End Class
End Namespace
