' Serves as the edit form for one resource title's code within a production library, handling both
' insert and update depending on the edit state in priParams. On the first load, FillInformation
' builds the heading from the library record and, when updating, pre-fills the stored code. The
' Save button runs CheckInformation, then Save, then GoBack. CheckInformation rejects a blank code
' or one already used in the same library. Cancel skips straight to GoBack, which returns to the
' resource list for the same library.
Imports talnotec.Common.Bus
Imports talnotec.db

Public Class ctfEditResourceTitle
    Inherits SBUserControlWithParam(Of Admin.clsUIParameters.clsUIEditScheduleResource)

    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblCode As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtCode As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button

#Region "  Page load  "
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This runs on every request, postbacks included, ahead of the fill and the click handlers
        ' that read priParams.
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleResource)

        ' Filling only on the first request keeps a code typed by the user from being overwritten
        ' by the stored value on postback.
        If Not IsPostBack Then
            Dim loRes As SBFunctionErrorResult = FillInformation()

            If Not loRes.HasError() Then
                Me.txtCode.Focus()
            Else
                proApp.UIS.puMainForm.VirheNayta(loRes.SBErr)
            End If
        End If
    End Sub

    Private Function FillInformation() As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Try
            Dim loScheduleName As String

            Using loDB As New selranix.common.ProductionEntities(selranix.common.ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                ' The library's identifier and description form the heading text; for example, A1
                ' and Main give "A1 > Main".
                Dim loLibrary = (From yl In loDB.YleLitteranimikkeisto Where yl.ID = priParams.ProductionLibraryID Select yl.YleNimikkeisto_ID, yl.NimikkeistoTyyppi, yl.Selite).FirstOrDefault
                If Not IsNothing(loLibrary) Then
                    loScheduleName = String.Format("{0} > {1}", loLibrary.YleNimikkeisto_ID, loLibrary.Selite)
                Else
                    loScheduleName = "?"
                    ' Without a library record, saving is blocked and the heading shows "?" in
                    ' place of the name.
                    Me.cmdSave.Enabled = False
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00005").ToString())
                End If

                ' An edit state other than insert or update leaves the heading and code box
                ' untouched.
                Select Case priParams.EditState
                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                        Me.lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00002").ToString(), loScheduleName)

                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                        Dim lid As String = (From ed In loDB.YleResourceTitle Where ed.YleResourceTitle_ID = priParams.EditGuidID Select ed.Code).FirstOrDefault
                        ' If no title matches the edited ID, the heading stays unset and the code
                        ' box stays empty.
                        If Not IsNothing(lid) Then

                            Me.lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00003").ToString(), loScheduleName)

                            Me.txtCode.Text = lid
                        End If
                End Select
            End Using
        Catch ex As Exception
            ' Errors are returned in the result rather than thrown; Page_Load shows them.
            loRes.SBErr.SetError(ex)
        End Try

        Return loRes
    End Function
#End Region


#Region "  Save  "
    Private Function Save() As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult

        Using loConnection As New SqlClient.SqlConnection
            ' The result's error holder is passed in, so a failed open is recorded there and the
            ' check below skips the write.
            SBDB.OpenConnection(loConnection, proApp.DB.ConnectionString).HasError(loRes.SBErr)

            If Not loRes.HasError() Then
                ' Only insert and update write anything; any other state returns a result with no
                ' error and no change.
                Select Case priParams.EditState
                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                        selranix.common.clsBProduction.UpdateYleResourceTitle(priParams.EditGuidID, Me.txtCode.Text, loConnection).HasError(loRes.SBErr)
                    Case Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                        selranix.common.clsBProduction.InsertYleResourceTitle(priParams.ProductionLibraryID, Me.txtCode.Text, loConnection).HasError(loRes.SBErr)
                End Select
            End If

        End Using

        Return loRes
    End Function
#End Region

#Region "  Cancel  "
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        GoBack()
    End Sub

    Private Sub GoBack()
        Dim loParam As New Admin.clsUIParameters.clsUIResourceTitle
        ' Passing the library ID back makes the list page open on the same library the user came
        ' from.
        loParam.SelectedScheduleLibraryID = priParams.ProductionLibraryID

        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.enuWebSivutyypit.wstScheduleResource, loParam, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleResource)
    End Sub
#End Region
#Region "  Save  "
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        CheckAndSave()
    End Sub

    Private Sub CheckAndSave()
        Dim loRes As SBFunctionResult(Of Boolean) = CheckInformation()

        If Not loRes.HasError() Then
            ' A False value without an error means validation failed; its messages were already
            ' written, so nothing more is shown here.
            If loRes.ReturnValue = True Then
                Dim loRes2 As SBFunctionErrorResult = Save()

                If Not loRes2.HasError() Then
                    ' The form is left only after a successful save, so a failed save keeps the
                    ' typed code for another try.
                    GoBack()
                Else
                    proApp.UIS.puMainForm.VirheNayta(loRes2.SBErr)
                End If
            End If
        Else
            proApp.UIS.puMainForm.VirheNayta(loRes.SBErr)
        End If
    End Sub

    Private Function CheckInformation() As SBFunctionResult(Of Boolean)
        Dim loRes As New SBFunctionResult(Of Boolean)
        ' The result starts as valid, and each failed check turns it to False.
        loRes.ReturnValue = True

        Try

            ' Trim makes a code of only spaces count as empty.
            If Len(Trim(Me.txtCode.Text)) = 0 Then
                loRes.ReturnValue = False

                proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00001").ToString())
            End If

            If Not loRes.HasError() AndAlso loRes.ReturnValue = True Then
                Using loDB As New selranix.common.ProductionEntities(selranix.common.ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                    ' Counts titles in the same library with this exact code, excluding the record
                    ' being edited, so saving an unchanged code does not count as a duplicate.
                    Dim liID = (From title In loDB.YleResourceTitle Where title.YleLitteraNimikkeisto_ID = priParams.ProductionLibraryID And title.Code = Me.txtCode.Text And title.YleResourceTitle_ID <> priParams.EditGuidID).Count
                    If liID <> 0 Then
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00004").ToString())
                        loRes.ReturnValue = False
                    End If
                End Using
            End If

        Catch ex As Exception
            ' A database exception is returned as an error rather than as a failed check.
            loRes.SBErr.SetError(ex)
        End Try

        Return loRes
    End Function
#End Region
End Class
