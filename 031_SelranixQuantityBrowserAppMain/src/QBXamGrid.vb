' Extends SBXamGridBase with layout persistence, selection helpers, hiding of rows and columns,
' control of the add-new row, server-side filtering hooks and Insert/Delete key commands. Column
' order and widths are loaded on Loaded and saved after each column drop or resize, but only when
' SaveLayoutSettings is True. Hidden rows are marked by a height of exactly 0, which the unhide,
' clipboard and edit handlers all test. Several private flags carry state between grid events: row
' editing, add-new row visibility, filter cancellation and the cell that was active before arrow
' keys moved focus.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Grids.Primitives
Imports Infragistics.Controls.Primitives
Imports Infragistics.Windows
Imports Talnotec
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Silverlight.Infragistics
Imports Talnotec.Silverlight.ui
Imports Talnotec.Silverlight.ui.Extensions
Imports Talnotec.Silverlight.ui.Toolkit
Imports System.ServiceModel.DomainServices.Client
Imports System.ComponentModel.DataAnnotations
Imports Selranix.QuantityBrowser.Server.Model

Public Class QBXamGrid
    Inherits SBXamGridBase

    ''' <summary>
    ''' Raised once for each layout part (order, widths) that loads without error, so a single load
    ''' can raise it zero, one or two times.
    ''' </summary>
    Event SBLayoutLoaded As EventHandler

    ''' <summary>
    ''' Appended to every layout file name, so changing it makes earlier saved files unreachable
    ''' under the new names.
    ''' </summary>
    Const VERSION As String = "_12_1_20121_2101_1"
    ''' <summary>
    ''' Suffixes that keep column order and column widths in separate storage files built from the
    ''' same base name.
    ''' </summary>
    Const KEY_ORDERS As String = "ord"
    Const KEY_WIDTHS As String = "wid"
    ''' <summary>
    ''' Passed as the length argument to GetFileNameWithParentsNames when no explicit file name is
    ''' set.
    ''' </summary>
    Const MAXLENGTH As Integer = 30

    Private _LayoutSettingsNameAddition As String
    ''' <summary>
    ''' True between RowEnteredEditMode and RowExitedEditMode; CellExitedEditMode checks it to avoid
    ''' reporting a row exit in the middle of a row edit.
    ''' </summary>
    Private prIsEditingRow As Boolean = False

    Public Sub New()
        MyBase.New

        ' SelectedCellsChanged calls Clear on the current collection before replacing it, so it
        ' must never start as Nothing.
        Me.SelectedCells = New ObservableCollection(Of Cell)
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Defaults to False, so load and save do nothing unless a grid opts in.
    ''' </summary>
    Public Shared ReadOnly SaveLayoutSettingsProperty As DependencyProperty = DependencyProperty.Register("SaveLayoutSettings", GetType(Boolean), GetType(QBXamGrid), New PropertyMetadata(False))

    Public Property SaveLayoutSettings() As Boolean
        Get
            Return Me.GetValue(SaveLayoutSettingsProperty)
        End Get
        Set(value As Boolean)
            Me.SetValue(SaveLayoutSettingsProperty, value)
        End Set
    End Property

    Public Shared ReadOnly SelectedCellsProperty As DependencyProperty = DependencyProperty.Register("SelectedCells", GetType(ObservableCollection(Of Cell)), GetType(QBXamGrid), New PropertyMetadata(Nothing))

    Public Property SelectedCells() As ObservableCollection(Of Cell)
        Get
            Return Me.GetValue(SelectedCellsProperty)
        End Get
        Set(value As ObservableCollection(Of Cell))
            Me.SetValue(SelectedCellsProperty, value)
        End Set
    End Property


    ''' <summary>
    ''' Defaults to empty; a blank or whitespace value makes GetLayoutSettingsFileName fall back to
    ''' the parent-names based name.
    ''' </summary>
    Public Shared ReadOnly LayoutSettingsFileNameProperty As DependencyProperty = DependencyProperty.Register("LayoutSettingsFileName", GetType(String), GetType(QBXamGrid), New PropertyMetadata(""))

    Public Property LayoutSettingsFileName() As String
        Get
            Return Me.GetValue(LayoutSettingsFileNameProperty)
        End Get
        Set(value As String)
            Me.SetValue(LayoutSettingsFileNameProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Plain field-backed property, not a dependency property, so it cannot be the target of a
    ''' binding.
    ''' </summary>
    Public Property LayoutSettingsNameAddition() As String
        Get
            Return Me._LayoutSettingsNameAddition
        End Get
        Set(value As String)
            Me._LayoutSettingsNameAddition = value
        End Set
    End Property

#End Region

#Region "Layout settings"

    ''' <summary>
    ''' Each drop saves both parts, order and widths, not only the order.
    ''' </summary>
    Private Sub QBXamGrid_ColumnDropped(sender As Object, e As ColumnDroppedEventArgs) Handles Me.ColumnDropped
        Me.SaveLayoutSettingsIF()
    End Sub

    Private Sub QBXamGrid_ColumnResized(sender As Object, e As ColumnResizedEventArgs) Handles Me.ColumnResized

        Me.SaveLayoutSettingsIF()
    End Sub

    Private Sub QBXamGrid_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Skipped in the designer, where no isolated storage or application objects exist.
        If Not DesignerProperties.GetIsInDesignMode(Me) Then
            Me.LoadLayoutSettingsIF()
        End If
    End Sub

    ''' <summary>
    ''' Builds the base name; callers append KEY_ORDERS or KEY_WIDTHS. With LayoutSettingsFileName
    ''' "Orders" and addition "Main" the result is "Orders_Main" &amp; VERSION, and then "ord" for
    ''' the order file. Whitespace-only additions still get the underscore, because the addition
    ''' check uses IsNullOrEmpty while the file name check uses IsNullOrWhiteSpace.
    ''' </summary>
    Private Function GetLayoutSettingsFileName() As String
        Dim lsResult As String = String.Empty
        Dim strLayoutSettingsNameAddition As String = ""
        If Not String.IsNullOrEmpty(Me.LayoutSettingsNameAddition) Then
            strLayoutSettingsNameAddition = "_" & Me.LayoutSettingsNameAddition
        End If
        If String.IsNullOrWhiteSpace(Me.LayoutSettingsFileName) Then
            lsResult = Me.GetFileNameWithParentsNames(".", MAXLENGTH) & strLayoutSettingsNameAddition & VERSION
        Else
            lsResult = Me.LayoutSettingsFileName & strLayoutSettingsNameAddition & VERSION
        End If

        Return lsResult
    End Function

    ''' <summary>
    ''' Opens application-scoped isolated storage and restores column order first, then widths, each
    ''' from its own file. If storage cannot be initialised, the constructor exception is shown
    ''' through the navigator instead.
    ''' </summary>
    Public Sub LoadLayoutSettingsIF()
        If Me.SaveLayoutSettings Then
            Dim fileName As String
            Using oFileSystem As New Talnotec.FileSystem.SBIsolatedStorage(Talnotec.FileSystem.SBIsolatedStorage.IsolatedStorageType.Application)
                If oFileSystem.WasInitializationSuccesful() Then
                    Dim settingsColumnOrdering = New SBXamGridSettingsColumnOrdering(Me)
                    fileName = GetLayoutSettingsFileName() & KEY_ORDERS
                    ' The result object is disposable; a missing or failed file only skips the
                    ' event, and loading widths still goes ahead.
                    Using funcResult = Me.SBLoad(fileName, settingsColumnOrdering, oFileSystem, True)
                        If Not funcResult.HasError AndAlso funcResult.ReturnValue Then
                            RaiseEvent SBLayoutLoaded(Me, EventArgs.Empty)
                        End If
                    End Using

                    Dim settingsColumnWidth = New SBXamGridSettingsColumnWidth(Me)
                    fileName = GetLayoutSettingsFileName() & KEY_WIDTHS
                    Using funcResult = Me.SBLoad(fileName, settingsColumnWidth, oFileSystem, True)
                        If Not funcResult.HasError AndAlso funcResult.ReturnValue Then
                            RaiseEvent SBLayoutLoaded(Me, EventArgs.Empty)
                        End If
                    End Using
                Else
                    clsApp.QBApp.EServer.Navigator.OnShowError(oFileSystem.ConstructorException, My.Resources.ProdStrings.Title)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Writes order and widths in the same order and with the same names that LoadLayoutSettingsIF
    ''' reads. Called on every column drop and resize, so storage is opened each time.
    ''' </summary>
    Public Sub SaveLayoutSettingsIF()
        If Me.SaveLayoutSettings Then
            Dim fileName As String
            Using oFileSystem As New Talnotec.FileSystem.SBIsolatedStorage(Talnotec.FileSystem.SBIsolatedStorage.IsolatedStorageType.Application)
                If oFileSystem.WasInitializationSuccesful() Then
                    ' Sets a quota increment of 1,048,576 bytes (1024 * 1024) on the storage
                    ' wrapper before any write.
                    oFileSystem.QuotaIncrementPlus = 1024 * 1024
                    fileName = GetLayoutSettingsFileName() & KEY_ORDERS

                    Dim settingsColumnOrdering = New SBXamGridSettingsColumnOrdering(Me)
                    Using funcResult = Me.SBSave(fileName, settingsColumnOrdering, oFileSystem)
                        funcResult.HasError()
                    End Using

                    Dim settingsColumnWidth = New SBXamGridSettingsColumnWidth(Me)
                    fileName = GetLayoutSettingsFileName() & KEY_WIDTHS
                    Using funcResult = Me.SBSave(fileName, settingsColumnWidth, oFileSystem)
                        funcResult.HasError()
                    End Using
                Else
                    clsApp.QBApp.EServer.Navigator.OnShowError(oFileSystem.ConstructorException, "")
                End If
            End Using
        End If
    End Sub


#End Region

#Region "column selection"
    ''' <summary>
    ''' Replaces SelectedCells with a new collection instead of changing it in place. Listeners on
    ''' the old instance see it emptied, and bindings see the property go to Nothing and then to the
    ''' new collection, so each selection change is noticed.
    ''' </summary>
    Public Sub SelectedCellsChanged(ByVal sender As Object, ByVal e As SelectionCollectionChangedEventArgs(Of SelectedCellsCollection)) Handles Me.SelectedCellsCollectionChanged

        Me.SelectedCells.Clear()
        Me.SelectedCells = Nothing

        Dim oNewSelectedCells As New ObservableCollection(Of Cell)

        ' Copies the cells given by e.NewSelectedItems; SelectedCells holds only these afterwards.
        For Each cell As Cell In e.NewSelectedItems
            oNewSelectedCells.Add(cell)
        Next

        Me.SelectedCells = oNewSelectedCells
    End Sub

    ''' <summary>
    ''' Selected rows win over selected cells. In cell mode each row that owns a selected cell is
    ''' hidden once, because Distinct removes repeats.
    ''' </summary>
    Public Sub HideSelectedRows()
        If Me.SelectionSettings.SelectedRows.Count > 0 Then
            For Each prRow As Row In Me.SelectionSettings.SelectedRows
                HideRow(prRow)
            Next
        ElseIf Me.SelectedCells.Count > 0 Then
            Dim oRows As IEnumerable(Of RowBase) = (From c In Me.SelectedCells Select c.Row).Distinct
            For Each prRow As RowBase In oRows
                HideRow(prRow)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Height 0 is the hidden marker that UnhideAllColumnsAndRows, the clipboard handler and the
    ''' add-new row logic test for.
    ''' </summary>
    Private Sub HideRow(ByVal voRow As RowBase)
        voRow.Height = New RowHeight(0)
    End Sub

    Public Sub HideSelectedColumns()
        ' Focus is taken first, so ActiveCell is the fallback when nothing is selected.
        Me.Focus()
        If Not IsNothing(SelectedCells) AndAlso SelectedCells.Count > 0 Then
            ' Several selected cells in one column collapse that column repeatedly, which has no
            ' further effect.
            For Each cell As Cell In SelectedCells
                cell.Column.Visibility = Visibility.Collapsed
            Next
        ElseIf Not IsNothing(Me.ActiveCell) Then
            Me.ActiveCell.Column.Visibility = Visibility.Collapsed
        End If

    End Sub


    ''' <summary>
    ''' Copy rows to clipboard
    ''' </summary>
    Public Sub CopyRowsToClipboard(ByVal vWithHeaders As Boolean)

        If vWithHeaders Then
            Me.ClipboardSettings.CopyOptions = GridClipboardCopyOptions.IncludeHeaders
        Else
            Me.ClipboardSettings.CopyOptions = GridClipboardCopyOptions.ExcludeHeaders

        End If

        Me.CopyToClipboard()

    End Sub

    ''' <summary>
    ''' Undoes HideRow and HideSelectedColumns for top-level Rows and Columns. Any row with height
    ''' exactly 0 goes back to the default height (Nothing), and every collapsed column becomes
    ''' visible, including columns collapsed some other way.
    ''' </summary>
    Public Sub UnhideAllColumnsAndRows()
        For Each row In (From r In Me.Rows Where r.Height.HasValue AndAlso r.Height.Value.Value = 0 Select r)
            row.Height = Nothing
        Next
        For Each column In (From c In Me.Columns Where c.Visibility = Visibility.Collapsed Select c)
            column.Visibility = Visibility.Visible
        Next
    End Sub
