' Shows the classification categories of one nomenclature in a grid, in either a percent-based or
' a without-VAT mode, and opens the batch rule selection page from it. On the first request the
' parameter object comes from the application's control-parameter store, a non-blank "Percent"
' query value can override its mode, and the object is saved to ViewState with a marker. Later
' postbacks read it back from ViewState instead, so the mode and chosen nomenclature survive round
' trips. Dropdown changes write the new nomenclature back to ViewState and rebind. Grid row
' commands and the select button store a new parameter object for the selection page before
' loading it.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports talnotec.Common.Bus
Imports talnotec.DBFramework

Namespace Admin
Partial Public Class ctfECEBatch
    Inherits SBUserControl

    'Variables
    Dim prRivi As Long
    ''' <summary>
    ''' Shared state for every handler. Page_Load replaces or refills it before any control event
    ''' runs, so each handler sees the mode and nomenclature for this request.
    ''' </summary>
    Dim priParametrisivu As New clsUIParameters.clsUIECEBatch

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Parametrisivun hakeminen yms.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
            'Parametrisivu tyhjä --> asetetaan automaattisesti
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniECEBatch, 0)

            ' The store may return nothing for this form type; a default object is used then, so
            ' later code never reads Nothing.
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIECEBatch
            End If

            ' A blank or missing "Percent" value leaves the stored mode unchanged.
            If Len(Trim(Request.QueryString("Percent"))) <> 0 Then
                priParametrisivu.CalculatedWithPercent = SBFormat.UiToBus_TF(Request.QueryString("Percent"))
            End If

            'Vie parametrisivu ViewStateen
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            'Tieto page_loadissa tapahtuneesta asettamisesta, ettei enää normaalistikaan kaiva uutta parametriä sitten kun on kerran kaivettu
            Me.ViewState.Item("VMY_VS_PARAM_ASETETTU") = -1
        Else
            'Lue parametrisivu ViewStatesta
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' Headings, help text, table width and column visibility are set only on the first
        ' request.
        If Not IsPostBack Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
            TaytaNimikkeistoCombo()
            BindGrid()
            If priParametrisivu.CalculatedWithPercent Then
                lblHeading2.Text = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00001").ToString(), "Prosenttipohjaiset", "", "", "")
                lblHelp.Text = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00003").ToString(), "Prosenttipohjaiset", "", "", "")
                tblMain.Attributes("class") = "SBScalableTable"

            Else
                lblHeading2.Text = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00002").ToString(), "Alvittomat", "", "", "")
                lblHelp.Text = SBWebLanguage.FormatLanguageString(Me.GetLocalResourceObject("VIE00004").ToString(), "Prosenttipohjaiset", "", "", "")
                ' Columns 3 and 4 are shown only in percent mode. The indices follow the column
                ' order of the grid, so reordering columns must update them.
                dgBatch.Columns(3).Visible = False
                dgBatch.Columns(4).Visible = False
                tblMain.Attributes("class") = "SBNarrowTable"
            End If

        End If

    End Sub

    Private Sub TaytaNimikkeistoCombo()
        'Täytä nimikkeistovalikko
        Dim mybLibraryType As New clsBLibraryType
        ' An empty filter lists every library type.
        Dim strColsFilter As String

        ' Unless ShowDEVersion is set, the filter excludes the Rakennusosalaskelma type, formatted
        ' as a three-wide value.
        If Not proApp.ShowDEVersion Then strColsFilter = "Tyyppi <> " & SBWebYle.YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False) Else strColsFilter = ""

        If mybLibraryType.FillLibraryTypeCombo(ddlNimikkeisto, False, "", strColsFilter) Then

            'Haetaan parametrisivulta aktiviinen nimikkeisto
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) = 0 Then
                ' With no nomenclature yet, the application default is used and saved so later
                ' postbacks keep it.
                priParametrisivu.YleNimikkeisto_ID = proApp.Settings.OletusNimikkeisto
                priParametrisivu.AsetaViewStateen(Me.ViewState)
            End If

            ' Checked again because the default setting can itself be blank; in that case the
            ' first dropdown item is chosen.
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) <> 0 Then
                'Täytä ja valitse parametrisivun nimikkeistö
                SBWEBUICombo.TaytaInputComboon(ddlNimikkeisto, priParametrisivu.YleNimikkeisto_ID, priParametrisivu.YleNimikkeisto_ID, False, True)

            Else
                'Valitse ensimmäinen alue
                If ddlNimikkeisto.Items.Count > 0 Then
                    ddlNimikkeisto.SelectedIndex = 0
                    priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
                    priParametrisivu.AsetaViewStateen(Me.ViewState)
                End If
            End If

        Else
            ' If the combo cannot be filled, the error from the library type object is shown on
            ' the main form and no selection is made.
            proApp.UIS.puMainForm.VirheNayta(mybLibraryType.SBErr)

        End If
        mybLibraryType = Nothing
    End Sub

    Private Sub BindGrid()
        Dim myResult As SBFunctionResult(Of dsECE)

        ' The mode decides which dataset is loaded; both take the current nomenclature ID and
        ' connection string.
        If priParametrisivu.CalculatedWithPercent Then
            'Lasketaan prosenttipohjaisesti
            myResult = clsBLibraryType.ReturnECECalculatedWithPercentBatchDataset(priParametrisivu.YleNimikkeisto_ID, proApp.DB.ReturnConnectionString())
        Else
            'alvittomat
            myResult = clsBLibraryType.ReturnECEWithoutVATBatchDataset(priParametrisivu.YleNimikkeisto_ID, proApp.DB.ReturnConnectionString())
        End If

        If Not myResult.HasError Then
            ' The dataset holds several tables, so DataMember picks the category table that the
            ' grid rows and DataKeys come from.
            dgBatch.DataMember = "YleNimikkeistoRyhma" 'Grid aina yleCategory-dataan.
            dgBatch.DataSource = myResult.ReturnValue
            dgBatch.DataBind()
        Else
            ' The error is shown through the host page, which must be an SBPage for this cast to
            ' succeed.
            DirectCast(Me.Page, SBPage).VirheNayta(myResult.SBErr)
        End If

        myResult = Nothing


    End Sub

