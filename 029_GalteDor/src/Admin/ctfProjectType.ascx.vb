' Lists project types in a grid and lets an administrator add, edit or delete them. Page_Load
' restores the control's parameter object from view state and binds the grid on the first request
' only. Adding and editing both fill a clsUIParamUpdateOther and hand it to the shared update-page
' loader; Insert mode carries no ID, Update mode carries the row's key. Deleting first asks
' whether any project still uses the type, and the grid is rebound only after a successful delete.
Imports System.Web.UI.WebControls

Namespace Admin

    Partial Class ctfProjectType
        Inherits System.Web.UI.UserControl

        Private VMY_OWNER As String = "ctfProjectType"
        Private proApp As SBWebApp
        Private priParametrisivu As New clsUIParameters.clsUIProjectType

        ''' <summary>
        ''' Grid column positions counted from zero, so the ID column is 0, edit is 1 and delete is
        ''' 2.
        ''' </summary>
        Private Enum pniSarake As Integer
            eniYleHankeTyyppi_ID = 0
            eniMuuta
            eniPoista
        End Enum


#Region " Web Form Designer Generated Code "

        'This call is required by the Web Form Designer.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        End Sub

        ''' <summary>
        ''' proApp is taken here, before Load, because every later handler reaches the database and
        ''' UI helpers through it.
        ''' </summary>
        Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            proApp = SBWebModule.GWebApp
            InitializeComponent()
        End Sub

