' Asks the user to confirm deleting a project and, on OK, marks the project deleted inside a
' database transaction before returning to the calling form. On the first request Page_Load takes
' the parameter object from the shared parameter store and keeps it in ViewState. Every postback
' reloads it, so the button handlers see the same project ID, access right and caller form. cmdOK
' runs DeleteProject and navigates back only when no error is reported, while Cancel navigates
' back at once.
Imports System.ServiceModel
Imports talnotec.Common.Bus
Imports talnotec.Messages
Imports selranix
Imports clsBtyypit = selranix.common.clsBtyypit
Imports clsUIParameters = selranix.common.clsUIParameters
Namespace Admin
Partial Class ctfQuestionForm
    Inherits SBUserControl

    Private priParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserUpdate = New clsUIParameters.clsUIParamQMProjectBrowserUpdate

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-- 26.9.2007 ------------------

        If Not (IsPostBack) Then
            ' Parameters are read with form type eniQuestionForm and index 0, then saved to
            ' ViewState. Without that save, postbacks would only have the freshly constructed
            ' empty object.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniQuestionForm, 0), clsUIParameters.clsUIParamQMProjectBrowserUpdate)
            clsUIParameters.clsUIParamQMProjectBrowserUpdate.SaveParam(Me.ViewState, priParametrisivu)
            lblHeading.Text = priParametrisivu.ProjectDisplayName
            lbQuestion.Text = priParametrisivu.Question

        Else
            clsUIParameters.clsUIParamQMProjectBrowserUpdate.LoadParam(Me.ViewState, priParametrisivu)
        End If

    End Sub

    '--------------------------------------------------------------------
    Private Sub SiirryTakaisin()
        ' Goes back to whichever form is stored as CallerForm in the parameters.
        proApp.UIS.puLoadPage.PageLataa(Me, priParametrisivu.CallerForm)
    End Sub


    Private Sub PasswordForm()

    End Sub

    Protected Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Call SiirryTakaisin()
    End Sub

    Protected Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '-------------------------------------------------
        Dim loReturn As SBFunctionResult(Of Boolean)
        '-------------------------------------------------
        loReturn = DeleteProject(priParametrisivu.Project_ID)
        ' On error DeleteProject has already written the message to the page, so the user stays on
        ' this form to read it.
        If Not loReturn.HasError Then
            Call SiirryTakaisin()
        End If

    End Sub

    Private Function DeleteProject(ByVal vProjekti_ID As Integer) As SBFunctionResult(Of Boolean)
        '-----------------------------------------------
        Dim loReturn As SBFunctionResult(Of Boolean)
        Dim loTransaktio As SqlClient.SqlTransaction
        '-----------------------------------------------

        loReturn = New SBFunctionResult(Of Boolean)
        ' Only an access right of at least loMuutos reaches the database. Any lower right returns
        ' ReturnValue False and writes no message.
        If priParametrisivu.ProjectAccessRight >= enuLaskentaExtlOikeudet.loMuutos Then
            Using loConnection As New SqlClient.SqlConnection
                loReturn = talnotec.db.SBDB.OpenConnection(loConnection, proApp.DB.ReturnConnectionString)
                If Not loReturn.HasError Then
                    loTransaktio = loConnection.BeginTransaction
                    ' The project state is set to eniLaskentaPoistettu within the transaction.
                    ' Commit runs only when that call succeeds, and otherwise Rollback undoes it
                    ' and the error is written to the page.
                    loReturn = selranix.common.clsBProject.SuoritaPoistaProjektiTarjousLaskennasta(
                    loConnection, loTransaktio, vProjekti_ID, CType(enuLaskennanTila.eniLaskentaPoistettu, Integer))
                    If Not loReturn.HasError Then
                        loTransaktio.Commit()
                    Else
                        loTransaktio.Rollback()
                        CType(Page, SBPage).VirheKirjoita(loReturn.SBErr.ErrorNumber, loReturn.SBErr.ErrorText)
                    End If
                Else
                    CType(Page, SBPage).VirheKirjoita(loReturn.SBErr.ErrorNumber, loReturn.SBErr.ErrorText)
                End If
                ' CloseConnection is called on every path inside the Using block, whether the
                ' open, the deletion or neither failed.
                talnotec.db.SBDB.CloseConnection(loConnection)
            End Using
        Else
            loReturn.ReturnValue = False
        End If

        '--- Resetoidaan projektin muokkaustila
        priParametrisivu.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaKatselu
        ' The edit-state reset above runs whatever the outcome, including when access was refused.
        loTransaktio = Nothing
        Return loReturn
    End Function
End Class
End Namespace
