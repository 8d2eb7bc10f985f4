' Edits either one building type or one group of building types in a web user control, and stores
' each record under a composite ID of the form "code, description", or the description alone when
' there is no code. Page_Load restores the page parameters (edit mode, edited ID, group flag) and
' fills the form only on the first request. HaeTiedot splits a stored ID back into the code and
' description boxes. On save, TarkistaTiedot validates, Tallenna writes the record, and Takaisin
' returns to the building type list, each step running only if the one before succeeded.
Imports GalteDor.Resources.Resource

Namespace Admin
Public Class ctfEditBuildingType
    Inherits SBUserControl

    ''' <summary>
    ''' Created up front so that LueViewStatesta on postbacks has an instance to read into, because
    ''' the control object is rebuilt on every request.
    ''' </summary>
    Private priParametrisivu As clsUIParameters.clsUIEditBuildingType = New clsUIParameters.clsUIEditBuildingType

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The flag key exists in ViewState only after the parameters were copied there, so its
        ' absence means this is the control's first request.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
            ' Fetches the parameters stored for this form type with index 0 and casts them to the
            ' edit building type parameter class.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditBuildingType, 0), clsUIParameters.clsUIEditBuildingType)
            ' With no stored parameters, a default instance is used so the later property reads do
            ' not fail.
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIEditBuildingType
            End If
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            ' Only the presence of this key is tested; the value -1 itself is not read anywhere.
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' The form is filled only on the first request, because on a postback it would overwrite
        ' what the user typed.
        If IsPostBack = False Then
            '-------------------------------------------------
            'Sivun latautuessa suoritettavat toiminnot
            '-------------------------------------------------
            Me.CtlFormHeader1.Paivita(pnuMainHeading.eniProjects)
            LomakeTayta()

        End If

        ' Focus and Enter-key handling are set on every request, postbacks included, so they
        ' survive each round trip.
        txtCode.Focus()
        AsetaDefaultButton()
    End Sub

    ''' <summary>
    ''' Makes Enter in either text box act as a click on the save button.
    ''' </summary>
    Private Sub AsetaDefaultButton()
        'aseta tarkasteltavan Web forminn kaikki buttonit,
        'joiden kohdalla Enter toimii kuten painaisi
        'nappia
        SetOnkeydown(txtCode, cmdSave)
        SetOnkeydown(txtDescription, cmdSave)
    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As Object, ByVal vButton As Object)
        ' Both arguments are late-bound Objects, so any control passed in must expose Attributes
        ' and ClientID. ClientID is used so the script refers to the button's rendered id.
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")
    End Sub

    ''' <summary>
    ''' Only a plain building type has a group combo. The heading is chosen from four cases, edit
    ''' mode times group flag, and existing records are loaded before the heading is set.
    ''' </summary>
    Private Sub LomakeTayta()
        Dim objBOther As New clsBOther

        '-------------------------------------------------------------------------------
        'Täytetään rakennustyyppicombo
        '-------------------------------------------------------------------------------
        If priParametrisivu.Paaryhma = False Then
            objBOther.FillYleRakennusTyyppiCombo(Me.ddlGroup, False, False, , True)
            SBWEBUICombo.LisaaTietueComboon(ddlGroup, Sbweblanguage.FormatLanguageString(VIE00343, "- ei pääryhmää -"), , 0)
        Else
            Me.lblGroup.Visible = False
            Me.ddlGroup.Visible = False
        End If

        ' Insert mode leaves the boxes empty, while every other mode loads the record through
        ' HaeTiedot.
        If priParametrisivu.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationInsert Then
            If priParametrisivu.Paaryhma = False Then
                '-------------------------------------------------------------------------------
                'Uuden rakennustieto lisäys
                '-------------------------------------------------------------------------------
                Me.lblHeading2.Text = Sbweblanguage.FormatLanguageString(VIE00076, "Uusi rakennustyyppi")
            Else
                '-------------------------------------------------------------------------------
                'Uuden rakennustyypin ryhmän lisäys
                '-------------------------------------------------------------------------------
                Me.lblHeading2.Text = Sbweblanguage.FormatLanguageString(VIE00303, "Uusi ryhmä rakennustyypeille")
            End If

        Else
            '-------------------------------------------------------------------------------
            'Haetaan rakennustiedot
            '-------------------------------------------------------------------------------
            HaeTiedot()
            If priParametrisivu.Paaryhma = False Then
                Me.lblHeading2.Text = Sbweblanguage.FormatLanguageString(VIE00077, "Muokkaa rakennustyyppiä")
            Else
                Me.lblHeading2.Text = Sbweblanguage.FormatLanguageString(VIE00304, "Muokkaa rakennustyypin ryhmää")
            End If
        End If

        objBOther = Nothing

    End Sub

    ''' <summary>
    ''' Reads the record whose ID matches the edited ID and splits that ID into the code and
    ''' description shown in the form.
    ''' </summary>
    Private Sub HaeTiedot()
        Dim rsReader As SqlClient.SqlDataReader
        Dim objBOther As New clsBOther
        Dim strFFilter As String
        Dim p_Tunnus As String
        Dim p_AlaTunnus As String
        Dim p_Selite As String

        ' The connection stays open while the reader is used, and the reader is closed before the
        ' connection.
        proApp.DB.OpenConnection()

        strFFilter = "ID = " & YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID)
        rsReader = objBOther.ReturnYleRakennustyyppiDataReader(strFFilter)
        ' A null reader means the query failed, so the error held in SBErr is shown instead.
        If IsNothing(rsReader) = False Then
            If rsReader.Read Then
                '----------------------------------------------
                'haetaan ensin annetut kohdat
                '----------------------------------------------
                If priParametrisivu.Paaryhma = False Then
                    ' For a building type, the Tunnus column selects the parent group in the
                    ' combo, and AlaTunnus holds the type's own code.
                    TaytaInputComboon(ddlGroup, , YLEFormatS(rsReader.Item("Tunnus")))
                    p_AlaTunnus = YLEFormatS(rsReader.Item("AlaTunnus"))
                    p_Tunnus = YLEFormatS(rsReader.Item("ID"))

                    If Len(Trim(p_AlaTunnus)) <> 0 Then
                        ' For example, with ID "A1, Office" and code "A1", Len 10 - (2 + 2) = 6,
                        ' so Right gives "Office". The +2 skips the ", " separator that Tallenna
                        ' inserts.
                        If Left(p_Tunnus, Len(p_AlaTunnus)) = p_AlaTunnus Then
                            p_Selite = Right(p_Tunnus, Len(p_Tunnus) - (Len(p_AlaTunnus) + 2))
                        Else
                            p_Selite = p_AlaTunnus
                        End If
                    Else
                        ' With no code, the whole ID is the description, matching how Tallenna
                        ' builds the ID when the code box is empty.
                        p_Selite = p_Tunnus
                    End If
                    txtCode.Text = p_AlaTunnus
                    txtDescription.Text = p_Selite
                Else
                    ' For a group, the Tunnus column holds the group code and the same split is
                    ' applied to the ID.
                    p_AlaTunnus = YLEFormatS(rsReader.Item("Tunnus"))

                    p_Tunnus = YLEFormatS(rsReader.Item("ID"))

                    If Left(p_Tunnus, Len(p_AlaTunnus)) = p_AlaTunnus Then
                        p_Selite = Right(p_Tunnus, Len(p_Tunnus) - (Len(p_AlaTunnus) + 2))
                    Else
                        p_Selite = p_AlaTunnus
                    End If
                    txtCode.Text = p_AlaTunnus
                    txtDescription.Text = p_Selite


                End If
            End If
            rsReader.Close()
        Else
            proApp.UIS.puMainForm.VirheNayta(objBOther.SBErr)
        End If

        proApp.DB.CloseConnection()

        rsReader = Nothing
        objBOther = Nothing

    End Sub

    ''' <summary>
    ''' Builds the list page parameters so that the saved or edited item is selected there, and
    ''' passes Avatut through unchanged.
    ''' </summary>
    Private Sub Takaisin()
        Dim objUIParam As New clsUIParameters.clsUIBuildingTypes

        '--------------------------------------------------
        'Palataan rakennustyyppien listaussivulle valinnalla
        '--------------------------------------------------
        If Len(Trim(txtCode.Text)) <> 0 Then
            ' Uses the same "code, description" format as Tallenna so the list can locate the row.
            ' With an empty code it falls back to the previously selected ID.
            objUIParam.ValitseTunnus = txtCode.Text & ", " & txtDescription.Text
        Else
            objUIParam.ValitseTunnus = priParametrisivu.ValittuTunnus
        End If
        objUIParam.ValitseAvatut = priParametrisivu.Avatut
        proApp.UIS.puLoadPage.BuildingTypesPageLataa(Me, objUIParam)
    End Sub

    ''' <summary>
    ''' Stops at the first failed check, writes one error, and returns False. The checks run in this
    ''' order: group code required, description required, composite ID unique, then group code
    ''' unique among group rows.
    ''' </summary>
    Private Function TarkistaTiedot() As Boolean
        Dim strFFilter As String
        Dim objBOther As New clsBOther
        Dim o_Tunnus As String

        TarkistaTiedot = True

        If priParametrisivu.Paaryhma = True Then          'TYHJÄ P_GROUP TUNNUS
            If Len(Trim(txtCode.Text)) = 0 Then
                TarkistaTiedot = False
                proApp.UIS.puMainForm.VirheKirjoita(-999999, Sbweblanguage.FormatLanguageString(VIE00083, "Enter code."))
            End If


        End If

        If TarkistaTiedot = True Then
            If Len(Trim(txtDescription.Text)) <> 0 Then
                '------------------------------------------------------------------------
                'Tarkastetaan ensin, että ei
                'löydy tarkasteltavassa taulussa samaa tietuetta
                '------------------------------------------------------------------------
                If Len(Trim(txtCode.Text)) <> 0 Then
                    o_Tunnus = txtCode.Text & ", " & txtDescription.Text
                Else
                    o_Tunnus = txtDescription.Text
                End If

                ' The duplicate test uses the same composite ID that Tallenna will write.
                strFFilter = "ID = " & YLEFormatSQLS(o_Tunnus)
                If priParametrisivu.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationUpdate Then
                    ' In update mode the record's own current ID is excluded, so saving without
                    ' renaming does not count as a duplicate.
                    strFFilter = strFFilter & "AND ID <> " & YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID)
                End If
                If objBOther.DoesYleRakennusTyyppiExist(strFFilter) = True Then
                    TarkistaTiedot = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, Sbweblanguage.FormatLanguageString(VIE00086, "Building type already exists."))
                Else
                    If priParametrisivu.Paaryhma = True Then          'SAMA GROUP TUNNUS
                        strFFilter = "Tunnus = " & YLEFormatSQLS(txtCode.Text)
                        ' Limits the group code check to rows whose Otsikko is -1, the numeric
                        ' value of VB True.
                        strFFilter = strFFilter & " AND Otsikko = -1 "
                        If priParametrisivu.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationUpdate Then
                            strFFilter = strFFilter & "AND ID <> " & YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID)
                        End If
                        If objBOther.DoesYleRakennusTyyppiExist(strFFilter) = True Then
                            TarkistaTiedot = False
                            proApp.UIS.puMainForm.VirheKirjoita(-999999, Sbweblanguage.FormatLanguageString(VIE00085, "Group already exists."))
                        End If
                    End If
                End If

            Else
                TarkistaTiedot = False
                proApp.UIS.puMainForm.VirheKirjoita(-999999, Sbweblanguage.FormatLanguageString(VIE00084, "Enter description."))
            End If
        End If


        objBOther = Nothing

    End Function

    ''' <summary>
    ''' Builds the values to write. For a group, the parent value is the code and the code is empty.
    ''' For a type, the parent is the selected combo value, or "" when nothing or a blank value is
    ''' selected.
    ''' </summary>
    Private Function Tallenna() As Boolean
        Dim objBOther As New clsBOther
        Dim p_Tunnus As String
        Dim p_Code As String
        Dim p_ParentTunnus As String


        Tallenna = True

        If Len(Trim(txtCode.Text)) <> 0 Then
            p_Tunnus = txtCode.Text & ", " & txtDescription.Text
        Else
            p_Tunnus = txtDescription.Text
        End If
        If priParametrisivu.Paaryhma = True Then
            p_ParentTunnus = txtCode.Text
            p_Code = ""
        Else
            If IsNothing(ddlGroup.SelectedItem) = False Then
                If Len(Trim(ddlGroup.SelectedItem.Value)) = 0 Then
                    p_ParentTunnus = ""
                Else
                    p_ParentTunnus = ddlGroup.SelectedItem.Value
                End If
            Else
                p_ParentTunnus = ""
            End If
            p_Code = txtCode.Text
        End If
        ' The group flag is passed as text through CStr, giving "True" or "False".
        If objBOther.UpdateYleRakennustyyppi(priParametrisivu.Edit_EditointiTila, p_Tunnus, _
                                             p_ParentTunnus, p_Code, CStr(priParametrisivu.Paaryhma), _
                                             priParametrisivu.Edit_Editoitavan_ID) = True Then                          'TALLENNETTU
            '----------------------------------------------------------------------------------
            'Päivitetään mahdollisesti vielä projekt-taulun rakennustyyppi eli
            'jos on tehty muutos tunnukseen.
            '----------------------------------------------------------------------------------
            Tallenna = True
            ' When an update changes the composite ID, for example "A1, Office" becoming "A1,
            ' Offices", the projects that refer to the old ID are updated to the new one. That
            ' call's result becomes the return value.
            If priParametrisivu.Edit_EditointiTila = pnuDataBaseOperation.pniDataBaseOperationUpdate Then
                If p_Tunnus <> CStr(priParametrisivu.Edit_Editoitavan_ID) Then
                    Tallenna = objBOther.UpdateYleRakennustyyppiToProjects(p_Tunnus, CStr(priParametrisivu.Edit_Editoitavan_ID))
                End If
            End If
        Else
            Tallenna = False
            proApp.UIS.puMainForm.VirheNayta(objBOther.SBErr)
        End If

        objBOther = Nothing

    End Function

    ''' <summary>
    ''' On any failure the page stays open with the error shown and does not navigate away.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If TarkistaTiedot() = True Then
            If Tallenna() = True Then
                Takaisin()
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Returns without saving, but Takaisin still builds the selection from the current text
        ' box contents.
        Takaisin()
    End Sub
End Class
End Namespace
