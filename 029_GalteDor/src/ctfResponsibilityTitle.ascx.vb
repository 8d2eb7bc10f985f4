' Lists the responsibility titles of one chosen library in a grid and lets the user add, edit or
' delete them. On first load the library dropdown is filled and then the grid is bound; changing
' the library or deleting a row refills only the grid. Each action reads the library ID back from
' the dropdown through ReturnSelectedLibraryID, so add and edit need a real library to be chosen.
' Add and edit save nothing here: they store a parameter object and load the edit control, while
' delete removes the row at once and rebinds the grid.
Imports System.Web.UI
Imports GalteDor.Admin
Imports System.Web.UI.WebControls
Imports talnotec.Common.Bus
Imports talnotec.db
Imports selranix.common
Imports GalteDor.Admin.clsUIParameters

Public Class ctfResponsibilityTitle
    Inherits SBUserControlWithParam(Of clsUIResponsibilityTitle)


    Private Enum pniSarake
        eniCode = 0
        eniButtons = 1
    End Enum

    ''' <summary>
    ''' Row shape bound to dgMain; ItemCreated casts each row's DataItem to this type to read Code
    ''' for the delete prompt.
    ''' </summary>
    Public Class GridDataItem
        Public Property ID As Guid
        Public Property Code As String
    End Class

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Parameters are loaded on every request, postbacks included, so priParams is ready before
        ' FillInformation and the event handlers run.
        Me.LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniResponsibilityTitle)
        ' Only the first request builds the dropdown; on later postbacks the grid is refilled by
        ' the handler that needs it.
        If Not IsPostBack Then
            Dim vResult = Me.FillInformation(True)
            If vResult.HasError Then
                proApp.UIS.puMainForm.VirheNayta(vResult.SBErr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With vFillCombo true the dropdown is rebuilt first; in both cases the grid is then bound for
    ''' whatever library is selected. Exceptions are caught into the result instead of thrown, so
    ''' callers must check HasError.
    ''' </summary>
    Private Function FillInformation(ByVal vFillCombo As Boolean) As SBFunctionErrorResult
        Dim vResult As New SBFunctionErrorResult


        Try


            Using r As New selranix.common.ProductionEntities(selranix.common.ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))

                If vFillCombo Then
                    ' The placeholder item has value "-1", which ReturnSelectedLibraryID treats as
                    ' no selection, so the grid is not bound until a real library is chosen.
                    Admin.SBWEBUICombo.LisaaTietueComboon(ddlLibrary, Me.GetLocalResourceObject("VIE00003").ToString, "-1", -1)

                    ' Only entries of type 2 are listed, ordered by YleNimikkeisto_ID; each item's
                    ' text is that ID, " > " and Selite, and its value is the entry's ID.
                    Dim vTasks = From yl In r.YleLitteranimikkeisto Where _
                                    yl.NimikkeistoTyyppi = 2S _
                                    Order By yl.YleNimikkeisto_ID, yl.Oletus, yl.Selite _
                                    Select yl.ID, yl.YleNimikkeisto_ID, yl.Selite

                    For Each librayItem In vTasks
                        Dim vText = String.Format("{0} > {1}", librayItem.YleNimikkeisto_ID, librayItem.Selite)
                        Admin.SBWEBUICombo.LisaaTietueComboon(ddlLibrary, vText, SBFormat.BusToUi_Int(librayItem.ID), -1)
                    Next
                    ' Index 0 is the placeholder; if a library ID was passed in the parameters,
                    ' EtsiComboValue finds the index of the item with that value.
                    Dim vIndex As Integer = 0
                    If priParams.SelectedProcurementLibraryID.HasValue Then
                        vIndex = Admin.SBWEBUICombo.EtsiComboValue(ddlLibrary, SBFormat.BusToUi_Int(priParams.SelectedProcurementLibraryID.Value))
                    End If
                    ddlLibrary.SelectedIndex = vIndex
                End If

                ' Read after the dropdown may have been rebuilt, so on first load the titles of a
                ' preselected library appear at once.
                Dim vSelectedLibraryID = Me.ReturnSelectedLibraryID
                If vSelectedLibraryID.HasValue Then

                    Dim vTasks = From r1 In r.YleResponsibilityTitle Where _
                                    r1.YleLitteraNimikkeisto_ID = vSelectedLibraryID Order By r1.Code _
                                    Select New GridDataItem With {.ID = r1.YleResponsibilityTitle_ID, .Code = r1.Code}

                    dgMain.DataSource = vTasks
                    dgMain.DataBind()

                End If    'vSelectedLibraryID
            End Using
        Catch ex As Exception
            vResult.SBErr.SetError(ex)
        End Try

        Return vResult
    End Function

    Private Function ReturnSelectedLibraryID() As Integer?
        Dim vSelectedLibraryID As Integer? = Nothing
        ' Both checks are needed: SelectedIndex -1 means no item is selected, and "-1" is the
        ' placeholder; either case returns Nothing.
        If ddlLibrary.SelectedIndex <> -1 AndAlso ddlLibrary.SelectedValue <> "-1" Then
            vSelectedLibraryID = SBFormat.UiToBus_Int(ddlLibrary.SelectedValue)
        End If

        Return vSelectedLibraryID
    End Function

    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String
        Dim vImageUrl As String = ""
        ' The match ignores case because of ToUpper; any other type gives an empty string.
        Select Case vImageButtonType.ToUpper
            Case "DATAGRIDDELETE"
                vImageUrl = proApp.UIS.puImagePath.ImageButtonDelete()
            Case "DATAGRIDEDIT"
                vImageUrl = proApp.UIS.puImagePath.ImageButtonEdit()
        End Select
        Return vImageUrl
    End Function

    Private Sub dgMain_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgMain.ItemCreated
        ' Header and footer rows have ItemIndex -1, and DataItem is Nothing when rows are
        ' recreated without binding, so the prompt is attached only while the grid is bound.
        If e.Item.ItemIndex > -1 AndAlso Not (IsNothing(e.Item.DataItem)) Then

            Dim cmd As ImageButton = e.Item.FindControl("imgDelete")
            Dim vDataItem As GridDataItem = e.Item.DataItem
            ' The title code is put into the resource text and passed through
            ' YleRemoveForbiddenScriptMarks before it is placed inside the single-quoted confirm
            ' call; cancelling the confirm returns false and stops the postback.
            Dim vText = GalteDor.Admin.SBWebYle.YleRemoveForbiddenScriptMarks(String.Format(Me.GetLocalResourceObject("VIE00001").ToString, vDataItem.Code))
            cmd.Attributes.Add("onclick", "return confirm('" & vText & "');")

        End If
    End Sub

    Private Sub dgMain_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgMain.ItemCommand


        If e.Item.ItemIndex <> -1 Then
            ' The row's Guid is taken from dgMain.DataKeys at the clicked row's index.
            Dim vEditID As Guid = SBFormat.RecoToBus_Guid(dgMain.DataKeys(e.Item.ItemIndex))
            Select Case e.CommandName
                Case "Edit"
                    ' Editing needs the library ID as well; without one, the VIE00002 message is
                    ' written with code -999999.
                    Dim vSelectedLibraryID = Me.ReturnSelectedLibraryID()
                    If vSelectedLibraryID.HasValue Then
                        Me.Edit(vEditID, vSelectedLibraryID.Value)
                    Else
                        proApp.UIS.puMainForm.VirheKirjoita(-999999L, Me.GetLocalResourceObject("VIE00002").ToString)
                    End If

                Case "Delete"
                    Dim vResult = Me.Delete(vEditID)
                    If vResult.HasError Then
                        proApp.UIS.puMainForm.VirheNayta(vResult.SBErr)
                    End If
            End Select
        End If
    End Sub

    Private Sub Edit(ByVal vID As Guid, ByVal vLibraryID As Integer)
        ' Update state carries the row's Guid and its library; the edit control reads this object
        ' from the parameters stored just before PageLataa loads it.
        Dim r As New clsUIEditResponsibilityTitle With {.EditState = Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate,
                                                    .EditGuidID = vID, .ProductionLibraryID = vLibraryID}
        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditResponsibilityTitle, r, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditResponsibilityTitle)
    End Sub

    Private Sub Add(vLibraryID As Integer)
        ' Insert state carries only the library ID, with no Guid.
        Dim r As New clsUIEditResponsibilityTitle With {.EditState = Admin.SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert, .ProductionLibraryID = vLibraryID}
        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditResponsibilityTitle, r, 0)
        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditResponsibilityTitle)
    End Sub

    Private Function Delete(ByVal vID As Guid) As SBFunctionErrorResult
        Dim vResult As New SBFunctionErrorResult
        ' Each step runs only when the one before left no error, because errors are collected into
        ' vResult.SBErr through HasError; after a delete succeeds the grid is rebound without
        ' touching the dropdown.
        Using vCN As New System.Data.SqlClient.SqlConnection
            SBDB.OpenConnection(vCN, proApp.DB.ConnectionString).HasError(vResult.SBErr)

            If Not vResult.HasError Then
                clsBProduction.DeleteYleResponsibilityTitle(vID, vCN).HasError(vResult.SBErr)
            End If

            If Not vResult.HasError Then
                Me.FillInformation(False).HasError(vResult.SBErr)
            End If
        End Using
        Return vResult
    End Function

    Private Sub lnbAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnbAdd.Click
        Dim vSelectedLibraryID = Me.ReturnSelectedLibraryID()
        ' Same guard as Edit: adding needs a real library selected.
        If vSelectedLibraryID.HasValue Then
            Me.Add(vSelectedLibraryID.Value)
        Else
            proApp.UIS.puMainForm.VirheKirjoita(-999999L, Me.GetLocalResourceObject("VIE00002").ToString)
        End If
    End Sub

    Private Sub ddlLibrary_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlLibrary.SelectedIndexChanged
        ' Only the grid is rebound for the new library; the dropdown items stay as they are.
        Dim vResult = Me.FillInformation(False)
        If vResult.HasError Then
            proApp.UIS.puMainForm.VirheNayta(vResult.SBErr)
        End If
    End Sub

End Class
