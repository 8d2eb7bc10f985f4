// Stand-in for the Infragistics Silverlight XamGrid family (Infragistics.Controls.Grids): the grid keeps
// its columns, builds one Row per item of ItemsSource, sorts by sorted columns, tracks selection,
// the active cell and edit mode. It renders nothing of its own (no templates): called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Expression = System.Linq.Expressions.Expression;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Infragistics.Controls.Grids.Primitives;

namespace Infragistics.Controls.Grids
{
    /// <summary>
    /// The grid here never measures, scrolls or lays out anything. InvalidateData makes a Row for
    /// each item at once, and ApplySort reorders them in memory. Editing, activation and selection
    /// only change flags and values on rows and cells. The real XamGrid lays out its rows and
    /// raises its editing and activation events as these states change.
    /// </summary>
    public enum SortDirection { None, Ascending, Descending }
    public enum FilteringScope { ChildBand, ColumnLayout }
    public enum RowType { DataRow, AddNewRow, FilterRow, HeaderRow, FooterRow, GroupByRow, SummaryRow }
    public enum ColumnWidthType { Auto, SizeToHeader, SizeToCells, Star, Numeric, InitialAuto }

    public enum RowHeightType { Numeric, Dynamic, SizeToLargestCell }

    public struct RowHeight
    {
        public RowHeight(double value) : this() { Value = value; HeightType = RowHeightType.Numeric; }
        public double Value { get; private set; }
        public RowHeightType HeightType { get; private set; }
        public static RowHeight Dynamic { get { return new RowHeight { HeightType = RowHeightType.Dynamic }; } }
        public static RowHeight SizeToLargestCell { get { return new RowHeight { HeightType = RowHeightType.SizeToLargestCell }; } }
    }

    public struct ColumnWidth
    {
        public ColumnWidth(double value, bool isStar) : this()
        {
            Value = value;
            WidthType = isStar ? ColumnWidthType.Star : ColumnWidthType.Numeric;
        }
        public double Value { get; private set; }
        public ColumnWidthType WidthType { get; private set; }
        public static ColumnWidth Auto { get { return new ColumnWidth { WidthType = ColumnWidthType.Auto, Value = 1 }; } }
        public static ColumnWidth Star { get { return new ColumnWidth { WidthType = ColumnWidthType.Star, Value = 1 }; } }
        public override string ToString()
        {
            switch (WidthType)
            {
                case ColumnWidthType.Auto: return "Auto";
                case ColumnWidthType.Star: return Value == 1 ? "*" : Value + "*";
                default: return Value.ToString(System.Globalization.CultureInfo.InvariantCulture);
            }
        }
    }

    // ---------------------------------------------------------------- columns

    public abstract class ColumnBase : DependencyObject, INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged(string name)
        {
            var h = PropertyChanged;
            if (h != null) h(this, new PropertyChangedEventArgs(name));
        }

        private string _key;
        public string Key { get { return _key; } set { _key = value; OnPropertyChanged("Key"); } }
        public string HeaderText { get; set; }
        public object HeaderTemplate { get; set; }
        public Visibility Visibility { get; set; }
        public ColumnLayout ColumnLayout { get; internal set; }
        public Type DataType { get; set; }
        public ColumnWidth? Width { get; set; }
        /// <summary>
        /// ActualWidth here is just a numeric Width, and 0 for Auto, Star or no width, since
        /// nothing is measured. In the real grid it is the width the column was laid out at.
        /// </summary>
        public double ActualWidth { get { return Width.HasValue && Width.Value.WidthType == ColumnWidthType.Numeric ? Width.Value.Value : 0; } }
        public HorizontalAlignment HorizontalContentAlignment { get; set; }
        public VerticalAlignment VerticalContentAlignment { get; set; }
        public DataTemplate ToolTipContentTemplate { get; set; }

