' Provides an edit form for adding a location to a project or changing an existing location's code
' and description. Page_Load restores the screen's parameter object and, on the first request,
' LomakeTayta either shows the confirmation view or opens a connection, checks password protection
' and loads the current row through GetData. cmdSave_Click runs Save, which validates through
' CheckMaintenanceData and then inserts, updates, or switches the form into confirm mode when a
' renamed code is already in use. cmdConfirm_Click then runs Update, which rewrites the location
' and the code's other uses in one transaction, and SiirryTakaisin navigates afterwards.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports talnotec.Common.Bus
Imports selranix.common
Imports GalteDor.Admin.clsUIParameters
Imports talnotec.db

Namespace Admin
Public Class ctfQMMaintainProjectLocations
    Inherits SBUserControl

    ''' <summary>
    ''' Screen state shared by every handler; ViewState carries it across postbacks, so each change
    ''' that must outlive the request is followed by SaveParam.
    ''' </summary>
    Private priParametrisivu As New clsUIParamQMProjectBrowserUpdateLocation

#Region "Page_Load"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On the first request the parameters come from the application's parameter store and are
        ' copied into ViewState, and postbacks read them back from there, so handlers always see
        ' the values set when the screen was opened.
        If Not IsPostBack Then
            priParametrisivu = DirectCast(proApp.UIS.puCTFParameters.ParametrisivuPalauta( _
                                    clsBtyypit.enuKontrolliLomakeTyyppi.eniQMMaintainProjectLocations, 0), _
                                    clsUIParamQMProjectBrowserUpdateLocation)
            clsUIParamQMProjectBrowserUpdateLocation.SaveParam(Me.ViewState, priParametrisivu)
        Else
            clsUIParamQMProjectBrowserUpdateLocation.LoadParam(Me.ViewState, priParametrisivu)
        End If

        ' Filling the form only on the first request keeps postbacks from overwriting what the
        ' user typed in txtCode and txtDesc.
        If Not IsPostBack Then
            Dim loRes As SBFunctionErrorResult

            loRes = LomakeTayta()
            If loRes.HasError Then
                DirectCast(Me.Page, SBPage).VirheNayta(loRes.SBErr)
            End If
        End If

        ' The key handlers and focus are set on every request, because a postback re-renders the
        ' controls.
        AsetaDefaultButton()

        txtCode.Focus()
    End Sub

#End Region

#Region "AsetaDefaultButton"
    Private Sub AsetaDefaultButton()

        ' Both text boxes are tied to cmdSave, so keys pressed in either go to the same client
        ' handler.
        SetOnkeydown(txtCode, cmdSave)
        SetOnkeydown(txtDesc, cmdSave)

    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As TextBox, ByVal vButton As Button)
        ' The attribute calls the client function TrapKeydown with the button's client ID and the
        ' browser event object.
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" & vButton.ClientID & ",event)")
    End Sub

#End Region

