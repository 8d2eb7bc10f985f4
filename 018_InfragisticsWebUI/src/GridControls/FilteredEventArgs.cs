using System;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.GridControls
{
    /// <summary>
    /// Provides data for the DataFiltered event.
    /// </summary>
    public class FilteredEventArgs : EventArgs
    {
        /// <summary>
        /// Holds the filters that were applied; this type has no Cancel because the filtering has
        /// already taken place.
        /// </summary>
        private ColumnFilters _columnFilters;

        /// <summary>
        /// Initializes new instance of the class.
        /// </summary>
        /// <param name="columnFilters">ColumnFilters object for the event.</param>
        public FilteredEventArgs(ColumnFilters columnFilters)
        {
            // Stored as given with no null check, so ColumnFilters returns null if null was
            // passed.
            _columnFilters = columnFilters;
        }

        /// <summary>
        /// Gets the ColumnFilters object for the event - the collection of column-filters.
        /// </summary>
        public ColumnFilters ColumnFilters
        {
            get { return _columnFilters; }
        }
    }
}
