' Sets up a page header control on first load and sends its links and image buttons to other
' pages. Page_Load chooses the layout by application mode. In the enuTCM mode it shows the logo,
' sets the quick-selection menu from configuration and calls SetProductionLink. In the enuQM mode
' it hides the logo, the menu and the section links. The Common, Cost and Production links all go
' through GotoStartPage, which stores a start-page state before it loads the start page.
Imports talnotec.Common
Imports talnotec.Common.Bus
Imports talnotec.Common.Parse
Imports talnotec.db
Imports selranix.common
Imports System.Data.SqlClient
Imports System.Configuration

Namespace Admin
Partial Public Class ctlHeader
    Inherits SBUserControl


    Private prRyhmaSivuURL As String

    Private prAlaRyhmaSivuURL As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Images and visibility are set only on the first request, not on postbacks.
        If Not IsPostBack Then
            imbHelp.ImageUrl = proApp.UIS.puImagePath.ImageHelp()
            imbLogout.ImageUrl = proApp.UIS.puImagePath.ImageLogOut()

            Select Case proApp.AppMode
                Case clsBtyypit.pnuAppMode.enuTCM
                    imbLogo.ImageUrl = proApp.UIS.puImagePath.ImageLogo()
                    ' If the ShowQuickSelection key is missing, the menu keeps its markup
                    ' visibility. If the key is present, only "-1" shows the menu and any other
                    ' value hides it.
                    If ConfigurationManager.AppSettings.Get("ShowQuickSelection") IsNot Nothing Then
                        If ConfigurationManager.AppSettings("ShowQuickSelection") = "-1" Then
                            CtlMenu1.Visible = True
                        Else
                            CtlMenu1.Visible = False
                        End If
                    End If

                    SetProductionLink()
                Case clsBtyypit.pnuAppMode.enuQM
                    imbLogo.Visible = False
                    CtlMenu1.Visible = False
                    lnbCommon.Visible = False
                    lnbCost.Visible = False
                    lnbProduction.Visible = False
                    lnbInformation.Visible = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The production link is shown only when DBVersion is at least 400300, the INT version is off
    ''' and the licence lookup returns a Production row type. Page_Load ignores the result this
    ''' method returns.
    ''' </summary>
    Private Function SetProductionLink() As SBFunctionErrorResult
        Const vFN As String = "SetProductionLink"
        Dim Result As New SBFunctionErrorResult

        Dim vVisible As Boolean = False

        'DB is very old or INT - do not display any production actication
        If proApp.DB.DBVersion < 400300 OrElse proApp.ShowINTVersion Then
            vVisible = False
        Else
            ' The method opens its own connection for the licence lookup. If opening fails, it
            ' returns at once, so the production link and its cell keep their markup visibility.
            Using conn As New SqlConnection
                If SBDB.OpenConnection(conn, proApp.DB.ConnectionString).HasError(Result.SBErr) Then Return Result

                Dim LicensesResult = clsBLicenses.ReturnEnteredProgramActivation(conn)
                ' A lookup error leaves vVisible False, so the link is hidden.
                If LicensesResult.HasError(Result.SBErr) Then
                Else
                    If LicensesResult.ReturnValue.Contains(clsBLicenses.pnuLicenseRowType.Production) Then
                        vVisible = True
                    End If
                End If
            End Using
        End If

        ' The link and its table cell always get the same visibility value.
        lnbProduction.Visible = vVisible
        tdProduction.Visible = vVisible

        Return Result
    End Function
    ''' <summary>
    ''' Loads the start page without storing a start-page state first, as the logo button also does.
    ''' </summary>
    Private Sub lnbPaasivu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbPaasivu.Click
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub

    Private Sub lnbRyhmaSivu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbRyhmaSivu.Click
        Response.Redirect(prRyhmaSivuURL)
    End Sub

    Private Sub imbLogout_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbLogout.Click
        LogOut()
    End Sub

    Private Sub LogOut()
        Response.Redirect("frmLogout.aspx")
    End Sub


    Private Sub lnbAlaRyhmaSivu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbAlaRyhmaSivu.Click
        Response.Redirect(prAlaRyhmaSivuURL)
    End Sub

    Private Sub imbHelp_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbHelp.Click
        ShowHelp()
    End Sub

    ''' <summary>
    ''' Resolves the path of HelpIndex.htm through proApp.HelpFilePath and passes it to SBWebYle
    ''' under the name "Help", with the numeric arguments as given.
    ''' </summary>
    Private Sub ShowHelp()
        Dim vHelpFileName As String = "HelpIndex.htm"
        Dim vHelpFilePath As String = proApp.HelpFilePath(vHelpFileName)

        Call SBWebYle.YLEAvaaUudessaIkkunassa(Me, "Help", vHelpFilePath, 650, 500, True, True, 0L, 0L)
    End Sub

    Private Sub imbLogo_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbLogo.Click
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub

    Private Sub lnbCommon_Click(sender As Object, e As EventArgs) Handles lnbCommon.Click
        GotoStartPage(clsUIParameters.clsUIStartPage.StartPageStateEnum.Common)
    End Sub

    Private Sub lnbInformation_Click(sender As Object, e As EventArgs) Handles lnbInformation.Click
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniSystemInformation)
    End Sub

    Private Sub lnbProduction_Click(sender As Object, e As EventArgs) Handles lnbProduction.Click
        GotoStartPage(clsUIParameters.clsUIStartPage.StartPageStateEnum.Production)
    End Sub

    ''' <summary>
    ''' Stores the chosen state as the start-page parameter under TaskId and only then loads the
    ''' start page, so the parameter is already in place when that page loads. The Common, Cost and
    ''' Production handlers differ only in the state they pass.
    ''' </summary>
    Private Sub GotoStartPage(ByVal vState As clsUIParameters.clsUIStartPage.StartPageStateEnum)
        Dim Pr As New clsUIParameters.clsUIStartPage
        Pr.State = vState
        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsUIParameters.clsCommonTaskFormStart.Parametri.TaskId, Pr, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub

    Private Sub lnbCost_Click(sender As Object, e As EventArgs) Handles lnbCost.Click
        GotoStartPage(clsUIParameters.clsUIStartPage.StartPageStateEnum.Cost)
    End Sub

End Class
End Namespace
