using System;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.GridControls
{
    /// <summary>
    /// Provides data for the grid's filtering events, DataFiltering and ColumnFilterAdded.
    /// </summary>
    public class FilteringEventArgs : EventArgs
    {
        /// <summary>
        /// Supplied at construction and never replaced; the getter returns whatever was passed,
        /// including null.
        /// </summary>
        private ColumnFilters _columnFilters;
        
        /// <summary>
        /// Left false unless a handler sets it; the raiser reads it afterward to decide whether to
        /// go on with filtering.
        /// </summary>
        private bool _cancel;

        /// <summary>
        /// Initializes new instance of the class.
        /// </summary>
        /// <param name="columnFilters">ColumnFilters object for the event.</param>
        public FilteringEventArgs(ColumnFilters columnFilters)
        {
            _columnFilters = columnFilters;
        }

        /// <summary>
        /// Gets the ColumnFilters collection for the event - all the column filters applied.
        /// </summary>
        public ColumnFilters ColumnFilters
        {
            get { return _columnFilters; }
        }

        /// <summary>
        /// Gets/sets a value indicating whether the event is to be cancelled.
        /// <p class="body">Defaults to False.</p>
        /// </summary>
        public bool Cancel
        {
            get { return _cancel; }
            // Any handler may overwrite an earlier handler's choice, so the last value set is the
            // one that counts.
            set { _cancel = value; }
        }
    }
}
