' Edits two numeric default settings on proApp.Settings through two text boxes, one under each VAT
' label. On the first load the page header is set and HaeTiedot copies the stored values into the
' boxes, and every load attaches the client-side key handlers. Save runs Tallenna, which converts
' the box text back to numbers, then runs HaeTiedot again so the boxes show the values as stored.
' Cancel loads the start page instead.
Option Explicit On

Namespace Admin
Public Class ctfResourceDefaultValues
    Inherits SBUserControl

    Protected WithEvents CtlFormHeader1 As GalteDor.Admin.ctlFormHeader
    Protected WithEvents tblHeader As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblHeading2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblHelp As System.Web.UI.WebControls.Label
    Protected WithEvents lblVAT As System.Web.UI.WebControls.Label
    Protected WithEvents txtAlv As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblVATReduction As System.Web.UI.WebControls.Label
    Protected WithEvents txtAlvVahennys As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents cmdSave As System.Web.UI.WebControls.Button
    Protected WithEvents cmdCancel As System.Web.UI.WebControls.Button

    ''' <summary>
    ''' Header and values are filled only on the first request so a postback keeps what the user
    ''' typed, while focus and key handlers are reattached on every load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsPostBack = False Then
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

            HaeTiedot()
        End If

        txtAlv.Focus()
        ' The browser drops a keypress whose handler returns false, so IsNumeric decides which
        ' keys reach the box.
        txtAlv.Attributes.Add("OnKeyPress", "return IsNumeric(event)")
        txtAlvVahennys.Attributes.Add("OnKeyPress", "return IsNumeric(event)")

        AsetaDefaultButton()
    End Sub

    Private Sub AsetaDefaultButton()
        SetOnkeydown(txtAlv, cmdSave)
        SetOnkeydown(txtAlvVahennys, cmdSave)
    End Sub

    ''' <summary>
    ''' Both parameters are typed Object, so Attributes and ClientID are resolved by late binding at
    ''' run time, and a control lacking them fails only then.
    ''' </summary>
    Private Sub SetOnkeydown(ByVal vTextBox As Object, ByVal vButton As Object)
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")
    End Sub

    Private Sub HaeTiedot()
        txtAlv.Text = proApp.Settings.OletusAlv
        txtAlvVahennys.Text = proApp.Settings.OletusAlvProsOmaKohde
    End Sub

    Private Sub Tallenna()
        proApp.Settings.OletusAlv = YLEFormatN(txtAlv.Text, 5, Nothing, 0)
        proApp.Settings.OletusAlvProsOmaKohde = YLEFormatN(txtAlvVahennys.Text, 5, Nothing, 0)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Tallenna()
        HaeTiedot()
        proApp.UIS.puMainForm.VirheKirjoita(-999999, FormatLanguageString(Resources.Resource.VIE00062, "Default values saved.", "", "", ""))
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub
End Class
End Namespace
