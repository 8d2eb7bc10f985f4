' Shows the sections of one classification as a tree, with a dropdown to pick the classification,
' and lets the user add or edit a section on a separate edit page or delete a section together
' with everything below it. Page state lives in the parameter object priParametrisivu. It is read
' from the stored parameter page on the first request and restored from ViewState on postbacks,
' and every handler that changes it writes it back with AsetaViewStateen. HaeTiedot rebuilds the
' tree on every load. The delete button's confirm text is reattached whenever the selected row
' changes.
Imports talnotec.ClassLibrary.DataSets
Imports System.Web.UI.WebControls
Imports Talnotec.common.Bus
Imports System.Data.SqlClient


Namespace Admin
Partial Public Class ctfLibrarySections
    Inherits SBUserControl

    Private prRivi As Long
    ''' <summary>
    ''' Holds the selected classification ID, a section code to preselect, the open nodes and a
    ''' remembered row number; this New instance is replaced or refilled in Page_Load before any
    ''' other member reads it.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUILibrarySections

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '-----------------------------------------------
        ' Daten lataus
        '-----------------------------------------------
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
            Me.priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(pnuParametriSivuIdt.pniLibrarySections, 0), clsUIParameters.clsUILibrarySections)
            ' Nothing stored yet gives an empty parameter object, so the combo fill below falls
            ' back to the default classification.
            If IsNothing(Me.priParametrisivu) Then Me.priParametrisivu = New clsUIParameters.clsUILibrarySections
            Me.priParametrisivu.AsetaViewStateen(Me.ViewState)
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            Me.priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' The header, image and combo are set up only on the first request, while HaeTiedot below
        ' also runs on postbacks.
        If Not IsPostBack Then
            Me.imgRol.ImageUrl = proApp.UIS.puImagePath.Mark()
            Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
            TaytaNimikkeistoCombo()
        End If
        '-----------------------------------------------

        HaeTiedot()
    End Sub

    Private Sub TaytaNimikkeistoCombo()
        Dim BLibraryType As New clsBLibraryType
        Dim sqlWhere As String

        If Not proApp.ShowDEVersion Then
            ' Outside the DE version, classifications of the Rakennusosalaskelma type are left out
            ' of the dropdown.
            sqlWhere = "Tyyppi <> " + YLEFormatSQLN(clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma, 3)
        Else
            sqlWhere = ""
        End If

        If BLibraryType.FillLibraryTypeCombo(Me.ddlNimikkeisto, False, "", sqlWhere) Then
            ' An empty stored ID takes the default classification from settings and saves it to
            ' ViewState at once. If that default is also empty, the first combo item is used; an
            ' empty combo leaves the ID empty.
            If Len(Trim((Me.priParametrisivu.YleNimikkeisto_ID))) = 0 Then
                Me.priParametrisivu.YleNimikkeisto_ID = proApp.Settings.OletusNimikkeisto
                Me.priParametrisivu.AsetaViewStateen(Me.ViewState)
                AsetaRolTiedot(Me.priParametrisivu.YleNimikkeisto_ID)
            End If

            If Len(Trim(Me.priParametrisivu.YleNimikkeisto_ID)) <> 0 Then
                Call SBWEBUICombo.TaytaInputComboon(Me.ddlNimikkeisto, Me.priParametrisivu.YleNimikkeisto_ID, Me.priParametrisivu.YleNimikkeisto_ID, False, True)
            ElseIf ddlNimikkeisto.Items.Count > 0 Then
                Me.ddlNimikkeisto.SelectedIndex = 0
                Me.priParametrisivu.YleNimikkeisto_ID = ddlNimikkeisto.SelectedItem.Value
                Me.priParametrisivu.AsetaViewStateen(Me.ViewState)

                AsetaRolTiedot(Me.priParametrisivu.YleNimikkeisto_ID)
            End If
        Else
            proApp.UIS.puMainForm.VirheNayta(BLibraryType.sbErr)
        End If

        BLibraryType = Nothing
    End Sub

    ''' <summary>
    ''' Tree nodes get their level from the code length, and their parent from comparing that length
    ''' with the previous row's code. For example, "1" is a root (-1). "11" is longer, so no branch
    ''' runs and the parent stays the number LisaaNode returned for "1". "12" has the same length,
    ''' so PalautaParentNumber gives the parent of "11". "2" has length 1 and is a root again.
    ''' </summary>
    Private Sub HaeTiedot()
        Dim lrLibraryType As SqlDataReader
        Dim liParentNumber As Integer
        Dim liSelectedParentNumber As Integer = -1
        Dim lsEdellinen As String = String.Empty
        Dim liEdellisenTaso As Integer


        Dim BLibraryType As New clsBLibraryType
        Dim sqlWhere As String

        ' AsetaRolTiedot and the reader both run while this connection is open; it is closed only
        ' after the loop.
        proApp.DB.OpenConnection()
        AsetaRolTiedot(Me.priParametrisivu.YleNimikkeisto_ID)

        '------------------------

        sqlWhere = "YleNimikkeisto_ID = " & YLEFormatSQLS(Me.priParametrisivu.YleNimikkeisto_ID, True)
        ' Rows come sorted by Tunnus so that each child follows its parent directly, which the
        ' length comparison in the loop depends on.
        lrLibraryType = BLibraryType.ReturnYleNimikkeistoRyhmaDataReader(sqlWhere, "Tunnus")

        If Not IsNothing(lrLibraryType) Then
            Do While lrLibraryType.Read
                liEdellisenTaso = Len(YLEFormatS(lrLibraryType("Tunnus")))

                If liEdellisenTaso = 1 Then
                    liParentNumber = -1
                ElseIf Len(lsEdellinen) = Len(YLEFormatS(lrLibraryType("Tunnus"))) Then
                    liParentNumber = Me.CtlLibrarySection.PalautaParentNumber(liParentNumber)
                ElseIf Len(lsEdellinen) >= Len(YLEFormatS(lrLibraryType("Tunnus"))) Then
                    liParentNumber = CtlLibrarySection.EtsiEdellinenTasonParent(liParentNumber, liEdellisenTaso)
                End If

                liParentNumber = Me.CtlLibrarySection.LisaaNode(YLEFormatS(lrLibraryType("Tunnus")), _
                                                                YLEYhdistaMJ(YLEFormatS(lrLibraryType("Tunnus")), YLEFormatS(lrLibraryType("Selite")), ", "), _
                                                                RecoToBus_Int((lrLibraryType("ID"))).ToString, _
                                                                liEdellisenTaso, _
                                                                liParentNumber, _
                                                                "", _
                                                                YLEFormatTF(lrLibraryType("NaytaRakennusosalaskelmassa")))

                ' Remembers the node of the row whose code matches ValitseTunnus, ignoring case,
                ' so that row can be selected after the tree is drawn.
                If Len(Trim(Me.priParametrisivu.ValitseTunnus)) <> 0 Then
                    If UCase(YLEFormatS(lrLibraryType("Tunnus"))) = UCase(Me.priParametrisivu.ValitseTunnus) Then
                        liSelectedParentNumber = liParentNumber
                    End If
                End If
                lsEdellinen = YLEFormatS(lrLibraryType("Tunnus"))
            Loop
            Call lrLibraryType.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(BLibraryType.sbErr)
        End If
        '------------------------


        proApp.DB.CloseConnection()

        ' Open nodes are applied once and then cleared, so later reloads do not force them again.
        If Len(Trim(Me.priParametrisivu.ValitseAvatut)) <> 0 Then
            Me.CtlLibrarySection.Avatut = Me.priParametrisivu.ValitseAvatut
            Me.priParametrisivu.ValitseAvatut = ""
            Me.priParametrisivu.AsetaViewStateen(Me.ViewState)
        End If
        Me.CtlLibrarySection.Paivita("prlLibrarySectionsPage_CtlLibrarySection")


        ' After a preselected row is selected, its code is cleaned of script marks before it goes
        ' into the confirm text. ValitseTunnus is cleared so the preselection happens only once.
        If liSelectedParentNumber <> -1 Then
            Me.CtlLibrarySection.ValitseRivi(liSelectedParentNumber)
            Dim lsTeksti As String = priParametrisivu.ValitseTunnus
            lsTeksti = YleRemoveForbiddenScriptMarks(lsTeksti)
            Dim message As String = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00059, "Delete selected section? Lower sections will be deleted also.", lsTeksti, "", "")
            Me.cmdDelete.Attributes.Add("onclick", "return confirm('" + message + "');")
            Me.priParametrisivu.ValitseTunnus = ""
            Me.priParametrisivu.AsetaViewStateen(Me.ViewState)
        ElseIf Me.CtlLibrarySection.Riveja = 0 Then
            Me.cmdDelete.Attributes.Remove("onclick")
        End If
    End Sub

    Private Sub ctlLibrarySection_RiviVaihtunut(ByVal vTaso As Integer, _
                                                     ByVal vTeksti As String, _
                                                     ByVal vRiviNro As Integer, _
                                                     ByVal vIDArvo As String) Handles CtlLibrarySection.RiviVaihtunut

        SetDeleteConfirm()
    End Sub

    ''' <summary>
    ''' Rebuilds the confirm text from the currently selected code. udpLinks.Update refreshes that
    ''' update panel so the changed onclick is sent on partial postbacks too.
    ''' </summary>
    Private Sub SetDeleteConfirm()
        Dim lsTunnus As String = CtlLibrarySection.PalautaValittuTunnus()
        lsTunnus = YleRemoveForbiddenScriptMarks(lsTunnus)
        Dim message As String = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00059, "Delete selected section? Lower sections will be deleted also.", lsTunnus, "", "")
        cmdDelete.Attributes.Add("onclick", "return confirm('" + message + "');")
        Me.udpLinks.Update()
    End Sub

    Private Sub Delete()
        Dim BLibraryType As New clsBLibraryType
        Dim sqlWhere As String
        Dim lsTunnus As String

        ' An ID of -1 means no row is selected.
        If RecoToBus_Int(CtlLibrarySection.PalautaValittuID) <> -1 Then
            sqlWhere = "YleNimikkeisto_ID = " & YLEFormatSQLS(Me.priParametrisivu.YleNimikkeisto_ID, True)
            lsTunnus = YLEFormatS(Me.CtlLibrarySection.PalautaValittuTunnus)

            ' The LEFT(Tunnus, n) match removes the selected section and every code that starts
            ' with it. For example, "12" matches "12", "121" and "1205" within this
            ' classification, but not "13".
            sqlWhere = sqlWhere & " AND LEFT(Tunnus, " & CStr(Len(lsTunnus)) & ") = " & YLEFormatSQLS(lsTunnus, True)

            If BLibraryType.DeleteLibrarySectionWithWhereClause(sqlWhere) Then
                ' The row number is saved before the tree is cleared and rebuilt from the
                ' database.
                Me.priParametrisivu.Rivi = Me.CtlLibrarySection.PalautaValittuRiviNro
                Me.priParametrisivu.AsetaViewStateen(Me.ViewState)
                Me.CtlLibrarySection.Tyhjenna()

                HaeTiedot()

                ' Selects a row near the deleted one. With the saved row 3 and 5 rows left, row 4
                ' is selected; with 3 rows left, row 3; with 2 rows left, row 2.
                If Me.priParametrisivu.Rivi <> -1 AndAlso Me.CtlLibrarySection.Riveja > 0 Then
                    If Me.CtlLibrarySection.Riveja = Me.priParametrisivu.Rivi Then
                        Me.CtlLibrarySection.ValitseRivi(Me.priParametrisivu.Rivi)
                    Else
                        If Me.priParametrisivu.Rivi < Me.CtlLibrarySection.Riveja Then
                            Me.CtlLibrarySection.ValitseRivi(Me.priParametrisivu.Rivi + 1)
                        Else
                            Me.CtlLibrarySection.ValitseRivi(Me.priParametrisivu.Rivi - 1)
                        End If
                    End If
                    SetDeleteConfirm()
                End If
            Else
                proApp.UIS.puMainForm.VirheNayta(BLibraryType.sbErr)
            End If
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00078, "Select item to delete.", "", "", ""))
        End If
        BLibraryType = Nothing
    End Sub

    ''' <summary>
    ''' Opens the edit page in update mode with the selected ID, the selected code and the open
    ''' nodes of the tree.
    ''' </summary>
    Private Sub Edit()
        Dim loEditParametrit As New clsUIParameters.clsUIEditLibrarySection

        loEditParametrit.YleNimikkeisto_ID = Me.priParametrisivu.YleNimikkeisto_ID
        loEditParametrit.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        loEditParametrit.Edit_Editoitavan_ID = Me.CtlLibrarySection.PalautaValittuID()
        loEditParametrit.ValittuTunnus = Me.CtlLibrarySection.PalautaValittuTunnus()
        loEditParametrit.Avatut = Me.CtlLibrarySection.Avatut

        proApp.UIS.puLoadPage.EditLibrarySectionPageLataa(Me, loEditParametrit)
    End Sub

    ''' <summary>
    ''' Opens the edit page in insert mode with no ID; the selected code and the open nodes are
    ''' still passed.
    ''' </summary>
    Private Sub Add()
        Dim loEditParametrit As New clsUIParameters.clsUIEditLibrarySection

        loEditParametrit.YleNimikkeisto_ID = Me.priParametrisivu.YleNimikkeisto_ID
        loEditParametrit.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        loEditParametrit.ValittuTunnus = Me.CtlLibrarySection.PalautaValittuTunnus()
        loEditParametrit.Avatut = Me.CtlLibrarySection.Avatut
        proApp.UIS.puLoadPage.EditLibrarySectionPageLataa(Me, loEditParametrit)
    End Sub

    Private Sub lnbBack_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        proApp.UIS.puLoadPage.LibraryTypePageLataa(Me)

    End Sub

    Private Sub ddlNimikkeisto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlNimikkeisto.SelectedIndexChanged
        VaihdaNimikkeisto()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Page_Load has already filled the tree for the old classification, so the tree is cleared
    ''' before HaeTiedot, or nodes of both classifications would end up mixed.
    ''' </summary>
    Private Sub VaihdaNimikkeisto()
        Me.priParametrisivu.YleNimikkeisto_ID = Me.ddlNimikkeisto.SelectedItem.Value
        Me.priParametrisivu.AsetaViewStateen(Me.ViewState)
        Me.CtlLibrarySection.Tyhjenna()
        HaeTiedot()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reads the classification type. For the Rakennusosalaskelma type it shows tblROL and writes
    ''' an error when the classification has no YleReportHeading rows. For any other type it clears
    ''' the main form's error display and hides the table.
    ''' </summary>
    Private Sub AsetaRolTiedot(ByVal vYleNimikkeisto_ID As String)
        Dim lsSQL As String
        Dim liMaara As Integer
        Dim liTyyppi As Integer

        liTyyppi = RecoToBus_Int(proApp.DB.ReadOneValueFromDB("YleNimikkeisto", "Tyyppi", "WHERE ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True)))

        If liTyyppi = clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma Then
            Me.tblROL.Visible = True

            lsSQL = "SELECT " + _
                    "COUNT(*) AS LKM " + _
                    "FROM YleReportHeading " + _
                    "WHERE YleNimikkeisto_ID = " + YLEFormatSQLS(vYleNimikkeisto_ID, True)

            liMaara = RecoToBus_Int(proApp.DB.ReadOneValueFromSQLQuery(lsSQL, "LKM"))

            If liMaara = 0 Then
                proApp.UIS.puMainForm.VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00348, "DE-nimikkeistöille täytyy antaa vähintään yksi tulosteryhmä. Voit lisätä tulosteryhmiä kohdasta Nimikkeistöt - Tulosteryhmät (DE).", "", "", ""))
            End If
        Else
            proApp.UIS.puMainForm.VirheTyhjenna()
            Me.tblROL.Visible = False
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Add()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ' Editing needs a selected row; the row number is saved to ViewState before the edit page
        ' is loaded, and is selected again afterwards unless it is -1.
        If RecoToBus_Int(CtlLibrarySection.PalautaValittuID) <> -1 Then
            Me.priParametrisivu.Rivi = Me.CtlLibrarySection.PalautaValittuRiviNro
            Me.priParametrisivu.AsetaViewStateen(Me.ViewState)

            Edit()

            If Me.priParametrisivu.Rivi <> -1 Then
                Me.CtlLibrarySection.ValitseRivi(Me.priParametrisivu.Rivi)
            End If
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00079, "Select item to edit.", "", "", ""))
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Delete()
    End Sub

End Class
End Namespace
