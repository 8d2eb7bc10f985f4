' Lists projects in a grid, filtered by a library-type dropdown, and lets the user tick projects
' and apply the chosen library type's information to them through
' clsBProject.UpdateLibraryTypeInformationToProjects. Page_Load must run first on every request,
' because it restores the parameter object whose KaikkiValittu flag drives the header select-all
' icon and toggle. The first request fills the dropdown and then binds the grid. Ticked rows are
' identified by the numeric text in the ID column, so sorting reads the ticks before rebinding and
' reapplies them afterwards.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports GalteDor.BUS

Namespace Admin
    Partial Public Class ctfUpdateProjectReportHeaders
        Inherits SBUserControl
        ''' <summary>
        ''' The values are used as indexes into dgProjects.Columns and each item's Cells, so their
        ''' order must match the grid's column order.
        ''' </summary>
        Private Enum pniSarake
            eniID
            eniValitse
            eniTunnus
            eniVersio
            eniNimi
        End Enum

        ''' <summary>
        ''' ViewState key for the current sort expression; when it is missing or blank, BindGrid
        ''' falls back to its default ordering.
        ''' </summary>
        Private Const VMY_SORT As String = "SORT"
        ''' <summary>
        ''' A new instance is created on every request, so it holds nothing useful until Page_Load
        ''' has filled it from the stored parameter page or from ViewState.
        ''' </summary>
        Private priParametrisivu As New clsUIParameters.clsUIUpdateProjectReportHeaders


        ' *******************************************************************************************
        'Tapahtumankasittelijat
        ' *******************************************************************************************

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' The flag records that the parameters are already in ViewState. The first request
            ' takes the stored parameter page, or a new object when none exists, and persists it.
            ' Later postbacks only read it back.
            If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
                priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(
                    clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateProjectReportHeaders, 0), clsUIParameters.clsUIUpdateProjectReportHeaders)

                If IsNothing(priParametrisivu) Then
                    priParametrisivu = New clsUIParameters.clsUIUpdateProjectReportHeaders
                End If

                priParametrisivu.AsetaViewStateen(Me.ViewState)

                Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
            Else
                priParametrisivu.LueViewStatesta(Me.ViewState)
            End If


            ' The dropdown is filled before BindGrid because BindGrid reads
            ' ddlNimikkeisto.SelectedItem to build its filter.
            If Not IsPostBack Then
                dgProjects.Columns(pniSarake.eniTunnus).ItemStyle.CssClass = "SBTableBold"
                dgProjects.Columns(pniSarake.eniVersio).ItemStyle.CssClass = "SBTableBold"

                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
                TaytaNimikkeistoCombo()

                BindGrid()
            End If
        End Sub


        Private Sub TaytaNimikkeistoCombo()

            Dim loLibraryTypeBus As clsBLibraryType = New clsBLibraryType
            Dim vsTyyppiEhtoLause As String

            ' When ShowDEVersion is False, library types of type enuRakennusosalaskelma are left
            ' out of the dropdown. Otherwise the condition is empty and every type is listed.
            If proApp.ShowDEVersion = False Then
                vsTyyppiEhtoLause = "Tyyppi <> " & YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False)

            Else
                vsTyyppiEhtoLause = ""
            End If

            ' A failure only shows the error. Page_Load still goes on to bind the grid.
            If loLibraryTypeBus.FillLibraryTypeCombo(ddlNimikkeisto, True, FormatLanguageString(Resources.Resource.VIE00067, "<All>", "", "", ""), vsTyyppiEhtoLause) = False Then
                proApp.UIS.puMainForm.VirheNayta(loLibraryTypeBus.SBErr)
            End If

            loLibraryTypeBus = Nothing

        End Sub

        Private Sub BindGrid()

            Dim loreader As SqlDataReader
            Dim vsWhere As String
            Dim vsSort As String
            Dim loProjekti As clsBProject = New clsBProject

            ' BindGrid and Update treat -99999999 as no specific library type. In that case the
            ' filter repeats the dropdown's type exclusion as a subquery, so the grid never lists
            ' projects of a type the dropdown hides.
            If ddlNimikkeisto.SelectedItem.Value <> "-99999999" Then

                vsWhere = "YleNimikkeisto_ID = " & YLEFormatSQLS(ddlNimikkeisto.SelectedItem.Value, True)

            Else

                If proApp.ShowDEVersion = False Then

                    vsWhere = "YleNimikkeisto_ID IN(SELECT YleNimikkeisto.ID FROM YleNimikkeisto "
                    vsWhere = vsWhere & " WHERE Tyyppi <> " & YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False) & ")"

                Else
                    vsWhere = ""
                End If


            End If


            'Sort
            If Len(Trim(CType(ViewState(VMY_SORT), String))) <> 0 Then
                vsSort = CType(ViewState(VMY_SORT), String)

            Else
                vsSort = "ProjektiTunnus, Versio, Nimi"
            End If

            ' The connection stays open while DataBind reads the reader. The reader is closed
            ' before CloseConnection. If no reader is returned, the project object's error is
            ' shown and the grid keeps its old rows.
            proApp.DB.OpenConnection()

            loreader = loProjekti.ReturnProjektiDataReader(vsWhere, vsSort, False, False, "")

            If Not IsNothing(loreader) Then
                dgProjects.DataSource = loreader
                dgProjects.DataBind()
                loreader.Close()

            Else
                proApp.UIS.puMainForm.VirheNayta(loProjekti.SBErr)
            End If

            proApp.DB.CloseConnection()

            loProjekti = Nothing

        End Sub

        ''' <summary>
        ''' Returns the IDs of the ticked rows, parsed from the ID cell text with YLEFormatN. If
        ''' nothing is ticked, it returns an empty Collection.
        ''' </summary>
        Private Function HaeValitut() As Collection

            Dim loValitut As New Collection
            Dim vlProject As Long

            For Each loItem As DataGridItem In dgProjects.Items

                If (DirectCast(loItem.FindControl("chkValitse"), CheckBox)).Checked Then
                    vlProject = YLEFormatN(loItem.Cells(pniSarake.eniID).Text, 3, Nothing, 0)

                    loValitut.Add(vlProject)
                End If
            Next loItem


            HaeValitut = loValitut

        End Function

        ''' <summary>
        ''' Changing the filter clears the select-all flag, so the header icon created during the
        ''' rebind shows unchecked and no new rows appear ticked.
        ''' </summary>
        Private Sub ddlNimikkeisto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlNimikkeisto.SelectedIndexChanged
            priParametrisivu.KaikkiValittu = False
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            BindGrid()
        End Sub

        ''' <summary>
        ''' Sends the ticked project IDs and the selected library type (an empty string when
        ''' -99999999 is selected) to the business layer. It then reports the outcome and resets the
        ''' grid.
        ''' </summary>
        Private Sub Update()

            Dim voTulosta As New Collection
            Dim vsLibraryType As String
            Dim loMsg As New Text.StringBuilder

            'haetaan valitut
            Dim vasProjektit As Collection
            ' VB names are case-insensitive, so this calls HaeValitut.
            vasProjektit = HAEValitut()

            If ddlNimikkeisto.SelectedItem.Value <> "-99999999" Then
                vsLibraryType = ddlNimikkeisto.SelectedItem.Value
            Else
                vsLibraryType = ""
            End If


            Dim vaoResults As SBFunctionResult(Of List(Of String)) = clsBProject.UpdateLibraryTypeInformationToProjects(vasProjektit, vsLibraryType, proApp.DB.ReturnConnectionString)

            If Not vaoResults.HasError Then
                Dim vasMsg As List(Of String) = vaoResults.ReturnValue

                ' Each returned string is appended on its own line after the VIE00368 heading. An
                ' empty list shows the VIE00066 text instead.
                If vasMsg.Count > 0 Then

                    loMsg.Append(FormatLanguageString(Resources.Resource.VIE00368, "Seuraavien hankkeiden nimikks....", "", "", "") & "<BR>")

                    For Each vsTulosta As String In vasMsg
                        loMsg.Append(vsTulosta & "<BR>")
                    Next
                Else
                    loMsg.Append(FormatLanguageString(Resources.Resource.VIE00066, "Report headers updated.", "", "", ""))
                End If


                ' After the message is written, the select-all flag is cleared and the grid is
                ' rebound, which unticks every row.
                proApp.UIS.puMainForm.VirheKirjoita(-999999, loMsg.ToString)

                priParametrisivu.KaikkiValittu = False
                priParametrisivu.AsetaViewStateen(Me.ViewState)
                BindGrid()
            Else
                ' Business-layer errors are shown through the hosting SBPage, and the grid and its
                ' ticks stay unchanged.
                CType(Me.Page, SBPage).VirheNayta(vaoResults.SBErr)
            End If

            vaoResults = Nothing
            loMsg = Nothing

        End Sub

        ''' <summary>
        ''' Sets every data row's checkbox. The header icon and the KaikkiValittu flag are updated
        ''' separately by the caller.
        ''' </summary>
        Private Sub SelectAll(ByVal vChecked As Boolean)
            Dim loItem As DataGridItem

            For Each loItem In dgProjects.Items
                DirectCast(loItem.FindControl("chkValitse"), CheckBox).Checked = vChecked

            Next loItem
        End Sub

        ''' <summary>
        ''' Only commands from rows with ItemIndex -1, which are header-type rows, are handled;
        ''' data-row commands are ignored. KAIKKI toggles the persisted select-all flag, ticks or
        ''' unticks every row and swaps the icon. The sort commands save the ticks first, because
        ''' DataBind recreates the rows and loses checkbox state.
        ''' </summary>
        Private Sub dgProjects_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjects.ItemCommand
            Dim loImage As ImageButton
            Dim loValitut As Collection

            If e.Item.ItemIndex = -1 Then

                Select Case e.CommandName
                    Case "KAIKKI"

                        loImage = DirectCast(e.Item.FindControl("imbKaikki"), ImageButton)


                        If priParametrisivu.KaikkiValittu = False Then

                            priParametrisivu.KaikkiValittu = True
                            priParametrisivu.AsetaViewStateen(Me.ViewState)
                            SelectAll(True)

                            loImage.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOn()

                        Else

                            priParametrisivu.KaikkiValittu = False
                            priParametrisivu.AsetaViewStateen(Me.ViewState)
                            SelectAll(False)

                            loImage.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOff()

                        End If
                        loImage = Nothing

                    Case "SORTTUNNUS"

                        loValitut = HAEValitut()

                        ' Example: after SORTNIMI has stored "Nimi", clicking SORTTUNNUS stores
                        ' the default three-column order again, and BindGrid uses that value from
                        ' ViewState.
                        ViewState(VMY_SORT) = "ProjektiTunnus, Versio, Nimi"

                        BindGrid()

                        AsetaValitut(loValitut)

                    Case "SORTNIMI"

                        loValitut = HAEValitut()

                        ViewState(VMY_SORT) = "Nimi"

                        BindGrid()

                        AsetaValitut(loValitut)


                End Select


            End If
            loValitut = Nothing
            loImage = Nothing
        End Sub

        ''' <summary>
        ''' Rows whose ID is in the collection are ticked. All other rows are explicitly unticked.
        ''' </summary>
        Private Sub AsetaValitut(ByVal voValitut As Collection)
            Dim loCheck As CheckBox
            Dim vlProject As Long

            For Each loItem As DataGridItem In dgProjects.Items

                loCheck = DirectCast(loItem.FindControl("chkValitse"), CheckBox)

                vlProject = YLEFormatN(loItem.Cells(pniSarake.eniID).Text, 3, Nothing, 0)
                loCheck.Checked = Onkovalituissa(voValitut, vlProject)

            Next loItem

        End Sub

        ''' <summary>
        ''' Linear scan over the 1-based Collection. It returns False, the Boolean default, when the
        ''' collection is empty or no item matches.
        ''' </summary>
        Private Function Onkovalituissa(ByVal voValitut As Collection, ByVal vID As Long) As Boolean
            Dim N As Long

            For N = 1 To voValitut.Count

                If YLEFormatN(voValitut.Item(N), 20, Nothing, 0) = vID Then
                    Onkovalituissa = True
                    Exit For
                End If
            Next
        End Function


        ''' <summary>
        ''' Maps a key to an icon URL: "SORT" gives the sort icon and "HEADERCHECKOFF" gives the
        ''' unchecked header icon. Any other key returns an empty string.
        ''' </summary>
        Function GridHaeImageURL(ByVal vTyyppi As String) As String

            Dim vsImageURL As String = ""

            Select Case vTyyppi

                Case VMY_SORT
                    vsImageURL = proApp.UIS.puImagePath.ImageButtonSort()

                Case "HEADERCHECKOFF"
                    vsImageURL = proApp.UIS.puImagePath.ImageButtonHeaderCheckOff()


            End Select

            GridHaeImageURL = vsImageURL
        End Function

        ''' <summary>
        ''' Runs whenever grid rows are created, including when the grid is rebuilt on postback, so
        ''' the header icon always reflects the persisted KaikkiValittu. The Nothing check covers
        ''' rows with ItemIndex -1 that have no imbKaikki button.
        ''' </summary>
        Private Sub dgProjects_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjects.ItemCreated

            If e.Item.ItemIndex = -1 Then
                Dim loImage As ImageButton

                loImage = DirectCast(e.Item.FindControl("imbKaikki"), ImageButton)

                If Not IsNothing(loImage) Then

                    If priParametrisivu.KaikkiValittu = True Then
                        loImage.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOn()
                    Else
                        loImage.ImageUrl = proApp.UIS.puImagePath.ImageButtonHeaderCheckOff()
                    End If
                End If

            End If
        End Sub


        ''' <summary>
        ''' Leaves for the start page without applying any update.
        ''' </summary>
        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
        End Sub

        Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click

            Update()

        End Sub

    End Class
End Namespace
