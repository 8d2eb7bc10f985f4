Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Grids.Primitives
Imports Talnotec.Silverlight.Infragistics.Extensions
Imports Infragistics.Persistence
Imports Infragistics.Persistence.Primitives
Imports Talnotec.Common.Bus
Imports System.IO
Imports Talnotec.FileSystem

''' <summary>
''' A XamGrid that exposes the selection as bindable data and adds edit, scroll, sort, filter and
''' settings persistence helpers.
''' </summary>
Public Class SBXamGridBase
    Inherits XamGrid

#Region " Constants "

#End Region

#Region " Attributes "

    ''' <summary>
    ''' Guards against re-entry. SelectedRowsCollectionChanged sets SelectedRecordData, whose change
    ''' callback selects a row again. That can raise SelectedRowsCollectionChanged once more, and
    ''' this flag makes the nested call do nothing.
    ''' </summary>
    Private prSettingSelectedRecords As Boolean

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Instantiates a new instance of <see cref="SBXamGridBase"/>
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        prSettingSelectedRecords = False
    End Sub

#End Region

#Region " Properties "
    'Exposed a new Dependency Property for XamGrid standard User Controls. We will unbind this property in this class, 
    'we need this to be able to use in MV(VM) pattern and do not have any propertychanged event handler in the designer.
    'Because we need the propertychanged handler to do fires related to the SelectedRecord property binding (like SBScrollCellIntoView) method.
    '
    'This property is binded in all of our Standard User Controls and should be here the source of the binding.
    '
    'This property should have a public property and a public Dependency Property like the one is declared as a User Control property change handler.
    'PUT the same Public Property code in the User Control
    Public Property SelectedRecordData As Object
        Get
            Return GetValue(SelectedRecordDataProperty)
        End Get
        Set(value As Object)
            SetValue(SelectedRecordDataProperty, value)
        End Set
    End Property
    ''' <summary>
    ''' Define the Dependency Property for the SelectedRecordData property. This one will be really used here
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly SelectedRecordDataProperty As DependencyProperty = DependencyProperty.Register("SelectedRecordData", GetType(Object), GetType(SBXamGridBase), New PropertyMetadata(AddressOf SelectedRecordDataPropertyChanged))

    ''' <summary>
    ''' We need to select the new row in the grid if somebody is binding the grid selected record object from the parent level. (like a user control)
    ''' We (user controls) have declared the SelectedRecordData dependency property programatically, but not the SaevedRecordsData.
    ''' </summary>
    ''' <param name="d"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Shared Sub SelectedRecordDataPropertyChanged(d As DependencyObject, _
                                                     e As DependencyPropertyChangedEventArgs)
        Dim oGrid As SBXamGridBase
        ' A Nothing value leaves the current grid selection and active cell exactly as they are.
        If (e.NewValue IsNot Nothing) Then
            oGrid = DirectCast(d, SBXamGridBase)
            Dim vrlSelectionCleared As Boolean = False
            For Each oRow As Row In oGrid.Rows
                ' Matching is by reference (Is), so an equal but separate copy of the data object
                ' never matches. The loop does not stop at the first match: every row holding the
                ' object gets selected, and the last one becomes SelectedRecord.
                If oRow.Data Is e.NewValue Then
                    ' A value set from the parent replaces the previous selection.
                    If Not oGrid.prSettingSelectedRecords AndAlso Not vrlSelectionCleared Then
                        oGrid.prSettingSelectedRecords = True
                        oGrid.SelectionSettings.SelectedRows.Clear()
                        oGrid.prSettingSelectedRecords = False
                        vrlSelectionCleared = True
                    End If
                    oRow.IsSelected = True
                    oGrid.SelectedRecord = oRow

                    ' Rows without cells are selected, but no cell is activated.
                    If oRow.Cells.Count > 0 Then
                        'We try to exit from edit mode if when we change the selectedrow in code.
                        'Ej. If we in edit mode, we run delete option in the warren of debatas and
                        'then we move to the next row with prev/next button arrows.
                        Dim vrlActivateFirstCell As Boolean = True
                        ' An active cell is left alone, so moving the selection from code does not
                        ' pull focus away from the cell being edited.
                        For Each oCell As CellBase In oRow.Cells
                            If oCell.IsActive Then
                                'If any cell is top in edit mode, do not select to edit mode the first cell.
                                vrlActivateFirstCell = False
                                Exit For
                            End If
                        Next

                        'If no cell is in edit mode select the first one.
                        If vrlActivateFirstCell Then
                            oRow.Cells.Item(0).IsActive = True
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Defines a generic IEnumerable(Of Object) return of XamGrid selected records.
    ''' Right mouse click on multiselect in any row, also raises the selectionchanged event in the grid as regular business.
    ''' We may use it for multiselect in a grid.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SelectedRecordsData As IEnumerable(Of Object)
        Get
            Return GetValue(SelectedRecordsDataProperty)
        End Get
        Set(value As IEnumerable(Of Object))
            SetValue(SelectedRecordsDataProperty, value)
        End Set
    End Property
    ''' <summary>
    ''' Define the Dependency Property for the SelectedRecordsData property
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly SelectedRecordsDataProperty As DependencyProperty = DependencyProperty.Register("SelectedRecordsData", GetType(IEnumerable(Of Object)), GetType(SBXamGridBase), New PropertyMetadata(Nothing))

    ''' <summary>
    ''' This has no change callback. Setting it directly, as the edit helpers do, neither selects
    ''' the row nor updates SelectedRecordData.
    ''' </summary>
    Public Property SelectedRecord As Row
        Get
            Return GetValue(SelectedRecordProperty)
        End Get
        Set(value As Row)
            SetValue(SelectedRecordProperty, value)
        End Set
    End Property
    ''' <summary>
    ''' Define the Dependency Property for the SelectedRecord property
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly SelectedRecordProperty As DependencyProperty = DependencyProperty.Register("SelectedRecord", GetType(Row), GetType(SBXamGridBase), New PropertyMetadata(Nothing))

