' An admin control lists cost categories in a DataGrid and routes edit, add and delete actions,
' using the same ViewState parameter handshake as the company list. Unlike the company list, its
' keys are strings. The sort order comes from the page parameters, and the delete prompt reads the
' ID column by name rather than by ordinal. BindGrid binds an open reader, and ItemCreated reads
' that reader to build each delete prompt. ItemCommand either opens the shared edit page or
' deletes the category and rebinds the grid.
Imports talnotec.Common.Bus
Imports Infragistics.WebUI.UltraWebNavigator
Imports System.Web.UI.WebControls

Namespace Admin
Partial Public Class ctfCostCategory
    Inherits SBUserControl
#Region "Member attributes"
    '***********************************************************
    '* Member attributes
    '*
    Dim priParametrisivu As New clsUIParameters.clsUICostCategory


#End Region
#Region "Page Viewstate variable names"
    '***********************************************************
    '* Viewstate-muuttujien nimet
    '*
    Private Enum pniSarake
        eniYleCostCategory_ID
    End Enum


#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

#Region "Parameters (viewstate)"
        '***********************************************************
        '* Get Parameters (viewstate)
        '*
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            '*******************************************************
            '* There is no parameters in viewstate
            '* - Take them from session
            '* - Or create new ones
            '*******************************************************
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.pnuCTFComponents.eniCostCategory, 0)

            '*
            '* It is not supposed to be nothing
            '*
            If IsNothing(priParametrisivu) Then
                ' This fallback ensures that AsetaViewStateen below always has an object to write
                ' from.
                priParametrisivu = New clsUIParameters.clsUICostCategory
            End If

            '*
            '* and set them to viewstate
            '*
            priParametrisivu.AsetaViewStateen(ViewState)
            ' Only the presence of this key is checked, so any non-Nothing value marks the
            ' parameters as stored.
            ViewState("VMY_VS_PARAM_ASETETTU") = -1

        Else
            '*******************************************************
            '* Read parameters from viewState
            '*
            priParametrisivu.LueViewStatesta(ViewState)

        End If

#End Region

#Region "Page load"
        '***********************************************************
        '* Page load code
        '*
        If Not IsPostBack Then
            ' This style is set only on the first request, together with the first bind, and makes
            ' the first grid column bold.
            dgCostCategory.Columns(0).ItemStyle.CssClass = "SBTableBold"
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            BindGrid()

        End If

#End Region

    End Sub
    Private Sub BindGrid()
        Dim objBB As clsBOther
        Dim dtrCostCat As SqlClient.SqlDataReader
        Dim strWhere As String
        Dim strOrderBy As String

        'Load and bind data to grid
        objBB = New clsBOther
        strWhere = ""
        ' With no sort field the rows are ordered by ID. Otherwise SortOrder is appended to
        ' SortField with no separator, so a field "X" and an order " DESC" give "X DESC".
        If IsNothing(priParametrisivu.SortField) Then
            strOrderBy = "YleCostCategory_ID"
        Else
            strOrderBy = priParametrisivu.SortField & priParametrisivu.SortOrder
        End If


        proApp.DB.OpenConnection()
        dtrCostCat = objBB.ReturnYleCostCategoryDataReader(strWhere, strOrderBy)

        If Not IsNothing(dtrCostCat) Then

            ' DataBind must run while the reader is open, because ItemCreated reads the current
            ' row through dgCostCategory.DataSource.
            dgCostCategory.DataSource = dtrCostCat
            dgCostCategory.DataBind()
            dtrCostCat.Close()

        Else
            ' A reader of Nothing signals a failed query, so the business object's error is shown
            ' and the grid is not rebound.
            proApp.UIS.puMainForm.VirheNayta(objBB.SBErr)
        End If
        proApp.DB.CloseConnection()
        objBB = Nothing

    End Sub
    ''' <summary>
    ''' The match ignores case; an unknown button type returns an empty string.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String

        GridHaeImageURL = ""

        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select
    End Function
    ''' <summary>
    ''' The ID is a string here, so cost-category keys pass to the update page unconverted.
    ''' </summary>
    Private Sub Update(ByVal vYleCostCategory_ID As String)

        Dim prrParamEdit As New clsUIParameters.clsUIParamUpdateOther

        With prrParamEdit
            .Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleCostCategory
            .Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            .Edit_Editoitavan_ID = vYleCostCategory_ID
        End With

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, prrParamEdit)

    End Sub

    ''' <summary>
    ''' Returns True only when no project uses the category and the delete succeeds. A category
    ''' still in use gets a localized message under code -999997.
    ''' </summary>
    Private Function Delete(ByVal vYleCostCategory_ID As String) As Boolean
        Dim objBB As clsBOther

        objBB = New clsBOther

        'Delete cost category if it is not in use with projects
        If Not (objBB.IsCostCategoryInUseWithProjects(vYleCostCategory_ID)) Then

            If objBB.DeleteYleCostCategory(vYleCostCategory_ID) Then
                Delete = True
            Else
                Delete = False
                proApp.UIS.puMainForm.VirheNayta(objBB.SBErr)
            End If
        Else
            Delete = False
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00398, "Kalleusluokka on käytössä hankkeilla. Ei voida poistaa.", "", "", ""))
        End If
        objBB = Nothing

    End Function
    ''' <summary>
    ''' The Handles clause ties this method to lnbAddCostCategory despite its name. It opens the
    ''' update page in insert mode with no ID set.
    ''' </summary>
    Private Sub lnbAddTypeClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddCostCategory.Click

        Dim prrParamEdit As New clsUIParameters.clsUIParamUpdateOther

        With prrParamEdit
            .Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleCostCategory
            .Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        End With

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, prrParamEdit)

    End Sub
    ''' <summary>
    ''' The key is read from DataKeys as a string through YLEFormatS, which matches the string IDs
    ''' that Update and Delete take.
    ''' </summary>
    Private Sub dgCostCategory_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgCostCategory.ItemCommand

        Dim strID As String

        'Get ID
        strID = SBWebYle.YLEFormatS(dgCostCategory.DataKeys(e.Item.ItemIndex))

        'Select case button type
        Select Case e.CommandName
            Case "Edit"
                Update(strID)
            Case "Delete"
                If Delete(strID) Then
                    ' The grid is rebound only after a successful delete, so the removed row
                    ' disappears.
                    BindGrid()
                End If
            Case Else
                'Do nothing with other button clicks
        End Select

    End Sub
    ''' <summary>
    ''' Header and footer items have ItemIndex -1 and are skipped, and rows rebuilt without a reader
    ''' are also skipped.
    ''' </summary>
    Private Sub dgCostCategory_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgCostCategory.ItemCreated
        Dim dtrCostCategory As SqlClient.SqlDataReader
        Dim imgDelete As ImageButton
        Dim strValue As String
        Dim strMessage As String

        If e.Item.ItemIndex > -1 Then
            dtrCostCategory = CType(dgCostCategory.DataSource, SqlClient.SqlDataReader)
            If Not IsNothing(dtrCostCategory) Then

                imgDelete = CType(e.Item.FindControl("imgDelete"), ImageButton)
                'Delete verification
                strValue = SBWebYle.YLEFormatS(dtrCostCategory("YleCostCategory_ID"))
                If Len(Trim(strValue)) <> 0 Then
                    strValue = SBWebYle.YleRemoveForbiddenScriptMarks(strValue)
                    strMessage = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00396, "Delete cost category <1>?", strValue, "", "")
                    imgDelete.Attributes.Add("onclick", "return confirm('" & strMessage & "');")
                End If

            End If
        End If
    End Sub

End Class
End Namespace
