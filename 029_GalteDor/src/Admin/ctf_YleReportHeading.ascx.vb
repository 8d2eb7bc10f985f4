' Lists the report headings that belong to one selected nimikkeistö and lets the user add, edit or
' delete them. Page_Load restores the page parameters (priParametrisivu) from ViewState, or builds
' them on the first request, and only then fills the combo and the grid, so every later handler
' reads the selected YleNimikkeisto_ID from them. Whenever that ID changes, the parameters are
' written back to ViewState so they survive postbacks. Add and edit hand the ID over to another
' page, while delete runs here and rebinds the grid only when it succeeds.
Imports TalnotecCommonLib.WebbiLibrary
Imports TalnotecCommonLib
Imports TalnotecCommonLib.YleLibrary
Imports System.Data.SqlClient


Namespace Admin
Partial Class ctfYleReportHeading

    Inherits SBUserControl


    ''' <summary>
    ''' Cell indexes of the grid columns; eniPoista must match the position of the delete column,
    ''' because ItemCreated attaches the confirmation script to that cell.
    ''' </summary>
    Private Enum pniSarake
        ' Tyyppi VBN-Detail  
        eniSelite = 0
        eniJarjestys = 1
        eniMuuta = 2
        eniPoista = 3
    End Enum


    ''' <summary>
    ''' Replaced or refreshed in Page_Load before any other handler runs, so handlers see either the
    ''' stored parameters or the ViewState copy.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIYleReportHeading


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '+----------------------------------------------------------------------
        ' Tehdãn alkuHaku kerran 
        'ViewState("XXXX") ei voi hakea ennen ctf_Create-kutsua initialisoivassa Page_Load:ssa
        ' vaan vasta muissa:
        ' https://www.codeproject.com/Articles/5825/ASP-NET-viewstate-insight-for-the-beginner
        'The view state is available after the page initialization phase.
        '  Note  When you create custom controls and custom pages, you have to write your own save and load methods for control state. 
        '---------------------------------------------------------------
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            'tehdãn alkuHaku kerran
            '     priParametrisivu ei initialisoitu Page_Load:ssa vaan vasta muissa:
            '  https://www.codeproject.com/Articles/5825/ASP-NET-viewstate-insight-for-the-beginner
            'The view state is available after the page initialization phase.
            '  Note  When you create custom controls and custom pages, you have to write your own save and load methods for control state. 
            '---------------------------------------------------------------

            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniYleReportHeading, 0), clsUIParameters.clsUIYleReportHeading)
            ' A missing stored parameter set falls back to an empty one, which leaves
            ' YleNimikkeisto_ID blank for TaytaNimikkeistoCombo to fill in.
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIYleReportHeading
            End If


            priParametrisivu.AsetaViewStateen(ViewState)
            ' Marks the parameters as saved, so later requests take the Else branch and reload
            ' them from ViewState instead of asking for them again.
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If
        ' The combo and the grid keep their contents across postbacks, so they are filled only on
        ' the first request; later changes come through VaihdaNimikkeisto or after a delete.
        If IsPostBack = False Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
            TaytaNimikkeistoCombo()
            BindGrid()
        End If
    End Sub


    Private Sub TaytaNimikkeistoCombo()
        Dim oLib As clsBLibraryType = New clsBLibraryType
        Const cvnuTyyppi As clsBtyypit.enuNimikkeistoTyyppi = clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma
        Dim Filter1 As String
        Dim vyOK As Boolean

        ' Limits the combo to library types of the enuRakennusosalaskelma kind.
        Filter1 = "Tyyppi = " & SBWebYle.YLEFormatSQLN(cvnuTyyppi, 3, Nothing, False)
        vyOK = oLib.FillLibraryTypeCombo(ddlNimikkeisto, False, "", Filter1)
        If vyOK Then
            ' With no stored selection, the configured default is used only if the combo actually
            ' holds that value, so a stale setting cannot select a missing item.
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) = 0 Then
                Dim vyDef As String
                vyDef = proApp.Settings.OletusNimikkeisto
                If SBWEBUICombo.EtsiComboValue(ddlNimikkeisto, vyDef) <> -1 Then
                    priParametrisivu.YleNimikkeisto_ID = vyDef
                    priParametrisivu.AsetaViewStateen(ViewState)
                End If
            End If
            ' A non-zero length counts as True, so the stored ID is selected in the combo;
            ' otherwise the first item becomes the selection and is saved.
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) Then
                SBWEBUICombo.TaytaInputComboon(ddlNimikkeisto, priParametrisivu.YleNimikkeisto_ID, priParametrisivu.YleNimikkeisto_ID, False, False)
            Else
                If ddlNimikkeisto.Items.Count > 0 Then
                    ddlNimikkeisto.SelectedIndex = 0
                    priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
                    priParametrisivu.AsetaViewStateen(ViewState)
                End If
            End If
        Else
            ' A failed fill leaves the combo and the stored selection unchanged and only shows the
            ' library error.
            proApp.UIS.puMainForm.VirheNayta(oLib.SBErr)
        End If
        oLib = Nothing
    End Sub


    Private Sub BindGrid()
        Dim Reader As SqlDataReader
        Dim oLib As clsBOther = New clsBOther
        Dim cvyFilter1 As String
        Dim cvyOrder As String


        ' Only headings of the currently selected nimikkeistö are shown, sorted by Description.
        cvyFilter1 = "Ylenimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)
        cvyOrder = "Description"
        ' The connection has to stay open while the grid reads the data reader, so it is closed
        ' only after DataBind and Reader.Close.
        proApp.DB.OpenConnection()
        Reader = oLib.ReturnYleReportHeadingDataReader(cvyFilter1, cvyOrder)
        If Not IsNothing(Reader) Then
            ' ItemCreated reads the current row from this reader during DataBind, so the grid must
            ' be bound straight to the reader.
            dgYleReportHeading.DataSource = Reader
            dgYleReportHeading.DataBind()
            Reader.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(oLib.SBErr)
        End If
        proApp.DB.CloseConnection()
        oLib = Nothing
    End Sub

    ''' <summary>
    ''' The button type is compared case-insensitively; any type other than delete or edit gets an
    ''' empty URL.
    ''' </summary>
    Function GridHaeImageURL(ByVal vImageButtonType As String) As String
        GridHaeImageURL = ""
        Select Case vImageButtonType.ToUpper()
            Case "DATAGRIDDELETE"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                GridHaeImageURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select
    End Function

    ''' <summary>
    ''' Sends the row's ID to the shared update page in update mode; nothing is saved here.
    ''' </summary>
    Private Sub Update(ByVal vID As Integer)
        'tãnne vois tehdã myös controlin sisään
        Dim oParam As New clsUIParameters.clsUIParamUpdateOther
        oParam.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        oParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleReportHeading
        oParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        oParam.Edit_Editoitavan_ID = vID
        proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, oParam)
    End Sub

    ''' <summary>
    ''' The caller rebinds the grid only when this returns True; on failure the library error is
    ''' shown and the grid is left as it is.
    ''' </summary>
    Private Function Delete(ByVal vID As Integer) As Boolean
        Dim oLib As clsBOther = New clsBOther
        If oLib.DeleteYleReportHeading(vID) Then
            Delete = True
        Else
            Delete = False
            proApp.UIS.puMainForm.VirheNayta(oLib.SBErr)
        End If
        oLib = Nothing
    End Function

    Private Sub Add()
        'tãnne vois tehdã myös controlin sisään
        Dim oParam As New clsUIParameters.clsUIParamUpdateOther
        ' A heading cannot be added without a selected nimikkeistö; otherwise error -999997 is
        ' shown with the localized message and no page is loaded.
        If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) Then
            oParam.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
            oParam.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleReportHeading
            oParam.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
            proApp.UIS.puLoadPage.UpdateOtherPageLataa(Me, oParam)
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999997L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00345, "Valitse nimikkeistö ensin.", "", "", ""))
        End If
    End Sub

    Private Sub lnbAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAdd.Click
        Add()
    End Sub


    Private Sub dgYleReportHeading_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgYleReportHeading.ItemCreated
        'DataGridin dgYleReportHeading.ItemCreated-event: 
        ' Delete nappien vahvistustekstin lisãys
        '+------------------------------------------------------------------
        If e.Item.ItemIndex > -1 Then
            Dim cvyNimi As String
            Dim proReader As SqlDataReader
            Dim vyText As String

            ' DataSource holds the reader only while BindGrid is binding, and the reader then sits
            ' on the row being created; on postbacks without binding it is Nothing and the step is
            ' skipped.
            proReader = CType(dgYleReportHeading.DataSource, SqlClient.SqlDataReader)
            If proReader IsNot Nothing Then
                cvyNimi = SBWebYle.YLEFormatS(proReader("Description"))
                If Len(Trim(cvyNimi)) Then
                    vyText = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00258, "Poistetaanko otsikkoryhmä <1> nimikkeistöstä <2>?", cvyNimi, priParametrisivu.YleNimikkeisto_ID, "")
                    ' The text is JavaScript-encoded before it goes inside the quoted confirm
                    ' call, and cancelling the dialog returns false, which stops the delete
                    ' postback.
                    e.Item.Cells(pniSarake.eniPoista).Attributes.Add("onclick", "return confirm('" & System.Web.HttpUtility.JavaScriptStringEncode(vyText) & "');")
                End If
            End If

        End If
    End Sub

    Private Sub dgYleReportHeading_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgYleReportHeading.ItemCommand
        Dim vvID As Integer

        ' The row ID comes from the grid's DataKeys at the clicked item's index, so it is valid
        ' only while the grid still holds the rows of the last bind.
        vvID = SBWebYle.YLEFormatN(dgYleReportHeading.DataKeys(e.Item.ItemIndex), 20, Nothing, 0) ' Luetttu orvoksi
        Select Case e.CommandName
            Case "Edit"
                Update(vvID)
            Case "Delete"
                If Delete(vvID) Then
                    BindGrid()
                End If
        End Select
    End Sub

    Private Sub ddlNimikkeisto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlNimikkeisto.SelectedIndexChanged
        VaihdaNimikkeisto()
    End Sub

    Private Sub VaihdaNimikkeisto()
        ' The new selection is saved to ViewState before rebinding, so later postbacks and Add use
        ' the same nimikkeistö as the grid shows.
        priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
        priParametrisivu.AsetaViewStateen(ViewState)
        BindGrid()
    End Sub


End Class
End Namespace
