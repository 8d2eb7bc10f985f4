' Edits one record per classification that maps a source code and cost type to a target code and
' cost type, with a social-expense percentage, a description and a flag. Page_Load first restores
' the shared parameter object (selected classification ID and edit mode) from ViewState, then on
' first display fills the classification list, the two cost-type lists and the form. Changing the
' classification refills the cost-type lists and reloads the record. Saving depends on HaeTiedot
' having stored insert or update mode in ViewState earlier, and reloads the record afterwards.
Imports System.Data.SqlClient
Imports GalteDor.SBWebYleTyypit

Namespace Admin
Public Class ctfManSocExpences
    Inherits GalteDor.SBUserControl

    ''' <summary>
    ''' Holds the selected classification ID and the insert/update mode; the control is rebuilt on
    ''' every request, so Page_Load refills it from ViewState before any event handler reads it.
    ''' </summary>
    Dim priParametrisivu As New clsUIParameters.clsUIManSocExpenses

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The flag is missing only on the first request, so stored page parameters are loaded once
        ' and copied into ViewState; later postbacks read them back from ViewState.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            ' Fetches the parameter page of this type for the Finnish language code; if none is
            ' returned, a new empty parameter object is used.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuParametriSivuTyyppi.eniManSocExpences, clsBtyypit.pnuKielikoodit.pniFI), clsUIParameters.clsUIManSocExpenses)
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIManSocExpenses
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' Lists and fields are filled only on first display; on postbacks they keep their posted
        ' values.
        If Not IsPostBack Then
            'otsikkorivin täyttö
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)

            TaytaNimikkeistoCombo()
            TaytaCombot()
            HaeTiedot()
        End If

        ' Runs on every request, postbacks included.
        txtLahdeKoodi.Focus()
        AsetaDefaultButton()

    End Sub

    Private Sub AsetaDefaultButton()
        SetOnkeydown(txtLahdeKoodi, cmdSave)
        SetOnkeydown(txtKohdeKoodi, cmdSave)
        SetOnkeydown(txtSosiaalikulupros, cmdSave)
        SetOnkeydown(txtSelite, cmdSave)
    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As Object, ByVal vButton As Object)
        ' Gives the textbox an onkeydown handler that passes the save button's client ID and the
        ' key event to the client-side TrapKeydown function.
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")
    End Sub

    Private Sub TaytaNimikkeistoCombo()
        Dim liBTlaji As New clsBLibraryType

        Dim lcExcludeStr As String

        'jos ei näytetä DE versiota, poistetaan rakennusosa-laskelmatyyppi valinta
        If Not proApp.ShowDEVersion Then
            lcExcludeStr = "Tyyppi <> " & YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3, Nothing, False)
        Else
            lcExcludeStr = ""
        End If

        'Otetaan kaikki nimikkeisto
        If liBTlaji.FillLibraryTypeCombo(ddlNimikkeisto, False, "", lcExcludeStr) Then

            'Jos valittua nimikekkeistoa ei ole, niin haetaan se oletusnimikekkeisto
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) = 0 Then

                priParametrisivu.YleNimikkeisto_ID = proApp.Settings.OletusNimikkeisto
                priParametrisivu.AsetaViewStateen(ViewState)

            End If

            ' Still empty means no default classification is set either, so the first list item is
            ' used if the list has any.
            If Len(Trim(priParametrisivu.YleNimikkeisto_ID)) <> 0 Then
                SBWEBUICombo.TaytaInputComboon(ddlNimikkeisto, priParametrisivu.YleNimikkeisto_ID, (priParametrisivu.YleNimikkeisto_ID), False, True)
            Else
                'Jos ei oletusnimikekkeistoa ole niin sitten ensimmäinen pudotukselta.
                If (ddlNimikkeisto.Items.Count > 0) Then
                    ddlNimikkeisto.SelectedIndex = 0
                    priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
                    priParametrisivu.AsetaViewStateen(ViewState)
                End If
            End If

        Else
            proApp.UIS.puMainForm.VirheNayta(liBTlaji.SBErr)
        End If

        liBTlaji = Nothing

    End Sub

    Private Sub TaytaCombot()
        Dim liBCT As New clsBCostType
        Dim lcWhere As String

        ' Both cost-type lists are limited to the selected classification, so this must run after
        ' YleNimikkeisto_ID is set.
        lcWhere = "YleNimikkeisto_ID = " & YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)

        'Tehtävän tyyppien täyttö
        liBCT.FillCostTypeCombo(ddlLahdePL, lcWhere)
        liBCT.FillCostTypeCombo(ddlKohdePL, lcWhere)

    End Sub

    Private Sub HaeTiedot()

        Dim liSQLR As SqlDataReader
        Dim liBlibTyyppi As New clsBOther
        Dim lcWhere As String

        ' The connection stays open while the reader is used and is closed only after the reader
        ' is closed.
        proApp.DB.OpenConnection()

        'haetaan tiedot
        lcWhere = "YleNimikkeisto_ID = " & YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)
        liSQLR = liBlibTyyppi.ReturnYleMaararivinPeilausDataReader(lcWhere, "")

        'onko tietokannassa miten tietoa
        If Not IsNothing(liSQLR) Then

            ' Only the first returned row is read; a found row puts the form in update mode, and
            ' no row clears the fields and puts it in insert mode.
            If liSQLR.Read Then

                priParametrisivu.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationUpdate
                txtLahdeKoodi.Text = YLEFormatS(liSQLR.Item("LahdeKoodi"))
                txtKohdeKoodi.Text = YLEFormatS(liSQLR.Item("KohdeKoodi"))
                txtSelite.Text = YLEFormatS(liSQLR.Item("Selite"))
                txtSosiaalikulupros.Text = CStr(YLEFormatN(liSQLR.Item("Prosentti"), 5, Nothing, 0))

                chkKasitteleOmanaPaaryhmana.Checked = YLEFormatTF(liSQLR.Item("KasitteleOmanaPaaryhmana"))

                SBWEBUICombo.TaytaInputComboon(ddlLahdePL, YLEFormatS(liSQLR.Item("LahdePL")), YLEFormatS(liSQLR.Item("LahdePL")), True, True)
                SBWEBUICombo.TaytaInputComboon(ddlKohdePL, YLEFormatS(liSQLR.Item("KohdePL")), YLEFormatS(liSQLR.Item("KohdePL")), True, True)

            Else
                priParametrisivu.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationInsert
                txtLahdeKoodi.Text = ""
                txtKohdeKoodi.Text = ""
                txtSelite.Text = ""
                txtSosiaalikulupros.Text = ""

                chkKasitteleOmanaPaaryhmana.Checked = False
                ddlLahdePL.SelectedIndex = -1
                ddlKohdePL.SelectedIndex = -1

            End If
            liSQLR.Close()

            ' The mode is saved to ViewState so that Tallenna, on the later save postback, knows
            ' whether to insert or update.
            priParametrisivu.AsetaViewStateen(ViewState)

        Else
            proApp.UIS.puMainForm.VirheNayta(liBlibTyyppi.SBErr)
        End If

        proApp.DB.CloseConnection()
        liSQLR = Nothing
        liBlibTyyppi = Nothing

    End Sub

    Private Function Tallenna() As Boolean
        Dim libputki As New clsBOther

        Dim lcLahdePL, lcKohdePL As String

        lcLahdePL = ""
        lcKohdePL = ""
        Tallenna = True

        ' An empty string is sent for either cost type that has no selected item.
        If Not IsNothing(ddlLahdePL.SelectedItem) Then

            ' The item text is saved, and HaeTiedot later passes the stored LahdePL value back to
            ' TaytaInputComboon to select it in the list.
            lcLahdePL = ddlLahdePL.SelectedItem.Text

        End If

        If Not IsNothing(ddlKohdePL.SelectedItem) Then

            lcKohdePL = ddlKohdePL.SelectedItem.Text

        End If

        ' The mode from ViewState and the current classification decide which record is inserted
        ' or updated; on failure the business object's error is shown and False is returned.
        If libputki.UpdateYleMaararivinPeilaus(priParametrisivu.Edit_EditointiTila, txtLahdeKoodi.Text, lcLahdePL,
                                        txtKohdeKoodi.Text, lcKohdePL, CDbl(YLEFormatN(txtSosiaalikulupros.Text, 5, Nothing, 0)),
                                        priParametrisivu.YleNimikkeisto_ID, txtSelite.Text,
                                        chkKasitteleOmanaPaaryhmana.Checked) Then
            Tallenna = True

        Else
            Tallenna = False
            proApp.UIS.puMainForm.VirheNayta(libputki.SBErr)
        End If
        libputki = Nothing
    End Function

    Private Sub Takaisin()

        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)

    End Sub

    Private Function TarkistaTiedot() As Boolean

        Return True

    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)
    End Sub

    Private Sub VaihdaNimikkeisto()

        ' The new ID is written to ViewState first, because TaytaCombot and HaeTiedot both build
        ' their filters from it.
        priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
        priParametrisivu.AsetaViewStateen(ViewState)

        'codetyyppien täyttö
        TaytaCombot()

        'Perustietojen hakeminen
        HaeTiedot()


    End Sub
    Private Sub ddlNimikkeisto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlNimikkeisto.SelectedIndexChanged
        VaihdaNimikkeisto()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If TarkistaTiedot() Then
            If Tallenna() Then

                'Parametritieto uudestaan
                HaeTiedot()

                ' The success message is shown only when the save succeeded.
                proApp.UIS.puMainForm.VirheKirjoita(-999999L,
                            SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00060, "Management social expenses saved.", "", "", ""))

            End If
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        ' Leaves this control and loads the start page.
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)

    End Sub

End Class
End Namespace
