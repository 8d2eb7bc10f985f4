using System.Windows.Controls;
using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// <see cref="RibbonTool"/> derivative that displays its <see cref="MenuToolBase.MenuItems"/> as a drop down sub menu.
    /// </summary>
    /// <remarks>
    /// <b>MenuTool</b> is a tool that displays the logical management of an <see cref="HeaderedItemsControl.Items"/> control.
    /// Each Item and/or <see cref="HeaderedItemsControl.ItemTemplate"/> in the <see cref="HeaderedItemsControl.Items"/> collection of the <b>MenuTool</b>
    /// is used to display the subsequent <i>child</i> menus. 
    /// In the event that a child item is disabled then its child items are not set to the The <i>disabled</i> state
    /// </remarks>
    public class MenuTool : MenuToolBase
	{
		#region Base class overrides

		#region ResolveToolControl

		/// <summary>
		/// Creates the MenuToolControl for the MenuTool
		/// </summary>
		/// <returns>Returns a new MenuToolControl.</returns>
		protected override RibbonToolBaseControl ResolveToolControl()
        {
            // Each call creates a new control bound back to this tool.
            return new MenuToolControl() { Tool = this };
        }

        #endregion  // ResolveToolControl

        #endregion  // Base class overrides
    }
}
