' A user control that shows a selected project's number, version and name and links to pages for
' editing its properties, calculations and locations. On first load it fetches the form parameters
' from the UI parameter store, or creates empty ones, and saves them in ViewState; on later
' postbacks it reads them back, so every handler works from the same project ID, display name and
' access right. On first render it checks whether the project asks for a password and either fills
' the fields or sends the user to the password page. Close clears the project from the parameters
' and returns to the project browser.
Imports Talnotec.Common.Bus
Imports selranix.common
Imports talnotec.db

Namespace Admin
Public Class ctfQMUpdateProject
    Inherits SBUserControl

    ''' <summary>
    ''' Because this field starts as a new, empty parameter object on every request, Page_Load must
    ''' restore it from ViewState before any click handler reads its project ID.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIParamQMProjectBrowser

    Private Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If IsNothing(ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then 'Jos tätä ei ole vielä ViewStaten tallennettu, palautetaan parametrisivu ja tallennetaan ne.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectBrowser, 0), clsUIParameters.clsUIParamQMProjectBrowser) 'Hae parametrit
            If IsNothing(priParametrisivu) Then 'Jos parametreja ei saatu niin luodaan uusi jolla edit=tyhjä. ja sitten tallennetaan parametrisivu ViewStateen
                priParametrisivu = New clsUIParameters.clsUIParamQMProjectBrowser
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState.Item("VMY_VS_PARAM_ASETETTU") = True 'Merkkaa että ViewStateen on tallennettu arvo näin ei tallenneta uudelleen postbackissa.
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' The fields are filled only on the first request; on postbacks the text boxes keep their
        ' values through their own state.
        If IsPostBack = False Then
            Dim loRV As SBFunctionErrorResult
            loRV = LomakeTayta()
            If loRV.HasError = True Then
                ' This cast requires the control to be hosted on an SBPage; any other page type
                ' throws an InvalidCastException here.
                CType(Page, SBPage).VirheNayta(loRV.SBErr)
            End If

        End If

        AsetaDefaultButton()
    End Sub
    Private Sub AsetaDefaultButton()
        txtNumber.Focus()
    End Sub

    Private Sub SetOnkeydown(vTextBox As System.Object, vButton As System.Object)

    End Sub
    ''' <summary>
    ''' If the password check returns True, llGoOn blocks the data fetch and PasswordForm runs
    ''' afterwards with no error returned. If the check itself fails, llLocked stays False, so the
    ''' error is returned and no redirect happens.
    ''' </summary>
    Private Function LomakeTayta() As SBFunctionErrorResult
        Dim loRV As New SBFunctionErrorResult

        Dim llLocked As Boolean = False

        Dim llGoOn As Boolean = True

        Using loConnection As New System.Data.SqlClient.SqlConnection

            loRV.SBErr.SetError(SBDB.OpenConnection(loConnection, proApp.DB.ReturnConnectionString).SBErr)

            If loRV.HasError = False Then
                ' The stored edit ID is converted with RecoToBus_Int before it is passed to the
                ' protection check, along with the open connection.
                Dim loPassWordNeededCheckResult As SBFunctionResult(Of Boolean) = proApp.ProjectProtection.ProjectProtectedAskPW(SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID), loConnection)

                If loPassWordNeededCheckResult.HasError = False Then
                    llLocked = loPassWordNeededCheckResult.ReturnValue

                    If llLocked = True Then
                        llGoOn = False
                    End If
                Else
                    loRV.SBErr.SetError(loPassWordNeededCheckResult.SBErr)
                End If
            End If

            If loRV.HasError = False Then
                If llGoOn = True Then
                    ' It is safe to replace loRV with HaeTiedot's result because this point is
                    ' reached only when loRV has no error.
                    loRV = HaeTiedot(loConnection)
                End If
            End If

            SBDB.CloseConnection(loConnection)
        End Using

        ' The password page is loaded only after the Using block has closed the connection.
        If llLocked = True Then
            PasswordForm()
        End If

        Return loRV
    End Function

    ''' <summary>
    ''' Copies the fields from each returned row, so with several rows the last one wins. With no
    ''' rows the text boxes stay unchanged and no error is reported.
    ''' </summary>
    Private Function HaeTiedot(voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionErrorResult

        Dim loRV As New SBFunctionErrorResult

        Dim loPR As SBFunctionResult(Of dsProject.ProjektiDataTable) = selranix.common.clsBProject.ReturnProjectByIDDT(proApp.DB.Connection, SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID))

        If loPR.HasError = False Then
            For Each lo_r As dsProject.ProjektiRow In loPR.ReturnValue
                txtNumber.Text = lo_r.Projektitunnus
                txtVersion.Text = lo_r.Versio
                ' Long names are cut for display: a 45-character name becomes its first 40
                ' characters plus "...", which is 43 characters.
                If lo_r.Nimi.Length > 40 Then
                    txtName.Text = lo_r.Nimi.Substring(0, 40) & "..."
                Else
                    txtName.Text = lo_r.Nimi
                End If
            Next
        Else
            loRV.SBErr.SetError(loPR.SBErr)
        End If

        Return loRV
    End Function
    Private Function Talleta() As Boolean
        Dim loTOther As New clsBOther
        Return True
    End Function
    Private Function Tarkastatiedot() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Passes the project ID, this form's type as the caller and the display name as the heading to
    ''' the password page.
    ''' </summary>
    Private Sub PasswordForm()

        Dim loPH As New clsUIParameters.clsUIParamQMProjectPassword
        loPH.Project_ID = priParametrisivu.Edit_Editoitavan_ID
        loPH.CallerForm = clsBtyypit.enuKontrolliLomakeTyyppi.eniQMUpdateProjectBrowser
        loPH.Heading = priParametrisivu.ProjectDisplayName

        proApp.UIS.puLoadPage.QMProjectPasswordPageLataa(Me, loPH)
    End Sub

    ''' <summary>
    ''' Resets the ID to 0, the display name to empty and the access right to no rights before
    ''' loading the browser, so the browser receives no selected project.
    ''' </summary>
    Private Sub SiirryTakaisin()
        priParametrisivu.Edit_Editoitavan_ID = 0
        priParametrisivu.ProjectDisplayName = String.Empty
        priParametrisivu.Edit_ProjectAccessRight = clsBtyypit.pnuProjectRights.pniPROJECTNORIGHTS
        proApp.UIS.puLoadPage.QMProjectBrowserPageLataa(Me, priParametrisivu)
    End Sub

    Private Sub NaytaYleReportHeading()
        Dim loPH As New clsUIParameters.clsUIYleReportHeading
    End Sub

    Private Sub NaytaAlueKertoimet()
        Dim loPH As New clsUIParameters.clsUIAreaPercents
    End Sub
    Private Sub NaytaTaajuustiedot()

        Dim loPH As New clsUIParameters.clsUIKeyQuantities
    End Sub

    ''' <summary>
    ''' Each edit target has both a link button and an image button. The two handlers call the same
    ''' method, so they always lead to the same page with the same parameters.
    ''' </summary>
    Protected Sub cmdClose_Click(sender As Object, e As System.EventArgs) Handles cmdClose.Click
        SiirryTakaisin()
    End Sub
    Protected Sub lbEditProperties_Click(sender As Object, e As System.EventArgs) Handles lbEditProperties.Click
        EditProperties()
    End Sub

    Protected Sub lbEditCalculations_Click(sender As Object, e As System.EventArgs) Handles lbEditCalculations.Click
        EditCalculations()
    End Sub

    Protected Sub lbEditLocations_Click(sender As Object, e As System.EventArgs) Handles lbEditLocations.Click
        EditLocations()
    End Sub

    ''' <summary>
    ''' Locations and calculations get only the base parameter object, carrying the project ID,
    ''' access right and display name.
    ''' </summary>
    Private Sub EditLocations()
        Dim loPH As New clsUIParameters.clsUIParamQMProjectBrowserBase
        loPH.Project_ID = priParametrisivu.Edit_Editoitavan_ID
        loPH.ProjectAccessRight = priParametrisivu.Edit_ProjectAccessRight
        loPH.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMUpdateProjectLocationsPageLataa(Me, loPH)
    End Sub
    Private Sub EditCalculations()
        Dim loPH As New clsUIParameters.clsUIParamQMProjectBrowserBase
        loPH.Project_ID = priParametrisivu.Edit_Editoitavan_ID
        loPH.ProjectAccessRight = priParametrisivu.Edit_ProjectAccessRight
        loPH.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        proApp.UIS.puLoadPage.QMUpdateProjectCalculationsPageLataa(Me, loPH)
    End Sub
    ''' <summary>
    ''' Unlike the other edit pages, properties get a full browser parameter object set to change
    ''' mode. The sub-ID is set to 0, and the project group demand is copied across as well.
    ''' </summary>
    Private Sub EditProperties()
        Dim loPH As New clsUIParameters.clsUIParamQMProjectBrowser
        loPH.Edit_EditointiTila = clsBtyypit.pnuEditointiTila.pniEditointiTilaMuutos
        loPH.Edit_Editoitavan_ID = priParametrisivu.Edit_Editoitavan_ID
        loPH.Edit_Editoitavan_Ala_ID = 0
        loPH.ProjectDisplayName = priParametrisivu.ProjectDisplayName
        loPH.Edit_ProjectAccessRight = priParametrisivu.Edit_ProjectAccessRight
        loPH.DemandProjectGroup = priParametrisivu.DemandProjectGroup
        proApp.UIS.puLoadPage.QMUpdateProjectPropertiesPageLataa(Me, loPH)
    End Sub

    Protected Sub imbEditCalculations_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEditCalculations.Click
        EditCalculations()
    End Sub

    Protected Sub imbEditLocations_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEditLocations.Click
        EditLocations()
    End Sub

    Protected Sub imbEditProperties_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEditProperties.Click
        EditProperties()
    End Sub
End Class
End Namespace
