/*
 * Shows a segmented menu tool that also carries a checked state. A click flips the tool's
 * IsChecked when the drop-down has items; the tool reports the property change, and
 * OnToolPropertyChanged turns it into RaiseToolChecked or RaiseToolUnchecked. Those raise the
 * tool's own event, notify the ribbon, may close the owning menu and finally raise this control's
 * Checked or Unchecked event, guarded by the tool's SupressIsCheckedEvent flag. EnsureVisualState
 * maps IsChecked onto the Checked and Unchecked visual states.
 */
using System;
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Control used to visualize the <see cref="SegmentedStateMenuTool"/> instances.
    /// </summary>
    public class SegmentedStateMenuToolControl : SegmentedMenuToolBaseControl
    {
        #region Members

        #region ToolChecked

        /// <summary>
        /// Backing delegate for Checked, read and replaced only through the compare-and-swap
        /// accessors below.
        /// </summary>
        private EventHandler<EventArgs> _checked;

        #endregion  // ToolChecked

        #region ToolUnchecked

        private EventHandler<EventArgs> _unchecked;

        #endregion  // ToolUnchecked

        #endregion  // Members

        #region Constructor
        
        /// <summary>
        /// Initializes a new instance of the <see cref="SegmentedStateMenuToolControl"/> class
        /// </summary>
        public SegmentedStateMenuToolControl()
        {
            this.DefaultStyleKey = typeof(SegmentedStateMenuToolControl);
        }

        #endregion Constructor

        #region Methods

        #region Protected Methods

        #region RaiseToolChecked

        /// <summary>
        /// Raises the <see cref="Checked"/> event.
        /// </summary>
        protected virtual void RaiseToolChecked()
        {
            if (this.Tool != null)
            {
                SegmentedStateMenuTool tool = (SegmentedStateMenuTool)this.Tool;
                // The flag is set before anything is raised, and the tool's IsChecked change
                // callback clears it only after its change notification returns; so if several
                // controls receive the same notification, only the first raises the tool event and
                // notifies the ribbon. A disabled tool raises nothing.
                if (tool.IsEnabled && !tool.SupressIsCheckedEvent)
                {
                    tool.SupressIsCheckedEvent = true;
                    tool.OnChecked();

                    // Order: the tool's event, then the ribbon, then closing the menu, then this
                    // control's event, so this control's subscribers run after the drop-down has
                    // been asked to close.
                    if (tool.Ribbon != null)
                        tool.Ribbon.OnToolChecked(tool, this);

                    if (this.OwnerMenu != null && this.CloseSubmenuOnClick)
                        this.OwnerMenu.CloseDropDown(true);

                    if (this._checked != null)
                        this._checked(this, EventArgs.Empty);
                }
            }
        }

        #endregion  // RaiseToolChecked

        #region RaiseToolUnchecked

        /// <summary>
        /// Raises the <see cref="Unchecked"/> event.
        /// </summary>
        protected virtual void RaiseToolUnchecked()
        {
            if (this.Tool != null)
            {
                SegmentedStateMenuTool tool = (SegmentedStateMenuTool)this.Tool;
                // Same guard, flag handling and order as RaiseToolChecked.
                if (tool.IsEnabled && !tool.SupressIsCheckedEvent)
                {
                    tool.SupressIsCheckedEvent = true;
                    tool.OnUnchecked();

                    if (tool.Ribbon != null)
                        tool.Ribbon.OnToolUnchecked(tool, this);

                    if (this.OwnerMenu != null && this.CloseSubmenuOnClick)
                        this.OwnerMenu.CloseDropDown(true);

                    if (this._unchecked != null)
                        this._unchecked(this, EventArgs.Empty);
                }
            }
        }

        #endregion  // RaiseToolUnchecked

        #endregion  // Protected Methods

        #endregion  // Methods

        #region Base Class Override

        #region EnsureVisualState

        /// <summary>
        /// Called to update the control's visual state.
        /// </summary>
        /// <seealso cref="RibbonControl.EnsureVisualState()"/>
        protected internal override void EnsureVisualState()
        {
            // The base state is applied first, then the checked state, both with transitions.
            base.EnsureVisualState();
            if (this.Tool != null)
            {
                if (((SegmentedStateMenuTool)this.Tool).IsChecked)
                    VisualStateManager.GoToState(this, "Checked", true);
                else
                    VisualStateManager.GoToState(this, "Unchecked", true);
            }
        }

        #endregion  // EnsureVisualState

        #region RaiseToolClick

        /// <summary>
        /// Raises the <see cref="RibbonControlBase.ToolClick"/> event for the <see cref="RibbonControlBase.Tool"/> associated with this instance.
        /// </summary>
        protected internal override void RaiseToolClick()
        {
            base.RaiseToolClick();

            MenuToolBase menu = this.Tool as MenuToolBase;

            // Toggles only for an enabled menu tool whose items panel exists and has children;
            // otherwise the click is just the base tool click. Flipping IsChecked here is what
            // reaches RaiseToolChecked or RaiseToolUnchecked, through OnToolPropertyChanged.
            if (menu != null &&
                menu.IsEnabled == true &&
                this.ItemsPanel != null &&
                this.ItemsPanel.Children.Count > 0)
            {
                SegmentedStateMenuTool tool = (SegmentedStateMenuTool)this.Tool;
                tool.IsChecked = !tool.IsChecked;
            }
        }

        #endregion // RaiseToolClick

        #region OnToolPropertyChanged

        /// <summary>
        /// Called when a property of the associated tool has changed; raises the checked or unchecked notifications for IsChecked.
        /// </summary>
        /// <param name="propertyName">The name of the property that has changed.</param>
        protected override void OnToolPropertyChanged(string propertyName)
        {
            base.OnToolPropertyChanged(propertyName);

            // Only IsChecked changes are routed, and the new value picks the method: true calls
            // RaiseToolChecked, false calls RaiseToolUnchecked.
            if (propertyName == "IsChecked")
            {
                SegmentedStateMenuTool tool = (SegmentedStateMenuTool)this.Tool;
                if (tool.IsChecked)
                    this.RaiseToolChecked();
                else
                    this.RaiseToolUnchecked();
            }
        }

        #endregion // OnToolPropertyChanged
       
        #endregion  // Base Class Override

        #region Events

        #region Public Events

        #region Checked

        /// <summary>
        /// Event triggered when the <see cref="SegmentedStateMenuTool.IsChecked"/> value is set to true.
        /// </summary>
        public event EventHandler<EventArgs> Checked
        {
            // Lock-free subscribe: combine the handler into a snapshot and swap it in only if the
            // field still holds that snapshot; if another thread changed it meanwhile,
            // CompareExchange returns the newer delegate and the loop retries from it, so no
            // concurrent subscription is lost.
            add
            {
                EventHandler<EventArgs> handler = this._checked;
                EventHandler<EventArgs> oldHandler;

                do
                {
                    oldHandler = handler;

                    EventHandler<EventArgs> newHandler = (EventHandler<EventArgs>)Delegate.Combine(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._checked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
            // Same retry loop with Delegate.Remove; removing a handler that is not subscribed
            // leaves the delegate unchanged.
            remove
            {
                EventHandler<EventArgs> handler = this._checked;
                EventHandler<EventArgs> oldHandler;

                do
                {
                    oldHandler = handler;

                    EventHandler<EventArgs> newHandler = (EventHandler<EventArgs>)Delegate.Remove(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._checked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
        }

        #endregion  // Checked

        #region Unchecked

        /// <summary>
        /// Event triggered when the <see cref="SegmentedStateMenuTool.IsChecked"/> value is set to false.
        /// </summary>
        public event EventHandler<EventArgs> Unchecked
        {
            // Same compare-and-swap pattern as Checked, over _unchecked.
            add
            {
                EventHandler<EventArgs> handler = this._unchecked;
                EventHandler<EventArgs> oldHandler;

                do
                {
                    oldHandler = handler;

                    EventHandler<EventArgs> newHandler = (EventHandler<EventArgs>)Delegate.Combine(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._unchecked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
            remove
            {
                EventHandler<EventArgs> handler = this._unchecked;
                EventHandler<EventArgs> oldHandler;

                do
                {
                    oldHandler = handler;

                    EventHandler<EventArgs> newHandler = (EventHandler<EventArgs>)Delegate.Remove(oldHandler, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this._unchecked, newHandler, oldHandler);
                }
                while (handler != oldHandler);
            }
        }

        #endregion  // Unchecked

        #endregion // Public Events

        #endregion // Events
    }
}