#End Region

#Region "Clipboard"
    ''' <summary>
    ''' Rows hidden with height 0 copy as empty strings, so hidden data does not leak into the
    ''' clipboard. For numeric cells, double quotes and non-breaking spaces (character 160) are
    ''' removed; a value formatted as "1 234" with a non-breaking space becomes 1234.
    ''' </summary>
    Private Sub QBXamGrid_ClipboardCopyingItem(sender As Object, e As ClipboardCopyingItemEventArgs) Handles Me.ClipboardCopyingItem
        If Not e.Cell.Row.Height.HasValue OrElse e.Cell.Row.Height.Value.Value <> 0 Then
            If SBUtils.IsNumeric(e.Cell.Value) Then
                e.ClipboardValue = e.ClipboardValue.Replace("""", "")
                e.ClipboardValue = e.ClipboardValue.Replace(ChrW(160), "")
            End If
        Else
            e.ClipboardValue = String.Empty
        End If
    End Sub
#End Region

#Region "Clean up"
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "Filtering"

    ''' <summary>
    ''' With server-side filtering, operands that SBRemoveFilterOperandsNotSupportedByDDS removes
    ''' are dropped before the filter menu is filled.
    ''' </summary>
    Private Sub QBXamGrid_PopulatingColumnFilters(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.PopulatingFiltersEventArgs) Handles Me.PopulatingColumnFilters
        If Me.SBUseDDSFiltering Then Me.SBRemoveFilterOperandsNotSupportedByDDS()
    End Sub

#End Region

#Region "Fix cell edit bug"
    ''' <summary>
    ''' In cell editing mode, with no row edit in progress, leaving a cell is reported as the row
    ''' leaving edit mode, so row-level commit logic runs after each cell edit. A missing event or
    ''' cell passes Nothing as the row.
    ''' </summary>
    Private Sub QBXamGrid_CellExitedEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.CellExitedEditingEventArgs) Handles Me.CellExitedEditMode
        If prIsEditingRow = False Then
            If Me.EditingSettings.AllowEditing = Infragistics.Controls.Grids.EditingType.Cell Then
                Me.OnRowExitedEditMode(If(e Is Nothing OrElse e.Cell Is Nothing, Nothing, e.Cell.Row))
            End If
        End If
    End Sub

    Private Sub QBXamGrid_RowExitedEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.EditingRowEventArgs) Handles Me.RowExitedEditMode
        prIsEditingRow = False
    End Sub

    Private Sub QBXamGrid_RowEnteredEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.EditingRowEventArgs) Handles Me.RowEnteredEditMode
        prIsEditingRow = True
    End Sub

    ''' <summary>
    ''' Blocks editing of the add-new row while it is hidden at height 0, which the LayoutUpdated
    ''' handler sets until SBShowAddNewRow makes it visible.
    ''' </summary>
    Private Sub QBXamGrid_RowEnteringEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.BeginEditingRowEventArgs) Handles Me.RowEnteringEditMode

        If e.Row.GetType Is GetType(AddNewRow) Then
            If e.Row.Height.HasValue Then
                If e.Row.Height.Value.Value = 0 Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Defaults to True; when False, CellEnteringEditMode cancels every cell edit.
    ''' </summary>
    Public Shared ReadOnly AllowCellEditProperty As DependencyProperty = DependencyProperty.Register("AllowCellEdit", GetType(Boolean), GetType(QBXamGrid), New PropertyMetadata(True))


    Public Property AllowCellEdit() As Boolean
        Get
            Return Me.GetValue(AllowCellEditProperty)
        End Get
        Set(value As Boolean)
            Me.SetValue(AllowCellEditProperty, value)
        End Set
    End Property

    Private Sub QBXamGrid_CellEnteringEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.BeginEditingCellEventArgs) Handles Me.CellEnteringEditMode
        If Not Me.AllowCellEdit Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Set when SBShowAddNewRow shows the row and cleared on row exit, so repeated calls do not
    ''' reset a row that is already being filled in.
    ''' </summary>
    Private _IsAdding As Boolean = False

    Public Sub SBShowAddNewRow()
        If Not _IsAdding Then
            Dim oAddNewRow As AddNewRow = Me.SBGetAddNewRow
            If Not oAddNewRow Is Nothing Then
                ' Gives the row a dynamic height so it shows, then switches the first cell off and
                ' on again so activation fires even if it was already active.
                oAddNewRow.Height = RowHeight.Dynamic
                oAddNewRow.Cells(0).IsActive = False
                oAddNewRow.Cells(0).IsActive = True
                _IsAdding = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts True so the first layout pass collapses the add-new row. It becomes False once
    ''' collapsed so later layout passes leave a row the user opened alone, and row exit sets it
    ''' True again to hide the row on the next pass.
    ''' </summary>
    Private _HideAddNewRow As Boolean = True
    Private Sub ProdManagementXamGrid_LayoutUpdated(sender As Object, e As System.EventArgs) Handles Me.LayoutUpdated
        ' Runs on every layout pass but only acts when add-new rows are allowed and a hide is
        ' pending.
        If Me.AddNewRowSettings.AllowAddNewRow <> AddNewRowLocation.None AndAlso _HideAddNewRow Then
            Dim oAddNewRow As AddNewRow = Me.SBGetAddNewRow
            If Not oAddNewRow Is Nothing Then
                oAddNewRow.Height = New RowHeight(0)
                _HideAddNewRow = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A second handler on RowExitedEditMode, next to the one that clears prIsEditingRow; neither
    ''' depends on which runs first.
    ''' </summary>
    Private Sub ProdManagementXamGrid_RowExitedEditMode(ByVal sender As Object, ByVal e As Infragistics.Controls.Grids.EditingRowEventArgs) Handles Me.RowExitedEditMode
        _HideAddNewRow = True
        _IsAdding = False
    End Sub
