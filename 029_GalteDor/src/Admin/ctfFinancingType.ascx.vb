' Admin user control that lists financing types in a DataGrid and lets the user add, edit or
' delete them. Page_Load restores the page's parameter object from ViewState, or fetches and
' stores it on the first load, and binds the grid only on the initial request. BindGrid reads the
' rows through a data reader while a database connection is open, and ItemCreated reads that same
' reader to build each row's delete confirmation. ItemCommand sends Edit to Update, which opens
' the shared update page, and sends Delete to Delete, rebinding the grid only after a successful
' deletion.
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Admin

    Public Class ctfFinancingType
        Inherits SBUserControl
        Protected WithEvents CtlFormHeader1 As ctlFormHeader
        Protected WithEvents lblHeading2 As Label
        Protected WithEvents Label1 As Label
        Protected WithEvents lnbAddFinancingType As LinkButton
        Protected WithEvents Label2 As Label
        Protected WithEvents lblHelp As Label
        Protected WithEvents dgFinancingType As DataGrid

#Region " Web Form Designer Generated Code "
        'Tehdään parametrisivu vastaava luokka
        Private priParametrisivu As New clsUIParameters.clsUIFinancingType

#End Region

        ''' <summary>
        ''' Zero-based column indexes of dgFinancingType: eniTunnus = 0 is used to style the first
        ''' column, and the later members count up to 1 and 2.
        ''' </summary>
        Private Enum pniSarake
            eniTunnus = 0
            eniYleRahoitusmuoto_ID
            eniButtons
        End Enum

        Private Sub Page_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

            ' A missing flag means the parameters are not yet in this control's ViewState, so they
            ' are fetched and saved. On each later postback the flag is set, and the saved values
            ' are read back instead.
            If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
                'luodaan uusi luokka ja puretaan viewstatettiin jääneet arvot
                priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsUIParameters.enuCTFParamSivunNimi.eniYleTyyppi, 0)
                ' Falls back to a fresh parameter object when none is returned.
                If IsNothing(priParametrisivu) Then
                    priParametrisivu = New clsUIParameters.clsUIFinancingType
                End If
                'saksitaan asetukset tietomuuttujaan sekä paketoidaan viewstate tietomuuttuja
                priParametrisivu.AsetaViewStateen(ViewState)
                ViewState("VMY_VS_PARAM_ASETETTU") = -1
            Else
                'puretaan viewstate
                priParametrisivu.LueViewStatesta(ViewState)
            End If

            ' Styling and binding happen only on the first request. On postbacks the grid is
            ' rebuilt from its own ViewState and is rebound only after a successful delete.
            If Not IsPostBack Then
                dgFinancingType.Columns(pniSarake.eniTunnus).ItemStyle.CssClass = "SBTableBold"
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                BindGrid()
            End If
        End Sub

        ''' <summary>
        ''' Fills the grid with every financing type, unfiltered, sorted by Tunnus then ID. The
        ''' connection is opened before the query because the reader depends on it, and the reader
        ''' is closed before the connection. A Nothing reader signals a read failure, and
        ''' lovBOther.SBErr is shown instead of binding.
        ''' </summary>
        Private Sub BindGrid()
            Dim lodrFinancingType As SqlClient.SqlDataReader
            Dim lovBOther As New clsBOther
            Dim lostrSort, lostrWhereCriterias As String

            lostrWhereCriterias = ""
            lostrSort = "Tunnus, ID"

            proApp.DB.OpenConnection()
            lodrFinancingType = lovBOther.ReturnYleRahoitusMuotoDataReader(lostrWhereCriterias, lostrSort)
            If Not IsNothing(lodrFinancingType) Then
                dgFinancingType.DataSource = lodrFinancingType
                dgFinancingType.DataBind()
                lodrFinancingType.Close()
            Else
                'jos palautettu reader on NULL, niin tarkoittaa että lukuun on tullut joku odottamaton virhe -> näytetään se
                proApp.UIS.puMainForm.VirheNayta(lovBOther.SBErr)
            End If
            proApp.DB.CloseConnection()

            lovBOther = Nothing
        End Sub

        ''' <summary>
        ''' Returns the image path for a grid button type, compared case-insensitively, so
        ''' "DataGridEdit" gives the edit image. Any other value yields an empty string.
        ''' </summary>
        Function GridHaeImageURL(ByVal vImageButtonType As String) As String
            GridHaeImageURL = ""

            Select Case vImageButtonType.ToUpper
                Case "DATAGRIDDELETE" : GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonDelete
                Case "DATAGRIDEDIT" : GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonEdit
            End Select

        End Function

        ''' <summary>
        ''' Opens the shared update page in update mode for the given ID, with the financing-type
        ''' form selected.
        ''' </summary>
        Private Sub Update(ByVal vYleHankeTyyppi_ID As String)
            Dim lovParams As New clsUIParameters.clsUIParamUpdateOther

            lovParams.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleRahoitusMuoto
            lovParams.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
            lovParams.Edit_Editoitavan_ID = vYleHankeTyyppi_ID

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, lovParams)
        End Sub

        ''' <summary>
        ''' Returns True only when no project uses the type and the delete succeeds. A failed delete
        ''' shows lovBOther.SBErr. A type that is in use gets a localized message instead, and
        ''' nothing is deleted.
        ''' </summary>
        Private Function Delete(ByVal vYleRahoitusMuoto_ID As String) As Boolean

            Dim lovBOther As New clsBOther

            Delete = False

            If lovBOther.IsFinancingTypeInUseWithProjects(vYleRahoitusMuoto_ID) = False Then
                If lovBOther.DeleteYleRahoitusMuoto(vYleRahoitusMuoto_ID) = True Then
                    Delete = True
                Else
                    proApp.UIS.puMainForm.VirheNayta(lovBOther.SBErr)
                End If
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00349, "Rahoitustyyppi on käytössä hankkeilla. Ei voida poistaa.", "", "", ""))
            End If

            lovBOther = Nothing

        End Function

        ''' <summary>
        ''' Opens the same update page as Update, but in insert mode and with no ID.
        ''' </summary>
        Private Sub lnbAddFinancingType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbAddFinancingType.Click
            Dim lovParams As New clsUIParameters.clsUIParamUpdateOther

            lovParams.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleRahoitusMuoto
            lovParams.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert

            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, lovParams)
        End Sub

        Private Sub dgFinancingType_ItemCreated(sender As Object, e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgFinancingType.ItemCreated

            ' Header and footer items have ItemIndex -1 and get no confirmation.
            If e.Item.ItemIndex > -1 Then

                Dim lodrFinancingType As SqlClient.SqlDataReader
                Dim lostrScript, lostrMessage As String
                Dim lovDeleteButton As ImageButton

                ' DataSource holds the reader only while BindGrid is binding, so the script is
                ' attached only then. During binding the reader sits on the row whose item is
                ' being created, so Tunnus and ID belong to that row. On postbacks without
                ' binding, DataSource is Nothing and this step is skipped.
                lodrFinancingType = dgFinancingType.DataSource()

                If Not (lodrFinancingType Is Nothing) Then

                    lovDeleteButton = e.Item.FindControl("imgDelete")

                    lostrMessage = SBWebYle.YLEFormatS(lodrFinancingType("Tunnus")) + " " + SBWebYle.YLEFormatS(lodrFinancingType("ID"))
                    ' If both values format to blank, no confirmation is added and the button
                    ' deletes without asking.
                    If Len(Trim(lostrMessage)) <> 0 Then
                        lostrMessage = SBWebYle.YleRemoveForbiddenScriptMarks(lostrMessage)
                        lostrScript = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00019, "Delete financing type <1>?", lostrMessage, "", "")
                        ' Returning the confirm result cancels the postback when the user
                        ' declines, so ItemCommand never receives that Delete.
                        lovDeleteButton.Attributes.Add("onclick", "return confirm('" & lostrScript & "');")
                    End If
                End If

            End If

        End Sub

        Private Sub dgFinancingType_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgFinancingType.ItemCommand
            If e.Item.ItemIndex <> -1 Then

                Dim llSelectedID As String
                Dim lostrCommand As String

                ' DataKeys holds each row's key field, indexed by item position, so the ID is
                ' available on postback without rebinding.
                llSelectedID = SBWebYle.YLEFormatS(dgFinancingType.DataKeys(e.Item.ItemIndex))

                lostrCommand = e.CommandName
                Select Case lostrCommand
                    Case "Edit" : Update(llSelectedID)
                    ' The grid is reloaded only when the delete succeeded. A failure leaves the
                    ' current rows and the shown error in place.
                    Case "Delete" : If Delete(llSelectedID) = True Then BindGrid()
                End Select
            End If
        End Sub

    End Class
End Namespace
