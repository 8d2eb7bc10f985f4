/*
 * Stacking panel for the quick access toolbar's overflow items that gathers key tip providers from
 * its children. It never reuses its parent's key tips.
 */
using System.Windows;
using System.Windows.Controls;
using System.Collections.Generic;

namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// A custom panel used to display overflowed items from the QuickAccessToolbar.
	/// </summary>
	public class QuickAccessToolbarOverflowPanel : StackPanel, IKeyTipContainer
	{
		#region IKeyTipContainer Members

		bool IKeyTipContainer.Deactivate()
		{
			return true;
		}

		IKeyTipProvider[] IKeyTipContainer.GetKeyTipProviders()
		{
			List<IKeyTipProvider> list = new List<IKeyTipProvider>();

			// Children are walked from last to first, so later children's providers come first in
			// the array. A child that is both a provider and a container adds itself first, then
			// its nested providers.
			for ( int i = this.Children.Count - 1; i >= 0; i-- )
			{
				IKeyTipProvider keyTipProvider = this.Children[i] as IKeyTipProvider;
				if ( keyTipProvider != null )
					list.Add( keyTipProvider );

				IKeyTipContainer keyTipContainer = this.Children[i] as IKeyTipContainer;
				if ( keyTipContainer != null )
					list.AddRange( keyTipContainer.GetKeyTipProviders() );
			}

			return list.ToArray();
		}

		bool IKeyTipContainer.ReuseParentKeyTips
		{
			get { return false; }
		}

		#endregion
	}
}
