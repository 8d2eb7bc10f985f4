' Edits one row of YleRakennusTyypinStandardiKohteet, which ties a library type, an optional
' project type, an optional building type and a project section together. Page state lives in a
' parameters object that is mirrored into ViewState. On the first request it is taken from a
' shared parameter store, and on later postbacks it is read back from ViewState. The first request
' fills the combos, then takes values either from the database row or from selections remembered
' before project selection. Saving checks for a section and a duplicate row, updates the row and
' returns to the list page.
Imports TalnotecCommonLib

Namespace Admin
Public Class ctfEditStandardProject

    Inherits SBUserControl

    Private priParametrisivu As New clsUIParameters.clsUIEditStandardProject

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The marker in ViewState separates the first request from postbacks. Without it, every
        ' postback would fetch the parameters from the shared store again and overwrite changes
        ' such as a cleared Projekti_ID.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) = True Then
            ' The store is read with the same page type and index 0 that KysyProjekti writes with,
            ' so selections saved before project selection come back here.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuPageType.eniEditStandardProject, 0), clsUIParameters.clsUIEditStandardProject)
            If IsNothing(priParametrisivu) = True Then
                priParametrisivu = New clsUIParameters.clsUIEditStandardProject
            End If
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            ' Only the fact that the marker is not Nothing is checked, so the value -1 itself has
            ' no meaning.
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            ' The field is recreated on every request, so it must be reloaded here before any
            ' control event handler reads it. Page_Load runs before those handlers.
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' Combos and the heading are filled only once, and ViewState keeps their items across
        ' postbacks.
        If IsPostBack = False Then
            Me.cmdKysyProjekti.ImageUrl = proApp.UIS.puImagePath.ImageButtonSelect()
            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            Me.TaytaCombot()
            Me.LomakeTayta()
        End If

    End Sub

    Private Sub LomakeTayta()

        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            Me.lblHeading2.Text = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00069, "Uusi oletuskirjasto", "", "", "")
        Else
            Me.lblHeading2.Text = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00070, "Muokkaa oletuskirjastoa", "", "", "")
        End If

        ' TaytaCombot runs first and, in insert mode, may already have set YleNimikkeisto_ID from
        ' settings. Insert mode therefore usually takes the memory branch, and the database is
        ' read only when no library is known.
        If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) = 0 Then
            Me.HaeTiedot()
        Else
            Me.AsetaTiedotMuistista()
        End If

        ' This runs after either branch because HaeTiedot may have just filled Projekti_ID and
        ' Alakohde_ID.
        Me.HaeProjektiTiedot()

    End Sub

    Private Sub AsetaTiedotMuistista()

        ' YleNimikkeisto_ID is known to be non-empty here. The two optional types are selected
        ' only when they were remembered.
        SBWEBUICombo.TaytaInputComboon(Me.ddlLibraryType, "", priParametrisivu.YleNimikkeisto_ID, False, True)
        If IsNothing(priParametrisivu.YleHankeTyyppi_ID) = False Then
            SBWEBUICombo.TaytaInputComboon(Me.ddlProjectType, "", priParametrisivu.YleHankeTyyppi_ID, False, True)
        End If
        If IsNothing(priParametrisivu.YleRakennusTyyppi_ID) = False Then
            SBWEBUICombo.TaytaInputComboon(Me.ddlBuildingType, "", priParametrisivu.YleRakennusTyyppi_ID, False, True)
        End If

    End Sub

    Private Sub HaeProjektiTiedot()

        Dim objProject As New clsBProject

        Me.TaytaAlakohdeCombo()
        ' Projekti_ID -1 means no project is chosen, so the project text is blank and
        ' TaytaAlakohdeCombo empties the section list.
        If priParametrisivu.Projekti_ID <> -1 Then
            Me.txtProject.Text = objProject.PalautaProjektinTunnistetiedot(priParametrisivu.Projekti_ID)
        Else
            Me.txtProject.Text = ""
        End If

    End Sub

    Private Sub TaytaCombot()

        Dim objOther As New clsBOther
        Dim objLibraryType As New clsBLibraryType

        Dim strWhere As String
        ' When ShowDEVersion is False, library types of the enuRakennusosalaskelma kind are
        ' filtered out of the combo.
        If proApp.ShowDEVersion = False Then
            strWhere = "Tyyppi <> " & SBWebYle.YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False)
        Else
            strWhere = ""
        End If

        objLibraryType.FillLibraryTypeCombo(Me.ddlLibraryType, False, "", strWhere)
        ' In insert mode with no remembered library, the default comes from settings. If that is
        ' empty too, the first combo item is used. Each choice is written back to ViewState so
        ' postbacks see it.
        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) = 0 Then
                priParametrisivu.YleNimikkeisto_ID = proApp.Settings.OletusNimikkeisto
                priParametrisivu.AsetaViewStateen(Me.ViewState)
            End If
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) <> 0 Then
                SBWEBUICombo.TaytaInputComboon(Me.ddlLibraryType, priParametrisivu.YleNimikkeisto_ID, priParametrisivu.YleNimikkeisto_ID, False, True)
            Else
                If Me.ddlLibraryType.Items.Count > 0 Then
                    Me.ddlLibraryType.SelectedIndex = 0
                    priParametrisivu.YleNimikkeisto_ID = Me.ddlLibraryType.SelectedItem.Value
                    priParametrisivu.AsetaViewStateen(Me.ViewState)
                End If
            End If
        End If

        objOther.FillYleRakennusTyyppiCombo(Me.ddlBuildingType, False, True, "", False)
        objOther.FillYleHankeTyyppiCombo(Me.ddlProjectType, True, "")

    End Sub

    Private Sub HaeTiedot()

        Dim objOther As New clsBOther

        ' The connection is opened before the reader is requested and closed after it, including
        ' when the reader is Nothing.
        proApp.DB.OpenConnection()

        Dim strWhere As String

        ' The row is found by Edit_Editoitavan_ID, formatted as an SQL string value.
        strWhere = "YleRakennusTyypinStandardiKohteet.ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
        Dim readerOther As SqlClient.SqlDataReader = objOther.ReturnYleRakennusTyypinStandardiKohteetDataReader(strWhere, "", False)

        If IsNothing(readerOther) = False Then

            If readerOther.Read = True Then

                SBWEBUICombo.TaytaInputComboon(Me.ddlLibraryType, "", SBWebYle.YLEFormatS(readerOther.Item("YleNimikkeisto_ID")), False, True)
                ' An empty project or building type in the row selects the first combo item
                ' instead.
                If Len(Trim(SBWebYle.YLEFormatS(readerOther.Item("YleHankeTyyppi_ID")))) <> 0 Then
                    SBWEBUICombo.TaytaInputComboon(Me.ddlProjectType, "", SBWebYle.YLEFormatS(readerOther.Item("YleHankeTyyppi_ID")), False, True)
                Else
                    Me.ddlProjectType.SelectedIndex = 0
                End If
                If Len(Trim(SBWebYle.YLEFormatS(readerOther.Item("YleRakennusTyyppi_ID")))) <> 0 Then
                    SBWEBUICombo.TaytaInputComboon(Me.ddlBuildingType, "", SBWebYle.YLEFormatS(readerOther.Item("YleRakennusTyyppi_ID")), False, True)
                Else
                    Me.ddlBuildingType.SelectedIndex = 0
                End If
                ' These fields are filled from the row only while they are still -1, so a project
                ' chosen on the selection page is not replaced by the stored one.
                If priParametrisivu.Alakohde_ID = -1 Then
                    priParametrisivu.Alakohde_ID = CType(SBWebYle.YLEFormatN(readerOther.Item("Alakohde_ID"), 3, Nothing, 0), Integer)
                End If
                If priParametrisivu.Projekti_ID = -1 Then
                    priParametrisivu.Projekti_ID = CType(readerOther.Item("Projekti_ID"), Integer)
                End If
                priParametrisivu.AsetaViewStateen(Me.ViewState)

            End If

            readerOther.Close()

        Else

            ' A Nothing reader is treated as a failed query, and the error held by objOther is
            ' shown.
            proApp.UIS.puMainForm.VirheNayta(objOther.SBErr)

        End If

        proApp.DB.CloseConnection()
        readerOther = Nothing
        objOther = Nothing

    End Sub

    Private Sub TaytaAlakohdeCombo()

        Dim objProject As New clsBProject

        If priParametrisivu.Projekti_ID <> -1 Then
            objProject.FillAlakohdeCombo(Me.ddlSection, priParametrisivu.Projekti_ID)
            ' The stored section is selected only if the freshly filled list contains it;
            ' otherwise the combo keeps its default selection.
            If priParametrisivu.Alakohde_ID <> -1 AndAlso IsNothing(Me.ddlSection.Items.FindByValue(CStr(priParametrisivu.Alakohde_ID))) = False Then
                Me.ddlSection.SelectedValue = CStr(priParametrisivu.Alakohde_ID)
            End If
        Else
            ' An empty section list leaves SelectedItem as Nothing, which TarkistaTiedot uses to
            ' block saving.
            Me.ddlSection.Items.Clear()
        End If

        objProject = Nothing

    End Sub

    Private Sub Takaisin()

        proApp.UIS.puLoadPage.StandardProjectsPageLataa(Me)

    End Sub

    Private Function Tallenna() As Boolean

        Dim objOther As New clsBOther
        Dim blnReturnValue As Boolean = True

        Dim strBuildingType As String
        ' An item with the value -99999999 is saved as an empty string rather than as that number.
        If Me.ddlBuildingType.SelectedItem.Value <> "-99999999" Then
            strBuildingType = Me.ddlBuildingType.SelectedItem.Value
        Else
            strBuildingType = ""
        End If

        Dim strProjectType As String
        If Me.ddlProjectType.SelectedItem.Value <> "-99999999" Then
            strProjectType = Me.ddlProjectType.SelectedItem.Value
        Else
            strProjectType = ""
        End If

        ' The edit mode and ID are passed on, so the same call serves insert and update. On
        ' failure the stored error is shown and False is returned.
        If objOther.UpdateYleRakennusTyypinStandardiKohteet(priParametrisivu.Edit_EditointiTila, priParametrisivu.Edit_Editoitavan_ID, _
                                                            Me.ddlLibraryType.SelectedItem.Value, strProjectType, strBuildingType, Me.ddlSection.SelectedItem.Value) = True Then
            blnReturnValue = True
        Else
            blnReturnValue = False
            proApp.UIS.puMainForm.VirheNayta(objOther.SBErr)
        End If

        objOther = Nothing
        Return blnReturnValue

    End Function

    Private Function TarkistaTiedot() As Boolean

        Dim objOther As New clsBOther
        Dim blnReturnValue As Boolean = True

        ' With no section selected, validation stops here before the duplicate check is made.
        If IsNothing(Me.ddlSection.SelectedItem) = True Then
            blnReturnValue = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00071, "Select project and section.", "", "", ""))
            Return blnReturnValue
        End If

        Dim strLibrary As String = Me.ddlLibraryType.SelectedItem.Value
        Dim strProjectType As String
        If Me.ddlProjectType.SelectedItem.Value <> "-99999999" Then
            strProjectType = Me.ddlProjectType.SelectedItem.Value
        Else
            strProjectType = String.Empty
        End If

        Dim strBuildingType As String
        If Me.ddlBuildingType.SelectedItem.Value <> "-99999999" Then
            strBuildingType = Me.ddlBuildingType.SelectedItem.Value
        Else
            strBuildingType = String.Empty
        End If

        ' The check uses the same -99999999 to empty-string mapping as Tallenna, together with the
        ' edited row's ID.
        If objOther.DoesYleRakennusTyypinStandardiKohteetExist(strLibrary, strProjectType, strBuildingType, priParametrisivu.Edit_Editoitavan_ID) = True Then
            blnReturnValue = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00073, "This row already exists. Can't save !", "", "", ""))
        End If

        Return blnReturnValue

    End Function

    Private Sub KysyProjekti()

        Dim sbKysy As New clsUIParameters.clsUISelectProject

        ' The current selections are stored in ViewState and in the shared store. When the control
        ' loads again, Page_Load reads them through ParametrisivuPalauta, and LomakeTayta then
        ' restores them instead of re-reading the database.
        priParametrisivu.YleRakennusTyyppi_ID = Me.ddlBuildingType.SelectedItem.Value
        priParametrisivu.YleNimikkeisto_ID = Me.ddlLibraryType.SelectedItem.Value
        priParametrisivu.YleHankeTyyppi_ID = Me.ddlProjectType.SelectedItem.Value
        priParametrisivu.AsetaViewStateen(Me.ViewState)

        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuPageType.eniEditStandardProject, priParametrisivu, 0)

        ' The selection page is told which form called it and which project is currently chosen.
        sbKysy.KutsuvaLomake = clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardProject
        sbKysy.ValittuProjektiID = priParametrisivu.Projekti_ID
        proApp.UIS.puLoadPage.SelectProjectPageLataa(Me, sbKysy)

    End Sub

    Private Sub ddlLibraryType_SelectedIndexChanged(ByVal sender As Object, _
                                                    ByVal e As EventArgs) Handles ddlLibraryType.SelectedIndexChanged

        ' A library change clears the chosen project and refreshes the project text and section
        ' list. The selection is compared with the stored YleNimikkeisto_ID, which is not updated
        ' here.
        If priParametrisivu.Projekti_ID <> -1 Then
            If priParametrisivu.YleNimikkeisto_ID <> Me.ddlLibraryType.SelectedItem.Value Then
                priParametrisivu.Projekti_ID = -1
                priParametrisivu.AsetaViewStateen(Me.ViewState)
                Me.HaeProjektiTiedot()
            End If
        End If

    End Sub

    Private Sub cmdKysyProjekti_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles cmdKysyProjekti.Click

        Me.KysyProjekti()

    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object,
                              ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The user returns to the list only when both validation and save succeed; otherwise the
        ' control stays open with the error shown.
        If Me.TarkistaTiedot() = True Then
            If Me.Tallenna() = True Then
                Me.Takaisin()
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object,
                              ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves without saving anything.
        Me.Takaisin()
    End Sub

End Class
End Namespace
