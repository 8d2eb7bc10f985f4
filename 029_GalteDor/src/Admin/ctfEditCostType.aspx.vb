' Lets an admin create a new cost type or edit an existing one, depending on the edit mode held in
' the page parameters. On the first request the parameters are fetched from the application's
' parameter store and copied into ViewState. On postbacks they are read back from ViewState, so
' Page_Load must run before any handler that uses priParametrisivu. The form is filled only on
' non-postback requests, and in edit mode the existing row is read from the database. Save
' validates, writes through the business object, and on success returns to the cost type list;
' cancel returns without saving.
Option Strict Off
Option Explicit On

Namespace Admin
Public Class ctfEditCostType
    Inherits SBUserControl

#Region "Initialization"
    'Paikalliset muuttujat tyyppimäärittelyineen, COMMON osan ulkopuolelle.
    Dim priParametrisivu As New clsUIParameters.clsUIEditCostType

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A non-Nothing marker means the parameters were already stored in ViewState on an earlier
        ' request, so only the first request reads from the parameter store.
        If IsNothing(Me.ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then
            'Page REQUEST : Tiedot haetaan page requestistä ja talletetaan viewstateen
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditCostType, 0)
            If IsNothing(priParametrisivu) Then
                'Ensimmäisellä kierroksella jos viewstate on ollut disabloitu
                priParametrisivu = New clsUIParameters.clsUIEditCostType
            End If
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            ' The marker is set only after the parameters are stored, so the next postback takes
            ' the ViewState branch.
            Me.ViewState.Item("VMY_VS_PARAM_ASETETTU") = -1
        Else
            'Page POSTBACK : Tiedot haetaan viewstatesta
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        'Pagen initialisointi
        If Not IsPostBack Then
            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
            LomakeTayta()
        End If

        'Focus
        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            txtTunnus.Focus()
        Else
            ' In edit mode txtTunnus is disabled by LomakeTayta, so focus goes to the description
            ' instead.
            txtSelite.Focus()
        End If

        'Numeerisen kentän varmistus
        txtSosiaalikulupros.Attributes.Add("OnKeyPress", "return IsNumeric(event)")

        AsetaDefaultButton()
    End Sub

    Private Sub AsetaDefaultButton()
        ' Each text box passes the save button's client ID to the client-side TrapKeydown handler,
        ' tying key presses in these fields to cmdSave.
        SetOnkeydown(txtTunnus, cmdSave)
        SetOnkeydown(txtSelite, cmdSave)
        SetOnkeydown(txtSosiaalikulupros, cmdSave)
    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As System.Web.UI.WebControls.TextBox, ByVal vButton As System.Web.UI.WebControls.Button)
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" & vButton.ClientID & ",event)")
    End Sub

#Region "Lomaketiedot"

    Private Sub LomakeTayta()
        'Otsikko
        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            ' The classification ID is passed as the first substitution value, matching the <1>
            ' placeholder in the fallback text.
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00050, "Uusi panoslaji - <1>", priParametrisivu.YleNimikkeisto_ID, "", "")
        Else
            ' The ID is locked when editing, which is why TarkistaTiedot checks for duplicates
            ' only on insert.
            txtTunnus.Enabled = False
            HaeTiedot()
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00051, "Muokkaa panoslajia - <1>", priParametrisivu.YleNimikkeisto_ID, "", "")
        End If
    End Sub

    Private Sub HaeTiedot()
        Dim SDR As SqlClient.SqlDataReader
        Dim objCostType As New clsBCostType
        Dim strSelite As String

        ' The reader is closed before the connection, and the connection is closed even when no
        ' reader comes back and the error is shown.
        proApp.DB.OpenConnection()

        ' The filter selects the row by the edited ID, and only the first row read fills the form;
        ' if no row matches, the fields stay empty.
        strSelite = "ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
        SDR = objCostType.ReturnCostTypeDataReader(strSelite, "")

        If Not IsNothing(SDR) Then
            If SDR.Read Then
                txtTunnus.Text = SBWebYle.YLEFormatS(SDR.Item("Tunnus"))
                txtSelite.Text = SBWebYle.YLEFormatS(SDR.Item("Selite"))
                chkTyokasittely.Checked = SBWebYle.YLEFormatTF(SDR.Item("Tyokasittely"))
                txtSosiaalikulupros.Text = talnotec.Common.Bus.SBFormat.RecoToUi_Dbl(SDR.Item("Sosiaalikulupros"), 999)
            End If
            SDR.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(objCostType.SBErr)
        End If

        proApp.DB.CloseConnection()

        'Siivous
        SDR = Nothing
        objCostType = Nothing
    End Sub

#End Region

#Region "Lomakkeen kutsuminen"


    Private Function Tallenna() As Boolean
        Dim lobjCostType As New clsBCostType
        Dim pobjCostType As New ciCostType
        Tallenna = True

        ' The same ID is set for insert and update; UpdateCostType receives the edit mode and
        ' decides which operation to run.
        pobjCostType.ID = priParametrisivu.Edit_Editoitavan_ID

        'Tyyppi
        pobjCostType.Tunnus = txtTunnus.Text
        pobjCostType.Selite = txtSelite.Text
        pobjCostType.TyoKasittely = chkTyokasittely.Checked
        ' The key-press filter only limits typing, so the text is still converted to a double
        ' here.
        pobjCostType.SosiaaliKuluPros = talnotec.Common.Bus.SBFormat.UiToBus_Dbl(txtSosiaalikulupros.Text)
        pobjCostType.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID

        'Update request
        If lobjCostType.UpdateCostType(priParametrisivu.Edit_EditointiTila, pobjCostType) Then
            Tallenna = True
        Else
            Tallenna = False
            proApp.UIS.puMainForm.VirheNayta(lobjCostType.SBErr)
        End If

        'Siivous
        lobjCostType = Nothing
    End Function

    Private Sub Takaisin()
        Dim lobjUICostType As New clsUIParameters.clsUICostType
        lobjUICostType.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        ' Passing the classification ID back makes the list page reopen on the same
        ' classification.
        proApp.UIS.puLoadPage.CostTypePageLataa(Me, lobjUICostType)
    End Sub

    ''' <summary>
    ''' An ID that is empty or only spaces fails first (code -999999); a duplicate ID fails next
    ''' (code -999997), checked only in insert mode, and each failure stops at the first error.
    ''' </summary>
    Private Function TarkistaTiedot() As Boolean
        Dim lobjCostType As New clsBCostType
        TarkistaTiedot = True

        'Tarkistetaan onko Tunnus syötetty
        If Len(Trim(txtTunnus.Text)) = 0 Then
            TarkistaTiedot = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00052, "Enter ID.", "", "", ""))
            Exit Function
        End If

        'Oletustunnus
        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert _
         AndAlso lobjCostType.DoesCostTypeExist(txtTunnus.Text, priParametrisivu.YleNimikkeisto_ID) Then
            TarkistaTiedot = False
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00053, "Resource type already exists.", "", "", ""))
            Exit Function
        End If

        'Siivous
        lobjCostType = Nothing
    End Function

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Navigation happens only when both validation and save succeed; otherwise the page stays
        ' open showing the error.
        If TarkistaTiedot() Then
            If Tallenna() Then
                Takaisin()
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Takaisin()
    End Sub
#End Region
End Class
End Namespace
