' Edits the code, name and description of one calculation belonging to a project, either adding a
' new one or changing an existing one depending on the edit state in the parameters. Page_Load
' keeps the parameter object in ViewState across postbacks and fills the form through LomakeTayta
' only on the first request. LomakeTayta checks project protection first and opens a password form
' instead of loading data when the project is protected. Saving runs CheckMaintenanceData and then
' the add or update call on one connection. Validation failures are written to the page and keep
' the user here, while a successful save returns to the project's calculation list.
Imports System.ServiceModel


Imports talnotec.Common.Bus
Imports talnotec.db
Imports selranix
Imports clsBtyypit = selranix.common.clsBtyypit
Imports clsUIParameters = selranix.common.clsUIParameters
Imports dsProject = selranix.common.dsProject
Imports clsBProject = selranix.common.clsBProject

Namespace Admin
Partial Class ctfQMMaintainProjectCalculations
    Inherits SBUserControl

    ''' <summary>
    ''' Carries project ID, calculation ID (Sub_ID), access right, display name and edit state. Each
    ''' request rebuilds it from ViewState, because the control instance does not survive between
    ''' requests.
    ''' </summary>
    Private priParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserUpdate = New clsUIParameters.clsUIParamQMProjectBrowserUpdate

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then
            ' Parameters are read with form type eniQMMaintainProjectCalculations and index 0,
            ' then stored in ViewState so later postbacks can restore them.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniQMMaintainProjectCalculations, 0), clsUIParameters.clsUIParamQMProjectBrowserUpdate)
            clsUIParameters.clsUIParamQMProjectBrowserUpdate.SaveParam(Me.ViewState, priParametrisivu)
        Else
            clsUIParameters.clsUIParamQMProjectBrowserUpdate.LoadParam(Me.ViewState, priParametrisivu)
        End If
        ' Fields are filled only on the first request. Refilling them on a postback would
        ' overwrite the user's typing before Save reads the text boxes.
        If Not IsPostBack Then
            Dim loReturn As SBFunctionErrorResult = LomakeTayta()
            If loReturn.HasError Then
                CType(Page, SBPage).VirheNayta(loReturn.SBErr)
            End If

        End If
        ' Runs on every request, so the code box regains focus after a failed save as well.
        AsetaDefaultButton()

    End Sub
    Private Sub AsetaDefaultButton()
        txtCode.Focus()
    End Sub
    Private Function LomakeTayta() As SBFunctionErrorResult
        '--------------------------------------------------------------------
        Dim loReturn As SBFunctionErrorResult = New SBFunctionErrorResult
        Dim llOikeusTarkastelu As Boolean = True


        ' Resource VIE00003 is used when adding and VIE00004 when changing, each with the project
        ' display name inserted. Any other edit state leaves the heading as it is in the markup.
        If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays Then
            lblHeading.Text = String.Format(GetLocalResourceObject("VIE00003").ToString, priParametrisivu.ProjectDisplayName)
        ElseIf priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
            lblHeading.Text = String.Format(GetLocalResourceObject("VIE00004").ToString, priParametrisivu.ProjectDisplayName)
        End If

        Dim llSuojausVirhe As Boolean
        Using loConnection As New SqlClient.SqlConnection
            ' A failed open is copied into loReturn, which makes the protection check and data
            ' load skip.
            Dim loReturnOpen As SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConnection, proApp.DB.ReturnConnectionString)
            If loReturnOpen.HasError Then
                loReturn.SBErr.SetError(loReturnOpen.SBErr)
            End If
            If Not loReturn.HasError Then
                ' A True result marks the project as protected. Data loading is then skipped, and
                ' the password form opens after the connection is closed.
                Dim loReturnPW As SBFunctionResult(Of Boolean) = proApp.ProjectProtection.ProjectProtectedAskPW(priParametrisivu.Project_ID, loConnection)
                If Not loReturnPW.HasError Then
                    llSuojausVirhe = loReturnPW.ReturnValue
                    If llSuojausVirhe Then
                        llOikeusTarkastelu = False
                    End If
                Else
                    loReturn.SBErr.SetError(loReturnPW.SBErr)
                End If
            End If
            If Not loReturn.HasError Then
                If llOikeusTarkastelu Then
                    ' GetData's result replaces loReturn, so its error, if any, is the one the
                    ' page shows.
                    loReturn = GetData(loConnection)
                End If
            End If
            talnotec.db.SBDB.CloseConnection(loConnection)
        End Using

        If llSuojausVirhe Then
            ' This runs after the Using block, so the connection is already closed before
            ' navigating away.
            PasswordForm()
        End If
        Return loReturn

    End Function

    Private Sub PasswordForm()
        ' Only project-level values go to the password page; Sub_ID and the edit state are not
        ' copied into its parameters.
        Dim loProPasParametrisivu As New clsUIParameters.clsUIParamQMProjectPassword
        loProPasParametrisivu.Project_ID = priParametrisivu.Project_ID
        loProPasParametrisivu.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMMaintainProjectCalculations
        loProPasParametrisivu.Heading = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMProjectPasswordPageLataa(Me, loProPasParametrisivu)

    End Sub
    Private Function GetData(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        '------------------------------------------------------------
        Dim loReturn As SBFunctionErrorResult = New SBFunctionErrorResult
        Dim loReturnResult As SBFunctionResult(Of dsProject.AlaKohdeDataTable)
        Dim loKohde As dsProject.AlaKohdeRow
        Dim loKohteet As dsProject.AlaKohdeDataTable
        '------------------------------------------------------------


        If Not loReturn.HasError Then
            ' Sub_ID is converted with SBFormat.RecoToBus_Int before the lookup. Each returned row
            ' overwrites the three text boxes, so with several rows the last row's values remain,
            ' and with none the boxes stay unchanged.
            loReturnResult = selranix.common.clsBProject.ReturnCalculationsByIDDT(voConnection, SBFormat.RecoToBus_Int(priParametrisivu.Sub_ID))
            If Not loReturnResult.HasError Then
                loKohteet = loReturnResult.ReturnValue
                For Each loKohde In loKohteet
                    '--------
                    txtCode.Text = loKohde.Tunnus
                    txtName.Text = loKohde.Nimi
                    txtDesc.Text = loKohde.Muistio
                    '--------
                Next
                ' The table is disposed once its values are in the text boxes.
                loKohteet.Dispose()
                loKohteet = Nothing
            Else
                loReturn.SBErr.SetError(loReturnResult.SBErr)
            End If
            loReturnResult = Nothing
        End If
        Return loReturn
    End Function

    Private Function Save() As SBFunctionResult(Of Boolean)
        '-------------------------------------------------------------------------
        Dim loReturn As SBFunctionResult(Of Boolean) = New SBFunctionResult(Of Boolean)
        Dim loReturnEr As SBFunctionErrorResult
        Dim loReturnBoolean As SBFunctionResult(Of Boolean)
        Dim loReturnLong As SBFunctionResult(Of Long)
        '-------------------------------------------------------------------------

        If Not loReturn.HasError Then
            Using loConnection As New SqlClient.SqlConnection
                ' The open result replaces the fresh loReturn. Its ReturnValue is then overwritten
                ' by the validation result, so True afterwards means the input passed the checks.
                loReturn = talnotec.db.SBDB.OpenConnection(loConnection, proApp.DB.ReturnConnectionString)
                If loReturn.HasError Then
                    loReturn.SBErr.SetError(loReturn.SBErr)
                End If
                If Not loReturn.HasError Then
                    loReturnBoolean = CheckMaintenanceData(loConnection)

                    If Not loReturnBoolean.HasError Then
                        loReturn.ReturnValue = loReturnBoolean.ReturnValue
                    Else
                        loReturn.SBErr.SetError(loReturnBoolean.SBErr)
                    End If
                End If
                ' Writing happens only without an error and with passed validation. An edit state
                ' other than add or change writes nothing, yet still returns True, which sends the
                ' user back.
                If Not loReturn.HasError AndAlso loReturn.ReturnValue Then
                    Select Case priParametrisivu.EditointiTila
                        Case clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
                            ' The add uses the project ID and the raw text box values. Only the
                            ' error state of loReturnLong is examined.
                            loReturnLong = selranix.common.clsBProject.AddProjectCalculation(loConnection, txtCode.Text, txtName.Text, priParametrisivu.Project_ID, txtDesc.Text, True)
                            If loReturnLong.HasError Then
                                loReturn.SBErr.SetError(loReturnLong.SBErr)
                            End If
                        Case clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
                            ' The change targets the calculation by Sub_ID and passes -1S as its
                            ' last argument.
                            loReturnEr = selranix.common.clsBProject.UpdateProjectCalculation(loConnection, priParametrisivu.Sub_ID, txtCode.Text, txtName.Text, txtDesc.Text, -1S)
                            If loReturnEr.HasError Then
                                loReturn.SBErr.SetError(loReturnEr.SBErr)
                            End If
                    End Select
                End If
                ' CloseConnection is called whether the open, the check or the write failed.
                talnotec.db.SBDB.CloseConnection(loConnection)
            End Using
        End If

        Return loReturn
        '---------------------------------------------------------------------
    End Function

    ''' <summary>
    ''' A rejected input gives ReturnValue False with no error, after the reason has been written to
    ''' the page. SBErr is set only when the uniqueness query itself fails.
    ''' </summary>
    Private Function CheckMaintenanceData(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        '-------------------------------------------------------------------------
        Dim loReturn As SBFunctionResult(Of Boolean)
        Dim loReturnResult As SBFunctionResult(Of Boolean)
        Dim lnuCalculation_ID As Nullable(Of Integer)
        '-------------------------------------------------------------------------
        loReturn = New SBFunctionResult(Of Boolean)

        loReturn.ReturnValue = True
        ' A code that is empty or only spaces is rejected before any query. The trim applies only
        ' to this test, not to the value that gets saved.
        If txtCode.Text.Trim.Length = 0 Then
            loReturn.ReturnValue = False
            CType(Page, SBPage).VirheKirjoita(enuSBErr.pniCheckFailed, GetLocalResourceObject("VIE0001").ToString())
            txtCode.Focus()
        End If

        If loReturn.ReturnValue Then
            ' In change mode the uniqueness check receives the Sub_ID of the calculation being
            ' edited. For a new calculation it receives Nothing.
            If priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos Then
                lnuCalculation_ID = priParametrisivu.Sub_ID
            Else
                lnuCalculation_ID = Nothing
            End If
            loReturnResult = selranix.common.clsBProject.IsUniqueCalculationCodeForProject(voConnection, priParametrisivu.Project_ID, txtCode.Text, lnuCalculation_ID)
            If Not loReturnResult.HasError Then
                If Not loReturnResult.ReturnValue Then
                    loReturn.ReturnValue = False
                    CType(Page, SBPage).VirheKirjoita(enuSBErr.pniCheckFailed, GetLocalResourceObject("VIE00002").ToString())
                End If
            Else
                loReturn.SBErr.SetError(loReturnResult.SBErr)
            End If
        End If
        Return loReturn
    End Function
    Private Sub SiirryTakaisin()
        ' Only project ID, access right and display name are carried back; Sub_ID and the edit
        ' state are not passed to the calculation list.
        Dim loParam As clsUIParameters.clsUIParamQMProjectBrowserBase = New clsUIParameters.clsUIParamQMProjectBrowserBase
        '-----------------------------------------------
        loParam.Project_ID = priParametrisivu.Project_ID
        loParam.ProjectAccessRight = priParametrisivu.ProjectAccessRight
        loParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMUpdateProjectCalculationsPageLataa(Me, loParam)
        '-----------------------------------------------
    End Sub

    ''' <summary>
    ''' Leaves without saving, discarding any changes in the text boxes.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        SiirryTakaisin()
    End Sub

    ''' <summary>
    ''' An error is shown through the page. False keeps the user on the form, where
    ''' CheckMaintenanceData has already written the validation messages, and True returns to the
    ''' list.
    ''' </summary>
    Protected Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim loReturn As SBFunctionResult(Of Boolean)
        loReturn = Save()
        If Not loReturn.HasError Then
            If loReturn.ReturnValue Then
                SiirryTakaisin()
            End If
        Else
            CType(Page, SBPage).VirheNayta(loReturn.SBErr)
        End If

    End Sub


End Class
End Namespace
