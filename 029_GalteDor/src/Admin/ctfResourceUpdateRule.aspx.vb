' Lets the user choose which of three update methods is stored in
' proApp.Settings.YlePanosHinnastonPaivitysTapa, shown as a radio list. On the first load the
' options are built and then HaeTiedot selects the one matching the stored value. Building must
' come first because that lookup searches the list items. Save writes the selected option back as
' the enum and shows a confirmation, while Cancel loads the start page.
Option Explicit On

Imports System.Web.UI.WebControls

Namespace Admin
Public Class ctfResourceUpdateRule
    Inherits SBUserControl

    Protected WithEvents CtlFormHeader1 As GalteDor.Admin.ctlFormHeader
    Protected WithEvents tblHeader As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblHeading2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblHelp As System.Web.UI.WebControls.Label
    Protected WithEvents lblValiOtsikko As System.Web.UI.WebControls.Label
    Protected WithEvents rblPanokset As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents cmdSave As System.Web.UI.WebControls.Button
    Protected WithEvents cmdCancel As System.Web.UI.WebControls.Button

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsPostBack = False Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

            TaytaPanosvaihtoehdot()
            HaeTiedot()
        End If
    End Sub

    ''' <summary>
    ''' Each item's Value is its enum member converted with CStr, and HaeTiedot and Tallenna
    ''' translate between that string and the setting. Items are added only on the first request, so
    ''' later postbacks depend on the list keeping them between requests.
    ''' </summary>
    Private Sub TaytaPanosvaihtoehdot()
        Dim oItem As ListItem

        oItem = New ListItem
        oItem.Text = FormatLanguageString(Resources.Resource.VIE00063, "Update with CT+R.GROUP+TYPE", "", "", "")
        oItem.Value = CStr(clsBtyypit.enuYlePanosHinnastonPaivitysTapa.eniBandResGroupType)
        rblPanokset.Items.Add(oItem)
        oItem = Nothing

        oItem = New ListItem
        oItem.Text = FormatLanguageString(Resources.Resource.VIE00064, "Update with OWN CODE", "", "", "")
        oItem.Value = CStr(clsBtyypit.enuYlePanosHinnastonPaivitysTapa.eniOwnCode)
        rblPanokset.Items.Add(oItem)
        oItem = Nothing

        oItem = New ListItem
        oItem.Text = FormatLanguageString(Resources.Resource.VIE00065, "Update with RESOURCE ID", "", "", "")
        oItem.Value = CStr(clsBtyypit.enuYlePanosHinnastonPaivitysTapa.eniResNo)
        rblPanokset.Items.Add(oItem)
        oItem = Nothing
    End Sub

    Private Sub HaeTiedot()
        Dim vPanosVal As Integer

        vPanosVal = CInt(proApp.Settings.YlePanosHinnastonPaivitysTapa)
        ' When the stored number matches no item value, nothing is selected and the list shows
        ' with no choice.
        If IsNothing(rblPanokset.Items.FindByValue(YLEFormatS(vPanosVal))) = False Then
            rblPanokset.Items.FindByValue(YLEFormatS(vPanosVal)).Selected = True
        End If
    End Sub

    Private Sub Tallenna()
        ' With no option chosen the setting is left unchanged, yet cmdSave still shows the saved
        ' message afterward.
        If IsNothing(rblPanokset.SelectedItem) Then Exit Sub
        proApp.Settings.YlePanosHinnastonPaivitysTapa = CType(YLEFormatN(rblPanokset.SelectedItem.Value, 3, Nothing, 0), clsBtyypit.enuYlePanosHinnastonPaivitysTapa)
    End Sub

    ''' <summary>
    ''' No reload follows the save, unlike on the default-values page, so the list keeps the user's
    ''' selection as posted.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Tallenna()

        proApp.UIS.puMainForm.VirheKirjoita(-999999, FormatLanguageString(Resources.Resource.VIE00357, "Default values saved.", "", "", ""))
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub
End Class
End Namespace