        /// <summary>The column's value in a data item: the property named Key.</summary>
        public virtual object GetValue(object data)
        {
            if (data == null || string.IsNullOrEmpty(Key)) return null;
            object current = data;
            foreach (var part in Key.Split('.'))
            {
                if (current == null) return null;
                var p = current.GetType().GetProperty(part);
                if (p == null) return null;
                current = p.GetValue(current, null);
            }
            return current;
        }
    }

    public class Column : ColumnBase
    {
        private SortDirection _isSorted;
        public Column() { FilterColumnSettings = new FilterColumnSettings(); AllowToolTips = AllowToolTips.Never; }
        public FilterColumnSettings FilterColumnSettings { get; private set; }
        public bool IsReadOnly { get; set; }
        public double MinimumWidth { get; set; }
        public AllowToolTips AllowToolTips { get; set; }
        public SortDirection IsSorted
        {
            get { return _isSorted; }
            set
            {
                _isSorted = value;
                OnPropertyChanged("IsSorted");
                if (ColumnLayout != null && ColumnLayout.Grid != null) ColumnLayout.Grid.ApplySort();
            }
        }
        protected internal virtual ColumnContentProviderBase GenerateContentProvider() { return new TextColumnContentProvider(); }
        internal ColumnContentProviderBase ContentProvider
        {
            get { return _provider ?? (_provider = GenerateContentProvider()); }
        }
        private ColumnContentProviderBase _provider;
    }

    public enum AllowToolTips { Never, Always, Overflow }

    public class EditableColumn : Column
    {
        protected virtual bool RequiresFullRedrawOnEditorStyleUpdate { get { return false; } }
        public VerticalAlignment AddNewRowItemTemplateVerticalContentAlignment { get; set; }
        public HorizontalAlignment AddNewRowItemTemplateHorizontalContentAlignment { get; set; }
        public EditorDisplayBehaviors EditorDisplayBehavior { get; set; }
        public Style EditorStyle { get; set; }
        public IValueConverter ValueConverter { get; set; }
    }

    public class TextColumn : EditableColumn
    {
        public string FormatString { get; set; }
    }

    public class CheckBoxColumn : EditableColumn { }

    public class DateColumn : EditableColumn
    {
        protected internal override ColumnContentProviderBase GenerateContentProvider() { return new DateColumnContentProvider(); }
    }

    public class TemplateColumn : EditableColumn
    {
        public DataTemplate ItemTemplate { get; set; }
        public DataTemplate EditorTemplate { get; set; }
        public DataTemplate FilterItemTemplate { get; set; }
        public DataTemplate FilterEditorTemplate { get; set; }
    }

    /// <summary>Makes the elements that show and edit one column's cells.</summary>
    public abstract class ColumnContentProviderBase
    {
        public virtual FrameworkElement ResolveDisplayElement(Cell cell, Binding cellBinding)
        {
            var text = new TextBlock();
            if (cellBinding != null) text.SetBinding(TextBlock.TextProperty, cellBinding);
            return text;
        }
        protected virtual FrameworkElement ResolveEditor(Cell cell, object editorValue, double availableWidth, double availableHeight, Binding editorBinding)
        {
            var box = new TextBox();
            if (editorBinding != null) box.SetBinding(TextBox.TextProperty, editorBinding);
            else box.Text = Convert.ToString(editorValue);
            return box;
        }
        protected virtual FrameworkElement ResolveEditorControl(Cell cell, object editorValue, double availableWidth, double availableHeight, Binding editorBinding)
        {
            return ResolveEditor(cell, editorValue, availableWidth, availableHeight, editorBinding);
        }
        internal FrameworkElement GetEditor(Cell cell, object editorValue) { return ResolveEditorControl(cell, editorValue, 0, 0, null); }
        public virtual object ResolveValueFromEditor(Cell cell) { return cell == null ? null : cell.EditorValue; }
        public virtual void AdjustDisplayElement(Cell cell) { }
        public virtual void EditorRemoved() { }

        /// <summary>An editor tells the cell being edited its new value.</summary>
        protected void NotifyEditorValueChanged(object value) { if (EditingCell != null) EditingCell.EditorValue = value; }
        internal Cell EditingCell { get; set; }
    }

    internal class TextColumnContentProvider : ColumnContentProviderBase { }
    public class DateColumnContentProvider : ColumnContentProviderBase { }

    public class ColumnBaseCollection : ObservableCollection<ColumnBase>
    {
        internal ColumnLayout Owner;
        public ColumnBase this[string key]
        {
            get { return this.FirstOrDefault(c => c.Key == key); }
        }
        public IEnumerable<Column> DataColumns { get { return this.OfType<Column>(); } }
        protected override void InsertItem(int index, ColumnBase item)
        {
            item.ColumnLayout = Owner;
            base.InsertItem(index, item);
        }
    }

    public class ColumnLayout
    {
        public ColumnLayout() { Columns = new ColumnBaseCollection { Owner = this }; }
        public XamGrid Grid { get; internal set; }
        public string Key { get; set; }
        public ColumnBaseCollection Columns { get; private set; }
    }

    // ---------------------------------------------------------------- filtering

    public class FilterColumnSettings
    {
        public FilterColumnSettings() { RowFilterOperands = new FilterOperandCollection(); }
        public object FilterCellValue { get; set; }
        public FilterOperand FilteringOperand { get; set; }
        public FilterOperandCollection RowFilterOperands { get; private set; }
    }

    public class FilterOperandCollection : ObservableCollection<FilterOperand> { }

    /// <summary>One way of comparing a column's value with the filter input.</summary>
    public abstract class FilterOperand : DependencyObject
    {
        public DataTemplate Icon { get; set; }
        protected virtual string DefaultDisplayName { get { return GetType().Name; } }
        public virtual bool RequiresFilteringInput { get { return true; } }
        public virtual ComparisonOperator? ComparisonOperatorValue { get { return null; } }
        public virtual Expression FilteringExpression(object value) { return null; }
    }

    public class EqualsOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.Equals; } } }
    public class NotEqualsOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.NotEquals; } } }
    public class GreaterThanOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.GreaterThan; } } }
    public class GreaterThanOrEqualOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.GreaterThanOrEqual; } } }
    public class LessThanOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.LessThan; } } }
    public class LessThanOrEqualOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.LessThanOrEqual; } } }
    public class StartsWithOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.StartsWith; } } }
    public class ContainsOperand : FilterOperand { public override ComparisonOperator? ComparisonOperatorValue { get { return ComparisonOperator.Contains; } } }

    public class FilteringSettings
    {
        public FilteringSettings() { RowFiltersCollection = new RowFiltersCollection(); }
        public FilteringScope FilteringScope { get; set; }
        public RowFiltersCollection RowFiltersCollection { get; private set; }
    }

    public class SortingSettings
    {
        public SortingSettings() { SortedColumns = new SortedColumnsCollection(); }
        public SortedColumnsCollection SortedColumns { get; private set; }
    }

    public class SortedColumnsCollection : ObservableCollection<Column>
    {
        public Column this[string key] { get { return this.FirstOrDefault(c => c.Key == key); } }
        protected override void InsertItem(int index, Column item)
        {
            if (Contains(item)) return;
            base.InsertItem(index, item);
        }
    }

    // ---------------------------------------------------------------- rows and cells

    public abstract class RowBase
    {
        protected RowBase(XamGrid grid, object data)
        {
            Grid = grid;
            Data = data;
            Cells = new CellBaseCollection(this);
        }
        internal XamGrid Grid { get; private set; }
        public object Data { get; internal set; }
        public CellBaseCollection Cells { get; private set; }
        public ColumnLayout ColumnLayout { get { return Grid == null ? null : Grid.ColumnLayout; } }
        public abstract RowType RowType { get; }
        public RowHeight? Height { get; set; }
        public int Index { get { return Grid == null ? -1 : Grid.Rows.IndexOf(this as Row); } }
        internal abstract CellBase CreateCell(Column column);
    }

    public class Row : RowBase
    {
        private bool _isSelected;
        public Row(XamGrid grid, object data) : base(grid, data) { }
        public override RowType RowType { get { return RowType.DataRow; } }
        public bool IsActive { get { return Grid != null && Grid.ActiveCell != null && Grid.ActiveCell.Row == this; } }
        public bool IsSelected
        {
            get { return _isSelected; }
            set
            {
                if (_isSelected == value) return;
                _isSelected = value;
                if (Grid != null) Grid.OnRowSelectionChanged(this);
            }
        }
        internal override CellBase CreateCell(Column column) { return new Cell(this, column); }
    }

    public class AddNewRow : Row
    {
        public AddNewRow(XamGrid grid) : base(grid, null) { }
        public override RowType RowType { get { return RowType.AddNewRow; } }
    }

    public class FilterRow : RowBase
    {
        public FilterRow(XamGrid grid) : base(grid, null) { }
        public override RowType RowType { get { return RowType.FilterRow; } }
        internal override CellBase CreateCell(Column column) { return new FilterRowCell(this, column); }
    }

    public class CellBaseCollection : IEnumerable<CellBase>
    {
        private readonly RowBase _row;
        private readonly Dictionary<Column, CellBase> _cells = new Dictionary<Column, CellBase>();
        internal CellBaseCollection(RowBase row) { _row = row; }
        private IEnumerable<Column> Columns
        {
            get { return _row.Grid == null ? Enumerable.Empty<Column>() : _row.Grid.Columns.DataColumns; }
        }
        private CellBase For(Column c)
        {
            if (c == null) return null;
            CellBase cell;
            if (!_cells.TryGetValue(c, out cell)) _cells[c] = cell = _row.CreateCell(c);
            return cell;
        }
        public int Count { get { return Columns.Count(); } }
        public CellBase this[int index] { get { return For(Columns.ElementAt(index)); } }
        public CellBase this[string key] { get { return For(Columns.FirstOrDefault(c => c.Key == key)); } }
        public CellBase this[Column column] { get { return For(column); } }
        public IEnumerator<CellBase> GetEnumerator() { return Columns.Select(For).ToList().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public abstract class CellBase
    {
        private bool _isActive;
        private CellControlBase _control;
        protected CellBase(RowBase row, Column column) { Row = row; Column = column; }
        public RowBase Row { get; private set; }
        public Column Column { get; private set; }
        public bool IsSelected { get; set; }
        public bool IsEditable { get { return Column != null && !Column.IsReadOnly; } }
        public bool IsEditing { get; internal set; }
        public Style Style { get; set; }
        /// <summary>The editor style in effect: the column's EditorStyle.</summary>
        public Style EditorStyleResolved { get { var c = Column as EditableColumn; return c == null ? null : c.EditorStyle; } }
        public bool IsActive
        {
            get { return _isActive; }
            set
            {
                _isActive = value;
                if (value && Row.Grid != null) Row.Grid.ActiveCell = this;
            }
        }
        /// <summary>The element that shows the cell (made on first use).</summary>
        public CellControlBase Control
        {
            get { return _control ?? (_control = CreateControl()); }
        }
        /// <summary>
        /// Content here is the value read once, when the control is first asked for. It is not
        /// refreshed after an edit, and CellControlAttached is not raised, whereas the real grid's
        /// cell control shows the current value and is announced by that event.
        /// </summary>
        protected virtual CellControlBase CreateControl() { return new CellControl { Cell = this, Content = Value }; }
        internal CellControlBase ControlOrNull { get { return _control; } }
        public virtual object Value { get { return Column == null ? null : Column.GetValue(Row.Data); } }
    }

    public class Cell : CellBase
    {
        public Cell(RowBase row, Column column) : base(row, column) { }
        /// <summary>The value being edited (the cell's value until an editor changes it).</summary>
        public object EditorValue { get; set; }
    }

    public class FilterRowCell : Cell
    {
        public FilterRowCell(RowBase row, Column column) : base(row, column) { }
        protected override CellControlBase CreateControl() { return new FilterRowCellControl { Cell = this }; }
        public object FilterCellValue
        {
            get { return Column == null ? null : Column.FilterColumnSettings.FilterCellValue; }
            set { if (Column != null) Column.FilterColumnSettings.FilterCellValue = value; }
        }
        public FilterOperand FilteringOperand
        {
            get { return Column == null ? null : Column.FilterColumnSettings.FilteringOperand; }
            set { if (Column != null) Column.FilterColumnSettings.FilteringOperand = value; }
        }
        public override object Value { get { return FilterCellValue; } }
    }

    public class RowCollection : ObservableCollection<Row> { }

    public class CellControl : CellControlBase { }
    public class FilterRowCellControl : CellControlBase { }

    public class SelectedRowsCollection : Collection<Row> { }

    public class SelectionCollectionChangedEventArgs<T> : EventArgs
    {
        public SelectionCollectionChangedEventArgs(T previous, T current) { PreviouslySelectedItems = previous; NewSelectedItems = current; }
        public T PreviouslySelectedItems { get; private set; }
        public T NewSelectedItems { get; private set; }
    }

    public class RowsManager
    {
        internal RowsManager(XamGrid grid) { FilterRowTop = new FilterRow(grid); }
        public FilterRow FilterRowTop { get; private set; }
    }

    // ---------------------------------------------------------------- the grid

    public partial class XamGrid : Control
    {
        private static readonly List<string> _registeredResources = new List<string>();

        public static readonly DependencyProperty ItemsSourceProperty = DependencyProperty.Register(
            "ItemsSource", typeof(IEnumerable), typeof(XamGrid),
            new PropertyMetadata(null, (d, e) => ((XamGrid)d).OnItemsSourceChanged(e)));

        private readonly SelectedRowsCollection _selectedRows = new SelectedRowsCollection();

        public XamGrid()
        {
            ColumnLayout = new ColumnLayout { Grid = this };
            Rows = new RowCollection();
            RowsManager = new RowsManager(this);
            FilteringSettings = new FilteringSettings();
            SortingSettings = new SortingSettings();
        }

        /// <summary>Registers a named resource set for the grids' look (kept by name; nothing is rendered here).</summary>
        public static void RegisterResources(string name)
        {
            if (!_registeredResources.Contains(name)) _registeredResources.Add(name);
        }

        public static void RegisterResources(string name, System.Reflection.Assembly assembly)
        {
            RegisterResources(assembly.GetName().Name + ":" + name);
        }

        public ColumnLayout ColumnLayout { get; private set; }
        public ColumnBaseCollection Columns { get { return ColumnLayout.Columns; } }
        public RowCollection Rows { get; private set; }
        public RowsManager RowsManager { get; private set; }
        public FilteringSettings FilteringSettings { get; private set; }
        public SortingSettings SortingSettings { get; private set; }
        /// <summary>
        /// Setting ActiveCell here is a plain assignment that raises neither ActiveCellChanging nor
        /// ActiveCellChanged. The real grid raises both when the active cell changes. In this stub,
        /// ActiveCellChanging fires only when RaiseActiveCellChanging is called.
        /// </summary>
        public CellBase ActiveCell { get; set; }
        public bool IsAlternateRowsEnabled { get; set; }

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public event EventHandler<SelectionCollectionChangedEventArgs<SelectedRowsCollection>> SelectedRowsCollectionChanged;

        protected virtual void OnItemsSourceChanged(DependencyPropertyChangedEventArgs e) { InvalidateData(); }

        /// <summary>Rebuilds the rows from ItemsSource (keeping Row objects of items still present).</summary>
        public void InvalidateData()
        {
            var old = Rows.ToDictionary(r => r.Data ?? new object());
            Rows.Clear();
            if (ItemsSource != null)
                foreach (var item in ItemsSource)
                {
                    Row r;
                    if (item == null || !old.TryGetValue(item, out r)) r = new Row(this, item);
                    Rows.Add(r);
                }
            ApplySort();
        }

        internal void ApplySort()
        {
            var sorted = SortingSettings.SortedColumns.Where(c => c.IsSorted != SortDirection.None).ToList();
            if (sorted.Count == 0) return;
            IOrderedEnumerable<Row> ordered = null;
            foreach (var c in sorted)
            {
                Func<Row, object> key = r => c.GetValue(r.Data);
                var cmp = Comparer<object>.Default;
                if (ordered == null)
                    ordered = c.IsSorted == SortDirection.Ascending ? Rows.OrderBy(key, cmp) : Rows.OrderByDescending(key, cmp);
                else
                    ordered = c.IsSorted == SortDirection.Ascending ? ordered.ThenBy(key, cmp) : ordered.ThenByDescending(key, cmp);
            }
            var list = ordered.ToList();
            Rows.Clear();
            foreach (var r in list) Rows.Add(r);
        }

        internal void OnRowSelectionChanged(Row row)
        {
            var previous = new SelectedRowsCollection();
            foreach (var r in _selectedRows) previous.Add(r);
            if (row.IsSelected) { if (!_selectedRows.Contains(row)) _selectedRows.Add(row); }
            else _selectedRows.Remove(row);
            var current = new SelectedRowsCollection();
            foreach (var r in _selectedRows) current.Add(r);
            OnSelectedRowsCollectionChanged(new SelectionCollectionChangedEventArgs<SelectedRowsCollection>(previous, current));
        }

        protected virtual void OnSelectedRowsCollectionChanged(SelectionCollectionChangedEventArgs<SelectedRowsCollection> e)
        {
            var h = SelectedRowsCollectionChanged;
            if (h != null) h(this, e);
        }

        /// <summary>Puts the row's first editable cell in edit mode.</summary>
        public void EnterEditMode(Row row)
        {
            var cell = row.Cells.FirstOrDefault(c => !c.Column.IsReadOnly);
            if (cell != null) EnterEditMode(cell);
        }

        /// <summary>
        /// Entering edit mode here raises no CellEnteringEditMode and builds no editor element. The
        /// real grid raises that event first, lets a handler cancel the edit, and then shows the
        /// column's editor in the cell.
        /// </summary>
        public bool EnterEditMode(CellBase cell)
        {
            if (cell == null || cell.Column == null || cell.Column.IsReadOnly) return false;
            ExitEditMode(false);
            var c = cell as Cell;
            if (c != null) { c.EditorValue = c.Value; cell.Column.ContentProvider.EditingCell = c; }
            cell.IsEditing = true;
            cell.IsActive = true;
            return true;
        }

        /// <summary>Leaves edit mode; unless cancelled the edited value is written to the item.</summary>
        public bool ExitEditMode(bool cancel)
        {
            var cell = ActiveCell as Cell;
            if (cell == null || !cell.IsEditing) return false;
            cell.IsEditing = false;
            if (!cancel && cell.Row.Data != null && cell.Column != null)
            {
                var p = cell.Row.Data.GetType().GetProperty(cell.Column.Key);
                if (p != null && p.CanWrite)
                {
                    object v = cell.Column.ContentProvider.ResolveValueFromEditor(cell);
                    var t = Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType;
                    p.SetValue(cell.Row.Data, v == null ? null : (t.IsInstanceOfType(v) ? v : Convert.ChangeType(v, t)), null);
                }
            }
            return true;
        }

        /// <summary>Nothing is laid out by the stand-in, so every cell already counts as in view.</summary>
        public void ScrollCellIntoView(CellBase cell) { }
    }
}

namespace Infragistics.Controls.Grids.Primitives
{
    using Infragistics.Controls.Grids;

    public class RowsPanel : Panel { }

    public class CellsPanel : Panel
    {
        public RowBase Row { get; set; }
    }

    public abstract class CellControlBase : ContentControl
    {
        public CellBase Cell { get; internal set; }
    }

}
