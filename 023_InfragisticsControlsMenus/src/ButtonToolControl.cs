using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using Infragistics.AutomationPeers;
using System.Windows.Automation.Peers;
using System.Windows.Media;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Control that displays the <see cref="ButtonTool"/>
	/// </summary>
	public class ButtonToolControl : RibbonToolControl
	{
		private Point _location;

		/// <summary>
		/// Creates new instance. Defines default style key.
		/// </summary>
		public ButtonToolControl()
		{
			this.DefaultStyleKey = typeof(ButtonToolControl);
		}

		/// <summary>
		/// When overridden in a derived class, returns class-specific <see cref="T:System.Windows.Automation.Peers.AutomationPeer"/> subclass to associate with the derived instance of <see cref="T:System.Windows.Controls.Control"/>.
		/// </summary>
		/// <returns>
		/// The class-specific subclass of <see cref="T:System.Windows.Automation.Peers.AutomationPeer"/>.
		/// </returns>
		protected override AutomationPeer OnCreateAutomationPeer()
		{
			return new ButtonToolControlAutomationPeer(this);
		}

		protected override Point KeyTipLocation
		{
			get
			{
				// Before the control has a size, the previously computed location is returned,
				// which starts as the origin.
				if (ActualHeight != 0 && ActualWidth != 0)
				{
					string text = ((IKeyTipProvider)this).KeyTipValueResolved;
					GeneralTransform transform = TransformToVisual(Application.Current.RootVisual);

					_location = transform.Transform(new Point(0, 0));

					//center under button
					if (Location == ToolLocation.QuickAccessToolbar)
					{
						// Centers the key tip horizontally under the button and places it a third
						// of the height up from the bottom edge.
						_location.X += ActualWidth / 2 - Tool.Ribbon.KeyTipManager.GetKeyTipWidth(text) / 2;
						_location.Y += ActualHeight - ActualHeight / 3;
					}
					else if (Location == ToolLocation.ApplicationMenu ||
							 Location == ToolLocation.ApplicationMenuSubmenu)
					{
						if (ActualHeight != 0 && ActualWidth != 0)
						{
							GeneralTransform trans = TransformToVisual(Application.Current.RootVisual);
							_location = trans.Transform(new Point(0, 0));

							//adjust down and to the right
							_location.X += 28;
							_location.Y += 28;
							return _location;
						}
					}
					else if (SizingMode == RibbonToolSizingMode.ImageAndTextLarge ||
							 Location == ToolLocation.RibbonGroupDialog)
					{
						// Large buttons and group dialog launchers center the key tip below the
						// bottom edge; rounding half the tip width up keeps it on whole pixels.
						_location.X += ActualWidth / 2 - Math.Ceiling(Tool.Ribbon.KeyTipManager.GetKeyTipWidth(text) / 2);
						_location.Y += ActualHeight;
					}
					else if (SizingMode != RibbonToolSizingMode.ImageAndTextLarge)
					{
						// Remaining small sizes put the tip slightly right of and above the
						// top-left corner.
						_location.X += 8;
						_location.Y -= 6;
					}

					return _location;
				}

				return _location;
			}
		}

		/// <summary>
		/// Ensures control displays proper state.
		/// </summary>
		protected internal override void EnsureVisualState()
		{
			base.EnsureVisualState();

			if (Location == ToolLocation.RibbonGroupDialog)
			{
				// Both states are set without transitions and are applied after the base states,
				// so they take precedence.
				VisualStateManager.GoToState(this, "DialogButton", false);
			}

			if (Location == ToolLocation.ApplicationMenu2010)
			{
				VisualStateManager.GoToState(this, "ApplicationMenu2010", false);
			}
		}
	}
}
