' A user control that adds or edits one section of a library. Page_Load restores the edit
' parameters, and LomakeTayta fills the form: empty for a new record, or from the database for an
' existing one. Saving runs cmdSave_Click, then TarkistaTiedot, then Tallenna, then Takaisin, and
' each step runs only if the one before returned True. The visibility of tblRolTiedot is set once,
' from the library's Tyyppi. It then decides which fields are validated and written, so
' AsetaROLTiedot must have run before any save. priParametrisivu is the state that the handlers
' share, and it is only valid after Page_Load has filled it.
Imports talnotec.bus.library
Imports talnotec.common.bus
Imports GalteDor.Resources

Namespace Admin
Public Class ctfEditLibrarySection
    Inherits SBUserControl


    'ZEDITOINTIPARAMETRITASO

    Dim priParametrisivu As clsUIParameters.clsUIEditLibrarySection

    ''' <summary>
    ''' Creates an empty parameter object so the field is never Nothing before Page_Load replaces it
    ''' or refills it from ViewState.
    ''' </summary>
    Public Sub New()
MyBase.New

        priParametrisivu = New clsUIParameters.clsUIEditLibrarySection()

    End Sub


    ''' <summary>
    ''' On the first request the ViewState marker is absent, so the parameters come from the shared
    ''' parameter store and are copied into ViewState. On later postbacks they are read back from
    ''' ViewState into the object made by the constructor. Focus goes to the identifier on insert
    ''' and to the description on update, because HaeTiedot disables the identifier when editing.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' ViewState:lle kaikki page_load:ssa laitettava tahan
        ' ------------------------------------------
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) = True Then

            ' If the store holds no entry for this slot, a blank parameter object is used instead,
            ' with its default mode and IDs.
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsUIParameters.pnuRequestParameter.pniParam03, 0)
            ' JOS ON UUSI, SIIRTOPARAMETRI ON MENNYT POIS
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIEditLibrarySection
            End If


            'Tallennetaan jonkun page_load-perintaan loput viewstateen (esim. ctfEditViewsta loytyy se)
            priParametrisivu.AsetaViewStateen(ViewState)

            ' Any non-Nothing value works as the marker, because only its presence is tested
            ' above.
            ViewState("VMY_VS_PARAM_ASETETTU") = -1

        Else
            ' tarvittavat takaisin viewstatesta
            priParametrisivu.LueViewStatesta(ViewState)

        End If
        ' ------------------------------------------


        If IsPostBack = False Then

            ' The header and form are filled only on the first load, so that a postback keeps the
            ' values the user typed instead of reloading them from the database.
            CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)

            LomakeTayta()

        End If

        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            txtTunnus.Focus()
        Else
            txtSelite.Focus()
        End If

        ' Runs on every request, after the focus is set.
        AsetaDefaultButton()

    End Sub


    ''' Asettaa Default buttonin
    Private Sub AsetaDefaultButton()

        SetOnkeydown(txtTunnus, cmdSave)
        SetOnkeydown(txtSelite, cmdSave)

    End Sub


    ''' <summary>
    ''' Both parameters are late-bound Objects, so this only works when the passed controls expose
    ''' Attributes and ClientID. Otherwise it fails at run time, not at compile time. The emitted
    ''' script passes the button's client id and the key event to a client-side TrapKeydown
    ''' function, which the page must provide.
    ''' </summary>
    Private Sub SetOnkeydown(vTextBox As Object, vButton As Object)

        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")

    End Sub

    ''' <summary>
    ''' AsetaROLTiedot runs before HaeTiedot because HaeTiedot selects stored values in the combos
    ''' that AsetaROLTiedot fills. If the order were reversed, there would be nothing to select.
    ''' </summary>
    Private Sub LomakeTayta()

        AsetaROLTiedot()

        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            lblHeading2.Text = FormatLanguageString(Resource.VIE00054, "Uusi ryhmä - <1>", priParametrisivu.YleNimikkeisto_ID, "", "")
            ' uusi, valitaan oletuksena verollinen
            chkVAT.Checked = True
        Else
            HaeTiedot()
            lblHeading2.Text = FormatLanguageString(Resource.VIE00055, "Muokkaa ryhmää - <1>", priParametrisivu.YleNimikkeisto_ID, "", "")
        End If
        'Tallennusosan pitka kayttaa:
        If proApp.DB.DBVersion >= 301000 Then
            txtTunnus.MaxLength = 20
        Else
            txtTunnus.MaxLength = 10
        End If

    End Sub

    ''' <summary>
    ''' Reads the library's Tyyppi. When it equals 1, the extra panel is shown and its three combos
    ''' are filled; any other value, including an unreadable one, hides the panel. tblROLaskelma is
    ''' hidden in every case.
    ''' </summary>
    Private Sub AsetaROLTiedot()

        Dim vnuYleNimikkeistoTyyppi As Integer

        'Onko kirjastossa Rakennusosia?
        vnuYleNimikkeistoTyyppi = YLEFormatN(proApp.DB.ReadOneValueFromDB("YleNimikkeisto", "Tyyppi", "WHERE ID = " & YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)), 3, Nothing, 0)

        tblROLaskelma.Visible = False
        If vnuYleNimikkeistoTyyppi = 1 Then

            tblRolTiedot.Visible = True

            'Valmistele Pääryhmän sisältö
            TaytaAlueRyhmaCombo()
            TaytaCoverGroupCombo()

            'Valmistele Raportin pääotsikon sisältö
            TaytaReportHeadingCombo()

        Else
            tblRolTiedot.Visible = False


        End If

    End Sub

    ''' <summary>
    ''' Filling is delegated to clsBLibraryType. On failure its SBErr is shown and the combo is left
    ''' as that call leaves it.
    ''' </summary>
    Private Sub TaytaReportHeadingCombo()

        Dim vBLibraryType As New clsBLibraryType

        If vBLibraryType.TaytaReportHeadingCombo(ddlReportHeading, priParametrisivu.YleNimikkeisto_ID) = False Then
            ' virheilmonputki
            proApp.UIS.puMainForm.VirheNayta(vBLibraryType.SBErr)
        End If

        vBLibraryType = Nothing

    End Sub


    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Täyttää alueryhmä-comboon alueryhmät.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub TaytaAlueRyhmaCombo()

        ' The connection is opened before the reader is requested and closed only after the reader
        ' is closed, because the data reader needs the open connection while it reads.
        Dim vBOther As New clsBOther

        proApp.DB.OpenConnection()
        Dim vrLocal As SqlClient.SqlDataReader = vBOther.ReturnYleAreaGroupDataReader("", "YleAreaGroup_ID", False)

        ' The first entry has an empty value and a "<no group>" label. TarkistaTiedot treats an
        ' empty selected value as "no group chosen". Each group ID then serves as both the text
        ' and the value of its entry.
        ddlAreaGroup.Items.Clear()

        ' ensimmäisenä tyhjä
        LisaaTietueComboon(ddlAreaGroup, FormatLanguageString(Resource.VIE00110, "<no group>", "", "", ""), "", -1)

        If IsNothing(vrLocal) = False Then

            While vrLocal.Read = True
                LisaaTietueComboon(ddlAreaGroup, CStr(vrLocal.Item("YleAreaGroup_ID")), CStr(vrLocal.Item("YleAreaGroup_ID")), -1)
            End While

            vrLocal.Close()
        Else
            ' A Nothing reader means the query failed. The error is shown, and the combo keeps
            ' only the blank entry.
            proApp.UIS.puMainForm.VirheNayta(vBOther.SBErr)
        End If

        proApp.DB.CloseConnection()

        vrLocal = Nothing

    End Sub


    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Täyttää kateryhmä-comboon kateryhmät.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub TaytaCoverGroupCombo()

        ' The cover group values are the fixed numbers 0, 1 and 2. Tallenna converts the selected
        ' value with CInt and stores 0 when the panel is hidden.
        ddlCoverGroup.Items.Clear()

        LisaaTietueComboon(ddlCoverGroup, FormatLanguageString(Resource.VIE00248, "Ei katetta", "", "", ""), 0, -1)
        LisaaTietueComboon(ddlCoverGroup, FormatLanguageString(Resource.VIE00249, "Rakennustekniikka", "", "", ""), 1, -1)
        LisaaTietueComboon(ddlCoverGroup, FormatLanguageString(Resource.VIE00250, "Talotekniikka", "", "", ""), 2, -1)

    End Sub

    ''' <summary>
    ''' Loads the record whose ID is Edit_Editoitavan_ID. If no row is found, the controls keep the
    ''' values they had, and no error is shown.
    ''' </summary>
    Private Sub HaeTiedot()

        Dim vBLibrary As New clsBLibraryType
        Dim vrLocal As SqlClient.SqlDataReader
        Dim vsFilter As String

        proApp.DB.OpenConnection()

        vsFilter = "ID = " & YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
        vrLocal = vBLibrary.ReturnYleNimikkeistoRyhmaDataReader(vsFilter, "")

        If IsNothing(vrLocal) = False Then

            If vrLocal.Read = True Then

                ' The identifier is the key that is matched against other sections and parents, so
                ' it cannot be changed when editing.
                txtTunnus.Enabled = False
                txtTunnus.Text = YLEFormatS(vrLocal.Item("Tunnus"))
                txtSelite.Text = YLEFormatS(vrLocal.Item("Selite"))
                chkShowInECE.Checked = YLEFormatTF(vrLocal.Item("NaytaRakennusosalaskelmassa"))
                ' tämä jää cadenasta johtuen. Pois kun Cadena katoaa.
                If chkShowInECE.Checked Then
                    ' Once a stored record has this box checked, the box is locked and the user
                    ' cannot clear it.
                    chkShowInECE.Enabled = False
                End If
                chkIndex.Checked = YLEFormatTF(vrLocal.Item("IndeksiHuomioi"))
                chkArea.Checked = YLEFormatTF(vrLocal.Item("AluekorjausHuomioi"))
                chkOtherExpenses.Checked = YLEFormatTF(vrLocal.Item("MuutKustannuksetHuomioi"))
                TaytaInputComboon(ddlAreaGroup, YLEFormatS(vrLocal.Item("YleAreaGroup_ID")), YLEFormatS(vrLocal.Item("YleAreaGroup_ID")), False, True)
                TaytaInputComboon(ddlCoverGroup, "", YLEFormatN(vrLocal.Item("CoverGroup"), 3, Nothing, 0), False, True)
                TaytaInputComboon(ddlReportHeading, YLEFormatS(vrLocal.Item("ReportHeading")), "", True, False)

                chkVAT.Checked = SBFormat.RecoToBus_TF(vrLocal.Item("IncludeVAT"))

            End If


            vrLocal.Close()

        Else
            proApp.UIS.puMainForm.VirheNayta(vBLibrary.SBErr)
        End If

        proApp.DB.CloseConnection()

        vrLocal = Nothing
        vBLibrary = Nothing

    End Sub

    ''' <summary>
    ''' Builds a ciLibrarySection from the form and writes it in stages, stopping at the first
    ''' failure after showing SBErr. First, if the panel is visible, every proper prefix of the
    ''' identifier is marked with SetShowInECEValues(..., True). Next the record is inserted or
    ''' updated according to Edit_EditointiTila. Then the identifier itself gets
    ''' SetShowInECEValues(..., False), and last the report heading is stored.
    ''' </summary>
    Private Function Tallenna() As Boolean

        Dim vBLibrarySection As New clsBLibraryType
        Dim vciLibrarySection As New ciLibrarySection
        Dim vn As Long

        Tallenna = True

        vciLibrarySection.ID = SBFormat.RecoToBus_Int(priParametrisivu.Edit_Editoitavan_ID)
        vciLibrarySection.Tunnus = txtTunnus.Text
        vciLibrarySection.Selite = txtSelite.Text
        vciLibrarySection.NaytaRakennusosalaskelmassa = chkShowInECE.Checked
        vciLibrarySection.IndeksiHuomioi = chkIndex.Checked
        vciLibrarySection.AluekorjausHuomioi = chkArea.Checked
        vciLibrarySection.MuutKustannuksetHuomioi = chkOtherExpenses.Checked
        vciLibrarySection.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        vciLibrarySection.IncludeVAT = chkVAT.Checked
        ' When the panel is hidden its combos were never filled, so SelectedItem could be Nothing.
        ' Fixed defaults of "" and 0 are stored instead.
        If tblRolTiedot.Visible = True Then
            vciLibrarySection.YleAreaGroup_ID = ddlAreaGroup.SelectedItem.Value
            vciLibrarySection.CoverGroup = CInt(ddlCoverGroup.SelectedItem.Value)
        Else
            vciLibrarySection.YleAreaGroup_ID = ""
            vciLibrarySection.CoverGroup = 0
        End If


        ' Lisätään aina myös pääryhmä, sama ration systeemi.
        If tblRolTiedot.Visible = True Then
            ' For example, Tunnus "ABC" runs vn from 1 to 2 and marks "A" and "AB". A
            ' one-character identifier gives the range 1 To 0, so the loop body never runs.
            For vn = 1 To Len(vciLibrarySection.Tunnus) - 1
                If vBLibrarySection.SetShowInECEValues(priParametrisivu.YleNimikkeisto_ID,
                                                       Left(vciLibrarySection.Tunnus, CInt(vn)),
                                                       True) = False Then
                    Tallenna = False
                    proApp.UIS.puMainForm.VirheNayta(vBLibrarySection.SBErr)
                    Exit For
                End If
            Next
        End If

        If Tallenna = True Then

            If vBLibrarySection.UpdateLibrarySection(priParametrisivu.Edit_EditointiTila, vciLibrarySection) = True Then
                Tallenna = True

                If tblRolTiedot.Visible = True Then
                    If vBLibrarySection.SetShowInECEValues(priParametrisivu.YleNimikkeisto_ID, vciLibrarySection.Tunnus,
                                                           False) = False Then
                        Tallenna = False
                        proApp.UIS.puMainForm.VirheNayta(vBLibrarySection.SBErr)
                    End If
                End If

                If Tallenna = True Then
                    ' The heading is written only when the combo has a selected item. Its value
                    ' must convert with CLng.
                    If Not IsNothing(ddlReportHeading.SelectedItem) Then
                        If vBLibrarySection.UpdateYleNimikkeistoryhmaReportHeading(
                            vciLibrarySection.ID,
                            CLng(ddlReportHeading.SelectedItem.Value)) = True Then

                            Tallenna = True
                        Else
                            Tallenna = False
                            proApp.UIS.puMainForm.VirheNayta(vBLibrarySection.SBErr)
                        End If
                    End If
                End If

            Else
                Tallenna = False
                proApp.UIS.puMainForm.VirheNayta(vBLibrarySection.SBErr)
            End If

        End If

        vBLibrarySection = Nothing

    End Function

    ''' <summary>
    ''' Returns to the sections list of the same library. It is used after a successful save and on
    ''' cancel. The list is asked to select the typed identifier, or the previously selected one
    ''' when the box is blank, and to reopen the nodes that were open before.
    ''' </summary>
    Private Sub Takaisin()

        Dim vUILibrarySections As New clsUIParameters.clsUILibrarySections

        vUILibrarySections.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID

        ' Muokkauksessa virhetilanteen ja muissakin tilanteissa
        ' on varmistettava, että kirjastonhakunäyttöön palataan oikean
        ' tunnuksen kohdalle. Isoille kirjastoille arvokkaampaa.
        If Len(Trim(txtTunnus.Text)) <> 0 Then
            vUILibrarySections.ValitseTunnus = txtTunnus.Text
        Else
            vUILibrarySections.ValitseTunnus = priParametrisivu.ValittuTunnus
        End If

        vUILibrarySections.ValitseAvatut = priParametrisivu.Avatut

        proApp.UIS.puLoadPage.LibrarySectionsPageLataa(Me,
                                                   vUILibrarySections)

    End Sub

    ''' <summary>
    ''' Validates in three stages, and each stage runs only if the earlier ones passed. The first
    ''' checks that an identifier is present, that it is unique, and that its parent exists. The
    ''' second checks area group inheritance. The third applies the show-in rules, for inserts only.
    ''' Every failure writes a message with code -999999 and returns False.
    ''' </summary>
    Private Function TarkistaTiedot() As Boolean

        Dim vBLibrarySection As New clsBLibraryType
        Dim vsFilter As String
        Dim vsTunnus As String

        TarkistaTiedot = True

        If Len(Trim(txtTunnus.Text)) <> 0 Then

            If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate Then
                ' On update the record being edited is excluded by ID, so saving it with its
                ' unchanged identifier is not reported as a duplicate. Inserts use no filter.
                vsFilter = "ID <> " & YLEFormatSQLN(priParametrisivu.Edit_Editoitavan_ID, 3, Nothing, False)
            Else
                vsFilter = ""
            End If

            If vBLibrarySection.DoesLibrarySectionExist(priParametrisivu.YleNimikkeisto_ID, txtTunnus.Text, vsFilter) = True Then

                TarkistaTiedot = False
                proApp.UIS.puMainForm.VirheKirjoita(-999999, FormatLanguageString(Resource.VIE00057, "Section <1> already exists.", txtTunnus.Text, "", ""))

            Else
                ' The parent is the identifier minus its last character. For example, "ABC"
                ' requires "AB" to exist, while a one-character identifier has no parent to check.
                If Len(Trim(txtTunnus.Text)) > 1 Then

                    vsTunnus = Left(txtTunnus.Text, Len(txtTunnus.Text) - 1)

                    If vBLibrarySection.DoesLibrarySectionExist(priParametrisivu.YleNimikkeisto_ID, vsTunnus, vsFilter) = False Then

                        TarkistaTiedot = False
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, FormatLanguageString(Resource.VIE00058, "Main section <1> does not exist.", vsTunnus, "", ""))

                    End If

                End If
            End If

        Else

            TarkistaTiedot = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999, FormatLanguageString(Resource.VIE00056, "Enter ID.", "", "", ""))

        End If


        If TarkistaTiedot = True Then

            If tblRolTiedot.Visible = True Then

                ' An empty value here means "<no group>". A subgroup may only leave the group
                ' empty when its parent has none. For example, if parent "AB" has the group "G1",
                ' child "ABC" with no group is rejected.
                If Len(Trim(ddlAreaGroup.SelectedItem.Value)) = 0 Then
                    ' Alaryhmä. 
                    ' Pitää olla valittuna pääryhmä
                    ' ei anneta lisätä ryhmää ellei valittua pääryhmä
                    If Len(Trim(txtTunnus.Text)) > 1 Then

                        vsTunnus = Left(txtTunnus.Text, Len(txtTunnus.Text) - 1)

                        vsFilter = "WHERE Tunnus = " & YLEFormatSQLS(vsTunnus, True) & " AND YleNimikkeisto_ID = " & YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)
                        Dim vsRyhma As String = YLEFormatS(proApp.DB.ReadOneValueFromDB("YleNimikkeistoryhma", "YleAreaGroup_ID", vsFilter))

                        If Len(Trim(vsRyhma)) <> 0 Then
                            ' olemassa loyty
                            TarkistaTiedot = False
                            proApp.UIS.puMainForm.VirheKirjoita(-999999, "Pääryhmälle " & vsTunnus & " on jo valittu ryhmä " & vsRyhma & ". Ryhmä täytyy valita.")
                        End If
                    End If

                End If
            End If

        End If

        Dim vbVanhempiNaytaInECE As Boolean

        If TarkistaTiedot = True Then

            If tblRolTiedot.Visible = True Then

                ' These rules apply only to new records. A one-character identifier must have the
                ' box checked. A longer identifier with the box unchecked is sent to
                ' CheckShowInECEValue, which returns its answer in vbVanhempiNaytaInECE. If that
                ' answer is True, the record is rejected, and if the call itself fails, its SBErr
                ' is shown.
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    ' Kun näytä rakennusosalaskelmassa - kenttä on cadenan vuoksi osaksi pakollinen:
                    ' Cadenassa vain ylimmän tason ryhmien pitää olla rakennusosalaskelmassa


                    If Len(Trim(txtTunnus.Text)) = 1 Then
                        ' top-ryhmä
                        If chkShowInECE.Checked = False Then
                            TarkistaTiedot = False
                            proApp.UIS.puMainForm.VirheKirjoita(-999999, "Ylimmän tason ryhmällä pitää olla näytä rakennusosalaskelmassa rasti päällä. Aseta rasti päälle.")
                        End If
                    Else
                        If chkShowInECE.Checked = False Then

                            If vBLibrarySection.CheckShowInECEValue(priParametrisivu.YleNimikkeisto_ID, txtTunnus.Text, vbVanhempiNaytaInECE) = True Then
                                If vbVanhempiNaytaInECE = True Then
                                    TarkistaTiedot = False
                                    proApp.UIS.puMainForm.VirheKirjoita(-999999, "Näytä rakennusosalaskelmassa -rasti pitää olla päällä koska ylemmän tason ryhmillä ei ole rastia. Aseta rasti päälle.")
                                End If
                            Else
                                TarkistaTiedot = False
                                proApp.UIS.puMainForm.VirheNayta(vBLibrarySection.SBErr)
                            End If

                        End If

                    End If
                    ' End of cadena related check
                End If
            End If

        End If

    End Function

    Private Sub chkShowInECE_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowInECE.CheckedChanged

    End Sub

    ''' <summary>
    ''' Saving only happens after validation passes, and the page navigates back only after a
    ''' successful save. On any failure the user stays on the form with their input and the error
    ''' shown.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        If TarkistaTiedot() = True Then
            If Tallenna() = True Then
                Takaisin()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Leaves without saving. Takaisin still uses the current text in the identifier box, so the
    ''' list is positioned on that identifier even though it was not stored.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Takaisin()

    End Sub

End Class
End Namespace
