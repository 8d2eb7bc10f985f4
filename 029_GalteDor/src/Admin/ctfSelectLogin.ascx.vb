' Lists the server logins that have no user in the application database and lets the administrator
' pick one for the login-editing page. On first load HaeTiedot fetches the logins, filters and
' labels them, and binds them to dgLogin. Clicking a row's image button first clears every row
' with PoistaKaikkiValinnat and then marks the clicked row by setting its CommandArgument to
' "VALITTU". Saving looks for that marker and passes the row's data key to the edit page.
' Cancelling reopens the edit page with its stored parameters.
Imports System.Web.UI.WebControls
Imports talnotec.Common.Bus.SBFilterableSortableGeneric

Namespace Admin
Partial Class ctfSelectLogin
    Inherits SBUserControl

    '---------------------------------------------------------------------------------------
    ' Proceduuri    : Page_Load
    ' Syötteet      : sender As System.Object 
    '               : e As System.EventArgs 
    ' Kuvaus        : Sivun lataamistapahtuma
    '---------------------------------------------------------------------------------------
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only the first request fills the grid; on postbacks the rows and each button's
        ' CommandArgument come back from view state, and rebinding would drop the marked row.
        If Not IsPostBack Then
            Me.CtlFormHeader1.Paivita(clsBTyypit.pnuMainHeading.eniSystemAdministration)
            HaeTiedot()
        End If

    End Sub

    ''' <summary>
    ''' Grid column positions: selection button, login name, login type.
    ''' </summary>
    Private Enum pniSarake
        eniValitse = 0
        eniNimi = 1
        eniTyyppi = 2
    End Enum

    Private Sub HaeTiedot()
        Dim nimet As Collection
        Dim num As Integer
        Dim prvType As Short
        Dim prvString As String

        Dim tbl As New Data.DataTable
        tbl.Columns.Add("Name")
        tbl.Columns.Add("Type")
        ' Connects with the application's own server, user, password and Windows-authentication
        ' setting; a Nothing result means the lookup failed, and the error number and text are
        ' then read from the USER object.
        nimet = proApp.USER.ReturnSQLServerLogins(proApp.DB.Server, "", proApp.DB.User, proApp.DB.Password, proApp.DB.WindowsSuojausKaytossa, "", False, False)
        If Not IsNothing(nimet) Then
            SBWebYle.JarjestaSBItemCollection(nimet, "Name", True)
            Dim rivi As System.Data.DataRow
            ' The Collection is 1-based, hence the loop from 1 to Count.
            For num = 1 To nimet.Count
                prvString = nimet.Item(num).fields("Name").value
                ' Only logins for which ReturnUserNameInDB gives Nothing are listed, so logins
                ' already mapped to a database user are skipped.
                If IsNothing(proApp.USER.ReturnUserNameInDB(prvString)) Then
                    rivi = tbl.NewRow
                    rivi(0) = prvString
                    prvType = nimet.Item(num).fields("Type").value
                    ' Any type value other than the three known login types is shown as Unknown.
                    Select Case prvType
                        Case SBWebUser.pnuLoginType.pniNTGroup
                            prvString = "NTGroup"
                        Case SBWebUser.pnuLoginType.pniNTUser
                            prvString = "NTUser"
                        Case SBWebUser.pnuLoginType.pniSQLServer
                            prvString = "SQL Server"
                        Case Else
                            prvString = "Unknown"
                    End Select
                    rivi(1) = prvString
                    tbl.Rows.Add(rivi)
                    rivi = Nothing
                End If
            Next
        Else
            Me.proApp.UIS.puMainForm.VirheKirjoita(proApp.USER.VirheNro, proApp.USER.Virheteksti)
        End If

        ' Sidotaan data
        Me.dgLogin.DataSource = tbl
        ' Binding also runs after a failed lookup, and the grid then shows the empty two-column
        ' table.
        Me.dgLogin.DataBind()
    End Sub
    ' -________________________________________________________________________________
    ' Tapahtuma   : dgLogin_ItemCommand
    ' Kuvaus      : Datagridin painikkeiden toiminta
    ' ________________________________________________________________________________
    Private Sub dgLogin_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgLogin.ItemCommand
        Dim lUIParameters As New clsUIParameters.clsUIEditLogin
        Dim prvImp As ImageButton

        ' ItemIndex is -1 for header and footer items, so only data rows react to commands.
        If e.Item.ItemIndex <> -1 Then
            SBWebYle.YLEFormatS(dgLogin.DataKeys(e.Item.ItemIndex))
            Select Case e.CommandName
                Case "PALLO"
                    ' Clearing every row first leaves at most one marked row, and Tallenna takes
                    ' the first marked row it finds.
                    PoistaKaikkiValinnat()
                    prvImp = CType(e.Item.FindControl("imbPallo"), System.Web.UI.WebControls.ImageButton)
                    prvImp.ImageUrl = proApp.UIS.puImagePath.ImageOptionOn
                    prvImp.CommandArgument = "VALITTU"
            End Select
        End If
    End Sub

    ' -__________________________________________________________________________
    ' Tapahtuma   : GridHaeImageURL
    ' Kuvaus      : Palauttaa kuvatiedostonimen inputin mukaan
    ' -__________________________________________________________________________
    Public Function GridHaeImageURL(ByVal vTyyppi As String) As String
        Dim tulos As String = ""

        ' Only "PALLO" maps to an image, the unselected option picture; any other input yields an
        ' empty string.
        Select Case vTyyppi
            Case "PALLO"
                tulos = proApp.UIS.puImagePath.ImageOptionOff
        End Select
        Return tulos
    End Function
    ' ________________________________________________________________________________
    ' Proseduuri    : PoistaKaikkiValinnat
    ' Kuvaus        : Poistaa kaikki aikaisemmat valinnat
    ' ________________________________________________________________________________
    Private Sub PoistaKaikkiValinnat()
        Dim prvDgItem As DataGridItem
        Dim prvImp As ImageButton

        For Each prvDgItem In dgLogin.Items
            prvImp = CType(prvDgItem.FindControl("imbPallo"), System.Web.UI.WebControls.ImageButton)
            prvImp.ImageUrl = proApp.UIS.puImagePath.ImageOptionOff
            prvImp.CommandArgument = ""
        Next

    End Sub

    ' ________________________________________________________________________________
    ' Proseduuri    : Tallenna
    ' Kuvaus        : Avaa valitun login-tiedon
    ' ________________________________________________________________________________
    Private Sub Tallenna()
        Dim loginValinta As String = ""
        Dim prvDgItem As DataGridItem
        Dim lUIParameters As New clsUIParameters.clsUIEditLogin

        For Each prvDgItem In dgLogin.Items
            If CType(prvDgItem.FindControl("imbPallo"), System.Web.UI.WebControls.ImageButton).CommandArgument = "VALITTU" Then
                loginValinta = SBWebYle.YLEFormatS(dgLogin.DataKeys(prvDgItem.ItemIndex))
                Exit For
            End If
        Next

        ' An empty value means no row was marked, so an error with number -999999 and a localized
        ' prompt to pick a user is shown instead of navigating.
        If loginValinta <> "" Then
            lUIParameters.SelectedLogin = loginValinta
            proApp.UIS.puLoadPage.EditLoginPageLataa(Me, lUIParameters)
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Global.GalteDor.Resources.Resource.VIE00241, "Valitse käyttäjä.", "", "", ""))
        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Tallenna()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim prlParametrisivu As New clsUIParameters.clsUIEditLogin

        ' Fetches the parameters stored for the select-login page type at index 0 and hands them
        ' back to the edit page, so no login is chosen.
        prlParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBTyypit.pnuPageCTFType.eniSelectLogin, 0), clsUIParameters.clsUIEditLogin)
        proApp.UIS.puLoadPage.EditLoginPageLataa(Me, prlParametrisivu)
    End Sub

End Class
End Namespace
