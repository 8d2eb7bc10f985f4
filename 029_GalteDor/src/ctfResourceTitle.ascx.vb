' Lists the resource titles of a chosen library in a grid and sends edit, add and delete actions
' for them. On first load, FillInformation fills the library drop-down from library rows of type
' 1, preselects the library held in the control's parameters and binds the grid. Every later
' refill reads the drop-down through ReturnSelectedLibraryID and rebinds only the grid. Edit and
' add store parameters for the edit form and then load it. Delete removes the row over a SQL
' connection and then refreshes the grid. Errors are gathered in SBFunctionErrorResult and shown
' by the main form.
Option Explicit On
Option Strict On

Imports talnotec.db
Imports talnotec.Common.Bus
Imports System.Data.SqlClient
Imports GalteDor.Admin
Imports GalteDor.Admin.clsUIParameters
Imports selranix.common

Partial Public Class ctfResourceTitle
    Inherits SBUserControlWithParam(Of clsUIResourceTitle)

#Region "GridDataItem"
    ''' <summary>
    ''' Row shape bound to the grid; ItemCreated casts each DataItem to this type, so the grid query
    ''' must project into it.
    ''' </summary>
    Public Class GridDataItem
        Public Property ID As Guid
        Public Property Code As String
    End Class
#End Region

    Private Enum pniSarake
        eniCode
        eniButtons
    End Enum

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, before the IsPostBack check, so priParams is loaded for
        ' FillInformation and for every event handler.
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleResource)
        If Not IsPostBack Then
            Dim ler As SBFunctionErrorResult

            ' The drop-down is filled only on first load, so a postback does not add its entries
            ' again and the user's choice is kept.
            ler = FillInformation(True)
            If ler.HasError Then proApp.UIS.puMainForm.VirheNayta(ler.SBErr)
        End If

    End Sub

    Private Function FillInformation(ByVal vFillCombo As Boolean) As SBFunctionErrorResult
        Dim ler As New SBFunctionErrorResult
        Try
            Using db As New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                If vFillCombo = True Then
                    ' The placeholder goes first with value "-1", which ReturnSelectedLibraryID
                    ' reads as no library chosen.
                    SBWEBUICombo.LisaaTietueComboon(ddlLibrary, GetLocalResourceObject("VIE00003").ToString, "-1", -1)

                    Dim ylRows = From yl In db.YleLitteranimikkeisto _
                                Where yl.NimikkeistoTyyppi = 1 _
                                Order By yl.YleNimikkeisto_ID, yl.Oletus, yl.Selite
                                Select _
                                    ID = yl.ID, _
                                    YleNimikkeisto_ID = yl.YleNimikkeisto_ID, _
                                    Selite = yl.Selite

                    For Each ctfControlRow In ylRows
                        ' Each entry reads as parent ID, then " > ", then description, for example
                        ' "4 > Cranes".
                        Dim sText As String = String.Format("{0} > {1}", ctfControlRow.YleNimikkeisto_ID, ctfControlRow.Selite)
                        SBWEBUICombo.LisaaTietueComboon(ddlLibrary, sText, SBFormat.BusToUi_Int(ctfControlRow.ID), -1)
                    Next

                    ' Index 0 is the placeholder, so with no stored library the drop-down starts
                    ' on "no library".
                    Dim iIndex As Integer = 0
                    If priParams.SelectedScheduleLibraryID.HasValue Then
                        iIndex = SBWEBUICombo.EtsiComboValue(ddlLibrary, SBFormat.BusToUi_Int(priParams.SelectedScheduleLibraryID.Value))
                    End If
                    ddlLibrary.SelectedIndex = iIndex
                End If

                'Fill the grid
                Dim selectedLibraryID As Integer? = ReturnSelectedLibraryID()

                ' With no library selected the grid is bound to an empty list, so no rows from
                ' a previous library remain.
                If selectedLibraryID.HasValue Then
                    ' The query runs only when DataBind enumerates it, so binding must happen
                    ' inside the Using block while the context is still open.
                    Dim rows = From l In db.YleResourceTitle _
                               Where l.YleLitteraNimikkeisto_ID = selectedLibraryID _
                               Order By l.Code _
                               Select New GridDataItem With {.ID = l.YleResourceTitle_ID, .Code = l.Code}

                    dgResourceTitle.DataSource = rows
                    dgResourceTitle.DataBind()
                Else
                    ' Binding an empty list clears the grid, leaving only its header.
                    dgResourceTitle.DataSource = New System.Collections.Generic.List(Of GridDataItem)()
                    dgResourceTitle.DataBind()
                End If

            End Using

        Catch ex As Exception
            ' Exceptions are not rethrown; every caller must check HasError on the returned
            ' result.
            ler.SBErr.SetError(ex)
        End Try

        Return ler

    End Function

