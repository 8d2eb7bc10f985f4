' Shows building types as a two-level tree in the ctlBuildingType control and routes add, edit and
' delete commands for it. Page state lives in the priParametrisivu object, which is copied into
' ViewState on the first load and read back from it on every later request. HaeTiedot refills the
' tree on each load from a data reader, restores opened nodes and the selected row once, and then
' clears those stored values. Delete and the edit button save the selected row and opened nodes
' before rebuilding or leaving, so the same row can be selected again.
Namespace Admin
Public Class ctfBuildingTypes
    Inherits SBUserControl

    ' - Käytetään parametrisivu-muuttujaa talletettaessa sivuun liittyvät paramterit

    Private priParametrisivu As clsUIParameters.clsUIBuildingTypes = _
        New clsUIParameters.clsUIBuildingTypes


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '// --- Talletetaan sivun parametrit jos ensi kerran ladataan sivu
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then

            ' The ViewState flag is missing only on the first request, so the stored parameters
            ' are fetched once; if none come back, a fresh default object is used instead.
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta( _
                27, 0)

            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIBuildingTypes
            End If
            priParametrisivu.AsetaViewStateen(ViewState)

            ViewState("VMY_VS_PARAM_ASETETTU") = -1

        Else
            ' The field is recreated on every request, so on postbacks its values must be read
            ' back from ViewState before HaeTiedot uses them.
            priParametrisivu.LueViewStatesta(ViewState)
        End If


        If Not IsPostBack Then
            CtlFormHeader1.Paivita(pnuMainHeading.eniProjects)
        End If
        ' HaeTiedot runs on every load, including postbacks, so the tree is filled before any
        ' button handler runs; Delete therefore empties it with Tyhjenna before filling it again.
        HaeTiedot()

    End Sub

    ''' <summary>
    ''' Reads building type rows in order and attaches each header row at level 1 and every other
    ''' row at level 2 under the most recent header, tracked in ParentRivi.
    ''' </summary>
    Private Sub HaeTiedot()
        Dim oBase As clsBOther = New clsBOther
        Dim riviID As Integer = -1
        Dim drRiviReader As SqlClient.SqlDataReader
        Dim iRivi As Long
        Dim ParentRivi As Long

        proApp.DB.OpenConnection()

        drRiviReader = oBase.ReturnTreeYleRakennustyyppiDataReader()

        Dim EnsimmainenRivi As Boolean = True
        If Not IsNothing(drRiviReader) Then
            Do While drRiviReader.Read
                ' add "No group"
                If (EnsimmainenRivi = True) Then
                    ' Only the first row is checked: if it has no main group, a "No group" level-1
                    ' node with value "-1" is added first and becomes the parent of the rows that
                    ' follow, until a header row replaces it.
                    If YLEOnkoArvoTyhjaTaiNull(drRiviReader.Item("Paaryhma")) Then
                        ParentRivi = ctlBuildingType.LisaaNode("", SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00075, "No group", "", "", ""), "-1", 1, -1, "", False)
                    End If
                    EnsimmainenRivi = False
                End If
                If YLEFormatTF(drRiviReader.Item("Otsikko")) Then
                    iRivi = ctlBuildingType.LisaaNode("", YLEFormatS(drRiviReader.Item("ID")), YLEFormatS(drRiviReader.Item("ID")), 1, -1, "", False)
                    ParentRivi = iRivi
                Else
                    iRivi = ctlBuildingType.LisaaNode("", YLEFormatS(drRiviReader.Item("ID")), YLEFormatS(drRiviReader.Item("ID")), 2, ParentRivi, "", False)
                End If
                ' tähän paluuhakemiset

                If Len(Trim(priParametrisivu.ValitseTunnus)) Then
                    ' Len returns a count, which is treated as True when it is nonzero, so
                    ' matching runs only when a tag is stored; both sides go through UCase, so
                    ' "ab" matches "AB". The loop keeps going after a match, so the last matching
                    ' row is the one selected.
                    If UCase(YLEFormatS(drRiviReader.Item("ID"))) = UCase(priParametrisivu.ValitseTunnus) Then
                        riviID = CInt(iRivi)
                    End If
                End If

            Loop
            drRiviReader.Close()

        Else
            proApp.UIS.puMainForm.VirheNayta(oBase.SBErr)
        End If

        proApp.DB.CloseConnection()

        ' The stored opened nodes are applied once and then cleared in ViewState, so later reloads
        ' keep whatever the user opens instead.
        If Len(Trim(priParametrisivu.ValitseAvatut)) Then
            ctlBuildingType.Avatut = priParametrisivu.ValitseAvatut
            priParametrisivu.ValitseAvatut = ""
            priParametrisivu.AsetaViewStateen(ViewState)
        End If

        ctlBuildingType.Paivita("prlBuildingTypesPage_ctlBuildingType")

        ' The delete button's confirm text is built from the selected ID, which goes through
        ' YleRemoveForbiddenScriptMarks before it is placed inside the quoted script string.
        If riviID <> -1 Then
            ctlBuildingType.ValitseRivi(riviID)
            Dim sJV As String
            Dim sID As String = ctlBuildingType.PalautaValittuID()
            sID = YleRemoveForbiddenScriptMarks(sID)
            sJV = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00074, "Poistetaanko rakennustyyppi <1>?", sID, "", "")
            cmdDelete.Attributes.Add("onclick", "return confirm('" & sJV & "');")
            priParametrisivu.ValitseTunnus = ""
            priParametrisivu.AsetaViewStateen(ViewState)
        End If
    End Sub

    Private Sub Delete()
        Dim oBase As clsBOther = New clsBOther
        Dim sID As String
        Dim lOK As Boolean = True

        sID = ctlBuildingType.PalautaValittuID()
        ' "-1" means no real row is selected, which includes the "No group" node because its value
        ' is "-1".
        If sID <> "-1" Then
            If Not oBase.IsBuildingTypeInUseWithProjects(sID) Then
                If oBase.DeleteYleRakennustyyppi(sID) Then
                    ' The row number is saved before the tree is emptied, because after Tyhjenna
                    ' and HaeTiedot the old selection is gone.
                    priParametrisivu.Rivi = ctlBuildingType.PalautaValittuRiviNro
                    priParametrisivu.AsetaViewStateen(ViewState)

                    ctlBuildingType.Tyhjenna()
                    Me.HaeTiedot()


                    If priParametrisivu.Rivi <> -1 Then

                        If ctlBuildingType.Riveja > 0 Then

                            ' The row that moved into the deleted row's place is selected, or the
                            ' previous one when the deleted row was last. With Rivi 3 and 5 rows
                            ' left, row 3 is selected. With Rivi 6 and 5 rows, row 5 is selected.
                            If priParametrisivu.Rivi <= ctlBuildingType.Riveja Then
                                ctlBuildingType.ValitseRivi(priParametrisivu.Rivi)
                            Else
                                ctlBuildingType.ValitseRivi(priParametrisivu.Rivi - 1)
                            End If
                        End If

                    End If

                Else
                    proApp.UIS.puMainForm.VirheNayta(oBase.SBErr)
                    lOK = False
                End If
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00245, "This building type is used by other projects. Can't be deleted!", "", "", ""))
                lOK = False
            End If
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00080, "Select item to delete.", "", "", ""))
            lOK = False
        End If

        ' On any failure the row number and opened nodes are saved and the tree is rebuilt, so the
        ' user sees the same expanded tree with the same row selected.
        If lOK = False Then
            priParametrisivu.Rivi = ctlBuildingType.PalautaValittuRiviNro
            priParametrisivu.ValitseAvatut = ctlBuildingType.Avatut
            priParametrisivu.AsetaViewStateen(ViewState)

            ctlBuildingType.Tyhjenna()
            Me.HaeTiedot()

            ctlBuildingType.ValitseRivi(priParametrisivu.Rivi)
        End If

        oBase = Nothing
    End Sub

    Private Sub Edit()
        Dim oEd As clsUIParameters.clsUIEditBuildingType = New clsUIParameters.clsUIEditBuildingType

        oEd.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationUpdate
        oEd.Edit_Editoitavan_ID = ctlBuildingType.PalautaValittuID()
        oEd.ValittuTunnus = ctlBuildingType.PalautaValittuID()
        oEd.Avatut = ctlBuildingType.Avatut
        ' A selected row with a parent number above 0 is a child row; a row without one is
        ' top-level and is edited as a main group.
        If ctlBuildingType.PalautaParentNumber(ctlBuildingType.PalautaValittuRiviNro) > 0 Then
            oEd.Paaryhma = False
        Else
            oEd.Paaryhma = True
        End If

        ' Editing is handed to the building type edit page together with the selected tag and the
        ' opened nodes.
        proApp.UIS.puLoadPage.EditBuildingTypePageLataa(Me, oEd)
    End Sub

    Private Sub Add(ByVal vGroup As Boolean)
        Dim oEd As clsUIParameters.clsUIEditBuildingType = New clsUIParameters.clsUIEditBuildingType

        oEd.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationInsert
        oEd.ValittuTunnus = ctlBuildingType.PalautaValittuID()
        oEd.Avatut = ctlBuildingType.Avatut
        ' cmdAdd passes False to add an ordinary type, and cmdAddGroup passes True to add a main
        ' group.
        oEd.Paaryhma = vGroup

        proApp.UIS.puLoadPage.EditBuildingTypePageLataa(Me, oEd)
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Add(False)
    End Sub

    Private Sub cmdAddGroup_Click(sender As Object, e As EventArgs) Handles cmdAddGroup.Click
        Add(True)
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        ' The selection and opened nodes are saved before the ID check, so they are kept in
        ' ViewState even when nothing is selected.
        priParametrisivu.Rivi = ctlBuildingType.PalautaValittuRiviNro
        priParametrisivu.ValitseAvatut = ctlBuildingType.Avatut
        priParametrisivu.AsetaViewStateen(ViewState)
        If ctlBuildingType.PalautaValittuID <> "-1" Then
            Edit()
            If priParametrisivu.Rivi <> -1 Then
                ctlBuildingType.ValitseRivi(priParametrisivu.Rivi)
            End If
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00081, "Select item to edit.", "", "", ""))
        End If
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Delete()
    End Sub

    Private Sub ctlBuildingType_RiviVaihtunut(ByVal vTaso As Integer, ByVal vTeksti As String, ByVal vRiviNro As Integer, ByVal vIDArvo As String) Handles ctlBuildingType.RiviVaihtunut
        Dim sID As String

        ' Only real rows refresh the confirm text; selecting the "No group" node leaves the
        ' previous text in place.
        If vIDArvo <> "-1" Then
            Dim sJV As String
            sID = ctlBuildingType.PalautaValittuID()
            sID = YleRemoveForbiddenScriptMarks(sID)
            sJV = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00074, "Poistetaanko rakennustyyppi <1>?", sID, "", "")
            cmdDelete.Attributes.Add("onclick", "return confirm('" & sJV & "');")

            ' Updating the udpLinks panel re-renders the delete button, so its new onclick text
            ' reaches the browser on a partial postback.
            udpLinks.Update()

        End If
    End Sub

End Class
End Namespace
