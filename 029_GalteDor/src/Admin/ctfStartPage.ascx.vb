' Builds the administration start page by filling the table tblTools with a single tool panel
' chosen by the start-page state in the loaded parameters: Admin, Cost or Production. Each panel
' is a ctlTool2 control loaded from its .ascx file and given a heading, an image, subtitles and
' links whose URLs come from proApp.UIS.puLoadPage. A link can be disabled with a message,
' depending on the database version, the user's sysadmin server role or the result of a program
' activation check. CheckProgramActivations opens its own SQL connection for that check and is
' called only while building the Admin panel. LoadParameters must run before HaeTiedot, because
' HaeTiedot reads priParams.State.
Imports System.Web.UI.HtmlControls
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace Admin
''' <summary>
''' The base class is generic over clsUIParameters.clsUIStartPage, and priParams.State is read
''' against that class's StartPageStateEnum.
''' </summary>
Public Class ctfStartPage
    Inherits SBUserControlWithParam(Of clsUIParameters.clsUIStartPage)

    ''' <summary>
    ''' Runs on every load, postbacks included, so the table is rebuilt from scratch each time. The
    ''' parameters for the start-page form type are loaded first so that priParams is filled before
    ''' HaeTiedot reads it.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadParameters(clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)

        HaeTiedot()

    End Sub

