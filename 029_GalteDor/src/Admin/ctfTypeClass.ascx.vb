' Type categories are listed in a DataGrid bound to a SqlDataReader, sorted by the stored sort
' field or by ID. Each row can be edited or deleted, and a link adds a new one. Edit and add both
' open the shared update page with a type-category form type, in update or insert mode. Deleting
' is refused while the category is used by projects. The grid is rebound only after a successful
' delete. While the grid is being bound, each row's delete button gets a confirm prompt built from
' that row's ID.
Namespace Admin
Partial Class ctfTypeClass
    Inherits SBUserControl

    ''' <summary>
    ''' The enum value 0 is used as a column index, so it marks the first grid column, the ID, for
    ''' bold styling.
    ''' </summary>
    Private Enum pniSarake
        eniYleTypeCategory_ID
    End Enum
    Private priParametrisivu As New clsUIParameters.clsUITypeCategory

#Region " Page Load "
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The ViewState flag works as in the other parameter pages: the parameters are fetched and
        ' saved once, then restored on each postback.
        If IsNothing(Me.ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuCTFParam.eniYleTypeCategory, 0), clsUIParameters.clsUITypeCategory)
            If IsNothing(priParametrisivu) = True Then priParametrisivu = New clsUIParameters.clsUITypeCategory
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            Me.ViewState.Item("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If
        If Not IsPostBack Then
            Me.dgTypeClass.Columns(pniSarake.eniYleTypeCategory_ID).ItemStyle.CssClass = "SBTableBold"
            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            BindGrid()
        End If
    End Sub
#End Region

#Region " Form Functions "
    Private Sub BindGrid()
        Dim BDataReader As SqlClient.SqlDataReader
        Dim rFuncs As New clsBOther
        Dim lvFilter As String
        Dim lvsMuuttuja As String

        lvFilter = ""
        ' With no sort field the list is ordered by ID. Otherwise SortField and SortOrder are
        ' joined with nothing between them, so any spacing must already be part of SortOrder.
        If IsNothing(priParametrisivu.SortField) Then
            lvsMuuttuja = "YleTypeCategory_ID"
        Else
            lvsMuuttuja = priParametrisivu.SortField & priParametrisivu.SortOrder
        End If

        ' The connection is opened before the reader is created and closed only after DataBind and
        ' reader.Close. The reader has to stay open through binding because ItemCreated reads the
        ' current row from it.
        proApp.DB.OpenConnection()
        BDataReader = rFuncs.ReturnYleTypeCategoryDataReader(lvFilter, lvsMuuttuja)

        ' A Nothing reader means the query failed, and its error is shown from rFuncs.SBErr
        ' instead of binding.
        If Not IsNothing(BDataReader) Then
            Me.dgTypeClass.DataSource = BDataReader
            Me.dgTypeClass.DataBind()
            BDataReader.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(rFuncs.SBErr)
        End If
        proApp.DB.CloseConnection()
        rFuncs = Nothing
    End Sub

#End Region

#Region " Grid Functions "

    ''' <summary>
    ''' Because of ToUpper the match ignores case. Any other button type gets an empty URL.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        Dim lvURL As String = ""

        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                lvURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                lvURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return lvURL
    End Function

    Private Sub Update(ByVal vYleTypeCategory_ID As String)
        Dim lUpdateParametrit As New clsUIParameters.clsUIParamUpdateOther
        lUpdateParametrit.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleTypeCategory
        lUpdateParametrit.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        lUpdateParametrit.Edit_Editoitavan_ID = vYleTypeCategory_ID
        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, lUpdateParametrit)
    End Sub

    Private Function Delete(ByVal vYleTypeCategory_ID As String) As Boolean
        Dim BBOther As New clsBOther

        ' The in-use check runs first. If the category is in use, a custom message is written. If
        ' the delete itself fails, BBOther.SBErr is shown. Both cases return False, so the caller
        ' does not rebind.
        If Not BBOther.IsTypeCategoryInUseWithProjects(vYleTypeCategory_ID) Then
            If BBOther.DeleteYleTypeCategory(vYleTypeCategory_ID) = True Then
                Delete = True
            Else
                Delete = False
                proApp.UIS.puMainForm.VirheNayta(BBOther.SBErr)
            End If
        Else
            Delete = False
            proApp.UIS.puMainForm.VirheKirjoita(SBWebYleError.pniCustomError, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00350, "Toteutusmuoto on käytössä hankkeilla. Ei voida poistaa.", "", "", ""))
        End If
        BBOther = Nothing

    End Function

#End Region

#Region " Button Clicks "

    Private Sub lnbAddTypeClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbAddTypeClass.Click
        Dim lUpdateParametrit As New clsUIParameters.clsUIParamUpdateOther
        lUpdateParametrit.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleTypeCategory
        lUpdateParametrit.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, lUpdateParametrit)
    End Sub

#End Region

#Region " DataGrid's Events "

    Private Sub dgTypeClass_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgTypeClass.ItemCommand
        Dim lvYleTypeCategory_ID As String

        ' DataKeys is indexed by the clicked row's position, which gives that row's ID as a
        ' string.
        lvYleTypeCategory_ID = SBWebYle.YLEFormatS(Me.dgTypeClass.DataKeys(e.Item.ItemIndex))

        Select Case e.CommandName
            Case "Edit"
                Update(lvYleTypeCategory_ID)
            Case "Delete"
                If Delete(lvYleTypeCategory_ID) = True Then
                    BindGrid()
                End If
        End Select
    End Sub

    Private Sub dgTypeClass_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgTypeClass.ItemCreated
        Dim B, S_ID As String
        Dim BDataReader As SqlClient.SqlDataReader
        Dim BDelButton As System.Web.UI.WebControls.ImageButton

        ' Header and footer items have ItemIndex -1 and get no delete prompt.
        If e.Item.ItemIndex > -1 Then
            ' DataSource holds the reader only during BindGrid. When items are rebuilt from
            ' ViewState on a postback, it is Nothing and this step is skipped.
            BDataReader = CType(Me.dgTypeClass.DataSource, SqlClient.SqlDataReader)
            If Not IsNothing(BDataReader) Then
                BDelButton = CType(e.Item.FindControl("imgDelete"), System.Web.UI.WebControls.ImageButton)

                ' ItemCreated runs for each row as DataBind moves through the reader, so the
                ' reader is on this item's row.
                S_ID = SBWebYle.YLEFormatS(BDataReader.Item("YleTypeCategory_ID"))

                If Len(Trim(S_ID)) <> 0 Then
                    ' The ID is cleaned because it is placed inside a single-quoted JavaScript
                    ' string in the onclick handler.
                    S_ID = SBWebYle.YleRemoveForbiddenScriptMarks(S_ID)

                    B = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00393, "Delete type category <1>?", S_ID, "", "")
                    ' If the user cancels, confirm returns false, which stops the click from
                    ' posting back, so Delete never runs.
                    BDelButton.Attributes.Add("onclick", "return confirm('" & B & "');")
                End If
            End If
        End If

    End Sub
#End Region

End Class
End Namespace
