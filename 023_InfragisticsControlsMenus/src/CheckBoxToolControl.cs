using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Input;
using System.Windows.Automation.Peers;
using Infragistics.AutomationPeers;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// A custom <see cref="Control"/> that is used to display the <see cref="CheckBoxTool"/> within a <see cref="XamRibbon"/>.
	/// </summary>
	public class CheckBoxToolControl : RibbonToolControl
	{
		#region Private Members

		CheckBox _checkBoxElement;
		Point _location;

		#endregion //Private Members

		#region Constructor

		/// <summary>
		/// Creates an instance of the <see cref="CheckBoxToolControl"/>.
		/// </summary>
		public CheckBoxToolControl()
			: base()
		{
			this.DefaultStyleKey = typeof(CheckBoxToolControl);
		}

		#endregion //Constructor

		#region Events

		#region Checked

		/// <summary>
		/// Occurs when the tool is checked.
		/// </summary>
		public event EventHandler<EventArgs> Checked;

		/// <summary>
		/// Raises the <see cref="Checked"/> event.
		/// </summary>
		protected virtual void RaiseToolChecked()
		{
            if (null != this.Tool)
            {
                CheckBoxTool tool = (CheckBoxTool)this.Tool;

                // Both the enabled check and the suppress flag must pass. A disabled tool that is
                // toggled programmatically raises no Checked notification at all.
                if (tool.IsEnabled &&
                    !tool.SupressIsCheckedEvent)
                {
                    //Set the SupressIsCheckedEvent flag to true to prevent the IsChecked notification from
                    //trying to raise this event which will end up causing a stack overflow
                    tool.SupressIsCheckedEvent = true;

                    // Store Event on Tool
                    tool.OnChecked();

                    if (null != tool.Ribbon)
                        tool.Ribbon.OnToolChecked(tool, this);

                    //Close the drop down
                    if (this.OwnerMenu != null && this.CloseSubmenuOnClick)
                        this.OwnerMenu.CloseDropDown(true);

                    // Raise Event
                    if (null != this.Checked)
                        this.Checked(this, EventArgs.Empty);
                }
            }
		}

		#endregion //Checked

		#region Unchecked

		/// <summary>
		/// Occurs when the tool is unchecked
		/// </summary>
		public event EventHandler<EventArgs> Unchecked;

		/// <summary>
		/// Raises the <see cref="Unchecked"/> event.
		/// </summary>
		protected virtual void RaiseToolUnchecked()
		{
            if (null != this.Tool)
            {
                CheckBoxTool tool = (CheckBoxTool)this.Tool;

                // Both the enabled check and the suppress flag must pass. A disabled tool that is
                // toggled programmatically raises no Unchecked notification at all.
                if (tool.IsEnabled &&
                    !tool.SupressIsCheckedEvent)
                {
                    //Set the SupressIsCheckedEvent flag to true to prevent the IsChecked notification from
                    //trying to raise this event which will end up causing a stack overflow
                    tool.SupressIsCheckedEvent = true;

                    // Store Event on Tool
                    tool.OnUnchecked();

                    if (null != tool.Ribbon)
                        tool.Ribbon.OnToolUnchecked(tool, this);

                    //Close the drop down
                    if (this.OwnerMenu != null && this.CloseSubmenuOnClick)
                        this.OwnerMenu.CloseDropDown(true);

                    // Raise Event
                    if (null != this.Unchecked)
                        this.Unchecked(this, EventArgs.Empty);
                }
            }
		}

		#endregion //Unchecked

		#endregion Events
		
		#region Base Class Overrides

		#region OnApplyTemplate

		/// <summary>
		/// Called when the template is applied.
		/// </summary>
		public override void OnApplyTemplate()
		{
			base.OnApplyTemplate();

			// The result may be null when the template lacks the part. Every use of it checks for
			// null.
			this._checkBoxElement = this.GetTemplateChild("CheckBoxElement") as CheckBox;
		}

		#endregion

		#region EnsureVisualState
		internal protected override void EnsureVisualState()
		{
			base.EnsureVisualState();

			// static popupcontrol styles
			if (this.Location == ToolLocation.Menu)
                VisualStateManager.GoToState(this, "Menu", false);

			// dynamic checkbox styles
			CheckBoxTool owner = this.Tool as CheckBoxTool;

			// When no CheckBoxTool is attached, no common or disabled state is applied, and only
			// the Menu state above may have been set.
			if (null != owner && owner.IsEnabled)
			{
				if (this.IsMouseOver)
				{
					VisualStateManager.GoToState(this, "MouseOver", false);
					// The same state is pushed onto the inner CheckBox so that its template
					// visuals follow this control's states.
					if (null != this._checkBoxElement)
						VisualStateManager.GoToState(this._checkBoxElement, "MouseOver", false);
				}
				else
				{
					VisualStateManager.GoToState(this, "Normal", false);
					if (null != this._checkBoxElement)
						VisualStateManager.GoToState(this._checkBoxElement, "Normal", false);
				}
			}
			else if (null != owner && !owner.IsEnabled)
			{
				VisualStateManager.GoToState(this, "Disabled", false);
				if (null != this._checkBoxElement)
					VisualStateManager.GoToState(this._checkBoxElement, "Disabled", false);
			}
		}

		#endregion

		#region Activate
		/// <summary>
		/// Activates the outcome of this control.
		/// </summary>
		/// <returns>Returns true if this was the activated control.</returns>
		protected override bool Activate()
		{
			// Tool.Ribbon is dereferenced here and below without a null check, so Activate
			// requires the tool to belong to a ribbon.
			this.Tool.Ribbon.ClearKeyInput();
			if (this.IsEnabled)
			{
				this.Tool.Ribbon.SetMode(RibbonMode.Normal);
				this.Tool.Ribbon.KeyTipManager.DeactivateKeyTipContainer(this.Tool.Ribbon);

				// Click is raised before the toggle, so Click handlers see the old IsChecked value
				// and Checked or Unchecked follows.
				this.RaiseToolClick();
				((CheckBoxTool)this.Tool).IsChecked = !((CheckBoxTool)this.Tool).IsChecked;

				if (this.Location == ToolLocation.QuickAccessToolbar)
				{
					if (this.Tool.Ribbon.QuickAccessToolbar != null)
						this.Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;
				}

				if (this.GroupControl != null && this.GroupControl.IsDroppedDown)
					this.GroupControl.IsDroppedDown = false;

                // Unlike the earlier calls in this method, this block tests for a null ribbon
                // before using it.
                if (Tool.Ribbon != null)
                {
					// Close overflow menu if activated.
					if (this.Tool.Ribbon.QuickAccessToolbar != null && this.Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked)
						this.Tool.Ribbon.QuickAccessToolbar.OverflowButtonIsChecked = false;

					// A minimized ribbon shows its tab content as a popup, and clearing the
					// selected tab hides it after the click.
					if (this.Tool.Ribbon.IsMinimized)
						this.Tool.Ribbon.TabControl.SelectedTab = null;
                }
			}

			// Reports the tool's checked state after any toggle, not whether activation happened.
			// When the control is disabled it still returns the current IsChecked value.
			return ((CheckBoxTool)this.Tool).IsChecked;
		}
		#endregion //Activate

		#region OnToolPropertyChanged
		/// <summary>
		/// Called when a property of the tool changes. 
		/// </summary>
		/// <param name="propertyName">The name of the property</param>
		protected override void OnToolPropertyChanged(string propertyName)
		{
			base.OnToolPropertyChanged(propertyName);

			// This is the single path that raises Checked or Unchecked. Activate and mouse-up only
			// flip IsChecked, and the property notification routes back here.
			if (propertyName == "IsChecked")
			{
				CheckBoxTool tool = (CheckBoxTool)this.Tool;
				if (tool.IsChecked)
					this.RaiseToolChecked();
				else
					this.RaiseToolUnchecked();
			}
		}
		#endregion //OnToolPropertyChanged

		#region KeyTipLocation
		/// <summary>
		/// Gets the location of the keytip. 
		/// </summary>
		protected override Point KeyTipLocation
		{
			get
			{
				string value = ((IKeyTipProvider)this).KeyTipValueResolved;

				// A zero-size check box has not been laid out yet, and transforming it would yield
				// a meaningless position. It falls back to the control's own bounds.
				if (null != this._checkBoxElement && this._checkBoxElement.ActualHeight != 0 && this._checkBoxElement.ActualWidth != 0)
				{
					var validValuesTransform = ((UIElement)this._checkBoxElement).TransformToVisual(Application.Current.RootVisual);
					this._location = validValuesTransform.Transform(new Point(0, 0));

					if (this.Location == ToolLocation.QuickAccessToolbar)
					{
						// Centers the key tip horizontally under the control. For example, a width
						// of 40 and a tip width of 16 gives X += 20 - 8 = 12.
						this._location.X += this.ActualWidth / 2 - this.Tool.Ribbon.KeyTipManager.GetKeyTipWidth(value) / 2;
						// Places the tip so it overlaps the lower third of the control. For
						// example, a check box height of 18 and a control height of 24 gives Y +=
						// 18 - 8 = 10.
						this._location.Y += this._checkBoxElement.ActualHeight - this.ActualHeight / 3;
					}
					else
					{
						// The fixed offsets of +8 and -6 nudge the tip toward the box's upper-left
						// corner.
						this._location.X += 8;
						this._location.Y -= 6;
					}

					return this._location;
				}
				else if (this.ActualHeight != 0 && this.ActualWidth != 0)
				{
					var validValuesTransform = this.TransformToVisual(Application.Current.RootVisual);
					this._location = validValuesTransform.Transform(new Point(0, 0));

					if (this.SizingMode == RibbonToolSizingMode.ImageAndTextLarge)
					{
						this._location.X += this.ActualWidth / 2 - this.Tool.Ribbon.KeyTipManager.GetKeyTipWidth(value) / 2;
						this._location.Y += this.ActualHeight;
					}

					// Application menu items use a fixed offset of 28,28 from the control's own
					// origin. This replaces any large-sizing adjustment made above.
					if (this.Location == ToolLocation.ApplicationMenu || this.Location == ToolLocation.ApplicationMenuSubmenu)
					{
						if (this.ActualHeight != 0 && this.ActualWidth != 0)
						{
							var validValuesTransform2 = this.TransformToVisual(Application.Current.RootVisual);
							this._location = validValuesTransform2.Transform(new Point(0, 0));
							this._location.X += 28;
							this._location.Y += 28;
							return this._location;
						}
					}

					if (this.Location == ToolLocation.QuickAccessToolbar)
					{
						this._location.X += this.ActualWidth / 2 - this.Tool.Ribbon.KeyTipManager.GetKeyTipWidth(value) / 2;
						this._location.Y += this.ActualHeight - this.ActualHeight / 3;
					}
					else if (this.SizingMode != RibbonToolSizingMode.ImageAndTextLarge)
					{
						this._location.X += 8;
						this._location.Y -= 6;
					}

					return this._location;
				}
				// When neither element has been measured, the last computed location is returned.
				// Before any layout, this is the default (0,0).
				return this._location;
			}
		}
		#endregion // KeyTipLocation

		#region OnMouseLeftButtonUp
		/// <summary>
		/// Notifies when the left mouse has been released.
		/// </summary>
		protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
		{
			this.OnToolMouseLeftButtonUp();

			// Mouse-up toggles the check state directly, and the tool-level mouse-up handling runs
			// first regardless of whether the control is enabled.
			if (this.IsEnabled)
				((CheckBoxTool)this.Tool).IsChecked = !((CheckBoxTool)this.Tool).IsChecked;
		}
		#endregion // OnMouseLeftButtonUp

		#region OnCreateAutomationPeer
		/// <summary>
		/// Invoked when an automation peer is not available.
		/// </summary>
		protected override AutomationPeer OnCreateAutomationPeer()
		{
			return new CheckBoxToolControlAutomationPeer(this);
		}
		#endregion // OnCreateAutomationPeer

		#endregion // Base Class Overrides
	}
}
