' Runs a page step that either takes a settings backup or restores one from an uploaded file,
' depending on the BackUp flag of the parameter object. The parameters are fetched once and
' written to ViewState, then read back from it on each postback, so the mode survives round trips.
' The Next button validates the input, saves any upload to the temp directory, and passes the
' parameter object on to the backup page.
Namespace Admin
Public Class ctfUploadFile
	Inherits SBUserControl
	Dim priParametrisivu As New clsUIParameters.clsUIMaintenanceBackUp
#Region " Web Form Designer Generated Code "

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'TOITUTUSTEN HAKU NÄKYMÄTILASTA
		If IsNothing(Me.ViewState("VMY_VS_PARAM_ASETETTU")) Then
			priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuKontrolliLomakeTyyppi.eniSelectBackUpFile, 0), clsUIParameters.clsUIMaintenanceBackUp)
			' If no parameter page is returned, a default object is used so that later calls on it
			' do not fail on Nothing.
			If IsNothing(priParametrisivu) Then
				priParametrisivu = New clsUIParameters.clsUIMaintenanceBackUp
			End If
			priParametrisivu.AsetaViewStateen(Me.ViewState)
			Me.ViewState("VMY_VS_PARAM_ASETETTU") = -1
		Else
			priParametrisivu.LueViewStatesta(Me.ViewState)
		End If


		If Not IsPostBack Then
			HaeTiedot()
		End If
	End Sub


	'Kontrollien arvojen päivitys
	Private Sub HaeTiedot()
		CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
		tblUserInformation.Visible = False

		If priParametrisivu.BackUp Then
			lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00339, "Tee varmuuskopio", "", "", "")
			lblHelp.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00102, "Varmuuskopioi asetukset", "", "", "")
			lblFile.Visible = False
			inputFile.Visible = False
		Else
			lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00340, "Palauta varmuuskopio", "", "", "")
			lblHelp.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00103, "Palauta varmuuskopio", "", "", "")
			lblFile.Visible = True
			inputFile.Visible = True
			' Restoring needs no password confirmation, so the second field is hidden;
			' TarkistaTiedot compares the two fields only when backing up.
			txtPasswordAgain.Visible = False
			lblPasswordAgain.Visible = False
		End If
	End Sub

	Private Function Tallenna() As Boolean
		Dim sTiedosto As String
		Dim bTallenna As Boolean = True

		priParametrisivu.TiedostonSalasana = txtPassword.Text

		If Not priParametrisivu.BackUp Then
			sTiedosto = inputFile.PostedFile.FileName

			Try
				' The upload is stored under a name built from the current tick count plus .VKY
				' inside the temp directory.
				sTiedosto = proApp.TempDir & CType(Now.Ticks, String) & ".VKY"
				inputFile.PostedFile.SaveAs(sTiedosto)
				priParametrisivu.TiedostoNimi = sTiedosto
			Catch ex As Exception
				bTallenna = False
				' A failed save is recorded on the shared error object, which cmdNext_Click then
				' shows through VirheNayta.
				proApp.ERR.AsetaVirhe(-999997, ex.Message)
			End Try

		End If

		Return bTallenna
	End Function

	Private Function TarkistaTiedot() As Boolean
		Dim bTarkistaTiedot As Boolean = True

		If Not priParametrisivu.BackUp Then
			If Len(Trim(inputFile.PostedFile.FileName)) = 0 Then
				bTarkistaTiedot = False
				proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00323, "Valitse palautettava tiedosto.", "", "", ""))
			End If
		Else
			If txtPassword.Text <> txtPasswordAgain.Text Then
				bTarkistaTiedot = False
				proApp.UIS.puMainForm.VirheKirjoita(-999997, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00347, "Salasanan varmistus ei täsmää.", "", "", ""))
			End If
		End If

		Return bTarkistaTiedot
	End Function

	Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
		If TarkistaTiedot() Then
			If Tallenna() Then
				' The parameter object, now holding the password and any saved file name, is
				' handed on only after both validation and saving succeed.
				proApp.UIS.puLoadPage.MaintenanceBackUpPageLataa(Me, priParametrisivu)
			Else
				proApp.UIS.puMainForm.VirheNayta(proApp.ERR)
			End If
		End If
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
	End Sub

#End Region

End Class
End Namespace
