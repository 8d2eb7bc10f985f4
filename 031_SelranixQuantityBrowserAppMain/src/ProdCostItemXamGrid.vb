' Grid for cost-item rows that sets each Sum checkbox's enabled state and the colour of each date
' cell as cell controls are attached. It also adds keyboard shortcuts for bulk checking. The Sum
' checkbox is enabled only when the row's unit matches the BaseUnit dependency property and the
' row prices with resources. That decision is kept in the checkbox Tag, and a handler enforces it
' if IsEnabled is changed elsewhere. Space flips the Sum boxes of every selected row, found by
' matching grid rows to SelectedRecordsData by reference.
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Grids.Primitives
Imports Infragistics.Collections
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports Server = Selranix.QuantityBrowser.Server

Public Class ProdCostItemXamGrid
    Inherits QBXamGrid

    ''' <summary>
    ''' Unit of the header row; Sum cells whose unit matches it may be enabled.
    ''' </summary>
    Public Shared ReadOnly BaseUnitProperty As DependencyProperty = DependencyProperty.Register("BaseUnit", GetType(String), GetType(ProdCostItemXamGrid), Nothing)

    Public Property BaseUnit As String
        Get
            Return CType(GetValue(BaseUnitProperty), String)
        End Get
        Set(value As String)
            SetValue(BaseUnitProperty, value)
        End Set
    End Property


    ''' <summary>
    ''' Runs each time a cell control is attached to a data row. Filter rows and rows without data
    ''' are skipped, and so are columns other than Sum and the two dates.
    ''' </summary>
    Private Sub ProdCostItemXamGrid_CellControlAttached(ByVal sender As Object, ByVal e As CellControlAttachedEventArgs) Handles Me.CellControlAttached
        If e.Cell Is Nothing Then
            Return
        End If
        If e.Cell.Row.GetType Is GetType(FilterRow) Then
            Return
        End If
        If e.Cell.Row.Data Is Nothing Then
            Return
        End If

        Select Case e.Cell.Column.Key
            Case "Sum"
                Dim lvCellUnit As String = GetUnit(e.Cell.Row.Data)
                e.IsDirty = True
                ' BaseUnit "m2" with row unit "M2" on a resource row priced with resources enables
                ' the box. Rows of other types always count as pricing with resources, so for them
                ' only the unit decides.
                If UnitsAreEquals(BaseUnit, lvCellUnit) AndAlso IsPricingWithResources(e.Cell.Row.Data) Then
                    'Enabled componentGroup, pricing with resources, same unit as header
                    SetCellControlEnabledIF(e.Cell.Control, True)
                Else
                    SetCellControlEnabledIF(e.Cell.Control, False)
                End If
            Case "EndDate", "StartDate"
                e.IsDirty = True
                ' Rows other than ScheduleComponentLocation count as differing, so their date
                ' cells are marked too. The brush is applied here and cleared when quantities match.
                If Not AreQuantitiesSame(e.Cell.Row.Data) Then
                    CType(e.Cell.Control, Control).Foreground = CType(Application.Current.Resources.Item("GridErrorBrush"), SolidColorBrush)
                Else
                    CType(e.Cell.Control, Control).ClearValue(Control.ForegroundProperty)
                End If

            Case Else
                'Do nothing
        End Select

    End Sub

    ''' <summary>
    ''' Null and empty units count as the same empty unit, and the comparison ignores case under the
    ''' current culture.
    ''' </summary>
    Private Function UnitsAreEquals(ByVal vUnit1 As String, ByVal vUnit2 As String) As Boolean
        If String.IsNullOrEmpty(vUnit1) Then
            vUnit1 = ""
        End If

        If String.IsNullOrEmpty(vUnit2) Then
            vUnit2 = ""
        End If
        Return vUnit1.Equals(vUnit2, StringComparison.CurrentCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' Content other than a CheckBox is left alone.
    ''' </summary>
    Private Sub SetCellControlEnabledIF(ByVal voControl As CellControlBase, ByVal vEnabled As Boolean)
        If voControl.Content.GetType Is GetType(CheckBox) Then
            Dim loCheckBox As CheckBox = CType(voControl.Content, CheckBox)
            ' A null Tag marks a checkbox that has not been handled yet, so the enforcing handler
            ' is added only once per checkbox, while later calls just update Tag.
            Dim lvNotYetSet As Boolean = loCheckBox.Tag Is Nothing
            loCheckBox.Tag = vEnabled
            loCheckBox.IsEnabled = vEnabled
            If lvNotYetSet Then
                AddHandler loCheckBox.IsEnabledChanged,
                    Sub(sender As Object, e As DependencyPropertyChangedEventArgs)
                        Dim loSender As CheckBox = DirectCast(sender, CheckBox)
                        ' Tag is read when the event fires, so the most recent decision wins. Any
                        ' outside change to IsEnabled is immediately reverted to it.
                        If loSender.IsEnabled <> CBool(loCheckBox.Tag) Then
                            loSender.IsEnabled = CBool(loCheckBox.Tag)
                        End If
                    End Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only an exact LetterConnectResourceLocation can report False; every other row type,
    ''' subclasses included, counts as pricing with resources.
    ''' </summary>
    Private Function IsPricingWithResources(ByVal voData As Object) As Boolean
        Dim vlPricingWithResources As Boolean = True
        If voData.GetType Is GetType(Server.Model.LetterConnectResourceLocation) Then
            Dim lVDataAsLetterConnectResourceLocation As Server.Model.LetterConnectResourceLocation = CType(voData, Server.Model.LetterConnectResourceLocation)
            vlPricingWithResources = lVDataAsLetterConnectResourceLocation.PricingWithResources
        End If
        Return vlPricingWithResources
    End Function

    ''' <summary>
    ''' Only a ScheduleComponentLocation whose Quantity and PlannerQuantity compare as equal (result
    ''' 0) counts as the same; every other row type counts as different.
    ''' </summary>
    Private Function AreQuantitiesSame(ByVal voData As Object) As Boolean
        Dim vlQuantitiesSame As Boolean = False

        If voData.GetType Is GetType(Server.Model.ScheduleComponentLocation) Then
            Dim loSCL As Server.Model.ScheduleComponentLocation = CType(voData, Server.Model.ScheduleComponentLocation)
            vlQuantitiesSame = CalculationFormulas.CommonFormulas.CompareQuantities(loSCL.Quantity, loSCL.PlannerQuantity) = 0
        End If

        Return vlQuantitiesSame
    End Function
    ''' <summary>
    ''' Exact type match on the three location models; anything else has an empty unit, which
    ''' matches only an empty or null BaseUnit.
    ''' </summary>
    Private Function GetUnit(ByVal voData As Object) As String
        If voData.GetType Is GetType(Server.Model.ScheduleComponentLocation) Then
            Return CType(voData, Server.Model.ScheduleComponentLocation).Unit
        ElseIf voData.GetType Is GetType(Server.Model.LetterConnectComponentLocation) Then
            Return CType(voData, Server.Model.LetterConnectComponentLocation).Unit
        ElseIf voData.GetType Is GetType(Server.Model.LetterConnectResourceLocation) Then
            Return CType(voData, Server.Model.LetterConnectResourceLocation).Unit
        End If
        Return ""
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.Key = Key.Down Then
            Dim loFilterRowCell As FilterRowCell = TryCast(MyBase.ActiveCell, FilterRowCell)
            ' Down pressed while editing the Sum filter cell, with at least one row in the grid,
            ' leaves edit mode and marks the key handled.
            If loFilterRowCell IsNot Nothing AndAlso loFilterRowCell.Column.Key = "Sum" AndAlso Me.Rows.Count > 0 AndAlso CType(loFilterRowCell, Cell).IsEditing Then
                ExitEditMode(False)
                e.Handled = True
            End If
        ElseIf e.Key = Key.Space Then
            ' Space toggles the selection's Sum boxes unless a filter or add-new cell is active,
            ' so typing a space there still works. The base handler still runs afterwards with
            ' Handled set.
            If MyBase.ActiveCell Is Nothing OrElse (MyBase.ActiveCell.GetType IsNot GetType(FilterRowCell) AndAlso MyBase.ActiveCell.GetType IsNot GetType(AddNewRowCell)) Then
                SetSumCheckForSelectedRows()
                e.Handled = True
            End If
        End If

        MyBase.OnKeyDown(e)
    End Sub
    Private Sub SetSumCheckForSelectedRows()
        ' If every enabled Sum box in the selection is checked, all of them are cleared; otherwise
        ' all are checked. Two checked and one unchecked therefore become three checked, and
        ' disabled boxes are never touched.
        Dim vlCheckAll As Boolean = Not IsSelectedRowsSumsChecked()

        For Each row As Row In GetSelectedRows()
            Dim loSumCell As CellBase = row.Cells("Sum")
            If loSumCell IsNot Nothing AndAlso loSumCell.Control IsNot Nothing Then
                Dim loCheckBox As CheckBox = TryCast(CType(loSumCell.Control, CellControlBase).Content, CheckBox)
                If loCheckBox IsNot Nothing AndAlso loCheckBox.IsEnabled Then
                    loCheckBox.IsChecked = vlCheckAll
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Rows without a Sum control or checkbox are ignored, and an empty selection counts as all
    ''' checked.
    ''' </summary>
    Private Function IsSelectedRowsSumsChecked() As Boolean
        Dim vlAllChecked As Boolean = True

        'Solve weather all are checked or not
        For Each row As Row In GetSelectedRows()
            Dim loSumCell As CellBase = row.Cells("Sum")
            If loSumCell IsNot Nothing AndAlso loSumCell.Control IsNot Nothing Then
                Dim loCheckBox As CheckBox = TryCast(CType(loSumCell.Control, CellControlBase).Content, CheckBox)
                ' Disabled boxes are ignored. IsChecked is nullable, so an indeterminate box
                ' yields Nothing here, which the If treats as False: it does not count as
                ' unchecked.
                If If(loCheckBox IsNot Nothing AndAlso loCheckBox.IsEnabled, Not loCheckBox.IsChecked, False) Then
                    vlAllChecked = False
                    Exit For
                End If
            End If
        Next

        Return vlAllChecked
    End Function

    ''' <summary>
    ''' Cross-joins grid rows with the selected data items by reference, so a row is returned only
    ''' when its data object is the very one in the selection.
    ''' </summary>
    Private Function GetSelectedRows() As List(Of Row)
        Dim vlSelectedRows As New List(Of Row)

        If SelectedRecordsData IsNot Nothing AndAlso Me.Rows.Count > 0 Then
            Dim vlRows = From row As Row In Me.Rows
                         From data In SelectedRecordsData
                         Where row.Data Is data
                         Select row

            vlSelectedRows = vlRows.ToList()
        End If

        Return vlSelectedRows
    End Function
End Class
