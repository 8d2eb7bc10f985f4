Imports System.Windows.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports System.Collections
Imports System.ComponentModel.DataAnnotations
Imports System.Windows.Media
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Grids.Primitives
Imports System.Collections.Generic
Imports Infragistics.Controls.Editors

''' <summary>
''' A grid column whose cells show an editable, filtering XamComboEditorEx. Its display and editor
''' elements come from EditableComboBoxColumnContentProvider, which reads this column's properties
''' each time it sets up a combo.
''' </summary>
Public Class EditableComboBoxColumn
    Inherits EditableColumn
    ''' <summary>
    ''' A collection of items for an EditableComboBoxColumn.
    ''' </summary>
    Public Shared ReadOnly ItemsSourceProperty As DependencyProperty = DependencyProperty.Register("ItemsSource", GetType(IEnumerable), GetType(EditableComboBoxColumn), New PropertyMetadata(AddressOf ItemsSourceChanged))

    ''' <summary>
    ''' Identifies the ItemTemplate dependency property.
    ''' </summary>
    ''' <remarks>Dependency Property Information
    ''' Name: ItemTemplate
    ''' Property Type: DataTemplate
    ''' Owner Type: EditableComboBoxColumn
    '''  Default Value:  Nothing
    ''' </remarks>
    Public Shared ReadOnly ItemTemplateProperty As DependencyProperty = _
        DependencyProperty.Register("ItemTemplate", _
                                    GetType(DataTemplate), _
                                    GetType(EditableComboBoxColumn), _
                                    New PropertyMetadata(AddressOf ItemTemplateChanged))

    ''' <summary>
    ''' Changing this raises PropertyChanged and invalidates the grid's arrange pass, so cells are
    ''' laid out again with the new path.
    ''' </summary>
    Public Shared ReadOnly DisplayMemberPathProperty As DependencyProperty = _
        DependencyProperty.Register("DisplayMemberPath", _
                                    GetType(String), _
                                    GetType(EditableComboBoxColumn), _
                                    New PropertyMetadata(AddressOf DisplayMemberPathChanged))

    ''' <summary>
    ''' Names the property read from each item to get the value stored in the cell. When it is
    ''' empty, the path is cleared on the combo, so no value can be read from the selected item.
    ''' </summary>
    Public Shared ReadOnly SelectedValuePathProperty As DependencyProperty = _
        DependencyProperty.Register("SelectedValuePath", _
                                    GetType(String), _
                                    GetType(EditableComboBoxColumn), _
                                    New PropertyMetadata(AddressOf SelectedValuePathChanged))

    ''' <summary>
    ''' Changing this raises PropertyChanged and invalidates the grid's arrange pass, like the other
    ''' display settings.
    ''' </summary>
    Public Shared ReadOnly DisplayForegroundProperty As DependencyProperty = _
        DependencyProperty.Register("DisplayForeground", _
                                    GetType(System.Windows.Media.Brush), _
                                    GetType(EditableComboBoxColumn), _
                                    New PropertyMetadata(AddressOf DisplayForegroundChanged))

    ''' <summary>
    ''' Gets or sets the collection of items that the ComboBox shows in each row of the EditableComboBoxColumn.
    ''' </summary>
    Public Property ItemsSource() As IEnumerable
        Get
            Return CType(GetValue(ItemsSourceProperty), IEnumerable)
        End Get
        Set(value As IEnumerable)
            SetValue(ItemsSourceProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the template that the ComboBox uses to display each item in the drop-down list, in each row of the EditableComboBoxColumn.
    ''' </summary>
    Public Property ItemTemplate() As DataTemplate
        Get
            Return GetValue(ItemTemplateProperty)
        End Get
        Set(value As DataTemplate)
            SetValue(ItemTemplateProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the DisplayMemberPath that the ComboBox uses in the EditableComboBoxColumn.
    ''' </summary>
    ''' <remarks>the DisplayMemberPath specifies the property of the object which the XamComboEditors displays to the user in both in the combobox list as well
    ''' as the display element showing the selected value. The EditablecomboBoxColumn also uses the DisplayMemeberPath to display the value it represents in any 
    ''' datarow other than the one in edit mode.</remarks>
    Public Property DisplayMemberPath As String
        Get
            Return CType(GetValue(DisplayMemberPathProperty), String)
        End Get
        Set(value As String)
            SetValue(DisplayMemberPathProperty, value)
        End Set
    End Property

    Public Property SelectedValuePath As String
        Get
            Return CType(GetValue(SelectedValuePathProperty), String)
        End Get
        Set(value As String)
            SetValue(SelectedValuePathProperty, value)
        End Set
    End Property

    Public Property DisplayForeground As System.Windows.Media.Brush
        Get
            Return GetValue(DisplayForegroundProperty)
        End Get
        Set(value As System.Windows.Media.Brush)
            SetValue(DisplayForegroundProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' This only raises PropertyChanged and does not redraw. Combos get the new list the next time
    ''' SetupComboBox runs for a cell.
    ''' </summary>
    Public Shared Sub ItemsSourceChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        DirectCast(d, EditableComboBoxColumn).OnPropertyChanged("ItemsSource")
    End Sub

    Public Shared Sub ItemTemplateChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim vColumn As EditableComboBoxColumn = DirectCast(d, EditableComboBoxColumn)
        vColumn.OnPropertyChanged("ItemTemplate")
        vColumn.RedrawGrid()
    End Sub

    Public Shared Sub DisplayMemberPathChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim vColumn As EditableComboBoxColumn = DirectCast(d, EditableComboBoxColumn)
        vColumn.OnPropertyChanged("DisplayMemberPath")
        vColumn.RedrawGrid()
    End Sub

    Public Shared Sub SelectedValuePathChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim vColumn As EditableComboBoxColumn = DirectCast(d, EditableComboBoxColumn)
        vColumn.OnPropertyChanged("SelectedValuePath")
        vColumn.RedrawGrid()
    End Sub

    Public Shared Sub DisplayForegroundChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim vColumn As EditableComboBoxColumn = DirectCast(d, EditableComboBoxColumn)
        vColumn.OnPropertyChanged("DisplayForeground")
        vColumn.RedrawGrid()
    End Sub

    ''' <summary>
    ''' The column may not belong to a layout or grid yet, for example while XAML is still setting
    ''' properties. Both checks stop a property change from throwing at that point.
    ''' </summary>
    Private Sub RedrawGrid()
        If Not ColumnLayout Is Nothing AndAlso Not ColumnLayout.Grid Is Nothing Then
            ColumnLayout.Grid.InvalidateArrange()
        End If
    End Sub

    ''' <summary>
    ''' True, because the display element also takes the editor style in AdjustDisplayElement. A
    ''' change to the editor style must therefore redraw the display cells too.
    ''' </summary>
    Protected Overrides ReadOnly Property RequiresFullRedrawOnEditorStyleUpdate As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function GenerateContentProvider() As ColumnContentProviderBase
        Return New EditableComboBoxColumnContentProvider()
    End Function

    ''' <summary>
    ''' Stretch makes the combo fill the add-new-row cell.
    ''' </summary>
    Public Sub New()

        AddNewRowItemTemplateVerticalContentAlignment = VerticalAlignment.Stretch
        AddNewRowItemTemplateHorizontalContentAlignment = HorizontalAlignment.Stretch
    End Sub
End Class

''' <summary>
''' Contains content conversion logic - converts between the Cell.Item values and the display/editor controls
''' </summary>
Public Class EditableComboBoxColumnContentProvider
	Inherits ColumnContentProviderBase
	#Region "private member variables"
	''' <summary>
	''' The editor that gets displayed in edit mode.
	''' </summary>
    Private _ComboEditor As XamComboEditorEx

    ''' <summary>
    ''' The display element that we show when not in edit mode.
    ''' </summary>
    Private _ComboDisplay As XamComboEditorEx

    ''' <summary>
    ''' This is the binding last passed to ResolveDisplayElement. AdjustDisplayElement reuses it to
    ''' rebind the display combo if its SelectedValue binding is missing.
    ''' </summary>
    Private _CellBinding As System.Windows.Data.Binding
	#End Region 'private member variables
	
	#Region "Constructor"
	''' <summary>
	''' Initializes a new <see cref="EditableComboBoxColumnContentProvider"/>
	''' </summary>
	Public Sub New()
		' Each provider owns one display combo and one editor combo, and reuses them on every
		' resolve call. Everything set on them is set or cleared again in SetupComboBox so that
		' nothing carries over from an earlier cell.
		MyBase.New()
		_ComboDisplay = New XamComboEditorEx()
		_ComboEditor = New XamComboEditorEx()
	End Sub
	#End Region 'Constructor
	
	#Region "public methods"
	''' <summary>
	''' Resolves a display element for a given cell.
	''' </summary>
	''' <param name="cell">The <see cref="Cell">cell</see> in question.</param>
	''' <param name="cellBinding">A <see cref="System.Windows.Data.Binding">binding</see> which should be added to the content.</param>
	''' <returns>Returns a <see cref="FrameworkElement">UI element</see> to be used for the cell's display content.</returns>
    Public Overrides Function ResolveDisplayElement(cell As Cell, cellBinding As System.Windows.Data.Binding) As FrameworkElement
        ' Set the IsEnabled property on the combo box to the cell.IsEditable value.
        _ComboDisplay.IsEnabled = cell.IsEditable
        SetupComboBox(_ComboDisplay, cell, cellBinding)
        _ComboDisplay.IsHitTestVisible = False 'Ensure that mouse clicks will always hit the Cell control and re-route to OnCellMouseUp so the SelectionBehavior can tell the cell was clicked.
        _CellBinding = cellBinding
        Return _ComboDisplay
    End Function
	
	''' <summary>
	''' Resolves an editor that should be displayed for the requested cell.
	''' </summary>
	''' <param name="cell">The <see cref="Cell">cell</see> to resolve the editor for.</param>
	''' <param name="editorValue">An object that represents the initial editor value for the cell. Note that this value is not bound to the editor itself, but is used to relay changes to the cell's <see cref="Cell.Value">Value</see> property.
    ''' To resolve the bound value used for the editor, <see cref="Cell.EditorValue">Cell.EditorValue</see> should be used instead.</param>
	''' <param name="availableWidth">The actual width available to the cell's content.</param>
	''' <param name="availableHeight">The actual height available to the cell's content.</param>
	''' <param name="editorBinding">A <see cref="Binding">Binding</see> instance with the path set to the appropriate value.</param>
	''' <returns>Returns a <see cref="FrameworkElement">UI Element</see> to use as an editor.</returns>
	''' <seealso cref="ResolveValueFromEditor">ColumnContentProviderBase.ResolveValueFromEditor method</seealso>
	Protected Overrides Function ResolveEditorControl(cell As Cell, editorValue As Object, availableWidth As Double, availableHeight As Double, editorBinding As System.Windows.Data.Binding) As System.Windows.FrameworkElement
        ' The editor takes mouse input, unlike the display element, which has hit testing turned
        ' off.
        _ComboEditor.IsHitTestVisible = True
        ' Setup runs before the SelectionChanged handler is attached, so selection changes caused
        ' by binding during setup are not reported as edits.
        SetupComboBox(_ComboEditor, cell, editorBinding)

		' subscribe to be notified when the selected value changes in the editor
        AddHandler _ComboEditor.SelectionChanged, AddressOf ComboEditor_SelectionChanged

		' set the focus to the editor
        If cell.IsEditing Then
            ' Focus is taken only while the cell is actually editing.
            _ComboEditor.Focus()
        End If

        Return _ComboEditor
    End Function 'ResolveEditorControl

    ''' <summary>
    ''' Resolves a value from the editor control associated with the given cell.
    ''' </summary>    
    ''' <param name="cell">The <see cref="Cell">cell</see> whose value should be retrieved.</param>
    ''' <returns>A value which is set to the cell, if different from the current one.</returns>
    ''' <remarks>Typically the values are obtained from one or more editor properties. Examples - XamCheckEditor.IsChecked, XamNumericEditor.Value, etc.</remarks>
    Public Overrides Function ResolveValueFromEditor(cell As Cell) As Object
        ' This returns the value read through SelectedValuePath, not the selected item, so the
        ' cell receives that value.
        Return _ComboEditor.SelectedValue
    End Function

    ''' <summary>
    ''' ResolveEditorControl attaches the handler on every call to the same reused editor. Removing
    ''' it here keeps it to one subscription per edit.
    ''' </summary>
    Public Overrides Sub EditorRemoved()
        MyBase.EditorRemoved()

        ' Unsubscribe from the ComboEditor_SelectionChanged event
        RemoveHandler _ComboEditor.SelectionChanged, AddressOf ComboEditor_SelectionChanged
    End Sub

    Public Overrides Sub AdjustDisplayElement(cell As Cell)
        ' We have to apply the style of the Editor here for the Display Element
        ' because when the Display Element is initialized the style in the cell
        ' has not been resolved yet.
        Dim vStyle As Style = cell.EditorStyleResolved
        ' Reference comparison skips reapplying the same style. A null style clears the local
        ' value instead of setting Nothing.
        If vStyle IsNot _ComboDisplay.Style Then
            If vStyle Is Nothing Then
                _ComboDisplay.ClearValue(FrameworkElement.StyleProperty)
            Else
                _ComboDisplay.Style = vStyle
            End If
        End If

        ' If the display combo has lost its SelectedValue binding, the saved cell binding is
        ' restored so that it still shows the cell's value.
        Dim vBinding = _ComboDisplay.GetBindingExpression(XamComboEditorEx.SelectedValueProperty)
        If vBinding Is Nothing Then
            If _CellBinding IsNot Nothing Then
                _ComboDisplay.SetBinding(XamComboEditorEx.SelectedValueProperty, _CellBinding)
            End If
        End If

        MyBase.AdjustDisplayElement(cell)
    End Sub
    #End Region 'public methods

    #Region "private methods"
    ''' <summary>
    ''' ' initialize the values in the comboeditor control given the celll and the
    ''' ' editor binding.
    ''' </summary>
    ''' <param name="voCombo"></param>
    ''' <param name="voCell"></param>
    ''' <param name="voCellBinding"></param>     
    Private Sub SetupComboBox(voCombo As XamComboEditorEx, voCell As Cell, voCellBinding As System.Windows.Data.Binding)
        ' This provider assumes its cell belongs to an EditableComboBoxColumn. Any other column
        ' type makes this cast throw.
        Dim vColumn As EditableComboBoxColumn = DirectCast(voCell.Column, EditableComboBoxColumn)

        ' The template is set only when it differs. A null template clears the local value instead
        ' of assigning Nothing.
        If voCombo.ItemTemplate IsNot vColumn.ItemTemplate Then
            If vColumn.ItemTemplate Is Nothing Then
                voCombo.ClearValue(ItemsControl.ItemTemplateProperty)
            Else
                voCombo.ItemTemplate = vColumn.ItemTemplate
            End If
        End If

        If voCombo.SelectedValuePath IsNot vColumn.SelectedValuePath Then
            If String.IsNullOrEmpty(vColumn.SelectedValuePath) Then
                voCombo.ClearValue(XamComboEditorEx.SelectedValuePathProperty)
            Else
                voCombo.SelectedValuePath = vColumn.SelectedValuePath
            End If
        End If

        If voCombo.DisplayMemberPath IsNot vColumn.DisplayMemberPath Then
            If String.IsNullOrEmpty(vColumn.DisplayMemberPath) Then
                voCombo.ClearValue(ItemsControl.DisplayMemberPathProperty)
            Else
                voCombo.DisplayMemberPath = vColumn.DisplayMemberPath
            End If
        End If

        ' The list is assigned on every call, because a change to the column's ItemsSource is not
        ' pushed to existing combos.
        voCombo.ItemsSource = vColumn.ItemsSource

        ' With no binding, the value is cleared so that the reused combo does not keep the
        ' previous cell's value.
        If voCellBinding IsNot Nothing Then
            voCombo.SetBinding(XamComboEditorEx.SelectedValueProperty, voCellBinding)
        Else
            voCombo.ClearValue(XamComboEditorEx.SelectedValueProperty)
        End If

        With voCell
            Dim vStyle As Style = .EditorStyleResolved

            If vStyle IsNot voCombo.Style Then
                If vStyle Is Nothing Then
                    voCombo.ClearValue(FrameworkElement.StyleProperty)
                Else
                    voCombo.Style = vStyle
                End If
            End If
        End With
    End Sub
    #End Region 'private methods

    ''' <summary>
    ''' This passes SelectedValue when a selected value path is set, like ResolveValueFromEditor,
    ''' and the whole selected data item otherwise.
    ''' </summary>
    Private Sub ComboEditor_SelectionChanged(sender As Object, e As EventArgs)
        Dim vCombo As XamComboEditorEx = DirectCast(sender, XamComboEditorEx)
        Dim vSelected As Object = If(String.IsNullOrEmpty(vCombo.SelectedValuePath), vCombo.SelectedItem, vCombo.SelectedValue)

        NotifyEditorValueChanged(vSelected)
    End Sub
End Class

''' <summary>
''' Adds SelectedValue and SelectedValuePath to XamComboEditor. Setting SelectedValue selects the
''' matching item, and each selection change writes that item's property value back to
''' SelectedValue.
''' </summary>
Public Class XamComboEditorEx
    Inherits XamComboEditor

    ''' <summary>
    ''' Changing the path recomputes SelectedValue from the current SelectedItem.
    ''' </summary>
    Public Shared ReadOnly SelectedValuePathProperty As DependencyProperty =
        DependencyProperty.Register("SelectedValuePath",
                                    GetType(String),
                                    GetType(XamComboEditorEx),
                                    New PropertyMetadata(AddressOf SelectedValuePathChanged))

    ''' <summary>
    ''' The change callback forwards each new value to the CLR setter, because bindings set the
    ''' property directly and skip that setter.
    ''' </summary>
    Public Shared ReadOnly SelectedValueProperty As DependencyProperty =
        DependencyProperty.Register("SelectedValue",
                                    GetType(Object),
                                    GetType(XamComboEditorEx),
                                    New PropertyMetadata(AddressOf SelectedValueChanged))

    Public Sub New()
        IsEditable = True 'Allowing editing is part of suggestions
        AllowFiltering = True 'Part of suggestions
        AutoComplete = True ' Used for the suggestions
        EmptyText = String.Empty
    End Sub

    Public Property SelectedValuePath As String
        Get
            Return CType(GetValue(SelectedValuePathProperty), String)
        End Get
        Set(value As String)
            SetValue(SelectedValuePathProperty, value)
        End Set
    End Property

    Public Shared Sub SelectedValuePathChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        DirectCast(d, XamComboEditorEx).ResetSelectedValue()
    End Sub

    ''' <summary>
    ''' The setter does not store the value. It only selects the matching item, and the stored value
    ''' comes back through ResetSelectedValue.
    ''' </summary>
    Public Property SelectedValue As Object
        Get           
            Return GetValue(SelectedValueProperty)
        End Get
        Set(value As Object)

            ' Primitive items are compared directly: a value of 5 matches an Integer item 5. Other
            ' items have the property named by SelectedValuePath read by reflection and compared,
            ' or are compared directly when no path is set.
            ' The first match wins, so with duplicate values the earliest item is selected.
            Dim vSelected As ComboEditorItem = (From item In Items
                                                Where ItemMatchesValue(item.Data, value)
                                                Select item).FirstOrDefault

            ' When no item matches, the selection is cleared.
            If vSelected Is Nothing Then
                SelectedItem = Nothing
            Else
                SelectedItem = vSelected.Data
            End If
        End Set
    End Property

    Public Shared Sub SelectedValueChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        DirectCast(d, XamComboEditorEx).SelectedValue = e.NewValue
    End Sub

    Private Function ItemMatchesValue(voData As Object, voValue As Object) As Boolean
        If voData.GetType().IsPrimitive OrElse String.IsNullOrEmpty(SelectedValuePath) Then Return voData.Equals(voValue)
        Dim vInfo As System.Reflection.PropertyInfo = voData.GetType().GetProperty(SelectedValuePath)
        If vInfo Is Nothing Then Return False
        Return Object.Equals(vInfo.GetValue(voData, Nothing), voValue)
    End Function

    ''' <summary>
    ''' Every selection change recomputes SelectedValue, whether it came from the user or from the
    ''' SelectedValue setter.
    ''' </summary>
    Private Sub XamComboEditorEx_SelectionChanged(sender As Object, e As System.EventArgs) Handles MyBase.SelectionChanged
        DirectCast(sender, XamComboEditorEx).ResetSelectedValue()
    End Sub

    ''' <summary>
    ''' This returns without change when nothing is selected, when the path is empty, or when the
    ''' item lacks the property. Clearing the selection therefore leaves SelectedValue at its last
    ''' value.
    ''' </summary>
    Private Sub ResetSelectedValue()
        If SelectedItem Is Nothing OrElse String.IsNullOrEmpty(SelectedValuePath) _
        OrElse SelectedItem.GetType().GetProperty(SelectedValuePath) Is Nothing Then Return
        Dim vInfo As System.Reflection.PropertyInfo = SelectedItem.GetType().GetProperty(SelectedValuePath)
        SetSelectedValueSilently(vInfo.GetValue(SelectedItem, Nothing))
    End Sub


    ''' <summary>
    ''' SetValue still runs SelectedValueChanged when the value differs, which selects the item with
    ''' that value again. An equal value ends the cycle.
    ''' </summary>
    Private Sub SetSelectedValueSilently(voValue As Object)
        SetValue(SelectedValueProperty, voValue)
    End Sub
End Class
