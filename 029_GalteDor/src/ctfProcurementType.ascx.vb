' Lists the procurement types of a selected library in a grid and lets the user add, edit or
' delete them. On the first request the library dropdown is filled and preselected, then the grid
' is bound to that library's types. Later rebinds, after a library change or a delete, call
' FillInformation(False), so the dropdown keeps its items and selection. Add and Edit store a
' clsUIEditProcurementType parameter for the edit form before loading it, and both need a real
' library to be selected. Errors are gathered in SBFunctionErrorResult and shown through the main
' form.
Option Explicit On
Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports talnotec.db
Imports talnotec.Common
Imports System.Web.UI.WebControls
Imports GalteDor.Admin.clsUIParameters
Imports GalteDor.Admin
Imports selranix.common.ProductionEntities

Public Class ctfProcurementType
    Inherits SBUserControlWithParam(Of clsUIProcurementType)

    ''' <summary>
    ''' Grid datan allstructure taso on luotu näkymän ImageButton nappia varten
    ''' Napilta tuli eka clientin javascript onClick() ja sitte postback serverille()
    ''' </summary>
    Public Class GridDataItem

        ''' <summary>
        ''' Filled from YleProcurementType_ID of the bound row.
        ''' </summary>
        Public Property ID As System.Guid
        ''' <summary>
        ''' Shown in the grid and inserted into the delete confirmation text.
        ''' </summary>
        Public Property Code As String
    End Class
    ''' <summary>Sivun kolumnit enumerinä</summary>
    Private Enum pniSarake
        ''' <summary>Code</summary>
        eniCode = 0
        ''' <summary>Buttons</summary>
        eniButtons = 1
    End Enum

    ''' <summary>
    ''' Page_Load()
    ''' </summary>
    ''' <param name="sender">Object. Kenttä.</param>
    ''' <param name="e">System.EventArgs.</param>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs on every request, postbacks included, before the IsPostBack check, so parameters
        ' are loaded before any event handler uses them.
        LoadParameters(clsBtyypit.enuKontrolliLomakeTyyppi.eniProcurementType)
        If (Not IsPostBack) Then
            ' Only the first request fills the dropdown. On postbacks its items and selection come
            ' from the posted page.
            Dim zResult As SBFunctionErrorResult = Me.FillInformation(True)

            If zResult.HasError Then
                proApp.UIS.puMainForm.VirheNayta(zResult.SBErr)
            End If
        End If
    End Sub
    ''' <summary>
    ''' With vFillCombo True, a placeholder item is added first and the library items are appended
    ''' after it. The grid is bound only when ReturnSelectedLibraryID gives a value. With the
    ''' placeholder selected, the grid is not rebound. Any exception is caught into the returned
    ''' result instead of being thrown.
    ''' </summary>
    Private Function FillInformation(ByVal vFillCombo As Boolean) As SBFunctionErrorResult
        Dim zResult As New SBFunctionErrorResult
        Try
            Using zDBContext As New selranix.common.ProductionEntities(selranix.common.ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                If vFillCombo Then
                    ' The placeholder value "-1" is what ReturnSelectedLibraryID treats as no
                    ' library selected.
                    SBWEBUICombo.LisaaTietueComboon(ddlLibrary, CStr(Me.GetLocalResourceObject("VIE00003")), "-1", -1)

                    ' Only rows with NimikkeistoTyyppi 2 are listed. The item text joins
                    ' YleNimikkeisto_ID and Selite, for example "12 > Steel", and the item value
                    ' is the row ID.
                    Dim zYleNimikkeistot = (From yl In zDBContext.YleLitteranimikkeisto Where (yl.NimikkeistoTyyppi = 2S) Order By yl.YleNimikkeisto_ID, yl.Oletus, yl.Selite).
                        Select(Function(yl) New With {.ID = yl.ID, .YleNimikkeisto_ID = yl.YleNimikkeisto_ID, .Selite = yl.Selite})
                    Dim varIndex As Integer = 0
                    For Each oSello In zYleNimikkeistot
                        SBWEBUICombo.LisaaTietueComboon(ddlLibrary, $"{oSello.YleNimikkeisto_ID} > {oSello.Selite}", SBFormat.BusToUi_Int(oSello.ID), -1)
                    Next
                    'Default puml
                    varIndex = 0
                    ' Without a preselected library, varIndex stays 0, which is the placeholder.
                    If priParams.SelectedProcurementLibraryID.HasValue Then
                        varIndex = SBWEBUICombo.EtsiComboValue(ddlLibrary, SBFormat.BusToUi_Int(priParams.SelectedProcurementLibraryID))
                    End If
                    ddlLibrary.SelectedIndex = varIndex
                End If
                Dim zLibID As Int32? = ReturnSelectedLibraryID()
                If zLibID.HasValue Then

                    ' The query runs when DataBind enumerates it. DataBind must therefore stay
                    ' inside the Using block, while zDBContext is still open.
                    Dim zYleTypes = (From l In zDBContext.YleProcurementType Where l.YleLitteraNimikkeisto_ID = zLibID Order By l.Code).
                       Select(Function(l) New GridDataItem With {.ID = l.YleProcurementType_ID, .Code = l.Code})
                    Me.dgProcurementType.DataSource = zYleTypes
                    Me.dgProcurementType.DataBind()
                End If


            End Using
        Catch ex As Exception
            zResult.SBErr.SetError(ex)
        End Try
        Return zResult
    End Function
    ''' <summary>
    ''' Returns Nothing when nothing is selected or the placeholder "-1" is selected. Otherwise it
    ''' converts the selected value to an integer.
    ''' </summary>
    Private Function ReturnSelectedLibraryID() As Int32?
        If ddlLibrary.SelectedIndex <> -1 AndAlso ddlLibrary.SelectedValue <> "-1" Then
            Return SBFormat.UiToBus_Int(ddlLibrary.SelectedValue)
        End If
        Return Nothing
    End Function
    ''' <param name="vImageButtonType">String</param>
    ''' <returns>String imagen polun</returns>
    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String

        Dim vImageStr As String = ""

        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                vImageStr = proApp.UIS.puImagePath.ImageButtonDelete
            Case "DATAGRIDEDIT"
                vImageStr = proApp.UIS.puImagePath.ImageButtonEdit
        End Select

        Return vImageStr

    End Function
    ''' <summary>
    ''' dgProcurementType_ItemCreated()
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">DataGridItemEventArgs</param>
    Private Sub dgProcurementType_ItemCreated(sender As Object, e As DataGridItemEventArgs) Handles dgProcurementType.ItemCreated

        ' Header and footer rows have ItemIndex -1 and are skipped. DataItem is set only while the
        ' grid is being bound, so rows rebuilt on a postback get no attribute here.
        If (e.Item.ItemIndex > -1) Then
            ' Tarkastetaan datat
            If Not (IsNothing(e.Item.DataItem)) Then
                Dim zImageButtonDelete As ImageButton = DirectCast(e.Item.FindControl("imgDelete"), Global.System.Web.UI.WebControls.ImageButton)
                Dim zActionStr As String
                Dim zData As GridDataItem = DirectCast(e.Item.DataItem, GridDataItem)
                'TarkastetTarvi turvalisuustarkastelusta
                zActionStr = SBWebYle.YleRemoveForbiddenScriptMarks(String.Format(Me.GetLocalResourceObject("VIE00001").ToString, zData.Code))
                ' If the user cancels, confirm returns false and the delete postback is not sent.
                zImageButtonDelete.Attributes.Add("onclick", "return confirm('" & zActionStr & "');")
            End If
        End If
    End Sub
    Private Sub dgProcurementType_ItemCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs) Handles dgProcurementType.ItemCommand
        Dim zDataSetIndex As Integer = e.Item.ItemIndex
        If (zDataSetIndex <> -1) Then
            ' The row's data key is read by item index and turned into the Guid used by Edit and
            ' Delete.
            Dim zID As Guid = SBFormat.RecoToBus_Guid(Me.dgProcurementType.DataKeys(zDataSetIndex))
            Select Case e.CommandName
                Case "Edit"
                    ' The edit parameter carries the library ID, so editing needs a real library
                    ' selection.
                    Dim ZSelectedLibraryID As Int32? = ReturnSelectedLibraryID()
                    If ZSelectedLibraryID.HasValue Then
                        Edit(zID, ZSelectedLibraryID.Value)
                    Else
                        proApp.UIS.puMainForm.VirheKirjoita(-999999, CStr(Me.GetLocalResourceObject("VIE00002")))
                    End If
                    Exit Select
                Case "Delete"
                    Dim zResult As SBFunctionErrorResult = Me.Delete(zID)
                    If zResult.HasError Then
                        proApp.UIS.puMainForm.VirheNayta(zResult.SBErr)
                    End If
                    Exit Select
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Parameters must be stored before PageLataa loads the edit form, which reads them. Update
    ''' state is sent together with the row Guid.
    ''' </summary>
    Private Sub Edit(ByVal vID As System.Guid, ByVal vLibraryID As Int32)
        Dim zParam As New clsUIEditProcurementType()
        zParam.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
        zParam.EditGuidID = vID
        zParam.ProductionLibraryID = vLibraryID

        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProcurementType, zParam, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProcurementType)
    End Sub
    ''' <summary>
    ''' Insert state is sent with only the library ID, because there is no row Guid yet.
    ''' </summary>
    Private Sub Add(ByVal vLibraryID As Int32)
        Dim zParam As New clsUIEditProcurementType
        zParam.EditState = SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
        zParam.ProductionLibraryID = vLibraryID
        proApp.UIS.puCTFParameters.ParametriSivuAseta(clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProcurementType, zParam, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProcurementType)
    End Sub
    ''' <summary>
    ''' Each step passes its error into zResult.SBErr, and the following steps run only while
    ''' zResult has no error. The grid is refreshed only after a successful delete, and the dropdown
    ''' is left unchanged.
    ''' </summary>
    Private Function Delete(ByVal vID As System.Guid) As SBFunctionErrorResult


        Dim zResult As New SBFunctionErrorResult()
        Using zConPoolDb As New SqlConnection
            'connection avaus serverille
            SBDB.OpenConnection(zConPoolDb, proApp.DB.ConnectionString).HasError(zResult.SBErr)
            ' poistetaan procurement
            If Not zResult.HasError Then selranix.common.clsBProduction.DeleteYleProcurementType(vID, zConPoolDb).HasError(zResult.SBErr)
            ' tietojen päivitys
            If Not zResult.HasError Then FillInformation(False).HasError(zResult.SBErr)
        End Using

        Return zResult
    End Function
    ''' <summary>
    ''' Without a selected library, a message is written instead of opening the edit form.
    ''' </summary>
    Private Sub lnbAdd_Click(sender As Object, e As EventArgs) Handles lnbAdd.Click
        Dim zSelectedLibraryID As Int32? = ReturnSelectedLibraryID()
        If (zSelectedLibraryID.HasValue) Then
            Add(zSelectedLibraryID.Value)
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999999, CStr(Me.GetLocalResourceObject("VIE00002")))
        End If
    End Sub

    ''' <summary>
    ''' The grid is rebound for the newly selected library. The dropdown is not refilled, so the
    ''' user's selection is kept.
    ''' </summary>
    Private Sub ddlLibrary_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlLibrary.SelectedIndexChanged
        Dim zResult As SBFunctionErrorResult = FillInformation(False)
        If zResult.HasError Then
            proApp.UIS.puMainForm.VirheNayta(zResult.SBErr)
        End If
    End Sub

End Class
