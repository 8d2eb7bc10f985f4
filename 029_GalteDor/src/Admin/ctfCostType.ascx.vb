' Lists the cost types of one selected library in a data grid and lets the user add, edit or
' delete them. Page_Load restores the page parameter object from ViewState, or fetches it on the
' first request, and on the first load fills the library combo and then binds the grid. The
' library ID in that object is the shared state: the combo handler writes it back to ViewState and
' rebinds, and grid binding, add/edit navigation and the delete confirmation all read it. Add and
' edit hand off to a separate edit page with an operation mode, while delete runs here and rebinds
' only when it succeeds.
Imports System.Web.UI
Imports talnotec.Common.Bus

Namespace Admin
Partial Public Class ctfCostType
    Inherits SBUserControl

#Region "Member variables"


    ''' <summary>
    ''' The initializer makes a fresh object on every request; Page_Load then replaces or refills it
    ''' from ViewState, so nothing should read it before Load runs.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUICostType
#End Region

#Region "Forms events"

    ''' <summary>
    ''' Column positions of dgCostType, starting from 0 for the ID column.
    ''' </summary>
    Private Enum pniSarake
        eniID = 0
        eniTyokasittely
        eniTunnus
        eniSelite
        eniSoskulupros
        eniButtons
    End Enum

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag records that parameters are already stored. On the first request they are
        ' fetched for the library-type page kind, falling back to an empty object, and persisted;
        ' later requests only read them back.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuSivuTyyppi.enuLibraryType, 0)

            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUICostType
            End If

            priParametrisivu.AsetaViewStateen(Me.ViewState)

            ' Only the flag's presence is tested, not its value.
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = clsBtyypit.pnuHyppyBoolean.eniTrue
        Else
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' The combo is filled before binding because filling may choose the library ID that
        ' BindGrid filters on.
        If Not IsPostBack Then
            imgOletus.ImageUrl = proApp.UIS.puImagePath.ImageClock()
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
            TaytaNimikkeistoCombo()
            BindGrid()
        End If
    End Sub

#End Region

#Region "Forms Functions"


#Region "Combo box filling"

    Private Sub TaytaNimikkeistoCombo()
        Dim oBLibraryType As New clsBLibraryType
        Dim strwhere As String

        ' Unless the DE version is shown, libraries of the enuRakennusosalaskelma type are left
        ' out of the combo.
        If Not proApp.ShowDEVersion Then
            strwhere = "Tyyppi <> " & YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False)
        Else
            strwhere = ""
        End If

        If oBLibraryType.FillLibraryTypeCombo(ddlNimikkeisto, False, "", strwhere) Then

            ' An empty stored ID falls back to the configured default library, which is persisted
            ' at once.
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) = 0 Then
                priParametrisivu.YleNimikkeisto_ID = proApp.Settings.OletusNimikkeisto
                priParametrisivu.AsetaViewStateen(Me.ViewState)
            End If

            'Do not fill if there are no items in table
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) Then
                ' Len's result acts as a Boolean, so any non-blank ID is selected in the combo; if
                ' the default is also blank, the first listed library is taken and stored instead.
                TaytaInputComboon(ddlNimikkeisto, priParametrisivu.YleNimikkeisto_ID, priParametrisivu.YleNimikkeisto_ID, False, True)
            ElseIf ddlNimikkeisto.Items.Count > 0 Then
                ddlNimikkeisto.SelectedIndex = 0

                priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
                priParametrisivu.AsetaViewStateen(Me.ViewState)
            End If
        Else
            ' On failure the error is shown, but Page_Load still binds the grid with whatever ID
            ' is stored.
            proApp.UIS.puMainForm.VirheNayta(oBLibraryType.SBErr)
        End If

        oBLibraryType = Nothing
    End Sub
#End Region

