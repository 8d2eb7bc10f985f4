' On the first request the page's parameters are taken from the shared parameter store (or created
' empty) and copied into ViewState, and later postbacks restore them from there. The labels are
' filled once, on the first request. Import checks that a file was picked, saves the upload to a
' temporary file and then opens the production letter page, passing the library ID, the library
' type and the saved file's path as ExportFilename. Cancel opens the same page with the same
' library values and an empty ExportFilename.
Namespace Admin
Partial Class ctfSelectLetterExportFile
    Inherits SBUserControl

    Private priParametrisivu As New clsUIParameters.clsUISelectLetterExportFile

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag key is missing only before the parameters have been copied into ViewState.
        ' Setting it to -1 (True in VB) makes every later postback read the parameters back
        ' instead of fetching them from the store again.
        If IsNothing(Me.ViewState.Item("VMY_VS_PARAM_ASETETTU")) Then
            priParametrisivu = CType(proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsBtyypit.enuCTFParam.eniSelectLetterExportFile, 0), clsUIParameters.clsUISelectLetterExportFile)
            ' The fallback covers only a Nothing result. A stored object of another type would
            ' already have failed in the CType above.
            If IsNothing(priParametrisivu) = True Then priParametrisivu = New clsUIParameters.clsUISelectLetterExportFile
            priParametrisivu.AsetaViewStateen(Me.ViewState)
            Me.ViewState.Item("VMY_VS_PARAM_ASETETTU") = -1
        Else
            priParametrisivu.LueViewStatesta(Me.ViewState)
        End If
        If Not IsPostBack Then
            HaeTiedot()
        End If
    End Sub


    Private Sub HaeTiedot()
        Me.CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
        Me.lblHeading2.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00406, "Tuo nimikkeistö", "", "", "")
        ' The library description from the parameters replaces the <1> placeholder in the help
        ' text.
        Me.lblHelp.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00408, "Valitse paikallinen Excel-tiedosto, jonka sisältö luetaan valittuun nimikkeistöön ""<1>"". Sisäänluku poistaa nimikkeistön olemassa olevat litterat.", priParametrisivu.ProductionLibraryDescription, "", "")
        Me.lblFile.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00418, "Tiedosto", "", "", "")
        lblFile.Visible = True
        inputFile.Visible = True
        Me.cmdImport.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00411, "Tuo", "", "", "")
        Me.cmdCancel.Text = SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00412, "Peru", "", "", "")
    End Sub

    Private Function Tallenna() As Boolean
        Dim lblnOK As Boolean
        Dim lvsTiedosto As String

        lblnOK = True

        Dim lstrPWPath As String

        lstrPWPath = Me.inputFile.PostedFile.FileName

        Try
            ' The name is the temp directory followed directly by the current tick count and
            ' ".tmp", for example TempDir & "638000000000000000" & ".tmp". No separator is added,
            ' so TempDir must already end with one.
            lvsTiedosto = proApp.TempDir & Now.Ticks & ".tmp"
            Me.inputFile.PostedFile.SaveAs(lvsTiedosto)
            ' Filename is set only after SaveAs succeeds. On an exception the message is stored in
            ' proApp.ERR and False is returned, so the caller shows the error.
            priParametrisivu.Filename = lvsTiedosto
        Catch ex As Exception
            lblnOK = False
            proApp.ERR.AsetaVirhe(clsBoGlobals.enuYleError.eniNotImplemented, ex.Message)
        End Try
        Return lblnOK

    End Function

    Private Function TarkistaTiedot() As Boolean
        Dim lblnOK As Boolean = True

        ' A name that is blank or only spaces counts as no file chosen.
        If Len(Trim(inputFile.PostedFile.FileName)) = 0 Then
            lblnOK = False
            proApp.ERR.AsetaVirhe(clsBoGlobals.enuYleError.eniNotImplemented, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00323, "Valitse palautettava tiedosto.", "", "", ""))

        End If

        Return lblnOK
    End Function

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim lblnOK As Boolean
        Dim lLetterParameters As clsUIParameters.clsUIProductionLetter

        ' Validation runs before saving, so nothing is written to disk when no file was chosen.
        ' Either failure shows the errors gathered in proApp.ERR and leaves the user on this page.
        lblnOK = TarkistaTiedot()
        If lblnOK = True Then
            lblnOK = Tallenna()
            If lblnOK = True Then
                lLetterParameters = New clsUIParameters.clsUIProductionLetter()
                lLetterParameters.SelectedProductionLibraryID = priParametrisivu.ProductionLibraryID
                lLetterParameters.ProductionLibraryType = priParametrisivu.ProductionLibraryType
                lLetterParameters.ExportFilename = priParametrisivu.Filename

                ' The production letter parameters are stored under slot 0 before the page switch,
                ' so the target page can read them when it loads.
                proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuCTFParam.eniProductionLetter, lLetterParameters, 0)
                proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter)
            Else
                proApp.UIS.puMainForm.VirheNayta(proApp.ERR)
            End If
        Else
            proApp.UIS.puMainForm.VirheNayta(proApp.ERR)
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Dim lLetterParameters As clsUIParameters.clsUIProductionLetter
        lLetterParameters = New clsUIParameters.clsUIProductionLetter()
        lLetterParameters.SelectedProductionLibraryID = priParametrisivu.ProductionLibraryID
        lLetterParameters.ProductionLibraryType = priParametrisivu.ProductionLibraryType
        ' The library ID and type are passed back unchanged with no saved file name, so no
        ' uploaded file goes to the production letter page.
        lLetterParameters.ExportFilename = String.Empty

        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuCTFParam.eniProductionLetter, lLetterParameters, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLetter)
    End Sub
End Class
End Namespace