#End Region

#Region " Methods "

    Private Sub SBXamGridBase_SelectedRowsCollectionChanged(sender As Object, e As SelectionCollectionChangedEventArgs(Of SelectedRowsCollection)) Handles MyBase.SelectedRowsCollectionChanged
        If prSettingSelectedRecords = False Then
            'We start the update of records selections
            prSettingSelectedRecords = True
            'Since the MultiSelection is set to "MultipleRows" in the grid, we return the objects enumerable 
            'directly and the first object, this last one for compatibility with other grids code.
            Me.SelectedRecord = e.NewSelectedItems.FirstOrDefault
            Dim olObjects As IEnumerable(Of Object)
            ' The LINQ query is lazy. Whoever enumerates SelectedRecordsData later reads
            ' NewSelectedItems at that moment.
            olObjects = From r As Row In e.NewSelectedItems Select r.Data
            Me.SelectedRecordsData = olObjects
            If (Me.SelectedRecord IsNot Nothing) Then
                ' Setting this runs SelectedRecordDataPropertyChanged, which sets IsSelected on
                ' the matching row. The flag set above keeps the resulting collection change from
                ' coming back in here.
                Me.SelectedRecordData = Me.SelectedRecord.Data
            Else
                Me.SelectedRecordData = Nothing
            End If
            'We finish the update of records selections
            prSettingSelectedRecords = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the Last Row in grid to Edit Mode. Gets row by index, retrieves first cell for scrolling X direction
    ''' sets it to selected and gives it focus.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SBSetLastRowToEditMode()
        If Me.Rows.Count > 0 Then
            ' The last entry of Rows is taken, whatever the current sort or filter.
            Dim oRowToEdit As Row = Me.Rows(Me.Rows.Count - 1)
            If oRowToEdit IsNot Nothing Then
                Me.EnterEditMode(oRowToEdit)
                Me.SelectedRecord = oRowToEdit
                'Scroll X direction
                If oRowToEdit.Cells.Count > 0 Then
                    ' Scrolling comes first, so the cell is in view before its control is selected
                    ' and focused.
                    Me.ScrollCellIntoView(oRowToEdit.Cells(0))
                    oRowToEdit.Cells(0).IsSelected = True
                    DirectCast(oRowToEdit.Cells(0).Control, Control).Focus()
                End If
                'Caution: Y Scrolling should be called from calling method. (This module shouldn't know more than needed)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gets row by passing data to check edit mode. Gets row by fields, gets first cell for scrolling in X direction.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SBSetRowToEditModeByData(voData As Object)
        Dim oRowToEdit As Row
        'Get the row to scroll
        If Me.Rows.Count > 0 Then
            oRowToEdit = (From row As Row In Me.Rows Where row.Data Is voData).FirstOrDefault
            If oRowToEdit IsNot Nothing Then
                Me.EnterEditMode(oRowToEdit)
                Me.SelectedRecord = oRowToEdit
                'Scroll X direction
                If oRowToEdit.Cells.Count > 0 Then
                    Me.ScrollCellIntoView(oRowToEdit.Cells(0))
                End If
                'Caution: Y Scrolling should be called from calling method. (This module shouldn't know more than needed)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gets row by data check in current grid. Does not set to edit mode but does select row. 
    ''' </summary>
    ''' <param name="voData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SBGetRowByData(voData As Object) As Row
        Dim oRowToReturn As Row = Nothing
        'Get the row to scroll
        If Me.Rows.Count > 0 Then
            ' Only looks the row up; selection and edit mode are untouched. Returns Nothing when
            ' the grid is empty or no row holds voData by reference.
            oRowToReturn = (From row In (From row1 As Row In Me.Rows Where row1.Data Is voData) Select row).FirstOrDefault
        End If
        Return oRowToReturn
    End Function
    ''' <summary>
    ''' Gets row by entity and sets cell in edit mode based on Cell key, ends row and set cell in edit mode. Should only be called when Grid is for Child entity of InnerJoin (Master - Child)!!
    ''' </summary>
    ''' <param name="voData"></param>
    ''' <remarks></remarks>
    Public Sub SBSetCellToEditModeByData(voData As Object, vKey As String)
        Dim oRowToEdit As Row
        'Get the row to scroll
        If Me.Rows.Count > 0 Then
            oRowToEdit = (From row As Row In Me.Rows Where row.Data Is voData).FirstOrDefault
            If oRowToEdit IsNot Nothing Then
                ' Edit mode goes to the cell with key vKey, but the horizontal scroll below always
                ' goes to the first cell.
                Dim vrlEdit As Boolean = Me.EnterEditMode(oRowToEdit.Cells(vKey))
                Me.SelectedRecord = oRowToEdit
                'Scroll X direction
                If oRowToEdit.Cells.Count > 0 Then
                    Me.ScrollCellIntoView(oRowToEdit.Cells(0))
                End If
            End If
        End If
    End Sub

    Public Sub SBClearFilters()
        ' Any other filtering scope leaves the filters as they are. ColumnLayout clears only the
        ' top-level data columns.
        Select Case Me.FilteringSettings.FilteringScope
            Case FilteringScope.ChildBand
                For Each oCell As FilterRowCell In Me.RowsManager.FilterRowTop.Cells
                    oCell.FilterCellValue = Nothing
                Next
            Case FilteringScope.ColumnLayout
                Dim oColumn As Column
                For Each oColumn In Me.Columns.DataColumns
                    oColumn.FilterColumnSettings.FilterCellValue = Nothing
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes data in XamGrid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SBRefreshByResettingItemsSource()
        Dim oTempItemsSource As IEnumerable = Me.ItemsSource
        ' Clearing first is needed because assigning the same reference back would not count as a
        ' change. The grid would then not rebuild its rows.
        Me.ItemsSource = Nothing
        Me.ItemsSource = oTempItemsSource
        Me.InvalidateData()
    End Sub
    ''' <summary>
    ''' Sorts the grid by a column. Toggles off all columns then toggles on the sorting for vColumnKey in the direction it is given (Default Ascending)
    ''' </summary>
    ''' <param name="vColumnKey"></param>
    ''' <param name="vDirection"></param>
    ''' <remarks></remarks>
    Public Sub SBSortByColumn(vColumnKey As String, Optional vDirection As SortDirection = SortDirection.Ascending)
        Dim oColumn As Column
        'Toggles off all columns
        For Each oColumn In Me.SortingSettings.SortedColumns
            oColumn.IsSorted = SortDirection.None
        Next
        'Toggles on vColumnKey 
        Me.SortingSettings.SortedColumns.Add(Me.Columns(vColumnKey))
        Me.SortingSettings.SortedColumns(vColumnKey).IsSorted = vDirection
    End Sub

    ''' <summary>
    ''' Returns the first add new row visually encountered in this grid
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SBGetAddNewRow() As AddNewRow
        Dim vrlResult As AddNewRow = Nothing
        ' This walks a fixed template path: Border, Grid, Grid, RowsPanel. With another control
        ' template these implicit conversions throw InvalidCastException.
        If VisualTreeHelper.GetChildrenCount(Me) > 0 Then
            Dim oChild As Border = VisualTreeHelper.GetChild(Me, 0)
            Dim oParentLV1 As Grid = VisualTreeHelper.GetChild(oChild, 0)
            Dim oParentLV2 As Grid = VisualTreeHelper.GetChild(oParentLV1, 0)
            Dim oParent As RowsPanel = VisualTreeHelper.GetChild(oParentLV2, 0)
            ' Only realized rows are in the panel's children, so this returns Nothing when the
            ' add-new row is scrolled out of view.
            For Each oUI As UIElement In oParent.Children
                If oUI.GetType.IsAssignableFrom(GetType(CellsPanel)) Then
                    Dim oCell As CellsPanel = CType(oUI, CellsPanel)
                    If Not oCell Is Nothing Then
                        If Not oCell.Row Is Nothing Then
                            ' GetType Is needs the exact AddNewRow type, so derived row types are
                            ' skipped.
                            If oCell.Row.GetType Is GetType(AddNewRow) Then
                                vrlResult = CType(oCell.Row, AddNewRow)
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return vrlResult
    End Function

    ''' <summary>
    ''' Returns the first filter row visually encountered in this grid
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SBGetFilterRow() As FilterRow
        Dim vrlResult As FilterRow = Nothing
        ' Same fixed template walk as SBGetAddNewRow. It only finds a filter row that is currently
        ' realized, and only when its type is exactly FilterRow.
        If VisualTreeHelper.GetChildrenCount(Me) > 0 Then
            Dim oChild As Border = VisualTreeHelper.GetChild(Me, 0)
            Dim oParentLV1 As Grid = VisualTreeHelper.GetChild(oChild, 0)
            Dim oParentLV2 As Grid = VisualTreeHelper.GetChild(oParentLV1, 0)
            Dim oParent As RowsPanel = VisualTreeHelper.GetChild(oParentLV2, 0)
            For Each oUI As UIElement In oParent.Children
                If oUI.GetType.IsAssignableFrom(GetType(CellsPanel)) Then
                    Dim oCell As CellsPanel = CType(oUI, CellsPanel)
                    If Not oCell Is Nothing Then
                        If Not oCell.Row Is Nothing Then
                            If oCell.Row.GetType Is GetType(FilterRow) Then
                                vrlResult = CType(oCell.Row, FilterRow)
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return vrlResult
    End Function

    ''' <summary>
    ''' Returns true if the object voData is found and the row containing this object is scrolled into view
    ''' </summary>
    ''' <param name="voData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SBScrollCellIntoView(voData As Object) As Boolean
        Dim vrlResult As Boolean = False
        'Get the row to scroll to
        If Me.Rows.Count > 0 Then
            ' Returns False when no row holds voData or the row has no cells. It only scrolls and
            ' never selects.
            Dim oRows As IEnumerable(Of Row) = From row As Row In Me.Rows Where row.Data Is voData Select row
            If oRows.Count > 0 AndAlso oRows(0).Cells.Count > 0 Then
                Me.ScrollCellIntoView(oRows(0).Cells(0))
                vrlResult = True
            End If
        End If
        Return vrlResult
    End Function
    ''' <summary>
    ''' Scrolls the last row in view
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SBScrollLastRowIntoView()
        If Me.Rows.Count > 0 Then
            'To scroll the grid is need scrollCellIntoView with the first and the last data object 
            '(or first and the last visible object in the table). 
            'Scroll the grid for first row in order to avoid a bug of xamGrid.
            SBScrollCellIntoView(Me.Rows.First.Data)
            SBScrollCellIntoView(Me.Rows.Last.Data)
        End If
    End Sub

    Public Overridable Function SBSave(vFilePath As String,
                                       voSettings As SBSettingsBase,
                                       voFileSystem As ISBSilverlightFileSystem) As SBFunctionResult(Of Boolean)

        Dim orResult As New SBFunctionResult(Of Boolean)
        orResult.ReturnValue = False
        ' FilePath and DataToWrite are state on the shared voFileSystem, so calls on the same
        ' instance must not interleave.
        voFileSystem.FilePath = vFilePath
        ' The stream is disposed when this block ends, so Write has to consume DataToWrite before
        ' it returns. ReturnValue stays False when the file system is disabled, writing is not
        ' allowed, or Write reports an error.
        Using oStreamToWrite As Stream = voSettings.GetSettingsStream()
            voFileSystem.DataToWrite = oStreamToWrite
            If voFileSystem.IsFileSystemEnabled AndAlso voFileSystem.CanWrite Then
                Using Result As SBFunctionErrorResult = voFileSystem.Write()
                    If Not Result.HasError(orResult.SBErr) Then
                        orResult.ReturnValue = True
                    End If
                End Using
            End If
        End Using
        Return orResult
    End Function

    Public Overridable Function SBLoad(vFilePath As String,
                                       voSettings As SBXamGridSettingsBase,
                                       voFileSystem As ISBSilverlightFileSystem,
                                       vDeleteOnError As Boolean) As SBFunctionResult(Of Boolean)
        Dim orResult As New SBFunctionResult(Of Boolean)
        orResult.ReturnValue = False
        voFileSystem.FilePath = vFilePath
        If voFileSystem.IsFileSystemEnabled AndAlso voFileSystem.CanRead() Then

            ' The read result is disposed after ApplySettings, so the settings must be fully read
            ' inside that call.
            Using oStreamReadResult As SBFunctionResult(Of Stream) = voFileSystem.Read()
                If Not oStreamReadResult.HasError(orResult.SBErr) Then
                    Try
                        voSettings.ApplySettings(oStreamReadResult.ReturnValue)
                        orResult.ReturnValue = True
                    Catch ex As Exception
                        orResult.SBErr.SetError(ex)
                    End Try
                Else
                    ' Without deleting the file, every later load would fail on the same file.
                    If vDeleteOnError Then
                        'File exists but is corrupted. We are going to delete it to avoid and endless loop of error control
                        Using orDeleteFile As SBFunctionErrorResult = SBDelete(vFilePath, voFileSystem)
                            If orDeleteFile.HasError Then
                                orResult.SBErr.SetError(orDeleteFile.SBErr)
                            End If
                        End Using
                    End If
                End If
            End Using
        End If

        Return orResult

    End Function

    ''' <summary>
    ''' Delete the file user assets settings
    ''' </summary>
    ''' <param name="vFilePath"></param>
    ''' <remarks></remarks>
    Public Overridable Function SBDelete(vFilePath As String, voFileSystem As ISBSilverlightFileSystem) As SBFunctionErrorResult

        Dim orResult As New SBFunctionErrorResult
        voFileSystem.FilePath = vFilePath
        ' When the file system is disabled, nothing is deleted and the result carries no error.
        If voFileSystem.IsFileSystemEnabled Then
            Using orFileDeleted As SBFunctionErrorResult = voFileSystem.DeleteFile()
                orFileDeleted.HasError(orResult.SBErr)
            End Using
        End If
        Return orResult
    End Function

    ''' <summary>
    ''' Only properties whose name contains "Width" are loaded or saved.
    ''' </summary>
    Public Function SBGetColumnWidthSettings() As PersistenceSettings
        ' Write out to a string the current column widths and their format
        ' They are currently formated as * (star) or Auto values because the xamGrid highlights the real value as auto columns. 
        ' i.e '["*", "101.33333333333334", "0", "0", "0", "69", "0", "100"]'

        Dim oSettings As New PersistenceSettings()
        oSettings.LoadPersistenceOptions = PersistenceOption.OnlySpecified
        oSettings.SavePersistenceOptions = PersistenceOption.OnlySpecified
        oSettings.PropertySettings.Add(New PropertyNamePersistenceInfo With {.PropertyName = "Width",
                                                                          .Options = PropertyNamePersistenceOptions.Contains})
        Return oSettings
    End Function

    Public Function SBGetColumnLayoutsSettings() As PersistenceSettings

        Dim oSettings As New PersistenceSettings()
        ' Only saving is restricted to the ColumnLayouts path; load options keep their default.
        oSettings.SavePersistenceOptions = PersistenceOption.OnlySpecified
        oSettings.PropertySettings.Add(New PropertyNamePersistenceInfo With {.PropertyName = "ColumnLayouts",
                                                                             .Options = PropertyNamePersistenceOptions.PropertyPath})

        Return oSettings

    End Function

    Public Sub SBRemoveFilterOperandsNotSupportedByDDS()
        For Each oColumn In Me.Columns
            ' Only Column entries are changed; other column kinds in Columns are skipped.
            If TypeOf oColumn Is Column Then
                Dim oDataColumn As Column = DirectCast(oColumn, Column)
                oDataColumn.FilterColumnSettings.RowFilterOperands.SBRemoveFilterOperandsNotSupportedByDDS()
            End If
        Next
    End Sub

#End Region

#Region " Support Methods "

#End Region

End Class
