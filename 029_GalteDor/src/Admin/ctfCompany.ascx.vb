' An admin control lists companies in a DataGrid and sends edit, add and delete actions onward. On
' the first request the page parameters come from proApp.UIS.puCTFParameters, or a new object, and
' are written to ViewState with a marker key; on later requests they are read back from ViewState.
' BindGrid fills the grid from an open data reader. While the grid binds, ItemCreated reads that
' same reader to add a confirmation prompt to each row's delete button. ItemCommand takes the row
' key and either opens the shared edit page or deletes the company and rebinds the grid.
Imports talnotec.Common.Bus
Imports Infragistics.WebUI.UltraWebNavigator
Imports System.Web.UI.WebControls
Namespace Admin
Partial Public Class ctfCompany
    Inherits SBUserControl
#Region "Member attributes"
    '***********************************************************
    '* Member attributes
    '*
    Dim priParametrisivu As New clsUIParameters.clsUICompany

#End Region
#Region "Page Viewstate variable names"
    '***********************************************************
    '* Viewstate-muuttujien nimet
    '*
    Private Enum pniSarake
        ''' <summary>
        ''' The values are ordinal column positions in the company reader. ItemCreated reads eniNimi
        ''' (1) by index, so the query must return the name as its second column.
        ''' </summary>
        eniID
        eniNimi
        eniButtons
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
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.pnuCTFComponents.eniCompany, 0)

            '*
            '* It is not supposed to be nothing
            '*
            If IsNothing(priParametrisivu) Then
                ' This fallback ensures that AsetaViewStateen below always has an object to write
                ' from.
                priParametrisivu = New clsUIParameters.clsUICompany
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

            ' The grid is bound only on the first request. Postbacks rebuild the rows from the
            ' grid's own state, and that state also supplies the DataKeys that ItemCommand reads.
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            BindGrid()

        End If

#End Region

    End Sub
    ''' <summary>
    ''' An empty where clause selects all companies, sorted by name. The shared connection is opened
    ''' before the reader is fetched and closed afterwards on both the success and the failure
    ''' branch.
    ''' </summary>
    Private Sub BindGrid()
        Dim objBB As clsBOther
        Dim dtrCompany As SqlClient.SqlDataReader
        Dim strWhere As String
        Dim strOrderBy As String

        'Load and bind data to grid
        objBB = New clsBOther
        strWhere = ""
        strOrderBy = "Nimi"

        proApp.DB.OpenConnection()
        dtrCompany = objBB.ReturnYleYritysDataReader(strWhere, strOrderBy)

        If Not IsNothing(dtrCompany) Then

            ' DataBind must run while the reader is still open, because ItemCreated reads the
            ' current row through dgCompany.DataSource during binding.
            dgCompany.DataSource = dtrCompany
            dgCompany.DataBind()
            dtrCompany.Close()

        Else
            ' A reader of Nothing signals a failed query, so the business object's error is shown
            ' and the grid keeps its previous contents.
            proApp.UIS.puMainForm.VirheNayta(objBB.SBErr)
        End If
        proApp.DB.CloseConnection()
        objBB = Nothing
    End Sub
    ''' <summary>
    ''' The match ignores case, so "DataGridEdit" becomes "DATAGRIDEDIT" and returns the edit image.
    ''' Any other type returns an empty string.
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
    ''' Opens the shared update page in update mode for the given company ID.
    ''' </summary>
    Private Sub Update(ByVal vID As Int32)

        Dim prrParamEdit As New clsUIParameters.clsUIParamUpdateOther

        With prrParamEdit
            .Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleYritys
            .Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            .Edit_Editoitavan_ID = vID
        End With

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, prrParamEdit)

    End Sub
    ''' <summary>
    ''' Returns True only when no project uses the company and the delete succeeds. A company still
    ''' in use gets a localized message under code -999997 and is left untouched.
    ''' </summary>
    Private Function Delete(ByVal vID As Int32) As Boolean
        Dim objBB As clsBOther

        objBB = New clsBOther

        'Delete company if it is not in use with projects
        If Not (objBB.IsCompanyInUseWithProjects(vID)) Then

            If objBB.DeleteYleYritys(vID) Then
                Delete = True
            Else
                Delete = False
                proApp.UIS.puMainForm.VirheNayta(objBB.SBErr)
            End If
        Else
            Delete = False
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00351, "Organisaationimike on käytössä hankeilla. Ei voida poistaa.", "", "", ""))
        End If
        objBB = Nothing

    End Function
    Private Sub lnbAddCompany_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddCompany.Click

        Dim prrParamEdit As New clsUIParameters.clsUIParamUpdateOther

        With prrParamEdit
            .Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleYritys
            .Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        End With

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, prrParamEdit)

    End Sub

    ''' <summary>
    ''' Header and footer items have ItemIndex -1 and are skipped. The DataSource check skips rows
    ''' that are rebuilt on postback without a reader.
    ''' </summary>
    Private Sub dgCompany_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgCompany.ItemCreated
        Dim dtrCompany As SqlClient.SqlDataReader
        Dim imgDelete As ImageButton
        Dim strValue As String
        Dim strMessage As String

        If e.Item.ItemIndex > -1 Then
            dtrCompany = CType(dgCompany.DataSource, SqlClient.SqlDataReader)
            If Not IsNothing(dtrCompany) Then

                imgDelete = CType(e.Item.FindControl("imgDelete"), ImageButton)
                'Delete verification
                strValue = SBFormat.RecoToBus_S(dtrCompany(pniSarake.eniNimi))
                ' A blank name adds no onclick handler, so that row deletes without asking. A
                ' non-blank name has script marks removed before it is placed inside the quoted
                ' confirm() string.
                If Len(Trim(strValue)) <> 0 Then
                    strValue = SBWebYle.YleRemoveForbiddenScriptMarks(strValue)
                    strMessage = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00358, "Delete company <1>?", strValue, "", "")
                    imgDelete.Attributes.Add("onclick", "return confirm('" & strMessage & "');")
                End If

            End If
        End If
    End Sub

    Private Sub dgCompany_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgCompany.ItemCommand

        Dim intID As Int32

        'Get ID
        intID = SBFormat.RecoToBus_Int(dgCompany.DataKeys(e.Item.ItemIndex))

        'Select case button type
        Select Case e.CommandName
            Case "Edit"
                Update(intID)
            Case "Delete"
                If Delete(intID) Then
                    ' The grid is rebound only after a successful delete, so the removed row
                    ' disappears; a failed delete leaves the grid as it was.
                    BindGrid()
                End If
            Case Else
                'Do nothing with other button clicks
        End Select

    End Sub
End Class
End Namespace