#Region "Richieval Methods"

    ''' <summary>
    ''' Clears the table, then runs three independent If blocks, each testing a different State
    ''' member. Each block creates one row with one top-aligned "SBfront1" cell holding one ctlTool2
    ''' panel. Within a panel, AddSubTitle and AddLink calls are made in display order, and Paivita
    ''' is called last before the panel is added to the cell. If State matches none of the three
    ''' members, the table stays empty.
    ''' </summary>
    Private Sub HaeTiedot()
        Dim rowControl As HtmlTableRow
        Dim cellControl As HtmlTableCell
        Dim ctlTool As ctlTool2


        ' tyhjennetään taulu
        Me.tblTools.Controls.Clear()

        ' Naytetaan admin koodit
        If priParams.State = clsUIParameters.clsUIStartPage.StartPageStateEnum.Admin Then

            ' The Admin panel: one row and one cell, styled the same way as the Cost and
            ' Production panels.
            rowControl = New HtmlTableRow()
            cellControl = New HtmlTableCell()
            cellControl.VAlign = "top"
            cellControl.Attributes("class") = "SBfront1"

            ' The control is created through LoadControl so that its .ascx markup and child
            ' controls exist. CType throws if the loaded control is not a ctlTool2.
            ctlTool = CType(LoadControl("~/UI/Admin/ctlTool2.ascx"), ctlTool2)
            ' Text calls throughout follow the same shape: a resource string, a Finnish default
            ' text, then three empty arguments.
            ctlTool.Heading = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00027").ToString, "Käyttöoikeudet", "", "", "")
            ctlTool.ImageUrl = proApp.UIS.puImagePath.Image2General()

            ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00015").ToString)

            ' Hallinnointitunnuksen saa muuttaa vain, jos käyttäjä on sysadmin tai joku hänen ryhmistään on sysadmin

            Dim onkoSysAdmin As Boolean = proApp.USER.OnkoServerRooliaKayttajalla(proApp.DB.User, "sysadmin")

            ' Jos käyttäjä ei ole suoraan sysadmin, mutta käyttäjä on windowstunnus
            If onkoSysAdmin = False Then
                ' Fallback when the user does not hold sysadmin directly. It runs only when
                ' Windows security is in use, and it checks each of the user's NT groups. A VB
                ' Collection is indexed from 1, so the loop runs from 1 to Count, and an empty
                ' collection leaves onkoSysAdmin False. The flag is overwritten on each pass, so
                ' it ends True only through Exit For at the first group that holds sysadmin.
                If proApp.DB.WindowsSuojausKaytossa = True Then
                    Dim groups As Collection

                    groups = proApp.USER.ReturnUsersNTGroupsInCollection(proApp.DB.User, True, False)
                    For i = 1 To groups.Count
                        ' Each group name goes through SBFormat.RecoToBus_S before the server role
                        ' lookup.
                        onkoSysAdmin = proApp.USER.OnkoServerRooliaKayttajalla(SBFormat.RecoToBus_S(groups(i)), "sysadmin")
                        If onkoSysAdmin = True Then
                            Exit For
                        End If
                    Next
                End If
            End If

            Dim disabledMessage As String

            ' The explanatory message is filled only for non-sysadmins. onkoSysAdmin is then
            ' passed as the enabled flag of the administration-account link.
            If (Not onkoSysAdmin) Then
                disabledMessage = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00002").ToString, "Ainoastaan SQL Serverin System administrator voi muuttaa hallinnointitunnusta.", "", "", "")
            Else
                disabledMessage = ""
            End If

            ' The AddLink arguments are, in order: text, URL, enabled flag, the message shown when
            ' disabled, and an image URL (empty means no image).
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00293, "Hallinnointitunnus", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniDRAROVOSettings), onkoSysAdmin, disabledMessage, "")

            Dim enabled As Boolean
            ' The same threshold guards the ECEBatch links in the Cost panel. Below it, the
            ' Express activation link is disabled with the "database older than program" message,
            ' and the activation check is skipped.
            If proApp.DB.DBVersion < 400000 Then
                enabled = False
                disabledMessage = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00001").ToString, "Ohjelmaversio on uudempi kuin tietokantaversio. Tätä toimintoa ei voi käyttää ennen kuin tietokanta on päivitetty.", "", "", "")
            Else
                enabled = True
                disabledMessage = ""
            End If


            Dim expressActivationPageUrl As String = proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniLicenses)
            Dim settingsCheckText As String = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00372, "Express-projektien aktivointi", "", "", "")
            Dim settingsCheckImageUrl As String = ""

            ' The activation check hits the database, so it runs only when the database version
            ' allows the feature.
            If enabled Then

                Dim programActivationsResult As SBFunctionResult(Of Boolean) = CheckProgramActivations()

                ' An error and a False result are handled alike: the link is redirected from the
                ' licenses page to the repair page, gets the error image, and its message is
                ' replaced by ERR00020. The enabled flag stays True here.
                If programActivationsResult.HasError OrElse programActivationsResult.ReturnValue = False Then

                    expressActivationPageUrl = proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniRepairExpressActivation)
                    settingsCheckImageUrl = "~/Images/error.png"
                    disabledMessage = Resources.Resource.ERR00020

                End If

                ' Releasing the local reference does not affect the link already prepared.
                programActivationsResult = Nothing

            End If


            ctlTool.AddLink(settingsCheckText,
                            expressActivationPageUrl,
                            enabled, disabledMessage, settingsCheckImageUrl)


            ' These links are always enabled and carry no message.
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00285, "Hankeryhmät", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectGroup), True, "", "")
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00286, "Käyttöoikeudet", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniLogins), True, "", "")

            ' The backup security key link is left out entirely when ShowINTVersion is set.
            If Not proApp.ShowINTVersion Then
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00333, "Siirtotiedostojen suojausavain", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniBackupSecurityKey), True, "", "")
            End If

            ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00016").ToString)

            ' Builds a comparable number from the running assembly version as Major×100000 +
            ' Minor×1000 + (Build \ 100)×100. Integer division drops the last two build digits.
            ' Example: version 4.5.1234 gives 400000 + 5000 + 1200 = 406200, so a DBVersion of
            ' 406199 disables both backup links, while 406200 or more enables them.
            If proApp.DB.DBVersion < My.Application.Info.Version.Major * 100000.0 + My.Application.Info.Version.Minor * 1000.0 + My.Application.Info.Version.Build \ 100 * 100 Then
                enabled = False
                disabledMessage = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00001").ToString, "Ohjelmaversio on uudempi kuin tietokantaversio. Tätä toimintoa ei voi käyttää ennen kuin tietokanta on päivitetty.", "", "", "")
            Else
                enabled = True
                disabledMessage = ""
            End If

            ' The backup and restore links share one enabled state and message. URLForBackUpPage
            ' receives True for backup and False for restore.
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00287, "Tee varmuuskopio", "", "", ""), proApp.UIS.puLoadPage.URLForBackUpPage(True), enabled, disabledMessage, "")
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00288, "Palauta varmuuskopio", "", "", ""), proApp.UIS.puLoadPage.URLForBackUpPage(False), enabled, disabledMessage, "")

            ' Paivita is called after the last link has been added. The Cost panel passes 43 where
            ' the other two panels pass 46.
            ctlTool.Paivita("50px", 46)

            ' The panel is placed in the cell, the cell in the row, and the row in the table.
            ' Setting ctlTool to Nothing only clears the local variable; the control stays in the
            ' page's control tree.
            cellControl.Controls.Add(ctlTool)
            ctlTool = Nothing

            rowControl.Controls.Add(cellControl)
            Me.tblTools.Controls.Add(rowControl)

        End If

        ' Näytetään kustannusarviointipuolen master data
        If priParams.State = clsUIParameters.clsUIStartPage.StartPageStateEnum.Cost Then

            ' The Cost panel is built the same way as the Admin panel, with its own heading, image
            ' and link set.
            rowControl = New HtmlTableRow()
            cellControl = New HtmlTableCell()
            cellControl.VAlign = "top"
            cellControl.Attributes("class") = "SBfront1"

            ctlTool = CType(LoadControl("~/UI/Admin/ctlTool2.ascx"), ctlTool2)
            ctlTool.Heading = Me.GetLocalResourceObject("VIE00028").ToString
            ctlTool.ImageUrl = proApp.UIS.puImagePath.Image2CostEstimating()

            ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00018").ToString)
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00277, "Lisää tai poista", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniLibraryType), True, "", "")
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00278, "Ryhmät", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniLibrarySections), True, "", "")
            ' ShowTEVersion adds extra links within several subtitles of this panel.
            If proApp.ShowTEVersion Then
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00279, "Panoslajit", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniCostType), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00280, "Laajuustiedot", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniKeyQuantities), True, "", "")
            End If
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00282, "Päivitä hankkeiden tiedot", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateProjectReportHeaders), True, "", "")

            ' Kustannuslaskennan ja projektioiden master data
            If proApp.ShowTEVersion OrElse Not proApp.ShowINTVersion Then
                ' This subtitle appears when the TE links follow or when the ECEBatch links follow
                ' (not INT). Example: an INT build without TE gets neither the subtitle nor any of
                ' its links. A non-INT build without TE gets the subtitle followed by only the two
                ' ECEBatch links.
                ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00019").ToString)
            End If
            If proApp.ShowTEVersion Then
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00275, "Oletusvaluutta ja indeksi", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectDefaultValues), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00274, "Panosten ALV-käsittely", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniResourceDefaultValues), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00270, "Standardit", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniStandardProjects), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00306, "Standardiehdokkaat", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniStandardCandidate), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00268, "Rakenteiden muuttujat", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniStructureTypeVariable), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00269, "Panosten tunnistusperuste", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniResourceUpdateRule), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00281, "Sosiaalikulut", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniManSocExpences), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00307, "Tarjouksen muut erät", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniTenderOtherBatch), True, "", "")
            End If

            ' ECEBatch

            If Not proApp.ShowINTVersion Then
                ' Block-local copies of the same database version test used in the Admin panel.
                ' The Admin variables are scoped to that earlier If block, so they are declared
                ' again here.
                Dim enabled As Boolean
                Dim disabledMessage As String

                If proApp.DB.DBVersion < 400000 Then
                    enabled = False
                    disabledMessage = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00001").ToString, "Ohjelmaversio on uudempi kuin tietokantaversio. Tätä toimintoa ei voi käyttää ennen kuin tietokanta on päivitetty.", "", "", "")
                Else
                    enabled = True
                    disabledMessage = ""
                End If

                ' Both ECEBatch links open the same form type. The Boolean passed to
                ' URLForECEBatchPage separates the percentage-based batches (True) from the
                ' VAT-free batches (False).
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00359, "Rakennusosalaskelman prosenttipohjaiset erät", "", "", ""), proApp.UIS.puLoadPage.URLForECEBatchPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniECEBatch, True), enabled, disabledMessage, "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00360, "Rakennusosalaskelman arvonlisäverottomat erät", "", "", ""), proApp.UIS.puLoadPage.URLForECEBatchPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniECEBatch, False), enabled, disabledMessage, "")
            End If

            ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00017").ToString)

            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00260, "Hanketyypit", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectType), True, "", "")
            ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00261, "Rakennustyypit", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniBuildingTypes), True, "", "")
            If proApp.ShowTEVersion Then
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00262, "Toteutusmuodot", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniExecutionType), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00263, "Rahoitusmuodot", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniFinancingType), True, "", "")
                ' The type category, cost category and area links appear only when ShowTEVersion
                ' is set and DBVersion is at least 400500. They are hidden outright rather than
                ' shown disabled.
                If proApp.DB.DBVersion >= 400500 Then
                    ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00388, "Tyyppiluokat", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniTypeCategory), True, "", "")
                    ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00389, "Kalleusluokat", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniCostCategory), True, "", "")
                    ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00390, "Alueet", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniAddressArea), True, "", "")
                End If

                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00266, "Roolit", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniAssignment), True, "", "")
                ctlTool.AddLink(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00265, "Organisaatiot", "", "", ""), proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniCompany), True, "", "")
            End If

            ' Finishes the Cost panel after its last link. This panel uses 43 as the second
            ' argument.
            ctlTool.Paivita("50px", 43)

            cellControl.Controls.Add(ctlTool)
            ctlTool = Nothing

            rowControl.Controls.Add(cellControl)
            Me.tblTools.Controls.Add(rowControl)

        End If

        ' Tuotannonsuunnitteluun liittyvä master data
        If priParams.State = clsUIParameters.clsUIStartPage.StartPageStateEnum.Production Then

            ' The Production panel. Its texts come only from local resources, with no
            ' FormatLanguageString defaults.
            rowControl = New HtmlTableRow()
            cellControl = New HtmlTableCell()
            cellControl.VAlign = "top"
            cellControl.Attributes("class") = "SBfront1"

            ctlTool = CType(LoadControl("~/UI/Admin/ctlTool2.ascx"), ctlTool2)
            ctlTool.Heading = Me.GetLocalResourceObject("VIE00003").ToString
            ctlTool.ImageUrl = proApp.UIS.puImagePath.Image2ConstructionPlanning()

            ' 1 = Tuotannonsuunnittelu

            Dim t As selranix.common.clsBTyypit.LetterLibraryType
            ' t selects the letter library type. Its integer value is appended as a TYPE query
            ' parameter, so each of the three subtitles opens the same library, letter and rule
            ' library pages, filtered to Scheduling, Procurement or Budget.
            t = selranix.common.clsBTyypit.LetterLibraryType.Scheduling

            ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00013").ToString)
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00004").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00005").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00006").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00007").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleResource), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00008").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleWorkingGroup), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00009").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleShiftHours), True, "", "")

            ' 2 = Hankinta
            t = selranix.common.clsBTyypit.LetterLibraryType.Procurement

            ' The Procurement section reuses the three TYPE-filtered pages and adds two unfiltered
            ' ones.
            ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00014").ToString)
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00024").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00025").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00026").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00010").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProcurementType), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00011").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniResponsibilityTitle), True, "", "")

            ' 3 = Rahoitusanalyysit
            t = selranix.common.clsBTyypit.LetterLibraryType.Budget

            ' The Budget section has only the three TYPE-filtered pages.
            ctlTool.AddSubTitle(Me.GetLocalResourceObject("VIE00020").ToString)
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00021").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00022").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter) & "&TYPE=" & CInt(t), True, "", "")
            ctlTool.AddLink(Me.GetLocalResourceObject("VIE00023").ToString, proApp.UIS.puLoadPage.URLForPage(clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary) & "&TYPE=" & CInt(t), True, "", "")

            ctlTool.Paivita("50px", 46)

            cellControl.Controls.Add(ctlTool)
            ctlTool = Nothing

            rowControl.Controls.Add(cellControl)
            Me.tblTools.Controls.Add(rowControl)

        End If

        ' Clears the shared row and cell variables after whichever panel was built.
        rowControl = Nothing
        cellControl = Nothing

    End Sub

    ''' <summary>
    ''' Returns True only when clsBLicenses.CheckAllProgramActivations reports success on a freshly
    ''' opened connection. A failure to open the connection is returned as an error result. The
    ''' caller treats an error and False the same way, so either result sends the Express activation
    ''' link to the repair page.
    ''' </summary>
    Private Function CheckProgramActivations() As SBFunctionResult(Of Boolean)

        Dim checkResult As New SBFunctionResult(Of Boolean)

        Using con As New SqlClient.SqlConnection

            Dim conResult As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(con, proApp.DB.ReturnConnectionString)

            If conResult.HasError Then
                ' Copies the connection error into the result, so HasError becomes True and the
                ' activation check is skipped.
                checkResult.SBErr.SetError(conResult.SBErr)
            End If

            conResult = Nothing

            If Not checkResult.HasError Then

                Dim expressProgramLista As New List(Of clsBLicenses.pnuLicenseRowType)

                ' The whole result object is replaced by the one the license check returns. Its
                ' error state and ReturnValue therefore come entirely from that call.
                checkResult = clsBLicenses.CheckAllProgramActivations(con, False, expressProgramLista)

            End If

            ' The connection is closed through SBDB before the Using block disposes it. Both steps
            ' run whether or not the open succeeded.
            SBDB.CloseConnection(con)

        End Using

        Return checkResult

    End Function

    ''' <summary>
    ''' Appends a row with a single 15-high cell to tblTools, giving vertical space between rows of
    ''' panels.
    ''' </summary>
    Private Sub TeeValiRivi()

        Dim rowControl As New HtmlTableRow()
        Dim cellControl As New HtmlTableCell()

        ' HtmlTableCell.Height is a string that is rendered as the cell's height attribute.
        cellControl.Height = "15"
        rowControl.Controls.Add(cellControl)
        Me.tblTools.Controls.Add(rowControl)

        cellControl = Nothing
        rowControl = Nothing

    End Sub


#End Region


End Class
End Namespace
