// Stand-in for the Infragistics Silverlight XamGrid family, part 2: the grid's settings objects,
// events and event arguments, row filters, and the grid's overridable hooks.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Infragistics.Controls.Grids.Primitives;

namespace Infragistics
{
    /// <summary>
    /// RowsFilter and ComparisonCondition can test one value, but nothing in the grid stub applies
    /// them to its rows. Filters added to FilteringSettings therefore leave every row in Rows. The
    /// real XamGrid hides the rows that fail its column filters.
    /// </summary>
    public interface IFilterCondition
    {
        bool Matches(object value);
    }

    public abstract class ComparisonConditionBase : IFilterCondition
    {
        public abstract bool Matches(object value);
    }

    /// <summary>One comparison of a value with FilterValue.</summary>
    public class ComparisonCondition : ComparisonConditionBase
    {
        public ComparisonOperator Operator { get; set; }
        public object FilterValue { get; set; }
        public bool CaseSensitive { get; set; }

        public override bool Matches(object value)
        {
            var cmp = CaseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            string s = Convert.ToString(value) ?? "", f = Convert.ToString(FilterValue) ?? "";
            switch (Operator)
            {
                case ComparisonOperator.StartsWith: return s.StartsWith(f, cmp);
                case ComparisonOperator.DoesNotStartWith: return !s.StartsWith(f, cmp);
                case ComparisonOperator.EndsWith: return s.EndsWith(f, cmp);
                case ComparisonOperator.DoesNotEndWith: return !s.EndsWith(f, cmp);
                case ComparisonOperator.Contains: return s.IndexOf(f, cmp) >= 0;
                case ComparisonOperator.DoesNotContain: return s.IndexOf(f, cmp) < 0;
            }
            int c;
            if (value == null || FilterValue == null) c = (value == null ? 0 : 1) - (FilterValue == null ? 0 : 1);
            else
            {
                object fv = FilterValue;
                try { fv = Convert.ChangeType(FilterValue, Nullable.GetUnderlyingType(value.GetType()) ?? value.GetType()); } catch (Exception) { }
                c = Comparer.Default.Compare(value, fv);
            }
            switch (Operator)
            {
                case ComparisonOperator.Equals: return c == 0;
                case ComparisonOperator.NotEquals: return c != 0;
                case ComparisonOperator.GreaterThan: return c > 0;
                case ComparisonOperator.GreaterThanOrEqual: return c >= 0;
                case ComparisonOperator.LessThan: return c < 0;
                default: return c <= 0;
            }
        }
    }

    public enum LogicalOperator { And, Or }

    public class ConditionCollection : Collection<IFilterCondition>
    {
        public LogicalOperator LogicalOperator { get; set; }
    }
}

namespace Infragistics.Controls.Grids
{
    public enum EditingType { None, Cell, Row, Hover }
    public enum EditorDisplayBehaviors { Default, None, Always, EditMode, All }
    public enum AddNewRowLocation { None, Top, Bottom, Both }
    public enum GridClipboardCopyOptions { ExcludeHeaders, IncludeHeaders }

    /// <summary>The filter of one column: conditions a row's value must meet.</summary>
    public class RowsFilter
    {
        public RowsFilter(Type objectType, Column column)
        {
            ObjectType = objectType;
            Column = column;
            Conditions = new ConditionCollection();
        }
        public Type ObjectType { get; private set; }
        public Column Column { get; private set; }
        public string FieldName { get { return Column == null ? null : Column.Key; } }
        public Type FieldType { get { return Column == null ? null : Column.DataType; } }
        public ConditionCollection Conditions { get; private set; }

        public bool Matches(object data)
        {
            if (Conditions.Count == 0) return true;
            var v = Column == null ? null : Column.GetValue(data);
            return Conditions.LogicalOperator == LogicalOperator.And ? Conditions.All(c => c.Matches(v)) : Conditions.Any(c => c.Matches(v));
        }
    }

    public class RowFiltersCollection : ObservableCollection<RowsFilter>
    {
        public RowsFilter this[string key] { get { return this.FirstOrDefault(f => f.FieldName == key); } }
    }

    // ---------------------------------------------------------------- settings

    public class EditingSettings
    {
        public EditingType AllowEditing { get; set; }
    }

    public class AddNewRowSettings
    {
        public AddNewRowLocation AllowAddNewRow { get; set; }
    }

    public class SelectedCellsCollection : Collection<CellBase> { }

    public class SelectionSettings
    {
        public SelectionSettings() { SelectedRows = new SelectedRowsCollection(); SelectedCells = new SelectedCellsCollection(); }
        public SelectedRowsCollection SelectedRows { get; private set; }
        public SelectedCellsCollection SelectedCells { get; private set; }
    }

    public class ClipboardSettings
    {
        public GridClipboardCopyOptions CopyOptions { get; set; }
    }

    // ---------------------------------------------------------------- event arguments

    public class CancellableEventArgs : EventArgs { public bool Cancel { get; set; } }