#Region "LomakeTayta"
    ''' <summary>
    ''' Sets the heading, chooses between the confirm view and the normal edit view, and in edit
    ''' view loads the row unless the project needs a password, in which case the password page is
    ''' opened instead.
    ''' </summary>
    Private Function LomakeTayta() As talnotec.Common.Bus.SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim llogoEditorToActiveCheck As Boolean = True

        ' If EditointiTila is neither add nor edit, the heading is left as it is.
        If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
            lblHeading.Text = GetLocalResourceObject("lblHeadingAdd").ToString & priParametrisivu.ProjectDisplayName
        ElseIf priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
            lblHeading.Text = GetLocalResourceObject("lblHeadingEdit").ToString & priParametrisivu.ProjectDisplayName
        End If

        cmdCancel.Visible = True

        Dim vbPasswordNeed As Boolean

        ' Confirm mode is reached after cmdSave_Click has stored the entered values in the
        ' parameters, so the fields are locked and refilled from Code and Desc rather than from
        ' the database.
        If priParametrisivu.Confirm = clsBtyypit.pnuFormConfirm.enuConfirm Then
            cmdSave.Visible = False
            cmdConfirm.Visible = True
            txtCode.Enabled = False
            txtDesc.Enabled = False
            lbMsg.Visible = True

            txtCode.Text = priParametrisivu.Code
            txtDesc.Text = priParametrisivu.Desc
        Else
            cmdSave.Visible = True
            cmdConfirm.Visible = False
            txtCode.Enabled = True
            txtDesc.Enabled = True
            lbMsg.Visible = False

            ' The connection is used for the protection check and for GetData, and it is closed
            ' before PasswordForm runs.
            Using ppConnection As New SqlClient.SqlConnection

                Dim loORes As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(ppConnection, proApp.DB.ReturnConnectionString())
                If loORes.HasError Then
                    loRes.SBErr.SetError(loORes.SBErr)
                End If

                If Not loRes.HasError Then
                    Dim loFRes As SBFunctionResult(Of Boolean) = proApp.ProjectProtection.ProjectProtectedAskPW( _
                                                                        priParametrisivu.Project_ID, ppConnection)
                    If Not loFRes.HasError Then
                        vbPasswordNeed = loFRes.ReturnValue
                        ' When the project asks for a password the row is not loaded, so the
                        ' fields stay empty until the user comes back through the password page.
                        If vbPasswordNeed Then
                            llogoEditorToActiveCheck = False
                        End If
                    Else
                        loRes.SBErr.SetError(loFRes.SBErr)
                    End If
                End If

                If Not loRes.HasError Then
                    If llogoEditorToActiveCheck Then
                        loRes = GetData(ppConnection)
                    End If
                End If

                SBDB.CloseConnection(ppConnection)

            End Using


        End If

        ' vbPasswordNeed can only be True in the non-confirm branch, so confirm mode never
        ' redirects to the password page.
        If vbPasswordNeed Then
            PasswordForm()
        End If

        Return loRes
    End Function
#End Region

#Region "PasswordForm"

    ''' <summary>
    ''' Hands the project ID, this form's type and the display name to the password page, which can
    ''' use CallerForm to return here.
    ''' </summary>
    Private Sub PasswordForm()
        Dim loPWParam As New clsUIParamQMProjectPassword
        loPWParam.Project_ID = priParametrisivu.Project_ID
        loPWParam.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMMaintainProjectLocations
        loPWParam.Heading = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMProjectPasswordPageLataa(Me, loPWParam)
    End Sub

#End Region

#Region "GetData"

    ''' <summary>
    ''' Fills the text boxes from the location row with ID Sub_ID and remembers its code as the
    ''' starting value for a later rename.
    ''' </summary>
    Private Function GetData(ByVal voConnection As System.Data.SqlClient.SqlConnection) _
                             As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim loFRes As SBFunctionResult(Of dsProject.SijaintiDataTable)

        loFRes = selranix.common.clsBProject.ReturnLocationByIDDT(voConnection, SBFormat.RecoToBus_Int(priParametrisivu.Sub_ID))

        If Not loFRes.HasError Then
            ' Only an exact single-row result is used; with zero rows the fields stay blank and no
            ' error is reported.
            If loFRes.ReturnValue.Rows.Count = 1 Then
                For Each sijaintiRow As dsProject.SijaintiRow In loFRes.ReturnValue
                    txtCode.Text = sijaintiRow.Tunnus
                    txtDesc.Text = sijaintiRow.Selite

                    ' Code is saved to ViewState here because cmdSave_Click later copies it into
                    ' OriginalCode to detect a rename.
                    priParametrisivu.Code = txtCode.Text
                    clsUIParamQMProjectBrowserUpdateLocation.SaveParam(Me.ViewState, priParametrisivu)

                Next
            End If
        Else
            loRes.SBErr.SetError(loFRes.SBErr)
        End If


        Return loRes
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' Returns True in ReturnValue when validation passed, even when the edit is only deferred to
    ''' confirmation; vAskUser reports back to the caller whether that deferral happened.
    ''' </summary>
    Private Function Save(ByVal vID As Integer, ByVal vCode As String, ByVal vDesc As String, _
                          ByVal vProjekti_ID As Integer, ByVal vOriginalCode As String, _
                          ByRef vAskUser As Boolean) As SBFunctionResult(Of Boolean)

        Dim loRes As New SBFunctionResult(Of Boolean)
        Dim vbUpdateStatus As Boolean = False
        Dim vbUpdateOtherLocationDetails As Boolean = False

        Dim loConn As System.Data.SqlClient.SqlConnection
        Dim loTrans As System.Data.SqlClient.SqlTransaction

        Using ppConnection As New SqlClient.SqlConnection()

            Dim loORes As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(ppConnection, proApp.DB.ReturnConnectionString())
            If loORes.HasError Then
                loRes.SBErr.SetError(loORes.SBErr)
            End If

            ' The checks and writes run only after the connection opened; an open failure is
            ' returned as an error.
            If Not loORes.HasError Then
                Dim loFRes As SBFunctionResult(Of Boolean) = CheckMaintenanceData(ppConnection, vCode, vOriginalCode, vProjekti_ID, _
                                                    vbUpdateOtherLocationDetails, vAskUser)

                If Not loFRes.HasError Then
                    ' A False result here means validation failed and the page already holds the
                    ' message, so nothing is written.
                    loRes.ReturnValue = loFRes.ReturnValue
                Else
                    loRes.SBErr.SetError(loFRes.SBErr)
                End If

                If Not loRes.HasError Then
                    If loRes.ReturnValue Then
                        Select Case priParametrisivu.EditointiTila
                            Case clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
                                ' Adding inserts the row directly without a transaction, and the
                                ' returned new ID is not used.
                                Dim loFRes1 As SBFunctionResult(Of Int64) = selranix.common.clsBProject.AddProjectLocation(ppConnection, _
                                                                vCode, vDesc, vProjekti_ID)
                                If loFRes1.HasError Then
                                    loRes.SBErr.SetError(loFRes1.SBErr)
                                End If
                            Case clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
                                ' When the old code is still in use elsewhere, nothing is written
                                ' now: Confirm is stored so the reloaded form opens in confirm
                                ' mode, and Update performs the write after the user confirms.
                                If vAskUser Then
                                    priParametrisivu.Confirm = clsBtyypit.pnuFormConfirm.enuConfirm
                                    clsUIParamQMProjectBrowserUpdateLocation.SaveParam(Me.ViewState, priParametrisivu)

                                    vbUpdateStatus = False
                                Else
                                    vbUpdateStatus = True
                                End If

                                If vbUpdateStatus = True Then
                                    loConn = ppConnection
                                    ' The location update and any cascaded code change share one
                                    ' transaction, so both are committed together or both are
                                    ' rolled back.
                                    loTrans = ppConnection.BeginTransaction

                                    Dim loFRes1 As SBFunctionErrorResult = selranix.common.clsBProject.UpdateProjectLocation(loConn, loTrans, vID, vCode, vDesc)

                                    If Not loFRes1.HasError Then
                                        If vbUpdateOtherLocationDetails Then
                                            Dim loFRes2 As SBFunctionErrorResult = selranix.common.clsBProject.UpdateLocationCodeToOther(loConn, loTrans, _
                                                                                                                         vProjekti_ID, _
                                                                                                                         vOriginalCode, _
                                                                                                                         vCode)
                                            If loFRes2.HasError Then
                                                loRes.SBErr.SetError(loFRes2.SBErr)
                                            End If
                                        End If
                                    Else
                                        loRes.SBErr.SetError(loFRes1.SBErr)
                                    End If

                                    If Not loRes.HasError Then
                                        loTrans.Commit()
                                    Else
                                        loTrans.Rollback()
                                    End If

                                End If
                        End Select

                    End If
                End If

            End If

            SBDB.CloseConnection(ppConnection)
        End Using

        Return loRes
    End Function

#End Region

#Region "Update"
    ''' <summary>
    ''' Used only from the confirm step: it updates the location and always replaces the old code
    ''' with the new one in the project's other records, taking the old code from
    ''' priParametrisivu.OriginalCode rather than the vOriginalCode argument.
    ''' </summary>
    Private Function Update(ByVal vID As Integer, ByVal vCode As String, ByVal vOriginalCode As String, _
                            ByVal vDesc As String, ByVal vProjekti_ID As Integer) As SBFunctionErrorResult

        Dim loRes As New SBFunctionErrorResult

        Dim loConn As System.Data.SqlClient.SqlConnection
        Dim loTrans As System.Data.SqlClient.SqlTransaction

        Using ppConnection As New SqlClient.SqlConnection

            Dim loORes As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(ppConnection, proApp.DB.ReturnConnectionString())
            If loORes.HasError Then
                loRes.SBErr.SetError(loORes.SBErr)
            End If

            If Not loORes.HasError Then
                loConn = ppConnection
                loTrans = ppConnection.BeginTransaction

                Dim loFRes As SBFunctionErrorResult = selranix.common.clsBProject.UpdateProjectLocation(loConn, loTrans, vID, vCode, vDesc)

                If Not loFRes.HasError Then
                    Dim loFRes1 As SBFunctionErrorResult = selranix.common.clsBProject.UpdateLocationCodeToOther(loConn, loTrans, _
                                                                                vProjekti_ID, priParametrisivu.OriginalCode, _
                                                                                vCode)
                    If loFRes1.HasError Then
                        loRes.SBErr.SetError(loFRes1.SBErr)
                    End If
                Else
                    loRes.SBErr.SetError(loFRes.SBErr)
                End If

                ' Rollback on any error keeps the location and its other references consistent,
                ' for example so that no record is left pointing at a code that no longer exists.
                If Not loRes.HasError Then
                    loTrans.Commit()
                Else
                    loTrans.Rollback()
                End If

            End If

            SBDB.CloseConnection(ppConnection)

        End Using

        Return loRes
    End Function
