' Shows a grid of area groups for one area and fills in the two correction numbers stored for that
' area and group on each row. Each row can be opened for editing. Page_Load first loads the
' parameter object and only then binds the grid, so YleAlue_ID is ready for the row handlers.
' BindGrid lists every area group, and ItemCreated then runs a separate correction query for each
' data row. The edit command and the navigation handlers pass control to puLoadPage together with
' Me.
Namespace Admin
Public Class ctfAreaPercent
    Inherits SBUserControl

    ''' <summary>
    ''' A new, empty instance is created on every request and holds real values only after Page_Load
    ''' has filled it, so any handler that reads YleAlue_ID relies on Page_Load having run first.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIAreaPercents

    Private Enum pniSarake
        eniID = 0
        eniMuuta = 1
        eniPoista = 2
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The ViewState flag, not IsPostBack, decides whether the parameters are fetched fresh.
        ' Once they are stored, every later request restores them from ViewState instead of asking
        ' puCTFParameters again.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then

            priParametrisivu = DirectCast(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuCtfParamTyypit.Area_percent, 0), clsUIParameters.clsUIAreaPercents)
            ' Falls back to an empty parameter object so the ViewState save below never works on
            ' Nothing.
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIAreaPercents
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1

        Else

            priParametrisivu.LueViewStatesta(ViewState)

        End If

        If (Not IsPostBack) Then

            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

            ' The resource text is formatted with a fallback template, and YleAlue_ID is supplied
            ' as the value for its <1> slot.
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("lblHeading2.Text").ToString, _
                                                                  "Alueen kertoimet - <1>", _
                                                                  priParametrisivu.YleAlue_ID, _
                                                                  "", "")
            BindGrid()

        End If

    End Sub

    Private Sub BindGrid()

        Dim vrSBDr As SqlClient.SqlDataReader
        Dim vrSBData As clsBOther

        Dim vrSQL_WHERE As String
        Dim vrSQL_ORDERBY As String

        vrSQL_WHERE = ""
        vrSQL_ORDERBY = "YleAreaGroup_ID"

        vrSBData = New clsBOther
        proApp.DB.OpenConnection()
        ' An empty WHERE lists all area groups. A Nothing reader means the query failed, so the
        ' error held by clsBOther is shown instead of binding.
        vrSBDr = vrSBData.ReturnYleAreaGroupDataReader(vrSQL_WHERE, vrSQL_ORDERBY, True)
        If Not IsNothing(vrSBDr) Then
            dgAreaPercent.DataSource = vrSBDr
            dgAreaPercent.DataBind()
            vrSBDr.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(vrSBData.SBErr)
        End If
        proApp.DB.CloseConnection()
        vrSBData = Nothing

    End Sub

    ''' <summary>
    ''' Upper-cases the key before matching, so "DataGridEdit" and "datagridedit" both give the edit
    ''' image. Any other key returns an empty string.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String

        Dim vrImageURL As String

        vrImageURL = ""
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDEDIT"
                vrImageURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return vrImageURL

    End Function

    ''' <summary>
    ''' Opens the update page in update mode for one area-group correction, carrying both the chosen
    ''' group ID and the area ID held in the parameters.
    ''' </summary>
    Private Sub Update(ByVal vYleAreaGroup_ID As String)

        Dim vrParametrisivuParam As clsUIParameters.clsUIParamUpdateOther = Nothing

        vrParametrisivuParam = New clsUIParameters.clsUIParamUpdateOther

        vrParametrisivuParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleAreaGroupCorrection
        vrParametrisivuParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        vrParametrisivuParam.YleAreaGroup_ID = vYleAreaGroup_ID
        vrParametrisivuParam.YleAlue_ID = priParametrisivu.YleAlue_ID
        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, vrParametrisivuParam)

    End Sub

    Private Sub lnbAreaGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        proApp.UIS.puLoadPage.AreaGroupPageLataa(Me)

    End Sub

    Private Sub dgAreaPercent_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgAreaPercent.ItemCommand

        Dim vrID As String

        vrID = SBWebYle.YLEFormatS(dgAreaPercent.DataKeys(e.Item.ItemIndex))

        Select Case e.CommandName

            Case "Edit"
                Update(vrID)

        End Select
    End Sub

    Private Sub dgAreaPercent_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgAreaPercent.ItemCreated

        Dim vrSBData As clsBOther
        Dim vrSBDr As SqlClient.SqlDataReader
        Dim vrSQL_WHERE As String

        Dim lblTyo As System.Web.UI.WebControls.Label

        Dim lblAine As System.Web.UI.WebControls.Label
        Dim vrID As String

        vrSBData = New clsBOther

        ' ItemIndex is -1 for header, footer and pager items, so only data rows run the query.
        ' This handler also fires when rows are rebuilt from ViewState on postback, so the query
        ' runs again then.
        If e.Item.ItemIndex > -1 Then
            vrID = SBWebYle.YLEFormatS(dgAreaPercent.DataKeys(e.Item.ItemIndex))

            lblTyo = DirectCast(e.Item.FindControl("lblTyo"), System.Web.UI.WebControls.Label)
            lblAine = DirectCast(e.Item.FindControl("lblAine"), System.Web.UI.WebControls.Label)

            ' Both IDs pass through YLEFormatSQLS before being joined into the WHERE clause, which
            ' limits the corrections to this area and this row's group.
            vrSQL_WHERE = "YleAlue_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleAlue_ID, True)
            vrSQL_WHERE = vrSQL_WHERE & " AND " & _
                     "YleAreaGroup_ID = " & SBWebYle.YLEFormatSQLS(vrID, True)

            proApp.DB.OpenConnection()
            vrSBDr = vrSBData.ReturnYleAreaGroupCorrectionDataReader(vrSQL_WHERE, "")
            If Not IsNothing(vrSBDr) Then
                Do While vrSBDr.Read
                    ' Rows flagged WorkTreatment fill lblTyo and the rest fill lblAine. If several
                    ' rows share a flag, the last one read overwrites the label.
                    If SBWebYle.YLEFormatTF(vrSBDr.Item("WorkTreatment")) Then
                        lblTyo.Text = SBWebYle.YLEFormatN(vrSBDr.Item("CorrectionNumber"), 5, Nothing, 0)
                    Else
                        lblAine.Text = SBWebYle.YLEFormatN(vrSBDr.Item("CorrectionNumber"), 5, Nothing, 0)
                    End If
                Loop
                vrSBDr.Close()
            Else
                proApp.UIS.puMainForm.VirheNayta(vrSBData.SBErr)
            End If

            proApp.DB.CloseConnection()

        End If
        vrSBDr = Nothing
        vrSBData = Nothing

    End Sub

    Private Sub cmdSulje_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSulje.Click

        proApp.UIS.puLoadPage.AreaPageLataa(Me)

    End Sub


End Class
End Namespace
