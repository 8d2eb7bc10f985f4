using System.Windows;
using Infragistics.Controls.Menus.Primitives;

namespace Infragistics.Controls.Menus
{
	/// <summary>
	/// Control used to visualize the <see cref="SeparatorTool"/> instances.
	/// </summary>
	public class SeparatorToolControl : RibbonToolBaseControl
    {
        #region Constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="SeparatorToolControl"/> class and its default Style key.
        /// </summary>
        public SeparatorToolControl()
        {
            // Keyed to this exact type so its own default template is applied.
            this.DefaultStyleKey = typeof(SeparatorToolControl);
        }

        #endregion Constructor

		#region Base class overrides

		#region EnsureVisualState

		/// <summary>
		/// Called to update the control's visual state.
		/// </summary>
		/// <seealso cref="RibbonControl.EnsureVisualState()"/>
		protected internal override void EnsureVisualState()
        {
            // Both application menu locations share one state. Any location not listed, including
            // the ribbon group, falls back to Large. Base EnsureVisualState is not called.
            if (this.Location == ToolLocation.ApplicationMenu || this.Location == ToolLocation.ApplicationMenuSubmenu)
                VisualStateManager.GoToState(this, "ApplicationMenu", false);
            else if (this.Location == ToolLocation.ApplicationMenu2010)
                VisualStateManager.GoToState(this, "ApplicationMenu2010", false);
            else if (this.Location == ToolLocation.Menu)
                VisualStateManager.GoToState(this, "Menu", false);
            else
                VisualStateManager.GoToState(this, "Large", false);
        }

        #endregion  // EnsureVisualState

        #endregion  // Base class overrides
    }
}
