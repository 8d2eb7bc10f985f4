using System.Windows;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Control used to visualize the <see cref="MenuTool"/> instances.
    /// </summary>
    /// <seealso cref="MenuTool"/>
    public class MenuToolControl : MenuToolControlBase
    {
        #region Constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="MenuToolControl"/> class
        /// </summary>
        public MenuToolControl()
        {
            // Picks up the default template keyed to this exact type, so subclasses must set their
            // own key.
            this.DefaultStyleKey = typeof(MenuToolControl);
        }

        #endregion Constructor
    }
}