#End Region

#Region "CheckData"
    ''' <summary>
    ''' Validates the code and, for a rename, decides whether other records must follow; messages go
    ''' to the page through VirheKirjoita, while only database failures are put in SBErr.
    ''' </summary>
    Private Function CheckMaintenanceData(ByVal voConnection As SqlClient.SqlConnection, ByVal vCode As String, _
                                          ByVal vOriginalCode As String, ByVal vProject_ID As Integer, _
                                          ByRef vUpdateOtherLocationDetails As Boolean, ByRef vAskUser As Boolean) _
                                          As SBFunctionResult(Of Boolean)

        Dim loRes As New SBFunctionResult(Of Boolean)
        loRes.ReturnValue = True


        ' A code of only spaces is rejected, for example "  " trims to length 0; the description
        ' is not checked.
        If Len(Trim(vCode)) = 0 Then
            loRes.ReturnValue = False
            DirectCast(Page, SBPage).VirheKirjoita(-999999, GetLocalResourceObject("VIE00001").ToString)
        End If

        If Not loRes.HasError Then
            If loRes.ReturnValue Then
                Dim locTehtavaID As Nullable(Of Integer)

                ' In add mode no row is excluded from the uniqueness check, while in edit mode
                ' Sub_ID is excluded so that the row's own current code does not count as a
                ' duplicate.
                Select Case priParametrisivu.EditointiTila
                    Case clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
                        locTehtavaID = Nothing
                    Case clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
                        'Jos editoidaan lockataan editoitava henkilö TehtavaID:llä, jotta voidaan
                        'vertailla vain muiden tehtavien Tunnuksia 
                        locTehtavaID = priParametrisivu.Sub_ID
                End Select

                Dim loFRes As SBFunctionResult(Of Boolean) = selranix.common.clsBProject.IsUniqueLocationCodeForProject(voConnection, vProject_ID, vCode, locTehtavaID)
                If Not loFRes.HasError Then
                    If loFRes.ReturnValue Then
                        loRes.ReturnValue = True
                    Else
                        loRes.ReturnValue = False
                        DirectCast(Page, SBPage).VirheKirjoita(-999999, GalteDor.Resources.Resource.VIE00383)
                    End If
                Else
                    loRes.SBErr.SetError(loFRes.SBErr)
                End If
            End If
        End If

        ' The rename check runs only in edit mode; in add mode both ByRef flags keep the caller's
        ' values.
        If Not loRes.HasError Then
            If loRes.ReturnValue Then
                Select Case priParametrisivu.EditointiTila
                    Case clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
                        ' The comparison ignores case, so changing "a1" to "A1" counts as no
                        ' change and nothing is cascaded or confirmed.
                        If vCode.ToUpper <> vOriginalCode.ToUpper Then
                            'Takaisinjuoksu, jossa tarkastetaan voidaanko koodi muuttaa.
                            If Not loRes.HasError Then
                                Dim loFRes As SBFunctionResult(Of Boolean) = selranix.common.clsBProject.IsLocationCodeInUseWithProject(voConnection, _
                                                                                                   vProject_ID, vOriginalCode)

                                If Not loFRes.HasError Then
                                    ' vAskUser always ends up equal to
                                    ' vUpdateOtherLocationDetails: confirmation is requested
                                    ' exactly when the old code is still in use in the project.
                                    vUpdateOtherLocationDetails = loFRes.ReturnValue

                                    If vUpdateOtherLocationDetails Then
                                        vAskUser = True
                                    Else
                                        vAskUser = False
                                    End If

                                Else
                                    loRes.SBErr.SetError(loFRes.SBErr)
                                End If

                            End If
                        Else
                            vUpdateOtherLocationDetails = False
                            vAskUser = False
                        End If

                End Select

            End If
        End If

        ' Focus goes back to the code box only after a validation failure; a database error leaves
        ' ReturnValue True.
        If loRes.ReturnValue = False Then
            txtCode.Focus()
        End If

        Return loRes
    End Function
