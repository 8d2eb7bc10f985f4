' Lets the user pick one project from a grid and hands the chosen ID back to the form that opened
' this control. Page_Load restores this control's own parameter object from view state, or fetches
' it once from the shared parameter store. It also fetches the calling form's parameter object on
' every request, and BindGrid filters the projects by that caller's YleNimikkeisto_ID. Row
' commands keep a single radio-style selection in each row's ImageButton.CommandArgument, while
' header commands change the sort kept in view state. Tallenna writes the selected ID into the
' caller's parameters before Takaisin loads the caller's page.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Namespace Admin
Partial Public Class ctfSelectProject
    Inherits SBUserControl

    ''' <summary>
    ''' View state key holding the current ORDER BY text; its value is also the image type that
    ''' GridHaeImageURL maps to the sort icon.
    ''' </summary>
    Private Const VMY_SORT As String = "SORT"

    ''' <summary>
    ''' Replaced in Page_Load on the first request; on postbacks this initial instance is the target
    ''' that LueViewStatesta fills from view state.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUISelectProject
    ''' <summary>
    ''' Parameters of the calling form, typed Object, so YleNimikkeisto_ID, Projekti_ID and
    ''' AsetaViewStateen are resolved by late binding at run time; it stays Nothing when
    ''' KutsuvaLomake matches neither handled form.
    ''' </summary>
    Private priApuParametrisivu As Object

    ''' <summary>
    ''' Column indexes of dgProjects used to style columns by position, so they have to follow the
    ''' column order of the grid's markup.
    ''' </summary>
    Private Enum pniSarake
        eniOption = 0
        eniID = 1
        eniValitse = 2
        eniTunnus = 3
        eniVersio = 4
        eniNimi = 5
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The marker separates the first request from postbacks: the first request loads the
        ' parameters from the shared store and copies them into view state, and postbacks read
        ' them back from view state.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = DirectCast(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliPaneeliTyyppi.eniSelectProject, 1), clsUIParameters.clsUISelectProject)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUISelectProject
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If
        ' The caller's parameters are fetched on every request rather than kept in view state, and
        ' they must be set before BindGrid reads YleNimikkeisto_ID.
        Select Case priParametrisivu.KutsuvaLomake
            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardProject
                priApuParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliPaneeliTyyppi.eniEditStandardProject, 0)
            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardCandidate
                priApuParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliPaneeliTyyppi.eniEditStandardCandidate, 0)
        End Select

        ' Styling and binding happen only on the first request; on postbacks the grid rebuilds its
        ' rows from view state.
        If Not IsPostBack Then
            dgProjects.Columns.Item(pniSarake.eniTunnus).ItemStyle.CssClass = "SBTableBold"
            dgProjects.Columns.Item(pniSarake.eniVersio).ItemStyle.CssClass = "SBTableBold"
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            Me.BindGrid()
        End If

    End Sub

    ''' <summary>
    ''' Reads the projects of the caller's nomenclature in the current sort order and binds them.
    ''' The reader is forward-only, so it is closed right after DataBind and before the connection
    ''' is closed.
    ''' </summary>
    Private Sub BindGrid()
        'Bindataan data datagridiin
        Dim lrdrReader As SqlDataReader
        Dim lrBProject As clsBProject
        Dim lriProjects As String
        Dim lriProjectsListOrder As String
        Dim lriLinkedProjOnly As Boolean
        Dim lriActiveProjOnly As Boolean

        lrBProject = New clsBProject

        'Filtterit
        lriProjects = "YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(priApuParametrisivu.YleNimikkeisto_ID, True)
        ' A missing or blank stored sort falls back to code, version, name.
        lriProjectsListOrder = ViewState.Item(VMY_SORT)
        If Len(Trim(lriProjectsListOrder)) <> 0 Then
            lriProjectsListOrder = ViewState.Item(VMY_SORT)
        Else
            lriProjectsListOrder = "ProjektiTunnus, Versio, Nimi"
        End If
        lriLinkedProjOnly = False
        lriActiveProjOnly = False

        proApp.DB.OpenConnection()

        lrdrReader = lrBProject.ReturnProjektiDataReader(lriProjects, lriProjectsListOrder, lriLinkedProjOnly, lriActiveProjOnly, "")
        ' A Nothing reader means the query failed; the error kept in SBErr is shown and the grid
        ' is left unbound.
        If Not IsNothing(lrdrReader) Then
            dgProjects.DataSource = lrdrReader
            dgProjects.DataBind()
            lrdrReader.Close()
        Else
            'virhe
            proApp.UIS.puMainForm.VirheNayta(lrBProject.SBErr)
        End If

        proApp.DB.CloseConnection()
        lrBProject = Nothing
    End Sub
    ''' <summary>
    ''' Returns to the calling form chosen by KutsuvaLomake and passes it the caller's parameter
    ''' object; for any other caller nothing is loaded. Used both after saving and on cancel.
    ''' </summary>
    Private Sub Takaisin()
        Dim lrEditStandardProject As clsUIParameters.clsUIEditStandardProject
        Dim lrEditStandardCandidate As clsUIParameters.clsUIEditStandardCandidate
        Select Case priParametrisivu.KutsuvaLomake
            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardProject
                lrEditStandardProject = CType(priApuParametrisivu, clsUIParameters.clsUIEditStandardProject)
                proApp.UIS.puLoadPage.EditStandardProjectPageLataa(Me, lrEditStandardProject)
            Case clsBtyypit.enuKontrolliLomakeTyyppi.eniEditStandardCandidate
                lrEditStandardCandidate = CType(priApuParametrisivu, clsUIParameters.clsUIEditStandardCandidate)
                proApp.UIS.puLoadPage.EditStandardCandidatePageLataa(Me, lrEditStandardCandidate)
        End Select
    End Sub
    Private Sub dgProjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgProjects.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Switches every row's radio image off and empties its CommandArgument, which is the flag
    ''' Tallenna looks for.
    ''' </summary>
    Private Sub PoistaKaikkiValinnat()
        Dim lriItem As DataGridItem
        Dim lriImageButton As ImageButton

        'Poistetaan kaikista rivivalinta
        For Each lriItem In dgProjects.Items
            'Haetaan pallo ja näytetään se pois päältä
            lriImageButton = CType(lriItem.FindControl("imbPallo"), ImageButton)
            lriImageButton.ImageUrl = proApp.UIS.puImagePath.ImageOptionOff()
            lriImageButton.CommandArgument = ""
        Next lriItem

    End Sub
    Private Sub dgProjects_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjects.ItemCommand

        Dim lriImageButton As ImageButton
        Dim lriProjekti_ID As Long

        ' ItemIndex is -1 for the header, so this branch handles row buttons and the Else branch
        ' handles the header's sort buttons.
        If e.Item.ItemIndex <> -1 Then
            'rivit
            lriProjekti_ID = SBWebYle.YLEFormatN(dgProjects.DataKeys.Item(e.Item.ItemIndex), 20, Nothing, 0)
            Select Case e.CommandName
                ' Clearing all rows first keeps at most one row marked VALITTU.
                Case "PALLO"
                    'Poistetaan kaikista rivivalinta
                    PoistaKaikkiValinnat()
                    'Laitetaan pallo tälle päälle
                    lriImageButton = CType(e.Item.FindControl("imbPallo"), ImageButton)
                    lriImageButton.ImageUrl = proApp.UIS.puImagePath.ImageOptionOn()
                    lriImageButton.CommandArgument = "VALITTU"
            End Select
        Else
            ' Each sort command stores its ORDER BY in view state and then rebinds, so the order
            ' also holds for later binds.
            Select Case e.CommandName
                Case "SORTTUNNUS"
                    ViewState.Item(VMY_SORT) = "ProjektiTunnus, Versio, Nimi"
                    BindGrid()
                Case "SORTNIMI"
                    ViewState.Item(VMY_SORT) = "Nimi, ProjektiTunnus, Versio"
                    BindGrid()
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Maps an image type to its URL: SORT, matched case-sensitively, gives the sort button image,
    ''' and any other value gives an empty string.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vTyyppi As String) As String
        GridHaeImageURL = ""
        Select Case vTyyppi
            Case VMY_SORT
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonSort
        End Select
    End Function

    ''' <summary>
    ''' Takes the first row marked VALITTU and reads its project ID from DataKeys; lriProjekti_ID
    ''' keeps its default of 0 when no row is marked.
    ''' </summary>
    Private Sub Tallenna()
        Dim lriItem As DataGridItem
        Dim lriProjekti_ID As Long
        Dim lriImageButton As ImageButton
        For Each lriItem In dgProjects.Items
            lriImageButton = CType(lriItem.FindControl("imbPallo"), ImageButton)
            If lriImageButton.CommandArgument = "VALITTU" Then
                'on valittu, haetaan projekti
                lriProjekti_ID = SBWebYle.YLEFormatN(dgProjects.DataKeys.Item(lriItem.ItemIndex), 20, Nothing, 0)
                Exit For
            End If
        Next lriItem
        ' An ID of 0 means nothing was chosen, so error -999999 asks the user to pick a project
        ' instead of returning. Otherwise the ID is written into the caller's parameters, which
        ' are saved to view state before Takaisin passes them on.
        If lriProjekti_ID <> 0 Then
            priApuParametrisivu.Projekti_ID = lriProjekti_ID
            priApuParametrisivu.AsetaViewStateen(ViewState)
            Takaisin()
        Else
            'Valitse Projekti, sitten tallentaa
            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00240, "Valitse hanke.", "", "", ""))
        End If

    End Sub
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        Tallenna()
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Takaisin()
    End Sub

    ''' <summary>
    ''' Sets each row's initial radio state. With ValittuProjektiID 42, the row whose key is 42 gets
    ''' the on image and VALITTU, and every other row is off. ValittuProjektiID -1 means no
    ''' preselection, so all rows are off.
    ''' </summary>
    Private Sub dgProjects_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjects.ItemCreated
        Dim lriProjekti_ID As Integer
        Dim lriImageButton As ImageButton
        If e.Item.ItemIndex > -1 Then
            lriImageButton = CType(e.Item.FindControl("imbPallo"), ImageButton)
            If priParametrisivu.ValittuProjektiID <> -1 Then
                lriProjekti_ID = SBWebYle.YLEFormatN(dgProjects.DataKeys.Item(e.Item.ItemIndex), 20, Nothing, 0)
                If lriProjekti_ID = priParametrisivu.ValittuProjektiID Then
                    lriImageButton.ImageUrl = proApp.UIS.puImagePath.ImageOptionOn()
                    lriImageButton.CommandArgument = "VALITTU"
                Else
                    lriImageButton.ImageUrl = proApp.UIS.puImagePath.ImageOptionOff()
                    lriImageButton.CommandArgument = ""
                End If
            Else
                lriImageButton.ImageUrl = proApp.UIS.puImagePath.ImageOptionOff()
                lriImageButton.CommandArgument = ""
            End If
        End If
    End Sub
End Class
End Namespace