#End Region

#Region "Server side filter"

    ''' <summary>
    ''' Defaults to False; when True, filtering is reported through SBFiltered for handling outside
    ''' the grid.
    ''' </summary>
    Public Shared ReadOnly SBUseDDSFilteringProperty As DependencyProperty = DependencyProperty.Register("SBUseDDSFiltering", GetType(Boolean), GetType(QBXamGrid), New PropertyMetadata(False))

    Public Property SBUseDDSFiltering() As Boolean
        Get
            Return Me.GetValue(SBUseDDSFilteringProperty)
        End Get
        Set(value As Boolean)
            Me.SetValue(SBUseDDSFilteringProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Carries the grid's filter collection to listeners; raised from QBXamGrid_Filtering when a
    ''' filter is cleared and from OnFiltered otherwise.
    ''' </summary>
    Event SBFiltered As Action(Of RowFiltersCollection)

    Protected Sub OnSBFiltered(e As RowFiltersCollection)
        RaiseEvent SBFiltered(e)
    End Sub

    ''' <summary>
    ''' Passes the cancel decision from the Filtering handler to OnFiltered, which reads it and
    ''' resets it.
    ''' </summary>
    Private prCancelFiltering As Boolean = False
    ''' <summary>
    ''' With server-side filtering, a filter attempt is cancelled while a filter-row cell is still
    ''' in edit mode, so no filtering happens mid-typing. Combo-editor filter cells are exempt. Only
    ''' the first editing cell found is checked.
    ''' </summary>
    Private Sub QBXamGrid_Filtering(ByVal sender As Object,
                                    ByVal e As CancellableFilteringEventArgs) Handles Me.Filtering

        If Me.SBUseDDSFiltering Then

            Dim oFilterRow As FilterRow = Me.SBGetFilterRow
            prCancelFiltering = False
            If Not oFilterRow Is Nothing Then
                For Each oCell As FilterRowCell In oFilterRow.Cells
                    If oCell.IsEditing Then

                        If Me.IsXamComboEditorExFilterColumn(oCell) Then Exit For
                        prCancelFiltering = True
                        e.Cancel = True
                        Exit For
                    End If

                Next

                If Not prCancelFiltering Then
                    ' An empty filter value clears all row filters and raises SBFiltered at once.
                    ' For example, deleting the text in a filter cell sends an empty collection to
                    ' listeners.
                    If e.FilterValue Is Nothing OrElse String.IsNullOrEmpty(e.FilterValue.ToString) Then
                        e.RowFiltersCollection.Clear()
                        Me.OnSBFiltered(e.RowFiltersCollection)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only when the cell's control is a FilterRowCellControl whose content is a
    ''' XamComboEditorEx; any Nothing along the way gives False.
    ''' </summary>
    Private Function IsXamComboEditorExFilterColumn(voFilterCell As FilterRowCell) As Boolean
        Dim lbIsXamComboEditorExFilterColumn As Boolean = False

        If Not voFilterCell Is Nothing AndAlso Not voFilterCell.Control Is Nothing AndAlso TypeOf voFilterCell.Control Is FilterRowCellControl Then
            Dim loFilterRowCellControl As FilterRowCellControl = CType(voFilterCell.Control, FilterRowCellControl)
            If Not loFilterRowCellControl.Content Is Nothing AndAlso TypeOf loFilterRowCellControl.Content Is XamComboEditorEx Then
                lbIsXamComboEditorExFilterColumn = True
            End If
        End If

        Return lbIsXamComboEditorExFilterColumn
    End Function

    Private Sub QBXamGrid_Filtered(ByVal sender As Object, ByVal e As FilteredEventArgs) Handles Me.Filtered
        If Me.SBUseDDSFiltering Then
        End If
    End Sub

    ''' <summary>
    ''' Raises SBFiltered unless the preceding Filtering handler cancelled, then resets the flag for
    ''' the next attempt. The base call always runs.
    ''' </summary>
    Protected Overrides Sub OnFiltered(filters As Infragistics.Controls.Grids.RowFiltersCollection)
        If Me.SBUseDDSFiltering Then
            If Not prCancelFiltering Then Me.OnSBFiltered(filters)
            prCancelFiltering = False
        End If

        MyBase.OnFiltered(filters)
    End Sub

#End Region

    Protected Overrides Sub OnExitedEditMode(ByVal cell As Cell)
        ' After an edit ends, the edited cell becomes active again when the current active cell is
        ' an ordinary cell and the edited cell's column is visible. Add-new and filter-row cells
        ' keep their own activation. cell must not be Nothing when the earlier checks pass.
        If Not Me.ActiveCell Is Nothing AndAlso Not Me.ActiveCell.GetType Is GetType(AddNewRowCell) AndAlso Not Me.ActiveCell.GetType Is GetType(FilterRowCell) AndAlso cell.Column.Visibility = Visibility.Visible Then
            Me.ActiveCell = cell
        End If
        MyBase.OnExitedEditMode(cell)
    End Sub


    ''' <summary>
    ''' Column types other than Column are skipped by TryCast, so mixed column collections can be
    ''' passed safely.
    ''' </summary>
    Public Shared Sub TrySetColumnMinimumWidth(ByVal voColumnBase As ColumnBase, ByVal vWidth As Integer)
        Dim loColumn As Column = TryCast(voColumnBase, Column)
        If Not loColumn Is Nothing Then
            loColumn.MinimumWidth = vWidth
        End If
    End Sub

    ''' <summary>
    ''' Applies only to the grid's top-level Columns collection.
    ''' </summary>
    Public Shared Sub SetColumnsMinimumWidth(ByVal voGrid As XamGrid, ByVal vWidth As Integer)
        For Each loColumn As ColumnBase In voGrid.Columns
            QBXamGrid.TrySetColumnMinimumWidth(loColumn, vWidth)
        Next
    End Sub

    ''' <summary>
    ''' Clears selected rows and cells, then deactivates each active cell inside each active
    ''' top-level row, leaving the grid with no selection and no active cell.
    ''' </summary>
    Public Sub SBClearSelection()
        Me.SelectionSettings.SelectedRows.Clear()
        Me.SelectionSettings.SelectedCells.Clear()

        Dim oQuery =
            From r In Me.Rows
            Where r.IsActive
            Select r
            From c In r.Cells
            Where c.IsActive
            Select c

        For Each oItem In oQuery
            oItem.IsActive = False
        Next


    End Sub

    ''' <summary>
    ''' Ends editing on each grid in order, committing rather than cancelling. It stops at the first
    ''' grid that refuses, shows vErrorText if it is not blank, and returns False. With no grids it
    ''' returns True.
    ''' </summary>
    Public Shared Function SBExitGridEditMode(ByVal vErrorText As String, ParamArray voGrids() As QBXamGrid) As Boolean
        Dim lbExitEditMode As Boolean = True
        For Each loGrid As QBXamGrid In voGrids
            lbExitEditMode = loGrid.ExitEditMode(False)
            If Not lbExitEditMode Then
                If Not String.IsNullOrWhiteSpace(vErrorText) Then
                    clsApp.QBApp.QBAppBus.EServer.Navigator.OnShowMessage(vErrorText, My.Resources.ProdStrings.Title)
                End If
                Exit For
            End If
        Next

        Return lbExitEditMode
    End Function


    Public Shared ReadOnly DeleteRowCommandProperty As DependencyProperty = DependencyProperty.Register("DeleteRowCommand", GetType(ICommand), GetType(QBXamGrid), New PropertyMetadata(Nothing))
    Public Shared ReadOnly AddRowCommandProperty As DependencyProperty = DependencyProperty.Register("AddRowCommand", GetType(ICommand), GetType(QBXamGrid), New PropertyMetadata(Nothing))
    ''' <summary>
    ''' Defaults to False, so Insert and Delete behave normally unless a grid enables them.
    ''' </summary>
    Public Shared ReadOnly IsInsertDeleteKeysEnabledProperty As DependencyProperty = DependencyProperty.Register("IsInsertDeleteKeysEnabled", GetType(Boolean), GetType(QBXamGrid), New PropertyMetadata(False))

    ''' <summary>
    ''' Cell that was active when Down or Right was pressed; Me_KeyUp uses it to undo a move into
    ''' the add-new row.
    ''' </summary>
    Dim prActiveItem As CellBase

    ''' <summary>
    ''' When Enter is pressed in the add-new row and its entity has validation errors, the cell of
    ''' the first member named by the first error becomes active and selected before the base
    ''' handles the key. The name must match a column key in Cells.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Input.KeyEventArgs)
        If e.Key = Key.Down Or e.Key = Key.Right Then
            prActiveItem = Me.ActiveCell
        ElseIf e.Key = Key.Enter AndAlso Not Me.ActiveCell Is Nothing AndAlso Me.ActiveCell.Row.RowType = RowType.AddNewRow Then
            Dim loEntity As Entity = TryCast(Me.ActiveCell.Row.Data, Entity)
            If Not loEntity Is Nothing Then
                If loEntity.HasValidationErrors Then
                    Dim lsFieldName As String = loEntity.ValidationErrors.First.MemberNames.FirstOrDefault
                    If Not String.IsNullOrEmpty(lsFieldName) Then
                        Me.ActiveCell.Row.Cells(lsFieldName).IsActive = True
                        Me.ActiveCell.Row.Cells(lsFieldName).IsSelected = True
                    End If
                End If

            End If
        End If
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Runs as an event handler alongside the OnKeyDown override; Insert and Delete only act when
    ''' IsInsertDeleteKeysEnabled is True.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If Me.IsInsertDeleteKeysEnabled Then
            If e.Key = Key.Insert Then
                Me.HandleInsertKey()
            ElseIf e.Key = Key.Delete Then
                Me.HandleDeleteKey()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Insert inside the add-new row commits it with ExitEditMode(False); elsewhere it runs
    ''' AddRowCommand with a Nothing parameter if the command allows it.
    ''' </summary>
    Private Sub HandleInsertKey()

        If Not Me.ActiveCell Is Nothing AndAlso Me.ActiveCell.GetType Is GetType(AddNewRowCell) Then
            Me.ExitEditMode(False)
        ElseIf Not Me.AddRowCommand Is Nothing AndAlso Me.AddRowCommand.CanExecute(Nothing) Then
            Me.AddRowCommand.Execute(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Delete is ignored while an add-new row cell is active, so it cannot remove a data row from
    ''' there.
    ''' </summary>
    Private Sub HandleDeleteKey()
        If Me.ActiveCell Is Nothing OrElse Me.ActiveCell.GetType IsNot GetType(AddNewRowCell) Then
            If Not Me.DeleteRowCommand Is Nothing AndAlso Me.DeleteRowCommand.CanExecute(Nothing) Then
                Me.DeleteRowCommand.Execute(Nothing)
            End If
        End If
    End Sub

#Region "IsInsertDeleteKeysEnabled"
    Public Property DeleteRowCommand() As ICommand
        Get
            Return Me.GetValue(DeleteRowCommandProperty)
        End Get
        Set(value As ICommand)
            Me.SetValue(DeleteRowCommandProperty, value)
        End Set
    End Property

    Public Property AddRowCommand() As ICommand
        Get
            Return Me.GetValue(AddRowCommandProperty)
        End Get
        Set(value As ICommand)
            Me.SetValue(AddRowCommandProperty, value)
        End Set
    End Property

    Public Property IsInsertDeleteKeysEnabled() As Boolean
        Get
            Return Me.GetValue(IsInsertDeleteKeysEnabledProperty)
        End Get
        Set(value As Boolean)
            Me.SetValue(IsInsertDeleteKeysEnabledProperty, value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A date picker cell ends its edit on Enter or Down. If Down or Right then moved activation
    ''' from an ordinary cell into the add-new row, the earlier cell is made active again. For
    ''' example, pressing Down on the last data row stays on that row instead of entering the
    ''' add-new row.
    ''' </summary>
    Private Sub Me_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If Not Me.ActiveCell Is Nothing AndAlso Not Me.ActiveCell.Control Is Nothing AndAlso Not Me.ActiveCell.Control.Content Is Nothing _
           AndAlso Me.ActiveCell.Control.Content.GetType Is GetType(SBDatePicker) Then

            If e.Key = Key.Enter OrElse e.Key = Key.Down Then Me.ExitEditMode(False)

        End If

        If e.Key = Key.Down Or e.Key = Key.Right Then
            If Not Me.ActiveCell Is Nothing AndAlso Me.ActiveCell.GetType Is GetType(AddNewRowCell) AndAlso Not IsNothing(prActiveItem) AndAlso prActiveItem.GetType IsNot GetType(AddNewRowCell) Then
                Me.ActiveCell = prActiveItem
                prActiveItem = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the selection changes while a visible add-new row holds an entity with validation
    ''' errors, the entity is marked cancelled (if it is ICancellable), its errors are cleared and
    ''' the edit is cancelled with ExitEditMode(True). Selection is then cleared and the first newly
    ''' selected row is selected again with the invoke action value shown. IsCancelled is set back
    ''' to False afterwards.
    ''' </summary>
    Private Sub QBXamGrid_SelectedRowsCollectionChanged(sender As Object, e As SelectionCollectionChangedEventArgs(Of SelectedRowsCollection)) Handles Me.SelectedRowsCollectionChanged

        Dim prAddNewRow As AddNewRow = Me.SBGetAddNewRow
        If Not prAddNewRow Is Nothing Then
            If prAddNewRow.Height.HasValue Then
                If prAddNewRow.Height.Value.Value > 0 AndAlso TypeOf prAddNewRow.Data Is Entity Then

                    Dim prEntity As System.ServiceModel.DomainServices.Client.Entity = prAddNewRow.Data
                    If prEntity.HasValidationErrors Then
                        Dim prEntityForPRow As ICancellable = TryCast(prEntity, ICancellable)
                        If Not prEntityForPRow Is Nothing Then prEntityForPRow.IsCancelled = True

                        prEntity.ValidationErrors.Clear()
                        Me.ExitEditMode(True)


                        ' The target row is read before SBClearSelection runs, so clearing does
                        ' not lose the row the user clicked.
                        Dim prItemForSel As Row = If(e.NewSelectedItems.Count > 0, e.NewSelectedItems(0), Nothing)
                        SBClearSelection()
                        If Not prItemForSel Is Nothing Then Me.SelectRow(prItemForSel, CType(3, InvokeAction))

                        If Not prEntityForPRow Is Nothing Then prEntityForPRow.IsCancelled = False

                    End If
                End If
            End If
        End If
    End Sub

End Class