#End Region

#Region "SiirryTakaisin"
    ''' <summary>
    ''' With enuNoConfirm the user goes back to the locations update page; with enuConfirm this same
    ''' page is reloaded, with the parameters now in confirm mode.
    ''' </summary>
    Private Sub SiirryTakaisin(ByVal vConfirm As clsBtyypit.pnuFormConfirm)
        If vConfirm = clsBtyypit.pnuFormConfirm.enuNoConfirm Then
            Dim loParam As clsUIParameters.clsUIParamQMProjectBrowserBase = New clsUIParameters.clsUIParamQMProjectBrowserBase
            loParam.Project_ID = priParametrisivu.Project_ID
            loParam.ProjectAccessRight = priParametrisivu.ProjectAccessRight
            loParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName

            ' priParametrisivu itself, not loParam, is what gets passed to the next page.
            proApp.UIS.puLoadPage.QMUpdateProjectLocationsPageLataa(Me, priParametrisivu)
        Else
            proApp.UIS.puLoadPage.QMMaintainProjectLocationsPageLataa(Me, priParametrisivu)
        End If

    End Sub
#End Region

#Region "cmdCancel_Click"
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SiirryTakaisin(clsBtyypit.pnuFormConfirm.enuNoConfirm)
    End Sub
#End Region

