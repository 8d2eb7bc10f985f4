' Edits one production-library record for one of three library types, in insert or update mode
' taken from the control's parameters. A record is a YleLitteranimikkeisto row tied to a
' YleNimikkeisto ID, with a definition text and a default flag. On first load, Page_Load sets
' labels and FillInformation fills the library drop-down and, in update mode, the stored values.
' Saving runs CheckInformation, then Save, then GoBack, so input that fails a check keeps the user
' on the form with messages written to the main form. Insert mode adds a placeholder entry at the
' top of the drop-down, and the index check in CheckInformation depends on it.
Imports talnotec.Common.Bus
Imports talnotec.Common.Bus.SBNumericTyypit
Imports talnotec.Common.Bus.SBStringTyypit
Imports talnotec.db
Imports System.Web.UI.WebControls
Imports selranix.common

Public Class ctfEditProductionLibrary
    Inherits SBUserControlWithParam(Of GalteDor.Admin.clsUIParameters.clsUIEditProductionLibrary)

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Parameters must be loaded before anything reads priParams, on postbacks as well, because
        ' the save and cancel handlers use EditState, ProductionLibraryType and EditNumericID.
        LoadParameters(GalteDor.Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLibrary)
        ' Controls are filled only on the first request; on postbacks the drop-down, text box and
        ' check box keep the user's entries from view state.
        If Not IsPostBack Then
            Select Case priParams.ProductionLibraryType
                Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_COMMON
                    lblDefinition.Text = GetLocalResourceObject("VIE00014").ToString()
                Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_EPISODES
                    lblDefinition.Text = GetLocalResourceObject("VIE00015").ToString()
                Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_PLANT
                    lblDefinition.Text = GetLocalResourceObject("VIE00016").ToString()
            End Select
            ' Database or lookup failures are caught inside FillInformation and come back here as
            ' an error result, which is shown on the main form instead of breaking the page.
            Dim oError = FillInformation()
            If oError.HasError Then
                proApp.UIS.puMainForm.VirheNayta(oError.SBErr)
            End If
            Return
        End If
    End Sub

    Private Function FillInformation() As SBFunctionErrorResult
        Dim oError As New SBFunctionErrorResult
        ' True only in insert mode, where FillLibraryCombo adds the placeholder entry before the
        ' library IDs.
        Dim lEnSwitchValue As Boolean = (priParams.EditState = GalteDor.Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert)

        Try
            ' One entity context serves both the combo fill and the update-mode lookup, and the
            ' Using block disposes it even when an exception is caught below.
            Using oProductionEntities As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                FillLibraryCombo(oProductionEntities, lEnSwitchValue)
                Select Case priParams.EditState
                    Case GalteDor.Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                        Select Case priParams.ProductionLibraryType
                            Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_COMMON
                                lblHeading2.Text = GetLocalResourceObject("VIE00004").ToString()
                            Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_EPISODES
                                lblHeading2.Text = GetLocalResourceObject("VIE00008").ToString()
                            Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_PLANT
                                lblHeading2.Text = GetLocalResourceObject("VIE00009").ToString()
                        End Select
                        ' A new record starts with the library named by the OletusNimikkeisto
                        ' setting preselected.
                        GalteDor.Admin.SBWEBUICombo.TaytaInputComboon(Me.ddlLibrary, "", proApp.Settings.OletusNimikkeisto, False, False)
                        txtDefinition.Focus()
                    Case GalteDor.Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                        ' Only the first row whose ID equals EditNumericID is read; if none exists
                        ' the form stays empty apart from the drop-down, and no error is raised.
                        Dim lLibraryItems = (From l In oProductionEntities.YleLitteranimikkeisto Where l.ID = priParams.EditNumericID Select l.YleNimikkeisto_ID, l.Selite, l.NimikkeistoTyyppi, l.Oletus).FirstOrDefault
                        If Not IsNothing(lLibraryItems) Then
                            Select Case priParams.ProductionLibraryType
                                Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_COMMON
                                    lblHeading2.Text = String.Format(GetLocalResourceObject("VIE00005").ToString(), lLibraryItems.Selite)
                                Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_EPISODES
                                    lblHeading2.Text = String.Format(GetLocalResourceObject("VIE00006").ToString(), lLibraryItems.Selite)
                                Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_PLANT
                                    lblHeading2.Text = String.Format(GetLocalResourceObject("VIE00007").ToString(), lLibraryItems.Selite)
                            End Select
                            ' Preselects the stored library ID in the drop-down.
                            GalteDor.Admin.SBWEBUICombo.TaytaInputComboon(Me.ddlLibrary, "", lLibraryItems.YleNimikkeisto_ID, False, True)
                            Me.txtDefinition.Text = lLibraryItems.Selite
                            ' The stored Oletus value is converted to a Boolean through SBFormat
                            ' before it sets the default check box.
                            Me.chkDefault.Checked = SBFormat.RecoToBus_TF(lLibraryItems.Oletus)
                        End If
                End Select
            End Using
        Catch ex As Exception
            ' The exception is stored in the result rather than rethrown, so Page_Load decides how
            ' to show it.
            oError.SBErr.SetError(ex)
        End Try
        Return oError
    End Function

    Private Sub FillLibraryCombo(ByVal voProdEntities As ProductionEntities, ByVal vAddEmptySelection As Boolean)
        If vAddEmptySelection Then
            ' Placeholder with value "-1" at index 0, so in insert mode index 0 means no library
            ' has been chosen.
            GalteDor.Admin.SBWEBUICombo.LisaaTietueComboon(Me.ddlLibrary, GetLocalResourceObject("VIE00010").ToString(), "-1", -1)
        End If
        ' Each library ID serves as both the text and the value of its drop-down entry, ordered by
        ' ID.
        Dim items = From yn In voProdEntities.YleNimikkeisto Order By yn.ID Select yn.ID
        For Each lItem In items
            GalteDor.Admin.SBWEBUICombo.LisaaTietueComboon(Me.ddlLibrary, lItem, lItem, -1)
        Next lItem
    End Sub


    Private Sub Save()
        ' The library type and the selected library are both passed to the insert and to the
        ' default fix-up, so they act on the same type.
        Dim lProdLibraryType As Short = priParams.ProductionLibraryType
        Dim lLetterLibraryID As Int32
        Dim lLibrary As String = ddlLibrary.SelectedValue
        Using lCon = proApp.DB.ReturnConnection()
            Select Case priParams.EditState
                Case GalteDor.Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                    ' The insert returns the new record's ID, which the default fix-up below
                    ' needs.
                    lLetterLibraryID = clsBProduction.InsertLetterLibrary(lLibrary, lProdLibraryType, chkDefault.Checked, txtDefinition.Text, lCon)
                Case GalteDor.Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                    clsBProduction.UpdateLetterLibrary(priParams.EditNumericID, lLibrary, lProdLibraryType, chkDefault.Checked, txtDefinition.Text, lCon)
                    ' In update mode the edited record keeps its existing ID.
                    lLetterLibraryID = priParams.EditNumericID
            End Select

            ' This runs after the insert or update so that FixDefaultLetterLibraryValues receives
            ' the ID of the record just saved, together with its library and type.
            If chkDefault.Checked = True Then
                clsBProduction.FixDefaultLetterLibraryValues(lLetterLibraryID, lLibrary, lProdLibraryType, lCon)
            End If
            ' The connection is closed explicitly before the Using block disposes it.
            talnotec.db.SBDB.CloseConnection(lCon)
        End Using
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        GoBack()
    End Sub

    Private Sub GoBack()
        Dim lpParams As New GalteDor.Admin.clsUIParameters.clsUIProductionLibraryTypePage
        lpParams.ProductionLibraryType = priParams.ProductionLibraryType
        ' Stores parameters for the library-type page with the same ProductionLibraryType, so the
        ' list returned to shows the type that was being edited.
        proApp.UIS.puCTFParameters.ParametriSivuAseta(GalteDor.Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibraryType, lpParams, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, GalteDor.Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionLibrary)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        CheckAndSave()
    End Sub

    Private Function CheckAndSave() As SBFunctionErrorResult
        Dim oError As New SBFunctionErrorResult
        Try
            ' Save and GoBack run only when every check passes; a failed check leaves the form as
            ' it is, with its messages already written.
            If CheckInformation() Then
                Save()
                GoBack()
            End If
        Catch ex As Exception
            ' Exceptions from validation, saving or navigation are shown on the main form, and
            ' because GoBack comes after Save, a failed save keeps the user on this form.
            proApp.UIS.puMainForm.VirheNayta(ex)
        End Try
        Return oError
    End Function

    Private Function CheckInformation() As Boolean
        Dim lOK As Boolean = True
        ' Lowest SelectedIndex that still counts as no selection: 0 in insert mode, because of the
        ' placeholder, and -1 in update mode, where index 0 is a real library ID.
        Dim lEnSwitchValue As Int32
        Select Case priParams.EditState
            Case GalteDor.Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                lEnSwitchValue = 0
            Case GalteDor.Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                lEnSwitchValue = -1
        End Select
        ' Example: in insert mode with the placeholder selected, 0 <= 0 fails the check; in update
        ' mode, selecting the first library gives 0 <= -1, which passes.
        If Me.ddlLibrary.SelectedIndex <= lEnSwitchValue Then
            lOK = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00001").ToString())
        End If

        If lOK = True Then
            ' A definition made only of spaces is rejected because the text is trimmed before its
            ' length is checked.
            If Len(Trim(Me.txtDefinition.Text)) = 0 Then
                lOK = False
                proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00003").ToString())
            End If
        End If

        If lOK = True Then
            Dim lLibrary As String = ddlLibrary.SelectedValue
            Using lProductionEntities As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                ' Counts other records of the same library and type with exactly the same
                ' definition text, leaving out the record being edited by excluding its ID; the
                ' text is compared untrimmed.
                Dim lCount As Int32 = (From yl In lProductionEntities.YleLitteranimikkeisto Where yl.YleNimikkeisto_ID = lLibrary And yl.NimikkeistoTyyppi = priParams.ProductionLibraryType And yl.Selite = Me.txtDefinition.Text And yl.ID <> priParams.EditNumericID Select yl).Count
                If lCount > 0 Then
                    ' This literal stays as the message only when the type matches none of the
                    ' three cases below.
                    Dim lMessage = "Laskentanimikkeistöllä ei voi olla kahta samannimistä aikataulunimikkeistöä. Muuta nimi ja tallenna uudelleen."
                    Select Case priParams.ProductionLibraryType
                        Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_COMMON
                            lMessage = GetLocalResourceObject("VIE00011").ToString()
                        Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_EPISODES
                            lMessage = GetLocalResourceObject("VIE00012").ToString()
                        Case GalteDor.Admin.SBWebYleTyypit.pnuProductionLibrary.enuPRODTYPE_PLANT
                            lMessage = GetLocalResourceObject("VIE00013").ToString()
                    End Select
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, lMessage)
                    lOK = False
                End If
            End Using
        End If
        ' True only when the selection, definition and uniqueness checks all passed; the checks
        ' stop at the first failure, so at most one message is written.
        Return lOK
    End Function

End Class
