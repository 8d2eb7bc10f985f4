' Lets the user change which project and section a standard candidate belongs to, then saves it
' and goes back to the standard candidate page. Page_Load rebuilds the shared parameter object
' priParametrisivu each time, either from the stored parameter page on the first load or from
' ViewState on postbacks. Only the first request fills the form. LomakeTayta reads the project and
' section IDs from the database once, then fills the section list and the project text. Choosing a
' project leaves for the project selection page. Save first checks that a section is selected,
' then updates the record and returns only if the update succeeds.
Imports System.Resources
Imports System.Web
Imports System.Web.UI.WebControls
Namespace Admin
Partial Public Class ctfEditStandardCandidate
    Inherits SBUserControl

    ''' <summary>
    ''' Holds the state for this page: the candidate ID, the project and section IDs (-1 means none
    ''' set) and the TiedotHaettu flag. It has to be copied back into ViewState after each change,
    ''' or the next postback reads old values.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIEditStandardCandidate


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '************************************************************************************
        '*
        '* Page_Load
        '*
        '************************************************************************************
        '//// Palautetaan viewstateen tallennetut parametrit
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            Me.priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardCandidate, 0), clsUIParameters.clsUIEditStandardCandidate)
            ' If nothing has been stored for this page, a new parameter object is used so the code
            ' below never works on Nothing.
            If IsNothing(Me.priParametrisivu) Then Me.priParametrisivu = New clsUIParameters.clsUIEditStandardCandidate
            Me.priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            Me.priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' Controls keep their own state across postbacks, so the heading, the button image and the
        ' form contents are only set on the first request.
        If Not IsPostBack Then
            cmdKysyProjekti.ImageUrl = proApp.UIS.puImagePath.ImageButtonSelect()
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            ' The <1> placeholder in the fallback heading text is filled with the candidate's ID.
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00310, "Standardiehdokas - <1>", Me.priParametrisivu.YleNimikkeisto_ID, "", "")
            LomakeTayta()
        End If
    End Sub
    '************************************************************************************
    '*
    '* LomakeTayta
    '*
    '* 
    '*
    '************************************************************************************
    Private Sub LomakeTayta()
        ' The database values are read only once. After that, IDs already held in the parameters
        ' are kept, for example a project chosen on the selection page.
        If Not Me.priParametrisivu.TiedotHaettu Then
            HaeTiedot()
        End If
        HaeProjektiTiedot()
    End Sub


    '************************************************************************************
    '*
    '* HaeTiedot
    '*
    '* Haetaan muokattavan yleisnimikkeistökokonaisuuden tiedot ja täytetään lomake
    '* 
    '************************************************************************************
    Private Sub HaeTiedot()
        Dim objBO As New clsBOther
        Dim dr As SqlClient.SqlDataReader
        Dim strWhere As String
        proApp.DB.OpenConnection()
        ' The candidate ID goes into the WHERE clause through YLEFormatSQLS and is not added as a
        ' raw value.
        strWhere = "ID = " & YLEFormatSQLS(Me.priParametrisivu.YleNimikkeisto_ID, True)
        dr = objBO.ReturnStandardCandidateDataReader(strWhere, "", False)
        If Not IsNothing(dr) Then
            If dr.Read() Then
                ' The database value is only used when no section is set yet. A null or zero
                ' column becomes 0 through the default of YLEFormatN, and then becomes -1, so the
                ' "none" marker stays consistent.
                If Me.priParametrisivu.Alakohde_ID = -1 Then
                    Me.priParametrisivu.Alakohde_ID = CInt(YLEFormatN(dr("StandardiEhdokas_Alakohde_ID"), 3, Nothing, 0))
                    If Me.priParametrisivu.Alakohde_ID = 0 Then Me.priParametrisivu.Alakohde_ID = -1
                End If
                If Me.priParametrisivu.Projekti_ID = -1 Then
                    Me.priParametrisivu.Projekti_ID = CInt(YLEFormatN(dr("Projekti_ID"), 3, Nothing, 0))
                    If Me.priParametrisivu.Projekti_ID = 0 Then Me.priParametrisivu.Projekti_ID = -1
                End If
                Me.priParametrisivu.TiedotHaettu = True
                ' Writes the fetched IDs and the TiedotHaettu flag to ViewState so later postbacks
                ' don't query again.
                Me.priParametrisivu.AsetaViewStateen(ViewState)
            End If
            dr.Close()
        Else
            ' When no reader is returned, the error from the business object is shown. The
            ' connection is still closed below.
            proApp.UIS.puMainForm.VirheNayta(objBO.SBErr)
        End If
        proApp.DB.CloseConnection()
        dr = Nothing
        objBO = Nothing
    End Sub

    
    '************************************************************************************
    '*
    '* HaeProjektiTiedot
    '*
    '* Haetaan muokattavan yleisnimikkeistön projektin tiedot ja täytetään lomake
    '* 
    '************************************************************************************
    Private Sub HaeProjektiTiedot()
        Dim objBProject As New clsBProject

        ' The section list depends on Projekti_ID, so it is rebuilt every time the project is
        ' shown.
        TaytaAlakohdeCombo()
        If Me.priParametrisivu.Projekti_ID <> -1 Then
            txtProject.Text = objBProject.PalautaProjektinTunnistetiedot(Me.priParametrisivu.Projekti_ID)
        Else
            txtProject.Text = ""
        End If
    End Sub
    Private Sub TaytaAlakohdeCombo()
        Dim objBProject As New clsBProject
        If Me.priParametrisivu.Projekti_ID <> -1 Then
            objBProject.FillAlakohdeCombo(ddlSection, Me.priParametrisivu.Projekti_ID)
            ' The saved section is selected only if the chosen project's list contains it.
            ' Otherwise the list keeps its default selection.
            If Not IsNothing(ddlSection.Items.FindByValue(CStr(Me.priParametrisivu.Alakohde_ID))) Then
                ddlSection.SelectedValue = CStr(Me.priParametrisivu.Alakohde_ID)
            End If
        Else
            ' With no project the list is emptied, so SelectedItem becomes Nothing and
            ' TarkistaTiedot blocks saving.
            ddlSection.Items.Clear()
        End If
        objBProject = Nothing
    End Sub

    '************************************************************************************
    '*
    '* Takaisin
    '*
    '* 
    '*
    '************************************************************************************
    Private Sub Takaisin()
        proApp.UIS.puLoadPage.StandardCandidatePageLataa(Me)
    End Sub
    '************************************************************************************
    '*
    '* KysyProjekti
    '*
    '* 
    '*
    '************************************************************************************
    Private Sub KysyProjekti()
        Dim uipara As New clsUIParameters.clsUISelectProject

        ' Tells the selection page which form called it and which project to preselect, so the
        ' result can be handed back to this page.
        uipara.KutsuvaLomake = clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardCandidate
        uipara.ValittuProjektiID = Me.priParametrisivu.Projekti_ID

        proApp.UIS.puLoadPage.SelectProjectPageLataa(Me, uipara)
    End Sub

    '************************************************************************************
    '*
    '* cmdKysyProjekti_Click
    '*
    '* 
    '*
    '************************************************************************************
    Private Sub cmdKysyProjekti_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles cmdKysyProjekti.Click
        KysyProjekti()
    End Sub


    '************************************************************************************
    '*
    '* cmdSave_Click
    '*
    '* Tallenna editoidun standardiehdokkaan tiedot
    '*
    '************************************************************************************
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Validation, saving and navigation run in this order. If either step fails, the page
        ' stays open with its error message and the user's choices.
        If TarkistaTiedot() Then
            If Tallenna() Then
                Takaisin()
            End If
        End If
    End Sub

    '************************************************************************************
    '*
    '* cmdCancel_Click
    '*
    '*
    '*
    '************************************************************************************
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Takaisin()
    End Sub

    '************************************************************************************
    '*
    '* Tallenna
    '*
    '* Muokattava standardiehdokaan lisätieto tallennetaan
    '*
    '************************************************************************************
    Private Function Tallenna() As Boolean
        Dim objBLib As New clsBLibraryType
        Dim IsOK As Boolean

        IsOK = True
        ' Saves the selected section as its list value string, keyed by the candidate ID. The
        ' project itself is not passed.
        If objBLib.UpdateStandardCandidate(Me.priParametrisivu.YleNimikkeisto_ID, ddlSection.SelectedItem.Value) Then
            IsOK = True
        Else
            IsOK = False
            proApp.UIS.puMainForm.VirheNayta(objBLib.SBErr)
        End If
        objBLib = Nothing

        Return IsOK
    End Function
    '************************************************************************************
    '*
    '* TarkistaTiedot
    '*
    '* 
    '*
    '************************************************************************************
    Private Function TarkistaTiedot() As Boolean
        Dim objBO As New clsBOther
        Dim blnOK As Boolean

        blnOK = True
        ' An empty section list, or one with nothing selected, fails here before Tallenna reads
        ' SelectedItem.Value, which would otherwise fail on Nothing.
        If IsNothing(ddlSection.SelectedItem) Then
            blnOK = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00309, "Select project and section.", "", "", ""))
        End If

        Return blnOK
    End Function

End Class
End Namespace
