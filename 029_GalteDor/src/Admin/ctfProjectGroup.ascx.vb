Imports System.Web.UI.WebControls

Namespace Admin

    Partial Class ctfProjectGroup
        Inherits System.Web.UI.UserControl


        Private VMY_OWNER As String = "ctfProjectGroup"
        Private proApp As SBWebApp
        Private priParametrisivu As New clsUIParameters.clsUIProjectGroup

        Private Enum pniSarake As Integer
            eniShortID = 0
            eniYritysnumero
            eniMarketArea
            eniButtons
        End Enum


#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            proApp = SBWebModule.GWebApp
            InitializeComponent()

            ' The markup's columns are created anew on every request, so the market area column
            ' is kept or removed here each time, before view state is loaded into the grid. It
            ' stays only when the setting is exactly "-1" and the database version is at least
            ' 400200. In every other case it is removed, and every column after it moves down one
            ' index.
            If System.Configuration.ConfigurationManager.AppSettings("ShowProjectGroupMarketArea") = "-1" Then
                If proApp.DB.DBVersion >= 400200 Then
                    dgProjectGroup.Columns(2).Visible = True
                Else
                    dgProjectGroup.Columns.Remove(dgProjectGroup.Columns(2))
                End If
            Else
                dgProjectGroup.Columns.Remove(dgProjectGroup.Columns(2))
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Only the presence of this flag is tested, so its value does not matter. Once it is set,
        ''' every later postback restores the parameters from view state instead of fetching them
        ''' again.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' --- Lataa sivun tila
            If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
                ' --- Ensimmäinen kerta, hae parametrisivu
                priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectGroup, 0), clsUIParameters.clsUIProjectGroup)
                ' --- Jos toisen ctf lomakkeen parametrit olivat edellä, palauttaa Nothing
                If IsNothing(priParametrisivu) Then priParametrisivu = New clsUIParameters.clsUIProjectGroup
                ' --- Aseta uusi tila 
                priParametrisivu.AsetaViewStateen(ViewState)
                ' --- Aseta tila muokatuksi, ettei tulla enää tänne
                ViewState("VMY_VS_PARAM_ASETETTU") = -1
            Else
                ' --- Lue tila staattisiin muuttujiin
                priParametrisivu.LueViewStatesta(ViewState)
            End If

            If Not IsPostBack Then

                ' Column 1 comes before the market area column, so its index is the same whether
                ' that column was removed in Page_Init or not.
                dgProjectGroup.Columns(1).ItemStyle.CssClass = "SBTableBold"

                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)

                ' The grid is bound only on the first request. Postbacks rebuild it from view
                ' state, and a successful delete rebinds it explicitly.
                BindGrid()
            End If

        End Sub

        Private Sub BindGrid()
            Dim obcWorking As New clsBOther
            Dim Filter As String = ""
            Dim Name As String = "ID"


            ' The reader needs an open connection until DataBind has read it through, so the
            ' reader is closed before the connection. When no reader comes back, the error is
            ' shown and the grid is not rebound.
            proApp.DB.OpenConnection()
            Dim obdReader As SqlClient.SqlDataReader = obcWorking.ReturnYleProjektiRyhmaDataReader(Filter, Name, False, "", "")
            If Not IsNothing(obdReader) Then
                dgProjectGroup.DataSource = obdReader
                dgProjectGroup.DataBind()
                obdReader.Close()
            Else
                proApp.UIS.puMainForm.VirheNayta(obcWorking.SBErr)
            End If
            proApp.DB.CloseConnection()

            obcWorking = Nothing
        End Sub

        'Kertoo palautettavan image urlin jolla löytyy data gridin painonappi
        Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
            Dim strRet As String = ""

            ' Matching ignores case. Any other button type returns an empty string.
            Select Case vImageButtonType.ToUpper
                Case "DATAGRIDDELETE"
                    strRet = proApp.UIS.puImagePath.ImageButtonDelete()
                Case "DATAGRIDEDIT"
                    strRet = proApp.UIS.puImagePath.ImageButtonEdit()
            End Select

            GridHaeImageURL = strRet
        End Function

        ''' <summary>
        ''' Opens the shared edit page for an existing project group, passing its ID with the Update
        ''' operation.
        ''' </summary>
        Private Sub Update(ByVal vYleProjektiRyhma_ID As String)
            Dim objUIParamUpdateOther As New clsUIParameters.clsUIParamUpdateOther()

            ' --- Täytä UIParamUpdateOther
            objUIParamUpdateOther.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleProjektiRyhma
            objUIParamUpdateOther.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            objUIParamUpdateOther.Edit_Editoitavan_ID = vYleProjektiRyhma_ID

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, objUIParamUpdateOther)

        End Sub

        ''' <summary>
        ''' Returns True only when the group was actually deleted. When a project still uses it,
        ''' nothing is deleted, the message is written with code -999997, and the result stays at
        ''' the Boolean default False.
        ''' </summary>
        Private Function Delete(ByVal vYleProjektiRyhma_ID As String) As Boolean
            Dim obcWorking As New clsBOther

            If obcWorking.IsProjectGroupInUseWithProjects(vYleProjektiRyhma_ID) = False Then
                If obcWorking.DeleteYleProjektiRyhma(vYleProjektiRyhma_ID) Then
                    Delete = True
                Else
                    Delete = False
                    proApp.UIS.puMainForm.VirheNayta(obcWorking.SBErr)
                End If
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00242, "Hankeryhmä on käytössä jollakin projektilla. Ei voida poistaa!", "", "", "")) ' -- Hankeryhmä on käytössä jollakin projektilla. Ei voida poistaa!
            End If

            obcWorking = Nothing
        End Function

        Private Sub lnbAddProjectGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddProjectGroup.Click
            Dim objUIParamUpdateOther As New clsUIParameters.clsUIParamUpdateOther()

            ' --- Täytä UIParamUpdateOther
            objUIParamUpdateOther.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleProjektiRyhma
            ' Insert carries no ID, so the edit page starts a new project group.
            objUIParamUpdateOther.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, objUIParamUpdateOther)

        End Sub

        Private Sub dgProjectGroup_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjectGroup.ItemCreated
            Dim strQuestion As String
            Dim strData As String

            ' Header and footer items have index -1 and get no delete confirmation.
            If e.Item.ItemIndex > -1 Then
                strData = talnotec.Common.Bus.SBFormat.RecoToBus_S(dgProjectGroup.DataKeys(e.Item.ItemIndex))
                Dim btnRemove As ImageButton = e.Item.FindControl("imgDelete")
                ' A blank key leaves the delete button without a confirmation.
                If Len(Trim(strData)) <> 0 Then
                    ' The key is placed inside a single-quoted JavaScript string, so script marks
                    ' are removed first.
                    strData = SBWebYle.YleRemoveForbiddenScriptMarks(strData)
                    strQuestion = SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00026, "Delete project group <1>?", strData, "", "")   ' -- Delete project group <1>?
                    btnRemove.Attributes.Add("onclick", "return confirm('" & strQuestion & "');")
                End If
            End If


        End Sub

        Private Sub dgProjectGroup_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjectGroup.ItemCommand
            Dim strId As String
            Dim bolOK As Boolean

            ' Get the data key for
            strId = SBWebYle.YLEFormatS(dgProjectGroup.DataKeys(e.Item.ItemIndex))

            Select Case e.CommandName
                Case "Edit"
                    Update(strId)
                Case "Delete"
                    bolOK = Delete(strId)
                    ' Only a successful delete rebinds. After a refused or failed delete, the grid
                    ' stays as it was and the message is shown.
                    If bolOK = True Then BindGrid()
            End Select


        End Sub

    End Class
End Namespace
