/*
 * Observable list of ribbon groups that notifies listeners when groups are added or removed.
 */
using System.Collections.ObjectModel;
using Infragistics.Controls.Menus;

namespace Infragistics
{
	public class RibbonGroupCollection : ObservableCollection<XamRibbonGroup>
	{
		public RibbonGroupCollection()
			: base()
		{

		}
	}
}
