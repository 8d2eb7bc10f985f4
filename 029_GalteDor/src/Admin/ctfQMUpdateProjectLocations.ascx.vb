' Lists the locations of one project in a data grid and lets the user open the edit or add page
' for a location, delete a location, or go back to the project page. The parameters come from the
' parameter store on first load and are kept in ViewState, so priParametrisivu supplies the
' project ID, access right and display name to every handler on later postbacks. On first load the
' grid is filled only if the connection opens and the project does not ask for a password; a
' protected project is sent to the password page instead. Delete reads the location's code,
' refuses the delete while that code is in use with the project, and rebinds the grid on the same
' connection.
Option Strict On
Option Explicit On 

Imports GalteDor.clsUIParameters.clsUIParamQMProjectBrowserBase
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace Admin
Public Class ctfQMUpdateProjectLocations
    Inherits SBUserControl

    ''' <summary>
    ''' Created up front so that LoadParam has an object to fill on postbacks.
    ''' </summary>
    Private priParametrisivu As clsUIParameters.clsUIParamQMProjectBrowserBase = New clsUIParameters.clsUIParamQMProjectBrowserBase

    ''' <summary>
    ''' The values are grid column indexes, so their order must match the column order of
    ''' dgProjectLocations; SetUserRights hides columns 3 and 4 through pniEdit and pniDelete.
    ''' </summary>
    Private Enum pniSarake
        pniID
        pniTunnus
        pniSelite
        pniEdit
        pniDelete
    End Enum


#Region "Page events"

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsPostBack = False Then
            'htmlin parametrisivu
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(CType(clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectLocations, Short), 0), clsUIParameters.clsUIParamQMProjectBrowserBase)
            ' Storing the parameters in ViewState lets postbacks restore them without asking the
            ' parameter store again.
            clsUIParameters.clsUIParamQMProjectBrowserBase.SaveParam(ViewState, priParametrisivu)
        Else
            'htmlin parametrisivu
            clsUIParameters.clsUIParamQMProjectBrowserBase.LoadParam(ViewState, priParametrisivu)
        End If

        ' The grid is bound only on first load; on a postback only Delete rebinds it.
        If IsPostBack = False Then
            Dim voErr As SBFunctionErrorResult = LomakeTayta()
            If voErr.HasError Then
                CType(Page, SBPage).VirheNayta(voErr.SBErr)
            End If
            voErr = Nothing
        End If

    End Sub

#End Region

    Private Sub SetUserRights()
        ' Without the right, the edit and delete columns, the add link and both of its labels are
        ' hidden; with it nothing is changed.
        If clsBOther.ReturnProjectAccessRight(priParametrisivu.ProjectAccessRight) = False Then
            dgProjectLocations.Columns.Item(CInt(pniSarake.pniEdit)).Visible = False
            dgProjectLocations.Columns.Item(CInt(pniSarake.pniDelete)).Visible = False

            lnbAddProject.Visible = False
            lblAdd1.Visible = False
            lblAdd2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each step runs only while voErrorResult holds no error, so a failed connection skips the
    ''' password check and the grid binding, and the first error is returned to Page_Load for
    ''' display.
    ''' </summary>
    Private Function LomakeTayta() As SBFunctionErrorResult

        Dim voErrorResult As New SBFunctionErrorResult
        Dim vnIsPasswordProtected As Boolean
        Dim vnUserHasAccessToPage As Boolean = True

        ' The display name is placed into the localized heading format string.
        lblHeading.Text = String.Format(GetLocalResourceObject("VIE00001").ToString(), priParametrisivu.ProjectDisplayName)

        SetUserRights()

        'luodaan yhteys ja kysytään tieto tietokannasta
        Using voconn = New SqlClient.SqlConnection
            Dim voTulos As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(voconn, proApp.DB.ReturnConnectionString)
            If voTulos.HasError Then
                voErrorResult.SBErr.SetError(voTulos.SBErr)
            End If
            voTulos = Nothing

            'tarkistetaan onko projekti password suojattu
            If Not voErrorResult.HasError Then
                ' A True result means the project asks for a password; the grid is then left
                ' unbound and the redirect follows after the connection is closed.
                Dim vobTulos As SBFunctionResult(Of Boolean) = proApp.ProjectProtection.ProjectProtectedAskPW(priParametrisivu.Project_ID, voconn)
                If Not vobTulos.HasError Then
                    vnIsPasswordProtected = vobTulos.ReturnValue
                    If vnIsPasswordProtected Then
                        vnUserHasAccessToPage = False
                    End If
                Else
                    voErrorResult.SBErr.SetError(vobTulos.SBErr)
                End If
                vobTulos = Nothing
            End If

            If Not voErrorResult.HasError Then
                If vnUserHasAccessToPage = True Then
                    ' The result of BindGrid replaces voErrorResult, which holds no error at this
                    ' point.
                    voErrorResult = BindGrid(voconn)
                End If

            End If
            SBDB.CloseConnection(voconn)
        End Using

        ' vnIsPasswordProtected stays False when the connection or the check failed, so an error
        ' never leads to the password page.
        If vnIsPasswordProtected Then
            PasswordForm()
        End If

        Return voErrorResult
    End Function

    ''' <summary>
    ''' Sends the project ID, this form's type as CallerForm and the display name as the heading to
    ''' the project password page.
    ''' </summary>
    Private Sub PasswordForm()
        Dim voParam As New clsUIParameters.clsUIParamQMProjectPassword
        voParam.Project_ID = priParametrisivu.Project_ID
        voParam.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectLocations
        voParam.Heading = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMProjectPasswordPageLataa(Me, voParam)
    End Sub

    ''' <summary>
    ''' Uses the caller's open connection and neither opens nor closes it. On a failed read the grid
    ''' keeps its previous contents and the error is returned.
    ''' </summary>
    Private Function BindGrid(ByVal voConnection As Data.SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim voErrorResult As New SBFunctionErrorResult
        Dim vcKieli As String = String.Empty
        Dim vcKieliNimi As String = String.Empty
        Dim vonTulos As SBFunctionResult(Of selranix.common.dsProject.SijaintiDataTable)
        Dim dtSijainti As selranix.common.dsProject.SijaintiDataTable


        'haetaan tiedot dbsta
        vonTulos = selranix.common.clsBProject.ReturnLocationsByProjectIDDT(voConnection, priParametrisivu.Project_ID)
        If Not vonTulos.HasError Then
            dtSijainti = vonTulos.ReturnValue

            dgProjectLocations.DataSource = dtSijainti
            dgProjectLocations.DataBind()

            ' Clearing the local variable leaves the table set as the grid's DataSource, which
            ' ItemCreated reads while DataBind runs.
            dtSijainti = Nothing

        Else
            voErrorResult.SBErr.SetError(vonTulos.SBErr)
        End If
        vonTulos = Nothing
        Return voErrorResult
    End Function

    ''' <summary>
    ''' The match ignores case through UCase, so "datagridedit" returns the edit image path; any
    ''' other value returns an empty string.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vTyyppi As String) As String

        Dim vcKuvanUrl As String = ""

        Select Case UCase(vTyyppi)
            Case "DATAGRIDDELETE"
                vcKuvanUrl = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                vcKuvanUrl = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return vcKuvanUrl

    End Function

    ''' <summary>
    ''' The browser parameters mark this project as the item being edited and are written to
    ''' ViewState before the project update page is loaded.
    ''' </summary>
    Private Sub SiirryTakaisin()
        Dim voParam As New clsUIParameters.clsUIParamQMProjectBrowser

        voParam.Edit_Editoitavan_ID = priParametrisivu.Project_ID
        voParam.Edit_ProjectAccessRight = priParametrisivu.ProjectAccessRight
        voParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        voParam.AsetaViewStateen(ViewState)

        ViewState("VMY_VS_PARAM_ASETETTU") = -1

        proApp.UIS.puLoadPage.QMUpdateProjectPageLataa(Me, voParam)
    End Sub

    Protected Sub dgProjectLocations_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProjectLocations.ItemCommand
        Dim vnID As Integer = 0
        Dim voErr As SBFunctionErrorResult

        ' DataKeys is indexed by the clicked row, so vnID is the key of that location row.
        vnID = SBFormat.RecoToBus_Int(Me.dgProjectLocations.DataKeys(e.Item.ItemIndex))
        Select Case e.CommandName
            Case "Edit"
                Update(priParametrisivu.Project_ID, vnID)
            Case "Delete"
                voErr = Delete(vnID)
                If voErr.HasError Then
                    CType(Page, SBPage).VirheNayta(voErr.SBErr)
                End If
                voErr = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Opens the maintenance page in change mode for one location, with Sub_ID holding the location
    ''' ID and an empty Code.
    ''' </summary>
    Private Sub Update(ByVal vProject_ID As Integer, ByVal vID As Integer)

        'esitäytetään parametrit
        Dim oParam As New clsUIParameters.clsUIParamQMProjectBrowserUpdateLocation
        oParam.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
        oParam.Project_ID = vProject_ID
        oParam.Sub_ID = vID
        oParam.Code = String.Empty
        oParam.ProjectAccessRight = priParametrisivu.ProjectAccessRight
        oParam.Confirm = clsBtyypit.pnuFormConfirm.enuNoConfirm
        oParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        clsUIParameters.clsUIParamQMProjectBrowserBase.SaveParam(ViewState, oParam)

        proApp.UIS.puLoadPage.QMMaintainProjectLocationsPageLataa(Me, oParam)

    End Sub

    ''' <summary>
    ''' Returns only database errors. A missing location gives no error and no rebind, and a
    ''' location code in use gives a page message instead of an error.
    ''' </summary>
    Private Function Delete(ByVal vID As Integer) As SBFunctionErrorResult
        Dim voError As New SBFunctionErrorResult
        Dim voErrorResult As SBFunctionErrorResult
        Dim voConnection As SqlClient.SqlConnection
        Dim vcCode As String = ""
        Dim vonTulos As SBFunctionResult(Of Boolean)

        Dim vnPoistettavissa As Boolean = True

        'luodaan yhteys ja kysytään tieto tietokannasta
        Using voconn = New SqlClient.SqlConnection
            Dim oTulos As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(voconn, proApp.DB.ReturnConnectionString)
            If oTulos.HasError Then
                voError.SBErr.SetError(oTulos.SBErr)
            End If
            oTulos = Nothing

            'Haetaan projektilla olevan sijainnin tunnus id:llä
            If Not voError.HasError Then
                Dim vdtSijainti As SBFunctionResult(Of selranix.common.dsProject.SijaintiDataTable) = selranix.common.clsBProject.ReturnLocationByIDDT(voconn, vID)
                If Not vdtSijainti.HasError Then
                    ' When no row is found vcCode stays empty, which blocks the delete below.
                    If vdtSijainti.ReturnValue.Rows.Count > 0 Then
                        vcCode = CType(vdtSijainti.ReturnValue.Rows(0), selranix.common.dsProject.SijaintiRow).Tunnus
                    End If
                Else
                    voError.SBErr.SetError(vdtSijainti.SBErr)
                End If
                vdtSijainti = Nothing
            End If

            ' A blank or whitespace code, which also results from a failed lookup, marks the
            ' location as not deletable, so both the delete and the rebind are skipped.
            If Len(Trim(vcCode)) = 0 Then
                vnPoistettavissa = False
            End If

            If Not voError.HasError And vnPoistettavissa = True Then
                'Tarkistetaan, onko projektiid ja tunnuksella sijainti
                Dim vnSisaltaa As SBFunctionResult(Of Boolean) = selranix.common.clsBProject.IsLocationCodeInUseWithProject(voconn, priParametrisivu.Project_ID, vcCode)
                If Not vnSisaltaa.HasError Then

                    If Not vnSisaltaa.ReturnValue Then
                        Dim myvoErr As SBFunctionErrorResult = selranix.common.clsBProject.DeleteProjectLocation(voconn, vID)
                        If myvoErr.HasError Then
                            voError.SBErr.SetError(myvoErr.SBErr)
                        End If
                        myvoErr = Nothing
                    Else
                        ' The code is still in use with this project, so nothing is deleted and a
                        ' localized message is written with code -999999; voError stays empty, so
                        ' the grid is still rebound.
                        CType(Page, SBPage).VirheKirjoita(-999999, GetLocalResourceObject("VIE00003").ToString())
                    End If
                Else
                    voError.SBErr.SetError(vnSisaltaa.SBErr)
                End If
            End If

            'haetaan grid uudestaan
            If Not voError.HasError And vnPoistettavissa = True Then
                voErrorResult = BindGrid(voconn)
                If voErrorResult.HasError Then
                    voError.SBErr.SetError(voErrorResult.SBErr)
                End If
                voErrorResult = Nothing
            End If


            SBDB.CloseConnection(voconn)
        End Using

        vonTulos = Nothing
        Return voError
    End Function

    ''' <summary>
    ''' Opens the same maintenance page in add mode with Sub_ID 0, since no location exists yet.
    ''' </summary>
    Protected Sub lnbAddProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnbAddProject.Click
        'esitäytetään parametrit
        Dim oParam As New clsUIParameters.clsUIParamQMProjectBrowserUpdateLocation
        oParam.EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaLisays
        oParam.Project_ID = priParametrisivu.Project_ID
        oParam.Sub_ID = 0
        oParam.Code = String.Empty
        oParam.ProjectAccessRight = priParametrisivu.ProjectAccessRight
        oParam.Confirm = clsBtyypit.pnuFormConfirm.enuNoConfirm
        oParam.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        clsUIParameters.clsUIParamQMProjectBrowserBase.SaveParam(ViewState, oParam)

        proApp.UIS.puLoadPage.QMMaintainProjectLocationsPageLataa(Me, oParam)
    End Sub

    Protected Sub dgProjectLocations_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgProjectLocations.ItemCreated
        ' Header and footer items have ItemIndex -1, so only data rows get the delete
        ' confirmation.
        If e.Item.ItemIndex > -1 Then
            Dim vcKieli As String
            Dim vcKieliNimi As String
            Dim vcName As String
            Dim vdtSijainti As selranix.common.dsProject.SijaintiDataTable

            ' DataSource is set only when BindGrid ran in this request; otherwise it is Nothing
            ' and no confirm attribute is added.
            vdtSijainti = CType(dgProjectLocations.DataSource, selranix.common.dsProject.SijaintiDataTable)
            If vdtSijainti IsNot Nothing Then
                ' The row is read by item index from DefaultView, which relies on the view order
                ' matching the order the grid was bound in.
                vcKieli = CType(vdtSijainti.DefaultView.Item(e.Item.ItemIndex).Row, selranix.common.dsProject.SijaintiRow).Tunnus

                Dim oImgDelete As Web.UI.WebControls.ImageButton = CType(e.Item.FindControl("imgDelete"), Web.UI.WebControls.ImageButton)
                If Len(Trim(vcKieli)) <> 0 Then
                    ' The code is cleaned before it is placed inside the JavaScript string literal
                    ' below.
                    vcKieli = SBWebYle.YleRemoveForbiddenScriptMarks(vcKieli) 'otettava mahdolliset javascriptille haitalliset sekä html koodin aloitus- ja lopetusmerkit pois.
                    vcName = String.Format(GetLocalResourceObject("VIE00002").ToString(), vcKieli)
                    ' confirm returns false when the user cancels, which stops the image button
                    ' from posting back the Delete command.
                    oImgDelete.Attributes.Add("onclick", "return confirm('" + vcName + "');")
                End If
                oImgDelete = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing returns to the project update page through SiirryTakaisin.
    ''' </summary>
    Protected Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        SiirryTakaisin()
    End Sub

End Class
End Namespace
