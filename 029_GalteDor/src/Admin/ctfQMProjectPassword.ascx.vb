' A user control asks for a project's password, checks it against the database, and then sets
' protection on that project before returning to the form that opened it. Page_Load fetches the
' form parameters on first load and keeps them in ViewState across postbacks. Save first runs
' CheckInformation. Only when the caller is the QM project browser does it also run DeleteProject
' in its own transaction before calling SetProtection. Cancel always goes back to the project
' browser.
Imports System.Data.SqlClient

Imports talnotec.db
Imports talnotec.Common.Bus
Imports GalteDor.clsUIParameters
Imports selranix.common
Imports selranix.fw


Namespace Admin
Public Class ctfQMProjectPassword
    Inherits SBUserControl

    ''' <summary>
    ''' A new instance is created on each request, so every request must refill it from the
    ''' parameter store or from ViewState before Project_ID, CallerForm or Heading are read.
    ''' </summary>
    Private priParam As New clsUIParamQMProjectPassword


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            priParam = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectPassword, enuKtlLmk.eniNone), clsUIParamQMProjectPassword)
            ' This save is what lets the LoadParam branch restore the same parameters on later
            ' postbacks.
            clsUIParamQMProjectPassword.SaveParam(Me.ViewState, priParam)
        Else
            clsUIParamQMProjectPassword.LoadParam(Me.ViewState, priParam)
        End If

        If Not IsPostBack Then
            Me.txtPassword.Focus()

            ' The localized format string VIE00001 receives the heading from the parameters as its
            ' argument.
            Me.lblHeading.Text = String.Format(Me.GetLocalResourceObject("VIE00001").ToString, priParam.Heading)
        End If
    End Sub

    Private Sub SiirryTakaisin()
        proApp.UIS.puLoadPage.PageLataa(Me, priParam.CallerForm)
    End Sub

    Protected Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        Dim oFunctionResult As SBFunctionResult(Of Boolean)

        oFunctionResult = CheckInformation()
        ' There are three outcomes: an error is shown on the page; a False value means a wrong
        ' password whose message CheckInformation has already written, so focus returns to the
        ' box; a True value proceeds.
        If Not oFunctionResult.HasError Then
            If oFunctionResult.ReturnValue Then
                If Me.priParam.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMProjectBrowser Then
                    Dim oFunctionResult1 As SBFunctionResult(Of Boolean)

                    ' Protection is set only if the deletion reports no error; a skipped deletion
                    ' reports no error either, so protection still follows.
                    oFunctionResult1 = DeleteProject(Me.priParam.Project_ID)
                    If Not oFunctionResult1.HasError Then
                        proApp.ProjectProtection.SetProtection(Me.priParam.Project_ID, Me.txtPassword.Text)
                        SiirryTakaisin()
                    Else
                        DirectCast(Me.Page, SBPage).VirheNayta(oFunctionResult1.SBErr)
                    End If
                    oFunctionResult1 = Nothing
                Else
                    proApp.ProjectProtection.SetProtection(Me.priParam.Project_ID, Me.txtPassword.Text)
                    SiirryTakaisin()
                End If
            Else
                Me.txtPassword.Focus()
            End If
        Else
            DirectCast(Me.Page, SBPage).VirheNayta(oFunctionResult.SBErr)
        End If
        oFunctionResult = Nothing
    End Sub

    Private Function DeleteProject(ByVal vProjekti_ID As Integer) As SBFunctionResult(Of Boolean)
        Dim oFunctionResult As New SBFunctionResult(Of Boolean)

        Dim ot As SqlTransaction

        ' The access right is compared as an integer; for example, a value of 1 skips the
        ' deletion, while 2 or 3 runs it.
        If CInt(priParam.ProjectAccessRight) >= 2 Then
            Using oConnection As New SqlConnection
                Dim oFunctionResult1 As SBFunctionResult(Of Boolean)

                oFunctionResult1 = SBDB.OpenConnection(oConnection, proApp.DB.ReturnConnectionString)
                If Not oFunctionResult1.HasError Then
                    ' The transaction covers the single clsBProject call, so a failure inside it
                    ' is rolled back as a whole and its error is copied into the result.
                    ot = oConnection.BeginTransaction
                    Dim oFunctionResult2 As SBFunctionResult(Of Boolean) = selranix.common.clsBProject.SuoritaPoistaProjektiTarjousLaskennasta(oConnection, ot, vProjekti_ID, enuLaskelmaTyyppi.eniKirjausEnnuste)
                    If Not oFunctionResult2.HasError Then
                        ot.Commit()
                    Else
                        ot.Rollback()
                        oFunctionResult.SBErr.SetError(oFunctionResult2.SBErr)
                    End If
                    oFunctionResult2 = Nothing
                Else
                    oFunctionResult.SBErr.SetError(oFunctionResult1.SBErr)
                End If
                ' The connection is closed on both the success and the failure path before Using
                ' disposes it.
                SBDB.CloseConnection(oConnection)
                oFunctionResult1 = Nothing
            End Using
        Else
            ' No error is set here, and cmdSave_Click checks only HasError on this result, so a
            ' False value does not stop the save.
            oFunctionResult.ReturnValue = False
        End If
        ot = Nothing

        Return oFunctionResult
    End Function

    Private Function CheckInformation() As SBFunctionResult(Of Boolean)
        Dim oRetVal As New SBFunctionResult(Of Boolean)

        Using oConnection As New SqlConnection
            Dim oFunctionResult As SBFunctionResult(Of Boolean)

            oFunctionResult = SBDB.OpenConnection(oConnection, proApp.DB.ReturnConnectionString)
            If oFunctionResult.HasError Then oRetVal.SBErr.SetError(oFunctionResult.SBErr)
            oFunctionResult = Nothing
            ' If opening the connection failed, the password check is skipped and the open error
            ' is returned.
            If Not oRetVal.HasError Then
                Dim oFunctionResult1 As SBFunctionResult(Of Boolean)

                oFunctionResult1 = proApp.ProjectProtection.CheckProjectPassword(oConnection, Me.priParam.Project_ID, Me.txtPassword.Text)
                If Not oFunctionResult1.HasError Then
                    If oFunctionResult1.ReturnValue Then
                        oRetVal.ReturnValue = True
                    Else
                        oRetVal.ReturnValue = False
                        ' The wrong-password message goes to the page with code -999999, and the
                        ' result carries no error, so the caller only refocuses the password box.
                        DirectCast(Me.Page, SBPage).VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00002").ToString)
                    End If
                Else
                    oRetVal.SBErr.SetError(oFunctionResult1.SBErr)
                End If
                oFunctionResult1 = Nothing
            End If
            SBDB.CloseConnection(oConnection)
        End Using

        Return oRetVal
    End Function


    Protected Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' CallerForm is ignored here; Cancel always opens the project browser with fresh, empty
        ' parameters.
        proApp.UIS.puLoadPage.QMProjectBrowserPageLataa(Me, New clsUIParamQMProjectBrowser)
    End Sub

End Class
End Namespace
