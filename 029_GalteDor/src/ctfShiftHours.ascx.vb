' Edits the ShiftHours number setting in the TCMTuotanto settings group through a single text box.
' On the first request Page_Load reads the stored value into the box. Save validates that the box
' is not empty, writes the value back, and returns to the start page in its Production state.
' Cancel returns there without saving. Errors from the database helpers build up in an
' SBFunctionErrorResult and are passed to the main form's VirheNayta.
Imports talnotec.common.bus
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports talnotec.db
Imports Infragistics.WebUI.UltraWebNavigator

Public Class ctfShiftHours
    Inherits SBUserControlWithParam(Of Admin.clsUIParameters.clsUIEditProductionLetter)
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Always load page parameters from session (for paging)
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLetter)

        ' The box is filled only on the first request, so on a postback the user's edit is not
        ' overwritten before cmdSave_Click reads it.
        If Not IsPostBack Then
            Dim ReturnValue As SBFunctionErrorResult
            ReturnValue = FillInformation()
            If ReturnValue.HasError() Then
                proApp.UIS.puMainForm.VirheNayta(ReturnValue.SBErr)
                Exit Sub
            End If
        End If

        txtLength.Focus()
        ' Returning the script's result from the keypress handler lets a false result cancel the
        ' key in the browser.
        txtLength.Attributes.Add("OnKeyPress", "return IsNumeric(event)")

        AsetaDefaultButton()

    End Sub
    Private Sub AsetaDefaultButton()

        SetOnkeydown(txtLength, cmdSave)

    End Sub
    Private Sub SetOnkeydown(ByVal vTextBox As TextBox, ByVal vButton As Button)

        ' ClientID is the button's rendered id, so the browser script gets the id it can actually
        ' find along with the key event.
        vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" + vButton.ClientID + ",event)")

    End Sub
    Private Function FillInformation() As SBFunctionErrorResult
        Dim ReturnValue As New SBFunctionErrorResult

        Using lobjConnection As New SqlConnection
            ' When opening the connection fails, its error is copied into ReturnValue.SBErr and
            ' returned at once; the Using block still disposes the connection.
            If SBDB.OpenConnection(lobjConnection, proApp.DB.ConnectionString).HasError(ReturnValue.SBErr) Then Return ReturnValue

            Dim lresReturnValue As SBFunctionResult(Of Double)
            lresReturnValue = Admin.ciSettings.ReturnNumberSettingValue("TCMTuotanto", "ShiftHours", 0, lobjConnection)
            If lresReturnValue.HasError(ReturnValue.SBErr) Then Return ReturnValue
            txtLength.Text = SBFormat.BusToUi_Dbl(lresReturnValue.ReturnValue, 2, True)

        End Using

        Return ReturnValue
    End Function

    Private Function Save() As SBFunctionErrorResult
        Dim ReturnValue As New SBFunctionErrorResult

        Dim pdblLength As Double
        pdblLength = SBFormat.UiToBus_Dbl(txtLength.Text)

        Using objConnection As New SqlConnection
            ' No early return here: the open result goes into ReturnValue, and the save below runs
            ' only if that left no error.
            SBDB.OpenConnection(objConnection, proApp.DB.ConnectionString).HasError(ReturnValue.SBErr)
            If Not ReturnValue.HasError() Then

                Admin.ciSettings.SaveNumberSettingValue("TCMTuotanto", "ShiftHours", pdblLength, objConnection).HasError(ReturnValue.SBErr)

            End If
        End Using

        Return ReturnValue
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        GoBack()

    End Sub
    Private Sub GoBack()

        Dim lobjClass As New Admin.clsUIParameters.clsUIStartPage

        lobjClass.State = Admin.clsUIParameters.clsUIStartPage.StartPageStateEnum.Production

        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage, lobjClass, 0)     'Nollataan parametrisivun asetukset

        '---------------------------------------------------------------------------------------------------------------
        'Käydään lataamassa optiot
        '---------------------------------------------------------------------------------------------------------------
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)

    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        CheckAndSave()

    End Sub
    Private Sub CheckAndSave()
        Dim ReturnValue As SBFunctionErrorResult
        ' Save runs only after validation passes. On a validation failure the message from
        ' VirheKirjoita stands and the page stays open; only a save without errors navigates back.
        If CheckInformation() Then
            ReturnValue = Save()
            If ReturnValue.HasError() Then
                proApp.UIS.puMainForm.VirheNayta(ReturnValue.SBErr)
                Exit Sub
            Else
                GoBack()
            End If
        End If
    End Sub
    Private Function CheckInformation() As Boolean
        Dim pblnAllOk As Boolean

        pblnAllOk = True

        ' Trimming makes a whitespace-only entry count as empty, e.g. "   " gives length 0, so the
        ' check fails with the VIE00001 local resource message.
        If Len(Trim(txtLength.Text)) = 0 Then
            pblnAllOk = False
            proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00001").ToString)
        End If

        Return pblnAllOk

    End Function

End Class