#Region "Grid"

    Private Sub BindGrid()
        Dim pdr As SqlClient.SqlDataReader
        Dim strwhere As String
        Dim strorderby As String
        Dim oCostType As New clsBCostType

        ' Only cost types of the current library, ordered by Tunnus.
        strwhere = "YleNimikkeisto_ID = " + YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)
        strorderby = "Tunnus"

        ' The reader must stay open through DataBind because ItemCreated reads the current row
        ' from it through DataSource; it is closed before the connection.
        proApp.DB.OpenConnection()
        pdr = oCostType.ReturnCostTypeDataReader(strwhere, strorderby)
        If Not IsNothing(pdr) Then
            Me.dgCostType.DataSource = pdr
            Me.dgCostType.DataBind()
            pdr.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(oCostType.SBErr)
        End If

        proApp.DB.CloseConnection()
        oCostType = Nothing
    End Sub

    ''' <summary>
    ''' Called from the grid markup; matching ignores case and unknown names give an empty URL.
    ''' </summary>
    Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        Dim strImageURL As String = ""

        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                strImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                strImageURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        GridHaeImageURL = strImageURL
    End Function

#Region "DML Operations"
    ''' <summary>
    ''' No data changes here; the edit page is opened in update mode with the row ID and current
    ''' library.
    ''' </summary>
    Private Sub Update(vID As Int32)
        Dim oUIEditCostType As New clsUIParameters.clsUIEditCostType

        oUIEditCostType.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        oUIEditCostType.Edit_Editoitavan_ID = vID
        oUIEditCostType.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID

        proApp.UIS.puLoadPage.EditCostTypePageLataa(Me, oUIEditCostType)
    End Sub

    Private Function Delete(vID As Int32) As Boolean
        Dim pobCostType As New clsBCostType
        Dim bSuccess As Boolean

        ' Returns False after showing the error, so the caller skips rebinding.
        If pobCostType.DeleteCostType("ID = " & YLEFormatSQLN(vID, 20, Nothing, False)) Then
            bSuccess = True
        Else
            bSuccess = False
            proApp.UIS.puMainForm.VirheNayta(pobCostType.SBErr)
        End If

        pobCostType = Nothing
        Delete = bSuccess
    End Function
#End Region

#Region "Grid filling"
    Private Sub lnbAddCostType_Click(sender As Object, e As EventArgs) Handles lnbAddCostType.Click
        Dim oUIEditCostType As New clsUIParameters.clsUIEditCostType

        oUIEditCostType.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        oUIEditCostType.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID

        proApp.UIS.puLoadPage.EditCostTypePageLataa(Me, oUIEditCostType)
    End Sub

    Private Sub dgCostType_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgCostType.ItemCreated
        ' Header and footer items have index -1 and get no confirmation.
        If e.Item.ItemIndex > -1 Then
            Dim Dr As SqlClient.SqlDataReader
            Dim strMysID As String
            Dim strPeruuta As String
            Dim strNimikkeistoNimi As String
            Dim btnPoista As WebControls.ImageButton

            ' DataSource holds the reader only during BindGrid's DataBind, positioned on the row
            ' being created; otherwise it is Nothing and the step is skipped.
            Dr = CType(dgCostType.DataSource, SqlClient.SqlDataReader)

            If Not Dr Is Nothing Then
                strMysID = YLEFormatS(Dr.Item("Tunnus")) & " " & YLEFormatS(Dr.Item("Selite"))
                btnPoista = CType(e.Item.FindControl("imgDelete"), WebControls.ImageButton)

                ' A blank label adds no confirmation to the button.
                If Len(Trim(strMysID)) Then
                    strNimikkeistoNimi = priParametrisivu.YleNimikkeisto_ID
                    ' Both texts are embedded in a JavaScript string literal, so script marks are
                    ' stripped first.
                    strMysID = YleRemoveForbiddenScriptMarks(strMysID)
                    strNimikkeistoNimi = YleRemoveForbiddenScriptMarks(strNimikkeistoNimi)

                    'VIE00043=Poistetaanko panoslaji <1> nimikkeistöstä <2>?
                    strPeruuta = SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00043, "Poistetaanko panoslaji <1> nimikkeistöstä <2>?", strMysID, strNimikkeistoNimi, "")
                    ' confirm returns false on cancel, which stops the delete button's postback.
                    btnPoista.Attributes.Add("onclick", "return confirm('" & strPeruuta & "');")
                End If
            End If
        End If
    End Sub

    Private Sub dgCostType_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgCostType.ItemCommand
        Dim pstrCommandName As String
        Dim pintEditPanoslaji As Int32
        Dim pblnReturnCode As Boolean

        ' The row's key from DataKeys, converted to Int32, identifies the cost type for both
        ' commands.
        pintEditPanoslaji = SBFormat.RecoToBus_Int(dgCostType.DataKeys(e.Item.ItemIndex))
        pstrCommandName = e.CommandName

        Select Case pstrCommandName
            Case "Edit"
                Update(pintEditPanoslaji)

            Case "Delete"
                pblnReturnCode = Delete(pintEditPanoslaji)
                ' The grid is rebound only after a successful delete.
                If pblnReturnCode Then BindGrid()
        End Select
    End Sub

    ''' <summary>
    ''' A true value gives the clock image and anything else the check-off image.
    ''' </summary>
    Function GridilleAsetaKuva(ByVal vValue As Object) As String
        Dim strImageURL As String

        If YLEFormatTF(vValue) Then
            strImageURL = proApp.UIS.puImagePath.ImageClock()
        Else
            strImageURL = proApp.UIS.puImagePath.ImageCheckOff()
        End If

        GridilleAsetaKuva = strImageURL
    End Function

    Function OnkoVisible(ByVal vValue As Object) As Boolean
        Dim pblnVisible As Boolean

        If YLEFormatTF(vValue) Then
            pblnVisible = True
        Else
            pblnVisible = False
        End If

        OnkoVisible = pblnVisible
    End Function

    Function GridilleAsetaNumero(ByVal vValue As Object) As String
        Dim pstrNumber As String

        pstrNumber = YLEFormatN(vValue, 5, "### ###.##", "")

        GridilleAsetaNumero = pstrNumber
    End Function

#End Region
#End Region
#End Region

#Region " Control events "
    Private Sub lnbBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)
    End Sub

#End Region

    ''' <summary>
    ''' The new selection is persisted before rebinding so ViewState and the grid stay consistent
    ''' across postbacks.
    ''' </summary>
    Private Sub VaihdaNimikkeisto()
        priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
        priParametrisivu.AsetaViewStateen(Me.ViewState)
        BindGrid()
    End Sub

    Private Sub ddlNimikkeisto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlNimikkeisto.SelectedIndexChanged
        VaihdaNimikkeisto()
    End Sub

End Class
End Namespace