#Region "cmdSave_Click"
    ''' <summary>
    ''' Gathers the row ID and original code for the current mode, saves, and then either returns to
    ''' the list or reloads this form for confirmation.
    ''' </summary>
    Protected Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim vID As Integer
        Dim vProject_ID As Integer
        Dim vAskUser As Boolean = False
        Dim llOriginalCode As String
        vProject_ID = priParametrisivu.Project_ID

        If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
            ' In add mode there is no existing row and no old code, so the ID is 0 and the
            ' original code is empty.
            vID = 0
            llOriginalCode = String.Empty
        Else
            vID = priParametrisivu.Sub_ID
            ' OriginalCode is set before Save, so the confirm step and Update later know which
            ' code to replace.
            priParametrisivu.OriginalCode = priParametrisivu.Code.ToString
            llOriginalCode = priParametrisivu.Code.ToString
        End If

        Dim loRes As SBFunctionResult(Of Boolean) = Save(vID, txtCode.Text, txtDesc.Text, vProject_ID, llOriginalCode, _
                                                         vAskUser)

        If Not loRes.HasError Then
            ' A False ReturnValue means validation failed; the user stays on the form with the
            ' messages already written by CheckMaintenanceData.
            If loRes.ReturnValue Then
                If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
                    SiirryTakaisin(clsBtyypit.pnuFormConfirm.enuNoConfirm)
                Else
                    If vAskUser Then
                        ' The typed values are copied into the parameters so the confirm view can
                        ' show them in the locked text boxes.
                        priParametrisivu.Code = txtCode.Text
                        priParametrisivu.Desc = txtDesc.Text
                        SiirryTakaisin(clsBtyypit.pnuFormConfirm.enuConfirm)
                    Else
                        SiirryTakaisin(clsBtyypit.pnuFormConfirm.enuNoConfirm)
                    End If

                End If
            End If
        Else
            DirectCast(Page, SBPage).VirheNayta(loRes.SBErr)
        End If
    End Sub
#End Region

#Region "cmdConfirm_Click"
    Protected Sub cmdConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConfirm.Click
        ' The values come from the locked text boxes refilled in confirm mode, together with the
        ' OriginalCode that was stored during cmdSave_Click.
        Dim loRes As SBFunctionErrorResult = Update(priParametrisivu.Sub_ID, txtCode.Text, priParametrisivu.OriginalCode.ToString, _
                                            txtDesc.Text, priParametrisivu.Project_ID)

        If Not loRes.HasError Then
            ' Confirm is reset before navigating, so the parameters do not carry confirm mode if
            ' this form is opened again.
            priParametrisivu.Confirm = clsBtyypit.pnuFormConfirm.enuNoConfirm
            SiirryTakaisin(clsBtyypit.pnuFormConfirm.enuNoConfirm)
        Else
            DirectCast(Page, SBPage).VirheNayta(loRes.SBErr)
        End If

    End Sub
#End Region
End Class
End Namespace
