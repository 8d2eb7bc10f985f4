' Hosts a control form inside PlaceHolder1 and shows errors in CtlSBErr1 within the tdVirhe cell.
' Page_Load first registers image-swap scripts. If the user is logged in, it makes this page the
' UI's main form and lets puCTFParameters.KontrolliLomakeAseta set up the control form. It then
' opens group and backup parameter pages unless their values equal the skip markers. If the user
' is not logged in, it records a session-expired error and redirects to the login page. Every
' error-display override clears the previous error first, so only the latest one shows.
Imports talnotec.Common.Bus
Imports System.Web

Namespace Admin
Public Class Migrated_SUBForm
    Inherits SUBForm
    Protected prlKontrolliLomake As System.Web.UI.UserControl
#Disable Warning BC40000 ' Type or member is obsolete
    Dim priParametrisivu As New clsUIParameters.clsUIParamMainPage
#Enable Warning BC40000 ' Type or member is obsolete
    Const VMY_VS_MENU As String = "VMY_VS_MENU" 'Main forman tallennettu valittu menu

    Public Overrides Property KontrolliLomake As System.Web.UI.UserControl
        Get
            Return prlKontrolliLomake
        End Get
        Set(ByVal value As System.Web.UI.UserControl)
            prlKontrolliLomake = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the base class's placeholder onto this page's PlaceHolder1; the setter replaces the
    ''' field reference itself.
    ''' </summary>
    Overrides Property PlaceHolder As System.Web.UI.WebControls.PlaceHolder
        Get
            Return PlaceHolder1
        End Get
        Set(ByVal value As System.Web.UI.WebControls.PlaceHolder)
            PlaceHolder1 = value
        End Set
    End Property

    Overrides ReadOnly Property appObj As SBWebApp
        Get
            Return proApp
        End Get
    End Property

    ''' <summary>
    ''' The setter discards its value; this page keeps no save state.
    ''' </summary>
    Overrides WriteOnly Property TallennusMahdollista As Boolean
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value; this page keeps no edit state.
    ''' </summary>
    Overrides WriteOnly Property MuokkausMahdollista As Boolean
        Set(ByVal value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' The message and title overrides are empty, so such calls have no visible effect on this
    ''' page.
    ''' </summary>
    Overrides Sub ViestiTallennusKaynnistetaanAseta()
    End Sub

    Overrides Sub OtsikkoTekstiAseta(vOtsikkoTeksti As String)
    End Sub

    Overrides Sub ViestiTekstiAseta(vViestiTeksti As String)
    End Sub

    ''' <summary>
    ''' Shows both the error control and its table cell, then clears the old error before writing
    ''' the code and text.
    ''' </summary>
    Overrides Sub VirheKirjoita(vErr As Long, vError As String)
        'Polku kontrollin vuoksi
        '2008-07-03
        CtlSBErr1.Visible = True
        tdVirhe.Visible = True
        CtlSBErr1.ClearError()
        CtlSBErr1.VirheKirjoita(vErr, vError)
    End Sub

    Overrides Sub VirheNayta(ByRef voSBErr As SBWebErr)
        'Polku kontrollin vuoksi
        '2008-07-03
        CtlSBErr1.Visible = True
        tdVirhe.Visible = True
        CtlSBErr1.ClearError()
        CtlSBErr1.VirheNayta(voSBErr)
    End Sub

    Public Overrides Sub VirheNayta(ByRef voSBErr As talnotec.Common.Bus.SBErr)
        'Polku kontrollin vuoksi
        '2008-07-03
        CtlSBErr1.Visible = True
        tdVirhe.Visible = True
        CtlSBErr1.ClearError()
        CtlSBErr1.VirheNayta(voSBErr)
    End Sub

    ''' <summary>
    ''' A generic exception is shown with code -999997 and its message; the session-expired error
    ''' uses the same code.
    ''' </summary>
    Overrides Sub VirheNayta(voEx As Exception)
        VirheKirjoita(-999997, voEx.Message)
    End Sub

    ''' <summary>
    ''' A SQL Server exception keeps the server's error number as the code.
    ''' </summary>
    Overrides Sub VirheNayta(voEx As SqlClient.SqlException)
        VirheKirjoita(CLng(voEx.Number), voEx.Message)
    End Sub

    ''' <summary>
    ''' Reverses the error-display overrides: clears the error and hides both the control and its
    ''' cell.
    ''' </summary>
    Overrides Sub VirheTyhjenna()
        CtlSBErr1.ClearError()
        CtlSBErr1.Visible = False
        tdVirhe.Visible = False
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim rsZipCode As String = ""
        Dim pnuParamRyhma As Integer
        Dim pnuParamBackUp As Integer
        Dim rsDBNam As String = ""
        'Tehdään inicialisaatio
        InitializeScripts()

        If proApp.USER.LoginOK = True Then 'Varmista että kultakin sivulta on kirjauduttu sisään
            If IsPostBack = True Then
            End If
            ' Set before KontrolliLomakeAseta so that parameter lookups made during that call can
            ' reach this page.
            proApp.UIS.puMainForm = Me 'Parametrien hakuja varten laitetaan mainform päälle
            CtlSBErr1.Visible = False
            CtlSBErr1.ClearError()
            tdVirhe.Visible = False
            If proApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
                ' pnuParamRyhma and pnuParamBackUp start at 0. Only -1 and -2 skip the pages
                ' below, so a value left at 0 still opens both.
                proApp.UIS.puCTFParameters.KontrolliLomakeAseta(Me, rsZipCode, proApp, pnuParamRyhma, pnuParamBackUp)
            Else
                proApp.UIS.puCTFParameters.KontrolliLomakeAseta(Me, rsZipCode, proApp, pnuParamRyhma, pnuParamBackUp)
            End If
            ' For example, -1 skips the group page, while 3 calls AsetaRyhmaSivu(3).
            If Not pnuParamRyhma = -1 Then
                AsetaRyhmaSivu(pnuParamRyhma)
            End If
            ' The backup marker is -2, not -1. A value of -1 here still opens the backup page.
            If Not pnuParamBackUp = -2 Then
                AsetaBackUpSivu(pnuParamBackUp)
            End If
            LomakkeenPerusTiedotTayta(IsPostBack)
        Else
            proApp.ERR.AsetaVirhe(-999997, "Istunto vanhentunut/Session expired.")
            Dim prlLogin_URLP As HttpCookie : Dim prsCookie As String = "Altalin_Admin"
            prlLogin_URLP = Request.Cookies(prsCookie)
            If Not IsNothing(prlLogin_URLP) Then
                rsDBNam = prlLogin_URLP.Values("Login_URLP")
            Else
                rsDBNam = ""
            End If
            prlLogin_URLP = Nothing
            ' A non-blank cookie value wins. The app's Database_ID and QM mode are used only when
            ' the cookie is missing or blank. For example, an empty Database_ID in QM mode gives
            ' "?AppMode=" followed by the enuQM value.
            If Len(Trim(rsDBNam)) = 0 Then
                If Len(Trim(proApp.Database_ID)) Then
                    rsDBNam = "?Database_ID=" & proApp.Database_ID
                End If
                If proApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
                    If Len(Trim(rsDBNam)) Then
                        rsDBNam &= "&"
                    Else
                        rsDBNam = "?"
                    End If
                    rsDBNam &= "AppMode=" & clsBtyypit.pnuAppMode.enuQM
                End If
            End If
            ' The relative URL resolves against this page's folder, unlike the "~/" form used by
            ' the application error handler.
            Response.Redirect("frmLogin.aspx" & rsDBNam)
        End If
    End Sub
    ''' <summary>
    ''' Builds client functions ImgOver and ImgOut. They pick an image by code: the "02" hover
    ''' variant on mouse-over and the plain one on mouse-out. The block is registered under the key
    ''' "ImgFunc".
    ''' </summary>
    Private Sub InitializeScripts()
        Dim rlSB As New Text.StringBuilder

        rlSB.AppendLine("<script language='javascript'> ")
        rlSB.AppendLine("function ImgOver(vImage, vCode) ")
        rlSB.AppendLine("{ ")
        rlSB.AppendLine(" var vSrc;")
        rlSB.AppendLine(" switch(vCode) {")
        rlSB.AppendLine("    case 'G_E' :")
        rlSB.AppendLine("      vSrc = './images/grid/edit02.gif'; break;")
        rlSB.AppendLine("    case 'G_D' :")
        rlSB.AppendLine("      vSrc = './images/grid/delete02.gif'; break;")
        rlSB.AppendLine("    case 'G_S' :")
        rlSB.AppendLine("      vSrc = './images/grid/nuolet02.gif'; break;")
        rlSB.AppendLine("    case 'SEL' :")
        rlSB.AppendLine("      vSrc = './images/folder_view02.gif'; break;")
        rlSB.AppendLine("    case 'F_C' :")
        rlSB.AppendLine("      vSrc = './images/grid/folder_closed02.gif'; break;")
        rlSB.AppendLine("    case 'F_O' :")
        rlSB.AppendLine("      vSrc = './images/grid/folder02.gif'; break;")
        rlSB.AppendLine("    case 'CAL' :")
        rlSB.AppendLine("      vSrc = './images/grid/calculator02.gif'; break;")
        rlSB.AppendLine("    case 'LGO' :")
        rlSB.AppendLine("      vSrc = './images/HeaderImages/Delete02.gif'; break;")
        rlSB.AppendLine("    case 'HELP' :")
        rlSB.AppendLine("      vSrc = './images/HeaderImages/Help02.gif'; break;")
        rlSB.AppendLine(" }")
        rlSB.AppendLine(" vImage.src = vSrc;")
        rlSB.AppendLine("} ")
        rlSB.AppendLine("function ImgOut(vImage, vCode) ")
        rlSB.AppendLine("{ ")
        rlSB.AppendLine(" var vSrc;")
        rlSB.AppendLine(" switch(vCode) {")
        rlSB.AppendLine("    case 'G_E' :")
        rlSB.AppendLine("      vSrc = './images/grid/edit01.gif'; break;")
        rlSB.AppendLine("    case 'G_D' :")
        rlSB.AppendLine("      vSrc = './images/grid/delete01.gif'; break;")
        rlSB.AppendLine("    case 'G_S' :")
        rlSB.AppendLine("      vSrc = './images/grid/nuolet01.gif'; break;")
        rlSB.AppendLine("    case 'SEL' :")
        rlSB.AppendLine("      vSrc = './images/folder_view.gif'; break;")
        rlSB.AppendLine("    case 'F_C' :")
        rlSB.AppendLine("      vSrc = './images/grid/folder_closed.gif'; break;")
        rlSB.AppendLine("    case 'F_O' :")
        rlSB.AppendLine("      vSrc = './images/grid/folder.gif'; break;")
        rlSB.AppendLine("    case 'CAL' :")
        rlSB.AppendLine("      vSrc = './images/grid/calculator.gif'; break;")
        rlSB.AppendLine("    case 'LGO' :")
        rlSB.AppendLine("      vSrc = './images/HeaderImages/Delete01.gif'; break;")
        rlSB.AppendLine("    case 'HELP' :")
        rlSB.AppendLine("      vSrc = './images/HeaderImages/Help01.gif'; break;")
        rlSB.AppendLine(" }")
        rlSB.AppendLine(" vImage.src = vSrc;")
        rlSB.AppendLine("} ")
        rlSB.AppendLine("</SCRIPT>")
        MakeScript("ImgFunc", rlSB)

    End Sub
    ''' <summary>
    ''' Wraps the group number in a clsUIGroup and opens the UI-group parameter page with it.
    ''' </summary>
    Private Sub AsetaRyhmaSivu(ByVal vRyhma As Integer)
        Dim rlGroup As New clsUIParameters.clsUIGroup
        rlGroup.GroupType = vRyhma
        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.pnuParamSivutTyyppi.enuUIGroup, rlGroup, 0)
    End Sub

    ''' <summary>
    ''' The parameter page type comes from the FORM query value. If FORM is missing or does not
    ''' parse, TryParse leaves the enum at its default value. The backup number is converted with
    ''' YLEFormatTF before being stored.
    ''' </summary>
    Private Sub AsetaBackUpSivu(ByVal vBackUp As Integer)
        Dim rlMaintenance As New clsUIParameters.clsUIMaintenanceBackUp
        Dim rnuLomakeTyyppi As clsBtyypit.enuKontrolliLomakeTyyppi
        Dim prsLomake As String = System.Web.HttpUtility.ParseQueryString(ClientQueryString).Get("FORM")
        [Enum].TryParse(prsLomake, rnuLomakeTyyppi)

        rlMaintenance.BackUp = SBWebYle.YLEFormatTF(vBackUp)
        proApp.UIS.puCTFParameters.ParametriSivuAseta(rnuLomakeTyyppi, rlMaintenance, 0)
    End Sub
    Private Sub LomakkeenPerusTiedotTayta(ByVal vPostBack As Boolean)
    End Sub

    ''' <summary>
    ''' Formats the TITLE resource, with "TCM Server (&lt;1&gt;)" and the current database name as
    ''' arguments.
    ''' </summary>
    Public Overrides Function HaeOtsikko() As String
        Return SBWebLanguage.FormatLanguageString(Resources.Resource.TITLE, "TCM Server (<1>)", proApp.DB.Database, "", "")
    End Function

    ''' <summary>
    ''' ClientScriptManager registers one block per type and key, so a repeated name in the same
    ''' request is ignored.
    ''' </summary>
    Public Overrides Sub MakeScript(vName As String, vSB As Text.StringBuilder)
        Me.ClientScript.RegisterClientScriptBlock(Me.GetType(), vName, vSB.ToString)
    End Sub

    ''' <summary>
    ''' Returns the URL already wrapped in single quotes, for embedding in script. G_E maps to gear
    ''' images here, and any code other than G_E or G_D returns an empty string.
    ''' </summary>
    Public Function GetImageUrl(vImageCode As String, vMouseOver As Boolean) As String
        Dim pusImageUrl As String = ""
        Select Case vImageCode
            Case "G_E"
                If vMouseOver = True Then
                    pusImageUrl = "'./images/grid/gear02.gif'"
                Else
                    pusImageUrl = "'./images/grid/gear01.gif'"
                End If
            Case "G_D"
                If vMouseOver = True Then
                    pusImageUrl = "'./images/grid/delete02.gif'"
                Else
                    pusImageUrl = "'./images/grid/delete01.gif'"
                End If
        End Select
        Return pusImageUrl
    End Function

End Class
End Namespace
