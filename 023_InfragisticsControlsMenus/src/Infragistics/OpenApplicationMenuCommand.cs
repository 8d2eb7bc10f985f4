using Infragistics.Controls.Menus;
using System.Windows.Controls;

namespace Infragistics {
    /// <summary>
    /// Opens the <see cref="XamRibbon.ApplicationMenu"/> or <see cref="XamRibbon.ApplicationMenu2010"/>.
    /// </summary>
	public class OpenApplicationMenuCommand : XamRibbonCommandBase
    {
		/// <summary>
		/// Opens the application menu.
		/// </summary>
		/// <param name="ribbon">The ribbon that should open the menu.</param>
		protected override void ExecuteCommand(XamRibbon ribbon)
		{
			// Only Office2007 uses ApplicationMenu; every other mode falls through to
			// ApplicationMenu2010.
			if (ribbon.ApplicationMenuMode == ApplicationMenuMode.Office2007)
				ribbon.ApplicationMenu.IsOpen = true;
			else
				ribbon.ApplicationMenu2010.IsOpen = true;
		}

		/// <summary>
		/// Always returns true.
		/// </summary>
		/// <param name="ribbon">The ribbon that should open the menu.</param>
		/// <returns>Returns true.</returns>
		protected override bool CanExecuteRibbonCommand(XamRibbon ribbon)
		{
			// Any ribbon target is enough, whatever its menu mode or whether the menu is already
			// open.
			return true;
		}
    }

	/// <summary>
	/// Mirrors the open command: same mode test, but sets IsOpen to false.
	/// </summary>
	public class CloseApplicationMenuCommand : XamRibbonCommandBase
	{
		/// <summary>
		/// Closes the application menu.
		/// </summary>
		/// <param name="ribbon">The ribbon that should close the menu.</param>
		protected override void ExecuteCommand(XamRibbon ribbon)
		{
			// The mode must match the open command's test so the same menu is closed that was
			// opened.
			if (ribbon.ApplicationMenuMode == ApplicationMenuMode.Office2007)
				ribbon.ApplicationMenu.IsOpen = false;
			else
				ribbon.ApplicationMenu2010.IsOpen = false;
		}

		/// <summary>
		/// Always returns true.
		/// </summary>
		/// <param name="ribbon">The ribbon that should close the menu.</param>
		/// <returns>Returns true.</returns>
		protected override bool CanExecuteRibbonCommand(XamRibbon ribbon)
		{
			return true;
		}
	}
}
