' Admin page control that lists the key quantities of a chosen classification system in a grid and
' lets the user add, edit and delete them. For classification systems of type 1, it also lets the
' user pick and save one ECE key quantity. Page state lives in a parameter object that is kept in
' ViewState. Each handler that changes a selection writes that object back to ViewState. It then
' reruns AsetaROLTiedot and BindGrid in that order, because the grid binding depends on the
' visibility flag that AsetaROLTiedot sets.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Namespace Admin
Public Class ctfKeyQuantities
    Inherits SBUserControl

    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lnbAddKeyQuantity As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblNimikkeisto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlNimikkeisto As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblValiOtsikko As Global.System.Web.UI.WebControls.Label
    Protected WithEvents dgKeyQuantity As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents tblROLLaajuustieto As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblROLLaajuustieto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlROLLaajuustieto As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button

    ''' <summary>
    ''' Page parameters such as the selected classification system, the ECE visibility flag and the
    ''' chosen ECE key quantity. A new instance is created on every request, so Page_Load must
    ''' restore it from ViewState before any handler reads it.
    ''' </summary>
    Private priParametrisivu As clsUIParameters.clsUIKeyQuantities = New clsUIParameters.clsUIKeyQuantities

    ''' <summary>
    ''' Column indexes of dgKeyQuantity, so eniTunnus addresses column 1.
    ''' </summary>
    Private Enum pniSarake
        eniID
        eniTunnus
        eniSelite
        eniButtons
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On the first request, the saved parameter page is fetched from the application, or a new
        ' one is made if none exists, and the marker is set. Later postbacks restore the values
        ' from ViewState instead.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuLibraryType.eniKeyQuantities, clsBtyypit.enuNimikeKoodi.eniAlku), clsUIParameters.clsUIKeyQuantities)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIKeyQuantities
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' The grid, combos and header are filled only on the first request. Postbacks rely on
        ' ViewState and on the handlers that rebind.
        If Not IsPostBack Then
            dgKeyQuantity.Columns(pniSarake.eniTunnus).ItemStyle.CssClass = "SBTableBold"

            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
            TaytaNimikkeistoCombo()
            AsetaROLTiedot()
            BindGrid()
        End If
    End Sub

    ''' <summary>
    ''' Fills the classification system combo and then picks the selection. It uses the stored ID if
    ''' there is one, otherwise the application's default setting, and otherwise the first item. Any
    ''' chosen ID is saved back to ViewState so that AsetaROLTiedot and BindGrid filter by it.
    ''' </summary>
    Private Sub TaytaNimikkeistoCombo()
        Dim oBRL As clsBLibraryType
        oBRL = New clsBLibraryType()

        'test library id
        Dim vFilteri As String
        'testi-nimikkeistöjä ei näytetä normaali käyttäjälle
        If Not proApp.ShowDEVersion Then
            vFilteri = "Tyyppi <> " & SBWebYle.YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False)
        Else
            vFilteri = ""
        End If

        If oBRL.FillLibraryTypeCombo(ddlNimikkeisto, False, "", vFilteri) Then
            ' Only an empty or blank stored ID is replaced by the default. A non-empty ID is kept
            ' even if it is not in the list.
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) = 0 Then
                priParametrisivu.YleNimikkeisto_ID = proApp.Settings.OletusNimikkeisto
                priParametrisivu.AsetaViewStateen(ViewState)
            End If

            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) <> 0 Then
                SBWEBUICombo.TaytaInputComboon(ddlNimikkeisto, priParametrisivu.YleNimikkeisto_ID, priParametrisivu.YleNimikkeisto_ID, False, True)
            ElseIf ddlNimikkeisto.Items.Count > 0 Then
                ddlNimikkeisto.SelectedIndex = 0
                priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
                priParametrisivu.AsetaViewStateen(ViewState)
            End If

        Else
            proApp.UIS.puMainForm.VirheNayta(oBRL.SBErr)
        End If

        oBRL = Nothing

    End Sub

    ''' <summary>
    ''' Reads the Tyyppi of the selected classification system from the database. Only type 1 shows
    ''' the ECE key quantity table. The flag is stored as -1 or 0, the VB values of True and False,
    ''' and it is saved to ViewState because BindGrid and TarkistaTiedot test it.
    ''' </summary>
    Private Sub AsetaROLTiedot()

        Dim pvROLLaajuustietoNaytetaankoBln As Boolean

        Select Case talnotec.Common.Bus.SBFormat.RecoToBus_Int(proApp.DB.ReadOneValueFromDB("YleNimikkeisto", "Tyyppi", "WHERE ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)))
            Case 1
                pvROLLaajuustietoNaytetaankoBln = True
            Case Else
                pvROLLaajuustietoNaytetaankoBln = False
        End Select

        If pvROLLaajuustietoNaytetaankoBln Then
            priParametrisivu.NaytaROLLaajuustieto = -1
        Else
            priParametrisivu.NaytaROLLaajuustieto = 0
        End If

        priParametrisivu.AsetaViewStateen(ViewState)

        If priParametrisivu.NaytaROLLaajuustieto = -1 Then
            tblROLLaajuustieto.Visible = True
        Else
            tblROLLaajuustieto.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Binds the key quantity grid for the selected classification system. When the ECE table is
    ''' shown, it first fills the ECE combo from the same query. A SqlDataReader is forward-only, so
    ''' the combo pass uses up the reader. The reader is then closed and the query run again so that
    ''' the grid gets every row.
    ''' </summary>
    Private Sub BindGrid()
        Dim oBRL As clsBOther
        Dim oDR As SqlDataReader
        Dim vFilteri As String
        Dim vROLTieto As String
        Dim vROLLaajuustietoParamTiedosto As String

        oBRL = New clsBOther()

        vROLLaajuustietoParamTiedosto = ""

        vFilteri = "Ylenimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)
        vROLTieto = ""

        proApp.DB.OpenConnection()
        ' Cleared before refilling so that repeated binds after a delete, save or system change do
        ' not duplicate entries.
        ddlROLLaajuustieto.Items.Clear()
        oDR = oBRL.ReturnYleLaajuustietoDataReader(vFilteri, vROLTieto)

        If Not IsNothing(oDR) Then

            If priParametrisivu.NaytaROLLaajuustieto = -1 Then
                ' Blank placeholder entry with value "-1". TarkistaTiedot refuses to save while it
                ' is selected.
                SBWEBUICombo.LisaaTietueComboon(ddlROLLaajuustieto, "", "-1", -1)

                Do While oDR.Read

                    ' A row flagged Pakollinen supplies the default selection. If several rows are
                    ' flagged, the last one read wins.
                    If SBWebYle.YLEFormatTF(oDR("Pakollinen")) Then
                        vROLLaajuustietoParamTiedosto = SBWebYle.YLEFormatS(oDR("Tunnus"))
                    End If

                    SBWEBUICombo.LisaaTietueComboon(ddlROLLaajuustieto, SBWebYle.YLEFormatS(oDR("Tunnus")), SBWebYle.YLEFormatS(oDR("Tunnus")), -1)
                Loop

                ' The default is applied only when no ECE key quantity has been chosen yet. A
                ' choice made earlier survives rebinding.
                If IsNothing(priParametrisivu.ROLLaajuustieto) Then
                    priParametrisivu.ROLLaajuustieto = vROLLaajuustietoParamTiedosto
                    priParametrisivu.AsetaViewStateen(ViewState)
                End If

                If Not IsNothing(priParametrisivu.ROLLaajuustieto) Then
                    SBWEBUICombo.TaytaInputComboon(ddlROLLaajuustieto, priParametrisivu.ROLLaajuustieto, priParametrisivu.ROLLaajuustieto, False, True)
                Else
                    ddlROLLaajuustieto.SelectedIndex = 0
                End If

                oDR.Close()
                oDR = Nothing
                oDR = oBRL.ReturnYleLaajuustietoDataReader(vFilteri, vROLTieto)
            End If

            dgKeyQuantity.DataSource = oDR
            dgKeyQuantity.DataBind()
            oDR.Close()

        Else
            proApp.UIS.puMainForm.VirheNayta(oBRL.SBErr)
        End If

        ' The connection opened above is closed on both the success and the error path.
        proApp.DB.CloseConnection()
        oBRL = Nothing


    End Sub

    ''' <summary>
    ''' Maps a button type name to its image URL, ignoring case. For example, "DataGridDelete" gives
    ''' the delete icon. Unknown names return an empty string.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        Dim vURL As String

        vURL = ""

        Select Case vImageButtonType.ToUpper
            Case "datagridDelete".ToUpper
                vURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "datagridEdit".ToUpper
                vURL = proApp.UIS.puImagePath.ImageButtonEdit
            Case Else

        End Select

        GridHaeImageURL = vURL

    End Function

    ''' <summary>
    ''' Opens the shared edit page for one key quantity of the current classification system, in
    ''' update mode.
    ''' </summary>
    Private Sub Update(ByVal vID As Integer)
        Dim oParam As clsUIParameters.clsUIParamUpdateOther

        oParam = New clsUIParameters.clsUIParamUpdateOther
        oParam.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        oParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleLaajuustieto
        oParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        oParam.Edit_Editoitavan_ID = vID

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, oParam)

    End Sub

    ''' <summary>
    ''' Deletes the key quantity and returns True on success. On failure it shows the business layer
    ''' error and returns False, so the caller does not rebind.
    ''' </summary>
    Private Function Delete(ByVal vID As Integer) As Boolean
        Dim oBRL As clsBOther
        Dim vResult As Boolean

        oBRL = New clsBOther

        If oBRL.DeleteYleLaajuusTieto(vID) Then
            vResult = True
        Else
            vResult = False
            proApp.UIS.puMainForm.VirheNayta(oBRL.SBErr)
        End If

        oBRL = Nothing

        Delete = vResult

    End Function

    ''' <summary>
    ''' Opens the same edit page as Update, but in insert mode and without an ID.
    ''' </summary>
    Private Sub lnbAddKeyQuantity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddKeyQuantity.Click
        Dim oParam As clsUIParameters.clsUIParamUpdateOther

        oParam = New clsUIParameters.clsUIParamUpdateOther
        oParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleLaajuustieto
        oParam.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        oParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, oParam)
    End Sub

    ''' <summary>
    ''' Adds a confirmation prompt to each data row's delete button. Header and footer items have
    ''' ItemIndex -1 and are skipped. While DataBind is running, the reader in DataSource is
    ''' positioned on the row whose item is being created, so Tunnus and Selite describe that row.
    ''' </summary>
    Private Sub dgKeyQuantity_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgKeyQuantity.ItemCreated
        If e.Item.ItemIndex > -1 Then

            Dim oDR As SqlDataReader
            Dim s As String
            Dim vDeleteText As String

            oDR = CType(dgKeyQuantity.DataSource, SqlDataReader)

            If Not IsNothing(oDR) Then
                s = SBWebYle.YLEFormatS(oDR("Tunnus")) & " " & SBWebYle.YLEFormatS(oDR("Selite"))

                Dim btn As ImageButton = CType(e.Item.FindControl("imgDelete"), ImageButton)

                ' With an empty code and description, no prompt is added and the delete runs
                ' without confirmation.
                If Len(Trim(s)) <> 0 Then
                    ' Both values go into a JavaScript string literal inside the onclick
                    ' attribute, so marks that would break that script are removed first.
                    s = SBWebYle.YleRemoveForbiddenScriptMarks(s)
                    Dim vFilter As String = priParametrisivu.YleNimikkeisto_ID
                    vFilter = SBWebYle.YleRemoveForbiddenScriptMarks(vFilter)

                    vDeleteText = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00040, "Poistetaanko laajuustieto <1> nimikkeistöstä <2>?", s, vFilter, "")
                    btn.Attributes.Add("onclick", "return confirm('" & vDeleteText & "');")
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' The row's ID is taken from DataKeys at the clicked item's index. Edit navigates away, and
    ''' Delete rebinds the grid only after a successful delete.
    ''' </summary>
    Private Sub dgKeyQuantity_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgKeyQuantity.ItemCommand
        Dim pvDelete As Boolean
        Dim vID As Integer

        vID = talnotec.Common.Bus.SBFormat.RecoToBus_Int(dgKeyQuantity.DataKeys(e.Item.ItemIndex))

        Select Case e.CommandName
            Case "Edit"
                Update(vID)
            Case "Delete"
                pvDelete = Delete(vID)
                If pvDelete = True Then
                    BindGrid()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Returns to the library type page.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)
    End Sub

    ''' <summary>
    ''' Blocks saving while the ECE table is shown and the "-1" placeholder is selected, and writes
    ''' a localized message instead. When the table is hidden, the check always passes.
    ''' </summary>
    Private Function TarkistaTiedot() As Boolean
        Dim vTulos As Boolean

        vTulos = True

        If priParametrisivu.NaytaROLLaajuustieto = -1 AndAlso ddlROLLaajuustieto.SelectedItem.Value = "-1" Then
            vTulos = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00041, "Select ECE key quantity.", "", "", ""))
        End If

        TarkistaTiedot = vTulos

    End Function

    ''' <summary>
    ''' Saves the selected ECE key quantity for the current classification system and writes a
    ''' success message, or shows the business layer error.
    ''' </summary>
    Private Function Tallenna() As Boolean
        Dim oBRL As clsBOther
        oBRL = New clsBOther

        If oBRL.UpdateROLLaajuustieto(priParametrisivu.YleNimikkeisto_ID, ddlROLLaajuustieto.SelectedItem.Value) Then
            proApp.UIS.puMainForm.VirheKirjoita(-999997L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00042, "ECE key quantity saved.", "", "", ""))
        Else
            proApp.UIS.puMainForm.VirheNayta(oBRL.SBErr)
        End If

        oBRL = Nothing
    End Function

    ''' <summary>
    ''' Keeps the chosen ECE key quantity in the parameters so that later rebinds reselect it rather
    ''' than the Pakollinen default.
    ''' </summary>
    Private Sub ddlROLLaajuustieto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlROLLaajuustieto.SelectedIndexChanged
        If Not IsNothing(ddlROLLaajuustieto.SelectedItem) Then
            priParametrisivu.ROLLaajuustieto = ddlROLLaajuustieto.SelectedItem.Value
            priParametrisivu.AsetaViewStateen(ViewState)
        End If
    End Sub

    ''' <summary>
    ''' Returns to the library type page, as cmdCancel_Click does.
    ''' </summary>
    Private Sub lnbBack_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)
    End Sub


    Private Sub ddlNimikkeisto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlNimikkeisto.SelectedIndexChanged
        VaihdaNimikkeisto()
    End Sub

    ''' <summary>
    ''' When the classification system changes, the new ID must be stored before AsetaROLTiedot
    ''' reads its type, and the visibility flag must be set before BindGrid decides whether to fill
    ''' the ECE combo.
    ''' </summary>
    Private Sub VaihdaNimikkeisto()
        priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
        priParametrisivu.AsetaViewStateen(ViewState)

        AsetaROLTiedot()

        BindGrid()
    End Sub

    ''' <summary>
    ''' Saves only after validation passes, then rebinds so that the grid and combo reflect the
    ''' stored state.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If TarkistaTiedot() Then
            Tallenna()
            BindGrid()
        End If
    End Sub
End Class
End Namespace