    public class CellControlAttachedEventArgs : EventArgs
    {
        public CellControlAttachedEventArgs(Cell cell) { Cell = cell; }
        public Cell Cell { get; private set; }
        public bool IsDirty { get; set; }
    }

    public class CellClickedEventArgs : EventArgs
    {
        public CellClickedEventArgs(Cell cell) { Cell = cell; }
        public Cell Cell { get; private set; }
    }

    public class BeginEditingCellEventArgs : CancellableEventArgs
    {
        public BeginEditingCellEventArgs(Cell cell) { Cell = cell; }
        public Cell Cell { get; private set; }
    }

    public class CellExitedEditingEventArgs : EventArgs
    {
        public CellExitedEditingEventArgs(Cell cell) { Cell = cell; }
        public Cell Cell { get; private set; }
    }

    public class BeginEditingRowEventArgs : CancellableEventArgs
    {
        public BeginEditingRowEventArgs(Row row) { Row = row; }
        public Row Row { get; private set; }
    }

    public class EditingRowEventArgs : EventArgs
    {
        public EditingRowEventArgs(Row row) { Row = row; }
        public Row Row { get; private set; }
    }

    public class CancellableRowAddingEventArgs : CancellableEventArgs
    {
        public CancellableRowAddingEventArgs(Row row, int insertionIndex) { Row = row; InsertionIndex = insertionIndex; }
        public Row Row { get; private set; }
        public int InsertionIndex { get; private set; }
    }

    public class ActiveCellChangingEventArgs : CancellableEventArgs
    {
        public ActiveCellChangingEventArgs(CellBase previous, CellBase next) { PreviousActiveCell = previous; NewActiveCell = next; }
        public CellBase PreviousActiveCell { get; private set; }
        public CellBase NewActiveCell { get; private set; }
    }

    public class PopulatingFiltersEventArgs : EventArgs
    {
        public PopulatingFiltersEventArgs(Column column, FilterOperandCollection operands) { Column = column; FilterOperands = operands; }
        public Column Column { get; private set; }
        public FilterOperandCollection FilterOperands { get; private set; }
    }

    public class CancellableFilteringEventArgs : CancellableEventArgs
    {
        public CancellableFilteringEventArgs(Column column, FilterOperand operand, object filterValue, RowFiltersCollection filters)
        {
            Column = column; FilteringOperand = operand; FilterValue = filterValue; RowFiltersCollection = filters;
        }
        public Column Column { get; private set; }
        public FilterOperand FilteringOperand { get; private set; }
        public object FilterValue { get; private set; }
        public RowFiltersCollection RowFiltersCollection { get; private set; }
    }

    public class FilteredEventArgs : EventArgs
    {
        public FilteredEventArgs(RowFiltersCollection filters) { RowFiltersCollection = filters; }
        public RowFiltersCollection RowFiltersCollection { get; private set; }
    }

    public class ColumnDroppedEventArgs : EventArgs
    {
        public ColumnDroppedEventArgs(ColumnBase column) { Column = column; }
        public ColumnBase Column { get; private set; }
    }

    public class ColumnResizedEventArgs : EventArgs
    {
        public ColumnResizedEventArgs(IEnumerable<Column> columns) { Columns = new ReadOnlyCollection<Column>(columns.ToList()); }
        public ReadOnlyCollection<Column> Columns { get; private set; }
    }

    public class ClipboardCopyingItemEventArgs : CancellableEventArgs
    {
        public ClipboardCopyingItemEventArgs(CellBase cell, string value) { Cell = cell; ClipboardValue = value; }
        public CellBase Cell { get; private set; }
        public string ClipboardValue { get; set; }
    }

    public class AddNewRowCell : Cell
    {
        public AddNewRowCell(RowBase row, Column column) : base(row, column) { }
    }

    // ---------------------------------------------------------------- the grid's events and hooks

    public partial class XamGrid : IDisposable
    {
        private readonly EditingSettings _editing = new EditingSettings();
        private readonly AddNewRowSettings _addNew = new AddNewRowSettings();
        private readonly SelectionSettings _selection = new SelectionSettings();
        private readonly ClipboardSettings _clipboard = new ClipboardSettings();

        public EditingSettings EditingSettings { get { return _editing; } }
        public AddNewRowSettings AddNewRowSettings { get { return _addNew; } }
        /// <summary>
        /// Row.IsSelected and SelectRow add rows only to the grid's private list behind
        /// SelectedRowsCollectionChanged, never to SelectionSettings.SelectedRows. CopyToClipboard
        /// therefore copies only rows that were added to that collection directly. In the real
        /// grid, selecting a row puts it in SelectedRows.
        /// </summary>
        public SelectionSettings SelectionSettings { get { return _selection; } }
        public ClipboardSettings ClipboardSettings { get { return _clipboard; } }

