' Edits two application-wide defaults, an index number and a currency. The first load shows the
' header and reads both values from settings. On every request it focuses the currency box and
' wires Enter in either text box to click Save. Saving writes the settings, rereads them into the
' boxes and reports a confirmation, while Cancel returns to the start page.
Imports System.Web.UI.WebControls

Namespace Admin
Partial Public Class ctfDefaultValues
    Inherits SBUserControl

#Region "Forms Events"

#Region "Page Load"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
            HaeTiedot()
        End If
        txtValuutta.Focus()

        AsetaDefaultButton()
        ' The index box also returns IsNumeric's result, so non-numeric key presses are cancelled
        ' in the browser.
        txtIndex.Attributes.Add("OnKeyPress", "enterKeyPress(" + cmdSave.ClientID + ",event); return IsNumeric(event)")
    End Sub

    Private Sub AsetaDefaultButton()
        SetOnkeydown(txtValuutta, cmdSave)
        SetOnkeydown(txtIndex, cmdSave)
    End Sub

    Private Sub SetOnkeydown(vTextBox As TextBox, vButton As Button)
        vTextBox.Attributes.Add("onkeypress", "enterKeyPress(" + vButton.ClientID + ",event);")
    End Sub

#End Region

#Region "General Functions"

    Private Sub HaeTiedot()
        txtIndex.Text = CStr(proApp.Settings.OletusIndeksi)
        txtValuutta.Text = proApp.Settings.OletusValuutta
    End Sub

    Private Sub Tallenna()
        ' The index text is converted to a number before it is stored.
        proApp.Settings.OletusIndeksi = YLEFormatN(txtIndex.Text, 5, Nothing, 0)
        proApp.Settings.OletusValuutta = txtValuutta.Text
    End Sub

#End Region 'General Functions

#Region "Events"

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Tallenna()
        ' Rereading shows the values as stored after conversion rather than as typed.
        HaeTiedot()

        proApp.UIS.puMainForm.VirheKirjoita(te_DyvErrors.ePROCESS_CONTROL, SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00061, "Default values saved.", "", "", ""))
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub

#End Region 'Events

#End Region 'Forms Events

End Class

End Namespace
