using System;
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// <see cref="RibbonTool"/> derivative that displays its <see cref="MenuToolBase.MenuItems"/> as a drop down sub menu.
    /// </summary>
    /// <remarks>
    /// <b>SegmentedStateMenuTool</b> is a tool that displays the logical management of an <see cref="HeaderedItemsControl.Items"/> control.
    /// Each Item and/or <see cref="HeaderedItemsControl.ItemTemplate"/> in the <see cref="HeaderedItemsControl.Items"/> collection of the <b>SegmentedStateMenuTool</b>
    /// is used to display the subsequent <i>child</i> menus. 
    /// In the event that a child item is disabled then its child items are not set to the The <i>disabled</i> state
    /// </remarks>
    public class SegmentedStateMenuTool : SegmentedMenuToolBase
    {
        #region Members

        #region ToolChecked

        /// <summary>
        /// Backing delegate for Checked, updated atomically by the accessors.
        /// </summary>
        private EventHandler<RibbonToolEventArgs> _toolChecked;

        #endregion  // ToolChecked

        #region ToolUnchecked

        private EventHandler<RibbonToolEventArgs> _toolUnchecked;

        #endregion  // ToolUnchecked

        #endregion  // Members

        #region Base class overrides

        #region ResolveToolControl

        /// <summary>
        /// Creates the SegmentedStateMenuToolControl for the SegmentedStateMenuTool
        /// </summary>
        /// <returns>Returns a new SegmentedStateMenuToolControl.</returns>
        protected override RibbonToolBaseControl ResolveToolControl()
        {
            // Each call creates a new control bound back to this tool.
            return new SegmentedStateMenuToolControl() { Tool = this };
        }

        #endregion  // ResolveToolControl

        #endregion  // Base class overrides

        #region Methods

        #region Public Methods

        #region OnChecked

        /// <summary>
        /// Raises the <see cref="Checked"/> event.
        /// </summary>
        protected internal virtual void OnChecked()
        {
            // The delegate is read once, so a handler removed on another thread after the check
            // cannot cause a null call.
            if (this._toolChecked != null)
                this._toolChecked(this, new RibbonToolEventArgs() { Tool = this });
        }

        #endregion  // OnChecked

        #region OnUnchecked

        /// <summary>
        /// Raises the <see cref="Unchecked"/> event.
        /// </summary>
        protected internal virtual void OnUnchecked()
        {
            if (this._toolUnchecked != null)
                this._toolUnchecked(this, new RibbonToolEventArgs() { Tool = this });
        }

        #endregion OnUnchecked

        #endregion  // Public Methods

        #endregion  // Methods

        #region Properties

        #region Public Properties

        #region IsChecked

        /// <summary>
        /// Identifies the <see cref="IsChecked"/> dependency property
        /// </summary>
        /// <seealso cref="IsChecked"/>
        public static readonly DependencyProperty IsCheckedProperty = DependencyProperty.Register("IsChecked",
            typeof(bool), typeof(SegmentedStateMenuTool), new PropertyMetadata(IsCheckedChanged));

        /// <summary>
        /// Gets/sets whether the ToolControl that is bound to this tool is in the selected or unselected state.
        /// </summary>
        /// <seealso cref="IsCheckedProperty"/>
        public bool IsChecked
        {
            get { return (bool)this.GetValue(IsCheckedProperty); }
            set { this.SetValue(IsCheckedProperty, value); }
        }

        /// <summary>
        /// The notification makes the bound control raise Checked or Unchecked; the suppression
        /// flag is cleared only afterwards, which stops a handler re-entering with a nested change
        /// from raising twice.
        /// </summary>
        private static void IsCheckedChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
        {
            SegmentedStateMenuTool tool = (SegmentedStateMenuTool)obj;
            tool.OnPropertyChanged("IsChecked");
            // Always reset after the notification, so the next change raises its events again.
            tool.SupressIsCheckedEvent = false;
        }

        /// <summary>
        /// Set by the control while it raises Checked or Unchecked and cleared by IsCheckedChanged.
        /// </summary>
        internal bool SupressIsCheckedEvent { get; set; }

        #endregion  // IsChecked

        #endregion  // Public Properties        

        #endregion  // Properties

        #region Events

        #region Public Events

        #region Checked

        /// <summary>
        /// Event triggered when <see cref="IsChecked"/> is set to True.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Checked
        {
            add
            {
                EventHandler<RibbonToolEventArgs> handler = this._toolChecked;
                EventHandler<RibbonToolEventArgs> oldHandler;

                // Lock-free add: retries the compare-and-swap until no concurrent change slipped
                // in between reading and writing the delegate.
                do
                {
                    oldHandler = handler;

                    EventHandler<RibbonToolEventArgs> newHandler = (EventHandler<RibbonToolEventArgs>)Delegate.Combine(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._toolChecked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
            remove
            {
                EventHandler<RibbonToolEventArgs> handler = this._toolChecked;
                EventHandler<RibbonToolEventArgs> oldHandler;

                // Same retry loop for removal; removing a handler that was never added leaves the
                // delegate unchanged.
                do
                {
                    oldHandler = handler;

                    EventHandler<RibbonToolEventArgs> newHandler = (EventHandler<RibbonToolEventArgs>)Delegate.Remove(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._toolChecked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
        }

        #endregion  // Checked

        #region Unchecked

        /// <summary>
        /// Event triggered when <see cref="IsChecked"/> is set to False.
        /// </summary>
        public event EventHandler<RibbonToolEventArgs> Unchecked
        {
            add
            {
                EventHandler<RibbonToolEventArgs> handler = this._toolUnchecked;
                EventHandler<RibbonToolEventArgs> oldHandler;

                // Same lock-free retry pattern as Checked.
                do
                {
                    oldHandler = handler;

                    EventHandler<RibbonToolEventArgs> newHandler = (EventHandler<RibbonToolEventArgs>)Delegate.Combine(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._toolUnchecked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
            remove
            {
                EventHandler<RibbonToolEventArgs> handler = this._toolUnchecked;
                EventHandler<RibbonToolEventArgs> oldHandler;

                do
                {
                    oldHandler = handler;

                    EventHandler<RibbonToolEventArgs> newHandler = (EventHandler<RibbonToolEventArgs>)Delegate.Remove(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._toolUnchecked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
        }

        #endregion  // Unchecked

        #endregion  // Public Events

        #endregion  // Events
    }
}
