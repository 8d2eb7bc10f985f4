' Runs a web form for creating or editing one production rule: a text definition tied to a library
' of a given library type. Page_Load reads the form parameters first, and on the first request
' FillInformation fills the library dropdown and, when editing, the existing rule. Saving goes
' through CheckAndSave, which validates with CheckInformation, writes with Save, and on success
' returns to the rule library page through GoBack. All steps share priParams, whose EditState
' chooses between insert and update and whose EditNumericID names the rule.
Option Strict On
Option Explicit On

Imports talnotec.Common.Bus
Imports GalteDor.Admin.SBWebYleTyypit
Imports GalteDor.Admin.SBWEBUICombo
Imports talnotec.db
Imports GalteDor.Admin
Imports selranix.common
Imports GalteDor.Admin.clsBtyypit
Imports talnotec.Common.Prof

Partial Public Class ctfEditRule
    Inherits SBUserControlWithParam(Of Admin.clsUIParameters.clsUIEditProductionRule)

#Region "Page events"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Parameters must be loaded before anything else, because every later step reads
        ' priParams.
        Me.LoadParameters(enuKontrolliLomakeTyyppi.eniEditProductionRuleLibrary)

        ' The form is filled only on the first request, not on postbacks from the Save or Cancel
        ' buttons.
        If Not Me.IsPostBack Then
            Dim fnuResult As SBFunctionErrorResult = Me.FillInformation

            If Not fnuResult.HasError Then
                Me.txtDefinition.Focus()
            Else
                ' FillInformation catches exceptions and returns them in SBErr, so they are shown
                ' here instead of being thrown.
                proApp.UIS.puMainForm.VirheNayta(fnuResult.SBErr)
            End If
        End If
    End Sub

    Private Function FillInformation() As SBFunctionErrorResult
        Dim fnuResult As New SBFunctionErrorResult

        Try
            ' The entity context is built from the application's plain connection string,
            ' converted by ProductionEntitiesConnection, and disposed when the Using block ends.
            Using pcnYleEnt As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                '' Fill in the library combobox
                LisaaTietueComboon(ddlLibrary, Me.GetLocalResourceObject("VIE00007").ToString, "-1", -1)

                ' Only libraries of the type passed in the parameters are listed, ordered by
                ' YleNimikkeisto_ID, then Oletus, then Selite.
                Dim pluLibraries = (From yl In pcnYleEnt.YleLitteranimikkeisto _
                                        Where yl.NimikkeistoTyyppi = Me.priParams.ProductionLibraryType _
                                        Order By yl.YleNimikkeisto_ID, yl.Oletus, yl.Selite _
                                        Select New With {yl.ID, yl.YleNimikkeisto_ID, yl.Selite})

                For Each pcgSingleLibrary In pluLibraries
                    ' The shown text joins the two fields, so YleNimikkeisto_ID "A" with Selite
                    ' "Main" shows as "A > Main", while the item value is the library's ID.
                    Dim plsLibName As String = String.Format("{0} > {1}", pcgSingleLibrary.YleNimikkeisto_ID, pcgSingleLibrary.Selite)

                    LisaaTietueComboon(Me.ddlLibrary, plsLibName, SBFormat.BusToUi_Int(pcgSingleLibrary.ID), -1)
                Next


                Select Case Me.priParams.EditState
                    Case pnuDataBaseOperation.pniDataBaseOperationInsert
                        Me.lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00002").ToString)

                    Case pnuDataBaseOperation.pniDataBaseOperationUpdate
                        Dim pclExistingRule = (From s In pcnYleEnt.YleSaannosto _
                                               Where s.ID = Me.priParams.EditNumericID _
                                               Select New With {s.Selite, s.YleLitteranimikkeisto_ID}).FirstOrDefault()


                        ' If no rule has EditNumericID, the heading and the fields are left as
                        ' they are, but the library dropdown is still disabled below.
                        If Not IsNothing(pclExistingRule) Then
                            Me.lblHeading2.Text = Me.GetLocalResourceObject("VIE00003").ToString
                            TaytaInputComboon(Me.ddlLibrary, "", SBFormat.BusToUi_Int(pclExistingRule.YleLitteranimikkeisto_ID), False, False)
                            Me.txtDefinition.Text = pclExistingRule.Selite
                        End If

                        ' The library is locked in update mode because UpdateYleSaannosto in Save
                        ' receives only the rule ID and text, so a changed library would not be
                        ' stored.
                        Me.ddlLibrary.Enabled = False
                End Select
            End Using

        Catch f As Exception
            fnuResult.SBErr.SetError(f)
        End Try

        Return fnuResult
    End Function

    Private Function Save() As SBFunctionErrorResult
        Dim fnuResult As New SBFunctionErrorResult
        Dim plnRuleID As Integer

        Dim plnNimikkeistoID As Integer = SBFormat.UiToBus_Int(Me.ddlLibrary.SelectedItem.Value)
        Dim pclSQLCon As New SqlClient.SqlConnection

        Using pclSQLCon
            ' The next check reads fnuResult, so a failure to open is expected to come back
            ' through the SBErr passed here, and then neither branch runs.
            SBDB.OpenConnection(pclSQLCon, proApp.DB.ConnectionString).HasError(fnuResult.SBErr)

            If Not fnuResult.HasError Then
                Select Case Me.priParams.EditState
                    Case pnuDataBaseOperation.pniDataBaseOperationInsert
                        Dim pluInsertNewRuleResult As SBFunctionResult(Of Integer) = clsBYle.InsertYleSaannosto(plnNimikkeistoID, _
                                                            Me.txtDefinition.Text, _
                                                            pclSQLCon, _
                                                            Nothing)

                        If Not pluInsertNewRuleResult.HasError(fnuResult.SBErr) Then
                            plnRuleID = pluInsertNewRuleResult.ReturnValue

                            ' The new ID is written back into the parameters and saved, so the
                            ' stored form state refers to the rule that now exists.
                            Me.priParams.EditNumericID = plnRuleID

                            Me.SaveParameters(enuKontrolliLomakeTyyppi.eniEditProductionRuleLibrary)
                        End If

                    Case pnuDataBaseOperation.pniDataBaseOperationUpdate
                        Dim pluUpdateRuleResult As SBFunctionErrorResult = clsBYle.UpdateYleSaannosto(Me.priParams.EditNumericID, _
                                                            Me.txtDefinition.Text, _
                                                            pclSQLCon, _
                                                            Nothing)

                        If Not pluUpdateRuleResult.HasError(fnuResult.SBErr) Then
                            plnRuleID = Me.priParams.EditNumericID
                        End If

                End Select
            End If
        End Using

        Return fnuResult
    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.GoBack()
    End Sub

    Private Sub GoBack()
        ' The list page gets a new parameter object carrying only the library type, so it opens on
        ' the same type of library that was being edited.
        Dim pclParams As New Admin.clsUIParameters.clsUIProductionRuleLibrary
        pclParams.ProductionLibraryType = Me.priParams.ProductionLibraryType

        'save parameters
        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsCTFCoreyleyspaikat.enuTCMUserControls.ucEditProductionRule, pclParams, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, enuKontrolliLomakeTyyppi.eniProductionRuleLibrary)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Me.CheckAndSave()
    End Sub

    Private Sub CheckAndSave()
        'check the information
        Dim fnuResult As SBFunctionResult(Of Boolean) = Me.CheckInformation

        ' A validation failure is not an error: it comes back as ReturnValue False after
        ' CheckInformation has already written its message, so nothing more is shown here.
        If Not fnuResult.HasError Then
            'if all ok then save it
            If fnuResult.ReturnValue Then
                Dim fnuSaveResult As SBFunctionErrorResult = Me.Save

                If Not fnuSaveResult.HasError Then
                    'go back
                    Me.GoBack()
                Else
                    proApp.UIS.puMainForm.VirheNayta(fnuSaveResult.SBErr)
                End If
            End If
        Else
            proApp.UIS.puMainForm.VirheNayta(fnuResult.SBErr)
        End If
    End Sub

    Private Function CheckInformation() As SBFunctionResult(Of Boolean)
        'library must be selected
        'the definition can't be empty
        Dim plnNimikkeistoID As Integer
        ' The result starts as True, and each check below can only set it to False.
        Dim fnuResult As New SBFunctionResult(Of Boolean) With {.ReturnValue = True}

        Try
            'No library selected
            If Me.ddlLibrary.SelectedIndex = 0 Then
                fnuResult.ReturnValue = False

                'Select the library
                proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00006").ToString)
            Else
                plnNimikkeistoID = SBFormat.UiToBus_Int(Me.ddlLibrary.SelectedItem.Value)
            End If

            'Check whether the text is empty
            If Not fnuResult.HasError AndAlso fnuResult.ReturnValue Then
                ' Whitespace-only text counts as empty here, but the duplicate check below
                ' compares the untrimmed text.
                If Len(Trim(Me.txtDefinition.Text)) = 0 Then
                    fnuResult.ReturnValue = False

                    proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00001").ToString)
                End If
            End If

            'check whether there already exists one rule with the same definition in the library
            If Not fnuResult.HasError AndAlso fnuResult.ReturnValue Then
                Using pcnYleEnt As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                    ' Excluding the current ID lets an edited rule keep its own text. For example,
                    ' if rule 12 in library 5 has text "X", updating rule 12 with "X" finds no
                    ' match, while inserting "X" into library 5 finds rule 12 and fails.
                    Dim pclRules = From s In pcnYleEnt.YleSaannosto _
                                            Where ((s.YleLitteranimikkeisto_ID = plnNimikkeistoID) And _
                                                   (s.Selite = Me.txtDefinition.Text) And _
                                                   (s.ID <> Me.priParams.EditNumericID))

                    If pclRules.Count > 0 Then
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00004").ToString)
                        fnuResult.ReturnValue = False
                    End If
                End Using
            End If
        Catch f As Exception
            ' Exceptions from the query or the dropdown are stored in SBErr, and CheckAndSave
            ' shows them instead of saving.
            fnuResult.SBErr.SetError(f)
        End Try

        CheckInformation = fnuResult
    End Function
#End Region

End Class
