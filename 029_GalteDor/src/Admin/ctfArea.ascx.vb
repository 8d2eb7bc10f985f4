' Lists areas in the dgArea grid and sends its row commands to an edit page, a delete, or the page
' loaded by AreaPercentPageLataa. Page_Load first restores the parameter object priParametrisivu.
' On the first request it then sets the header and calls BindGrid, which opens the connection,
' binds a SqlDataReader, and closes both. The ItemCommand handler reads the row key from DataKeys
' and dispatches to Update, Delete or NaytaAlueKertoimet; Update and NaytaAlueKertoimet hand a
' parameter object to a proApp.UIS.puLoadPage method. The public Grid* functions turn raw column
' values into image URLs, visibility flags or text.
Imports System.Web.UI.WebControls

Namespace Admin

    Public Class ctfArea
        Inherits SBUserControl

#Region "   Grid"

        Private Enum pniSarake
            eniOletus
            eniYleAlue_ID
            eniProsentti
            eniIndeksi
            eniIndeksiSelite
            eniKertoimet
            eniMuuta
            eniPoista
        End Enum

#End Region

        ''' <summary>
        ''' Holds the page parameters; Page_Load replaces or refills it on every load, so code that
        ''' reads it must run after Page_Load.
        ''' </summary>
        Private priParametrisivu As New clsUIParameters.clsUIArea

        ''' <summary>
        ''' Restores priParametrisivu before anything else. On the first load the key
        ''' VMY_VS_PARAM_ASETETTU is absent, so the object is fetched through
        ''' puCTFParameters.ParametrisivuPalauta and copied into ViewState. On each later postback
        ''' the key exists and the object is rebuilt from ViewState instead.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            '=== Tallenna viewstateen sivuparametrit (jos asetettu)
            If IsNothing(ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then
                'Parametrejä ei ole asetettu kertaakaan, tarkastetaan ovatko ne asetettu sessionissa
                priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.pniUIFormit.eniArea, 0)

                ' A Nothing result means nothing was stored, so a default object is used rather
                ' than calling AsetaViewStateen on Nothing.
                If IsNothing(priParametrisivu) Then
                    priParametrisivu = New clsUIParameters.clsUIArea
                End If
                priParametrisivu.AsetaViewStateen(ViewState)
                ' Only the presence of this key is tested later, so the value -1 carries no
                ' meaning of its own.
                ViewState.Item("VMY_VS_PARAM_ASETETTU") = -1
            Else
                'Jo asetettu
                priParametrisivu.LueViewStatesta(ViewState)
            End If

            ' The default image, header and grid are set up only on the first request; on
            ' postbacks this control rebinds the grid only after a successful delete.
            If Not IsPostBack Then
                imgOletus.ImageUrl = proApp.UIS.puImagePath.ImageCheckOn
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                BindGrid()
            End If

        End Sub

        ''' <summary>
        ''' Loads all area rows ordered by ID into dgArea. The connection is opened before the
        ''' reader is requested and closed only after the reader is closed, because DataBind walks
        ''' the reader over the open connection. A Nothing reader counts as failure: aobjOther.SBErr
        ''' goes to VirheNayta, and the connection is still closed.
        ''' </summary>
        Private Sub BindGrid()

            Dim aobjOther As New clsBOther
            Dim dr As SqlClient.SqlDataReader
            Dim vExtraFilter As String
            Dim vOrderBy As String

            vExtraFilter = ""
            vOrderBy = "ID"
            proApp.DB.OpenConnection()
            dr = aobjOther.ReturnYleAlueDataReader(vExtraFilter, vOrderBy, True)
            If Not IsNothing(dr) Then
                dgArea.DataSource = dr
                dgArea.DataBind()
                dr.Close()
            Else
                proApp.UIS.puMainForm.VirheNayta(aobjOther.SBErr)
            End If
            proApp.DB.CloseConnection()

            aobjOther = Nothing

        End Sub

        ''' <summary>
        ''' Maps a button type name to an image URL, case-insensitively; for example "DataGridEdit"
        ''' becomes "DATAGRIDEDIT" and returns ImageButtonEdit. Any other name returns an empty
        ''' string.
        ''' </summary>
        Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
            Dim vValue As String
            Dim vButTyp As String

            vValue = ""
            vButTyp = vImageButtonType.ToUpper
            If vButTyp = "DATAGRIDDELETE" Then
                vValue = proApp.UIS.puImagePath.ImageButtonDelete()
            ElseIf vButTyp = "DATAGRIDEDIT" Then
                vValue = proApp.UIS.puImagePath.ImageButtonEdit()
            ElseIf vButTyp = "ALUEKERTOIMET" Then
                vValue = proApp.UIS.puImagePath.ImageAluekertoimetNayta()
            End If
            Return vValue

        End Function

        ''' <summary>
        ''' Opens the area edit page in update mode for the given ID; Add uses the same page and
        ''' parameter class in insert mode with no ID set.
        ''' </summary>
        Private Sub Update(ByVal vYleAlue_ID As String)

            Dim aobjParam As New clsUIParameters.clsUIParamEditPage

            aobjParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            aobjParam.Edit_Editoitavan_ID = vYleAlue_ID

            proApp.UIS.puLoadPage.EditAreaPageLataa(Me, aobjParam)

        End Sub

        ''' <summary>
        ''' Returns True only when DeleteYleAlue succeeds; on failure the error is shown and False
        ''' stops the caller from rebinding the grid.
        ''' </summary>
        Private Function Delete(ByVal vYleAlue_ID As String) As Boolean
            Dim aobjOther As New clsBOther
            Dim lboDelete As Boolean

            If aobjOther.DeleteYleAlue(vYleAlue_ID) Then
                lboDelete = True
            Else
                lboDelete = False
                proApp.UIS.puMainForm.VirheNayta(aobjOther.SBErr)
            End If
            aobjOther = Nothing

            Return lboDelete
        End Function

        ''' <summary>
        ''' Formatting is delegated entirely to SBWebYle.YLEFormatN with the fixed arguments 5,
        ''' Nothing and 0.
        ''' </summary>
        Public Function GridilleAsetaProsentti(ByVal vValue As Object) As String
            Return SBWebYle.YLEFormatN(vValue, 5, Nothing, 0)
        End Function

        ''' <summary>
        ''' Returns the check-on image URL when YLEFormatTF reports the value as true, and an empty
        ''' string otherwise.
        ''' </summary>
        Public Function GridilleAsetaKuva(ByVal vValue As Object) As String
            Dim lclsKuva As String

            lclsKuva = ""
            If SBWebYle.YLEFormatTF(vValue) Then
                lclsKuva = proApp.UIS.puImagePath.ImageCheckOn
            End If
            Return lclsKuva

        End Function

        ''' <summary>
        ''' Applies the same YLEFormatTF test as GridilleAsetaKuva but returns a Boolean instead of
        ''' a URL.
        ''' </summary>
        Public Function GridilleOletusVisible(ByVal vValue As Object) As Boolean
            Dim lblnOletusVisible As Boolean

            If SBWebYle.YLEFormatTF(vValue) Then
                lblnOletusVisible = True
            Else
                lblnOletusVisible = False
            End If
            Return lblnOletusVisible
        End Function

        Private Sub lnbAddArea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddArea.Click

            Add()

        End Sub

        Private Sub Add()
            Dim aobjParam As New clsUIParameters.clsUIParamEditPage

            aobjParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

            proApp.UIS.puLoadPage.EditAreaPageLataa(Me, aobjParam)
        End Sub

        Private Sub dgArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgArea.SelectedIndexChanged

        End Sub

        ''' <summary>
        ''' Takes the clicked row's key from DataKeys at its item index, as a string via YLEFormatS,
        ''' then dispatches on the command name; any other name does nothing. After a successful
        ''' delete the grid is rebound so the removed row disappears.
        ''' </summary>
        Private Sub dgArea_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgArea.ItemCommand
            Dim lclsYleAlue_ID As String

            lclsYleAlue_ID = SBWebYle.YLEFormatS(dgArea.DataKeys(e.Item.ItemIndex))

            Select Case e.CommandName
                Case "Edit"
                    Update(lclsYleAlue_ID)
                Case "Delete"
                    If Delete(lclsYleAlue_ID) Then
                        BindGrid()
                    End If
                Case "Aluekertoimet"
                    NaytaAlueKertoimet(lclsYleAlue_ID)
            End Select

        End Sub

        ''' <summary>
        ''' Passes the area ID in a clsUIAreaPercents object to the page loaded by
        ''' AreaPercentPageLataa.
        ''' </summary>
        Private Sub NaytaAlueKertoimet(ByVal vYleAlue_ID As String)
            Dim aclsAreaPageParam As New clsUIParameters.clsUIAreaPercents

            aclsAreaPageParam.YleAlue_ID = vYleAlue_ID

            proApp.UIS.puLoadPage.AreaPercentPageLataa(Me, aclsAreaPageParam)
        End Sub

        ''' <summary>
        ''' Attaches a JavaScript confirm to each data row's imgDelete button. Header and footer
        ''' items have ItemIndex -1 and are skipped. During DataBind the DataSource is the open
        ''' reader positioned on the row being created, so dr.Item("ID") gives that row's ID. When
        ''' items are rebuilt on a postback without a bind, the cast gives Nothing and nothing is
        ''' added.
        ''' </summary>
        Private Sub dgArea_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgArea.ItemCreated
            Dim lclsTieto As String
            Dim aobjBtn As System.Web.UI.WebControls.ImageButton
            Dim dr As SqlClient.SqlDataReader
            Dim lclsYleAlue_ID As String

            If e.Item.ItemIndex > -1 Then
                dr = CType(dgArea.DataSource, SqlClient.SqlDataReader)
                If dr IsNot Nothing Then
                    lclsYleAlue_ID = SBWebYle.YLEFormatS(dr.Item("ID"))

                    aobjBtn = e.Item.FindControl("imgDelete")

                    ' Len of a nonempty trimmed ID converts to True, so blank IDs get no
                    ' confirmation. The ID is passed through YleRemoveForbiddenScriptMarks before
                    ' being placed in the single-quoted script text built from resource VIE00025,
                    ' whose default is "Delete area <1>?".
                    If Len(Trim(lclsYleAlue_ID)) Then
                        lclsYleAlue_ID = SBWebYle.YleRemoveForbiddenScriptMarks(lclsYleAlue_ID)
                        lclsTieto = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00025, "Delete area <1>?", lclsYleAlue_ID, "", "")
                        aobjBtn.Attributes.Add("onclick", "return confirm('" & lclsTieto & "');")
                    End If
                End If
            End If

        End Sub


        ''' <summary>
        ''' Loads the page reached through AreaGroupPageLataa.
        ''' </summary>
        Private Sub lnbAreaGroups_Click(ByVal sender As Object, ByVal e As EventArgs)

            proApp.UIS.puLoadPage.AreaGroupPageLataa(Me)

        End Sub
    End Class

End Namespace
