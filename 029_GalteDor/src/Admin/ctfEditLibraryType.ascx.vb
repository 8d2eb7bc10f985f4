' Lets the user create a new library type record or edit an existing one. Page_Load restores the
' edit parameters, which are the edit mode and the ID being edited. On the first request it
' fetches them from the parameter store and keeps them in ViewState; on postbacks it reads them
' back. On the first load LomakeTayta fills the form, calling HaeTiedot in edit mode to load the
' stored record. Save runs TarkistaTiedot, then Tallenna, and returns to the library type page
' only after both succeed; Cancel returns straight away.
Imports System.Web.UI.WebControls
Imports GalteDor.Admin.clsBTyypit

Namespace Admin
Public Class ctfEditLibraryType
    Inherits SBUserControl

    ''' <summary>
    ''' Starts as a default instance on every request, then Page_Load either replaces it or fills it
    ''' from ViewState, so its edit mode and ID are valid only after Page_Load has run.
    ''' </summary>
    Dim priParametrisivu As clsUIParameters.clsUIEditLibraryType = New clsUIParameters.clsUIEditLibraryType

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------------------------------------------------------------
        '   Sivun päiväysfunktio
        '----------------------------------------------------------------
        '   Muuttuja: Void

        'Kutsuu myös perityn luokan tarvitsemat event-handlerit
        '----------------------------------------------------------------

        If IsNothing(ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then
            ' The marker key is missing only on the first request. Parameters are fetched for the
            ' eniEditLibraryType form with index 0, and a default object is used if none comes
            ' back.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditLibraryType, 0), clsUIParameters.clsUIEditLibraryType) 'Editoitava ja editointitila
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIEditLibraryType 'Täytöt default bean-oliolla
            End If
            ' Saving the parameters and setting the marker sends every later postback to the Else
            ' branch. Only the marker's presence is checked, so the value -1 matters only for not
            ' being Nothing.
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' Filling only on the first load keeps the user's entries across postbacks, because the
        ' controls hold their values in ViewState.
        If Not IsPostBack Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)

            LomakeTayta()

            ' -----------------------------------------------------------
            ' Don't show DE dialect/variant for NO version
            ' -----------------------------------------------------------
            If proApp.ShowDEVersion = False Then
                ' The dropdown is still filled, and its selected value is still saved by Tallenna
                ' when hidden.
                lblType.Visible = False
                ddlType.Visible = False
            End If
        End If

        ' Runs on every request, so the ID box regains focus after each insert-mode postback.
        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            Me.txtLibraryType.Focus()
        End If

        AsetaDefaultButton()
    End Sub

    Private Sub AsetaDefaultButton()
        Me.SetOnkeydown(txtLibraryType, cmdSave)
    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As TextBox, ByVal vButton As Button)
        ' Adds a client-side handler that passes the save button's ClientID to TrapKeydown; it is
        ' set again on each load.
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" & vButton.ClientID & ",event)")
    End Sub

    Private Sub LomakeTayta()
        '----------------------------------------------------------------
        '   Lomakkeen täyttöfunktio
        '----------------------------------------------------------------
        '   Muuttuja: 1. NimikkeistoComboBoxi
        Dim prLibraryType As New clsBLibraryType

        ' The combo must be filled before HaeTiedot so that the stored type can be selected in it.
        prLibraryType.TaytaNimikkeistoTyyppiCombo(ddlType)

        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00031, "Uusi nimikkeistö", "", "", "")
        Else
            ' In edit mode the ID and type are locked. Tallenna still sends the original ID as
            ' OldID.
            txtLibraryType.Enabled = False
            HaeTiedot()
            ddlType.Enabled = False
            ' The <1> placeholder in the heading is replaced by the ID being edited.
            lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00032, "Muokkaa tietoja - <1>", priParametrisivu.Edit_Editoitavan_ID, "", "")
        End If
    End Sub

    Private Sub HaeTiedot()
        '----------------------------------------------------------------
        '   Hakee tiedot tietokannasta editoitavaksi
        '----------------------------------------------------------------
        Dim prLibraryTypeData As SqlClient.SqlDataReader
        Dim prLibraryType As New clsBLibraryType
        Dim prWhere As String

        ' The connection opened here is closed below on both the found and the not-found paths.
        proApp.DB.OpenConnection()
        prWhere = "ID = " & SBWebYle.YLEFormatSQLS(Me.priParametrisivu.Edit_Editoitavan_ID, True)
        prLibraryTypeData = prLibraryType.ReturnLibraryTypeDataReader(prWhere, "")

        If IsNothing(prLibraryTypeData) = False Then
            If prLibraryTypeData.Read Then
                txtLibraryType.Text = SBWebYle.YLEFormatS(prLibraryTypeData.Item("ID"))

                ' The stored Tyyppi value is formatted to a string and used to select the matching
                ' combo item.
                SBWEBUICombo.TaytaInputComboon(Me.ddlType, "", SBWebYle.YLEFormatN(prLibraryTypeData.Item("Tyyppi"), 3, Nothing, 0).ToString(), False, True)

                ' The comparison ignores case, so a default setting of "abc" checks the box for
                ' the ID "ABC".
                If UCase(proApp.Settings.OletusNimikkeisto) = UCase(SBWebYle.YLEFormatS(prLibraryTypeData.Item("ID"))) Then
                    Me.chkDefault.Checked = True
                Else
                    Me.chkDefault.Checked = False
                End If
            End If
            prLibraryTypeData.Close()
        Else
            ' A reader of Nothing means the query failed, and the business object's error is shown
            ' instead.
            proApp.UIS.puMainForm.VirheNayta(prLibraryType.SBErr)
        End If

        proApp.DB.CloseConnection()

        prLibraryTypeData = Nothing
        prLibraryType = Nothing
    End Sub

    Private Function Tallenna() As Boolean
        Dim prLibraryType As New clsBLibraryType
        Dim prLibraryTypeInfo As New ciLibraryType
        Dim prVirhe As Boolean

        ' True means success here and becomes the return value, which cmdSave_Click uses to decide
        ' whether to leave the page.
        prVirhe = True

        'Siirto välipussit bussiin
        prLibraryTypeInfo.ID = txtLibraryType.Text
        prLibraryTypeInfo.Tyyppi = talnotec.Common.Bus.SBFormat.UiToBus_Short(Me.ddlType.SelectedItem.Value)

        prLibraryTypeInfo.OldID = Me.priParametrisivu.Edit_Editoitavan_ID

        ' Call to bll, post changes to the database
        If prLibraryType.UpdateLibraryType(Me.priParametrisivu.Edit_EditointiTila, prLibraryTypeInfo) Then
            'Mikäli ollaan editoimassa default rekisteriä, muutetaan ID koko ohjelmassa
            If chkDefault.Checked Then
                ' Only a checked box changes the setting; unchecking it does not clear an existing
                ' default.
                proApp.Settings.OletusNimikkeisto = Me.txtLibraryType.Text
            End If
        Else
            ' in bll added error handling code
            prVirhe = False
            proApp.UIS.puMainForm.VirheNayta(prLibraryType.SBErr)
        End If

        prLibraryType = Nothing
        Return prVirhe
    End Function

    ''' <summary>
    ''' Returns True unless a check fails. Each failure is reported through VirheKirjoita with its
    ''' own code.
    ''' </summary>
    Private Function TarkistaTiedot() As Boolean
        '------------------------------------------------------------------
        '   Tarkistaa tietojen oikeellisuuden
        '------------------------------------------------------------------
        '   Muuttuja: Void

        TarkistaTiedot = True
        Dim prLibraryType As New clsBLibraryType

        ' Trim makes an entry of only spaces count as empty.
        If Len(Trim(txtLibraryType.Text)) = 0 Then
            TarkistaTiedot = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00035, "Enter library type.", "", "", ""))
        Else
            If Me.priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                ' The duplicate check runs only on insert, because in edit mode the ID box is
                ' disabled.
                If prLibraryType.DoesLibraryTypeExist(txtLibraryType.Text) Then
                    TarkistaTiedot = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00036, "Library type already exists.", "", "", ""))
                End If
            End If

        End If
        prLibraryType = Nothing
    End Function

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' Navigation happens only when both steps succeed, so error messages stay visible on this
        ' form.
        If TarkistaTiedot() Then
            If Tallenna() Then
                proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Leaves without validating or saving, and any unsaved input is discarded.
        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)
    End Sub
End Class
End Namespace
