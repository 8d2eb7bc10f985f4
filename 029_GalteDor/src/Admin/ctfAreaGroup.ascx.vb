' Lists area groups in dgAreaGroup and handles their Edit and Delete commands in the same way as
' the area list, keyed by a single ID. Page_Load binds the grid only on the first request;
' bindgrid opens the connection, binds a SqlDataReader ordered by YleAreaGroup_ID, then closes the
' reader and the connection. Edits and inserts both go through the generic UpdateOtherPageLataa,
' which receives a clsUIParamUpdateOther object carrying the form type eniYleAreaGroup. Delete
' reports failures through VirheNayta and controls whether the grid is rebound.
Namespace Admin
    Public Class ctfAreaGroup
        Inherits SBUserControl

#Region "   Grid"

        Private Enum pniSarake
            eniID
            eniMuuta
            eniPoista
        End Enum

#End Region


        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            If Not IsPostBack Then
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                bindgrid()
            End If
        End Sub

        ''' <summary>
        ''' Uses the same open, bind and close order as the area list: the reader is closed before
        ''' CloseConnection, and a Nothing reader shows aobjOther.SBErr instead of binding.
        ''' </summary>
        Private Sub bindgrid()

            Dim aobjOther As New clsBOther
            Dim dr As SqlClient.SqlDataReader
            Dim vExtraFilter As String
            Dim vOrderBy As String

            vExtraFilter = ""
            vOrderBy = "YleAreaGroup_ID"
            proApp.DB.OpenConnection()
            dr = aobjOther.ReturnYleAreaGroupDataReader(vExtraFilter, vOrderBy, True)
            If Not IsNothing(dr) Then
                dgAreaGroup.DataSource = dr
                dgAreaGroup.DataBind()
                dr.Close()
            Else
                proApp.UIS.puMainForm.VirheNayta(aobjOther.SBErr)
            End If
            proApp.DB.CloseConnection()

            aobjOther = Nothing
        End Sub

        ''' <summary>
        ''' Returns the delete or edit image URL case-insensitively; any other type, including
        ''' ALUEKERTOIMET, gives an empty string.
        ''' </summary>
        Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
            Dim lclsValue As String
            Dim lclsButTyp As String

            lclsValue = ""
            lclsButTyp = vImageButtonType.ToUpper
            If lclsButTyp = "DATAGRIDDELETE" Then
                lclsValue = proApp.UIS.puImagePath.ImageButtonDelete
            ElseIf lclsButTyp = "DATAGRIDEDIT" Then
                lclsValue = proApp.UIS.puImagePath.ImageButtonEdit
            End If
            Return lclsValue

        End Function

        ''' <summary>
        ''' The form type tells the shared update page which kind of record to edit, and the ID
        ''' selects the group in update mode.
        ''' </summary>
        Private Sub Update(ByVal vID As String)
            Dim aobjParam As New clsUIParameters.clsUIParamUpdateOther

            aobjParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleAreaGroup
            aobjParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            aobjParam.Edit_Editoitavan_ID = vID

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, aobjParam)
        End Sub


        ''' <summary>
        ''' True only when DeleteYleAreaGroup succeeds; False comes after SBErr is shown, and makes
        ''' the command handler skip the rebind.
        ''' </summary>
        Private Function Delete(ByVal vID As String) As Boolean
            Dim aobjOther As New clsBOther
            Dim lboDelete As Boolean

            If aobjOther.DeleteYleAreaGroup(vID) Then
                lboDelete = True
            Else
                lboDelete = False
                proApp.UIS.puMainForm.VirheNayta(aobjOther.SBErr)
            End If
            aobjOther = Nothing

            Return lboDelete


        End Function

        ''' <summary>
        ''' Insert mode uses the same form type as Update but sets no ID.
        ''' </summary>
        Private Sub lnbAddAreaGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddAreaGroup.Click
            Dim aobjParam As New clsUIParameters.clsUIParamUpdateOther

            aobjParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleAreaGroup
            aobjParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, aobjParam)

        End Sub

        ''' <summary>
        ''' Runs only for data rows while the grid is being bound from the reader. It takes column 0
        ''' of the current row as the group ID, by position rather than by name, so the confirmation
        ''' text depends on the reader's first column.
        ''' </summary>
        Private Sub dgAreaGroup_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgAreaGroup.ItemCreated
            Dim lclsTieto As String
            Dim btn As System.Web.UI.WebControls.ImageButton
            Dim dr As SqlClient.SqlDataReader
            Dim lclsID As String


            If e.Item.ItemIndex > -1 Then
                dr = CType(dgAreaGroup.DataSource, SqlClient.SqlDataReader)
                If dr IsNot Nothing Then
                    lclsID = dr(0)

                    btn = e.Item.FindControl("imgDelete")

                    ' A nonempty trimmed ID converts to True. The ID is stripped of script marks
                    ' before it goes into the single-quoted confirm call built from resource
                    ' VIE00105.
                    If Len(Trim(lclsID)) Then
                        lclsID = SBWebYle.YleRemoveForbiddenScriptMarks(lclsID)
                        lclsTieto = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00105, "Delete areagroup <1>?", lclsID, "", "")
                        btn.Attributes.Add("onclick", "return confirm('" & lclsTieto & "');")
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' The key comes from DataKeys at the clicked item's index; only Edit and Delete are
        ''' handled, and the grid is rebound only after a successful delete.
        ''' </summary>
        Private Sub dgAreaGroup_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgAreaGroup.ItemCommand

            Dim lclsID As String

            lclsID = SBWebYle.YLEFormatS(dgAreaGroup.DataKeys(e.Item.ItemIndex))

            Select Case e.CommandName
                Case "Edit"
                    Update(lclsID)
                Case "Delete"
                    If Delete(lclsID) Then
                        bindgrid()
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Leaves this page through AreaPageLataa.
        ''' </summary>
        Private Sub lnbBack_Click(ByVal sender As Object, ByVal e As System.EventArgs)

            proApp.UIS.puLoadPage.AreaPageLataa(Me)

        End Sub
    End Class
End Namespace