#End Region

        ''' <summary>
        ''' The "VMY_VS_PARAM_ASETETTU" flag makes the parameter lookup run once per view-state
        ''' lifetime. Later postbacks read the values back into the priParametrisivu instance
        ''' created with the field.
        ''' </summary>
        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' --- Lataa sivun tila
            If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
                ' --- Ensimmäinen kerta, hae parametrisivu
                priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniProjectType, 0), clsUIParameters.clsUIProjectType)
                ' --- Jos toisen ctf lomakkeen parametrit olivat edellä, palauttaa Nothing
                If IsNothing(priParametrisivu) Then priParametrisivu = New clsUIParameters.clsUIProjectType
                ' --- Aseta uusi tila 
                priParametrisivu.AsetaViewStateen(ViewState)
                ' --- Aseta tila muokatuksi, ettei tulla enää tänne
                ViewState("VMY_VS_PARAM_ASETETTU") = -1
            Else
                ' --- Lue tila staattisiin muuttujiin
                priParametrisivu.LueViewStatesta(ViewState)
            End If

            ' Binding only on the first request lets the grid rebuild its rows from view state on
            ' postbacks, so DataKeys are still filled when ItemCommand runs.
            If Not IsPostBack Then

                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

                BindGrid()

            End If

        End Sub

        ''' <summary>
        ''' The connection is opened before the reader is requested and closed after it, on both the
        ''' success path and the error path.
        ''' </summary>
        Private Sub BindGrid()
            Dim obcWorking As New clsBOther
            Dim Filter As String = ""
            Dim Name As String = "ID"

            proApp.DB.OpenConnection()
            Dim obdReader As SqlClient.SqlDataReader = obcWorking.ReturnYleHankeTyyppiDataReader(Filter, Name)
            ' A Nothing reader means the query failed, and the error kept in obcWorking.SBErr is
            ' shown instead of binding.
            If Not IsNothing(obdReader) Then
                dgProjectType.DataSource = obdReader
                dgProjectType.DataBind()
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

            ' Matching ignores case, so "DataGridEdit" and "DATAGRIDEDIT" both give the edit
            ' image; any other type gives an empty URL.
            Select Case vImageButtonType.ToUpper
                Case "DATAGRIDDELETE"
                    strRet = proApp.UIS.puImagePath.ImageButtonDelete()
                Case "DATAGRIDEDIT"
                    strRet = proApp.UIS.puImagePath.ImageButtonEdit()
            End Select

            GridHaeImageURL = strRet
        End Function

        ''' <summary>
        ''' Opens the shared update page in Update mode for the given type ID.
        ''' </summary>
        Private Sub Update(ByVal vYleHankeTyyppi_ID As String)
            Dim objUIParamUpdateOther As New clsUIParameters.clsUIParamUpdateOther()

            ' --- Täytä UIParamUpdateOther
            objUIParamUpdateOther.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleHankeTyyppi
            objUIParamUpdateOther.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            objUIParamUpdateOther.Edit_Editoitavan_ID = vYleHankeTyyppi_ID

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, objUIParamUpdateOther)

        End Sub

        ''' <summary>
        ''' When the type is still in use, neither branch assigns Delete, so it returns False and
        ''' the grid is not rebound. Error -999997 is written in that case.
        ''' </summary>
        Private Function Delete(ByVal vYleHankeTyyppi_ID As String) As Boolean
            Dim obcWorking As New clsBOther

            If obcWorking.IsProjectTypeInUseWithProjects(vYleHankeTyyppi_ID) = False Then
                If obcWorking.DeleteYleHankeTyyppi(vYleHankeTyyppi_ID) Then
                    Delete = True
                Else
                    Delete = False
                    proApp.UIS.puMainForm.VirheNayta(obcWorking.SBErr)
                End If
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00243, "Can't delete this project type, because it is used with other projects!", "", "", "")) ' -- Can't delete this project type, because it is used with other projects!
            End If

            obcWorking = Nothing
        End Function

        Private Sub lnbAddProjectType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddProjectType.Click
            Dim objUIParamUpdateOther As New clsUIParameters.clsUIParamUpdateOther()

            ' --- Täytä UIParamUpdateOther
            objUIParamUpdateOther.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleHankeTyyppi
            ' Insert mode sets no Edit_Editoitavan_ID, because the new row has no key yet.
            objUIParamUpdateOther.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, objUIParamUpdateOther)

        End Sub

        Private Sub dgProjectType_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjectType.ItemCreated
            Dim strQuestion As String
            Dim strData As String
            Dim obdReader As System.Data.SqlClient.SqlDataReader

            ' Header and footer items have ItemIndex -1 and are skipped.
            If e.Item.ItemIndex > -1 Then
                ' DataSource is a reader only while BindGrid is binding; when it is Nothing, no
                ' confirmation is attached.
                obdReader = CType(dgProjectType.DataSource, Global.System.Data.SqlClient.SqlDataReader)

                If obdReader IsNot Nothing Then
                    Dim btnRemove As ImageButton = e.Item.FindControl("imgDelete")
                    ' Column 0 of the reader's current row is read, which is the row this item is
                    ' being created for.
                    strData = CStr(obdReader(0))
                    If Len(Trim(strData)) <> 0 Then
                        ' Forbidden script marks are removed because the text is placed inside a
                        ' single-quoted JavaScript string.
                        strData = SBWebYle.YleRemoveForbiddenScriptMarks(strData)
                        strQuestion = SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00017, "Delete project type <1>?", strData, "", "")    ' -- Delete project type <1>?
                        btnRemove.Attributes.Add("onclick", "return confirm('" & strQuestion & "');")
                    End If
                End If

            End If


        End Sub

        ''' <summary>
        ''' The row's ID comes from DataKeys, which view state restores on postback.
        ''' </summary>
        Private Sub dgProjectType_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjectType.ItemCommand
            Dim strId As String
            Dim bolOK As Boolean

            ' Get the data key for
            strId = SBWebYle.YLEFormatS(dgProjectType.DataKeys(e.Item.ItemIndex))

            Select Case e.CommandName
                Case "Edit"
                    Update(strId)
                Case "Delete"
                    bolOK = Delete(strId)
                    ' The grid is reloaded only when the delete succeeded, so the removed row
                    ' disappears.
                    If bolOK = True Then BindGrid()
            End Select


        End Sub


    End Class
End Namespace
