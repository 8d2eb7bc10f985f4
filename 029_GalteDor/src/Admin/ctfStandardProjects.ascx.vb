' Lists standard projects in a DataGrid and routes the add, edit, delete and sort commands made on
' it. On first load it styles two columns, refreshes the form header and calls BindGrid. BindGrid
' opens the connection, reads rows through clsBOther using a filter and a sort order kept in
' ViewState, binds the reader, then closes the reader and the connection. Row commands take the
' row's key from DataKeys and either hand off to the edit page or delete and rebind. Header
' commands store a new sort expression in ViewState and rebind.
Namespace Admin
Public Class ctfStandardProjects
    Inherits SBUserControl

#Region "Declarations..."

    '''<summary>
    '''CtlFormHeader1 control.
    '''</summary>
    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader

    '''<summary>
    '''lblHeading2 control.
    '''</summary>
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lnbAddStandardProject control.
    '''</summary>
    Protected WithEvents lnbAddStandardProject As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Label2 control.
    '''</summary>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblHelp control.
    '''</summary>
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''dgStandardProjects control.
    '''</summary>
    Protected WithEvents dgStandardProjects As Global.System.Web.UI.WebControls.DataGrid

    ''' <summary>
    ''' ViewState key for the chosen sort expression, so it survives postbacks; ItemCommand writes
    ''' it and BindGrid reads it.
    ''' </summary>
    Private VMY_SORT As String = "SORT"
    '==================================================================
#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Grid column positions; the literal indexes 1 and 4 used in Page_Load match eniNimikkeisto
    ''' and eniHanke.
    ''' </summary>
    Private Enum pniSarake As Short
        eniID = 0
        eniNimikkeisto = 1
        eniHankeTyyppi = 2
        eniRakennustyyppi = 3
        eniHanke = 4
        eniButtons = 5
    End Enum

#End Region

#Region "Properties..."
    '==================================================================
