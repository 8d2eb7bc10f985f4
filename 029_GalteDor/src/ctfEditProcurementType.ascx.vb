' Creates or edits a procurement type code under a production library, with the edit state in the
' control's parameters choosing between insert and update. On first load it reads the library
' title and, for an update, the existing code through the entity context, then fills the heading
' and the text box. Saving validates first, then opens a SQL connection and calls the
' business-layer insert or update. After a successful save or a cancel, it returns to the
' procurement type list for the same library. Errors are gathered in result objects and shown on
' the main form.
Option Strict On
Option Explicit On

Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Data.SqlClient
Imports System.Linq

Imports talnotec.Common.Bus
Imports GalteDor.Admin
Imports talnotec.db
Imports selranix.common

Public Class ctfEditProcurementType
    Inherits SBUserControlWithParam(Of clsUIParameters.clsUIEditProcurementType)

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every load, postbacks included, so priParams is filled before any handler or
        ' helper reads it.
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProcurementType)
        If Not IsPostBack Then
            Dim result As SBFunctionErrorResult = FillInformation()
            If Not result.HasError Then
                txtCode.Focus()
            Else
                proApp.UIS.puMainForm.VirheNayta(result.SBErr)
            End If
        End If
    End Sub

    Private Function FillInformation() As SBFunctionErrorResult
        Dim result As New SBFunctionErrorResult

        Try
            Dim libTitle As String
            Using ctx As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                Dim libdef = (From yl In ctx.YleLitteranimikkeisto Where yl.ID = priParams.ProductionLibraryID _
                                                                                       Select New With {yl.YleNimikkeisto_ID, yl.NimikkeistoTyyppi, yl.Selite}).FirstOrDefault
                ' When the library row is missing, the heading shows "?" as the title, saving is
                ' disabled, and a message is written. The heading is still set below.
                If Not IsNothing(libdef) Then
                    libTitle = String.Format("{0} > {1}", libdef.YleNimikkeisto_ID, libdef.Selite)
                Else
                    libTitle = "?"
                    cmdSave.Enabled = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00005").ToString())
                End If

                Select Case priParams.EditState
                    Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                        lblHeading2.Text = String.Format(GetLocalResourceObject("VIE00002").ToString(), libTitle)
                    Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                        Dim code As String
                        code = (From ed In ctx.YleProcurementType Where ed.YleProcurementType_ID = priParams.EditGuidID Select ProcurementCode = ed.Code).FirstOrDefault
                        ' If the edited record no longer exists, the heading is left unchanged and
                        ' the code box stays empty.
                        If Not IsNothing(code) Then
                            lblHeading2.Text = String.Format(GetLocalResourceObject("VIE00003").ToString(), libTitle)
                            txtCode.Text = code
                        End If

                End Select
            End Using

        Catch ex As Exception
            result.SBErr.SetError(ex)
        End Try

        Return result

    End Function

    Private Function Save() As SBFunctionErrorResult
        Dim result As New SBFunctionErrorResult


        Using conn As New SqlConnection
            ' HasError copies any connection failure into result.SBErr, and then both database
            ' branches are skipped. No Try/Catch surrounds this method, so an exception from the
            ' insert or update calls reaches the click handler.
            SBDB.OpenConnection(conn, proApp.DB.ConnectionString).HasError(result.SBErr)
            If Not result.HasError Then
                Select Case priParams.EditState
                    Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                        clsBProduction.InsertYleProcurementType(priParams.ProductionLibraryID, txtCode.Text, conn).HasError(result.SBErr)
                    Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                        clsBProduction.UpdateYleProcurementType(priParams.EditGuidID, txtCode.Text, conn).HasError(result.SBErr)
                End Select
            End If
        End Using

        Return result
    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        GoBack()
    End Sub

    Private Sub GoBack()
        Dim page As New clsUIParameters.clsUIProcurementType

        ' The library ID is passed to the list form's parameters so that the list reopens on the
        ' same library.
        page.SelectedProcurementLibraryID = priParams.ProductionLibraryID
        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProcurementType, page, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProcurementType)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        CheckAndSave()
    End Sub

    Private Sub CheckAndSave()
        Dim result As SBFunctionResult(Of Boolean)
        Dim result2 As SBFunctionErrorResult

        result = CheckInformation()
        If Not result.HasError Then
            ' A False value means validation failed and its messages were already written with
            ' VirheKirjoita. Nothing is saved, and the user stays on this form.
            If result.ReturnValue Then
                result2 = Save()
                If Not result2.HasError Then
                    GoBack()
                Else
                    proApp.UIS.puMainForm.VirheNayta(result2.SBErr)
                End If
            End If
        Else
            proApp.UIS.puMainForm.VirheNayta(result.SBErr)
        End If

    End Sub

    Private Function CheckInformation() As SBFunctionResult(Of Boolean)
        Dim result As New SBFunctionResult(Of Boolean)
        result.ReturnValue = True

        Try
            'Tarkistetaan, että tallennettavat tiedot ovat oikean muotoisia

            If Len(Trim(txtCode.Text)) = 0 Then
                result.ReturnValue = False
                proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00001").ToString())
            End If

            If Not result.HasError AndAlso result.ReturnValue Then
                Dim productioncode As Integer
                Using ctx As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                    ' Counts rows in the same library with the same code, leaving out the row
                    ' being edited. For example, editing record A and keeping its code "X" gives a
                    ' count of 0 and passes. If another record B in that library already has "X",
                    ' the count is 1 and validation fails.
                    productioncode = (From [title] In ctx.YleProcurementType Where [title].YleLitteraNimikkeisto_ID = priParams.ProductionLibraryID _
                        And [title].Code = txtCode.Text And [title].YleProcurementType_ID <> priParams.EditGuidID).Count
                    If productioncode <> 0 Then
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00004").ToString())
                        result.ReturnValue = False
                    End If
                End Using
            End If
        Catch ex As Exception
            ' On an exception, CheckAndSave sees HasError and shows the error instead of saving,
            ' whatever ReturnValue holds.
            result.SBErr.SetError(ex)
        End Try

        Return result

    End Function
End Class
