' A three-step wizard user control that activates license quantities for up to three programs
' against the connected SQL Server database. The first view collects company, license key and
' quantities, the second shows server and database info and a user name, and the last reports the
' results. MoveNext validates the current view with CheckActiveViewInfo. Entering the info view
' runs GetBasicInfo, which caches server and database names in ViewState under "SRV" and "DB";
' entering the last view runs DoWork, which reads them back, checks each requested quantity, calls
' the activation SOAP service per program and stores the returned code, after which
' FillActivatedCounts re-reads the stored quantities. The license key length, 25 characters or
' more versus shorter, selects which bit values stand for each program right, and several methods
' repeat that split.
Imports talnotec.Common.Bus
Imports talnotec.db
Imports GalteDor.iLinkProjectActivate

Namespace Admin
Public Class ctfLicenses
    Inherits SBUserControl


    ''' <summary>
    ''' Indices of the views in mview; MoveNext, CheckActiveViewInfo and SetNextAndPreviousButtons
    ''' compare ActiveViewIndex with these, so their order must match the order of the views in
    ''' mview.
    ''' </summary>
    Private Enum pniView
        eniQuantity = 0
        eniInfo = 1
        eniReady = 2
    End Enum

    ''' <summary>
    ''' Headings and buttons are set only on the first request; the company box takes focus on every
    ''' load, postbacks included.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.IsPostBack Then
            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
            Me.lblHeading2.Text = Me.GetLocalResourceObject("VIE00001").ToString()
            Me.lblHelp.Text = Me.GetLocalResourceObject("VIE00002").ToString()
            Me.lblHelp2.Text = Me.GetLocalResourceObject("VIE00013").ToString()

            ' On the first request the view index is still its initial value, so the buttons are
            ' set up for that view.
            SetNextAndPreviousButtons(Me.mview.ActiveViewIndex)
        End If
        Me.txtCompany.Focus()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Leaves the wizard for the start page; after a successful activation MoveNext relabels
        ' this button, so the same handler also closes the finished wizard.
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
    End Sub

    ''' <summary>
    ''' Advances one view only when the current view validates and the work tied to the view being
    ''' entered succeeds; otherwise the view stays and the error is shown through the page. From
    ''' view 0 the target 1 runs GetBasicInfo, and from view 1 the target 2 runs DoWork.
    ''' </summary>
    Private Sub MoveNext()
        Dim iViewIndex As Integer
        Dim bCanMoveNext As Boolean = True

        Dim bInfoOK As Boolean = CheckActiveViewInfo(Me.mview.ActiveViewIndex)

        If bInfoOK Then
            iViewIndex = Me.mview.ActiveViewIndex + 1

            ' No case for view 0 is needed because moving forward never lands on it, and a target
            ' past the last view is not reached since Next is hidden there.
            Select Case iViewIndex
                Case ctfLicenses.pniView.eniInfo
                    Dim oSBErr As SBFunctionErrorResult

                    oSBErr = GetBasicInfo()
                    If oSBErr.HasError Then
                        bCanMoveNext = False
                        DirectCast(Me.Page, SBPage).VirheNayta(oSBErr.SBErr)
                    End If
                    oSBErr = Nothing
                Case ctfLicenses.pniView.eniReady
                    Dim oDoWorkSBRes As SBFunctionResult(Of Integer)

                    oDoWorkSBRes = DoWork()
                    If Not oDoWorkSBRes.HasError Then
                        Me.lblFinished.Text = String.Format( _
                        Me.GetLocalResourceObject("VIE00003").ToString(), oDoWorkSBRes.ReturnValue)
                        ' Its error result is not checked here; labels are only updated for the
                        ' quantities it could read.
                        FillActivatedCounts()

                        cmdCancel.Text = Me.GetLocalResourceObject("VIE00012").ToString()
                    Else
                        bCanMoveNext = False
                        DirectCast(Me.Page, SBPage).VirheNayta(oDoWorkSBRes.SBErr)
                    End If
                    oDoWorkSBRes = Nothing
            End Select

            If bCanMoveNext Then
                Me.mview.ActiveViewIndex = iViewIndex
                SetNextAndPreviousButtons(Me.mview.ActiveViewIndex)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Right bit for iLinkProject: 32 for keys of 25 or more characters, otherwise 1. With the two
    ''' functions below, long keys map to 32, 64 and 128 and short keys to 1, 2 and 4, so the rights
    ''' mask is tested against a different bit set by key length. Example: a long key with mask 96
    ''' gives 96 And 32 = 32 and 96 And 64 = 64 but 96 And 128 = 0.
    ''' </summary>
    Private Function GetiLinkProjectRightNumberByLicense(vLicenseKey As String) As Long
        If Len(vLicenseKey) >= 25 Then
            Return 32
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Browser right bit: 64 for keys of 25 or more characters, otherwise 2.
    ''' </summary>
    Private Function GetTCMBrowserRightNumberByLicense(vLicenseKey As String) As Long
        If Len(vLicenseKey) >= 25 Then
            Return 64
        Else
            Return 2
        End If
    End Function

    ''' <summary>
    ''' Production right bit: 128 for keys of 25 or more characters, otherwise 4.
    ''' </summary>
    Private Function GetTCMProductionRightNumberByLicense(vLicenseKey As String) As Long
        If Len(vLicenseKey) >= 25 Then
            Return 128
        Else
            Return 4
        End If
    End Function

    ''' <summary>
    ''' Shows the activation quantity now stored in the database for each program the license
    ''' grants, using the server and database names GetBasicInfo cached in ViewState; it runs after
    ''' DoWork succeeds. Each block is skipped once an error is recorded, so the first failure stops
    ''' the later lookups and is returned.
    ''' </summary>
    Private Function FillActivatedCounts() As SBFunctionErrorResult
        Dim oReturnSBRes As New SBFunctionErrorResult
        Dim iQuantityInDB As Integer
        Dim sServer As String = SBFormat.RecoToBus_S(Me.ViewState("SRV"))
        Dim sDataBase As String = SBFormat.RecoToBus_S(Me.ViewState("DB"))
        Dim lRights As Long = clsBLicenses.PalautaLisenssiOikeudet(Me.txtLicense.Text, Me.txtCompany.Text)

        Using oConnection As New SqlClient.SqlConnection
            ' Later blocks test oReturnSBRes, so they rely on this call recording any open failure
            ' into oReturnSBRes.SBErr.
            SBDB.OpenConnection(oConnection, proApp.DB.ConnectionString).HasError(oReturnSBRes.SBErr)

            If Not oReturnSBRes.HasError AndAlso _
            (lRights And GetiLinkProjectRightNumberByLicense(Me.txtLicense.Text)) <> 0 Then
                Dim oSBRes2 As SBFunctionResult(Of Integer?)

                oSBRes2 = clsBLicenses.ReturnProgramActivationQuantityFromDB(clsBLicenses.pnuLicenseRowType.enuiLinkProject, _
                sServer, sDataBase, oConnection)

                If Not oSBRes2.HasError(oReturnSBRes.SBErr) Then

                    ' A stored quantity with no value leaves the label unchanged instead of
                    ' raising an error.
                    If oSBRes2.ReturnValue.HasValue Then
                        iQuantityInDB = oSBRes2.ReturnValue.Value
                        Me.lblExpressFinished.Text = String.Format( _
                        Me.GetLocalResourceObject("VIE00024").ToString(), iQuantityInDB)
                    End If
                End If
                oSBRes2 = Nothing
            End If

            If Not oReturnSBRes.HasError AndAlso _
            (lRights And GetTCMBrowserRightNumberByLicense(Me.txtLicense.Text)) <> 0 Then
                Dim oSBRes2 As SBFunctionResult(Of Integer?)

                oSBRes2 = clsBLicenses.ReturnProgramActivationQuantityFromDB(clsBLicenses.pnuLicenseRowType.enuTCMBrowser, _
                sServer, sDataBase, oConnection)

                If Not oSBRes2.HasError(oReturnSBRes.SBErr) Then

                    If oSBRes2.ReturnValue.HasValue Then
                        iQuantityInDB = oSBRes2.ReturnValue.Value
                        Me.lblQBrowserFinished.Text = String.Format( _
                        Me.GetLocalResourceObject("VIE00025").ToString(), iQuantityInDB)
                    End If
                End If
                oSBRes2 = Nothing
            End If

            If Not oReturnSBRes.HasError AndAlso _
            (lRights And GetTCMProductionRightNumberByLicense(Me.txtLicense.Text)) <> 0 Then
                Dim oSBRes2 As SBFunctionResult(Of Integer?)

                oSBRes2 = clsBLicenses.ReturnProgramActivationQuantityFromDB(clsBLicenses.pnuLicenseRowType.enuTCMProduction, _
                sServer, sDataBase, oConnection)

                If Not oSBRes2.HasError(oReturnSBRes.SBErr) Then

                    If oSBRes2.ReturnValue.HasValue Then
                        iQuantityInDB = oSBRes2.ReturnValue.Value
                        Me.lblProductionFinished.Text = String.Format( _
                        Me.GetLocalResourceObject("VIE00026").ToString(), iQuantityInDB)
                    End If
                End If
                oSBRes2 = Nothing
            End If
            SBDB.CloseConnection(oConnection)
        End Using
        Return oReturnSBRes
    End Function

    ''' <summary>
    ''' Reads the server and database of the connected database, caches both in ViewState for DoWork
    ''' and FillActivatedCounts, and fails with ERR00018 when either is blank. On success it copies
    ''' company and license to the info labels and prefills the user box with the database name.
    ''' </summary>
    Private Function GetBasicInfo() As SBFunctionErrorResult
        Dim oSBErr As New SBFunctionErrorResult
        Dim oServerInfo As clsBLicenses.ciServerInfo = Nothing
        Using oConnection As New SqlClient.SqlConnection
            Dim oOpenSBRes As SBFunctionResult(Of Boolean)

            oOpenSBRes = SBDB.OpenConnection(oConnection, proApp.DB.ReturnConnectionString)
            If oOpenSBRes.HasError Then
                oSBErr.SBErr.SetError(oOpenSBRes.SBErr)
            End If
            oOpenSBRes = Nothing

            If Not oSBErr.HasError Then
                Dim oServerInfoRes As SBFunctionResult(Of clsBLicenses.ciServerInfo)

                oServerInfoRes = clsBLicenses.ReturnDBAndServerInfo(oConnection)

                If Not oServerInfoRes.HasError Then
                    oServerInfo = oServerInfoRes.ReturnValue
                    ' Both names are stored before the blank check below, so they are cached even
                    ' when this step then reports an error.
                    Me.ViewState("SRV") = oServerInfo.Server
                    Me.ViewState("DB") = oServerInfo.DataBase

                    ' Both trimmed names must be non-empty. Example: Server "X" with DataBase "  "
                    ' gives a length of 0 for the second, so the error is set.
                    If Not (Len(Trim(oServerInfo.Server)) <> 0 And Len(Trim(oServerInfo.DataBase)) <> 0) Then
                        oSBErr.SBErr.SetError(-999999, Resources.Resource.ERR00018)
                    End If
                Else
                    oSBErr.SBErr.SetError(oServerInfoRes.SBErr)
                End If
                oServerInfoRes = Nothing
            End If

            ' Reached on every path, so the connection is closed even after a failed lookup.
            SBDB.CloseConnection(oConnection)
        End Using

        If Not oSBErr.HasError Then
            Me.lblCompanyInfo.Text = Me.txtCompany.Text
            Me.lblLicenseInfo.Text = Me.txtLicense.Text

            If Not IsNothing(oServerInfo) Then
                Me.txtUser.Text = oServerInfo.DataBase
            End If

            Me.txtUser.Focus()
        End If

        oServerInfo = Nothing

        Return oSBErr
    End Function

    ''' <summary>
    ''' Validates an iLinkProject request: the stored quantity plus the requested one (negative
    ''' reduces it) must stay at or above zero and must still cover the activated express projects.
    ''' The stored quantity is returned through vQuantityInDB, reset to 0 first so failure paths
    ''' hand back 0. Example: stored 10, 7 projects active; a request of -4 gives 6 &lt; 7 and
    ''' VIE00016, and -12 gives -2 &lt; 0 and VIE00015.
    ''' </summary>
    Private Function CheckExpressProjectCount(vServer As String, vDataBase As String, _
                                              ByRef vQuantityInDB As Integer, _
                                              voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim oReturnSBErr As New SBFunctionErrorResult
        Dim iExpressProjectCount As Integer
        Dim sLicenseType As String = GetProductNameByLicenseType(clsBLicenses.pnuLicenseRowType.enuiLinkProject)

        vQuantityInDB = 0

        Dim oSBRes As SBFunctionResult(Of Integer)
        oSBRes = clsBLicenses.ReturnActivatedExpressProjectCount(voConnection)

        If Not oSBRes.HasError Then
            iExpressProjectCount = oSBRes.ReturnValue
        Else
            oReturnSBErr.SBErr.SetError(oSBRes.SBErr)
        End If
        oSBRes = Nothing

        If Not oReturnSBErr.HasError Then
            Dim oSBRes2 As SBFunctionResult(Of Integer?)
            oSBRes2 = clsBLicenses.ReturnProgramActivationQuantityFromDB(clsBLicenses.pnuLicenseRowType.enuiLinkProject, _
            vServer, vDataBase, voConnection)

            If Not oSBRes2.HasError Then

                If oSBRes2.ReturnValue.HasValue Then
                    vQuantityInDB = oSBRes2.ReturnValue.Value

                    ' The below-zero test runs first, so a total under zero always gets the
                    ' VIE00015 message even when it is also under the project count.
                    If vQuantityInDB + SBFormat.UiToBus_Int(Me.txtQuantityToActivate.Text) < 0 Then
                        oReturnSBErr.SBErr.SetError(-999999, String.Format( _
                        Me.GetLocalResourceObject("VIE00015").ToString(), vQuantityInDB, sLicenseType))
                    ElseIf vQuantityInDB + SBFormat.UiToBus_Int(Me.txtQuantityToActivate.Text) < _
                    iExpressProjectCount Then
                        oReturnSBErr.SBErr.SetError(-999999, Me.GetLocalResourceObject("VIE00016").ToString())
                    End If
                Else
                    ' A stored quantity with no value is an error here, unlike in
                    ' FillActivatedCounts, where it is simply skipped.
                    oReturnSBErr.SBErr.SetError(-999999, String.Format( _
                    Me.GetLocalResourceObject("ERR00001").ToString(), Me.GetLocalResourceObject("VIE00029").ToString()))
                End If
            Else
                oReturnSBErr.SBErr.SetError(oSBRes2.SBErr)
            End If
            oSBRes2 = Nothing

        End If

        Return oReturnSBErr
    End Function

    ''' <summary>
    ''' Localized display name of a program; any other enum value yields an empty string.
    ''' </summary>
    Private Function GetProductNameByLicenseType(vLicenseType As clsBLicenses.pnuLicenseRowType) As String
        Dim sLicenseType As String = ""

        Select Case vLicenseType
            Case clsBLicenses.pnuLicenseRowType.enuiLinkProject
                sLicenseType = Me.GetLocalResourceObject("VIE00029").ToString()
            Case clsBLicenses.pnuLicenseRowType.enuTCMBrowser
                sLicenseType = Me.GetLocalResourceObject("VIE00022").ToString()
            Case clsBLicenses.pnuLicenseRowType.enuTCMProduction
                sLicenseType = Me.GetLocalResourceObject("VIE00023").ToString()
        End Select

        Return sLicenseType
    End Function

    ''' <summary>
    ''' Same rule as CheckExpressProjectCount for the browser and production programs, except the
    ''' lower limit is the active access log count for the program's code and the requested quantity
    ''' is passed in. Example: stored 5, request -3, 3 active users gives 2 &lt; 3 and the VIE00021
    ''' error.
    ''' </summary>
    Private Function CheckProgramUserCount(vLicenseType As clsBLicenses.pnuLicenseRowType, vServer As String, _
    vDataBase As String, ByRef vQuantityInDB As Integer, _
                                                vQuantityToActivate As Integer, _
                                                voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim oReturnSBErr As New SBFunctionErrorResult
        Dim sProgramCode As String = clsBLicenses.GetProgramCodeByLicenseType(vLicenseType)
        Dim iCurrentActiveProgramUserCount As Integer
        Dim sLicenseType As String = GetProductNameByLicenseType(vLicenseType)

        vQuantityInDB = 0

        Dim oSBRes As SBFunctionResult(Of Integer)
        oSBRes = clsBLicenses.ReturnActiveProgramAccessLogCount(sProgramCode, voConnection)

        If Not oSBRes.HasError Then
            iCurrentActiveProgramUserCount = oSBRes.ReturnValue
        Else
            oReturnSBErr.SBErr.SetError(oSBRes.SBErr)
        End If
        oSBRes = Nothing

        If Not oReturnSBErr.HasError Then
            Dim oSBRes2 As SBFunctionResult(Of Integer?)
            oSBRes2 = clsBLicenses.ReturnProgramActivationQuantityFromDB(vLicenseType, _
            vServer, vDataBase, voConnection)

            If Not oSBRes2.HasError Then

                If oSBRes2.ReturnValue.HasValue Then
                    vQuantityInDB = oSBRes2.ReturnValue.Value

                    If vQuantityInDB + vQuantityToActivate < 0 Then
                        oReturnSBErr.SBErr.SetError(-999999, String.Format( _
                        Me.GetLocalResourceObject("VIE00015").ToString(), vQuantityInDB, sLicenseType))
                    ElseIf vQuantityInDB + vQuantityToActivate < _
                    iCurrentActiveProgramUserCount Then
                        oReturnSBErr.SBErr.SetError(-999999, String.Format( _
                        Me.GetLocalResourceObject("VIE00021").ToString(), sLicenseType))
                    End If
                Else
                    oReturnSBErr.SBErr.SetError(-999999, String.Format( _
                    Me.GetLocalResourceObject("ERR00001").ToString(), sLicenseType))
                End If
            Else
                oReturnSBErr.SBErr.SetError(oSBRes2.SBErr)
            End If
            oSBRes2 = Nothing

        End If

        Return oReturnSBErr
    End Function

    ''' <summary>
    ''' Builds a key from company, server, database, the program's right bit, the requested and
    ''' stored quantities and the license, then sends it with company, license and user to the web
    ''' service. On result 0 it inserts a license row with the key and the returned activation code,
    ''' then sets the program's activation quantity, returning that call's integer as ReturnValue.
    ''' The listed nonzero results become localized errors with code -999997.
    ''' </summary>
    Private Function GetAndSaveActivationQuantity(voWS As iLinkProjectActivateSoapClient, _
    vLicenseType As clsBLicenses.pnuLicenseRowType, vCompany As String, vServer As String, _
    vDataBase As String, vQuantityToActivate As Integer, vQuantityInDB As Integer, _
    voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Integer)
        Dim oReturnSBRes As New SBFunctionResult(Of Integer)
        Dim lProgramRightNumber As Long
        Dim sProgramName As String = GetProductNameByLicenseType(vLicenseType)

        Dim sLicenseKey, sExpectedActivationCode As String
        Dim oReturn As ReturnActivationCodeResult

        ' The right bit follows the same key-length split as the Get...RightNumberByLicense
        ' functions.
        Select Case vLicenseType
            Case clsBLicenses.pnuLicenseRowType.enuiLinkProject
                lProgramRightNumber = GetiLinkProjectRightNumberByLicense(Me.txtLicense.Text)
                sProgramName = Me.GetLocalResourceObject("VIE00029").ToString()
            Case clsBLicenses.pnuLicenseRowType.enuTCMBrowser
                lProgramRightNumber = GetTCMBrowserRightNumberByLicense(Me.txtLicense.Text)
                sProgramName = Me.GetLocalResourceObject("VIE00022").ToString()
            Case clsBLicenses.pnuLicenseRowType.enuTCMProduction
                lProgramRightNumber = GetTCMProductionRightNumberByLicense(Me.txtLicense.Text)
                sProgramName = Me.GetLocalResourceObject("VIE00023").ToString()
        End Select

        sLicenseKey = clsBLicenses.CalculateiLinkProjectActivationCode(Me.txtCompany.Text, vServer, vDataBase, _
        lProgramRightNumber, vQuantityToActivate, vQuantityInDB, Me.txtLicense.Text)

        oReturn = voWS.ReturnActivationCode(Me.txtCompany.Text, Me.txtLicense.Text, _
        Me.txtUser.Text, sLicenseKey)

        If oReturn.Result = 0 Then
            sExpectedActivationCode = oReturn.ActivationCode

            If Not oReturnSBRes.HasError Then
                Dim oSBErr4 As SBFunctionErrorResult

                ' The insert runs before the quantity update, so a failed insert leaves the stored
                ' quantity untouched.
                oSBErr4 = clsBLicenses.InsertLicense(sLicenseKey, sExpectedActivationCode, _
                        vQuantityToActivate, vLicenseType, voConnection)

                If oSBErr4.HasError Then
                    oReturnSBRes.SBErr.SetError(oSBErr4.SBErr)
                End If

                oSBErr4 = Nothing
            End If

            If Not oReturnSBRes.HasError Then
                Dim oSBRes7 As SBFunctionResult(Of Integer)
                oSBRes7 = clsBLicenses.SetProgramActivationQuantityToDB(vLicenseType, vServer, _
                vDataBase, voConnection)

                If Not oSBRes7.HasError Then
                    oReturnSBRes.ReturnValue = oSBRes7.ReturnValue
                Else
                    oReturnSBRes.SBErr.SetError(oSBRes7.SBErr)
                End If

                oSBRes7 = Nothing
            End If
        Else
            ' Any nonzero result not matched below sets no error here.
            Select Case oReturn.Result
                Case pniResult.eniCompanyOrLicenseWrong
                    oReturnSBRes.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00017").ToString)
                Case pniResult.eniNoProgramsSelected
                    oReturnSBRes.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00018").ToString)
                Case pniResult.enuNotEnoughFreeLicenses
                    oReturnSBRes.SBErr.SetError(-999997, String.Format( _
                    Me.GetLocalResourceObject("VIE00019").ToString(), sProgramName))
                Case pniResult.enuServerError
                    oReturnSBRes.SBErr.SetError(-999997, Me.GetLocalResourceObject("VIE00020").ToString())
            End Select
        End If

        Return oReturnSBRes
    End Function

    ''' <summary>
    ''' Runs the activation for each program with a nonzero requested quantity, in the order
    ''' iLinkProject, browser, production, skipping later programs once an error is recorded. All
    ''' steps share one connection and one SOAP client aimed at the address from
    ''' ReturnActivationWSUrl. For keys of 25 or more characters it then writes the license key and
    ''' company to the database.
    ''' </summary>
    Private Function DoWork() As SBFunctionResult(Of Integer)
        Dim oReturnSBRes As New SBFunctionResult(Of Integer)
        Dim sServer, sDataBase As String
        Dim iQuantityToActivate As Integer
        Dim iQuantityInDB As Integer
        Dim wsFunctions As New iLinkProjectActivate.iLinkProjectActivateSoapClient


        Try
            ' The endpoint is replaced before any service call, so the address from
            ' ReturnActivationWSUrl is the one used.
            wsFunctions.Endpoint.Address = New System.ServiceModel.EndpointAddress(Me.ReturnActivationWSUrl)

            sServer = SBFormat.RecoToBus_S(Me.ViewState("SRV"))
            sDataBase = SBFormat.RecoToBus_S(Me.ViewState("DB"))

            Using oConnection As New SqlClient.SqlConnection
                Dim oOpenSBRes As SBFunctionResult(Of Boolean)

                oOpenSBRes = SBDB.OpenConnection(oConnection, proApp.DB.ReturnConnectionString)
                If oOpenSBRes.HasError Then
                    oReturnSBRes.SBErr.SetError(oOpenSBRes.SBErr)
                End If
                oOpenSBRes = Nothing

                ' A zero quantity skips the program entirely; negative values go through the
                ' checks as reductions.
                iQuantityToActivate = SBFormat.UiToBus_Int(Me.txtQuantityToActivate.Text)
                If iQuantityToActivate <> 0 Then
                    ' A failed check is carried into oReturnSBRes, which keeps the service call
                    ' from running and makes the later blocks skip.
                    If Not CheckExpressProjectCount(sServer, sDataBase, iQuantityInDB, _
                    oConnection).HasError(oReturnSBRes.SBErr) Then
                        iQuantityToActivate = SBFormat.UiToBus_Int(Me.txtQuantityToActivate.Text)

                        GetAndSaveActivationQuantity(wsFunctions, clsBLicenses.pnuLicenseRowType.enuiLinkProject, vCompany:=Me.txtCompany.Text, vServer:=sServer, vDataBase:=sDataBase, _
                        vQuantityToActivate:=iQuantityToActivate, vQuantityInDB:=iQuantityInDB, voConnection:=oConnection).HasError(oReturnSBRes.SBErr)
                    End If
                End If


                If Not oReturnSBRes.HasError Then
                    iQuantityToActivate = SBFormat.UiToBus_Int(Me.txtQBrowserQuantity.Text)
                    ' AndAlso ensures the user-count check and the service call run only for a
                    ' nonzero quantity; iQuantityInDB is reused and overwritten by each check.
                    If iQuantityToActivate <> 0 AndAlso Not CheckProgramUserCount( _
                    clsBLicenses.pnuLicenseRowType.enuTCMBrowser, sServer, sDataBase, iQuantityInDB, _
                    iQuantityToActivate, oConnection).HasError(oReturnSBRes.SBErr) Then
                        GetAndSaveActivationQuantity(wsFunctions, _
                        clsBLicenses.pnuLicenseRowType.enuTCMBrowser, vCompany:=Me.txtCompany.Text, vServer:=sServer, vDataBase:=sDataBase, _
                        vQuantityToActivate:=iQuantityToActivate, vQuantityInDB:=iQuantityInDB, _
                        voConnection:=oConnection).HasError(oReturnSBRes.SBErr)
                    End If
                End If

                If Not oReturnSBRes.HasError Then
                    iQuantityToActivate = SBFormat.UiToBus_Int(Me.txtProductionQuantity.Text)
                    If iQuantityToActivate <> 0 AndAlso Not CheckProgramUserCount( _
                    clsBLicenses.pnuLicenseRowType.enuTCMProduction, sServer, sDataBase, iQuantityInDB, _
                    iQuantityToActivate, oConnection).HasError(oReturnSBRes.SBErr) Then
                        GetAndSaveActivationQuantity(wsFunctions, _
                        clsBLicenses.pnuLicenseRowType.enuTCMProduction, vCompany:=Me.txtCompany.Text, vServer:=sServer, vDataBase:=sDataBase, _
                        vQuantityToActivate:=iQuantityToActivate, vQuantityInDB:=iQuantityInDB, _
                        voConnection:=oConnection).HasError(oReturnSBRes.SBErr)
                    End If
                End If


                ' Only keys of 25 or more characters have key and company stored, matching the
                ' long-key right bits and the exception in CheckActiveViewInfo.
                If Me.txtLicense.Text.Length >= 25 Then
                    clsBLicenses.SetLicenseKeyAndCompanyToDB(sServer, sDataBase, Me.txtLicense.Text, Me.txtCompany.Text, oConnection)
                End If

                SBDB.CloseConnection(oConnection)
            End Using

        Catch ex As Exception
            ' Any exception, including one from the service call, is returned as an error result
            ' instead of being thrown.
            oReturnSBRes.SBErr.SetError(ex)
        End Try

        Return oReturnSBRes
    End Function

    ''' <summary>
    ''' Reads the base address from TCMSoap.ini in the application folder (section Activation, key
    ''' WSUrl) with a built-in default, and adds a trailing slash if needed before appending the
    ''' service path. Example: a base ending in "/activation" becomes
    ''' ".../activation/WS/ilinkprojectactivate.asmx".
    ''' </summary>
    Private Function ReturnActivationWSUrl() As String
        Dim sReturn As String = SBFormat.RecoToBus_S( _
        SBWebYle.YleGetIniValueXML(SBWebApp.PhysicalAppDir & "TCMSoap.ini", _
                                   "Activation", "WSUrl", "http://licensing.example/activation"))
        If Not sReturn.EndsWith("/") Then
            sReturn = sReturn & "/"
        End If
        sReturn = sReturn & "WS/ilinkprojectactivate.asmx"
        Return sReturn
    End Function

    ''' <summary>
    ''' Validates the view being left before MoveNext acts. When several checks fail only the last
    ''' message is shown, so with both license and company empty the company message wins. On the
    ''' quantity view it also shows or hides each program's row and result label according to the
    ''' license rights.
    ''' </summary>
    Private Function CheckActiveViewInfo(vViewIndex As Integer) As Boolean
        Dim bInfoOK As Boolean = True
        Dim sErrorText As String = ""

        Select Case vViewIndex
            Case ctfLicenses.pniView.eniQuantity
                If Len(Trim(Me.txtLicense.Text)) = 0 Then
                    bInfoOK = False
                    sErrorText = Me.GetLocalResourceObject("VIE00008").ToString()
                End If

                If Len(Trim(Me.txtCompany.Text)) = 0 Then
                    bInfoOK = False
                    sErrorText = Me.GetLocalResourceObject("VIE00007").ToString()
                End If

                If bInfoOK Then
                    Dim lRights As Long = clsBLicenses.PalautaLisenssiOikeudet(Me.txtLicense.Text, Me.txtCompany.Text)

                    ' A rights mask of zero or less means the license gives nothing, and VIE00027
                    ' is reported.
                    If lRights > 0 Then
                        If (lRights And GetiLinkProjectRightNumberByLicense(Me.txtLicense.Text)) <> 0 Then
                            Me.trExpress.Visible = True
                            Me.lblExpressFinished.Visible = True
                        Else
                            Me.trExpress.Visible = False
                            Me.lblExpressFinished.Visible = False
                        End If

                        ' The browser and production rows additionally need a DBVersion of at
                        ' least 400300 and ShowINTVersion off.
                        If (lRights And GetTCMBrowserRightNumberByLicense(Me.txtLicense.Text)) <> 0 AndAlso proApp.DB.DBVersion >= 400300 AndAlso Not proApp.ShowINTVersion Then
                            Me.trQBrowser.Visible = True
                            Me.lblQBrowserFinished.Visible = True
                        Else
                            Me.trQBrowser.Visible = False
                            Me.lblQBrowserFinished.Visible = False
                        End If

                        If (lRights And GetTCMProductionRightNumberByLicense(Me.txtLicense.Text)) <> 0 AndAlso proApp.DB.DBVersion >= 400300 AndAlso Not proApp.ShowINTVersion Then
                            Me.trProduction.Visible = True
                            Me.lblProductionFinished.Visible = True
                        Else
                            Me.trProduction.Visible = False
                            Me.lblProductionFinished.Visible = False
                        End If
                    Else
                        bInfoOK = False
                        sErrorText = Me.GetLocalResourceObject("VIE00027").ToString()
                    End If
                End If

            Case ctfLicenses.pniView.eniInfo
                If bInfoOK Then
                    If Len(Trim(Me.txtUser.Text)) = 0 Then
                        bInfoOK = False
                        sErrorText = Me.GetLocalResourceObject("VIE00009").ToString()
                    End If
                End If
                ' At least one nonzero quantity is required, except for keys of 25 or more
                ' characters, where DoWork still stores key and company.
                If SBFormat.UiToBus_Int(Me.txtQuantityToActivate.Text) = 0 AndAlso _
                SBFormat.UiToBus_Int(Me.txtQBrowserQuantity.Text) = 0 AndAlso _
                SBFormat.UiToBus_Int(Me.txtProductionQuantity.Text) = 0 AndAlso Me.txtLicense.Text.Length < 25 Then
                    bInfoOK = False
                    sErrorText = Me.GetLocalResourceObject("VIE00028").ToString()
                End If
        End Select

        If Not bInfoOK Then
            DirectCast(Me.Page, SBPage).VirheKirjoita(-999999, sErrorText)
        End If

        Return bInfoOK
    End Function

    ''' <summary>
    ''' No bounds check; the Previous button is hidden on the first and last views, so this is not
    ''' reached there.
    ''' </summary>
    Private Sub MovePrevious()
        Dim iViewIndex As Integer

        iViewIndex = Me.mview.ActiveViewIndex - 1
        Me.mview.ActiveViewIndex = iViewIndex
        SetNextAndPreviousButtons(Me.mview.ActiveViewIndex)
    End Sub

    ''' <summary>
    ''' Next is hidden on the last view; on the view before it, the step that runs DoWork, it gets
    ''' the VIE00004 text, otherwise VIE00005. Previous is hidden on the first view and on the ready
    ''' view, so a finished activation cannot be stepped back into; this part reads ActiveViewIndex,
    ''' which callers have already set to the value passed in.
    ''' </summary>
    Private Sub SetNextAndPreviousButtons(vActiveViewIndex As Integer)


        If vActiveViewIndex = Me.mview.Views.Count - 1 Then
            Me.cmdNext.Visible = False
        Else
            Me.cmdNext.Visible = True
            If vActiveViewIndex = Me.mview.Views.Count - 2 Then
                Me.cmdNext.Text = Me.GetLocalResourceObject("VIE00004").ToString()
            Else
                Me.cmdNext.Text = Me.GetLocalResourceObject("VIE00005").ToString()
            End If
        End If

        If Me.mview.ActiveViewIndex = ctfLicenses.pniView.eniQuantity Or Me.mview.ActiveViewIndex = ctfLicenses.pniView.eniReady Then
            Me.cmdPrevious.Visible = False
        Else
            Me.cmdPrevious.Visible = True
        End If
    End Sub

    Protected Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        MoveNext()
    End Sub

    Protected Sub cmdPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        MovePrevious()
    End Sub

    ''' <summary>
    ''' Shows the tblProxy panel.
    ''' </summary>
    Protected Sub cmdSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSettings.Click
        ShowSettings(True)
    End Sub

    Private Sub ShowSettings(vShow As Boolean)
        Me.tblProxy.Visible = vShow
    End Sub

    ''' <summary>
    ''' The panel stays open unless SaveSettings returns True.
    ''' </summary>
    Protected Sub cmdSaveProxy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveProxy.Click
        If SaveSettings() Then
            ShowSettings(False)
        End If
    End Sub

    Private Function SaveSettings() As Boolean

    End Function

    ''' <summary>
    ''' Hides the panel without saving.
    ''' </summary>
    Protected Sub cmdCancelProxy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelProxy.Click
        ShowSettings(False)
    End Sub


End Class
End Namespace
