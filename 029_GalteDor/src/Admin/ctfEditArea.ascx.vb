' An ASP.NET user control that creates or edits one area record. On first load it fetches its edit
' parameters (insert or edit mode and the record's ID) from the UI parameter store and saves them
' in ViewState, then reads them back from ViewState on later postbacks. The first render sets the
' heading and, in edit mode, fills the fields from a data reader. Saving checks the ID box, writes
' the record, turns duplicate-key errors into an "already exists" message and returns to the area
' page only on success.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports selranix.common
Imports GALNEMEX


Namespace Admin
Partial Public Class ctfEditArea
    Inherits SBUserControl
    ''' <summary>
    ''' Holds the edit mode and the ID being edited; the constructor sets a default so it is not
    ''' Nothing before Page_Load replaces it.
    ''' </summary>
    Private priParametrisivu As clsUIParameters.clsUIParamEditPage
    Public Sub New()
        priParametrisivu = New clsUIParameters.clsUIParamEditPage
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The presence of this flag tells a postback that the parameters are already in ViewState,
        ' so the store is queried only once per control lifetime.
        If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditArea, 0), clsUIParameters.clsUIParamEditPage)
            ' If the store returns Nothing, empty parameters are used so later property reads do
            ' not fail.
            If IsNothing(priParametrisivu) Then
                priParametrisivu = New clsUIParameters.clsUIParamEditPage
            End If
            priParametrisivu.AsetaViewStateen(ViewState)
            ViewState("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(ViewState)
        End If

        ' Filling only on the first request keeps what the user typed from being overwritten on
        ' postbacks.
        If Not IsPostBack Then
            LomakeTayta()
        End If

        txtID.Focus()
        txtCoverPercent.Attributes.Add("OnKeyPress", "return IsNumeric(event)")
        txtAreaIndex.Attributes.Add("OnKeyPress", "return IsNumeric(event)")

        Call AsetaDefaultButton()

    End Sub

    Private Sub AsetaDefaultButton()
        Call SetOnkeydown(txtID, cmdSave)
        Call SetOnkeydown(txtCoverPercent, cmdSave)
        Call SetOnkeydown(txtAreaIndex, cmdSave)
        Call SetOnkeydown(txtIndexDescription, cmdSave)
    End Sub

    Private Sub SetOnkeydown(ByVal vTextBox As Object, ByVal vButton As Object)
        ' The client ID of the button is passed to TrapKeydown, so a key pressed in the text box
        ' can be routed to that button.
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")
    End Sub

    Private Sub LomakeTayta()
        CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniProjects)

        If priParametrisivu.Edit_EditointiTila = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert Then
            lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00023, "Uusi alue", "", "", "")
        Else
            lblHeading.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00216, "Muokkaa aluetta", "", "", "")
            Call HaeTiedot()
        End If
    End Sub

    Private Sub HaeTiedot()
        Dim vBOther As clsBOther = New clsBOther
        Dim vSQL As String
        Dim vDR As System.Data.SqlClient.SqlDataReader = Nothing

        proApp.DB.OpenConnection()

        ' The ID is formatted into a SQL filter fragment that the data layer uses to select the
        ' single row.
        vSQL = "ID = " + SBWebYle.YLEFormatSQLS(priParametrisivu.Edit_Editoitavan_ID, True)
        vDR = vBOther.ReturnYleAlueDataReader(vSQL, "", False)

        If Not IsNothing(vDR) Then
            If vDR.Read Then
                txtID.Text = SBWebYle.YLEFormatS(vDR("ID"))
                txtCoverPercent.Text = CStr(SBWebYle.YLEFormatN(vDR("CoverPercent"), 5, Nothing, 0))
                chkDefault.Checked = SBWebYle.YLEFormatTF(vDR("Oletus"))
                txtAreaIndex.Text = CStr(SBWebYle.YLEFormatN(vDR("AreaIndex"), 5, Nothing, 0))
                txtIndexDescription.Text = SBWebYle.YLEFormatS(vDR("AreaIndexDescription"))
            End If
        End If

        ' The reader is closed before the connection, whether or not a row was found.
        If Not IsNothing(vDR) Then
            vDR.Close()
        End If

        proApp.DB.CloseConnection()

    End Sub

    Private Sub Tallenna()
        ' AndAlso short-circuits, so nothing is written when validation fails, and the page is
        ' left only after a successful write.
        If Tarkastatiedot() AndAlso TalletaTiedot() Then Takaisin()
    End Sub

    Private Function TalletaTiedot() As Boolean
        Dim vRet As Boolean
        Dim vBOther As clsBOther = New clsBOther()

        vRet = True

        ' The original ID is passed apart from txtID, so in edit mode the ID typed in the box may
        ' differ from the row's existing key.
        If Not vBOther.UpdateYleAlue(priParametrisivu.Edit_EditointiTila,
                                     txtID.Text,
                                     CDbl(SBWebYle.YLEFormatN(txtCoverPercent.Text, 5, Nothing, 0)),
                                     chkDefault.Checked,
                                     CDbl(SBWebYle.YLEFormatN(txtAreaIndex.Text, 5, Nothing, 0)),
                                     txtIndexDescription.Text,
                                     CStr(priParametrisivu.Edit_Editoitavan_ID)) Then
            vRet = False
        End If

        If Not vRet Then
            Select Case vBOther.SBErr.VirheNro
                ' These two error numbers are reported as a duplicate area; any other error is
                ' shown as the raw error object.
                Case -2147217873L, -2146232060L
                    proApp.UIS.puMainForm.VirheKirjoita(-999997L, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00246, "Area <1> already exists.", txtID.Text, "", ""))
                Case Else
                    proApp.UIS.puMainForm.VirheNayta(vBOther.SBErr)
            End Select
        End If

        Return vRet

    End Function

    Private Sub Takaisin()
        proApp.UIS.puLoadPage.AreaPageLataa(Me)
    End Sub

    Private Function Tarkastatiedot() As Boolean
        Dim vRet As Boolean = True

        ' Only the ID box is required; text made only of spaces is treated as empty.
        If Len(Trim(txtID.Text)) = 0 Then
            vRet = False
            proApp.UIS.puMainForm.VirheKirjoita(-999997L, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00247, "Enter area description.", "", "", ""))
        End If

        Return vRet
    End Function

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Call Tallenna()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves without validating or saving anything.
        Call Takaisin()
    End Sub
End Class
End Namespace
