' Lists standard candidates in a grid and lets the user open one for editing, remove it or change
' the sort order. BindGrid reads the rows through clsBOther, using a type filter that depends on
' ShowDEVersion and an ORDER BY kept in view state, which the header sort commands replace. Row
' commands take the row's YleNimikkeisto_ID from DataKeys. Edit opens the edit page with a fresh
' parameter object, and Delete calls clsBLibraryType.UpdateStandardCandidate, rebinding only when
' that call succeeds.
Imports System.Web.UI.WebControls

Namespace Admin
Partial Public Class ctfStandardCandidate
    Inherits SBUserControl

    ''' <summary>
    ''' Column indexes of dgStandardCandidate used to style columns by position.
    ''' </summary>
    Private Enum pniSarake As Int16
        eniNimikkeisto = 0
        eniHanke = 1
        eniButtons = 2
    End Enum
    ''' <summary>
    ''' View state key for the current ORDER BY text.
    ''' </summary>
    Private VMY_SORT As String = "SORT"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            dgStandardCandidate.Columns.Item(pniSarake.eniNimikkeisto).ItemStyle.CssClass = "SBTableBold"
            dgStandardCandidate.Columns.Item(pniSarake.eniHanke).ItemStyle.CssClass = "SBTableBold"
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            Me.BindGrid()
        End If
    End Sub

    Private Sub BindGrid()
        'Bindataan data datagridiin
        'Filtterit ei tässä keissä
        Dim lrBOther As clsBOther
        Dim lrdrReader As SqlClient.SqlDataReader
        Dim lriFilters As String
        Dim lriListOrder As String

        lrBOther = New clsBOther
        ' Unless ShowDEVersion is set, rows of the enuRakennusosalaskelma nomenclature type are
        ' excluded; when it is set, no filter is applied.
        If Not proApp.ShowDEVersion Then
            lriFilters = "Tyyppi <> " & SBWebYle.YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False)
        Else
            lriFilters = ""
        End If

        ' A missing or blank stored sort falls back to ordering by YleNimikkeisto_ID.
        lriListOrder = ViewState.Item(VMY_SORT)

        If Len(Trim(lriListOrder)) <> 0 Then
            lriListOrder = ViewState.Item(VMY_SORT)
        Else
            lriListOrder = "YleNimikkeisto_ID"
        End If

        ' The reader is closed after DataBind and before the connection. A Nothing reader means
        ' failure, and the error in SBErr is shown.
        proApp.DB.OpenConnection()
        lrdrReader = lrBOther.ReturnStandardCandidateDataReader(lriFilters, lriListOrder, True)
        If Not IsNothing(lrdrReader) Then
            dgStandardCandidate.DataSource = lrdrReader
            dgStandardCandidate.DataBind()
            lrdrReader.Close()
        Else
            'virhe
            proApp.UIS.puMainForm.VirheNayta(lrBOther.SBErr)
        End If

        proApp.DB.CloseConnection()
        lrBOther = Nothing
    End Sub
    ''' <summary>
    ''' Maps an image type to its URL case-insensitively through ToUpper, giving the delete, edit or
    ''' sort image, or an empty string for anything else.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        GridHaeImageURL = ""
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonEdit
            Case "SORT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonSort
        End Select
    End Function
    ''' <summary>
    ''' Opens the edit page for one candidate, passing a new parameter object that carries only its
    ''' YleNimikkeisto_ID.
    ''' </summary>
    Private Sub Update(ByVal vYleNimikkeisto_ID As String)
        Dim lrEditStandardcandidate As clsUIParameters.clsUIEditStandardCandidate
        lrEditStandardcandidate = New clsUIParameters.clsUIEditStandardCandidate
        lrEditStandardcandidate.YleNimikkeisto_ID = vYleNimikkeisto_ID
        proApp.UIS.puLoadPage.EditStandardCandidatePageLataa(Me, lrEditStandardcandidate)
    End Sub
    ''' <summary>
    ''' Returns True when UpdateStandardCandidate succeeds for the ID with Nothing as its second
    ''' argument. On failure the SBErr error is shown, and False keeps the grid from rebinding.
    ''' </summary>
    Private Function Delete(ByVal vYleNimikkeisto_ID As String) As Boolean
        Dim lrBLibraryType As clsBLibraryType
        Delete = False
        lrBLibraryType = New clsBLibraryType
        If lrBLibraryType.UpdateStandardCandidate(vYleNimikkeisto_ID, Nothing) Then
            Delete = True
        Else
            'virhe
            proApp.UIS.puMainForm.VirheNayta(lrBLibraryType.SBErr)
        End If
        lrBLibraryType = Nothing
    End Function
    ''' <summary>
    ''' Adds a browser confirm to each data row's delete button; returning false from onclick stops
    ''' the postback, so Delete runs only after the user agrees. The name goes through
    ''' YleRemoveForbiddenScriptMarks before it is placed inside the quoted script string, and rows
    ''' with a blank key get no confirm.
    ''' </summary>
    Private Sub dgStandardCandidate_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgStandardCandidate.ItemCreated
        Dim lriImgDelete As ImageButton
        If e.Item.ItemIndex > -1 Then
            lriImgDelete = CType(e.Item.FindControl("imgDelete"), ImageButton)

            Dim lriModal As String
            Dim lriDelete As String
            Dim lriNimikkeisto As String

            lriNimikkeisto = SBWebYle.YLEFormatS(dgStandardCandidate.DataKeys.Item(e.Item.ItemIndex))
            If Len(Trim(lriNimikkeisto)) <> 0 Then
                lriNimikkeisto = SBWebYle.YleRemoveForbiddenScriptMarks(lriNimikkeisto)
                lriModal = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00308, "Delete standard candidate from library type <1>?", lriNimikkeisto, "", "")
                lriDelete = "return confirm('" & lriModal & "');"
                lriImgDelete.Attributes.Add("onclick", lriDelete)
            End If
        End If

    End Sub
    Private Sub dgStandardCandidate_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgStandardCandidate.ItemCommand

        Dim lriYleNimikkeisto_ID As String
        Dim lriSort As String
        'Rivivalinta
        If e.Item.ItemIndex <> -1 Then
            lriYleNimikkeisto_ID = SBWebYle.YLEFormatS(dgStandardCandidate.DataKeys.Item(e.Item.ItemIndex))
            ' Row command names are matched case-sensitively, while the sort names below go
            ' through UCase first.
            Select Case e.CommandName
                Case "Edit"
                    Update(lriYleNimikkeisto_ID)
                Case "Delete"
                    If Delete(lriYleNimikkeisto_ID) Then
                        BindGrid()
                    End If
            End Select
        Else
            'Sort
            Select Case UCase(e.CommandName)
                Case "SORTNIMIKKEISTO"
                    ViewState.Item(VMY_SORT) = "YleNimikkeisto_ID"
                    BindGrid()
                ' Sorts by a correlated subquery that builds, for each row, a label from the
                ' project code, version, Alakohde code, project name and Alakohde name of the
                ' Alakohde linked through StandardiEhdokas_Alakohde_ID.
                Case "SORTHANKE"
                    lriSort = ""
                    lriSort = "(SELECT ("
                    lriSort &= "ProjektiTunnus + '_' + FORMATS(Versio) + '/' + FORMATS(Alakohde.Tunnus) + "
                    lriSort &= "' ' + FORMATS(Projekti.Nimi) + '/' + FORMATS(Alakohde.Nimi)"
                    lriSort &= ") FROM Projekti INNER JOIN Alakohde ON Projekti.ID = Alakohde.Projekti_ID "
                    lriSort &= "WHERE Alakohde.ID = YleNimikkeisto.StandardiEhdokas_Alakohde_ID)"
                    ViewState.Item(VMY_SORT) = lriSort
                    BindGrid()
            End Select
        End If

    End Sub
End Class
End Namespace