#Region "Common"
    Private Function ReturnSelectedLibraryID() As Integer?
        Dim selectedLibraryID As Integer?

        ' Gives Nothing both when nothing is selected (index -1) and when the placeholder is
        ' selected.
        If ddlLibrary.SelectedIndex <> -1 AndAlso ddlLibrary.SelectedValue <> "-1" Then
            selectedLibraryID = SBFormat.UiToBus_Int(ddlLibrary.SelectedValue)
        Else
            selectedLibraryID = Nothing
        End If

        Return selectedLibraryID

    End Function
#End Region

#Region "Grid"
    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String
        Dim sImageURL As String = ""

        ' Matching ignores case through ToUpper; any other type gives an empty URL.
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                sImageURL = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                sImageURL = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return sImageURL

    End Function

    Private Sub dgResourceTitle_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgResourceTitle.ItemCreated
        ' ItemIndex > -1 skips the header and footer. DataItem is set only while data binding, so
        ' the confirm script is attached only when the grid is bound.
        If e.Item.ItemIndex > -1 AndAlso Not IsNothing(e.Item.DataItem) Then
            Dim cbActions As Web.UI.WebControls.ImageButton = CType(e.Item.FindControl("imgDelete"), Web.UI.WebControls.ImageButton)

            Dim litem As GridDataItem = CType(e.Item.DataItem, GridDataItem)
            ' The title code is inserted into the prompt, and the result is cleaned of script
            ' marks because it sits inside a single-quoted JavaScript string.
            Dim msg As String = SBWebYle.YleRemoveForbiddenScriptMarks(String.Format(GetLocalResourceObject("VIE00001").ToString(), litem.Code))
            cbActions.Attributes.Add("onclick", "return confirm('" & msg & "');")
        End If
    End Sub

    Private Sub dgResourceTitle_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgResourceTitle.ItemCommand
        If e.Item.ItemIndex <> -1 Then
            ' The row's key comes from the grid's DataKeys at the clicked item's index, not from
            ' the row's cells.
            Dim ID As Guid = SBFormat.RecoToBus_Guid(dgResourceTitle.DataKeys.Item(e.Item.ItemIndex))

            Select Case e.CommandName
                Case "Edit"
                    Dim selectedLibraryID As Integer? = ReturnSelectedLibraryID()
                    If selectedLibraryID.HasValue = True Then
                        Edit(ID, selectedLibraryID.Value)
                    Else
                        ' Editing needs a library, because the edit form is given its ID.
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00002").ToString)
                    End If

                Case "Delete"
                    Dim ler As SBFunctionErrorResult

                    ler = Delete(ID)
                    If ler.HasError Then proApp.UIS.puMainForm.VirheNayta(ler.SBErr)

            End Select
        End If

    End Sub

#End Region

#Region "Edit and Delete functions"
    ''' <summary>
    ''' The parameters must be stored with ParametriSivuAseta before PageLataa loads the edit form
    ''' that reads them.
    ''' </summary>
    Private Sub Edit(ByVal vID As Guid, vLibraryID As Integer)
        Dim uiParam As New clsUIEditScheduleResource
        uiParam.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        uiParam.EditGuidID = vID
        uiParam.ProductionLibraryID = vLibraryID

        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleResource, uiParam, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleResource)
    End Sub

    Private Sub Add(vLibraryID As Integer)
        Dim uiParam As New clsUIEditScheduleResource
        uiParam.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        uiParam.ProductionLibraryID = vLibraryID
        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleResource, uiParam, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleResource)
    End Sub


    Private Function Delete(ByVal vID As Guid) As SBFunctionErrorResult
        Dim ler As New SBFunctionErrorResult
        ' Each step runs only while ler holds no error: a failed open skips the delete, and a
        ' failed delete skips the refresh.
        Using db As New SqlConnection
            SBDB.OpenConnection(db, proApp.DB.ConnectionString).HasError(ler.SBErr)

            If Not ler.HasError Then clsBProduction.DeleteYleResourceTitle(vID, db).HasError(ler.SBErr)

            ' Refreshes with False, so the drop-down and its selection stay and only the grid is
            ' rebound.
            If Not ler.HasError Then FillInformation(False).HasError(ler.SBErr)

        End Using
        Return ler
    End Function
#End Region

    Private Sub lnbAdd_Click(sender As Object, e As EventArgs) Handles lnbAdd.Click
        Dim selectedLibraryID As Integer? = ReturnSelectedLibraryID()
        ' Adding needs a chosen library; otherwise the same message is written as for editing.
        If selectedLibraryID.HasValue = True Then
            Add(selectedLibraryID.Value)
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999999, GetLocalResourceObject("VIE00002").ToString)
        End If

    End Sub

    Private Sub ddlLibrary_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlLibrary.SelectedIndexChanged
        ' Only the grid is rebound for the newly chosen library; the drop-down entries stay as
        ' they are.
        Dim ler As SBFunctionErrorResult = FillInformation(False)
        If ler.HasError Then proApp.UIS.puMainForm.VirheNayta(ler.SBErr)

    End Sub

End Class
