' A user control that loads its parameters on every load and fills its information on the first
' request and again when the library drop-down changes, showing any error through the main form.
' When a grid row raises Edit and a library is selected, an edit parameter object is built from
' that row's key and the library ID, stored for the edit form, and the edit form is loaded. Helper
' methods give the edit image URL and the capacity text for the grid. GridDataItem holds one row
' and joins its resource titles in alphabetical order.
Imports talnotec.Common.Bus
Imports GalteDor.Admin.clsUIParameters
Imports GalteDor.Admin

Public Class ctfWorkingGroup
    Inherits SBUserControlWithParam(Of clsUIWorkingGroup)

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This runs on postbacks too, before the first-time fill below.
        LoadParameters(clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleWorkingGroup)

        If Not IsPostBack = True Then

            ' True is passed only on the first request. The library change handler passes False.
            Dim vRes As SBFunctionErrorResult = FillInformation(True)

            If vRes.HasError Then
                proApp.UIS.puMainForm.VirheNayta(vRes.SBErr)
            End If

        End If

    End Sub


    Private Function ReturnSelectedLibraryID() As Integer?

        Dim vLibraryID As Integer?

        ' Both "no selection" and the "-1" item count as no library, so Nothing is returned. For
        ' example, a selected value of "-1" gives Nothing and the edit is refused.
        If ddlLibrary.SelectedIndex <> -1 AndAlso ddlLibrary.SelectedValue <> "-1" Then
            vLibraryID = SBFormat.UiToBus_Int(ddlLibrary.SelectedValue)
        Else
            vLibraryID = Nothing
        End If

        Return vLibraryID

    End Function


    ''' <summary>
    ''' Matching ignores letter case, so "DataGridEdit" gives the edit image path. Any other type
    ''' gives an empty string.
    ''' </summary>
    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String

        Dim vUrl As String
        vUrl = ""

        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDEDIT"
                vUrl = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return vUrl

    End Function

    Private Sub dgmain_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgMain.ItemCommand

        ' An item index of -1 has no entry in DataKeys, so the command is ignored.
        If e.Item.ItemIndex = -1 Then Return

        Dim vID As Integer = SBFormat.RecoToBus_Int(dgMain.DataKeys(e.Item.ItemIndex))

        Select Case (e.CommandName)

            Case "Edit"

                Dim vLibraryId As Integer? = ReturnSelectedLibraryID()

                If Not vLibraryId.HasValue Then

                    ' With no library selected, no edit page is opened. A localized message is
                    ' written with code -999999 instead.
                    proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00002").ToString)

                Else

                    Edit(vID, vLibraryId.Value)

                End If

        End Select

    End Sub

    Private Sub Edit(ByVal vID As Integer, ByVal vLibraryID As Integer)

        Dim vObj As New clsUIEditWorkingGroup

        vObj.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        vObj.EditNumericID = vID
        vObj.ProductionLibraryID = vLibraryID

        ' The object is stored under the edit form type with index 0 before that form is loaded.
        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleWorkingGroup, vObj, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleWorkingGroup)

    End Sub

    Private Sub ddlLibrary_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlLibrary.SelectedIndexChanged

        Dim vRes As SBFunctionErrorResult = FillInformation(False)

        If vRes.HasError Then
            proApp.UIS.puMainForm.VirheNayta(vRes.SBErr)
        End If

    End Sub

    Protected Function SetGridCapacity(ByVal vCapacity As Double) As String
        ' Rounds the capacity to three decimals for display.
        Return SBFormat.SBRound_ToUi(vCapacity, 3, True)
    End Function

    Public Class GridDataItem
        Public Property ID As Integer

        Public Property Tunnus As String
        Public Property Selite As String
        Public Property Yksikko As String
        Public Property Kapasiteetti As Double

        Public ReadOnly Property WorkingGroupsAsString As String
            Get

                Dim vsb As New System.Text.StringBuilder

                ' The titles are sorted alphabetically and appended with "; " as the separator.
                For Each vLoopRes As String In WorkingGroupResourceTitles.OrderBy(Function(res) res).Select(Function(res) res)

                    SBYle.YLEAppendToSB(vsb, vLoopRes, "; ")

                Next

                Return vsb.ToString

            End Get
        End Property
        ''' <summary>
        ''' Starts as an empty list, so WorkingGroupsAsString returns an empty string until titles
        ''' are added.
        ''' </summary>
        Public ReadOnly Property WorkingGroupResourceTitles As New List(Of String)

    End Class


End Class
