' Edits one schedule symbol's capacity together with its working-group rows. On the first request
' the page shows the symbol's code and description in the heading, fills the capacity editor, and
' loads the rows and the resource-title dropdown choices. The rows DataTable is kept in session
' state through GetDT and SetDT, so rows added on later postbacks and the pending changes read at
' save time all live in that one table. Saving checks those changes, then writes the capacity and
' every changed row in one SQL transaction before loading the working-group list page.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Infragistics.Web.UI.GridControls
Imports Infragistics.Web.UI.EditorControls
Imports talnotec.Common.Bus
Imports selranix.common


Public Class ctfEditWorkingGroup
    Inherits SBUserControlWithParam(Of Admin.clsUIParameters.clsUIEditWorkingGroup)
    ''' <summary>
    ''' Parameters are loaded first because FillInformation and the other handlers read priParams.
    ''' Focus goes to the capacity editor only when loading succeeded; otherwise the error is shown
    ''' on the main form.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadParameters(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditScheduleWorkingGroup)
        If Not IsPostBack Then
            LocalizeGrid()
        End If
        Dim lo_Err As SBFunctionErrorResult
        lo_Err = FillInformation()
        If Not lo_Err.HasError() Then
            wneCapacity.Focus()
        Else
            proApp.UIS.puMainForm.VirheNayta(lo_Err.SBErr)
        End If
    End Sub

    ''' <summary>
    ''' Finds each bound column by its key and sets its header text from this control's local
    ''' resources.
    ''' </summary>
    Private Sub LocalizeGrid()
        Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, "YleResourceTitle_ID").Header.Text = Me.GetLocalResourceObject("DBGResource").ToString
        Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, "Amount").Header.Text = Me.GetLocalResourceObject("DBGAmount").ToString
        Admin.SBWebDataGrid.GetGridBoundColumn(WebDataGrid1, "ParticipantPercent").Header.Text = Me.GetLocalResourceObject("DBGParticipantPercent").ToString

    End Sub

    ''' <summary>
    ''' Errors are caught and returned in the result rather than thrown. The symbol lookup and the
    ''' table reload run on separate conditions, but the grid is rebound and the table written back
    ''' to session on every request.
    ''' </summary>
    Private Function FillInformation() As SBFunctionErrorResult
        Dim lo_Ret As New SBFunctionErrorResult
        Dim lo_WorkingGroupDT As dsYle.YleWorkingGroupDataTable

        Try

            If Not IsPostBack Then
                Using lo_db = New ProductionEntities(ProductionEntitiesConnection.ReturnConnectionString(proApp.DB.ConnectionString))
                    ' FirstOrDefault yields Nothing when no row has this ID, so the heading and
                    ' capacity are then left unchanged.
                    Dim lo_Symbol = (From l In lo_db.YleLitterarivi
                                    Where l.ID = priParams.EditNumericID
                                    Select l.Tunnus, l.Selite, l.Yksikko, l.Kapasiteetti).FirstOrDefault

                    If Not IsNothing(lo_Symbol) Then
                        Dim lcsLetter As String
                        lcsLetter = lo_Symbol.Tunnus & " " & lo_Symbol.Selite

                        ' The resource format receives code and description joined by a space; for
                        ' example, Tunnus "A1" and Selite "Walls" give "A1 Walls".
                        lblHeading2.Text = String.Format(Me.GetLocalResourceObject("VIE00003").ToString, lcsLetter)

                        wneCapacity.Value = lo_Symbol.Kapasiteetti

                    End If
                End Using
            End If

            lo_WorkingGroupDT = GetDT()
            ' Comparison binds tighter than Not, so this reads as Not IsPostBack. The database is
            ' read on the first request, or on a postback that finds no table in session. A first
            ' request therefore replaces any table left in session by an earlier edit. The
            ' dropdown is bound only in this branch.
            If Not IsPostBack = True Or IsNothing(lo_WorkingGroupDT) Then
                Using lo_Config = proApp.DB.ReturnConnection

                    Using _dsYleTableAdapters As New dsYleTableAdapters.YleWorkingGroupTableAdapter
                        With _dsYleTableAdapters
                            .Connection = lo_Config
                            lo_WorkingGroupDT = .GetDataByYleLittera(priParams.EditNumericID)

                        End With
                    End Using
                    Using _dsYleResourceTitleTableAdapters As New dsYleTableAdapters.YleResourceTitleTableAdapter
                        With _dsYleResourceTitleTableAdapters
                            .Connection = lo_Config
                            Dim lo_taulu = .GetDataByYleLitteraNimikkeisto(priParams.ProductionLibraryID)

                            Me.editResourceTitleDropDown.EditorControl.ValueField = "YleResourceTitle_ID"
                            Me.editResourceTitleDropDown.EditorControl.TextField = "Code"

                            Me.editResourceTitleDropDown.EditorControl.DataSource = lo_taulu
                            Me.editResourceTitleDropDown.EditorControl.DataBind()

                        End With
                    End Using

                    talnotec.db.SBDB.CloseConnection(lo_Config)

                End Using

            End If
            ' The key field must be set so that AddRow can find its new grid row with
            ' Rows.FromKey.
            WebDataGrid1.DataKeyFields = "YleWorkingGroup_ID"

            WebDataGrid1.DataSource = lo_WorkingGroupDT
            WebDataGrid1.DataBind()

            SetDT(lo_WorkingGroupDT)
        Catch ex As Exception
            lo_Ret.SBErr.SetError(ex)
        End Try
        Return lo_Ret

    End Function

    ''' <summary>
    ''' Returns Nothing when the session has no entry under this fixed key.
    ''' </summary>
    Private Function GetDT() As dsYle.YleWorkingGroupDataTable
        Return CType(Session("workinggroupdata"), dsYle.YleWorkingGroupDataTable)
    End Function

    Private Sub SetDT(ByVal voDT As dsYle.YleWorkingGroupDataTable)
        Session("workinggroupdata") = voDT
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GoBack()

    End Sub
    ''' <summary>
    ''' Passes the same production library to the list page's parameters, so the list opens on the
    ''' library this symbol belongs to.
    ''' </summary>
    Private Sub GoBack()

        Dim loWorkingGroupParams As New Admin.clsUIParameters.clsUIWorkingGroup()
        loWorkingGroupParams.SelectedProductionLibraryID = priParams.ProductionLibraryID

        proApp.UIS.puCTFParameters.ParametriSivuAseta(Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleWorkingGroup, loWorkingGroupParams, 0)

        proApp.UIS.puLoadPage.PageLataa(Me, Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleWorkingGroup)

    End Sub
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        CheckAndSave()
    End Sub
    ''' <summary>
    ''' Saves only after the checks pass. On success it returns to the list; on failure the user
    ''' stays here with the error shown.
    ''' </summary>
    Private Sub CheckAndSave()
        If CheckInformation() Then
            Dim lo_Err As SBFunctionErrorResult

            lo_Err = Save()

            If Not lo_Err.HasError() Then
                GoBack()

            Else
                proApp.UIS.puMainForm.VirheNayta(lo_Err.SBErr)

            End If

        End If
    End Sub

    ''' <summary>
    ''' GetChanges returns only added, modified and deleted rows, or Nothing when there are none.
    ''' The check stops at the first live changed row that has no resource title and writes a single
    ''' message. Deleted rows are skipped because their current values cannot be read.
    ''' </summary>
    Private Function CheckInformation() As Boolean
        Dim lo_Ret As Boolean = True

        Dim lo_langRows = CType(GetDT().GetChanges, dsYle.YleWorkingGroupDataTable)
        If Not IsNothing(lo_langRows) Then
            For Each row In lo_langRows
                If row.RowState <> DataRowState.Deleted Then
                    If row.IsYleResourceTitle_IDNull Then
                        lo_Ret = False

                        proApp.UIS.puMainForm.VirheKirjoita(-999999, Me.GetLocalResourceObject("VIE00001").ToString)
                        Exit For
                    End If
                End If
            Next
        End If

        Return lo_Ret

    End Function
    ''' <summary>
    ''' The capacity update and all row writes share one transaction. An exception rolls the whole
    ''' transaction back and is recorded in the result. A failed connection open is recorded in the
    ''' result too, and no transaction is begun.
    ''' </summary>
    Private Function Save() As SBFunctionErrorResult
        Dim lo_Ret As New SBFunctionErrorResult
        Dim lo_Transaction As SqlClient.SqlTransaction = Nothing
        Dim lnCapacity = SBFormat.RecoToBus_Dbl(wneCapacity.Value)

        Using lo_PC As New SqlClient.SqlConnection

            Try

                ' HasError copies any open failure into lo_Ret, which the following check reads.
                proApp.DB.OpenConnection(lo_PC).HasError(lo_Ret.SBErr)

                If Not lo_Ret.HasError Then

                    lo_Transaction = lo_PC.BeginTransaction()

                    clsBProduction.UpdateYleLetterCapacity(priParams.EditNumericID, lnCapacity, lo_PC, lo_Transaction)

                    If Not lo_Ret.HasError Then
                        SaveWorkGroupRows(lo_PC, lo_Transaction)
                    End If

                    lo_Transaction.Commit()


                End If

                talnotec.db.SBDB.CloseConnection(lo_PC)

            Catch ex As Exception
                If Not IsNothing(lo_Transaction) Then lo_Transaction.Rollback()
                lo_Ret.SBErr.SetError(ex)

            End Try
        End Using

        Return lo_Ret

    End Function
    ''' <summary>
    ''' Each changed row is mapped by its RowState. Added rows are inserted under the edited
    ''' symbol's ID, and modified rows are updated by their own ID.
    ''' </summary>
    Private Sub SaveWorkGroupRows(voConnection As SqlClient.SqlConnection, voTransAction As SqlClient.SqlTransaction)
        Dim lo_WorkingGroupDT = GetDT()
        Dim lo_langRows = lo_WorkingGroupDT.GetChanges

        If Not IsNothing(lo_langRows) Then
            For Each row As dsYle.YleWorkingGroupRow In lo_langRows.Rows

                Select Case row.RowState
                    Case DataRowState.Added
                        clsBProduction.InsertYleWorkingGroup(priParams.EditNumericID, row.YleResourceTitle_ID, row.Amount, row.ParticipantPercent, row.WorkingConsumption, row.Unit, voConnection, voTransAction)

                    Case DataRowState.Modified
                        clsBProduction.UpdateYleWorkingGroup(row.YleWorkingGroup_ID, row.YleResourceTitle_ID, row.Amount, row.ParticipantPercent, row.WorkingConsumption, row.Unit, voConnection, voTransAction)

                    Case DataRowState.Deleted
                        ' A deleted row throws when its current values are read, so its ID is
                        ' taken from the Original version.
                        clsBProduction.DeleteYleWorkingGroup(SBFormat.RecoToBus_Guid(row.Item(lo_WorkingGroupDT.YleWorkingGroup_IDColumn.ColumnName, DataRowVersion.Original)), voConnection, voTransAction)
                End Select
            Next
        End If

    End Sub

    Private Sub lnbAdd_Click(sender As Object, e As EventArgs) Handles lnbAdd.Click
        AddRow()

    End Sub
    ''' <summary>
    ''' Adds a row with a new Guid key, amount 1, participant percent 100, consumption 0 and an
    ''' empty unit. The grid is then rebound and the new row selected by its key.
    ''' </summary>
    Private Sub AddRow()
        Dim loWorkingGroupDT = GetDT()

        Dim loRow = loWorkingGroupDT.AddYleWorkingGroupRow(Guid.NewGuid, priParams.EditNumericID, Nothing, 1, 100.0, 0, "")
        ' The resource title is set to null after the add, so CheckInformation blocks saving until
        ' the user picks a title.
        loRow.SetYleResourceTitle_IDNull()

        WebDataGrid1.ClearDataSource()

        WebDataGrid1.DataKeyFields = "YleWorkingGroup_ID"
        WebDataGrid1.DataSource = loWorkingGroupDT
        WebDataGrid1.DataBind()

        Dim lo_gr = WebDataGrid1.Rows.FromKey(New Object() {loRow.YleWorkingGroup_ID})
        If Not IsNothing(lo_gr) Then
            WebDataGrid1.Behaviors.Selection.SelectedRows.Add(lo_gr)
        End If


    End Sub
    ''' <summary>
    ''' The match ignores case because the input is upper-cased. "DataGridDelete" returns the delete
    ''' button image path, and any other value returns an empty string.
    ''' </summary>
    Public Function GridGetImageURL(ByVal vImageButtonType As String) As String
        Dim lcsImageURL As String
        Dim lcsCaseText As String = vImageButtonType.ToUpper

        lcsImageURL = ""

        Select Case lcsCaseText

            Case "DATAGRIDDELETE"
                lcsImageURL = proApp.UIS.puImagePath.ImageButtonDelete()

        End Select

        Return lcsImageURL

    End Function

End Class
