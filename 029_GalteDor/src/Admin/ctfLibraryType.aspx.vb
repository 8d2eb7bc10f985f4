' Lists the library types in a data grid and routes each row's commands to editing, deleting or
' four related pages, each keyed by the row's ID. Page_Load first restores or creates the page
' parameters in ViewState, and on the first request it sets up the grid and calls BindGrid.
' BindGrid opens the application connection, binds a SqlDataReader and closes both. While that
' binding runs, dgLibraryType_ItemCreated reads the same reader to build each row's delete
' confirmation. The public Grid* functions return the images, visibility and type text for grid
' cells.
Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports GalteDor.Admin.clsBtyypit

Namespace Admin
Public Class ctfLibraryType
    Inherits SBUserControl

    ''' <summary>
    ''' These values index dgLibraryType.Columns, so each must equal the position of its column in
    ''' the grid.
    ''' </summary>
    Private Enum pniSarake
        eniOletus = 0
        eniYleNimikkeisto_ID = 1
        eniTyyppi = 2
        eniButtons = 3
    End Enum

    Private priParametrisivu As New clsUIParameters.clsUILibraryType

    Protected WithEvents CtlFormHeader1 As ctlFormHeader
    Protected WithEvents lblHeading2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents lnbAddLibraryType As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblHelp As System.Web.UI.WebControls.Label
    Protected WithEvents imgOletus As System.Web.UI.WebControls.Image
    Protected WithEvents lblHelp2 As System.Web.UI.WebControls.Label
    Protected WithEvents dgLibraryType As System.Web.UI.WebControls.DataGrid

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The -1 flag marks that the parameters are already in ViewState, so later loads read them
        ' from there instead of fetching them again.
        If Not (IsNothing(ViewState("VMY_VS_PARAM_ASETETTU"))) Then
            priParametrisivu.LueViewStatesta(ViewState)
        Else
            ' The stored parameters are fetched for this form type with 0 as the second argument;
            ' if none come back, a new default object is used so that AsetaViewStateen always gets
            ' an instance.
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniLibraryType, 0)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUILibraryType
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        End If

        If Not IsPostBack Then
            imgOletus.ImageUrl = proApp.UIS.puImagePath.ImageCheckOn
            dgLibraryType.Columns(pniSarake.eniYleNimikkeisto_ID).ItemStyle.CssClass = "SBTableBold"

            'Tästä listasta ylläpitäminen mahdollisia
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)


            ' The type column is shown only when ShowDEVersion is set, matching the filter applied
            ' in BindGrid.
            If Not proApp.ShowDEVersion Then
                dgLibraryType.Columns(pniSarake.eniTyyppi).Visible = False
            End If

            BindGrid()
        End If
    End Sub


    Private Sub BindGrid()
        Dim SBdatar As SqlDataReader
        Dim SBuBLibraryType As New clsBLibraryType

        Dim vSare_ID As String
        Dim vColumn As String

        ' Without ShowDEVersion, the filter leaves out rows whose Tyyppi is
        ' enuRakennusosalaskelma; with it, the empty filter lets all types through.
        If Not proApp.ShowDEVersion Then
            vSare_ID = "Tyyppi <> " & YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False)
        Else
            vSare_ID = ""
        End If

        vColumn = "ID"

        ' The connection stays open while the reader is bound, and the reader is closed before the
        ' connection.
        proApp.DB.OpenConnection()

        SBdatar = SBuBLibraryType.ReturnLibraryTypeDataReader(vSare_ID, vColumn)

        ' A Nothing reader means the data layer failed, so its SBErr is shown and the grid keeps
        ' its previous contents.
        If Not IsNothing(SBdatar) Then
            dgLibraryType.DataSource = SBdatar
            dgLibraryType.DataBind()
            SBdatar.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(SBuBLibraryType.SBErr)
        End If

        proApp.DB.CloseConnection()
        SBuBLibraryType = Nothing
    End Sub

    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        Dim vValue As String = ""

        ' The match ignores case, and any other button type gets an empty URL.
        Select Case vImageButtonType.ToUpper()
            Case "DATAGRIDDELETE"
                vValue = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                vValue = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return vValue

    End Function

    ''' <summary>
    ''' Opens the edit page in update mode for the given ID, whereas lnbAddLibraryType_Click opens
    ''' the same page in insert mode without an ID.
    ''' </summary>
    Private Sub Update(ByVal vYleNimikkeisto_ID As String)
        Dim vYleParameter As New clsUIParameters.clsUIEditLibraryType

        vYleParameter.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate


        vYleParameter.Edit_Editoitavan_ID = vYleNimikkeisto_ID

        proApp.UIS.puLoadPage.EditLibraryTypePageLataa(Me, vYleParameter)
    End Sub

    Private Function Delete(ByVal vYleNimikkeisto_ID As String) As Boolean
        Dim SBuBLibraryType As New clsBLibraryType
        Dim vReturnValue As Boolean

        ' On failure the data layer's error is shown and False is returned, so the caller skips
        ' the rebind.
        If SBuBLibraryType.DeleteLibraryType(vYleNimikkeisto_ID) = True Then
            vReturnValue = True
        Else
            vReturnValue = False
            proApp.UIS.puMainForm.VirheNayta(SBuBLibraryType.SBErr)
        End If

        SBuBLibraryType = Nothing

        Return vReturnValue
    End Function

    ''' <summary>
    ''' Poistonappulaan liitetään tarkastuskysymys, jonka vahvistamisen jälkeen poisto vasta 
    ''' suoritetaan. Kysymys sisältää liitettävän numeron.
    ''' </summary>
    Private Sub dgLibraryType_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgLibraryType.ItemCreated
        ' Header, footer and pager items have ItemIndex -1, so only data rows get a confirmation.
        If e.Item.ItemIndex > -1 Then
            ' DataSource holds a reader only while BindGrid's DataBind runs; when rows are rebuilt
            ' on postback it is Nothing, and the prompt is not added again here.
            Dim Reader As SqlDataReader = CType(dgLibraryType.DataSource, SqlDataReader)
            If Not Reader Is Nothing Then
                Dim btnDelete As System.Web.UI.WebControls.ImageButton = CType(e.Item.FindControl("imgDelete"), System.Web.UI.WebControls.ImageButton)
                ' During DataBind the reader is positioned on the row being created, so this reads
                ' that row's ID.
                Dim vNumero As String = YLEFormatS(Reader("ID"))
                ' Len returns an Integer, which converts to True when it is non-zero, so IDs that
                ' are blank after trimming get no prompt.
                If Len(Trim(vNumero)) Then
                    ' The ID is embedded in a single-quoted JavaScript string, so script marks are
                    ' stripped first.
                    vNumero = YleRemoveForbiddenScriptMarks(vNumero)
                    Dim vPoistokysymys As String = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00027, "Delete library type <1>?", vNumero, "", "")
                    ' Returning the result of confirm from onclick cancels the postback when the
                    ' user declines.
                    btnDelete.Attributes.Add("onclick", "return confirm('" + vPoistokysymys + "');")
                End If
            End If
        End If
    End Sub

    Private Sub dgLibraryType_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgLibraryType.ItemCommand
        ' The row's data key, taken by item index, is the ID passed to every command below.
        Dim vKey As String = YLEFormatS(dgLibraryType.DataKeys(e.Item.ItemIndex))

        Select Case e.CommandName
            Case "Edit"
                Update(vKey)

            Case "Delete"
                ' The grid is rebound only after a successful delete, so the removed row
                ' disappears.
                If Delete(vKey) Then
                    BindGrid()
                End If

            Case "Laajuustiedot"
                NaytaLaajuustiedot(vKey)

            Case "Kustannuslajit"
                NaytaKustannuslajit(vKey)

            Case "NimikkeistoRyhmat"
                NaytaNimikkeistoRyhmat(vKey)

            Case "TyonjohdonSoskulut"
                NaytaTyonjohdonsoskulut(vKey)

        End Select

    End Sub

    Public Function GridilleAsetaKuva(ByVal vValue As String) As String
        ' The comparison ignores case; for example, a value of "abc" with the setting "ABC" gets
        ' the check-on image.
        If UCase(vValue) = UCase(proApp.Settings.OletusNimikkeisto) Then
            Return proApp.UIS.puImagePath.ImageCheckOn
        Else
            Return proApp.UIS.puImagePath.ImageCheckOff
        End If
    End Function

    ''' <summary>
    ''' Gives the same case-insensitive test as GridilleAsetaKuva, returned as a Boolean.
    ''' </summary>
    Public Function GridNaytetaankoKuva(ByVal vValue As String) As Boolean
        If UCase(vValue) = UCase(proApp.Settings.OletusNimikkeisto) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The four Nayta methods share one pattern: put the ID into the target page's parameter object
    ''' and hand it to puLoadPage with this control.
    ''' </summary>
    Private Sub NaytaLaajuustiedot(ByVal vYleNimikkeisto_ID As String)
        Dim vKeyQuantitiesParameter As New clsUIParameters.clsUIKeyQuantities

        vKeyQuantitiesParameter.YleNimikkeisto_ID = vYleNimikkeisto_ID

        proApp.UIS.puLoadPage.KeyQuantitiesPageLataa(Me, vKeyQuantitiesParameter)

        vKeyQuantitiesParameter = Nothing
    End Sub

    Private Sub NaytaKustannuslajit(ByVal vYleNimikkeisto_ID As String)
        Dim vCostTypeParameter As New clsUIParameters.clsUICostType

        vCostTypeParameter.YleNimikkeisto_ID = vYleNimikkeisto_ID

        proApp.UIS.puLoadPage.CostTypePageLataa(Me, vCostTypeParameter)

        vCostTypeParameter = Nothing
    End Sub

    Private Sub NaytaNimikkeistoRyhmat(ByVal vYleNimikkeisto_ID As String)
        Dim vLibrarySectionsParameter As New clsUIParameters.clsUILibrarySections

        vLibrarySectionsParameter.YleNimikkeisto_ID = vYleNimikkeisto_ID

        proApp.UIS.puLoadPage.LibrarySectionsPageLataa(Me, vLibrarySectionsParameter)

        vLibrarySectionsParameter = Nothing
    End Sub

    Private Sub NaytaTyonjohdonsoskulut(ByVal vYleNimikkeisto_ID As String)
        Dim vManSocExpensesParameter As New clsUIParameters.clsUIManSocExpenses

        vManSocExpensesParameter.YleNimikkeisto_ID = vYleNimikkeisto_ID

        proApp.UIS.puLoadPage.ManSocExpencesPageLataa(Me, vManSocExpensesParameter)

        vManSocExpensesParameter = Nothing
    End Sub

    Public Function GridilleAsetaTyyppi(ByVal vValue As Object) As String
        Dim vReturnValue As String = ""

        ' The cell value is converted to a short before it is compared with the type values, and
        ' any type other than these two yields an empty string.
        Select Case SBFormat.RecoToBus_Short(vValue)
            Case clsBtyypit.enuNimikkeistoTyyppi.enuLaskelma
                vReturnValue = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00028, "Normal", "", "", "")
            Case clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma
                vReturnValue = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00029, "Elemental cost estimate", "", "", "")
        End Select

        Return vReturnValue
    End Function

    Private Sub dgLibraryType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgLibraryType.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Insert mode leaves Edit_Editoitavan_ID unset, since no row exists yet.
    ''' </summary>
    Private Sub lnbAddLibraryType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbAddLibraryType.Click
        Dim vYleParameter As New clsUIParameters.clsUIEditLibraryType

        vYleParameter.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

        proApp.UIS.puLoadPage.EditLibraryTypePageLataa(Me, vYleParameter)
    End Sub

End Class
End Namespace
