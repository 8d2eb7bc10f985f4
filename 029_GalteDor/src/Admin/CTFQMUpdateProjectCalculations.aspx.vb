' Shows one project's calculations in a data grid and sends the user to other pages to edit a row,
' add a row, enter a password or go back. The project parameters are fetched from the application
' on the first request and stored in ViewState. On postbacks they are read back from ViewState, so
' every handler works on the same project ID, access right and display name. LomakeTayta opens a
' connection and checks password protection before the grid is bound. A protected project is never
' bound and leads to the password page instead.
Imports talnotec.Common.Bus
Imports selranix.common

Namespace Admin
Partial Class ctfQMUpdateProjectCalculations
    Inherits SBUserControl

#Region "Class variables"
    ''' <summary>
    ''' Shared by every method here. It is filled in Page_Load before any grid or button event runs,
    ''' because ASP.NET raises Load before control postback events.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIParamQMProjectBrowserBase
#End Region

#Region "Shared class procedures"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' This restore must come first: LomakeTayta and all the event handlers read
        ' priParametrisivu.
        If Not IsPostBack Then
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectCalculations, 0), clsUIParameters.clsUIParamQMProjectBrowserBase)
            clsUIParameters.clsUIParamQMProjectBrowserBase.SaveParam(Me.ViewState, priParametrisivu)
        Else
            clsUIParameters.clsUIParamQMProjectBrowserBase.LoadParam(Me.ViewState, priParametrisivu)
        End If

        ' The grid is bound only on the first request. On postbacks, ItemCommand relies on the
        ' DataGrid's own ViewState for its items and DataKeys.
        If Not IsPostBack Then
            Dim loResult As SBFunctionErrorResult

            loResult = LomakeTayta()
            If loResult.HasError Then
                CType(Me.Page, SBPage).VirheNayta(loResult.SBErr)
            End If
            loResult = Nothing
        End If

    End Sub

#End Region

#Region "Private class procedures"

    ''' <summary>
    ''' Returns an empty error result on success. An error is copied in from opening the connection,
    ''' from the protection check or from BindGrid. BindGrid's result replaces loResult outright,
    ''' which is only reached when loResult holds no error yet.
    ''' </summary>
    Private Function LomakeTayta() As SBFunctionErrorResult
        Dim loResult As New SBFunctionErrorResult()
        Dim liSalasanaSuojattu As Boolean
        Dim liAccessRight As Boolean = True

        ' Appends the project name to the heading text set in the markup, on first load only.
        If Not IsPostBack Then lblHeading.Text += priParametrisivu.ProjectDisplayName
        ' The same access-right check also hides grid cells 3 and 4 in ItemCreated, so the add
        ' link and those columns appear or disappear together.
        lnbAddProject.Visible = clsBOther.ReturnProjectAccessRight(priParametrisivu.ProjectAccessRight)

        If lnbAddProject.Visible = False Then
            lblAdd1.Visible = False
            lblAdd2.Visible = False
        End If

        Using loConnection As New SqlClient.SqlConnection
            Dim liResult As SBFunctionResult(Of Boolean)

            liResult = talnotec.db.SBDB.OpenConnection(loConnection, proApp.DB.ReturnConnectionString())
            If liResult.HasError Then
                loResult.SBErr.SetError(liResult.SBErr)
            End If

            If Not loResult.HasError Then
                Dim liProtection As SBFunctionResult(Of Boolean)

                ' If the project needs a password, the grid is left unbound here and PasswordForm
                ' runs once the connection is closed.
                liProtection = proApp.ProjectProtection.ProjectProtectedAskPW(priParametrisivu.Project_ID, loConnection)
                If Not liProtection.HasError Then
                    liSalasanaSuojattu = liProtection.ReturnValue
                    If liSalasanaSuojattu Then
                        liAccessRight = False
                    End If
                Else
                    loResult.SBErr.SetError(liProtection.SBErr)
                End If
            End If

            If Not loResult.HasError Then
                If liAccessRight = True Then
                    loResult = BindGrid(loConnection)
                End If
            End If

            ' Closed explicitly inside the Using block so that it happens before any page switch
            ' in PasswordForm.
            talnotec.db.SBDB.CloseConnection(loConnection)
        End Using

        ' This flag can only be True if the protection check succeeded, so a failed check never
        ' leads to the password page.
        If liSalasanaSuojattu = True Then
            PasswordForm()
        End If

        Return loResult
    End Function

    ''' <summary>
    ''' Passes this form's type as CallerForm, together with the project ID and heading, to the
    ''' password page.
    ''' </summary>
    Private Sub PasswordForm()
        Dim loParam As New clsUIParameters.clsUIParamQMProjectPassword

        loParam.Project_ID = priParametrisivu.Project_ID
        loParam.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectCalculations
        loParam.Heading = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMProjectPasswordPageLataa(Me, loParam)

    End Sub

    Private Function BindGrid(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim loResult As New SBFunctionErrorResult
        Dim lcSubCode As String = String.Empty
        Dim lcSubName As String = String.Empty

        Dim loCalculationData As dsProject.AlaKohdeDataTable
        Dim loResultCalculations As SBFunctionResult(Of dsProject.AlaKohdeDataTable)

        ' Project_ID is converted with RecoToBus_Int before the lookup. On an error the grid keeps
        ' its previous data.
        loResultCalculations = selranix.common.clsBProject.ReturnCalculationsByProjectIDDT(voConnection, SBFormat.RecoToBus_Int(priParametrisivu.Project_ID))
        If Not loResultCalculations.HasError Then
            loCalculationData = loResultCalculations.ReturnValue
            dgProjectCalculations.DataSource = loCalculationData
            dgProjectCalculations.DataBind()
        Else
            loResult.SBErr.SetError(loResultCalculations.SBErr)
        End If

        Return loResult
    End Function

    ''' <summary>
    ''' Matching ignores case through UCase, so "DataGridEdit" returns the edit image path. An
    ''' unknown type returns an empty string.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vTyyppi As String) As String
        Dim liPalautus As String = ""

        Select Case UCase(vTyyppi)
            Case "DATAGRIDDELETE"
                liPalautus = proApp.UIS.puImagePath.ImageButtonDelete()

            Case "DATAGRIDEDIT"
                liPalautus = proApp.UIS.puImagePath.ImageButtonEdit()

        End Select

        Return liPalautus
    End Function

    ''' <summary>
    ''' Builds the browser parameters from the current project and stores them in ViewState. It
    ''' marks them as set with -1 and then loads the project update page.
    ''' </summary>
    Private Sub SiirryTakaisin()
        Dim loParam As New clsUIParameters.clsUIParamQMProjectBrowser

        loParam.Edit_Editoitavan_ID = priParametrisivu.Project_ID
        loParam.Edit_ProjectAccessRight = priParametrisivu.ProjectAccessRight
        loParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        loParam.AsetaViewStateen(Me.ViewState)
        Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1

        proApp.UIS.puLoadPage.QMUpdateProjectPageLataa(Me, loParam)
    End Sub

    Protected Sub dgProjectCalculations_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjectCalculations.ItemCommand
        Dim liId As Integer = 0
        ' The row key comes from DataKeys at the clicked item's index. A command name other than
        ' "Edit" or "Delete" is ignored.
        liId = SBFormat.RecoToBus_Int(dgProjectCalculations.DataKeys(e.Item.ItemIndex))

        Select Case e.CommandName
            Case "Edit"
                Update(talnotec.Common.Bus.SBFormat.RecoToBus_Int(priParametrisivu.Project_ID), liId)

            Case "Delete"
                Dim loResult As SBFunctionErrorResult

                ' After a successful delete, LomakeTayta rebinds the grid. Because this is a
                ' postback, the heading is not appended a second time. The protection check runs
                ' again and can still switch to the password page.
                loResult = Delete(liId)
                If Not loResult.HasError Then
                    Dim loResult2 As SBFunctionErrorResult

                    loResult2 = LomakeTayta()
                    If loResult2.HasError Then
                        CType(Me.Page, SBPage).VirheNayta(loResult2.SBErr)
                    End If
                    loResult2 = Nothing
                Else
                    CType(Me.Page, SBPage).VirheNayta(loResult.SBErr)
                End If
                loResult = Nothing

        End Select
    End Sub

    ''' <summary>
    ''' Opens the maintain page in change mode for the row key vID. Add mode uses the same page with
    ''' Sub_ID 0 in lnbAddProject_Click.
    ''' </summary>
    Private Sub Update(ByVal vProject_ID As Integer, ByVal vID As Integer)
        Dim loParam As New clsUIParameters.clsUIParamQMProjectBrowserUpdate

        loParam.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
        loParam.Project_ID = vProject_ID
        loParam.Sub_ID = vID
        loParam.Code = String.Empty
        loParam.ProjectAccessRight = priParametrisivu.ProjectAccessRight
        loParam.Confirm = clsBtyypit.pnuFormConfirm.enuNoConfirm
        loParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        clsUIParameters.clsUIParamQMProjectBrowserUpdate.SaveParam(Me.ViewState, loParam)
        proApp.UIS.puLoadPage.QMMaintainProjectCalculationsPageLataa(Me, loParam)
    End Sub

    ''' <summary>
    ''' Uses its own connection, separate from LomakeTayta's. An error from opening the connection
    ''' or from the delete call is copied into the returned result. A successful delete returns an
    ''' empty error result.
    ''' </summary>
    Private Function Delete(ByVal vID As Integer) As SBFunctionErrorResult
        Dim loResult As New SBFunctionErrorResult
        Dim loResult2 As SBFunctionErrorResult

        Using loConnection As New SqlClient.SqlConnection
            Dim liResult As SBFunctionResult(Of Boolean)

            liResult = talnotec.db.SBDB.OpenConnection(loConnection, proApp.DB.ReturnConnectionString())
            If Not liResult.HasError Then
                loResult2 = selranix.common.clsBProject.DeleteProjectCalculation(loConnection, vID)
                If loResult2.HasError Then
                    loResult.SBErr.SetError(loResult2.SBErr)
                End If
                loResult2 = Nothing
            Else
                loResult.SBErr.SetError(liResult.SBErr)
            End If
            talnotec.db.SBDB.CloseConnection(loConnection)
            liResult = Nothing
        End Using

        Return loResult
    End Function

    Protected Sub lnbAddProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddProject.Click
        Dim loParam As New clsUIParameters.clsUIParamQMProjectBrowserUpdate

        ' Add mode, so no existing row is chosen: Sub_ID stays 0 and Code is empty.
        loParam.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
        loParam.Project_ID = priParametrisivu.Project_ID
        loParam.Sub_ID = 0
        loParam.Code = String.Empty
        loParam.ProjectAccessRight = priParametrisivu.ProjectAccessRight
        loParam.Confirm = clsBtyypit.pnuFormConfirm.enuNoConfirm
        loParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        clsUIParameters.clsUIParamQMProjectBrowserUpdate.SaveParam(Me.ViewState, loParam)
        proApp.UIS.puLoadPage.QMMaintainProjectCalculationsPageLataa(Me, loParam)
    End Sub

    ''' <summary>
    ''' Runs for every created item, header rows included. The cells at index 3 and 4 are hidden on
    ''' every row when the project access right check returns False.
    ''' </summary>
    Protected Sub dgProjectCalculations_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjectCalculations.ItemCreated
        e.Item.Cells(3).Visible = clsBOther.ReturnProjectAccessRight(priParametrisivu.ProjectAccessRight)
        e.Item.Cells(4).Visible = clsBOther.ReturnProjectAccessRight(priParametrisivu.ProjectAccessRight)
    End Sub

    ''' <summary>
    ''' The close button only navigates back; nothing on this page is saved.
    ''' </summary>
    Protected Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        SiirryTakaisin()
    End Sub

#End Region

End Class
End Namespace