#Region " Grid Paging And Sorting Functions "

    ''' <summary>
    ''' The values are cell indices, so eniRules is 3, the rule column filled in
    ''' dgBatch_ItemDataBound.
    ''' </summary>
    Private Enum pniSarake
        eniID
        eniCode
        eniDescription
        eniRules
        eniSetRule
    End Enum


    Private Sub Edit()


    End Sub


    Private Sub lnbBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Returns to the library type page.
        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)

    End Sub
#End Region

    Private Sub ddlNimikkeisto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlNimikkeisto.SelectedIndexChanged
        VaihdaNimikkeisto()

    End Sub

    Private Sub VaihdaNimikkeisto()
        ' The new ID is saved to ViewState before rebinding, so later postbacks keep the chosen
        ' nomenclature.
        priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
        priParametrisivu.AsetaViewStateen(Me.ViewState)

        BindGrid()

    End Sub

    Protected Sub dgBatch_ItemCommand(source As System.Object, e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgBatch.ItemCommand

        ' Header and footer items have ItemIndex -1 and carry no data key, so they are skipped.
        If e.Item.ItemIndex <> -1 Then
            Select Case e.CommandName
                Case "RULE"
                    ' The data key of the clicked row is its category ID, converted to Integer for
                    ' the selection page.
                    Dim myYleCategory_ID As Integer = SBFormat.RecoToBus_Int(dgBatch.DataKeys(e.Item.ItemIndex))
                    EditBatchRules(myYleCategory_ID)
            End Select
        End If

    End Sub

    Private Sub EditBatchRules(ByVal vID As Integer)

        'Luodaan select parametrit
        Dim myResultParam As New clsUIParameters.clsUISelectECEBatch
        myResultParam.CalculatedWithPercent = priParametrisivu.CalculatedWithPercent
        myResultParam.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        myResultParam.Edit_Editoitavan_ID = vID
        ' The parameters are stored under the select form type with index 0 before the page loads,
        ' so the target page can fetch them the way Page_Load does here.
        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectECEBatch, myResultParam, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectECEBatch)

    End Sub

    Protected Sub dgBatch_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgBatch.ItemDataBound
        Dim myRules As String = ""

        ' Only data rows are filled, and only in percent mode, because the rule column is hidden
        ' otherwise.
        If e.Item.ItemIndex <> -1 Then
            If priParametrisivu.CalculatedWithPercent Then

                'Viedään ruleCodet pötköksi gridiin
                'Käytä hyväksi jaettua yleistä metodia mikä tuottaa englanninkielellä ruleCodeista treunalla varustetun merkkijonon.
                For Each myRulerow As dsECE.YleNimikkeistoRyhmaCalculationRuleRow In DirectCast(DirectCast(e.Item.DataItem, System.Data.DataRowView).Row, dsECE.YleNimikkeistoRyhmaRow).GetChildRows("YleNimikkeistoRyhma_YleNimikkeistoRyhmaCalculationRule")
                    myRules = SBWebYle.YLEYhdistaMJ(myRules, myRulerow.RuleCode, ", ")
                Next

                ' The joined codes replace whatever the bound column rendered in that cell.
                e.Item.Cells(pniSarake.eniRules).Text = myRules

            End If
        End If

    End Sub

    Protected Sub cmdSelectBatch_Click(sender As Object, e As System.EventArgs) Handles cmdSelectBatch.Click
        SelectBatch()
    End Sub

    Private Sub SelectBatch()

        'Luodaan select parametrit
        Dim myResultParam As New clsUIParameters.clsUISelectECEBatch
        myResultParam.CalculatedWithPercent = priParametrisivu.CalculatedWithPercent
        myResultParam.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        ' -1 means no single category is being edited, so the selection page works on the whole
        ' batch.
        myResultParam.Edit_Editoitavan_ID = -1
        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectECEBatch, myResultParam, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectECEBatch)

    End Sub
End Class
End Namespace
