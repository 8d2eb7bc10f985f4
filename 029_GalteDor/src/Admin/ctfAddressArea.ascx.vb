' Lists address areas in a DataGrid and lets the user add, edit or delete them. Page_Load keeps
' the page parameters, which supply the sort, in ViewState across postbacks and binds the grid
' only on first load. BindGrid streams rows from a data reader inside an opened connection, and
' ItemCreated reads that same reader while rows are created to attach a delete confirmation. Add
' and edit hand off to the update page with an operation mode. A delete first checks that no
' project uses the area, and the grid is rebound on success.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Admin
Partial Class ctfAddressArea
    Inherits SBUserControl


    ''' <summary>
    ''' This field is recreated on every request; Page_Load then fills it from the stored parameters
    ''' or from ViewState.
    ''' </summary>
    Dim priParametrisivu As clsUIParameters.clsUIAddressArea = New clsUIParameters.clsUIAddressArea


    Private Enum pniSarake
        eniYleAddressArea_ID
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The marker key separates the first load from later ones. The first load fetches the
        ' saved parameters for the address-area form, falls back to defaults when none exist, and
        ' writes them into ViewState. Postbacks restore them from ViewState instead.
        If IsNothing(ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then
            ' eka kerta
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(CInt(clsBtyypit.enuFormCTFType.eniAddressArea), 0), clsUIParameters.clsUIAddressArea)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIAddressArea
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState.Item("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        If Not IsPostBack Then

            ' The column index comes from pniSarake, so column 0 is the ID column.
            dgAddressArea.Columns(CInt(pniSarake.eniYleAddressArea_ID)).ItemStyle.CssClass = "SBTableBold"

            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            BindGrid()
        End If
    End Sub


#Region "private subs and functions"

    Private Sub BindGrid()
        ' hae tiedot

        Dim vReader As SqlClient.SqlDataReader
        Dim vWhere As String
        Dim vSort As String
        Dim oBOther As New clsBOther

        vWhere = ""

        ' Without a sort field the list is ordered by ID. Otherwise field and order are joined
        ' directly, so SortOrder must carry any separating space itself.
        If IsNothing(priParametrisivu.SortField) Then
            vSort = "YleAddressArea_ID"
        Else
            ' sortiteksti, kolmas **ei** lopussa jos "ASC" !
            vSort = priParametrisivu.SortField + priParametrisivu.SortOrder
        End If

        ' The connection is opened before the reader is fetched and closed only after the reader
        ' is closed, because the grid reads from the reader during DataBind.
        proApp.DB.OpenConnection()

        vReader = oBOther.ReturnYleAddressAreaDataReader(vWhere, vSort)

        If Not IsNothing(vReader) Then

            dgAddressArea.DataSource = vReader

            dgAddressArea.DataBind()
            vReader.Close()

        Else
            ' A Nothing reader means the fetch failed, and the error held by oBOther is shown.
            proApp.UIS.puMainForm.VirheNayta(oBOther.SBErr)
        End If

        proApp.DB.CloseConnection()

        oBOther = Nothing
    End Sub


    ''' <summary>
    ''' Matches the button type case-insensitively; an unknown type yields an empty URL.
    ''' </summary>
    Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        ' get image path
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonEdit
            Case Else
                GridHaeImageURL = ""
        End Select
    End Function

    ''' <summary>
    ''' Opens the update page in update mode for the given ID; lnbAddAddressArea_Click does the same
    ''' in insert mode without an ID.
    ''' </summary>
    Private Sub Update(ByVal vYleAddressArea_ID As String)

        Dim vPars As clsUIParameters.clsUIParamUpdateOther

        ' muodosta parametrit
        vPars = New clsUIParameters.clsUIParamUpdateOther

        vPars.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleAddressArea
        vPars.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        vPars.Edit_Editoitavan_ID = vYleAddressArea_ID

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, vPars)
    End Sub

    Private Function Delete(ByVal vYleAddressArea_ID As String) As Boolean
        Dim obOther As New clsBOther

        ' An area used by projects is not deleted; the user gets a localized message from resource
        ' VIE00402 under error number enuHaettavaaTietuettaEiEnaanLoydy.
        If Not obOther.IsAddressAreaInUseWithProjects(vYleAddressArea_ID) Then
            If obOther.DeleteYleAddressArea(vYleAddressArea_ID) Then
                Delete = True
            Else
                Delete = False
                proApp.UIS.puMainForm.VirheNayta(obOther.SBErr)
            End If
        Else
            Delete = False
            proApp.UIS.puMainForm.VirheKirjoita(SBWebYleTyypit.pnuVirheNro.enuHaettavaaTietuettaEiEnaanLoydy, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00402, "Alue on käytössä hankkeilla. Ei voida poistaa."))
        End If

        obOther = Nothing

    End Function

#End Region


    Private Sub lnbAddAddressArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbAddAddressArea.Click
        ' add new

        Dim vPars As clsUIParameters.clsUIParamUpdateOther

        ' muodosta parametrit
        vPars = New clsUIParameters.clsUIParamUpdateOther
        vPars.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleAddressArea
        vPars.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, vPars)
    End Sub

    Private Sub dgAddressArea_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgAddressArea.ItemCommand

        ' The row's key is taken from DataKeys by item index, which DataGrid keeps in ViewState,
        ' so it works on postback without rebinding.
        Dim vID As String = SBWebYle.YLEFormatS(dgAddressArea.DataKeys(e.Item.ItemIndex))

        Select Case e.CommandName
            Case "Edit"
                Update(vID)
            Case "Delete"
                ' The grid is rebound only after a successful delete, so a refused delete leaves
                ' the list unchanged.
                If Delete(vID) Then
                    BindGrid()
                End If
        End Select

    End Sub


    Private Sub dgAddressArea_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgAddressArea.ItemCreated

        ' toiminto, kun  iteemi luodaan gridiin
        ' kätevä paikka "javascript"-asioiden tutkimuseen!

        Dim vConfirm As String
        Dim vOsoite As String

        ' Header and footer rows have ItemIndex -1 and are skipped.
        If e.Item.ItemIndex > -1 Then


            ' DataSource is the open reader only while BindGrid runs DataBind, and then the reader
            ' sits on the row being created. When rows are rebuilt from ViewState on postback,
            ' DataSource is Nothing and no confirmation is added.
            Dim reader As SqlClient.SqlDataReader = CType(dgAddressArea.DataSource, SqlClient.SqlDataReader)

            If Not IsNothing(reader) Then

                Dim btnDelete As ImageButton = CType(e.Item.FindControl("imgDelete"), ImageButton)

                vOsoite = SBWebYle.YLEFormatS(reader.Item("YleAddressArea_ID"))

                ' Len returns a count that converts to Boolean, so any non-blank ID passes.
                If Len(Trim(vOsoite)) Then

                    ' Script marks are stripped because the ID is embedded in a single-quoted
                    ' JavaScript string. Returning confirm's result cancels the click when the
                    ' user declines.
                    vOsoite = SBWebYle.YleRemoveForbiddenScriptMarks(vOsoite)
                    vConfirm = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00401, "Delete area <1>?", vOsoite)

                    btnDelete.Attributes.Add("onclick", "return confirm('" & vConfirm & "');")

                End If
            End If
        End If
    End Sub

End Class
End Namespace
