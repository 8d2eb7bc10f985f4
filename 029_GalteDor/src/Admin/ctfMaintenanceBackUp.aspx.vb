' Drives an admin page where the user picks which maintenance data to back up or restore: item
' libraries, summary models and a set of other data categories. On the first request the parameter
' object priParametrisivu is fetched from the application and stored in ViewState. On every
' postback it is rebuilt from ViewState, so each handler works on the same state. The checkboxes
' are turned into one combined flag value and back. That value is saved before moving to the
' selection pages and re-applied when the form is rebuilt. The action button hands off to
' SuoritaValinnat, and cancel returns to the start page.
Imports talnotec.common
Imports talnotec.common.Bus

Namespace Admin
Partial Public Class ctfMaintenanceBackUp
    Inherits SBUserControl

    ''' <summary>
    ''' Server controls declared for the page; WithEvents is what lets the Handles clauses below
    ''' attach to the buttons and image buttons.
    ''' </summary>
    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblDone As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tblTiedot As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents chkNimikkeisto As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblNimikkeisto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtNimikkeistot As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents imgValitseNimikkeisto As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents chkYlePanosHinnasto As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblYlePanosHinnasto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chkHankeTyyppi As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblHankeTyyppi As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chkRyhma As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblRyhma As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chkRakennusTyyppi As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblRakennusTyyppi As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chkYhteenVetoMalli As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblYhteenVetoMalli As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtYhteenvetomallit As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents imgValitseYhteenvetomalli As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents chkMuut As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblMuut As Global.System.Web.UI.WebControls.Label
    Protected WithEvents cmdBackUp As Global.System.Web.UI.WebControls.Button
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button

    ''' <summary>
    ''' Holds the page's selections for one request; it starts as an empty instance and is replaced
    ''' or refilled in Page_Load before any handler reads it.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIMaintenanceBackUp

    ' Vakiot 
    Private Const VMY_SIIRTOTIEDOSTONSUOJAUSTUNNISTE As String = "XYXAB2"

    ' ### INIT ###
    Private Sub Page_Load(ByVal sender As System.Object,
                          ByVal e As System.EventArgs) _
                          Handles MyBase.Load

        ' The marker key only has to be non-Nothing; the stored -1 is never read. If the key is
        ' absent, this is the first request for the page, so parameters come from the application
        ' rather than from ViewState.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) = True Then
            priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.knuLomakeTyyppi.eniCtfMaintenanceBackUpNumber, 0)

            ' Falls back to a fresh parameter object so the code below can use it without a null
            ' check.
            If IsNothing(priParametrisivu) = True Then
                priParametrisivu = New clsUIParameters.clsUIMaintenanceBackUp()
            End If
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1

        Else ' # Luetaan piilokentistä parametrit
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' Checkboxes and text boxes keep their own state across postbacks, so they are set only on
        ' the initial request; setting them again would overwrite the user's latest ticks.
        If IsPostBack = False Then
            imgValitseNimikkeisto.ImageUrl = proApp.UIS.puImagePath.ImageButtonSelect
            imgValitseYhteenvetomalli.ImageUrl = proApp.UIS.puImagePath.ImageButtonSelect

            ' Taustapäivitys ei ole voimassa backupin yhteydessä. Joten jos jo tiedetään backup ja sen kopiointivaihtoehto on true, vedetään ne päälle
            AsetaValitutKopiointiVaihtoehdot(priParametrisivu.ValitutKopiointiVaihtoehdot)

            LomakeTayta()
        End If

    End Sub

    Private Sub LomakeTayta()

        CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)

        ' BackUp decides the mode: True labels the action button for backup, otherwise for
        ' restore.
        If priParametrisivu.BackUp = True Then
            cmdBackUp.Text = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00096, "Backup", "", "", "")
        Else
            cmdBackUp.Text = SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00097, "Restore", "", "", "")
        End If

        ' When neither list has been chosen yet the form needs defaults: backup mode selects
        ' everything from the database, and restore mode takes its options from
        ' HaeTiedostonKopiointiVaihtoehdot. If either list exists, the stored choices are shown
        ' instead. And does not short-circuit, so both tests are evaluated.
        If IsNothing(priParametrisivu.ValitutNimikkeistot) = True And IsNothing(priParametrisivu.ValitutYhteenvetoMallit) = True Then

            If priParametrisivu.BackUp = True Then
                AsetaKaikkiValituksi()
            Else
                Call HaeTiedostonKopiointiVaihtoehdot()
            End If

        Else
            AsetaValinnat()
        End If

    End Sub

    ''' <summary>
    ''' Builds the default backup selection. Every library type ID and every summary model is loaded
    ''' into the parameter object and shown in the text boxes. All copy-option checkboxes are
    ''' ticked, and the result is written back to ViewState.
    ''' </summary>
    Private Sub AsetaKaikkiValituksi()

        ' Jos tila on backup, lomakkeelle valitaan kaikki perusvalinnat ja oletetaan, että kaikki on valittu.

        Dim plhLibraryType As New clsBLibraryType
        Dim prdLibraryType As SqlClient.SqlDataReader
        Dim vId As List(Of String)
        Dim vTeksti As String = ""

        Dim plhBOther As New clsBOther
        Dim prdBOther As SqlClient.SqlDataReader
        Dim vMalliID As List(Of Integer)
        Dim vMalliTeksti As List(Of String)

        ' One connection serves both readers and is closed only after the ViewState update.
        proApp.DB.OpenConnection()

        ' Haetaan nimikkeistöt
        prdLibraryType = plhLibraryType.ReturnLibraryTypeDataReader("", "ID")
        vId = New List(Of String)
        ' A Nothing reader leaves the ID list empty and the text box blank instead of failing.
        If IsNothing(prdLibraryType) = False Then
            Do While prdLibraryType.Read
                vId.Add(SBFormat.RecoToBus_S(prdLibraryType("ID")))
                ' For library types the displayed text is the ID itself, so three rows with IDs A,
                ' B and C show as "A, B, C".
                vTeksti = SBWebYle.YLEYhdistaMJ(vTeksti, SBFormat.RecoToBus_S(prdLibraryType("ID")), ", ")
            Loop
            prdLibraryType.Close()
        End If

        txtNimikkeistot.Text = vTeksti

        priParametrisivu.ValitutNimikkeistot = vId

        prdLibraryType = Nothing

        ' Haetaan yhteenvetomallit
        prdBOther = plhBOther.ReturnYleMalliDataReader("", "Nimi")

        vId = Nothing
        vTeksti = ""
        vId = Nothing
        vMalliTeksti = Nothing

        vMalliTeksti = New List(Of String)
        vMalliID = New List(Of Integer)

        ' ID and name are added together for each row, which keeps vMalliID and vMalliTeksti the
        ' same length; AsetaValinnat relies on that when it indexes the name list by positions in
        ' the ID list.
        If IsNothing(prdBOther) = False Then
            Do While prdBOther.Read
                vMalliID.Add(SBFormat.RecoToBus_Int(prdBOther("ID")))
                vMalliTeksti.Add(SBFormat.RecoToBus_S(prdBOther("Nimi")))
                vTeksti = SBWebYle.YLEYhdistaMJ(vTeksti, SBFormat.RecoToBus_S(prdBOther("Nimi")), ", ")
            Loop
            prdBOther.Close()
        End If

        txtYhteenvetomallit.Text = vTeksti

        priParametrisivu.ValitutYhteenvetoMallit = vMalliID
        priParametrisivu.ValitutYhteenvetoMallitTeksti = vMalliTeksti

        ' Asetetaan muut valinnat ja päivitetään viewstate
        AsetaValitutKopiointiVaihtoehdot(clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyAdminAll)

        ' Persisting here matters because LomakeTayta runs only on the first request; without it
        ' the next postback would rebuild the parameters with empty lists.
        priParametrisivu.AsetaViewStateen(Me.ViewState)

        proApp.DB.CloseConnection()

        vId = Nothing
        vMalliTeksti = Nothing
        vMalliID = Nothing
        prdBOther = Nothing

    End Sub

    ''' <summary>
    ''' Redisplays choices the user already made, joining library IDs and summary model names into
    ''' the two text boxes; a Nothing list leaves its box blank.
    ''' </summary>
    Private Sub AsetaValinnat()

        Dim vLask As Integer

        Dim vValitut2 As List(Of String)

        Dim vTeksti As String = ""

        ' Asetetaan arvot, jonka käyttäjä on jo valinnut

        If IsNothing(priParametrisivu.ValitutNimikkeistot) = False Then
            vValitut2 = priParametrisivu.ValitutNimikkeistot
            For Each vKoodi As String In vValitut2
                vTeksti = SBWebYle.YLEYhdistaMJ(vTeksti, vKoodi, ", ")
            Next
        End If

        txtNimikkeistot.Text = vTeksti
        vTeksti = ""

        Dim vValitut As List(Of Integer)
        If IsNothing(priParametrisivu.ValitutYhteenvetoMallit) = False Then
            vValitut = priParametrisivu.ValitutYhteenvetoMallit
            ' Loops over the count of the ID list but reads names from
            ' ValitutYhteenvetoMallitTeksti, so the two lists must stay parallel; a shorter name
            ' list makes Item throw.
            For vLask = 0 To vValitut.Count - 1
                vTeksti = SBWebYle.YLEYhdistaMJ(vTeksti, priParametrisivu.ValitutYhteenvetoMallitTeksti.Item(vLask), ", ")
            Next

        End If
        txtYhteenvetomallit.Text = vTeksti

    End Sub


    ''' <summary>
    ''' Encodes the checkbox state as one flag value: start from CopyAdminNone and add the flag of
    ''' each ticked box. Each flag is added at most once, so the sum matches a bitwise Or provided
    ''' each constant is a separate bit. The And tests in AsetaValitutKopiointiVaihtoehdot make the
    ''' same assumption.
    ''' </summary>
    Private Function PalautaValitutKopiointiVaihtoehdot() As Int16

        Dim vVaihtoehto As Int16 = clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyAdminNone

        If chkNimikkeisto.Checked = True Then
            vVaihtoehto = vVaihtoehto + clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyItemLibrary
        End If

        If chkYlePanosHinnasto.Checked = True Then
            vVaihtoehto = vVaihtoehto + clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyGeneralPhases
        End If

        If chkHankeTyyppi.Checked = True Then
            vVaihtoehto = vVaihtoehto + clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyProjectTypes
        End If

        If chkRyhma.Checked = True Then
            vVaihtoehto = vVaihtoehto + clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyGroups
        End If

        If chkRakennusTyyppi.Checked = True Then
            vVaihtoehto = vVaihtoehto + clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyConstructionType
        End If

        If chkYhteenVetoMalli.Checked = True Then
            vVaihtoehto = vVaihtoehto + clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyLayoutModels
        End If

        If chkMuut.Checked = True Then
            vVaihtoehto = vVaihtoehto + clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyMainHeadings
        End If

        Return vVaihtoehto

    End Function

    ''' <summary>
    ''' Inverse of PalautaValitutKopiointiVaihtoehdot: each checkbox is ticked exactly when its flag
    ''' is set in vValitut and cleared otherwise, so passing CopyAdminNone clears all of them. A
    ''' value built with only chkRyhma ticked sets chkRyhma and clears the other six.
    ''' </summary>
    Private Sub AsetaValitutKopiointiVaihtoehdot(ByVal vValitut As Int32)

        If (vValitut And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyItemLibrary) <> 0 Then
            chkNimikkeisto.Checked = True
        Else
            chkNimikkeisto.Checked = False
        End If

        If (vValitut And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyGeneralPhases) <> 0 Then
            chkYlePanosHinnasto.Checked = True
        Else
            chkYlePanosHinnasto.Checked = False
        End If

        If (vValitut And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyProjectTypes) <> 0 Then
            chkHankeTyyppi.Checked = True
        Else
            chkHankeTyyppi.Checked = False
        End If

        If (vValitut And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyGroups) <> 0 Then
            chkRyhma.Checked = True
        Else
            chkRyhma.Checked = False
        End If

        If (vValitut And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyConstructionType) <> 0 Then
            chkRakennusTyyppi.Checked = True
        Else
            chkRakennusTyyppi.Checked = False
        End If

        If (vValitut And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyLayoutModels) <> 0 Then
            chkYhteenVetoMalli.Checked = True
        Else
            chkYhteenVetoMalli.Checked = False
        End If

        If (vValitut And clsBtyypit.knuTiedostonKuljetusKuaVKmuut.CopyMainHeadings) <> 0 Then
            chkMuut.Checked = True
        Else
            chkMuut.Checked = False
        End If


    End Sub

    ''' <summary>
    ''' Before leaving for the selection page, the current ticks are saved into the parameter object
    ''' so that Page_Load can restore them from ValitutKopiointiVaihtoehdot later. Information tells
    ''' that page to list item libraries.
    ''' </summary>
    Private Sub imgValitseNimikkeisto_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imgValitseNimikkeisto.Click

        priParametrisivu.Information = clsBtyypit.pnuSelectMaintenanceType.pniNimikkeisto
        priParametrisivu.ValitutKopiointiVaihtoehdot = PalautaValitutKopiointiVaihtoehdot()
        priParametrisivu.AsetaViewStateen(Me.ViewState)

        proApp.UIS.puLoadPage.SelectMaintenanceInformationPageLataa(Me, priParametrisivu)

    End Sub

    ''' <summary>
    ''' Same flow as the library picker, but Information asks for summary models.
    ''' </summary>
    Private Sub imgValitseYhteenvetomalli_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imgValitseYhteenvetomalli.Click

        priParametrisivu.Information = clsBtyypit.pnuSelectMaintenanceType.pniYhteenvetoMalli
        priParametrisivu.ValitutKopiointiVaihtoehdot = PalautaValitutKopiointiVaihtoehdot()
        priParametrisivu.AsetaViewStateen(Me.ViewState)

        proApp.UIS.puLoadPage.SelectMaintenanceInformationPageLataa(Me, priParametrisivu)

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Palataan takaisin edelliselle sivulle - päänäkymään
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)

    End Sub

    ''' <summary>
    ''' The caption changes with the mode, but this button always ends up in SuoritaValinnat.
    ''' </summary>
    Private Sub cmdBackUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBackUp.Click

        SuoritaValinnat()

    End Sub

    ''' <summary>
    ''' Hides the option table and the action button together, so the operation cannot be started
    ''' from an error state while the rest of the page stays visible.
    ''' </summary>
    Private Sub AsetaVirheTila()
        tblTiedot.Visible = False
        cmdBackUp.Visible = False
    End Sub

    ' Tuodaan vahvistussanoman kirjaustiedot WEBIn konfiguraatiotiedostosta.
    Private Sub GetTSKuaVKLogSettings(ByRef vWriteLog As Boolean, ByRef vLogFile As String)

        ' Both parameters are ByRef outputs. vWriteLog is always assigned. vLogFile is assigned
        ' only when logging stays on; otherwise the caller's value is left as it was.
        Dim vTemp As String

        vTemp = System.Configuration.ConfigurationManager.AppSettings("TSKuaVK_WriteLog")
        ' A missing key returns Nothing, and Len(Trim(Nothing)) is 0 in VB, so an absent setting
        ' acts like a blank one and turns logging off.
        If Len(Trim(vTemp)) <> 0 Then
            vWriteLog = SBWebYle.YLEFormatTF(vTemp)
        Else
            vWriteLog = False
        End If

        If vWriteLog = True Then

            vTemp = System.Configuration.ConfigurationManager.AppSettings("TSKuaVK_LogFile")
            ' With logging enabled but no file configured, the log goes to WebAppTSKuaVKLog.log in
            ' the default error log directory.
            If Len(Trim(vTemp)) = 0 Then
                vTemp = SBWebApp.ReturnDefaultErrorLogDir & "WebAppTSKuaVKLog.log"
            End If

            If Len(Trim(vTemp)) <> 0 Then
                vLogFile = vTemp
            Else
                vWriteLog = False
            End If
        End If

    End Sub

End Class
End Namespace