#End Region
#Region "Methods..."


    '******************************************************************************************
    '******************************************************************************************
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '=== Check if the page is loaded for the first time ===
        If Not IsPostBack Then
            '== Set the first column (except the commandbuttourns...) to be bold... ==
            dgStandardProjects.Columns(1).ItemStyle.CssClass = "SBTableBold"
            dgStandardProjects.Columns(4).ItemStyle.CssClass = "SBTableBold"
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

            ' Binding happens only on the first request; later rebinds come from ItemCommand after
            ' a delete or a sort change.
            BindGrid()

        End If

    End Sub
    '******************************************************************************************
    Private Sub BindGrid()
        Dim dr As SqlClient.SqlDataReader
        Dim strUrakkaSQL As String
        Dim strSort As String
        Dim oBOther As New clsBOther
        ' Unless ShowDEVersion is set, a subquery excludes rows whose nomenclature has type
        ' enuRakennusosalaskelma; otherwise the filter string is empty and no rows are excluded
        ' this way.
        If proApp.ShowDEVersion = False Then
            strUrakkaSQL = "YleNimikkeisto_ID NOT IN" & _
                           "(SELECT YleNimikkeisto.ID FROM " & _
                           " YleNimikkeisto WHERE YleNimikkeisto.Tyyppi = " & SBWebYle.YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False) & ")"
        Else
            strUrakkaSQL = ""
        End If
        '== Suoritetaan SQL-kysely ja haetaan tulokset datareaderii... ==
        Dim strSortVal As String = ViewState(VMY_SORT)
        ' On the first request ViewState holds Nothing, and Trim and Len treat that as an empty
        ' string, so the default ordering below is used.
        If Len(Trim(strSortVal)) <> 0 Then
            strSort = strSortVal
        Else
            strSort = "YleNimikkeisto_ID, YleHanketyyppi_ID, YleRakennustyyppi_ID"
        End If

        '== Open database connection ==
        proApp.DB.OpenConnection()

        ' The reader must be fully consumed by DataBind and closed before CloseConnection runs
        ' below.
        dr = oBOther.ReturnYleRakennusTyypinStandardiKohteetDataReader(strUrakkaSQL, strSort, False)

        If Not IsNothing(dr) Then
            dgStandardProjects.DataSource = dr
            dgStandardProjects.DataBind()
            dr.Close()
        Else
            ' With no reader the grid is not bound, and the error held by clsBOther is shown on
            ' the main form instead.
            proApp.UIS.puMainForm.VirheNayta(oBOther.SBErr)
        End If

        '== Close the database connection ==
        proApp.DB.CloseConnection()

        oBOther = Nothing
    End Sub
    '******************************************************************************************
    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String

        ' Any unrecognised type yields an empty string. The ToUpper call makes matching
        ' case-insensitive, so "sort" and "Sort" both give the sort image.
        GridHaeImageURL = ""

        Select Case vImageButtonType.ToUpper()
            Case "DATAGRIDDELETE"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonEdit
            Case "SORT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonSort
        End Select


    End Function
    '******************************************************************************************
    Private Sub Update(ByVal vID As Integer)

        ' Packs update mode and the row ID into the parameter object that the page loader uses to
        ' open the edit page.
        Dim oBUIEditStandardProject As New clsUIParameters.clsUIEditStandardProject

        '== Määritellään automaattisten apufunktioiden tarvitsemat parametrit ja mennään uuteen luukkuun... ==
        oBUIEditStandardProject.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        oBUIEditStandardProject.Edit_Editoitavan_ID = vID

        '*** Siirrytään GUI-LAYERIN'-PUOLELLA määriteykseen ****
        proApp.UIS.puLoadPage.EditStandardProjectPageLataa(Me, oBUIEditStandardProject)

    End Sub
    '******************************************************************************************
    Private Function Delete(ByVal vID As Integer) As Boolean

        '== Initial value... ==
        Delete = False

        Dim oBOther As New clsBOther
        ' Returns True only when the business layer reports that the delete succeeded; on failure
        ' it shows the error and returns False, so the caller skips rebinding.
        If oBOther.DeleteYleRakennusTyypinStandardiKohteet(vID) = True Then
            '== The 'standard item' is already deleted at 'clsBOther'-layer !!! ==
            Delete = True
        Else

            proApp.UIS.puMainForm.VirheNayta(oBOther.SBErr)

        End If

        oBOther = Nothing

    End Function
    '******************************************************************************************
    Private Sub lnbAddStandardProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbAddStandardProject.Click

        ' Same hand-off as Update, but in insert mode and without an ID.
        Dim oBUIEditStandardProject As New clsUIParameters.clsUIEditStandardProject

        '== Määritellään automaattisten apufunktioiden tarvitsemat parametrit ja mennään uuteen luukkuun... ==
        oBUIEditStandardProject.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        '*** Siirrytään GUI-LAYERIN'-PUOLELLA määriteykseen ****
        proApp.UIS.puLoadPage.EditStandardProjectPageLataa(Me, oBUIEditStandardProject)

    End Sub
    '******************************************************************************************
    Private Sub dgStandardProjects_ItemCreated(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgStandardProjects.ItemCreated
        '== Add the confirmation dialog for delete command ==
        If e.Item.ItemIndex > -1 Then
            ' During BindGrid, DataSource is the open reader positioned on the row being created,
            ' so its fields belong to this item. When the grid is recreated without binding, the
            ' check below finds no reader and no prompt is added.
            Dim obreReader As SqlClient.SqlDataReader
            Dim strMessage As String
            Dim strNimike As String

            '== Let's get the datareader... ==
            obreReader = DirectCast(dgStandardProjects.DataSource, SqlClient.SqlDataReader)

            If Not obreReader Is Nothing Then
                '== Find the 'imgDelete' - ImageButton ==
                Dim cmdButton As System.Web.UI.WebControls.ImageButton = _
                     e.Item.FindControl("imgDelete")

                '== Hankkeen nimi... ==
                strNimike = SBWebYle.YLEFormatS(obreReader("HankeNimi"))
                ' If the project name is empty, no confirmation is attached and the delete button
                ' posts back without a prompt.
                If Len(Trim(strNimike)) <> 0 Then
                    '== Let's remove any dangerous symbols from the heading/strNimike... ==
                    strNimike = SBWebYle.YleRemoveForbiddenScriptMarks(strNimike)
                    '*** Määritellään kieliriippuva 'MsgBox' näyttöä varten ***
                    strMessage = SBWebLanguage.FormatLanguageString( _
                                        GalteDor.Resources.Resource.VIE00068, _
                                        "Delete standard project <1>?", _
                                        strNimike, "", "")
                    ' The message is placed inside a single-quoted JavaScript string, which is why
                    ' the name was passed through YleRemoveForbiddenScriptMarks first; the <1>
                    ' placeholder is replaced by that name.
                    cmdButton.Attributes.Add("onclick", "return confirm('" & strMessage & "');")
                End If
            End If 'End of If not obreReader is Nothing then
        End If
    End Sub
    '******************************************************************************************
    Private Sub dgStandardProjects_ItemCommand(source As Object, e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgStandardProjects.ItemCommand
        ' An ItemIndex of -1 means a header or footer item, which is where the sort commands come
        ' from; data rows have index 0 or higher.
        If e.Item.ItemIndex <> -1 Then

            Dim vID As Integer
            '- Item commands related to a row in the grid
            '- The row index selected
            vID = Talnotec.Common.Bus.SBFormat.RecoToBus_Int(dgStandardProjects.DataKeys(e.Item.ItemIndex))

            ' Row command names are matched case-sensitively here, unlike the header commands
            ' below, which go through UCase.
            Select Case e.CommandName
                Case "Edit"
                    Update(vID)
                Case "Delete"
                    If Delete(vID) = True Then
                        BindGrid()
                    End If

            End Select


        Else

            Select Case UCase(e.CommandName)
                Case "SORTNIMIKKEISTO"
                    ' Matches the default ordering in BindGrid; storing it explicitly replaces any
                    ' earlier sort choice.
                    ViewState(VMY_SORT) = "YleNimikkeisto_ID, YleHanketyyppi_ID, YleRakennustyyppi_ID"
                    BindGrid()

                Case "SORTHANKE"
                    ' The sort is a correlated subquery that builds ProjektiTunnus_Versio_Nimi for
                    ' each row's project through Alakohde.Projekti_ID. It is passed as the sort
                    ' string, so the data query must have Alakohde in scope.
                    ViewState(VMY_SORT) = "(" &
                        "SELECT ProjektiTunnus + '_' + FORMATS(Versio) + '_' + FORMATS(Nimi)" &
                        " FROM Projekti " &
                        "WHERE Projekti.ID = Alakohde.Projekti_ID)"

                    BindGrid()

            End Select

        End If

    End Sub

#End Region

End Class
End Namespace
