' Provides one admin form that inserts or edits a single record of any of several small lookup
' types, with the type chosen by priParametrisivu.Lomaketyyppi. Page_Load restores the parameter
' object, and on the first request LomakeTayta configures labels, lengths and visibility for that
' type. It then either prefills an order number (insert) or calls HaeTiedot to read the existing
' row. Save runs Tarkastatiedot, then Talleta, and only when both succeed does SiirryTakaisin load
' the matching list page; Cancel goes straight back. The three generic text boxes and the checkbox
' carry different columns per type, so each type's box-to-column mapping must be kept in step
' across LomakeTayta, HaeTiedot, Talleta and Tarkastatiedot. Option Strict Off is needed for the
' untyped parameters of SetOnkeydown and the loose conversions below.
Option Strict Off

Imports System.Configuration

Namespace Admin
Public Class ctfUpdateOther
    Inherits SBUserControl

    Protected WithEvents CtlFormHeader1 As ctlFormHeader
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblHeading As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The Tieto label/box pairs are generic slots. For eniYleHankeTyyppi, txtTieto1 is the name.
    ''' For eniYleRahoitusMuoto, txtTieto1 is a one-character code and txtTieto2 the description.
    ''' For eniYleAreaGroupCorrection, the two boxes are the work and material factors.
    ''' </summary>
    Protected WithEvents lblTieto1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtTieto1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblTieto2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtTieto2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lblTieto3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtTieto3 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents chkCheck1 As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblCheck1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button

    ''' <summary>
    ''' Created with New so it is never Nothing. Fields do not survive between requests, so
    ''' Page_Load refills it on every request, either from the shared parameter store or from
    ''' ViewState.
    ''' </summary>
    Private priParametrisivu As New clsUIParameters.clsUIParamUpdateOther

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The marker key is absent only on the control's first request. After the parameters are
        ' copied into ViewState, the key is set to -1, and later postbacks take the Else branch.
        ' The shared store is therefore read only once per page visit, and later changes to it are
        ' not seen on postbacks.
        If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
            ' Reads the parameters left for this form at index 0. CType throws if the store holds
            ' an object of another type; it does not return Nothing.
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsUIParameters.uniCTFEnumParam.eniCTFPramUpdateOther, 0), clsUIParameters.clsUIParamUpdateOther)
            ' With nothing stored, a default parameter object is used, so the Lomaketyyppi and
            ' edit mode are whatever its defaults are.
            If IsNothing(priParametrisivu) = True Then
                priParametrisivu = New clsUIParameters.clsUIParamUpdateOther
            End If
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If

        ' The form is filled only on the first request, so the values the user typed are kept on
        ' postbacks and not overwritten by HaeTiedot.
        If Not IsPostBack Then
            LomakeTayta()
        End If
        ' Runs on every request, so the key handlers and the focus are always applied. Only
        ' txtTieto1 and txtTieto2 are wired to the save button; txtTieto3 and the checkbox are
        ' not.
        AsetaDefaultButton()
        txtTieto1.Focus()
    End Sub
    Private Sub AsetaDefaultButton()
        SetOnkeydown(txtTieto1, cmdSave)
        SetOnkeydown(txtTieto2, cmdSave)
    End Sub
    ''' <summary>
    ''' Both parameters are untyped, so Attributes and ClientID are resolved by late binding at run
    ''' time. The button's client ID is written unquoted as the first argument of the client
    ''' function TrapKeydown.
    ''' </summary>
    Private Sub SetOnkeydown(ByVal vTextBox, ByVal vButton)
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")
    End Sub
    ''' <summary>
    ''' Only Tieto1 is forced visible here. The other slots keep their markup visibility unless a
    ''' case below changes them, and types that match no case keep the markup labels.
    ''' </summary>
    Private Sub LomakeTayta()
        txtTieto1.Visible = True
        lblTieto1.Visible = True


        ' Each case sets the header section, picks an insert or edit heading from
        ' Edit_EditointiTila, and sets the labels and input limits. A trailing " *" marks a
        ' required field; Tarkastatiedot strips it when it builds messages.
        Select Case priParametrisivu.Lomaketyyppi
            Case clsBtyypit.enuUpdateOtherType.eniYleReportHeading
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
                ' For report headings, Tieto1 holds the description and Tieto2 the order number.
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00200, "Selite", "", "", "") & " *"
                lblTieto2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00254, "Järjestysnro", "", "", "")
                lblTieto2.Visible = True
                txtTieto2.Visible = True
                ' The order number gets a narrow numeric box and a client-side keypress filter.
                ' Talleta still parses the text with YLEFormatN before converting it with CLng.
                txtTieto2.Width = System.Web.UI.WebControls.Unit.Pixel(50)
                txtTieto2.CssClass = "SBTextBoxNumber"
                txtTieto2.Attributes.Add("OnKeyPress", "return IsNumeric(event)")
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00255, "Uusi otsikkoryhmä", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00256, "Muokkaa otsikkoryhmää", "", "", "")
                End If

            ' Single-field type. The entered name is itself the key that HaeTiedot reads back from
            ' the ID column.
            Case clsBtyypit.enuUpdateOtherType.eniYleHankeTyyppi
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00195, "Uusi hanketyyppi", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00196, "Muokkaa hanketyyppiä", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00197, "Nimi", "", "", "") & " *"
                txtTieto1.MaxLength = 50

            Case clsBtyypit.enuUpdateOtherType.eniYleRahoitusMuoto
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00198, "Uusi rahoitusmuoto", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00199, "Muokkaa rahoitusmuotoa", "", "", "")

                End If
                ' Code limited to one character, with the description in Tieto2. In HaeTiedot the
                ' ID column goes to txtTieto2 and Tunnus goes to txtTieto1.
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00013, "ID", "", "", "")
                txtTieto1.MaxLength = 1
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(50)
                txtTieto2.Visible = True
                lblTieto2.Visible = True
                lblTieto2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00200, "Selite", "", "", "") & " *"
                txtTieto2.MaxLength = 30

            Case clsBtyypit.enuUpdateOtherType.eniYleToteutusMuoto
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00201, "Uusi toteutusmuoto", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00202, "Muokkaa toteutusmuotoa", "", "", "")
                End If
                ' Same layout as eniYleRahoitusMuoto, including the swapped column-to-box mapping
                ' in HaeTiedot and Talleta.
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00013, "ID", "", "", "")
                txtTieto1.MaxLength = 1
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(50)
                lblTieto2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00203, "Selite", "", "", "") & " *"
                txtTieto2.Visible = True
                lblTieto2.Visible = True
                txtTieto2.MaxLength = 30

            ' The category value is entered directly as its ID, up to 10 characters, so Tieto2 is
            ' hidden.
            Case clsBtyypit.enuUpdateOtherType.eniYleTypeCategory
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00391, "Uusi tyyppiluokka", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00392, "Muokkaa tyyppiluokkaa", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00013, "ID", "", "", "")
                txtTieto1.MaxLength = 10
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(80)
                txtTieto2.Visible = False
                lblTieto2.Visible = False

            ' Same single-field layout as the type category.
            Case clsBtyypit.enuUpdateOtherType.eniYleCostCategory
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00394, "Uusi kalleusluokka", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00395, "Muokkaa kalleusluokkaa", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00013, "ID", "", "", "")
                txtTieto1.MaxLength = 10
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(80)
                txtTieto2.Visible = False
                lblTieto2.Visible = False

            ' Single-field layout with room for 50 characters.
            Case clsBtyypit.enuUpdateOtherType.eniYleAddressArea
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00399, "Uusi alue", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00400, "Muokkaa aluetta", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00013, "ID", "", "", "")
                txtTieto1.MaxLength = 50
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(150)

                txtTieto2.Visible = False
                lblTieto2.Visible = False

            Case clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00187, "Uusi ominaisuus", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00188, "Muokkaa ominaisuutta", "", "", "")
                End If
                ' MaxLength only limits typing in the browser. Tarkastatiedot also rejects "X",
                ' forbidden characters and a leading digit.
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00015, "Variable", "", "", "") & " *"
                If proApp.DB.DBVersion >= 301000 Then
                    txtTieto1.MaxLength = 3 'Muuttuva on nyt 3 merkkiä myös variable-taulussa
                Else 'Aiemmin variableissa oli vain 2 merkkiä.
                    txtTieto1.MaxLength = 2
                End If
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(50)
                txtTieto2.Visible = True
                lblTieto2.Visible = True
                txtTieto2.MaxLength = 20
                lblTieto2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00016, "Description", "", "", "")

            ' Tieto1 is the role and the checkbox is the default flag. HaeTiedot loads the flag
            ' from Oletus, and Talleta passes chkCheck1.Checked.
            Case clsBtyypit.enuUpdateOtherType.eniYleTehtava
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00192, "Uusi rooli", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00193, "Muokkaa roolia", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00194, "Tehtävä", "", "", "") & " *"
                txtTieto1.MaxLength = 50
                lblCheck1.Visible = True
                chkCheck1.Visible = True
                lblCheck1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00222, "Mukana hankkeessa oletusarvoisesti", "", "", "")

            ' Single name field; the record's numeric key comes from Edit_Editoitavan_ID.
            Case clsBtyypit.enuUpdateOtherType.eniYleYritys
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00189, "Uusi organisaatio", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00190, "Muokkaa organisaatiota", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00191, "Nimi", "", "", "") & " *"
                txtTieto1.MaxLength = 50

            ' Tieto1 is the group ID, Tieto2 the company number and Tieto3 the market area.
            Case clsBtyypit.enuUpdateOtherType.eniYleProjektiRyhma
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00030, "Uusi hankeryhmä", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00181, "Muokkaa hankeryhmää", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00183, "Selite", "", "", "") & " *"
                txtTieto1.MaxLength = 100
                lblTieto2.Visible = True
                txtTieto2.Visible = True
                ' The market-area slot is shown only when the setting equals "-1" and the database
                ' version is at least 400200. HaeTiedot checks only the version before reading
                ' MarketArea, and Talleta passes txtTieto3.Text whether or not the box is shown.
                If ConfigurationManager.AppSettings("ShowProjectGroupMarketArea") = "-1" AndAlso proApp.DB.DBVersion >= 400200 Then
                    txtTieto3.Visible = True
                    lblTieto3.Visible = True
                Else
                    txtTieto3.Visible = False
                    lblTieto3.Visible = False
                End If

                ' These labels are set even when their slots are hidden, so showing a slot later
                ' needs no further label change.
                lblTieto2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00184, "Tunnus", "", "", "")
                txtTieto2.MaxLength = 20
                lblTieto3.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00384, "Tunnus", "", "", "")
                txtTieto3.MaxLength = 10
            ' The heading inserts YleNimikkeisto_ID at the <1> placeholder. Tieto1 is the code and
            ' Tieto2 the description.
            Case clsBtyypit.enuUpdateOtherType.eniYleLaajuustieto
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniClassificationSystems)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00186, "Uusi laajuustieto - <1>", priParametrisivu.YleNimikkeisto_ID, "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00185, "Muokkaa laajuustietoa - <1>", priParametrisivu.YleNimikkeisto_ID, "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00013, "ID", "", "", "") & " *"
                txtTieto1.MaxLength = 10
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(100)
                txtTieto2.Visible = True
                lblTieto2.Visible = True
                lblTieto2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00016, "Description", "", "", "")
                txtTieto2.MaxLength = 50

            ' The group name is also its key; HaeTiedot just copies Edit_Editoitavan_ID into the
            ' box.
            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroup
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00212, "Uusi kustannusryhmä", "", "", "")
                Else
                    lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00211, "Muokkaa kustannusryhmää", "", "", "")
                End If
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00213, "Nimi", "", "", "")
                txtTieto1.MaxLength = 255

            ' The heading does not depend on edit mode and shows YleAreaGroup_ID. Tieto1 takes the
            ' work factor and Tieto2 the material factor.
            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroupCorrection
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)
                lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00215, "Muokkaa kertoimia - <1>", priParametrisivu.YleAreaGroup_ID, "", "")
                txtTieto1.CssClass = "SBTextBoxNumber"
                lblTieto1.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00108, "Työ", "", "", "")
                txtTieto1.Attributes.Add("OnKeyPress", "return IsNumeric(event)")
                txtTieto2.Visible = True
                txtTieto2.CssClass = "SBTextBoxNumber"
                txtTieto2.Attributes.Add("OnKeyPress", "return IsNumeric(event)")
                lblTieto2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00109, "Materiaali", "", "", "")
                lblTieto2.Visible = True
                txtTieto1.Width = System.Web.UI.WebControls.Unit.Pixel(50)
                txtTieto2.Width = System.Web.UI.WebControls.Unit.Pixel(50)

        End Select

        ' On insert, only report headings get a prefill: txtTieto2 receives GetMaxID over
        ' OrderNumber for rows with the same YleNimikkeisto_ID. Any mode other than insert loads
        ' the existing record through HaeTiedot.
        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            Select Case priParametrisivu.Lomaketyyppi
                Case clsBtyypit.enuUpdateOtherType.eniYleReportHeading

                    txtTieto2.Text = CStr(proApp.DB.GetMaxID("YleReportHeading", "OrderNumber", "YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)))
            End Select
        Else
            HaeTiedot()
        End If

    End Sub
    ''' <summary>
    ''' Builds a WHERE fragment for the current type, gets a reader from clsBOther, and copies the
    ''' first row into the slots used by LomakeTayta. If the reader is Nothing or has no row, the
    ''' boxes stay empty.
    ''' </summary>
    Private Sub HaeTiedot()
        Dim SQLS As String
        Dim SQLReader As SqlClient.SqlDataReader = Nothing
        Dim puOther As New clsBOther

        ' OpenConnection is called before the Try, so the Finally block runs only after it has
        ' succeeded. After that, the reader and connection are closed even if a read throws.
        proApp.DB.OpenConnection()
        Try

        Select Case priParametrisivu.Lomaketyyppi
            Case clsBtyypit.enuUpdateOtherType.eniYleReportHeading
                ' Text keys are formatted with YLEFormatSQLS. eniYleRakenneMitta uses YLEFormatN
                ' and eniYleYritys uses YLEFormatSQLN for their keys.
                SQLS = "YleReportHeading_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleReportHeadingDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("Description"))
                        txtTieto2.Text = CStr(SBWebYle.YLEFormatN(SQLReader("Ordernumber"), 20, Nothing, 0))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleHankeTyyppi
                SQLS = "ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleHankeTyyppiDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        ' Only the key column is shown. Talleta compares the edited text with this
                        ' old key to detect a rename.
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("ID"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleRahoitusMuoto
                SQLS = "ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleRahoitusMuotoDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        ' The ID column fills txtTieto2 and Tunnus fills txtTieto1, matching the
                        ' argument order Talleta passes to UpdateYleRahoitusMuoto.
                        txtTieto2.Text = SBWebYle.YLEFormatS(SQLReader("ID"))
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("Tunnus"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleTypeCategory
                SQLS = "yleTypeCategory_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleTypeCategoryDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("YleTypeCategory_ID"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleCostCategory
                SQLS = "yleCostCategory_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleCostCategoryDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("YleCostCategory_ID"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleAddressArea
                SQLS = "yleAddressArea_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleAddressAreaDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("YleAddressArea_ID"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleToteutusMuoto
                SQLS = "ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleToteutusMuotoDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto2.Text = SBWebYle.YLEFormatS(SQLReader("ID"))
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("Tunnus"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta
                SQLS = "YleRakenneMitta_ID = " & SBWebYle.YLEFormatN(priParametrisivu.Edit_Editoitavan_ID, 20, Nothing, 0)
                SQLReader = puOther.ReturnYleRakenneMittaDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("Tunnus"))
                        txtTieto2.Text = SBWebYle.YLEFormatS(SQLReader("Selite"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleTehtava
                SQLS = "ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleTehtavaDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("ID"))
                        ' YLEFormatTF turns the stored flag into the Boolean for the checkbox.
                        chkCheck1.Checked = SBWebYle.YLEFormatTF(SQLReader("Oletus"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleYritys
                SQLS = "ID = " & SBWebYle.YLEFormatSQLN(priParametrisivu.Edit_Editoitavan_ID, 20, Nothing, False)
                SQLReader = puOther.ReturnYleYritysDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("Nimi"))
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleProjektiRyhma
                SQLS = "ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleProjektiRyhmaDataReader(SQLS, "", False, "", "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        ' The version check matches the one in LomakeTayta, so MarketArea is read
                        ' only from databases at version 400200 or later.
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("ID"))
                        txtTieto2.Text = SBWebYle.YLEFormatS(SQLReader("YritysNumero"))
                        If proApp.DB.DBVersion >= 400200 Then
                            txtTieto3.Text = SBWebYle.YLEFormatS(SQLReader("MarketArea"))
                        End If
                    End If
                End If
            Case clsBtyypit.enuUpdateOtherType.eniYleLaajuustieto
                SQLS = "ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
                SQLReader = puOther.ReturnYleLaajuustietoDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    If SQLReader.Read = True Then
                        txtTieto1.Text = SBWebYle.YLEFormatS(SQLReader("Tunnus"))
                        txtTieto2.Text = SBWebYle.YLEFormatS(SQLReader("Selite"))
                    End If
                End If

            ' There is no read because the key is the displayed name.
            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroup
                txtTieto1.Text = CStr(priParametrisivu.Edit_Editoitavan_ID)

            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroupCorrection
                ' Correction rows are matched on both YleAlue_ID and YleAreaGroup_ID. Every row is
                ' read; a WorkTreatment row fills txtTieto1 and any other row fills txtTieto2. If
                ' two rows share a flag, the last one read wins, and a missing row leaves its box
                ' empty.
                SQLS = "YleAlue_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleAlue_ID, True)
                SQLS = SQLS & " AND YleAreaGroup_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleAreaGroup_ID, True)
                SQLReader = puOther.ReturnYleAreaGroupCorrectionDataReader(SQLS, "")
                If IsNothing(SQLReader) = False Then
                    Do While SQLReader.Read
                        If SBWebYle.YLEFormatTF(SQLReader("WorkTreatment")) = True Then
                            txtTieto1.Text = CStr(SBWebYle.YLEFormatN(SQLReader("CorrectionNumber"), 5, Nothing, 0))
                        Else
                            txtTieto2.Text = CStr(SBWebYle.YLEFormatN(SQLReader("CorrectionNumber"), 5, Nothing, 0))
                        End If
                    Loop
                End If

        End Select

        Finally
        If IsNothing(SQLReader) = False Then
            SQLReader.Close()
            SQLReader = Nothing
        End If

        proApp.DB.CloseConnection()
        End Try

    End Sub
    ''' <summary>
    ''' Returns True unless the update call for the current type, or its follow-up call, reports
    ''' failure. On failure a message is always written before returning. Some types build their own
    ''' "already exists" text into puVirheSelitys when SBErr.VirheNro matches either of two numbers;
    ''' the rest are handled by the block after the Select.
    ''' </summary>
    Private Function Talleta() As Boolean
        Dim puont As New clsBOther
        Dim puVirheSelitys As String = ""

        Talleta = True

        Select Case priParametrisivu.Lomaketyyppi

            Case clsBtyypit.enuUpdateOtherType.eniYleReportHeading

                ' CInt and CLng convert the key and the parsed order number. The order text goes
                ' through YLEFormatN first, so the key and order passed are numbers, not raw text.
                If puont.UpdateYleReportHeading(priParametrisivu.Edit_EditointiTila, CInt(priParametrisivu.Edit_Editoitavan_ID), txtTieto1.Text, _
                    priParametrisivu.YleNimikkeisto_ID, CLng(SBWebYle.YLEFormatN(txtTieto2.Text, 20, Nothing, 0))) = False Then
                    Talleta = False
                    If puont.SBErr.VirheNro = -2147217873 Or puont.SBErr.VirheNro = -2146232060 Then
                        puVirheSelitys = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00006, "Heading group <1> already exists.", txtTieto1.Text, "", "")
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleHankeTyyppi

                ' In update mode, a successful save is followed by UpdateYleHankeTyyppiToProjects
                ' when the name differs from the old key, and its result becomes the return value.
                ' For example, old "A" edited to "B" makes the second call, while "A" saved as "A"
                ' does not. Insert mode never makes it.
                If puont.UpdateYleHankeTyyppi(priParametrisivu.Edit_EditointiTila, txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = True Then
                    If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate Then
                        If txtTieto1.Text <> priParametrisivu.Edit_Editoitavan_ID Then
                            Talleta = puont.UpdateYleHankeTyyppiToProjects(txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID))
                        End If
                    End If
                Else
                    Talleta = False
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleRahoitusMuoto

                ' Note the argument order: txtTieto2 goes before txtTieto1, mirroring HaeTiedot.
                ' The duplicate message quotes txtTieto2.
                If puont.UpdateYleRahoitusMuoto(priParametrisivu.Edit_EditointiTila, txtTieto2.Text, txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = False Then
                    Talleta = False
                    If puont.SBErr.VirheNro = -2147217873 Or puont.SBErr.VirheNro = -2146232060 Then
                        puVirheSelitys = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00004, "Financing type <1> already exists.", txtTieto2.Text, "", "")
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleToteutusMuoto

                If puont.UpdateYleToteutusMuoto(priParametrisivu.Edit_EditointiTila, txtTieto2.Text, txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = False Then
                    Talleta = False
                    If puont.SBErr.VirheNro = -2147217873 Or puont.SBErr.VirheNro = -2146232060 Then
                        puVirheSelitys = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00005, "Execution type <1> already exists.", txtTieto2.Text, "", "")
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleTypeCategory

                ' The type category, cost category and address area cases all use ERR00021 and
                ' differ only in the fallback text.
                If puont.UpdateYleTypeCategory(priParametrisivu.Edit_EditointiTila, txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = False Then
                    Talleta = False
                    If puont.SBErr.VirheNro = -2147217873 Or puont.SBErr.VirheNro = -2146232060 Then
                        puVirheSelitys = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00021, "Type category <1> already exists.", txtTieto1.Text, "", "")
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleCostCategory

                If puont.UpdateYleCostCategory(priParametrisivu.Edit_EditointiTila, txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = False Then
                    Talleta = False
                    If puont.SBErr.VirheNro = -2147217873 Or puont.SBErr.VirheNro = -2146232060 Then
                        puVirheSelitys = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00021, "Cost category <1> already exists.", txtTieto1.Text, "", "")
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleAddressArea

                If puont.UpdateYleAddressArea(priParametrisivu.Edit_EditointiTila, txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = False Then
                    Talleta = False
                    If puont.SBErr.VirheNro = -2147217873 Or puont.SBErr.VirheNro = -2146232060 Then
                        puVirheSelitys = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00021, "Area <1> already exists.", txtTieto1.Text, "", "")
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta

                ' No duplicate text is built here. On the two matched error numbers, the block
                ' after the Select reports ERR00007.
                If puont.UpdateYleRakenneMitta(priParametrisivu.Edit_EditointiTila, CInt(priParametrisivu.Edit_Editoitavan_ID), txtTieto1.Text, txtTieto2.Text) = False Then
                    Talleta = False
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleTehtava

                ' The checkbox state is saved together with the role text.
                If puont.UpdateYleTehtava(priParametrisivu.Edit_EditointiTila, txtTieto1.Text, chkCheck1.Checked, CStr(priParametrisivu.Edit_Editoitavan_ID)) = False Then
                    Talleta = False
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleYritys

                If puont.UpdateYleYritys(priParametrisivu.Edit_EditointiTila, CInt(priParametrisivu.Edit_Editoitavan_ID), txtTieto1.Text) = False Then
                    Talleta = False
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleProjektiRyhma

                ' Same rename pattern as eniYleHankeTyyppi: a changed ID in update mode also calls
                ' UpdateYleProjektiRyhmaToProjects, whose result decides the return value.
                If puont.UpdateYleProjektiRyhma(priParametrisivu.Edit_EditointiTila, txtTieto1.Text, txtTieto2.Text, txtTieto3.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = True Then
                    If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate Then
                        If txtTieto1.Text <> priParametrisivu.Edit_Editoitavan_ID Then
                            Talleta = puont.UpdateYleProjektiRyhmaToProjects(txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID))
                        End If
                    End If
                Else
                    Talleta = False
                    If puont.SBErr.VirheNro = -2147217873 Or puont.SBErr.VirheNro = -2146232060 Then
                        puVirheSelitys = SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00003, "Project group <1> already exists.", txtTieto1.Text, "", "")
                    End If
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleLaajuustieto

                ' The final False is a fixed argument of UpdateYleLaajuustieto. Duplicates on
                ' insert are usually caught earlier by Tarkastatiedot.
                If puont.UpdateYleLaajuustieto(priParametrisivu.Edit_EditointiTila, CInt(priParametrisivu.Edit_Editoitavan_ID), txtTieto1.Text, _
                    priParametrisivu.YleNimikkeisto_ID, txtTieto2.Text, False) = False Then
                    Talleta = False
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroup

                If puont.UpdateYleAreaGroup(priParametrisivu.Edit_EditointiTila, txtTieto1.Text, CStr(priParametrisivu.Edit_Editoitavan_ID)) = False Then
                    Talleta = False
                End If

            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroupCorrection
                ' Two rows are written: first the work factor (True) from txtTieto1, then the
                ' material factor (False) from txtTieto2. The second call runs only if the first
                ' succeeded, so when the second fails the first value is already stored and the
                ' function still returns False.
                If puont.UpdateYleAreaGroupCorrection(priParametrisivu.YleAreaGroup_ID, priParametrisivu.YleAlue_ID, CDbl(SBWebYle.YLEFormatN(txtTieto1.Text, 5, Nothing, 0)), True) Then
                    If puont.UpdateYleAreaGroupCorrection(priParametrisivu.YleAreaGroup_ID, priParametrisivu.YleAlue_ID, CDbl(SBWebYle.YLEFormatN(txtTieto2.Text, 5, Nothing, 0)), False) = False Then
                        Talleta = False
                    End If
                Else
                    Talleta = False
                End If

        End Select

        ' When no type-specific text was built, the two matched error numbers produce a per-type
        ' "already exists" message, and any other error is shown from SBErr by VirheNayta. For
        ' example, a failed eniYleYritys save with either number falls to ERR00001.
        If Talleta = False Then
            If Len(Trim(puVirheSelitys)) = 0 Then
                Select Case puont.SBErr.VirheNro
                    Case -2147217873, -2146232060
                        Select Case priParametrisivu.Lomaketyyppi
                            Case clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta
                                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00007, "Variable already in use.", txtTieto1.Text, "", ""))
                            Case clsBtyypit.enuUpdateOtherType.eniYleHankeTyyppi
                                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00011, "Hanketyyppi <1> on jo olemassa.", txtTieto1.Text, "", ""))
                            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroup
                                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00009, "Kustannusryhmä <1> on jo olemassa.", txtTieto1.Text, "", ""))
                            Case clsBtyypit.enuUpdateOtherType.eniYleTehtava
                                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00012, "Rooli <1> on jo olemassa.", txtTieto1.Text, "", ""))
                            Case Else
                                proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00001, "ID already in use.", "", "", ""))
                        End Select
                    Case Else
                        proApp.UIS.puMainForm.VirheNayta(puont.SBErr)
                End Select
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999997, puVirheSelitys)
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns False and writes a message on the first failed check. Later blocks run only while
    ''' the result is still True, so at most one message is shown per check group.
    ''' </summary>
    Private Function Tarkastatiedot() As Boolean
        Dim puVirheSelitys As String = ""
        Dim SQLS As String

        Tarkastatiedot = True

        Select Case priParametrisivu.Lomaketyyppi
            ' These two types require Tieto2, the description, because their Tieto1 code is
            ' optional. The message lowercases the label without " *"; with the default text,
            ' "Selite *" becomes "selite".
            Case clsBtyypit.enuUpdateOtherType.eniYleRahoitusMuoto,
                 clsBtyypit.enuUpdateOtherType.eniYleToteutusMuoto
                If Len(Trim(txtTieto2.Text)) = 0 Then
                    Tarkastatiedot = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00002, "Enter <1>.", LCase(lblTieto2.Text.Replace(" *", "")), "", ""))
                End If
            Case clsBtyypit.enuUpdateOtherType.eniYleProjektiRyhma
                If Len(Trim(txtTieto1.Text)) = 0 Then
                    Tarkastatiedot = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00002, "Enter <1>", LCase(lblTieto1.Text.Replace(" *", "")), "", ""))
                End If
            ' All other types require Tieto1. This includes eniYleAreaGroupCorrection, where only
            ' the work factor is required.
            Case Else
                If Len(Trim(txtTieto1.Text)) = 0 Then
                    Tarkastatiedot = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00002, "Enter <1>.", LCase(lblTieto1.Text.Replace(" *", "")), "", ""))
                End If
        End Select

        ' The duplicate check for eniYleLaajuustieto runs on insert only. It counts rows with the
        ' same YleNimikkeisto_ID and Tunnus, and any count above 0 blocks the save. Edits rely on
        ' the update call and the error handling in Talleta.
        If Tarkastatiedot = True Then
            If priParametrisivu.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleLaajuustieto Then
                If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
                    SQLS = "SELECT COUNT(*) AS LKM FROM YleLaajuustieto WHERE YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(priParametrisivu.YleNimikkeisto_ID, True)
                    SQLS = SQLS & " AND Tunnus = " & SBWebYle.YLEFormatSQLS(txtTieto1.Text, True)
                    If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(SQLS, "LKM"), 20, Nothing, 0)) > 0 Then
                        Tarkastatiedot = False
                        proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.ERR00008, "Laajuustieto <1> on jo olemassa.", txtTieto1.Text, "", ""))
                    End If
                End If
            End If
        End If

        ' Variable checks run in order: the reserved name "X" (UCase makes "x" fail too), then
        ' forbidden characters, then a leading digit. DoesVariableContainForbittenMarks fills
        ' puVirheSelitys with the characters it found, which go into {0} of VIE00370.
        If Tarkastatiedot = True Then
            If priParametrisivu.Lomaketyyppi = clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta Then
                If UCase(txtTieto1.Text) = "X" Then
                    Tarkastatiedot = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00352, "Muuttuja X on varattu rakenteen määrälle.", "", "", ""))
                Else

                    If clsBOther.DoesVariableContainForbittenMarks(txtTieto1.Text, puVirheSelitys) = True Then
                        Tarkastatiedot = False
                        proApp.UIS.puMainForm.VirheKirjoita(-999997, String.Format(Resources.Resource.VIE00370, puVirheSelitys)) 'Muuttuja ei voi sisältää seuraavia merkkejä: {0}
                    Else
                        ' Substring(0, 1) is safe only because the required-field check above has
                        ' already rejected blank input. Moving this check before that one would
                        ' let an empty string throw.
                        If IsNumeric(txtTieto1.Text.Substring(0, 1)) Then
                            Tarkastatiedot = False
                            proApp.UIS.puMainForm.VirheKirjoita(-999997, Resources.Resource.VIE00371)
                        End If
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Loads the list page that matches the current type. Report headings, scope records and area
    ''' corrections go through helpers that pass their parent key. A type that matches no case
    ''' leaves the user on this form.
    ''' </summary>
    Private Sub SiirryTakaisin()

        Select Case priParametrisivu.Lomaketyyppi
            Case clsBtyypit.enuUpdateOtherType.eniYleHankeTyyppi
                proApp.UIS.puLoadPage.ProjectTypePageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleRahoitusMuoto
                proApp.UIS.puLoadPage.FinancingTypePageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleRakenneMitta
                proApp.UIS.puLoadPage.StructureTypeVariablePageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleToteutusMuoto
                proApp.UIS.puLoadPage.ExecutionTypePageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleTypeCategory
                proApp.UIS.puLoadPage.TypeCategoryPageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleCostCategory
                proApp.UIS.puLoadPage.CostCategoryPageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleAddressArea
                proApp.UIS.puLoadPage.AddressAreaPageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleTehtava
                proApp.UIS.puLoadPage.AssignmentPageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleReportHeading
                NaytaYleReportHeading()
            Case clsBtyypit.enuUpdateOtherType.eniYleYritys
                proApp.UIS.puLoadPage.CompanyPageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleProjektiRyhma
                proApp.UIS.puLoadPage.ProjectGroupPageLataa(Me)
            Case clsBtyypit.enuUpdateOtherType.eniYleLaajuustieto
                NaytaTaajuustiedot()
            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroup
                proApp.UIS.puLoadPage.AreaGroupPageLataa(Me)

            Case clsBtyypit.enuUpdateOtherType.eniYleAreaGroupCorrection
                NaytaAlueKertoimet()

        End Select

    End Sub
    ''' <summary>
    ''' Stores a fresh parameter object in the same shared store that Page_Load reads from, so the
    ''' report-heading page opens on the same YleNimikkeisto_ID.
    ''' </summary>
    Private Sub NaytaYleReportHeading()
        Dim puParams As New clsUIParameters.clsUIYleReportHeading

        puParams.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsUIParameters.uniCTFEnumParam.eniCTFPramYleReportHeading, puParams, 0)
        proApp.UIS.puLoadPage.YleReportHeadingPageLataa(Me)
    End Sub
    ''' <summary>
    ''' Passes YleAlue_ID directly to the page loader instead of through the shared store.
    ''' </summary>
    Private Sub NaytaAlueKertoimet()
        Dim puParams As New clsUIParameters.clsUIAreaPercents

        puParams.YleAlue_ID = priParametrisivu.YleAlue_ID
        proApp.UIS.puLoadPage.AreaPercentPageLataa(Me, puParams)
    End Sub
    ''' <summary>
    ''' Passes YleNimikkeisto_ID directly so the target page shows the scope records for the same
    ''' item list.
    ''' </summary>
    Private Sub NaytaTaajuustiedot()
        Dim puParams As New clsUIParameters.clsUIKeyQuantities

        puParams.YleNimikkeisto_ID = priParametrisivu.YleNimikkeisto_ID
        proApp.UIS.puLoadPage.KeyQuantitiesPageLataa(Me, puParams)
    End Sub

    ''' <summary>
    ''' Validation comes first, so Talleta never runs with blank or rejected input. Navigation
    ''' happens only after a successful save; otherwise the form stays up with its messages and the
    ''' user's typed values.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        If Tarkastatiedot() Then
            If Talleta() Then
                SiirryTakaisin()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaves without validating or saving; whatever was typed is discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SiirryTakaisin()
    End Sub
End Class
End Namespace
