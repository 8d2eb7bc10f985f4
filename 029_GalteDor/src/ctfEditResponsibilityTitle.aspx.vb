' Edits the code of one responsibility title belonging to a production library, through
' `priParams`, which `LoadParameters` fills on each request. On first load, `FillInformation`
' builds the heading from the library row and, in update mode, fills in the current code. On save,
' `CheckInformation` checks that the code is non-blank and unique within the library. `Save` then
' inserts or updates through `clsBProduction` on its own connection. `GoBack` returns to the
' responsibility title list. Errors travel in `SBFunctionErrorResult` objects and are shown
' through `VirheNayta`.
Imports talnotec.Common.Bus
Imports talnotec.db
Imports selranix.common
Imports System.Data.SqlClient
Imports System.Web.UI

Public Class ctfEditResponsibilityTitle
    Inherits SBUserControlWithParam(Of Admin.clsUIParameters.clsUIEditResponsibilityTitle)

    ''' <summary>
    ''' Parameters are loaded on every request because both the fill and the save paths read
    ''' `priParams`. The form is filled only on the first load, so a postback does not overwrite the
    ''' code the user typed.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditResponsibilityTitle)

        If Not IsPostBack Then
            Dim functionErrorResult As SBFunctionErrorResult = FillInformation()
            If Not functionErrorResult.HasError() Then
                txtCode.Focus()
            Else
                proApp.UIS.puMainForm.VirheNayta(functionErrorResult.SBErr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The heading combines the library ID and its `Selite`. For example, ID 12 and "Walls" give
    ''' "12 &gt; Walls". Exceptions are stored in the result instead of thrown, and `Page_Load`
    ''' displays them.
    ''' </summary>
    Private Function FillInformation() As SBFunctionErrorResult
        Dim result As New SBFunctionErrorResult
        Dim header As String

        Try
            Using entities As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                Dim libraryname = (From yl In entities.YleLitteranimikkeisto
                                   Where yl.ID = [priParams].ProductionLibraryID Select yl.YleNimikkeisto_ID, yl.NimikkeistoTyyppi, yl.Selite).FirstOrDefault()

                If Not IsNothing(libraryname) Then
                    header = String.Format("{0} > {1}", libraryname.YleNimikkeisto_ID, libraryname.Selite)
                Else
                    ' Saving is disabled when the library row is not found, so no title is written
                    ' against it. The heading still shows "?".
                    header = "?"
                    cmdSave.Enabled = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00005").ToString())
                End If

                Select Case [priParams].EditState
                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                        lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00002").ToString(), header)
                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                        Dim code As String = (From ed In entities.YleResponsibilityTitle
                                            Where ed.YleResponsibilityTitle_ID = [priParams].EditGuidID Select TitleCode = ed.Code).FirstOrDefault()

                        ' If no title matches `EditGuidID`, the heading label and text box keep
                        ' their markup values.
                        If Not IsNothing(code) Then
                            lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00003").ToString(), header)
                            txtCode.Text = code
                        End If
                End Select

            End Using
        Catch ex As Exception
            result.SBErr.SetError(ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' A failure to open the connection is recorded in the result, and no write is attempted. An
    ''' edit state other than insert or update writes nothing and returns no error.
    ''' </summary>
    Private Function Save() As SBFunctionErrorResult
        Dim result As New SBFunctionErrorResult

        Using sqlconn As New SqlConnection
            SBDB.OpenConnection(sqlconn, proApp.DB.ConnectionString).HasError(result.SBErr)
            If Not result.HasError Then
                Select Case [priParams].EditState
                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                        If clsBProduction.UpdateYleResponsibilityTitle([priParams].EditGuidID, txtCode.Text, sqlconn).HasError(result.SBErr) Then
                            Exit Select
                        End If
                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                        clsBProduction.InsertYleResponsibilityTitle([priParams].ProductionLibraryID, txtCode.Text, sqlconn).HasError(result.SBErr)
                End Select
            End If
        End Using

        Return result
    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        GoBack()
    End Sub

    ''' <summary>
    ''' The list page gets the library ID before it is loaded, so it reopens on the same library.
    ''' </summary>
    Private Sub GoBack()
        Dim parameters As New Admin.clsUIParameters.clsUIResponsibilityTitle
        With parameters
            .SelectedProcurementLibraryID = [priParams].ProductionLibraryID
        End With
        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniResponsibilityTitle, parameters, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniResponsibilityTitle)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        CheckAndSave()
    End Sub

    ''' <summary>
    ''' There are three outcomes. An exception is shown. A failed validation leaves the user on the
    ''' page with the messages `CheckInformation` already wrote. A passed validation saves, and the
    ''' page goes back only if the save succeeds.
    ''' </summary>
    Private Sub CheckAndSave()
        Dim result As SBFunctionResult(Of Boolean) = CheckInformation()

        If Not result.HasError Then
            If result.ReturnValue Then
                Dim functionErrorResult As SBFunctionErrorResult = Save()
                If Not functionErrorResult.HasError Then
                    GoBack()
                Else
                    proApp.UIS.puMainForm.VirheNayta(functionErrorResult.SBErr)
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
            ' Whitespace-only input counts as empty, so "   " trims to length 0 and is rejected.
            If Len(Trim(Me.txtCode.Text)) = 0 Then
                result.ReturnValue = False
                proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00001").ToString())
            End If

            If Not result.HasError AndAlso result.ReturnValue Then
                Using entities As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                    ' Titles of the same library with the same code are counted, except the row
                    ' with `EditGuidID`. This lets an update that keeps its own code pass, and any
                    ' other match blocks the save.
                    If (From title In entities.YleResponsibilityTitle
                        Where title.YleLitteraNimikkeisto_ID = [priParams].ProductionLibraryID And _
                            title.Code = txtCode.Text And _
                            title.YleResponsibilityTitle_ID <> [priParams].EditGuidID).Count <> 0 Then

                        proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00004").ToString())
                        result.ReturnValue = False
                    End If
                End Using
            End If
        Catch ex As Exception
            result.SBErr.SetError(ex)
        End Try

        Return result
    End Function

End Class
