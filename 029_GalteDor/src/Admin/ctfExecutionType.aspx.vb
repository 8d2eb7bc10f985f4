' Lists execution types in a data grid and lets the user add, edit or delete them. It restores its
' parameter object through ViewState in the same way as the other admin controls, then binds the
' grid once on the first request. BindGrid sorts by the stored SortField and SortOrder, or by
' Tunnus, ID when no sort field is set. While the grid binds, ItemCreated reads each current row
' from the open reader to attach a delete confirmation. Add and Edit both open the shared
' UpdateOther page, in insert or update mode. Delete first checks whether any project uses the
' type and rebinds the grid only after a successful delete.
Imports GalteDor.SBBaseCtl
Imports GalteDor.SBCtl

Namespace Admin
Public Class ctfExecutionType
    Inherits SBUserControl

    ''' <summary>
    ''' These are the grid's column positions; eniTunnus selects the column shown in bold.
    ''' </summary>
    Private Enum pniSarake
        eniTunnus = 0
        eniYleToteutusmuoto_ID = 1
        eniButtons = 2
    End Enum

    Dim priParametrisivu As New clsUIParameters.clsUIExecutionType

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here

        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.pnuViewStatet.eniExecutionType, 0)

            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIExecutionType()
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewSTatesta(ViewState)
        End If

        If Not IsPostBack Then
            dgExecutionType.Columns(pniSarake.eniTunnus).ItemStyle.CssClass = "SBTableBold"
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            ' After the first request the grid is rebound only after a successful delete.
            BindGrid()
        End If
    End Sub

    Private Sub BindGrid()
        Dim mclsBOther As New clsBOther
        Dim mdtrTemp As SqlClient.SqlDataReader
        Dim mstrWhere As String
        Dim mstrOrderBy As String

        mstrWhere = ""

        If IsNothing(priParametrisivu.SortField) Then
            mstrOrderBy = "Tunnus, ID"
        Else
            ' SortOrder is appended with no separator, so it must carry its own leading space, as
            ' in Tunnus followed by " DESC".
            mstrOrderBy = priParametrisivu.SortField & priParametrisivu.SortOrder
        End If

        proApp.DB.OpenConnection()

        mdtrTemp = mclsBOther.ReturnYleToteutusMuotoDataReader(mstrWhere, mstrOrderBy)

        If Not IsNothing(mdtrTemp) Then
            ' The grid is bound straight to the open reader. ItemCreated reads the current row
            ' from it during this DataBind, so the reader must stay open until after DataBind
            ' returns.
            dgExecutionType.DataSource = mdtrTemp
            dgExecutionType.DataBind()
            mdtrTemp.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(mclsBOther.SBErr)
        End If

        proApp.DB.CloseConnection()
        mclsBOther = Nothing
    End Sub

    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        Dim mstrURL As String = ""

        ' The comparison is case-insensitive through ToUpper, so DataGridEdit and DATAGRIDEDIT
        ' give the same URL. Any other value returns an empty string.
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                mstrURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                mstrURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return mstrURL
    End Function

    Private Sub Update(ByVal vYleToteutusmuoto_ID As String)
        Dim mclsParametrit As New clsUIParameters.clsUIParamUpdateOther

        ' The shared UpdateOther page learns from Lomaketyyppi which kind of record it edits, and
        ' from the ID which record.
        mclsParametrit.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleToteutusMuoto
        mclsParametrit.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationUpdate
        mclsParametrit.Edit_Editoitavan_ID = vYleToteutusmuoto_ID

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, mclsParametrit)
    End Sub

    Private Function Delete(ByVal vYleToteutusmuoto_ID As String) As Boolean
        Dim mclsOther As New clsBOther

        ' A type still used by projects is never deleted. The function then returns False with
        ' error code -999997, so the grid is not rebound.
        If Not mclsOther.IsExecutionTypeInUseWithProjects(vYleToteutusmuoto_ID) Then
            If mclsOther.DeleteYleToteutusMuoto(vYleToteutusmuoto_ID) Then
                Delete = True
            Else
                Delete = False
                proApp.UIS.puMainForm.VirheNayta(mclsOther.SBErr)
            End If
        Else
            Delete = False
            proApp.UIS.puMainForm.VirheKirjoita(-999997L, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00350, "Toteutusmuoto on käytössä hankkeilla. Ei voida poistaa.", "", "", ""))
        End If

        mclsOther = Nothing
    End Function

    Private Sub lnbAddExecutionType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbAddExecutionType.Click
        Dim mclsParametrit As New clsUIParameters.clsUIParamUpdateOther

        mclsParametrit.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleToteutusMuoto
        ' Insert mode leaves Edit_Editoitavan_ID unset.
        mclsParametrit.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationInsert

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, mclsParametrit)
    End Sub

    Private Sub dgExecutionType_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgExecutionType.ItemCreated
        Dim mstrMessage As String
        Dim mstrDelete As String

        ' Header and footer items have ItemIndex -1 and get no confirmation.
        If e.Item.ItemIndex > -1 Then
            Dim mdtrData As SqlClient.SqlDataReader
            ' DataSource is set only inside BindGrid. On requests that do not bind, it is Nothing
            ' and this step is skipped.
            mdtrData = dgExecutionType.DataSource

            If Not mdtrData Is Nothing Then
                Dim mimgDelete As System.Web.UI.WebControls.ImageButton = e.Item.FindControl("imgDelete")

                ' The label joins Tunnus and ID with a space, for example A and 5 give "A 5".
                mstrDelete = SBWebYle.YLEFormatS(mdtrData("Tunnus")) & " " & SBWebYle.YLEFormatS(mdtrData("ID"))

                ' Because the space is always present, the trimmed length is zero only when both
                ' values are empty.
                If Len(Trim(mstrDelete)) <> 0 Then
                    ' The label is placed inside a JavaScript string literal, so marks that could
                    ' break that script are removed first.
                    mstrDelete = SBWebYle.YleRemoveForbiddenScriptMarks(mstrDelete)
                    mstrMessage = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00018, "Delete execution type <1>?", mstrDelete, "", "")
                    ' When the user cancels the browser confirm dialog, it returns false and the
                    ' delete postback is not sent.
                    mimgDelete.Attributes.Add("onclick", "return confirm('" & mstrMessage & "');")
                End If
            End If
        End If

    End Sub

    Private Sub dgExecutionType_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgExecutionType.ItemCommand
        Dim mstrDataGridKeyID As String
        Dim mstrSender As String

        ' The key is the grid's DataKeys entry for the clicked row's index, and Edit and Delete
        ' both act on it.
        mstrDataGridKeyID = SBWebYle.YLEFormatS(dgExecutionType.DataKeys(e.Item.ItemIndex))
        mstrSender = e.CommandName

        Select Case mstrSender
            Case "Edit"
                Update(mstrDataGridKeyID)

            Case "Delete"
                If Delete(mstrDataGridKeyID) Then
                    BindGrid()
                End If
        End Select
    End Sub

    Private Sub dgExecutionType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgExecutionType.SelectedIndexChanged

    End Sub
End Class
End Namespace
