' Lists every assignment row in a grid and lets the user edit or delete a row or add a new one,
' with each delete guarded by a browser confirmation. Page_Load loads the parameter object, from
' puCTFParameters the first time and from ViewState afterwards, before binding. Edit and add both
' go to the update page through puLoadPage with the eniYleTehtava form type; they differ only in
' the database operation and in whether an ID is set. A successful delete rebinds the grid, and a
' failed one shows the error from clsBOther.
Namespace Admin
Public Class ctfAssignment
    Inherits SBUserControl

    Private priParametrisivu As New clsUIParameters.clsUIAssignment

    Private Enum pniSarake
        eniYleTehtava_ID = 0
        eniOletus = 1
        eniButtons = 2
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Parameters are fetched once and kept in ViewState, and this flag, not IsPostBack, marks
        ' that they are stored.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then

            priParametrisivu = DirectCast(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuCtfParamTyypit.Assignment, 0), clsUIParameters.clsUIAssignment)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIAssignment
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1

        Else

            priParametrisivu.LueViewStatesta(ViewState)

        End If

        If (Not IsPostBack) Then
            imgOletus.ImageUrl = proApp.UIS.puImagePath.ImageCheckOn()
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

            BindGrid()

        End If

    End Sub

    Private Sub BindGrid()

        Dim vrSBDr As SqlClient.SqlDataReader
        Dim vrSBData As clsBOther

        Dim vrSQL_WHERE As String
        Dim vrSQL_ORDERBY As String

        vrSBData = New clsBOther

        vrSQL_WHERE = ""
        vrSQL_ORDERBY = "ID"


        proApp.DB.OpenConnection()
        ' Lists all rows ordered by ID. A Nothing reader means the query failed, so its error is
        ' shown instead.
        vrSBDr = vrSBData.ReturnYleTehtavaDataReader(vrSQL_WHERE, vrSQL_ORDERBY)
        If Not IsNothing(vrSBDr) Then
            dgAssignment.DataSource = vrSBDr
            dgAssignment.DataBind()
            vrSBDr.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(vrSBData.SBErr)
        End If
        proApp.DB.CloseConnection()
        vrSBData = Nothing

    End Sub

    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String

        Dim vrImageURL As String

        vrImageURL = ""
        ' Keys are compared after ToUpper, so casing does not matter, and unknown keys return an
        ' empty string.
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                vrImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                vrImageURL = proApp.UIS.puImagePath.ImageButtonEdit
            Case "DATAGRIDOLETUS"
                vrImageURL = proApp.UIS.puImagePath.ImageCheckOn
        End Select

        Return vrImageURL

    End Function

    Private Sub Update(ByVal vYleTehtava_ID As String)

        Dim vrParametrisivuParam As clsUIParameters.clsUIParamUpdateOther = Nothing

        vrParametrisivuParam = New clsUIParameters.clsUIParamUpdateOther

        vrParametrisivuParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleTehtava
        vrParametrisivuParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        vrParametrisivuParam.Edit_Editoitavan_ID = vYleTehtava_ID

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, vrParametrisivuParam)

    End Sub

    ''' <summary>
    ''' Returns the delete result so the caller rebinds only on success. On failure the error is
    ''' shown here and the grid is left as it was.
    ''' </summary>
    Private Function Delete(ByVal vYleTehtava_ID As String) As Boolean

        Dim vrSBData As clsBOther

        vrSBData = New clsBOther
        Delete = vrSBData.DeleteYleTehtava(vYleTehtava_ID)
        If Not Delete Then
            proApp.UIS.puMainForm.VirheNayta(vrSBData.SBErr)
        End If
        vrSBData = Nothing

    End Function

    Private Sub lnbAddAssingment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddAssingment.Click

        ' Uses insert mode and leaves Edit_Editoitavan_ID unset, unlike Update, which fills it
        ' with the chosen row's ID.
        Dim vrParametrisivuParam As clsUIParameters.clsUIParamUpdateOther = Nothing

        vrParametrisivuParam = New clsUIParameters.clsUIParamUpdateOther

        vrParametrisivuParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleTehtava
        vrParametrisivuParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, vrParametrisivuParam)

    End Sub

    Private Sub dgAssignment_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgAssignment.ItemCreated


        If e.Item.ItemIndex > -1 Then

            Dim vrSBDr As SqlClient.SqlDataReader

            Dim vrButton As System.Web.UI.WebControls.ImageButton

            Dim vrText As String
            Dim vrSanoma As String


            ' During DataBind the DataSource is the live reader, positioned on the row being
            ' created, so Item(0) reads that row's first column. When items are rebuilt without
            ' binding, DataSource is Nothing and no prompt is attached.
            vrSBDr = DirectCast(dgAssignment.DataSource, SqlClient.SqlDataReader)

            If Not IsNothing(vrSBDr) Then
                vrText = talnotec.Common.Bus.SBFormat.RecoToBus_S(vrSBDr.Item(0))

                vrButton = DirectCast(e.Item.FindControl("imgDelete"), System.Web.UI.WebControls.ImageButton)

                ' The length of the trimmed text is used as a Boolean, so only a non-blank value
                ' gets a confirmation.
                If Len(Trim(vrText)) Then
                    vrText = SBWebYle.YleRemoveForbiddenScriptMarks(vrText)
                    vrSanoma = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00020, _
                                                      "Delete execution type <1>?", _
                                                      vrText, _
                                                      "", "")
                    ' Returning the confirm result from onclick cancels the postback when the user
                    ' declines, so the Delete command never reaches the server.
                    vrButton.Attributes.Add("onclick", "return confirm('" & vrSanoma & "');")
                End If
            End If
        End If
    End Sub

    Private Sub dgAssignment_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgAssignment.ItemCommand

        Dim vrID As String

        vrID = SBWebYle.YLEFormatS(dgAssignment.DataKeys(e.Item.ItemIndex))

        Select Case e.CommandName

            Case "Edit"
                Update(vrID)

            Case "Delete"
                ' Rebinding after a successful delete refreshes the rows and their DataKeys.
                If Delete(vrID) Then
                    BindGrid()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Turns any value that YLEFormatTF treats as true into the check-on image URL and everything
    ''' else into the check-off URL.
    ''' </summary>
    Public Function GridilleAsetaKuva(ByVal vValue As Object) As String

        If SBWebYle.YLEFormatTF(vValue) Then
            GridilleAsetaKuva = proApp.UIS.puImagePath.ImageCheckOn
        Else
            GridilleAsetaKuva = proApp.UIS.puImagePath.ImageCheckOff
        End If

    End Function

    ''' <summary>
    ''' Uses the same truth test as GridilleAsetaKuva and returns it as a Boolean.
    ''' </summary>
    Public Function OnkoVisible(ByVal vValue As Object) As Boolean

        If SBWebYle.YLEFormatTF(vValue) Then
            OnkoVisible = True
        Else
            OnkoVisible = False
        End If

    End Function

End Class
End Namespace
