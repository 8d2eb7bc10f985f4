' Admin user control that lists records from clsBOther in the dgVariable grid, with edit and
' delete buttons per row and a link to add a new record. Page_Load restores the page parameters
' from ViewState and binds the grid only on the first request. BindGrid feeds a live data reader
' to the grid, and ItemCreated reads each row from that reader to build the delete confirmation.
' ItemCommand takes the row key from DataKeys, then either hands off to the editing page or
' deletes and rebinds.
Imports System.Web.UI.WebControls
Imports System.Web

Namespace Admin
Public Class ctfStructureTypeVariable
    Inherits SBUserControl

    ''' <summary>
    ''' Values are used as column positions in dgVariable, so they must follow the grid's column
    ''' order.
    ''' </summary>
    Private Enum pniSarake
        eniYleRakenneMitta_ID = 0
        eniTunnus = 1
        eniSelite = 2
        eniMuuta = 3
        eniPoista = 4
    End Enum

    ''' <summary>
    ''' A new instance is made on every request, so its contents exist only after Page_Load fills it
    ''' or reads it back from ViewState.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIParamUpdateOther

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The marker is set only after the parameters are stored, so its presence means ViewState
        ' already holds them.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateOther, 0), clsUIParameters.clsUIParamUpdateOther)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIParamUpdateOther
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' On postbacks the grid is not rebound and keeps its rows and DataKeys from its own view
        ' state.
        If Not IsPostBack Then
            dgVariable.Columns(pniSarake.eniTunnus).ItemStyle.CssClass = "SBTableBold"
            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            BindGrid()
        End If

    End Sub

    ''' <summary>
    ''' The reader stays open during DataBind and is closed before the shared connection is closed.
    ''' </summary>
    Private Sub BindGrid()
        Dim lo_BOther As New clsBOther
        Dim lsinstrord As String = ""
        Dim lsOrdBy As String = "Tunnus"
        Dim lordReader As System.Data.SqlClient.SqlDataReader

        proApp.DB.OpenConnection()

        lordReader = lo_BOther.ReturnYleRakenneMittaDataReader(lsinstrord, lsOrdBy)

        If Not IsNothing(lordReader) Then
            dgVariable.DataSource = lordReader
            dgVariable.DataBind()
            lordReader.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(lo_BOther.SBErr)
        End If

        proApp.DB.CloseConnection()
        lo_BOther = Nothing

    End Sub

    ''' <summary>
    ''' The match ignores case, so "DataGridEdit" returns the edit image path, and any other type
    ''' returns an empty string.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        Dim lsImageButtonUrl As String = ""

        Select Case vImageButtonType.ToUpper

            Case "DATAGRIDDELETE"
                lsImageButtonUrl = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                lsImageButtonUrl = proApp.UIS.puImagePath.ImageButtonEdit

        End Select
        Return lsImageButtonUrl

    End Function

    Private Sub dgVariable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles dgVariable.SelectedIndexChanged


    End Sub

    Private Sub dgVariable_ItemCommand(source As Object, e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgVariable.ItemCommand

        ' DataKeys is indexed by the clicked row, and the key is converted to Long.
        Dim llRS_ID As Long = SBWebYle.YLEFormatN(dgVariable.DataKeys(e.Item.ItemIndex), 3, Nothing, 0)
        Select Case e.CommandName
            Case "Edit"
                Update(llRS_ID)
            Case "Delete"
                ' The grid is rebound only after a successful delete; on failure Delete has
                ' already shown the error.
                If Delete(llRS_ID) Then BindGrid()

        End Select

    End Sub

    ''' <summary>
    ''' The ID and the update mode tell the editing page which record to load.
    ''' </summary>
    Private Sub Update(ByVal vYleRakenneMitta_ID As Long)

        Dim cliParametrisivu As New clsUIParameters.clsUIParamUpdateOther

        cliParametrisivu.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta

        cliParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        cliParametrisivu.Edit_Editoitavan_ID = vYleRakenneMitta_ID

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, cliParametrisivu)

    End Sub

    Private Function Delete(ByVal vYleRakenneMitta_ID As Long) As Boolean

        Dim BOther As New clsBOther
        Dim llReturnValue As Boolean

        ' CInt throws OverflowException for IDs above Integer.MaxValue.
        If BOther.DeleteYleRakenneMitta(CInt(vYleRakenneMitta_ID)) Then
            llReturnValue = True
        Else
            llReturnValue = False
            proApp.UIS.puMainForm.VirheNayta(BOther.SBErr)
        End If
        BOther = Nothing
        Return llReturnValue
    End Function

    Private Sub dgVariable_ItemCreated(sender As Object, e As DataGridItemEventArgs) Handles dgVariable.ItemCreated

        ' Header, footer and pager items have ItemIndex -1 and get no confirmation.
        If e.Item.ItemIndex > -1 Then

            Dim loReader As System.Data.SqlClient.SqlDataReader
            Dim lsKeyValue As String
            Dim lsConfirmtext As String

            loReader = dgVariable.DataSource
            ' The DataSource is set only during BindGrid, so items rebuilt from view state on
            ' postback skip this block. During binding, the reader is positioned on the row being
            ' created.
            If Not IsNothing(loReader) Then

                Dim loImgButton As ImageButton = e.Item.FindControl("imgDelete")

                lsKeyValue = SBWebYle.YLEFormatS(loReader("Tunnus")) & " " & SBWebYle.YLEFormatS(loReader("Selite"))
                ' If both fields are empty, the trimmed text has length 0, which is False, and no
                ' confirmation is added.
                If Len(Trim(lsKeyValue)) Then
                    ' The text goes inside a single-quoted JavaScript string, so script marks are
                    ' removed first.
                    lsKeyValue = SBWebYle.YleRemoveForbiddenScriptMarks(lsKeyValue)
                    lsConfirmtext = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00002, "Delete variable <1>?", lsKeyValue, "", "")
                    ' If the user cancels, confirm returns false, which stops the postback, so no
                    ' Delete command is raised.
                    loImgButton.Attributes.Add("onclick", "return confirm('" & lsConfirmtext & "');")

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same hand-off as Update, but in insert mode and without an ID.
    ''' </summary>
    Private Sub lnbAddVariable_Click(sender As Object, e As EventArgs) Handles lnbAddVariable.Click
        Dim cliParametrisivu As New clsUIParameters.clsUIParamUpdateOther

        cliParametrisivu.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta

        cliParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, cliParametrisivu)
    End Sub
End Class
End Namespace
