' Edits one batch row with a name, a formula and three type choices, either as a new row or as an
' existing row found by its name. On the first load the control fetches its parameter object from
' puCTFParameters and stores it in ViewState; on later postbacks it reads the object back from
' ViewState. On the first non-postback request LomakeTayta fills the combos and either presets
' them for insert or loads the stored row through HaeTiedot. Save runs TarkistaTiedot, then
' Tallenna, and navigates back through Takaisin only when both succeed; Cancel navigates back
' directly.
Imports GalteDor.SBBaseCtl
Imports GalteDor.SBCtl

Namespace Admin
Public Class ctfEditTenderOtherBatch
    Inherits SBUserControl

    ''' <summary>
    ''' Holds the edit mode and the edited row's ID. It is replaced or restored in Page_Load on
    ''' every request, so its initial New value is only a placeholder.
    ''' </summary>
    Dim priParametrisivu As New clsUIParameters.clsUIEditTenderOtherBatch

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put user code to initialize the page here

        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.pnuViewStatet.eniEditTenderOtherBatch, 0)

            ' When no parameters are returned for this key, a default object is used, so the form
            ' still opens in the mode that object carries.
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIEditTenderOtherBatch()
            End If
            ' Postbacks then restore the same mode and ID from ViewState instead of asking
            ' puCTFParameters again.
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewSTatesta(ViewState)
        End If

        ' The form is filled only once, so that a postback does not overwrite what the user has
        ' typed or selected.
        If Not IsPostBack Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            LomakeTayta()
        End If

        txtName.Focus()

        AsetaDefaultButton()
    End Sub

    Private Sub AsetaDefaultButton()
        ' Enter in either text box is handed to the client script TrapKeydown together with the
        ' save button's ClientID.
        SetOnkeydown(txtName, cmdSave)
        SetOnkeydown(txtFormula, cmdSave)

    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As Object, ByVal vButton As Object)
        ' The parameters are late-bound Objects, so a caller must pass controls that expose
        ' Attributes and ClientID, or the call fails at run time.
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" & vButton.ClientID & ",event)")
    End Sub

    Private Sub LomakeTayta()
        Dim mcllLibrary As New clsBLibraryType

        ' The combos must be filled before anything is selected, because both the insert presets
        ' and HaeTiedot need their items.
        TaytaCombot()

        ' Only insert mode skips loading; any other mode reads the stored row.
        If priParametrisivu.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationInsert Then

            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00314, "Uusi erärivi", "", "", "")

            ' Index 0 is the first item TaytaCombot adds, the one with value 0.
            ddlTypeA.SelectedIndex = 0
            ddlTypeB.SelectedIndex = 0
            ddlTypeC.SelectedIndex = 0

        Else
            HaeTiedot()

            ' The edited row's ID replaces <1> in the heading.
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00315, "Muokkaa eräriviä - <1>", priParametrisivu.Edit_Editoitavan_ID, "", "")
        End If
    End Sub

    ''' <summary>
    ''' Each combo receives the same three items in the same order, with values 0, 1 and 2, so the
    ''' value of an item equals its index.
    ''' </summary>
    Private Sub TaytaCombot()
        Dim vNimi As String
        Dim vArvo As Integer

        vNimi = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00311, "Ei käytetä", "", "", "")
        vArvo = 0
        SBWEBUICombo.LisaaTietueComboon(ddlTypeA, vNimi, vArvo, -1)
        SBWEBUICombo.LisaaTietueComboon(ddlTypeB, vNimi, vArvo, -1)
        SBWEBUICombo.LisaaTietueComboon(ddlTypeC, vNimi, vArvo, -1)

        vNimi = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00312, "Luku", "", "", "")
        vArvo = 1
        SBWEBUICombo.LisaaTietueComboon(ddlTypeA, vNimi, vArvo, -1)
        SBWEBUICombo.LisaaTietueComboon(ddlTypeB, vNimi, vArvo, -1)
        SBWEBUICombo.LisaaTietueComboon(ddlTypeC, vNimi, vArvo, -1)

        vNimi = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00313, "Prosenttiluku", "", "", "")
        vArvo = 2
        SBWEBUICombo.LisaaTietueComboon(ddlTypeA, vNimi, vArvo, -1)
        SBWEBUICombo.LisaaTietueComboon(ddlTypeB, vNimi, vArvo, -1)
        SBWEBUICombo.LisaaTietueComboon(ddlTypeC, vNimi, vArvo, -1)
    End Sub

    Private Sub HaeTiedot()
        Dim mclsBOther As New clsBOther
        Dim mdtrTemp As SqlClient.SqlDataReader
        Dim mstrWhere As String

        proApp.DB.OpenConnection()

        ' The row is located by its Nimi column, so Edit_Editoitavan_ID holds the row's name. For
        ' example, the ID X gives the filter Nimi = followed by X as formatted by YLEFormatSQLS.
        mstrWhere = "Nimi = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
        mdtrTemp = mclsBOther.ReturnYleMuutEratDataReader(mstrWhere, "")

        If Not IsNothing(mdtrTemp) Then
            ' Only the first matching row is read. If there is none, the fields keep their empty
            ' or first-item state.
            If mdtrTemp.Read Then
                txtName.Text = SBWebYle.YLEFormatS(mdtrTemp("Nimi"))
                txtFormula.Text = SBWebYle.YLEFormatS(mdtrTemp("Kaava"))

                SBWEBUICombo.TaytaInputComboon(ddlTypeA, "", SBWebYle.YLEFormatN(mdtrTemp("KerroinTyyppiA"), 3, Nothing, 0), False, True)
                SBWEBUICombo.TaytaInputComboon(ddlTypeB, "", SBWebYle.YLEFormatN(mdtrTemp("KerroinTyyppiB"), 3, Nothing, 0), False, True)
                SBWEBUICombo.TaytaInputComboon(ddlTypeC, "", SBWebYle.YLEFormatN(mdtrTemp("KerroinTyyppiC"), 3, Nothing, 0), False, True)
            End If
            ' The reader is closed before the connection is closed at the end of the method.
            mdtrTemp.Close()
        Else
            ' A Nothing reader means the query failed. The business object's SBErr is shown, and
            ' the connection is still closed.
            proApp.UIS.puMainForm.VirheNayta(mclsBOther.SBErr)
        End If

        proApp.DB.CloseConnection()
        mdtrTemp = Nothing
        mclsBOther = Nothing
    End Sub

    ''' <summary>
    ''' Returns True unless UpdateYleMuutErat reports failure. The combo values, 0 to 2, are
    ''' converted with CInt, and the original ID is passed alongside the possibly changed name.
    ''' </summary>
    Private Function Tallenna() As Boolean
        Dim mcllOther As New clsBOther
        Tallenna = True

        If Not mcllOther.UpdateYleMuutErat(priParametrisivu.Edit_EditointiTila, txtName.Text, txtFormula.Text, CInt(ddlTypeA.SelectedItem.Value), CInt(ddlTypeB.SelectedItem.Value), CInt(ddlTypeC.SelectedItem.Value), priParametrisivu.Edit_Editoitavan_ID) Then
            Tallenna = False
            proApp.UIS.puMainForm.VirheNayta(mcllOther.SBErr)
        End If
        mcllOther = Nothing
    End Function

    Private Sub Takaisin()
        proApp.UIS.puLoadPage.TenderOtherPatchPageLataa(Me)
    End Sub

    Private Function TarkistaTiedot() As Boolean
        TarkistaTiedot = True

        ' A name made only of spaces trims to length 0 and is rejected as well.
        If Len(Trim(txtName.Text)) = 0 Then
            TarkistaTiedot = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00316, "Anna erän nimi.", "", "", ""))
        End If
    End Function

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The steps run in order: validate, then save, and navigate away only when both succeed.
        ' On failure the page stays open with the error shown.
        If TarkistaTiedot() Then
            If Tallenna() Then
                Takaisin()
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Leaves without validating or saving anything.
        Takaisin()
    End Sub

End Class
End Namespace