        /// <summary>
        /// Several of these events are never raised in this stub: RowEnteringEditMode,
        /// RowEnteredEditMode, RowAdding, ActiveCellChanged, PopulatingColumnFilters, Filtering,
        /// ColumnDropped, ColumnResized, SelectedCellsCollectionChanged and RowExitingEditMode. The
        /// others fire only when the matching On or Raise method below is called. The real grid
        /// raises each event itself as the user edits, adds, filters, moves or resizes.
        /// </summary>
        public event EventHandler<CellControlAttachedEventArgs> CellControlAttached;
        public event EventHandler<CellClickedEventArgs> CellClicked;
        public event EventHandler<BeginEditingCellEventArgs> CellEnteringEditMode;
        public event EventHandler<CellExitedEditingEventArgs> CellExitedEditMode;
        public event EventHandler<BeginEditingRowEventArgs> RowEnteringEditMode;
        public event EventHandler<EditingRowEventArgs> RowEnteredEditMode;
        public event EventHandler<EditingRowEventArgs> RowExitedEditMode;
        public event EventHandler<CancellableRowAddingEventArgs> RowAdding;
        public event EventHandler<ActiveCellChangingEventArgs> ActiveCellChanging;
        public event EventHandler<EventArgs> ActiveCellChanged;
        public event EventHandler<PopulatingFiltersEventArgs> PopulatingColumnFilters;
        public event EventHandler<CancellableFilteringEventArgs> Filtering;
        public event EventHandler<FilteredEventArgs> Filtered;
        public event EventHandler<ColumnDroppedEventArgs> ColumnDropped;
        public event EventHandler<ColumnResizedEventArgs> ColumnResized;
        public event EventHandler<ClipboardCopyingItemEventArgs> ClipboardCopyingItem;
        public event EventHandler<SelectionCollectionChangedEventArgs<SelectedCellsCollection>> SelectedCellsCollectionChanged;

        protected virtual void OnFiltered(RowFiltersCollection filters)
        {
            var h = Filtered; if (h != null) h(this, new FilteredEventArgs(filters));
        }

        protected virtual void OnRowExitedEditMode(RowBase row)
        {
            var h = RowExitedEditMode; if (h != null) h(this, new EditingRowEventArgs(row as Row));
        }

        protected virtual void OnCellClicked(Cell cell)
        {
            var h = CellClicked; if (h != null) h(this, new CellClickedEventArgs(cell));
        }

        protected virtual void OnExitedEditMode(Cell cell)
        {
            var h = CellExitedEditMode; if (h != null) h(this, new CellExitedEditingEventArgs(cell));
        }

        internal void RaiseActiveCellChanging(CellBase previous, CellBase next, out bool cancel)
        {
            var e = new ActiveCellChangingEventArgs(previous, next);
            var h = ActiveCellChanging; if (h != null) h(this, e);
            cancel = e.Cancel;
        }

        internal bool RaiseCellEntering(Cell cell)
        {
            var e = new BeginEditingCellEventArgs(cell);
            var h = CellEnteringEditMode; if (h != null) h(this, e);
            return !e.Cancel;
        }

        internal void RaiseCellControlAttached(Cell cell)
        {
            var h = CellControlAttached; if (h != null) h(this, new CellControlAttachedEventArgs(cell));
        }

        /// <summary>Copies the selected rows' cell values, tab separated, to the clipboard.</summary>
        public void CopyToClipboard()
        {
            var cols = Columns.DataColumns.Where(c => c.Visibility == Visibility.Visible).ToList();
            var lines = new List<string>();
            if (ClipboardSettings.CopyOptions == GridClipboardCopyOptions.IncludeHeaders)
                lines.Add(string.Join("\t", cols.Select(c => c.HeaderText ?? c.Key)));
            foreach (var r in SelectionSettings.SelectedRows)
                lines.Add(string.Join("\t", cols.Select(c =>
                {
                    var e = new ClipboardCopyingItemEventArgs(r.Cells[c], Convert.ToString(c.GetValue(r.Data)));
                    var h = ClipboardCopyingItem; if (h != null) h(this, e);
                    return e.Cancel ? "" : e.ClipboardValue;
                })));
            Clipboard.SetText(string.Join(Environment.NewLine, lines));
        }

        public void SelectRow(Row row, InvokeAction action) { if (row != null) row.IsSelected = true; }

        protected virtual void Dispose(bool disposing) { }
        public void Dispose() { Dispose(true); GC.SuppressFinalize(this); }
    }

    public enum InvokeAction { Code, Click, Keyboard, MouseMove }
}

namespace Infragistics.Controls.Grids
{
    public class ExitEditingRowEventArgs : CancellableEventArgs
    {
        public ExitEditingRowEventArgs(Row row, bool editingCanceled) { Row = row; EditingCanceled = editingCanceled; }
        public Row Row { get; private set; }
        public bool EditingCanceled { get; private set; }
    }

    public partial class XamGrid
    {
        public event EventHandler<ExitEditingRowEventArgs> RowExitingEditMode;
    }
}
