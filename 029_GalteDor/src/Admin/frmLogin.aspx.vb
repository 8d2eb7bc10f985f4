' Serves the admin login page, which offers username/password or Windows-account sign-in, a
' language picker and an optional system-information link. On first load Page_Load sets the
' application mode from the query string, fills the language list and may try a Windows-account
' login before the user acts. cmdLogin_Click validates the input and then calls Login, which hands
' credentials to proApp.Login and reads its two outcome flags and proApp.ERR. A successful login
' stores a cookie with the query parameters and then navigates to a page chosen by application
' mode and database reachability. A failed login picks one message and may append it to a log
' file.
Imports System.IO
Imports System.Threading
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Configuration

Imports talnotec.Common.Bus
Imports talnotec.Common.Web

Imports talnotec.QM.Bus
Imports GalteDor.App.Bus
Imports talnotec.DB

Namespace Admin
Public Class frmLogin
    Inherits SBPage

    Private Sub AsetaKieliOptiot()
        TaytaKieletComboon()
    End Sub
    ''' <summary>
    ''' Only the first request does the setup; on every request, postbacks included, the favorites
    ''' link is recomputed at the end.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sLng As String
        Dim sAppMode As Short

        If Not IsPostBack Then
            proApp.CheckLoginParams()
            lblVersion.Text = CStr(System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major) & "." & CStr(System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor) & "." & CStr(System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build)
            sLng = Request.QueryString("Lng")
            ' Any AppMode value other than the QM value, including a missing one, leaves the page
            ' in TCM mode.
            sAppMode = SBFormat.UiToBus_Short(Request.QueryString("AppMode"))
            If sAppMode = clsBtyypit.pnuAppMode.enuQM Then
                proApp.AppMode = clsBtyypit.pnuAppMode.enuQM
            Else
                proApp.AppMode = clsBtyypit.pnuAppMode.enuTCM
            End If
            imgLogo.ImageUrl = proApp.UIS.puImagePath.ImageLogo

            ' Runs after AppMode is set; it may redirect to the same URL if the current culture
            ' has no entry in the list.
            AsetaKieliOptiot()

            ' Shows an error proApp already holds, such as one raised by CheckLoginParams.
            If proApp.ERR.VirheNro <> 0 Then
                CtlSBErr1.VirheNayta(proApp.ERR)
                CtlSBErr1.Visible = True
            End If

            ' The setting must be exactly "-1"; any other value or a missing key skips the
            ' automatic attempt.
            If Not proApp.USER.LoginOK AndAlso ConfigurationManager.AppSettings("TryToLoginUsingWinAccount") = "-1" Then
                'yritetään kirjautua Windows-tunnuksilla
                TryToLogin()
            End If

            If ConfigurationManager.AppSettings("DebugMode") = "-1" Then
                lnbShowSystemInformation.Visible = True
            Else
                lnbShowSystemInformation.Visible = False
            End If

            txtTunnus.Focus()
        End If

        AsetaFavoritesButton()
    End Sub
    Private Sub AsetaFavoritesButton()
        Dim bFavoritesOK As Boolean
        ' The link is shown only for browsers whose name contains "IE" with major version 4 or
        ' higher, because the script it attaches uses window.external.AddFavorite.
        If Request.Browser.Browser.ToUpper.IndexOf("IE") >= 0 AndAlso Request.Browser.MajorVersion >= 4 Then
            bFavoritesOK = True
            lnbAddFavorites.Attributes.Add("OnClick", "window.external.AddFavorite(parent.location.href, document.title);")
        End If
        lnbAddFavorites.Visible = bFavoritesOK
    End Sub
    Private Sub TryToLogin()
        Dim bCheckLoginRights, bError As Boolean

        ' Empty credentials with the third argument True request a Windows-account login; the two
        ' Boolean variables are read afterwards as outcome flags.
        If proApp.Login("", "", True, bCheckLoginRights, bError) Then
            'kirjautuminen OK:
            proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
        ElseIf bCheckLoginRights Then
            'you don't have login rights
            CtlSBErr1.Visible = True
            CtlSBErr1.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00284, "Sinulla ei ole kirjautumisoikeutta. Kirjautuaksesi tarvitset SQL Server sysadmin -oikeudet tai olet Altalin-järjestelmän ylläpitäjä.", "", "", ""))
        ElseIf bError Then
            CtlSBErr1.Visible = True
            CtlSBErr1.VirheKirjoita(-999999, proApp.ERR.Virheteksti)
        End If
    End Sub
    Private Function TarkastaTiedot() As Boolean
        Dim bOK As Boolean

        bOK = True
        ' A user id is required only when Windows security is unchecked.
        If Not Me.chkWinSuojaus.Checked AndAlso Me.txtTunnus.Text.Length = 0 Then
            bOK = False
            CtlSBErr1.Visible = True
            CtlSBErr1.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00344, "Enter user id.", "", "", ""))
        End If


        Return bOK
    End Function
    Private Sub TaytaKieletComboon()
        Dim oItem As ListItem
        Dim sCultureName As String
        Dim nItemIndex As Integer

        ddlKieli.Items.Clear()

        ' The Finnish entry is added only when the international version is off, so English is the
        ' only guaranteed entry.
        If Not proApp.ShowINTVersion Then
            oItem = New ListItem
            oItem.Value = "fi"
            oItem.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.fi, "Suomeksi", "", "", "")
            Me.ddlKieli.Items.Add(oItem)
        End If
        oItem = New ListItem
        oItem.Value = "en"
        oItem.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.en, "In English", "", "", "")
        Me.ddlKieli.Items.Add(oItem)

        ' Selects the entry whose value matches the thread culture's two-letter code, e.g. "fi"
        ' selects Suomeksi when that entry exists.
        sCultureName = Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName
        nItemIndex = SBWebUICombo.EtsiComboValue(ddlKieli, sCultureName)

        ' If there is no match, for example a "de" culture, the UI culture is forced to "en" and
        ' the page reloads so it renders in English.
        If nItemIndex = -1 Then
            Me.ddlKieli.SelectedIndex = SBWebUICombo.EtsiComboValue(ddlKieli, "en")
            proApp.LANG.CurrentUiCulture = "en"
            Response.Redirect(HttpContext.Current.Request.Url.AbsoluteUri)
        Else
            Me.ddlKieli.SelectedIndex = nItemIndex
        End If

    End Sub
    Private Sub ddlKieli_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlKieli.SelectedIndexChanged
        proApp.LANG.CurrentUiCulture = ddlKieli.SelectedItem.Value
        ' Reloads the same URL so the page is rebuilt in the newly chosen UI culture.
        Response.Redirect(HttpContext.Current.Request.Url.AbsoluteUri)
    End Sub
    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        If TarkastaTiedot() Then
            Login()
        End If
    End Sub
    Private Sub SetURLCookie()
        Dim oCookie As HttpCookie
        Dim sCName As String
        Dim sCopyParams, sQueryP As String

        ' Builds the query string that will bring a later visit back to the same database and
        ' mode, e.g. Database_ID "7" in QM mode gives "?Database_ID=7&AppMode=" followed by the QM
        ' value.
        sCopyParams = ""
        sCName = "Altalin_Admin"
        oCookie = Request.Cookies.Item(sCName)
        If IsNothing(oCookie) Then
            oCookie = New HttpCookie(sCName)
        End If
        ' Len returns an Integer, and any nonzero length counts as True.
        If Len(Trim(proApp.Database_ID)) Then
            sCopyParams = "?Database_ID=" & proApp.Database_ID
        End If

        If proApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
            If Len(Trim(sCopyParams)) Then
                sCopyParams = sCopyParams & "&"
            Else
                sCopyParams = "?"
            End If
            sCopyParams = sCopyParams & "AppMode=" & clsBtyypit.pnuAppMode.enuQM
        End If

        oCookie("Login_URLP") = sCopyParams
        ' The cookie is kept for 200 days from now.
        oCookie.Expires = Now.AddDays(200)

        Response.Cookies.Add(oCookie)
        oCookie = Nothing
    End Sub
    Private Sub Login()
        Dim bCheckLoginRights, bError, bConnectionGalteDor As Boolean
        Dim sMessage As String

        ' The cookie is written only after a successful login, before the page navigates away.
        If proApp.Login(Me.txtTunnus.Text, Me.txtSalasana.Text, chkWinSuojaus.Checked, bCheckLoginRights, bError) Then
            SetURLCookie()
            'kirjautuminen OK:
            'TCM Admin -tietokannan avaaminen
            If proApp.DB.SysAdmin = True Then
                bConnectionGalteDor = proApp.TestGalteDorConnection()
            Else
                bConnectionGalteDor = True
            End If

            ' QM mode always opens the project browser whatever the connection result; in TCM mode
            ' a failed connection sends the user to the settings page instead of the start page.
            If proApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
                proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectBrowser)
            Else
                If bConnectionGalteDor = True Then
                    proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
                Else
                    proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniTCMSettings)
                End If
            End If
        Else
            ' Errors are shown and logged only when the error number is nonzero and differs from
            ' the one excluded code; otherwise the outcome flags choose the message.
            If proApp.ERR.VirheNro <> -2147217843 And proApp.ERR.VirheNro <> 0 Then
                CtlSBErr1.Visible = True
                ' Error -999997 shows its own text without the "Login failed." prefix.
                If proApp.ERR.VirheNro = -999997 Then
                    CtlSBErr1.VirheKirjoita(proApp.ERR.VirheNro, proApp.ERR.Virheteksti)
                Else
                    sMessage = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00338, "Login failed. ", "", "", "") & vbNewLine & proApp.ERR.Virheteksti
                    CtlSBErr1.VirheKirjoita(proApp.ERR.VirheNro, sMessage)
                End If
                WriteLoginError(proApp.ERR.VirheNro, proApp.ERR.Virheteksti)
            ElseIf bCheckLoginRights Then
                'you don't have login rights
                CtlSBErr1.Visible = True
                CtlSBErr1.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00284, "You don't have login rights. To login you need SQL Server sysadmin -rights or you are TCM-administrator.", "", "", ""))
            ElseIf bError Then
                CtlSBErr1.Visible = True
                CtlSBErr1.VirheKirjoita(-999999, proApp.ERR.Virheteksti)
            Else
                'error in login
                CtlSBErr1.Visible = True
                sMessage = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00001, "Incorrect username or password.", "", "", "") & vbNewLine & proApp.ERR.Virheteksti
                CtlSBErr1.VirheKirjoita(-999999, sMessage)
            End If
        End If
    End Sub
    ''' <summary>
    ''' An empty ErrorLogDir setting falls back to the default log directory plus "Error.log"; a set
    ''' value is used as the whole file path. The writer opens in append mode, so each failure adds
    ''' one block ending in a separator line.
    ''' </summary>
    Private Sub WriteLoginError(ByVal vErr As Long, ByVal vErrorText As String)
        Dim sFileName As String
        Dim oFile As StreamWriter

        sFileName = ConfigurationManager.AppSettings("ErrorLogDir")
        If Len(Trim(sFileName)) = 0 Then
            sFileName = SBWebApp.ReturnDefaultErrorLogDir() & "Error.log"
        End If

        oFile = New StreamWriter(sFileName, True)
        oFile.WriteLine("TCMControlPanel Login error" & vbNewLine)
        oFile.WriteLine("Date: " & Now & vbNewLine)
        oFile.WriteLine("Login Error:")
        oFile.WriteLine("Err: " & CStr(vErr) & ", " & vErrorText)
        oFile.WriteLine("DBServer: " & proApp.DB.Server & ", Database = " & proApp.DB.Database)
        oFile.WriteLine()
        oFile.WriteLine("==========================================================================")
        oFile.WriteLine()
        oFile.Close()
    End Sub
    Private Sub chkWinSuojaus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWinSuojaus.CheckedChanged
        AsetaWinSuojaus()
    End Sub

    ''' <summary>
    ''' Both title branches include the current database name; when the mode is neither TCM nor QM
    ''' the title stays "TCM".
    ''' </summary>
    Public Function HaeOtsikko() As String
        Dim sTitle As String

        sTitle = "TCM"
        If proApp.AppMode = clsBtyypit.pnuAppMode.enuTCM Then
            sTitle = SBWebLanguage.FormatLanguageString(Resources.Resource.TITLE, "TCM Server (<1>)", proApp.DB.Database, "", "")
        ElseIf proApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
            sTitle = String.Format("TCM Express Server ({0})", proApp.DB.Database)
        End If

        Return sTitle
    End Function
    ''' <summary>
    ''' Calls Login directly, without the TarkastaTiedot check that cmdLogin_Click runs first.
    ''' </summary>
    Public Sub SuoritaKeyDown()
        Me.Login()
    End Sub

    Private Sub AsetaWinSuojaus()
        ' With Windows security on, both text boxes become read-only and grey and the user id is
        ' cleared; the password text is left as it is.
        If chkWinSuojaus.Checked = True Then
            Me.txtSalasana.ReadOnly = True
            Me.txtTunnus.ReadOnly = True
            Me.txtSalasana.BackColor = System.Drawing.Color.DarkGray
            Me.txtTunnus.BackColor = System.Drawing.Color.DarkGray
            Me.txtTunnus.Text = ""
        Else
            Me.txtSalasana.ReadOnly = False
            Me.txtTunnus.ReadOnly = False
            Me.txtSalasana.BackColor = System.Drawing.ColorTranslator.FromHtml("#DFDDD7")
            Me.txtTunnus.BackColor = System.Drawing.ColorTranslator.FromHtml("#DFDDD7")
        End If
    End Sub
    Private Sub lnbShowSystemInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbShowSystemInformation.Click
        Me.ShowSystemInformation()
    End Sub

    Private Sub ShowSystemInformation()
        ' Opens the system-information page in a separate 650 by 300 window.
        SBWebYle.YLEAvaaUudessaIkkunassa(Me, "SYSINFOWINDOW", "frmSystemInformation.aspx", 650, 300, False, False, 0L, 0L)
    End Sub

#Region "Virheenkäsittely"
    ''' <summary>
    ''' These overrides have empty bodies, so errors routed to the base-page hooks show nothing
    ''' here; this page reports errors through CtlSBErr1 instead.
    ''' </summary>
    Public Overrides Sub VirheKirjoita(ByVal vErr As Long, ByVal vError As String)
    End Sub
    Public Overrides Sub VirheNayta(ByRef voSBErr As SBWebErr)
    End Sub
    Public Overrides Sub VirheNayta(ByRef voSBErr As talnotec.Common.Bus.SBErr)
    End Sub
    Public Overrides Sub VirheNayta(ByVal voEx As System.Data.SqlClient.SqlException)
    End Sub
    Public Overrides Sub VirheNayta(ByVal voEx As System.Exception)
    End Sub
#End Region

End Class
End Namespace
