' Fills a system information user control with the assembly version, the database server and name,
' and license usage counts. Its layout depends on whether it sits on the standalone system
' information page or is embedded in another page. Page_Load picks the layout on the first request
' and calls HaeTiedot, which fills the version and database labels and, only when embedded, calls
' FillLicenseCountData. That method opens one connection and reads the entered license types and
' server/database info. It then asks GetProgramLicenseCounts for each license type in turn,
' reusing the same two nullable count variables.
Imports talnotec.common.bus
Imports GalteDor.Resources

Namespace Admin
Public Class ctfSystemInformation
    Inherits SBUserControl

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not IsPostBack Then

            If proApp.ShowINTVersion Then
                trBrowser.Visible = False
                trProduction.Visible = False
            End If

            ' TypeName gives the hosting page's class name, so this is a case-insensitive match on
            ' the standalone page's class; HaeTiedot and cmdCancel_Click repeat the same test and
            ' must stay in step with it.
            If UCase(TypeName(Me.Parent.Page)) = "FRMSYSTEMINFORMATION_ASPX" Then
                Me.CtlFormHeader1.Visible = False
            Else
                Me.CtlFormHeader1.Visible = True
                Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
                Me.cmdCancel.Visible = False
            End If

            ' Data loads only on the first request; on postbacks the labels keep their values
            ' through view state.
            HaeTiedot()

        End If

        AsetaDefaultButton()

    End Sub
    Private Sub AsetaDefaultButton()
    End Sub
    Private Sub HaeTiedot()

        ' Joins only Major, Minor and Build and drops Revision, so version parts 2, 1, 5 and 9
        ' display as 2.1.5.
        Me.lblVersionInfo.Text = CStr(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major) & "." & CStr(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor) & "." & CStr(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build)

        Me.lblServer.Text = proApp.DB.Server
        Me.lblDB.Text = proApp.DB.Database

        ' License counts run only when embedded; the standalone page hides the license table
        ' instead.
        If UCase(TypeName(Me.Parent.Page)) <> "FRMSYSTEMINFORMATION_ASPX" Then
            Dim vResult = FillLicenseCountData()
            If vResult.HasError Then
                ' The cast assumes the hosting page derives from SBPage; any other page type
                ' throws InvalidCastException here.
                CType(Me.Page, SBPage).VirheNayta(vResult.SBErr)
            End If
        Else
            Me.tblProgramLicense.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Each query below is skipped once vResult holds an error, so the first failure stops the
    ''' later lookups and is returned to HaeTiedot for display.
    ''' </summary>
    Private Function FillLicenseCountData() As SBFunctionErrorResult

        Dim vResult As New SBFunctionErrorResult
        Dim vActiveCount As Integer?           'Nullable Integer
        Dim vMaxCount As Integer?              'Nullable Integer

        Dim vServer As String = ""
        Dim vDB As String = ""
        Dim vEnteredLicenseTypes As List(Of clsBLicenses.pnuLicenseRowType) = Nothing


        ' Preset to "?" so a label whose query is skipped after an earlier error still shows a
        ' placeholder.
        Me.lblExpress.Text = "?"
        Me.lblQBrowser.Text = "?"
        Me.lblProduction.Text = "?"

        'OpenConnection
        Using vConnection As New SqlClient.SqlConnection
            Dim vOpenResult = talnotec.db.SBDB.OpenConnection(vConnection, proApp.DB.ReturnConnectionString())
            If vOpenResult.HasError Then
                vResult.SBErr.SetError(vOpenResult.SBErr)
            End If

            'entered license types
            If Not vResult.HasError Then
                Dim vReturnResult = clsBLicenses.ReturnEnteredProgramActivation(vConnection)
                If Not vReturnResult.HasError(vResult.SBErr) Then
                    vEnteredLicenseTypes = vReturnResult.ReturnValue
                End If
            End If

            'server and DB 
            If Not vResult.HasError Then
                Dim vReturnResult = clsBLicenses.ReturnDBAndServerInfo(vConnection)
                If Not vReturnResult.HasError Then
                    vServer = vReturnResult.ReturnValue.Server
                    vDB = vReturnResult.ReturnValue.DataBase
                Else
                    vResult.SBErr.SetError(vReturnResult.SBErr)
                End If
            End If

            'TCM Express
            If Not vResult.HasError Then
                ' Express is always queried; with active 3 and maximum 10 the localized format
                ' gets "3" and "10" as arguments 0 and 1, while a missing value on either side
                ' shows ERR00019 in red.
                If Not GetProgramLicenseCounts(clsBLicenses.pnuLicenseRowType.enuiLinkProject, vServer, vDB, vActiveCount, vMaxCount, vConnection).HasError(vResult.SBErr) Then
                    If vActiveCount.HasValue AndAlso vMaxCount.HasValue Then
                        Me.lblExpress.Text = String.Format(Me.GetLocalResourceObject("VIE00001").ToString(), vActiveCount.Value.ToString(), vMaxCount.Value.ToString())
                    Else
                        'programin aktivointia ei ole
                        Me.lblExpress.Text = Resource.ERR00019
                        Me.lblExpress.ForeColor = Drawing.Color.Red
                    End If
                End If
            End If


            'TCM Query browser
            If Not vResult.HasError Then
                ' The browser row appears only when its license type is among the entered
                ' activations; otherwise the whole row is hidden.
                If vEnteredLicenseTypes.Contains(clsBLicenses.pnuLicenseRowType.enuTCMBrowser) Then
                    If Not GetProgramLicenseCounts(clsBLicenses.pnuLicenseRowType.enuTCMBrowser, vServer, vDB, vActiveCount, vMaxCount, vConnection).HasError(vResult.SBErr) Then
                        If vActiveCount.HasValue AndAlso vMaxCount.HasValue Then
                            Me.lblQBrowser.Text = String.Format(Me.GetLocalResourceObject("VIE00002").ToString(), vActiveCount.Value.ToString(), vMaxCount.Value.ToString())
                        Else
                            'programin aktivointia ei ole
                            Me.lblQBrowser.Text = Resource.ERR00019
                            Me.lblQBrowser.ForeColor = Drawing.Color.Red
                        End If
                    End If
                Else
                    Me.trBrowser.Visible = False
                End If
            End If

            'TCM Production
            If proApp.DB.DBVersion >= 400300 AndAlso vEnteredLicenseTypes IsNot Nothing AndAlso vEnteredLicenseTypes.Contains(clsBLicenses.pnuLicenseRowType.enuTCMProduction) Then
                If Not vResult.HasError Then
                    If Not GetProgramLicenseCounts(clsBLicenses.pnuLicenseRowType.enuTCMProduction, vServer, vDB, vActiveCount, vMaxCount, vConnection).HasError(vResult.SBErr) Then
                        If vActiveCount.HasValue AndAlso vMaxCount.HasValue Then
                            Me.lblProduction.Text = String.Format(Me.GetLocalResourceObject("VIE00002").ToString(), vActiveCount.Value.ToString(), vMaxCount.Value.ToString())
                        Else
                            'programin aktivointia ei ole
                            Me.lblProduction.Text = Resource.ERR00019
                            Me.lblProduction.ForeColor = Drawing.Color.Red
                        End If
                    End If
                End If
            Else
                Me.trProduction.Visible = False
            End If

            'CloseConnection
            talnotec.db.SBDB.CloseConnection(vConnection)
        End Using

        Return vResult

    End Function
    ''' <summary>
    ''' Both ByRef counts are reset to Nothing first because the caller reuses the same variables
    ''' for every license type; without the reset, a failed lookup would leave the previous type's
    ''' numbers on screen.
    ''' </summary>
    Private Function GetProgramLicenseCounts(vLicenseType As clsBLicenses.pnuLicenseRowType, _
                                             vServer As String, vDB As String, _
                                             ByRef vActiveCount As Integer?, ByRef vMaxCount As Integer?, _
                                             voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult

        Dim vResult As New SBFunctionErrorResult

        'Active project and program count
        vActiveCount = Nothing
        vMaxCount = Nothing

        ' Express counts activated projects; every other type counts active access log entries for
        ' the program code mapped from the license type.
        If vLicenseType = clsBLicenses.pnuLicenseRowType.enuiLinkProject Then
            Dim vReturnResult = clsBLicenses.ReturnActivatedExpressProjectCount(voConnection)
            If Not vReturnResult.HasError Then
                vActiveCount = vReturnResult.ReturnValue
            Else
                vResult.SBErr.SetError(vReturnResult.SBErr)
            End If
        Else
            Dim vReturnResult = clsBLicenses.ReturnActiveProgramAccessLogCount(clsBLicenses.GetProgramCodeByLicenseType(vLicenseType), voConnection)
            If Not vReturnResult.HasError Then
                vActiveCount = vReturnResult.ReturnValue
            Else
                vResult.SBErr.SetError(vReturnResult.SBErr)
            End If

        End If

        'max program count.
        If Not vResult.HasError Then
            Dim vResultMaxCount = clsBLicenses.ReturnProgramActivationQuantityFromDB(vLicenseType, vServer, vDB, voConnection)
            If Not vResultMaxCount.HasError Then
                If vResultMaxCount.ReturnValue.HasValue Then
                    vMaxCount = vResultMaxCount.ReturnValue.Value()
                End If
            Else
                vResult.SBErr.SetError(vResultMaxCount.SBErr)
            End If
        End If

        Return vResult

    End Function
    ''' <summary>
    ''' Uses the same host test as Page_Load: the standalone page closes its window, and an embedded
    ''' control returns to the start page.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        If UCase(TypeName(Me.Parent.Page)) = "FRMSYSTEMINFORMATION_ASPX" Then
            SBWebYle.YLESuljeIkkuna(Me)
        Else
            proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
        End If

    End Sub

    Public Function HaeOtsikko() As String
        Return SBWebLanguage.FormatLanguageString(Resource.SYSINFOTITLE, "System Information", "", "", "")
    End Function
End Class
End Namespace
